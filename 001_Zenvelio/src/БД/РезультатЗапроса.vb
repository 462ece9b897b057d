' Copies the rows of a database reader, as returned when a query runs, into a ТаблицаЗначений.
' Выгрузить first creates one column per reader field, then walks every record and stores each
' field under its CLR type, with DBNull turned into Nothing. GUIDs and byte arrays are wrapped in
' platform types. The reader is closed when unloading ends, so after one call its data can no
' longer be read.
Imports System.Data.Common

Namespace БД

    ''' <назначение>
    ''' Результат выполнения запроса с чтением данных в виде таблицы значений
    ''' </назначение>
    <PerfolentaType, EnglishAlias("QueryResult")>
    Public Class РезультатЗапроса

        Dim _reader As DbDataReader

        ''' <summary>
        ''' Leaves the reader unset; Выгрузить needs a reader, so only the other constructor gives a
        ''' result that can be unloaded.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(reader As DbDataReader)
            _reader = reader
        End Sub

        ''' <назначение>
        ''' Выгружает результат запроса во внутреннюю таблицу значений
        ''' </назначение>
        ''' <результат>
        ''' Внутренняя таблица значений
        ''' </результат>
        <EnglishAlias("Unload")>
        Public Function Выгрузить() As ТаблицаЗначений

            Dim result = New ТаблицаЗначений()
            Dim row As СтрокаТаблицыЗначений

            ' Columns are added in field order, so column index i in each row matches reader field
            ' i below.
            For i = 0 To _reader.FieldCount - 1
                result.Колонки.Добавить(_reader.GetName(i))
            Next

            Try
                ' Enumerating the reader advances it record by record, and each item is the
                ' current DbDataRecord.
                For Each record As DbDataRecord In _reader

                    row = result.Добавить

                    For i = 0 To _reader.FieldCount - 1
                        ' The null check comes first because the typed getters throw on a DBNull
                        ' field.
                        If record.IsDBNull(i) Then
                            row.Установить(i, Nothing)
                            Continue For
                        End If

                        Dim dt = record.GetFieldType(i)

                        If dt Is GetType(Integer) Then
                            row.Установить(i, record.GetInt32(i))
                        ElseIf dt Is GetType(Long) Then
                            row.Установить(i, record.GetInt64(i))
                        ElseIf dt Is GetType(Short) Then
                            row.Установить(i, record.GetInt16(i))
                        ElseIf dt Is GetType(Byte) Then
                            row.Установить(i, record.GetByte(i))
                        ElseIf dt Is GetType(Char) Then
                            row.Установить(i, record.GetChar(i))
                        ElseIf dt Is GetType(Boolean) Then
                            row.Установить(i, record.GetBoolean(i))

                        ElseIf dt Is GetType(ULong) Then
                            ' DbDataRecord has no unsigned or signed-byte getters, so these fields
                            ' are read as objects and converted.
                            row.Установить(i, CULng(record.GetValue(i)))
                        ElseIf dt Is GetType(UInteger) Then
                            row.Установить(i, CUInt(record.GetValue(i)))
                        ElseIf dt Is GetType(UShort) Then
                            row.Установить(i, CUShort(record.GetValue(i)))
                        ElseIf dt Is GetType(SByte) Then
                            row.Установить(i, CSByte(record.GetValue(i)))

                        ElseIf dt Is GetType(Double) Then
                            row.Установить(i, record.GetDouble(i))
                        ElseIf dt Is GetType(Single) Then
                            row.Установить(i, record.GetFloat(i))
                        ElseIf dt Is GetType(Decimal) Then
                            row.Установить(i, record.GetDecimal(i))

                        ElseIf dt Is GetType(String) Then
                            row.Установить(i, record.GetString(i))

                        ElseIf dt Is GetType(Date) Then
                            row.Установить(i, record.GetDateTime(i))

                        ElseIf dt Is GetType(Guid) Then
                            ' GUID and binary fields are wrapped in the platform's own types
                            ' rather than stored as raw .NET values.
                            row.Установить(i, New УникальныйИдентификатор(record.GetGuid(i)))
                        ElseIf dt Is GetType(Byte()) Then
                            row.Установить(i, New ДвоичныеДанные(CType(record.GetValue(i), Byte())))
                        Else
                            ' Any other type, such as TimeSpan, is stored exactly as the provider
                            ' returns it.
                            row.Установить(i, record.GetValue(i))
                        End If

                    Next
                Next
            Finally
                ' Closing frees the connection for its next command, also when a getter throws.
                _reader.Close()
            End Try

            Return result

        End Function

    End Class

End Namespace

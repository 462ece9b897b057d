' Reads JSON token by token by wrapping a Newtonsoft JsonTextReader opened over a string, a stream
' or a file. Each open method closes any current reader first, then sets the reader, the encoding
' and the file name together. A Nothing reader means closed, which TestOpening and IsOpen check.
' Callers advance with Прочитать or Пропустить, then inspect the current token through
' ТекущееЗначение, ТипТекущегоЗначения and related properties, which convert Newtonsoft tokens
' into the library's own values and enum. Закрыть and Dispose release the reader.
Imports System.Text
Imports Newtonsoft.Json
Imports System.IO
Imports System.Runtime.CompilerServices

<PerfolentaType, EnglishAlias("JSONReader"), ЛогическаяГруппа("JSON")>
Public Class ЧтениеJSON
    Implements IDisposable

    ''' <summary>
    ''' Nothing while closed. Each open method replaces it, and Закрыть clears it.
    ''' </summary>
    Private _reader As JsonTextReader
    Private _FileName As String
    ''' <summary>
    ''' Закрыть resets neither this field nor _FileName, so after closing, ТекущаяКодировка and
    ''' ИмяФайла still describe the last source.
    ''' </summary>
    Private _Encoding As Encoding

    ''' <summary>
    ''' Доступ к объекту Newtonsoft.JsonTextReader
    ''' </summary>
    Friend Function GetReader() As JsonTextReader
        ' Returns Nothing when no source is open.
        Return _reader
    End Function

    ''' <summary>
    ''' Leaves the instance closed; an open method must run before any reading.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(СтрокаJSON As String)
        УстановитьСтроку(СтрокаJSON)
    End Sub

    Public Sub New(Поток As Stream, Optional Кодировка As УниТип = Nothing)
        ОткрытьПоток(Поток, Кодировка)
    End Sub

    ''' <summary>Создает экземпляр для чтения из файла на диске</summary>
    ''' <param name="ПолноеИмяФайла">Путь к файлу на диске</param>
    ''' <param name="Кодировка">Кодировка файла на диске</param>
    ''' <param name="МонопольныйРежим">Запрещает открывать файл пока работает этот класс (отключает ShareRead)</param>
    Public Sub New(ПолноеИмяФайла As String, Optional Кодировка As УниТип = Nothing, Optional МонопольныйРежим As Boolean = False)
        ОткрытьФайл(ПолноеИмяФайла, Кодировка, МонопольныйРежим)
    End Sub

    ''' <summary>
    ''' Читает из потока. 
    ''' </summary>
    ''' <param name="Кодировка">Кодировка потока.</param>
    <EnglishAlias("OpenStream")>
    Public Sub ОткрытьПоток(Поток As Stream, Optional Кодировка As УниТип = Nothing)
        ' Closing first releases the previous file or stream before _reader is replaced.
        If IsOpen() Then Закрыть()

        _Encoding = ВнутренниеФункции.GetTextEncodingFromУниТип(Кодировка, True)
        ' Closing the JsonTextReader closes this StreamReader and, with Newtonsoft's default
        ' CloseInput, the caller's stream as well.
        _reader = New JsonTextReader(New StreamReader(Поток, _Encoding))
        _FileName = Nothing
    End Sub

    ''' <summary>Открывает файл в формате JSON</summary>
    ''' <param name="Кодировка">Кодировка файла.</param>
    ''' <param name="МонопольныйРежим">Открыть файл в монопольном режиме?</param>
    <EnglishAlias("OpenFile")>
    Public Sub ОткрытьФайл(ПолноеИмяФайла As String, Optional Кодировка As УниТип = Nothing, Optional МонопольныйРежим As Boolean = False)
        If IsOpen() Then Закрыть()
        _Encoding = ВнутренниеФункции.GetTextEncodingFromУниТип(Кодировка, True)
        _reader = New JsonTextReader(
            New StreamReader(New FileStream(ПолноеИмяФайла, FileMode.Open, FileAccess.Read, If(МонопольныйРежим, FileShare.None, FileShare.Read)), _Encoding))
        _FileName = ПолноеИмяФайла
    End Sub

    ''' <summary>Открывает строку JSON для чтения</summary>
    <EnglishAlias("SetString")>
    Public Sub УстановитьСтроку(СтрокаJSON As String)
        If IsOpen() Then Закрыть()
        ' A string source is already decoded text, so Unicode is recorded only so that
        ' ТекущаяКодировка has a value to report.
        _Encoding = Encoding.Unicode
        _reader = New JsonTextReader(New StringReader(СтрокаJSON))
        _FileName = Nothing
    End Sub

    ''' <summary>ПолноеИмяФайла (Nothing для потока и строки)</summary>
    <EnglishAlias("FileName")>
    Public ReadOnly Property ИмяФайла As String
        Get
            Return _FileName
        End Get
    End Property

    ''' <summary>Возвращает текущую кодировку.</summary>
    <EnglishAlias("CurrentEncoding")>
    Public ReadOnly Property ТекущаяКодировка As УниТип
        Get
            ' WebName yields names such as utf-8 or utf-16. If no open method has run yet,
            ' _Encoding is Nothing and this line throws NullReferenceException.
            Return New УниТип(_Encoding.WebName)
        End Get
    End Property

    ''' <summary>
    ''' Возвращает текущую позицию в строке рид-пойнтера
    ''' </summary>
    <EnglishAlias("CurrentPosition")>
    Public ReadOnly Property ТекущаяПозиция As Integer
        Get
            If IsOpen() Then
                ' Returns 0 instead of throwing when closed, unlike ТекущееЗначение.
                Return _reader.LinePosition
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Возвращает текущий номер строки рид-пойнтера
    ''' </summary>
    <EnglishAlias("CurrentLine")>
    Public ReadOnly Property ТекущаяСтрока As Integer
        Get
            If IsOpen() Then
                Return _reader.LineNumber
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Возвращает текущее значение в рид-пойнтере
    ''' </summary>
    <EnglishAlias("CurrentValue")>
    Public ReadOnly Property ТекущееЗначение As Object
        Get
            TestOpening()
            Try
                ' Before the first Read the token type is None, which falls to Case Else and
                ' yields Nothing.
                Select Case _reader.TokenType
                    Case JsonToken.String, JsonToken.Comment, JsonToken.PropertyName
                        Return CType(_reader.Value, String)
                    Case JsonToken.Boolean
                        Return CType(_reader.Value, Boolean)
                    Case JsonToken.Bytes
                        Return CType(_reader.Value, Byte())
                    Case JsonToken.Raw
                        Return _reader.Value
                    Case JsonToken.Integer
                        Try
                            ' Newtonsoft reports integers as Long. The conversion to Integer
                            ' succeeds when the value is in range and throws otherwise, so 42
                            ' comes back as Integer and 3000000000 as Long.
                            Return CType(_reader.Value, Integer)
                        Catch
                            Return CType(_reader.Value, Long)
                        End Try
                    Case JsonToken.Float
                        Try
                            ' Floats arrive as Double by default. Decimal is preferred, and values
                            ' Decimal cannot hold, such as 1E300, fall back to Double.
                            Return Convert.ToDecimal(_reader.Value)
                        Catch
                            Return CType(_reader.Value, Double)
                        End Try
                    Case JsonToken.Date
                        Return CType(_reader.Value, Date)
                    Case JsonToken.Null
                        Return Nothing
                    Case Else
                        Return Nothing
                End Select
            Catch ex As Exception
                ' Wraps any conversion failure in a plain Exception that carries only the original
                ' message, not the original exception.
                Throw New Exception("Ошибка получения значения: " & ex.Message)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Возвращает тип текущего значения
    ''' </summary>
    <EnglishAlias("SystemCurrentValueType")>
    Public ReadOnly Property СистемныйТипТекущегоЗначения As Type
        Get
            TestOpening()
            ' Newtonsoft gives Nothing here for tokens without a value, such as StartObject.
            Return _reader.ValueType
        End Get
    End Property

    ''' <summary>
    ''' Возвращает тип текущего значения
    ''' </summary>
    <EnglishAlias("CurrentValueType")>
    Public ReadOnly Property ТипТекущегоЗначения As ТипЗначенияJSON
        Get
            TestOpening()
            ' Case Else also covers None before the first Read, so a result of Null does not
            ' distinguish a JSON null from having no token yet.
            Select Case _reader.TokenType
                Case JsonToken.Null
                    Return ТипЗначенияJSON.Null
                Case JsonToken.StartObject
                    Return ТипЗначенияJSON.НачалоОбъекта
                Case JsonToken.StartConstructor
                    Return ТипЗначенияJSON.НачалоКонструктора
                Case JsonToken.StartArray
                    Return ТипЗначенияJSON.НачалоМассива
                Case JsonToken.PropertyName
                    Return ТипЗначенияJSON.ИмяСвойства
                Case JsonToken.Comment
                    Return ТипЗначенияJSON.Комментарий
                Case JsonToken.Integer
                    Return ТипЗначенияJSON.ЦелоеЧисло
                Case JsonToken.Float
                    Return ТипЗначенияJSON.ВещественноеЧисло
                Case JsonToken.String
                    Return ТипЗначенияJSON.Строка
                Case JsonToken.Boolean
                    Return ТипЗначенияJSON.Булево
                Case JsonToken.Undefined
                    Return ТипЗначенияJSON.Неопределено
                Case JsonToken.EndObject
                    Return ТипЗначенияJSON.КонецОбъекта
                Case JsonToken.EndConstructor
                    Return ТипЗначенияJSON.КонецКонструктора
                Case JsonToken.EndArray
                    Return ТипЗначенияJSON.КонецМассива
                Case JsonToken.Date
                    Return ТипЗначенияJSON.Дата
                Case JsonToken.Bytes
                    Return ТипЗначенияJSON.МассивБайтов
                Case JsonToken.Raw
                    Return ТипЗначенияJSON.ПроизвольныеДанные
                Case Else
                    Return ТипЗначенияJSON.Null
            End Select
        End Get
    End Property

    <EnglishAlias("Close")>
    Public Sub Закрыть()
        ' A second call does nothing; _FileName and _Encoding are kept.
        If _reader IsNot Nothing Then
            _reader.Close()
            _reader = Nothing
        End If
    End Sub

    <EnglishAlias("Skip")>
    Public Function Пропустить() As Boolean
        TestOpening()
        ' On a container start or a property name, skips the whole value with the ones nested in
        ' it, then reads one token further.
        If _reader.TokenType = JsonToken.StartArray OrElse _reader.TokenType = JsonToken.StartObject OrElse _reader.TokenType = JsonToken.StartConstructor OrElse _reader.TokenType = JsonToken.PropertyName Then
            ' Example: in [{"a":[1]},2], on the StartObject, Skip lands on its matching EndObject
            ' and Read then moves to 2.
            _reader.Skip()
            Return _reader.Read()
        End If
        ' Otherwise reads two tokens. Returns False when input ends.
        If _reader.Read() Then
            Return _reader.Read()
        Else
            Return False
        End If
    End Function

    ''' <summary>Вызывает внутренний JsonReader.Read</summary>
    <EnglishAlias("Read")>
    Public Function Прочитать() As String
        ' Read returns a Boolean, which is converted to the text True or False. There is no
        ' TestOpening call here, so on a closed instance this throws NullReferenceException.
        Return _reader.Read()
    End Function

    ''' <summary>
    ''' Закрывает поток (если это был регулярный поток)
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' _reader is not cleared, so IsOpen still returns True after Dispose, and a later open
        ' method then calls Закрыть on the disposed reader.
        If _reader IsNot Nothing Then
            DirectCast(_reader, IDisposable).Dispose()
        End If
    End Sub

    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        ' Alias for Dispose, with the same effect.
        Dispose()
    End Sub

    Private Sub TestOpening()
        ' Throws a plain Exception; every accessor that needs an open source goes through this
        ' check.
        If _reader Is Nothing Then Throw New Exception("Источник данных не открыт.")
    End Sub

    Private Function IsOpen() As Boolean
        Return _reader IsNot Nothing
    End Function
End Class

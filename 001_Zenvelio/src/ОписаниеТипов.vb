' A type description holds an ordered list of allowed .NET types plus optional qualifiers, and
' ПривестиЗначение coerces a wrapped value into one of those types. One constructor takes a Type
' array. The other starts from a template description, removes subtracted types, then appends
' added types. Type sets may be given as comma-separated names, a Type, a Type array or a Массив;
' names are mapped to .NET type names by GetNetTypeFromPerfolentaType. To coerce, ПривестиЗначение
' chooses a target type from the list, and GetAdjusterForType returns the qualifier object or
' fallback adjuster that converts the value to it. Qualifiers taken from a template are the same
' objects as the template's, since they are class instances.
Option Infer Off
Imports System.Collections.Generic
<PerfolentaType>
<EnglishAlias("ОписаниеТипов")>
Public Class ОписаниеТипов
    ''' <summary>
    ''' List order matters because the first entry is the default target for Nothing and for
    ''' unmatched values; duplicates are never filtered out.
    ''' </summary>
    Private ReadOnly m_ListTypes As New List(Of Type)
    <EnglishAlias("NumberQualifiers")>
    Public Property КвалификаторыЧисла As КвалификаторыЧисла
    <EnglishAlias("StringQualifiers")>
    Public Property КвалификаторыСтроки As КвалификаторыСтроки
    <EnglishAlias("DateQualifiers")>
    Public Property КвалификаторыДаты As КвалификаторыДаты
    <EnglishAlias("BinaryDataQualifiers")>
    Public Property КвалификаторыДвоичныхДанных As КвалификаторыДвоичныхДанных

    <EnglishAlias("Types")>
    Public Function Типы() As Type()
        ' Callers get a copy, so they cannot change the list; an empty list gives a zero-length
        ' array because the upper bound is -1.
        Dim res As Type() = New Type(m_ListTypes.Count - 1) {}
        m_ListTypes.CopyTo(res)
        Return res
    End Function
    <EnglishAlias("ContainsType")>
    Public Function СодержитТип(ByVal Тип As Type) As Boolean
        ' Only exact type matches count here; a base type in the list does not make a derived type
        ' contained.
        Return m_ListTypes.Contains(Тип)
    End Function


    Public Sub New(Optional ByVal ОбразецОписанияТипов As ОписаниеТипов = Nothing, Optional ByVal ДобавляемыеТипы As УниТип = Nothing, Optional ByVal ВычитаемыеТипы As УниТип = Nothing, Optional ByVal НовыйКвалификаторЧисла As КвалификаторыЧисла = Nothing, Optional ByVal НовыйКвалификаторСтроки As КвалификаторыСтроки = Nothing, Optional ByVal НовыйКвалификаторДаты As КвалификаторыДаты = Nothing, Optional ByVal НовыйКвалификаторДвоичныхДанных As КвалификаторыДвоичныхДанных = Nothing)
        If ОбразецОписанияТипов IsNot Nothing Then
            ' Subtraction applies only to the template's types, so a type named in both
            ' ДобавляемыеТипы and ВычитаемыеТипы still ends up in the list.
            Dim exceptTypesLst As List(Of Type) = ConstructTypeList(ВычитаемыеТипы)
            For Each t As Type In ОбразецОписанияТипов.Типы()
                If Not exceptTypesLst.Contains(t) Then m_ListTypes.Add(t)
            Next
            КвалификаторыЧисла = ОбразецОписанияТипов.КвалификаторыЧисла
            КвалификаторыСтроки = ОбразецОписанияТипов.КвалификаторыСтроки
            КвалификаторыДаты = ОбразецОписанияТипов.КвалификаторыДаты
            КвалификаторыДвоичныхДанных = ОбразецОписанияТипов.КвалификаторыДвоичныхДанных
        End If
        ' Added types are appended after the template's types, even if the template already holds
        ' them.
        Dim addLst As List(Of Type) = ConstructTypeList(ДобавляемыеТипы)
        m_ListTypes.AddRange(addLst)
        ' Each qualifier passed here replaces the one copied from the template, while a Nothing
        ' argument leaves the template's qualifier in place.
        If НовыйКвалификаторЧисла IsNot Nothing Then _
             КвалификаторыЧисла = НовыйКвалификаторЧисла
        If НовыйКвалификаторСтроки IsNot Nothing Then _
             КвалификаторыСтроки = НовыйКвалификаторСтроки
        If НовыйКвалификаторДаты IsNot Nothing Then _
             КвалификаторыДаты = НовыйКвалификаторДаты
        If НовыйКвалификаторДвоичныхДанных IsNot Nothing Then _
             КвалификаторыДвоичныхДанных = НовыйКвалификаторДвоичныхДанных
    End Sub
    Public Sub New(ByVal Типы As Type(), Optional ByVal НовыйКвалификаторЧисла As КвалификаторыЧисла = Nothing, Optional ByVal НовыйКвалификаторСтроки As КвалификаторыСтроки = Nothing, Optional ByVal НовыйКвалификаторДаты As КвалификаторыДаты = Nothing, Optional ByVal НовыйКвалификаторДвоичныхДанных As КвалификаторыДвоичныхДанных = Nothing)
        ' A Nothing array makes List.AddRange throw ArgumentNullException.
        m_ListTypes.AddRange(Типы)
        If НовыйКвалификаторЧисла IsNot Nothing Then _
             КвалификаторыЧисла = НовыйКвалификаторЧисла
        If НовыйКвалификаторСтроки IsNot Nothing Then _
             КвалификаторыСтроки = НовыйКвалификаторСтроки
        If НовыйКвалификаторДаты IsNot Nothing Then _
             КвалификаторыДаты = НовыйКвалификаторДаты
        If НовыйКвалификаторДвоичныхДанных IsNot Nothing Then _
             КвалификаторыДвоичныхДанных = НовыйКвалификаторДвоичныхДанных

    End Sub

    ''' <summary>
    ''' Boolean must be tested before IsPrimitive because Boolean is primitive; Char, IntPtr and
    ''' UIntPtr are also primitive and so get numeric qualifiers. Missing qualifiers are replaced by
    ''' fresh default ones for this call.
    ''' </summary>
    Private Function GetAdjusterForType(ByVal tp As Type) As IValueAdjuster
        If tp Is GetType(Boolean) Then Return New BooleanTypeAdjuster
        ' A default string qualifier has Длина 0 and variable length, so strings pass through
        ' unchanged.
        If tp Is GetType(String) Then Return If(Me.КвалификаторыСтроки, New КвалификаторыСтроки)
        ' A default number qualifier has Разрядность 0 and allows any sign, so it only converts
        ' the value to tp.
        If tp.IsPrimitive OrElse tp Is GetType(Decimal) Then Return If(Me.КвалификаторыЧисла, New КвалификаторыЧисла)
        If tp Is GetType(DateTime) Then Return If(Me.КвалификаторыДаты, New КвалификаторыДаты)
        Return New OtherTypeAdjuster
    End Function

    <EnglishAlias("AdjustValue")>
    Public Function ПривестиЗначение(Optional ByVal Значение As УниТип = Nothing) As УниТип
        ' With no types listed, any value is returned as is.
        If m_ListTypes.Count = 0 Then Return Значение
        Dim tpV As Type = Значение.ТипЗнч
        ' Nothing is coerced to the first listed type only if that type is alone or all listed
        ' types are value types. For example, [Int32] gives 0, while [Int32, String] returns the
        ' value unchanged.
        If Значение.Значение Is Nothing Then
            tpV = Me.m_ListTypes(0)
            If m_ListTypes.Count <> 1 Then
                For Each t As Type In m_ListTypes
                    If Not t.IsValueType Then Return Значение
                Next
            End If
        ElseIf Not Me.m_ListTypes.Contains(tpV) Then
            ' A value whose type is not listed goes to the first listed type, in list order, that
            ' it can be assigned to; for example, a String value with [Object, Int32] targets
            ' Object.
            Dim typeSet As Boolean = False
            For Each tp As Type In Me.m_ListTypes
                If tp.IsAssignableFrom(tpV) Then
                    tpV = tp
                    typeSet = True
                    Exit For
                End If
            Next
            ' With no assignable type, the same first-type rule as for Nothing applies, but a list
            ' holding any reference type returns Nothing instead of the value.
            If typeSet = False Then
                tpV = Me.m_ListTypes(0)
                If m_ListTypes.Count <> 1 Then
                    For Each t As Type In m_ListTypes
                        If Not t.IsValueType Then Return Nothing
                    Next
                End If
            End If
        End If

        ' When the value's own type is listed, tpV is still that type, so its adjuster checks it
        ' against the qualifiers.
        Return GetAdjusterForType(tpV).Adjust(Значение, tpV)

    End Function

    Private Function ConstructTypeList(ByVal types As УниТип) As IList(Of Type)
        Dim res As New List(Of Type)
        ' A missing type set, or one whose wrapped value is Nothing, yields an empty list.
        If Not types = Nothing AndAlso types.Значение IsNot Nothing Then

            If types.ТипЗнч Is GetType(String) Then
                ' Each name is trimmed and mapped, and Type.GetType is told to throw if the type
                ' is not found, so "Строка, Целое" yields String and Int32. A name that fails is
                ' rethrown with a message naming it.
                For Each tp As String In DirectCast(types.Значение, String).Split(","c)
                    Try
                        res.Add(Type.GetType(GetNetTypeFromPerfolentaType(tp.Trim), True))
                    Catch ex As Exception
                        Throw New Exception("Не удалось найти тип " & tp)
                    End Try
                Next
            ElseIf TypeOf types.Значение Is Type Then
                res.Add(DirectCast(types.Значение, Type))
            ElseIf types.ТипЗнч Is (GetType(Type())) Then
                res.AddRange(DirectCast(types.Значение, Type()))
            ElseIf types.ТипЗнч Is GetType(Массив) Then
                ' Массив elements may be Type objects or names; names here are mapped without
                ' trimming, and any other element throws.
                For Each v As УниТип In DirectCast(types.Значение, Массив)
                    If TypeOf v.Значение Is Type Then
                        res.Add(DirectCast(v.Значение, Type))
                    ElseIf v.ТипЗнч Is GetType(String) Then
                        Try
                            res.Add(Type.GetType(GetNetTypeFromPerfolentaType(CStr(v.Значение)), True))
                        Catch ex As Exception
                            Throw New Exception("Не удалось найти тип " + v.Значение)
                        End Try
                    Else
                        Throw New Exception("Не допустимое значение " & v.ToString)
                    End If
                Next
            Else
                Throw New Exception("Не допустимое значение задающее тип.")
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Matching ignores case through UCase, so "целое" maps to System.Int32; unrecognised names
    ''' pass through unchanged, which lets full .NET names such as "System.Guid" work too.
    ''' </summary>
    Private Function GetNetTypeFromPerfolentaType(ByVal sT As String) As String
        Dim res As String = sT
        Select Case UCase(sT)
            Case "ОБЪЕКТ"
                res = "System.Object"
            Case "СТРОКА"
                res = "System.String"
            Case "ЧИСЛО"
                res = "System.Decimal"
            Case "СИМВОЛ"
                res = "System.Char"
            Case "ДАТА"
                res = "System.DateTime"
            Case "БУЛЕВО"
                res = "System.Boolean"
            Case "ЦЕЛ8"
                res = "System.SByte"
            Case "ЦЕЛ16"
                res = "System.Int16"
            Case "ЦЕЛ32", "ЦЕЛОЕ"
                res = "System.Int32"
            Case "ЦЕЛ64"
                res = "System.Int64"
            Case "ЦЕЛУКЗ"
                res = "System.IntPtr"
            Case "БИТ8", "БАЙТ"
                res = "System.Byte"
            Case "БИТ16"
                res = "System.UInt16"
            Case "БИТ32"
                res = "System.UInt32"
            Case "БИТ64"
                res = "System.UInt64"
            Case "БИТУКЗ"
                res = "System.UIntPtr"
            Case "ВЕЩ"
                res = "System.Single"
            Case "ДВЕЩ"
                res = "System.Double"
            Case "ОШИБКА"
                res = "System.Exception"
        End Select
        Return res
    End Function

End Class

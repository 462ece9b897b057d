' Three qualifier classes implement IValueAdjuster.Adjust by converting a wrapped value and then
' bending it to their limits: a string is cut or padded to a length, a number is clamped by sign
' and digit count, and a date keeps only its date or time part. The string, number and date
' adjusters never throw to the caller: a Nothing value or a failed conversion yields a default
' empty or padded string, 0, or midnight on 1 January of year 1. The binary-data class carries the
' same length settings as the string class.
Option Infer Off
<PerfolentaType>
<EnglishAlias("StringQualifiers")>
Public NotInheritable Class КвалификаторыСтроки
    Implements IValueAdjuster
    <EnglishAlias("Length")>
    Public Property Длина As Integer
    <EnglishAlias("AllowedLength")>
    Public Property ДопустимаяДлина As ДопустимаяДлина
    Public Sub New()
        Длина = 0
        ДопустимаяДлина = ДопустимаяДлина.Переменная
    End Sub
    Public Sub New(Optional ByVal ДлинаСтроки As Integer = 0, Optional ByVal ДопустимаяДлинаСтроки As ДопустимаяДлина = ДопустимаяДлина.Переменная)
        Длина = ДлинаСтроки
        ДопустимаяДлина = ДопустимаяДлинаСтроки
    End Sub
    ''' <summary>
    ''' A Фиксированная length with nonzero Длина gives Длина spaces, so Длина 3 yields three
    ''' spaces; every other setting gives an empty string.
    ''' </summary>
    Public Function DefaultString() As String
        If ДопустимаяДлина = ДопустимаяДлина.Переменная Then Return ""
        If Длина = 0 Then Return ""
        Return New String(CChar(" "), Длина)
    End Function

    Public Function Adjust(ByVal Значение As УниТип, ByVal tp As Type) As УниТип Implements IValueAdjuster.Adjust
        If Значение.Значение Is Nothing Then Return New УниТип(DefaultString())
        ' The value is returned as the same wrapper, untouched, only if it is already a String,
        ' the length is variable, and Длина is 0 (no limit) or not exceeded.
        If Значение.ТипЗнч Is GetType(String) AndAlso ДопустимаяДлина = ДопустимаяДлина.Переменная AndAlso (Длина = 0 OrElse DirectCast(Значение.Значение, String).Length <= Длина) Then Return Значение

        Try
            Dim str As String = CStr(Значение.Значение)
            ' Longer text is cut to Длина, so Длина 5 turns "abcdefg" into "abcde".
            If Длина <> 0 AndAlso str.Length > Длина Then str = str.Substring(0, Длина)
            ' Only fixed lengths are right-padded with spaces, so Длина 5 turns "ab" into "ab"
            ' followed by three spaces.
            If ДопустимаяДлина = ДопустимаяДлина.Фиксированная AndAlso Длина <> 0 AndAlso str.Length < Длина Then _
                 str &= New String(CChar(" "), Длина - str.Length)
            Return New УниТип(str)
        Catch
            Return New УниТип(DefaultString())
        End Try
    End Function

End Class

<PerfolentaType>
<EnglishAlias("NumberQualifiers")>
Public NotInheritable Class КвалификаторыЧисла
    Implements IValueAdjuster
    ''' <summary>
    ''' The check that fractional digits do not exceed total digits runs only here, so setting the
    ''' properties later bypasses it.
    ''' </summary>
    Public Sub New(Optional ByVal ЧислоРазрядов As Integer = 0, Optional ByVal ЧислоРазрядовДробнойЧасти As Integer = 0, Optional ByVal ДопустимыйЗнакЧисла As ДопустимыйЗнак = ДопустимыйЗнак.Любой)
        Me.Разрядность = ЧислоРазрядов
        Me.РазрядностьДробнойЧасти = ЧислоРазрядовДробнойЧасти
        If РазрядностьДробнойЧасти > Разрядность Then Throw New Exception("Разрядность дробной части превышает разрядность числа")
        ДопустимыйЗнак = ДопустимыйЗнакЧисла
    End Sub
    <EnglishAlias("AllowedSign")>
    Public Property ДопустимыйЗнак As ДопустимыйЗнак
    <EnglishAlias("Digits")>
    Public Property Разрядность As Integer
    <EnglishAlias("FractionDigits")>
    Public Property РазрядностьДробнойЧасти As Integer

    Public Function Adjust(ByVal Значение As УниТип, ByVal tp As Type) As УниТип Implements IValueAdjuster.Adjust
        ' Nothing becomes the Integer literal 0 whatever tp is, and so does any failure below.
        If Значение.Значение Is Nothing Then Return New УниТип(0)
        Dim result As Object
        Try
            ' Converting to tp first means the sign check and the digit limits see the target
            ' type's value; the comparison with 0 is late-bound on Object.
            result = CTypeDynamic(Значение.Значение, tp)
            If (ДопустимыйЗнак = ДопустимыйЗнак.Неотрицательный AndAlso result < 0) Then result = 0
            ' ApplyRestrictions returns a Decimal, so the result is converted back to tp; for
            ' example, tp Int32 with Разрядность 3 turns 1234 into 999D and then 999.
            If (Разрядность > 0) Then result = ApplyRestrictions(result, Разрядность, РазрядностьДробнойЧасти)
            Return New УниТип(CTypeDynamic(result, tp))
        Catch
        End Try
        Return New УниТип(0)

    End Function
    ''' <summary>
    ''' Example: 5 digits with 2 fractional give decMax 999 + 99/100 = 999.99, so 1234.567 becomes
    ''' 999.99, -1234.567 becomes -999.99 and 12.345 rounds to 12.34.
    ''' </summary>
    Private Function ApplyRestrictions(ByVal oValue As Object, ByVal totalDigits As Integer, ByVal fractionDigits As Integer) As Decimal
        If (totalDigits = 0) Then
            Return CDec(oValue)
        End If
        ' The caps keep the powers of ten computed by DecPow inside the range of Decimal.
        If (totalDigits > 28) Then
            totalDigits = 28
        End If
        If (fractionDigits > 26) Then
            fractionDigits = 26
        End If
        Dim decMax As Decimal = DecPow(10, totalDigits - fractionDigits) - 1D
        decMax += ((DecPow(10, fractionDigits) - 1D) / DecPow(10, fractionDigits))
        Dim decResult As Decimal
        Try
            decResult = CType(oValue, Decimal)
            ' Math.Round on a Decimal rounds half to even, so 12.345 becomes 12.34 while 12.355
            ' becomes 12.36.
            decResult = Math.Round(decResult, fractionDigits)
            If (decResult > decMax) Then
                decResult = decMax
            ElseIf (decResult < -decMax) Then
                decResult = -decMax
            End If
        Catch exception As System.Exception
            ' A value that cannot become Decimal, such as a Double beyond Decimal range, is
            ' replaced by decMax of its sign.
            decResult = If(oValue < 0, -decMax, decMax)
        End Try
        Return decResult
    End Function
    ''' <summary>
    ''' Powers are built by repeated multiplication; DecPow(10, 3) gives 1000, and any n of 0 or
    ''' less gives 1.
    ''' </summary>
    Private Function DecPow(ByVal d As Decimal, ByVal n As Integer) As Decimal
        Dim dec As Decimal = 1D
        For i As Integer = 1 To n
            dec = (dec * d)
        Next
        Return dec
    End Function


End Class


<PerfolentaType>
<EnglishAlias("DateQualifiers")>
Public NotInheritable Class КвалификаторыДаты
    Implements IValueAdjuster

    ''' <summary>
    ''' The parameterless constructor and the optional-argument overload both default to ДатаВремя,
    ''' which keeps the full date and time.
    ''' </summary>
    Public Sub New()
        ЧастиДаты = ЧастиДаты.ДатаВремя
    End Sub
    Public Sub New(Optional ByVal ТребуемыеЧастиДаты As ЧастиДаты = ЧастиДаты.ДатаВремя)
        ЧастиДаты = ТребуемыеЧастиДаты
    End Sub

    <EnglishAlias("DateFractions")>
    Public Property ЧастиДаты As ЧастиДаты

    Public Function Adjust(ByVal Значение As УниТип, ByVal tp As Type) As УниТип Implements IValueAdjuster.Adjust
        If Значение.Значение Is Nothing Then Return New УниТип(New Date(1, 1, 1))
        ' The value is returned unchanged only if it is already a DateTime and the full date and
        ' time are wanted; otherwise it is re-converted and trimmed.
        If Значение.ТипЗнч Is GetType(DateTime) AndAlso ЧастиДаты = ЧастиДаты.ДатаВремя Then Return Значение

        Try
            ' CDate accepts DateTime values and parsable strings; anything else throws and falls
            ' through to the default date.
            Dim dt As DateTime = CDate(Значение.Значение)
            Select Case ЧастиДаты
                Case ЧастиДаты.Дата
                    Return New УниТип(dt.Date)
                Case ЧастиДаты.Время
                    ' For time-only output, the time of day becomes ticks after midnight of 1
                    ' January of year 1, so 14:30 on any day becomes 14:30 on that day.
                    Return New УниТип(New Date(dt.TimeOfDay.Ticks))
                Case Else
                    Return New УниТип(dt)
            End Select
        Catch

        End Try
        Return New УниТип(New Date(1, 1, 1))


    End Function
End Class

<PerfolentaType>
<EnglishAlias("BinaryDataQualifiers")>
Public NotInheritable Class КвалификаторыДвоичныхДанных
    Implements IValueAdjuster
    Public Sub New()
        Длина = 0
        ДопустимаяДлина = ДопустимаяДлина.Переменная
    End Sub
    Public Sub New(Optional ByVal ДлинаДанных As Integer = 0, Optional ByVal ДопустимаяДлинаДанных As ДопустимаяДлина = ДопустимаяДлина.Переменная)
        Длина = ДлинаДанных
        ДопустимаяДлина = ДопустимаяДлинаДанных
    End Sub
    <EnglishAlias("Length")>
    Public Property Длина As Integer
    <EnglishAlias("AllowedLength")>
    Public Property ДопустимаяДлина As ДопустимаяДлина

    Public Function Adjust(ByVal Значение As УниТип, ByVal tp As Type) As УниТип Implements IValueAdjuster.Adjust
    End Function
End Class

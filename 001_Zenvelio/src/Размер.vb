' Holds a width and a height as two Doubles and converts them to and from System.Drawing.Size,
' System.Drawing.SizeF and WPF System.Windows.Size. Values coming in through the constructors or
' widening operators lose nothing. Values going out to Size or SizeF are rounded or lose
' precision, while System.Windows.Size keeps the Doubles.
Imports System.Drawing
Imports System.Windows.Media
''' <summary>
''' Структура, вмещающая в себя два значения с плавающей запятой, которые определяют ширину и высоту прямоугольника.
''' </summary>
<PerfolentaType, EnglishAlias("Size")>
Public Structure Размер

    ''' <summary>
    ''' Вмещает в себя ширину области.
    ''' </summary>
    Public Ширина As Double
    ''' <summary>
    ''' Вмещает в себя высоту области.
    ''' </summary>
    Public Высота As Double

    Public Sub New(НоваяШирина As Double, НоваяВысота As Double)

        Ширина = НоваяШирина
        Высота = НоваяВысота

    End Sub

    Public Sub New(НоваяШирина As Single, НоваяВысота As Single)

        Ширина = НоваяШирина
        Высота = НоваяВысота

    End Sub

    Public Sub New(НоваяШирина As Integer, НоваяВысота As Integer)

        Ширина = НоваяШирина
        Высота = НоваяВысота

    End Sub

    Public Sub New(Size As Size)

        Ширина = Size.Width
        Высота = Size.Height

    End Sub

    Public Sub New(SizeD As System.Windows.Size)

        Ширина = SizeD.Width
        Высота = SizeD.Height

    End Sub

    Public Sub New(SizeF As SizeF)

        Ширина = SizeF.Width
        Высота = SizeF.Height

    End Sub

    Public Function Size() As System.Drawing.Size

        ' Each Double is implicitly converted to Integer with CInt rules: rounding is to the
        ' nearest even number, so 2.5 becomes 2 and 3.5 becomes 4. Values outside the Integer
        ' range throw an OverflowException.
        Return New System.Drawing.Size(Ширина, Высота)

    End Function

    Public Function SizeF() As System.Drawing.SizeF

        ' Double to Single drops precision beyond about seven significant digits.
        Return New System.Drawing.SizeF(Ширина, Высота)

    End Function

    Public Function SizeD() As System.Windows.Size

        ' System.Windows.Size throws an ArgumentException for a negative width or height.
        Return New System.Windows.Size(Ширина, Высота)

    End Function

    Public Shared Widening Operator CType(Значение As Size) As Размер

        Return New Размер(Значение)

    End Operator

    Public Shared Widening Operator CType(Значение As SizeF) As Размер

        Return New Размер(Значение)

    End Operator

    Public Shared Widening Operator CType(Значение As System.Windows.Size) As Размер

        Return New Размер(Значение)

    End Operator

    Public Shared Narrowing Operator CType(Значение As Размер) As Size

        ' Rounds the same way as Size().
        Return New Size(Значение.Ширина, Значение.Высота)

    End Operator

    Public Shared Narrowing Operator CType(Значение As Размер) As SizeF

        Return New SizeF(CSng(Значение.Ширина), CSng(Значение.Высота))

    End Operator

    Public Shared Widening Operator CType(Значение As Размер) As System.Windows.Size

        Return New System.Windows.Size(Значение.Ширина, Значение.Высота)

    End Operator

    Public Overrides Function ToString() As String

        ' Doubles are formatted with the current culture, so the decimal mark may be a comma. The
        ' semicolon keeps the two numbers apart.
        Return "Размер(" & Ширина & ";" & Высота & ")"

    End Function

    Public Function ВСтроку() As String

        Return "Размер(" & Ширина & ";" & Высота & ")"

    End Function
End Structure

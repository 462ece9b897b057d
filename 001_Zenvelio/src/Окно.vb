''' <summary>
''' Прямоугольник элемента управления: левый и верхний край, ширина и высота.
''' </summary>
<PerfolentaType, EnglishAlias("Window")>
Public Class Окно

    <EnglishAlias("Left")>
    Public Property Лево As Double
    <EnglishAlias("Top")>
    Public Property Верх As Double
    <EnglishAlias("Width")>
    Public Property Ширина As Double
    <EnglishAlias("Height")>
    Public Property Высота As Double

    Public Sub New(Лево As Double, Верх As Double, Ширина As Double, Высота As Double)
        Me.Лево = Лево
        Me.Верх = Верх
        Me.Ширина = Ширина
        Me.Высота = Высота
    End Sub

End Class

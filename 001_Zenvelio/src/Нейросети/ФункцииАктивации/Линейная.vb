' Computes y = k·x with the slope k held in КоэффициентНаклона; the input and output ranges are
' both the whole real line. Both derivative methods return k whatever their argument is, so the
' gradient is the same for a raw input and for an already computed output.
Imports Zenvelio.Перфолента.Нейросети.НаборыДанных

Namespace Нейросети.ФункцииАктивации

''' <summary>
''' Представляет линейную функцию активации.
''' </summary>
Public Class Линейная
    Inherits БазоваяФункцияАктивации

    Public Property КоэффициентНаклона As Double

    Public Sub New()
        КоэффициентНаклона = 1
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
    End Sub

    Public Sub New(КоэффициентНаклонаФункции As Double)
        КоэффициентНаклона = КоэффициентНаклонаФункции
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
    End Sub

    ''' <summary>
    ''' The Integer overload widens the slope to Double, so New Линейная(2) and New Линейная(2.0)
    ''' behave identically.
    ''' </summary>
    Public Sub New(КоэффициентНаклонаФункции As Integer)
        КоэффициентНаклона = КоэффициентНаклонаФункции
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
    End Sub

    Public Overrides Function АбстрактнаяПроизводная(Значение As Double) As Double
        Return КоэффициентНаклона
    End Function

    Public Overrides Function Производная(Значение As Double) As Double
        Return КоэффициентНаклона
    End Function

    ''' <summary>
    ''' With k = 2, Вычислить(3) gives 6, and Производная returns 2 at every point.
    ''' </summary>
    Public Overrides Function Вычислить(Значение As Double) As Double
        Return КоэффициентНаклона * Значение
    End Function

End Class
End Namespace

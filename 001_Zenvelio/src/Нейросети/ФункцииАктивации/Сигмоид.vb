' Computes the logistic curve 1/(1+e^(−k·x)) with slope k, mapping any real input into the range 0
' to 1. Производная works from the input x, while АбстрактнаяПроизводная expects the already
' computed output y.
Imports Zenvelio.Перфолента.Нейросети.НаборыДанных

Namespace Нейросети.ФункцииАктивации

''' <summary>
''' Представляет стандартную функцию сигмоиды.
''' </summary>
Public Class Сигмоид
    Inherits БазоваяФункцияАктивации

    Public Property КоэффициентНаклона As Double

    Public Sub New()
        КоэффициентНаклона = 1
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = New ДиапазонЗначений(0, 1)
    End Sub

    ''' <param name="КоэффициентНаклонаФункции">Коэффициент, определяющий наклон сигмоиды. Чем он больше, тем более крутой склон. При КоэффициентНаклонаФункции = Double.MaxValue сигмоида стремится к разрывной функции.</param>
    Public Sub New(КоэффициентНаклонаФункции As Double)
        КоэффициентНаклона = КоэффициентНаклонаФункции
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = New ДиапазонЗначений(0, 1)
    End Sub

    ''' <summary>
    ''' Takes the sigmoid's output y, not x, and returns k·y·(1−y); with k = 1 and y = 0.5 it gives
    ''' 0.25.
    ''' </summary>
    Public Overrides Function АбстрактнаяПроизводная(Значение As Double) As Double
        Return КоэффициентНаклона * Значение * (1 - Значение)
    End Function

    ''' <summary>
    ''' Gives the same value as АбстрактнаяПроизводная but from x, as k·e^(kx)/(e^(kx)+1)²; at x =
    ''' 0, e = 1 and the result is k/4.
    ''' </summary>
    Public Overrides Function Производная(Значение As Double) As Double
        Dim e = Math.Exp(КоэффициентНаклона * Значение)
        Return КоэффициентНаклона * e / ((e + 1) * (e + 1))
    End Function

    Public Overrides Function Вычислить(Значение As Double) As Double
        Return 1 / (1 + Math.Exp(-КоэффициентНаклона * Значение))
    End Function

End Class
End Namespace

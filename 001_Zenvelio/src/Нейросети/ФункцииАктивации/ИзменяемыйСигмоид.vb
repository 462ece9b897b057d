Imports Zenvelio.Перфолента.Нейросети.НаборыДанных

Namespace Нейросети.ФункцииАктивации

''' <summary>
''' Представляет функцию сигмоиды с изменяемым коэффициентом наклона.
''' </summary>
Public Class ИзменяемыйСигмоид
    Inherits БазоваяФункцияАктивации

    ''' <summary>
    ''' Read on every call. With 0 the exponent is always 0, so Вычислить returns Начало plus half
    ''' of Диапазон for any input, and Производная returns 0.
    ''' </summary>
    Public Property КоэффициентНаклона As Double

    Public Sub New()
        КоэффициентНаклона = 1
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = New ДиапазонЗначений(-1, 1)
    End Sub

    ''' <param name="КоэффициентНаклонаФункции">Коэффициент, определяющий наклон сигмоиды. Чем он больше, тем более крутой склон. При КоэффициентНаклонаФункции = Double.MaxValue сигмоида стремится к разрывной функции.</param>
    ''' <param name="ВыходнойДиапазон">Граница значений, в которых сигмоида будет менять свое значение.</param>
    Public Sub New(КоэффициентНаклонаФункции As Double, ВыходнойДиапазон As ДиапазонЗначений)
        КоэффициентНаклона = КоэффициентНаклонаФункции
        БазовыйВходнойДиапазон = New ДиапазонЗначений(Double.NegativeInfinity, Double.PositiveInfinity)
        БазовыйВыходнойДиапазон = ВыходнойДиапазон
    End Sub

    Public Overrides Function АбстрактнаяПроизводная(Значение As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Overrides Function Производная(Значение As Double) As Double
        ' Takes the raw input, not the computed output. Once КоэффициентНаклона * Значение exceeds
        ' about 709, Math.Exp returns infinity and the quotient becomes NaN.
        Dim e = Math.Exp(КоэффициентНаклона * Значение)
        Return ВыходнойДиапазон.Диапазон * (КоэффициентНаклона * e) / ((e + 1) * (e + 1))
    End Function

    ''' <summary>
    ''' Equals Начало at the far negative end and Начало + Диапазон at the far positive end.
    ''' </summary>
    Public Overrides Function Вычислить(Значение As Double) As Double
        Return ВыходнойДиапазон.Диапазон / (1 + Math.Exp(-КоэффициентНаклона * Значение)) + ВыходнойДиапазон.Начало
    End Function

End Class
End Namespace

Namespace Нейросети.Генераторы
    ''' <summary>
    ''' Источник начальных весов синапсов: каждый вызов даёт новое значение.
    ''' </summary>
    Public MustInherit Class БазовыйГенератор
        Public MustOverride Function ПолучитьЗначение() As Double
    End Class
    ''' <summary>
    ''' Равномерно распределённые случайные значения в диапазоне; с зерном последовательность повторяется.
    ''' </summary>
    Public Class СлучайныйГенератор : Inherits БазовыйГенератор
        Private ReadOnly Диапазон As НаборыДанных.ДиапазонЗначений
        Private ReadOnly Случайные As Random
        Public Sub New(Диапазон As НаборыДанных.ДиапазонЗначений)
            Me.Диапазон = Диапазон
            Случайные = New Random()
        End Sub
        Public Sub New(Диапазон As НаборыДанных.ДиапазонЗначений, Зерно As Integer)
            Me.Диапазон = Диапазон
            Случайные = New Random(Зерно)
        End Sub
        Public Overrides Function ПолучитьЗначение() As Double
            Return Диапазон.Начало + Случайные.NextDouble() * Диапазон.Диапазон
        End Function
    End Class
End Namespace

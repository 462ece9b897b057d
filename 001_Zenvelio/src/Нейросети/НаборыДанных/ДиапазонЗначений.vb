Namespace Нейросети.НаборыДанных
    ''' <summary>
    ''' Отрезок значений от Начало до Конец.
    ''' </summary>
    Public Class ДиапазонЗначений
        Public Sub New(Начало As Double, Конец As Double)
            _Начало = Начало
            _Конец = Конец
        End Sub
        Public ReadOnly Property Начало As Double
        Public ReadOnly Property Конец As Double
        ''' <summary>
        ''' Конец − Начало.
        ''' </summary>
        Public ReadOnly Property Диапазон As Double
            Get
                Return Конец - Начало
            End Get
        End Property
    End Class
End Namespace

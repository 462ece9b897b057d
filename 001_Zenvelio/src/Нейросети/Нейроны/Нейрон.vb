Namespace Нейросети.Нейроны
    ''' <summary>
    ''' Узел нейросети: хранит значения и связи, которые читают и пишут слои и перцептрон.
    ''' </summary>
    Public Class Нейрон
        Public Sub New(Тип As ТипыНейронов)
            _ТипНейрона = Тип
        End Sub
        Public ReadOnly Property ТипНейрона As ТипыНейронов
        Public Property ВходноеЗначение As Double
        Public Property ВыходноеЗначение As Double
        Public Property Ошибка As Double
        ''' <summary>
        ''' Производная функции активации по входному значению, сохранённая при обратном распространении.
        ''' </summary>
        Public Property Возбужден As Double
        Public Property СинапсыПредыдущегоСлоя As New Массив(Of Синапс)
        Public Property СинапсыСледующегоСлоя As New Массив(Of Синапс)
        ''' <summary>
        ''' Единственный синапс от нейрона смещения; Nothing, пока слой не соединён с ним.
        ''' </summary>
        Public Property СинапсыНейронаСмещения As Синапс
    End Class
End Namespace

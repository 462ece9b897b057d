Namespace Нейросети.Нейроны
    ''' <summary>
    ''' Связь двух нейронов соседних слоёв с весовым коэффициентом.
    ''' </summary>
    Public Class Синапс
        Public Sub New(Вес As Double, НейронПредыдущегоСлоя As Нейрон, НейронСледующегоСлоя As Нейрон)
            Me.Вес = Вес
            _НейронПредыдущегоСлоя = НейронПредыдущегоСлоя
            _НейронСледующегоСлоя = НейронСледующегоСлоя
        End Sub
        Public Property Вес As Double
        ''' <summary>
        ''' Последнее изменение веса (для момента); в начале 0.
        ''' </summary>
        Public Property ПредыдущийВес As Double
        Public ReadOnly Property НейронПредыдущегоСлоя As Нейрон
        Public ReadOnly Property НейронСледующегоСлоя As Нейрон
    End Class
End Namespace

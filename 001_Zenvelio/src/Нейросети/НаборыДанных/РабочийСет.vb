Namespace Нейросети.НаборыДанных
    ''' <summary>
    ''' Значения на входах нейросети.
    ''' </summary>
    Public Class РабочийСет
        Public Sub New(ЗначенияНаВходах As Массив(Of Double))
            Me.ЗначенияНаВходах = ЗначенияНаВходах
        End Sub
        Public Property ЗначенияНаВходах As Массив(Of Double)
    End Class
    ''' <summary>
    ''' Значения на входах и ожидаемые значения на выходах для обучения.
    ''' </summary>
    Public Class ТренировочныйСет : Inherits РабочийСет
        Public Sub New(ЗначенияНаВходах As Массив(Of Double), ЗначенияНаВыходах As Массив(Of Double))
            MyBase.New(ЗначенияНаВходах)
            Me.ЗначенияНаВыходах = ЗначенияНаВыходах
        End Sub
        Public Property ЗначенияНаВыходах As Массив(Of Double)
    End Class
End Namespace

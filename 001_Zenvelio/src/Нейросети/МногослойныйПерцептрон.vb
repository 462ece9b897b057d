' Builds a fully connected feed-forward network from layer sizes and trains it by backpropagation
' with momentum. The constructor puts the input layer, the hidden layers and the output layer in
' that order in Слои, wires each pair of neighbours, and links every non-input layer to one shared
' bias neuron. Both Вычислить and Тренировать load inputs into ВходнойСлой and run
' ВыполнитьПрямоеРаспространение. Training then sets output errors and runs
' ВыполнитьОбратноеРаспространение. Both passes rely on Слои keeping the input layer first and the
' output layer last.
Namespace Нейросети
Public Class МногослойныйПерцептрон
    ''' <summary>
    ''' Counts every training sample processed; nothing in this class resets it, so it accumulates
    ''' across calls to Тренировать.
    ''' </summary>
    Private _КоличествоИтерацийОбучения As Integer = 0
    Public ReadOnly Property КоличествоИтерацийОбучения As Integer
        Get
            Return _КоличествоИтерацийОбучения
        End Get
    End Property
    Public ReadOnly Property КоличествоЭпохОбучения As Integer
        Get
            Return _КоличествоЭпохОбучения
        End Get
    End Property
    ''' <summary>
    ''' Counts finished epochs and, like the iteration counter, accumulates across calls to
    ''' Тренировать.
    ''' </summary>
    Private _КоличествоЭпохОбучения As Integer = 0
    ''' <summary>
    ''' Mean over the last epoch's samples of each sample's summed squared output error, recomputed
    ''' from zero every epoch.
    ''' </summary>
    Private _ТекущаяОшибка As Double
    Public Property ТекущаяОшибка As Double
        Get
            Return _ТекущаяОшибка
        End Get
        Set(ByVal value As Double)
            _ТекущаяОшибка = value
        End Set
    End Property
    Public Property Момент As Double
    Public Property СкоростьОбучения As Double
    ''' <summary>
    ''' One shared neuron whose input and output are fixed at 1, so each bias synapse adds exactly
    ''' its weight to a neuron's sum.
    ''' </summary>
    Public Property НейронСмещения As Нейроны.Нейрон
    Public Property ГенераторВесов As Генераторы.БазовыйГенератор
    Public Property ФункцияАктивации As ФункцииАктивации.БазоваяФункцияАктивации
    ''' <summary>
    ''' Список всех слоёв нейросети
    ''' </summary>
    Public Property Слои As Массив(Of Слои.БазовыйСлой)
    ''' <summary>
    ''' Список скрытых слоёв нейросети
    ''' </summary>
    Public Property СкрытыеСлои As Массив(Of Слои.СкрытыйСлой)
    ''' <summary>
    ''' Входной слой нейросети
    ''' </summary>
    Public Property ВходнойСлой As Слои.ВходнойСлой
    ''' <summary>
    ''' Выходной слой нейросети
    ''' </summary>
    Public Property ВыходнойСлой As Слои.ВыходнойСлой
    ''' <summary>
    ''' Example: 2 inputs, hidden sizes {3} and 1 output give three layers, 2·3 + 3·1 = 9 layer
    ''' synapses and 3 + 1 = 4 bias synapses, all four listed on НейронСмещения. An empty hidden
    ''' array connects input straight to output. Every layer receives the same activation instance,
    ''' so changing its slope affects all layers.
    ''' </summary>
    Sub New(ByVal КоличествоВходныхНейронов As Integer, ByVal КоличестваНейроновВСкрытыхСлоях() As Integer, ByVal КоличествоВыходныхНейронов As Integer, ByVal СкоростьОбучения As Double, ByVal Момент As Double, ByRef ГенераторВесов As Генераторы.БазовыйГенератор, ByRef Активаторы As ФункцииАктивации.БазоваяФункцияАктивации)
        Me.Момент = Момент
        Me.ГенераторВесов = ГенераторВесов
        Me.СкоростьОбучения = СкоростьОбучения
        Me.ФункцияАктивации = Активаторы
        НейронСмещения = New Нейроны.Нейрон(Нейроны.ТипыНейронов.Входной) With {.ВходноеЗначение = 1, .ВыходноеЗначение = 1}
        Слои = New Массив(Of Слои.БазовыйСлой)
        СкрытыеСлои = New Массив(Of Слои.СкрытыйСлой)
        ВходнойСлой = New Слои.ВходнойСлой(КоличествоВходныхНейронов, ФункцияАктивации)
        Слои.Add(ВходнойСлой)
        For Each КоличествоНейроновВСкрытом In КоличестваНейроновВСкрытыхСлоях
            Dim НовыйСкрытыйСлой As New Слои.СкрытыйСлой(КоличествоНейроновВСкрытом, ФункцияАктивации)
            СкрытыеСлои.Add(НовыйСкрытыйСлой)
            Слои.Add(НовыйСкрытыйСлой)
        Next
        ВыходнойСлой = New Слои.ВыходнойСлой(КоличествоВыходныхНейронов, ФункцияАктивации)
        Слои.Add(ВыходнойСлой)
        ' Index i + 1 starts at 1, so the input layer never gets a bias synapse.
        For i = 0 To Слои.Count - 2
            Слои(i).СоединитьСоСледующимСлоем(Слои(i + 1), ГенераторВесов)
            Слои(i + 1).СоединитьСНейрономСмещения(НейронСмещения, ГенераторВесов)
        Next i
    End Sub
    ''' <summary>
    ''' Вычислить выходные значения нейросети на основе входных значений
    ''' </summary>
    ''' <param name="НаборВходныхДанных">Входной набор данных с входными значениями нейросети</param>
    Public Overridable Function Вычислить(ByVal НаборВходныхДанных As НаборыДанных.РабочийСет) As Массив(Of Double)
        ВходнойСлой.УстановитьЗначенияНаВходах(НаборВходныхДанных.ЗначенияНаВходах)
        ВыполнитьПрямоеРаспространение()
        ' Returns a new array of the output neurons' ВыходноеЗначение in neuron order.
        Return ВыходнойСлой.ПолучитьВыходныеЗначения
    End Function
    ''' <summary>
    ''' Тренировать нейросеть по принципу обучения с учителем
    ''' </summary>
    ''' <param name="НаборТренировочныхСетов">Набор тренировочных сетов с наборами входных и выходных данных</param>
    ''' <param name="КоличествоЭпох">Количество проходов по всем входным значениям тренировочного набора данных</param>
    ''' <param name="МинимальнаяОшибка">Ошибка, при которой обучение остановится</param>
    Public Overridable Sub Тренировать(ByVal НаборТренировочныхСетов As IEnumerable(Of НаборыДанных.ТренировочныйСет), ByVal КоличествоЭпох As Integer, ByVal МинимальнаяОшибка As Double)
        ' Do...Loop While runs at least one epoch even if КоличествоЭпох is 0 or negative. It
        ' stops when the epochs run out or the mean error falls to МинимальнаяОшибка or below.
        Do
            ТекущаяОшибка = 0
            ' An empty training set leaves Счётчик at 0, making the division 0/0 = NaN; NaN >
            ' МинимальнаяОшибка is False, so the loop ends after that epoch.
            Dim Счётчик As Integer = 0
            ' Weights change after every sample, and each step needs the previous one: forward
            ' pass, output errors against targets, then backpropagation. Example: samples whose
            ' squared errors sum to 0.05 and 0.09 give ТекущаяОшибка 0.07.
            For Each ТренировочныйСет In НаборТренировочныхСетов
                Счётчик += 1
                _КоличествоИтерацийОбучения += 1

                ВходнойСлой.УстановитьЗначенияНаВходах(ТренировочныйСет.ЗначенияНаВходах)
                ВыполнитьПрямоеРаспространение()
                ВыходнойСлой.РассчитатьОшибкиНейронов(ТренировочныйСет.ЗначенияНаВыходах)
                ВыполнитьОбратноеРаспространение()
                ТекущаяОшибка += ВыходнойСлой.РассчитатьОшибкуСлоя()
            Next
            ТекущаяОшибка /= Счётчик
            КоличествоЭпох -= 1
            _КоличествоЭпохОбучения += 1
        Loop While КоличествоЭпох > 0 And ТекущаяОшибка > МинимальнаяОшибка
    End Sub
    ''' <summary>
    ''' Внутренняя процедура прямого распространения сигнала по нейросети
    ''' </summary>
    Protected Overridable Sub ВыполнитьПрямоеРаспространение()
        ' Starts at layer 1 because input outputs are set directly. Each neuron sums the previous
        ' outputs times weights, adds the bias weight (bias output is 1) and applies the layer's
        ' activation. The order matters because each layer reads outputs just computed.
        For НомерСлоя = 1 To Слои.Count - 1
            For Each НижнийСлойНейрон In Слои(НомерСлоя).Нейроны
                НижнийСлойНейрон.ВходноеЗначение = 0
                For Each Синапс In НижнийСлойНейрон.СинапсыПредыдущегоСлоя
                    НижнийСлойНейрон.ВходноеЗначение += Синапс.НейронПредыдущегоСлоя.ВыходноеЗначение * Синапс.Вес
                Next
                НижнийСлойНейрон.ВходноеЗначение += НижнийСлойНейрон.СинапсыНейронаСмещения.НейронПредыдущегоСлоя.ВыходноеЗначение * НижнийСлойНейрон.СинапсыНейронаСмещения.Вес
                НижнийСлойНейрон.ВыходноеЗначение = Слои(НомерСлоя).ФункцияАктивации.Вычислить(НижнийСлойНейрон.ВходноеЗначение)
            Next

        Next
    End Sub
    ''' <summary>
    ''' Внутренняя процедура обратного распространения ошибки по нейросети
    ''' </summary>
    Protected Overridable Sub ВыполнитьОбратноеРаспространение()
        ' Runs from the output layer down to layer 1, so the next layer's Ошибка, Возбужден and
        ' Вес are already the values written in this pass.
        For НомерСлоя = Слои.Count - 1 To 1 Step -1
            For Each ВерхнийСлойНейрон In Слои(НомерСлоя).Нейроны
                ' Output neurons keep the Ошибка set by РассчитатьОшибкиНейронов. Other neurons
                ' sum weight × next neuron's error × its derivative.
                If ВерхнийСлойНейрон.ТипНейрона <> Нейроны.ТипыНейронов.Выходной Then
                    ВерхнийСлойНейрон.Ошибка = 0
                    For Each Синапс In ВерхнийСлойНейрон.СинапсыСледующегоСлоя
                        ВерхнийСлойНейрон.Ошибка += Синапс.Вес * Синапс.НейронСледующегоСлоя.Ошибка * Синапс.НейронСледующегоСлоя.Возбужден
                    Next
                End If

                ВерхнийСлойНейрон.Возбужден = Слои(НомерСлоя).ФункцияАктивации.Производная(ВерхнийСлойНейрон.ВходноеЗначение)

                For Each ВерхнийСлойСинапс In ВерхнийСлойНейрон.СинапсыПредыдущегоСлоя
                    ' Example: rate 0.5, Ошибка 0.2, Возбужден 0.5 and previous output 1 give
                    ' 0.05. With ПредыдущийВес 0.1 and Момент 0.9 the weight grows by 0.14, and
                    ' ПредыдущийВес stores 0.05, without the momentum part.
                    Dim ИзменениеВеса = СкоростьОбучения * (ВерхнийСлойНейрон.Ошибка * ВерхнийСлойНейрон.Возбужден * ВерхнийСлойСинапс.НейронПредыдущегоСлоя.ВыходноеЗначение)
                    ВерхнийСлойСинапс.Вес += ИзменениеВеса + ВерхнийСлойСинапс.ПредыдущийВес * Момент
                    ВерхнийСлойСинапс.ПредыдущийВес = ИзменениеВеса
                Next

                ' The bias synapse's previous neuron outputs 1, so its change is rate × error ×
                ' derivative.
                Dim ИзменениеВесаСмещения = СкоростьОбучения * (ВерхнийСлойНейрон.Ошибка * ВерхнийСлойНейрон.Возбужден * ВерхнийСлойНейрон.СинапсыНейронаСмещения.НейронПредыдущегоСлоя.ВыходноеЗначение)
                ВерхнийСлойНейрон.СинапсыНейронаСмещения.Вес += ИзменениеВесаСмещения + ВерхнийСлойНейрон.СинапсыНейронаСмещения.ПредыдущийВес * Момент
                ВерхнийСлойНейрон.СинапсыНейронаСмещения.ПредыдущийВес = ИзменениеВесаСмещения
            Next
        Next
    End Sub
End Class
End Namespace

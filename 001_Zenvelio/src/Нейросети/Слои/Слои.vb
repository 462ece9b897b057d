' Defines network layers: a base layer holding a size, neurons and an activation function, plus
' input, hidden and output subclasses that create that many neurons of their type. The connect
' methods make one Синапс per neuron pair and add it to both neurons' lists, so both ends share
' one synapse and its weight. The input layer loads sample values; the output layer turns targets
' into per-neuron errors and sums their squares.
Namespace Нейросети.Слои
Public Class БазовыйСлой
    ''' <summary>
    ''' Количество нейронов в слое
    ''' </summary>
    Public Property КоличествоНейронов As Integer
    ''' <summary>
    ''' Список нейронов в текущем слое нейросети
    ''' </summary>
    Public Property Нейроны As Массив(Of Нейроны.Нейрон)
    Public Property ФункцияАктивации As ФункцииАктивации.БазоваяФункцияАктивации
    ''' <summary>
    ''' Only records the size; subclass constructors add exactly that many neurons, and their index
    ''' loops rely on the two agreeing.
    ''' </summary>
    Public Sub New(ByVal КоличествоНейроновВСлое As Integer, ByRef ФункцияАктивацииНейрона As ФункцииАктивации.БазоваяФункцияАктивации)
        Me.КоличествоНейронов = КоличествоНейроновВСлое
        Me.Нейроны = New Массив(Of Нейроны.Нейрон)
        Me.ФункцияАктивации = ФункцияАктивацииНейрона
    End Sub
    ''' <summary>
    ''' Соединяет синапсы текущего слоя с синапсами предыдущего слоя
    ''' </summary>
    ''' <param name="Слой">Предыдущий слой нейросети</param>
    ''' <param name="ГенераторВесов">Генератор со случайными значениями весового коэффициента</param>
    Public Sub СоединитьСПредыдущимСлоем(ByRef Слой As БазовыйСлой, ByRef ГенераторВесов As Генераторы.БазовыйГенератор)
        ' Same wiring as СоединитьСоСледующимСлоем seen from the other side: Слой is the earlier
        ' layer, and the arguments keep the order weight, earlier neuron, later neuron. Joining 3
        ' neurons to 2 makes 6 synapses, each with its own generated weight.
        For Each ВерхнийСлойНейрон In Нейроны
            For Each НижнийСлойНейрон In Слой.Нейроны
                Dim Синапс = New Нейроны.Синапс(ГенераторВесов.ПолучитьЗначение, НижнийСлойНейрон, ВерхнийСлойНейрон)
                НижнийСлойНейрон.СинапсыСледующегоСлоя.Add(Синапс)
                ВерхнийСлойНейрон.СинапсыПредыдущегоСлоя.Add(Синапс)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Соединяет синапсы текущего слоя с синапсами следующего слоя
    ''' </summary>
    ''' <param name="Слой">Следующий слой нейросети</param>
    ''' <param name="ГенераторВесов">Генератор со случайными значениями весового коэффициента</param>
    Public Sub СоединитьСоСледующимСлоем(ByRef Слой As БазовыйСлой, ByRef ГенераторВесов As Генераторы.БазовыйГенератор)
        ' Me is the earlier layer here; the perceptron constructor wires the network through this
        ' method.
        For Each ВерхнийСлойНейрон In Нейроны
            For Each НижнийСлойНейрон In Слой.Нейроны
                Dim Синапс = New Нейроны.Синапс(ГенераторВесов.ПолучитьЗначение, ВерхнийСлойНейрон, НижнийСлойНейрон)
                НижнийСлойНейрон.СинапсыПредыдущегоСлоя.Add(Синапс)
                ВерхнийСлойНейрон.СинапсыСледующегоСлоя.Add(Синапс)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Each neuron holds one bias synapse; a repeated call replaces it on the neuron but appends
    ''' another entry to the bias neuron's list.
    ''' </summary>
    Public Sub СоединитьСНейрономСмещения(ByRef НейронСмещения As Нейроны.Нейрон, ByRef ГенераторВесов As Генераторы.БазовыйГенератор)
        For Each НижнийСлойНейрон In Нейроны
            Dim НейронСмещения_Синапс = New Нейроны.Синапс(ГенераторВесов.ПолучитьЗначение, НейронСмещения, НижнийСлойНейрон)
            НижнийСлойНейрон.СинапсыНейронаСмещения = НейронСмещения_Синапс
            НейронСмещения.СинапсыСледующегоСлоя.Add(НейронСмещения_Синапс)
        Next
    End Sub

End Class
Public Class ВходнойСлой : Inherits БазовыйСлой

    Public Sub New(ByVal КоличествоНейронов As Integer, ByRef Активаторы As ФункцииАктивации.БазоваяФункцияАктивации)
        MyBase.New(КоличествоНейронов, Активаторы)
        For i = 1 To КоличествоНейронов
            Нейроны.Add(New Нейроны.Нейрон(Zenvelio.Перфолента.Нейросети.Нейроны.ТипыНейронов.Входной))
        Next i
    End Sub
    ''' <summary>
    ''' Sets both values because the forward pass starts at layer 1 and reads these outputs without
    ''' activation. МассивЗначений needs at least КоличествоНейронов values; extra values are
    ''' ignored.
    ''' </summary>
    Public Sub УстановитьЗначенияНаВходах(ByVal МассивЗначений As Массив(Of Double))
        For НомерНейрона = 0 To КоличествоНейронов - 1
            Нейроны(НомерНейрона).ВходноеЗначение = МассивЗначений(НомерНейрона)
            Нейроны(НомерНейрона).ВыходноеЗначение = МассивЗначений(НомерНейрона)
        Next
    End Sub
End Class
Public Class ВыходнойСлой : Inherits БазовыйСлой

    Public Sub New(ByVal КоличествоНейронов As Integer, ByRef Активаторы As ФункцииАктивации.БазоваяФункцияАктивации)
        MyBase.New(КоличествоНейронов, Активаторы)
        For i = 1 To КоличествоНейронов
            Нейроны.Add(New Нейроны.Нейрон(Zenvelio.Перфолента.Нейросети.Нейроны.ТипыНейронов.Выходной))
        Next i
    End Sub
    ''' <summary>
    ''' Error is target minus output; target 1 and output 0.8 give 0.2. The sign matters because
    ''' backpropagation adds the resulting changes to weights.
    ''' </summary>
    Public Sub РассчитатьОшибкиНейронов(ByVal МассивОжидаемыхЗначений As Массив(Of Double))
        For НомерНейрона = 0 To КоличествоНейронов - 1
            Нейроны(НомерНейрона).Ошибка = МассивОжидаемыхЗначений(НомерНейрона) - Нейроны(НомерНейрона).ВыходноеЗначение
        Next
    End Sub
    Public Function ПолучитьВыходныеЗначения() As Массив(Of Double)
        Dim Значения = New Массив(Of Double)
        For Each ВыходнойНейрон In Нейроны
            Значения.Add(ВыходнойНейрон.ВыходноеЗначение)
        Next
        Return Значения
    End Function
    ''' <summary>
    ''' Sum of squared errors, neither halved nor averaged; errors 0.2 and -0.1 give 0.05.
    ''' Meaningful only after РассчитатьОшибкиНейронов.
    ''' </summary>
    Public Function РассчитатьОшибкуСлоя() As Double
        Dim ОбщаяОшибка As Double = 0
        For Each Нейрон In Нейроны
            ОбщаяОшибка += Нейрон.Ошибка * Нейрон.Ошибка
        Next
        Return ОбщаяОшибка
    End Function

End Class
Public Class СкрытыйСлой : Inherits БазовыйСлой
    Public Sub New(ByVal КоличествоНейронов As Integer, ByRef Активаторы As ФункцииАктивации.БазоваяФункцияАктивации)
        MyBase.New(КоличествоНейронов, Активаторы)
        For i = 1 To КоличествоНейронов
            Нейроны.Add(New Нейроны.Нейрон(Zenvelio.Перфолента.Нейросети.Нейроны.ТипыНейронов.Скрытый))
        Next i
    End Sub

End Class
End Namespace

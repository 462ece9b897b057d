Imports Zenvelio.Перфолента.Нейросети
Imports Zenvelio.Перфолента.Нейросети.НаборыДанных
Imports Zenvelio.Перфолента.Нейросети.ФункцииАктивации

Public Class NeuralTests

    ''' <summary>
    ''' Builds a two-input, one-output training example.
    ''' </summary>
    Private Shared Function Сет(a As Double, b As Double, y As Double) As ТренировочныйСет
        Return New ТренировочныйСет(New Массив(Of Double) From {a, b}, New Массив(Of Double) From {y})
    End Function

    ''' <summary>
    ''' The network has 2 inputs, one hidden layer of 4, and 1 output, with a sigmoid activation.
    ''' Its weights come from a generator over [-1, 1] seeded with Зерно, so the same seed gives the
    ''' same network.
    ''' </summary>
    Private Shared Function Сеть(Зерно As Integer) As МногослойныйПерцептрон
        Dim Генератор = New Генераторы.СлучайныйГенератор(New ДиапазонЗначений(-1, 1), Зерно)
        Return New МногослойныйПерцептрон(2, {4}, 1, 0.5, 0.5, Генератор, New Сигмоид())
    End Function

    ' XOR is learned; outputs for the four inputs fall on the right side of 0.5.
    <Fact>
    Public Sub ПерцептронОбучаетсяXOR()
        Dim Набор = {Сет(0, 0, 0), Сет(0, 1, 1), Сет(1, 0, 1), Сет(1, 1, 0)}
        Dim Сеть1 = Сеть(7)
        Сеть1.Тренировать(Набор, 20000, 0.01)
        Assert.True(Сеть1.ТекущаяОшибка <= 0.01, "error " & Сеть1.ТекущаяОшибка)
        ' Stopping before the epoch limit shows that training ended by reaching the target error.
        Assert.True(Сеть1.КоличествоЭпохОбучения < 20000)
        For Each С In Набор
            Dim Выход = Сеть1.Вычислить(New РабочийСет(С.ЗначенияНаВходах))
            Assert.Equal(1, Выход.Count)
            ' Rounding the sigmoid output gives 0 or 1, compared with the expected XOR value.
            Assert.Equal(С.ЗначенияНаВыходах(0), Math.Round(Выход(0)))
        Next
    End Sub

    ' A seeded generator gives the same weights, so two networks compute the same outputs.
    <Fact>
    Public Sub ПерцептронСОдинаковымЗерномСовпадает()
        Dim Вход = New РабочийСет(New Массив(Of Double) From {0.3, -0.8})
        ' Two networks built with seed 3 give the same output, while seed 4 gives a different one.
        Assert.Equal(Сеть(3).Вычислить(Вход)(0), Сеть(3).Вычислить(Вход)(0))
        Assert.NotEqual(Сеть(3).Вычислить(Вход)(0), Сеть(4).Вычислить(Вход)(0))
    End Sub

    ' Values at 0, derivatives against a difference quotient, output ranges.
    <Fact>
    Public Sub ФункцииАктивацииЗначенияИПроизводные()
        Dim Функции As БазоваяФункцияАктивации() = {New Сигмоид(), New БиполярныйСигмоид(), New ГиперболическийТангенс(),
            New Линейная(0.5), New ИзменяемыйСигмоид(2.0, New ДиапазонЗначений(-3, 5))}
        ' Index i of ВЦентре, Начала and Концы belongs to function i. For ИзменяемыйСигмоид over
        ' (-3, 5) the value at 0 is the midpoint, (−3 + 5) / 2 = 1.
        Dim ВЦентре = {0.5, 0, 0, 0, 1}
        Dim Начала = {0.0, -1, -1, Double.NegativeInfinity, -3}
        Dim Концы = {1.0, 1, 1, Double.PositiveInfinity, 5}
        For i = 0 To Функции.Length - 1
            Dim f = Функции(i)
            Assert.Equal(ВЦентре(i), f.Вычислить(0), 12)
            For Each x In {-1.5, 0.0, 0.7}
                ' Central difference (f(x+h) − f(x−h)) / 2h with h = 1e-6, compared with
                ' Производная to 6 decimal places.
                Dim h = 0.000001
                Assert.Equal((f.Вычислить(x + h) - f.Вычислить(x - h)) / (2 * h), f.Производная(x), 6)
            Next
            Assert.Equal(Начала(i), f.ВыходнойДиапазон.Начало)
            Assert.Equal(Концы(i), f.ВыходнойДиапазон.Конец)
            Assert.Equal(Double.NegativeInfinity, f.ВходнойДиапазон.Начало)
        Next
        ' Slope 0.5 times 4 gives 2.
        Assert.Equal(2.0, New Линейная(0.5).Вычислить(4))
    End Sub

    ' An Integer slope picks Линейная's Integer constructor; its ranges must be set like the others.
    <Fact>
    Public Sub ЛинейнаяСЦелымКоэффициентомИмеетДиапазоны()
        ' The literal 2 is an Integer, so the Integer constructor is chosen, and 2 × 3 = 6.
        Dim f = New Линейная(2)
        Assert.Equal(6.0, f.Вычислить(3))
        Assert.NotNull(f.ВходнойДиапазон)
        Assert.NotNull(f.ВыходнойДиапазон)
        ' A linear function's output range is unbounded, so its span is infinite.
        Assert.Equal(Double.PositiveInfinity, f.ВыходнойДиапазон.Диапазон)
    End Sub

End Class

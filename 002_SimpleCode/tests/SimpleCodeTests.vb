Imports System.IO
Imports System.Threading

Public Class SimpleCodeTests

    ''' <summary>
    ''' Swaps both console streams for in-memory ones, runs the action and returns all it wrote.
    ''' Ввод becomes the text Console reads; with the default empty string the first ReadLine gives
    ''' Nothing. If the action throws, the exception passes on once the streams are restored, and no
    ''' text is returned.
    ''' </summary>
    Private Shared Function Вывод(Действие As Action, Optional Ввод As String = "") As String
        Dim Было = Console.Out, БылВвод = Console.In
        Dim Писатель As New StringWriter()
        Console.SetOut(Писатель)
        Console.SetIn(New StringReader(Ввод))
        Try
            Действие()
        Finally
            ' Restoring in Finally keeps a failing action from leaving later tests writing into
            ' this buffer or reading this input.
            Console.SetOut(Было)
            Console.SetIn(БылВвод)
        End Try
        Return Писатель.ToString()
    End Function

    ' Закрывает окно сообщения, как только оно появится.
    Private Shared Sub ЗакрытьОкноСообщения()
        ' Polls every 50 ms for at most 200 rounds, about 10 seconds. On the first round that
        ' finds an open form it closes that one form and stops. BeginInvoke runs Close on the
        ' thread that owns the form, because controls must be used from the thread that created
        ' them.
        Dim Поток As New Thread(Sub()
                                    For i = 1 To 200
                                        Thread.Sleep(50)
                                        For Each f As Form In Application.OpenForms
                                            f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                            Return
                                        Next
                                    Next
                                End Sub)
        Поток.IsBackground = True
        Поток.Start()
    End Sub

    <Fact>
    Public Sub ПрограммаДоходитДоКонца()
        ЗакрытьОкноСообщения()
        Dim Текст As String = Nothing
        ' Main runs on its own STA thread, which Windows Forms needs, with "конец" and a line feed
        ' waiting on standard input. The watcher started just before closes the first form it
        ' finds open, so the run can finish.
        Dim Поток As New Thread(Sub() Текст = Вывод(AddressOf PublicModule.Main, "конец" & vbLf))
        Поток.SetApartmentState(ApartmentState.STA)
        Поток.Start()
        ' Join returns False if Main is still running after 30 seconds, which fails the test.
        ' Текст stays Nothing until the thread has finished.
        Assert.True(Поток.Join(30000))
        ' Output lines may end in CR LF or in LF. Empty lines are dropped, so the indexes below
        ' count only non-empty lines.
        Dim Строки = Текст.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("SimpleCode.Module2+клНаследник+клНаследник2+клНаследник3", Строки(0))
        Assert.Equal("System.Windows.Forms.Form+ControlCollection", Строки(1))
        Assert.Equal("Сработал конструктор родителя!", Строки(2))
        Assert.Equal("Сработал конструктор наследника!", Строки(3))
        ' After the first four lines, only the last two are fixed in place. The lines checked here
        ' and by the two counts below may appear anywhere.
        Assert.Contains("optionalString=optstr", Строки)
        Assert.Contains("optionalInteger=8", Строки)
        Assert.Equal(2, Строки.Count(Function(s) s = "Обратная запись свойства работает!!!"))
        ' Exactly nine lines must have the form nm(…)=коко, whatever stands between the
        ' parentheses.
        Assert.Equal(9, Строки.Count(Function(s) s.StartsWith("nm(") AndAlso s.EndsWith(")=коко")))
        Assert.Equal({"True", "System.Int32"}, Строки.Skip(Строки.Length - 2).ToArray())
    End Sub

    <Fact>
    Public Sub ФункцииМодуля()
        Dim d As Integer = 7
        Assert.Equal("7", IntegerByRef(d))
        Assert.Equal("8", OptionalInteger())
        Assert.Equal("optstr", OptionalString())
        Assert.Equal("Целое", GetTypeStr(1))
        Assert.Equal("Неопределено", GetTypeStr(Nothing))
        Assert.Equal("Бит64", GetTypeStr(1UL))
        Assert.Equal("List`1", GetTypeStr(New List(Of Integer)))
        Assert.True(IsBool("TRUE"))
        Assert.False(IsBool("да"))
        Assert.Equal("a", Blokirovka())
        ' The relative name log.txt resolves against the current directory. That directory is
        ' switched to the temp folder while eUsing runs and while the file is read back. The old
        ' directory returns in Finally even if either step fails, and Trim drops a trailing line
        ' break.
        Dim Каталог = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Try
            eUsing()
            Assert.Equal("1", File.ReadAllText("log.txt").Trim())
        Finally
            Directory.SetCurrentDirectory(Каталог)
        End Try
        ' These two calls are checked only for not throwing, and their output goes to the real
        ' console.
        ForEachCycleInteger()
        ForEachCycleString()
        ' Only LF separates lines here. A CR left at a line end does not change the count of two
        ' non-empty lines.
        Assert.Equal(2, Вывод(AddressOf ForEachCycleCollection).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Sub

    <Fact>
    Public Sub ПотокСчитаетОвец()
        ' Вывод restores the console as soon as its action returns. The 2.5-second sleep keeps the
        ' capture in place for lines written meanwhile from other threads.
        Dim Текст = Вывод(Sub()
                              UseThread()
                              Thread.Sleep(2500)
                          End Sub)
        Assert.Contains("Sheep 1 Baah", Текст)
        Assert.Contains("Sheep 2 Baah", Текст)
    End Sub

    <Fact>
    Public Sub РусскийЯзык()
        Assert.Equal("СтрокаІЇЄЁёіїє", New РусскийЯзыкЁ().СтрокаІЇЄЁёіїє)
        Dim ru As New РусскийЯзыкЁ(5)
        Assert.Equal("СтрокаІЇЄЁёіїє5", ru.СтрокаІЇЄЁёіїє)
        Dim i = 3
        ru.Reff(i, ru)
        Assert.Equal(6, i)
        Assert.Equal("", ru.СтрокаІЇЄЁёіїє)
        ' м(1) declares an upper bound of 1, so the array has two elements, both Nothing until
        ' Массив is called.
        Dim м(1) As String
        ru.Массив(м)
        Assert.Equal({"коко", "коко"}, м)
        ru.ПервоеСвойство = "ww"
        ru.ОбратнаяЗаписьСвойства(ru.ПервоеСвойство)
        Assert.Equal("Обратная запись свойства работает!!!", ru.ПервоеСвойство)
        ' The function is called first and its result is indexed, so (3) picks element 3 of the
        ' returned array.
        Assert.Equal("Элемент 3", РусскийЯзыкЁ.ОдноранговыйМассив()(3))
        Dim д = РусскийЯзыкЁ.ДвухранговыйМассив()
        ' Length of a two-dimensional array counts the elements of all rows together.
        Assert.Equal(16, д.Length)
        Assert.Equal("Элемент 2,3", д(2, 3))
        Dim моё As New ЁМоё
        Assert.Equal(4, моё.МассивЦел(4))
        Assert.Equal(3.0, моё.МассивДВещ(3))
        моё.ЭлементМассиваЦел64(2) = 20
        Assert.Equal(20L, моё.ЭлементМассиваЦел64(2))
    End Sub

    <Fact>
    Public Sub СобытияМодуля()
        ' Removing CR and trimming makes the comparison independent of CR LF versus LF line ends
        ' and of a final line break.
        Assert.Equal("Important1" & vbLf & "Important2", Вывод(AddressOf Module5.Main5).Replace(vbCr, "").Trim())
    End Sub

    <Fact>
    Public Sub ЩелчокПоФормеВызываетТриОбработчика()
        Dim Писатель As New StringWriter()
        Dim Слушатель As New TextWriterTraceListener(Писатель)
        ' Debug output goes to every registered listener, so this one collects the handlers' lines
        ' in Писатель. It is removed in Finally so that later Debug output does not land here.
        Debug.Listeners.Add(Слушатель)
        Try
            Module3.ssMain()
            ' The form ssMain opened is taken to be the last one in OpenForms.
            Dim Форма = Application.OpenForms(Application.OpenForms.Count - 1)
            ' OnClick is protected in Control, so it is reached by reflection. Calling it raises
            ' Click with empty arguments, as a mouse click would, and every attached handler runs.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Форма, {EventArgs.Empty})
            Форма.Close()
        Finally
            Debug.Listeners.Remove(Слушатель)
        End Try
        Assert.Equal(3, Писатель.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Count(Function(s) s.StartsWith("Ok ")))
    End Sub

End Class

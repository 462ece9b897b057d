Imports System.Threading
Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Desktop tests under Xvfb. A test starts the application on an STA thread and drives the
''' main window from ПослеНачалаРаботыСистемы; dialogs are answered by a timer, as a user would.
''' </summary>
Public Class DesktopTests

    ''' <summary>
    ''' Records each startup and shutdown hook in Журнал so tests can check their order. It runs
    ''' Действие once the system has started, and refuses closing, with ТекстВыхода as the warning,
    ''' whenever that text is non-empty.
    ''' </summary>
    Private Class Приложение
        Inherits ОбычноеПриложение
        Public ReadOnly Журнал As New List(Of String)
        Public Действие As Action(Of Приложение)
        Public ТекстВыхода As String = ""

        ''' <summary>
        ''' Appends " заставка" while a splash form is visible, so the log shows which hooks ran
        ''' with the splash on screen; the ordering test expects it at ПриНачале but not at
        ''' ПослеНачала.
        ''' </summary>
        Private Function Заставка() As String
            Return If(Application.OpenForms.OfType(Of ЗаставкаПриложения).Any(Function(f) f.Visible), " заставка", "")
        End Function
        Protected Overrides Sub ПередНачаломРаботыСистемы(ByRef Отказ As Boolean)
            Журнал.Add("ПередНачалом")
        End Sub
        Protected Overrides Sub ПриНачалеРаботыСистемы()
            Журнал.Add("ПриНачале" & Заставка())
        End Sub
        Protected Overrides Sub ПослеНачалаРаботыСистемы()
            Журнал.Add("ПослеНачала" & Заставка())
            Try
                Действие?.Invoke(Me)
            Finally
                ' Clearing ТекстВыхода first lets this Close pass the shutdown hook, and Finally
                ' does so even when Действие throws; a window already closed by the action is
                ' skipped.
                If Not ГлавноеОкно.IsDisposed Then ТекстВыхода = "" : ГлавноеОкно.Close()
            End Try
        End Sub
        ''' <summary>
        ''' A non-empty ТекстВыхода sets Отказ and hands the same text on as the warning; the
        ''' ordering test shows that a question then appears, where No keeps the window open and Yes
        ''' closes it.
        ''' </summary>
        Protected Overrides Sub ПередЗавершениемРаботыСистемы(ByRef Отказ As Boolean, ByRef ТекстПредупреждения As String)
            Журнал.Add("ПередЗавершением")
            Отказ = ТекстВыхода <> ""
            ТекстПредупреждения = ТекстВыхода
        End Sub
        Protected Overrides Sub ПриЗавершенииРаботыСистемы()
            Журнал.Add("ПриЗавершении")
        End Sub
    End Class

    ''' <summary>Runs the body on an STA thread and rethrows what it threw.</summary>
    Private Shared Sub ВПотоке(Тело As Action)
        ' The worker's exception is kept here, because an exception thrown on another thread would
        ' not reach the test.
        Dim Ошибка As Exception = Nothing
        ' WinForms windows, modal dialogs and the clipboard need a single-threaded apartment,
        ' hence the STA thread.
        Dim Поток As New Thread(Sub()
                                    Try
                                        Тело()
                                    Catch ex As Exception
                                        Ошибка = ex
                                    End Try
                                End Sub)
        Поток.SetApartmentState(ApartmentState.STA)
        Поток.Start()
        ' Waits at most 120000 ms, two minutes; on timeout the assertion fails while the thread
        ' keeps running.
        Assert.True(Поток.Join(120000), "timeout")
        ' ExceptionDispatchInfo rethrows on the test thread with the worker's original stack
        ' trace.
        If Ошибка IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Ошибка).Throw()
    End Sub

    ''' <summary>
    ''' Runs Старт on an STA thread and disposes the application there in Finally; it returns only
    ''' once that thread has ended, so the returned object serves just for reading Журнал.
    ''' </summary>
    Private Shared Function Запустить(Действие As Action(Of Приложение), Optional Заставка As Картинка = Nothing) As Приложение
        Dim п As New Приложение With {.Действие = Действие}
        ВПотоке(Sub()
                    Try
                        п.Старт(Заставка)
                    Finally
                        п.Dispose()
                    End Try
                End Sub)
        Return п
    End Function

    ''' <summary>
    ''' Walks the control tree depth first: each control is yielded if it is a button, and then all
    ''' of its own descendants follow before its next sibling.
    ''' </summary>
    Private Shared Iterator Function Кнопки(Элемент As Control) As IEnumerable(Of Button)
        For Each c As Control In Элемент.Controls
            If TypeOf c Is Button Then Yield CType(c, Button)
            For Each b In Кнопки(c)
                Yield b
            Next
        Next
    End Function

    ''' <summary>
    ''' When the next modal dialog opens, notes its caption and presses its button Кнопка (text or
    ''' DialogResult), or closes it.
    ''' </summary>
    Private Shared Sub Ответить(Заголовки As List(Of String), Optional Кнопка As String = "")
        ' A WinForms timer ticks on the thread that created it, whose messages keep being pumped
        ' while a modal dialog is open; that is why Ответить must be called before the call that
        ' shows the dialog.
        Dim Таймер As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Таймер.Tick,
            Sub()
                Dim Диалог = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                ' Until a visible modal form exists, the timer keeps polling every 100 ms; once
                ' one does, the timer is disposed, so each call answers exactly one dialog.
                If Диалог Is Nothing Then Return
                Таймер.Dispose()
                Заголовки.Add(Диалог.Text)
                ' A button matches by its text with '&' mnemonics removed or by its DialogResult
                ' name, so "OK" finds either form; with no match the dialog is closed instead.
                Dim b = Кнопки(Диалог).FirstOrDefault(Function(x) x.Text.Replace("&", "") = Кнопка OrElse x.DialogResult.ToString() = Кнопка)
                If b IsNot Nothing Then b.PerformClick() Else Диалог.Close()
            End Sub
        Таймер.Start()
    End Sub

    <Fact>
    Public Sub StartShowsWindowRunsHooksInOrderAndAsksBeforeClosing()
        Dim Вопросы As New List(Of String)
        Dim Состав As String = ""
        ' A 60×40 bitmap is passed as the splash so the log can show it visible at ПриНачале.
        Dim п = Запустить(Sub(пр)
                               Dim Окно = пр.ГлавноеОкно
                               Состав = String.Join(",", Окно.MainMenu.Visible, Окно.ПИСтандартная.Visible, Окно.ПИСервис.Visible,
                                                     Окно.СтрокаСостояния.Visible, Окно.MainDockPanel.Dock, Окно.Visible)
                               пр.ТекстВыхода = "Есть несохранённые данные"
                               Ответить(Вопросы, "No")
                               Окно.Close()
                               ' No refuses the close, so the window stays and a second
                               ' ПередЗавершением will be logged.
                               Assert.True(Окно.Visible)
                               Ответить(Вопросы, "Yes")
                               Окно.Close()
                               ' After Yes the window is disposed, so ПослеНачала's Finally skips
                               ' its own Close.
                               Assert.True(Окно.IsDisposed)
                           End Sub, New Картинка(New Drawing.Bitmap(60, 40)))
        Assert.Equal("True,True,True,True,Fill,True", Состав)
        ' ПередЗавершением appears once per Close attempt, refused and accepted, while
        ' ПриЗавершении runs only once.
        Assert.Equal({"ПередНачалом", "ПриНачале заставка", "ПослеНачала", "ПередЗавершением", "ПередЗавершением", "ПриЗавершении"}, п.Журнал)
        Assert.Equal({" Вопрос приложения", " Вопрос приложения"}, Вопросы)
    End Sub

    <Fact>
    Public Sub CaptionIsReadAndSetWhileTheWindowExists()
        ' Before any main window exists, and again after the run, reading or setting the caption
        ' throws.
        Assert.Throws(Of Exception)(Function() ОбычноеПриложение.ПолучитьЗаголовокПриложения())
        Dim Заголовок As String = Nothing
        Запустить(Sub(пр)
                      ОбычноеПриложение.УстановитьЗаголовокПриложения("Моя программа")
                      Заголовок = ОбычноеПриложение.ПолучитьЗаголовокПриложения() & "|" & пр.ГлавноеОкно.Text
                  End Sub)
        ' The caption that was set is reflected in the main window's own Text.
        Assert.Equal("Моя программа|Моя программа", Заголовок)
        Assert.Throws(Of Exception)(Sub() ОбычноеПриложение.УстановитьЗаголовокПриложения("x"))
    End Sub

    <Fact>
    Public Sub MessageBoxOfEachKind()
        Dim Заголовки As New List(Of String)
        Запустить(Sub(пр)
                      ' Each value of the enumeration shows one box captioned with its own name,
                      ' answered OK each time, so the captions come back in enumeration order.
                      For Each Вид As ВидыПредупреждения In [Enum].GetValues(GetType(ВидыПредупреждения))
                          Ответить(Заголовки, "OK")
                          ОбычноеПриложение.Предупреждение("Текст", 0, Вид.ToString(), Вид)
                      Next
                      ' Without a caption the window's caption is used; a timeout is shown in the caption.
                      Ответить(Заголовки, "OK")
                      ОбычноеПриложение.Предупреждение("Текст", 30)
                  End Sub)
        Assert.Equal({"Сообщение", "Ошибка", "Вопрос", "Предупреждение", "Информация", "Приложение Перфолента.Net (30s.)"}, Заголовки)
    End Sub

    <Fact>
    Public Sub StatusBarAndMessagesPanel()
        Dim Итог As New List(Of String)
        Запустить(Sub(пр)
                      Dim Окно = пр.ГлавноеОкно
                      ОбычноеПриложение.Состояние("Считаю", 45, "Пояснение", New Картинка(New Drawing.Bitmap(16, 16)))
                      Итог.Add(String.Join(",", Окно.ТекстСтрокиСостояния.Text, Окно.ТекстСтрокиСостояния.ToolTipText,
                                           Окно.ТекстСтрокиСостояния.Image IsNot Nothing, Окно.ПрогрессСтрокиСостояния.Visible, Окно.ПрогрессСтрокиСостояния.Value))
                      ОбычноеПриложение.Состояние()
                      Итог.Add(String.Join(",", Окно.ТекстСтрокиСостояния.Text, Окно.ТекстСтрокиСостояния.Image Is Nothing, Окно.ПрогрессСтрокиСостояния.Visible))
                      ОбычноеПриложение.Сообщить("Диск полон", СтатусСообщения.Важное)
                      ОбычноеПриложение.Сообщить("Готово")
                      ' Single both finds the messages panel and asserts that the two Сообщить
                      ' calls created only one.
                      Dim Панель = Окно.MainDockPanel.Contents.OfType(Of БоковаяПанельСообщений).Single()
                      Итог.Add(Панель.ТекстСообщений.Text & "|" & Панель.DockState.ToString())
                      ОбычноеПриложение.ОчиститьСообщения()
                      Итог.Add(Панель.ТекстСообщений.Text & "|" & Панель.Visible)
                  End Sub)
        ' Состояние with arguments sets text, tooltip, image and a visible progress of 45; with
        ' none it restores "Готов", drops the image and hides progress. Важное prefixes "!! ",
        ' messages are separated by NewLineChars, the panel docks at the bottom, and
        ' ОчиститьСообщения empties it yet leaves it visible.
        Assert.Equal({"Считаю,Пояснение,True,True,45", "Готов,True,False", "!! Диск полон" & ВнутренниеФункции.NewLineChars() & "Готово|DockBottom", "|True"}, Итог)
    End Sub


    ''' <summary>Presses keys over the main window through the X server, as a user would.</summary>
    Private Shared Function Нажать(Окно As Form, Клавиши As String) As Boolean
        ' This is the screen point at the centre of the client area, so the pointer is over the
        ' window before the keys are sent.
        Dim Точка = Окно.PointToScreen(New Drawing.Point(Окно.ClientSize.Width \ 2, Окно.ClientSize.Height \ 2))
        ' WaitForExit makes the key press complete before polling starts.
        Process.Start("xdotool", $"mousemove {Точка.X} {Точка.Y} key {Клавиши}").WaitForExit()
        ' A long loop checks for the interrupt on each pass.
        For i = 1 To 100
            ' Up to 100 passes of 20 ms, about two seconds, are allowed for the key to reach the
            ' application; the first pass that sees the interrupt returns True.
            If ОбычноеПриложение.ОбработкаПрерыванияПользователя() Then Return True
            Thread.Sleep(20)
        Next
        ' False means no interrupt was seen within that time.
        Return False
    End Function

    <Fact>
    Public Sub CommandBarsEventsAndUserInterrupt()
        Dim Итог As New List(Of String)
        ' Between the key presses the check returns False, so reporting an interrupt also clears
        ' it; Escape and ctrl+Break each register one.
        For Each Запуск In {1, 2}
            Запустить(Sub(пр)
                          Итог.Add(String.Join(",", ОбычноеПриложение.КомандныеПанели.Select(Function(t) t.Name)))
                          ОбычноеПриложение.ОбработатьСобытия()
                          Итог.Add(ОбычноеПриложение.ОбработкаПрерыванияПользователя().ToString())
                          Итог.Add(Нажать(пр.ГлавноеОкно, "Escape").ToString())
                          Итог.Add(ОбычноеПриложение.ОбработкаПрерыванияПользователя().ToString())
                          Итог.Add(Нажать(пр.ГлавноеОкно, "ctrl+Break").ToString())
                      End Sub)
        Next
        ' A second start has only its own command bars.
        Assert.Equal({"ПИСервис,ПИСтандартная", "False", "True", "False", "True"}, Итог.Take(5))
        ' Identical results from the second start show that neither command bars nor a pending
        ' interrupt carry over.
        Assert.Equal(Итог.Take(5), Итог.Skip(5))
    End Sub

    <Fact>
    Public Sub MainWindowCommands()
        Dim Итог As New List(Of String)
        Dim Вопросы As New List(Of String)
        Запустить(Sub(пр)
                      Dim О = пр.ГлавноеОкно
                      О.ПИСтандартнаяНовый.PerformClick()
                      ' The Новый button opens exactly one document form, which Single asserts.
                      Dim Док = О.MainDockPanel.Documents.OfType(Of ОбычнаяФормаДокумента).Single()
                      Док.Текст.Text = "привет мир"
                      Док.Текст.Focus()
                      Док.Текст.Select(7, 3)
                      О.КопироватьToolStripMenuItem1.PerformClick()
                      О.ВырезатьToolStripMenuItem1.PerformClick()
                      Док.Текст.Select(0, 0)
                      О.ВставитьToolStripMenuItem.PerformClick()
                      О.ВыделитьвсеToolStripMenuItem.PerformClick()
                      Итог.Add(Clipboard.GetText() & "|" & Док.Текст.Text & "|" & Док.Текст.SelectionLength)
                      О.СлужебныеСообщенияToolStripMenuItem1.PerformClick()
                      Итог.Add(О.MainDockPanel.Contents.OfType(Of БоковаяПанельСообщений).Single().DockState.ToString())
                      О.КалькуляторToolStripMenuItem1.PerformClick()
                      ' The calculator is found among the open forms rather than among the dock
                      ' panel's documents.
                      Dim Калькулятор = Application.OpenForms.OfType(Of ФормаКалькулятора).Single()
                      For Each Клавиша In {"7", "*", "6", "="}
                          ' Controls.Find with True searches nested controls by name, so each key
                          ' button is named after its symbol; pressing 7, *, 6, = leaves 42 on the
                          ' display.
                          CType(Калькулятор.Controls.Find(Клавиша, True)(0), Button).PerformClick()
                      Next
                      Итог.Add(Калькулятор.Табло.Text)
                      Калькулятор.Close()
                      ' Each style switch asks a question, answered Yes; afterwards the dock panel
                      ' holds no contents, not even the messages panel shown just before.
                      For Each Стиль In {О.СтильПростойToolStripMenuItem, О.СтильСистемныйToolStripMenuItem}
                          Ответить(Вопросы, "Yes")
                          Стиль.PerformClick()
                          Итог.Add(О.MainDockPanel.Theme.GetType().Name & " " & О.MainDockPanel.DocumentStyle.ToString() & " " & О.MainDockPanel.Contents.Count & " " & Стиль.Checked)
                      Next
                      О.СоздатьToolStripMenuItem.PerformClick()
                      О.СоздатьToolStripMenuItem.PerformClick()
                      ' The two windows are checked after cascading (different locations), then
                      ' vertical tiling (same top, different left), then horizontal tiling (same
                      ' left, different top).
                      Dim Д = О.MdiChildren
                      О.РасположитьПодрядToolStripMenuItem1.PerformClick()
                      Dim Подряд = Д(0).Location <> Д(1).Location
                      О.РасположитьВертикальноToolStripMenuItem1.PerformClick()
                      Dim Вертикально = Д(0).Top = Д(1).Top AndAlso Д(0).Left <> Д(1).Left
                      О.РасположитьГоризонтальноToolStripMenuItem1.PerformClick()
                      Итог.Add(String.Join(",", Д.Length, Подряд, Вертикально, Д(0).Left = Д(1).Left AndAlso Д(0).Top <> Д(1).Top))
                      Ответить(Вопросы, "Yes")
                      О.СтильНачальныйToolStripMenuItem.PerformClick()
                      Итог.Add(О.MainDockPanel.Theme.GetType().Name & " " & О.MainDockPanel.DocumentStyle.ToString() & " " & О.MdiChildren.Length)
                      О.СтрокаСостоянияToolStripMenuItem1.PerformClick()
                      Итог.Add(О.СтрокаСостояния.Visible.ToString())
                      О.СтрокаСостоянияToolStripMenuItem1.PerformClick()
                      Итог.Add(О.СтрокаСостояния.Visible.ToString())
                      О.ВыходToolStripMenuItem2.PerformClick()
                      Итог.Add(О.IsDisposed.ToString())
                  End Sub)
        ' Selecting 7, 3 in "привет мир" takes "мир"; after copy and cut the text is "привет ",
        ' pasting at 0 gives "мирпривет ", and select all covers its 10 characters. Returning to
        ' the initial style switches to VS2005Theme and closes both MDI windows, and the exit item
        ' disposes the main window.
        Assert.Equal({"мир|мирпривет |10", "DockBottom", "42", "VS2003Theme DockingWindow 0 True", "VS2003Theme SystemMdi 0 True",
                      "2,True,True,True", "VS2005Theme DockingWindow 0", "False", "True", "True"}, Итог)
        ' The three questions are the two style switches and the return to the initial style;
        ' exiting asks nothing because ТекстВыхода is empty.
        Assert.Equal(3, Вопросы.Count)
    End Sub

    <Fact>
    Public Sub FontDialogReturnsFontAndColour()
        Dim Итог As New List(Of String)
        ВПотоке(Sub()
                    Dim Заголовки As New List(Of String)
                    ' The colour set before the dialog opens must survive an OK answer, both on
                    ' the chosen font and on the dialog.
                    Dim Диалог As New ДиалогВыбораШрифта With {.Цвет = Drawing.Color.Red}
                    Ответить(Заголовки, "OK")
                    Итог.Add(Диалог.Выбрать().ToString())
                    Dim Выбран As Drawing.Font = Диалог.Шрифт
                    Итог.Add(String.Join(",", Выбран.Size, CType(Диалог.Шрифт.Цвет, Drawing.Color).ToArgb() = Drawing.Color.Red.ToArgb(),
                                         CType(Диалог.Цвет, Drawing.Color).ToArgb() = Drawing.Color.Red.ToArgb(), Диалог.OriginalFont.Size))
                    Ответить(Заголовки, "Cancel")
                    Итог.Add(CType(ДиалогВыбораШрифта.ВыбратьШрифт(), Drawing.Font).Name)
                End Sub)
        ' Cancel on the shared ВыбратьШрифт yields a font named like the default control font.
        Assert.Equal({"True", "8,True,True,8", Control.DefaultFont.Name}, Итог)
    End Sub

    <Fact>
    Public Sub RegexTesterModelessAndModal()
        Dim Итог As New List(Of String)
        ВПотоке(Sub()
                    Dim Заголовки As New List(Of String)
                    Dim Тестер As New ТестерРегулярныхВыражений With {.Выражение = "\d+", .ТекстДляПоиска = "a1b22"}
                    Итог.Add(Тестер.Выражение & " " & Тестер.ТекстДляПоиска)
                    Ответить(Заголовки, "OK")
                    Итог.Add(Тестер.ОткрытьМодально())
                    Ответить(Заголовки, "Cancel")
                    Итог.Add(If(Тестер.ОткрытьМодально(), "Nothing"))
                    Тестер.Открыть()
                    Итог.Add(Тестер.MainForm.Visible.ToString())
                    Тестер.MainForm.Close()
                    Тестер.Открыть()
                    Итог.Add(Тестер.MainForm.Visible.ToString())
                    Тестер.Завершитель()
                    Итог.Add(If(Тестер.Выражение, "Nothing"))
                End Sub)
        ' OK makes ОткрытьМодально return the expression and Cancel returns Nothing; Открыть shows
        ' the form again after its window was closed, and Завершитель leaves Выражение as Nothing.
        Assert.Equal({"\d+ a1b22", "\d+", "Nothing", "True", "True", "Nothing"}, Итог)
    End Sub

    <Fact>
    Public Sub ClipboardTextImageFilesDataAndClear()
        Dim Итог As New List(Of String)
        ВПотоке(Sub()
                    БуферОбмена.УстановитьТекст("текст")
                    Итог.Add(БуферОбмена.СодержитТекст() & " " & БуферОбмена.ПолучитьТекст())
                    ' Mono's X11 clipboard reports the image but hands none back, so only putting it is checked.
                    БуферОбмена.УстановитьКартинку(New Drawing.Bitmap(3, 2))
                    Итог.Add(БуферОбмена.СодержитКартинку() & " " & (Type.GetType("Mono.Runtime") IsNot Nothing OrElse БуферОбмена.ПолучитьКартинку().Width = 3))
                    БуферОбмена.УстановитьСписокФайлов(New Specialized.StringCollection From {"/tmp/а.txt", "/tmp/б.txt"})
                    Итог.Add(БуферОбмена.СодержитСписокФайлов() & " " & String.Join(",", БуферОбмена.ПолучитьСписокФайлов().Cast(Of String)))
                    БуферОбмена.УстановитьДанные("Мой.Формат", "данные")
                    Итог.Add(БуферОбмена.СодержитДанные("Мой.Формат") & " " & CStr(БуферОбмена.ПолучитьДанные("Мой.Формат")))
                    БуферОбмена.Очистить()
                    Итог.Add(БуферОбмена.СодержитТекст() & " " & БуферОбмена.СодержитДанные("Мой.Формат"))
                End Sub)
        ' Очистить removes both the text and the custom format.
        Assert.Equal({"True текст", "True True", "True /tmp/а.txt,/tmp/б.txt", "True данные", "False False"}, Итог)
    End Sub

    ''' <summary>A 32×32 one-bit .cur file with its hot spot at (5, 7).</summary>
    Private Shared Function ФайлКурсора() As Byte()
        Dim Поток As New IO.MemoryStream
        Dim w As New IO.BinaryWriter(Поток)
        w.Write(New Short() {0, 2, 1}.SelectMany(AddressOf BitConverter.GetBytes).ToArray())
        w.Write(New Byte() {32, 32, 2, 0}) : w.Write(5S) : w.Write(7S) : w.Write(304) : w.Write(22)
        w.Write(40) : w.Write(32) : w.Write(64) : w.Write(1S) : w.Write(1S) : w.Write(New Byte(23) {})
        w.Write(New Byte() {0, 0, 0, 0, 255, 255, 255, 0})
        w.Write(Enumerable.Repeat(CByte(&HF0), 128).ToArray())
        w.Write(Enumerable.Repeat(CByte(&HF), 128).ToArray())
        ' ToArray copies the whole stream regardless of its position.
        Return Поток.ToArray()
    End Function

    <Fact>
    Public Sub CursorsStockFromStreamAndFile()
        ' GetTempFileName creates an empty file, which is overwritten at once with the cursor
        ' bytes.
        Dim Путь = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(Путь, ФайлКурсора())
        Dim Итог As New List(Of String)
        ВПотоке(Sub()
                    ' The stock arrow wraps the platform's Cursors.Arrow and exposes a non-zero
                    ' handle.
                    Dim Стрелка = Курсоры.Стрелка
                    Итог.Add((Стрелка.Cursor Is Cursors.Arrow) & " " & (Стрелка.Дескриптор <> IntPtr.Zero))
                    ' Windows reads the hot spot (5, 7) from the file; Mono's X11 driver always reports (0, 0).
                    Dim Точка = If(Type.GetType("Mono.Runtime") Is Nothing, "5,7", "0,0")
                    ' The same bytes load once from a stream and once from the file; replacing the
                    ' runtime's expected hot spot with "hot" lets one expected string cover both
                    ' runtimes.
                    For Each К In {New Курсор(New IO.MemoryStream(ФайлКурсора())), New Курсор(Путь)}
                        Итог.Add(String.Join(",", К.АкивнаяТочка.Лево, К.АкивнаяТочка.Верх, К.Размер.Ширина, К.Размер.Высота, К.Дескриптор <> IntPtr.Zero).Replace(Точка, "hot"))
                        К.Завершитель()
                    Next
                    ' Bottom-left to top-right is the NE–SW diagonal; top-left to bottom-right is NW–SE.
                    Итог.Add((Курсоры.РазмерСнизуСлеваВправоВверх.Cursor Is Cursors.SizeNESW) & " " & (Курсоры.РазмерСверхуСлеваВправоВниз.Cursor Is Cursors.SizeNWSE))
                End Sub)
        ' The file is deleted only after ВПотоке has joined the worker thread.
        IO.File.Delete(Путь)
        Assert.Equal({"True True", "hot,32,32,True", "hot,32,32,True", "True True"}, Итог)
    End Sub

End Class

Imports System.Text
Imports System.Threading
Imports Microsoft.Win32

Public Class ToolsTests

    ' Named test, direct and fluent checks, labels, a timed interval, both reports, report into a stream.
    <Fact>
    Public Sub Тестирование_ПроверкиМеткиИнтервалыОтчет()
        ' Tests are registered by name in shared state, and Получить returns the same object. That
        ' is why each test removes its own test by name when done.
        Dim Т = Тестирование.Добавить("Проверки")
        Assert.Same(Т, Тестирование.Получить("Проверки"))
        Т.ПроверитьИстину(1 < 2)
        Т.ПроверитьРавенство(2, 3, "разные")
        Т.ОжидаемЧто(5).Не().Равно(4).Больше(1).Между(1, 9)
        Т.ОжидаемМетку("м1") : Т.НеОжидаемМетку("м2") : Т.Метка("м1")
        Т.ПроверитьМетки()
        Т.НачатьИнтервал("и") : Thread.Sleep(50) : Т.ЗакончитьИнтервал("и")
        Т.ПроверитьИнтервал("и", 0.01D, 10D)
        ' Тестирование.Отчет covers every registered test, while Т.Отчет covers only this one.
        Dim Весь = Тестирование.Отчет()
        ' The failed ПроверитьРавенство(2, 3) marks the whole test as failed.
        Assert.True(Т.Провален)
        Assert.Contains("[ПРОВАЛЕНО] Тест <Проверки>", Весь)
        Assert.Contains("ИНТЕРВАЛ: Время интервала и = ", Весь)
        ' The errors-only report has the header plus just the failing check. The check is numbered
        ' 2 because it was the second one made, and its description "разные" comes after a
        ' semicolon.
        Assert.Equal("[ПРОВАЛЕНО] Тест <Проверки> провален !!!" & Environment.NewLine & vbTab & "2: ОШИБКА: Ожидали, что <2> РАВНО <3>; разные", Т.Отчет(True))
        Dim Данные = Т.ЗаписатьВПотокВПамяти().ЗакрытьИПолучитьДвоичныеДанные()
        ' The stream may begin with a byte order mark, so U+FEFF is trimmed before the text is
        ' compared with the report.
        Assert.Equal(Т.Отчет(), Encoding.UTF8.GetString(Данные.Буфер).TrimStart(ChrW(&HFEFF)))
        Тестирование.Удалить("Проверки")
    End Sub

    ' Errors-only report keeps error lines numbered or not, with a time stamp, and drops interval lines.
    <Fact>
    Public Sub ОтчетТолькоОшибки_НумерацияИШтамп()
        Dim Т = Тестирование.Добавить("Проверки-отчет")
        ' АвтоНумерацияПроверок and ШтампВремени are shared settings, so the Finally puts them
        ' back for the other tests.
        Try
            Т.ПроверитьРавенство(1, 1)
            ' When every check passed, the errors-only report is empty and the full report is a
            ' single OK line.
            Assert.Equal("", Т.Отчет(True))
            Assert.Equal("[OK] Тест <Проверки-отчет> пройден.", Т.Отчет())
            Тестирование.АвтоНумерацияПроверок = False
            Т.ПроверитьЛожь(True)
            Тестирование.ШтампВремени = True
            Т.ОжидаемЧто(Nothing).Заполнено()
            Т.НачатьИнтервал("и")
            ' Three lines: the header and the two failures. The interval that was started but
            ' never ended adds no line.
            Dim Строки = Т.Отчет(True).Split({Environment.NewLine}, StringSplitOptions.None)
            Assert.Equal(3, Строки.Length)
            ' With numbering off, the line goes straight from the tab to "ОШИБКА:".
            Assert.StartsWith(vbTab & "ОШИБКА: Ожидали, что <Логическое выражение> РАВНО <Ложь>", Строки(1))
            ' With the time stamp on, the stamp appears in square brackets after ОШИБКА.
            Assert.StartsWith(vbTab & "ОШИБКА [", Строки(2))
        Finally
            Тестирование.АвтоНумерацияПроверок = True
            Тестирование.ШтампВремени = False
            Тестирование.Удалить("Проверки-отчет")
        End Try
    End Sub

    ' Interval bounds pass inside [lower, upper] and fail outside; an unknown interval is an error.
    <Fact>
    Public Sub ПроверитьИнтервал_Границы()
        Dim Т = Тестирование.Добавить("Проверки-интервал")
        Т.НачатьИнтервал("и") : Thread.Sleep(30) : Т.ЗакончитьИнтервал("и")
        Т.ПроверитьИнтервал("и", 0D, 60D)
        Т.ПроверитьИнтервал("и", НижняяГраницаВСекундах:=0.001D)
        Т.ПроверитьИнтервал("и", ВерхняяГраницаВСекундах:=60D)
        ' All three forms pass for a 30 ms interval: both bounds, the lower bound alone and the
        ' upper bound alone.
        Assert.False(Т.Провален)
        Т.ПроверитьИнтервал("и", 30D, 0.001D, "вне")
        Т.ПроверитьИнтервал("нет", "без имени")
        Dim Ошибки = Т.Отчет(True)
        Assert.Contains("> БОЛЬШЕ ИЛИ РАВНО 30; вне", Ошибки)
        Assert.Contains("> МЕНЬШЕ ИЛИ РАВНО 0.001; вне", Ошибки)
        Assert.Contains("не существующим именем нет; без имени", Ошибки)
        ' Continuing an unknown interval throws instead of logging an error.
        Assert.Throws(Of Exception)(Sub() Т.ПродолжитьИнтервал("нет"))
        Тестирование.Удалить("Проверки-интервал")
    End Sub

    ' Labels: an expected label not reached and an unexpected one reached both fail; ВызыватьИсключение throws.
    <Fact>
    Public Sub Метки_И_Исключение()
        Dim Т = Тестирование.Добавить("Проверки-метки")
        Т.ОжидаемМетку("а") : Т.НеОжидаемМетку("б") : Т.Метка("б") : Т.Метка("б")
        ' Each reach of an unexpected label is counted, so two reaches give 2.
        Assert.Equal(2, Т.СчетчикНеОжидаемойМетки("б"))
        Т.ПроверитьМетки("метки")
        Dim Ошибки = Т.Отчет(True)
        Assert.Contains("<метка а> БУДЕТ ДОСТИГНУТА; метки", Ошибки)
        Assert.Contains("<метка б> НЕ БУДЕТ ДОСТИГНУТА; метки", Ошибки)
        ' True as the third argument makes a failed check throw, with a message ending like the
        ' logged line.
        Dim Ош = Assert.Throws(Of Exception)(Sub() Т.ОжидаемЧто(3, "три", True).Меньше(2))
        Assert.EndsWith("Ожидали, что <3> МЕНЬШЕ <2>; три", Ош.Message)
        ' A failed containment check throws its own message, logged once.
        Ош = Assert.Throws(Of Exception)(Sub() Т.ОжидаемЧто("абв", "буква", True).Содержит("я"))
        Assert.EndsWith("СОДЕРЖИТ (я).; буква", Ош.Message)
        Assert.Throws(Of Exception)(Sub() Т.ПроверитьВхождение(New String() {"а"}, "я", "вхождение", True))
        ' Splitting on the description gives one more piece than it has occurrences, so 1 means
        ' the failure was logged once.
        Assert.Equal(1, Т.Отчет(True).Split({"; вхождение"}, StringSplitOptions.None).Length - 1)
        Тестирование.Удалить("Проверки-метки")
    End Sub

    ' Содержит with a string looks for a substring, or for the string in a checked collection;
    ' an encoding set as a КодировкаТекста value is used for the stream.
    <Fact>
    Public Sub СодержитСтроку_КодировкаПеречислением()
        Dim Т = Тестирование.Добавить("Проверки-содержит")
        Т.ОжидаемЧто("привет").Содержит("ив")
        Т.ОжидаемЧто(New String() {"а", "б"}).Содержит("б")
        Assert.False(Т.Провален)
        Т.ОжидаемЧто("привет").Не().Содержит("ив")
        ' Не inverts the check, so the substring that is present now fails.
        Assert.True(Т.Провален)
        Т.КодировкаТекста = КодировкаТекста.UTF16
        Dim Поток As New IO.MemoryStream
        Т.ЗаписатьВПоток(Поток)
        ' The UTF16 value writes the stream in UTF-16 little-endian, which Encoding.Unicode
        ' decodes.
        Assert.Equal(Т.Отчет(), Encoding.Unicode.GetString(Поток.ToArray()).TrimStart(ChrW(&HFEFF)))
        Тестирование.Удалить("Проверки-содержит")
    End Sub

    ' A job with parameters returns a value; listed by a filter, found by id, waited, removed.
    <Fact>
    Public Sub ФоновоеЗадание_РезультатСписокУдаление()
        Dim Ключ = Guid.NewGuid().ToString()
        ' The function receives ОтменаЗадания first and then the two parameters, so 6 × 7 gives
        ' 42. The unique key lets the filter below find only this job.
        Dim J = МенеджерФоновыхЗаданий.Выполнить(New Func(Of ОтменаЗадания, Object, Object, Object)(Function(О, a, b) a * b), New Object() {6, 7}, Ключ)
        J.ОжидатьЗавершения(10)
        Assert.Equal(СостояниеФоновогоЗадания.Завершено, J.Состояние)
        Assert.Equal(42, J.ВозвращаемоеЗначение)
        ' Filter fields combine, so only a job with this key that has also completed matches.
        Dim Отбор As New Структура
        Отбор.Вставить("Ключ", Ключ)
        Отбор.Вставить("Состояние", СостояниеФоновогоЗадания.Завершено)
        Dim Список = МенеджерФоновыхЗаданий.ПолучитьФоновыеЗадания(Отбор)
        Assert.Same(J, Assert.Single(Список))
        Assert.Same(J, МенеджерФоновыхЗаданий.НайтиПоУникальномуИдентификатору(J.УникальныйИдентификатор))
        МенеджерФоновыхЗаданий.ОжидатьЗавершения(Список, 10)
        МенеджерФоновыхЗаданий.ОжидатьЗавершенияЛюбого(Список, 10)
        МенеджерФоновыхЗаданий.УдалитьЗавершенные()
        ' УдалитьЗавершенные removed the completed job, so the same filter now finds nothing.
        Assert.Empty(МенеджерФоновыхЗаданий.ПолучитьФоновыеЗадания(Отбор))
    End Sub

    ' A job that checks ОтменаЗадания stops when cancelled; a failing job reports its error.
    <Fact>
    Public Sub ФоновоеЗадание_ОтменаИОшибка()
        Dim Отменяемое = МенеджерФоновыхЗаданий.Выполнить(New ПроцедураCЧисломПараметров1(
            Sub(О)
                Do
                    ' The loop only ends through ОтменитьЕслиЗапрошена once Отменить has been
                    ' called.
                    CType(О, ОтменаЗадания).ОтменитьЕслиЗапрошена()
                    Thread.Sleep(5)
                Loop
            End Sub))
        ' A busy thread pool may start the job late.
        SpinWait.SpinUntil(Function() Отменяемое.Состояние = СостояниеФоновогоЗадания.Активно, 10000)
        Assert.Equal(СостояниеФоновогоЗадания.Активно, Отменяемое.Состояние)
        Отменяемое.Отменить()
        ' Waiting on a cancelled job throws AggregateException, and its state becomes Отменено.
        Assert.Throws(Of AggregateException)(Sub() Отменяемое.ОжидатьЗавершения(10))
        Assert.Equal(СостояниеФоновогоЗадания.Отменено, Отменяемое.Состояние)
        ' A job may cancel itself from inside, with the same result as being cancelled from
        ' outside.
        Dim Самоотмена = МенеджерФоновыхЗаданий.Выполнить(New ПроцедураCЧисломПараметров1(Sub(О) CType(О, ОтменаЗадания).Отменить()))
        Assert.Throws(Of AggregateException)(Sub() Самоотмена.ОжидатьЗавершения(10))
        Assert.Equal(СостояниеФоновогоЗадания.Отменено, Самоотмена.Состояние)
        ' An exception in the job gives state ЗавершеноАварийно, and its message is kept in
        ' ИнформацияОбОшибке.
        Dim Ошибочное = МенеджерФоновыхЗаданий.Выполнить(New ПроцедураБезПараметров(Sub() Throw New InvalidOperationException("сбой")))
        Assert.Throws(Of AggregateException)(Sub() Ошибочное.ОжидатьЗавершения(10))
        Assert.Equal(СостояниеФоновогоЗадания.ЗавершеноАварийно, Ошибочное.Состояние)
        Assert.Contains("сбой", Ошибочное.ИнформацияОбОшибке)
        ' A job written as a function reports its own error and ends cancelled when cancelled.
        Dim ОшибочнаяФункция = МенеджерФоновыхЗаданий.Выполнить(New Func(Of ОтменаЗадания, Object)(
            Function(О)
                Throw New InvalidOperationException("сбой-функции")
            End Function))
        Assert.Throws(Of AggregateException)(Sub() ОшибочнаяФункция.ОжидатьЗавершения(10))
        Assert.Contains("сбой-функции", ОшибочнаяФункция.ИнформацияОбОшибке)
        Dim ОтменяемаяФункция = МенеджерФоновыхЗаданий.Выполнить(New Func(Of ОтменаЗадания, Object)(
            Function(О)
                Do
                    О.ОтменитьЕслиЗапрошена()
                    Thread.Sleep(5)
                Loop
            End Function))
        ' Here the wait's result is asserted, so a job that never starts fails at this point.
        Assert.True(SpinWait.SpinUntil(Function() ОтменяемаяФункция.Состояние = СостояниеФоновогоЗадания.Активно, 10000))
        ОтменяемаяФункция.Отменить()
        Assert.Throws(Of AggregateException)(Sub() ОтменяемаяФункция.ОжидатьЗавершения(10))
        Assert.Equal(СостояниеФоновогоЗадания.Отменено, ОтменяемаяФункция.Состояние)
    End Sub

    ' Parameters from a Массив reach a fixed-arity procedure after Отмена; filters by name, method and id;
    ' waiting for any returns while another job still runs, and a running job is not removed.
    <Fact>
    Public Sub ПараметрыОтборОжиданиеЛюбого()
        Dim Имя = Guid.NewGuid().ToString()
        Dim Получено As Object() = Nothing
        Dim Параметры As New Массив
        Параметры.Добавить("x") : Параметры.Добавить(2)
        ' The Массив's two values follow ОтменаЗадания as the procedure's second and third
        ' arguments.
        Dim Быстрое = МенеджерФоновыхЗаданий.Выполнить(New ПроцедураCЧисломПараметров3(Sub(О, a, b) Получено = {О, a, b}), Параметры, , Имя)
        ' Both jobs share the name, so the filter by Наименование finds two. The 3 s sleep keeps
        ' this one running while the other finishes.
        Dim Долгое = МенеджерФоновыхЗаданий.Выполнить(New ПроцедураCЧисломПараметров1(Sub(О) Thread.Sleep(3000)), , , Имя)
        Dim Отбор As New Структура
        Отбор.Вставить("Наименование", Имя)
        Dim Оба = МенеджерФоновыхЗаданий.ПолучитьФоновыеЗадания(Отбор)
        Assert.Equal(2, Оба.Count)
        МенеджерФоновыхЗаданий.ОжидатьЗавершенияЛюбого(Оба, 10)
        Assert.IsType(Of ОтменаЗадания)(Получено(0))
        Assert.Equal({"x", 2}, Получено.Skip(1))
        SpinWait.SpinUntil(Function() Долгое.Состояние = СостояниеФоновогоЗадания.Активно, 10000)
        Assert.Equal(СостояниеФоновогоЗадания.Активно, Долгое.Состояние)
        МенеджерФоновыхЗаданий.УдалитьЗавершенные()
        Assert.Same(Долгое, Assert.Single(МенеджерФоновыхЗаданий.ПолучитьФоновыеЗадания(Отбор)))
        Отбор.Вставить("ИмяМетода", Быстрое.ИмяМетода)
        Assert.Empty(МенеджерФоновыхЗаданий.ПолучитьФоновыеЗадания(Отбор))
        Dim ПоИд As New Структура
        ПоИд.Вставить("УникальныйИдентификатор", Долгое.УникальныйИдентификатор)
        Assert.Same(Долгое, Assert.Single(МенеджерФоновыхЗаданий.ПолучитьФоновыеЗадания(ПоИд)))
        Долгое.ОжидатьЗавершения(10)
    End Sub

    ' Versions, memory, platform, user, drives, uptime, paths, environment, processor and the ids.
    <Fact>
    Public Sub СистемнаяИнформацияОМашине()
        Dim СИ As New СистемнаяИнформация
        ' ВерсияОС starts with "version " and the major version of the running system.
        Assert.StartsWith("version " & Environment.OSVersion.Version.Major & ".", СИ.ВерсияОС)
        Assert.Equal(GetType(СистемнаяИнформация).Assembly.GetName().Version.ToString(), СИ.ВерсияБиблиотеки)
        Assert.NotEmpty(СИ.ВерсияПриложения)
        ' Available memory lies between 1 and the total physical memory.
        Assert.InRange(СИ.ДоступнаяОперативнаяПамять, 1UL, СИ.ОперативнаяПамять)
        Assert.True(СИ.ВиртуальнаяПамять > 0UL AndAlso СИ.РазмерСистемнойСтраницы > 0 AndAlso СИ.ВремяРаботыСМоментаЗагрузки <> 0)
        ' The expected platform is Linux, chosen by whether the operating system is 64-bit.
        Assert.Equal(If(Environment.Is64BitOperatingSystem, ТипПлатформы.Linux_x86_64, ТипПлатформы.Linux_x86), СИ.ТипПлатформы)
        ' ПользовательОС ends with a backslash and the user name.
        Assert.EndsWith("\" & Environment.UserName, СИ.ПользовательОС)
        Assert.NotEmpty(СИ.ИменаЛогическихДисков)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), СИ.ПолучитьПутьПапки("MyDocuments"))
        СИ.УстановитьПеременнуюСреды("ZENVELIO_TEST", "да")
        Assert.Equal("да", СИ.ПолучитьПеременнуюСреды("ZENVELIO_TEST"))
        Assert.Equal("да", СИ.ПеременныеСреды()("ZENVELIO_TEST"))
        ' The vendor_id value from /proc/cpuinfo is taken as the text Процессор must start with,
        ' followed by a space.
        Dim Модель = IO.File.ReadAllLines("/proc/cpuinfo").First(Function(s) s.StartsWith("vendor_id")).Split(":"c)(1).Trim()
        Assert.StartsWith(Модель & " ", СИ.Процессор)
        Assert.EndsWith(" MHz; ", СИ.Процессор)
        ' There are between 1 physical processor and the logical count, and cores lie between the
        ' processor count and the logical count.
        Assert.InRange(СИ.КоличествоФизическихПроцессоров, 1, СИ.КоличествоПроцессоров)
        Assert.InRange(СИ.КоличествоФизическихЯдер, СИ.КоличествоФизическихПроцессоров, СИ.КоличествоПроцессоров)
        ' The computer id is the same for two instances, while the client id differs from it.
        Assert.Equal(СИ.ИдентификаторКомпьютера.ToString(), (New СистемнаяИнформация).ИдентификаторКомпьютера.ToString())
        Assert.NotEqual(СИ.ИдентификаторКомпьютера.ToString(), СИ.ИдентификаторКлиента.ToString())
    End Sub

    ' The default browser command follows the per-user ProgId to its open command.
    <Fact>
    Public Sub ПрограммаПросмотра_ИзРеестра()
        ' A unique ProgId keeps this entry apart from any real one.
        Dim ProgId = "Zenvelio.ToolsTests." & Guid.NewGuid().ToString("N")
        Dim Выбор = "Software\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice"
        Try
            ' The per-user http choice points to the ProgId, and that ProgId's open command holds
            ' the command line the property must return.
            Registry.CurrentUser.CreateSubKey(Выбор).SetValue("ProgId", ProgId)
            Registry.CurrentUser.CreateSubKey("SOFTWARE\Classes\" & ProgId & "\shell\open\command").SetValue("", "browser ""%1""")
            Assert.Equal("browser ""%1""", (New СистемнаяИнформация).ИнформацияПрограммыПросмотра)
        Finally
            ' Both removals pass False so they do not throw when the key or value is already gone.
            Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Classes\" & ProgId, False)
            Registry.CurrentUser.CreateSubKey(Выбор).DeleteValue("ProgId", False)
        End Try
    End Sub

End Class

Imports System.IO
Imports System.Threading

''' <summary>
''' Each test stands alone. The registry test works in a uniquely named key under the current user
''' and deletes it at the end.
''' </summary>
Public Class CoreTests

    ' ---- УниТип
    <Fact>
    Public Sub УниТипХранитПреобразуетСчитаетИВызывает()
        ' The test relies on implicit conversions from Integer and String.
        Dim a As УниТип = 2
        Dim s As УниТип = "12"
        Assert.Equal(5, CInt(a + New УниТип(3)))
        Assert.Equal(12D, s.ПолучитьКакЧисло())
        Assert.True(s.ЭтоСтрока() AndAlso a.ЭтоЧисло() AndAlso a < 3)
        ' A string plus a Boolean concatenates, and the Boolean is expected to show as "Истина".
        Assert.Equal("12Истина", (s + New УниТип(True)).Значение)
        ' PFLLateCall calls String members by name: Length of "12" gives 2, and Substring(1) gives
        ' "2".
        Assert.Equal(2, s.PFLLateCall("Length").ПолучитьКакЦел32())
        Assert.Equal("2", s.PFLLateCall("Substring", 1).Значение)
    End Sub

    <Fact>
    Public Sub ДробныеНеОкругляютсяВАрифметикеИРавенстве()
        ' Fractions must survive arithmetic: 1.5 + 1 = 2.5 and 1.5 − 2 = −0.5.
        Assert.Equal(2.5, (New УниТип(1.5) + New УниТип(1)).Значение)
        Assert.Equal(1.0, (New УниТип(0.5) + New УниТип(0.5)).Значение)
        Assert.Equal(-0.5, (New УниТип(1.5) - New УниТип(2)).Значение)
        Assert.Equal(0.75, (New УниТип(1.5) * New УниТип(0.5)).Значение)
        ' Equality must not round: 1.5 differs from 2, while 2.0 equals Long 2.
        Assert.False(New УниТип(1.5) = 2)
        Assert.True(New УниТип(2.0) = 2L)
    End Sub

    <Fact>
    Public Sub СравнениеХешИндексИОшибки()
        Assert.Equal(-1, New УниТип(1).CompareTo(2))
        ' Comparing 3 with 2.5 must give 1, not 0, so no truncation is allowed.
        Assert.Equal(1, New УниТип(3).CompareTo(New УниТип(2.5)))
        ' УниТип(1) and УниТип(1L) have to hash and compare equal, and an empty УниТип has to be
        ' usable as a set member.
        Dim set1 As New HashSet(Of УниТип) From {New УниТип(1), New УниТип()}
        Assert.Contains(New УниТип(1L), set1)
        Assert.Contains(New УниТип(), set1)
        Dim список As New УниТип(New List(Of Object) From {1, 2})
        список(0) = New УниТип()
        Assert.Null(список(0).Значение)
        ' Subtracting from Date.MinValue has to throw with exactly this message.
        Dim ex = Assert.Throws(Of Exception)(Function() New УниТип(Date.MinValue) - New УниТип(1))
        Assert.Equal("Переполнение в операции вычитания.", ex.Message)
    End Sub

    ' ---- ОписаниеТипов
    <Fact>
    Public Sub ОписаниеТиповПриводитЗначение()
        ' A fixed length of 3 pads "ab" with a space.
        Dim стр As New ОписаниеТипов(, "Строка", , , New КвалификаторыСтроки(3, ДопустимаяДлина.Фиксированная))
        Assert.Equal("ab ", стр.ПривестиЗначение("ab").Значение)
        ' Five digits with two after the point cap 1234.567 at 999.99, and the non-negative sign
        ' turns −3 into 0.
        Dim чис As New ОписаниеТипов(, "ДВещ", , New КвалификаторыЧисла(5, 2, ДопустимыйЗнак.Неотрицательный))
        Assert.Equal(999.99, чис.ПривестиЗначение(1234.567).Значение)
        Assert.Equal(0.0, чис.ПривестиЗначение(-3).Значение)
        ' With no sign limit, the cap works on both sides: −1234.567 becomes −999.99.
        Dim любой As New ОписаниеТипов(, "ДВещ", , New КвалификаторыЧисла(5, 2))
        Assert.Equal(-999.99, любой.ПривестиЗначение(-1234.567).Значение)
        ' Keeping only the date part drops the time.
        Dim дат As New ОписаниеТипов(, "Дата", , , , New КвалификаторыДаты(ЧастиДаты.Дата))
        Assert.Equal(New Date(2024, 5, 6), дат.ПривестиЗначение(New Date(2024, 5, 6, 7, 8, 9)).Значение)
    End Sub

    <Fact>
    Public Sub СписокИменТиповИКвалификаторЧисла()
        ' Names in a comma list map to types, and the number qualifier then caps decimals too.
        Dim оп As New ОписаниеТипов(, "Строка, Число", , New КвалификаторыЧисла(5, 2))
        Assert.Equal({GetType(String), GetType(Decimal)}, оп.Типы())
        Assert.Equal(999.99D, оп.ПривестиЗначение(1234.567D).Значение)
        Dim ex = Assert.Throws(Of Exception)(Function() New ОписаниеТипов(, "Строка,НетТакого"))
        Assert.Contains("НетТакого", ex.Message)
        ' A Массив may mix type names and Type objects. An unknown name in it has to throw with
        ' that name in the message.
        Dim м As New Массив
        м.Add("Булево")
        м.Add(GetType(Integer))
        Assert.Equal({GetType(Boolean), GetType(Integer)}, New ОписаниеТипов(, New УниТип(м)).Типы())
        м.Add("НетТакого")
        Assert.Contains("НетТакого", Assert.Throws(Of Exception)(Function() New ОписаниеТипов(, New УниТип(м))).Message)
        Assert.Equal({GetType(Long)}, New ОписаниеТипов(, New УниТип(GetType(Long))).Типы())
    End Sub

    ' ---- Структура(Of T)
    <Fact>
    Public Sub СтруктураХранитЗначенияПоКлючам()
        ' The keys are trimmed, so "а" = 1 and "б" = 2. After the overwrite, the add, the refused
        ' add, the extraction and the removal below, only "а" = 10 remains.
        Dim с As New Структура(Of Integer)("а, б", 1, 2)
        с.Вставить("а", 10)
        Assert.True(с.ПопыткаВставить("в", 3))
        Assert.False(с.ПопыткаДобавить("в", 4))
        Dim v As Integer
        Assert.True(с.Свойство("б", v) AndAlso v = 2)
        Assert.Equal(2, с.Извлечь("б"))
        с.Удалить("в")
        Assert.Equal(10, с("а"))
        Dim д As New Структура(Of Integer)
        д.ЗагрузитьЗначения(с)
        Assert.True(д.СтруктурыРавны(с) AndAlso д.Equals(с))
        ' A key may hold no value; an empty value equals only Nothing.
        Dim п As New Структура(Of String)("u,v", "1")
        ' "u,v" with one value leaves v empty. Two structures built that way are equal, but giving
        ' v "2" makes them differ.
        Assert.True(п.СтруктурыРавны(New Структура(Of String)("u,v", "1")) AndAlso п.СодержитЗначение("1"))
        Assert.False(п.СтруктурыРавны(New Структура(Of String)("u,v", "1", "2")))
        Dim пара As New КлючИЗначение(Of String, String)("v", Nothing)
        ' The pair (v, Nothing) matches the empty stored value, so Contains and Remove both
        ' succeed.
        Assert.True(п.Contains(пара) AndAlso п.Remove(пара) AndAlso Not п.СодержитКлюч("v"))
        ' A missing key raises ArgumentException from the indexer but a plain Exception from
        ' Удалить.
        Assert.Throws(Of ArgumentException)(Function() с("нет"))
        Assert.Throws(Of Exception)(Sub() с.Удалить("нет"))
    End Sub

    ' ---- Стек
    <Fact>
    Public Sub СтекДобавляетПроверяетИзвлекает()
        ' The stack is last-in first-out. Проверить only peeks, and Извлечь on an empty stack has
        ' to give Nothing instead of throwing.
        Dim с As New Стек
        с.Добавить(1)
        с.Добавить("два")
        Assert.Equal("два", с.Проверить())
        Assert.Equal("два", с.Извлечь())
        Assert.Equal(1, с.Извлечь())
        Assert.Null(с.Извлечь())
        Assert.Equal(0, с.Количество())
    End Sub

    ' ---- СравнениеЗначений
    <Fact>
    Public Sub СравнениеЗначенийУпорядочивает()
        Dim ср As New СравнениеЗначений
        Assert.Equal(-1, ср.Сравнить(1, 2))
        Assert.Equal(0, ср.Сравнить("а", "а"))
        Assert.True(ср.Сравнить(New Date(2024, 1, 2), New Date(2024, 1, 1)) > 0)
    End Sub

    ' ---- УникальныйИдентификатор
    <Fact>
    Public Sub УникальныйИдентификаторРавенствоИСравнение()
        Const s As String = "0f8fad5b-d9cb-469f-a165-70867728950e"
        Dim u As New УникальныйИдентификатор(s)
        Assert.Equal(s, u.ToString())
        Assert.True(УникальныйИдентификатор.ПроверитьСтроку(s))
        Assert.False(УникальныйИдентификатор.ПроверитьСтроку("0f8fad5b"))
        Dim u2 As New УникальныйИдентификатор(New Guid(s))
        ' The operator, Equals and Object.Equals have to agree. The single entry in the set shows
        ' that the two hash codes match.
        Assert.True(u = u2 AndAlso u.Equals(u2) AndAlso Object.Equals(u, u2))
        Assert.Single(New HashSet(Of Object) From {u, u2})
        Assert.True(New УниТип(u) = New УниТип(u2))
        Assert.Equal(0, u.CompareTo(u2))
        ' An instance made without arguments is expected to compare unequal to this one.
        Assert.NotEqual(0, u.CompareTo(New УникальныйИдентификатор()))
    End Sub

    ' ---- Реестр
    <Fact>
    Public Sub РеестрСоздаетЧитаетПишетУдаляет()
        ' A random suffix keeps runs from meeting each other's keys.
        Dim имя As String = "Software\ZenvelioTest" & Guid.NewGuid().ToString("N")
        Dim корень = Реестр.ПолучитьКорневойКлюч(Реестр.КорневыеКлючи.CurrentUser)
        Using к = корень.СоздатьКлюч(имя, True)
            к.УстановитьЗначение("Число", 42)
            к.СоздатьКлюч("Под").Закрыть()
            Assert.Equal(42, к.ПолучитьЗначение("Число", 0))
            Assert.Equal(1, к.КоличествоКлючей())
        End Using
        ' The static helpers take a full path that starts with the root key's name.
        Dim полное As String = "HKEY_CURRENT_USER\" & имя
        Реестр.УстановитьЗначение(полное, "Имя", "знач")
        Реестр.УстановитьЗначение(полное, "Дл", 5L, Реестр.ТипЗначенияРеестра.ТипЦел64)
        Assert.Equal("знач", Реестр.ПолучитьЗначение(полное, "Имя", Nothing))
        Using к = Реестр.ПолучитьКлюч(Реестр.КорневыеКлючи.CurrentUser, имя, True)
            Assert.Equal(5L, к.ПолучитьЗначение("Дл", Nothing))
            Assert.True(к.УдалитьЗначение("Имя"))
            ' Deleting a value a second time has to give False instead of throwing.
            Assert.False(к.УдалитьЗначение("Имя"))
            ' A missing value gives back the supplied default.
            Assert.Equal("нет", Реестр.ПолучитьЗначение(к, "Имя", "нет"))
        End Using
        Assert.True(корень.УдалитьДеревоКлючей(имя))
        ' After the tree is deleted, ПолучитьКлюч has to return a wrapper whose Ключ is Nothing.
        Assert.Null(Реестр.ПолучитьКлюч(Реестр.КорневыеКлючи.CurrentUser, имя).Ключ)
    End Sub

    ' ---- Таймер
    <Fact>
    Public Sub ТаймерТикаетДоОстановки()
        Dim тиков As Integer = 0
        Using т As New Таймер
            ' The count is changed with Interlocked and read with Volatile, so the test holds even
            ' if Тик is raised on another thread.
            AddHandler т.Тик, Sub() Interlocked.Increment(тиков)
            т.Интервал = 20
            т.Старт()
            ' Three ticks at 20 ms are awaited for at most 5 seconds.
            Dim предел = Date.Now.AddSeconds(5)
            Do While Volatile.Read(тиков) < 3 AndAlso Date.Now < предел
                Thread.Sleep(10)
            Loop
            т.Стоп()
            ' A 50 ms pause lets a tick that was already running finish. Then 100 ms more must add
            ' no ticks.
            Thread.Sleep(50)
            Dim после As Integer = Volatile.Read(тиков)
            Thread.Sleep(100)
            Assert.True(после >= 3)
            Assert.Equal(после, Volatile.Read(тиков))
        End Using
    End Sub

    ' ---- ПеречислительРяд, ПеречислительРяд64, ПеречислительРядТ
    <Fact>
    Public Sub РядыПеречисляютсяСчитаютсяИСодержат()
        ' From 1 to 10 by 3 gives 1, 4, 7, 10, with the end included, and squaring gives 1, 16,
        ' 49, 100.
        Dim р As New ПеречислительРяд(1, 10, 3, Function(i) i * i)
        Assert.Equal({1, 16, 49, 100}, р.ToArray())
        Assert.Equal(4, р.Count)
        Assert.Contains(49, DirectCast(р, ICollection(Of Integer)))
        ' These bounds are beyond Integer, and Count comes back as Long.
        Dim р64 As New ПеречислительРяд64(0, 6000000000L, 3000000000L)
        Assert.Equal({0L, 3000000000L, 6000000000L}, р64.ToArray())
        Assert.Equal(3L, р64.Count)
        Dim рт As New ПеречислительРядТ(Of String)(1, 3, 1, Function(i) New String("x"c, i))
        Assert.Equal({"x", "xx", "xxx"}, New List(Of String)(рт))
        ' Contains compares the produced values ("xx"), not the indexes.
        Assert.True(DirectCast(рт, ICollection(Of String)).Contains("xx"))
    End Sub

    <Fact>
    Public Sub ПустойРядИИсключениеКонцаСОтрицательнымШагом()
        ' A start above the end with a positive step gives an empty range, whether the step is 1
        ' or 2.
        Assert.Equal(0, New ПеречислительРяд(5, 1, 1).Count)
        Assert.Equal(0, New ПеречислительРяд(5, 4, 2).Count)
        Assert.Empty(New List(Of Integer)(New ПеречислительРяд(5, 1, 1)))
        Assert.Equal(0L, New ПеречислительРяд64(5, 1, 1).Count)
        Assert.Equal(0, DirectCast(New ПеречислительРяд64(5, 1, 1), ICollection(Of Long)).Count)
        Assert.Equal(0, New ПеречислительРядТ(Of Integer)(5, 1, 1, Function(i) i).Count)
        ПеречислительРяд.НеВключаяИндексПо = True
        Try
            Dim р As New ПеречислительРяд(3, 0, -1)
            Assert.Equal(3, р.Count)
            Assert.Equal({3, 2, 1}, р.ToArray())
        Finally
            ПеречислительРяд.НеВключаяИндексПо = False
        End Try
    End Sub

    ' ---- ЧтениеJSON
    Private Shared Function Лексемы(ч As ЧтениеJSON) As String
        ' Each token is recorded as "Type=Value", and the tokens are joined with ";". Using closes
        ' the reader.
        Dim res As New List(Of String)
        Using ч
            Do While ч.Прочитать()
                res.Add(ч.ТипТекущегоЗначения.ToString() & "=" & Convert.ToString(ч.ТекущееЗначение))
            Loop
        End Using
        Return String.Join(";", res)
    End Function

    <Fact>
    Public Sub ЧтениеJSONИзСтрокиПотокаИФайла()
        Const json As String = "{""а"":[1,2.5,""ё""],""б"":true,""в"":null}"
        Dim ожид As String = Лексемы(New ЧтениеJSON(json))
        ' Replace makes the check independent of culture, which may print 2.5 as "2,5".
        Assert.Equal("НачалоОбъекта=;ИмяСвойства=а;НачалоМассива=;ЦелоеЧисло=1;ВещественноеЧисло=2.5;Строка=ё;" &
                     "КонецМассива=;ИмяСвойства=б;Булево=True;ИмяСвойства=в;Null=;КонецОбъекта=", ожид.Replace(",", "."))
        ' Skipping a container or a property passes the whole value, nested ones included.
        Dim ч As New ЧтениеJSON("[{""a"":[1,2]},3]")
        ч.Прочитать() : ч.Прочитать()
        ч.Пропустить()
        ' After "[" and "{" are read, skipping the object lands on 3, which is read as Long.
        Assert.Equal(3L, ч.ТекущееЗначение)
        ч = New ЧтениеJSON("{""p"":{""r"":1},""q"":2}")
        ч.Прочитать() : ч.Прочитать()
        ч.Пропустить()
        ' After "{" and the name "p", skipping passes the nested value and stops at the name "q".
        Assert.Equal("q", ч.ТекущееЗначение)
        ' The same text given as a UTF-8 stream has to give the same tokens.
        Assert.Equal(ожид, Лексемы(New ЧтениеJSON(New MemoryStream(Text.Encoding.UTF8.GetBytes(json)))))
        Dim файл As String = Path.GetTempFileName()
        Try
            ' The file is written in code page 1251 and read with that encoding named, so "а" and
            ' "ё" have to decode as in the string.
            File.WriteAllText(файл, json, Text.Encoding.GetEncoding(1251))
            Assert.Equal(ожид, Лексемы(New ЧтениеJSON(файл, New УниТип("windows-1251"))))
        Finally
            File.Delete(файл)
        End Try
    End Sub

End Class

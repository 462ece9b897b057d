Imports System.IO

' The file system class ФС and the file storage ХранилищеФайлов.
Public Class FilesTests

    ''' <summary>
    ''' The platform directory separator as a one-character String, appended to paths where a
    ''' trailing separator changes the meaning, as in the copy into a folder and the separator
    ''' checks below.
    ''' </summary>
    Private Shared ReadOnly S As String = Path.DirectorySeparatorChar

    ''' <summary>
    ''' Creates and returns a new, empty folder under the system temp path; each test that takes one
    ''' deletes it again at its end.
    ''' </summary>
    Private Shared Function NewDir() As String
        ' A GUID in "N" format (32 hex digits, no dashes) makes the name unique, so tests running
        ' at the same time do not share a folder.
        Dim d As String = Path.Combine(Path.GetTempPath(), "zv6_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' Receives an entry as an ИПрочитатьИзПотока object would.
    Private Class Приемник
        Implements ИПрочитатьИзПотока
        ''' <summary>
        ''' Holds the text read by the last ПрочитатьИзПотока call, so a test can check it and reset
        ''' it to Nothing between reads.
        ''' </summary>
        Public Текст As String
        ''' <summary>
        ''' Reads the whole stream as text; the reader, and with it the stream, is closed only when
        ''' ЗакрыватьПоток is True, leaving the stream open for the caller otherwise.
        ''' </summary>
        Public Sub ПрочитатьИзПотока(Поток As Stream, Optional ЗакрыватьПоток As Boolean = True) Implements ИПрочитатьИзПотока.ПрочитатьИзПотока
            Dim r As New StreamReader(Поток)
            Текст = r.ReadToEnd()
            If ЗакрыватьПоток Then r.Close()
        End Sub
    End Class

    <Fact>
    Public Sub CopyMoveDeleteFilesAndFolders()
        ' Every path of the test lies under root, so deleting root at the end removes all of them;
        ' dst is reassigned once its folder has been moved.
        Dim root = NewDir(), src = Path.Combine(root, "src"), dst = Path.Combine(root, "dst")
        ' СоздатьКаталог makes the missing parent src together with sub in one call.
        Assert.True(ФС.СоздатьКаталог(Path.Combine(src, "sub")))
        File.WriteAllText(Path.Combine(src, "a.txt"), "A")
        File.WriteAllText(Path.Combine(src, "sub", "b.txt"), "B")

        ' Folder content, subfolders included.
        Assert.True(ФС.КопироватьСодержимоеКаталога(src, dst))
        Assert.Equal("A", File.ReadAllText(Path.Combine(dst, "a.txt")))
        Assert.Equal("B", File.ReadAllText(Path.Combine(dst, "sub", "b.txt")))

        ' A destination ending in the separator is a folder, created when missing.
        Assert.True(ФС.КопироватьФайл(Path.Combine(src, "a.txt"), Path.Combine(root, "c") & S))
        ' The file keeps its own name a.txt inside the new folder c.
        Assert.True(File.Exists(Path.Combine(root, "c", "a.txt")))
        ' With the third argument False, copying onto the existing c/a.txt fails: the call returns
        ' False instead of throwing and leaves an error text.
        Assert.False(ФС.КопироватьФайл(Path.Combine(src, "a.txt"), Path.Combine(root, "c", "a.txt"), False))
        Assert.NotEqual("", ФС.ОписаниеОшибки())

        ' Moving a file creates the missing destination folder m and renames the file to x.txt in
        ' the same step.
        Assert.True(ФС.ПереместитьФайл(Path.Combine(root, "c", "a.txt"), Path.Combine(root, "m", "x.txt")))
        Assert.False(File.Exists(Path.Combine(root, "c", "a.txt")))
        Assert.Equal("A", File.ReadAllText(Path.Combine(root, "m", "x.txt")))
        ' A folder moves with its content; an existing destination folder takes it under its name.
        Assert.True(ФС.ПереместитьФайл(dst, Path.Combine(root, "m")))
        ' dst went into the existing folder m as m/dst rather than being renamed to m, so the
        ' source path no longer exists.
        Assert.False(Directory.Exists(dst))
        dst = Path.Combine(root, "m", "dst")
        Assert.Equal("B", File.ReadAllText(Path.Combine(dst, "sub", "b.txt")))

        ' ОбеспечитьКаталог is True for a folder that already exists and False when the path names
        ' an existing file (m/x.txt).
        Assert.True(ФС.ОбеспечитьКаталог(Path.Combine(root, "m")))
        Assert.False(ФС.ОбеспечитьКаталог(Path.Combine(root, "m", "x.txt")))
        ' With the third argument True the mask also reaches files in subfolders, so sub/b.txt is
        ' removed.
        Assert.True(ФС.УдалитьФайлы(dst, "*.txt", True))
        Assert.False(File.Exists(Path.Combine(dst, "sub", "b.txt")))
        ' Subfolders go with their content as well as files.
        Assert.True(ФС.ОбеспечитьПустойКаталог(src))
        ' After clearing, src itself still exists and is empty.
        Assert.True(ФС.КаталогПустой(src))

        Assert.True(ФС.УдалитьФайл(Path.Combine(root, "m", "x.txt")))
        Assert.False(File.Exists(Path.Combine(root, "m", "x.txt")))
        Assert.True(ФС.УдалитьКаталог(root))
        Assert.False(Directory.Exists(root))
        ' Deleting a folder that no longer exists returns False rather than throwing.
        Assert.False(ФС.УдалитьКаталог(root))
    End Sub

    <Fact>
    Public Sub ExistenceEmptinessAndMasks()
        Dim root = NewDir()
        ' A just-created folder with nothing in it is empty.
        Assert.True(ФС.КаталогПустой(root))
        Directory.CreateDirectory(Path.Combine(root, "only"))
        ' A folder holding only a folder is not empty.
        Assert.False(ФС.КаталогПустой(root))
        File.WriteAllText(Path.Combine(root, "f.txt"), "")
        ' Существует is True for both a folder and a file, while ФайлСуществует and
        ' КаталогСуществует each reject the other kind.
        Assert.True(ФС.Существует(root) AndAlso ФС.Существует(Path.Combine(root, "f.txt")))
        Assert.True(ФС.ФайлСуществует(Path.Combine(root, "f.txt")))
        Assert.False(ФС.ФайлСуществует(root))
        Assert.True(ФС.КаталогСуществует(root))
        Assert.False(ФС.КаталогСуществует(Path.Combine(root, "f.txt")))

        ' Mask matching ignores case: "Report.TXT" matches "*.txt".
        Assert.True(ФС.СоответствуетМаске("Report.TXT", "*.txt"))
        ' "?" stands for exactly one character: "a1.md" matches "a?.md", while "ab1.md" has two
        ' characters there and does not.
        Assert.True(ФС.СоответствуетМаске("a1.md", "a?.md"))
        Assert.False(ФС.СоответствуетМаске("ab1.md", "a?.md"))
        Assert.True(ФС.СоответствуетМаске("noext", ФС.ПолучитьМаскуВсеФайлы()))
        ' "*.*" matches even a name without a dot, as the all-files mask does.
        Assert.True(ФС.СоответствуетМаске("README", "*.*"))

        ' A missing folder counts as empty; the error text tells it apart.
        Assert.True(ФС.КаталогПустой(Path.Combine(root, "none")))
        Assert.NotEqual("", ФС.ОписаниеОшибки())
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub DrivesFoldersFilesAndSpecialFolders()
        Dim root = NewDir()
        Directory.CreateDirectory(Path.Combine(root, "a", "deep"))
        Directory.CreateDirectory(Path.Combine(root, "b"))
        File.WriteAllText(Path.Combine(root, "a", "deep", "x.txt"), "")
        File.WriteAllText(Path.Combine(root, "y.md"), "")

        ' At least one drive is listed.
        Assert.NotEmpty(ФС.ВыбратьДиски())
        Dim диск = ФС.ПолучитьДиск(Path.GetPathRoot(root)), инфо As New DriveInfo(Path.GetPathRoot(root))
        ' Name and type are compared together as strings, the type by its Integer value, so both
        ' must match DriveInfo for the same root.
        Assert.Equal({инфо.Name, CInt(инфо.DriveType).ToString()}, {диск.Имя, CInt(диск.Тип).ToString()})
        ' The total size must be positive and the free space cannot exceed it.
        Assert.True(диск.ОбщийРазмер > 0 AndAlso диск.СвободноеМесто <= диск.ОбщийРазмер)

        ' Without the recursive flag only direct subfolders come back: a and b but not a/deep;
        ' sorting fixes their order.
        Dim names = ФС.ВыбратьКаталоги(root).Select(Function(k) k.ПолноеИмя).OrderBy(Function(n) n).ToArray()
        Assert.Equal({Path.Combine(root, "a"), Path.Combine(root, "b")}, names)
        ' The recursive listing adds a/deep: a, a/deep and b make 3.
        Assert.Equal(3, ФС.ВыбратьКаталоги(root, True).Length)

        ' A recursive search by mask finds x.txt two levels down and filters out y.md.
        Dim files = ФС.ВыбратьФайлы(root, "*.txt", True)
        Assert.Equal("x.txt", files.Single().Имя)
        Assert.False(files(0).ЭтоКаталог())
        ' With the mask Nothing and both flags True, the list holds the folders and the files: a,
        ' a/deep, b, x.txt and y.md make 5.
        Assert.Equal(5, ФС.ВыбратьФайлы(root, Nothing, True, True).Length)
        ' Folders appear as entries even without recursion, and ЭтоКаталог tells them from files.
        Assert.True(ФС.ВыбратьФайлы(root, Nothing, False, True).Single(Function(f) f.Имя = "a").ЭтоКаталог())

        Assert.Equal(root, ФС.ПолучитьКаталог(root).ПолноеИмя)
        ' Both sides go through СРазделителемПути, so the comparison holds whether or not
        ' ПолноеИмя ends with a separator.
        Assert.Equal(ФС.СРазделителемПути(Path.Combine(root, "a", "deep")),
                     ФС.СРазделителемПути(ФС.ПолучитьКаталогФайла(Path.Combine(root, "a", "deep", "x.txt")).ПолноеИмя))
        Dim profile = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
        ' The user-profiles folder is the parent of the current user's profile folder.
        Assert.Equal(Path.GetDirectoryName(profile),
                     ФС.ПолучитьСпециальныйКаталог(КодыСпециальныхКаталогов.ПрофилиПользователей).ПолноеИмя)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                     ФС.ПолучитьСпециальныйКаталог(КодыСпециальныхКаталогов.ДанныеПриложенийЛокальногоПрофиля).ПолноеИмя)
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub TextFilesWholeAndByLine()
        Dim root = NewDir(), f = Path.Combine(root, "t.txt"), nl = Environment.NewLine
        ' Text is written as given, so the trailing newline survives the read back.
        Assert.True(ФС.ЗаписатьТекст(f, "a" & nl & "b" & nl))
        Assert.Equal("a" & nl & "b" & nl, ФС.ПрочитатьТекст(f))
        Assert.True(ФС.ДобавитьСтроку(f, "c"))
        Assert.Equal("c", ФС.ПрочитатьСтроку(f, 3))
        Assert.True(ФС.ЗаписатьСтроку(f, 2, "B"))
        Assert.True(ФС.ВставитьСтроку(f, 2, "x"))
        Assert.Equal({"a", "x", "B", "c"}, File.ReadAllLines(f))
        ' One past the end, then further on.
        Assert.True(ФС.ВставитьСтроку(f, 5, "y"))
        Assert.True(ФС.ЗаписатьСтроку(f, 6, "w"))
        Assert.True(ФС.ЗаписатьСтроку(f, 8, "z"))
        Assert.Equal({"a", "x", "B", "c", "y", "w", "", "z"}, File.ReadAllLines(f))
        ' A line past the end reads as an empty string.
        Assert.Equal("", ФС.ПрочитатьСтроку(f, 9))
        Assert.True(ФС.ВставитьСтроку(Path.Combine(root, "new.txt"), 2, "n"))
        Assert.Equal({"", "n"}, File.ReadAllLines(Path.Combine(root, "new.txt")))
        ' A missing file reads as an empty string.
        Assert.Equal("", ФС.ПрочитатьТекст(Path.Combine(root, "none.txt")))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub TemporaryFiles()
        ' The temp folder path ends with the separator, so a file name can be appended to it
        ' directly.
        Assert.True(ФС.КаталогВременныхФайлов().EndsWith(S))
        Assert.True(Directory.Exists(ФС.КаталогВременныхФайлов()))
        ' The returned temporary name already exists as a file on disk.
        Dim t = ФС.ПолучитьИмяВременногоФайла()
        Assert.True(File.Exists(t))
        ' The extension is passed without a dot, and the resulting name ends in ".log".
        Dim txt = ФС.ЗаписатьВоВременныйФайл("привет", "log")
        Assert.EndsWith(".log", txt)
        Assert.Equal("привет", File.ReadAllText(txt))
        ' The byte overload without an extension gives a ".txt" file holding exactly those bytes.
        Dim bin = ФС.ЗаписатьВоВременныйФайл(New Byte() {1, 2, 3})
        Assert.EndsWith(".txt", bin)
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(bin))
        ' These files lie outside any NewDir folder, so each is deleted by itself.
        File.Delete(t) : File.Delete(txt) : File.Delete(bin)
    End Sub

    <Fact>
    Public Sub PathsAndLastError()
        ' The rooted path is built from the separator alone, so every expectation below holds with
        ' either platform separator.
        Dim p = S & "home" & S & "u" & S & "a.txt"
        ' ОбъединитьПути takes any number of parts and joins them with the separator.
        Assert.Equal("x" & S & "y" & S & "z", ФС.ОбъединитьПути("x", "y", "z"))
        Assert.Equal("x" & S & "y", ФС.ОбъединитьПути("x", "y"))
        ' ПолучитьИмяКаталога returns only the last folder name, "u", not the full folder path.
        Assert.Equal("u", ФС.ПолучитьИмяКаталога(p))
        Assert.Equal(".txt", ФС.ПолучитьРасширение(p))
        Assert.True(ФС.ЕстьРасширение(p))
        ' УстановитьРасширение takes the extension without a dot and keeps the folder part.
        Assert.Equal(S & "home" & S & "u" & S & "a.md", ФС.УстановитьРасширение(p, "md"))
        Assert.Equal("a.txt", ФС.ПолучитьИмяФайла(p))
        Assert.Equal("a", ФС.ПолучитьИмяФайлаБезРасширения(p))
        ' A relative name is resolved against the current directory.
        Assert.Equal(Path.Combine(Directory.GetCurrentDirectory(), "q"), ФС.ПолучитьПолныйПуть("q"))
        ' From /home/v to /home/u/a.txt the path climbs one level and goes down again: ../u/a.txt.
        Assert.Equal(".." & S & "u" & S & "a.txt", ФС.ПолучитьОтносительныйПуть(p, S & "home" & S & "v"))
        ' A folder relative to itself, with or without a trailing separator, is ".".
        Assert.Equal(".", ФС.ПолучитьОтносительныйПуть(S & "home", S & "home" & S))
        Assert.Equal(S & "tmp" & S, ФС.СРазделителемПути(S & "tmp"))
        ' Nothing yields just the separator.
        Assert.Equal(S, ФС.СРазделителемПути(Nothing))
        Assert.Equal(S, ФС.РазделительПути)
        ' ТекущийКаталог equals the current directory with a trailing separator.
        Assert.Equal(ФС.СРазделителемПути(Directory.GetCurrentDirectory()), ФС.ТекущийКаталог)
        Assert.NotEmpty(ФС.ПолучитьНедопустимыеСимволыИмениФайла())
        Assert.NotEmpty(ФС.ПолучитьНедопустимыеСимволыПути())
        Dim root = NewDir()
        ' ПолучитьПолноеИмяКаталогаФайла works from the path alone, since f.txt does not exist yet
        ' at this point.
        Assert.Equal(ФС.СРазделителемПути(root), ФС.СРазделителемПути(ФС.ПолучитьПолноеИмяКаталогаФайла(Path.Combine(root, "f.txt"))))

        ' Failures return False and leave a message; an empty destination too.
        Assert.False(ФС.КопироватьФайл(Path.Combine(root, "none"), root))
        ' A missing source sets exactly this message text.
        Assert.Equal("Файл источник не существует.", ФС.ОписаниеОшибки())
        File.WriteAllText(Path.Combine(root, "f.txt"), "")
        ' An empty destination also returns False with an error text instead of throwing, for a
        ' copy and for a move.
        Assert.False(ФС.КопироватьФайл(Path.Combine(root, "f.txt"), ""))
        Assert.NotEqual("", ФС.ОписаниеОшибки())
        Assert.False(ФС.ПереместитьФайл(Path.Combine(root, "f.txt"), ""))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub FilesStorage()
        ' Every storage check runs twice, once with Монопольно True and once False, each time in a
        ' fresh folder.
        For Each Монопольно In {True, False}
            Dim root = NewDir(), db = Path.Combine(root, "store.fdb"), src = Path.Combine(root, "in.txt")
            File.WriteAllText(src, "file")
            Using х As New ХранилищеФайлов(db, РежимыОткрытияФайла.ЧтениеИЗапись, Монопольно)
                ' From a file (keyed by the source path as given), a file under an inner name,
                ' a stream and an ИЗаписатьВПоток object.
                Dim e1 = х.Записать(src)
                ' An entry written from a file is keyed by the source path exactly as given, while
                ' Имя holds just the file name and ДлинаФайла the 4 bytes of "file".
                Assert.Equal(src, e1.ПолноеИмя)
                Assert.Equal("in.txt", e1.Имя)
                Assert.Equal(4UI, e1.ДлинаФайла)
                Assert.Equal("text/plain", e1.Mime)
                ' The same source stored under the inner name docs/a.txt becomes a separate entry.
                Dim e2 = х.Записать("docs/a.txt", src)
                Dim e3 = х.Записать("docs/b.bin", New MemoryStream(New Byte() {1, 2, 3}))
                Dim e4 = х.Записать("rep/t.log", New Тестирование.Тест("т1"))

                ' Overwrite modes.
                Assert.Null(х.Записать("docs/a.txt", src, РежимыПерезаписиСуществующих.НеПерезаписывать))
                ' Names compare without case: "DOCS/A.TXT" matches docs/a.txt, and the
                ' ВызватьИсключение mode throws on that match.
                Assert.ThrowsAny(Of Exception)(Sub() х.Записать("DOCS/A.TXT", New MemoryStream(), РежимыПерезаписиСуществующих.ВызватьИсключение))
                ' With no mode given, the existing docs/a.txt entry is replaced: e2 is gone
                ' afterwards.
                Dim e5 = х.Записать("docs/a.txt", New MemoryStream(New Byte() {9}))
                Assert.False(х.Существует(e2.Идентификатор))
                ' The Записать mode adds a second entry named docs/a.txt beside e5, and Найти by
                ' that name returns the newer one, e6.
                Dim e6 = х.Записать("docs/a.txt", New MemoryStream(New Byte() {7, 7}), РежимыПерезаписиСуществующих.Записать)
                Assert.Equal(e6.Идентификатор, х.Найти("docs/a.txt").Идентификатор)
                ' Перезаписать on the source path replaces e1 with a new entry e7.
                Dim e7 = х.Записать(src, РежимыПерезаписиСуществующих.Перезаписать)
                Assert.False(х.Существует(e1.Идентификатор))

                ' Read back by name and id, to a file, a stream and an ИПрочитатьИзПотока.
                Dim ms As New MemoryStream()
                х.Прочитать("docs/b.bin", ms)
                Assert.Equal(New Byte() {1, 2, 3}, ms.ToArray())
                х.Прочитать(e5.Идентификатор, ms)
                ' Reading appends at the stream's position: ms already holds 1, 2, 3 from
                ' docs/b.bin, so e5's single byte 9 follows them.
                Assert.Equal(New Byte() {1, 2, 3, 9}, ms.ToArray())
                х.Извлечь(src, Path.Combine(root, "out1.txt"))
                ' Извлечь by name uses the full source path, the key under which e1 and now e7
                ' were stored.
                Assert.Equal("file", File.ReadAllText(Path.Combine(root, "out1.txt")))
                х.Извлечь(e3.Идентификатор, Path.Combine(root, "out2.bin"))
                Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(Path.Combine(root, "out2.bin")))
                Dim п As New Приемник()
                х.Прочитать("rep/t.log", п)
                ' What the ИЗаписатьВПоток object wrote comes back through ИПрочитатьИзПотока;
                ' only the text "т1" is checked, first by name, then by id after Текст is reset.
                Assert.Contains("т1", п.Текст)
                п.Текст = Nothing
                х.Прочитать(e4.Идентификатор, п)
                Assert.Contains("т1", п.Текст)
                ' An unknown name throws rather than returning a result.
                Assert.ThrowsAny(Of Exception)(Sub() х.Извлечь("нет", Path.Combine(root, "x")))
                ' An unknown id leaves an existing destination file untouched.
                Assert.ThrowsAny(Of Exception)(Sub() х.Извлечь(New УникальныйИдентификатор(), Path.Combine(root, "out1.txt")))
                ' The destination still holds the content extracted earlier.
                Assert.Equal("file", File.ReadAllText(Path.Combine(root, "out1.txt")))

                Assert.True(х.Существует("docs/b.bin"))
                Assert.False(х.Существует("docs/c.bin"))
                ' Найти by id returns the entry, whose ПолноеИмя is its inner name.
                Assert.Equal("docs/b.bin", х.Найти(e3.Идентификатор).ПолноеИмя)
                Assert.Null(х.Найти("нет"))

                ' Five entries remain: e7 under the source path, e5 and e6 both named docs/a.txt,
                ' docs/b.bin and rep/t.log.
                Assert.Equal(5, х.ВыбратьФайлы().Length)
                ' "*.txt" matches the source path's in.txt and both docs/a.txt entries, making 3.
                Assert.Equal(3, х.ВыбратьФайлы(Nothing, "*.txt").Length)
                ' The folder prefix selects e5, e6 and docs/b.bin; with "Docs/" and "a.*" the
                ' prefix is matched without case and keeps just the two docs/a.txt entries.
                Assert.Equal(3, х.ВыбратьФайлы("docs/").Length)
                Assert.Equal(2, х.ВыбратьФайлы("Docs/", "a.*").Length)

                ' A delete of an existing entry returns True by name or by id; a repeated delete
                ' by id returns False, while a repeated delete by name throws.
                Assert.True(х.Удалить("docs/b.bin"))
                Assert.True(х.Удалить(e4.Идентификатор))
                Assert.False(х.Удалить(e4.Идентификатор))
                Assert.ThrowsAny(Of Exception)(Sub() х.Удалить("docs/b.bin"))
                ' The database length before compaction is the baseline; after the two deletes
                ' Сжать must make the file smaller.
                Dim before = New FileInfo(db).Length
                х.Сжать()
                Assert.True(New FileInfo(db).Length < before)
                Dim ids = Function(es As IEnumerable(Of ЭлементХранилищаФайлов)) es.Select(Function(e) e.Идентификатор.ToString()).OrderBy(Function(i) i).ToArray()
                ' Exactly e5, e6 and e7 remain, compared as sorted id strings so their order does
                ' not matter.
                Assert.Equal(ids({e5, e6, e7}), ids(х.ВыбратьФайлы()))
                ' ms is emptied first because reading appends.
                ms.SetLength(0)
                х.Прочитать(e6.Идентификатор, ms)
                ' e6's content is intact after compaction.
                Assert.Equal(New Byte() {7, 7}, ms.ToArray())
            End Using

            ' Opening modes guard the operations.
            Using r As New ХранилищеФайлов(db, РежимыОткрытияФайла.Чтение, Монопольно)
                ' A read-only open still lists the three entries, but Записать and Сжать throw.
                Assert.Equal(3, r.ВыбратьФайлы().Length)
                Assert.ThrowsAny(Of Exception)(Sub() r.Записать(src))
                Assert.ThrowsAny(Of Exception)(Sub() r.Сжать())
            End Using
            ' Deleting root also removes store.fdb, after the Using blocks have disposed of the
            ' storage.
            Directory.Delete(root, True)
        Next
    End Sub

End Class

''' <summary>
''' Checks a spreadsheet document class and a parameterised database query by their observable
''' results. The spreadsheet test fills one sheet through each addressing form, then saves, reloads
''' and copies the document. It writes the copy to a stream that Ячейки reads with the OpenXml
''' package directly, so values, number formats and comments are checked apart from the class's own
''' reader. The query test runs once per database type, with a connection string from
''' СтрокаСоединения.
''' </summary>
Public Class DataTests

    ' What an .xlsx holds, read with the OpenXml package itself: cell text or "=formula" by reference,
    ' "ref#" the number format, "ref!" the comment.
    Private Shared Function Ячейки(Поток As IO.Stream, Лист As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        Using pkg = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(Поток, False)
            Dim wb = pkg.WorkbookPart
            ' First throws when no sheet has that name, so a misnamed sheet fails here instead of
            ' yielding an empty result.
            Dim sh = wb.Workbook.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Sheet).First(Function(s) s.Name.Value = Лист)
            Dim wsp = CType(wb.GetPartById(sh.Id.Value), DocumentFormat.OpenXml.Packaging.WorksheetPart)
            Dim xfs = wb.WorkbookStylesPart.Stylesheet.CellFormats.Elements(Of DocumentFormat.OpenXml.Spreadsheet.CellFormat).ToList
            ' Only number formats declared in the stylesheet are keyed here; a styled cell whose
            ' format id is missing from them makes the lookup below throw.
            Dim fmts = wb.WorkbookStylesPart.Stylesheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.NumberingFormat).ToDictionary(Function(f) f.NumberFormatId.Value, Function(f) f.FormatCode.Value)
            For Each c In wsp.Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Cell)
                ' A formula cell is reported as "=" plus its formula text, as C2's "=SUM(A1:B1)";
                ' any other cell gives all the text beneath it.
                result(c.CellReference.Value) = If(c.CellFormula IsNot Nothing, "=" & c.CellFormula.Text, c.InnerText)
                ' StyleIndex picks a CellFormat whose NumberFormatId gives the code; for example,
                ' B1, set through R1C2, yields key "B1#" with "0.00".
                If c.StyleIndex IsNot Nothing Then result(c.CellReference.Value & "#") = fmts(xfs(CInt(c.StyleIndex.Value)).NumberFormatId.Value)
            Next
            If wsp.WorksheetCommentsPart IsNot Nothing Then
                For Each cm In wsp.WorksheetCommentsPart.Comments.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Comment)
                    result(cm.Reference.Value & "!") = cm.InnerText
                Next
            End If
        End Using
        Return result
    End Function

    <Fact>
    Public Sub ТабличныйДокумент_ЗаписьИЧтение()
        Dim Файл = IO.Path.Combine(IO.Path.GetTempPath(), "zenvelio_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Using Док As New ТабличныйДокумент()
            Assert.True(Док.ПереименоватьЛист(Док.ТекущийЛист, "Данные"))
            ' Addresses come as A1 text, R1C1 text, or row then column, so (1, 3) is C1, (2, 1) is
            ' A2 and (3, 1) is A3.
            Assert.True(Док.УстановитьЗначениеЯчейки("A1", 42))
            Док.УстановитьЗначениеЯчейки("R1C2", 2.5)
            Док.УстановитьЗначениеЯчейки(1, 3, True)
            Док.УстановитьЗначениеЯчейки(2, 1, " =текст")
            Док.УстановитьЗначениеЯчейки("B2", 12345678901234567890UL)
            Док.УстановитьФормулуЯчейки("C2", "SUM(A1:B1)")
            Док.УстановитьФорматЯчейки("R1C2", "0.00")
            ' A3 gets its 0% format only through АвтоСтиль, as the later A3# check confirms.
            Dim Стиль = Док.СоздатьСтиль()
            Стиль.GetSLStyle.FormatCode = "0%"
            Док.АвтоСтиль = Стиль
            Док.УстановитьЗначениеЯчейки(3, 1, 0.25D)
            Док.УстановитьКомментарийЯчейки("A1", "проверка", "Автор")
            Assert.True(Док.УстановитьАктивнуюЯчейку("B2"))
            Assert.Equal("A1:C3", Док.ПолучитьАдресОбласти(1, 1, 3, 3, False))
            Assert.Equal("R3C1", Док.ПолучитьАдресЯчейки(3, 1))
            Dim Стат = Док.ПолучитьСтатистику()
            ' Seven cells were set (A1, B1, C1, A2, B2, C2 and A3), over rows 1–3 and columns 1–3.
            Assert.Equal({7, 3, 3, 1, 3}, {Стат.КоличествоЯчеек, Стат.КоличествоСтрок, Стат.КоличествоКолонок, Стат.ИндексНачСтроки, Стат.ИндексКонКолонки})
            ' The added sheet becomes current: the D4 write and Очистить hit it alone, and Данные
            ' still holds 7 cells after reloading.
            Assert.True(Док.ДобавитьЛист("Второй"))
            Док.УстановитьЗначениеЯчейки("D4", "x")
            Док.Очистить()
            Assert.Equal(0, Док.КоличествоЯчеек())
            ' The current sheet cannot be deleted; after switching to Данные the same call
            ' succeeds.
            Assert.False(Док.УдалитьЛист("Второй"))
            Док.ТекущийЛист = "Данные"
            Assert.True(Док.УдалитьЛист("Второй"))
            Док.ДобавитьЛист("Третий")
            Док.ТекущийЛист = Nothing
            Док.Записать(Файл)
        End Using

        ' The named sheet becomes current, and sheet names come back in creation order without the
        ' deleted one.
        Dim Прочитанный As New ТабличныйДокумент(Файл, "Третий")
        Assert.Equal({"Данные", "Третий"}, Прочитанный.ИменаЛистов)
        Assert.Equal("Третий", Прочитанный.ТекущийЛист)
        Прочитанный.ТекущийЛист = "Данные"
        Assert.Equal(7, Прочитанный.КоличествоЯчеек())
        Dim Копия As New ТабличныйДокумент(Прочитанный)
        Dim Поток As New IO.MemoryStream
        Копия.ЗаписатьВПоток(Поток, False)
        Поток.Position = 0
        Dim Ячейки1 = Ячейки(Поток, "Данные")
        Assert.Equal("42", Ячейки1("A1"))
        Assert.Equal("проверка", Ячейки1("A1!"))
        Assert.Equal("0.00", Ячейки1("B1#"))
        Assert.Equal("1", Ячейки1("C1"))
        Assert.Equal(" =текст", Ячейки1("A2"))
        ' An unsigned value above Long's range keeps all 20 digits.
        Assert.Equal("12345678901234567890", Ячейки1("B2"))
        Assert.Equal("=SUM(A1:B1)", Ячейки1("C2"))
        Assert.Equal("0%", Ячейки1("A3#"))
        Assert.Equal("0.25", Ячейки1("A3"))

        Dim ИзПамяти As New ТабличныйДокумент
        ИзПамяти.Прочитать(Копия.ЗаписатьВПотокВПамяти())
        ' Третий was never written, so 3 can only be the row count of Данные.
        Assert.Equal(3, ИзПамяти.КоличествоСтрок())
        IO.File.Delete(Файл)
    End Sub

    <Fact>
    Public Sub АдресОбластиПоИменамA1()
        Dim Док As New ТабличныйДокумент()
        ' Either notation is accepted for each corner; without the flag the result is in R1C1, and
        ' with False it is in A1.
        Assert.Equal("R1C1:R3C2", Док.ПолучитьАдресОбласти("A1", "B3"))
        Assert.Equal("B2:C5", Док.ПолучитьАдресОбласти("R2C2", "C5", False))
    End Sub

    Private Shared Function СтрокаСоединения(Тип As БД.ТипыСУБД) As String
        ' The environment variable, when set, replaces the built-in string; every other type,
        ' sqlite included, gets an in-memory database that lasts only while its connection is
        ' open.
        Select Case Тип
            Case БД.ТипыСУБД.MySQL
                Return If(Environment.GetEnvironmentVariable("ZENVELIO_MYSQL"), "Server=127.0.0.1;Port=3306;Database=zenvelio;Uid=zenvelio;Pwd=zenvelio;SslMode=None")
            Case БД.ТипыСУБД.PostgreSQL
                Return If(Environment.GetEnvironmentVariable("ZENVELIO_PG"), "Host=127.0.0.1;Port=5432;Database=zenvelio;Username=zenvelio;Password=zenvelio")
            Case Else
                Return "Data Source=:memory:"
        End Select
    End Function

    ' A Nothing parameter value must reach the server as NULL.
    <Theory>
    <InlineData(БД.ТипыСУБД.sqlite)>
    <InlineData(БД.ТипыСУБД.MySQL)>
    <InlineData(БД.ТипыСУБД.PostgreSQL)>
    Public Sub ЗапросСПараметрами(Тип As БД.ТипыСУБД)
        Dim Соединение As New БД.Соединение(Тип, СтрокаСоединения(Тип))
        Try
            Dim Запрос As New БД.Запрос(Соединение)
            Запрос.Текст = "CREATE TEMPORARY TABLE t8 (id INTEGER, name VARCHAR(20))"
            Запрос.ВыполнитьКоманду()
            Запрос.Текст = "INSERT INTO t8 (id, name) VALUES (@id, @name)"
            For Each Строка In {New Object() {1, "один"}, New Object() {2, Nothing}, New Object() {3, "три"}}
                Запрос.УстановитьПараметр("id", Строка(0))
                Запрос.УстановитьПараметр("name", Строка(1))
                Assert.Equal(1, Запрос.ВыполнитьКоманду())
            Next
            Запрос.Текст = "SELECT id, name FROM t8 WHERE id >= @id ORDER BY id"
            Запрос.УстановитьПараметр("id", 2)
            ' id >= 2 selects rows 2 and 3, hence a count of 2.
            Dim Таблица = Запрос.Выполнить().Выгрузить()
            Assert.Equal("name", Таблица.Колонки(1))
            Assert.Equal(2, Таблица.Количество())
            ' Looking up "ID" finds column id, so names match regardless of case; CLng evens out
            ' the integer type each provider returns.
            Assert.Equal(2L, CLng(Таблица(0).Получить("ID")))
            Assert.Null(Таблица(0).Получить("name"))
            Assert.Equal("три", Таблица(1).Получить(1))
            Запрос.Текст = "UPDATE t8 SET name = @name WHERE id > @id"
            Запрос.УстановитьПараметр("id", 1)
            Запрос.УстановитьПараметр("name", "новое")
            ' id > 1 touches rows 2 and 3, so two affected rows are reported.
            Assert.Equal(2, Запрос.ВыполнитьКоманду())
        Finally
            Соединение.Закрыть()
        End Try
    End Sub

End Class

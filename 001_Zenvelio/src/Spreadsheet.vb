' Wraps one SpreadsheetLight SLDocument, held in m_Doc, behind a spreadsheet API whose members
' carry English aliases and whose cell methods accept either row and column numbers or a cell
' name. Names in the form R<row>C<column> are parsed by GetRC into numbers and sent to the
' library's integer overloads, and any other name is passed through for the library to resolve as
' an A1 reference. Every value setter first applies the write-only auto style, if one is set, and
' then writes the value; strings that begin with "=" are stored with a leading apostrophe, while
' the formula setters pass "=" text on. Reading a file or stream builds a new SLDocument and swaps
' it in through ЗаменитьДокумент, which disposes the previous one. Cell, statistics and clear
' methods act on whichever worksheet is currently selected in m_Doc, which ТекущийЛист reads and
' changes.
Imports SpreadsheetLight
<PerfolentaType>
<EnglishAlias("SpreadsheetDocument")>
Public Class ТабличныйДокумент
    Implements ИПрочитатьИзПотока, ИЗаписатьВПоток, IDisposable
    ''' <summary>
    ''' The single library document that every member reads or writes. A read replaces it with a new
    ''' object and disposes the old one, so a reference taken earlier from GetSLDocument then points
    ''' to the disposed previous document.
    ''' </summary>
    Dim m_Doc As SLDocument
    ''' <summary>
    ''' Lets other code call the library directly; the copy constructor uses it to save the source
    ''' workbook.
    ''' </summary>
    Public Function GetSLDocument() As SLDocument
        Return m_Doc
    End Function

#Region "Общие методы"
    ''' <summary>
    ''' Starts with a new empty workbook from the library.
    ''' </summary>
    Public Sub New()
        m_Doc = New SLDocument
    End Sub
    ''' <summary>
    ''' Loads a workbook from a path, passing the sheet name to the library loader; the default
    ''' empty string leaves the choice of sheet to the library. Unlike Прочитать, this does not
    ''' record the path in ИспользуемоеИмяFайла.
    ''' </summary>
    Public Sub New(ПолноеИмяФайла As String, Optional ИмяЛиста As String = "")
        m_Doc = New SLDocument(ПолноеИмяФайла, ИмяЛиста)
    End Sub
    Public Sub New(ВходящаяТаблицаЗначений As ТаблицаЗначений)
        m_Doc = New SLDocument
    End Sub
    ''' <summary>
    ''' Copies another document by saving its whole workbook into a memory stream and loading a new
    ''' SLDocument from those bytes, so later changes to either document do not reach the other.
    ''' </summary>
    Public Sub New(ВходящийТабличныйДокумент As ТабличныйДокумент, Optional ИмяЛиста As String = "")
        Dim tempStream As New System.IO.MemoryStream
        ВходящийТабличныйДокумент.GetSLDocument.SaveAs(tempStream)
        ' Saving leaves the position at the end of the written data; rewinding to 0 lets the
        ' loader read the package from its first byte.
        tempStream.Seek(0, IO.SeekOrigin.Begin)
        m_Doc = New SLDocument(tempStream, ИмяЛиста)
    End Sub
#Region "Свойства"
    ''' <summary>
    ''' Path of the last file read or written by name. The setter turns Nothing into an empty
    ''' string, so the getter never returns Nothing and callers can compare it with an empty string.
    ''' </summary>
    Dim _FileName As String = ""
    <EnglishAlias("UsedFileName")>
    Public Property ИспользуемоеИмяФайла() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _FileName = ""
            Else
                _FileName = value
            End If
        End Set
    End Property
    <EnglishAlias("CurrentWorksheet")>
    Public Property ТекущийЛист() As String
        Get
            Return m_Doc.GetCurrentWorksheetName
        End Get
        Set(ByVal value As String)
            ' Nothing selects the first entry, item 0, of the workbook's sheet list; any other
            ' name is passed to SelectWorksheet as is.
            If value Is Nothing Then
                m_Doc.SelectWorksheet(m_Doc.GetSheetNames.Item(0))
            Else
                m_Doc.SelectWorksheet(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' ToArray copies the library's list on each read, so changing the returned array does not
    ''' rename or reorder sheets.
    ''' </summary>
    <EnglishAlias("WorksheetNames")>
    Public ReadOnly Property ИменаЛистов() As String()
        Get
            Return m_Doc.GetSheetNames.ToArray
        End Get
    End Property
    ''' <summary>
    ''' Held for callers; the setter turns Nothing into an empty string, as for the file name.
    ''' </summary>
    Dim _КодЯзыка As String = ""
    <EnglishAlias("LanguageCode")>
    Public Property КодЯзыка() As String
        Get
            Return _КодЯзыка
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                _КодЯзыка = ""
            Else
                _КодЯзыка = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only kept for ИЗаписатьВПоток: the workbook's XML parts are always written in UTF-8.
    ''' </summary>
    Dim _КодировкаТекста As Object = "UTF-8"
    <EnglishAlias("TextEncoding")>
    Public Property КодировкаТекста() As Object Implements ИЗаписатьВПоток.КодировкаТекста
        Get
            Return _КодировкаТекста
        End Get
        Set(ByVal value As Object)
            _КодировкаТекста = value
        End Set
    End Property
    Dim _ТолькоПросмотр As Boolean
    <EnglishAlias("ReadOnly")>
    Public Property ТолькоПросмотр() As Boolean
        Get
            Return _ТолькоПросмотр
        End Get
        Set(ByVal value As Boolean)
            _ТолькоПросмотр = value
        End Set
    End Property
    ''' <summary>
    ''' Style that SetAutoStyle applies before each value write. Nothing, the initial value, means
    ''' values are written without touching the cell's style. The property is write-only, so the
    ''' style can be replaced or switched off with Nothing but not read back.
    ''' </summary>
    Dim _АвтоСтиль As СтильТабличногоДокумента = Nothing
    <EnglishAlias("AutoStyle")>
    Public WriteOnly Property АвтоСтиль() As СтильТабличногоДокумента
        Set(ByVal value As СтильТабличногоДокумента)
            _АвтоСтиль = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Each of these three counts takes a fresh statistics snapshot of the current worksheet;
    ''' ПолучитьСтатистику returns them together with the bounding row and column indices.
    ''' </summary>
    <EnglishAlias("CellsCount")>
    Public Function КоличествоЯчеек() As Integer
        Return m_Doc.GetWorksheetStatistics.NumberOfCells
    End Function
    <EnglishAlias("RowsCount")>
    Public Function КоличествоСтрок() As Integer
        Return m_Doc.GetWorksheetStatistics.NumberOfRows
    End Function
    <EnglishAlias("ColumnsCount")>
    Public Function КоличествоКолонок() As Integer
        Return m_Doc.GetWorksheetStatistics.NumberOfColumns
    End Function
    ''' <summary>
    ''' Wraps a new library style created by m_Doc; pass it to the style setters or to АвтоСтиль to
    ''' apply it.
    ''' </summary>
    <EnglishAlias("CreateStyle")>
    Public Function СоздатьСтиль() As СтильТабличногоДокумента
        Return New СтильТабличногоДокумента(m_Doc.CreateStyle)
    End Function
    ''' <summary>
    ''' Takes one statistics snapshot and copies each of its seven values into the result, so all
    ''' fields describe the same state of the sheet, unlike three separate count calls.
    ''' </summary>
    <EnglishAlias("GetStatistics")>
    Public Function ПолучитьСтатистику() As СтатистикаЛистаТабличногоДокумента
        Dim SLstat As SLWorksheetStatistics = m_Doc.GetWorksheetStatistics
        Dim СтатистикаЛиста As СтатистикаЛистаТабличногоДокумента
        СтатистикаЛиста.КоличествоЯчеек = SLstat.NumberOfCells
        СтатистикаЛиста.КоличествоСтрок = SLstat.NumberOfRows
        СтатистикаЛиста.КоличествоКолонок = SLstat.NumberOfColumns
        СтатистикаЛиста.ИндексНачСтроки = SLstat.StartRowIndex
        СтатистикаЛиста.ИндексКонСтроки = SLstat.EndRowIndex
        СтатистикаЛиста.ИндексНачКолонки = SLstat.StartColumnIndex
        СтатистикаЛиста.ИндексКонКолонки = SLstat.EndColumnIndex
        Return СтатистикаЛиста
    End Function
    ''' <summary>
    ''' An RC name such as "R2C3" goes to the numeric library overload as row 2, column 3; any other
    ''' text, for example "C2", is handed to the library as an A1 reference. The result is the
    ''' library's success flag.
    ''' </summary>
    <EnglishAlias("SetActiveCell")>
    Public Function УстановитьАктивнуюЯчейку(ИмяЯчейки As String) As Boolean
        Dim result As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        If rc IsNot Nothing Then
            result = m_Doc.SetActiveCell(rc.R, rc.C)
        Else
            result = m_Doc.SetActiveCell(ИмяЯчейки)
        End If
        Return result
    End Function
    <EnglishAlias("SetActiveCell")>
    Public Function УстановитьАктивнуюЯчейку(НомерСтроки As Integer, НомерКолонки As Integer) As Boolean
        Return m_Doc.SetActiveCell(НомерСтроки, НомерКолонки)
    End Function
    ''' <summary>
    ''' These three sheet methods return the library's Boolean result unchanged.
    ''' </summary>
    <EnglishAlias("AddWorksheet")>
    Public Function ДобавитьЛист(ИмяЛиста As String) As Boolean
        Return m_Doc.AddWorksheet(ИмяЛиста)
    End Function
    <EnglishAlias("DeleteWorksheet")>
    Public Function УдалитьЛист(ИмяЛиста As String) As Boolean
        Return m_Doc.DeleteWorksheet(ИмяЛиста)
    End Function
    <EnglishAlias("RenameWorksheet")>
    Public Function ПереименоватьЛист(ИмяЛиста As String, НовоеИмяЛиста As String) As Boolean
        Return m_Doc.RenameWorksheet(ИмяЛиста, НовоеИмяЛиста)
    End Function
    ''' <summary>
    ''' Row and column numbers parsed out of an R&lt;row&gt;C&lt;column&gt; name by GetRC.
    ''' </summary>
    Private Class RC
        Public R As Integer
        Public C As Integer
        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Returns Nothing unless the text, after leading spaces are trimmed, is "R", an integer, a C,
    ''' and another integer; callers read Nothing as "treat the text as an A1 name". Trace for
    ''' "R12C3": InStr finds C at 1-based position 4, Substring(1, 2) gives "12" and Substring(4)
    ''' gives "3", so R = 12 and C = 3.
    ''' </summary>
    Private Function GetRC(Name As String) As RC
        Dim result As RC
        If Name IsNot Nothing Then
            Dim cmp As String = Name.TrimStart
            ' The R test is case-sensitive, so "r2c3" is not parsed and goes to the library as a
            ' name, while the C search uses CompareMethod.Text and matches either c or C, so
            ' "R2c3" is parsed.
            If cmp.Length > 0 AndAlso cmp.Substring(0, 1) = "R" Then
                ' cn is 1-based and 0 when there is no C. Requiring cn > 2 rejects "RC5" and any
                ' name without a C, and leaves at least one character between R and C, so an A1
                ' name such as "R5" (column R) passes through untouched.
                Dim cn As Integer = InStr(1, cmp, "C", CompareMethod.Text)
                If cn > 2 Then
                    result = New RC
                    ' Both numbers must parse: "R3C" fails on the empty column part and "R3X4C1"
                    ' on the row part "3X4", and either failure discards the partly filled RC.
                    If Integer.TryParse(cmp.Substring(1, cn - 2), result.R) AndAlso Integer.TryParse(cmp.Substring(cn), result.C) Then

                    Else
                        result = Nothing
                    End If
                Else
                    result = Nothing
                End If
            Else
                result = Nothing
            End If
        Else
            result = Nothing
        End If
        Return result
    End Function
    ''' <summary>
    ''' Both overloads do nothing while no auto style is set; otherwise they apply it to the
    ''' addressed cell, and the callers then write the value.
    ''' </summary>
    Private Sub SetAutoStyle(nRow As Integer, nCol As Integer)
        If _АвтоСтиль IsNot Nothing Then
            m_Doc.SetCellStyle(nRow, nCol, _АвтоСтиль.GetSLStyle)
        End If
    End Sub
    Private Sub SetAutoStyle(Name As String)
        If _АвтоСтиль IsNot Nothing Then
            m_Doc.SetCellStyle(Name, _АвтоСтиль.GetSLStyle)
        End If
    End Sub
    ''' <summary>
    ''' The RC branch joins the numbers as text, so (2, 3) gives "R2C3"; otherwise the library
    ''' converts to A1 form, giving "C2" for the same cell.
    ''' </summary>
    <EnglishAlias("GetCellReference")>
    Public Function ПолучитьАдресЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Optional ВФорматеRC As Boolean = True) As String
        Dim result As String
        If ВФорматеRC Then
            result = "R" & НомерСтроки.ToString & "C" & НомерКолонки.ToString
        Else
            result = SLConvert.ToCellReference(НомерСтроки, НомерКолонки)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Same two formats for a range: (1, 1, 3, 2) gives "R1C1:R3C2" or "A1:B3". The corners are
    ''' used in the order given.
    ''' </summary>
    <EnglishAlias("GetRangeReference")>
    Public Function ПолучитьАдресОбласти(НомерСтроки1 As Integer, НомерКолонки1 As Integer, НомерСтроки2 As Integer, НомерКолонки2 As Integer, Optional ВФорматеRC As Boolean = True) As String
        Dim result As String
        If ВФорматеRC Then
            result = "R" & НомерСтроки1.ToString & "C" & НомерКолонки1.ToString & ":R" & НомерСтроки2.ToString & "C" & НомерКолонки2.ToString
        Else
            result = SLConvert.ToCellRange(НомерСтроки1, НомерКолонки1, НомерСтроки2, НомерКолонки2)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Accepts either naming style for each corner: ("A1", "R3C2") yields row and column pairs 1,1
    ''' and 3,2, then "R1C1:R3C2" or "A1:B3".
    ''' </summary>
    <EnglishAlias("GetRangeReference")>
    Public Function ПолучитьАдресОбласти(ИмяЯчейки1 As String, ИмяЯчейки2 As String, Optional ВФорматеRC As Boolean = True) As String
        Dim result As String
        Dim rc1 As RC = GetRC(ИмяЯчейки1)
        Dim rc2 As RC = GetRC(ИмяЯчейки2)
        ' GetRC gives Nothing for A1 names, so those are turned into numbers here.
        If rc1 Is Nothing Then rc1 = New RC : SLDocument.WhatIsRowColumnIndex(ИмяЯчейки1, rc1.R, rc1.C)
        If rc2 Is Nothing Then rc2 = New RC : SLDocument.WhatIsRowColumnIndex(ИмяЯчейки2, rc2.R, rc2.C)
        If ВФорматеRC Then
            result = "R" & rc1.R.ToString & "C" & rc1.C.ToString & ":R" & rc2.R.ToString & "C" & rc2.C.ToString
        Else
            result = SLConvert.ToCellRange(rc1.R, rc1.C, rc2.R, rc2.C)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Builds a fresh style holding only the number format code and applies it to the cell,
    ''' addressed as in the value setters; the auto style is not involved.
    ''' </summary>
    <EnglishAlias("SetCellFormat")>
    Public Function УстановитьФорматЯчейки(ИмяЯчейки As String, Значение As String) As Boolean
        Dim style As SLStyle = m_Doc.CreateStyle
        style.FormatCode = Значение
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            result = m_Doc.SetCellStyle(rc.R, rc.C, style)
        Else
            result = m_Doc.SetCellStyle(ИмяЯчейки, style)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Every name-based typed overload follows one pattern: parse an RC name, apply the auto style
    ''' to the cell, then write the value through the matching library overload, choosing the
    ''' numeric or name form of both calls by whether GetRC succeeded. The style is set before the
    ''' value, and the returned flag comes from the value write alone.
    ''' </summary>
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Boolean) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Byte) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As SByte) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Short) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As UShort) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Integer) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As UInteger) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Long) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As ULong) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Single) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Double) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Decimal) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Date) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Text whose first non-space character is "=" is written with an apostrophe in front of the
    ''' unchanged original, so "=1+2" is stored as "'=1+2" and "  =A1" as "'  =A1"; formulas go
    ''' through УстановитьФормулуЯчейки instead. Nothing, empty text and all other text take the
    ''' plain path below.
    ''' </summary>
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As String) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If Значение IsNot Nothing Then
            Dim cmp As String = Значение.TrimStart
            If cmp.Length > 0 Then
                cmp = cmp.Substring(0, 1)
                If cmp = "=" Then
                    If rc IsNot Nothing Then
                        SetAutoStyle(rc.R, rc.C)
                        result = m_Doc.SetCellValue(rc.R, rc.C, "'" & Значение)
                    Else
                        SetAutoStyle(ИмяЯчейки)
                        result = m_Doc.SetCellValue(ИмяЯчейки, "'" & Значение)
                    End If
                    ' Returning here keeps the plain write below from overwriting the
                    ' apostrophe-prefixed value.
                    Return result
                End If
            End If
        End If
        'Пишем как текст:
        If rc IsNot Nothing Then
            SetAutoStyle(rc.R, rc.C)
            result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
        Else
            SetAutoStyle(ИмяЯчейки)
            result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
        End If
        Return result
    End Function
    ''' <summary>
    ''' Goes through the string overload, so the character "=" is stored as "'=" like any text
    ''' starting with "=".
    ''' </summary>
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(ИмяЯчейки As String, Значение As Char) As Boolean
        Return УстановитьЗначениеЯчейки(ИмяЯчейки, CType(Значение, String))
    End Function
    ''' <summary>
    ''' Returns False without touching the cell when no style is given; otherwise applies the
    ''' wrapped library style to the cell addressed by RC or A1 name.
    ''' </summary>
    <EnglishAlias("SetCellStyle")>
    Public Function УстановитьСтильЯчейки(ИмяЯчейки As String, Значение As СтильТабличногоДокумента) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If Значение IsNot Nothing Then
            If rc IsNot Nothing Then
                result = m_Doc.SetCellStyle(rc.R, rc.C, Значение.GetSLStyle)
            Else
                result = m_Doc.SetCellStyle(ИмяЯчейки, Значение.GetSLStyle)
            End If
        Else
            result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Text that already starts with "=" after leading spaces is passed on unchanged; anything else
    ''' gets "=" prepended, so "SUM(A1:A3)" becomes "=SUM(A1:A3)". Nothing returns False, and an
    ''' empty string takes the prepend path and is written as "=". The auto style is not applied to
    ''' formulas.
    ''' </summary>
    <EnglishAlias("SetCellFormula")>
    Public Function УстановитьФормулуЯчейки(ИмяЯчейки As String, Значение As String) As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If Значение IsNot Nothing Then
            Dim cmp As String = Значение.TrimStart
            If cmp.Length > 0 Then
                cmp = cmp.Substring(0, 1)
                If cmp = "=" Then
                    If rc IsNot Nothing Then
                        result = m_Doc.SetCellValue(rc.R, rc.C, Значение)
                    Else
                        result = m_Doc.SetCellValue(ИмяЯчейки, Значение)
                    End If
                    Return result
                End If
            End If
            If rc IsNot Nothing Then
                result = m_Doc.SetCellValue(rc.R, rc.C, "=" & Значение)
            Else
                result = m_Doc.SetCellValue(ИмяЯчейки, "=" & Значение)
            End If
        Else
            result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Returns False for Nothing text; otherwise builds a library comment, sets its author only
    ''' when a non-empty one is given so the library default stays otherwise, and inserts it at the
    ''' cell addressed by RC or A1 name.
    ''' </summary>
    <EnglishAlias("SetCellComment")>
    Public Function УстановитьКомментарийЯчейки(ИмяЯчейки As String, Значение As String, Optional АвторКомментария As String = "") As Boolean
        Dim rc As RC = GetRC(ИмяЯчейки)
        Dim result As Boolean
        If Значение IsNot Nothing Then
            Dim comment As SLComment = m_Doc.CreateComment
            comment.SetText(Значение)
            If АвторКомментария IsNot Nothing AndAlso АвторКомментария <> "" Then
                comment.Author = АвторКомментария
            End If
            If rc IsNot Nothing Then
                result = m_Doc.InsertComment(rc.R, rc.C, comment)
            Else
                result = m_Doc.InsertComment(ИмяЯчейки, comment)
            End If
        Else
            result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Numeric counterpart of the name-based format setter: a fresh style with only the format
    ''' code.
    ''' </summary>
    <EnglishAlias("SetCellFormat")>
    Public Function УстановитьФорматЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As String) As Boolean
        Dim style As SLStyle = m_Doc.CreateStyle
        style.FormatCode = Значение
        Return m_Doc.SetCellStyle(НомерСтроки, НомерКолонки, style)
    End Function
    ''' <summary>
    ''' The numeric overloads skip name parsing: apply the auto style if one is set, then write with
    ''' the library's matching SetCellValue and return its flag.
    ''' </summary>
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Boolean) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Byte) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As SByte) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Short) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As UShort) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Integer) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As UInteger) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Long) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As ULong) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Single) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Double) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Decimal) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Date) As Boolean
        SetAutoStyle(НомерСтроки, НомерКолонки)
        Return m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
    End Function
    ''' <summary>
    ''' Same apostrophe rule as the name-based string setter, keeping such text apart from the "="
    ''' text that the formula setters pass to the same library call.
    ''' </summary>
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As String) As Boolean
        Dim result As Boolean
        If Значение IsNot Nothing Then
            Dim cmp As String = Значение.TrimStart
            If cmp.Length > 0 Then
                cmp = cmp.Substring(0, 1)
                If cmp = "=" Then
                    SetAutoStyle(НомерСтроки, НомерКолонки)
                    result = m_Doc.SetCellValue(НомерСтроки, НомерКолонки, "'" & Значение)
                    Return result
                End If
            End If
        End If
        'Пишем как текст:
        SetAutoStyle(НомерСтроки, НомерКолонки)
        result = m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
        Return result
    End Function
    <EnglishAlias("SetCellStyle")>
    Public Function УстановитьСтильЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As СтильТабличногоДокумента) As Boolean
        Return m_Doc.SetCellStyle(НомерСтроки, НомерКолонки, Значение.GetSLStyle)
    End Function
    <EnglishAlias("SetCellValue")>
    Public Function УстановитьЗначениеЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As Char) As Boolean
        Return УстановитьЗначениеЯчейки(НомерСтроки, НомерКолонки, CType(Значение, String))
    End Function
    ''' <summary>
    ''' Numeric version of the formula rule: text already starting with "=" is passed unchanged,
    ''' anything else is prefixed with "=", and Nothing returns False.
    ''' </summary>
    <EnglishAlias("SetCellFormula")>
    Public Function УстановитьФормулуЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As String) As Boolean
        Dim result As Boolean
        If Значение IsNot Nothing Then
            Dim cmp As String = Значение.TrimStart
            If cmp.Length > 0 Then
                cmp = cmp.Substring(0, 1)
                If cmp = "=" Then
                    result = m_Doc.SetCellValue(НомерСтроки, НомерКолонки, Значение)
                    Return result
                End If
            End If
            result = m_Doc.SetCellValue(НомерСтроки, НомерКолонки, "=" & Значение)
        Else
            result = False
        End If
        Return result
    End Function
    ''' <summary>
    ''' Numeric version of the comment setter, with the same Nothing and empty-author handling.
    ''' </summary>
    <EnglishAlias("SetCellComment")>
    Public Function УстановитьКомментарийЯчейки(НомерСтроки As Integer, НомерКолонки As Integer, Значение As String, Optional АвторКомментария As String = "") As Boolean
        Dim result As Boolean
        If Значение IsNot Nothing Then
            Dim comment As SLComment = m_Doc.CreateComment
            comment.SetText(Значение)
            If АвторКомментария IsNot Nothing AndAlso АвторКомментария <> "" Then
                comment.Author = АвторКомментария
            End If
            result = m_Doc.InsertComment(НомерСтроки, НомерКолонки, comment)
        Else
            result = False
        End If
        Return result
    End Function
    <EnglishAlias("Put")>
    Public Sub Вывести(Таблица As ТабличныйДокумент, Optional Уровень As Integer = -1, Optional ИмяГруппы As String = "", Optional Открыта As Boolean = True)
    End Sub
    ''' <summary>
    ''' Saves the whole workbook to the path and only then records it as the used file name, so a
    ''' save that throws leaves the previous name in place.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Sub Записать(ПолноеИмяФайла As String, Optional ТипФайлаТаблицы As String = Nothing)
        m_Doc.SaveAs(ПолноеИмяФайла)
        ИспользуемоеИмяФайла = ПолноеИмяФайла
    End Sub
    ''' <summary>
    ''' Saves to the caller's stream and clears the used file name, since no path is involved.
    ''' </summary>
    <EnglishAlias("Write")>
    Public Sub Записать(Поток As System.IO.Stream)
        m_Doc.SaveAs(Поток)
        ИспользуемоеИмяФайла = ""
    End Sub
    ''' <summary>
    ''' Counts worksheets, not printed pages: the number of names in the workbook's sheet list.
    ''' </summary>
    <EnglishAlias("PageCount")>
    Public Function КоличествоСтраниц() As Integer
        Return m_Doc.GetSheetNames.Count
    End Function
    ''' <summary>
    ''' Without arguments the library clears cell contents across the current worksheet; the
    ''' overloads below limit this to a range given by two corners.
    ''' </summary>
    <EnglishAlias("Clear")>
    Public Sub Очистить()
        m_Doc.ClearCellContent()
    End Sub
    ''' <summary>
    ''' These corner names go straight to the library and are not parsed by GetRC, so here they must
    ''' be A1 references.
    ''' </summary>
    <EnglishAlias("Clear")>
    Public Sub Очистить(ИмяЯчейки1 As String, ИмяЯчейки2 As String)
        m_Doc.ClearCellContent(ИмяЯчейки1, ИмяЯчейки2)
    End Sub
    <EnglishAlias("Clear")>
    Public Sub Очистить(НомерСтроки1 As Integer, НомерКолонки1 As Integer, НомерСтроки2 As Integer, НомерКолонки2 As Integer)
        m_Doc.ClearCellContent(НомерСтроки1, НомерКолонки1, НомерСтроки2, НомерКолонки2)
    End Sub
    <EnglishAlias("Show")>
    Public Sub Показать(Optional Заголовок As String = Nothing, Optional ПолноеИмяФайла As String = Nothing, Optional Активизация As Boolean = False)
        ИспользуемоеИмяФайла = ПолноеИмяФайла
    End Sub
    <EnglishAlias("Area")>
    Public Function Область(ИмяОбласти As String) As ТекстовыйДокумент
        Return Nothing
    End Function
    <EnglishAlias("Read")>
    Public Sub Прочитать(ПолноеИмяФайла As String, Optional ИмяЛиста As String = "", Optional СпособЧтенияЗначений As Object = Nothing)
        ' Replaces the whole document and releases the old one. The file name is recorded only
        ' after the load succeeds.
        ЗаменитьДокумент(New SLDocument(ПолноеИмяФайла, ИмяЛиста))
        ИспользуемоеИмяФайла = ПолноеИмяФайла
    End Sub
    <EnglishAlias("Read")>
    Public Sub Прочитать(Поток As System.IO.Stream, Optional ИмяЛиста As String = "", Optional СпособЧтенияЗначений As Object = Nothing)
        ' Replaces the whole document and releases the old one. The recorded file name is cleared
        ' because a stream has no name.
        ЗаменитьДокумент(New SLDocument(Поток, ИмяЛиста))
        ИспользуемоеИмяФайла = ""
    End Sub
    <EnglishAlias("ReadFromStream")>
    Public Sub ПрочитатьИзПотока(Поток As System.IO.Stream, Optional ЗакрыватьПоток As Boolean = True) Implements ИПрочитатьИзПотока.ПрочитатьИзПотока
        ' The stream is closed only after the document has been built from it. Pass False to keep
        ' using the stream afterwards. The old document is released.
        ЗаменитьДокумент(New SLDocument(Поток, ""))
        If ЗакрыватьПоток Then Поток.Close()
    End Sub
    ''' <summary>
    ''' Closes the stream after saving when asked; when it stays open it is flushed so buffered
    ''' bytes reach the underlying store before the caller goes on using it.
    ''' </summary>
    <EnglishAlias("WriteToStream")>
    Public Sub ЗаписатьВПоток(Поток As System.IO.Stream, Optional ЗакрыватьПоток As Boolean = True) Implements ИЗаписатьВПоток.ЗаписатьВПоток
        m_Doc.SaveAs(Поток)
        If ЗакрыватьПоток Then
            Поток.Close()
        Else
            Поток.Flush()
        End If
    End Sub
    ''' <summary>
    ''' Saves into a new in-memory stream and rewinds it to 0, so the caller can read the workbook
    ''' package from its start without seeking first. The returned stream belongs to the caller.
    ''' </summary>
    <EnglishAlias("WriteToMemoryStream")>
    Public Function ЗаписатьВПотокВПамяти() As ПотокВПамяти Implements ИЗаписатьВПоток.ЗаписатьВПотокВПамяти
        Dim st As New ПотокВПамяти
        m_Doc.SaveAs(st)
        st.Seek(0, IO.SeekOrigin.Begin)
        Return st
    End Function
    ''' <summary>
    ''' Puts a newly read document in place of the current one and releases the old one.
    ''' </summary>
    Private Sub ЗаменитьДокумент(Документ As SLDocument)
        ' The new SLDocument is built by the caller before this runs, so a load that throws never
        ' reaches the swap and the current document stays usable.
        Dim old = m_Doc
        m_Doc = Документ
        old.Dispose()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases the current inner document; each read has already released the one it
        ' replaced.
        m_Doc.Dispose()
    End Sub
    ''' <summary>
    ''' Another name for Dispose; afterwards m_Doc is disposed and the document cannot be used for
    ''' further work.
    ''' </summary>
    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        Dispose()
    End Sub
#End Region
End Class

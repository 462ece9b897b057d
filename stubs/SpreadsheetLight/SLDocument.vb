' Stand-in for SpreadsheetLight's SLDocument: a workbook kept in memory, read from and written to .xlsx through DocumentFormat.OpenXml.

Namespace SpreadsheetLight

    Public Class SLDocument
        Implements IDisposable

        Private Class SLCell
            ' "n" number, "b" boolean, "s" text, "f" formula; Nothing when the cell holds only a style or a comment.
            Public Kind As String
            Public Text As String
            Public Style As SLStyle
            Public Comment As SLComment
        End Class

        Private Class SLSheet
            Public Name As String
            Public ActiveCell As String = "A1"
            ' Key: row << 14 Or (column - 1), so the order is by row, then by column.
            Public ReadOnly Cells As New SortedDictionary(Of Long, SLCell)
        End Class

        Private ReadOnly m_Sheets As New List(Of SLSheet)
        Private m_Current As SLSheet

        Public Sub New()
            AddWorksheet("Sheet1")
        End Sub

        Public Sub New(FileName As String, SheetName As String)
            Using fs As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
                Load(fs, SheetName)
            End Using
        End Sub

        Public Sub New(Source As Stream, SheetName As String)
            Load(Source, SheetName)
        End Sub

#Region "Cells"
        Friend Shared Function ParseRef(Ref As String, ByRef Row As Integer, ByRef Col As Integer) As Boolean
            Dim m = Text.RegularExpressions.Regex.Match(If(Ref, "").Trim, "^\$?([A-Za-z]{1,3})\$?([0-9]{1,7})$")
            If Not m.Success Then Return False
            Col = 0
            For Each ch In m.Groups(1).Value.ToUpperInvariant
                Col = Col * 26 + AscW(ch) - 64
            Next
            Row = Integer.Parse(m.Groups(2).Value)
            Return Valid(Row, Col)
        End Function

        Public Shared Function WhatIsRowColumnIndex(CellReference As String, ByRef RowIndex As Integer, ByRef ColumnIndex As Integer) As Boolean
            Return ParseRef(CellReference, RowIndex, ColumnIndex)
        End Function

        Private Shared Function Valid(Row As Integer, Col As Integer) As Boolean
            Return Row >= 1 AndAlso Row <= 1048576 AndAlso Col >= 1 AndAlso Col <= 16384
        End Function

        Private Function GetCell(Row As Integer, Col As Integer) As SLCell
            Dim key = (CLng(Row) << 14) Or (Col - 1)
            Dim c As SLCell = Nothing
            If Not m_Current.Cells.TryGetValue(key, c) Then
                c = New SLCell
                m_Current.Cells(key) = c
            End If
            Return c
        End Function

        Private Function Put(Row As Integer, Col As Integer, Kind As String, Text As String) As Boolean
            If Not Valid(Row, Col) Then Return False
            Dim c = GetCell(Row, Col)
            c.Kind = Kind
            c.Text = Text
            Return True
        End Function

        Private Function PutNumber(Row As Integer, Col As Integer, Data As IFormattable) As Boolean
            Dim fmt As String = If(TypeOf Data Is Double OrElse TypeOf Data Is Single, "R", Nothing)
            Return Put(Row, Col, "n", Data.ToString(fmt, CultureInfo.InvariantCulture))
        End Function

        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Boolean) As Boolean
            Return Put(Row, Col, "b", If(Data, "1", "0"))
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Byte) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As SByte) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Short) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As UShort) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Integer) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As UInteger) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Long) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As ULong) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Single) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Double) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Decimal) As Boolean
            Return PutNumber(Row, Col, Data)
        End Function
        ''' <summary>Stored as an OLE Automation date number; a cell without a style gets a date format.</summary>
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As Date) As Boolean
            If Not PutNumber(Row, Col, Data.ToOADate) Then Return False
            Dim c = GetCell(Row, Col)
            If c.Style Is Nothing Then c.Style = New SLStyle With {.FormatCode = "dd.mm.yyyy hh:mm:ss"}
            Return True
        End Function
        ''' <summary>Text starting with "=" (after spaces) is a formula; a leading "'" stores the rest as text.</summary>
        Public Function SetCellValue(Row As Integer, Col As Integer, Data As String) As Boolean
            Data = If(Data, "")
            If Data.TrimStart.StartsWith("=") Then Return Put(Row, Col, "f", Data.TrimStart.Substring(1))
            If Data.StartsWith("'") Then Return Put(Row, Col, "s", Data.Substring(1))
            Return Put(Row, Col, "s", Data)
        End Function

        Public Function SetCellValue(Ref As String, Data As Boolean) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Byte) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As SByte) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Short) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As UShort) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Integer) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As UInteger) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Long) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As ULong) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Single) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Double) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Decimal) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As Date) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function
        Public Function SetCellValue(Ref As String, Data As String) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellValue(r, c, Data)
        End Function

        Public Function CreateStyle() As SLStyle
            Return New SLStyle
        End Function

        ''' <summary>The cell keeps a copy, so later changes to Style do not reach it.</summary>
        Public Function SetCellStyle(Row As Integer, Col As Integer, Style As SLStyle) As Boolean
            If Not Valid(Row, Col) Then Return False
            GetCell(Row, Col).Style = New SLStyle With {.FormatCode = Style.FormatCode}
            Return True
        End Function
        Public Function SetCellStyle(Ref As String, Style As SLStyle) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetCellStyle(r, c, Style)
        End Function

        Public Function CreateComment() As SLComment
            Return New SLComment
        End Function
        Public Function InsertComment(Row As Integer, Col As Integer, Comment As SLComment) As Boolean
            If Not Valid(Row, Col) Then Return False
            GetCell(Row, Col).Comment = Comment
            Return True
        End Function
        Public Function InsertComment(Ref As String, Comment As SLComment) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso InsertComment(r, c, Comment)
        End Function

        Public Function SetActiveCell(Row As Integer, Col As Integer) As Boolean
            If Not Valid(Row, Col) Then Return False
            m_Current.ActiveCell = SLConvert.ToCellReference(Row, Col)
            Return True
        End Function
        Public Function SetActiveCell(Ref As String) As Boolean
            Dim r, c As Integer : Return ParseRef(Ref, r, c) AndAlso SetActiveCell(r, c)
        End Function

        ''' <summary>Clears values and formulas of the current worksheet; styles and comments stay.</summary>
        Public Sub ClearCellContent()
            ClearCellContent(1, 1, 1048576, 16384)
        End Sub
        Public Sub ClearCellContent(Ref1 As String, Ref2 As String)
            Dim r1, c1, r2, c2 As Integer
            If ParseRef(Ref1, r1, c1) AndAlso ParseRef(Ref2, r2, c2) Then ClearCellContent(r1, c1, r2, c2)
        End Sub
        Public Sub ClearCellContent(Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer)
            For Each kv In m_Current.Cells
                Dim r = CInt(kv.Key >> 14), c = CInt(kv.Key And 16383) + 1
                If r >= System.Math.Min(Row1, Row2) AndAlso r <= System.Math.Max(Row1, Row2) AndAlso c >= System.Math.Min(Col1, Col2) AndAlso c <= System.Math.Max(Col1, Col2) Then
                    kv.Value.Kind = Nothing
                    kv.Value.Text = Nothing
                End If
            Next
        End Sub

        ''' <summary>Counts the cells of the current worksheet that hold a value or a formula; all zero for an empty sheet.</summary>
        Public Function GetWorksheetStatistics() As SLWorksheetStatistics
            Dim st As New SLWorksheetStatistics
            For Each kv In m_Current.Cells
                If kv.Value.Kind Is Nothing Then Continue For
                Dim r = CInt(kv.Key >> 14), c = CInt(kv.Key And 16383) + 1
                If st.NumberOfCells = 0 Then
                    st.StartRowIndex = r : st.EndRowIndex = r : st.StartColumnIndex = c : st.EndColumnIndex = c
                End If
                st.StartRowIndex = System.Math.Min(st.StartRowIndex, r) : st.EndRowIndex = System.Math.Max(st.EndRowIndex, r)
                st.StartColumnIndex = System.Math.Min(st.StartColumnIndex, c) : st.EndColumnIndex = System.Math.Max(st.EndColumnIndex, c)
                st.NumberOfCells += 1
            Next
            If st.NumberOfCells > 0 Then
                st.NumberOfRows = st.EndRowIndex - st.StartRowIndex + 1
                st.NumberOfColumns = st.EndColumnIndex - st.StartColumnIndex + 1
            End If
            Return st
        End Function
#End Region

#Region "Worksheets"
        Private Function Find(Name As String) As SLSheet
            Return m_Sheets.Find(Function(s) String.Equals(s.Name, Name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetCurrentWorksheetName() As String
            Return m_Current.Name
        End Function

        Public Function GetSheetNames() As List(Of String)
            Return m_Sheets.ConvertAll(Function(s) s.Name)
        End Function

        Public Function SelectWorksheet(Name As String) As Boolean
            Dim s = Find(Name)
            If s Is Nothing Then Return False
            m_Current = s
            Return True
        End Function

        ''' <summary>Adds the sheet and makes it current; False if the name is empty or taken.</summary>
        Public Function AddWorksheet(Name As String) As Boolean
            If String.IsNullOrEmpty(Name) OrElse Find(Name) IsNot Nothing Then Return False
            m_Current = New SLSheet With {.Name = Name}
            m_Sheets.Add(m_Current)
            Return True
        End Function

        ''' <summary>False for an unknown sheet and for the current one (so the last sheet stays).</summary>
        Public Function DeleteWorksheet(Name As String) As Boolean
            Dim s = Find(Name)
            If s Is Nothing OrElse s Is m_Current Then Return False
            Return m_Sheets.Remove(s)
        End Function

        Public Function RenameWorksheet(Name As String, NewName As String) As Boolean
            Dim s = Find(Name), other = Find(NewName)
            If s Is Nothing OrElse String.IsNullOrEmpty(NewName) OrElse (other IsNot Nothing AndAlso other IsNot s) Then Return False
            s.Name = NewName
            Return True
        End Function
#End Region

#Region "Files"
        ''' <summary>Reads every sheet from the stream's current position; an empty or unknown SheetName selects the first sheet.</summary>
        Private Sub Load(Source As Stream, SheetName As String)
            Dim ms As New MemoryStream
            Source.CopyTo(ms)
            Dim builtin = "General|0|0.00|#,##0|#,##0.00|||||0%|0.00%|0.00E+00|# ?/?|# ??/??|mm-dd-yy|d-mmm-yy|d-mmm|mmm-yy|h:mm AM/PM|h:mm:ss AM/PM|h:mm|h:mm:ss|m/d/yy h:mm".Split("|"c)
            Using pkg = SpreadsheetDocument.Open(ms, False)
                Dim wb = pkg.WorkbookPart
                Dim strings As New List(Of String)
                If wb.SharedStringTablePart IsNot Nothing Then
                    For Each si In wb.SharedStringTablePart.SharedStringTable.Elements(Of X.SharedStringItem)
                        strings.Add(si.InnerText)
                    Next
                End If
                Dim xfs As New List(Of UInteger), codes As New Dictionary(Of UInteger, String)
                Dim ss = wb.WorkbookStylesPart?.Stylesheet
                If ss IsNot Nothing Then
                    If ss.CellFormats IsNot Nothing Then
                        For Each xf In ss.CellFormats.Elements(Of X.CellFormat)
                            xfs.Add(If(xf.NumberFormatId?.Value, 0UI))
                        Next
                    End If
                    If ss.NumberingFormats IsNot Nothing Then
                        For Each nf In ss.NumberingFormats.Elements(Of X.NumberingFormat)
                            codes(nf.NumberFormatId.Value) = nf.FormatCode.Value
                        Next
                    End If
                End If
                For Each sh In wb.Workbook.Sheets.Elements(Of X.Sheet)
                    Dim wsp = CType(wb.GetPartById(sh.Id.Value), WorksheetPart)
                    m_Current = New SLSheet With {.Name = sh.Name.Value}
                    m_Sheets.Add(m_Current)
                    For Each xc In wsp.Worksheet.Descendants(Of X.Cell)
                        Dim r, c As Integer
                        If Not ParseRef(xc.CellReference?.Value, r, c) Then Continue For
                        Dim cell = GetCell(r, c)
                        Dim v = xc.CellValue?.Text
                        Select Case If(xc.CellFormula IsNot Nothing, "f", If(xc.DataType Is Nothing, "n", xc.DataType.InnerText))
                            Case "f" : cell.Kind = "f" : v = xc.CellFormula.Text
                            Case "s" : cell.Kind = "s" : v = strings(Integer.Parse(v))
                            Case "inlineStr" : cell.Kind = "s" : v = xc.InlineString?.InnerText
                            Case "str", "e", "d" : cell.Kind = "s"
                            Case Else : cell.Kind = If(v Is Nothing, Nothing, If(xc.DataType Is Nothing, "n", "b"))
                        End Select
                        cell.Text = v
                        Dim id As UInteger = If(xc.StyleIndex Is Nothing OrElse xc.StyleIndex.Value >= xfs.Count, 0UI, xfs(CInt(xc.StyleIndex.Value)))
                        If id <> 0 Then
                            Dim code As String = Nothing
                            If Not codes.TryGetValue(id, code) Then code = If(id < builtin.Length AndAlso builtin(id) <> "", builtin(id), "General")
                            cell.Style = New SLStyle With {.FormatCode = code}
                        End If
                    Next
                    Dim sel = wsp.Worksheet.Descendants(Of X.Selection).FirstOrDefault
                    If sel?.ActiveCell IsNot Nothing Then m_Current.ActiveCell = sel.ActiveCell.Value
                    Dim cmts = wsp.WorksheetCommentsPart?.Comments
                    If cmts IsNot Nothing Then
                        Dim authors = cmts.Authors.Elements(Of X.Author).Select(Function(a) a.Text).ToList
                        For Each cm In cmts.CommentList.Elements(Of X.Comment)
                            Dim r, c As Integer
                            If ParseRef(cm.Reference.Value, r, c) Then
                                GetCell(r, c).Comment = New SLComment With {.Author = authors(CInt(cm.AuthorId.Value)), .Text = cm.CommentText.InnerText}
                            End If
                        Next
                    End If
                Next
            End Using
            m_Current = If(Find(SheetName), m_Sheets(0))
        End Sub

        Public Sub SaveAs(FileName As String)
            Using fs As New FileStream(FileName, FileMode.Create)
                SaveAs(fs)
            End Using
        End Sub

        ''' <summary>Writes the workbook at the stream's position and leaves the position after it.</summary>
        Public Sub SaveAs(Target As Stream)
            Using ms As New MemoryStream
                Using pkg = SpreadsheetDocument.Create(ms, SpreadsheetDocumentType.Workbook)
                    Write(pkg)
                End Using
                ms.WriteTo(Target)
            End Using
        End Sub

        Private Sub Write(pkg As SpreadsheetDocument)
            Dim wb = pkg.AddWorkbookPart()
            Dim sheets As New X.Sheets
            wb.Workbook = New X.Workbook(sheets, New X.CalculationProperties With {.FullCalculationOnLoad = True})
            ' Style index i + 1 applies formats(i); index 0 is the default style.
            Dim formats As New List(Of String)
            For n = 0 To m_Sheets.Count - 1
                Dim sh = m_Sheets(n)
                Dim wsp = wb.AddNewPart(Of WorksheetPart)()
                Dim data As New X.SheetData, row As X.Row = Nothing
                Dim authors As New List(Of String), comments As New X.CommentList
                Dim vml As New Text.StringBuilder("<xml xmlns:v=""urn:schemas-microsoft-com:vml"" xmlns:o=""urn:schemas-microsoft-com:office:office"" xmlns:x=""urn:schemas-microsoft-com:office:excel""><v:shapetype id=""_x0000_t202"" coordsize=""21600,21600"" o:spt=""202"" path=""m,l,21600r21600,l21600,xe""><v:stroke joinstyle=""miter""/><v:path gradientshapeok=""t"" o:connecttype=""rect""/></v:shapetype>")
                For Each kv In sh.Cells
                    Dim r = CInt(kv.Key >> 14), col = CInt(kv.Key And 16383) + 1, c = kv.Value
                    If c.Kind Is Nothing AndAlso c.Style Is Nothing AndAlso c.Comment Is Nothing Then Continue For
                    Dim ref = SLConvert.ToCellReference(r, col)
                    If row Is Nothing OrElse row.RowIndex.Value <> CUInt(r) Then row = data.AppendChild(New X.Row With {.RowIndex = CUInt(r)})
                    Dim xc = row.AppendChild(New X.Cell With {.CellReference = ref})
                    If c.Style IsNot Nothing Then
                        Dim i = formats.IndexOf(If(c.Style.FormatCode, "General"))
                        If i < 0 Then
                            formats.Add(If(c.Style.FormatCode, "General"))
                            i = formats.Count - 1
                        End If
                        xc.StyleIndex = CUInt(i + 1)
                    End If
                    Select Case c.Kind
                        Case "n" : xc.CellValue = New X.CellValue(c.Text)
                        Case "b" : xc.DataType = X.CellValues.Boolean : xc.CellValue = New X.CellValue(c.Text)
                        ' Text cells are written as inline strings here, while SpreadsheetLight
                        ' stores text in the workbook's shared string table. Files saved by this
                        ' stub therefore hold no shared string part.
                        Case "s" : xc.DataType = X.CellValues.InlineString : xc.InlineString = New X.InlineString(New X.Text(c.Text) With {.Space = SpaceProcessingModeValues.Preserve})
                        Case "f" : xc.CellFormula = New X.CellFormula(c.Text)
                    End Select
                    If c.Comment IsNot Nothing Then
                        If Not authors.Contains(c.Comment.Author) Then authors.Add(c.Comment.Author)
                        comments.Append(New X.Comment(New X.CommentText(New X.Text(c.Comment.Text) With {.Space = SpaceProcessingModeValues.Preserve})) With {.Reference = ref, .AuthorId = CUInt(authors.IndexOf(c.Comment.Author))})
                        vml.AppendFormat("<v:shape type=""#_x0000_t202"" style=""position:absolute;width:108pt;height:60pt;visibility:hidden"" fillcolor=""#ffffe1""><x:ClientData ObjectType=""Note""><x:Anchor>{0}, 15, {1}, 2, {2}, 15, {3}, 16</x:Anchor><x:Row>{1}</x:Row><x:Column>{4}</x:Column></x:ClientData></v:shape>", col, r - 1, col + 2, r + 3, col - 1)
                    End If
                Next
                Dim view As New X.SheetView(New X.Selection With {.ActiveCell = sh.ActiveCell, .SequenceOfReferences = New ListValue(Of StringValue) With {.InnerText = sh.ActiveCell}}) With {.WorkbookViewId = 0UI}
                wsp.Worksheet = New X.Worksheet(New X.SheetViews(view), data)
                If comments.HasChildren Then
                    Dim cp = wsp.AddNewPart(Of WorksheetCommentsPart)()
                    cp.Comments = New X.Comments(New X.Authors(authors.Select(Function(a) New X.Author(a))), comments)
                    Dim vp = wsp.AddNewPart(Of VmlDrawingPart)()
                    Using w As New StreamWriter(vp.GetStream(FileMode.Create))
                        w.Write(vml.Append("</xml>").ToString)
                    End Using
                    wsp.Worksheet.Append(New X.LegacyDrawing With {.Id = wsp.GetIdOfPart(vp)})
                End If
                sheets.Append(New X.Sheet With {.Name = sh.Name, .SheetId = CUInt(n + 1), .Id = wb.GetIdOfPart(wsp)})
            Next
            Dim numFmts As New X.NumberingFormats
            Dim xfs As New X.CellFormats(New X.CellFormat With {.NumberFormatId = 0UI})
            For i = 0 To formats.Count - 1
                Dim id = If(formats(i) = "General", 0UI, CUInt(164 + i))
                If id <> 0 Then numFmts.Append(New X.NumberingFormat With {.NumberFormatId = id, .FormatCode = formats(i)})
                xfs.Append(New X.CellFormat With {.NumberFormatId = id, .ApplyNumberFormat = True})
            Next
            Dim ss As New X.Stylesheet
            If numFmts.HasChildren Then ss.Append(numFmts)
            ss.Append(New X.Fonts(New X.Font), New X.Fills(New X.Fill(New X.PatternFill With {.PatternType = X.PatternValues.None}), New X.Fill(New X.PatternFill With {.PatternType = X.PatternValues.Gray125})),
                      New X.Borders(New X.Border), New X.CellStyleFormats(New X.CellFormat), xfs)
            wb.AddNewPart(Of WorkbookStylesPart)().Stylesheet = ss
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Sheets.Clear()
        End Sub
#End Region
    End Class

    Public Class SLStyle
        ''' <summary>
        ''' This stub's style keeps only a number format code. SpreadsheetLight's SLStyle also
        ''' carries font, fill, border, alignment and protection settings, which have no counterpart
        ''' here and never reach the saved file.
        ''' </summary>
        Public Property FormatCode As String = "General"
    End Class

    Public Class SLComment
        Friend Text As String = ""
        Public Property Author As String = ""
        Public Sub SetText(Text As String)
            Me.Text = Text
        End Sub
    End Class

    Public Class SLWorksheetStatistics
        Public Property NumberOfCells As Integer
        Public Property NumberOfRows As Integer
        Public Property NumberOfColumns As Integer
        Public Property StartRowIndex As Integer
        Public Property EndRowIndex As Integer
        Public Property StartColumnIndex As Integer
        Public Property EndColumnIndex As Integer
    End Class

    Public NotInheritable Class SLConvert
        Public Shared Function ToCellReference(Row As Integer, Col As Integer) As String
            Dim s = ""
            Do While Col > 0
                s = ChrW(65 + (Col - 1) Mod 26) & s
                Col = (Col - 1) \ 26
            Loop
            Return s & Row.ToString
        End Function
        Public Shared Function ToCellRange(Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer) As String
            Return ToCellReference(Row1, Col1) & ":" & ToCellReference(Row2, Col2)
        End Function
    End Class

End Namespace

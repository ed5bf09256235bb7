' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' the .xlsx files behind Workbooks.Open and Workbook.SaveAs. ClosedXML reads and writes sheets
' and values; DocumentFormat.OpenXml (which comes with ClosedXML) reads the drawings' shapes and
' reads/writes the header/footer text as it is, Excel's codes (&"font,style", &P, &N, &F, &A, &G)
' included.

Imports System.IO
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports A = DocumentFormat.OpenXml.Drawing
Imports S = DocumentFormat.OpenXml.Spreadsheet
Imports Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet

Namespace Microsoft.Office.Interop.Excel

    Friend Module XlsxFile

        Private Const EmuPerPoint As Double = 12700

        ' Fills the new book from the file: sheets in order, values, page setup, shapes.
        Friend Sub Load(filename As String, book As Workbook)
            Dim bytes As Byte()
            ' A FileStream (MONO_IOMAP maps "\" paths), shared so a file open elsewhere can be read.
            Using stream As New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                Dim memory As New MemoryStream()
                stream.CopyTo(memory)
                bytes = memory.ToArray()
            End Using

            Using xl As New XLWorkbook(New MemoryStream(bytes))
                For Each ws In xl.Worksheets.OrderBy(Function(w) w.Position)
                    Dim sheet As New Worksheet(book, ws.Name)
                    For Each cell In ws.CellsUsed(XLCellsUsedOptions.Contents)
                        Dim value = CellValue(cell)
                        If value IsNot Nothing Then sheet.Values(Worksheet.Key(cell.Address.RowNumber, cell.Address.ColumnNumber)) = value
                    Next
                    book.AddSheetAt(sheet, book.SheetList.Count)
                Next
            End Using

            Using doc = SpreadsheetDocument.Open(New MemoryStream(bytes), False)
                Dim part = doc.WorkbookPart
                For Each entry In part.Workbook.Sheets.Elements(Of S.Sheet)()
                    Dim sheet = book.FindSheet(entry.Name.Value)
                    Dim wsPart = TryCast(part.GetPartById(entry.Id.Value), WorksheetPart)
                    If sheet Is Nothing OrElse wsPart Is Nothing Then Continue For
                    ReadPageSetup(wsPart, sheet.PageSetup)
                    ReadShapes(wsPart, sheet)
                Next
            End Using
        End Sub

        Private Function CellValue(cell As IXLCell) As Object
            ' Formula cells come back as their formula text starting with "=", not as a computed
            ' result; Excel's Range.Value gives the calculated value and keeps the formula in
            ' Range.Formula.
            If cell.HasFormula Then
                Dim formula = cell.FormulaA1
                Return If(formula.StartsWith("="), formula, "=" & formula)
            End If
            Dim v = cell.Value
            Select Case v.Type
                Case XLDataType.Boolean : Return v.GetBoolean()
                Case XLDataType.Number : Return v.GetNumber()
                Case XLDataType.Text : Return If(v.GetText().Length = 0, Nothing, v.GetText())
                Case XLDataType.DateTime : Return v.GetDateTime()
                Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
                ' An error cell is read as text through v.ToString(), whereas Excel's Range.Value
                ' gives an Integer error code.
                Case XLDataType.Error : Return v.ToString()
                Case Else : Return Nothing
            End Select
        End Function

        Private Sub ReadPageSetup(wsPart As WorksheetPart, setup As PageSetup)
            Dim ws = wsPart.Worksheet
            Dim hf = ws.GetFirstChild(Of S.HeaderFooter)()
            If hf IsNot Nothing Then
                ' Only the odd-page header and footer are read; even-page and first-page texts,
                ' which Excel keeps apart, are left out of the model.
                Dim header = SplitSections(If(hf.OddHeader?.Text, ""))
                Dim footer = SplitSections(If(hf.OddFooter?.Text, ""))
                For i = 0 To 2
                    setup.SetText(i, header(i))
                    setup.SetText(3 + i, footer(i))
                Next
            End If
            Dim m = ws.GetFirstChild(Of S.PageMargins)()
            If m IsNot Nothing Then
                Dim inches = {m.Header, m.Top, m.Footer, m.Bottom, m.Left, m.Right}
                For i = 0 To 5
                    If inches(i) IsNot Nothing Then setup.SetMargin(i, System.Math.Round(inches(i).Value * 72, 4))
                Next
            End If
            Dim ps = ws.GetFirstChild(Of S.PageSetup)()
            If ps IsNot Nothing Then
                If ps.Orientation IsNot Nothing AndAlso ps.Orientation.Value = S.OrientationValues.Landscape Then setup.Orientation = XlPageOrientation.xlLandscape
                If ps.PaperSize IsNot Nothing Then setup.PaperSize = CType(CInt(ps.PaperSize.Value), XlPaperSize)
                If ps.Scale IsNot Nothing Then setup.Zoom = CInt(ps.Scale.Value)
                Dim fit = ws.GetFirstChild(Of S.SheetProperties)()?.PageSetupProperties?.FitToPage
                If fit IsNot Nothing AndAlso fit.Value Then
                    setup.Zoom = False
                    setup.FitToPagesWide = If(ps.FitToWidth Is Nothing, 1, CInt(ps.FitToWidth.Value))
                    setup.FitToPagesTall = If(ps.FitToHeight Is Nothing, 1, CInt(ps.FitToHeight.Value))
                End If
            End If
        End Sub

        ' Every picture, drawn shape, group and connector of the sheet's drawing: name, size from
        ' its a:xfrm a:ext (or the anchor's xdr:ext), EMU / 12700 = points; top-left cell from
        ' xdr:from.
        Private Sub ReadShapes(wsPart As WorksheetPart, sheet As Worksheet)
            Dim drawings = wsPart.DrawingsPart
            If drawings Is Nothing OrElse drawings.WorksheetDrawing Is Nothing Then Return
            For Each anchor In drawings.WorksheetDrawing.ChildElements
                Dim from = anchor.GetFirstChild(Of Xdr.FromMarker)()
                Dim anchorExtent = anchor.GetFirstChild(Of Xdr.Extent)()
                ' Only pictures, shapes, connectors and groups become Shape objects, and a group
                ' becomes one shape without its members. A chart or other graphic frame in the
                ' drawing is skipped, whereas Excel's Shapes collection lists those too.
                For Each element In anchor.ChildElements
                    Dim kind As String
                    If TypeOf element Is Xdr.Picture Then
                        kind = "Picture"
                    ElseIf TypeOf element Is Xdr.Shape OrElse TypeOf element Is Xdr.ConnectionShape Then
                        kind = "Shape"
                    ElseIf TypeOf element Is Xdr.GroupShape Then
                        kind = "Group"
                    Else
                        Continue For
                    End If
                    Dim props = element.Descendants(Of Xdr.NonVisualDrawingProperties)().FirstOrDefault()
                    Dim shape As New Shape(sheet, If(props?.Name?.Value, "")) With {.Kind = kind}
                    Dim ext = element.Descendants(Of A.Extents)().FirstOrDefault()
                    If ext IsNot Nothing Then
                        shape.Width = CSng(ext.Cx.Value / EmuPerPoint)
                        shape.Height = CSng(ext.Cy.Value / EmuPerPoint)
                    ElseIf anchorExtent IsNot Nothing Then
                        shape.Width = CSng(anchorExtent.Cx.Value / EmuPerPoint)
                        shape.Height = CSng(anchorExtent.Cy.Value / EmuPerPoint)
                    End If
                    If from IsNot Nothing Then
                        shape.AnchorColumn = CInt(from.ColumnId.Text) + 1
                        shape.AnchorRow = CInt(from.RowId.Text) + 1
                    End If
                    If kind = "Picture" Then shape.ImageBytes = PictureBytes(drawings, CType(element, Xdr.Picture))
                    sheet.Shapes.List.Add(shape)
                Next
            Next
        End Sub

        Private Function PictureBytes(drawings As DrawingsPart, picture As Xdr.Picture) As Byte()
            Dim id = picture.BlipFill?.Blip?.Embed?.Value
            If id Is Nothing Then Return Nothing
            Dim image = TryCast(drawings.GetPartById(id), ImagePart)
            If image Is Nothing Then Return Nothing
            Using stream = image.GetStream(), memory As New MemoryStream()
                stream.CopyTo(memory)
                Return memory.ToArray()
            End Using
        End Function

        ' "&L...&C...&R..." into {left, center, right}; text before any section code is centred.
        ' "&&" and the font code &"name,style" are kept as they are.
        Friend Function SplitSections(text As String) As String()
            Dim parts = {New Text.StringBuilder(), New Text.StringBuilder(), New Text.StringBuilder()}
            Dim current = 1
            Dim i = 0
            While i < text.Length
                If text(i) = "&"c AndAlso i + 1 < text.Length Then
                    Dim nx = text(i + 1)
                    If nx = "L"c OrElse nx = "C"c OrElse nx = "R"c Then
                        current = "LCR".IndexOf(nx)
                        i += 2
                        Continue While
                    End If
                    If nx = """"c Then
                        Dim close = text.IndexOf(""""c, i + 2)
                        If close < 0 Then close = text.Length - 1
                        parts(current).Append(text, i, close - i + 1)
                        i = close + 1
                        Continue While
                    End If
                    parts(current).Append(text, i, 2)
                    i += 2
                    Continue While
                End If
                parts(current).Append(text(i))
                i += 1
            End While
            Return {parts(0).ToString(), parts(1).ToString(), parts(2).ToString()}
        End Function

        Friend Function JoinSections(left As String, center As String, right As String) As String
            Dim s = ""
            If left.Length > 0 Then s &= "&L" & left
            If center.Length > 0 Then s &= "&C" & center
            If right.Length > 0 Then s &= "&R" & right
            Return s
        End Function

        ' Writes sheets in order with values (a text starting with "=" as a formula), margins,
        ' orientation, paper, zoom/fit and pictures; then the header/footer text through OpenXml.
        Friend Sub Save(book As Workbook, filename As String)
            Dim memory As New MemoryStream()
            ' Only values, page setup, pictures and header/footer text reach the file. Cell
            ' formats, column widths and other parts of the book are not written, though Excel's
            ' SaveAs keeps the whole book.
            Using xl As New XLWorkbook()
                For Each sheet In book.SheetList
                    Dim ws = xl.Worksheets.Add(sheet.Name)
                    For Each kv In sheet.Values
                        Dim cell = ws.Cell(Worksheet.RowOf(kv.Key), Worksheet.ColumnOf(kv.Key))
                        Dim value = kv.Value
                        If TypeOf value Is String AndAlso CStr(value).StartsWith("=") AndAlso CStr(value).Length > 1 Then
                            cell.FormulaA1 = CStr(value).Substring(1)
                        ElseIf TypeOf value Is String Then
                            cell.Value = CStr(value)
                        ElseIf TypeOf value Is Double Then
                            cell.Value = CDbl(value)
                        ElseIf TypeOf value Is Boolean Then
                            cell.Value = CBool(value)
                        ElseIf TypeOf value Is DateTime Then
                            cell.Value = CDate(value)
                        Else
                            ' Any other value type, an Integer or Decimal included, is stored as
                            ' text, where Excel would store a number.
                            cell.Value = value.ToString()
                        End If
                    Next
                    Dim setup = sheet.PageSetup
                    With ws.PageSetup
                        .Margins.Header = setup.HeaderMargin / 72
                        .Margins.Top = setup.TopMargin / 72
                        .Margins.Footer = setup.FooterMargin / 72
                        .Margins.Bottom = setup.BottomMargin / 72
                        .Margins.Left = setup.LeftMargin / 72
                        .Margins.Right = setup.RightMargin / 72
                        .PageOrientation = If(setup.Orientation = XlPageOrientation.xlLandscape, ClosedXML.Excel.XLPageOrientation.Landscape, ClosedXML.Excel.XLPageOrientation.Portrait)
                        .PaperSize = CType(CInt(setup.PaperSize), ClosedXML.Excel.XLPaperSize)
                        If TypeOf setup.Zoom Is Boolean Then
                            .FitToPages(CInt(setup.FitToPagesWide), CInt(setup.FitToPagesTall))
                        Else
                            .Scale = CInt(setup.Zoom)
                        End If
                    End With
                    Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    For Each shape In sheet.Shapes.List
                        If shape.ImageBytes Is Nothing Then Continue For ' drawn shapes are not written
                        Dim name = shape.Name
                        Dim n = 2
                        While names.Contains(name)
                            name = shape.Name & " " & n
                            n += 1
                        End While
                        names.Add(name)
                        ws.AddPicture(New MemoryStream(shape.ImageBytes), name) _
                          .MoveTo(ws.Cell(shape.AnchorRow, shape.AnchorColumn)) _
                          .WithSize(CInt(System.Math.Round(shape.Width * 96 / 72)), CInt(System.Math.Round(shape.Height * 96 / 72)))
                    Next
                Next
                xl.SaveAs(memory)
            End Using

            Using doc = SpreadsheetDocument.Open(memory, True)
                Dim part = doc.WorkbookPart
                For Each entry In part.Workbook.Sheets.Elements(Of S.Sheet)()
                    Dim sheet = book.FindSheet(entry.Name.Value)
                    Dim wsPart = TryCast(part.GetPartById(entry.Id.Value), WorksheetPart)
                    If sheet IsNot Nothing AndAlso wsPart IsNot Nothing Then WriteHeaderFooter(wsPart.Worksheet, sheet.PageSetup)
                Next
            End Using

            Using stream As New FileStream(filename, FileMode.Create, FileAccess.Write)
                memory.Position = 0
                memory.CopyTo(stream)
            End Using
        End Sub

        ' The headerFooter element holds exactly the six strings (odd pages), placed where the
        ' schema wants it: before the first element that must follow it.
        Private Sub WriteHeaderFooter(ws As S.Worksheet, setup As PageSetup)
            ' The whole old element goes, so even-page and first-page headers a file had are lost
            ' on save, unlike Excel, which keeps them.
            Dim old = ws.GetFirstChild(Of S.HeaderFooter)()
            If old IsNot Nothing Then old.Remove()
            Dim header = JoinSections(setup.GetText(0), setup.GetText(1), setup.GetText(2))
            Dim footer = JoinSections(setup.GetText(3), setup.GetText(4), setup.GetText(5))
            If header.Length = 0 AndAlso footer.Length = 0 Then Return
            Dim hf As New S.HeaderFooter()
            If header.Length > 0 Then hf.Append(New S.OddHeader(header))
            If footer.Length > 0 Then hf.Append(New S.OddFooter(footer))
            Dim after = {"rowBreaks", "colBreaks", "customProperties", "cellWatches", "ignoredErrors", "smartTags", "drawing",
                         "legacyDrawing", "legacyDrawingHF", "picture", "oleObjects", "controls", "webPublishItems", "tableParts", "extLst"}
            Dim before = ws.ChildElements.FirstOrDefault(Function(e) after.Contains(e.LocalName))
            If before Is Nothing Then
                ws.Append(hf)
            Else
                ws.InsertBefore(hf, before)
            End If
            ws.Save()
        End Sub

    End Module

End Namespace

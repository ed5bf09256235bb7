' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' Worksheet, holding the sheet's cells (sparse), formats, row heights and column widths,
' selection, page setup, shapes and hyperlinks.

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet

        Friend Const DefaultColumnWidth As Double = 8.38
        Friend Const EmptyRowHeight As Double = 13.5

        Friend Book As Workbook
        Private _name As String
        ' Cell values by Key(row, column); empty cells are absent.
        Friend ReadOnly Values As New Dictionary(Of Long, Object)
        Friend Formats As New FormatStore()
        ' Explicit row heights; a Nothing entry means "content height" even when SheetRowHeight is set.
        Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double?)
        ' Set when a height was given to all rows at once; Nothing: rows have their content height.
        Friend SheetRowHeight As Double?
        Friend ReadOnly ColumnWidths As New Dictionary(Of Integer, Double)
        Friend SheetColumnWidth As Double = DefaultColumnWidth
        Friend Selection As Range
        Friend ActiveCell As Range
        Friend SelectedShape As Shape
        Friend Frozen As Boolean
        Friend SplitRowCount As Integer
        Friend SplitColumnCount As Integer
        Friend AutoFilterArea As Range
        Private ReadOnly _pageSetup As New PageSetup()
        Private ReadOnly _shapes As Shapes
        Private ReadOnly _hyperlinks As Hyperlinks

        Friend Sub New(book As Workbook, name As String)
            Me.Book = book
            _name = name
            _shapes = New Shapes(Me)
            _hyperlinks = New Hyperlinks(Me)
            ActiveCell = New Range(Me, New Area(1, 1, 1, 1))
            Selection = ActiveCell
        End Sub

        Friend Shared Function Key(row As Integer, column As Integer) As Long
            Return CLng(row - 1) * MaxColumns + (column - 1)
        End Function

        Friend Shared Function RowOf(key As Long) As Integer
            Return CInt(key \ MaxColumns) + 1
        End Function

        Friend Shared Function ColumnOf(key As Long) As Integer
            Return CInt(key Mod MaxColumns) + 1
        End Function

        ' -------- public members --------

        ' Setting a name another sheet of the book has (case-insensitive) throws, as in Excel.
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny(":\/?*[]".ToCharArray()) >= 0 _
                   OrElse value.StartsWith("'") OrElse value.EndsWith("'") Then
                    Throw New ArgumentException("That sheet name is not allowed: '" & value & "'.")
                End If
                Dim other = Book.FindSheet(value)
                If other IsNot Nothing AndAlso other IsNot Me Then
                    Throw New ArgumentException("That name is already taken. Try a different one: '" & value & "'.")
                End If
                _name = value
                Application.Changed()
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return Book.SheetList.IndexOf(Me) + 1
            End Get
        End Property

        Public ReadOnly Property Parent As Workbook
            Get
                Return Book
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return _pageSetup
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return _shapes
            End Get
        End Property

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return _hyperlinks
            End Get
        End Property

        ' Range("A1"), Range("$B$3"), Range("A1:B4"), Range("B:B"), Range("1:1"); or the box of two ranges.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a = If(TypeOf Cell1 Is Range, CType(Cell1, Range).Area, A1.Parse(CStr(Cell1)))
                If Cell2 IsNot Nothing Then
                    Dim b = If(TypeOf Cell2 Is Range, CType(Cell2, Range).Area, A1.Parse(CStr(Cell2)))
                    a = New Area(Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
                End If
                Return New Range(Me, a)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, New Area(1, 1, MaxRows, MaxColumns), RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, New Area(1, 1, MaxRows, MaxColumns), RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, New Area(1, 1, MaxRows, MaxColumns), RangeKind.Columns)
            End Get
        End Property

        ' Read-back: whether the sheet has an AutoFilter, and its range.
        Public ReadOnly Property AutoFilterMode As Boolean
            Get
                Return AutoFilterArea IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property AutoFilterRange As Range
            Get
                Return AutoFilterArea
            End Get
        End Property

        ' Makes it its book's active sheet (the only selected one) and its book the active book.
        Public Sub Activate()
            Book.MakeActive(Me)
            Book.Activate()
        End Sub

        Public Sub [Select]()
            Activate()
        End Sub

        ' A deep copy into the book of Before/After (a new book when neither is given); a name
        ' taken there gets " (2)", " (3)"... The copy becomes the active sheet of the active book.
        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            Dim target As Workbook
            Dim at As Integer
            If Before IsNot Nothing Then
                Dim s = CType(Before, Worksheet)
                target = s.Book
                at = target.SheetList.IndexOf(s)
            ElseIf After IsNot Nothing Then
                Dim s = CType(After, Worksheet)
                target = s.Book
                at = target.SheetList.IndexOf(s) + 1
            Else
                target = Book.App.Workbooks.Add()
                at = 0
            End If
            ' A new book's own first sheet goes once the copy is in, so the copy keeps its name.
            Dim placeholder = If(Before Is Nothing AndAlso After Is Nothing, target.SheetList(0), Nothing)
            Dim copy = CopyInto(target, If(placeholder Is Nothing, target.UniqueName(_name), _name))
            target.AddSheetAt(copy, at)
            target.MakeActive(copy)
            If placeholder IsNot Nothing Then target.RemoveSheet(placeholder)
            target.Activate()
        End Sub

        ' Removes the sheet; a neighbour becomes active. The last sheet of a book cannot go.
        Public Sub Delete()
            ' The sheet is deleted at once, whereas Excel first asks the user to confirm unless
            ' Application.DisplayAlerts is False.
            Book.RemoveSheet(Me)
        End Sub

        ' Puts a copy of the shape copied with Selection.Copy() here, its top-left at the active
        ' cell; the pasted shape becomes selected.
        Public Sub Paste()
            ' Only a shape from Shape.Copy can be pasted, and Excel's optional Destination and
            ' Link arguments are not taken. Excel pastes whatever the clipboard holds, including
            ' cells or text, and reports a failure as a COMException rather than
            ' InvalidOperationException.
            Dim copied = Book.App.ClipboardShape
            If copied Is Nothing Then Throw New InvalidOperationException("Paste method of Worksheet class failed: nothing was copied.")
            Dim pasted = copied.CloneFor(Me)
            pasted.AnchorRow = ActiveCell.Row
            pasted.AnchorColumn = ActiveCell.Column
            _shapes.List.Add(pasted)
            SelectedShape = pasted
            Application.Changed()
        End Sub

        Public Sub PrintOut(Optional From As Object = Nothing, Optional [To] As Object = Nothing, Optional Copies As Object = Nothing,
                            Optional Preview As Object = Nothing, Optional ActivePrinter As Object = Nothing,
                            Optional PrintToFile As Object = Nothing, Optional Collate As Object = Nothing)
            ' Only Copies and Collate reach the print log. From, To, Preview, ActivePrinter and
            ' PrintToFile are ignored here, though Excel honours them.
            Printer.Print(Book, New List(Of Worksheet) From {Me}, Copies, Collate)
        End Sub

        ' The renderer stand-in: a small PDF listing the sheet's used cells (see ExcelDevices.vb).
        Public Sub ExportAsFixedFormat(Type As XlFixedFormatType, Optional Filename As Object = Nothing, Optional Quality As Object = Nothing,
                                       Optional IncludeDocProperties As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing,
                                       Optional From As Object = Nothing, Optional [To] As Object = Nothing,
                                       Optional OpenAfterPublish As Object = Nothing)
            ' Apart from the type and file name, every argument is ignored here, although Excel
            ' acts on Quality, IncludeDocProperties, IgnorePrintAreas, the From..To page range and
            ' OpenAfterPublish.
            If Type <> XlFixedFormatType.xlTypePDF Then Throw New NotSupportedException("Only PDF is stood in for.")
            Dim file = If(Filename Is Nothing, IO.Path.ChangeExtension(Book.Name, ".pdf"), CStr(Filename))
            PdfWriter.Write(Me, file)
        End Sub

        ' -------- the model, for the other classes --------

        Friend ReadOnly Property IsActive As Boolean
            Get
                Return Book.App.ActiveWorkbook Is Book AndAlso Book.ActiveWorksheet Is Me
            End Get
        End Property

        Friend Sub SetSelection(range As Range)
            Selection = range
            ActiveCell = New Range(Me, New Area(range.Row, range.Column, range.Row, range.Column))
            SelectedShape = Nothing
            Application.Changed()
        End Sub

        Friend Function GetValue(row As Integer, column As Integer) As Object
            Dim value As Object = Nothing
            Values.TryGetValue(Key(row, column), value)
            Return value
        End Function

        ' Numbers are kept as Double; Nothing or "" empties the cells. A text starting with "="
        ' stays text: there is no formula engine.
        Friend Sub SetValues(area As Area, value As Object)
            value = A1.Normalize(value)
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value).Length = 0) Then
                For Each k In Values.Keys.ToList()
                    If area.Contains(New Area(RowOf(k), ColumnOf(k), RowOf(k), ColumnOf(k))) Then Values.Remove(k)
                Next
            Else
                For r = area.R1 To area.R2
                    For c = area.C1 To area.C2
                        Values(Key(r, c)) = value
                    Next
                Next
            End If
            Application.Changed()
        End Sub

        ' The rows and columns holding values (R2 = C2 = 0 when the sheet is empty).
        Friend Function UsedArea() As Area
            Dim a As New Area(0, 0, 0, 0)
            For Each k In Values.Keys
                a.R2 = Math.Max(a.R2, RowOf(k))
                a.C2 = Math.Max(a.C2, ColumnOf(k))
            Next
            a.R1 = If(a.R2 = 0, 0, 1)
            a.C1 = If(a.C2 = 0, 0, 1)
            Return a
        End Function

        Friend Function FilledRows(column As Integer) As HashSet(Of Integer)
            Dim rows As New HashSet(Of Integer)
            For Each k In Values.Keys
                If ColumnOf(k) = column Then rows.Add(RowOf(k))
            Next
            Return rows
        End Function

        Private Function FontSizeAt(row As Integer, column As Integer) As Double
            Dim size = Formats.GetValue(New Area(row, column, row, column), "Font.Size", 11.0)
            Return If(size Is Nothing, 11.0, CDbl(size))
        End Function

        ' 13.5 points for an empty row or font sizes up to 11, else about the largest size x 1.2,
        ' times the lines (vbLf) of the text.
        Friend Function ContentHeight(row As Integer) As Double
            Dim height = EmptyRowHeight
            For Each kv In Values
                If RowOf(kv.Key) <> row Then Continue For
                Dim size = FontSizeAt(row, ColumnOf(kv.Key))
                Dim lines = DisplayText(kv.Value).Split(ChrW(10)).Length
                ' For 14-point text, 14 x 1.2 = 16.8 rounds to the nearest quarter, 16.75, and two
                ' lines give 33.5. Excel measures the font's real metrics instead.
                Dim lineHeight = If(size <= 11, EmptyRowHeight, Math.Round(size * 1.2 * 4) / 4)
                height = Math.Max(height, lineHeight * lines)
            Next
            Return height
        End Function

        Friend Function HeightOfRow(row As Integer) As Double
            Dim h As Double? = Nothing
            If RowHeights.TryGetValue(row, h) Then Return If(h, ContentHeight(row))
            If SheetRowHeight.HasValue Then Return SheetRowHeight.Value
            Return ContentHeight(row)
        End Function

        ' The height of rows r1..r2, Nothing when they differ.
        Friend Function RowHeightOf(r1 As Integer, r2 As Integer) As Object
            Dim rows As New HashSet(Of Integer)
            For Each r In RowHeights.Keys
                If r >= r1 AndAlso r <= r2 Then rows.Add(r)
            Next
            For Each k In Values.Keys
                Dim r = RowOf(k)
                If r >= r1 AndAlso r <= r2 Then rows.Add(r)
            Next
            Dim heights As New HashSet(Of Double)
            For Each r In rows
                heights.Add(HeightOfRow(r))
            Next
            If rows.Count < r2 - r1 + 1 Then heights.Add(If(SheetRowHeight, EmptyRowHeight))
            If heights.Count = 1 Then Return heights.First()
            Return Nothing
        End Function

        Friend Sub SetRowHeight(r1 As Integer, r2 As Integer, height As Double)
            If height < 0 OrElse height > 409 Then Throw New ArgumentException("Unable to set the RowHeight property of the Range class: " & height & " is not between 0 and 409.")
            If r1 = 1 AndAlso r2 = MaxRows Then
                RowHeights.Clear()
                SheetRowHeight = height
            Else
                For r = r1 To r2
                    RowHeights(r) = height
                Next
            End If
            Application.Changed()
        End Sub

        ' Rows r1..r2 go back to their content height.
        Friend Sub AutoFitRows(r1 As Integer, r2 As Integer)
            If r1 = 1 AndAlso r2 = MaxRows Then
                RowHeights.Clear()
                SheetRowHeight = Nothing
            ElseIf SheetRowHeight.HasValue Then
                For r = r1 To r2
                    RowHeights(r) = Nothing
                Next
            Else
                For Each r In RowHeights.Keys.ToList()
                    If r >= r1 AndAlso r <= r2 Then RowHeights.Remove(r)
                Next
            End If
            Application.Changed()
        End Sub

        Friend Function WidthOfColumn(column As Integer) As Double
            Dim w As Double
            If ColumnWidths.TryGetValue(column, w) Then Return w
            Return SheetColumnWidth
        End Function

        ' The width of columns c1..c2, Nothing when they differ.
        Friend Function ColumnWidthOf(c1 As Integer, c2 As Integer) As Object
            Dim widths As New HashSet(Of Double)
            Dim inRange = 0
            For Each kv In ColumnWidths
                If kv.Key >= c1 AndAlso kv.Key <= c2 Then
                    widths.Add(kv.Value)
                    inRange += 1
                End If
            Next
            If inRange < c2 - c1 + 1 Then widths.Add(SheetColumnWidth)
            If widths.Count = 1 Then Return widths.First()
            Return Nothing
        End Function

        Friend Sub SetColumnWidth(c1 As Integer, c2 As Integer, width As Double)
            If width < 0 OrElse width > 255 Then Throw New ArgumentException("Unable to set the ColumnWidth property of the Range class: " & width & " is not between 0 and 255.")
            If c1 = 1 AndAlso c2 = MaxColumns Then
                ColumnWidths.Clear()
                SheetColumnWidth = width
            Else
                For c = c1 To c2
                    ColumnWidths(c) = width
                Next
            End If
            Application.Changed()
        End Sub

        ' Each column of c1..c2 holding values gets the width of its longest text line (a wide
        ' character counts two), scaled by the font size, plus a little padding.
        Friend Sub AutoFitColumns(c1 As Integer, c2 As Integer)
            Dim widest As New Dictionary(Of Integer, Double)
            For Each kv In Values
                Dim c = ColumnOf(kv.Key)
                If c < c1 OrElse c > c2 Then Continue For
                Dim longest = 0
                For Each line In DisplayText(kv.Value).Split(ChrW(10))
                    Dim units = 0
                    For Each ch In line
                        ' Wide characters are judged by code point here: from U+1100 upward,
                        ' excluding half-width katakana U+FF61..U+FF9F. Excel instead measures the
                        ' rendered text in the cell's font.
                        units += If(AscW(ch) >= &H1100 AndAlso Not (AscW(ch) >= &HFF61 AndAlso AscW(ch) <= &HFF9F), 2, 1)
                    Next
                    longest = Math.Max(longest, units)
                Next
                Dim w = longest * FontSizeAt(RowOf(kv.Key), c) / 11 + 0.75
                Dim known As Double
                If Not widest.TryGetValue(c, known) OrElse w > known Then widest(c) = w
            Next
            For Each kv In widest
                ColumnWidths(kv.Key) = Math.Min(255, Math.Round(kv.Value, 2))
            Next
            Application.Changed()
        End Sub

        Friend Sub ToggleAutoFilter(range As Range)
            If AutoFilterArea IsNot Nothing Then
                AutoFilterArea = Nothing
            Else
                Dim a = range.Area
                ' A single cell grows here only downward in its own column, whereas Excel widens a
                ' single selected cell to the whole current region around it, neighbouring columns
                ' included.
                If a.R1 = a.R2 Then
                    Dim below = a.R2
                    While below < MaxRows AndAlso RowHasValue(below + 1, a.C1, a.C2)
                        below += 1
                    End While
                    a = New Area(a.R1, a.C1, below, a.C2)
                End If
                AutoFilterArea = New Range(Me, a)
            End If
            Application.Changed()
        End Sub

        Private Function RowHasValue(row As Integer, c1 As Integer, c2 As Integer) As Boolean
            For c = c1 To Math.Min(c2, UsedArea().C2)
                If Values.ContainsKey(Key(row, c)) Then Return True
            Next
            Return False
        End Function

        ' A deep copy of this sheet for another (or the same) book.
        Friend Function CopyInto(target As Workbook, name As String) As Worksheet
            Dim copy As New Worksheet(target, name)
            For Each kv In Values
                copy.Values.Add(kv.Key, kv.Value)
            Next
            copy.Formats = Formats.Clone()
            For Each kv In RowHeights
                copy.RowHeights.Add(kv.Key, kv.Value)
            Next
            copy.SheetRowHeight = SheetRowHeight
            For Each kv In ColumnWidths
                copy.ColumnWidths.Add(kv.Key, kv.Value)
            Next
            copy.SheetColumnWidth = SheetColumnWidth
            copy.Selection = New Range(copy, Selection.Area, Selection.Kind)
            copy.ActiveCell = New Range(copy, ActiveCell.Area)
            copy.Frozen = Frozen
            copy.SplitRowCount = SplitRowCount
            copy.SplitColumnCount = SplitColumnCount
            If AutoFilterArea IsNot Nothing Then copy.AutoFilterArea = New Range(copy, AutoFilterArea.Area)
            copy.PageSetup.CopyFrom(PageSetup)
            For Each shape In _shapes.List
                copy._shapes.List.Add(shape.CloneFor(copy))
            Next
            For Each link In _hyperlinks.List
                copy._hyperlinks.List.Add(link.CloneFor(copy))
            Next
            Return copy
        End Function

    End Class

End Namespace

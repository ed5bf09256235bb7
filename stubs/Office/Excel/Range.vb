' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' Range with its Font, Border, Interior and Error views, plus the address and format helpers the
' model uses. Formats are kept as ordered (area, property, value) rules on the sheet, so setting a
' format on all 1048576 x 16384 cells costs one rule.

Imports System.Globalization

Namespace Microsoft.Office.Interop.Excel

    ' Whether Count and Item work on cells, on whole rows (Rows, EntireRow) or on whole columns.
    Friend Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    ' A rectangle of cells, 1-based, inclusive.
    Friend Structure Area
        Friend R1, C1, R2, C2 As Integer

        Friend Sub New(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.R1 = Math.Min(r1, r2) : Me.R2 = Math.Max(r1, r2)
            Me.C1 = Math.Min(c1, c2) : Me.C2 = Math.Max(c1, c2)
        End Sub

        Friend Function Contains(other As Area) As Boolean
            Return R1 <= other.R1 AndAlso other.R2 <= R2 AndAlso C1 <= other.C1 AndAlso other.C2 <= C2
        End Function

        Friend Function Intersects(other As Area) As Boolean
            Return R1 <= other.R2 AndAlso other.R1 <= R2 AndAlso C1 <= other.C2 AndAlso other.C1 <= C2
        End Function

        ' Every row of the sheet (whole columns).
        Friend ReadOnly Property AllRows As Boolean
            Get
                Return R1 = 1 AndAlso R2 = MaxRows
            End Get
        End Property

        ' Every column of the sheet (whole rows).
        Friend ReadOnly Property AllColumns As Boolean
            Get
                Return C1 = 1 AndAlso C2 = MaxColumns
            End Get
        End Property
    End Structure

    Friend Module A1
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384

        Friend Function ColumnLetters(column As Integer) As String
            Dim s = ""
            While column > 0
                Dim m = (column - 1) Mod 26
                s = ChrW(AscW("A"c) + m) & s
                column = (column - 1) \ 26
            End While
            Return s
        End Function

        ' "A1", "$B$3", "A1:B4", "B:B", "$D:$F", "1:1".
        Friend Function Parse(address As String) As Area
            ' Only plain A1 forms are read. A sheet-qualified address such as Sheet1!A1, a union
            ' such as A1,C3 or a defined name fails here with an ArgumentException, while Excel
            ' accepts all three.
            Dim parts = address.Replace("$", "").Trim().Split(":"c)
            If parts.Length > 2 Then Throw New ArgumentException("Bad range address: " & address)
            Dim a = ParsePart(parts(0), address)
            Dim b = If(parts.Length = 2, ParsePart(parts(1), address), a)
            If (a(0) = 0) <> (b(0) = 0) OrElse (a(1) = 0) <> (b(1) = 0) Then Throw New ArgumentException("Bad range address: " & address)
            If a(0) = 0 Then Return New Area(1, a(1), MaxRows, b(1)) ' whole columns
            If a(1) = 0 Then Return New Area(a(0), 1, b(0), MaxColumns) ' whole rows
            Return New Area(a(0), a(1), b(0), b(1))
        End Function

        ' {row, column}, 0 where the part leaves it out ("B" or "3").
        Private Function ParsePart(part As String, address As String) As Integer()
            Dim i = 0
            Dim column = 0
            While i < part.Length AndAlso Char.IsLetter(part(i)) AndAlso AscW(part(i)) < 128
                column = column * 26 + (AscW(Char.ToUpperInvariant(part(i))) - AscW("A"c) + 1)
                i += 1
            End While
            Dim row = 0
            If i < part.Length Then
                If Not Integer.TryParse(part.Substring(i), NumberStyles.None, CultureInfo.InvariantCulture, row) Then Throw New ArgumentException("Bad range address: " & address)
            End If
            If (row = 0 AndAlso column = 0) OrElse row > MaxRows OrElse column > MaxColumns Then Throw New ArgumentException("Bad range address: " & address)
            Return {row, column}
        End Function

        ' Numbers become Double, as Excel keeps them; other values stay as they are.
        Friend Function Normalize(value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is String OrElse TypeOf value Is Boolean OrElse TypeOf value Is DateTime OrElse TypeOf value Is Char Then Return value
            If TypeOf value Is IConvertible Then Return Convert.ToDouble(value, CultureInfo.InvariantCulture)
            Return value
        End Function

        ' The text a cell shows (General format).
        Friend Function DisplayText(value As Object) As String
            ' The shown text here depends on the value's type alone. Excel's also depends on the
            ' cell's number format and column width, so dates and long numbers can look different
            ' there.
            If value Is Nothing Then Return ""
            If TypeOf value Is Double Then Return CDbl(value).ToString("G10", CultureInfo.CurrentCulture)
            If TypeOf value Is Boolean Then Return If(CBool(value), "TRUE", "FALSE")
            If TypeOf value Is DateTime Then
                Dim d = CDate(value)
                Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy/MM/dd", "yyyy/MM/dd H:mm"), CultureInfo.InvariantCulture)
            End If
            Return value.ToString()
        End Function
    End Module

    ' Ordered (area, value) rules per property; a read answers with the latest rule covering the
    ' asked area, or Nothing when later rules cover only part of it with other values (mixed).
    ' A new rule retires the older ones inside its area (single cells are found through an index,
    ' so cell-by-cell loops stay linear).
    Friend Class FormatStore

        Private Class Rule
            Friend Area As Area
            Friend Value As Object
            Friend Retired As Boolean
        End Class

        Private Class RuleList
            Friend ReadOnly Items As New List(Of Rule)
            Friend ReadOnly SingleCells As New Dictionary(Of Long, Rule)
            Friend RetiredCount As Integer

            Friend Sub Retire(rule As Rule)
                rule.Retired = True
                RetiredCount += 1
                If IsSingleCell(rule.Area) Then SingleCells.Remove(Worksheet.Key(rule.Area.R1, rule.Area.C1))
            End Sub

            Friend Sub Add(rule As Rule)
                Items.Add(rule)
                If IsSingleCell(rule.Area) Then SingleCells(Worksheet.Key(rule.Area.R1, rule.Area.C1)) = rule
                If RetiredCount > Items.Count \ 2 Then
                    Items.RemoveAll(Function(r) r.Retired)
                    RetiredCount = 0
                End If
            End Sub
        End Class

        Private ReadOnly _rules As New Dictionary(Of String, RuleList)

        Private Shared Function IsSingleCell(a As Area) As Boolean
            Return a.R1 = a.R2 AndAlso a.C1 = a.C2
        End Function

        Friend Sub SetValue(area As Area, key As String, value As Object)
            Dim list As RuleList = Nothing
            If Not _rules.TryGetValue(key, list) Then
                list = New RuleList()
                _rules.Add(key, list)
            End If
            If IsSingleCell(area) Then
                Dim old As Rule = Nothing
                If list.SingleCells.TryGetValue(Worksheet.Key(area.R1, area.C1), old) Then list.Retire(old)
            Else
                For Each rule In list.Items
                    If Not rule.Retired AndAlso area.Contains(rule.Area) Then list.Retire(rule)
                Next
            End If
            list.Add(New Rule With {.Area = area, .Value = A1.Normalize(value)})
            Application.Changed()
        End Sub

        Friend Function GetValue(area As Area, key As String, defaultValue As Object) As Object
            Dim list As RuleList = Nothing
            If Not _rules.TryGetValue(key, list) Then Return defaultValue
            Dim answer = defaultValue
            Dim others As New List(Of Object)
            For i = list.Items.Count - 1 To 0 Step -1
                Dim rule = list.Items(i)
                If rule.Retired Then Continue For
                If rule.Area.Contains(area) Then
                    answer = rule.Value
                    Exit For
                End If
                If rule.Area.Intersects(area) Then others.Add(rule.Value)
            Next
            For Each value In others
                If Not Object.Equals(value, answer) Then Return Nothing
            Next
            Return answer
        End Function

        Friend Function Clone() As FormatStore
            Dim copy As New FormatStore()
            For Each kv In _rules
                Dim list As New RuleList()
                For Each rule In kv.Value.Items
                    If Not rule.Retired Then list.Add(New Rule With {.Area = rule.Area, .Value = rule.Value})
                Next
                copy._rules.Add(kv.Key, list)
            Next
            Return copy
        End Function
    End Class

    Public Class Range

        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Area As Area
        Friend ReadOnly Kind As RangeKind

        Friend Sub New(sheet As Worksheet, area As Area, Optional kind As RangeKind = RangeKind.Cells)
            Me.Sheet = sheet
            Me.Area = area
            Me.Kind = kind
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Sheet
            End Get
        End Property

        ' Get: the top-left cell's value (Nothing when empty). Set: every cell of the range.
        Public Property Value As Object
            Get
                ' Excel returns a two-dimensional array for a range of more than one cell, while
                ' this stub always gives the top-left cell's value.
                Return Sheet.GetValue(Area.R1, Area.C1)
            End Get
            Set(value As Object)
                Sheet.SetValues(Area, value)
            End Set
        End Property

        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                         Optional ReferenceStyle As Object = XlReferenceStyle.xlA1) As String
            Get
                ' ReferenceStyle is never read, so the result is always A1 text, where Excel gives
                ' R1C1 text for xlR1C1.
                Dim r = If(RowAbsolute Is Nothing OrElse CBool(RowAbsolute), "$", "")
                Dim c = If(ColumnAbsolute Is Nothing OrElse CBool(ColumnAbsolute), "$", "")
                If Area.AllColumns Then Return r & Area.R1 & ":" & r & Area.R2
                If Area.AllRows Then Return c & ColumnLetters(Area.C1) & ":" & c & ColumnLetters(Area.C2)
                Dim first = c & ColumnLetters(Area.C1) & r & Area.R1
                If Area.R1 = Area.R2 AndAlso Area.C1 = Area.C2 Then Return first
                Return first & ":" & c & ColumnLetters(Area.C2) & r & Area.R2
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Area.R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Area.C1
            End Get
        End Property

        ' Rows for a Rows range, columns for a Columns range, cells otherwise.
        Public ReadOnly Property Count As Long
            Get
                ' Counted as Long, so the whole sheet gives 17179869184 (1048576 x 16384), where
                ' Excel's Count overflows on it and only CountLarge answers.
                Dim rows = CLng(Area.R2 - Area.R1 + 1)
                Dim columns = CLng(Area.C2 - Area.C1 + 1)
                If Kind = RangeKind.Rows Then Return rows
                If Kind = RangeKind.Columns Then Return columns
                Return rows * columns
            End Get
        End Property

        ' Relative to the range: Item(row, column), Item(n) (the nth row, column or cell), or
        ' Item("address") (e.g. Rows("1:1"), Columns("B:B")).
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                If TypeOf RowIndex Is String Then
                    Dim a = A1.Parse(CStr(RowIndex))
                    Dim r2 = If(a.AllRows, MaxRows, a.R2 + Area.R1 - 1)
                    Dim c2 = If(a.AllColumns, MaxColumns, a.C2 + Area.C1 - 1)
                    Return New Range(Sheet, New Area(a.R1 + Area.R1 - 1, a.C1 + Area.C1 - 1, r2, c2), Kind)
                End If
                Dim n = CInt(RowIndex)
                If ColumnIndex IsNot Nothing Then
                    Return Cell(Area.R1 + n - 1, Area.C1 + CInt(ColumnIndex) - 1)
                End If
                Select Case Kind
                    Case RangeKind.Rows
                        Return New Range(Sheet, New Area(Area.R1 + n - 1, Area.C1, Area.R1 + n - 1, Area.C2), RangeKind.Rows)
                    Case RangeKind.Columns
                        Return New Range(Sheet, New Area(Area.R1, Area.C1 + n - 1, Area.R2, Area.C1 + n - 1), RangeKind.Columns)
                    Case Else
                        Dim width = Area.C2 - Area.C1 + 1
                        Return Cell(Area.R1 + (n - 1) \ width, Area.C1 + (n - 1) Mod width)
                End Select
            End Get
        End Property

        Private Function Cell(r As Integer, c As Integer) As Range
            If r < 1 OrElse c < 1 OrElse r > MaxRows OrElse c > MaxColumns Then Throw New ArgumentException("The cell is outside the sheet.")
            Return New Range(Sheet, New Area(r, c, r, c))
        End Function

        ' It becomes its sheet's selection, its top-left cell the active cell. Like Excel, only a
        ' range on the active sheet of the active book can be selected.
        Public Sub [Select]()
            If Not Sheet.IsActive Then Throw New InvalidOperationException("Select method of Range class failed: its sheet is not active.")
            Sheet.SetSelection(Me)
        End Sub

        ' xlUp, Excel's rule: to the top of the filled block, or to the next filled cell above,
        ' or to row 1.
        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                If Direction <> XlDirection.xlUp Then Throw New NotSupportedException("Only xlUp is stood in for.")
                Dim filled = Sheet.FilledRows(Area.C1)
                Dim r = Area.R1
                If r > 1 AndAlso filled.Contains(r) AndAlso filled.Contains(r - 1) Then
                    While r > 1 AndAlso filled.Contains(r - 1)
                        r -= 1
                    End While
                Else
                    Dim above = filled.Where(Function(x) x < Area.R1)
                    r = If(above.Any(), above.Max(), 1)
                End If
                Return Cell(r, Area.C1)
            End Get
        End Property

        ' xlCellTypeLastCell: the highest used row and column of cells holding values (A1 when
        ' the sheet is empty).
        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            If Type <> XlCellType.xlCellTypeLastCell Then Throw New NotSupportedException("Only xlCellTypeLastCell is stood in for.")
            ' The last cell here comes from cells with values alone, while Excel's last cell also
            ' takes in cells that only carry formatting.
            Dim used = Sheet.UsedArea()
            Return Cell(Math.Max(used.R2, 1), Math.Max(used.C2, 1))
        End Function

        Public ReadOnly Property Errors(Index As Object) As [Error]
            Get
                Return New [Error](Me, CInt(Index))
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, New Area(Area.R1, 1, Area.R2, MaxColumns), RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, New Area(1, Area.C1, MaxRows, Area.C2), RangeKind.Columns)
            End Get
        End Property

        ' On rows: back to the content height. On columns: width to fit the longest text.
        Public Sub AutoFit()
            If Kind = RangeKind.Rows OrElse (Kind = RangeKind.Cells AndAlso Area.AllColumns) Then
                Sheet.AutoFitRows(Area.R1, Area.R2)
            ElseIf Kind = RangeKind.Columns OrElse Area.AllRows Then
                Sheet.AutoFitColumns(Area.C1, Area.C2)
            Else
                Throw New InvalidOperationException("AutoFit method of Range class failed: not whole rows or columns.")
            End If
        End Sub

        ' Of the range's whole columns; Nothing when they differ.
        Public Property ColumnWidth As Object
            Get
                Return Sheet.ColumnWidthOf(Area.C1, Area.C2)
            End Get
            Set(value As Object)
                Sheet.SetColumnWidth(Area.C1, Area.C2, CDbl(value))
            End Set
        End Property

        ' Of the range's whole rows; Nothing when they differ.
        Public Property RowHeight As Object
            Get
                Return Sheet.RowHeightOf(Area.R1, Area.R2)
            End Get
            Set(value As Object)
                Sheet.SetRowHeight(Area.R1, Area.R2, CDbl(value))
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(Index As Object) As Border
            Get
                Return New Border(Me, CInt(Index))
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Friend Function GetFormat(key As String, defaultValue As Object) As Object
            Return Sheet.Formats.GetValue(Area, key, defaultValue)
        End Function

        Friend Sub SetFormat(key As String, value As Object)
            Sheet.Formats.SetValue(Area, key, value)
        End Sub

        Public Property WrapText As Object
            Get
                Return GetFormat("WrapText", False)
            End Get
            Set(value As Object)
                SetFormat("WrapText", value)
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return GetFormat("HorizontalAlignment", 1.0) ' xlGeneral
            End Get
            Set(value As Object)
                SetFormat("HorizontalAlignment", value)
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return GetFormat("VerticalAlignment", -4107.0) ' xlBottom
            End Get
            Set(value As Object)
                SetFormat("VerticalAlignment", value)
            End Set
        End Property

        Public Property Orientation As Object
            Get
                Return GetFormat("Orientation", -4128.0) ' xlHorizontal
            End Get
            Set(value As Object)
                SetFormat("Orientation", value)
            End Set
        End Property

        Public Property AddIndent As Object
            Get
                Return GetFormat("AddIndent", False)
            End Get
            Set(value As Object)
                SetFormat("AddIndent", value)
            End Set
        End Property

        Public Property IndentLevel As Object
            Get
                Return GetFormat("IndentLevel", 0.0)
            End Get
            Set(value As Object)
                SetFormat("IndentLevel", value)
            End Set
        End Property

        Public Property ShrinkToFit As Object
            Get
                Return GetFormat("ShrinkToFit", False)
            End Get
            Set(value As Object)
                SetFormat("ShrinkToFit", value)
            End Set
        End Property

        Public Property ReadingOrder As Object
            Get
                Return GetFormat("ReadingOrder", -5002.0) ' xlContext
            End Get
            Set(value As Object)
                SetFormat("ReadingOrder", value)
            End Set
        End Property

        Public Property MergeCells As Object
            Get
                Return GetFormat("MergeCells", False)
            End Get
            Set(value As Object)
                ' Only records the flag. Unlike Excel, the cells are not joined into one, and no
                ' values outside the top-left cell are cleared.
                SetFormat("MergeCells", value)
            End Set
        End Property

        ' Turns the sheet's AutoFilter on over this range (a single header row reaches down over
        ' the rows of data below it), or off when the sheet has one.
        Public Function AutoFilter() As Object
            Sheet.ToggleAutoFilter(Me)
            Return True
        End Function

    End Class

    Public Class Font
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property Name As Object
            Get
                ' A fixed default here, while Excel takes the default font name and size from the
                ' workbook's Normal style.
                Return _range.GetFormat("Font.Name", "ＭＳ Ｐゴシック")
            End Get
            Set(value As Object)
                _range.SetFormat("Font.Name", value)
            End Set
        End Property

        Public Property Size As Object
            Get
                Return _range.GetFormat("Font.Size", 11.0)
            End Get
            Set(value As Object)
                _range.SetFormat("Font.Size", value)
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return _range.GetFormat("Font.Bold", False)
            End Get
            Set(value As Object)
                _range.SetFormat("Font.Bold", value)
            End Set
        End Property
    End Class

    ' One of a range's borders. An edge border (left, top, bottom, right) is kept on the edge's
    ' strip of cells; the diagonals and inside lines on the whole range.
    Public Class Border
        Private ReadOnly _range As Range
        Private ReadOnly _index As Integer
        Private ReadOnly _area As Area

        Friend Sub New(range As Range, index As Integer)
            _range = range
            _index = index
            Dim a = range.Area
            Select Case index
                Case XlBordersIndex.xlEdgeLeft : _area = New Area(a.R1, a.C1, a.R2, a.C1)
                Case XlBordersIndex.xlEdgeTop : _area = New Area(a.R1, a.C1, a.R1, a.C2)
                Case XlBordersIndex.xlEdgeBottom : _area = New Area(a.R2, a.C1, a.R2, a.C2)
                Case XlBordersIndex.xlEdgeRight : _area = New Area(a.R1, a.C2, a.R2, a.C2)
                Case XlBordersIndex.xlDiagonalDown, XlBordersIndex.xlDiagonalUp, XlBordersIndex.xlInsideVertical, XlBordersIndex.xlInsideHorizontal
                    _area = a
                Case Else
                    Throw New ArgumentException("Unknown border index " & index & ".")
            End Select
        End Sub

        Private Function GetValue(name As String, defaultValue As Object) As Object
            Return _range.Sheet.Formats.GetValue(_area, "Borders(" & _index & ")." & name, defaultValue)
        End Function

        Private Sub SetValue(name As String, value As Object)
            _range.Sheet.Formats.SetValue(_area, "Borders(" & _index & ")." & name, value)
        End Sub

        Public Property LineStyle As Object
            Get
                Return GetValue("LineStyle", CDbl(XlLineStyle.xlLineStyleNone))
            End Get
            Set(value As Object)
                SetValue("LineStyle", value)
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return GetValue("ColorIndex", -4142.0)
            End Get
            Set(value As Object)
                SetValue("ColorIndex", value)
            End Set
        End Property

        Public Property TintAndShade As Object
            Get
                Return GetValue("TintAndShade", 0.0)
            End Get
            Set(value As Object)
                SetValue("TintAndShade", value)
            End Set
        End Property

        Public Property Weight As Object
            Get
                Return GetValue("Weight", CDbl(XlBorderWeight.xlThin))
            End Get
            Set(value As Object)
                SetValue("Weight", value)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property Pattern As Object
            Get
                Return _range.GetFormat("Interior.Pattern", -4142.0) ' xlNone
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.Pattern", value)
            End Set
        End Property

        Public Property PatternColorIndex As Object
            Get
                Return _range.GetFormat("Interior.PatternColorIndex", CDbl(Constants.xlAutomatic))
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.PatternColorIndex", value)
            End Set
        End Property

        Public Property ThemeColor As Object
            Get
                Return _range.GetFormat("Interior.ThemeColor", Nothing)
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.ThemeColor", value)
            End Set
        End Property

        Public Property TintAndShade As Object
            Get
                Return _range.GetFormat("Interior.TintAndShade", 0.0)
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.TintAndShade", value)
            End Set
        End Property

        Public Property PatternTintAndShade As Object
            Get
                Return _range.GetFormat("Interior.PatternTintAndShade", 0.0)
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.PatternTintAndShade", value)
            End Set
        End Property

        Public Property Color As Object
            Get
                Return _range.GetFormat("Interior.Color", 16777215.0) ' white
            End Get
            Set(value As Object)
                _range.SetFormat("Interior.Color", value)
            End Set
        End Property
    End Class

    ' One error-check kind of a range (Range.Errors(index)).
    Public Class [Error]
        Private ReadOnly _range As Range
        Private ReadOnly _index As Integer

        Friend Sub New(range As Range, index As Integer)
            If index < 1 OrElse index > 9 Then Throw New ArgumentException("Unknown error check " & index & ".")
            _range = range
            _index = index
        End Sub

        Public Property Ignore As Boolean
            Get
                Return CBool(_range.GetFormat("Errors(" & _index & ").Ignore", False))
            End Get
            Set(value As Boolean)
                _range.SetFormat("Errors(" & _index & ").Ignore", value)
            End Set
        End Property
    End Class

End Namespace

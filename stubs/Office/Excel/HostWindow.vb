' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' the plain window that plays Excel's for one Application (Application.Visible, HostWindow). It
' shows the active book's sheets (click one to activate it), the active sheet's used cells, and
' its page setup, shapes and hyperlinks, and redraws when the model's change counter moves.

Imports System.Drawing
Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Unlike Excel's window, this view never edits the model. Clicking a grid cell moves only the
    ''' grid's own current cell, and a sheet tab, through Activate, is its one way back into the
    ''' model. It also shows at most 500 rows and 100 columns.
    ''' </summary>
    Friend Class HostForm
        Inherits Form

        Private Const MaxShownRows As Integer = 500
        Private Const MaxShownColumns As Integer = 100

        Private ReadOnly _app As Application
        Private ReadOnly _grid As New DataGridView()
        Private ReadOnly _tabs As New ToolStrip()
        Private ReadOnly _info As New TextBox()
        Private ReadOnly _timer As New Timer()
        Private _seen As Long = -1

        Friend Sub New(app As Application)
            _app = app
            Text = "Excel (stand-in)"
            Size = New Size(1100, 700)
            StartPosition = FormStartPosition.CenterScreen

            _grid.Dock = DockStyle.Fill
            _grid.ReadOnly = True
            _grid.AllowUserToAddRows = False
            _grid.AllowUserToDeleteRows = False
            _grid.AllowUserToResizeRows = False
            _grid.RowHeadersWidth = 60
            _grid.BackgroundColor = Color.White

            _info.Dock = DockStyle.Right
            _info.Width = 380
            _info.Multiline = True
            _info.ReadOnly = True
            _info.ScrollBars = ScrollBars.Both
            _info.WordWrap = False

            _tabs.Dock = DockStyle.Bottom
            _tabs.GripStyle = ToolStripGripStyle.Hidden

            ' Everything sits in one panel filling the form, so a ribbon the host docks at the top
            ' later takes the top edge.
            Dim body As New Panel With {.Dock = DockStyle.Fill}
            body.Controls.Add(_grid)
            body.Controls.Add(_info)
            body.Controls.Add(_tabs)
            Controls.Add(body)

            _timer.Interval = 300
            AddHandler _timer.Tick, Sub() RedrawIfChanged()
            _timer.Start()
            RedrawIfChanged()
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            _timer.Stop()
            _timer.Dispose()
            MyBase.OnFormClosed(e)
        End Sub

        Private Sub RedrawIfChanged()
            Dim now = Application.ChangeCount
            ' Model changes reach the screen only when the 300 ms timer next finds ChangeCount
            ' moved, where Excel repaints as it goes.
            If now = _seen OrElse Not _app.ScreenUpdating Then Return
            _seen = now
            Redraw()
        End Sub

        Private Sub Redraw()
            Dim book = _app.ActiveWorkbook
            _tabs.Items.Clear()
            If book Is Nothing Then
                Text = "Excel (stand-in)"
                _grid.Columns.Clear()
                _info.Text = "No workbook is open."
                Return
            End If
            Text = book.Window.Caption & " - Excel (stand-in)"
            Dim sheet = book.ActiveWorksheet

            For Each s In book.SheetList
                Dim target = s
                Dim button As New ToolStripButton(s.Name) With {.Checked = s Is sheet}
                If s Is sheet Then button.Font = New System.Drawing.Font(button.Font, FontStyle.Bold)
                AddHandler button.Click, Sub() target.Activate()
                _tabs.Items.Add(button)
            Next

            FillGrid(sheet)
            _info.Text = Describe(book, sheet)
        End Sub

        Private Sub FillGrid(sheet As Worksheet)
            Dim used = sheet.UsedArea()
            Dim rows = Math.Min(Math.Max(used.R2, 1), MaxShownRows)
            Dim columns = Math.Min(Math.Max(used.C2, 1), MaxShownColumns)
            _grid.SuspendLayout()
            _grid.Rows.Clear()
            _grid.Columns.Clear()
            For c = 1 To columns
                Dim column As New DataGridViewTextBoxColumn With {
                    .HeaderText = ColumnLetters(c),
                    .SortMode = DataGridViewColumnSortMode.NotSortable,
                    .Width = CInt(Math.Max(20, sheet.WidthOfColumn(c) * 7 + 5))
                }
                _grid.Columns.Add(column)
            Next
            For r = 1 To rows
                Dim cells(columns - 1) As Object
                For c = 1 To columns
                    cells(c - 1) = DisplayText(sheet.GetValue(r, c)).Replace(vbLf, " ")
                Next
                Dim index = _grid.Rows.Add(cells)
                _grid.Rows(index).HeaderCell.Value = r.ToString()
                _grid.Rows(index).Height = CInt(Math.Max(4, sheet.HeightOfRow(r) * 96 / 72))
            Next
            Dim active = sheet.ActiveCell
            If active.Row <= rows AndAlso active.Column <= columns Then
                _grid.CurrentCell = _grid.Rows(active.Row - 1).Cells(active.Column - 1)
            End If
            _grid.ResumeLayout()
        End Sub

        Private Function Describe(book As Workbook, sheet As Worksheet) As String
            Dim sb As New StringBuilder()
            Dim inv = CultureInfo.InvariantCulture
            sb.AppendLine("Books: " & String.Join(", ", _app.Workbooks.List.Select(Function(b) b.Name)))
            sb.AppendLine("Book: " & book.Name & "   Sheet: " & sheet.Name)
            sb.AppendLine("Selected sheets: " & String.Join(", ", book.SelectedList.Select(Function(s) s.Name)))
            sb.AppendLine("Active cell: " & sheet.ActiveCell.Address() & "   Selection: " &
                          If(sheet.SelectedShape IsNot Nothing, "shape " & sheet.SelectedShape.Name, sheet.Selection.Address()))
            If sheet.Frozen Then sb.AppendLine("Frozen panes: " & sheet.SplitRowCount & " row(s), " & sheet.SplitColumnCount & " column(s)")
            If sheet.AutoFilterArea IsNot Nothing Then sb.AppendLine("AutoFilter: " & sheet.AutoFilterArea.Address())
            sb.AppendLine()

            Dim setup = sheet.PageSetup
            sb.AppendLine("Page setup")
            For i = 0 To 5
                sb.AppendLine("  " & PageSetup.SlotNames(i) & ": " & setup.GetText(i).Replace(vbLf, " ↵ "))
            Next
            For i = 0 To 5
                sb.AppendLine("  " & PageSetup.MarginNames(i) & ": " & setup.GetMargin(i).ToString("0.##", inv))
            Next
            sb.AppendLine("  Orientation: " & setup.Orientation.ToString() & "   PaperSize: " & setup.PaperSize.ToString())
            If TypeOf setup.Zoom Is Boolean Then
                sb.AppendLine("  Zoom: False, fit to " & CStr(setup.FitToPagesWide) & " x " & CStr(setup.FitToPagesTall) & " page(s)")
            Else
                sb.AppendLine("  Zoom: " & CStr(setup.Zoom) & "%")
            End If
            For i = 0 To 5
                Dim picture = setup.Picture(i)
                If picture.Filename.Length > 0 Then
                    sb.AppendLine("  " & PageSetup.SlotNames(i) & "Picture: " & picture.Filename & " (" &
                                  picture.Width.ToString("0.#", inv) & " x " & picture.Height.ToString("0.#", inv) & " pt)")
                End If
            Next
            sb.AppendLine()

            sb.AppendLine("Shapes: " & sheet.Shapes.Count)
            For Each shape In sheet.Shapes.List
                sb.AppendLine("  " & shape.Name & " (" & shape.Kind & ") " & shape.Width.ToString("0.#", inv) & " x " &
                              shape.Height.ToString("0.#", inv) & " pt at " & shape.TopLeftCell.Address())
            Next
            sb.AppendLine("Hyperlinks: " & sheet.Hyperlinks.Count)
            For Each link In sheet.Hyperlinks.List
                Dim target = link.Address & If(link.SubAddress.Length > 0, "#" & link.SubAddress, "")
                sb.AppendLine("  " & link.Range.Address() & " -> " & target & "  """ & link.TextToDisplay & """")
            Next
            Return sb.ToString()
        End Function

    End Class

End Namespace

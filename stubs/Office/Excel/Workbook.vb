' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' Workbook, its Sheets collection (also a selected group of sheets) and its Window.

Imports System.Collections

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbook

        Friend ReadOnly App As Application
        Private _name As String
        Private _fullName As String
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Friend ActiveWorksheet As Worksheet
        ' The selected group of sheets (Window.SelectedSheets); the active sheet is one of them.
        Friend ReadOnly SelectedList As New List(Of Worksheet)
        ' How many "SheetN" names have been handed out, as Excel counts for Sheets.Add.
        Friend AddedSheetCount As Integer
        Private ReadOnly _sheets As Sheets
        Private ReadOnly _window As Window

        Friend Sub New(app As Application, name As String)
            Me.App = app
            _name = name
            _fullName = name
            _sheets = New Sheets(Me, Nothing)
            _window = New Window(Me)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return _fullName
            End Get
        End Property

        Friend Sub SetFullName(path As String)
            _fullName = path
            _name = Workbooks.FileNamePart(path)
            Application.Changed()
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorksheet
            End Get
        End Property

        ' Stand-in only: the book's one window (Excel's Windows(1)).
        Public ReadOnly Property Window As Window
            Get
                Return _window
            End Get
        End Property

        Public Sub Activate()
            App.ActivateBook(Me)
        End Sub

        ' Closes without saving; the most recently active remaining book becomes active.
        Public Sub Close()
            App.Workbooks.Remove(Me)
        End Sub

        ' Writes an .xlsx (see ExcelFiles.vb); the book takes the file's name. Like Excel, it
        ' refuses the name of another open book.
        Public Sub SaveAs(Filename As String)
            For Each book As Workbook In App.Workbooks
                If book IsNot Me AndAlso String.Equals(book.Name, Workbooks.FileNamePart(Filename), StringComparison.OrdinalIgnoreCase) Then
                    Throw New InvalidOperationException("Cannot save with the name of another open workbook: " & book.Name)
                End If
            Next
            XlsxFile.Save(Me, Filename)
            SetFullName(Filename)
        End Sub

        Friend Sub AddSheetAt(sheet As Worksheet, index As Integer)
            SheetList.Insert(index, sheet)
            If ActiveWorksheet Is Nothing Then MakeActive(sheet)
            Application.Changed()
        End Sub

        ' The sheet becomes the active one and the only selected one.
        Friend Sub MakeActive(sheet As Worksheet)
            ActiveWorksheet = sheet
            SelectedList.Clear()
            SelectedList.Add(sheet)
            Application.Changed()
        End Sub

        Friend Function FindSheet(name As String) As Worksheet
            For Each sheet In SheetList
                If String.Equals(sheet.Name, name, StringComparison.OrdinalIgnoreCase) Then Return sheet
            Next
            Return Nothing
        End Function

        ' name, or "name (2)", "name (3)"... when the book has that name already.
        Friend Function UniqueName(name As String) As String
            If FindSheet(name) Is Nothing Then Return name
            Dim n = 2
            While FindSheet(name & " (" & n & ")") IsNot Nothing
                n += 1
            End While
            Return name & " (" & n & ")"
        End Function

        Friend Sub RemoveSheet(sheet As Worksheet)
            If SheetList.Count = 1 Then Throw New InvalidOperationException("A workbook must contain at least one visible worksheet.")
            Dim index = SheetList.IndexOf(sheet)
            SheetList.RemoveAt(index)
            SelectedList.Remove(sheet)
            If ActiveWorksheet Is sheet Then
                MakeActive(SheetList(Math.Min(index, SheetList.Count - 1)))
            ElseIf SelectedList.Count = 0 Then
                SelectedList.Add(ActiveWorksheet)
            End If
            Application.Changed()
        End Sub

    End Class

    ' All sheets of a book, or a group of them (Sheets(array), Window.SelectedSheets).
    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly _book As Workbook
        Private ReadOnly _group As List(Of Worksheet)

        Friend Sub New(book As Workbook, group As List(Of Worksheet))
            _book = book
            _group = group
        End Sub

        Friend ReadOnly Property List As List(Of Worksheet)
            Get
                If _group Is Nothing Then Return _book.SheetList
                Return _group
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' By 1-based number, by name (case-insensitive), or by an array of names/numbers, which
        ' gives the group of those sheets.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    For Each sheet In List
                        If String.Equals(sheet.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return sheet
                    Next
                    Throw New ArgumentException("Subscript out of range: no sheet named '" & CStr(Index) & "'.")
                End If
                If TypeOf Index Is Array Then
                    Dim picked As New List(Of Worksheet)
                    For Each one In CType(Index, Array)
                        picked.Add(CType(Item(one), Worksheet))
                    Next
                    Return New Sheets(_book, picked)
                End If
                Dim n = CInt(Index)
                If n < 1 OrElse n > List.Count Then Throw New ArgumentException("Subscript out of range: sheet " & n & ".")
                Return List(n - 1)
            End Get
        End Property

        ' A new sheet "SheetN" before the active sheet; it becomes the active sheet.
        Public Function Add() As Worksheet
            Dim name As String
            Do
                _book.AddedSheetCount += 1
                name = "Sheet" & _book.AddedSheetCount
            Loop While _book.FindSheet(name) IsNot Nothing
            Dim sheet As New Worksheet(_book, name)
            Dim at = If(_book.ActiveWorksheet Is Nothing, 0, _book.SheetList.IndexOf(_book.ActiveWorksheet))
            _book.AddSheetAt(sheet, at)
            _book.MakeActive(sheet)
            Return sheet
        End Function

        ' The group becomes the book's selected sheets; its first sheet becomes active.
        Public Sub [Select]()
            If List.Count = 0 Then Return
            _book.Activate()
            _book.MakeActive(List(0))
            _book.SelectedList.Clear()
            For Each sheet In _book.SheetList
                If List.Contains(sheet) Then _book.SelectedList.Add(sheet)
            Next
            Application.Changed()
        End Sub

        ' The printer stand-in: one line in the print log for the group.
        Public Sub PrintOut(Optional From As Object = Nothing, Optional [To] As Object = Nothing, Optional Copies As Object = Nothing,
                            Optional Preview As Object = Nothing, Optional ActivePrinter As Object = Nothing,
                            Optional PrintToFile As Object = Nothing, Optional Collate As Object = Nothing)
            Printer.Print(_book, List, Copies, Collate)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function

    End Class

    Public Class Window

        Private ReadOnly _book As Workbook
        Private _caption As String

        Friend Sub New(book As Workbook)
            _book = book
        End Sub

        ' The book's name unless set.
        Public Property Caption As String
            Get
                If _caption Is Nothing Then Return _book.Name
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                Application.Changed()
            End Set
        End Property

        ' Set True: freezes the active sheet above and left of its active cell.
        Public Property FreezePanes As Boolean
            Get
                Return _book.ActiveWorksheet.Frozen
            End Get
            Set(value As Boolean)
                Dim sheet = _book.ActiveWorksheet
                sheet.Frozen = value
                sheet.SplitRowCount = If(value, sheet.ActiveCell.Row - 1, 0)
                sheet.SplitColumnCount = If(value, sheet.ActiveCell.Column - 1, 0)
                Application.Changed()
            End Set
        End Property

        ' Read-back: the rows above the frozen panes' split.
        Public ReadOnly Property SplitRow As Integer
            Get
                Return _book.ActiveWorksheet.SplitRowCount
            End Get
        End Property

        ' Read-back: the columns left of the frozen panes' split.
        Public ReadOnly Property SplitColumn As Integer
            Get
                Return _book.ActiveWorksheet.SplitColumnCount
            End Get
        End Property

        Public ReadOnly Property SelectedSheets As Sheets
            Get
                Return New Sheets(_book, New List(Of Worksheet)(_book.SelectedList))
            End Get
        End Property

    End Class

End Namespace

' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' the Application and its Workbooks collection. Excel itself cannot run here; this keeps a real
' in-memory model of the open books so the add-in's work can be read back.

Imports System.Collections
Imports System.IO
Imports System.Threading

Namespace Microsoft.Office.Interop.Excel

    Public Class Application

        Private Shared _changeCount As Long

        ' Stand-in only: moves on every change of any model (values, sheets, activation, page
        ' setup, formats, selection); the window redraws when it has moved.
        Public Shared ReadOnly Property ChangeCount As Long
            Get
                Return Interlocked.Read(_changeCount)
            End Get
        End Property

        Friend Shared Sub Changed()
            Interlocked.Increment(_changeCount)
        End Sub

        ' Stand-in only: the file PrintOut appends to instead of printing.
        Public Shared ReadOnly Property PrintLogPath As String
            Get
                Return Path.Combine(Path.GetTempPath(), "solriZo-standins", "print.log")
            End Get
        End Property

        Private ReadOnly _workbooks As Workbooks
        ' The open books, most recently activated last.
        Friend ReadOnly ActivationOrder As New List(Of Workbook)
        Friend NewBookCount As Integer
        ' What Shape.Copy put on the clipboard (a snapshot), for Worksheet.Paste.
        Friend ClipboardShape As Shape
        Private _window As HostForm

        Public Sub New()
            _workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                If ActivationOrder.Count = 0 Then Return Nothing
                Return ActivationOrder(ActivationOrder.Count - 1)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorksheet
            End Get
        End Property

        Friend ReadOnly Property ActiveWorksheet As Worksheet
            Get
                Dim book = ActiveWorkbook
                If book Is Nothing Then Return Nothing
                Return book.ActiveWorksheet
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Dim sheet = ActiveWorksheet
                If sheet Is Nothing Then Return Nothing
                Return sheet.ActiveCell
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Dim book = ActiveWorkbook
                If book Is Nothing Then Return Nothing
                Return book.Window
            End Get
        End Property

        ' The active sheet's selected shape if one is selected, else its selected range.
        Public ReadOnly Property Selection As Object
            Get
                Dim sheet = ActiveWorksheet
                If sheet Is Nothing Then Return Nothing
                If sheet.SelectedShape IsNot Nothing Then Return sheet.SelectedShape
                Return sheet.Selection
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return ActiveWorksheet.Cells
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        Public Property EnableEvents As Boolean = True
        Public Property PrintCommunication As Boolean = True
        Public Property UserControl As Boolean
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic

        Private _screenUpdating As Boolean = True
        Public Property ScreenUpdating As Boolean
            Get
                Return _screenUpdating
            End Get
            Set(value As Boolean)
                _screenUpdating = value
                Changed()
            End Set
        End Property

        ' No formula engine: there is nothing to recalculate.
        Public Sub Calculate()
        End Sub

        Public Property Visible As Boolean
            Get
                Return _window IsNot Nothing AndAlso Not _window.IsDisposed AndAlso _window.Visible
            End Get
            Set(value As Boolean)
                If value Then
                    HostWindow.Show()
                ElseIf _window IsNot Nothing AndAlso Not _window.IsDisposed Then
                    _window.Hide()
                End If
            End Set
        End Property

        ' Stand-in only: the window that plays Excel's (created on first use, on the calling
        ' thread). The host program adds the ribbon to it and runs it with Application.Run.
        Public ReadOnly Property HostWindow As System.Windows.Forms.Form
            Get
                If _window Is Nothing OrElse _window.IsDisposed Then _window = New HostForm(Me)
                Return _window
            End Get
        End Property

        Public Sub Quit()
            For Each book In ActivationOrder.ToArray()
                book.Close()
            Next
            If _window IsNot Nothing AndAlso Not _window.IsDisposed Then _window.Close()
            _window = Nothing
        End Sub

        Friend Sub ActivateBook(book As Workbook)
            ActivationOrder.Remove(book)
            ActivationOrder.Add(book)
            Changed()
        End Sub

    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly _app As Application
        ' In the order they were opened or added (Workbooks(1) is the first).
        Friend ReadOnly List As New List(Of Workbook)

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then
                    For Each book In List
                        If String.Equals(book.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return book
                    Next
                    Throw New ArgumentException("Subscript out of range: no open workbook named '" & CStr(Index) & "'.")
                End If
                Dim n = CInt(Index)
                If n < 1 OrElse n > List.Count Then Throw New ArgumentException("Subscript out of range: workbook " & n & ".")
                Return List(n - 1)
            End Get
        End Property

        ' A new book "BookN" (counted per Application) with one sheet "Sheet1"; it becomes active.
        Public Function Add() As Workbook
            _app.NewBookCount += 1
            Dim book As New Workbook(_app, "Book" & _app.NewBookCount)
            book.AddSheetAt(New Worksheet(book, "Sheet1"), 0)
            book.AddedSheetCount = 1
            Register(book)
            Return book
        End Function

        ' Reads an .xlsx (see ExcelFiles.vb); the opened book becomes active. A book that is open
        ' already is just activated, as Excel does.
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            For Each book In List
                If String.Equals(book.FullName, Filename, StringComparison.OrdinalIgnoreCase) Then
                    book.Activate()
                    Return book
                End If
            Next
            Dim opened As New Workbook(_app, FileNamePart(Filename))
            opened.SetFullName(Filename)
            XlsxFile.Load(Filename, opened)
            opened.AddedSheetCount = opened.SheetList.Count
            Register(opened)
            Return opened
        End Function

        Private Sub Register(book As Workbook)
            List.Add(book)
            _app.ActivateBook(book)
        End Sub

        Friend Sub Remove(book As Workbook)
            List.Remove(book)
            _app.ActivationOrder.Remove(book)
            Application.Changed()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function

        ' The file name of a path written with "\" (Windows) or "/" separators.
        Friend Shared Function FileNamePart(path As String) As String
            Dim cut = Math.Max(path.LastIndexOf("\"c), path.LastIndexOf("/"c))
            Return path.Substring(cut + 1)
        End Function

    End Class

End Namespace

' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' a sheet's Shapes (pictures and drawn shapes) and Hyperlinks.

Imports System.Collections

Namespace Microsoft.Office.Interop.Excel

    Public Class Shapes
        Implements IEnumerable

        Private ReadOnly _sheet As Worksheet
        Friend ReadOnly List As New List(Of Shape)

        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' By name (case-insensitive; a missing name throws) or 1-based number.
        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                ' An unknown name or an out-of-range number throws ArgumentException in this stub,
                ' whereas Excel through interop raises a COMException.
                If TypeOf Index Is String Then
                    For Each shape In List
                        If String.Equals(shape.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return shape
                    Next
                    Throw New ArgumentException("The item with the specified name wasn't found: '" & CStr(Index) & "'.")
                End If
                Dim n = CInt(Index)
                If n < 1 OrElse n > List.Count Then Throw New ArgumentException("The index into the specified collection is out of bounds: " & n & ".")
                Return List(n - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function

    End Class

    Public Class Shape

        Friend Sheet As Worksheet
        ' The cell under the shape's top-left corner.
        Friend AnchorRow As Integer = 1
        Friend AnchorColumn As Integer = 1
        ' "Picture", "Shape" or "Group", as read from the drawing.
        Friend Kind As String = "Shape"
        ' A picture's image file bytes, when known (kept so SaveAs can write the picture).
        Friend ImageBytes As Byte()
        Private _name As String

        Friend Sub New(sheet As Worksheet, name As String)
            Me.Sheet = sheet
            _name = name
        End Sub

        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value
                Application.Changed()
            End Set
        End Property

        ''' <summary>
        ''' Width and Height are plain stored values here, so setting one never changes the other;
        ''' Excel keeps the aspect ratio of a shape whose LockAspectRatio is on.
        ''' </summary>
        Public Property Width As Single
        Public Property Height As Single

        ' Read-back: the cell under the top-left corner.
        Public ReadOnly Property TopLeftCell As Range
            Get
                Return New Range(Sheet, New Area(AnchorRow, AnchorColumn, AnchorRow, AnchorColumn))
            End Get
        End Property

        ' It becomes the Application's Selection; like Excel, only on the active sheet.
        Public Sub [Select]()
            If Not Sheet.IsActive Then Throw New InvalidOperationException("Select method of Shape class failed: its sheet is not active.")
            Sheet.SelectedShape = Me
            Application.Changed()
        End Sub

        ' A snapshot on the Application's clipboard, for Worksheet.Paste.
        Public Sub Copy()
            Sheet.Book.App.ClipboardShape = CloneFor(Sheet)
        End Sub

        Friend Function CloneFor(sheet As Worksheet) As Shape
            Dim copy = CType(MemberwiseClone(), Shape)
            copy.Sheet = sheet
            Return copy
        End Function

    End Class

    Public Class Hyperlinks
        Private ReadOnly _sheet As Worksheet
        Friend ReadOnly List As New List(Of Hyperlink)

        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Hyperlink
            Get
                ' There is no bounds check here, so an out-of-range number surfaces as the list's
                ' ArgumentOutOfRangeException, whereas Excel raises a COMException.
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ' A link on the anchor range (replacing one already there); TextToDisplay, when given,
        ' becomes the anchor cell's value.
        Public Function Add(Anchor As Object, Address As String, Optional SubAddress As Object = Nothing, Optional ScreenTip As Object = Nothing,
                            Optional TextToDisplay As Object = Nothing) As Hyperlink
            Dim at = CType(Anchor, Range)
            If at.Sheet IsNot _sheet Then Throw New ArgumentException("The anchor is not on this sheet.")
            Dim link As New Hyperlink With {
                .Range = New Range(_sheet, at.Area),
                .Address = If(Address, ""),
                .SubAddress = If(SubAddress Is Nothing, "", CStr(SubAddress)),
                .ScreenTip = If(ScreenTip Is Nothing, "", CStr(ScreenTip)),
                .TextToDisplay = If(TextToDisplay Is Nothing, "", CStr(TextToDisplay))
            }
            List.RemoveAll(Function(h) h.Range.Area.Intersects(at.Area))
            List.Add(link)
            If TextToDisplay IsNot Nothing Then _sheet.SetValues(New Area(at.Row, at.Column, at.Row, at.Column), CStr(TextToDisplay))
            Application.Changed()
            Return link
        End Function
    End Class

    Public Class Hyperlink
        Public Property Address As String
        Public Property SubAddress As String
        Public Property ScreenTip As String
        Public Property TextToDisplay As String
        Public Property Range As Range

        Friend Function CloneFor(sheet As Worksheet) As Hyperlink
            Return New Hyperlink With {.Address = Address, .SubAddress = SubAddress, .ScreenTip = ScreenTip,
                                       .TextToDisplay = TextToDisplay, .Range = New Range(sheet, Range.Area)}
        End Function
    End Class

End Namespace

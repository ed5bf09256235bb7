' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' a sheet's PageSetup (header/footer strings and pictures, margins, orientation, paper, zoom)
' and Graphic (a header/footer picture).

Imports System.Drawing
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Class PageSetup

        ' Left, Center, Right header, then Left, Center, Right footer.
        Private ReadOnly _texts As String() = {"", "", "", "", "", ""}
        Private ReadOnly _pictures As Graphic() = {New Graphic(), New Graphic(), New Graphic(), New Graphic(), New Graphic(), New Graphic()}
        ' Header, Top, Footer, Bottom, Left, Right margins in points (Excel's defaults).
        Private ReadOnly _margins As Double() = {21.6, 54, 21.6, 54, 50.4, 50.4}
        Private _zoom As Object = 100
        Private _orientation As XlPageOrientation = XlPageOrientation.xlPortrait
        Private _fitWide As Object = 1
        Private _fitTall As Object = 1
        ''' <summary>
        ''' Paper starts as Letter here whatever the printer, while Excel takes a new sheet's paper
        ''' size from the default printer.
        ''' </summary>
        Private _paperSize As XlPaperSize = XlPaperSize.xlPaperLetter

        Friend Shared ReadOnly SlotNames As String() = {"LeftHeader", "CenterHeader", "RightHeader", "LeftFooter", "CenterFooter", "RightFooter"}
        Friend Shared ReadOnly MarginNames As String() = {"HeaderMargin", "TopMargin", "FooterMargin", "BottomMargin", "LeftMargin", "RightMargin"}

        Friend Function GetText(slot As Integer) As String
            Return _texts(slot)
        End Function

        Friend Sub SetText(slot As Integer, value As String)
            ' Any length is kept here, where Excel refuses header and footer text longer than 255
            ' characters.
            _texts(slot) = If(value, "")
            Application.Changed()
        End Sub

        Friend Function GetMargin(index As Integer) As Double
            Return _margins(index)
        End Function

        Friend Sub SetMargin(index As Integer, value As Double)
            If value < 0 Then Throw New ArgumentException("Unable to set the " & MarginNames(index) & " property of the PageSetup class.")
            _margins(index) = value
            Application.Changed()
        End Sub

        Friend Function Picture(slot As Integer) As Graphic
            Return _pictures(slot)
        End Function

        Friend Sub CopyFrom(other As PageSetup)
            For i = 0 To 5
                _texts(i) = other._texts(i)
                _pictures(i) = other._pictures(i).Clone()
                _margins(i) = other._margins(i)
            Next
            _zoom = other._zoom
            _orientation = other._orientation
            _fitWide = other._fitWide
            _fitTall = other._fitTall
            _paperSize = other._paperSize
        End Sub

        Public Property LeftHeader As String
            Get
                Return GetText(0)
            End Get
            Set(value As String)
                SetText(0, value)
            End Set
        End Property

        Public Property CenterHeader As String
            Get
                Return GetText(1)
            End Get
            Set(value As String)
                SetText(1, value)
            End Set
        End Property

        Public Property RightHeader As String
            Get
                Return GetText(2)
            End Get
            Set(value As String)
                SetText(2, value)
            End Set
        End Property

        Public Property LeftFooter As String
            Get
                Return GetText(3)
            End Get
            Set(value As String)
                SetText(3, value)
            End Set
        End Property

        Public Property CenterFooter As String
            Get
                Return GetText(4)
            End Get
            Set(value As String)
                SetText(4, value)
            End Set
        End Property

        Public Property RightFooter As String
            Get
                Return GetText(5)
            End Get
            Set(value As String)
                SetText(5, value)
            End Set
        End Property

        Public ReadOnly Property LeftHeaderPicture As Graphic
            Get
                Return _pictures(0)
            End Get
        End Property

        Public ReadOnly Property CenterHeaderPicture As Graphic
            Get
                Return _pictures(1)
            End Get
        End Property

        Public ReadOnly Property RightHeaderPicture As Graphic
            Get
                Return _pictures(2)
            End Get
        End Property

        Public ReadOnly Property LeftFooterPicture As Graphic
            Get
                Return _pictures(3)
            End Get
        End Property

        Public ReadOnly Property CenterFooterPicture As Graphic
            Get
                Return _pictures(4)
            End Get
        End Property

        Public ReadOnly Property RightFooterPicture As Graphic
            Get
                Return _pictures(5)
            End Get
        End Property

        Public Property HeaderMargin As Double
            Get
                Return GetMargin(0)
            End Get
            Set(value As Double)
                SetMargin(0, value)
            End Set
        End Property

        Public Property TopMargin As Double
            Get
                Return GetMargin(1)
            End Get
            Set(value As Double)
                SetMargin(1, value)
            End Set
        End Property

        Public Property FooterMargin As Double
            Get
                Return GetMargin(2)
            End Get
            Set(value As Double)
                SetMargin(2, value)
            End Set
        End Property

        Public Property BottomMargin As Double
            Get
                Return GetMargin(3)
            End Get
            Set(value As Double)
                SetMargin(3, value)
            End Set
        End Property

        Public Property LeftMargin As Double
            Get
                Return GetMargin(4)
            End Get
            Set(value As Double)
                SetMargin(4, value)
            End Set
        End Property

        Public Property RightMargin As Double
            Get
                Return GetMargin(5)
            End Get
            Set(value As Double)
                SetMargin(5, value)
            End Set
        End Property

        ' A percentage, or False when FitToPagesWide/Tall decide the scale.
        Public Property Zoom As Object
            Get
                Return _zoom
            End Get
            Set(value As Object)
                If TypeOf value Is Boolean Then
                    If CBool(value) Then Throw New ArgumentException("Unable to set the Zoom property of the PageSetup class.")
                    _zoom = False
                Else
                    Dim percent = CInt(value)
                    If percent < 10 OrElse percent > 400 Then Throw New ArgumentException("Unable to set the Zoom property of the PageSetup class: 10 to 400.")
                    _zoom = percent
                End If
                Application.Changed()
            End Set
        End Property

        Public Property Orientation As XlPageOrientation
            Get
                Return _orientation
            End Get
            Set(value As XlPageOrientation)
                _orientation = value
                Application.Changed()
            End Set
        End Property

        Public Property FitToPagesWide As Object
            Get
                Return _fitWide
            End Get
            Set(value As Object)
                _fitWide = value
                Application.Changed()
            End Set
        End Property

        Public Property FitToPagesTall As Object
            Get
                Return _fitTall
            End Get
            Set(value As Object)
                _fitTall = value
                Application.Changed()
            End Set
        End Property

        Public Property PaperSize As XlPaperSize
            Get
                Return _paperSize
            End Get
            Set(value As XlPaperSize)
                _paperSize = value
                Application.Changed()
            End Set
        End Property

    End Class

    ' A header or footer picture. Setting Filename reads the image for its size; Height and
    ' Width keep the picture's proportions, as Excel's LockAspectRatio does by default.
    Public Class Graphic

        Private _filename As String = ""
        Private _height As Single
        Private _width As Single
        Private _cropRight As Single

        Public Property Filename As String
            Get
                Return _filename
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then
                    _filename = ""
                    _height = 0
                    _width = 0
                Else
                    ' Through a FileStream (not Image.FromFile), so Mono's MONO_IOMAP maps "\" paths.
                    Using stream As New FileStream(value, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                          image = System.Drawing.Image.FromStream(stream)
                        _height = CSng(image.Height * 72.0 / 96.0)
                        _width = CSng(image.Width * 72.0 / 96.0)
                    End Using
                    _filename = value
                End If
                Application.Changed()
            End Set
        End Property

        Public Property Height As Single
            Get
                Return _height
            End Get
            Set(value As Single)
                If _height > 0 Then _width = _width * value / _height
                _height = value
                Application.Changed()
            End Set
        End Property

        Public Property Width As Single
            Get
                Return _width
            End Get
            Set(value As Single)
                If _width > 0 Then _height = _height * value / _width
                _width = value
                Application.Changed()
            End Set
        End Property

        Public Property CropRight As Single
            Get
                Return _cropRight
            End Get
            Set(value As Single)
                _cropRight = value
                Application.Changed()
            End Set
        End Property

        Friend Function Clone() As Graphic
            Return CType(MemberwiseClone(), Graphic)
        End Function

    End Class

End Namespace

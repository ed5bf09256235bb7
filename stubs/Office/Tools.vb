' Stand-in for the VSTO runtime (Microsoft.Office.Tools), written for this project: the VSTO
' runtime cannot run here. It holds only what the add-in's ribbon designer and ThisAddIn call, plus
' Start and PerformClick, which the stand-in host (stubs/Host) and the tests use in Excel's place.
Imports System.ComponentModel

Namespace Microsoft.Office.Tools

    ''' <summary>
    ''' Base of an add-in class. Start does what Excel's loader does: it creates the add-in with the
    ''' factory and the host's services, initializes it, creates its ribbons and raises their Load.
    ''' </summary>
    Public MustInherit Class AddInBase
        Private ReadOnly mFactory As Excel.ApplicationFactory
        Private ReadOnly mHost As IServiceProvider
        Private mRibbons As Ribbon.RibbonBase() = {}

        Protected Sub New(ByVal factory As Excel.ApplicationFactory, ByVal serviceProvider As IServiceProvider)
            mFactory = factory
            mHost = serviceProvider
        End Sub

        Protected Function GetHostItem(Of T)() As T
            Return CType(mHost.GetService(GetType(T)), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Function CreateRibbonObjects() As Ribbon.RibbonBase()
            Return New Ribbon.RibbonBase() {}
        End Function

        ''' <summary>The ribbons the add-in created, in order.</summary>
        Public ReadOnly Property Ribbons As Ribbon.RibbonBase()
            Get
                Return mRibbons
            End Get
        End Property

        ''' <summary>
        ''' Loads the add-in class addInType into the host whose object model is application.
        ''' </summary>
        Public Shared Function Start(ByVal addInType As Type, ByVal application As Object) As AddInBase
            Dim addIn As AddInBase = CType(Activator.CreateInstance(addInType, New Excel.ApplicationFactory(), New HostServices(application)), AddInBase)
            addIn.Initialize()
            addIn.mRibbons = addIn.CreateRibbonObjects()
            For Each objRibbon As Ribbon.RibbonBase In addIn.mRibbons
                objRibbon.RaiseLoad()
            Next
            Return addIn
        End Function

        Private Class HostServices
            Implements IServiceProvider
            Private ReadOnly mApplication As Object

            Public Sub New(ByVal application As Object)
                mApplication = application
            End Sub

            Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
                If serviceType.IsInstanceOfType(mApplication) Then Return mApplication
                Return Nothing
            End Function
        End Class
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory
        Private ReadOnly mRibbonFactory As New Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return mRibbonFactory
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType = RibbonControlIdType.Custom
    End Class

    ''' <summary>Where a control sits beside Office's own controls.</summary>
    Public Class RibbonPosition
        Public Property OfficeId As String = ""
    End Class

    Public Class RibbonPositionFactory
        ''' <summary>
        ''' Only the Office id is kept here: a position made by BeforeOfficeId carries no sign that
        ''' it is "before" that id, unlike VSTO's RibbonPosition, which also records the kind of
        ''' position.
        ''' </summary>
        Public Function BeforeOfficeId(ByVal officeId As String) As RibbonPosition
            Return New RibbonPosition With {.OfficeId = officeId}
        End Function
    End Class

    Public Class RibbonFactory
        Private ReadOnly mPosition As New RibbonPositionFactory()

        Public ReadOnly Property RibbonPosition As RibbonPositionFactory
            Get
                Return mPosition
            End Get
        End Property

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator()
        End Function
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Public Sub New(ByVal control As RibbonControl)
            Me.Control = control
        End Sub

        Public ReadOnly Property Control As RibbonControl
    End Class

    ''' <summary>What every ribbon part (and the ribbon) has: a name, a label and the designer's layout calls.</summary>
    Public MustInherit Class RibbonComponent
        Inherits Component

        Public Property Name As String = ""
        Public Property Label As String = ""

        ''' <summary>
        ''' The three layout calls have empty bodies in this stub, so the designer's suspend and
        ''' resume pairs change nothing, unlike VSTO, where they hold back and then apply the layout
        ''' of the ribbon's controls.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent

        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent

        Public ReadOnly Property ControlId As New RibbonControlId()
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl

        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl

        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>What Excel does when the user clicks the button (stand-in only).</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl

        Public Property Position As RibbonPosition
    End Class

    Public MustInherit Class RibbonBase
        Inherits RibbonComponent

        Protected Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property RibbonType As String = ""
        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        Friend Sub RaiseLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub
    End Class

    ''' <summary>The add-in's ribbons, by type.</summary>
    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly mAddIn As AddInBase

        Protected Sub New(ByVal addIn As AddInBase)
            mAddIn = addIn
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return mAddIn.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

End Namespace

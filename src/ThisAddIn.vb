Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' The add-in class that Excel (through the VSTO runtime) loads. It holds Excel's Application and
''' creates the add-in's ribbon.
''' </summary>
Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal factory As Microsoft.Office.Tools.Excel.ApplicationFactory, ByVal serviceProvider As IServiceProvider)
        MyBase.New(factory, serviceProvider)
        Globals.Factory = factory
    End Sub

    Protected Overrides Sub Initialize()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Excel.Application)()
        Globals.ThisAddIn = Me
    End Sub

    Protected Overrides Function CreateRibbonObjects() As RibbonBase()
        Return New RibbonBase() {New aldafenRibbonBenry()}
    End Function
End Class

''' <summary>The loaded add-in and the runtime's factory, for the add-in's modules and forms.</summary>
Friend NotInheritable Class Globals
    Friend Shared Property ThisAddIn As ThisAddIn
    Friend Shared Property Factory As Microsoft.Office.Tools.Excel.ApplicationFactory
End Class

''' <summary>The add-in's ribbons by type (extended by aldafenRibbonBenry.Designer.vb).</summary>
Partial Friend NotInheritable Class ThisRibbonCollection
    Inherits RibbonCollectionBase

    Friend Sub New(ByVal addIn As ThisAddIn)
        MyBase.New(addIn)
    End Sub
End Class

' Part of the stand-in host (see Program.vb): Excel's ribbon, drawn as a tool strip. Menus become
' drop-down buttons, buttons become buttons; Label, Enabled and Visible follow the ribbon's controls.
Imports Microsoft.Office.Tools.Ribbon

Friend Class RibbonBar
    Inherits ToolStrip

    Private ReadOnly mItems As New Dictionary(Of ToolStripItem, RibbonControl)
    Private WithEvents mTimer As New Timer With {.Interval = 300}

    Public Sub New(ByVal ribbons As IEnumerable(Of RibbonBase))
        MyBase.New(New ToolStripItem() {})
        Me.Dock = DockStyle.Top
        For Each objRibbon As RibbonBase In ribbons
            For Each objTab As RibbonTab In objRibbon.Tabs
                For Each objGroup As RibbonGroup In objTab.Groups
                    For Each objControl As RibbonControl In objGroup.Items
                        Me.Items.Add(MakeItem(objControl, False))
                    Next
                Next
            Next
        Next
        SyncItems()
        mTimer.Start()
    End Sub

    Private Function MakeItem(ByVal objControl As RibbonControl, ByVal bolInMenu As Boolean) As ToolStripItem
        Dim objItem As ToolStripItem
        If TypeOf objControl Is RibbonMenu Then
            Dim objMenu As New ToolStripDropDownButton()
            For Each objSub As RibbonControl In CType(objControl, RibbonMenu).Items
                objMenu.DropDownItems.Add(MakeItem(objSub, True))
            Next
            objItem = objMenu
        ElseIf TypeOf objControl Is RibbonButton Then
            Dim objButton As RibbonButton = CType(objControl, RibbonButton)
            objItem = If(bolInMenu, CType(New ToolStripMenuItem(), ToolStripItem), New ToolStripButton())
            AddHandler objItem.Click, Sub() objButton.PerformClick()
        Else
            ' Other controls, such as check boxes, become unlabeled separators; Excel shows the
            ' control itself.
            objItem = New ToolStripSeparator()
        End If
        objItem.Name = objControl.Name
        mItems.Add(objItem, objControl)
        Return objItem
    End Function

    Private Sub SyncItems()
        For Each objPair As KeyValuePair(Of ToolStripItem, RibbonControl) In mItems
            If Not TypeOf objPair.Key Is ToolStripSeparator Then objPair.Key.Text = objPair.Value.Label
            objPair.Key.Enabled = objPair.Value.Enabled
            objPair.Key.Visible = objPair.Value.Visible
        Next
    End Sub

    ''' <summary>
    ''' Changes to Label, Enabled or Visible appear at the next 300 ms tick, not at once as in
    ''' Excel.
    ''' </summary>
    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        SyncItems()
    End Sub
End Class

''' <summary>
''' CadPanel's default right-click menu: Cad2ContextMenuManager's Copia and Incolla, plus an item
''' that, when exportScriptEnabled is on, asks the owner to save the drawing as a script.
''' </summary>
Public Class StdContextMenuManager
  Inherits Cad2ContextMenuManager

  Private mExportScriptEnabled As Boolean = False
  Private WithEvents mScript As ToolStripItem = Menu.Items.Add(dcGlob.trad("Script"))
  Private mOwner As CadPanel

  Public Overrides Property exportScriptEnabled() As Boolean
    Get
      Return mExportScriptEnabled
    End Get
    Set(ByVal Value As Boolean)
      mExportScriptEnabled = Value
    End Set
  End Property

  Public Overrides Function show(ByVal owner As CadPanel, ByVal location As System.Drawing.Point, ByVal realLocation As System.Drawing.PointF) As Boolean
    mOwner = owner
    mScript.Visible = mExportScriptEnabled
    Return MyBase.show(owner, location, realLocation)
  End Function

  Private Sub mScript_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mScript.Click
    mOwner.raiseScriptToolStripMenuItemClickEvent()
  End Sub
End Class

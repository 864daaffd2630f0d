''' <summary>
''' CadPanel's default right-click menu: Copia and Incolla as in Cad2ContextMenuManager, and, when
''' exportScriptEnabled is on, an item that asks the owner to save the drawing as a script.
''' </summary>
Public Class StdContextMenuManager
  Implements IContextMenuManager

  Private mEnabled As Boolean = True
  Private mExportScriptEnabled As Boolean = False
  Public ReadOnly Property Menu() As System.Windows.Forms.ContextMenuStrip
    Get
      Return mMenu
    End Get
  End Property
  Private mMenu As New ContextMenuStrip
  Public Property enabled() As Boolean
    Get
      Return mEnabled
    End Get
    Set(ByVal Value As Boolean)
      mEnabled = Value
    End Set
  End Property
  Public Property exportScriptEnabled() As Boolean Implements IContextMenuManager.exportScriptEnabled
    Get
      Return mExportScriptEnabled
    End Get
    Set(ByVal Value As Boolean)
      mExportScriptEnabled = Value
    End Set
  End Property
  Public Function show(ByVal owner As CadPanel, ByVal location As System.Drawing.Point, ByVal realLocation As System.Drawing.PointF) As Boolean Implements IContextMenuManager.show
    If Not mEnabled Then Return False
    mOwner = owner
    Dim el As IdcElement = owner.Project.GetFirstSelected
    If Not el Is Nothing Then
      mCopy.Enabled = True
      mCopy.Tag = el
    Else
      mCopy.Enabled = False
    End If
    mScript.Visible = mExportScriptEnabled
    mMenu.Show(owner, location)
    Return True
  End Function

  Private WithEvents mCopy As ToolStripItem = mMenu.Items.Add(dcGlob.trad("Copia"))
  Private WithEvents mPaste As ToolStripItem = mMenu.Items.Add(dcGlob.trad("Incolla"))
  Private WithEvents mScript As ToolStripItem = mMenu.Items.Add(dcGlob.trad("Script"))
  Private mOwner As CadPanel
  Private Sub mPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mPaste.Click
    Try
      mOwner.Project.CmdEngine.Paste()
      mOwner.Refresh()
    Catch ex As Exception
      Windows.Forms.MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub mCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCopy.Click
    Try
      mOwner.Project.CmdEngine.Copy()
      mOwner.Refresh()
    Catch ex As Exception
      Windows.Forms.MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub mScript_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mScript.Click
    mOwner.raiseScriptToolStripMenuItemClickEvent()
  End Sub
End Class

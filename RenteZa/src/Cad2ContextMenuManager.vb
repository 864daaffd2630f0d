''' <summary>
''' Shows a two-item context menu, copy and paste, over a CadPanel. When disabled, show returns
''' False without showing anything. Otherwise it records the panel as owner and enables copy only
''' when the project has a selected element, storing that element in the item's Tag. It then pops
''' the strip at the given location. Both click handlers act through the owner's project command
''' engine and then refresh the panel, so show must run before either click. Any exception they
''' raise appears in an error message box. exportScriptEnabled always reads False and discards
''' writes.
''' </summary>
Public Class Cad2ContextMenuManager
  Implements IContextMenuManager

  Private mEnabled As Boolean = True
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
  Public Overridable Property exportScriptEnabled() As Boolean Implements IContextMenuManager.exportScriptEnabled
    Get
      Return False
    End Get
    Set(ByVal Value As Boolean)
    End Set
  End Property
  Public Overridable Function show(ByVal owner As CadPanel, ByVal location As System.Drawing.Point, ByVal realLocation As System.Drawing.PointF) As Boolean Implements IContextMenuManager.show
    If Not mEnabled Then Return False
    mOwner = owner
    Dim el As IdcElement = owner.Project.GetFirstSelected
    If Not el Is Nothing Then
      mCopy.Enabled = True
      mCopy.Tag = el
    Else
      mCopy.Enabled = False
    End If
    mMenu.Show(owner, location)
    Return True
  End Function

  Private WithEvents mCopy As ToolStripItem = mMenu.Items.Add(dcGlob.trad("Copia"))
  Private WithEvents mPaste As ToolStripItem = mMenu.Items.Add(dcGlob.trad("Incolla"))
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
End Class

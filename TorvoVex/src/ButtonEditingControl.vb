''' <summary>
''' Button Cell with a label for text and a button to manage object link 
''' </summary>
''' <remarks></remarks>
Public Class ButtonEditingControl
   Implements IDataGridViewEditingControl

   ''' <summary>
   ''' Quickly made default constructor.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      Me.InitializeComponent()
   End Sub

   ''' <summary>
   ''' Set by the grid through EditingControlDataGridView and Nothing until then. IsInputKey and
   ''' btn_Click check for Nothing; PrepareEditingControlForEdit does not.
   ''' </summary>
   Private WithEvents dataGridViewControl As DataGridView

   ''' <summary>
   ''' Cell value
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
      Get
         Return tx.Text
      End Get
      Set(ByVal value As Object)
         ' Both Nothing and DBNull show as an empty label, so such a value reads back as an
         ' empty string, not as DBNull.
         If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
            tx.Text = value.ToString
         Else
            tx.Text = String.Empty
         End If
      End Set
   End Property

   Public Overrides Property Text() As String
      Get
         Return tx.Text
      End Get
      Set(ByVal value As String)
         tx.Text = value
      End Set
   End Property

   Public Property TextAlign() As ContentAlignment
      Get
         Return Me.tx.TextAlign
      End Get
      Set(ByVal value As ContentAlignment)
         Me.tx.TextAlign = value
      End Set
   End Property

   ''' <summary>
   ''' Returns the label text whatever the context, the same as EditingControlFormattedValue.
   ''' </summary>
   Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
      Return tx.Text
   End Function

   ''' <summary>
   ''' Apply cell style
   ''' </summary>
   ''' <param name="dataGridViewCellStyle"></param>
   ''' <remarks></remarks>
   Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
      Me.Font = dataGridViewCellStyle.Font

      ' Selection colors are used because the control is shown over the current, selected cell.
      Me.ForeColor = dataGridViewCellStyle.SelectionForeColor
      ' Setting BackColor runs OnBackColorChanged, which copies it to the label and the button.
      ' Only the fore color and the font are copied to the label by hand.
      Me.BackColor = dataGridViewCellStyle.SelectionBackColor

      Me.tx.ForeColor = Me.ForeColor
      Me.tx.Font = Me.Font
      ' Maps the cell style's DataGridViewContentAlignment onto the label's ContentAlignment.
      Me.tx.TextAlign = HostDataViewGridCell.TranslateAlignment(dataGridViewCellStyle.Alignment)
   End Sub

   ' Editing controls which are hosted in the cells of a DataGridView control
   ' themselves are generally preceded by an arrow to indicate that the focus
   ' has shifted to the control hosted in the DataGridViewCell...
   ' In the demo we can imagine the focus will be set by clicking on the button
   ' for instance. In the current DataGridView control this is emulated by setting
   ' the focus when this control gets the focus...
   Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
      MyBase.OnGotFocus(e)

      ' Focus is passed on to the button, so its KeyDown handler sees the keys typed into the
      ' cell.
      Me.btn.Focus()
   End Sub


   ' Propagate the BackColor to the child controls when Backcolor is modified...
   Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
      MyBase.OnBackColorChanged(e)

      Me.tx.BackColor = Me.BackColor
      Me.btn.BackColor = Me.BackColor
   End Sub


#Region "IDataGridViewEditingControl Members"

   Private rowIndexNum As Integer

   ''' <summary>
   ''' Line reference of this cell
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
      Get
         Return Me.rowIndexNum
      End Get
      Set(ByVal value As Integer)
         Me.rowIndexNum = value
      End Set
   End Property

   ''' <summary>
   ''' Key And Keys.KeyCode drops the modifiers, so Shift+Down also counts as a navigation key
   ''' here. The control keeps those keys. It takes any other key only when the grid does not
   ''' want it.
   ''' </summary>
   Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
      ' Let's specify that we want to get the DataGridView to handle 
      ' input for the following keys:
      ' - Navigation keys
      Select Case key And Keys.KeyCode
         Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
            Return True
         Case Else
            Return Not dataGridViewWantsInputKey
      End Select
   End Function

   ''' <summary>
   ''' IsInputKey is called for its side effect: in edit mode an arrow key ends the edit and is
   ''' sent again. Marking the key handled stops the button from also acting on it.
   ''' </summary>
   Private Sub btn_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles btn.KeyDown
      If Me.IsInputKey(e.KeyData) Then
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' In edit mode a plain arrow key commits the edit and is queued again, so the grid moves to
   ''' the neighbouring cell.
   ''' </summary>
   Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
      If (Not IsNothing(Me.dataGridViewControl) AndAlso Me.dataGridViewControl.IsCurrentCellInEditMode) Then
         ' keyData is compared whole, so an arrow with a modifier falls through to the base.
         ' EndEdit runs before SendKeys so the queued key arrives after edit mode has ended.
         Select Case keyData
            Case Keys.Down : Me.dataGridViewControl.EndEdit() : SendKeys.Send("{DOWN}") : Return True
            Case Keys.Up : Me.dataGridViewControl.EndEdit() : SendKeys.Send("{UP}") : Return True
            Case Keys.Left : Me.dataGridViewControl.EndEdit() : SendKeys.Send("{LEFT}") : Return True
            Case Keys.Right : Me.dataGridViewControl.EndEdit() : SendKeys.Send("{RIGHT}") : Return True
            Case Else
         End Select
      End If
      Return MyBase.IsInputKey(keyData)
   End Function

   ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit
   ' method.
   ''' <summary>
   ''' Let instance DataGridCell being enter in edit mode
   ''' </summary>
   ''' <param name="selectAll"></param>
   ''' <remarks></remarks>
   Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
      ' Requires EditingControlDataGridView to be set. With no current cell the label keeps its
      ' text.
      If Me.dataGridViewControl.CurrentCell IsNot Nothing Then
         Me.EditingControlFormattedValue = Me.dataGridViewControl.CurrentCell.Value
      End If
   End Sub


   ' Implements the IDataGridViewEditingControl
   ' .RepositionEditingControlOnValueChange property.
   ''' <summary>
   ''' Don't reposite texbox on change
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
      Get
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Ownner of this cell
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Property EditingControlDataGridView() As DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
      Get
         Return Me.dataGridViewControl
      End Get
      Set(ByVal value As DataGridView)
         Me.dataGridViewControl = value
      End Set
   End Property

   Private valueIsChanged As Boolean = False

   ''' <summary>
   ''' Wner notification property
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
      Get
         Return Me.valueIsChanged
      End Get
      Set(ByVal value As Boolean)
         Me.valueIsChanged = value
      End Set
   End Property

   ''' <summary>
   ''' Don't manage this cursor?
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
      Get
         Return MyBase.Cursor
      End Get
   End Property

#End Region

   ''' <summary>
   ''' Button has been pressed, call back method
   ''' </summary>
   ''' <param name="sender"></param>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn.Click
      If Not (Me.dataGridViewControl Is Nothing) AndAlso TypeOf (Me.dataGridViewControl) Is ExDataGridView Then
         ' Only an ExDataGridView is told of the click, and it gets its current cell. In any
         ' other grid, or with no grid, the click does nothing.
         CType(Me.dataGridViewControl, ExDataGridView).RaiseCellButtonClicked(Me.dataGridViewControl.CurrentCell)
      End If
   End Sub

   ''' <summary>
   ''' Text change
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub tx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tx.TextChanged
      ' Every text change marks the value changed, including one made when
      ' PrepareEditingControlForEdit loads the cell value. The grid is told only once the
      ' control is attached.
      Me.valueIsChanged = True
      If Not EditingControlDataGridView Is Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
   End Sub

End Class

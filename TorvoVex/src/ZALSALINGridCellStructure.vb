' Defines two DataGridView editing controls, a date picker and a check box, each built on the
' IDataGridViewEditingControl contract. Each one turns the incoming cell value into control state
' through the EditingControlFormattedValue setter and returns its state as text through
' GetEditingControlFormattedValue. Each also stores the row index, the owning grid and a changed
' flag that the grid reads. When the user changes the control, it sets the flag and calls
' NotifyCurrentCellDirty so that the grid commits the edit. The check box also turns plain arrow
' keys during an edit into a commit followed by a move to the next cell.
Option Strict On
Option Explicit On

#Region "Calendar Editing Control"

''' <summary>
''' Date editor whose cell value is a short date string in the current culture.
''' </summary>
Friend Class CalendarEditingControl
   Inherits DateTimePicker
   Implements IDataGridViewEditingControl

   Public Sub New()
      ' The short format shows only the date, as the formatted value does.
      Format = DateTimePickerFormat.Short
   End Sub

   Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
      Get
         ' The time of day is dropped; only the date in the culture's short pattern reaches the
         ' cell.
         Return Me.Value.ToShortDateString
      End Get
      Set(ByVal value As Object)
         Try
            ' Any value that is not a parsable string falls back to the current time: DBNull fails
            ' the cast to String and Nothing fails Date.Parse, so an empty cell opens on today's
            ' date.
            Me.Value = Date.Parse(CType(value, String))
         Catch
            Me.Value = Date.Now
         End Try
      End Set
   End Property


   Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
      Return Me.Value.ToShortDateString
   End Function

   ''' <summary>
   ''' Apply cell style
   ''' </summary>
   ''' <param name="dataGridViewCellStyle"></param>
   ''' <remarks></remarks>
   Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
      Me.Font = dataGridViewCellStyle.Font

      ' Selection back colour, as in the other editing controls of this grid. A DateTimePicker
      ' may ignore BackColor, so the text keeps the cell's own fore colour, which shows on white.
      Me.ForeColor = dataGridViewCellStyle.ForeColor
      Me.BackColor = dataGridViewCellStyle.SelectionBackColor
   End Sub

#Region "IDataGridViewEditingControl Members"

   Private rowIndexNum As Integer

   Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
      Get
         Return Me.rowIndexNum
      End Get
      Set(ByVal value As Integer)
         Me.rowIndexNum = value
      End Set
   End Property

   Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
      ' Let's specify that we want to get the DataGridView to handle 
      ' input for the following keys:
      ' - Navigation keys
      Select Case key And Keys.KeyCode
         ' Masking with Keys.KeyCode drops modifiers, so Ctrl+Right still matches; the editor
         ' keeps these navigation keys for itself, and for any other key it answers the opposite
         ' of the grid's wish.
         Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
            Return True
         Case Else
            Return Not dataGridViewWantsInputKey
      End Select
   End Function

   ''' <summary>
   ''' Does nothing; the picker keeps its current Value when editing starts.
   ''' </summary>
   Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit

   End Sub


   ' Implements the IDataGridViewEditingControl
   ' .RepositionEditingControlOnValueChange property.
   Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
      Get
         Return False
      End Get
   End Property

   Public Property EditingControlDataGridView() As DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
      Get
         Return Me.dataGridViewControl
      End Get
      Set(ByVal value As DataGridView)
         Me.dataGridViewControl = value
      End Set
   End Property
   Private dataGridViewControl As DataGridView


   Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
      Get
         Return Me.valueIsChanged
      End Get
      Set(ByVal value As Boolean)
         Me.valueIsChanged = value
      End Set
   End Property
   Private valueIsChanged As Boolean = False

   Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
      Get
         Return MyBase.Cursor
      End Get
   End Property

#End Region

   ''' <summary>
   ''' Sets the flag and the dirty notice before the base event. The grid reference is used without
   ''' a check, so EditingControlDataGridView has to be set before any Value change, including one
   ''' made by the EditingControlFormattedValue setter.
   ''' </summary>
   Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
      ' Notify the DataGridView that the contents of the cell
      ' have changed.
      Me.valueIsChanged = True
      Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
      MyBase.OnValueChanged(eventargs)
   End Sub

End Class

#End Region

#Region "class TCheckBoxEditingControl"


''' <summary>
''' Boolean editing control. Usually used as such for a DataGridView cell editing.
''' </summary>
Public Class CheckBoxEditingControl
   Inherits CheckBox
   Implements IDataGridViewEditingControl

   ''' <summary>
   ''' Owning grid, read by IsInputKey and PrepareEditingControlForEdit; it is Nothing until
   ''' assigned through EditingControlDataGridView.
   ''' </summary>
   Private WithEvents dataGridViewControl As DataGridView

   Public Sub New()
      Me.FlatStyle = FlatStyle.Flat
      ' A flat box centred in the cell.
      Me.CheckAlign = ContentAlignment.MiddleCenter
   End Sub

   Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
      Get
         ' Returns the CheckState enum itself, while GetEditingControlFormattedValue returns it as
         ' a number string.
         Return Me.CheckState
      End Get
      Set(ByVal value As Object)
         Me.findValue(value)
      End Set
   End Property

   Public Function findValue(ByVal value As Object) As Boolean
      Try
         ' The cell value is converted by ZalsalinDataGridView.ParseCheckValue; if that throws,
         ' the exception is swallowed, CheckState keeps its previous state and True is still
         ' returned.
         Me.CheckState = ZalsalinDataGridView.ParseCheckValue(value)
         Return True
      Catch ex As Exception
         Return True
      End Try
   End Function

   Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
      ' Returns the enum number as text: Unchecked gives "0", Checked "1" and Indeterminate "2".
      Return (CType(Me.CheckState, Integer)).ToString
   End Function

   Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
      Me.Font = dataGridViewCellStyle.Font
      ' Selection colours make the editor match the look of the selected cell.
      Me.ForeColor = dataGridViewCellStyle.SelectionForeColor
      Me.BackColor = dataGridViewCellStyle.SelectionBackColor
   End Sub

#Region "IDataGridViewEditingControl Members"

   Private rowIndexNum As Integer

   ''' <summary>
   ''' Get or set row index
   ''' </summary>
   Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
      Get
         Return Me.rowIndexNum
      End Get
      Set(ByVal value As Integer)
         Me.rowIndexNum = value
      End Set
   End Property

   Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
      ' Let's specify that we want to get the DataGridView to handle 
      ' input for the following keys:
      ' - Navigation keys
      Select Case key And Keys.KeyCode
         ' Modifiers are masked off, so Shift+Up also counts as navigation here; other keys go to
         ' the editor only when the grid does not want them.
         Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
            Return True
         Case Else
            Return Not dataGridViewWantsInputKey
      End Select
   End Function

   ''' <summary>
   ''' During an edit, a plain arrow key commits the edit with EndEdit and replays the same key
   ''' through SendKeys, so the grid moves to the neighbouring cell. keyData includes modifiers, so
   ''' Shift+Down matches no case and goes to the base class.
   ''' </summary>
   Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
      If (Not IsNothing(Me.dataGridViewControl) AndAlso Me.dataGridViewControl.IsCurrentCellInEditMode) Then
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
   Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
      ' Copies the current cell's value into the box when editing starts; the grid must already be
      ' assigned, and with no current cell the state stays unchanged.
      If Me.dataGridViewControl.CurrentCell IsNot Nothing Then
         Me.EditingControlFormattedValue = Me.dataGridViewControl.CurrentCell.Value
      End If
   End Sub


   ' Implements the IDataGridViewEditingControl
   ' .RepositionEditingControlOnValueChange property.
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

   Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
      Get
         Return MyBase.Cursor
      End Get
   End Property
#End Region

   Protected Overrides Sub OnCheckStateChanged(ByVal e As EventArgs)
      ' Notify the DataGridView that the contents of the cell
      ' have changed.
      Me.valueIsChanged = True
      ' Unlike the calendar, this checks for a missing grid, so a CheckState change before the
      ' grid is assigned only sets the flag.
      If Not Me.EditingControlDataGridView Is Nothing Then Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
      MyBase.OnCheckStateChanged(e)
   End Sub
End Class

#End Region

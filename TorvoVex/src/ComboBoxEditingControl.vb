''' <summary>
''' Provides a drop-down list editor for DataGridView cells whose items pair a key with a
''' description: the list shows descriptions, while the cell value is the key. Writing
''' EditingControlFormattedValue looks the key up with findKey and selects the matching item.
''' Reading it, or calling GetEditingControlFormattedValue, returns the selected item's key, or an
''' empty string when nothing is selected. Every change of selection sets the changed flag and marks
''' the grid's current cell dirty, including a change made by findKey.
''' </summary>
Public Class ComboBoxEditingControl
   Inherits ComboBox
   Implements IDataGridViewEditingControl

#Region "Class TComboItem"

   ''' <summary>
   ''' Each list entry is one of these items: Key is what goes to the cell, and Des is what the user
   ''' sees, because the ComboBox displays an item through its ToString.
   ''' </summary>
   Friend Class ComboItem
      Public Property Key() As String
      Public Property Des() As String

      Public Sub New(ByVal key As String, ByVal des As String)
         Me.Key = key
         Me.Des = des
      End Sub

      Public Overrides Function ToString() As String
         Return Me.Des
      End Function
   End Class

#End Region

   Public Sub New()
      MyBase.New()
      ' DropDownList lets the user pick only from the listed items, so no typed text can become a
      ' cell value.
      Me.DropDownStyle = ComboBoxStyle.DropDownList
      FlatStyle = Windows.Forms.FlatStyle.Flat
   End Sub

   Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
      Get
         ' With no selection, SelectedItem is Nothing and the empty string is returned; a selected
         ' item that is not a ComboItem makes this cast throw.
         Dim cbi As ComboItem = CType(Me.SelectedItem, ComboItem)
         If Not cbi Is Nothing Then
            Return cbi.Key
         Else
            Return String.Empty
         End If
      End Get
      Set(ByVal value As Object)
         Me.findKey(value)
      End Set
   End Property

   ''' <summary>
   ''' Reports False only when the scan throws, for example on an item that is not a ComboItem or
   ''' whose Key is Nothing.
   ''' </summary>
   Public Function findKey(ByVal key As String) As Boolean
      Try
         Dim i As Integer
         ' Keys compare case-insensitively, so "ab" matches "AB", and the first match wins.
         ' With no match the selection is cleared and True is still returned.
         For i = 0 To Me.Items.Count - 1
            Dim cbi As ComboItem = CType(Me.Items(i), ComboItem)
            If cbi.Key.Equals(key, StringComparison.InvariantCultureIgnoreCase) Then
               Me.SelectedIndex = i
               Exit For
            End If
         Next
         ' When the loop ends without Exit For, i equals Items.Count; with three items and no
         ' match, i ends at 3 and the selection is cleared.
         If i = Me.Items.Count Then
            Me.SelectedIndex = -1
         End If
         Return True
      Catch
         ' On any exception the selection is cleared, so the cell then reads back as an empty
         ' string.
         Me.SelectedIndex = -1
         Return False
      End Try
   End Function

   ' Implements the IDataGridViewEditingControl.GetEditingControlFormattedValue method.
   Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
      Dim cbi As ComboItem = CType(Me.SelectedItem, ComboItem)
      If Not cbi Is Nothing Then
         Return cbi.Key
      Else
         Return String.Empty
      End If
   End Function

   ' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
   Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
      ' Only the font comes from the cell style; the colours stay the ComboBox's own.
      Me.Font = dataGridViewCellStyle.Font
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
         ' Masking with Keys.KeyCode drops modifiers, so Shift+Down still matches; the editor
         ' keeps these navigation keys, and takes any other key only when the grid does not want
         ' it.
         Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
            Return True
         Case Else
            Return Not dataGridViewWantsInputKey
      End Select
   End Function

   ''' <summary>
   ''' Does nothing, so the control keeps its current selection when editing starts.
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
   ''' The flag and the dirty notice come before the base call, so SelectedIndexChanged handlers
   ''' already see the cell as dirty; the grid reference is used without a check, so it has to be
   ''' set before the selection changes.
   ''' </summary>
   Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
      ' Notify the DataGridView that the contents of the cell
      ' have changed.
      Me.valueIsChanged = True
      Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
      MyBase.OnSelectedIndexChanged(e)
   End Sub

End Class

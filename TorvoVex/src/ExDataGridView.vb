Public Class ExDataGridView
    Inherits Windows.Forms.DataGridView

#Region "Event Definitions"

    ''' <summary>
    ''' Event arising when a button cell is clicked
    ''' </summary>
    ''' <param name="sender">The ExDataGridView containing the button clicked.</param>
    ''' <param name="cell">The cell containing the clicked button.</param>
    ''' <remarks>The hosting form should first check whether the cell is in the grid's current cell.</remarks>
    Public Event CellButtonClicked(ByVal sender As Object, ByVal cell As DataGridViewCell)

#End Region

#Region "Event Invocation"

    ''' <summary>
    ''' Ends the cell's edit before raising CellButtonClicked, so handlers see the edited value
    ''' committed rather than still held in an editing control.
    ''' </summary>
    Friend Sub RaiseCellButtonClicked(ByVal cell As DataGridViewCell)
        If cell.IsInEditMode Then
            Me.EndEdit()
        End If

        ' For timing reasons we do not require that the clicked cell is the current one
        RaiseEvent CellButtonClicked(Me, cell)
    End Sub

#End Region

    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Return MyBase.IsInputKey(keyData)
    End Function

End Class

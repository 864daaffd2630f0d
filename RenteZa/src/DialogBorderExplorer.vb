' Shows the borders returned by the manager as a grid of preview images, several per row. Picking
' a cell by click, double click, Enter, Space or the confirm button stores its item in
' selectedBorder, sets DialogResult to OK and hides the form. Each cell's Tag holds its item.
' CellPainting uses the Tag to draw the key under the image, and doClick uses it to decide what
' was picked. Closing the window without a result only hides it, so the caller can read
' selectedBorder after the dialog returns.
Imports TorvoVex

Public Class DialogBorderExplorer

    Private mManager As dcBorderManager
    ''' <summary>
    ''' Stays Nothing until a cell with an item is picked; cancelling does not reset it.
    ''' </summary>
    Private mSelectedBorder As dcBorderItem 'valorizzato solo nella modalità selezione


    Public Sub New(ByVal prc As dcBorderManager)

        ' Must be set before Load, because bind reads the list from it.
        mManager = prc
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public ReadOnly Property selectedBorder As dcBorderItem
        Get
            selectedBorder = mSelectedBorder
        End Get
    End Property

    Private Sub bind()
        Dim items() As dcBorderItem = mManager.list()


        ' Rows and columns are cleared before rebuilding, so bind can run again without
        ' duplicating cells.
        dg.SuspendLayout()
        dg.Rows.Clear()
        dg.Columns.Clear()
        dg.AllowUserToResizeColumns = False
        dg.AllowUserToResizeRows = False
        dg.AllowUserToAddRows = False
        dg.AllowUserToDeleteRows = False
        dg.RowHeadersVisible = False
        dg.CellBorderStyle = DataGridViewCellBorderStyle.Single
        dg.MultiSelect = False
        dg.SelectionMode = DataGridViewSelectionMode.CellSelect
        dg.ColumnHeadersVisible = False


        'determina le colonne che servono
        Dim cols As Integer = CInt((Me.Width - PreConfigManager.PREVIEW_SIZE.Width) / PreConfigManager.PREVIEW_SIZE.Width + 1.0F)
        If cols > items.Length Then cols = items.Length

        'crea le colonne 
        For i As Integer = 0 To cols - 1
            Dim cln As New DataGridViewImageColumn()
            dg.Columns.Add(cln)
            cln.Width = CInt(PreConfigManager.PREVIEW_SIZE.Width)
        Next

        'ora genera il contenuto
        Dim padd As New Padding(0)
        ' Starting at cols forces the first item to open a new row.
        Dim cIndex As Integer = cols
        Dim rIndex As Integer = -1
        For i As Integer = 0 To items.Length - 1
            If cIndex >= cols Then
                rIndex = dg.Rows.Add
                cIndex = 0

                ' The extra 40 leaves room under the image for the key that CellPainting draws at
                ' the bottom of the cell.
                dg.Rows(rIndex).Height = CInt(PreConfigManager.PREVIEW_SIZE.Height + 40.0F)
            End If

            dg.Rows(rIndex).Cells(cIndex).Style.Padding = padd
            dg.Rows(rIndex).Cells(cIndex).Tag = items(i)
            Dim img As Bitmap = items(i).previcon
            If Not img Is Nothing Then
                dg.Rows(rIndex).Cells(cIndex).Value = img
            ElseIf items(i).key.Length = 0 Then 'è il bordo 0
                dg.Rows(rIndex).Cells(cIndex).Value = My.Resources.Delete16
            Else
                dg.Rows(rIndex).Cells(cIndex).Value = My.Resources.noimage
            End If

            cIndex += 1
        Next

        'completaa con bitmap inesistente
        If rIndex >= 0 Then
            Dim img As New Bitmap(2, 2)
            For i As Integer = cIndex To cols - 1
                dg.Rows(rIndex).Cells(i).Value = img
                dg.Rows(rIndex).Cells(i).ReadOnly = True
            Next
        End If

        dg.ResumeLayout()
    End Sub

    Private Sub ZalsalinButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButtonAnnulla.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub


    Private Sub Dialog_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close with no result yet is turned into a hide, so the instance stays alive for
        ' reuse.
        If e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub DialogExplorer_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        bind()

    End Sub

    Private Sub dg_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentClick
        doClick(e.ColumnIndex, e.RowIndex, False)
    End Sub

    Private Sub dg_CellContentDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentDoubleClick
        doClick(e.ColumnIndex, e.RowIndex, True)

    End Sub

    Private Sub dg_CellPainting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dg.CellPainting
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            ' Padding cells have no Tag, so they get only the default painting.
            Dim pa As dcBorderItem = CType(dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, dcBorderItem)
            e.Paint(e.ClipBounds, e.PaintParts)
            If Not pa Is Nothing Then
                Dim sf As New StringFormat
                sf.LineAlignment = StringAlignment.Far
                sf.Alignment = StringAlignment.Center
                e.Graphics.DrawString(pa.key, Me.Font, Brushes.Black, e.CellBounds, sf)
                sf.Dispose()
            End If

            ' Marks the cell as painted so the grid does not draw it a second time.
            e.Handled = True
        End If
    End Sub

    Private Sub doClick(ByVal columnIndex As Integer, ByVal rowindex As Integer, ByVal dblclick As Boolean)
        ' Negative indices, from header cells or the -1 sent by the confirm button, select
        ' nothing.
        If columnIndex >= 0 AndAlso rowindex >= 0 Then
            Dim bra As dcBorderItem = CType(dg.Rows(rowindex).Cells(columnIndex).Tag, dcBorderItem)
            If Not bra Is Nothing Then
                If dblclick Then
                    mSelectedBorder = bra
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Hide()
                Else
                    mSelectedBorder = bra
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Hide()
                End If

            End If
        End If

    End Sub

    Private Sub dg_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles dg.KeyDown
        If Not dg.CurrentCell Is Nothing Then
            ' Handled stops the grid's own Enter handling from moving the current cell before the
            ' pick.
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then
                e.Handled = True
                doClick(dg.CurrentCell.ColumnIndex, dg.CurrentCell.RowIndex, True)
            End If
        End If


    End Sub

    Private Sub DialogExplorer_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Focus on the grid lets the arrow keys, Enter and Space work at once.
        dg.Focus()
    End Sub

    Private Sub ZalsalinButton1_Click(sender As System.Object, e As System.EventArgs) Handles ZalsalinButton1.Click
        If Not dg.CurrentCell Is Nothing Then
            doClick(dg.CurrentCell.ColumnIndex, dg.CurrentCell.RowIndex, True)
        Else
            ' With no current cell, doClick gets -1 and does nothing, so the dialog stays open.
            doClick(-1, -1, True)
        End If

    End Sub

End Class

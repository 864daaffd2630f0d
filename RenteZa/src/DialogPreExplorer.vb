''' <summary>
''' Lets the user browse the script folders supplied by PreConfigManager as a grid of thumbnails and
''' pick one script. Load binds the script root, and Bind rebuilds the grid with each entry stored
''' in its cell's Tag. CellPainting draws each entry's name under its image. Clicks, Enter/Space and
''' the open button all go through doClick, which either enters a folder or, for a double-click on a
''' script, stores it and hides the form with OK. Callers read selectedScript after an OK result.
''' </summary>
Public Class DialogPreExplorer

    Private mManager As PreConfigManager
    Private mSelectedScript As dcScript
    Private mBindPath As String
    ''' <summary>
    ''' Tick count of the last folder change, or -1 before any; doClick ignores clicks within 300 ms
    ''' of it.
    ''' </summary>
    Private mLastClick As Integer = -1
    Sub New(ByVal prc As PreConfigManager)
        mManager = prc
        InitializeComponent()
    End Sub
    Public ReadOnly Property selectedScript() As dcScript
        Get
            Return mSelectedScript
        End Get
    End Property
    Private Sub Bind(ByVal path As String)
        mBindPath = path
        ' Shows the path relative to the script root with a trailing backslash. With root "C:\s",
        ' "C:\s\a" shows "\a\" and the root itself shows "\".
        If path.Length > mManager.GetScriptDir().Length - 1 Then
            LabelPath.Text = path.Substring(mManager.GetScriptDir().Length) & "\"
        Else
            LabelPath.Text = path
        End If

        Dim els() As dcScriptExplorerItem = mManager.list(path)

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

        ' Fits as many previews as the form width allows, plus one. Width 700 with previews 100
        ' wide gives 600/100+1 = 7. The division is floating-point and is rounded when stored, so
        ' 650 gives 6.5, which rounds to 6.
        Dim nColumns As Integer = ((Me.Width - PreConfigManager.PREVIEW_SIZE.Width) / PreConfigManager.PREVIEW_SIZE.Width) + 1

        ' Caps the columns at the item count, so an empty folder gets no columns and no rows.
        If nColumns > els.Length Then nColumns = els.Length

        For i As Integer = 0 To nColumns - 1
            Dim clmn As New DataGridViewImageColumn
            dg.Columns.Add(clmn)
            clmn.Width = PreConfigManager.PREVIEW_SIZE.Width
        Next i

        Dim pad As New Padding(0)
        ' Starting at nColumns forces the first item to open a new row.
        Dim colIndex As Integer = nColumns
        Dim rowIndex As Integer = -1

        For i As Integer = 0 To els.Length - 1
            If colIndex >= nColumns Then
                rowIndex = dg.Rows.Add
                colIndex = 0
                ' The extra 40 pixels leave room for the name that CellPainting draws along the
                ' bottom edge.
                dg.Rows(rowIndex).Height = PreConfigManager.PREVIEW_SIZE.Height + 40
            End If

            dg.Rows(rowIndex).Cells(colIndex).Style.Padding = pad
            ' CellPainting, doClick and delete all read the item back from this Tag.
            dg.Rows(rowIndex).Cells(colIndex).Tag = els(i)
            Dim bmp As System.Drawing.Bitmap = els(i).image
            If Not bmp Is Nothing Then
                dg.Rows(rowIndex).Cells(colIndex).Value = bmp
            Else
                dg.Rows(rowIndex).Cells(colIndex).Value = My.Resources.noimage
            End If
            colIndex += 1
        Next i

        ' Fills the rest of the last row with a tiny read-only blank image. Those cells keep a
        ' Nothing Tag, so they get no name and ignore clicks.
        If rowIndex >= 0 Then

            Dim bmp As New System.Drawing.Bitmap(2, 2)
            For i As Integer = colIndex To nColumns - 1
                dg.Rows(rowIndex).Cells(i).Value = bmp
                dg.Rows(rowIndex).Cells(i).ReadOnly = True
            Next
        End If


        dg.ResumeLayout()
    End Sub


    Private Sub ZalsalinButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButtonAnnulla.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A user close with no result yet is turned into a hide, so the instance stays usable; Cancel
    ''' sets its result first.
    ''' </summary>
    Private Sub Dialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub DialogExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Bind(mManager.GetScriptDir())
    End Sub

    Private Sub dg_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentClick
        doClick(e.ColumnIndex, e.RowIndex, False)
    End Sub
    Private Sub dg_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentDoubleClick
        doClick(e.ColumnIndex, e.RowIndex, True)
    End Sub
    Private Sub dg_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dg.CellPainting

        ' Paints the cell normally, then overlays the centred name at the bottom. Handled stops
        ' the grid from painting it again.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim item As dcScriptExplorerItem = dg.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
            e.Paint(e.ClipBounds, e.PaintParts)
            If Not item Is Nothing Then
                Dim sf As New StringFormat
                sf.LineAlignment = StringAlignment.Far
                sf.Alignment = StringAlignment.Center

                If item.isParent Then
                    e.Graphics.DrawString("..", Font, Brushes.Black, e.CellBounds, sf)
                Else
                    e.Graphics.DrawString(item.name, Font, Brushes.Black, e.CellBounds, sf)
                End If

                sf.Dispose()
            End If
            e.Handled = True
        End If
    End Sub
    Private Sub doClick(ByVal columnIndex As Integer, ByVal rowindex As Integer, ByVal dblclick As Boolean)
        ' Drops clicks for 300 ms after entering a folder, so the second half of a double-click
        ' doesn't act on the new contents.
        If mLastClick = -1 OrElse dcGlob.elapsedSince(mLastClick) >= 300 Then
            If columnIndex >= 0 AndAlso rowindex >= 0 Then
                Dim item As dcScriptExplorerItem = dg.Rows(rowindex).Cells(columnIndex).Tag
                If Not item Is Nothing Then
                    ' Folders open on a single click. Scripts are chosen only through the
                    ' double-click path, which Enter, Space and the open button also use.
                    If item.isDirectory Then
                        ' The time is recorded before rebinding so the guard above covers the new
                        ' grid.
                        mLastClick = Environment.TickCount
                        Bind(item.fullname())
                    ElseIf dblclick Then
                        mSelectedScript = item.script()
                        DialogResult = Windows.Forms.DialogResult.OK
                        Me.Hide()
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub dg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dg.KeyDown
        If Not dg.CurrentCell Is Nothing Then
            ' Enter and Space act like a double-click; Handled keeps Enter from moving to the next
            ' row.
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then
                e.Handled = True
                doClick(dg.CurrentCell.ColumnIndex, dg.CurrentCell.RowIndex, True)
            End If
        End If
    End Sub

    Private Sub DialogExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dg.Focus()
    End Sub

    Private Sub ZalsalinButtonDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButtonDel.Click
        If Not dg.CurrentCell Is Nothing Then
            Dim item As dcScriptExplorerItem = dg.CurrentCell.Tag
            ' Only scripts can be deleted. After confirmation the current folder is rebound to
            ' drop the deleted entry.
            If Not item Is Nothing AndAlso Not item.isDirectory Then
                If dcGlob.messageBox(Me, "Cancellare l'elemento selezionato?", "Cancellazione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    mManager.delete(item)
                    Bind(mBindPath)
                End If
                Exit Sub
            End If
        End If

        ' Reached when nothing is selected, or the selection is a folder or filler cell.
        dcGlob.messageBox(Me, "Selezionare prima un elemento", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

    Private Sub ZalsalinButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton1.Click
        If Not dg.CurrentCell Is Nothing Then
            doClick(dg.CurrentCell.ColumnIndex, dg.CurrentCell.RowIndex, True)
        Else
            ' With no current cell the negative indices make doClick do nothing.
            doClick(-1, -1, True)
        End If
    End Sub

    Private Sub ZalsalinButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton2.Click
        ' Has the manager invalidate its state, then redraws the same folder from it.
        mManager.invalidate()
        Bind(mBindPath)
    End Sub
End Class

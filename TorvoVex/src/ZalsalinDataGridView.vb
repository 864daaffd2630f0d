' Wraps dg in a control that offers a VB6 flex-grid style API: grid size, current position, header
' titles and per-cell text, value, check state, data, colours, fonts and alignment. Every public
' coordinate is external: when the header row or header column is visible it counts as index 0, so
' CCellAdr2In subtracts 1 before dg is touched and CCellAdr2Ex adds 1 to indexes coming back out.
' GetCellAt is the single lookup behind all per-cell properties, and the Cell property dispatches
' to them by a CellPropertySettings code. Bulk changes suspend painting through a nesting counter,
' mLook, shared by LookGraphic, UnlookGraphics, Cols, Row, Col and Redraw. Handlers for dg's
' events turn dg's indexes into external ones and raise this control's own events, and they toggle
' check-box cells on a click or on Space.
Imports System.ComponentModel

Public Class ZalsalinDataGridView

#Region " Dichiarazioni in comune con controllo VB6 "
    ''' <summary>
    ''' Used only with WM_SETREDRAW: a wParam of 0 stops the window from painting and a nonzero
    ''' wParam lets it paint again.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal handle As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const WM_SETREDRAW = 11
    ''' <summary>
    ''' Nesting depth of painting suspension. Each LookGraphic raises it by one and each
    ''' UnlookGraphics lowers it by one, and painting resumes only when it falls to 0 or below.
    ''' Redraw reads it and can reset it.
    ''' </summary>
    Private mLook As Integer = 0

    ''' <summary>
    ''' Codes that select which per-cell property the Cell property reads or writes.
    ''' </summary>
    Enum CellPropertySettings
        flexcpText = 0
        flexcpValue = 18
        flexcpAlignment = 2
        flexcpData = 20
        flexcpChecked = 5
        flexcpFont = 10
        flexcpFontBold = 13
        flexcpFontItalic = 14
        flexcpFontName = 11
        flexcpFontSize = 12
        flexcpFontStrikethru = 16
        flexcpFontUnderline = 15
        flexcpBackColor = 6
        flexcpForeColor = 7
    End Enum

    ''' <summary>
    ''' Nine positions in left, centre, right order, each as top, centre, bottom. They are numbered
    ''' 0 to 8 and map one to one onto the nine positioned grid alignments in the two Convert
    ''' functions.
    ''' </summary>
    Enum AlignmentSettings
        flexAlignLeftTop
        flexAlignLeftCenter
        flexAlignLeftBottom

        flexAlignCenterTop
        flexAlignCenterCenter
        flexAlignCenterBottom

        flexAlignRightTop
        flexAlignRightCenter
        flexAlignRightBottom
    End Enum

    Enum EditableSettings
        flexEDNone
        flexEDKbd
        flexEDKbdMouse
    End Enum

    Enum SelModeSettings
        flexSelectionFree
        flexSelectionByRow
        flexSelectionByColumn
    End Enum

    ''' <summary>
    ''' Only flexFlat is turned into a borderless grid by the Appearance setter. None and
    ''' flex3DLight both give a single-line border.
    ''' </summary>
    Enum flexAppearances
        None = -1
        flexFlat
        flex3DLight = 2
    End Enum

    ''' <summary>
    ''' Every call, nested or not, sends the stop-painting message. A matching UnlookGraphics is
    ''' needed for each call, or the grid never paints again.
    ''' </summary>
    Private Sub LookGraphic()
        mLook += 1
        SendMessage(Me.Handle, WM_SETREDRAW, 0, 0)
    End Sub

    ''' <summary>
    ''' With nested calls only the outermost release repaints. For example, Redraw = False sets
    ''' mLook to 1; setting Cols then raises it to 2 and lowers it back to 1, so nothing is painted;
    ''' Redraw = True then takes it to 0, turns painting back on and calls Refresh once.
    ''' </summary>
    Private Sub UnlookGraphics()
        mLook -= 1
        If mLook <= 0 Then
            SendMessage(Me.Handle, WM_SETREDRAW, -1, 0)
            Refresh()
        End If
    End Sub

    Public Event BeforeEdit(sender As Object, Row As Long, Col As Long, ByRef Cancel As Boolean)
    Public Event CellButtonClick(sender As Object, Row As Long, Col As Long)
    Public Event CellChanged(sender As Object, Row As Long, Col As Long)
    Public Event EnterCell(sender As Object)
    Public Event SelChange(sender As Object)
#End Region

    ''' <summary>
    ''' Read-only always reads as flexEDNone. A writable grid reads as flexEDKbd or flexEDKbdMouse
    ''' only for the two edit modes matched here; any other mode also reads as flexEDNone.
    ''' </summary>
    Public Property Editable As EditableSettings
        Get
            If (dg.ReadOnly) Then
                Return EditableSettings.flexEDNone
            End If
            Select Case dg.EditMode
                Case DataGridViewEditMode.EditOnKeystrokeOrF2
                    Return EditableSettings.flexEDKbdMouse
                Case DataGridViewEditMode.EditOnKeystroke
                    Return EditableSettings.flexEDKbd
                Case Else
                    Return EditableSettings.flexEDNone
            End Select
        End Get
        Set(ByVal value As EditableSettings)
            ' Choosing flexEDNone only sets ReadOnly and leaves EditMode as it was, so a later
            ' flexEDKbd or flexEDKbdMouse overwrites both settings again.
            Select Case value
                Case EditableSettings.flexEDKbd
                    dg.EditMode = DataGridViewEditMode.EditOnKeystroke
                    dg.ReadOnly = False
                Case EditableSettings.flexEDKbdMouse
                    dg.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                    dg.ReadOnly = False
                Case Else
                    dg.ReadOnly = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Only full-column and full-row modes map to their own values. Every other dg mode reads as
    ''' flexSelectionFree, and writing flexSelectionFree always gives CellSelect.
    ''' </summary>
    Public Property SelectionMode As SelModeSettings
        Get
            Select Case dg.SelectionMode
                Case DataGridViewSelectionMode.FullColumnSelect
                    Return SelModeSettings.flexSelectionByColumn
                Case DataGridViewSelectionMode.FullRowSelect
                    Return SelModeSettings.flexSelectionByRow
                Case Else
                    Return SelModeSettings.flexSelectionFree
            End Select
        End Get
        Set(ByVal value As SelModeSettings)
            Select Case value
                Case SelModeSettings.flexSelectionByColumn
                    dg.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
                Case SelModeSettings.flexSelectionByRow
                    dg.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                Case Else
                    dg.SelectionMode = DataGridViewSelectionMode.CellSelect
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer's property browser. While this is not Nothing the Rows setter does
    ''' nothing.
    ''' </summary>
    <Browsable(False)>
    Public Property DataSource As Object
        Get
            Return dg.DataSource
        End Get
        Set(ByVal value As Object)
            dg.DataSource = value
        End Set
    End Property

#Region " Compatibilità con controllo VB6 "
    ''' <summary>
    ''' Counts the row-header column as a column when it is visible. With row headers on and three
    ''' data columns this returns 4.
    ''' </summary>
    Public Property Cols As Integer
        Get
            Return IIf(dg.RowHeadersVisible, dg.ColumnCount + 1, dg.ColumnCount)
        End Get
        Set(ByVal value As Integer)
            ' Turns the external count into a data-column count, so Cols = 4 with row headers on
            ' leaves 3 data columns. A result below zero is clamped to 0.
            If dg.RowHeadersVisible Then value = value - 1
            If value < 0 Then value = 0
            LookGraphic()
            ' Columns are removed from the end, so the leading columns and their settings survive
            ' a shrink. New columns are always HostDataViewGridColumn, which ColComboList relies
            ' on.
            Do While value < dg.ColumnCount
                dg.Columns.RemoveAt(dg.ColumnCount - 1)
            Loop
            Do While dg.ColumnCount < value
                dg.Columns.Add(New HostDataViewGridColumn)
            Loop
            UnlookGraphics()
        End Set
    End Property

    ''' <summary>
    ''' With no current cell dg reports -1, so with the header row visible this returns 0, the
    ''' header row's external index.
    ''' </summary>
    Public Property Row As Integer
        Get
            Dim r As Integer = dg.CurrentCellAddress.Y, c As Integer = dg.CurrentCellAddress.X
            CCellAdr2Ex(r, c)
            Return r
        End Get
        Set(ByVal value As Integer)
            ' Keeps the current column and moves only the row. Both are turned into internal
            ' indexes, so a -1 on either side means the header or no position.
            Dim col = Me.Col

            CCellAdr2In(value, col)

            LookGraphic()
            ' Exceptions raised while moving the current cell are discarded here, so execution
            ' still reaches UnlookGraphics and the painting counter stays balanced.
            Try
                ' Both indexes valid: that cell becomes current and selected. Only the row valid:
                ' the whole row is selected. Only the column valid: the whole column is selected.
                ' Indexes past the end clear the selection and select nothing.
                If col >= 0 AndAlso value >= 0 Then
                    dg.ClearSelection()
                    If value < dg.Rows.Count AndAlso col < dg.ColumnCount Then
                        dg.CurrentCell = dg.Rows(value).Cells(col)
                        dg.CurrentCell.Selected = True
                    End If
                ElseIf value >= 0 Then
                    dg.ClearSelection()
                    If value < dg.Rows.Count Then
                        dg.Rows(value).Selected = True
                    End If
                ElseIf col >= 0 Then
                    dg.ClearSelection()
                    If col < dg.ColumnCount Then
                        dg.Columns(col).Selected = True
                    End If
                End If
            Catch
            End Try
            UnlookGraphics()
        End Set
    End Property

    ''' <summary>
    ''' Returns the external column, so with row headers visible the first data column is 1.
    ''' </summary>
    Public Property Col As Integer
        Get
            Dim r As Integer = dg.CurrentCellAddress.Y, c As Integer = dg.CurrentCellAddress.X
            CCellAdr2Ex(r, c)
            Return c
        End Get
        Set(ByVal value As Integer)
            ' Mirrors the Row setter: keeps the current row and moves only the column, with the
            ' same three cases for valid and invalid indexes.
            Dim row = Me.Row

            CCellAdr2In(row, value)

            LookGraphic()
            Try
                If row >= 0 AndAlso value >= 0 Then
                    dg.ClearSelection()
                    If row < dg.Rows.Count AndAlso value < dg.ColumnCount Then
                        dg.CurrentCell = dg.Rows(row).Cells(value)
                        dg.CurrentCell.Selected = True
                    End If
                ElseIf value >= 0 Then
                    dg.ClearSelection()
                    If value < dg.ColumnCount Then
                        dg.Columns(value).Selected = True
                    End If
                ElseIf row >= 0 Then
                    dg.ClearSelection()
                    If row < dg.Rows.Count Then
                        dg.Rows(row).Selected = True
                    End If
                End If
            Catch
            End Try
            UnlookGraphics()
        End Set
    End Property

    ''' <summary>
    ''' Counts the visible header row as a row, so two data rows with column headers on give 3.
    ''' </summary>
    Public Property Rows As Integer
        Get
            Return IIf(dg.ColumnHeadersVisible, dg.RowCount + 1, dg.RowCount)
        End Get
        Set(ByVal value As Integer)
            ' When a DataSource is set, row count comes from the bound data and the assignment is
            ' ignored. Otherwise one is subtracted for the header row and the result is clamped at
            ' zero, so Rows = 1 with headers on leaves no data rows.
            If (DataSource Is Nothing) Then
                If dg.ColumnHeadersVisible Then value -= 1
                If value < 0 Then value = 0
                dg.RowCount = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Joins the data-column header texts with "|". No segment is written for the row-header
    ''' column, even when FixedCols is on, so "A|B|C" comes back for three columns.
    ''' </summary>
    Public Property FormatString As String
        Get
            Dim sb As New Text.StringBuilder
            For i = 0 To dg.ColumnCount - 1
                sb.Append(dg.Columns(i).HeaderText)
                If i < dg.ColumnCount - 1 Then
                    sb.Append("|"c)
                End If
            Next
            Return sb.ToString
        End Get
        Set(ByVal value As String)
            ' An empty string changes nothing: the column count and titles stay as they were.
            If value.Length > 0 Then
                Dim sa = value.Split("|"c)

                If FixedCols Then
                    ' The first segment titles the row-header column, which Cols counts too: "|A|B"
                    ' gives two data columns.
                    Cols = sa.Length
                    For i = 1 To sa.Length - 1
                        dg.Columns(i - 1).HeaderText = sa(i)
                    Next
                Else
                    ' Without row headers each segment is one data column: "A|B|C" gives three
                    ' columns titled A, B and C.
                    Cols = sa.Length
                    For i = 0 To sa.Length - 1
                        dg.Columns(i).HeaderText = sa(i)
                    Next
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' True means painting is not suspended, that is, the nesting counter is at 0 or below.
    ''' </summary>
    Public Property Redraw As Boolean
        Get
            Return mLook <= 0
        End Get
        Set(ByVal value As Boolean)
            ' Setting True forces the counter to 1 and releases it once, so painting resumes even
            ' after several nested suspensions. Setting False suspends only when painting is
            ' currently on, so repeated False values do not stack.
            If value Then
                mLook = 1
                UnlookGraphics()
            ElseIf mLook <= 0 Then
                LookGraphic()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The index is external: with column headers visible, DeleteRow(1) removes the first data row.
    ''' The column argument 0 is only a placeholder for the conversion.
    ''' </summary>
    Public Sub DeleteRow(index As Integer)
        CCellAdr2In(index, 0)
        dg.Rows.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Same external indexing as DeleteRow: GetRow(1) returns the first data row when the header
    ''' row is visible.
    ''' </summary>
    Public Function GetRow(index As Integer) As DataGridViewRow
        CCellAdr2In(index, 0)
        Return dg.Rows(index)
    End Function

    ''' <summary>
    ''' A handler that sets Cancel to True cancels the edit. The property is passed ByRef, so Visual
    ''' Basic copies the handler's value back into e.Cancel.
    ''' </summary>
    Private Sub dg_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dg.CellBeginEdit
        Dim row = e.RowIndex
        Dim col = e.ColumnIndex
        CCellAdr2Ex(row, col)
        RaiseEvent BeforeEdit(Me, row, col, e.Cancel)
    End Sub

    ''' <summary>
    ''' Raised by dg for a clicked cell button. It is forwarded only for HostDataViewGridCell cells
    ''' of Button type, with external coordinates.
    ''' </summary>
    Private Sub dg_CellButtonClicked(sender As Object, cell As DataGridViewCell) Handles dg.CellButtonClicked
        If (cell IsNot Nothing AndAlso TypeOf cell Is HostDataViewGridCell) Then
            If DirectCast(cell, HostDataViewGridCell).CellDataType = HostDataViewGridCell.CellDataTypes.Button Then
                Dim row = cell.RowIndex
                Dim col = cell.ColumnIndex
                CCellAdr2Ex(row, col)
                RaiseEvent CellButtonClick(Me, row, col)
            End If
        End If
    End Sub

    Public Property RowHeightResizable() As Boolean
        Get
            Return dg.AllowUserToResizeRows
        End Get
        Set(ByVal value As Boolean)
            dg.AllowUserToResizeRows = value
        End Set
    End Property

    ''' <summary>
    ''' Header clicks have a negative index and are skipped. A combo-box cell enters editing on its
    ''' first click; check-box and button cells are handled elsewhere, as the comments below note.
    ''' </summary>
    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim cell = dg.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If TypeOf cell Is HostDataViewGridCell Then
                Select Case DirectCast(cell, HostDataViewGridCell).CellDataType
                    Case HostDataViewGridCell.CellDataTypes.CheckBox 'L'evento cliccato sulla cella è gestita in CellContentClick
                    Case HostDataViewGridCell.CellDataTypes.Button 'L'evento cliccato sulla cella viene gestito in CellContentClick dentro la colonna
                    Case HostDataViewGridCell.CellDataTypes.ComboBox
                        dg.BeginEdit(False)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles a writable check-box cell. A value that parses as Checked becomes Unchecked, and
    ''' anything else, including Indeterminate or unreadable text, becomes Checked.
    ''' </summary>
    Private Sub dg_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellContentClick
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim cell = dg.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If TypeOf cell Is HostDataViewGridCell AndAlso Not cell.ReadOnly Then
                Select Case DirectCast(cell, HostDataViewGridCell).CellDataType
                    Case HostDataViewGridCell.CellDataTypes.CheckBox
                        If ParseCheckValue(cell.Value) = CheckState.Checked Then
                            cell.Value = CheckState.Unchecked
                        Else
                            cell.Value = CheckState.Checked
                        End If
                    Case HostDataViewGridCell.CellDataTypes.Button 'L'evento cliccato sulla cella viene gestito in CellContentClick dentro la colonna
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the row-header column. Every external column index shifts by one when this
    ''' changes, so CCellAdr2In and CCellAdr2Ex give different results before and after.
    ''' </summary>
    Public Property FixedCols As Boolean
        Get
            Return dg.RowHeadersVisible
        End Get
        Set(ByVal value As Boolean)
            dg.RowHeadersVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the header row, and with it the offset of every external row index.
    ''' </summary>
    Public Property FixedRows As Boolean
        Get
            Return dg.ColumnHeadersVisible
        End Get
        Set(ByVal value As Boolean)
            dg.ColumnHeadersVisible = value
        End Set
    End Property

    ''' <summary>
    ''' The address must reach a HostDataViewGridCell or nothing. DirectCast throws for any other
    ''' cell type, including the header cells GetCellAt can return. A button cell reports its list
    ''' as "...".
    ''' </summary>
    Public Property CellComboList(row As Integer, col As Integer) As String
        Get
            Dim cell = DirectCast(GetCellAt(row, col), HostDataViewGridCell)
            If (cell IsNot Nothing) Then
                If (cell.CellDataType = HostDataViewGridCell.CellDataTypes.Button) Then
                    Return "..."
                End If
                Return cell.ComboList
            End If
            Return String.Empty
        End Get
        Set(value As String)
            Dim cell = DirectCast(GetCellAt(row, col), HostDataViewGridCell)
            If (cell IsNot Nothing) Then
                If (value Is Nothing) Then
                    value = String.Empty
                End If
                ' "..." is kept as a marker: it turns the cell into a button and leaves its
                ' ComboList unchanged. Nothing is treated as an empty list.
                If (value = "...") Then
                    cell.CellDataType = HostDataViewGridCell.CellDataTypes.Button
                Else
                    cell.ComboList = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Concerns only the column that is last right now. With no columns it reads False and the
    ''' setter does nothing, and columns added later by Cols do not receive the Fill mode.
    ''' </summary>
    Public Property ExtendLastcol As Boolean
        Get
            Return (dg.ColumnCount > 0) AndAlso dg.Columns(dg.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End Get
        Set(ByVal value As Boolean)
            If (dg.ColumnCount > 0) Then
                If value Then
                    dg.Columns(dg.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    dg.Columns(dg.Columns.Count - 1).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                End If
            End If
        End Set
    End Property

    Public Event CellDoubleClick(sender As Object, e As EventArgs)

    Private Sub dg_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellContentDoubleClick

    End Sub

    ''' <summary>
    ''' Forwarded without the cell's position, so handlers read Row and Col for it.
    ''' </summary>
    Private Sub dg_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        RaiseEvent CellDoubleClick(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Check-box and button cells enter editing as soon as they become current. Combo-box cells do
    ''' not, because they enter editing on click.
    ''' </summary>
    Private Sub dg_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellEnter
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim cell = dg.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If TypeOf cell Is HostDataViewGridCell Then
                Select Case DirectCast(cell, HostDataViewGridCell).CellDataType
                    Case HostDataViewGridCell.CellDataTypes.CheckBox
                        dg.BeginEdit(False)
                    Case HostDataViewGridCell.CellDataTypes.Button
                        dg.BeginEdit(False)
                    Case HostDataViewGridCell.CellDataTypes.ComboBox
                End Select
            End If
        End If
        ' Raised for every cell entered, including header positions that the type checks above
        ' skip.
        RaiseEvent EnterCell(Me)
    End Sub

    ''' <summary>
    ''' Fixed3D and FixedSingle both read as flex3DLight, and no border reads as flexFlat.
    ''' </summary>
    Public Property Appearance As flexAppearances
        Get
            Select Case dg.BorderStyle
                Case BorderStyle.Fixed3D
                    Return flexAppearances.flex3DLight
                Case BorderStyle.FixedSingle
                    Return flexAppearances.flex3DLight
                Case BorderStyle.None
                    Return flexAppearances.flexFlat
            End Select
        End Get
        Set(ByVal value As flexAppearances)
            Select Case value
                Case flexAppearances.flexFlat
                    dg.BorderStyle = BorderStyle.None
                Case Else
                    dg.BorderStyle = BorderStyle.FixedSingle
            End Select
        End Set
    End Property

    Public Property GridColor As Color
        Get
            Return dg.GridColor
        End Get
        Set(ByVal value As Color)
            dg.GridColor = value
        End Set
    End Property

    Public Property BackColorBkg As Color
        Get
            Return dg.BackgroundColor
        End Get
        Set(ByVal value As Color)
            dg.BackgroundColor = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new font from the given name and keeps the current size and style.
    ''' </summary>
    Public Property FontName As String
        Get
            Return dg.Font.Name
        End Get
        Set(ByVal value As String)
            dg.Font = New Font(value, dg.Font.Size, dg.Font.Style)
        End Set
    End Property

    ''' <summary>
    ''' The flag is added or removed only after checking whether it is set, so the arithmetic cannot
    ''' double it. For example, Bold plus Italic (1 + 2 = 3) minus Bold gives Italic (2).
    ''' </summary>
    Public Property FontBold As Boolean
        Get
            Return dg.Font.Bold
        End Get
        Set(ByVal value As Boolean)
            Dim fs = dg.Font.Style
            If value Then
                If (fs And FontStyle.Bold) = 0 Then fs += FontStyle.Bold
            Else
                If (fs And FontStyle.Bold) = FontStyle.Bold Then fs -= FontStyle.Bold
            End If
            dg.Font = New Font(dg.Font.Name, dg.Font.Size, fs)
        End Set
    End Property

    Public Property FontSize As Single
        Get
            Return dg.Font.Size
        End Get
        Set(ByVal value As Single)
            dg.Font = New Font(dg.Font.Name, value, dg.Font.Style)
        End Set
    End Property

    Public Property BackColorSel() As Color
        Get
            Return dg.DefaultCellStyle.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            dg.DefaultCellStyle.SelectionBackColor = value
        End Set
    End Property

    Public Property ForeColorSel() As Color
        Get
            Return dg.DefaultCellStyle.SelectionForeColor
        End Get
        Set(ByVal value As Color)
            dg.DefaultCellStyle.SelectionForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only the column-header style, while the setter writes the same colour to
    ''' both column and row headers.
    ''' </summary>
    Public Property ForeColorFixed() As Color
        Get
            Return dg.ColumnHeadersDefaultCellStyle.ForeColor
        End Get
        Set(ByVal value As Color)
            dg.ColumnHeadersDefaultCellStyle.ForeColor = value
            dg.RowHeadersDefaultCellStyle.ForeColor = value
        End Set
    End Property

    Public Property BackColorFixed() As Color
        Get
            Return dg.ColumnHeadersDefaultCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            dg.ColumnHeadersDefaultCellStyle.BackColor = value
            dg.RowHeadersDefaultCellStyle.BackColor = value
        End Set
    End Property

    Public Property BackColorAlternate() As Color
        Get
            Return dg.AlternatingRowsDefaultCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            dg.AlternatingRowsDefaultCellStyle.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Each change to a value is reported with external coordinates, so with both headers visible
    ''' dg's cell (0, 0) is reported as (1, 1).
    ''' </summary>
    Private Sub dg_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellValueChanged
        Dim row As Integer = e.RowIndex
        Dim col As Integer = e.ColumnIndex
        CCellAdr2Ex(row, col)
        RaiseEvent CellChanged(Me, row, col)
    End Sub

    ''' <summary>
    ''' Internal to external: adds 1 to the row when the header row is visible and 1 to the column
    ''' when the header column is visible. CCellAdr2In is its exact inverse.
    ''' </summary>
    Private Sub CCellAdr2Ex(ByRef row As Integer, ByRef col As Integer)
        If dg.ColumnHeadersVisible Then row += 1
        If dg.RowHeadersVisible Then col += 1
    End Sub

    ''' <summary>
    ''' The column must be a HostDataViewGridColumn, as every column added by Cols is, or DirectCast
    ''' throws. Row 0 is only a placeholder for the conversion.
    ''' </summary>
    Public Property ColComboList(col As Integer) As String
        Get
            CCellAdr2In(0, col)
            With DirectCast(dg.Columns(col), HostDataViewGridColumn)
                Return .ComboList
            End With
        End Get
        Set(value As String)
            CCellAdr2In(0, col)
            With DirectCast(dg.Columns(col), HostDataViewGridColumn)
                .ComboList = value
            End With
        End Set
    End Property

    ''' <summary>
    ''' External column index, so with row headers on ColWidth(1) is the first data column.
    ''' </summary>
    Public Property ColWidth(col As Integer) As Integer
        Get
            CCellAdr2In(0, col)
            With dg.Columns(col)
                Return .Width
            End With
        End Get
        Set(value As Integer)
            CCellAdr2In(0, col)
            With dg.Columns(col)
                .Width = value
            End With
        End Set
    End Property

    ''' <summary>
    ''' Rows are dropped before columns, leaving an empty grid. The header settings are kept.
    ''' </summary>
    Public Sub Clear()
        dg.RowCount = 0
        dg.ColumnCount = 0
    End Sub

    ''' <summary>
    ''' Reads the colour the column shows, inherited from the grid if it has none of its own, but
    ''' writes the column default. Cells that have their own BackColor keep showing it.
    ''' </summary>
    Public Property ColBackcolor(col As Integer) As Color
        Get
            CCellAdr2In(0, col)
            With dg.Columns(col)
                Return .InheritedStyle.BackColor
            End With
        End Get
        Set(value As Color)
            CCellAdr2In(0, col)
            With dg.Columns(col)
                .DefaultCellStyle.BackColor = value
            End With
        End Set
    End Property

    ''' <summary>
    ''' Hidden is the negation of Visible. The column keeps its index, so external addressing is
    ''' unchanged.
    ''' </summary>
    Public Property ColHidden(col As Integer) As Boolean
        Get
            CCellAdr2In(0, col)
            With dg.Columns(col)
                Return .Visible = False
            End With
        End Get
        Set(value As Boolean)
            CCellAdr2In(0, col)
            With dg.Columns(col)
                .Visible = Not value
            End With
        End Set
    End Property

    ''' <summary>
    ''' Every per-cell property goes through this. After conversion, a negative column with row
    ''' headers visible gives that row's header cell, a negative row with column headers visible
    ''' gives that column's header cell, and two valid indexes give a data cell.
    ''' </summary>
    Public Function GetCellAt(ByVal row As Integer, ByVal col As Integer) As DataGridViewCell
        CCellAdr2In(row, col)
        ' External (0, 0) with both headers visible becomes (-1, -1). It enters this branch, fails
        ' the row check and returns Nothing, so the corner has no cell. Indexes past the end are
        ' not checked and fail in dg's collections.
        If dg.RowHeadersVisible AndAlso col < 0 Then
            If row >= 0 Then
                Return dg.Rows(row).HeaderCell
            End If
        ElseIf dg.ColumnHeadersVisible AndAlso row < 0 Then
            If col >= 0 Then
                Return dg.Columns(col).HeaderCell
            End If
        ElseIf row >= 0 AndAlso col >= 0 Then
            Return dg.Rows(row).Cells(col)
        End If
        ' on fixed or unknown corner
        Return Nothing
    End Function

    ''' <summary>
    ''' External to internal: subtracts 1 from the row when the header row is visible and 1 from the
    ''' column when the header column is visible. Indexes are changed in place through ByRef.
    ''' </summary>
    Private Sub CCellAdr2In(ByRef row As Integer, ByRef col As Integer)
        If dg.ColumnHeadersVisible Then row -= 1
        If dg.RowHeadersVisible Then col -= 1
    End Sub

    ''' <summary>
    ''' Every one of the nine settings is matched, so only numbers outside 0 to 8 reach Case Else.
    ''' Those pass through unchanged as their number.
    ''' </summary>
    Public Shared Function ConvertAlignmentSettingsToGridAlign(ByVal align As AlignmentSettings) As DataGridViewContentAlignment
        Dim oAlign As DataGridViewContentAlignment
        Select Case align
            Case AlignmentSettings.flexAlignCenterBottom
                oAlign = DataGridViewContentAlignment.BottomCenter
            Case AlignmentSettings.flexAlignCenterCenter
                oAlign = DataGridViewContentAlignment.MiddleCenter
            Case AlignmentSettings.flexAlignCenterTop
                oAlign = DataGridViewContentAlignment.TopCenter
            Case AlignmentSettings.flexAlignLeftBottom
                oAlign = DataGridViewContentAlignment.BottomLeft
            Case AlignmentSettings.flexAlignLeftCenter
                oAlign = DataGridViewContentAlignment.MiddleLeft
            Case AlignmentSettings.flexAlignLeftTop
                oAlign = DataGridViewContentAlignment.TopLeft
            Case AlignmentSettings.flexAlignRightBottom
                oAlign = DataGridViewContentAlignment.BottomRight
            Case AlignmentSettings.flexAlignRightCenter
                oAlign = DataGridViewContentAlignment.MiddleRight
            Case AlignmentSettings.flexAlignRightTop
                oAlign = DataGridViewContentAlignment.TopRight
            Case Else
                oAlign = align
        End Select
        Return oAlign
    End Function

    ''' <summary>
    ''' The inverse mapping. Grid alignments other than the nine positioned ones keep their numeric
    ''' value in Case Else.
    ''' </summary>
    Public Shared Function ConvertGridAlignToAlignmentSettings(ByVal align As DataGridViewContentAlignment) As AlignmentSettings
        Dim oAlign As AlignmentSettings
        Select Case align
            Case DataGridViewContentAlignment.BottomCenter
                oAlign = AlignmentSettings.flexAlignCenterBottom
            Case DataGridViewContentAlignment.MiddleCenter
                oAlign = AlignmentSettings.flexAlignCenterCenter
            Case DataGridViewContentAlignment.TopCenter
                oAlign = AlignmentSettings.flexAlignCenterTop
            Case DataGridViewContentAlignment.BottomLeft
                oAlign = AlignmentSettings.flexAlignLeftBottom
            Case DataGridViewContentAlignment.MiddleLeft
                oAlign = AlignmentSettings.flexAlignLeftCenter
            Case DataGridViewContentAlignment.TopLeft
                oAlign = AlignmentSettings.flexAlignLeftTop
            Case DataGridViewContentAlignment.BottomRight
                oAlign = AlignmentSettings.flexAlignRightBottom
            Case DataGridViewContentAlignment.MiddleRight
                oAlign = AlignmentSettings.flexAlignRightCenter
            Case DataGridViewContentAlignment.TopRight
                oAlign = AlignmentSettings.flexAlignRightTop
            Case Else
                oAlign = align
        End Select
        Return oAlign
    End Function

    ''' <summary>
    ''' A missing cell reads as centred. Otherwise the effective alignment is read, including what
    ''' the cell inherits from its row, column or grid.
    ''' </summary>
    Public Property CellAlignment(ByVal row As Integer, ByVal col As Integer) As AlignmentSettings
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return ConvertGridAlignToAlignmentSettings(cell.InheritedStyle.Alignment)
            End If
            Return AlignmentSettings.flexAlignCenterCenter
        End Get
        Set(ByVal value As AlignmentSettings)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                ' The style is changed and then assigned back to the cell, so the cell holds its
                ' own alignment from then on.
                Dim style = cell.Style
                style.Alignment = ConvertAlignmentSettingsToGridAlign(value)
                cell.Style = style
            End If
        End Set
    End Property

    ''' <summary>
    ''' A missing cell reads as the grid's default background and setting it does nothing. Otherwise
    ''' this behaves like CellAlignment: read the effective colour, write the cell's own style.
    ''' </summary>
    Public Property CellBackColor(ByVal row As Integer, ByVal col As Integer) As Color
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.BackColor
            End If
            Return dg.DefaultCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                style.BackColor = value
                cell.Style = style
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads a check state from any stored value. Integers 0 to 2 map straight to CheckState (0
    ''' Unchecked, 1 Checked, 2 Indeterminate), and other integers such as 5 or -1 give
    ''' Indeterminate. Sì, Vero, Yes and True give Checked; No, Falso and False give Unchecked,
    ''' compared case-insensitively. Nothing, a database null and any other text give
    ''' Indeterminate.
    ''' </summary>
    Friend Shared Function ParseCheckValue(ByVal value As Object) As CheckState
        If (value IsNot Nothing) AndAlso Not IsDBNull(value) Then
            ' The value is turned into text by Visual Basic conversion, so a stored number is read
            ' back through the integer branch: Checked stored as 1 parses as Checked.
            Dim txt As String = value
            Dim valInt As Integer = 0
            If Integer.TryParse(txt, valInt) Then
                If valInt >= 0 AndAlso valInt <= 2 Then
                    Return DirectCast(valInt, CheckState)
                End If
                Return CheckState.Indeterminate
            ElseIf (txt.Equals("Sì", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Checked
            ElseIf (txt.Equals("No", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Unchecked
            ElseIf (txt.Equals("Vero", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Checked
            ElseIf (txt.Equals("Falso", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Unchecked
            ElseIf (txt.Equals("Yes", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Checked
            ElseIf (txt.Equals("True", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Checked
            ElseIf (txt.Equals("False", StringComparison.InvariantCultureIgnoreCase)) Then
                Return CheckState.Unchecked
            End If
            Return CheckState.Indeterminate
        End If
        Return CheckState.Indeterminate
    End Function

    ''' <summary>
    ''' Reading goes through ParseCheckValue, so a missing cell or an empty value reads as
    ''' Indeterminate.
    ''' </summary>
    Public Property CellChecked(ByVal row As Integer, ByVal col As Integer) As CheckState
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim value = cell.Value
                Return ParseCheckValue(value)
            End If
            Return CheckState.Indeterminate
        End Get
        Set(ByVal value As CheckState)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                ' Writing a check state also marks a HostDataViewGridCell as a check box, so
                ' clicks and Space toggle it afterwards.
                If TypeOf cell Is HostDataViewGridCell Then
                    DirectCast(cell, HostDataViewGridCell).CellDataType = HostDataViewGridCell.CellDataTypes.CheckBox
                End If
                cell.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores arbitrary caller data in the cell's Tag, apart from its value. A missing cell reads
    ''' as Nothing and ignores writes.
    ''' </summary>
    Public Property CellData(ByVal row As Integer, ByVal col As Integer) As Object
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.Tag
            End If
            Return Nothing
        End Get
        Set(ByVal value As Object)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                cell.Tag = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the effective font, inherited if the cell has none, or the grid default when there is
    ''' no cell. Writes the cell's own font.
    ''' </summary>
    Public Property CellFont(ByVal row As Integer, ByVal col As Integer) As Font
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font
            End If
            Return dg.DefaultCellStyle.Font
        End Get
        Set(ByVal value As Font)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                style.Font = value
                cell.Style = style
            End If
        End Set
    End Property

    Public Property CellFontBold(ByVal row As Integer, ByVal col As Integer) As Boolean
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font.Bold
            End If
            Return dg.DefaultCellStyle.Font.Bold
        End Get
        Set(ByVal value As Boolean)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                ' A cell without a font of its own starts from the one it shows.
                If style.Font Is Nothing Then style.Font = cell.InheritedStyle.Font
                ' The flag is changed only when it differs from the request, so adding or
                ' subtracting the style bit cannot double it or drive it below zero. For example,
                ' Regular (0) plus Bold (1) gives 1.
                If style.Font.Bold <> value Then
                    Dim fs As Integer = style.Font.Style
                    If (value) Then
                        fs += FontStyle.Bold
                    Else
                        fs -= FontStyle.Bold
                    End If
                    style.Font = New Font(style.Font, DirectCast(fs, FontStyle))
                    cell.Style = style
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same steps as CellFontBold, using the Italic flag.
    ''' </summary>
    Public Property CellFontItalic(ByVal row As Integer, ByVal col As Integer) As Boolean
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font.Italic
            End If
            Return dg.DefaultCellStyle.Font.Italic
        End Get
        Set(ByVal value As Boolean)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                If style.Font Is Nothing Then style.Font = cell.InheritedStyle.Font
                If style.Font.Italic <> value Then
                    Dim fs As Integer = style.Font.Style
                    If (value) Then
                        fs += FontStyle.Italic
                    Else
                        fs -= FontStyle.Italic
                    End If
                    style.Font = New Font(style.Font, DirectCast(fs, FontStyle))
                    cell.Style = style
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The new font takes its size and style from the cell's own font, or from the inherited one
    ''' when the cell has none.
    ''' </summary>
    Public Property CellFontName(ByVal row As Integer, ByVal col As Integer) As String
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font.Name
            End If
            Return dg.DefaultCellStyle.Font.Name
        End Get
        Set(ByVal value As String)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                If style.Font Is Nothing Then style.Font = cell.InheritedStyle.Font
                style.Font = New Font(value, style.Font.Size, style.Font.Style)
                cell.Style = style
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps the name and style of the cell's own or inherited font and replaces only the size.
    ''' </summary>
    Public Property CellFontSize(ByVal row As Integer, ByVal col As Integer) As Single
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font.Size
            End If
            Return dg.DefaultCellStyle.Font.Size
        End Get
        Set(ByVal value As Single)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                If style.Font Is Nothing Then style.Font = cell.InheritedStyle.Font
                style.Font = New Font(style.Font.Name, value, style.Font.Style)
                cell.Style = style
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same steps as CellFontBold, using the Strikeout flag.
    ''' </summary>
    Public Property CellFontStrikethru(ByVal row As Integer, ByVal col As Integer) As Boolean
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font.Strikeout
            End If
            Return dg.DefaultCellStyle.Font.Strikeout
        End Get
        Set(ByVal value As Boolean)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                If style.Font Is Nothing Then style.Font = cell.InheritedStyle.Font
                If style.Font.Strikeout <> value Then
                    Dim fs As Integer = style.Font.Style
                    If (value) Then
                        fs += FontStyle.Strikeout
                    Else
                        fs -= FontStyle.Strikeout
                    End If
                    style.Font = New Font(style.Font, DirectCast(fs, FontStyle))
                    cell.Style = style
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same steps as CellFontBold, using the Underline flag.
    ''' </summary>
    Public Property CellFontUnderline(ByVal row As Integer, ByVal col As Integer) As Boolean
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.Font.Underline
            End If
            Return dg.DefaultCellStyle.Font.Underline
        End Get
        Set(ByVal value As Boolean)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                If style.Font Is Nothing Then style.Font = cell.InheritedStyle.Font
                If style.Font.Underline <> value Then
                    Dim fs As Integer = style.Font.Style
                    If (value) Then
                        fs += FontStyle.Underline
                    Else
                        fs -= FontStyle.Underline
                    End If
                    style.Font = New Font(style.Font, DirectCast(fs, FontStyle))
                    cell.Style = style
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same read and write pattern as CellBackColor, for the text colour.
    ''' </summary>
    Public Property CellForeColor(ByVal row As Integer, ByVal col As Integer) As Color
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Return cell.InheritedStyle.ForeColor
            End If
            Return dg.DefaultCellStyle.ForeColor
        End Get
        Set(ByVal value As Color)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                Dim style = cell.Style
                style.ForeColor = value
                cell.Style = style
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing and a database null both read as an empty string, so callers never receive Nothing.
    ''' The setter stores the text as the cell value unchanged.
    ''' </summary>
    Public Property CellText(ByVal row As Integer, ByVal col As Integer) As String
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) AndAlso (cell.Value IsNot Nothing) AndAlso
                (cell.Value IsNot DBNull.Value) Then
                Return cell.Value.ToString
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                cell.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' As the default property, grid(r, c) reads and writes cell text in external coordinates.
    ''' </summary>
    Default Public Property TextMatrix(ByVal row As Integer, col As Integer) As String
        Get
            Return CellText(row, col)
        End Get
        Set(ByVal value As String)
            CellText(row, col) = value
        End Set
    End Property

#Region " Proprietà legacy che riferirebbero delle realtà ma che in .NET non sono esposte o sono differenti da come erano in VB6 "

    ''' <summary>
    ''' Integer, Single, Double, Int16 and Byte values convert directly. Any other value type goes
    ''' through its text.
    ''' </summary>
    Public Property CellValue(ByVal row As Integer, ByVal col As Integer) As Double
        Get
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) AndAlso (cell.Value IsNot Nothing) AndAlso
                (cell.Value IsNot DBNull.Value) Then
                If (cell.ValueType Is GetType(Integer)) Then
                    Return CDbl(cell.Value)
                ElseIf (cell.ValueType Is GetType(Single)) Then
                    Return CDbl(cell.Value)
                ElseIf (cell.ValueType Is GetType(Double)) Then
                    Return CDbl(cell.Value)
                ElseIf (cell.ValueType Is GetType(Int16)) Then
                    Return CDbl(cell.Value)
                ElseIf (cell.ValueType Is GetType(Byte)) Then
                    Return CDbl(cell.Value)
                Else
                    ' A failed parse leaves 0, so text such as "abc" reads as 0, as do an empty
                    ' cell and a missing cell.
                    Dim value As Double
                    Dim dTxt = cell.Value.ToString
                    Double.TryParse(dTxt, value)
                    Return value
                End If
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            Dim cell = GetCellAt(row, col)
            If (cell IsNot Nothing) Then
                cell.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unknown codes read as Nothing and are ignored on write.
    ''' </summary>
    Public Property Cell(ByVal prop As CellPropertySettings, ByVal row As Integer, ByVal col As Integer) As Object
        Get
            Select Case prop
                Case CellPropertySettings.flexcpAlignment
                    Return CellAlignment(row, col)
                Case CellPropertySettings.flexcpBackColor
                    Return CellBackColor(row, col)
                Case CellPropertySettings.flexcpChecked
                    Return CellChecked(row, col)
                Case CellPropertySettings.flexcpData
                    Return CellData(row, col)
                Case CellPropertySettings.flexcpFont
                    Return CellFont(row, col)
                Case CellPropertySettings.flexcpFontBold
                    Return CellFontBold(row, col)
                Case CellPropertySettings.flexcpFontItalic
                    Return CellFontItalic(row, col)
                Case CellPropertySettings.flexcpFontName
                    Return CellFontName(row, col)
                Case CellPropertySettings.flexcpFontSize
                    Return CellFontSize(row, col)
                Case CellPropertySettings.flexcpFontStrikethru
                    Return CellFontStrikethru(row, col)
                Case CellPropertySettings.flexcpFontUnderline
                    Return CellFontUnderline(row, col)
                Case CellPropertySettings.flexcpForeColor
                    Return CellForeColor(row, col)
                Case CellPropertySettings.flexcpText
                    Return CellText(row, col)
                Case CellPropertySettings.flexcpValue
                    Return CellValue(row, col)
            End Select
            Return Nothing
        End Get
        Set(ByVal value As Object)
            ' The Object value is converted implicitly to each property's type, so a value of the
            ' wrong kind for the chosen code fails with a conversion error.
            Select Case prop
                Case CellPropertySettings.flexcpAlignment
                    CellAlignment(row, col) = value
                Case CellPropertySettings.flexcpBackColor
                    CellBackColor(row, col) = value
                Case CellPropertySettings.flexcpChecked
                    CellChecked(row, col) = value
                Case CellPropertySettings.flexcpData
                    CellData(row, col) = value
                Case CellPropertySettings.flexcpFont
                    CellFont(row, col) = value
                Case CellPropertySettings.flexcpFontBold
                    CellFontBold(row, col) = value
                Case CellPropertySettings.flexcpFontItalic
                    CellFontItalic(row, col) = value
                Case CellPropertySettings.flexcpFontName
                    CellFontName(row, col) = value
                Case CellPropertySettings.flexcpFontSize
                    CellFontSize(row, col) = value
                Case CellPropertySettings.flexcpFontStrikethru
                    CellFontStrikethru(row, col) = value
                Case CellPropertySettings.flexcpFontUnderline
                    CellFontUnderline(row, col) = value
                Case CellPropertySettings.flexcpForeColor
                    CellForeColor(row, col) = value
                Case CellPropertySettings.flexcpText
                    CellText(row, col) = value
                Case CellPropertySettings.flexcpValue
                    CellValue(row, col) = value
            End Select
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Space on a writable check-box cell toggles it by the same rule as a click: Checked becomes
    ''' Unchecked, and anything else becomes Checked.
    ''' </summary>
    Private Sub dg_KeyUp(sender As Object, e As KeyEventArgs) Handles dg.KeyUp
        If dg.CurrentCell IsNot Nothing AndAlso e.KeyCode = Keys.Space Then
            Dim cell = dg.CurrentCell
            If TypeOf cell Is HostDataViewGridCell AndAlso Not cell.ReadOnly Then
                Select Case DirectCast(cell, HostDataViewGridCell).CellDataType
                    Case HostDataViewGridCell.CellDataTypes.CheckBox
                        If ParseCheckValue(cell.Value) = CheckState.Checked Then
                            cell.Value = CheckState.Unchecked
                        Else
                            cell.Value = CheckState.Checked
                        End If
                End Select
            End If
        End If
    End Sub

End Class

''' <summary>
''' 自定义的DataGridView.DataGridViewTextBoxCell
''' </summary>
Public Class HostDataViewGridCell
    Inherits Windows.Forms.DataGridViewTextBoxCell


#Region " Public Enums"

    ''' <summary>
    ''' This enum describes the datatypes that this cell can
    ''' host.  You aren't restricted to using these. Add an
    '''  item for date/time combo etc as required
    ''' </summary>
    Enum CellDataTypes
        ''' <summary>
        ''' Implicit numbering gives Text 0, Datetime 1 and ComboBox 2, while Button is 4 and
        ''' CheckBox is 8. The code only compares whole values with Select Case and =, and never
        ''' tests single bits.
        ''' </summary>
        Text = 0
        Datetime
        ComboBox
        Button = 4
        CheckBox = 8
    End Enum

#End Region

    ''' <summary>
    ''' If the column's whole trimmed ComboList equals either of these strings, CellDataType reports
    ''' Button. Any other non-empty column list makes it report ComboBox.
    ''' </summary>
    Const BUTTON1 As String = ".."
    Const BUTTON2 As String = "..."

    ''' <summary>
    ''' Holds the type set through CellDataType. The CellDataType getter may replace a stored Text
    ''' with Button or ComboBox taken from the owning column, while ValueType and DefaultNewRowValue
    ''' read this field directly.
    ''' </summary>
    Private mCellType As CellDataTypes
    ''' <summary>
    ''' Holds the cell's own list in the form key|display|key|display. When it is empty, ComboList
    ''' falls back to the owning column's list.
    ''' </summary>
    Private mComboList As String = ""
    ''' <summary>
    ''' Per-cell image of the off-screen checkbox or button control. It is reused across paints and
    ''' rebuilt only when the content area changes size, and the three fields below record what it
    ''' currently shows so Paint can skip redrawing the control.
    ''' </summary>
    Private mRenderingBitmap As Bitmap = Nothing
    Private mRenderingState As CheckState = Windows.Forms.CheckState.Unchecked
    Private mRenderingText As String = String.Empty
    Private mRenderingSelected As Boolean = False
    ' Set while a check box is drawn for a cell cache (see Paint).
    Private Shared mDrawingCheckBox As Boolean = False

    Public Property ComboList() As String
        Get
            ' An empty own list defers to the column. A cell that is not in a
            ' HostDataViewGridColumn then returns the empty string.
            If mComboList.Length = 0 Then
                Dim xHostDataViewGridColumn As HostDataViewGridColumn = TryCast(Me.OwningColumn, HostDataViewGridColumn)
                If xHostDataViewGridColumn IsNot Nothing Then
                    Return xHostDataViewGridColumn.ComboList
                End If
            End If

            Return mComboList
        End Get

        Set(ByVal Value As String)
            mComboList = Value
        End Set
    End Property

    Public Property CellDataType() As CellDataTypes
        Get
            ' The derived type comes from the column's list, not the cell's own ComboList, and it
            ' applies only while the stored type is Text. For example, a column list " ... " trims
            ' to "..." and gives Button, "A|Apple" gives ComboBox, and an explicitly set Datetime
            ' is returned unchanged.
            Dim xHostDataViewGridColumn As HostDataViewGridColumn = TryCast(Me.OwningColumn, HostDataViewGridColumn)
            If mCellType = CellDataTypes.Text AndAlso xHostDataViewGridColumn IsNot Nothing Then
                Dim mCellList As String = xHostDataViewGridColumn.ComboList.Trim()
                If mCellList.Length > 0 Then
                    If mCellList = BUTTON1 OrElse mCellList = BUTTON2 Then
                        Return CellDataTypes.Button
                    Else
                        Return CellDataTypes.ComboBox
                    End If
                End If
            End If
            Return mCellType
        End Get
        Set(ByVal Value As CellDataTypes)
            mCellType = Value
            ' Datetime puts the short-date standard format "d" on the cell's own style. CheckBox
            ' stores 0, which matches the Int32 ValueType and the CheckBox DefaultNewRowValue.
            Select Case Value
                Case CellDataTypes.Datetime
                    Me.Style.Format = "d"
                Case CellDataTypes.CheckBox
                    Me.Value = 0
            End Select
        End Set
    End Property

    Public Overrides Function KeyEntersEditMode(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Return MyBase.KeyEntersEditMode(e)
    End Function

    ''' <summary>
    ''' Prepares the control that the grid created from EditType: the base sets up its text box
    ''' state, and then the date or combo control is loaded from the cell value.
    ''' </summary>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As System.Int32, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
        ' Mono's text box cell puts its own TextBox in as the grid's editing control, so there the
        ' base runs for text cells only; the other types keep the control made from EditType.
        If Me.CellDataType = CellDataTypes.Text OrElse Type.GetType("Mono.Runtime") Is Nothing Then
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        End If
        ' The grid creates this control from EditType, so the Datetime and ComboBox casts below
        ' rely on EditType having produced those control types.
        Dim ctl As Windows.Forms.IDataGridViewEditingControl = CType(Me.DataGridView.EditingControl, Windows.Forms.IDataGridViewEditingControl)
        ' Mono hands the grid to the control only after this call; the combo's selection change
        ' needs it.
        ctl.EditingControlDataGridView = Me.DataGridView

        Select Case Me.CellDataType
            Case CellDataTypes.Datetime
                Dim calctl As CalendarEditingControl = CType(ctl, CalendarEditingControl)
                ' An empty or database-null value shows DefaultNewRowValue instead, which for
                ' Datetime is DateTime.Now read at that moment.
                If Me.Value Is Nothing OrElse Me.Value Is DBNull.Value Then
                    calctl.Value = CType(Me.DefaultNewRowValue, Date)
                Else
                    calctl.Value = CType(Me.Value, Date)
                End If

            Case CellDataTypes.ComboBox
                Dim cbectl As ComboBoxEditingControl = CType(ctl, ComboBoxEditingControl)
                Dim clist() As String
                Dim x As Integer
                clist = Me.ComboList.Split("|"c)
                ' BeginUpdate and EndUpdate bracket the clear and refill so the list is rebuilt in
                ' one step.
                cbectl.BeginUpdate()
                cbectl.Items.Clear()
                ' Items are taken in key/display pairs. With "A|Apple|B|Banana" the split gives
                ' four parts and x runs over 0 and 2; an odd trailing part, such as the "C" in
                ' "A|Apple|C", is dropped because the loop stops at Length - 2.
                For x = 0 To clist.Length - 2 Step 2
                    cbectl.Items.Add(New ComboBoxEditingControl.ComboItem(clist(x), clist(x + 1)))
                Next x
                ' findKey receives the stored key, or the empty string that DefaultNewRowValue
                ' gives a ComboBox cell when the value is null.
                If Me.Value Is Nothing OrElse Me.Value Is DBNull.Value Then
                    cbectl.findKey(CType(Me.DefaultNewRowValue, String))
                Else
                    cbectl.findKey(CType(Me.Value, String))
                End If
                cbectl.EndUpdate()

            ' Button and CheckBox cells need no value loading here.
            Case CellDataTypes.Button

            Case CellDataTypes.CheckBox

        End Select
    End Sub

    Public Overrides Sub DetachEditingControl()
        MyBase.DetachEditingControl()
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            ' Datetime, ComboBox and Button get their own editing control types. CheckBox returns
            ' Nothing, so the grid creates no editing control for it, and Text keeps the base text
            ' box.
            Select Case Me.CellDataType
                Case CellDataTypes.Datetime
                    Return GetType(CalendarEditingControl)
                Case CellDataTypes.ComboBox
                    Return GetType(ComboBoxEditingControl)
                Case CellDataTypes.Button
                    Return GetType(ButtonEditingControl)
                Case CellDataTypes.CheckBox
                    Return Nothing
                Case Else
                    Return MyBase.EditType
            End Select
        End Get
    End Property


    ''' <summary>
    ''' Shrinks the editing area by one pixel on each side and, when the cell is taller than one
    ''' line, moves it to the style's vertical alignment. Example: bounds (10,20,100,30) with font
    ''' height 13 give a preferred height of 16. MiddleLeft then moves Y by (30-16)/2 = 7 to 27, and
    ''' the result is X 11, Y 26, Width 98, Height 28.
    ''' </summary>
    Private Function GetAdjustedEditingControlBounds(ByVal editingControlBounds As Rectangle, _
                                                     ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle) As Rectangle
        editingControlBounds.X += 1
        editingControlBounds.Width = Math.Max(0, editingControlBounds.Width - 2)

        Dim preferredHeight As Integer = cellStyle.Font.Height + 3
        If preferredHeight < editingControlBounds.Height Then
            ' Top alignments and NotSet leave Y unchanged.
            Select Case cellStyle.Alignment
                Case DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight
                    ' The division yields a Double that is converted back to Integer, so halves
                    ' round to even: a gap of 15 moves Y by 8, and a gap of 13 moves it by 6.
                    editingControlBounds.Y += (editingControlBounds.Height - preferredHeight) / 2

                Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.BottomRight
                    editingControlBounds.Y += editingControlBounds.Height - preferredHeight

            End Select
        End If
        editingControlBounds.Y -= 1
        editingControlBounds.Height -= 2
        Return editingControlBounds
    End Function

    ''' <summary>
    ''' CheckBox and Button cells are drawn as images of a hidden control owned by the column.
    ''' ComboBox cells are drawn as plain text showing the display part of the matching pair, and
    ''' every other type uses the base text box painting.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, _
        ByVal clipBounds As System.Drawing.Rectangle, _
        ByVal cellBounds As System.Drawing.Rectangle, _
        ByVal rowIndex As Integer, _
        ByVal cellState As System.Windows.Forms.DataGridViewElementStates, _
        ByVal value As Object, _
        ByVal formattedValue As Object, _
        ByVal errorText As String, _
        ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
        ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        Select Case Me.CellDataType
            Case CellDataTypes.CheckBox
                ' The base draws the background, borders and selection with empty text and error
                ' text, so no value text or error icon appears under the image drawn next.
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, String.Empty, String.Empty, cellStyle, advancedBorderStyle, paintParts)

                Dim currentCellAddress As Point = Me.DataGridView.CurrentCellAddress
                Dim cellCurrent As Boolean = (currentCellAddress.X = Me.ColumnIndex AndAlso currentCellAddress.Y = rowIndex)
                ' While this cell is being edited, the editing control covers it, so no image is
                ' drawn.
                Dim cellEdited As Boolean = (cellCurrent AndAlso Me.DataGridView.EditingControl IsNot Nothing)

                If Not cellEdited Then
                    ' mDrawingCheckBox is shared by all cells. While one cell renders the shared
                    ' control, every other checkbox cell that DrawToBitmap paints skips its
                    ' content.
                    If PartPainted(paintParts, System.Windows.Forms.DataGridViewPaintParts.ContentForeground) AndAlso Not mDrawingCheckBox Then
                        Dim borders As Rectangle = Me.BorderWidths(advancedBorderStyle)
                        Dim valBounds As Rectangle = cellBounds
                        valBounds.Offset(borders.X, borders.Y)
                        valBounds.Width -= borders.Right
                        valBounds.Height -= borders.Bottom
                        ' The content rectangle loses the padding. With RightToLeft the right
                        ' padding is the leading side, and a padding of 2 on every side shifts the
                        ' rectangle by 2,2 and takes 4 from both width and height.
                        If Not cellStyle.Padding = Padding.Empty Then
                            If Me.DataGridView.RightToLeft = RightToLeft.Yes Then
                                valBounds.Offset(cellStyle.Padding.Right, cellStyle.Padding.Top)
                            Else
                                valBounds.Offset(cellStyle.Padding.Left, cellStyle.Padding.Top)
                            End If

                            valBounds.Width -= cellStyle.Padding.Horizontal
                            valBounds.Height -= cellStyle.Padding.Vertical
                        End If

                        Dim bSel As Boolean = (cellState And System.Windows.Forms.DataGridViewElementStates.Selected) <> 0
                        ' The raw value, not formattedValue, is turned into a CheckState by
                        ' ZalsalinDataGridView.ParseCheckValue. That state is what the cached
                        ' image is compared against.
                        Dim state As CheckState = ZalsalinDataGridView.ParseCheckValue(value)

                        '----
                        Dim needSetup As Boolean = False

                        ' The bitmap is created or replaced only when the content size changes. A
                        ' new bitmap is blank, so it also forces the control to be drawn again.
                        If mRenderingBitmap Is Nothing Then
                            mRenderingBitmap = New Bitmap(valBounds.Width, valBounds.Height)
                            needSetup = True
                        ElseIf mRenderingBitmap.Width <> valBounds.Width OrElse mRenderingBitmap.Height <> valBounds.Height Then
                            mRenderingBitmap.Dispose()
                            mRenderingBitmap = New Bitmap(valBounds.Width, valBounds.Height)
                            needSetup = True
                        End If
                        Dim newBounds As New Rectangle(0, 0, valBounds.Width, valBounds.Height)

                        ' When the size and the check state match the last paint, the redraw is
                        ' skipped, so an unchanged cell only copies its cached image.
                        If needSetup OrElse mRenderingState <> state Then
                            mRenderingState = state
                            ' The control belongs to the column and is shared by its cells, so
                            ' every redraw reconfigures it in full. The CType assumes the owning
                            ' column is a HostDataViewGridColumn.
                            Dim ctl As CheckBoxEditingControl = CType(Me.OwningColumn, HostDataViewGridColumn).PaintCheckBoxControl
                            If ctl IsNot Nothing Then

                                ' The control is given the grid as its parent when it has no
                                ' parent or its parent is hidden.
                                If ctl.Parent Is Nothing OrElse Not ctl.Parent.Visible Then
                                    ctl.Parent = Me.DataGridView
                                End If

                                Try
                                    ctl.SuspendLayout()
                                    ctl.TextAlign = TranslateAlignment(cellStyle.Alignment)
                                    ctl.Font = cellStyle.Font
                                    ctl.Width = valBounds.Width
                                    ctl.CheckAlign = ContentAlignment.MiddleCenter
                                    ctl.AutoSize = False
                                    ctl.Height = valBounds.Height
                                    ctl.RightToLeft = Me.DataGridView.RightToLeft
                                    ' Placing the control above the grid's top edge keeps it out
                                    ' of view there: a 22-pixel-high control sits at Y = -122.
                                    ctl.Location = New Point(0, -ctl.Height - 100)
                                    ctl.CheckState = state
                                    ctl.BackColor = Color.Transparent
                                    ctl.ResumeLayout()
                                Catch ex As Exception
                                End Try
                                ' The transparent back colour makes DrawToBitmap paint the grid
                                ' behind the control, and with it the other cells. They skip their
                                ' content meanwhile, so they cannot set the shared control to their
                                ' own state before this cell's check is drawn.
                                mDrawingCheckBox = True
                                ctl.DrawToBitmap(mRenderingBitmap, newBounds)
                                mDrawingCheckBox = False
                            End If
                        End If
                        '----

                        If mRenderingBitmap IsNot Nothing Then
                            ' Source and destination have the same size, so the cached image is
                            ' copied into the content rectangle at one-to-one scale.
                            graphics.DrawImage(mRenderingBitmap, New Rectangle(valBounds.Location, valBounds.Size), newBounds, GraphicsUnit.Pixel)
                        End If

                    End If

                    ' The first base pass received an empty error text, so the error icon is
                    ' painted alone in this second pass.
                    If PartPainted(paintParts, Windows.Forms.DataGridViewPaintParts.ErrorIcon) Then
                        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, Windows.Forms.DataGridViewPaintParts.ErrorIcon)
                    End If
                End If
                ' Leaving here keeps the final base Paint from drawing the raw value over the
                ' image.
                Exit Sub

            ' A ComboBox cell shows the display text of the pair whose key matches the formatted
            ' value, and the base then draws that text as an ordinary text cell.
            Case CellDataTypes.ComboBox
                Dim currentCellAddress As Point = Me.DataGridView.CurrentCellAddress
                Dim cellCurrent As Boolean = (currentCellAddress.X = Me.ColumnIndex AndAlso currentCellAddress.Y = rowIndex)
                Dim cellEdited As Boolean = (cellCurrent AndAlso Me.DataGridView.EditingControl IsNot Nothing)

                If Not cellEdited Then
                    If PartPainted(paintParts, System.Windows.Forms.DataGridViewPaintParts.ContentForeground) Then
                        If Not formattedValue Is Nothing AndAlso Not formattedValue Is DBNull.Value Then
                            Dim clist() As String
                            Dim x As Integer
                            Dim s As String
                            clist = Me.ComboList.Split("|"c)
                            s = CType(formattedValue, String).Trim()
                            If s.Length > 0 Then
                                For x = 0 To clist.Length - 2 Step 2
                                    ' Keys are trimmed and compared case-insensitively with the
                                    ' invariant culture, so a value " a " matches key "A" in
                                    ' "A|Apple" and shows "Apple". A value with no matching key is
                                    ' drawn as it stands.
                                    If clist(x).Trim().Equals(s, StringComparison.InvariantCultureIgnoreCase) Then
                                        formattedValue = clist(x + 1)
                                        Exit For
                                    End If
                                Next
                            Else
                                formattedValue = s
                            End If
                        Else
                            ' Null or database-null values are drawn as empty text.
                            formattedValue = String.Empty
                        End If
                    End If
                End If
                ' While the cell is being edited, or when content foreground is not requested, the
                ' formatted value reaches the base unchanged.
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                Exit Sub

            ' Button cells are drawn the same way as checkbox cells, but the cache depends on the
            ' value's text and on selection, because the control's back colour follows the
            ' selection colours.
            Case CellDataTypes.Button
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, String.Empty, String.Empty, cellStyle, advancedBorderStyle, paintParts)

                Dim currentCellAddress As Point = Me.DataGridView.CurrentCellAddress
                Dim cellCurrent As Boolean = (currentCellAddress.X = Me.ColumnIndex AndAlso currentCellAddress.Y = rowIndex)
                Dim cellEdited As Boolean = (cellCurrent AndAlso Me.DataGridView.EditingControl IsNot Nothing)

                If Not cellEdited Then
                    If PartPainted(paintParts, System.Windows.Forms.DataGridViewPaintParts.ContentForeground) Then
                        Dim borders As Rectangle = Me.BorderWidths(advancedBorderStyle)
                        Dim valBounds As Rectangle = cellBounds
                        valBounds.Offset(borders.X, borders.Y)
                        valBounds.Width -= borders.Right
                        valBounds.Height -= borders.Bottom
                        If Not cellStyle.Padding = Padding.Empty Then
                            If Me.DataGridView.RightToLeft = RightToLeft.Yes Then
                                valBounds.Offset(cellStyle.Padding.Right, cellStyle.Padding.Top)
                            Else
                                valBounds.Offset(cellStyle.Padding.Left, cellStyle.Padding.Top)
                            End If

                            valBounds.Width -= cellStyle.Padding.Horizontal
                            valBounds.Height -= cellStyle.Padding.Vertical
                        End If

                        Dim bSel As Boolean = (cellState And System.Windows.Forms.DataGridViewElementStates.Selected) <> 0
                        Dim state As String
                        ' A row index of -1 or a null value gives an empty caption. This reads
                        ' Me.Value, not the value parameter.
                        If Me.RowIndex >= 0 AndAlso Not Me.Value Is Nothing AndAlso Not Me.Value Is DBNull.Value Then
                            state = Me.Value.ToString()
                        Else
                            state = String.Empty
                        End If

                        '----
                        Dim needSetup As Boolean = False

                        If mRenderingBitmap Is Nothing Then
                            mRenderingBitmap = New Bitmap(valBounds.Width, valBounds.Height)
                            needSetup = True
                        ElseIf mRenderingBitmap.Width <> valBounds.Width OrElse mRenderingBitmap.Height <> valBounds.Height Then
                            mRenderingBitmap.Dispose()
                            mRenderingBitmap = New Bitmap(valBounds.Width, valBounds.Height)
                            needSetup = True
                        End If
                        Dim newBounds As New Rectangle(0, 0, valBounds.Width, valBounds.Height)

                        ' A change of size, text or selection renders the shared button control
                        ' again; otherwise the cached image is reused.
                        If needSetup OrElse mRenderingText <> state OrElse mRenderingSelected <> bSel Then
                            mRenderingText = state
                            mRenderingSelected = bSel
                            Dim ctl As ButtonEditingControl = CType(Me.OwningColumn, HostDataViewGridColumn).PaintButtonControl
                            If ctl IsNot Nothing Then

                                If ctl.Parent Is Nothing OrElse Not ctl.Parent.Visible Then
                                    ctl.Parent = Me.DataGridView
                                End If

                                Try
                                    ctl.TextAlign = TranslateAlignment(cellStyle.Alignment)
                                    ctl.Font = cellStyle.Font
                                    ctl.Width = valBounds.Width
                                    ctl.AutoSize = False
                                    ctl.Height = valBounds.Height
                                    ctl.RightToLeft = Me.DataGridView.RightToLeft
                                    ctl.Location = New Point(0, -ctl.Height - 100)
                                    ctl.Text = state
                                    Dim brBack As Color
                                    If bSel Then
                                        brBack = cellStyle.SelectionBackColor
                                    Else
                                        brBack = cellStyle.BackColor
                                    End If
                                    ' The image is copied straight over the cell background, so
                                    ' the normal or selection back colour is painted into it.
                                    ctl.BackColor = brBack
                                Catch ex As Exception
                                End Try
                                ctl.DrawToBitmap(mRenderingBitmap, newBounds)
                                ' Mono's DrawToBitmap leaves out child controls, so the label and
                                ' the button are drawn into their own places as well.
                                For Each c As Control In ctl.Controls
                                    c.DrawToBitmap(mRenderingBitmap, c.Bounds)
                                Next
                            End If
                        End If
                        '----

                        If mRenderingBitmap IsNot Nothing Then
                            graphics.DrawImage(mRenderingBitmap, New Rectangle(valBounds.Location, valBounds.Size), newBounds, GraphicsUnit.Pixel)
                        End If

                    End If

                    If PartPainted(paintParts, Windows.Forms.DataGridViewPaintParts.ErrorIcon) Then
                        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, Windows.Forms.DataGridViewPaintParts.ErrorIcon)
                    End If
                End If
                Exit Sub

        End Select


        ' Text and Datetime cells fall through to the standard text box painting.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub

    ''' <summary>
    ''' Maps the grid's alignment to the equivalent ContentAlignment for the hidden controls. NotSet
    ''' and any other value become MiddleLeft.
    ''' </summary>
    Public Shared Function TranslateAlignment(ByVal align As DataGridViewContentAlignment) As ContentAlignment
        Select Case align
            Case DataGridViewContentAlignment.BottomCenter
                Return ContentAlignment.BottomCenter
            Case DataGridViewContentAlignment.BottomLeft
                Return ContentAlignment.BottomLeft
            Case DataGridViewContentAlignment.BottomRight
                Return ContentAlignment.BottomRight
            Case DataGridViewContentAlignment.MiddleCenter
                Return ContentAlignment.MiddleCenter
            Case DataGridViewContentAlignment.MiddleLeft
                Return ContentAlignment.MiddleLeft
            Case DataGridViewContentAlignment.MiddleRight
                Return ContentAlignment.MiddleRight
            Case DataGridViewContentAlignment.NotSet
                Return ContentAlignment.MiddleLeft
            Case DataGridViewContentAlignment.TopCenter
                Return ContentAlignment.TopCenter
            Case DataGridViewContentAlignment.TopLeft
                Return ContentAlignment.TopLeft
            Case DataGridViewContentAlignment.TopRight
                Return ContentAlignment.TopRight
            Case Else
                Return ContentAlignment.MiddleLeft
        End Select
    End Function

    ''' <summary>
    ''' Returns True when paintParts contains any bit of paintPart.
    ''' </summary>
    Private Shared Function PartPainted( _
                                        ByVal paintParts As DataGridViewPaintParts, _
                                        ByVal paintPart As DataGridViewPaintParts _
                                        ) As Boolean
        Return (paintParts And paintPart) <> 0
    End Function

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            ' The result follows the stored type only: Datetime maps to DateTime, ComboBox and
            ' Button to String, CheckBox to Int32, and the rest to the base type.
            Select Case mCellType
                Case CellDataTypes.Datetime
                    Return GetType(System.DateTime)
                Case CellDataTypes.ComboBox
                    Return GetType(System.String)
                Case CellDataTypes.Button
                    Return GetType(System.String)
                Case CellDataTypes.CheckBox
                    Return GetType(System.Int32)
                Case Else
                    Return MyBase.ValueType
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Datetime gives DateTime.Now at each read, ComboBox and Button give the empty string,
            ' and CheckBox gives 0, matching the value types above.
            Select Case mCellType
                Case CellDataTypes.Datetime
                    Return DateTime.Now
                Case CellDataTypes.ComboBox
                    Return String.Empty
                Case CellDataTypes.Button
                    Return String.Empty
                Case CellDataTypes.CheckBox
                    Return 0
                Case Else
                    Return MyBase.DefaultNewRowValue
            End Select
        End Get
    End Property

End Class

''' <summary>
''' A user control whose tool-strip header shows a caption with collapse, copy, add, delete and
''' settings buttons, and shows or hides one assigned control. Clicking the collapse button, the
''' caption or an empty part of the strip calls Toggle. Expande, Collapse and Toggle each set
''' visibility through ControlToToggleVisible, swap the collapse button's image between the collapse
''' and expand resources, then raise ToggledEvent. The copy, add, delete and settings buttons only
''' forward their clicks as events. The state is also kept in a field, so it is still known while
''' the toggled control's parent is hidden.
''' </summary>
Public Class ControlExpander

    Public Property Caption() As String
        Get
            Return ToolStripLabelCaption.Text
        End Get
        Set(ByVal value As String)
            ToolStripLabelCaption.Text = value
        End Set
    End Property

    Public Event ToggledEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' May stay Nothing; the toggle methods then only track the state in mToggle and change no
    ''' control.
    ''' </summary>
    Private _ControlToToggle As Control = Nothing

    Public Property ControlToToggle() As Control
        Get
            Return _ControlToToggle
        End Get
        Set(ByVal value As Control)
            _ControlToToggle = value
        End Set
    End Property

    Public Property CopyImage() As Image
        Get
            Return ToolStripButtonCopy.Image
        End Get
        Set(ByVal value As Image)
            ToolStripButtonCopy.Image = value
        End Set
    End Property

    ''' <summary>
    ''' Each Show property stores its flag and sets the matching button's Visible in the same step;
    ''' mShowSettings is declared lower down and starts False.
    ''' </summary>
    Private mShowAdd As Boolean = True

    Public Property ShowSettings() As Boolean
        Get
            Return mShowSettings
        End Get
        Set(ByVal value As Boolean)
            mShowSettings = value
            ToolStripButtonSettings.Visible = value
        End Set
    End Property

    Public Property ShowAdd() As Boolean
        Get
            Return mShowAdd
        End Get
        Set(ByVal value As Boolean)
            mShowAdd = value
            ToolStripButtonAdd.Visible = value
        End Set
    End Property

    Private mShowDelete As Boolean = True

    Public Property ShowDelete() As Boolean
        Get
            Return mShowDelete
        End Get
        Set(ByVal value As Boolean)
            mShowDelete = value
            ToolStripButtonDelete.Visible = value
        End Set
    End Property

    Private mShowCopy As Boolean = True

    Public Property ShowCopy() As Boolean
        Get
            Return mShowCopy
        End Get
        Set(ByVal value As Boolean)
            mShowCopy = value
            ToolStripButtonCopy.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Last value written through ControlToToggleVisible; it starts False, so with no control
    ''' assigned the expander reports collapsed until Expande or Toggle runs.
    ''' </summary>
    Private mToggle As Boolean

    ''' <summary>
    ''' Example: the control is hidden and its parent is visible, so the getter returns False from
    ''' the control; the parent is hidden, so Visible reads False anyway and mToggle is returned.
    ''' </summary>
    Private Property ControlToToggleVisible() As Boolean
        Get
            If ControlToToggle IsNot Nothing Then
                ' Control.Visible reads False while any parent is hidden. The control's own flag
                ' cannot be read then, so the last value set here is used instead.
                If ControlToToggle.Visible OrElse ControlToToggle.Parent Is Nothing OrElse ControlToToggle.Parent.Visible Then
                    Return ControlToToggle.Visible
                End If
                Return mToggle
            Else
                Return mToggle
            End If
        End Get
        Set(ByVal value As Boolean)
            mToggle = value
            If ControlToToggle IsNot Nothing Then
                ControlToToggle.Visible = value
            End If
        End Set
    End Property

    Public Sub Expande()

        ControlToToggleVisible = True

        ' The state is read back through the getter instead of assuming True, so the image matches
        ' what the getter reports, including the mToggle fallback.
        If ControlToToggleVisible Then
            ToolStripButtonCollapsed.Image = My.Resources.collapse
        Else
            ToolStripButtonCollapsed.Image = My.Resources.expand
        End If

        RaiseEvent ToggledEvent(Me, EventArgs.Empty)
    End Sub

    Public Sub Collapse()

        ControlToToggleVisible = False

        If ControlToToggleVisible Then
            ToolStripButtonCollapsed.Image = My.Resources.collapse
        Else
            ToolStripButtonCollapsed.Image = My.Resources.expand
        End If

        RaiseEvent ToggledEvent(Me, EventArgs.Empty)
    End Sub


    Public Sub Toggle()

        ' The current state comes from the getter, so a control shown or hidden outside these
        ' methods while its parent is visible is flipped from its real Visible value.
        ControlToToggleVisible = Not ControlToToggleVisible

        If ControlToToggleVisible Then
            ToolStripButtonCollapsed.Image = My.Resources.collapse
        Else
            ToolStripButtonCollapsed.Image = My.Resources.expand
        End If

        RaiseEvent ToggledEvent(Me, EventArgs.Empty)
    End Sub

    Public Function IsCollapsed() As Boolean
        ' Collapsed means the getter reports hidden, which is also the case when no control is
        ' assigned and mToggle is still False.
        Return Not ControlToToggleVisible
    End Function

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)

        ' Zero sizes are skipped. The strip starts at x = -4 and is 8 wider, so at a width of 200
        ' it is 208 wide and 4 pixels on each side fall outside the control.
        If Me.Width > 0 AndAlso Me.Height > 0 Then
            ToolStripMain.Location = New Point(-4, 0)
            ToolStripMain.Size = New Size(Me.Width + 8, Me.Height)
        End If
    End Sub

   
    Private Sub ToolStripButtonCollapsed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCollapsed.Click
        Toggle()
    End Sub

    Private mShowSettings As Boolean = False

    ''' <summary>
    ''' The caption acts as a second toggle target, so the whole header responds to clicks.
    ''' </summary>
    Private Sub ToolStripLabelCaption_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabelCaption.Click
        Toggle()
    End Sub


    Private Sub ToolStripLabelCaption_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabelCaption.MouseEnter
        ' Black while hovered and white on leave, as a hint that the caption is clickable.
        ToolStripLabelCaption.ForeColor = Color.Black
    End Sub
    Private Sub ToolStripLabelCaption_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabelCaption.MouseLeave
        ToolStripLabelCaption.ForeColor = Color.White
    End Sub

    Private Sub ControlExpander_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the first image from the current state without raising ToggledEvent.
        If ControlToToggleVisible Then
            ToolStripButtonCollapsed.Image = My.Resources.collapse
        Else
            ToolStripButtonCollapsed.Image = My.Resources.expand
        End If
    End Sub


    Public Event CopyClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event AddClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event DeleteClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Private Sub ToolStripButtonCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonCopy.Click
        ' The original EventArgs are passed on with Me as sender, so handlers receive the expander
        ' rather than the inner button.
        RaiseEvent CopyClicked(Me, e)
    End Sub
   
    Private Sub ToolStripButtonAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonAdd.Click
        RaiseEvent AddClicked(Me, e)
    End Sub

    Private Sub ToolStripButtonDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonDelete.Click
        RaiseEvent DeleteClicked(Me, e)
    End Sub


    Private Sub ToolStripMain_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMain.MouseClick
        ' GetItemAt returns Nothing outside every item; only those clicks toggle, because clicks
        ' on items are handled by their own handlers.
        Dim clickedItem As ToolStripItem = ToolStripMain.GetItemAt(e.X, e.Y)
        If clickedItem Is Nothing Then
            Toggle()
        End If

    End Sub
 
    Private Sub ToolStripButtonSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSettings.Click
        RaiseEvent SettingsClicked(Me, e)
    End Sub

    Public Event SettingsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent so the settings button starts hidden, in line with
        ' mShowSettings starting False.
        ToolStripButtonSettings.Visible = False
    End Sub
End Class

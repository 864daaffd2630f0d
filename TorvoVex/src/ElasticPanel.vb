' Implements a collapsible panel with a gradient header strip. A mouse press on the panel, or
' Space or Enter while it has focus, toggles it between collapsed (header rows only) and expanded.
' Expande first expands any ElasticPanel parent, then collapses the ElasticPanel siblings and
' gives this panel the space left over, so panels sharing a parent behave like an accordion.
' Collapse shrinks nested ElasticPanels and then itself to header height. The header is drawn only
' by PaintHeader, both from OnPaint and directly through Repaint whenever a look property, hover
' or press state changes; the expanded state is not stored but read from the height.
Imports System.Drawing.Drawing2D
Public Class ElasticPanel
    Inherits Panel

    ''' <summary>
    ''' Header strip height. It is used as top padding, so docked children start below the header,
    ''' and as the minimum height, which PaintHeader and hover testing treat as the header
    ''' rectangle.
    ''' </summary>
    Private Const HEADERSIZE As Integer = 24
    ''' <summary>
    ''' Divisor for the per-step height change, so an animated resize moves about 1/64 of the target
    ''' height per step.
    ''' </summary>
    Private Const ANIMATIONSTEP As Integer = 64


    Private mText As String = "ElasticPanel"
    Private mTextBackcolor As Color = Color.FromArgb(192, 192, 255)
    Private mTextBackcolor2 As Color = Color.FromArgb(128, 128, 255)

    Private mTextSelectedBackcolor As Color = Color.FromArgb(192, 192, 255)
    Private mTextSelectedBackcolor2 As Color = Color.Blue

    Private mTextForecolor As Color = Color.White
    Private mTextForecolorMouseDown As Color = Color.Gold

    Private mTextAlignment As System.Drawing.StringAlignment = StringAlignment.Near
    Private mTextLineAlignment As System.Drawing.StringAlignment = StringAlignment.Center
    Private mBorderOnTop As Boolean = True

    ''' <summary>
    ''' Kept in mText and drawn only by PaintHeader; setting it redraws the header at once.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return mText
        End Get
        Set(ByVal value As String)
            mText = value
            Me.Repaint()
        End Set
    End Property

    ''' <summary>
    ''' Raised at the end of every Expande, Collapse or DoAnimation run, even when the height ends
    ''' up unchanged.
    ''' </summary>
    Public Event ExpandedChanged(ByVal sender As Object, ByVal e As System.EventArgs)


    Private mAutoSize As Boolean = False

    ''' <summary>
    ''' Used only to send WM_SETREDRAW, which switches the window's redrawing off and on during an
    ''' animated resize.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" _
        Alias "SendMessageA" _
        (ByVal handle As IntPtr, ByVal wMsg As Integer, _
        ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Const WM_SETREDRAW As Integer = &HB
    ''' <summary>
    ''' Nesting count for LookGraphic calls; redraw is switched back on only when the count returns
    ''' to zero, so nested pairs don't re-enable drawing early.
    ''' </summary>
    Private mLook As Integer = 0

    ''' <summary>
    ''' Suspends redrawing of the panel; must be paired with UnlookGraphics.
    ''' </summary>
    Private Sub LookGraphic()
        mLook += 1
        SendMessage(Handle, WM_SETREDRAW, 0, 0)
    End Sub

    ''' <summary>
    ''' Re-enables redrawing once all suspensions are released, then Refresh repaints whatever
    ''' changed while drawing was off.
    ''' </summary>
    Private Sub UnlookGraphics()
        mLook -= 1
        If mLook <= 0 Then
            SendMessage(Handle, WM_SETREDRAW, -1, 0)
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Changing the sizing rule re-applies the current state, so the height is recomputed at once
    ''' under the new rule.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
    Public Overrides Property AutoSize() As Boolean
        Get
            Return mAutoSize
        End Get
        Set(ByVal value As Boolean)
            mAutoSize = value

            If Expanded = True Then
                Expande(False)
            Else
                Collapse(False)
            End If

        End Set
    End Property
    Public Property BorderOnTop() As Boolean
        Get
            Return mBorderOnTop
        End Get
        Set(ByVal value As Boolean)
            mBorderOnTop = value
            Repaint()
        End Set
    End Property
    Public Property TextBackcolor() As Color
        Get
            Return mTextBackcolor
        End Get
        Set(ByVal value As Color)
            mTextBackcolor = value
            Repaint()
        End Set
    End Property
    Public Property TextBackcolor2() As Color
        Get
            Return mTextBackcolor2
        End Get
        Set(ByVal value As Color)
            mTextBackcolor2 = value
            Repaint()
        End Set
    End Property
    Public Property TextSelectedBackcolor() As Color
        Get
            Return mTextSelectedBackcolor
        End Get
        Set(ByVal value As Color)
            mTextSelectedBackcolor = value
            Repaint()
        End Set
    End Property
    Public Property TextSelectedBackcolor2() As Color
        Get
            Return mTextSelectedBackcolor2
        End Get
        Set(ByVal value As Color)
            mTextSelectedBackcolor2 = value
            Repaint()
        End Set
    End Property
    Public Property TextForecolor() As Color
        Get
            Return mTextForecolor
        End Get
        Set(ByVal value As Color)
            mTextForecolor = value
            Repaint()
        End Set
    End Property
    Public Property TextForecolorMouseDown() As Color
        Get
            Return mTextForecolorMouseDown
        End Get
        Set(ByVal value As Color)
            mTextForecolorMouseDown = value
            Repaint()
        End Set
    End Property
    Public Property TextAlignment() As System.Drawing.StringAlignment
        Get
            Return mTextAlignment
        End Get
        Set(ByVal value As System.Drawing.StringAlignment)
            mTextAlignment = value
            Repaint()
        End Set
    End Property
    Public Property TextLineAlignment() As System.Drawing.StringAlignment
        Get
            Return mTextLineAlignment
        End Get
        Set(ByVal value As System.Drawing.StringAlignment)
            mTextLineAlignment = value
            Repaint()
        End Set
    End Property
    ''' <summary>
    ''' Matches the padding set in the constructor, so the designer sees the header-sized top
    ''' padding as the default.
    ''' </summary>
    Protected Overrides ReadOnly Property DefaultPadding() As System.Windows.Forms.Padding
        Get
            Return New Padding(0, HEADERSIZE, 0, 0)
        End Get
    End Property
    ''' <summary>
    ''' Setting Fill is ignored and the previous docking stays. A filled panel would take its size
    ''' from the container, overriding the heights set by Expande and Collapse.
    ''' </summary>
    Public Overrides Property Dock() As System.Windows.Forms.DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As System.Windows.Forms.DockStyle)
            If value = Windows.Forms.DockStyle.Fill Then
                Exit Property
            End If
            MyBase.Dock = value
        End Set
    End Property
    ''' <summary>
    ''' Tracks whether the pointer is over the header rectangle (full width, MinimumSize height). It
    ''' repaints only when that state flips, not on every move.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim rc As Rectangle
        rc = New Rectangle(0, 0, Me.Width, Me.MinimumSize.Height)
        If rc.Width <= 0 Then
            rc.Width = 1
        End If
        If rc.Height <= 0 Then
            rc.Height = 1
        End If
        If rc.Contains(e.Location) Then
            If mMouseHover = False Then
                mMouseHover = True
                Repaint()
            End If
        Else
            If mMouseHover = True Then
                mMouseHover = False
                Repaint()
            End If
        End If
    End Sub
    Private mMouseHover As Boolean
    Private mMouseDown As Boolean
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
    End Sub
    ''' <summary>
    ''' Move events stop once the pointer leaves, so hover must be cleared here.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        mMouseHover = False
        MyBase.OnMouseLeave(e)
        Repaint()
    End Sub
    ''' <summary>
    ''' Focus is taken first so the header repaints with the focus rectangle. Any press on the
    ''' panel's own surface toggles it, whether or not the press is inside the header.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        mMouseDown = True
        Me.Focus()
        MyBase.OnMouseDown(e)
        Repaint()
        ExpandeCollapse()
    End Sub
    ''' <summary>
    ''' Clears the pressed state so the header text returns to TextForecolor.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        mMouseDown = False
        MyBase.OnMouseUp(e)
        Repaint()
    End Sub
    ''' <summary>
    ''' Draws the header straight onto the window through CreateGraphics instead of invalidating.
    ''' Only the header strip is redrawn.
    ''' </summary>
    Private Sub Repaint()
        Dim g As Graphics
        g = CreateGraphics()
        PaintHeader(g)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Keyboard toggle; reachable because the constructor makes the panel selectable and a tab
    ''' stop.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            ExpandeCollapse()
        End If
    End Sub
    Private Sub ExpandeCollapse()
        If Expanded = False Then
            Expande(True)
        Else
            Collapse(True)
        End If
    End Sub

    ''' <summary>
    ''' Derived, not stored: the panel counts as expanded whenever it is taller than its collapsed
    ''' height. A height changed by hand therefore changes this value too.
    ''' </summary>
    Public Property Expanded() As Boolean
        Get
            Return (Me.Height > GetMinHeight())
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Expande(False)
            Else
                Collapse(False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Collapsed height: this panel's header plus the collapsed heights of its direct ElasticPanel
    ''' children, recursively. For example, MinimumSize 24 with two nested collapsed panels of 24
    ''' each gives 72.
    ''' </summary>
    Public Function GetMinHeight() As Integer
        Dim h As Integer
        Dim i As Integer
        h = Me.MinimumSize.Height
        For i = 0 To Me.Controls.Count - 1
            If TypeOf Me.Controls(i) Is ElasticPanel Then
                h += DirectCast(Me.Controls(i), ElasticPanel).GetMinHeight()
            End If
        Next
        Return h

    End Function

    ''' <summary>
    ''' Height change per animation step; positive when growing, negative when shrinking.
    ''' </summary>
    Dim mInc As Integer = -1
    ''' <summary>
    ''' Target expanded height computed by Expande.
    ''' </summary>
    Dim mHeight As Integer = 400
    Public Sub Expande(ByVal WithAnimation As Boolean)
        WithAnimation = False
        ' Expanding a nested panel first expands its parent chain, so the panel is actually
        ' visible.
        If Parent IsNot Nothing AndAlso TypeOf Parent Is ElasticPanel Then
            DirectCast(Parent, ElasticPanel).Expande(WithAnimation)
        End If
        ' Not auto-sized: take the parent's height and subtract what every other child of the
        ' parent occupies. The remainder becomes this panel's expanded height.
        If Me.AutoSize = False AndAlso Parent IsNot Nothing Then
            Dim hh As Integer = -1
            Dim i As Integer
            Dim el As ElasticPanel
            hh = Parent.Height

            ' ElasticPanel siblings are collapsed and counted at their collapsed height.
            ' Fill-docked controls count as an equal share of the parent height, and any other
            ' control counts at its current height. For example, in a 300-high parent with two
            ' sibling ElasticPanels of min 24 each, hh ends at 252.
            For i = Parent.Controls.Count - 1 To 0 Step -1
                If Parent.Controls(i) IsNot Me Then
                    If TypeOf Parent.Controls(i) Is ElasticPanel Then
                        el = DirectCast(Parent.Controls(i), ElasticPanel)
                        hh -= el.GetMinHeight()
                        el.Collapse(WithAnimation)
                    ElseIf Parent.Controls(i).Dock = DockStyle.Fill Then
                        ' The division yields a Double and the result is rounded back to Integer.
                        ' With a parent 300 high and 3 controls, 100 is subtracted.
                        hh -= Parent.Height / Parent.Controls.Count
                    Else
                        hh -= Parent.Controls(i).Height
                    End If
                End If
            Next
            mHeight = CInt(hh)
        Else
            ' Auto-sized: an empty panel gets its collapsed height plus 60. Otherwise it gets the
            ' larger of collapsed height plus 20 and the lowest child bottom plus 20. For example,
            ' min 24 and a child ending at 100 give 120.
            Dim nh As Integer
            nh = GetMinHeight() + 60
            If Me.Controls.Count > 0 Then
                Dim h As Integer
                h = GetMinHeight() + 20
                For i As Integer = 0 To Me.Controls.Count - 1
                    h = System.Math.Max(h, Me.Controls(i).Bounds.Bottom + 20)
                Next
                nh = h
            End If
            mHeight = nh
        End If

        ' Guards against a target no taller than the header, which would leave nothing to show. A
        ' 24 header then yields 72.
        If mHeight <= Me.MinimumSize.Height Then mHeight = Me.MinimumSize.Height * 3
        ' Step size rounded to Integer, for example 400 / 64 = 6.25 gives 6. Targets under 32
        ' round to 0, which the next line turns into 1 so the animation always advances.
        mInc = mHeight / ANIMATIONSTEP
        If mInc <= 0 Then mInc = 1
        If WithAnimation = True Then
            DoAnimation()
        Else
            Me.Height = mHeight
            RaiseEvent ExpandedChanged(Me, System.EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Moves Height from its current value toward the target by mInc per step with redraw
    ''' suspended. It finishes by snapping to the exact collapsed or expanded height and raises
    ''' ExpandedChanged on both the normal and the exception path.
    ''' </summary>
    Private Sub DoAnimation()
        Dim h As Integer
        Dim nh As Integer
        Dim MaxCount As Integer
        Try

            LookGraphic()

            ' Hard cap of 1800 steps so the loop ends even if the target is never crossed.
            MaxCount = 60 * 30
            Dim mhmin As Integer = Me.GetMinHeight

            nh = Me.Height + mInc
            ' Continues while a shrink is still above the collapsed height or a growth is still
            ' below mHeight. For example, from 24 toward 400 with mInc 6 it sets 30, 36, … 396 and
            ' stops at 402.
            Do While ((mInc < 0 AndAlso nh > mhmin) OrElse (mInc > 0 AndAlso nh < mHeight)) AndAlso MaxCount > 0
                Me.Height = nh
                nh += mInc
                MaxCount -= 1
            Loop

            ' The last computed step overshoots the target, so the final height is set exactly
            ' instead.
            If nh <= mhmin Then
                Me.Height = mhmin
            Else
                Me.Height = mHeight
            End If
            UnlookGraphics()

        Catch

            ' Redraw must be re-enabled even when resizing throws, or the panel would stay frozen.
            UnlookGraphics()
        End Try
        RaiseEvent ExpandedChanged(Me, System.EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Nested ElasticPanels are collapsed first, so they start collapsed when this panel is
    ''' expanded again. Only then is this panel set to GetMinHeight, which still leaves room for
    ''' each nested header.
    ''' </summary>
    Public Overloads Sub Collapse(ByVal withAnimation As Boolean)
        withAnimation = False
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
            If Me.Controls(i) IsNot Me AndAlso TypeOf Me.Controls(i) Is ElasticPanel Then
                DirectCast(Me.Controls(i), ElasticPanel).Collapse(withAnimation)
            End If
        Next
        If withAnimation = True Then
            ' Negative step proportional to the current height, for example -40 / 64 → -1. Small
            ' heights round to 0, which is replaced by -1.
            mInc = (-Me.Height) / ANIMATIONSTEP
            If mInc >= 0 Then
                mInc = -1
            End If
            DoAnimation()
        Else
            Me.Height = GetMinHeight()
            RaiseEvent ExpandedChanged(Me, System.EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Double buffering with all painting in WM_PAINT avoids flicker, and ResizeRedraw repaints the
    ''' header on every resize.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        On Error Resume Next
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        ' The top padding and the minimum height both equal HEADERSIZE; the header rectangle and
        ' GetMinHeight rely on that.
        Me.Padding = New Padding(0, HEADERSIZE, 0, 0)
        Me.MinimumSize = New Size(20, HEADERSIZE)

        Me.BackColor = Color.FromArgb(192, 192, 255)
        ' Makes the panel focusable and a tab stop, so OnKeyDown and the focus rectangle in
        ' PaintHeader can apply.
        SetStyle(ControlStyles.Selectable, True)
        Me.TabStop = True

        Me.Font = New Font("Tahoma", 10!, FontStyle.Bold)

    End Sub

    ''' <summary>
    ''' Paints only the header; the body area is left to the panel's background painting.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SetClip(e.ClipRectangle)
        PaintHeader(e.Graphics)
    End Sub
    ''' <summary>
    ''' Fills the header rectangle with a vertical gradient (angle 90, first colour at the top) and
    ''' writes Text into it using the alignment properties. A border line is added on top when
    ''' BorderOnTop is set, and a gray focus rectangle when focused.
    ''' </summary>
    Private Sub PaintHeader(ByVal g As Graphics)

        Dim brush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim brushtext As SolidBrush
        Dim rc As Rectangle
        Dim sf As StringFormat
        Dim pen As Pen

        ' Width and height are clamped to at least 1 because a LinearGradientBrush cannot be built
        ' on an empty rectangle.
        rc = New Rectangle(0, 0, Me.Width, Me.MinimumSize.Height)
        If rc.Width <= 0 Then
            rc.Width = 1
        End If
        If rc.Height <= 0 Then
            rc.Height = 1
        End If

        sf = New StringFormat
        ' Hovered or focused headers use the selected colour pair; the pressed state only changes
        ' the text colour.
        If mMouseHover = True OrElse Me.Focused Then
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(rc, TextSelectedBackcolor, TextSelectedBackcolor2, 90)
            pen = New Pen(TextSelectedBackcolor2)
        Else
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(rc, TextBackcolor, TextBackcolor2, 90)
            pen = New Pen(TextBackcolor2)
        End If
        If mMouseDown = True Then
            brushtext = New SolidBrush(TextForecolorMouseDown)
        Else
            brushtext = New SolidBrush(TextForecolor)
        End If
        sf.Alignment = TextAlignment
        sf.LineAlignment = TextLineAlignment
        g.FillRectangle(brush, rc)
        If BorderOnTop = True Then
            g.DrawLine(pen, 0, 0, Me.Width, 0)
        End If
        g.DrawString(Text, Font, brushtext, rc, sf)
        pen.Dispose()
        ' Inset by 2 pixels so the focus rectangle sits inside the header edges.
        If Me.Focused = True Then
            rc.Inflate(-2, -2)
            g.DrawRectangle(Pens.Gray, rc)
        End If
        brush.Dispose()
        brushtext.Dispose()
        sf.Dispose()
    End Sub
End Class

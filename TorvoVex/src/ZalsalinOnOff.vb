' Paints a two-state switch that shows the on and off labels side by side. The label for the
' current state is filled with the outer gradient and drawn in a colour chosen by press, hover or
' focus, while the other label is greyed. Clicking while enabled, or pressing Enter or Space,
' flips the Boolean and raises ValueChanged. The mouse, key and focus overrides only set the
' pressed and hover flags and call Invalidate. OnPaint reads those flags and the colour fields on
' every repaint, and every property setter also invalidates.
Imports System.ComponentModel

Public Class ZALSALINOnOff
    Inherits Control

    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Private mOnText As String = "On"
    Private mOffText As String = "Off"
    Private mValue As Boolean = False
    ''' <summary>
    ''' Set by a mouse button or by any key other than Enter, Space and the arrows. Cleared on
    ''' mouse-up or any key-up, and selects PressedForeColor in OnPaint.
    ''' </summary>
    Private mMouseKeyDown As Boolean
    ''' <summary>
    ''' True while the pointer is over the control. Together with focus it selects
    ''' HighlightForeColor.
    ''' </summary>
    Private mMouseEnter As Boolean

    ' These color definitions are modified by the properties
    Private mColor2 As Color = Color.FromArgb(255, 220, 222, 247)
    Private mColor1 As Color = Color.White
    Private mColor3 As Color = Color.FromArgb(255, 128, 128, 255)
    Private mColor4 As Color = Color.FromArgb(255, 192, 64, 0)
    Private mColor2b As Color = Color.FromArgb(255, 160, 162, 187)
    Private mColor1b As Color = Color.LightGray
    Private mBorderRectColor As Color = Color.LightGray
    Private mDisabledForeColor As Color = Color.LightGray

    Public Property value() As Boolean
        Get
            ' Assigning to the property name returns mValue.
            value = mValue
        End Get
        Set(ByVal Value As Boolean)
            ' The setter repaints and raises ValueChanged even when the same value is assigned
            ' again.
            mValue = Value
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    <DefaultValue("On")> _
    Public Property onText() As String
        Get
            Return mOnText
        End Get
        Set(ByVal Value As String)
            mOnText = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue("Off")> _
    Public Property offText() As String
        Get
            Return mOffText
        End Get
        Set(ByVal Value As String)
            mOffText = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Control bounds shrunk by Margin: 100x30 with a margin of 2 on every side gives (2,2,96,26).
    ''' Large margins can make it empty or negative, which OnPaint checks before drawing.
    ''' </summary>
    Private Function GetDrawRect() As Rectangle
        Dim rect As New Rectangle(0, 0, Width, Height)
        rect.X = rect.X + Margin.Left
        rect.Y = rect.Y + Margin.Top
        rect.Width = rect.Width - (Margin.Left + Margin.Right)
        rect.Height = rect.Height - (Margin.Top + Margin.Bottom)
        Return rect
    End Function

    <DefaultValue(GetType(Color), "220, 222, 247")> _
    Public Property bottomGradientColor() As Color
        Get
            Return mColor2
        End Get
        Set(ByVal Value As Color)
            mColor2 = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "White")> _
    Public Property topGradientColor() As Color
        Get
            Return mColor1
        End Get
        Set(ByVal Value As Color)
            mColor1 = Value
            Invalidate()
        End Set
    End Property
    <DefaultValue(GetType(Color), "160, 162, 187")> _
    Public Property topGradientColor2() As Color
        Get
            Return mColor2b
        End Get
        Set(ByVal Value As Color)
            mColor2b = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "LightGray")> _
    Public Property bottomGradientColor2() As Color
        Get
            Return mColor1b
        End Get
        Set(ByVal Value As Color)
            mColor1b = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "LightGray")> _
    Public Property borderRectColor() As Color
        Get
            Return mBorderRectColor
        End Get
        Set(ByVal Value As Color)
            mBorderRectColor = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "LightGray")> _
    Public Property disabledForeColor() As Color
        Get
            Return mDisabledForeColor
        End Get
        Set(ByVal Value As Color)
            mDisabledForeColor = Value
            Invalidate()
        End Set
    End Property
    <DefaultValue(GetType(Color), "128, 128, 255")> _
    Public Property PressedForeColor() As Color
        Get
            Return mColor3
        End Get
        Set(ByVal Value As Color)
            mColor3 = Value
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Color), "192, 64, 0")> _
    Public Property HighlightForeColor() As Color
        Get
            Return mColor4
        End Get
        Set(ByVal Value As Color)
            mColor4 = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SetClip(e.ClipRectangle)

        ' Draw the background
        e.Graphics.Clear(Me.BackColor)

        Dim rectOuter As Rectangle = GetDrawRect()

        ' Create the outer and inner rectangles we will use to draw
        If ((rectOuter.Width <= 0) OrElse (rectOuter.Height <= 0)) Then
            ' Returning here skips creating the gradient brushes, which cannot be built on an
            ' empty rectangle.
            Exit Sub
        End If

        ' Determine brushes based on state
        Dim drawcolor1, drawcolor2, drawcolor1b, drawcolor2b As Color
        drawcolor1 = mColor1
        drawcolor2 = mColor2
        drawcolor1b = mColor1b
        drawcolor2b = mColor2b
        ' Create the pens and brushes
        Dim pen As New Pen(mBorderRectColor)
        ' At angle 270 the gradient runs upward, so mColor1b sits at the bottom and mColor2b at
        ' the top. brush2 at 90 runs downward from mColor1 to mColor2. Both are sized to the outer
        ' rectangle, even where they fill the smaller inner or half rectangles.
        Dim brush1 As New System.Drawing.Drawing2D.LinearGradientBrush(rectOuter, drawcolor1b, drawcolor2b, 270)
        Dim brush2 As New System.Drawing.Drawing2D.LinearGradientBrush(rectOuter, drawcolor1, drawcolor2, 90)

        ' Paint everything
        e.Graphics.FillRectangle(brush2, rectOuter)
        ' Inner area sits 4 px inside the outer one on every side: outer (0,0,100,30) becomes
        ' (4,4,92,22). painRect keeps this for the border and the focus outline.
        rectOuter.Inflate(-4, -4)

        Dim painRect As Rectangle = rectOuter
        e.Graphics.FillRectangle(brush1, rectOuter)
        'Draw text on check
        Dim fmt As New StringFormat
        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center
        Dim foreBrush As SolidBrush
        ' Pressed wins over hover or focus. Otherwise the text uses ForeColor, which the
        ' constructor sets to Blue.
        If (mMouseKeyDown) Then
            foreBrush = New SolidBrush(PressedForeColor)
        ElseIf (mMouseEnter OrElse Me.Focused) Then
            foreBrush = New SolidBrush(HighlightForeColor)
        Else
            foreBrush = New SolidBrush(MyBase.ForeColor)
        End If

        Dim disabledForeBrush As New SolidBrush(mDisabledForeColor)
        ' Halves the width so rectOuter covers one side. Integer times Single is converted back
        ' with rounding: 92 gives 46, and 93 gives 46.5, which rounds to 46.
        rectOuter.Width = rectOuter.Width * 0.5F

        'disegna la parte sinistra
        Dim textToDraw As String

        Dim firstRect As Rectangle = rectOuter

        ' When on, firstRect (left half) shows the off label greyed and rectOuter moves to the
        ' right half for the on label. When off, the roles swap. With inner (4,4,46,22), the
        ' halves start at X 4 and X 50. The literal 4 lines up with the inner edge when Margin is
        ' zero. The chosen half is then filled with brush2 before its text is drawn.
        If (mValue) Then
            firstRect.X = 4
            rectOuter.X = rectOuter.Width + rectOuter.X
            textToDraw = mOnText
            'disegna il testo sinistro
            e.Graphics.DrawString(mOffText, Font, disabledForeBrush, firstRect, fmt)
        Else
            ' Right half: 46 + 4 = 50 in the example above.
            firstRect.X = firstRect.Width + firstRect.X
            rectOuter.X = 4
            textToDraw = mOffText
            'disegna il testo destro
            e.Graphics.DrawString(mOnText, Font, disabledForeBrush, firstRect, fmt)
        End If
        'evidenzia il testo selezionato
        e.Graphics.FillRectangle(brush2, rectOuter)

        disabledForeBrush.Dispose()

        ' The state label is drawn over the brush2 fill using the press, hover or focus colour
        ' picked earlier.
        e.Graphics.DrawString(textToDraw, Font, foreBrush, rectOuter, fmt)
        e.Graphics.DrawRectangle(pen, painRect)

        'Draw the focus rectangle if needed
        If (Me.Focused) Then
            ' painRect is inflated by 2, so the dotted outline sits 2 px inside the outer edge
            ' when Margin is zero.
            Dim dashPen As New Pen(Brushes.Blue, 1.0F)
            dashPen.DashStyle = Drawing2D.DashStyle.Dot
            painRect.Inflate(2, 2)
            e.Graphics.DrawRectangle(dashPen, painRect)
            dashPen.Dispose()
        End If

        brush1.Dispose()
        brush2.Dispose()
        foreBrush.Dispose()
        pen.Dispose()
        fmt.Dispose()

    End Sub

    ''' <summary>
    ''' Enter and Space toggle through the value property, so they repaint and raise ValueChanged.
    ''' Arrow keys fall through with no effect, and any other key shows the pressed colour until
    ''' key-up.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        Select Case (kevent.KeyCode)
            Case Keys.Enter, Keys.Space
                value = Not value
            Case Keys.Down, Keys.Right, Keys.Up, Keys.Left
                'do nothing, we take these keys.
            Case Else
                mMouseKeyDown = True
                Invalidate()
        End Select

        MyBase.OnKeyDown(kevent)
    End Sub

    ''' <summary>
    ''' Any key-up clears the pressed flag, including keys that never set it.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        mMouseKeyDown = False
        MyBase.OnKeyUp(kevent)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Repaints on focus gain so the highlight colour and dotted outline appear. OnLeave removes
    ''' them the same way.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        Invalidate()
    End Sub
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        mMouseEnter = True
        MyBase.OnMouseEnter(e)
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        mMouseEnter = False
        MyBase.OnMouseLeave(e)
        Invalidate()
    End Sub

    ''' <summary>
    ''' The pressed look lasts from mouse-down to mouse-up. The value itself only changes in
    ''' OnClick.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        mMouseKeyDown = True
        MyBase.OnMouseDown(mevent)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        mMouseKeyDown = False
        MyBase.OnMouseUp(mevent)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Flips mValue directly, then repaints and raises ValueChanged before the base OnClick. Click
    ''' handlers therefore already see the new value. A disabled control ignores the toggle.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        If (Enabled) Then
            mValue = Not mValue
            Invalidate()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
        MyBase.OnClick(e)
    End Sub

    Public Sub New()
        ForeColor = Color.Blue
        Font = New Font("Tahoma", 10)
        ' TabStop lets the control take focus by Tab, which the Enter and Space toggle needs.
        TabStop = True
        Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)

        ' This is simply to improve performance
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' All painting happens in WM_PAINT into a buffer, so there is no separate background
        ' erase. OnPaint clears the background itself.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
End Class

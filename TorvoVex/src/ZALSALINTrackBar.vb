' A custom-drawn horizontal slider that shows Value as a gradient bar filling the part of the
' width proportional to where Value lies between Minimum and Maximum. The Value setter clamps its
' input and raises ValueChanged only on a real change. The Minimum and Maximum setters reject a
' bound that would cross the other and pull Value inside the new range. Left and Right keys step
' Value by IncStep, and a mouse click or a drag maps the X position onto the range. Every input
' route goes through the clamping setter.
Imports System.Drawing.Drawing2D
Public Class ZALSALINTrackBar
    Inherits System.Windows.Forms.UserControl

    Private mMaximum As Integer
    Private mMinimum As Integer
    Private mValue As Integer
    Private mIncStep As Integer
    Private mBorder As Boolean
    Private mStartColor As Color
    Private mEndColor As Color
    Private mBackColor As Color
    Private mLineColor As Color

    ''' <summary>
    ''' Also raised when a change of Minimum or Maximum pulls Value into the new range.
    ''' </summary>
    Public Shadows Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' These defaults match the DefaultValue attributes on Maximum, Minimum, Value and IncStep.
    ''' </summary>
    Public Sub New()
        mMaximum = 100
        mMinimum = 0
        mValue = 50
        mIncStep = 1
        mBorder = False
        mStartColor = Color.FromArgb(255, 96, 96, 255)
        mEndColor = Color.FromArgb(255, 96, 96, 255)
        mBackColor = Color.FromArgb(255, 192, 192, 255)
        mLineColor = Color.FromArgb(255, 160, 160, 255)

        ' Attiva i flag di stilw utilizzati per ridurre il tremolio.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)

        TabStop = True
    End Sub

    Public Property Border() As Boolean
        Get
            Return mBorder
        End Get
        Set(ByVal value As Boolean)
            mBorder = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Keeps its own copy, which OnPaint uses, and also passes it to the base control so both
    ''' agree.
    ''' </summary>
    Public Overloads Overrides Property BackColor() As Color
        Get
            Return mBackColor
        End Get
        Set(ByVal value As Color)
            mBackColor = value
            MyBase.BackColor = mBackColor
            Invalidate()
        End Set
    End Property

    Public Property StartColor() As Color
        Get
            Return mStartColor
        End Get
        Set(ByVal value As Color)
            mStartColor = value
            Invalidate()
        End Set
    End Property

    Public Property EndColor() As Color
        Get
            Return mEndColor
        End Get
        Set(ByVal value As Color)
            mEndColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Not validated: 0 makes the arrow keys do nothing, and a negative step reverses their
    ''' direction.
    ''' </summary>
    <System.ComponentModel.DefaultValue(1)> _
    Public Property IncStep() As Integer
        Get
            Return mIncStep
        End Get
        Set(ByVal value As Integer)
            mIncStep = value
        End Set
    End Property

    Public Property LineColor() As Color
        Get
            Return mLineColor
        End Get
        Set(ByVal value As Color)
            mLineColor = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(100)> _
    Public Property Maximum() As Integer
        Get
            Return mMaximum
        End Get
        Set(ByVal value As Integer)
            ' A Maximum below Minimum is silently ignored. For example, with Minimum 0, setting -5
            ' leaves Maximum unchanged.
            If (value >= mMinimum) Then
                mMaximum = value
                ' For example, with Value 80, setting Maximum to 60 makes Value 60 and raises
                ' ValueChanged.
                If (mValue > mMaximum) Then
                    mValue = mMaximum
                    RaiseEvent ValueChanged(Me, EventArgs.Empty)
                End If
                Invalidate()
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0)> _
    Public Property Minimum() As Integer
        Get
            Return mMinimum
        End Get
        Set(ByVal value As Integer)
            If (value <= mMaximum) Then
                mMinimum = value
                If (mValue < mMinimum) Then
                    mValue = mMinimum
                    RaiseEvent ValueChanged(Me, EventArgs.Empty)
                End If
                Invalidate()
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(50)> _
    Public Property Value() As Integer
        Get
            Return mValue
        End Get
        Set(ByVal value As Integer)
            ' Clamps to the range. For example, with range 0–100, setting 150 stores 100, and if
            ' Value was already 100, no event is raised.
            If (value < mMinimum) Then
                value = mMinimum
            End If
            If (value > mMaximum) Then
                value = mMaximum
            End If
            If (mValue <> value) Then
                mValue = value
                ' Refresh repaints at once, so the bar is up to date before ValueChanged handlers
                ' run.
                Refresh()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case (keyData)
            ' Returning True keeps Left and Right from moving focus. The value changes in
            ' OnKeyDown, as IsInputKey may be asked more than once for one key press.
            Case Keys.Left, Keys.Right : Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Through the clamping setter.
        Select Case (e.KeyData)
            Case Keys.Left : Value -= mIncStep
            Case Keys.Right : Value += mIncStep
        End Select
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        If (Width > 0) Then
            ' Maps X onto the range. For example, with Width 200, X 50, Minimum 0 and Maximum 100,
            ' p is 0.25 and Value becomes 25. X outside the control gives out-of-range numbers,
            ' which the Value setter clamps.
            Dim p As Single = CSng(e.X / Width)
            Dim appo As Integer = mMaximum - mMinimum
            p = p * (mMaximum - mMinimum) + mMinimum
            Value = CInt(p)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If (Width > 0) Then
            ' Only a drag with a button held changes Value; plain hover does not.
            If (e.Button <> Windows.Forms.MouseButtons.None) Then
                Dim p As Single = CSng(e.X / Width)
                Dim appo As Integer = mMaximum - mMinimum
                p = p * (mMaximum - mMinimum) + mMinimum
                Value = CInt(p)
            End If
        End If
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Disegna lo sfondo.
        Dim r As Rectangle = New Rectangle(0, 0, Width - 1, Height - 1)
        e.Graphics.Clear(mBackColor)

        ' Disegna la linea che scorre sulla trackbar.
        Dim b As SolidBrush = New SolidBrush(mLineColor)
        ' A 6-pixel strip along the bottom edge, under the filled part.
        e.Graphics.FillRectangle(b, r.X, r.Bottom - 6, r.Width, 6)
        b.Dispose()

        ' Riduzione dell'area da disegnare.
        Dim saveClipBounds As RectangleF = e.Graphics.ClipBounds

        ' Disegna il corpo della trackbar.
        Dim lgb As LinearGradientBrush = New LinearGradientBrush(r, mStartColor, mEndColor, 0.0F)
        ' Fraction of the range covered. For example, Value 50 in 0–100 gives 0.5, and with
        ' r.Width 199 the filled width is CInt(99.5) = 100. Equal bounds give 0, which avoids a
        ' division by zero.
        Dim p As Single = mValue - mMinimum
        If (mMaximum - mMinimum > 0) Then
            p /= (mMaximum - mMinimum)
        Else
            p = 0
        End If
        ' Riduzione dell'area da occupare nel rettangolo limite.
        Dim appRect As Rectangle = r
        appRect.Width = CInt(CSng(appRect.Width * p))

        ' The gradient spans the whole of r and is clipped to the filled part, so a given pixel's
        ' color does not change as Value moves.
        e.Graphics.SetClip(appRect)
        ' Cancella l'intera area.
        e.Graphics.FillRectangle(lgb, r)

        ' Ripristina il disegno.
        lgb.Dispose()
        ' The clip is restored so the border and focus rectangle can draw over the whole control.
        e.Graphics.SetClip(saveClipBounds)

        ' Disegna il bordo.
        If (mBorder) Then e.Graphics.DrawRectangle(Pens.DarkGray, r)

        ' Disegna un rettangolo con una linea tratteggiata per emulare il comportamento del focus.
        If (Focused) Then
            Dim p2 As Pen = New Pen(Brushes.Black, 0)
            p2.DashStyle = Drawing2D.DashStyle.Dot
            ' The focus rectangle is drawn 3 pixels inside the outline.
            r.Inflate(-3, -3)
            e.Graphics.DrawRectangle(p2, r)
            p2.Dispose()
        End If

    End Sub

End Class

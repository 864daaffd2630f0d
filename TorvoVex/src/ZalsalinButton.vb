' A WinForms button that paints itself with a vertical two-colour gradient, optional rounded
' corners and three looks: pressed, hovered or focused, and normal. The mouse and key overrides
' only set two flags, mMouseKeyDown and mMouseEnter, and OnPaint reads them together with Focused
' and Enabled to choose the look. GetDrawRect insets the client area by Margin, and every fill,
' outline and text box is drawn within that rectangle. TradControl swaps Text and the ToolTipItem
' tooltip for the strings returned by TradEngine.rTrad under the two id properties, and
' TradWorking is True while it runs. CaptureArrows lets arrow keys and Tab reach the control as
' input keys.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class ZalsalinButton
    Inherits Button
    Implements IZalsalinControl

    ''' <summary>
    ''' Set by a mouse press or by any key press other than the four arrows, and cleared by any
    ''' key-up or mouse-up; while True, OnPaint draws the pressed look.
    ''' </summary>
    Private mMouseKeyDown As Boolean
    ''' <summary>
    ''' True while the pointer is over the control; this flag or focus selects the highlighted look
    ''' in OnPaint when the button is not pressed.
    ''' </summary>
    Private mMouseEnter As Boolean
    Private _CaptureArrows As Boolean = False

    ''' <summary>
    ''' Ids handed to TradEngine.rTrad for the text and the tooltip; both default to 0.
    ''' </summary>
    Private mTradIdText As Integer = 0
    Private mTradIdTooltip As Integer = 0

    ' mTradWorking ora è boolean. Prima era byte. 1-true, 0-false
    Private mTradWorking As Boolean = False

    ''' <summary>
    ''' When True, IsInputKey reports arrows and Tab as input keys, so they arrive at OnKeyDown
    ''' instead of moving focus.
    ''' </summary>
    Public Property CaptureArrows As Boolean
        Get
            Return Me._CaptureArrows
        End Get
        Set(value As Boolean)
            Me._CaptureArrows = value
        End Set
    End Property

    ''' <summary>
    ''' Effettua la traduzione del controllo
    ''' </summary>
    ''' <param name="te">La traduzione effettuabile per il controllo, fornita tramite TradEngine</param>
    ''' <returns>True in caso di successo, False in caso non sia avvenuta la traduzione</returns>
    Public Function TradControl(te As TradEngine) As Boolean Implements IZalsalinControl.TradControl
        ' Raised before Text is changed, so code reacting to that change can check TradWorking; it
        ' is lowered again on both the success and the failure path.
        Me.mTradWorking = True
        Try
            Dim Value As String = te.rTrad(Me.TradIdText, TradEngine.TradTypes.HA, Me.Text)
            ' Text is assigned only when the translation differs, so an unchanged string causes no
            ' extra text change.
            If Not Value.Equals(Me.Text) Then
                Me.Text = Value
            End If

            ' The current tooltip is passed to rTrad and then compared with its result, so
            ' SetToolTip runs only on a real change.
            Dim oldTX As String = Me.ToolTipItem.GetToolTip(Me)
            Value = te.rTrad(Me.TradIdToolTip, TradEngine.TradTypes.HB, oldTX)
            If oldTX <> Value Then
                Me.ToolTipItem.SetToolTip(Me, Value)
            End If

            Me.mTradWorking = False
            Return True
        Catch ex As Exception
            ' Any exception is swallowed and reported as False. If the tooltip step throws, Text
            ' may already hold the new string.
            Me.mTradWorking = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Category and Description group these properties under one heading in the designer property
    ''' grid.
    ''' </summary>
    <Category("Traduzioni")>
    <Description("Rappresenta l'id per la traduzione della proprietà text")>
    Public Property TradIdText() As Integer Implements IZalsalinControl.TradIdText
        Get
            Return Me.mTradIdText
        End Get
        Set(value As Integer)
            Me.mTradIdText = value
        End Set
    End Property

    <Category("Traduzioni")>
    <Description("Rappresenta l'id per la traduzione della proprietà tooltip")>
    Public Property TradIdToolTip() As Integer Implements IZalsalinControl.TradIdToolTip
        Get
            Return Me.mTradIdTooltip
        End Get
        Set(value As Integer)
            Me.mTradIdTooltip = value
        End Set
    End Property

    <Category("Traduzioni")>
    <Description("A True se sta traducendo il controllo")>
    Public ReadOnly Property TradWorking() As Boolean Implements IZalsalinControl.TradWorking
        Get
            Return Me.mTradWorking
        End Get
    End Property

#Region "Constructors and Initialization"
    ''' <summary>
    ''' Defaults: blue text, 10 pt Tahoma, and the control takes part in Tab navigation.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.ForeColor = Color.Blue
        Me.Font = New Font("Tahoma", 10)
        Me.TabStop = True
    End Sub
#End Region


    'The message handler that sets fields if the mouse or keyboard button is pressed.
    Protected Overrides Sub OnKeyDown(ByVal kevent As KeyEventArgs)

        Select Case kevent.KeyCode

            ' Arrow keys leave the pressed flag alone, so arrow navigation with CaptureArrows on
            ' never shows the pressed look. Every other key, Space and Enter included, does.
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down

            Case Else

                mMouseKeyDown = True

        End Select

        MyBase.OnKeyDown(kevent)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal kevent As KeyEventArgs)

        ' Cleared on any key-up, including an arrow key's, so releasing any key ends the pressed
        ' look.
        mMouseKeyDown = False
        MyBase.OnKeyUp(kevent)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        mMouseEnter = True
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        mMouseEnter = False
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        mMouseKeyDown = True
        MyBase.OnMouseDown(mevent)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        mMouseKeyDown = False
        MyBase.OnMouseUp(mevent)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)

        MyBase.OnPaintBackground(pevent)

    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' The base decision wins. The five keys are added only when the base says no and
        ' CaptureArrows is on.
        Dim retVal As Boolean = MyBase.IsInputKey(keyData)

        If Not retVal AndAlso Me.CaptureArrows Then
            Select Case keyData

                ' keyData carries modifier bits. Shift+Tab is Keys.Tab Or Keys.Shift, matches no
                ' case, and still moves focus.
                Case Keys.Down, Keys.Up, Keys.Left, Keys.Right, Keys.Tab
                    Return True

                Case Else
                    retVal = False

            End Select
        End If
        Return retVal
    End Function

    ' paint thru routine to fill rectangle
    Private Function GetRoundedPath(ByVal rect As Rectangle, ByVal radius As Integer) As GraphicsPath
        ' The caller owns the returned path and disposes it after filling.
        Return RoundedRectangle.Create(rect, radius)
    End Function

    Dim mRadius As Integer = 0

    <DefaultValue(0)>
    Public Property radius() As Integer
        Get
            Return mRadius
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are ignored and the old radius stays. Zero selects square-corner
            ' drawing, because OnPaint tests rad < 1. Refresh repaints at once, whereas the colour
            ' setters only Invalidate.
            If Value >= 0 Then
                mRadius = Value
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each DefaultValue repeats its field initializer, so the designer treats an untouched colour
    ''' as default and does not serialize it.
    ''' </summary>
    Dim mColor2 As Color = Color.FromArgb(255, 220, 222, 247)
    <DefaultValue(GetType(Color), "220, 222, 247")>
    Public Property BottomGradientColor() As Color
        Get
            Return mColor2
        End Get
        Set(ByVal Value As Color)
            mColor2 = Value
            Invalidate()
        End Set
    End Property

    Dim mColor1 As Color = Color.White
    <DefaultValue(GetType(Color), "White")>
    Public Property TopGradientColor() As Color
        Get
            Return mColor1
        End Get
        Set(ByVal Value As Color)
            mColor1 = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Fills the outer ring behind the inner gradient in the pressed look.
    ''' </summary>
    Dim mColor3 As Color = Color.FromArgb(255, 128, 128, 255)
    <DefaultValue(GetType(Color), "128, 128, 255")>
    Public Property PressedSelBorderColor() As Color
        Get
            Return mColor3
        End Get
        Set(ByVal Value As Color)
            mColor3 = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Text colour for the highlighted look, held in the brush named disabledText; that look
    ''' ignores Enabled and disableForeColor.
    ''' </summary>
    Dim mColor4 As Color = Color.FromArgb(255, 192, 64, 0)
    <DefaultValue(GetType(Color), "192, 64, 0")>
    Public Property HighlightForeColor() As Color
        Get
            Return mColor4
        End Get
        Set(ByVal Value As Color)
            mColor4 = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Colour of the 2-pixel pen that outlines the right and bottom edges in the highlighted look.
    ''' </summary>
    Dim mColor5 As Color = Color.FromArgb(255, 255, 147, 39)
    <DefaultValue(GetType(Color), "255, 147, 39")>
    Public Property SelBorderColor() As Color
        Get
            Return mColor5
        End Get
        Set(ByVal Value As Color)
            mColor5 = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Text colour when Enabled is False, used by the pressed and normal looks only.
    ''' </summary>
    Dim mdisableForeColor As Color = Color.Gray
    <DefaultValue(GetType(Color), "Gray")>
    Public Property disableForeColor() As Color
        Get
            Return mdisableForeColor
        End Get
        Set(ByVal Value As Color)
            mdisableForeColor = Value
            Invalidate()
        End Set
    End Property


    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)

        ' A zero-sized control is skipped entirely, before any clearing or brush creation.
        If Me.Height <= 0 OrElse Me.Width <= 0 Then
            Exit Sub 'div by 0 event
        End If

        pevent.Graphics.SetClip(pevent.ClipRectangle)
        ' Clearing with BackColor first makes the corners left outside a rounded path show the
        ' background.
        pevent.Graphics.Clear(Me.BackColor)

        Dim rect As Rectangle = Me.GetDrawRect

        ' Both sides must be 4 or less to skip. A 10x10 control with Margin 3 on every side gives
        ' 4x4 and draws nothing, while a 4x40 strip is still painted.
        If rect.Width <= 4 AndAlso rect.Height <= 4 Then
            Exit Sub
        End If

        Dim pressedText As SolidBrush
        Dim disabledText As SolidBrush
        Dim fillBrush As LinearGradientBrush
        Dim tmpPath As GraphicsPath

        Dim colorTop As Color = mColor1
        Dim colorBottom As Color = mColor2

        Dim CenterSF As StringFormat = New StringFormat()

        ' Maps TextAlign onto the StringFormat: Alignment is horizontal and LineAlignment
        ' vertical, so MiddleRight becomes Far and Center.
        Select Case Me.TextAlign
            Case System.Drawing.ContentAlignment.TopLeft
                CenterSF.Alignment = StringAlignment.Near
                CenterSF.LineAlignment = StringAlignment.Near
            Case System.Drawing.ContentAlignment.TopCenter
                CenterSF.Alignment = StringAlignment.Center
                CenterSF.LineAlignment = StringAlignment.Near
            Case System.Drawing.ContentAlignment.TopRight
                CenterSF.Alignment = StringAlignment.Far
                CenterSF.LineAlignment = StringAlignment.Near
            Case System.Drawing.ContentAlignment.MiddleLeft
                CenterSF.Alignment = StringAlignment.Near
                CenterSF.LineAlignment = StringAlignment.Center
            Case System.Drawing.ContentAlignment.MiddleCenter
                CenterSF.Alignment = StringAlignment.Center
                CenterSF.LineAlignment = StringAlignment.Center
            Case System.Drawing.ContentAlignment.MiddleRight
                CenterSF.Alignment = StringAlignment.Far
                CenterSF.LineAlignment = StringAlignment.Center
            Case System.Drawing.ContentAlignment.BottomLeft
                CenterSF.Alignment = StringAlignment.Near
                CenterSF.LineAlignment = StringAlignment.Far
            Case System.Drawing.ContentAlignment.BottomCenter
                CenterSF.Alignment = StringAlignment.Center
                CenterSF.LineAlignment = StringAlignment.Far
            Case System.Drawing.ContentAlignment.BottomRight
                CenterSF.Alignment = StringAlignment.Far
                CenterSF.LineAlignment = StringAlignment.Far
        End Select

        Dim rad As Integer = radius

        ' Priority is pressed, then hovered or focused, then normal.
        If mMouseKeyDown Then
            If Me.Enabled Then
                pressedText = New SolidBrush(Me.ForeColor)
            Else
                pressedText = New SolidBrush(disableForeColor)
            End If
            ' Growing by one and then inflating by -2 leaves a ring 2 px wide at left and top and
            ' 1 px at right and bottom. Rect 0,0,100,30 becomes 2,2,97,27, so the inner area ends
            ' at 99,29.
            Dim innerRect As Rectangle = New Rectangle(rect.X, rect.Y, rect.Width + 1, rect.Height + 1)
            innerRect.Inflate(-2, -2)
            If rect.Width > 0 AndAlso rect.Height > 0 Then
                ' 270 degrees runs the gradient opposite to the 90 used by the other looks, so the
                ' top and bottom colours swap ends while pressed.
                fillBrush = New LinearGradientBrush(rect, colorTop, colorBottom, 270.0F)

                Dim outlinePen As New SolidBrush(mColor3)
                If rad < 1 Then
                    ' The outline colour fills the whole rect, and the gradient then covers the
                    ' inner rect, leaving the ring visible.
                    pevent.Graphics.FillRectangle(outlinePen, rect)
                    pevent.Graphics.FillRectangle(fillBrush, innerRect)
                Else
                    ' Each path is disposed before the next one is built, so each rounded fill
                    ' gets a fresh path.
                    tmpPath = Me.GetRoundedPath(rect, rad)
                    pevent.Graphics.FillPath(outlinePen, tmpPath)
                    tmpPath.Dispose()
                    tmpPath = Me.GetRoundedPath(innerRect, rad)
                    pevent.Graphics.FillPath(fillBrush, tmpPath)
                    tmpPath.Dispose()
                End If

                outlinePen.Dispose()
                ' Text is drawn last so the fills cannot cover it.
                pevent.Graphics.DrawString(Me.Text, Me.Font, pressedText, rect, CenterSF)
                fillBrush.Dispose()
            End If
            pressedText.Dispose()
        ElseIf mMouseEnter OrElse Focused Then
            disabledText = New SolidBrush(mColor4)
            If rect.Width > 0 AndAlso rect.Height > 0 Then
                Dim fillBrush2 As LinearGradientBrush
                fillBrush2 = New LinearGradientBrush(rect, colorTop, colorBottom, 90.0F)

                Dim outlinePen As Pen
                outlinePen = New Pen(mColor5, 2)

                If rad < 1 Then
                    pevent.Graphics.FillRectangle(fillBrush2, rect)
                    pevent.Graphics.DrawString(Me.Text, Me.Font, disabledText, rect, CenterSF)

                    ' With rad 0 the offsets collapse onto the corners. For rect 0,0,100,30 the
                    ' lines run (100,0)-(100,31) and (101,30)-(0,30), drawing only the right and
                    ' bottom edges.
                    Dim right As Integer = rect.X + rect.Width
                    Dim bottom As Integer = rect.Y + rect.Height
                    Dim right2 As Integer = right - rad
                    Dim bottom2 As Integer = bottom - rad
                    Dim x As Integer = rect.X + rad
                    Dim y As Integer = rect.Y + rad
                    Dim diameter As Integer = rad * 2
                    Dim x2 As Integer = right - diameter
                    Dim y2 As Integer = bottom - diameter

                    pevent.Graphics.DrawLine(outlinePen, right, y, right, bottom2 + 1)
                    pevent.Graphics.DrawLine(outlinePen, right2 + 1, bottom, x, bottom)
                Else
                    tmpPath = Me.GetRoundedPath(rect, rad)
                    pevent.Graphics.FillPath(fillBrush2, tmpPath)
                    pevent.Graphics.DrawString(Me.Text, Me.Font, disabledText, rect, CenterSF)
                    tmpPath.Dispose()
                    ' The rect is moved up-left by one pixel before the edge positions are
                    ' computed. With rad 5 and rect 0,0,100,30 this gives right 99 and bottom 29,
                    ' a right edge from (99,4) to (99,25), a 10x10 arc box at 89,19, and a bottom
                    ' edge from (95,29) to (4,29).
                    rect.X = rect.X - 1
                    rect.Y = rect.Y - 1

                    Dim right As Integer = rect.X + rect.Width
                    Dim bottom As Integer = rect.Y + rect.Height
                    Dim right2 As Integer = right - rad
                    Dim bottom2 As Integer = bottom - rad
                    Dim x As Integer = rect.X + rad
                    Dim y As Integer = rect.Y + rad
                    Dim diameter As Integer = rad * 2
                    Dim x2 As Integer = right - diameter
                    Dim y2 As Integer = bottom - diameter

                    pevent.Graphics.DrawLine(outlinePen, right, y, right, bottom2 + 1)
                    ' Sweeps 0 to 90 degrees, the bottom-right quarter, joining the right edge to
                    ' the bottom edge.
                    pevent.Graphics.DrawArc(outlinePen, x2, y2, diameter, diameter, 0, 90)
                    pevent.Graphics.DrawLine(outlinePen, right2 + 1, bottom, x, bottom)
                    tmpPath.Dispose()
                End If

                outlinePen.Dispose()
                fillBrush2.Dispose()
            End If
            disabledText.Dispose()
        Else
            If Me.Enabled Then
                pressedText = New SolidBrush(Me.ForeColor)
            Else
                pressedText = New SolidBrush(disableForeColor)
            End If
            ' Each branch checks for a non-empty rect. When the margins use up the whole
            ' size, neither text nor fill is drawn.
            If rect.Width > 0 AndAlso rect.Height > 0 Then
                ' The normal look uses the same 90-degree gradient as the highlighted look, with
                ' TopGradientColor at the top.
                fillBrush = New LinearGradientBrush(rect, colorTop, colorBottom, 90.0F)

                If rad < 1 Then
                    pevent.Graphics.FillRectangle(fillBrush, rect)
                    pevent.Graphics.DrawString(Me.Text, Me.Font, pressedText, rect, CenterSF)
                Else
                    tmpPath = Me.GetRoundedPath(rect, rad)
                    pevent.Graphics.FillPath(fillBrush, tmpPath)
                    pevent.Graphics.DrawString(Me.Text, Me.Font, pressedText, rect, CenterSF)
                    tmpPath.Dispose()
                End If

                fillBrush.Dispose()
            End If
            pressedText.Dispose()
        End If

        If Not (Me.Image Is Nothing) Then
            ' The image starts 2 px in and vertically centred between the margins. The MiddleLeft
            ' case keeps these defaults.
            Dim imX As Integer = 2
            Dim imY As Integer
            Dim hDiff As Integer = Me.Height - Me.Image.Height - Me.Margin.Top - Me.Margin.Bottom
            ' The / operator divides as Double, and assigning to Integer rounds half to even, so a
            ' difference of 15 gives 8. Height 40, image 16 and margins 3 give hDiff 18 and imY 9.
            imY = hDiff / 2
            pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            Select Case Me.ImageAlign
                Case System.Drawing.ContentAlignment.TopLeft
                    imY = 2
                Case System.Drawing.ContentAlignment.TopCenter
                    imY = 2
                    Dim wDiff As Integer = Me.Width - Me.Image.Width - Me.Margin.Right - Me.Margin.Left
                    imX = wDiff / 2
                Case System.Drawing.ContentAlignment.TopRight
                    imY = 2
                    ' Margin.Left is subtracted here and added back when drawing. A right-aligned
                    ' image therefore ends 2 px inside the right margin: x = Width - image width -
                    ' Margin.Right - 2.
                    Dim wDiff As Integer = Me.Width - Me.Image.Width - Me.Margin.Right
                    imX = wDiff - Me.Margin.Left - 2
                Case System.Drawing.ContentAlignment.MiddleLeft
                    'skip do nothing
                Case System.Drawing.ContentAlignment.MiddleCenter
                    Dim wDiff As Integer = Me.Width - Me.Image.Width - Me.Margin.Right
                    imX = (wDiff - Me.Margin.Left) / 2
                Case System.Drawing.ContentAlignment.MiddleRight
                    Dim wDiff As Integer = Me.Width - Me.Image.Width - Me.Margin.Right
                    imX = wDiff - Me.Margin.Left - 2
                Case System.Drawing.ContentAlignment.BottomLeft
                    ' Likewise the bottom cases place the image's lower edge 2 px above the bottom
                    ' margin.
                    Dim hDiff2 As Integer = Me.Height - Me.Image.Height - Me.Margin.Top
                    imY = hDiff2 - Me.Margin.Bottom - 2
                Case System.Drawing.ContentAlignment.BottomCenter
                    Dim hDiff2 As Integer = Me.Height - Me.Image.Height - Me.Margin.Top
                    imY = hDiff2 - Me.Margin.Bottom - 2
                    Dim wDiff As Integer = Me.Width - Me.Image.Width - Me.Margin.Right
                    imX = (wDiff - Me.Margin.Left) / 2
                Case System.Drawing.ContentAlignment.BottomRight
                    Dim hDiff2 As Integer = Me.Height - Me.Image.Height - Me.Margin.Top
                    imY = hDiff2 - Me.Margin.Bottom - 2
                    Dim wDiff As Integer = Me.Width - Me.Image.Width - Me.Margin.Right
                    imX = wDiff - Me.Margin.Left - 2
            End Select

            ' Offsets are relative to the margin box, so Margin.Left and Margin.Top are added
            ' here. Passing the pixel size keeps GDI+ from rescaling the image by its stored
            ' resolution.
            pevent.Graphics.DrawImage(Me.Image, imX + Me.Margin.Left, imY + Me.Margin.Top, Me.Image.Width, Me.Image.Height)
        End If

        CenterSF.Dispose()

    End Sub

    Private Function GetDrawRect() As Rectangle
        ' Margin shrinks the drawing area. Width 100 with left and right margins of 3 gives X 3
        ' and Width 94. Margins larger than the control give a negative size, which the size
        ' checks in OnPaint skip.
        Dim drawRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
        drawRect.X = drawRect.X + Me.Margin.Left
        drawRect.Y = drawRect.Y + Me.Margin.Top
        drawRect.Width = drawRect.Width - Me.Margin.Left - Me.Margin.Right
        drawRect.Height = drawRect.Height - Me.Margin.Top - Me.Margin.Bottom
        Return drawRect
    End Function

End Class

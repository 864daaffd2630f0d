' Tab control that paints its own tab strip in several styles and translates tab captions through
' a TradEngine. OnPaint picks a painter from TabDrawMode: DrawControlRoundGlass or DrawControlFlat
' clear the strip and call DrawTabRoundGlass or DrawTabFlat for each tab in the clip, and those
' use the colour properties, CreateGlassGradientBrush and HighlightTab, while Normal leaves
' painting to the base control. The background and tab colours feed two cached mid-tone colours,
' so CreateGlassGradientColors must run again whenever any of them changes. FindUpDown locates the
' native up-down child shown when single-line tabs overflow and subclasses it so its repaints also
' invalidate the strip. Mouse moves and leaves force immediate repaints so the hover highlight
' follows the pointer.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
''' <summary>
''' Rappresenta un TabControl di ZALSALIN
''' </summary>
<ToolboxBitmap(GetType(TabControl))> _
Public Class ZALSALINTabControl
    Inherits TabControl
    Implements IZalsalinControl

    Private Const TAB_MARGIN As Integer = 5

    ''' <summary>
    ''' Translation id passed to TradEngine.rTrad by TradControl; it identifies all tab captions
    ''' together, not each page.
    ''' </summary>
    Private mTradIdText As Integer = 0
    Private mTradIdTooltip As Integer = 0

    Friend WithEvents ToolTipItem As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' True only while TradControl runs; both its success and failure paths reset it.
    ''' </summary>
    Private mTradWorking As Boolean = False

    Public Enum TabControlDrawModes
        ''' <summary>
        ''' Disegna le linguette di greo
        ''' </summary>
        FlatTab = 1
        ''' <summary>
        ''' Disegna i tab in blue
        ''' </summary>
        GlassTab = 2
        ''' <summary>
        ''' Same glass gradient as GlassTab, but each tab is outlined with a path whose four corners
        ''' are rounded.
        ''' </summary>
        RoundGlassTab = 8
        ''' <summary>
        ''' Glass gradient with only the two top corners rounded; the bottom corners stay square.
        ''' </summary>
        TopRoundGlassTab = 16
        ''' <summary>
        ''' Disegno del tabcontrol normale
        ''' </summary>
        Normal = 4
        ''' <summary>
        ''' Disegna i tab in differenti gradienti
        ''' </summary>
        FlatRectTab = 5
    End Enum


    ''' <summary>
    ''' event called when a single control is translated
    ''' </summary>
    Public Function TradControl(ByVal te As TradEngine) As Boolean Implements IZalsalinControl.TradControl
        ' marco che sono in fase di traduzione
        mTradWorking = True
        ' Captions travel as one string joined with "|", for example "Dati|Note|Log" for three
        ' pages, so one translation call covers every page. Pieces map back by position, so a
        ' caption containing "|" would shift every later piece onto the wrong page.
        Try
            Dim vR As String
            Dim c As Integer
            Dim sb As New System.Text.StringBuilder
            For c = 0 To Me.TabPages.Count - 1
                sb.Append(Me.TabPages(c).Text)
                If c <> Me.TabPages.Count - 1 Then
                    sb.Append("|")
                End If
            Next
            ' With no pages the engine receives an empty string. If rTrad returns Nothing, the
            ' Equals call below throws, and the Catch returns False with the flag cleared.
            vR = te.rTrad(Me.TradIdText, TorvoVex.TradEngine.TradTypes.HA, sb.ToString)
            ' An unchanged result means nothing was translated, so captions are left as they are
            ' and no relayout is triggered.
            If Not vR.Equals(sb.ToString) Then
                Dim iparts() As String

                iparts = vR.Split("|"c)
                Dim ii As Integer
                ' Extra pieces beyond the page count are ignored; if fewer pieces come back, the
                ' remaining pages keep their current text.
                For ii = 0 To iparts.Length - 1
                    If ii < Me.TabPages.Count Then
                        Me.TabPages(ii).Text = iparts(ii)
                    End If
                Next ii
            End If

            mTradWorking = False
            Return True

        Catch ex As Exception
            mTradWorking = False
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Id usato per la traduzione della proprietà text
    ''' </summary>
    <Category("Traduzioni"), _
    Description("Rappresenta l'id per la traduzione della proprietà text")> _
    Public Property TradIdText() As Integer Implements IZalsalinControl.TradIdText
        Get
            Return mTradIdText
        End Get
        Set(ByVal value As Integer)
            mTradIdText = value
        End Set
    End Property


    ''' <summary>
    ''' Id usato per la traduzione della proprietà tooltip
    ''' </summary>
    <Category("Traduzioni"), _
    Description("Rappresenta l'id per la traduzione della proprietà tooltip")> _
    Public Property TradIdToolTip() As Integer Implements IZalsalinControl.TradIdToolTip
        Get
            Return mTradIdTooltip
        End Get
        Set(ByVal value As Integer)
            mTradIdTooltip = value
        End Set
    End Property


    ''' <summary>
    ''' indica cha sta traducendo il controllo
    ''' </summary>
    <Category("Traduzioni"), _
    Description("A True se sta traducendo il controllo")> _
    Public ReadOnly Property TradWorking() As Boolean Implements IZalsalinControl.TradWorking
        Get
            Return mTradWorking
        End Get
    End Property

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)

    End Sub



    Public Sub New()
        MyBase.New()
        ' UserPaint with AllPaintingInWmPaint and DoubleBuffer routes all drawing through OnPaint
        ' off-screen; ResizeRedraw repaints the whole strip on every resize.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' Single-line tabs with fixed 136x36 items are what make the native up-down appear when
        ' the tabs do not fit, which FindUpDown and the painters handle.
        Multiline = False
        Font = New Font("Tahoma", 12)
        SizeMode = TabSizeMode.Fixed

        ItemSize = New Size(136, 36)
        ' Goes through MyBase because the overridden BackColor only stores mBackColor; the base
        ' control keeps its own colour for the areas it still paints.
        MyBase.BackColor = SystemColors.Control
        ' Computes the cached mid-tones from the field defaults, so the first paint already has
        ' valid gradient colours.
        CreateGlassGradientColors()

    End Sub

    ''' <summary>
    ''' Field default matches the DefaultValue attribute so the designer does not serialize the
    ''' default mode.
    ''' </summary>
    Private mTabDrawMode As TabControlDrawModes = TabControlDrawModes.FlatRectTab
    <System.ComponentModel.DefaultValue(TabControlDrawModes.FlatRectTab)> _
    Public Property TabDrawMode() As TabControlDrawModes
        Get
            Return mTabDrawMode
        End Get
        Set(ByVal Value As TabControlDrawModes)
            ' Only a real change touches the styles. Normal turns UserPaint off so the native
            ' control draws itself; every other mode turns it back on so OnPaint runs.
            If mTabDrawMode <> Value Then
                mTabDrawMode = Value
                Select Case Value
                    Case TabControlDrawModes.Normal

                        SetStyle(ControlStyles.UserPaint, False)
                        SetStyle(ControlStyles.AllPaintingInWmPaint, False)
                    Case Else
                        SetStyle(ControlStyles.UserPaint, True)
                        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
                End Select
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pen colour for every tab outline in both painters; the setter repaints only when the value
    ''' actually changes.
    ''' </summary>
    Private mTabPageBorderColor As Color = Color.FromArgb(255, 192, 192, 255)
    <Browsable(False)> _
    Public Property TabPageBorderColor() As Color
        Get
            Return mTabPageBorderColor
        End Get
        Set(ByVal Value As Color)
            If mTabPageBorderColor <> Value Then
                mTabPageBorderColor = Value
                Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used only by DrawTabFlat in FlatRectTab mode as the fill of an unselected tab under the
    ''' mouse; the setter does not repaint, so the new colour appears at the next repaint.
    ''' </summary>
    Private mTabPageSelectedHilight As Color = Color.Blue
    <Browsable(False)> _
    Public Property TabPageSelectedHilight() As Color
        Get
            Return mTabPageSelectedHilight
        End Get
        Set(ByVal Value As Color)
            mTabPageSelectedHilight = Value
        End Set
    End Property

    ''' <summary>
    ''' Fill colour of the selected tab and end colour of its glass gradient, so the setter also
    ''' recomputes the cached selected mid-tone.
    ''' </summary>
    Private mTabPageSelectedBackColor As Color = Color.Blue
    <Browsable(False)> _
    Public Property TabPageSelectedBackColor() As Color
        Get
            Return mTabPageSelectedBackColor
        End Get
        Set(ByVal Value As Color)
            mTabPageSelectedBackColor = Value
            CreateGlassGradientColors()
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' When True the selected tab's caption keeps the page font instead of a bold copy.
    ''' </summary>
    <DefaultValue(False)> Public Property DisabledBold() As Boolean = False
    ''' <summary>
    ''' Fill colour of unselected tabs; it feeds mGlassGradientColor, hence the recompute in the
    ''' setter.
    ''' </summary>
    Private mTabPageBackColor As Color = Color.FromArgb(255, 128, 128, 255)
    <Browsable(False)> _
    Public Property TabPageBackColor() As Color
        Get
            Return mTabPageBackColor
        End Get
        Set(ByVal Value As Color)
            mTabPageBackColor = Value
            CreateGlassGradientColors()
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Colour of the 3-pixel-inset rectangle drawn around the selected FlatRectTab tab only while
    ''' the control itself has focus.
    ''' </summary>
    Private mTabPageSelectedBorderColor As Color = Color.FromArgb(255, 255, 192, 50)
    <Browsable(False)> _
    Public Property TabPageSelectedBorderColor() As Color
        Get
            Return mTabPageSelectedBorderColor
        End Get
        Set(ByVal Value As Color)
            mTabPageSelectedBorderColor = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Caption colour of the selected tab in both painters; unselected captions use
    ''' TabPageForeColor.
    ''' </summary>
    Private mTabPageSelectedForeColor As Color = Color.FromArgb(255, 255, 192, 50)
    <Browsable(False)> _
    Public Property TabPageSelectedForeColor() As Color
        Get
            Return mTabPageSelectedForeColor
        End Get
        Set(ByVal Value As Color)
            mTabPageSelectedForeColor = Value
            Refresh()
        End Set
    End Property

    Private mTabPageForeColor As Color = Color.White
    <Browsable(False)> _
    Public Property TabPageForeColor() As Color
        Get
            Return mTabPageForeColor
        End Get
        Set(ByVal Value As Color)
            mTabPageForeColor = Value
            Refresh()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        ' GlassTab, RoundGlassTab and TopRoundGlassTab share one strip painter that varies only
        ' the tab shape; FlatTab, FlatRectTab and any other value fall to the flat painter.
        Select Case mTabDrawMode
            Case TabControlDrawModes.GlassTab
                ' The clip rectangle is passed so only tabs overlapping the invalidated area are
                ' redrawn.
                DrawControlRoundGlass(e.ClipRectangle, e.Graphics)
            Case TabControlDrawModes.RoundGlassTab, TabControlDrawModes.TopRoundGlassTab
                DrawControlRoundGlass(e.ClipRectangle, e.Graphics)
            Case TabControlDrawModes.Normal
                MyBase.OnPaint(e)
            Case Else
                DrawControlFlat(e.ClipRectangle, e.Graphics)
        End Select

    End Sub
    ''' <summary>
    ''' Imposta il backcolor
    ''' </summary>
    Public Overrides Property BackColor() As Color
        Get
            Return mBackColor
        End Get
        Set(ByVal Value As Color)
            mBackColor = Value
            CreateGlassGradientColors()
            Refresh()
        End Set
    End Property

    Private mBackColor As Color = Color.FromArgb(255, 192, 192, 255)

    ''' <summary>
    ''' Platform-invoke declarations from User32 used to find, measure and test the native up-down
    ''' child and to suspend redrawing.
    ''' </summary>
    Protected Class Win32
        Declare Auto Function GetClassName Lib "User32.dll" Alias "GetClassName" (ByVal hwnd As IntPtr, _
        ByVal className() As Char, ByVal maxCount As Integer) As Integer
        Declare Auto Function IsWindowVisible Lib "User32.dll" Alias "IsWindowVisible" (ByVal hwnd As IntPtr) As Boolean
        Declare Auto Function GetWindowRect Lib "user32.dll" Alias "GetWindowRect" (ByVal hWnd As IntPtr, ByRef rect As Rectangle) As Boolean
        Declare Auto Function GetWindow Lib "User32.dll" Alias "GetWindow" (ByVal hwnd As IntPtr, ByVal uCmd As Integer) As IntPtr
        Public Const GW_CHILD As Integer = 5
        Public Const GW_HWNDNEXT As Integer = 2
        Declare Auto Function LockWindowUpdate Lib "User32.dll" Alias "LockWindowUpdate" _
        (ByVal hWnd As IntPtr) As Integer
    End Class

    ''' <summary>
    ''' Handle of the native up-down child found by FindUpDown, or IntPtr.Zero when there is none.
    ''' Both strip painters check it to blend the area under the arrows.
    ''' </summary>
    Private mUpDownHandled As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Cached colour about one third of the way from mBackColor to TabPageBackColor, used as the
    ''' glass stop colour of unselected tabs; mGlassGradientSelColor is the same for the selected
    ''' tab colour.
    ''' </summary>
    Private mGlassGradientColor As Color = Color.White
    Private mGlassGradientSelColor As Color = Color.LightBlue

    Private Function DrawControlRoundGlass(ByVal clip As RectangleF, ByVal g As Graphics) As Boolean
        ' Any failing drawing call is skipped and painting continues with the next statement, so a
        ' bad rectangle or handle never aborts the paint.
        On Error Resume Next
        If (Visible = False) Then
            Return False
        End If

        ' Strip height throughout is Height - DisplayRectangle.Height - 4. For example, a control
        ' 300 high with a 256-high display area gives a 40-pixel band.
        Dim rc As Rectangle = ClientRectangle
        Dim rd As Rectangle
        '- holding margin (4)
        Dim tdr As Rectangle = DisplayRectangle
        Dim clien As Region = g.Clip

        ' we wish to paint margins as well
        clip.Inflate(6, 6)

        Dim Back As New SolidBrush(mBackColor)
        Dim uptopos As Rectangle
        Dim ctrluptoinside As Integer = -1
        Dim HasNoAnyControls As Boolean
        Dim updownrec As Rectangle
        ' Only a located, currently visible up-down switches on the blend at the end; when it is
        ' hidden, HasNoAnyControls is False and the strip is painted normally.
        If Not mUpDownHandled.Equals(IntPtr.Zero) Then
            If Win32.IsWindowVisible(mUpDownHandled) Then
                updownrec = New Rectangle
                Win32.GetWindowRect(mUpDownHandled, updownrec)
                ' Only X and Y of the converted rectangle are used; height becomes the strip
                ' height and width runs from the arrows to the right edge of the control.
                uptopos = RectangleToClient(updownrec)
                uptopos.Height = Math.Abs(Me.Height - tdr.Height - 4)
                uptopos.Width = Me.Width - uptopos.X
                HasNoAnyControls = True
            Else
                HasNoAnyControls = False
            End If
        End If

        g.SetClip(clip)
        g.FillRectangle(Back, clip)
        Dim rightSpace As Integer = tdr.Width + 5

        Dim curPos As Point = PointToClient(Control.MousePosition)

        ' Each tab rectangle is widened by 4 pixels only for the clip test, so a tab bordering the
        ' damaged area is also redrawn, and then narrowed back before drawing. Tabs of 1 pixel or
        ' less, as with HideTab, are skipped.
        For I As Integer = 0 To TabPages.Count - 1
            Dim rInner As RectangleF = GetTabRect(I)
            rInner.Inflate(4, 0)

            If rInner.IntersectsWith(clip) Then
                If (rInner.Width > 1 AndAlso rInner.Height > 1) Then
                    Dim tp As TabPage = TabPages(I)
                    rInner.Inflate(-4, 0)
                    ' Hover is decided from the current mouse position, not from the event that
                    ' caused the repaint.
                    DrawTabRoundGlass(g, tp, I, SelectedIndex = I, rInner.Contains(curPos), tp.Focused Or tp.ContainsFocus)
                End If
            End If
        Next

        ' The original clip is restored before the 3-pixel column at the left edge is filled, so
        ' that column is painted even when it lies outside the damaged area.
        g.Clip = clien
        rd = New Rectangle(0, 0, 3, Math.Abs(Height - tdr.Height - 4))
        g.FillRectangle(Back, rd)


        ' Tabs are already drawn, so this fill covers whatever lies under the arrows. A horizontal
        ' gradient starting 35 pixels to their left fades from almost transparent back colour
        ' (alpha 10) to the solid back colour, so the tabs disappear gradually beneath it.
        If HasNoAnyControls Then
            Dim backsshcol As Color = Color.FromArgb(10, BackColor)
            Dim rcLinear3 As New Rectangle(uptopos.X - 35, uptopos.Y, Me.Width - uptopos.X, Me.Height - tdr.Height - 4)
            ' The brush is laid out on a rectangle 2 pixels further left and 4 pixels taller than
            ' the band, and the rectangle is put back to its original bounds before filling.
            rcLinear3.Inflate(2, 2)
            rcLinear3.Width = rcLinear3.Width - 4

            Dim uplinear As New Drawing2D.LinearGradientBrush(rcLinear3, backsshcol, BackColor, Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(Back, uptopos)

            rcLinear3.Width = rcLinear3.Width + 4
            rcLinear3.Inflate(-2, -2)
            g.FillRectangle(uplinear, rcLinear3)
            uplinear.Dispose()
        End If
        Back.Dispose()
        Return True
    End Function

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' The native child windows exist only once the handle has been created, so the first
        ' search runs here.
        FindUpDown()
    End Sub

    ''' <summary>
    ''' Subclass of the up-down window; its CallBackProc event is handled at the end of the class to
    ''' invalidate the strip.
    ''' </summary>
    Private WithEvents mUpDownSubClass As SubClassing

    Private Sub FindUpDown()
        Try

            Dim Found As Boolean = False
            ' Walks the direct child windows in order: GW_CHILD gives the first child and
            ' GW_HWNDNEXT each following sibling, until a zero handle ends the list.
            Dim hwnd As IntPtr = Win32.GetWindow(Me.Handle, Win32.GW_CHILD)
            While Not hwnd.Equals(IntPtr.Zero)
                Dim i As Integer
                ' The buffer holds 33 characters but at most 32 are requested. The returned length
                ' trims the string, so a zero return gives an empty name.
                Dim cname(32) As Char
                i = Win32.GetClassName(hwnd, cname, 32)
                Dim cnamestr As String = New String(cname, 0, i)
                ' "msctls_updown32" is the Windows class of the up-down control. The compare
                ' ignores case, and the first match ends the search.
                If cnamestr.Equals("msctls_updown32", StringComparison.InvariantCultureIgnoreCase) Then
                    mUpDownSubClass = New SubClassing(hwnd)
                    mUpDownSubClass.SubClass = True
                    mUpDownHandled = hwnd
                    Return
                End If
                hwnd = Win32.GetWindow(hwnd, Win32.GW_HWNDNEXT)
            End While
            ' No up-down among the children: the handle is cleared so the painters stop blending
            ' the area it used to cover.
            mUpDownHandled = IntPtr.Zero

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Samples a real gradient instead of mixing colours by hand. A 1x40 bitmap is filled top to
    ''' bottom from mBackColor to the tab colour, and the pixel at row CInt(40 / 3) = 13, about a
    ''' third of the way down, becomes the mid-tone. It is done once for the unselected colour and
    ''' once for the selected one.
    ''' </summary>
    Private Sub CreateGlassGradientColors()
        Dim rect As New Rectangle(0, 0, 1, 40)
        Dim brush As LinearGradientBrush

        ' calculate gradient colors
        Dim bmp As New Bitmap(1, rect.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)

        Dim c1 As Color = mBackColor
        Dim c2 As Color = mTabPageBackColor
        brush = New LinearGradientBrush(rect, c1, c2, LinearGradientMode.Vertical)
        g.FillRectangle(brush, New Rectangle(0, 0, 1, rect.Height))
        brush.Dispose()
        mGlassGradientColor = bmp.GetPixel(0, CInt(bmp.Height / 3))

        c2 = mTabPageSelectedBackColor
        ' Cleared between the two samples so the second read sees only the selected-colour
        ' gradient.
        g.Clear(Color.Transparent)
        brush = New LinearGradientBrush(rect, c1, c2, LinearGradientMode.Vertical)
        g.FillRectangle(brush, New Rectangle(0, 0, 1, rect.Height))
        brush.Dispose()
        mGlassGradientSelColor = bmp.GetPixel(0, CInt(bmp.Height / 3))
        g.Dispose()
        bmp.Dispose()
    End Sub


    ''' <summary>
    ''' Builds the glass fill for one tab: background colour at the outer edge, the cached mid-tone,
    ''' a sharp step to the full tab colour, then the mid-tone again toward the page side. The outer
    ''' edge depends on Alignment.
    ''' </summary>
    Private Function CreateGlassGradientBrush(ByVal Rectangle As Rectangle, ByVal IsSelected As Boolean) As System.Drawing.Brush
        Dim baseColor As Color = mBackColor
        Dim bodyColor As Color
        Dim gradientColor As Color

        If IsSelected Then
            bodyColor = mTabPageSelectedBackColor
            gradientColor = mGlassGradientSelColor
        Else
            bodyColor = mTabPageBackColor
            gradientColor = mGlassGradientColor
        End If

        ' An empty or negative-area rectangle cannot carry a LinearGradientBrush, so a plain brush
        ' in the background colour is returned instead.
        If (Rectangle.Width * Rectangle.Height <= 0) Then Return New SolidBrush(baseColor)

        Dim lgb As LinearGradientBrush
        Dim cbnd As New ColorBlend(4)

        ' The start and end colours given to each constructor are replaced by the four-stop
        ' ColorBlend below; only the rectangle and the direction come from the constructor.
        Select Case Me.Alignment

            Case TabAlignment.Bottom
                lgb = New LinearGradientBrush(Rectangle, bodyColor, baseColor, LinearGradientMode.Vertical)
                cbnd.Colors(0) = gradientColor
                cbnd.Colors(1) = bodyColor
                cbnd.Colors(2) = gradientColor
                cbnd.Colors(3) = baseColor

            Case TabAlignment.Left
                lgb = New LinearGradientBrush(Rectangle, baseColor, bodyColor, LinearGradientMode.Horizontal)
                cbnd.Colors(0) = baseColor
                cbnd.Colors(1) = gradientColor
                cbnd.Colors(2) = bodyColor
                cbnd.Colors(3) = gradientColor

            Case TabAlignment.Right
                lgb = New LinearGradientBrush(Rectangle, bodyColor, baseColor, LinearGradientMode.Horizontal)
                cbnd.Colors(0) = gradientColor
                cbnd.Colors(1) = bodyColor
                cbnd.Colors(2) = gradientColor
                cbnd.Colors(3) = baseColor

            Case Else ' Top 
                lgb = New LinearGradientBrush(Rectangle, baseColor, bodyColor, LinearGradientMode.Vertical)
                cbnd.Colors(0) = baseColor
                cbnd.Colors(1) = gradientColor
                cbnd.Colors(2) = bodyColor
                cbnd.Colors(3) = gradientColor
        End Select


        ' Stops 1 and 2 share one position, making a hard edge. For Top or Left it lies at 0.335
        ' of the span (about 12 pixels down a 36-pixel tab); for Bottom or Right it lies at 0.665,
        ' so the effect is mirrored toward the page.
        cbnd.Positions(0) = 0
        If Me.Alignment = TabAlignment.Top OrElse Me.Alignment = TabAlignment.Left Then
            cbnd.Positions(1) = 0.335
            cbnd.Positions(2) = 0.335
        Else
            cbnd.Positions(1) = 0.665
            cbnd.Positions(2) = 0.665
        End If
        cbnd.Positions(3) = 1

        ' The caller disposes the returned brush.
        lgb.InterpolationColors = cbnd

        Return lgb

    End Function
    ''' <summary>
    ''' Remembers whether BeginUpdate actually locked this window, so EndUpdate only releases a lock
    ''' this control took.
    ''' </summary>
    Private mIsLock As Boolean = False


    ''' <summary>
    ''' Suspends redrawing of the control through LockWindowUpdate and returns whether it worked.
    ''' Windows allows only one locked window at a time, so the call fails while another window is
    ''' locked. Each successful call needs a matching EndUpdate.
    ''' </summary>
    Public Function BeginUpdate() As Boolean

        If Win32.LockWindowUpdate(Me.Handle) Then
            mIsLock = True
        Else
            mIsLock = False
        End If

        Return mIsLock
    End Function

    Public Sub EndUpdate()

        If mIsLock Then
            ' A zero handle releases whatever window is locked, which is why this runs only when
            ' mIsLock says this control took the lock.
            Win32.LockWindowUpdate(IntPtr.Zero)
            mIsLock = False
        End If
    End Sub

    ''' <summary>
    ''' Flat counterpart of DrawControlRoundGlass with the same steps and error handling. It
    ''' inflates the clip by 4 instead of 6, also redraws tabs that touch the up-down band, and
    ''' paints that band before the clip is restored.
    ''' </summary>
    Private Function DrawControlFlat(ByVal clip As RectangleF, ByVal g As Graphics) As Boolean
        On Error Resume Next
        If (Visible = False) Then
            Return False
        End If
        Dim Rc As Rectangle = ClientRectangle
        '- holding margin (4)
        Dim tdr As Rectangle = DisplayRectangle
        Dim clien As Region = g.Clip
        Dim Back As New SolidBrush(mBackColor)
        clip.Inflate(4, 4)

        Dim updownrec As Rectangle = Rectangle.Empty
        Dim uptopos As Rectangle
        Dim ctrluptoinside As Integer = -1
        Dim HasNoAnyControls As Boolean


        If Not mUpDownHandled.Equals(IntPtr.Zero) Then

            If Win32.IsWindowVisible(mUpDownHandled) Then

                updownrec = New Rectangle
                Win32.GetWindowRect(mUpDownHandled, updownrec)
                uptopos = RectangleToClient(updownrec)
                uptopos.Height = Math.Abs(Me.Height - tdr.Height - 4)
                uptopos.Width = Me.Width - uptopos.X
                ' The blend band starts 35 pixels left of the arrows and spans to the right edge
                ' with the strip height. For example, arrows at X=360 on a control 400 wide give a
                ' band from X=325, 40 pixels wide.
                updownrec = New Rectangle(uptopos.X - 35, uptopos.Y, Me.Width - uptopos.X, Me.Height - tdr.Height - 4)
                HasNoAnyControls = True
            Else
                HasNoAnyControls = False
            End If
        End If

        g.SetClip(clip)
        g.FillRectangle(Back, clip)
        Dim rightSpace As Integer = tdr.Width + 5

        Dim curPos As Point = PointToClient(Control.MousePosition)

        For I As Integer = 0 To TabPages.Count - 1
            Dim rInner As RectangleF = GetTabRect(I)
            rInner.Inflate(4, 0)

            ' Besides tabs in the damaged area, tabs overlapping the arrow area or the blend band
            ' are always redrawn, so a partly hidden tab is repainted before the band is laid over
            ' it again.
            If rInner.IntersectsWith(clip) OrElse (HasNoAnyControls AndAlso (rInner.IntersectsWith(uptopos) OrElse rInner.IntersectsWith(updownrec))) Then
                If rInner.Width > 1 AndAlso rInner.Height > 1 Then
                    Dim tp As TabPage = TabPages(I)
                    rInner.Inflate(-4, 0)
                    DrawTabFlat(g, tp, I, SelectedIndex = I, rInner.Contains(curPos), tp.Focused Or tp.ContainsFocus)
                End If
            End If

        Next

        If HasNoAnyControls Then
            Dim backsshcol As Color = Color.FromArgb(10, BackColor)
            updownrec.Inflate(2, 2)
            updownrec.Width = updownrec.Width - 4

            Dim uplinear As New Drawing2D.LinearGradientBrush(updownrec, backsshcol, BackColor, Drawing2D.LinearGradientMode.Horizontal)
            g.FillRectangle(Back, uptopos)

            updownrec.Width = updownrec.Width + 4
            updownrec.Inflate(-2, -2)
            g.FillRectangle(uplinear, updownrec)
            uplinear.Dispose()
        End If

        g.Clip = clien
        Dim rd As New Rectangle(0, 0, 3, Math.Abs(Height - tdr.Height - 4))
        g.FillRectangle(Back, rd)
        Back.Dispose()
        Return True

    End Function

    Private mHideTab As Boolean = False
    <System.ComponentModel.DefaultValue(False)> Public Property HideTab() As Boolean
        Get
            Return mHideTab
        End Get
        Set(ByVal value As Boolean)
            ' Hiding forces fixed sizing with 0x1 items, which collapses the strip to a single
            ' pixel; the painters then skip every tab because none is taller than 1 pixel. Showing
            ' restores the 136x36 item size but leaves SizeMode fixed.
            mHideTab = value
            If value = True Then
                SizeMode = TabSizeMode.Fixed
                ItemSize = New Size(0, 1)
            Else
                ItemSize = New Size(136, 36)
            End If
        End Set
    End Property

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        ' Invalidate plus an immediate Update repaints synchronously on every move, so the hover
        ' highlight tracks the pointer without waiting for idle painting.
        If ClientRectangle.Contains(e.Location) Then
            Invalidate(ClientRectangle)
            Update()
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        ' Repaints once the pointer leaves so no tab keeps its hover highlight.
        Invalidate(ClientRectangle)
        Update()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal ke As KeyEventArgs)
        MyBase.OnKeyDown(ke)
    End Sub

    Private Sub DrawTabRoundGlass(ByVal g As Graphics, ByVal tab As TabPage, ByVal index As Integer, ByVal selected As Boolean, ByVal highlight As Boolean, ByVal focused As Boolean)
        Try

            ' The layout rectangle is read again here rather than passed in, so the 4-pixel
            ' widening made by the caller does not affect drawing.
            Dim rec As Rectangle = GetTabRect(index)

            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            ' Every tab moves 1 pixel away from the previous one, and the first tab moves another
            ' pixel and shrinks by one so its outline stays off the control edge. Left and right
            ' tabs get vertical text.
            Select Case Alignment
                Case TabAlignment.Left, TabAlignment.Right
                    rec.Y = rec.Y + 1
                    If (index = 0) Then
                        rec.Y = rec.Y + 1
                        rec.Height -= 1
                    End If
                    sf.FormatFlags = StringFormatFlags.DirectionVertical
                Case Else ' Top, Bottom
                    rec.X = rec.X + 1
                    If (index = 0) Then
                        rec.X = rec.X + 1
                        rec.Width -= 1
                    End If
            End Select

            Dim titleText As New RectangleF(rec.X, rec.Y, rec.Width, rec.Height)

            Dim textColor As Color

            If selected Then
                textColor = mTabPageSelectedForeColor
            Else
                textColor = mTabPageForeColor
            End If

            Dim borderColor As Color = mTabPageBorderColor
            Dim pen As New Pen(borderColor)
            Dim br As Brush = CreateGlassGradientBrush(rec, selected)
            Dim gp As Drawing2D.GraphicsPath = Nothing
            ' GlassTab reaches Case Else and is drawn as a plain rectangle with the same glass
            ' gradient.
            Select Case mTabDrawMode
                Case TabControlDrawModes.RoundGlassTab

                    gp = GetRoundedGlassPath(rec, 4)
                    g.FillPath(br, gp)
                    g.DrawPath(pen, gp)
                    gp.Dispose()

                Case TabControlDrawModes.TopRoundGlassTab

                    gp = GetTopRoundedGlassPath(rec, 4)
                    g.FillPath(br, gp)
                    g.DrawPath(pen, gp)
                    gp.Dispose()

                Case Else
                    g.FillRectangle(br, rec)
                    g.DrawRectangle(pen, rec)
            End Select

            ' The hover bar is drawn after the fill and outline so the outline does not cover it.
            If (highlight) Then HighlightTab(rec, g)

            br.Dispose()
            pen.Dispose()

            ' The image is drawn only when ImageIndex points inside the list. It sits 2 pixels
            ' from the tab's left edge, vertically centred, and the caption area moves right by
            ' the image width plus 2.
            If (Not ImageList Is Nothing) Then
                If (tab.ImageIndex >= 0) AndAlso (tab.ImageIndex < ImageList.Images.Count) Then
                    Dim imgY As Integer = rec.Y + (rec.Height - ImageList.Images(tab.ImageIndex).Height) \ 2
                    g.DrawImageUnscaled(ImageList.Images(tab.ImageIndex), rec.X + 2, imgY)
                    titleText.Width = titleText.Width - (ImageList.ImageSize.Width + 2)
                    titleText.X = titleText.X + (ImageList.ImageSize.Width + 2)
                End If
            End If

            Dim br2 As System.Drawing.Brush = New SolidBrush(textColor)
            If Not selected Then
                g.DrawString(tab.Text, tab.Font, br2, titleText, sf)
            Else
                If DisabledBold Then
                    g.DrawString(tab.Text, tab.Font, br2, titleText, sf)
                Else
                    ' A bold copy of the page font is created for each draw and disposed at once.
                    Dim fb As Font = New Font(tab.Font, FontStyle.Bold)
                    g.DrawString(tab.Text, fb, br2, titleText, sf)
                    fb.Dispose()
                End If
            End If
            br2.Dispose()
            sf.Dispose()

        Catch ex As Exception
            ' Drawing errors are shown to the user in a message box instead of breaking the paint
            ' cycle.
            MsgBox(ex.Message)
        End Try
    End Sub

    ' Draw top-rounded glass path (used with TopRoundGlassTab drawing mode)
    Private Function GetTopRoundedGlassPath(ByVal rect As Rectangle, ByVal radius As Integer) As GraphicsPath

        ' Lines and arcs added in a row join end to end, so gaps between segment ends are bridged
        ' by straight connectors.
        Dim gp As New GraphicsPath

        gp.AddLine(rect.Left + radius, rect.Top, rect.Right - radius, rect.Top)
        gp.AddArc(rect.Right - (2 * radius), rect.Top, radius * 2, radius * 2, 270, 90)

        gp.AddLine(rect.Right, rect.Top + radius, rect.Right, rect.Bottom)
        gp.AddLine(rect.Right - (2 * radius), rect.Bottom, rect.Left, rect.Bottom)
        gp.AddLine(rect.Left, rect.Bottom - radius, rect.Left, rect.Top + radius)
        gp.AddArc(rect.Left, rect.Top, radius * 2, radius * 2, 180, 90)

        Return gp
    End Function

    ' Draw rounded glass path (used with RoundGlassTab drawing mode)
    Private Function GetRoundedGlassPath(ByVal rect As Rectangle, ByVal radius As Integer) As GraphicsPath

        Dim gp As New GraphicsPath

        gp.AddLine(rect.Left + radius, rect.Top, rect.Right - radius, rect.Top)
        gp.AddArc(rect.Right - (2 * radius), rect.Top, radius * 2, _
          radius * 2, 270, 90)

        gp.AddLine(rect.Right, rect.Top + radius, rect.Right, rect.Bottom - 10)
        ' curve right-bottom corner (0 degree)
        gp.AddArc(rect.Right - (2 * radius), rect.Bottom - (radius * 2), _
          radius * 2, radius * 2, 0, 90)

        ' bottom line
        gp.AddLine(rect.Right - radius, rect.Bottom, rect.Left + radius, rect.Bottom)

        ' curve left-bottom corner (90 degree)
        gp.AddArc(rect.Left, rect.Bottom - (radius * 2), _
          radius * 2, radius * 2, 90, 90)

        gp.AddLine(rect.Left, rect.Bottom - radius, rect.Left, rect.Top + radius)

        ' curve top left corner (180 degree)
        gp.AddArc(rect.Left, rect.Top, radius * 2, radius * 2, 180, 90)

        Return gp
    End Function

    Private Sub DrawTabFlat(ByVal g As Graphics, ByVal tab As TabPage, ByVal index As Integer, ByVal selected As Boolean, ByVal highlight As Boolean, ByVal focused As Boolean)
        Try
            ' The tab rectangle is shifted as in DrawTabRoundGlass. In FlatTab mode recBody, the
            ' filled area, is 6 pixels wider than the outline so the slanted right edge, which
            ' reaches 6 pixels past the tab, is fully covered.
            Dim rec As Rectangle = GetTabRect(index)
            Dim recBody As Rectangle

            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            Select Case Alignment
                Case TabAlignment.Left, TabAlignment.Right
                    rec.Y = rec.Y + 1
                    recBody = rec
                    If mTabDrawMode <> TabControlDrawModes.FlatRectTab Then
                        recBody.Width += 6
                        If (index = 0) Then
                            rec.Y = rec.Y + 1
                            rec.Height -= 1
                        End If
                    End If

                    sf.FormatFlags = StringFormatFlags.DirectionVertical
                Case Else ' Top, Bottom
                    rec.X = rec.X + 1
                    recBody = rec
                    If mTabDrawMode <> TabControlDrawModes.FlatRectTab Then recBody.Width += 6

                    ' For top or bottom tabs the first-tab shift is applied to the fill and the
                    ' outline in both flat modes; for left or right tabs it applies only outside
                    ' FlatRectTab.
                    If (index = 0) Then
                        recBody.X = recBody.X + 1

                        recBody.Width -= 1

                        rec.X = rec.X + 1
                        rec.Width -= 1
                    End If
            End Select

            Dim titleText As New RectangleF(rec.X, rec.Y, rec.Width, rec.Height)

            Dim tabBackColor As Color
            Dim textColor As Color

            If selected Then
                tabBackColor = mTabPageSelectedBackColor
                textColor = mTabPageSelectedForeColor
            Else
                tabBackColor = mTabPageBackColor
                textColor = mTabPageForeColor
            End If

            Dim pts() As PointF

            ' FlatRectTab shows hover by swapping an unselected tab's fill to
            ' TabPageSelectedHilight instead of drawing the HighlightTab bar.
            If mTabDrawMode = TabControlDrawModes.FlatRectTab Then
                If selected = False Then
                    If Not highlight = False Then
                        tabBackColor = mTabPageSelectedHilight
                    End If
                End If
                pts = New PointF() {New PointF(rec.X, rec.Y), New PointF(rec.X + rec.Width, rec.Y), _
                                               New PointF(rec.X + rec.Width, rec.Y + rec.Height), New PointF(rec.X, rec.Y + rec.Height)}

                Dim br As New SolidBrush(tabBackColor)
                g.FillRectangle(br, recBody)
                If selected AndAlso Me.Focused Then
                    Dim p As New Pen(mTabPageSelectedBorderColor)
                    ' The focus rectangle sits 3 pixels inside the fill and is drawn only while
                    ' the tab control itself has focus, not a control on the page.
                    recBody.Inflate(-3, -3)
                    g.DrawRectangle(p, recBody)
                    p.Dispose()
                End If

                br.Dispose()
            Else
                ' Five-point outline of a FlatTab ear: the top edge stops 10 pixels short of the
                ' right side, bends down 4 pixels at 3.7 pixels short, then slants to 6 pixels
                ' past the right edge at the bottom.
                pts = New PointF() {New PointF(rec.X, rec.Y), New PointF(rec.X + rec.Width - 10, rec.Y), _
                                                New PointF(CSng(rec.X + rec.Width - 3.7), rec.Y + 4), _
                                    New PointF(rec.X + rec.Width + 6, rec.Y + rec.Height), New PointF(rec.X, rec.Y + rec.Height)}


                ' One surround colour per polygon point: tab colour at both left corners and the
                ' background colour at the three right-hand points, since BackColor returns
                ' mBackColor. With the centre in the tab colour, the fill fades into the
                ' background along the slanted side.
                Dim colors() As Color = New Color() {tabBackColor, BackColor, mBackColor, mBackColor, tabBackColor}
                Dim pthGrBrush As New PathGradientBrush(pts)
                pthGrBrush.SurroundColors = colors
                pthGrBrush.CenterColor = tabBackColor
                pthGrBrush.CenterPoint = New PointF(CSng(rec.X + (rec.Width / 2)), CSng(rec.Y + (rec.Height / 2)))

                g.FillRectangle(pthGrBrush, recBody)

                pthGrBrush.Dispose()

            End If


            Dim borderColor As Color = mTabPageBorderColor
            Dim pen As New Pen(borderColor)
            ' The outline is drawn after the fill in both flat modes, using the polygon chosen for
            ' the mode.
            g.DrawPolygon(pen, pts)

            If highlight AndAlso Not mTabDrawMode = TabControlDrawModes.FlatRectTab Then HighlightTab(rec, g)

            pen.Dispose()

            If (Not ImageList Is Nothing) Then
                If (tab.ImageIndex >= 0) AndAlso (tab.ImageIndex < ImageList.Images.Count) Then
                    Dim imgY As Integer = rec.Y + (rec.Height - ImageList.Images(tab.ImageIndex).Height) \ 2
                    g.DrawImageUnscaled(ImageList.Images(tab.ImageIndex), rec.X + 2, imgY)
                    titleText.Width = titleText.Width - (ImageList.ImageSize.Width + 2)
                    titleText.X = titleText.X + (ImageList.ImageSize.Width + 2)
                End If
            End If

            Dim br2 As System.Drawing.Brush = New SolidBrush(textColor)
            If Not selected Then
                g.DrawString(tab.Text, tab.Font, br2, titleText, sf)
            Else
                If DisabledBold Then
                    g.DrawString(tab.Text, tab.Font, br2, titleText, sf)
                Else
                    Dim fb As Font = New Font(tab.Font, FontStyle.Bold)
                    g.DrawString(tab.Text, fb, br2, titleText, sf)
                    fb.Dispose()
                End If
            End If
            br2.Dispose()
            sf.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel gold-to-yellow bar 4 pixels inside the tab edge that faces the page. For a
    ''' top tab at (2,2) sized 134x36, the bar is at (6,34) and 128 wide. Errors are silently
    ''' ignored.
    ''' </summary>
    Private Sub HighlightTab(ByVal recbounds As RectangleF, ByVal g As Graphics)
        Try
            Dim edge As RectangleF
            Dim rectEdge As RectangleF
            Dim edgeGrad As LinearGradientBrush

            ' The bar goes on the bottom edge for Top tabs, the top edge for Bottom, the right
            ' edge for Left and the left edge for Right; rectEdge only frames the gradient, while
            ' edge is the area filled.
            Select Case Alignment
                Case TabAlignment.Bottom
                    edge = New RectangleF(recbounds.X + 4, recbounds.Y + 4, recbounds.Width - 6, 2)
                    rectEdge = New RectangleF(recbounds.X, recbounds.Y + 4, recbounds.Width - 2, 2)
                    edgeGrad = _
                      New LinearGradientBrush(rectEdge, Color.Gold, Color.Yellow, _
                      LinearGradientMode.Vertical)
                Case TabAlignment.Left
                    edge = New RectangleF(recbounds.X + recbounds.Width - 4, recbounds.Y + 4, 2, recbounds.Height - 6)
                    rectEdge = New RectangleF(recbounds.X + recbounds.Width - 4, recbounds.Y + 4, 2, recbounds.Height - 2)
                    edgeGrad = _
                      New LinearGradientBrush(rectEdge, Color.Gold, Color.Yellow, _
                      LinearGradientMode.Horizontal)
                Case TabAlignment.Right
                    edge = New RectangleF(recbounds.X + 4, recbounds.Y + 4, 2, recbounds.Height - 6)
                    rectEdge = New RectangleF(recbounds.X, recbounds.Y + 4, 2, recbounds.Height - 2)
                    edgeGrad = _
                      New LinearGradientBrush(rectEdge, Color.Gold, Color.Yellow, _
                      LinearGradientMode.Horizontal)
                Case Else ' Top 
                    edge = New RectangleF(recbounds.X + 4, recbounds.Y + recbounds.Height - 4, recbounds.Width - 6, 2)
                    rectEdge = New RectangleF(recbounds.X, recbounds.Y + recbounds.Height - 4, recbounds.Width - 2, 2)
                    edgeGrad = _
                      New LinearGradientBrush(rectEdge, Color.Gold, Color.Yellow, _
                      LinearGradientMode.Vertical)
            End Select

            g.FillRectangle(edgeGrad, edge)

            edgeGrad.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        ' Any exception raised while the base class raises SelectedIndexChanged, including one
        ' from a handler, is discarded here.
        On Error Resume Next
        MyBase.OnSelectedIndexChanged(e)

    End Sub

    ''' <summary>
    ''' Adding or removing pages can make the native up-down appear or disappear, so the child
    ''' search is repeated.
    ''' </summary>
    Private Sub ZALSALINTabControl_ControlAdded(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        FindUpDown()
    End Sub

    Private Sub ZALSALINTabControl_ControlRemoved( _
        ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlRemoved
        FindUpDown()
    End Sub

    Private Sub mUpDownSubClass_CallBackProc(ByRef m As System.Windows.Forms.Message) Handles mUpDownSubClass.CallBackProc

        Try

            ' On message code 15 from the up-down, the whole tab strip is invalidated too. For a
            ' 400x300 control with a 256-high display area, the band of 40 pixels inflated by 4
            ' gives (-4,-4) sized 408x48.
            If m.Msg = 15 Then
                Dim M1 As Rectangle = DisplayRectangle
                Dim rec As New Rectangle(0, 0, Me.Width, Me.Height)
                rec.Height = Me.Height - M1.Height - 4
                rec.Inflate(4, 4)
                Invalidate(rec)
            End If

        Catch ex As Exception
        End Try

    End Sub

End Class

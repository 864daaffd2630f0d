' Renders a CAD-style project onto a GDI+ Graphics, either for the screen or, through
' CreatePrintPainter, for printing. The public Paint scales the Graphics by the zoom. Every helper
' then maps world coordinates through cx, cy and cp, which add the pixel offsets divided by the
' zoom and optionally flip Y, so the scale lands each point at zoom*coord+offset. Convert and
' InvConvert are the matching pixel/world conversions. Elements are read from the project in three
' enumerator passes and sent by type to private Paint overloads, which share the zoom-dependent
' pens, fonts and the border manager whose used entries feed the legend drawn last.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Globalization


''' <summary>
''' Holds the view state (zoom, offsets, Y flip, rotation, display switches) plus two pen sets and
''' four fonts that Dispose releases, so each instance, including print painters, needs its own
''' Dispose.
''' </summary>
Public Class dcPainter
    Implements IPainter
    Implements IDisposable

    ''' <summary>
    ''' Screen unless the instance was made by CreatePrintPainter; Printer mode suppresses the grid,
    ''' crosshair, guides, reference points, highlights and images, and forces gold guide lines.
    ''' </summary>
    Private mMode As PainterModes = PainterModes.Screen
    Private mFontTop As Font
    Private mFont As Font
    Private mFontBold As Font
    ''' <summary>
    ''' End styles for DrawQuotaLibera's dimension lines. None is given the value 4; neither Select
    ''' Case there has a branch for it, so that end is left bare.
    ''' </summary>
    Public Enum ArrowStyles
        Arrow
        Circle
        Line
        None = 4
    End Enum

    ''' <summary>
    ''' When true, the polyline painter labels every arc-type vertex with its radius and a short
    ''' radial pointer.
    ''' </summary>
    Public Property showArcMeasure As Boolean = True
    Private mFontSmall As Font
    ''' <summary>
    ''' Pixel offsets of the world origin on the Graphics; init places Y at 600 and leaves X at 0.
    ''' </summary>
    Private mOffsety As Single
    Private mOffsetx As Single
    ''' <summary>
    ''' Pixels per world unit. It starts at 1.1, and the Zoom setter rebuilds fonts and pens
    ''' whenever it changes.
    ''' </summary>
    Private mZoom As Single = 1.1
    ''' <summary>
    ''' Divisor for marker radii: DIM_SEL / mZoom / DIV_C_SEL is 8/3 ≈ 2.67 px on screen at any
    ''' zoom, because the Graphics scale multiplies by mZoom again.
    ''' </summary>
    Private Const DIV_C_SEL As Single = 3
    ''' <summary>
    ''' Base screen size in pixels for markers, highlight squares and arrows; most uses divide it by
    ''' mZoom so it stays constant after the scale transform.
    ''' </summary>
    Private Const DIM_SEL As Single = 8
    ''' <summary>
    ''' Larger marker base: 12 / mZoom / 3 gives 4 px rings and first-point dots; setFonts also uses
    ''' it as the bold font's point size before fontZoom.
    ''' </summary>
    Private Const DIM_SEL_ORI As Single = 12
    ''' <summary>
    ''' When true, world Y grows upward: cy negates Y before adding the offset, and every rectangle,
    ''' ellipse, arrow angle and text rotation below compensates for the flip.
    ''' </summary>
    Public Property InvertiY As Boolean = False
    ''' <summary>
    ''' Size of dimension arrowheads and tick marks, and the pixel gap left at the origin of the
    ''' axes markers.
    ''' </summary>
    Private Const DIMARRQUOTE As Single = 4
    ''' <summary>
    ''' Length format with up to two decimals and trailing zeros dropped, so 12.345 prints 12.35 and
    ''' 12.0 prints 12.
    ''' </summary>
    Private Const DIMFORMATVALUE As String = "0.##"
    ''' <summary>
    ''' Extra rotation in radians added to dimension text in DrawQuotaLibera when its hfontAngle
    ''' argument is true; a nonzero value also switches that text to left alignment, centred
    ''' vertically.
    ''' </summary>
    Public Property fontAngle As Single = 0
    ''' <summary>
    ''' Display switches read by the painters: ShowAsse draws the mouse crosshair, ShowOrigine the
    ''' origin axes, ShowDragger the distance arrows of the CadRefGuide, QuoteArrow picks arrowheads
    ''' over ticks, ShowRifPoint numbers polyline points and ShowIngombroProgetto outlines
    ''' doc.GetBounds.
    ''' </summary>
    Public Property ShowAsse As Boolean = True
    Public Property ShowOrigine As Boolean = True
    Public Property ShowDragger As Boolean = False
    Public Property QuoteArrow As Boolean = True
    Public Property ShowRifPoint As Boolean = False
    Public Property ShowIngombroProgetto As Boolean = False


    ''' <summary>
    ''' Fixed English culture, so lengths and angles always print with a dot as decimal separator,
    ''' whatever the user's locale.
    ''' </summary>
    Private Shared ReadOnly sEnUs As CultureInfo = New CultureInfo("en-Us")

    ''' <summary>
    ''' Pen sets built for the current zoom. dpensLock, constructed with True, is used for the first
    ''' element pass; dpensUnlock serves the other passes and all overlays. Zoom replaces both
    ''' instead of changing them.
    ''' </summary>
    Private dpensUnlock As dcPens
    Private dpensLock As dcPens

    ''' <summary>
    ''' Also handed to print painters made by CreatePrintPainter; its used list is cleared at the
    ''' start of Paint and read by drawLegend at the end.
    ''' </summary>
    Private mBorderManager As dcBorderManager
    Public ReadOnly Property borderManager() As dcBorderManager
        Get
            Return mBorderManager
        End Get
    End Property


    ''' <summary>
    ''' Normal-size painter; the overload below can request the small font set.
    ''' </summary>
    Public Sub New(ByVal borders As dcBorderManager)
        init(borders, False)
    End Sub


    ''' <summary>
    ''' With small True, setFonts uses fixed 1, 0.8 and 1.2 point fonts and ignores fontZoom.
    ''' </summary>
    Public Sub New(ByVal borders As dcBorderManager, ByVal small As Boolean)
        init(borders, small)
    End Sub

    Private mIsSmall As Boolean = False

    ''' <summary>
    ''' Multiplier for the regular fonts; setFonts treats 0 as 1/mZoom.
    ''' </summary>
    Public Property fontZoom As Single = 2
    ''' <summary>
    ''' Rebuilds the three zoom-dependent fonts. Sizes are in points but are drawn under the zoom
    ''' scale, so with fontZoom 2 and zoom 1.1 the regular font is 20 pt and renders near 22 pt. The
    ''' old fonts are captured first and disposed only after the fields point at the new ones, so
    ''' the fields never hold a disposed font.
    ''' </summary>
    Public Sub setFonts()
        Dim saveFont As Font = mFont
        Dim saveFontSmall As Font = mFontSmall
        Dim saveFontBold As Font = mFontBold
        Dim fz As Single = fontZoom
        ' A fontZoom of zero cancels the Graphics scale: at zoom 2 the regular font becomes 5 pt,
        ' which the 2× scale turns back into 10 pt on screen.
        If fontZoom = 0 Then fz = 1 / mZoom
        Dim fo As Font
        Dim fs As Font
        Dim font_bold As Font
        If mIsSmall Then
            fo = New Font("Tahoma", 1.0!, FontStyle.Regular, GraphicsUnit.Point)
            fs = New Font("Tahoma", 0.8!, FontStyle.Regular, GraphicsUnit.Point)
            font_bold = New Font("Tahoma", 1.2!, FontStyle.Bold, GraphicsUnit.Point)
        Else
            fo = New Font("Tahoma", 10.0! * fz, FontStyle.Regular, GraphicsUnit.Point)
            fs = New Font("Tahoma", 6.25! * fz, FontStyle.Regular, GraphicsUnit.Point)
            font_bold = New Font("Tahoma", DIM_SEL_ORI * fz, FontStyle.Bold, GraphicsUnit.Point)
        End If
        mFont = fo
        mFontSmall = fs
        mFontBold = font_bold
        If saveFont IsNot Nothing Then saveFont.Dispose()
        If saveFontSmall IsNot Nothing Then saveFontSmall.Dispose()
        If saveFontBold IsNot Nothing Then saveFontBold.Dispose()

    End Sub

    ''' <summary>
    ''' Shared by both constructors. mIsSmall must be set before setFonts reads it, and the pens
    ''' take mZoom at its initial 1.1.
    ''' </summary>
    Private Sub init(ByVal Borders As dcBorderManager, ByVal small As Boolean)

        mOffsety = 600
        mIsSmall = small

        ' mFontTop is never rescaled; Paint draws it with the transform reset, so the status text
        ' stays 10 pt on screen.
        mFontTop = New Font("Tahoma", 10.0!, FontStyle.Regular, GraphicsUnit.Point)
        setFonts()

        dpensUnlock = New dcPens(mZoom, False)
        dpensLock = New dcPens(mZoom, True)

        mBorderManager = Borders
    End Sub

    ''' <summary>
    ''' Pixel to world, undoing the cx/cy mapping plus the zoom scale. With zoom 2 and offsets (100,
    ''' 600), pixel (120, 700) gives world (10, 50); with InvertiY the same pixel gives (10, -50).
    ''' </summary>
    Public Function Convert(ByVal X As Single, ByVal Y As Single) As PointF Implements IPainter.Convert
        Dim p As New PointF
        p.X = (X - mOffsetx) / mZoom
        If InvertiY Then
            p.Y = -Y / mZoom + mOffsety / mZoom
        Else
            p.Y = (Y - mOffsety) / mZoom
        End If

        Return p
    End Function
    ''' <summary>
    ''' Scales a pixel-space vector to world units without offsets, negating Y when InvertiY is set;
    ''' zoom 2 turns (10, 10) into (5, 5), or (5, -5) inverted.
    ''' </summary>
    Public Function Scala(ByVal p As PointF) As PointF Implements IPainter.Scala
        p.X = p.X / mZoom
        If InvertiY Then
            p.Y = -p.Y / mZoom
        Else
            p.Y = p.Y / mZoom
        End If
        Return p
    End Function
    Public Function Convert(ByVal p As PointF) As PointF Implements IPainter.Convert
        Return Convert(p.X, p.Y)
    End Function
    ''' <summary>
    ''' World to pixel, the inverse of Convert: zoom * coordinate + offset, with Y subtracted from
    ''' the offset when inverted. The polyline border icons use it to place bitmaps after resetting
    ''' the Graphics transform.
    ''' </summary>
    Public Function InvConvert(ByVal p As PointF) As PointF Implements IPainter.InvConvert

        Dim pc As PointF
        pc.X = mZoom * p.X + mOffsetx
        If InvertiY Then
            pc.Y = mOffsety - mZoom * p.Y
        Else
            pc.Y = mZoom * p.Y + mOffsety
        End If
        Return pc
    End Function
    ''' <summary>
    ''' World to pre-scale drawing coordinates. Adding offset/mZoom here means the later
    ''' ScaleTransform(mZoom) yields zoom*x + offset, matching InvConvert; with zoom 2, offset X 100
    ''' and x 10 it returns 60, drawn at pixel 120.
    ''' </summary>
    Private Function cp(ByVal p As PointF) As PointF
        cp.X = p.X + mOffsetx / mZoom
        If InvertiY Then
            cp.Y = -p.Y + mOffsety / mZoom
        Else
            cp.Y = p.Y + mOffsety / mZoom
        End If

    End Function
    ''' <summary>
    ''' X part of cp, for helpers that pass single coordinates to GDI+.
    ''' </summary>
    Private Function cx(ByVal x As Single) As Single
        cx = x + mOffsetx / mZoom
    End Function

    ''' <summary>
    ''' Y part of cp; in inverted mode world Y is negated, so larger Y values land higher on the
    ''' screen.
    ''' </summary>
    Private Function cy(ByVal y As Single) As Single
        If InvertiY Then
            cy = -y + mOffsety / mZoom
        Else
            cy = y + mOffsety / mZoom
        End If
    End Function

    ''' <summary>
    ''' Builds an independent Printer-mode painter with the same border manager. Only showBorder,
    ''' fontAngle, fontZoom and showArcMeasure are copied. Zoom, offsets, InvertiY, Rotate and the
    ''' show switches start from their defaults (zoom 1.1, offset Y 600), so a caller wanting the
    ''' screen's view must set them. The new instance owns its own fonts and pens.
    ''' </summary>
    Public Function CreatePrintPainter() As IPainter Implements IPainter.CreatePrintPainter
        Dim pr As New dcPainter(mBorderManager)
        pr.mMode = PainterModes.Printer
        pr.showBorder = showBorder
        pr.fontAngle = fontAngle
        pr.fontZoom = fontZoom
        pr.showArcMeasure = showArcMeasure
        Return pr
    End Function
    Public ReadOnly Property Mode() As PainterModes Implements IPainter.Mode
        Get
            Return mMode
        End Get
    End Property

    Public Property Offsety() As Single Implements IPainter.Offsety
        Get
            Return mOffsety
        End Get
        Set(ByVal Value As Single)
            mOffsety = Value
        End Set
    End Property

    Public Property Offsetx() As Single Implements IPainter.Offsetx
        Get
            Return mOffsetx
        End Get
        Set(ByVal Value As Single)
            mOffsetx = Value
        End Set
    End Property
    ''' <summary>
    ''' Rotation of the whole drawing in radians, applied by Paint as a Graphics rotation after the
    ''' zoom scale; Convert, InvConvert and the cx/cy helpers do not use it.
    ''' </summary>
    Public Property Rotate As Single

    ''' <summary>
    ''' Entry point without a mouse position: sets high-quality smoothing, anti-aliased text and
    ''' bilinear interpolation, then paints with the mouse at (0, 0), so any crosshair passes
    ''' through the world origin.
    ''' </summary>
    Public Sub Paint(ByVal DestSize As SizeF, _
                ByVal g As Graphics, ByVal prj As IProject) Implements IPainter.Paint
        g.SmoothingMode = SmoothingMode.HighQuality
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
        Paint(New PointF(), DestSize, g, prj)
    End Sub

    ''' <summary>
    ''' Rectangle from a world corner, with sizes in world units. When inverted, (x, y) is the lower
    ''' corner on screen, so the top edge lies at cy(y) - h.
    ''' </summary>
    Private Sub DrawRect(ByVal g As Graphics, ByVal pn As Pen, _
            ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single)
        If InvertiY Then g.DrawRectangle(pn, cx(x), cy(y) - h, w, h) Else g.DrawRectangle(pn, cx(x), cy(y), w, h)

    End Sub
    ''' <summary>
    ''' Segment between two world points, both converted through cx/cy.
    ''' </summary>
    Private Sub DrawLine(ByVal g As Graphics, ByVal pn As Pen, _
            ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        g.DrawLine(pn, cx(x1), cy(y1), cx(x2), cy(y2))

    End Sub


    Private Sub FillRect(ByVal g As Graphics, ByVal br As Brush, _
            ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single)
        If InvertiY Then g.FillRectangle(br, cx(x), cy(y) - h, w, h) Else g.FillRectangle(br, cx(x), cy(y), w, h)

    End Sub
    ''' <summary>
    ''' Circle of radius r around world (x, y). The bounding box starts at cx(x - r), cy(y - r);
    ''' when inverted, cy(y - r) is the bottom, so 2r is subtracted to reach the top.
    ''' </summary>
    Private Sub DrawCircle(ByVal g As Graphics, ByVal pn As Pen, _
            ByVal x As Single, ByVal y As Single, ByVal r As Single)
        If InvertiY Then g.DrawEllipse(pn, cx(x - r), cy(y - r) - r * 2, r * 2, r * 2) Else g.DrawEllipse(pn, cx(x - r), cy(y - r), r * 2, r * 2)
    End Sub

    ''' <summary>
    ''' Filled counterpart of DrawCircle with the same inverted-Y correction.
    ''' </summary>
    Private Sub FillCircle(ByVal g As Graphics, ByVal br As Brush, ByVal x As Single, ByVal y As Single, ByVal r As Single)
        If InvertiY Then g.FillEllipse(br, cx(x - r), cy(y - r) - r * 2, r * 2, r * 2) Else g.FillEllipse(br, cx(x - r), cy(y - r), r * 2, r * 2)
    End Sub

    ''' <summary>
    ''' Filled notched arrowhead with its tip at world (x, y), pointing along rot radians. darr is
    ''' halved above zoom 3 and doubled below 0.25. With darr 8 the outline is tip (0,0), barbs
    ''' (-24, ±8) and notch (-16, 0), in world units. Rotation happens in world space before cp, so
    ''' callers in inverted views must pass a mirrored angle.
    ''' </summary>
    Private Sub DrawArrow(ByVal g As Graphics, ByVal x As Single, ByVal y As Single, _
    ByVal rot As Single, ByVal darr As Single, ByVal brcolor As Color, ByVal flcolor As Color)
        If mZoom > 3 Then
            darr = darr * 0.5!
        ElseIf mZoom < 0.25 Then
            darr = darr * 2.0!
        End If

        Dim pts() As PointF = {New PointF(0, 0), _
                New PointF(-darr * 3, -darr), _
                New PointF(-darr * 2, 0), _
                New PointF(-darr * 3, darr)}
        ' Matrix operations prepend by default, so each point is rotated about the tip first and
        ' then moved to (x, y).
        Dim mt As New Drawing2D.Matrix
        mt.Translate(x, y)
        mt.Rotate(rot / Math.PI * 180)

        mt.TransformPoints(pts)
        mt.Dispose()

        For i As Integer = 0 To pts.Length - 1
            pts(i) = cp(pts(i))
        Next

        Dim br As New SolidBrush(flcolor)
        ' A width of 0 makes GDI+ draw a one-pixel outline regardless of the zoom scale.
        Dim pn As New Pen(brcolor, 0.0!)
        g.FillPolygon(br, pts)
        g.DrawPolygon(pn, pts)
        pn.Dispose()
        br.Dispose()

    End Sub
    ''' <summary>
    ''' Plain triangular arrowhead with the same placement rules as DrawArrow: tip at (x, y), base
    ''' 2*darr behind it and darr wide. A negative darr puts the base ahead of the tip and so
    ''' reverses the direction; the arc-radius pointer in the polyline painter passes one.
    ''' </summary>
    Private Sub DrawArrow2(ByVal g As Graphics, ByVal x As Single, ByVal y As Single, _
    ByVal rot As Single, ByVal darr As Single, ByVal brcolor As Color, ByVal flcolor As Color)
        If mZoom > 3 Then
            darr = darr * 0.5!
        ElseIf mZoom < 0.25 Then
            darr = darr * 2.0!
        End If

        Dim pts() As PointF = {New PointF(0, 0), _
                New PointF(-darr * 2, -darr * 0.5), _
                New PointF(-darr * 2, darr * 0.5)}
        Dim mt As New Drawing2D.Matrix
        mt.Translate(x, y)
        mt.Rotate(rot / Math.PI * 180)

        mt.TransformPoints(pts)
        mt.Dispose()

        For i As Integer = 0 To pts.Length - 1
            pts(i) = cp(pts(i))
        Next

        Dim br As New SolidBrush(flcolor)
        Dim pn As New Pen(brcolor, 0.0!)
        g.FillPolygon(br, pts)
        g.DrawPolygon(pn, pts)
        pn.Dispose()
        br.Dispose()

    End Sub
    ''' <summary>
    ''' Grid lines across the visible world area. The screen corners are converted and sorted by
    ''' min/max because InvertiY can swap their order. Spacing comes from the command engine, ×10
    ''' below zoom 0.1 and ×100 below zoom 0.01; interval 10 at zoom 0.05 draws every 100 units.
    ''' </summary>
    Private Sub PaintGrid(ByVal g As Graphics, ByVal dpens As dcPens, _
            ByVal DestSize As SizeF, ByVal cmdEng As DcCmdEngine)
        Dim p As PointF = Convert(0, 0)
        Dim d As PointF = Convert(DestSize.Width, DestSize.Height)
        Dim pMin As PointF = p
        Dim pMax As PointF = p
        pMin.X = Math.Min(pMin.X, d.X)
        pMin.Y = Math.Min(pMin.Y, d.Y)
        pMax.X = Math.Max(pMax.X, d.X)
        pMax.Y = Math.Max(pMax.Y, d.Y)

        Dim decGridInterval As Single = 1 / mZoom
        Dim GridInterval As Single = cmdEng.GridInterval
        If mZoom < 0.01 Then
            GridInterval = GridInterval * 100
        ElseIf mZoom < 0.1 Then
            GridInterval = GridInterval * 10
        End If

        ' Fix truncates toward zero, so the first line falls on a multiple of the interval: pMin.X
        ' 37 with interval 10 starts at 30.
        pMin.X = Fix(pMin.X / GridInterval) * GridInterval
        pMin.Y = Fix(pMin.Y / GridInterval) * GridInterval
        Dim x As Single = pMin.X
        While x <= pMax.X
            g.DrawLine(dpens.LightGrayTrasp, cx(x), cy(p.Y), cx(x), cy(d.Y))
            x = x + GridInterval
        End While

        Dim y As Single = pMin.Y
        While y <= pMax.Y
            g.DrawLine(dpens.LightGrayTrasp, cx(p.X), cy(y), cx(d.X), cy(y))
            y = y + GridInterval
        End While
    End Sub

    ''' <summary>
    ''' Full frame: transform setup, screen-only aids (grid, crosshair, ghost, reference guide,
    ''' guide points), project elements in three passes, the item being created, origin axes, status
    ''' text, selection rectangle and legend. Later drawing covers earlier drawing, so reordering
    ''' these blocks changes what stays visible.
    ''' </summary>
    Public Sub Paint(ByVal RealMousePoint As PointF, ByVal DestSize As SizeF, _
                ByVal g As Graphics, ByVal prj As IProject) Implements IPainter.Paint
        ' Any failing statement is skipped and painting continues with the next one, so one bad
        ' element does not stop the frame.
        On Error Resume Next
        ' The transform is rebuilt every frame; the helpers assume this zoom scale, so that cx/cy
        ' values times mZoom give pixel positions.
        g.ResetTransform()
        g.ScaleTransform(mZoom, mZoom)
        g.RotateTransform(Rotate / Math.PI * 180)

        ' Cleared before any element is drawn, so the legend at the end lists only what the border
        ' manager reports as used for this frame.
        mBorderManager.clearUsed()
        ' Implicit conversion: prj is expected to be a dcDocument, since CmdEngine, GhostItem,
        ' Message, GetBounds and Selection are read from it.
        Dim doc As dcDocument = prj
        If doc.CmdEngine.ShowGrid AndAlso Me.Mode = PainterModes.Screen Then
            Me.PaintGrid(g, dpensUnlock, DestSize, doc.CmdEngine)
        End If
        ' RealMousePoint is in world units; cp turns it into a drawing coordinate for the
        ' crosshair.
        Dim cmp As PointF = cp(RealMousePoint)

        Dim p1, p2 As PointF
        Dim p As PointF
        Dim poly As RectangleF
        ' p is the default (0, 0), so p1 is the world position of the top-left pixel and p2 that
        ' of the bottom-right; poly is their normalised rectangle, used to skip guide points
        ' outside the view.
        p1 = Convert(p)
        p2 = Convert(DestSize.Width, DestSize.Height)
        poly.X = Math.Min(p1.X, p2.X)
        poly.Y = Math.Min(p1.Y, p2.Y)
        poly.Width = Math.Abs(p1.X - p2.X)
        poly.Height = Math.Abs(p1.Y - p2.Y)

        ' Back to drawing coordinates so the crosshair spans exactly the visible width and height.
        p1 = cp(p1)
        p2 = cp(p2)
        If ShowAsse AndAlso Me.Mode = PainterModes.Screen Then
            g.DrawLine(dpensUnlock.LightGray, p1.X, cmp.Y, p2.X, cmp.Y)
            g.DrawLine(dpensUnlock.LightGray, cmp.X, p1.Y, cmp.X, p2.Y)
        End If
        If Me.Mode = PainterModes.Screen Then
            Paint(g, DestSize, dpensUnlock, doc.GhostItem)
            Paint(g, dpensUnlock, doc.CmdEngine.CadRefGuide)

        End If

        'Paint guidelines 
        If Me.Mode = PainterModes.Screen Then

            If ShowIngombroProgetto Then

                Dim bindRect As RectangleF = doc.GetBounds(False)
                DrawRect(g, dpensUnlock.Red, bindRect.X, bindRect.Y, bindRect.Width, bindRect.Height)


            End If
            ' About 2.67 px on screen at any zoom: 8 / mZoom / 3, so zoom 2 gives 1.33 world
            ' units.
            Dim RSel As Single = DIM_SEL / mZoom / DIV_C_SEL
            Dim lst As List(Of PointF)
            lst = doc.CmdEngine.GetGuideLinesPoints(True)
            For gi As Integer = 0 To lst.Count - 1
                If poly.Contains(lst(gi)) Then
                    FillCircle(g, Brushes.BlueViolet, lst(gi).X, lst(gi).Y, RSel)
                End If
            Next
        End If


        Dim icol As dcEnumerator = New dcEnumerator(prj)
        icol.Reset()

        Dim hImage As Boolean
        Dim hPolin As Boolean
        Dim hPDimens As Boolean
        Dim hFreeDim As Boolean
        Dim dPens As dcPens

        ' Three passes over the same enumerator, each reset and read with a different combination
        ' of the four Read flags. Pass 0 uses the pens built with the lock flag, passes 1 and 2
        ' the normal pens, and elements returned later are painted over earlier ones. The values
        ' set before the Select are overwritten by every case.
        Dim pass As Integer
        For pass = 0 To 2
            icol.Reset()
            dPens = dpensUnlock
            hImage = True
            hPolin = True
            hPDimens = True
            hFreeDim = False
            Select Case pass
                Case 0
                    hImage = True
                    hPolin = True
                    hPDimens = True
                    hFreeDim = False
                    dPens = dpensLock
                Case 1
                    hImage = False
                    hPolin = True
                    hPDimens = False
                    hFreeDim = True
                    dPens = dpensUnlock

                Case 2
                    hImage = True
                    hPolin = False
                    hPDimens = False
                    hFreeDim = True
                    dPens = dpensUnlock

            End Select

            ' Sends each element on by its runtime type; the first matching TypeOf wins and types
            ' without a branch are not drawn.
            While icol.Read(hImage, hPolin, hPDimens, hFreeDim)

                Dim po As dcPolyline
                Dim ar As dcArc
                Dim gline As dcGuideline
                Dim gcircle As dcGuidecircle
                Dim freedim As dcFreeDimension
                Dim refdim As dcReferenceDimension
                Dim lindim As dcLinearDimension
                Dim rect As dcSelection
                Dim adim As dcAngularDimension
                Dim dline As dcLine
                Dim dcir As dcCircle
                Dim dpt As dcPoint
                Dim img As dcImage
                Dim note As dcNote
                If TypeOf icol.Current Is dcPolyline Then
                    po = icol.Current
                    Me.Paint(g, dPens, po)
                ElseIf TypeOf icol.Current Is dcArc Then
                    ar = icol.Current
                    Me.Paint(g, dPens, ar)
                ElseIf TypeOf icol.Current Is dcGuideline Then
                    gline = icol.Current
                    Me.Paint(g, DestSize, dPens, gline)
                ElseIf TypeOf icol.Current Is dcGuidecircle Then
                    gcircle = icol.Current
                    Me.Paint(g, dPens, gcircle)
                ElseIf TypeOf icol.Current Is dcFreeDimension Then
                    freedim = icol.Current
                    Me.Paint(g, dPens, freedim)
                ElseIf TypeOf icol.Current Is dcReferenceDimension Then
                    refdim = icol.Current
                    Me.Paint(g, dPens, refdim)
                ElseIf TypeOf icol.Current Is dcLinearDimension Then
                    lindim = icol.Current
                    Me.Paint(g, dPens, lindim)
                ElseIf TypeOf icol.Current Is dcSelection Then
                    rect = icol.Current
                    Me.Paint(g, dPens, rect)
                ElseIf TypeOf icol.Current Is dcAngularDimension Then
                    adim = icol.Current
                    Me.Paint(g, dPens, adim)
                ElseIf TypeOf icol.Current Is dcLine Then
                    dline = icol.Current
                    Me.Paint(g, dPens, dline)
                ElseIf TypeOf icol.Current Is dcCircle Then
                    dcir = icol.Current
                    Me.Paint(g, dPens, dcir)
                ElseIf TypeOf icol.Current Is dcPoint Then
                    dpt = icol.Current
                    Me.Paint(g, dPens, dpt)
                ElseIf TypeOf icol.Current Is dcImage Then
                    img = icol.Current
                    Me.Paint(g, dPens, img)
                ElseIf TypeOf icol.Current Is dcNote Then
                    note = icol.Current
                    Me.Paint(g, dPens, note)
                End If


            End While
        Next

        ' The element still being built is painted after all stored ones with normal pens; only
        ' polylines, axes, points, images and guidelines have a branch.
        Dim newitem As IdcElement = prj.getNewItem
        If newitem IsNot Nothing Then
            If TypeOf newitem Is dcPolyline Then
                Dim po As dcPolyline = newitem
                Me.Paint(g, dpensUnlock, po)
            ElseIf TypeOf newitem Is dcAxes Then
                ' Axes preview at the item's first point: red X and blue Y arrows with tips 50 px
                ' out. Each shaft runs from a 4 px gap to 34 px; at zoom 1 that meets the arrow's
                ' notch, which DrawArrow puts 2*8 = 16 units behind the tip.
                Dim p3 As PointF = newitem.Point(0)
                DrawLine(g, dpensUnlock.Red, p3.X + DIMARRQUOTE / mZoom, p3.Y, p3.X + 50 / mZoom - 16 / mZoom, p3.Y)
                DrawLine(g, dpensUnlock.Blue, p3.X + 0, p3.Y + DIMARRQUOTE / mZoom, p3.X, p3.Y + 50 / mZoom - 16 / mZoom)
                DrawArrow(g, p3.X + 50 / mZoom, p3.Y, 0, DIM_SEL, Color.Red, Color.FromArgb(100, Color.Red))
                DrawArrow(g, p3.X + 0, p3.Y + 50 / mZoom, Math.PI / 2, DIM_SEL, Color.Blue, Color.FromArgb(100, Color.Blue))
                DrawCircle(g, dpensUnlock.Red, p3.X, p3.Y, DIMARRQUOTE / mZoom)

            ElseIf TypeOf newitem Is dcPoint Then
                Dim dp As dcPoint = newitem
                Me.Paint(g, dpensUnlock, dp)
            ElseIf TypeOf newitem Is dcImage Then
                Dim dp As dcImage = newitem
                Me.Paint(g, dpensUnlock, dp)
            ElseIf TypeOf newitem Is dcGuideline Then
                Dim gl As dcGuideline = newitem
                Me.Paint(g, DestSize, dpensUnlock, gl)
            End If
        End If

        ' Origin marker, with the same geometry as the axes preview but at world (0, 0).
        If ShowOrigine AndAlso Me.Mode = PainterModes.Screen Then
            DrawLine(g, dpensUnlock.Red, DIMARRQUOTE / mZoom, 0, 50 / mZoom - 16 / mZoom, 0)
            DrawLine(g, dpensUnlock.Blue, 0, DIMARRQUOTE / mZoom, 0, 50 / mZoom - 16 / mZoom)
            DrawArrow(g, 50 / mZoom, 0, 0, DIM_SEL, Color.Red, Color.FromArgb(100, Color.Red))
            DrawArrow(g, 0, 50 / mZoom, Math.PI / 2, DIM_SEL, Color.Blue, Color.FromArgb(100, Color.Blue))
            DrawCircle(g, dpensUnlock.Red, 0, 0, DIMARRQUOTE / mZoom)
        End If
        ' Status line in raw pixels: the transform is saved, reset so the text lands at (6, 6) at
        ' fixed size, then restored. Zoom 1.1 prints as Zoom:110%, followed by the mouse point
        ' and, on a second line, the document message.
        If Me.Mode = PainterModes.Screen Then
            Dim ot As Drawing2D.Matrix = g.Transform
            g.ResetTransform()
            Dim s As String
            s = "Zoom:" & CInt(mZoom * 100) & "% " & RealMousePoint.ToString & vbCrLf & doc.Message
            g.DrawString(s, mFontTop, Brushes.Black, 6, 6)
            g.Transform = ot
        End If

        ' The selection rubber band is drawn over everything except the legend.
        Dim ds As dcDocument = prj
        If Me.Mode = PainterModes.Screen Then
            If ds.Selection IsNot Nothing Then
                Me.Paint(g, dpensUnlock, ds.Selection)
            End If
        End If
        ' Drawn in both modes and last, because it lists what getUsed reports once every element
        ' has been painted.
        drawLegend(g, DestSize)
    End Sub
    ''' <summary>
    ''' Lists border entries bottom-up at the left edge in pixel space. Row height is the largest of
    ''' 20, text height + 0.1 and each icon height + 0.1. The swatch column is at least 20 and 4
    ''' wider than any icon, the key column as wide as the longest key + 4. Three 20 px rows on a
    ''' 600 px tall area start at y 540. A private 10 pt font in mFont's family is created and
    ''' disposed here.
    ''' </summary>
    Private Sub drawLegend(ByVal g As Graphics, ByVal sz As SizeF)
        Dim fo As Font = New Font(mFont.FontFamily, 10)

        'Paint the legend
        Dim savet As Drawing2D.Matrix = g.Transform
        g.ResetTransform()
        Dim arr() As dcBorderItem = mBorderManager.getUsed

        If arr.Length > 0 Then

            Dim _widht As Single = 20
            Dim _heigth As Single = g.MeasureString("T", fo).Height
            Dim w As Single = _heigth + 0.1
            w = Math.Max(w, 20)

            Dim maxdesc As Single = 0

            Dim i As Integer
            For i = 0 To arr.Length - 1
                Dim ic As Bitmap = arr(i).icon
                If ic IsNot Nothing Then
                    w = Math.Max(w, ic.Height + 0.1)
                    _widht = Math.Max(_widht, ic.Width + 4)
                End If
                maxdesc = Math.Max(g.MeasureString(arr(i).key, fo).Width + 4, maxdesc)
            Next
            Dim x As Single = 20
            Dim y As Single = sz.Height - (w * arr.Length)

            For i = 0 To arr.Length - 1
                Dim bo As dcBorderItem = arr(i)
                ' Entries without an icon get a colour swatch inset 4 px on every side.
                If bo.icon Is Nothing Then
                    Dim br As New SolidBrush(bo.color)
                    g.FillRectangle(br, x + 4, y + 4, _widht - 8, w - 8)
                    br.Dispose()
                Else
                    g.DrawImageUnscaled(bo.icon, x, y)
                End If
                ' Key and description are centred vertically in the row; descriptions start after
                ' the widest key so the columns line up.
                g.DrawString(bo.key, fo, Brushes.Black, x + _widht, y + (w - _heigth) * 0.5)
                g.DrawString(bo.des, fo, Brushes.Black, x + _widht + maxdesc, y + (w - _heigth) * 0.5)

                y = y + w
            Next
        End If
        ' Restores the saved transform so any further drawing on g keeps the zoom scale.
        g.Transform = savet
        fo.Dispose()
    End Sub


    ''' <summary>
    ''' Preview shapes for an operation in progress, chosen by GhostType; other types draw nothing.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal sz As SizeF, ByVal dpens As dcPens, _
    ByVal gh As dcGhostItem)

        Select Case gh.GhostType
            Case dcGhostItem.GhostItemTypes.Rectangle
                Dim p1, p2 As PointF
                p1 = gh.Point1
                p2 = gh.Point2
                ' Corners are normalised, so the rectangle has a positive size whichever way it
                ' was dragged.
                p1.X = Math.Min(p1.X, gh.Point2.X)
                p1.Y = Math.Min(p1.Y, gh.Point2.Y)
                p2.X = Math.Max(p2.X, gh.Point1.X)
                p2.Y = Math.Max(p2.Y, gh.Point1.Y)
                DrawRect(g, dpens.GoldGLine, p1.X, p1.Y, p2.X - p1.X, p2.Y - p1.Y)
            Case dcGhostItem.GhostItemTypes.Arrow
                ' Arrow preview: red shaft and an orange-filled head at Point2, aligned with the
                ' segment.
                Dim a1 As Single = Geometry.GetAngleOfSegment(gh.Point1, gh.Point2)
                DrawLine(g, dpens.Red, gh.Point1.X, gh.Point1.Y, gh.Point2.X, gh.Point2.Y)
                DrawArrow(g, gh.Point2.X, gh.Point2.Y, a1, DIM_SEL, Color.Red, Color.Orange)

            Case dcGhostItem.GhostItemTypes.GLine
                PaintGLine(g, sz, dpens, False, False, True, gh.Point1, gh.Point2)

            ' Angle preview around vertex Point1, with arms toward Point2 and Point3. The label
            ' point sits 100 px from the vertex along the mean of the two normalised arm angles,
            ' then again on the opposite side (a - π), so the dimension is drawn twice; arms at 0
            ' and π/2 place it at 45° and -135°. A blue 10 px ring marks Point3.
            Case dcGhostItem.GhostItemTypes.Angle
                Dim am As Single = Geometry.Normalize(Geometry.GetAngleOfSegment(gh.Point1, gh.Point2))
                Dim am2 As Single = Geometry.Normalize(Geometry.GetAngleOfSegment(gh.Point1, gh.Point3))
                Dim d As Single = 100 / mZoom
                Dim a As Single = (am + am2) * 0.5
                Dim p2 As PointF
                p2.X = CSng(d * Math.Cos(a) + gh.Point1.X)
                p2.Y = CSng(d * Math.Sin(a) + gh.Point1.Y)
                Paint(g, dpens, gh.Point1, gh.Point2, gh.Point3, p2)
                a -= Math.PI
                p2.X = CSng(d * Math.Cos(a) + gh.Point1.X)
                p2.Y = CSng(d * Math.Sin(a) + gh.Point1.Y)
                Paint(g, dpens, gh.Point1, gh.Point2, gh.Point3, p2)
                DrawCircle(g, Pens.Blue, gh.Point3.X, gh.Point3.Y, 10 / mZoom)

        End Select
    End Sub
    ''' <summary>
    ''' Draws the unbounded line through p1 and p2, clipped to the view. The view's four edges
    ''' (left, top, right, bottom, in world units) are intersected with the line; the hit nearest
    ''' the view centre becomes one end and the nearest remaining hit the other. With fewer than two
    ''' hits nothing is drawn. p1 and p2 are ByVal and reused for the ends.
    ''' </summary>
    Private Sub PaintGLine(ByVal g As Graphics, ByVal sz As SizeF, ByVal dpens As dcPens, _
            ByVal selected As Boolean, ByVal hilighted As Boolean, ByVal ghost As Boolean, _
            ByVal p1 As PointF, ByVal p2 As PointF)

        Dim l1 As New Line(p1, p2)
        Dim l2 As Line
        Dim pc As PointF = Convert(New PointF(sz.Width / 2, sz.Height / 2))
        Dim p_tl As PointF = Convert(New PointF())
        Dim p_br As PointF = Convert(New PointF(sz.Width, sz.Height))
        l2 = New Line(p_tl.X, p_tl.Y, p_tl.X, p_br.Y)
        Dim il(3) As PointF
        Dim bint(3) As Boolean
        If l1.Intersect(l2, il(0)) Then bint(0) = True
        l2 = New Line(p_tl.X, p_tl.Y, p_br.X, p_tl.Y)
        If l1.Intersect(l2, il(1)) Then bint(1) = True
        l2 = New Line(p_br.X, p_tl.Y, p_br.X, p_br.Y)
        If l1.Intersect(l2, il(2)) Then bint(2) = True
        l2 = New Line(p_tl.X, p_br.Y, p_br.X, p_br.Y)
        If l1.Intersect(l2, il(3)) Then bint(3) = True
        ' A negative d_min means nothing has been found yet; candidates are compared by
        ' GetPointsDistancePow to the view centre pc.
        Dim d_min As Single = -1.0!
        Dim d_corr As Single
        Dim i_min As Integer = -1
        For i As Integer = 0 To il.Length - 1
            If bint(i) = True Then
                If d_min < 0.0! Then
                    i_min = i
                    d_min = Geometry.GetPointsDistancePow(il(i), pc)
                    p1 = il(i)
                Else
                    d_corr = Geometry.GetPointsDistancePow(il(i), pc)
                    If d_corr < d_min Then
                        d_min = d_corr
                        p1 = il(i)
                        i_min = i
                    End If
                End If
            End If
        Next
        ' The chosen first end is cleared, so the second search cannot pick the same intersection.
        If i_min >= 0 Then bint(i_min) = False
        Dim trov As Boolean = False
        d_min = -1
        For i As Integer = 0 To il.Length - 1
            If bint(i) = True Then
                If d_min < 0.0! Then
                    bint(i) = False
                    d_min = Geometry.GetPointsDistancePow(il(i), pc)
                    p2 = il(i)
                    trov = True
                Else
                    d_corr = Geometry.GetPointsDistancePow(il(i), pc)
                    If d_corr < d_min Then
                        d_min = d_corr
                        p2 = il(i)
                        bint(i) = False
                        trov = True
                    End If
                End If
            End If
        Next

        ' Colour priority: ghost previews and printing use gold, then selected uses violet,
        ' highlighted green, otherwise blue.
        If trov Then
            If ghost OrElse Me.Mode = PainterModes.Printer Then
                DrawLine(g, dpens.GoldGLine, p1.X, p1.Y, p2.X, p2.Y)
            ElseIf selected Then
                DrawLine(g, dpens.VioletGLine, p1.X, p1.Y, p2.X, p2.Y)
            ElseIf hilighted Then
                DrawLine(g, dpens.GreenGLine, p1.X, p1.Y, p2.X, p2.Y)
            Else
                DrawLine(g, dpens.BlueGLine, p1.X, p1.Y, p2.X, p2.Y)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stored guide line: the clipped line, plus, while IsAdded is false, blue 2.67 px end dots, a
    ''' red 4 px ring at Point(1) and the selection squares.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal sz As SizeF, ByVal dpens As dcPens, _
    ByVal ln As dcGuideline)

        Dim p1, p2 As PointF
        p1 = ln.Point(0)
        p2 = ln.Point(1)
        PaintGLine(g, sz, dpens, ln.Selected.Enabled, ln.Hilight.Enabled, False, p1, p2)

        If ln.IsAdded = False Then
            Dim RSel As Single = DIM_SEL / mZoom / DIV_C_SEL
            Dim R As Single = DIM_SEL_ORI / mZoom / DIV_C_SEL

            FillCircle(g, Brushes.Blue, ln.Point(0).X, ln.Point(0).Y, RSel)
            FillCircle(g, Brushes.Blue, ln.Point(1).X, ln.Point(1).Y, RSel)

            DrawCircle(g, dpens.Red, ln.Point(1).X, ln.Point(1).Y, R)
            DrawSelectionHilights(g, dpens, ln)
        End If
    End Sub

    ''' <summary>
    ''' Reference guide around the cursor: dashed red lines from its point to the aligned points
    ''' when present. With ShowDragger on, each direction from Up to Left that has a distance gets a
    ''' measured double-arrow line with its value.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal cg As dcCadRefGuide)
        If cg.HasPointX Then
            DrawLine(g, dpens.RedDash, cg.Point.X, cg.Point.Y, cg.PointX.X, cg.PointX.Y)
        End If
        If cg.HasPointY Then
            DrawLine(g, dpens.RedDash, cg.Point.X, cg.Point.Y, cg.PointY.X, cg.PointY.Y)
        End If
        If ShowDragger Then
            Dim d As dcCadRefGuide.Directions
            For d = dcCadRefGuide.Directions.Up To dcCadRefGuide.Directions.Left
                If (cg.HasDistance(d)) Then

                    ' The default indexed property gives the signed distance for the direction;
                    ' only its magnitude is printed.
                    Dim dst As Single = Math.Abs(cg(d))

                    Dim p2 As PointF = cg.GetDistPoint(cg.Point, d)
                    Dim pc1 As PointF = cp(cg.Point)
                    Dim pc2 As PointF = cp(p2)
                    Dim orig As PointF = cg.Point
                    Dim fin As PointF = p2
                    Dim aorig As Single = Geometry.GetAngleOfSegment(pc1, pc2)
                    ' Pulls the start back 20 px along the line so the arrow does not sit on the
                    ' point; if 20 px is longer than the distance itself (dst 15 at zoom 1) the
                    ' offset is dropped.
                    Dim dx As Single = Math.Cos(aorig) * 20 / mZoom
                    Dim dy As Single = Math.Sin(aorig) * 20 / mZoom
                    If (Math.Pow(dx, 2) + Math.Pow(dy, 2)) > Math.Pow(dst, 2) Then
                        dx = 0
                        dy = 0
                    End If
                    pc1.X += dx
                    pc1.Y += dy
                    Dim p2c As PointF = cp(cg.GetDistPoint2(d))
                    g.DrawLine(dpens.VioletDash, p2c.X, p2c.Y, pc2.X, pc2.Y)
                    g.DrawLine(dpens.Black, pc1.X, pc1.Y, pc2.X, pc2.Y)
                    Dim pcent As PointF = Geometry.GetPointsCenter(pc1, pc2)
                    Dim yf As Single = 1.0!
                    If InvertiY Then
                        yf = -1.0!
                    End If
                    ' dx and dy were measured in drawing coordinates, where inverted Y is
                    ' mirrored, so yf flips dy and the arrow angle before DrawArrow2 works in
                    ' world space again.
                    DrawArrow2(g, orig.X + dx, orig.Y + yf * dy, yf * Geometry.GetAngleOfSegment(pcent, pc1), 4, Color.Black, Color.Black)
                    DrawArrow2(g, fin.X, fin.Y, yf * Geometry.GetAngleOfSegment(pcent, pc2), 4, Color.Black, Color.Black)

                    ' Label box from pc1, as long as the line but at least as wide as the text,
                    ' 1.2 text heights tall and lifted by its height, so Far line alignment sets
                    ' the text just above the line.
                    Dim strx As String = dst.ToString(DIMFORMATVALUE, sEnUs)
                    Dim strrct As RectangleF
                    strrct = New RectangleF
                    strrct.Location = pc1
                    strrct.Width = Geometry.GetPointsDistance(pc1, pc2)
                    Dim sz As SizeF = g.MeasureString(strx, mFont)
                    strrct.Height = sz.Height * 1.2
                    If strrct.Width < sz.Width Then strrct.Width = sz.Width
                    strrct.Y -= strrct.Height
                    Dim savet As Drawing2D.Matrix = g.Transform
                    ' Past π the rotation drops half a turn and the box moves left of pc1 by its
                    ' width; it stays on the same line but the text is not upside down.
                    If aorig > Math.PI Then
                        aorig -= Math.PI
                        strrct.X -= strrct.Width
                    End If
                    Dim sf As New StringFormat
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Far

                    Dim ropt As New Drawing2D.Matrix
                    ' g.Transform returns a copy, so the rotation is multiplied into trf and
                    ' assigned back, and savet restores the original afterwards.
                    Dim trf As Drawing2D.Matrix = g.Transform
                    ropt.RotateAt(aorig / Math.PI * 180, pc1)
                    trf.Multiply(ropt)
                    ropt.Dispose()
                    g.Transform = trf
                    g.DrawString(strx, mFont, Brushes.Black, strrct, sf)
                    g.Transform = savet
                    trf.Dispose()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Default form: the measured length as text, with fontAngle honoured.
    ''' </summary>
    Private Sub DrawQuotaLibera(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal p1 As PointF, ByVal p2 As PointF, ByVal shText As Boolean, _
    ByVal stStyle As ArrowStyles, ByVal enStyle As ArrowStyles)
        DrawQuotaLibera(g, dpens, p1, p2, shText, stStyle, enStyle, String.Empty, True)

    End Sub

    ''' <summary>
    ''' Dimension line between world points p1 and p2, with end marks and an optional label. pc1/pc2
    ''' are drawing coordinates for the line and direction angles; pc1_2/pc2_2 keep the world
    ''' points, because DrawArrow2, FillCircle and DrawLine apply cp themselves. End marks point
    ''' outward, from the midpoint toward each end.
    ''' </summary>
    Private Sub DrawQuotaLibera(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal p1 As PointF, ByVal p2 As PointF, ByVal shText As Boolean, _
    ByVal stStyle As ArrowStyles, ByVal enStyle As ArrowStyles, _
    ByVal altText As String, ByVal hfontAngle As Boolean)
        Dim d As Single = Geometry.GetPointsDistance(p1, p2)
        Dim pc1 As PointF = cp(p1)
        Dim pc2 As PointF = cp(p2)

        Dim pc1_2 As PointF = p1
        Dim pc2_2 As PointF = p2
        g.DrawLine(dpens.Black, pc1.X, pc1.Y, pc2.X, pc2.Y)
        Dim pcent As PointF = Geometry.GetPointsCenter(pc1, pc2)
        Dim yf As Single = 1.0!
        If InvertiY Then
            yf = -1.0!
        End If
        Select Case stStyle


            Case ArrowStyles.Arrow
                DrawArrow2(g, pc1_2.X, pc1_2.Y, yf * Geometry.GetAngleOfSegment(pcent, pc1), DIMARRQUOTE, Color.Black, Color.Black)


            ' Circle end: a filled dot with radius 2 px (4 * 0.5 / mZoom).
            Case ArrowStyles.Circle
                FillCircle(g, Brushes.Black, pc1_2.X, pc1_2.Y, DIMARRQUOTE * 0.5 / mZoom)

            ' Line end: a tick across the end at 45° to the dimension, reaching 4 world units on
            ' each side; yf mirrors its Y part for inverted views.
            Case ArrowStyles.Line
                Dim alfa As Single = Geometry.GetAngleOfSegment(pcent, pc1) + Math.PI / 4
                DrawLine(g, dpens.Black, pc1_2.X + CSng(Math.Cos(alfa) * DIMARRQUOTE), pc1_2.Y + yf * CSng(Math.Sin(alfa) * DIMARRQUOTE), _
                    pc1_2.X - CSng(Math.Cos(alfa) * DIMARRQUOTE), pc1_2.Y - yf * CSng(Math.Sin(alfa) * DIMARRQUOTE))
        End Select
        Select Case enStyle
            Case ArrowStyles.Arrow

                DrawArrow2(g, pc2_2.X, pc2_2.Y, yf * Geometry.GetAngleOfSegment(pcent, pc2), DIMARRQUOTE, Color.Black, Color.Black)
            Case ArrowStyles.Circle

                FillCircle(g, Brushes.Black, pc2_2.X, pc2_2.Y, DIMARRQUOTE * 0.5 / mZoom)
            Case ArrowStyles.Line
                Dim alfa As Single = Geometry.GetAngleOfSegment(pcent, pc2) + Math.PI / 4
                DrawLine(g, dpens.Black, pc2_2.X + CSng(Math.Cos(alfa) * DIMARRQUOTE), pc2_2.Y + yf * CSng(Math.Sin(alfa) * DIMARRQUOTE), _
                    pc2_2.X - CSng(Math.Cos(alfa) * DIMARRQUOTE), pc2_2.Y - yf * CSng(Math.Sin(alfa) * DIMARRQUOTE))
        End Select

        ' The label is rotated to the segment's world angle around the midpoint. With hfontAngle
        ' and a nonzero fontAngle the extra angle is added and the text starts at the midpoint,
        ' centred vertically. Otherwise it sits above the line: centred, or left-aligned when
        ' hfontAngle is false.
        If shText Then
            Dim angno As Single = Geometry.Normalize(Geometry.GetAngleOfSegment(p1, p2))
            Dim strx As String

            Dim sf As New StringFormat
            If hfontAngle Then
                If fontAngle <> 0 Then
                    angno += fontAngle
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Center
                Else
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Far
                End If
            Else
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Far
            End If
            ' A non-empty altText replaces the measured length; without it p1 (0,0) and p2 (3,4)
            ' print 5.
            If altText.Length > 0 Then
                strx = altText
            Else
                strx = d.ToString(DIMFORMATVALUE, sEnUs)
            End If


            pc1 = Geometry.GetPointsCenter(pc1, pc2)
            Dim savet As Drawing2D.Matrix = g.Transform
            ' The world angle is negated when Y is flipped, because the rotation is applied in
            ' drawing coordinates.
            If InvertiY Then
                angno = -angno
            End If
            Dim ropt As New Drawing2D.Matrix
            Dim trf As Drawing2D.Matrix = g.Transform
            ropt.RotateAt(angno / Math.PI * 180, pc1)
            trf.Multiply(ropt)
            ropt.Dispose()
            g.Transform = trf
            g.DrawString(strx, mFont, Brushes.Black, pc1, sf)
            g.Transform = savet
            trf.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Rotated text with line alignment Near.
    ''' </summary>
    Private Sub drawString(ByVal g As Graphics, ByVal tx As String, ByVal font As Font, _
    ByVal loc As PointF, ByVal rect As RectangleF, ByVal angle As Single, ByVal alignment As StringAlignment)

        drawString(g, tx, font, loc, rect, angle, alignment, StringAlignment.Near)

    End Sub
    ''' <summary>
    ''' Draws text in rect, taken in a local frame whose origin is world point loc and whose X axis
    ''' follows angle. Together with InvertiY, the sign of rect.Height picks the side: non-inverted
    ''' positive and inverted negative heights shift the frame up by the height, the other two do
    ''' not. The height is then made positive and doubled; height 10, non-inverted, shifts up 10 and
    ''' lays text out in a 20-tall box.
    ''' </summary>
    Private Sub drawString(ByVal g As Graphics, ByVal tx As String, ByVal font As Font, _
    ByVal loc As PointF, ByVal rect As RectangleF, ByVal angle As Single, ByVal alignment As StringAlignment, ByVal linealignment As StringAlignment)
        Dim sf As New StringFormat
        sf.Alignment = alignment
        sf.LineAlignment = linealignment
        Dim savet As Drawing2D.Matrix = g.Transform
        Dim rotmt As New Drawing2D.Matrix
        Dim trf As Drawing2D.Matrix = g.Transform
        loc = cp(loc)
        rotmt.Translate(loc.X, loc.Y)
        If InvertiY Then
            rotmt.Rotate(-angle / Math.PI * 180)
        Else
            rotmt.Rotate(angle / Math.PI * 180)
        End If
        If rect.Height < 0 Then
            If InvertiY Then
                rotmt.Translate(0, rect.Height)
            End If
            rect.Height = rect.Height * -1
        Else
            If Not InvertiY Then
                rotmt.Translate(0, -rect.Height)
            End If
        End If

        trf.Multiply(rotmt)
        rotmt.Dispose()
        g.Transform = trf
        rect.Height = rect.Height * 2
        g.DrawString(tx, font, Brushes.Black, rect, sf)
        g.Transform = savet
        trf.Dispose()


    End Sub
    
    ''' <summary>
    ''' One-line label whose box starts at p, which callers pass already converted to drawing
    ''' coordinates. The box is exactly the text's width and 1.2 text heights tall, lifted so its
    ''' bottom is at p.Y; centred in a box that tight, the text begins at p.X.
    ''' </summary>
    Private Sub drawString(ByVal g As Graphics, ByVal tx As String, ByVal p As PointF)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Far

        Dim rct As RectangleF
        rct = New RectangleF
        rct.Location = p
        Dim sz As SizeF = g.MeasureString(tx, mFont)
        rct.Height = sz.Height * 1.2
        rct.Width = sz.Width
        rct.Y -= rct.Height

        Dim savet As Drawing2D.Matrix = g.Transform
        g.DrawString(tx, mFont, Brushes.Black, rct, sf)

    End Sub

    ''' <summary>
    ''' Free dimension between its two points: arrowheads when QuoteArrow is on, 45° ticks
    ''' otherwise, with the length label.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal qt As dcFreeDimension)

        If QuoteArrow Then
            DrawQuotaLibera(g, dpens, qt.Point(0), qt.Point(1), True, ArrowStyles.Arrow, ArrowStyles.Arrow)
        Else
            DrawQuotaLibera(g, dpens, qt.Point(0), qt.Point(1), True, ArrowStyles.Line, ArrowStyles.Line)
        End If
        DrawSelectionHilights(g, dpens, qt)
    End Sub

    ''' <summary>
    ''' Grey extension lines join each measured point to its offset point (Point(0) to QuartoPunto,
    ''' Point(1) to QuintoPunto), and the dimension line with its length runs between the two offset
    ''' points.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal qt As dcLinearDimension)
        Dim ln11 As PointF = qt.QuartoPunto
        Dim ln12 As PointF = qt.QuintoPunto

        DrawLine(g, dpens.Gray, qt.Point(1).X, qt.Point(1).Y, ln12.X, ln12.Y)
        DrawLine(g, dpens.Gray, qt.Point(0).X, qt.Point(0).Y, ln11.X, ln11.Y)
        If QuoteArrow Then
            DrawQuotaLibera(g, dpens, ln12, ln11, True, ArrowStyles.Arrow, ArrowStyles.Arrow)
        Else
            DrawQuotaLibera(g, dpens, ln12, ln11, True, ArrowStyles.Line, ArrowStyles.Line)
        End If
        DrawSelectionHilights(g, dpens, qt)
    End Sub
    ''' <summary>
    ''' Angular dimension with vertex point0, arms toward point1 and point2, and point3 placing the
    ''' arc and label. The label gives the angle in degrees to one decimal. The arc passes through
    ''' the midpoint of point0 and point3, so its radius is half their distance.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
            ByVal point0 As PointF, ByVal point1 As PointF, ByVal point2 As PointF, ByVal point3 As PointF)

        Dim alfa As Single = Geometry.GetAngleFrom(point2, point1, point0)
        ' If the angles 2→3 and 3→1 together exceed alfa (with 0.001% tolerance), point3 lies
        ' outside the measured sector and the reflex angle is used: alfa π/2 with a sum of 3π/2
        ' becomes 3π/2 and prints 270.0°.
        Dim senso As Single = Geometry.GetAngleFrom(point2, point3, point0) + Geometry.GetAngleFrom(point3, point1, point0)
        alfa = Geometry.Normalize(alfa)
        If senso > alfa * 1.00001 Then
            alfa = Math.PI * 2 - alfa
        End If
        Dim strx As String = (alfa / Math.PI * 180).ToString("0.0", sEnUs) & "°"

        DrawLine(g, dpens.Gray, point1.X, point1.Y, point0.X, point0.Y)
        DrawLine(g, dpens.Gray, point2.X, point2.Y, point0.X, point0.Y)

        ' Leader from the vertex to point3 carrying the degree text, with no end marks and
        ' fontAngle ignored.
        DrawQuotaLibera(g, dpens, point0, point3, True, ArrowStyles.None, ArrowStyles.None, strx, False)


        Dim p_center As PointF = Geometry.GetPointsCenter(point0, point3)
        Dim p_f1 As PointF = p_center
        Dim p_f2 As PointF = p_center
        Dim mat As New Drawing2D.Matrix
        Dim pts(0) As PointF

        ' Rotations accumulate in mat. The midpoint is turned +alfa/2 for one end; the second
        ' RotateAt of -alfa then leaves a net -alfa/2 for the other, giving an arc of alfa
        ' symmetric about the leader.
        mat.RotateAt(alfa / 2.0# / Math.PI * 180, point0)
        pts(0) = p_f1
        mat.TransformPoints(pts)
        p_f1 = pts(0)
        mat.RotateAt(-alfa / Math.PI * 180, point0)
        pts(0) = p_f2
        mat.TransformPoints(pts)
        p_f2 = pts(0)
        mat.Dispose()
        Dim ar As New Arc(p_f1, p_center, p_f2)
        ' Nearly collinear points give huge radii; at a radius of 10000 or more the arc and its
        ' arrows are skipped.
        If ar.Radius < 10000 Then
            Dim center As PointF = ar.Center
            Dim startpoint As PointF = ar.StartPoint
            Dim endpoint As PointF = ar.EndPoint
            Dim a As Single = ar.StartAngle

            ' Arrowheads at both arc ends, turned ±90° from the radius so they follow the tangent.
            DrawArrow2(g, startpoint.X, startpoint.Y, Geometry.GetAngleOfSegment(center, startpoint) - Math.PI / 2, 4, Color.Black, Color.Black)
            DrawArrow2(g, endpoint.X, endpoint.Y, Geometry.GetAngleOfSegment(center, endpoint) + Math.PI / 2, 4, Color.Black, Color.Black)
            ' The start angle moves back a full turn when needed, so the sweep is positive. The
            ' arc is drawn as 24 chords; sweeps over π add 8 + radius/40 more, so radius 200 gives
            ' 37 chords.
            If ar.StartAngle > ar.EndAngle Then a = a - 2 * Math.PI
            Dim nsteps As Integer = 24
            If (ar.EndAngle - a > Math.PI) Then
                nsteps += CInt(8.0! + ar.Radius / 40.0!)
            End If
            Dim [step] As Single = (ar.EndAngle - a) / nsteps
            If ar.Radius < 10000 Then
                For i As Integer = 1 To nsteps
                    endpoint.X = CSng(center.X + Math.Cos(a + [step] * i) * ar.Radius)
                    endpoint.Y = CSng(center.Y + Math.Sin(a + [step] * i) * ar.Radius)
                    g.DrawLine(dpens.Black, cp(startpoint), cp(endpoint))
                    startpoint = endpoint
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Angular dimension from the element's four points, plus selection markers.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal qt As dcAngularDimension)

        Paint(g, dpens, qt.Point(0), qt.Point(1), qt.Point(2), qt.Point(3))
        DrawSelectionHilights(g, dpens, qt)
    End Sub
    ''' <summary>
    ''' Leader from Point(0) (arrowhead) to Point(1) (dot), then a horizontal shelf as long as the
    ''' text. When the leader points left (angle between π/2 and 3π/2) the shelf and text extend
    ''' left of Point(1), otherwise to the right; the text sits just above the shelf.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal qt As dcReferenceDimension)
        DrawQuotaLibera(g, dpens, qt.Point(0), qt.Point(1), False, ArrowStyles.Arrow, ArrowStyles.Circle)

        Dim sz As SizeF = g.MeasureString(qt.Text, mFont)
        Dim a As Single = Geometry.GetAngleOfSegment(qt.Point(0), qt.Point(1))
        If a > Math.PI / 2 AndAlso a < Math.PI * 1.5 Then
            DrawLine(g, dpens.Black, qt.Point(1).X, qt.Point(1).Y, qt.Point(1).X - sz.Width, qt.Point(1).Y)
            g.DrawString(qt.Text, mFont, Brushes.Black, Me.cx(qt.Point(1).X) - sz.Width, Me.cy(qt.Point(1).Y) - sz.Height)
        Else
            DrawLine(g, dpens.Black, qt.Point(1).X, qt.Point(1).Y, qt.Point(1).X + sz.Width, qt.Point(1).Y)
            g.DrawString(qt.Text, mFont, Brushes.Black, Me.cx(qt.Point(1).X), Me.cy(qt.Point(1).Y) - sz.Height)
        End If

        DrawSelectionHilights(g, dpens, qt)
    End Sub

    ''' <summary>
    ''' Guide circle, drawn only when its radius exceeds 1. A grey radius line joins the centre to
    ''' Point(1). Printing uses the blue guide pen, selected circles add a radius dimension in
    ''' violet, highlighted ones are green. Reference points and selection markers are drawn
    ''' whatever the radius.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal cr As dcGuidecircle)
        Dim ro As RectangleF = cr.GetBounds
        Dim p As PointF = ro.Location
        Dim r As Single = cr.Radius
        Dim s As Single = 0
        ' The bounds location has the smallest Y, which is the bottom on screen when inverted, so
        ' the ellipse top is lifted by the diameter.
        If InvertiY Then s = r * 2
        If r > 1 Then
            g.DrawLine(dpens.LightGrayTrasp, Me.cx(cr.Center.X), Me.cy(cr.Center.Y), Me.cx(cr.Point(1).X), Me.cy(cr.Point(1).Y))
            If Me.Mode = PainterModes.Printer Then
                g.DrawEllipse(dpens.BlueGLine, Me.cx(p.X), Me.cy(p.Y) - s, r * 2, r * 2)
            ElseIf cr.Selected.Enabled Then

                DrawQuotaLibera(g, dpens, cr.Center, cr.Point(1), True, ArrowStyles.None, ArrowStyles.None)
                g.DrawEllipse(dpens.VioletGLine, Me.cx(p.X), Me.cy(p.Y) - s, r * 2, r * 2)
            ElseIf cr.Hilight.Enabled Then

                g.DrawEllipse(dpens.GreenGLine, Me.cx(p.X), Me.cy(p.Y) - s, r * 2, r * 2)
            Else
                g.DrawEllipse(dpens.BlueGLine, Me.cx(p.X), Me.cy(p.Y) - s, r * 2, r * 2)
            End If
        End If

        Me.DrawRefPoints(g, dpens, cr, False)
        DrawSelectionHilights(g, dpens, cr)
    End Sub
    ''' <summary>
    ''' Point markers with an 8 px radius. Origin points get two red rings, green while selected on
    ''' screen. Anchor points get a ring, a cross and their ComponentType label on a translucent
    ''' white box to the right. All others get a ring and a cross, green while selected.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal pt As dcPoint)
        Dim p As PointF = pt.Point(0)
        Dim r As Single = DIM_SEL / mZoom


        Select Case pt.PointObjType
            Case dcPoint.PointObjTypes.Origin
                If pt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    DrawCircle(g, dpens.Green, p.X, p.Y, r / 2)
                    DrawCircle(g, dpens.GreenPoly, p.X, p.Y, r)
                    DrawRefPoints(g, dpens, pt, True)
                    DrawSelectionHilights(g, dpens, pt)

                Else
                    DrawCircle(g, dpens.Red, p.X, p.Y, r / 2)
                    DrawCircle(g, dpens.RedPoly, p.X, p.Y, r)
                    DrawRefPoints(g, dpens, pt, True)
                    DrawSelectionHilights(g, dpens, pt)
                End If
            Case dcPoint.PointObjTypes.Anchor
                Dim sz As SizeF = g.MeasureString(pt.ComponentType, mFont)
                Dim rect As RectangleF
                Dim br As SolidBrush
                If pt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    DrawCircle(g, dpens.GreenPoly, p.X, p.Y, r)
                    DrawLine(g, dpens.Green, p.X - r, p.Y, p.X + r, p.Y)
                    DrawLine(g, dpens.Green, p.X, p.Y - r, p.X, p.Y + r)
                    ' The label box starts just right of the ring (1.01 r) and half a text height
                    ' off the point in world Y.
                    rect = New RectangleF(New PointF(cx(p.X + r * 1.01), cy(p.Y + sz.Height / 2)), g.MeasureString(pt.ComponentType, mFont))
                    br = New SolidBrush(Color.FromArgb(180, Color.White))
                    g.FillRectangle(br, rect)
                    g.DrawString(pt.ComponentType, mFont, Brushes.Green, cx(p.X + r * 1.01), cy(p.Y + sz.Height / 2))
                    br.Dispose()
                    DrawRefPoints(g, dpens, pt, True)
                    DrawSelectionHilights(g, dpens, pt)
                Else
                    DrawCircle(g, dpens.BluePoly, p.X, p.Y, r)
                    DrawLine(g, dpens.Blue, p.X - r, p.Y, p.X + r, p.Y)
                    DrawLine(g, dpens.Blue, p.X, p.Y - r, p.X, p.Y + r)
                    rect = New RectangleF(New PointF(cx(p.X + r * 1.01), cy(p.Y + sz.Height / 2)), g.MeasureString(pt.ComponentType, mFont))
                    br = New SolidBrush(Color.FromArgb(180, Color.White))
                    g.FillRectangle(br, rect)
                    g.DrawString(pt.ComponentType, mFont, Brushes.Blue, cx(p.X + r * 1.01), cy(p.Y + sz.Height / 2))

                    DrawRefPoints(g, dpens, pt, True)
                    DrawSelectionHilights(g, dpens, pt)
                    br.Dispose()
                End If
            Case Else
                If pt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    DrawCircle(g, dpens.GreenPoly, p.X, p.Y, r)
                    DrawLine(g, dpens.GreenGLine, p.X - r, p.Y, p.X + r, p.Y)
                    DrawLine(g, dpens.GreenGLine, p.X, p.Y - r, p.X, p.Y + r)
                    DrawRefPoints(g, dpens, pt, True)
                    DrawSelectionHilights(g, dpens, pt)
                Else
                    DrawCircle(g, dpens.BluePoly, p.X, p.Y, r)
                    DrawLine(g, dpens.Blue, p.X - r, p.Y, p.X + r, p.Y)
                    DrawLine(g, dpens.Blue, p.X, p.Y - r, p.X, p.Y + r)

                    DrawRefPoints(g, dpens, pt, True)
                    DrawSelectionHilights(g, dpens, pt)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Images are screen-only. A dotted line joins Point(1) to Point(3), where an 8 px ring marks a
    ''' handle. The bitmap is drawn with the transform rebuilt in pixels: moved to the InvConvert
    ''' position of Point(0), rotated by the element angle, scaled by its factors times the zoom.
    ''' Inverted views use a negative Y scale and a destination rectangle flipped back.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
        ByVal im As dcImage)
        If Me.Mode = PainterModes.Printer Then Return
        Dim p As PointF = im.Point(0)
        Dim img As Bitmap = im.image
        Dim p2 As PointF = im.Point(1)
        Dim p3 As PointF = im.Point(3)
        p3.X = cx(p3.X)
        p3.Y = cy(p3.Y)


        p2.X = cx(p2.X)
        p2.Y = cy(p2.Y)
        Dim dr As Single = DIM_SEL / mZoom
        g.DrawLine(dpens.BlackDot, p2.X, p2.Y, p3.X, p3.Y)
        g.DrawEllipse(dpens.Black, p3.X - dr, p3.Y - dr, dr + dr, dr + dr)

        If img IsNot Nothing Then
            Dim savet As Drawing2D.Matrix = g.Transform
            g.ResetTransform()
            Try
                If InvertiY Then
                    g.TranslateTransform(p.X * mZoom + mOffsetx, -p.Y * mZoom + mOffsety)
                    g.RotateTransform(-im.angle * 57.295777!)
                    g.ScaleTransform(im.scalax * mZoom, -im.scalay * mZoom)
                Else
                    g.TranslateTransform(p.X * mZoom + mOffsetx, p.Y * mZoom + mOffsety)
                    g.RotateTransform(im.angle * 57.295777!)
                    g.ScaleTransform(im.scalax * mZoom, im.scalay * mZoom)
                End If
                Dim dr1 As New Rectangle(0, 0, img.Width, img.Height)
                If InvertiY Then
                    dr1.Y = dr1.Height
                    dr1.Height = dr1.Height * -1
                End If
                ' Selected images are drawn at half opacity: Matrix33 of the colour matrix scales
                ' the alpha channel.
                If im.Selected.Enabled Then
                    Dim cmatrix As ColorMatrix = New ColorMatrix
                    Dim ab As ImageAttributes = New ImageAttributes
                    cmatrix.Matrix33 = 0.5!
                    ab.SetColorMatrix(cmatrix)
                    g.DrawImage(img, dr1, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ab)
                    ab.Dispose()
                Else
                    g.DrawImage(img, dr1)
                End If
            Catch ex As Exception
            Finally
                g.Transform = savet
            End Try

        End If
        DrawRefPoints(g, dpens, im, True)
        DrawSelectionHilights(g, dpens, im)
    End Sub
    ''' <summary>
    ''' Plain blue segment, with end and mid reference points and selection markers.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal ln As dcLine)
        DrawLine(g, dpens.Blue, ln.Point(0).X, ln.Point(0).Y, ln.Point(1).X, ln.Point(1).Y)
        DrawRefPoints(g, dpens, ln, True)
        DrawSelectionHilights(g, dpens, ln)
    End Sub
    ''' <summary>
    ''' Note box: border polygon from getPoly, optional image, bold title and body text. They are
    ''' laid out in the frame of the edge Point(0)→Point(1), and the distance of Point(2) from that
    ''' edge sets the height.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, ByVal nt As dcNote)

        Dim p() As PointF = nt.getPoly

        For i As Integer = 0 To p.Length - 1
            p(i).X = cx(p(i).X)
            If InvertiY Then
                p(i).Y = cy(p(i).Y)
            Else
                p(i).Y = cy(p(i).Y)
            End If

        Next

        Dim l As New Line(nt.Point(0), nt.Point(1))
        Dim rect As RectangleF
        rect = New RectangleF(New PointF, New SizeF)
        rect.Width = Geometry.GetPointsDistance(nt.Point(0), nt.Point(1))
        rect.Height = l.GetDistance(nt.Point(2))
        Dim angno As Single = Geometry.GetAngleOfSegment(nt.Point(0), nt.Point(1))
        Dim allineamento As Single = angno
        ' An image takes a square of side min(width, height) at the start of the box, and the text
        ' box moves right by that side; a 100 × 40 box leaves 60 for text.
        If nt.Image IsNot Nothing Then
            Dim p1 As PointF
            Dim diag As Single = Math.Min(rect.Height, rect.Width)
            rect.X += diag
            rect.Width -= rect.X

            Dim im As Bitmap = nt.Image
            Dim savet As Drawing2D.Matrix = g.Transform
            g.ResetTransform()
            Try
                Dim scx As Single = diag / im.Width
                Dim scy As Single = diag / im.Height
                If scy <> 0 AndAlso scx <> 0 Then
                    p1 = nt.Point(0)
                    If InvertiY Then

                        g.TranslateTransform(p1.X * mZoom + mOffsetx, -p1.Y * mZoom + mOffsety)
                        g.RotateTransform(-allineamento * 57.295777!)
                        g.ScaleTransform(scx * mZoom, -scy * mZoom)
                    Else

                        g.TranslateTransform(p1.X * mZoom + mOffsetx, p1.Y * mZoom + mOffsety)
                        g.RotateTransform(allineamento * 57.295777!)
                        g.ScaleTransform(scx * mZoom, scy * mZoom)
                    End If

                    Dim dr As New Rectangle(0, 0, im.Width, im.Height)
                    If InvertiY Then
                        ' The cross product tells which side of the edge Point(2) lies on; the
                        ' destination rectangle is shifted or flipped so the image falls inside
                        ' the box on that side.
                        If Geometry.CrossProductLength(nt.Point(0), nt.Point(1), nt.Point(2)) < 0 Then
                            dr.Y = dr.Height
                            dr.Height = dr.Height * -1
                        Else
                            dr.Height = dr.Height * -1
                        End If
                    Else
                        If Geometry.CrossProductLength(nt.Point(0), nt.Point(1), nt.Point(2)) >= 0 Then
                            dr.Y = -dr.Height
                        End If
                    End If


                    g.DrawImage(im, dr)
                End If
            Catch ex As Exception
            Finally
                g.Transform = savet
            End Try

        End If
        ' Text inset of 8 px on all sides; a negative height then tells drawString that the box
        ' lies on the other side of the edge.
        rect.X = rect.X + DIM_SEL / mZoom
        rect.Y = rect.Y + DIM_SEL / mZoom
        rect.Width = rect.Width - DIM_SEL / mZoom * 2
        rect.Height = rect.Height - DIM_SEL / mZoom * 2
        If Geometry.CrossProductLength(nt.Point(0), nt.Point(1), nt.Point(2)) < 0 Then
            rect.Height = rect.Height * -1
        End If
        ' When a title exists, the body text starts one bold-title height lower.
        If nt.Title.Length > 0 Then
            drawString(g, nt.Title, mFontBold, nt.Point(0), rect, angno, StringAlignment.Center)
            Dim t1 As Single = rect.Y
            rect.Y = t1 + g.MeasureString(nt.Title, mFontBold).Height
        End If
        If nt.Text.Length > 0 Then
            drawString(g, nt.Text, mFont, nt.Point(0), rect, angno, StringAlignment.Near)
        End If

        ' Border by style; a selected note on screen also gets a translucent grey fill and a red
        ' outline in the matching dash style. Other border values draw only while selected.
        Select Case nt.Border
            Case dcNote.BorderTypes.DotDot
                If nt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    g.FillPolygon(dpens.BrushLightGrayTrasp, p)
                    g.DrawPolygon(dpens.RedDot, p)
                Else
                    g.DrawPolygon(dpens.BlackDot, p)
                End If

            Case dcNote.BorderTypes.Solid
                If nt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    g.FillPolygon(dpens.BrushLightGrayTrasp, p)
                    g.DrawPolygon(dpens.Red, p)
                Else
                    g.DrawPolygon(dpens.Black, p)
                End If
            Case dcNote.BorderTypes.Dash
                If nt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    g.FillPolygon(dpens.BrushLightGrayTrasp, p)
                    g.DrawPolygon(dpens.RedDash, p)
                Else
                    g.DrawPolygon(dpens.BlackDash, p)
                End If
            Case Else
                If nt.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    g.FillPolygon(dpens.BrushLightGrayTrasp, p)
                    g.DrawPolygon(dpens.LightGray, p)

                End If
        End Select


        ' Reference points only for selected notes; selection squares always, since
        ' DrawSelectionHilights does its own lock and printer checks.
        If nt.Selected.Enabled Then
            DrawRefPoints(g, dpens, nt, False)
        End If
        DrawSelectionHilights(g, dpens, nt)

    End Sub

    ''' <summary>
    ''' Circle always in blue; while selected on screen, a radius dimension from the centre to
    ''' Point(1) is added.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal cr As dcCircle)
        Dim ro As RectangleF = cr.GetBounds
        Dim p As PointF = ro.Location
        Dim r As Single = cr.Radius
        Dim s As Single = 0
        If InvertiY Then s = r * 2
        If cr.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
            DrawQuotaLibera(g, dpens, cr.Center, cr.Point(1), True, ArrowStyles.None, ArrowStyles.None)

            g.DrawEllipse(dpens.Blue, Me.cx(p.X), Me.cy(p.Y) - s, r * 2, r * 2)

        Else
            g.DrawEllipse(dpens.Blue, Me.cx(p.X), Me.cy(p.Y) - s, r * 2, r * 2)
        End If
        Me.DrawRefPoints(g, dpens, cr, False)
        DrawSelectionHilights(g, dpens, cr)
    End Sub


    ''' <summary>
    ''' Rubber band: for the ScalaXImg command, a line between the two points with a translated
    ''' label at its midpoint; otherwise the normalised rectangle.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal r As dcSelection)
        Select Case r.cmd
            Case dcSelection.SelectionCmds.ScalaXImg
                Dim x1 As Single
                Dim y1 As Single
                Dim x2 As Single
                Dim y2 As Single
                Dim xy As PointF
                x1 = r.Point(0).X
                y1 = r.Point(0).Y
                x2 = r.Point(1).X
                y2 = r.Point(1).Y
                xy = New PointF(x1 + x2, y1 + y2)
                xy.X = xy.X * 0.5
                xy.Y = xy.Y * 0.5
                xy.X = cx(xy.X)
                xy.Y = cy(xy.Y)
                drawString(g, dcGlob.trad("Scala X"), xy)
                DrawLine(g, dpens.SelPen, x1, y1, x2, y2)
            Case Else
                Dim x1 As Single
                Dim y1 As Single
                Dim x2 As Single
                Dim y2 As Single
                x1 = System.Math.Min(r.Point(0).X, r.Point(1).X)
                y1 = System.Math.Min(r.Point(0).Y, r.Point(1).Y)
                x2 = System.Math.Max(r.Point(0).X, r.Point(1).X)
                y2 = System.Math.Max(r.Point(0).Y, r.Point(1).Y)
                DrawRect(g, dpens.SelPen, x1, y1, x2 - x1, y2 - y1)
        End Select
    End Sub

    ''' <summary>
    ''' Three-point arc from Point(0) through Point(1) to Point(2), drawn as chords like the angular
    ''' dimension: 24, plus 8 + radius/40 when the sweep exceeds π. A violet cross, 4 px each side,
    ''' marks the centre.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal ar As dcArc)
        Dim p1 As PointF = ar.Point(0)
        Dim p2 As PointF = ar.Point(2)
        Dim arc As New Arc(p1, ar.Point(1), p2)
        Dim center As PointF = arc.Center
        Dim startpoint As PointF = arc.StartPoint
        Dim endpoint As PointF = arc.EndPoint
        Dim a As Single = arc.StartAngle
        ' Moving the start back a full turn keeps the sweep positive when the start angle is
        ' numerically larger; a start of 350° and an end of 10° become -10° to 10°.
        If arc.StartAngle > arc.EndAngle Then a = a - 2 * Math.PI
        Dim nsteps As Integer = 24
        If (arc.EndAngle - a > Math.PI) Then
            nsteps += CInt(8.0! + arc.Radius / 40.0!)
        End If
        Dim [step] As Single = (arc.EndAngle - a) / nsteps
        For i As Integer = 1 To nsteps
            endpoint.X = CSng(center.X + Math.Cos(a + [step] * i) * arc.Radius)
            endpoint.Y = CSng(center.Y + Math.Sin(a + [step] * i) * arc.Radius)
            g.DrawLine(dpens.Blue, cp(startpoint), cp(endpoint))
            startpoint = endpoint
        Next
        DrawLine(g, dpens.Violet, arc.Center.X - DIM_SEL / mZoom / 2, arc.Center.Y, _
                arc.Center.X + DIM_SEL / mZoom / 2, arc.Center.Y)
        DrawLine(g, dpens.Violet, arc.Center.X, arc.Center.Y - DIM_SEL / mZoom / 2, _
                                        arc.Center.X, arc.Center.Y + DIM_SEL / mZoom / 2)

        DrawRefPoints(g, dpens, ar, False)

        DrawSelectionHilights(g, dpens, ar)

    End Sub

    ''' <summary>
    ''' Edge-border rendering switch for polylines; copied to print painters.
    ''' </summary>
    Public Property showBorder As Boolean = False

    ''' <summary>
    ''' Polyline or region painter, with the whole body in a Try, so a failing element is drawn only
    ''' in part and the frame goes on. Points are converted once to drawing coordinates and reused
    ''' for fill, outline, label and centroid.
    ''' </summary>
    Private Sub Paint(ByVal g As Graphics, ByVal dpens As dcPens, _
    ByVal pl As dcPolyline)
        Try
            'Paint path 
            Dim p() As PointF = pl.GetPolyline
            Dim pe As PointF

            For k As Integer = 0 To p.Length - 1
                p(k).X = cx(p(k).X)
                p(k).Y = cy(p(k).Y)
            Next

            If pl.jobKey.Length > 0 Then
                Dim pc As PointF = Geometry.GetCentroidPolygon(p)
                
                drawString(g, pl.jobKey, pc)
            End If


            ' Three or more points make a shape: IsForo adds a faint red fill (alpha 30). The
            ' outline is violet or green when selected on screen, red or blue otherwise; open
            ' shapes use DrawLines, so the closing edge is left out. Two points give a red
            ' segment; fewer draw nothing.
            If p.Length >= 3 Then
                If pl.IsForo Then
                    Dim br As New SolidBrush(Color.FromArgb(30, Color.Red))
                    g.FillPolygon(br, p)
                    br.Dispose()
                End If
                If pl.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then
                    If pl.IsForo Then
                        If pl.isOpen = False Then
                            g.DrawPolygon(dpens.VioletPoly, p)
                        Else
                            g.DrawLines(dpens.VioletPoly, p)
                        End If
                    Else
                        If pl.isOpen = False Then
                            g.DrawPolygon(dpens.GreenPoly, p)
                        Else
                            g.DrawLines(dpens.GreenPoly, p)
                        End If
                    End If
                Else
                    If pl.IsForo Then
                        If pl.isOpen = False Then
                            g.DrawPolygon(dpens.RedPoly, p)
                        Else
                            g.DrawLines(dpens.RedPoly, p)
                        End If
                    Else
                        If pl.isOpen = False Then
                            g.DrawPolygon(dpens.BluePoly, p)
                        Else
                            g.DrawLines(dpens.BluePoly, p)
                        End If
                    End If
                End If
            ElseIf p.Length = 2 Then
                g.DrawLine(dpens.Red, p(0), p(1))
            End If
            Dim sp As PointF


            Dim i As Integer
            ' Point numbers start at p.1 and appear only on unlocked layers.
            If ShowRifPoint AndAlso pl.Layer.Locked = False Then
                For i = 0 To pl.PointsCount - 1
                    sp = pl.Point(i)
                    g.DrawString("p." & (i + 1).ToString, mFont, Brushes.Gray, cp(sp))
                Next
            End If

            ' Each arc-type point gets a radius label. The arc runs through its neighbours,
            ' wrapping at both ends. pend is pushed 20 world units outward by dividing the radial
            ' vector by 5% of its length: (100, 0) becomes (20, 0). A reversed arrowhead (negative
            ' size) sits on the arc point, and a label such as R12.5 runs from the centre along
            ' the radius, right-aligned.
            If showArcMeasure Then
                Dim pstart As PointF
                Dim pcent As PointF
                Dim pend As PointF
                Dim ar As Arc
                Dim pen1 As Pen = New Pen(Brushes.Black, 0.0!)
                For i = 0 To pl.PointsCount - 1
                    If pl.PointType(i) = PointTypes.Arc Then

                        Dim i0 As Integer = i - 1
                        If i0 < 0 Then i0 = pl.PointsCount - 1
                        Dim i1 As Integer = (i + 1) Mod pl.PointsCount
                        ar = New Arc(pl.Point(i0), pl.Point(i), pl.Point(i1))
                        pcent = ar.Center
                        pstart = pl.Point(i)
                        pend = pl.Point(i)
                        pend.X -= pcent.X
                        pend.Y -= pcent.Y
                        Dim len As Single = Math.Sqrt(pend.X * pend.X + pend.Y * pend.Y)
                        If len > 0 Then
                            pend.X /= (len * 0.05)
                            pend.Y /= (len * 0.05)
                            pend.X += pstart.X
                            pend.Y += pstart.Y
                            Dim itex As String = "R" & ar.Radius.ToString(DIMFORMATVALUE, sEnUs)
                            Dim sz As RectangleF
                            Dim pp As PointF
                            sz = New RectangleF(pp, g.MeasureString(itex, mFontSmall))
                            sz.Y = -sz.Height / 2
                            ' The label box spans the radius minus 4, so the text ends 4 units
                            ' short of the arc; it falls back to 4 when the radius is zero,
                            ' negative or above 10000000.
                            If ar.Radius > 0 AndAlso ar.Radius <= 10000000 Then
                                sz.Width = ar.Radius - 4.0!
                            Else
                                sz.Width = 4
                            End If
                            Dim alfa As Single = Geometry.GetAngleOfSegment(pstart, pend)

                            DrawArrow2(g, pstart.X, pstart.Y, alfa, -DIM_SEL * 0.5!, Color.Black, Color.Black)
                            drawString(g, itex, mFontSmall, pcent, sz, alfa, StringAlignment.Far, StringAlignment.Near)

                            pstart = Me.cp(pstart)
                            pend = Me.cp(pend)
                            g.DrawLine(pen1, pstart, pend)
                        End If
                    End If
                Next
                pen1.Dispose()
            End If
            DrawRefPoints(g, dpens, pl, True)

            Dim DRS As Single
            ' Marks point 0 only: both branches leave the loop on the first pass, drawing a 4 px
            ' dot, gold for an arc point and firebrick otherwise.
            If Me.Mode = PainterModes.Screen Then
                DRS = DIM_SEL_ORI / mZoom / DIV_C_SEL
                For i = 0 To pl.PointsCount - 1
                    If pl.PointType(i) = PointTypes.Arc Then
                        FillCircle(g, Brushes.Gold, pl.Point(i).X, pl.Point(i).Y, DRS)
                        Exit For
                    Else
                        FillCircle(g, Brushes.Firebrick, pl.Point(i).X, pl.Point(i).Y, DRS)
                        Exit For
                    End If
                Next
            End If
            ' Borders for each edge from point i to the next, wrapping. The edge's label selects a
            ' border entry; when one exists it is drawn 4 px outside the edge with a 1.5 px pen.
            ' Its icon, or a red ring with the label, is placed 40 px out via GetBorderPoint.
            If showBorder Then
                Dim lab As String

                Dim I1 As Integer
                Dim bord As dcBorderItem

                Dim im As Bitmap
                Dim p1 As PointF
                Dim p2 As PointF

                Dim cpt As PointF = pl.getCentroid
                cpt.X = cx(cpt.X)
                cpt.Y = cy(cpt.Y)
                Dim rx As Single = 8 / mZoom

                For i = 0 To pl.PointsCount - 1
                    I1 = (i + 1) Mod pl.PointsCount
                    im = Nothing
                    lab = pl.BrColorLabel(i)

                    bord = Me.mBorderManager.getBorder(lab)

                    Dim bArc As Boolean = False
                    If pl.PointType(i) = PointTypes.Arc _
                  OrElse pl.PointType(I1) = PointTypes.Arc Then
                        bArc = True
                    End If
                    Dim pn As Pen = Nothing

                    If bord IsNot Nothing Then
                        pn = New Pen(bord.color, 1.5! / mZoom)
                        im = bord.icon

                    End If
                    ' An edge touching an arc point is handled only from the arc point itself: the
                    ' arc through its neighbours is enlarged by 4 px and sampled into a polyline.
                    ' An edge whose end alone is an arc point draws nothing here.
                    If bArc Then
                        If pl.PointType(i) = PointTypes.Arc Then
                            Dim ia As Integer = i - 1
                            If ia < 0 Then ia = pl.PointsCount - 1
                            If bord IsNot Nothing Then
                                Dim ar As New Arc(pl.Point(ia), pl.Point(i), pl.Point(I1))
                                Dim anglelen As Single = Geometry.GetAngleFrom(pl.Point(ia), pl.Point(I1), pl.Point(i))
                                If ar.Circle.Radius > 0.0! Then
                                    If ar.Circle.Radius < 10000000 Then
                                        ar.setRadius(ar.Circle.Radius + 4.0! / mZoom)
                                        Dim arl() As PointF = Geometry.GetArcPolyline(ar, anglelen <= Math.PI)
                                        For ip As Integer = 0 To arl.Length - 1
                                            arl(ip).X = cx(arl(ip).X)
                                            arl(ip).Y = cy(arl(ip).Y)
                                        Next
                                        g.DrawLines(pn, arl)

                                    End If
                                End If
                            End If
                            pe = pl.GetBorderPoint(i, 40 / mZoom)
                            If im IsNot Nothing Then
                                ' The icon is placed in pixels with the transform reset, so it
                                ' keeps its bitmap size at every zoom.
                                pe = Me.InvConvert(pe)
                                Dim tm As Drawing2D.Matrix = g.Transform
                                g.ResetTransform()
                                g.DrawImageUnscaled(im, CInt(pe.X - im.Width * 0.5), CInt(pe.Y - im.Height * 0.5))
                                g.Transform = tm
                            Else
                                g.DrawEllipse(Pens.Red, Me.cx(pe.X) - rx * 0.5F, Me.cy(pe.Y) - rx * 0.5F, rx, rx)
                                g.DrawString(pl.BrColorLabel(i), mFont, Brushes.Gray, cp(pe))
                            End If
                        End If
                    Else
                        p1 = pl.Point(i)
                        p2 = pl.Point(I1)
                        p1.X = cx(p1.X)
                        p1.Y = cy(p1.Y)
                        p2.X = cx(p2.X)
                        p2.Y = cy(p2.Y)
                        ' Straight edge: the line is shifted parallel through a point 4 px outside
                        ' and drawn between the projections of the edge ends, so the border has
                        ' the edge's length.
                        Dim ln As New Line(p1, p2)
                        Dim pb As PointF = pl.GetBorderPoint(i, 4 / mZoom)
                        pb.X = cx(pb.X)
                        pb.Y = cy(pb.Y)

                        ln.SpostaParallelamente(pb)
                        If bord IsNot Nothing Then
                            g.DrawLine(pn, ln.GetProjection(p1), ln.GetProjection(p2))
                        End If
                        pe = pl.GetBorderPoint(i, 40 / mZoom)

                        If im IsNot Nothing Then
                            pe = Me.InvConvert(pe)
                            Dim tm As Drawing2D.Matrix = g.Transform
                            g.ResetTransform()
                            g.DrawImageUnscaled(im, CInt(pe.X - im.Width * 0.5), CInt(pe.Y - im.Height * 0.5))
                            g.Transform = tm
                        Else
                            g.DrawEllipse(Pens.Red, Me.cx(pe.X) - rx * 0.5F, Me.cy(pe.Y) - rx * 0.5F, rx, rx)
                            g.DrawString(pl.BrColorLabel(i), mFont, Brushes.Gray, cp(pe))
                        End If
                    End If
                    If bord IsNot Nothing Then
                        pn.Dispose()
                    End If
                Next
            End If

            DrawSelectionHilights(g, dpens, pl)
            DRS = DIM_SEL / mZoom / DIV_C_SEL
            If Me.Mode = PainterModes.Screen Then

                ' Centroid dot, 2.67 px radius, placed directly because p already holds drawing
                ' coordinates.
                pe = Geometry.GetCentroidPolygon(p)
                g.FillEllipse(Brushes.BlueViolet, pe.X - DRS, pe.Y - DRS, DRS + DRS, DRS + DRS)
            End If

            ' Selected polylines show their local axes: red along AxisA and blue along AxisB, each
            ' DRS * 8 ≈ 21 px long from the origin, with a green-yellow dot at the origin.
            If pl.Selected.Enabled AndAlso Me.Mode = PainterModes.Screen Then

                Dim pn As New Pen(Brushes.Red, 1.0! / mZoom)
                Dim pn1 As New Pen(Brushes.Blue, 1.0! / mZoom)

                Dim sang As Single
                Dim orig As PointF = pl.origin
                sang = Geometry.GetAngleOfSegment(PointF.Empty, pl.AxisA)

                DrawLine(g, pn, orig.X, orig.Y, orig.X + Math.Cos(sang) * DRS * 8, orig.Y + Math.Sin(sang) * DRS * 8)
                sang = Geometry.GetAngleOfSegment(PointF.Empty, pl.AxisB)
                DrawLine(g, pn1, orig.X, orig.Y, orig.X + Math.Cos(sang) * DRS * 8, orig.Y + Math.Sin(sang) * DRS * 8)
                pn1.Dispose()

                pn.Dispose()
                FillCircle(g, Brushes.GreenYellow, orig.X, orig.Y, DRS)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Marks every point of an element at 2.67 px radius: filled for snap points, outlined
    ''' otherwise; orange for arc points, blue-violet for the rest. Skipped for locked layers,
    ''' locked elements and printing. With medio it also fills the midpoints of consecutive pairs
    ''' and of the closing pair (first, last) whenever GetCenter reports one.
    ''' </summary>
    Private Sub DrawRefPoints(ByVal g As Graphics, ByVal dpens As dcPens, ByVal el As IdcElement, ByVal medio As Boolean)
        If el.Layer.Locked Then Return
        If el.Locked Then Return
        If Me.Mode = PainterModes.Printer Then Return

        Dim ri As Single = DIM_SEL / mZoom / DIV_C_SEL
        Dim i As Integer
        For i = 0 To el.PointsCount - 1

            If el.isSnapPoint(i) Then
                If el.PointType(i) = PointTypes.Arc Then
                    FillCircle(g, Brushes.Orange, el.Point(i).X, el.Point(i).Y, ri)
                Else
                    FillCircle(g, Brushes.BlueViolet, el.Point(i).X, el.Point(i).Y, ri)
                End If
            Else
                If el.PointType(i) = PointTypes.Arc Then
                    DrawCircle(g, Pens.Orange, el.Point(i).X, el.Point(i).Y, ri)
                Else

                    DrawCircle(g, Pens.BlueViolet, el.Point(i).X, el.Point(i).Y, ri)
                End If
            End If

        Next
        If medio Then
            Dim p As PointF
            Dim b As Boolean
            For i = 0 To el.PointsCount - 2
                p = el.GetCenter(i, i + 1, b)
                If b Then FillCircle(g, Brushes.LightSeaGreen, p.X, p.Y, ri)
            Next
            If el.PointsCount > 1 Then
                p = el.GetCenter(0, el.PointsCount - 1, b)
                If b Then FillCircle(g, Brushes.LightSeaGreen, p.X, p.Y, ri)
            End If
        End If

    End Sub

    ''' <summary>
    ''' 8 px squares on element points: violet for highlight, then red for selection, so red covers
    ''' violet. Either every point (all) or up to two indices, each checked against PointsCount.
    ''' Same lock and printer exits as DrawRefPoints.
    ''' </summary>
    Private Sub DrawSelectionHilights(ByVal g As Graphics, ByVal dpens As dcPens, ByVal el As IdcElement)
        If el.Layer.Locked Then Return
        If el.Locked Then Return
        If Me.Mode = PainterModes.Printer Then Return
        Dim r As Single = DIM_SEL / mZoom
        Dim pt As PointF
        Dim i As Integer
        If el.Hilight.Enabled Then
            If el.Hilight.all Then
                For i = 0 To el.PointsCount - 1
                    pt = el.Point(i)
                    DrawRect(g, dpens.Violet, pt.X - r / 2, pt.Y - r / 2, r, r)
                Next
            Else
                If el.Hilight.Index1 >= 0 AndAlso el.Hilight.Index1 < el.PointsCount Then
                    pt = el.Point(el.Hilight.Index1)
                    DrawRect(g, dpens.Violet, pt.X - r / 2, pt.Y - r / 2, r, r)
                End If
                If el.Hilight.Index2 >= 0 AndAlso el.Hilight.Index2 < el.PointsCount Then
                    pt = el.Point(el.Hilight.Index2)
                    DrawRect(g, dpens.Violet, pt.X - r / 2, pt.Y - r / 2, r, r)
                End If
            End If
        End If
        If el.Selected.Enabled Then
            If el.Selected.all Then
                For i = 0 To el.PointsCount - 1
                    pt = el.Point(i)
                    DrawRect(g, dpens.Red, pt.X - r / 2, pt.Y - r / 2, r, r)
                Next
            Else
                If el.Selected.Index1 >= 0 AndAlso el.Selected.Index1 < el.PointsCount Then
                    pt = el.Point(el.Selected.Index1)
                    DrawRect(g, dpens.Red, pt.X - r / 2, pt.Y - r / 2, r, r)
                End If
                If el.Selected.Index2 >= 0 AndAlso el.Selected.Index2 < el.PointsCount Then
                    pt = el.Point(el.Selected.Index2)
                    DrawRect(g, dpens.Red, pt.X - r / 2, pt.Y - r / 2, r, r)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rounded rectangle at world corner (xAxis, yAxis), with width, height and corner diameter in
    ''' drawing units. It is built from four quarter arcs, clockwise from top-left, and the straight
    ''' edges between them; inverted views take yAxis as the bottom.
    ''' </summary>
    Public Sub DrawRoundedRect(ByVal g As Graphics, _
    ByVal pn As Pen, _
    ByVal xAxis As Single, _
    ByVal yAxis As Single, _
    ByVal Width As Single, _
    ByVal Height As Single, _
    ByVal diameter As Single)
        xAxis = cx(xAxis)
        If InvertiY Then
            yAxis = cy(yAxis) - Height
        Else
            yAxis = cy(yAxis)
        End If


        Dim rect As New RectangleF(xAxis, yAxis, Width, Height)
        Dim arc As New RectangleF(rect.Location, New SizeF(diameter, diameter))
        'top left arc
        g.DrawArc(pn, arc, 180, 90)
        g.DrawLine(pn, xAxis + CInt(diameter / 2), yAxis, xAxis + Width - diameter / 2, yAxis)
        'top right arc
        arc.X = rect.Right - diameter
        g.DrawArc(pn, arc, 270, 90)
        g.DrawLine(pn, xAxis + Width, yAxis + diameter / 2, xAxis + Width, yAxis + Height - diameter / 2)
        'bottom right 
        arc.Y = rect.Bottom - diameter
        g.DrawArc(pn, arc, 0, 90)
        g.DrawLine(pn, xAxis + diameter / 2, yAxis + Height, xAxis + Width - diameter / 2, yAxis + Height)
        'bottom left
        arc.X = rect.Left
        g.DrawArc(pn, arc, 90, 90)
        g.DrawLine(pn, xAxis, yAxis + diameter / 2, xAxis, yAxis + Height - diameter / 2)


    End Sub

    ''' <summary>
    ''' Setting the zoom rebuilds the fonts and both pen sets. The new pens are assigned before the
    ''' old ones are disposed, so the fields never refer to disposed pens.
    ''' </summary>
    Public Property Zoom() As Single Implements IPainter.Zoom
        Get
            Return mZoom
        End Get
        Set(ByVal Value As Single)
            mZoom = Value
            setFonts()
            Dim sav As dcPens() = {dpensUnlock, dpensLock}
            dpensUnlock = New dcPens(mZoom, False)
            dpensLock = New dcPens(mZoom, True)
            sav(0).Dispose()
            sav(1).Dispose()
        End Set
    End Property

    ''' <summary>
    ''' Visible world rectangle for a client size: both corners converted and sorted. Zoom 2,
    ''' offsets (0, 0) and 800 × 600 give (0, 0, 400, 300); with InvertiY and offset Y 600 the
    ''' corner Ys swap to 300 and 0 and the result is the same.
    ''' </summary>
    Public Function GetScreenRect(ByVal sz As Size) As System.Drawing.RectangleF Implements IPainter.GetScreenRect
        Dim p As PointF = Convert(0, 0)
        Dim p1 As PointF = Convert(sz.Width, sz.Height)
        Dim pMin As PointF = p
        Dim pMax As PointF = p
        pMin.X = System.Math.Min(pMin.X, p1.X)
        pMin.Y = System.Math.Min(pMin.Y, p1.Y)
        pMax.X = System.Math.Max(pMax.X, p1.X)
        pMax.Y = System.Math.Max(pMax.Y, p1.Y)
        Return New RectangleF(pMin.X, pMin.Y, pMax.X - pMin.X, pMax.Y - pMin.Y)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The pen sets and fonts are released, and repeated calls do nothing.
        If Not Me.disposedValue Then
            dpensUnlock.Dispose()
            dpensLock.Dispose()
            If mFontTop IsNot Nothing Then mFontTop.Dispose()
            If mFont IsNot Nothing Then mFont.Dispose()
            If mFontBold IsNot Nothing Then mFontBold.Dispose()
            If mFontSmall IsNot Nothing Then mFontSmall.Dispose()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


End Class

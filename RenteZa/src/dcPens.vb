''' <summary>
''' Builds the set of GDI+ pens and the one brush used to draw elements, choosing colors,
''' transparency and widths from the zoom and from whether the drawing is locked. The constructor
''' fills every property through Init, and callers draw with the properties directly. The class does
''' not implement IDisposable, so a Using block cannot release it, and the caller must call Dispose
''' explicitly when done. Because the properties are settable, Dispose releases whatever object each
''' property holds at that moment.
''' </summary>
Public Class dcPens

    Public Property Red() As System.Drawing.Pen
    Public Property Blue() As System.Drawing.Pen
    Public Property RedPoly() As System.Drawing.Pen
    Public Property BluePoly() As System.Drawing.Pen
    Public Property GreenPoly() As System.Drawing.Pen
    Public Property VioletPoly() As System.Drawing.Pen
    Public Property LightGray() As System.Drawing.Pen
    Public Property LavenderBlush() As System.Drawing.Pen
    Public Property Black() As System.Drawing.Pen
    Public Property Green() As System.Drawing.Pen
    Public Property Gray() As System.Drawing.Pen
    Public Property LightGrayTrasp() As System.Drawing.Pen
    Public Property BrushLightGrayTrasp() As System.Drawing.Brush
    Public Property SelPen() As System.Drawing.Pen
    Public Property Violet() As System.Drawing.Pen
    Public Property GreenTrasp() As System.Drawing.Pen
    Public Property BlueTrasp() As System.Drawing.Pen
    Public Property GoldGLine() As System.Drawing.Pen
    Public Property VioletGLine() As System.Drawing.Pen
    Public Property GreenGLine() As System.Drawing.Pen
    Public Property BlueGLine() As System.Drawing.Pen
    Public Property VioletDash() As System.Drawing.Pen
    Public Property RedDash() As System.Drawing.Pen
    Public Property RedDot() As System.Drawing.Pen
    Public Property BlackDash() As System.Drawing.Pen
    Public Property BlackDot() As System.Drawing.Pen
    Public Property ClosedRedPoly() As System.Drawing.Pen
    Public Property ClosedBluePoly() As System.Drawing.Pen
    Public Property ClosedGreenPoly() As System.Drawing.Pen
    Public Property ClosedVioletPoly() As System.Drawing.Pen

    ''' <summary>
    ''' Both branches assign all 30 properties, and Dispose relies on this because it calls Dispose
    ''' on each one without a Nothing check. Widths written as a number over zoom shrink as zoom
    ''' grows: 2 / zoom at zoom 4 gives 0.5, and 2.2 / zoom at zoom 2 gives 1.1. A width of 0 makes
    ''' GDI+ draw a one-pixel line at any scale. Since Init is Overridable and the constructor calls
    ''' it, an override runs before a derived class's own field initializers and constructor body.
    ''' </summary>
    Protected Overridable Sub Init(ByVal zoom As Single, ByVal locked As Boolean)

        ' Alpha values range from 0 to 255. When locked, alfa - 20 gives 40 for the G-line pens;
        ' when unlocked, alfa + 30 gives 90. transparent is used only for the closed-polygon pens
        ' of the locked branch.
        Dim alfa As Integer = 60, transparent As Integer = 40
        ' Locked drawing fades almost everything: ordinary pens get alpha 60, while the
        ' closed-polygon, G-line and Trasp pens drop to 40.
        If locked Then

            Green = New Pen(Color.FromArgb(alfa, System.Drawing.Color.Green), 0)
            Violet = New Pen(Color.FromArgb(alfa, System.Drawing.Color.Violet), 0)
            RedPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Red), 2 / zoom)
            BluePoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Blue), 2 / zoom)
            GreenPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Green), 2 / zoom)
            VioletPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Violet), 2 / zoom)
            ' SelPen is the same in both branches, opaque DarkOrchid at 2.2 / zoom, so selection
            ' looks the same on locked and unlocked drawings.
            SelPen = New System.Drawing.Pen(Color.DarkOrchid, 2.2 / zoom)
            ClosedRedPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(transparent, Color.Red), 2 / zoom)
            ClosedBluePoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(transparent, Color.Blue), 2 / zoom)
            ClosedGreenPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(transparent, Color.Green), 2 / zoom)
            ClosedVioletPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(transparent, Color.Violet), 2 / zoom)

            VioletGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa - 20, Color.Violet), 2 / zoom)
            GreenGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa - 20, Color.Green), 2 / zoom)
            BlueGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa - 20, Color.Blue), 1.2 / zoom)
            GoldGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa - 20, Color.Gold), 1.2 / zoom)
            Red = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Red), 0)
            Blue = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Blue), 0)
            LightGray = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.LightGray), 0)
            LavenderBlush = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.LavenderBlush), 0)
            Black = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Black), 0)
            VioletDash = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Violet), 0)
            RedDash = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Red), 0)
            BlackDash = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Black), 0)
            BlackDot = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Black), 0)
            RedDot = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Red), 0)
            BlueTrasp = New System.Drawing.Pen(System.Drawing.Color.FromArgb(40, System.Drawing.Color.Blue), 0)
            GreenTrasp = New System.Drawing.Pen(System.Drawing.Color.FromArgb(40, System.Drawing.Color.Green), 0)
            LightGrayTrasp = New System.Drawing.Pen(System.Drawing.Color.FromArgb(40, System.Drawing.Color.LightGray), 0)
            ' The brush gets alpha 40 in both branches; unlike the Trasp pens, it is not raised to
            ' 100 when unlocked.
            BrushLightGrayTrasp = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(40, System.Drawing.Color.LightGray))
            ' Dash and dot styles are set after construction because the Pen constructor used here
            ' takes only color and width. Both branches give the same styles to the same five
            ' pens.
            VioletDash.DashStyle = Drawing2D.DashStyle.Dash
            RedDash.DashStyle = Drawing2D.DashStyle.Dash
            BlackDash.DashStyle = Drawing2D.DashStyle.Dash
            RedDot.DashStyle = Drawing2D.DashStyle.Dot
            BlackDot.DashStyle = Drawing2D.DashStyle.Dot
            Gray = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, System.Drawing.Color.Gray), 0)

        Else

            ' Unlocked pens are fully opaque, with these exceptions: the closed-polygon pens get
            ' alpha 60, the Trasp pens 100, the brush 40, and three of the G-line pens 90.
            ' GoldGLine stays fully opaque.
            Green = New Pen(System.Drawing.Color.Green, 0)
            Violet = New Pen(System.Drawing.Color.Violet, 0)
            RedPoly = New System.Drawing.Pen(Color.Red, 2 / zoom)
            BluePoly = New System.Drawing.Pen(Color.Blue, 2 / zoom)
            GreenPoly = New System.Drawing.Pen(Color.Green, 2 / zoom)
            VioletPoly = New System.Drawing.Pen(Color.Violet, 2 / zoom)
            SelPen = New System.Drawing.Pen(Color.DarkOrchid, 2.2 / zoom)
            ClosedRedPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Red), 2 / zoom)
            ClosedBluePoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Blue), 2 / zoom)
            ClosedGreenPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Green), 2 / zoom)
            ClosedVioletPoly = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa, Color.Violet), 2 / zoom)
            Red = New System.Drawing.Pen(System.Drawing.Color.Red, 0)
            Blue = New System.Drawing.Pen(System.Drawing.Color.Blue, 0)
            LightGray = New System.Drawing.Pen(System.Drawing.Color.LightGray, 0)
            LavenderBlush = New System.Drawing.Pen(System.Drawing.Color.LavenderBlush, 0)
            Black = New System.Drawing.Pen(System.Drawing.Color.Black, 0)
            VioletDash = New System.Drawing.Pen(System.Drawing.Color.Violet, 0)
            RedDash = New System.Drawing.Pen(System.Drawing.Color.Red, 0)
            BlackDash = New System.Drawing.Pen(System.Drawing.Color.Black, 0)
            BlackDot = New System.Drawing.Pen(System.Drawing.Color.Black, 0)
            RedDot = New System.Drawing.Pen(System.Drawing.Color.Red, 0)
            BlueTrasp = New System.Drawing.Pen(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Blue), 0)
            GreenTrasp = New System.Drawing.Pen(System.Drawing.Color.FromArgb(100, System.Drawing.Color.Green), 0)
            LightGrayTrasp = New System.Drawing.Pen(System.Drawing.Color.FromArgb(100, System.Drawing.Color.LightGray), 0)
            VioletDash.DashStyle = Drawing2D.DashStyle.Dash
            RedDash.DashStyle = Drawing2D.DashStyle.Dash
            BlackDash.DashStyle = Drawing2D.DashStyle.Dash
            BlackDot.DashStyle = Drawing2D.DashStyle.Dot
            RedDot.DashStyle = Drawing2D.DashStyle.Dot
            BrushLightGrayTrasp = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(40, System.Drawing.Color.LightGray))
            Gray = New System.Drawing.Pen(System.Drawing.Color.Gray, 0)

            VioletGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa + 30, Color.Violet), 2 / zoom)
            GreenGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa + 30, Color.Green), 2 / zoom)
            BlueGLine = New System.Drawing.Pen(System.Drawing.Color.FromArgb(alfa + 30, Color.Blue), 1.2 / zoom)
            GoldGLine = New System.Drawing.Pen(Color.Gold, 1.2 / zoom)

        End If
    End Sub


    ''' <summary>
    ''' Init is protected, so outside a derived class a different zoom or lock state needs a new
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal zoom As Single, ByVal locked As Boolean)
        Init(zoom, locked)
    End Sub
    ''' <summary>
    ''' Releases each of the 29 pens and the brush exactly once, in an order that does not matter.
    ''' Afterwards the properties still point to disposed objects, so the instance must not be used
    ''' for drawing again.
    ''' </summary>
    Public Sub Dispose()

        Green.Dispose()
        Violet.Dispose()
        Red.Dispose()
        Blue.Dispose()
        VioletPoly.Dispose()
        GreenPoly.Dispose()
        RedPoly.Dispose()
        BluePoly.Dispose()
        LightGray.Dispose()
        LavenderBlush.Dispose()
        Black.Dispose()
        VioletDash.Dispose()
        RedDash.Dispose()
        BlueTrasp.Dispose()
        LightGrayTrasp.Dispose()
        GreenTrasp.Dispose()
        BlackDash.Dispose()
        BlackDot.Dispose()
        Gray.Dispose()
        VioletGLine.Dispose()
        GreenGLine.Dispose()
        BlueGLine.Dispose()
        GoldGLine.Dispose()
        SelPen.Dispose()
        RedDot.Dispose()
        BrushLightGrayTrasp.Dispose()
        ClosedRedPoly.Dispose()
        ClosedBluePoly.Dispose()
        ClosedGreenPoly.Dispose()
        ClosedVioletPoly.Dispose()

    End Sub

End Class

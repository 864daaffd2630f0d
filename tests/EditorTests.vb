Imports RenteZa

''' <summary>
''' The canvas commands and side editors as the forms call them.
''' </summary>
Public Class EditorTests
    ''' <summary>
    ''' The zoom window goes from (0, 0) to (10, 10), 10 units wide against a 100 by 50 drawing on a
    ''' 400 by 300 canvas, so the zoom must grow more than threefold. Clicks made in zoom mode must
    ''' leave nothing selected.
    ''' </summary>
    <Fact>
    Public Sub ZoomWindowFramesTheDraggedRectangle()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim before As Single = cad.Painter.Zoom
        Assert.True(cad.StartZoom())
        Click(cad, New PointF(0, 0))
        Click(cad, New PointF(10, 10))
        Assert.True(cad.Painter.Zoom > before * 3)
        Assert.Null(cad.Project.Selection)
    End Sub

    ''' <summary>
    ''' The rectangle is 100 by 5, so its corner at (100, 0) lies 5 units from the next corner. A
    ''' drag from that corner to (110, 10) must move the corner itself, leaving a vertex at (110,
    ''' 10), and not pick the short side.
    ''' </summary>
    <Fact>
    Public Sub ACornerNextToAShortSideFollowsADrag()
        Dim cad = Canvas("0,0,100,0,100,5,0,5")
        Dim eng = cad.Project.CmdEngine
        Dim chk = eng.GetChecker(cad.Painter.Zoom, False)
        Dim r As New RectangleF(-1000, -1000, 2000, 2000)
        ' A move with no button comes first, as on screen, so the engine sees the hover over the
        ' corner before the press.
        eng.MouseMove(New PointF(100, 0), r, chk, MouseButtons.None, False, True, False)
        eng.MouseDown(New PointF(100, 0), r, chk, MouseButtons.Left, False, True, False)
        eng.MouseMove(New PointF(110, 10), r, chk, MouseButtons.Left, False, True, False)
        eng.MouseUp(New PointF(110, 10), r, chk, MouseButtons.Left, False, True)
        Dim pl = Polylines(cad.Project).Single
        Assert.Contains(New PointF(110, 10), Enumerable.Range(0, pl.PointsCount).Select(Function(i) pl.Point(i)))
    End Sub

    ''' <summary>
    ''' The image is 20 by 10 pixels. Scale mode takes two clicks, (0, 0) and (200, 0), and its
    ''' input box is left at its default answer. With those inputs the test expects scalax to end at
    ''' five times its start, to three decimal places.
    ''' </summary>
    <Fact>
    Public Sub ScaleXRescalesTheImageToTheTypedMeasure()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim file As String = IO.Path.Combine(TempDir(), "img.png")
        Using b As New Bitmap(20, 10)
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Dim lay = cad.Project.getLayer0
        Dim img As New dcImage(New PointF(0, 0), file, lay)
        lay.Elements.Add(img)
        Dim before As Single = img.scalax
        Assert.True(cad.StartScalaImage())
        Click(cad, New PointF(0, 0))
        ' Started only before the second click, because the box opens once the measured span is
        ' known.
        Dim t = AnswerMessageBoxes()
        Click(cad, New PointF(200, 0))
        t.Stop()
        Assert.Equal(before * 5, img.scalax, 3)
    End Sub

    ''' <summary>
    ''' The canvas context menu hides item 2 until ExportScriptEnabled is set. Once shown, that item
    ''' raises ScriptToolStripMenuItemClick when clicked.
    ''' </summary>
    <Fact>
    Public Sub CanvasMenuWithScriptExportRaisesTheScriptItem()
        Dim f As New Form
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        f.Controls.Add(cad)
        Dim raised As Boolean = False
        AddHandler cad.ScriptToolStripMenuItemClick, Sub() raised = True
        Dim mgr = DirectCast(cad.ContextMenuManager, StdContextMenuManager)
        ' The host form is shown before the menu opens over the canvas, and the menu is closed
        ' between the two openings so each show starts fresh.
        f.Show()
        Assert.True(mgr.show(cad, New Point(10, 10), New PointF(0, 0)))
        Assert.False(mgr.Menu.Items(2).Visible)
        mgr.Menu.Close()
        cad.ExportScriptEnabled = True
        Assert.True(mgr.show(cad, New Point(10, 10), New PointF(0, 0)))
        Assert.True(mgr.Menu.Items(2).Visible)
        mgr.Menu.Items(2).PerformClick()
        Assert.True(raised)
        mgr.Menu.Close()
        f.Close()
    End Sub
End Class

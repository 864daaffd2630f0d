Imports RenteZa

''' <summary>
''' Painting, the .jcad file, DXF import and export, and the native stand-in's jobs.
''' </summary>
Public Class DocumentTests
    ''' <summary>
    ''' Counts pixels that are visible and darker than near white in at least one channel: on a
    ''' bitmap cleared to white, (0,0,0) and (255,0,0) count while (210,210,210) does not, so the
    ''' result measures how much was drawn.
    ''' </summary>
    Private Shared Function InkPixels(ByVal bmp As Bitmap) As Integer
        Dim n As Integer = 0
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                Dim c = bmp.GetPixel(x, y)
                If c.A > 0 AndAlso (c.R < 200 OrElse c.G < 200 OrElse c.B < 200) Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub PaintingDrawsShapesGuidesDimensionsAndPoints()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim lay = cad.Project.getLayer0
        Using bmp As New Bitmap(400, 300), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            cad.drawToGraphics(g, New RectangleF(0, 0, 400, 300))
            Dim shapeOnly As Integer = InkPixels(bmp)
            ' A 100 by 50 rectangle fitted into 400 by 300 must leave more than 200 dark pixels,
            ' the baseline the second pass is compared with.
            Assert.True(shapeOnly > 200)
            lay.Elements.Add(New dcGuideline(New PointF(-50, 25), New PointF(150, 25), lay))
            lay.Elements.Add(New dcLinearDimension(New PointF(0, 0), New PointF(100, 0), lay))
            Dim pt As New dcPoint(New PointF(50, 25), String.Empty, lay)
            pt.Radius = 5
            ' The test pins that setting a radius on this point leaves it at 0.
            Assert.Equal(0.0F, pt.Radius)
            lay.Elements.Add(pt)
            g.Clear(Color.White)
            cad.drawToGraphics(g, New RectangleF(0, 0, 400, 300))
            ' The guide, the dimension and the point together must add at least 100 dark pixels
            ' over the shape alone.
            Assert.True(InkPixels(bmp) > shapeOnly + 100)
        End Using
    End Sub

    <Fact>
    Public Sub JcadSavesAndOpensAWholeDrawing()
        ' The outline's arc runs from (100,50) through (50,80) to (0,50), and FO starts a hole, so
        ' the reload must give one outer shape with an arc point at (50,80) and one hole.
        Dim cad = Canvas("0,0,100,0,A20,100,50,50,80,0,50,FO,20,10,40,10,40,30,20,30")
        Dim lay = cad.Project.getLayer0
        lay.Elements.Add(New dcGuideline(New PointF(0, -10), New PointF(100, -10), lay))
        lay.Elements.Add(New dcLinearDimension(New PointF(0, 0), New PointF(100, 0), lay))
        Dim locked As New dcLayer("bloccato", 7) With {.Locked = True}
        cad.Project.Layers.Add(locked)
        Dim file As String = IO.Path.Combine(TempDir(), "d.jcad")
        Assert.True(New dcCadImpExp().Export(cad.Project, file))

        Dim cad2 As New CadPanel
        Assert.True(cad2.Import(file, CadPanel.ImportExportTypes.Json))
        Dim doc = cad2.Project
        Assert.Equal(cad.Project.Layers.Count, doc.Layers.Count)
        Assert.True(doc.Layers.Single(Function(l) l.Name = "bloccato").Locked)
        ' Type names are sorted before comparing, so element order may change across the save but
        ' the count of each type may not.
        Dim types = doc.GetElemets.Select(Function(e) e.GetType.Name).OrderBy(Function(n) n).ToArray
        Assert.Equal(cad.Project.GetElemets.Select(Function(e) e.GetType.Name).OrderBy(Function(n) n).ToArray, types)
        Dim pls = Polylines(doc)
        Dim outer = pls.Single(Function(p) Not p.IsForo)
        Assert.Single(pls.Where(Function(p) p.IsForo))
        Assert.Contains(Enumerable.Range(0, outer.PointsCount), Function(i) outer.PointType(i) = PointTypes.Arc AndAlso outer.Point(i) = New PointF(50, 80))

        ' An open outline of two points, which the editor accepts, opens again.
        Assert.True(New dcCadImpExp().Export(Canvas("OP,0,0,100,0").Project, file))
        Dim t = AnswerMessageBoxes()
        Dim open = Polylines(New dcCadImpExp().Import(file))
        t.Stop()
        Assert.True(open.Single.isOpen)
    End Sub

    <Fact>
    Public Sub OlderJcadMissingKeysLoadsWithDefaults()
        Dim file As String = IO.Path.Combine(TempDir(), "old.jcad")
        ' Beyond the layer count, one element count, its type and its points the JSON has no keys,
        ' so the hole and lock flags of the shape and the layer must fall back to False.
        IO.File.WriteAllText(file, "{""DOC"":{""NLAY"":1,""LAY0"":{""NN"":1,""ELE0"":{""TY"":""dcPolyline"",""PTS"":[""0,0,0"",""0,10,0"",""0,10,10""]}}}}")
        Dim doc = New dcCadImpExp().Import(file)
        Dim pl = Polylines(doc).Single
        Assert.False(pl.IsForo)
        Assert.False(pl.Locked)
        Assert.Equal(3, pl.PointsCount)
        Assert.False(doc.Layers(0).Locked)
    End Sub

    <Fact>
    Public Sub DxfExportIsReadBackByTheImport()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        cad.addESag("200,0,300,0,A20,300,50,250,75,200,50")
        Dim file As String = IO.Path.Combine(TempDir(), "out.dxf")
        Assert.True(New dcDxfImpExp().Export(file, cad.Project, Nothing))
        Assert.Contains("AC1009", IO.File.ReadAllText(file))
        Dim doc = New dcDxfImpExp().Import(file, Nothing)
        Dim els = doc.GetElemets
        ' The rectangle comes back as separate lines; its right side is the one with both ends at
        ' x = 100 and a length of 50.
        Assert.Contains(els.OfType(Of dcLine), Function(l) l.Point(0).X = 100 AndAlso l.Point(1).X = 100 AndAlso Math.Abs(l.Point(0).Y - l.Point(1).Y) = 50)
        Dim arc = els.OfType(Of dcArc).Single
        ' The second shape's arc runs from (300,50) through (250,75) to (200,50); its middle point
        ' must come back within one unit of (250,75).
        Assert.InRange(arc.Point(1).X, 249.0F, 251.0F)
        Assert.InRange(arc.Point(1).Y, 74.0F, 76.0F)

        ' An outline that starts on its arc point closes through that arc: one whose angles pass
        ' zero and one whose angles do not.
        Dim lay = cad.Project.getLayer0
        ' Both arcs have radius 62.5: the first has center (462.5,50) and ends near 306.9° and
        ' 53.1°, so it crosses 0°; the second has center (850,37.5) and ends near 216.9° and
        ' 323.1°, with its middle at 270°.
        For Each pts In {({New PointF(525, 50), New PointF(500, 100), New PointF(400, 100), New PointF(400, 0), New PointF(500, 0)}),
                         ({New PointF(850, -25), New PointF(900, 0), New PointF(900, 50), New PointF(800, 50), New PointF(800, 0)})}
            Dim pl As New dcPolyline(pts, lay)
            Assert.True(pl.SetPointType(0, PointTypes.Arc))
            lay.Elements.Add(pl)
        Next
        Assert.True(New dcDxfImpExp().Export(file, cad.Project, Nothing))
        ' Each arc's middle point, rounded, must be the point 0 that its outline started on.
        Dim mids = New dcDxfImpExp().Import(file, Nothing).GetElemets.OfType(Of dcArc).Select(Function(a) Point.Round(a.Point(1))).ToArray
        Assert.Contains(New Point(525, 50), mids)
        Assert.Contains(New Point(850, -25), mids)
    End Sub

    <Fact>
    Public Sub HandMadeDxfImportsIntoLockedLayers()
        Dim file As String = IO.Path.Combine(TempDir(), "in.dxf")
        ' Layers A and B are declared and NOTHERE is not. The LWPOLYLINE on A is closed (70 = 1)
        ' with three vertices, a triangle; the one on B is closed with two vertices and bulge 1 on
        ' the second.
        Dim pairs As String() = {
            "0", "SECTION", "2", "TABLES", "0", "TABLE", "2", "LAYER", "0", "LAYER", "2", "A", "0", "LAYER", "2", "B", "0", "ENDTAB", "0", "ENDSEC",
            "0", "SECTION", "2", "ENTITIES",
            "0", "LINE", "8", "A", "10", "0", "20", "0", "30", "0", "11", "10", "21", "0", "31", "0",
            "0", "ARC", "8", "A", "10", "0", "20", "0", "30", "0", "40", "10", "50", "0", "51", "90",
            "0", "CIRCLE", "8", "A", "10", "5", "20", "6", "30", "0", "40", "3",
            "0", "LWPOLYLINE", "8", "A", "90", "3", "70", "1", "10", "0", "20", "0", "10", "4", "20", "0", "10", "4", "20", "4",
            "0", "LWPOLYLINE", "8", "B", "90", "2", "70", "1", "10", "0", "20", "0", "10", "0", "20", "10", "42", "1",
            "0", "LINE", "8", "NOTHERE", "10", "0", "20", "0", "30", "0", "11", "1", "21", "1", "31", "0",
            "0", "ENDSEC", "0", "EOF"}
        IO.File.WriteAllLines(file, pairs)
        Dim doc = New dcDxfImpExp().Import(file, Nothing)
        Dim lay = doc.Layers.Single(Function(l) l.Name = "A")
        Assert.True(lay.Locked)
        Dim els = lay.Elements
        ' One LINE plus the three sides of the closed triangle (0,0), (4,0), (4,4).
        Assert.Equal(1 + 3, els.OfType(Of dcLine).Count)
        Dim arc = els.OfType(Of dcArc).Single
        ' The ARC has center (0,0), radius 10 and starts at 0°, so its first point is (10,0).
        Assert.Equal(New PointF(10, 0), arc.Point(0))
        Dim cir = els.OfType(Of dcCircle).Single
        Assert.Equal(New PointF(5, 6), cir.Center)
        Assert.Equal(3.0F, cir.Radius, 3)
        ' Layer A holds six elements: four lines, the arc and the circle. Two more are expected
        ' from the rest of the file.
        Assert.Equal(6 + 2, doc.GetElemets.Count)
        ' A closed polyline's last bulge curves its closing side: a half circle from (0,10) to (0,0).
        Dim closing = doc.Layers.Single(Function(l) l.Name = "B").Elements.OfType(Of dcArc).Single
        ' Bulge 1 is a half turn counterclockwise from (0,10) to (0,0), so the circle has center
        ' (0,5) and radius 5, and its middle lies on the left side at (-5,5).
        Assert.Equal(New Point(-5, 5), Point.Round(closing.Point(1)))

        ' A DXF circle survives a .jcad save and load as a circle, not a guide.
        Dim jc As String = IO.Path.Combine(TempDir(), "c.jcad")
        Call New dcCadImpExp().Export(doc, jc)
        Dim back = New dcCadImpExp().Import(jc).GetElemets.OfType(Of dcCircle).Single
        Assert.Equal(3.0F, back.Radius, 3)
    End Sub

    <Fact>
    Public Sub DxfReplacesTheDrawingOrLiesBehindItAndIsCleared()
        Dim src = Canvas("0,0,100,0,100,50,0,50")
        Dim file As String = IO.Path.Combine(TempDir(), "bg.dxf")
        Assert.True(New dcDxfImpExp().Export(file, src.Project, Nothing))

        Dim replaced = Canvas("500,500,600,500,600,600")
        ' ImportDXF drops the working shape: afterwards no polyline is left, and the DXF rectangle
        ' is there as lines.
        Assert.True(replaced.ImportDXF(file))
        Assert.Empty(Polylines(replaced.Project))
        Assert.NotEmpty(replaced.Project.GetElemets.OfType(Of dcLine))

        Dim kept = Canvas("500,500,600,500,600,600")
        ' ImportGhostDXF instead keeps the working shape next to the imported lines.
        Assert.True(kept.ImportGhostDXF(file))
        Assert.Single(Polylines(kept.Project))
        ' Undo right after the import keeps the working shape.
        kept.Undo()
        Assert.Single(Polylines(kept.Project))
        ' Every layer whose name starts with dxf_ must be locked, so deleteLayerLocked then takes
        ' away the imported lines and leaves the shape.
        Assert.True(kept.Project.Layers.Where(Function(l) l.Name.StartsWith("dxf_")).All(Function(l) l.Locked))
        kept.Project.CmdEngine.deleteLayerLocked()
        Assert.Empty(kept.Project.GetElemets.OfType(Of dcLine))
        Assert.Single(Polylines(kept.Project))
    End Sub

    <Fact>
    Public Sub ExpressionsInAShapeStringAreEvaluated()
        Dim cad = Canvas("0,0,50*2,0,100,50,0,50")
        Dim pl = Polylines(cad.Project).Single
        Assert.Contains(Enumerable.Range(0, pl.PointsCount), Function(i) pl.Point(i) = New PointF(100, 0))
    End Sub

    <Fact>
    Public Sub CircleRoundedRectangleAndRadiusArcCommandsGiveOneShapeEach()
        Assert.Single(Polylines(Canvas("C1,50,50,20").Project))
        Assert.Equal(8, Polylines(Canvas("RT10,0,0,100,50").Project).Single.PointsCount)
        ' A radius of 60 spans a chord of 100.
        Assert.True(Polylines(Canvas("0,0,T60,100,0,100,80,0,80").Project).Single.HasArco)
    End Sub

    ''' <summary>
    ''' A direct print goes to the default printer: on this host the PDF printer that .ci/run sets
    ''' up, which writes into the folder named by Out in cups-pdf.conf.
    ''' </summary>
    <Fact>
    Public Sub DirectPrintProducesAPdfOfTheDrawing()
        ' The Out line of the cups-pdf configuration names the output folder, with ${HOME}
        ' replaced from the environment.
        Dim outLine = IO.File.ReadAllLines("/etc/cups/cups-pdf.conf").Single(Function(l) l.StartsWith("Out "))
        Dim dir As String = outLine.Substring(4).Trim.Replace("${HOME}", Environment.GetEnvironmentVariable("HOME"))
        ' Files already there are remembered, so only a PDF made by this print is accepted.
        Dim before As String() = If(IO.Directory.Exists(dir), IO.Directory.GetFiles(dir, "*.pdf"), {})
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Assert.True(cad.Print(False, True))
        Dim pdf As String = Nothing
        Dim until As Date = Date.Now.AddSeconds(20)
        ' Polls every 250 ms for up to 20 seconds for a new PDF that is not empty.
        Do While pdf Is Nothing AndAlso Date.Now < until
            Threading.Thread.Sleep(250)
            If IO.Directory.Exists(dir) Then pdf = IO.Directory.GetFiles(dir, "*.pdf").Except(before).FirstOrDefault(Function(f) New IO.FileInfo(f).Length > 0)
        Loop
        Assert.NotNull(pdf)
        ' A short pause lets the printer finish writing before the header is read.
        Threading.Thread.Sleep(500)
        Assert.StartsWith("%PDF", IO.File.ReadAllText(pdf).Substring(0, 4))
    End Sub

    <Fact>
    Public Sub BooleansMergeAndCutShapes()
        Dim cad = Canvas("0,0,100,0,100,100,0,100")
        cad.addESag("50,50,150,50,150,150,50,150")
        cad.Project.CmdEngine.booleane(cad.Project)
        Dim pls = Polylines(cad.Project)
        Dim union = pls.Single
        ' Two 100 by 100 squares overlap in a 50 by 50 square, so the union covers 10000 + 10000 −
        ' 2500 = 17500. The area is compared without its sign.
        Assert.Equal(17500.0, Math.Abs(union.getArea), 0)

        Dim cad2 = Canvas("0,0,100,0,100,100,0,100,FO,20,20,80,20,80,80,20,80")
        cad2.Project.CmdEngine.booleane(cad2.Project)
        Dim res = Polylines(cad2.Project)
        ' A hole inside its outline stays: both shapes remain, and one of them is the hole.
        Assert.Equal(2, res.Count)
        Assert.Single(res.Where(Function(p) p.IsForo))
    End Sub
End Class

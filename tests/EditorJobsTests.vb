Imports System.ComponentModel
Imports RenteZa

''' <summary>
''' The editor's jobs that run without a modal dialog, through CadPanel, its command engine and the
''' import/export classes, as FrmCad2 and FrmCad call them.
''' </summary>
Public Class EditorJobsTests
    ''' <summary>
    ''' Exports a drawing with dcSagImpExp in both the HI and LOW formats, imports each string back,
    ''' then does the same through dcTxtImpExp. Each trip must give back two shapes: exactly one
    ''' flagged as a hole, and the other still carrying its arc.
    ''' </summary>
    <Fact>
    Public Sub ShapeStringAndESagTextGoOutAndComeBack()
        ' Canvas asserts that the import succeeded, so a shape string the editor cannot parse
        ' fails here, before any export runs.
        Dim cad = Canvas("0,0,100,0,A20,100,50,50,75,0,50,FO,20,10,40,10,40,30,20,30")
        Dim info As String = String.Empty
        Dim exp As New dcSagImpExp
        ' The two calls differ only in the format constant. The assertion below reads only the HI
        ' string for the FO text, while the loop checks that both strings import back to the same
        ' structure.
        Dim hi As String = exp.Export(cad.Project, True, dcPolyline.POLY_FORMAT_HI, Nothing, info, False)
        Dim low As String = exp.Export(cad.Project, True, dcPolyline.POLY_FORMAT_LOW, Nothing, info, False)
        Assert.Contains("FO", hi)
        For Each s In {hi, low}
            ' Polylines walks the imported document with dcEnumerator, so shapes at any depth are
            ' counted, not just the top-level elements.
            Dim pls = Polylines(exp.Import(s))
            Assert.Equal(2, pls.Count)
            Assert.Single(pls.Where(Function(p) p.IsForo))
            ' Single throws unless exactly one shape is not a hole, so this line also confirms the
            ' count split seen on the line above.
            Assert.True(pls.Single(Function(p) Not p.IsForo).HasArco)
        Next
        ' The dimension is added only after the Sag checks, so only the text format has to carry
        ' it; the Sag trips above ran on shapes alone.
        Dim lay = cad.Project.getLayer0
        lay.Elements.Add(New dcFreeDimension(New PointF(0, 0), New PointF(100, 0), lay))
        Dim txt As String = New dcTxtImpExp().Export(cad.Project)
        Dim backDoc = New dcTxtImpExp().Import(txt)
        Dim back = Polylines(backDoc)
        Assert.Equal(2, back.Count)
        Assert.Single(back.Where(Function(p) p.IsForo))
        ' The text format must bring back the free dimension next to both shapes, with the hole
        ' flag intact.
        Assert.Single(backDoc.GetElemets.OfType(Of dcFreeDimension))
    End Sub

    ''' <summary>
    ''' Worked sizes: a rectangle of 80 by 30 has bounds of exactly 80 by 30. A six-sided figure has
    ''' six points. A circle of radius 25 is 50 wide to one decimal place. An ellipse given 40 and
    ''' 10 is 80 by 20, rounded to whole units, so those two arguments act as half-axes.
    ''' </summary>
    <Fact>
    Public Sub GeneratesRectanglePolygonCircleAndEllipse()
        ' The shapes are built on the engine of an empty CadPanel, with no import first; only the
        ' returned polylines are measured.
        Dim eng = New CadPanel().Project.CmdEngine
        Assert.Equal(New SizeF(80, 30), eng.AddPolyRect(0, 0, 80, 30).GetBounds.Size)
        Assert.Equal(6, eng.AddPolyFigure(0, 0, 50, 6, True, False, True).PointsCount)
        Dim c = eng.AddPolyCircle(0, 0, 25).GetBounds
        Assert.Equal(50.0F, c.Width, 1)
        Dim el = eng.AddPolyElipse(0, 0, 40, 10, True, False).GetBounds
        Assert.Equal(80.0F, el.Width, 0)
        Assert.Equal(20.0F, el.Height, 0)
    End Sub

    ''' <summary>
    ''' The rectangle goes in straight through CmdEngine and not through the panel, yet cad.Undo
    ''' removes it and cad.Redo puts it back. So an engine command is recorded where the panel's
    ''' undo can reach it.
    ''' </summary>
    <Fact>
    Public Sub UndoAndRedoRestoreTheDrawing()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        cad.Project.CmdEngine.AddPolyRect(200, 0, 10, 10)
        Assert.Equal(2, Polylines(cad.Project).Count)
        cad.Undo()
        Assert.Single(Polylines(cad.Project))
        cad.Redo()
        Assert.Equal(2, Polylines(cad.Project).Count)
    End Sub

    ''' <summary>
    ''' AddLinearDimension arms a click mode. After three clicks through the engine, exactly one
    ''' linear dimension exists, and its point 1 is the second clicked point, (100, 0).
    ''' </summary>
    <Fact>
    Public Sub LinearDimensionIsAddedByClicks()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        cad.AddLinearDimension(False)
        Click(cad, New PointF(0, 0))
        Click(cad, New PointF(100, 0))
        Click(cad, New PointF(50, -20))
        Dim dimension = cad.Project.GetElemets.OfType(Of dcLinearDimension).Single
        Assert.Equal(New PointF(100, 0), dimension.Point(1))
    End Sub

    ''' <summary>
    ''' A vertical guideline at x = 50 crosses the 100 by 50 rectangle. Cut must accept it (return
    ''' True), and the click at (25, 25) then completes the job. Afterwards only one polyline is
    ''' left, and it is 50 wide, i.e. one half of the split.
    ''' </summary>
    <Fact>
    Public Sub GuideLineCutsAShapeInTwo()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim lay = cad.Project.getLayer0
        Dim gl As New dcGuideline(New PointF(50, -100), New PointF(50, 100), lay)
        lay.Elements.Add(gl)
        Assert.True(cad.Project.CmdEngine.Cut(gl))
        Click(cad, New PointF(25, 25))
        Dim b = Polylines(cad.Project).Single.GetBounds
        ' The precision argument of 1 compares to one decimal place, which absorbs the rounding
        ' noise of the cut.
        Assert.Equal(50.0F, b.Width, 1)
    End Sub

    ''' <summary>
    ''' Mirroring about the line through (0,0) and (0,1), the Y axis, maps the rectangle from 0..100
    ''' onto -100..0. Rotating it a quarter turn about the origin then swaps its 100 by 50 size to
    ''' 50 by 100.
    ''' </summary>
    <Fact>
    Public Sub MirrorAndRotateMoveTheShape()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim pl = Polylines(cad.Project).Single
        cad.Project.CmdEngine.Mirror(New PointF(0, 0), New PointF(0, 1), pl)
        Assert.Equal(-100.0F, pl.GetBounds.Left, 1)
        cad.Project.CmdEngine.Rotate(New PointF(0, 0), pl, CSng(Math.PI / 2))
        ' Size.Round absorbs the float error that Math.PI / 2 leaves in the rotated corners.
        Assert.Equal(New SizeF(50, 100), Size.Round(pl.GetBounds.Size))
        ' Mirroring the whole drawing keeps each point's role: the vertex of an angle, the centre
        ' of a guide circle.
        Dim lay = cad.Project.getLayer0
        Dim angle As New dcAngularDimension(New PointF(0, 0), New PointF(50, 0), New PointF(0, 50), New PointF(20, 20), lay)
        Dim circle As New dcGuidecircle(New PointF(10, 10), 5, lay)
        lay.Elements.Add(angle)
        lay.Elements.Add(circle)
        ' After mirrorAll about the Y axis, a point at x = 0 stays put and (10, 10) goes to (-10,
        ' 10). So the angle's vertex must still be point 0 and the circle's centre must still be
        ' Center, not swapped with another point.
        cad.Project.CmdEngine.mirrorAll(New PointF(0, 0), New PointF(0, 1))
        Assert.Equal(New Point(0, 0), Point.Round(angle.Point(0)))
        Assert.Equal(New Point(-10, 10), Point.Round(circle.Center))
    End Sub

    ''' <summary>
    ''' Copy and Paste of the rectangle at the origin must leave a copy whose corner is at (10, 10).
    ''' Text on the clipboard that starts with !SAGOMA is pasted as a new shape. That triangle, 30
    ''' by 30, also lands with its corner at (10, 10).
    ''' </summary>
    <Fact>
    Public Sub CopyPasteAndAShapeStringFromTheClipboard()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim pl = Polylines(cad.Project).Single
        cad.Project.CmdEngine.SelectElement(pl)
        cad.Project.CmdEngine.Copy()
        Assert.True(cad.Project.CmdEngine.Paste())
        Assert.Contains(Polylines(cad.Project), Function(p) Point.Round(p.GetBounds.Location) = New Point(10, 10))
        Clipboard.SetText("!SAGOMA,0,0,30,0,30,30")
        Assert.True(cad.Project.CmdEngine.Paste())
        Assert.Contains(Polylines(cad.Project), Function(p) Rectangle.Round(p.GetBounds) = New Rectangle(10, 10, 30, 30))
        ' A note is pasted with its title, border and picture.
        Dim png As String = IO.Path.Combine(TempDir(), "n.png")
        Using b As New Bitmap(8, 8)
            b.Save(png, Imaging.ImageFormat.Png)
        End Using
        Dim lay = cad.Project.getLayer0
        Dim note As New dcNote(New PointF(0, 0), New PointF(100, 0), New PointF(50, 100), png, "Titolo", "Testo", dcNote.BorderTypes.Dash, lay)
        lay.Elements.Add(note)
        cad.Project.CmdEngine.SelectElement(note)
        cad.Project.CmdEngine.Copy()
        Assert.True(cad.Project.CmdEngine.Paste())
        Dim pasted = cad.Project.GetElemets.OfType(Of dcNote).Single(Function(n) n IsNot note)
        ' The note is serialized with ";" as separator, and only the fields from the seventh on
        ' are compared between the original and the pasted copy.
        Assert.Equal(note.SerializeToString(";").Split(";"c).Skip(6), pasted.SerializeToString(";").Split(";"c).Skip(6))
        Assert.Equal(New Size(8, 8), pasted.Image.Size)
    End Sub

    ''' <summary>
    ''' The border label is written to the info string, not the shape string, and AssociaInfo puts
    ''' it back onto the imported document. The check accepts the label on any side, so it does not
    ''' rely on the side order surviving export.
    ''' </summary>
    <Fact>
    Public Sub BordersAreWrittenToInfoSagAndReadBack()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Polylines(cad.Project).Single.BrColorLabel(0) = "B1"
        Dim info As String = String.Empty
        Dim exp As New dcSagImpExp
        Dim sag As String = exp.Export(cad.Project, True, dcPolyline.POLY_FORMAT_HI, Nothing, info, False)
        Assert.Contains("B1", info)
        Dim doc = exp.Import(sag)
        exp.AssociaInfo(doc, info, True, Nothing)
        Dim pl = Polylines(doc).Single
        Assert.Contains(Enumerable.Range(0, pl.PointsCount), Function(i) pl.BrColorLabel(i) = "B1")
    End Sub

    ''' <summary>
    ''' DcElementWrapper is edited through the property descriptors that its type converter returns,
    ''' the path a property grid takes. "Lato 1 - 2" reaches BrColorLabel(0), and "Punto 1" reaches
    ''' Point(0), so the property names count from one.
    ''' </summary>
    <Fact>
    Public Sub ElementWrapperEditsPointsHoleFlagAndBorders()
        Dim cad = Canvas("0,0,100,0,100,50,0,50")
        Dim pl = Polylines(cad.Project).Single
        Dim w As New DcElementWrapper(pl)
        Dim props = TypeDescriptor.GetConverter(w).GetProperties(w)
        props("Foro").SetValue(w, True)
        Assert.True(pl.IsForo)
        props("Lato 1 - 2").SetValue(w, "B2")
        Assert.Equal("B2", pl.BrColorLabel(0))
        Dim p0 = pl.Point(0)
        ' The point is typed as "x;y" in the invariant culture, so the decimal separator does not
        ' depend on the machine running the test. X is moved by 5 while Y stays the same.
        props("Punto 1").SetValue(w, (p0.X - 5).ToString(Globalization.CultureInfo.InvariantCulture) & ";" & p0.Y.ToString(Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(p0.X - 5, pl.Point(0).X)
    End Sub

    ''' <summary>
    ''' FrmCad's layer context menu adds a layer named "Nuovo", toggles its lock, then deletes it.
    ''' The collected names must read "Nuovo" and then a count of "0".
    ''' </summary>
    <Fact>
    Public Sub FrmCadLayersAreAddedLockedAndRemoved()
        Dim f As New FrmCad
        ' The timer is started before ShowDialog, so any message box raised by the menu items
        ' below gets its default answer while the form is modal.
        Dim t = AnswerMessageBoxes()
        Dim names As New List(Of String)
        Dim lockedAfter As Boolean
        CloseWhenShown(f, Sub()
                              Dim lst As ListBox = f.Controls.Find("lstLayers", True)(0)
                              Dim menu As ContextMenuStrip = lst.ContextMenuStrip
                              menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Name = "AggiungiLayerToolStripMenuItem").PerformClick()
                              Dim cad As CadPanel = f.Controls.Find("CadPanel", True)(0)
                              Dim nl = cad.Project.Layers.Single(Function(l) l.Name = "Nuovo")
                              names.Add(nl.Name)
                              ' The list is unbound and refilled with just the new layer, so
                              ' SelectedIndex 0 points at it whatever order the form binds layers
                              ' in. The lock and delete items act on that selection.
                              lst.DataSource = Nothing
                              lst.Items.Clear()
                              lst.Items.Add(nl)
                              lst.SelectedIndex = 0
                              menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Name = "SbloccaBloccaToolStripMenuItem").PerformClick()
                              ' The lock state is read between the two clicks, because after the
                              ' delete the layer is no longer in the project.
                              lockedAfter = nl.Locked
                              menu.Items.Cast(Of ToolStripItem).Single(Function(i) i.Name = "EliminaLayerToolStripMenuItem").PerformClick()
                              names.Add(cad.Project.Layers.Where(Function(l) l.Name = "Nuovo").Count.ToString)
                          End Sub)
        ' ShowDialog blocks until the action registered with CloseWhenShown has run and closed the
        ' form. Only after that are the collected values checked.
        f.ShowDialog(String.Empty, TempDir())
        t.Stop()
        Assert.Equal({"Nuovo", "0"}, names.ToArray)
        Assert.True(lockedAfter)
    End Sub
End Class

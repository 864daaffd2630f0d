Imports RenteZa

''' <summary>
''' FrmCad2's side panel for the selected shape.
''' </summary>
Public Class SagomaEditorTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form, canvas and
    ''' editor, and closes the form itself at the end.
    ''' </summary>
    Private mForm As New Form
    Private mCad As New CadPanel With {.Dock = DockStyle.Fill}
    Private mEditor As New SagomaEditor With {.Dock = DockStyle.Right}

    Public Sub New()
        mForm.Controls.Add(mCad)
        mForm.Controls.Add(mEditor)
        mForm.Show()
        ' Every test starts from the 100 by 50 rectangle with four points and no selection.
        mCad.Import("0,0,100,0,100,50,0,50", CadPanel.ImportExportTypes.Sag)
    End Sub

    Private ReadOnly Property Poly As dcPolyline
        Get
            Return Polylines(mCad.Project).First
        End Get
    End Property

    ''' <summary>
    ''' The selection context is set straight on the polyline, and then setSelection makes the
    ''' editor read it again. An index of -1 marks an end that is not used.
    ''' </summary>
    Private Sub SelectPart(ByVal t As ContainsResult.SelType, ByVal i1 As Integer, ByVal i2 As Integer)
        Dim s As New SelectionContext(False)
        s.Enabled = True
        s.sType = t
        s.Index1 = i1
        s.Index2 = i2
        Poly.Selected = s
        mEditor.setSelection(mCad, mCad.Project)
    End Sub

    ''' <summary>
    ''' The text box is filled before the click, so the button's handler reads the typed value.
    ''' </summary>
    Private Sub Press(ByVal name As String, Optional ByVal box As String = Nothing, Optional ByVal value As String = Nothing)
        If box IsNot Nothing Then mEditor.Controls.Find(box, True)(0).Text = value
        DirectCast(mEditor.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' With nothing selected the editor stays hidden, and selecting the whole shape makes it
    ''' visible.
    ''' </summary>
    <Fact>
    Public Sub ShowsOnlyForOneSelectedShape()
        mEditor.setSelection(mCad, mCad.Project)
        Assert.False(mEditor.Visible)
        SelectPart(ContainsResult.SelType.All, -1, -1)
        Assert.True(mEditor.Visible)
        mForm.Close()
    End Sub

    ''' <summary>
    ''' A radius of 0 is refused, with a message box answered by the timer, and the corner keeps its
    ''' four points. A radius of 10 adds points, at least one of type Arc. A single Undo brings the
    ''' count back to four.
    ''' </summary>
    <Fact>
    Public Sub FilletAddsArcPointsAndABadRadiusChangesNothing()
        SelectPart(ContainsResult.SelType.Point, 1, -1)
        Dim t = AnswerMessageBoxes()
        Press("btnRaccorda", "txRaggio", "0")
        t.Stop()
        Assert.Equal(4, Poly.PointsCount)
        SelectPart(ContainsResult.SelType.Point, 1, -1)
        Press("btnRaccorda", "txRaggio", "10")
        Assert.True(Poly.PointsCount > 4)
        Assert.Contains(Enumerable.Range(0, Poly.PointsCount), Function(i) Poly.PointType(i) = PointTypes.Arc)
        mCad.Undo()
        Assert.Equal(4, Poly.PointsCount)
        mForm.Close()
    End Sub

    ''' <summary>
    ''' Splitting side 0–1 adds one point (4 to 5). Cloning the whole shape with an offset of 10
    ''' adds a second polyline wider than 110. Checking "rbNegativa" turns the shape into a hole,
    ''' and Undo reverts that flag.
    ''' </summary>
    <Fact>
    Public Sub SplitCloneAndSignChangeTheDrawing()
        ' A side picked by its midpoint dot: a point selection with both ends set.
        SelectPart(ContainsResult.SelType.Point, 0, 1)
        Press("btnSpezza")
        Assert.Equal(5, Poly.PointsCount)

        SelectPart(ContainsResult.SelType.All, -1, -1)
        Press("btnClona", "txOffset", "10")
        Dim pls = Polylines(mCad.Project)
        Assert.Equal(2, pls.Count)
        Assert.True(pls.Max(Function(p) p.GetBounds.Width) > 110)

        SelectPart(ContainsResult.SelType.All, -1, -1)
        DirectCast(mEditor.Controls.Find("rbNegativa", True)(0), RadioButton).Checked = True
        Assert.True(Poly.IsForo)
        mCad.Undo()
        Assert.False(Poly.IsForo)
        mForm.Close()
    End Sub

    ''' <summary>
    ''' Turning a corner of a hole into an arc must keep the hole flag, and the editor must still
    ''' show the shape as negative.
    ''' </summary>
    <Fact>
    Public Sub AVertexOfAHoleBecomesAnArcAndTheShapeStaysAHole()
        Poly.IsForo = True
        SelectPart(ContainsResult.SelType.Point, 1, -1)
        DirectCast(mEditor.Controls.Find("rbArco", True)(0), RadioButton).Checked = True
        Assert.Equal(PointTypes.Arc, Poly.PointType(1))
        Assert.True(Poly.IsForo)
        Assert.True(DirectCast(mEditor.Controls.Find("rbNegativa", True)(0), RadioButton).Checked)
        mForm.Close()
    End Sub
End Class

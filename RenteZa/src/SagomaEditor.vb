''' <summary>
''' Side panel for the one selected shape: point type, side border, split, fillet, chamfer, offset
''' copy, move, mirror, reference point, first point, positive/negative, delete.
''' </summary>
Public Class SagomaEditor

    ''' <summary>
    ''' True only while setSelection fills the controls. The CheckedChanged and SelectedIndexChanged
    ''' handlers fire during that fill, and canEdit then turns them away, so loading never records
    ''' undo points or edits the shape.
    ''' </summary>
    Private mIsLoading As Boolean = False
    ''' <summary>
    ''' The one selected polyline. It is Nothing whenever the selection holds no polyline or more
    ''' than one, and every handler checks this through canEdit.
    ''' </summary>
    Private mPoly As dcPolyline
    Private mCad As CadPanel
    Private mDocument As dcDocument

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call. The labels and buttons are
        ' translated by the form's FormStyler; the hints are built here from two texts.
        lblHints.Text = dcGlob.trad("- mouse click + tasto ctrl per selezionare tutta la sagoma da un punto del poligono") & vbCrLf & dcGlob.trad("- mouse click + tasto alt per spostare o selezionare punto di riferimento sagoma")
        ' These are the starting values: 10 for radius, chamfer distance and offset copy, and 0
        ' for the split offset and the move deltas.
        txRaggio.Text = dcGlob.mis2str(10)
        txDistanza.Text = dcGlob.mis2str(10)
        txOffset.Text = dcGlob.mis2str(10)
        txOffsetSpezza.Text = dcGlob.mis2str(0)
        txDx.Text = dcGlob.mis2str(0)
        txDy.Text = dcGlob.mis2str(0)
    End Sub

    ''' <summary>
    ''' Counts the selected polylines and shows the panel only for exactly one. It also runs after
    ''' every edit through done, so the controls always show the shape's current state.
    ''' </summary>
    Public Sub setSelection(ByVal cad As CadPanel, ByVal prj As dcDocument)
        mIsLoading = True
        mCad = cad
        mDocument = prj

        Dim data As New dcEnumerator(prj)
        Dim numData As Integer = 0
        ' The panel is shown only when exactly one shape is selected.
        While data.Read(True, False, False, True)
            If TypeOf data.Current Is dcPolyline Then
                numData += 1
                mPoly = CType(data.Current, dcPolyline)
            End If
            If numData > 1 Then Exit While
        End While

        If numData = 1 Then
            ' With the whole shape selected, idx is -1. rbArco then ends unchecked and the side
            ' border is left as it was.
            Dim idx As Integer = selectedIndex()
            rbArco.Checked = idx >= 0 AndAlso mPoly.PointType(idx) = PointTypes.Arc
            rbSegmento.Checked = Not rbArco.Checked
            cmbBordo.Items.Clear()
            ' An empty entry comes first, so a side can be set back to no border label.
            cmbBordo.Items.Add(String.Empty)
            For Each b In cad.Painter.borderManager.list
                cmbBordo.Items.Add(b.key)
            Next
            If idx >= 0 Then cmbBordo.SelectedItem = mPoly.BrColorLabel(idx)
            rbNegativa.Checked = mPoly.IsForo
            rbPositiva.Checked = Not mPoly.IsForo
            Me.Visible = True
        Else
            mPoly = Nothing
            Me.Visible = False
        End If
        mIsLoading = False
    End Sub

    ''' <summary>
    ''' The selected vertex, or the first point of the selected side; -1 for the whole shape.
    ''' </summary>
    Private Function selectedIndex() As Integer
        Dim s As SelectionContext = mPoly.Selected
        ' For a selected side, Index1 is its start vertex. For example, side 3-4 gives 3.
        If s.sType = ContainsResult.SelType.Point OrElse s.sType = ContainsResult.SelType.Line Then Return s.Index1
        Return -1
    End Function

    Private Function canEdit() As Boolean
        ' Every edit handler calls this first. It returns False while loading, before any drawing
        ' is set, or when no single shape is selected.
        Return Not mIsLoading AndAlso mCad IsNot Nothing AndAlso mPoly IsNot Nothing
    End Function

    ''' <summary>
    ''' Undo point for the edits made on the shape directly; the engine's own commands push theirs
    ''' through their Before* events.
    ''' </summary>
    Private Sub before(ByVal msg As String)
        ' The undo context is pushed before the shape changes, so undo goes back to the state
        ' before the edit.
        mCad.pushContext(dcGlob.trad(msg))
    End Sub

    ''' <summary>
    ''' Repaint, read the selection again and give the focus back to the drawing.
    ''' </summary>
    Private Sub done()
        mCad.Refresh()
        ' setSelection sets mIsLoading again, so the handlers fired by refreshing the controls
        ' here do not start another edit.
        setSelection(mCad, mDocument)
        mCad.Focus()
    End Sub

    ''' <summary>
    ''' Only rbArco's event is handled. The new point type depends on rbArco.Checked alone.
    ''' </summary>
    Private Sub rbTipo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbArco.CheckedChanged
        If Not canEdit() OrElse selectedIndex() < 0 Then Return
        before("Tipo punto")
        mPoly.SetPointType(selectedIndex(), If(rbArco.Checked, PointTypes.Arc, PointTypes.Point))
        done()
    End Sub

    Private Sub cmbBordo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBordo.SelectedIndexChanged
        If Not canEdit() OrElse selectedIndex() < 0 Then Return
        before("Bordo")
        mPoly.BrColorLabel(selectedIndex()) = CStr(cmbBordo.SelectedItem)
        done()
    End Sub

    Private Sub btnSpezza_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpezza.Click
        If Not canEdit() Then Return
        Dim s As SelectionContext = mPoly.Selected
        ' Both indices must be set. The panel refreshes only when BreakPolygon returns True.
        If s.Index1 < 0 OrElse s.Index2 < 0 Then Return
        If mCad.Project.CmdEngine.BreakPolygon(s.Index1, s.Index2, mPoly, chkCurva.Checked, dcGlob.str2mis(txOffsetSpezza.Text)) Then done()
    End Sub

    ''' <summary>
    ''' The vertex to fillet: with a side selected, its end point, or its start point when
    ''' "Raccorda con prec." is checked.
    ''' </summary>
    Private Function filletIndex() As Integer
        Dim s As SelectionContext = mPoly.Selected
        ' Side 3-4 gives vertex 4, or vertex 3 when "Raccorda con prec." is checked. A selected
        ' point gives its own index.
        If s.sType = ContainsResult.SelType.Line AndAlso Not chkRaccPrec.Checked Then Return s.Index2
        Return selectedIndex()
    End Function

    Private Sub btnRaccorda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRaccorda.Click
        If Not canEdit() OrElse filletIndex() < 0 Then Return
        Dim r As Single = dcGlob.str2mis(txRaggio.Text)
        ' A radius of zero or less is refused before the engine is called.
        If r <= 0 Then
            dcGlob.messageBox(Me, "Raggio non valido", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If Not mPoly.CanRaccorda(filletIndex()) Then
            dcGlob.messageBox(Me, "Impossibile raccordare questo punto", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        mCad.Project.CmdEngine.Raccorda(mPoly, filletIndex(), r)
        done()
    End Sub

    Private Sub btnDiagonale_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDiagonale.Click
        If Not canEdit() OrElse selectedIndex() < 0 Then Return
        Dim d As Single = dcGlob.str2mis(txDistanza.Text)
        If d <= 0 Then
            dcGlob.messageBox(Me, "Misura non valida", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If Not mPoly.CanPointAsDiagonale(selectedIndex()) Then
            dcGlob.messageBox(Me, "Impossibile raccordare questo punto", "Avviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' The same distance d is passed for both measures, so the cut is equal on both sides of
        ' the vertex.
        mCad.Project.CmdEngine.Diagonale(mPoly, selectedIndex(), d, d)
        done()
    End Sub

    Private Sub btnClona_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClona.Click
        If Not canEdit() Then Return
        Dim res As dcPolyline = Nothing
        ' The copy returned in res is not used here. The panel refreshes only when Inflate returns
        ' True.
        If mCad.Project.CmdEngine.Inflate(mPoly, dcGlob.str2mis(txOffset.Text), res) Then done()
    End Sub

    Private Sub btnSposta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSposta.Click
        If Not canEdit() Then Return
        before("Sposta sagoma")
        mPoly.Move(New MoveContext(0, MoveContext.RaccordTypes.none), New PointF(dcGlob.str2mis(txDx.Text), dcGlob.str2mis(txDy.Text)))
        done()
    End Sub

    Private Sub btnSpecchia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOrizzontale.Click, btnVerticale.Click
        If Not canEdit() Then Return
        Dim r As RectangleF = mPoly.GetBounds
        ' This is the centre of the bounding box. For bounds X 0..100 and Y 0..40 it gives
        ' (50,20).
        Dim c As New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
        ' Horizontally flips left and right across the vertical axis through the centre.
        If sender Is btnOrizzontale Then
            mCad.Project.CmdEngine.Mirror(c, New PointF(c.X, c.Y + 1), mPoly)
        Else
            ' The axis runs through c and c+(1,0), a horizontal line, so top and bottom swap.
            mCad.Project.CmdEngine.Mirror(c, New PointF(c.X + 1, c.Y), mPoly)
        End If
        done()
    End Sub

    Private Sub btnCentro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCentro.Click
        If Not canEdit() Then Return
        Dim r As RectangleF = mPoly.GetBounds
        before("Riferimento in Centro")
        ' The reference point moves to the centre of the bounding box.
        mPoly.setOrigin(New PointF(r.X + r.Width / 2, r.Y + r.Height / 2))
        done()
    End Sub

    Private Sub btnPrimoPunto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrimoPunto.Click
        If Not canEdit() OrElse selectedIndex() < 0 Then Return
        before("Imposta primo punto")
        mPoly.setFirstPoint(selectedIndex())
        ' The selection is cleared once the vertex order has changed.
        mPoly.Selected = SelectionContext.Empty
        done()
    End Sub

    Private Sub rbForo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbNegativa.CheckedChanged
        If Not canEdit() Then Return
        ' Only rbNegativa's event is handled. Its new state picks both the undo label and the
        ' IsForo value.
        before(If(rbNegativa.Checked, "Negativa", "Positiva"))
        mPoly.IsForo = rbNegativa.Checked
        done()
    End Sub

    Private Sub btnElimina_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnElimina.Click
        If Not canEdit() Then Return
        Dim s As SelectionContext = mPoly.Selected
        ' Only a selected point with a valid index is offered for deletion alone. A selected side
        ' or the whole shape asks to delete the entire shape.
        Dim msg As String = If(s.sType = ContainsResult.SelType.Point AndAlso s.Index1 >= 0, "Cancellare il punto selezionato?", "Cancellare l'intera sagoma?")
        If dcGlob.messageBox(Me, msg, "Cancellazione", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return
        ' Before the whole-shape removal, the selection is widened to All. In the point case the
        ' selection is left as it is for Remove.
        If msg = "Cancellare l'intera sagoma?" Then
            s.sType = ContainsResult.SelType.All
            mPoly.Selected = s
        End If
        mCad.Project.CmdEngine.Remove(mPoly)
        done()
    End Sub
End Class

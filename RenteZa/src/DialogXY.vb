' Moves one polyline or guide circle so that its reference point lands on coordinates the user
' types. ShowDialog stores the panel and element, fills the two text boxes with the element's
' current reference point (the centroid for a polyline, the first point for a guide circle), then
' shows the form modally. The OK button, or Enter in the Y box, runs applica: it parses both
' boxes, moves the element by the difference and hands it to CmdEngine.acceptAdd. Closing only
' hides the form, so the same instance can be shown again.
Imports netDxf
Imports TorvoVex

Public Class DialogXY

    Public Property xPos As Single
    Public Property yPos As Single

    Private mCad As CadPanel
    Private mItem As IdcElement

    Private Sub btnApplicaSposta_Click(sender As Object, e As EventArgs) Handles btnApplicaSposta.Click
        applica()
    End Sub

    ''' <summary>
    ''' Enter in the X box only moves focus to the Y box, so the user can type both values before
    ''' the move is applied.
    ''' </summary>
    Private Sub txSpostaX_KeyDown(sender As Object, e As KeyEventArgs) Handles txSpostaX.KeyDown
        If e.KeyCode = Keys.Return Then
            txSpostaY.Focus()
        End If
    End Sub

    Private Sub txSpostaY_KeyDown(sender As Object, e As KeyEventArgs) Handles txSpostaY.KeyDown
        If e.KeyCode = Keys.Return Then
            applica()
        End If
    End Sub

    Private Sub applica()
        Try
            ' The panel stays locked for the whole edit, and the Finally block unlocks it even
            ' when parsing or moving throws.
            mCad.Lock()

            Me.xPos = dcGlob.str2mis(Me.txSpostaX.Text)
            Me.yPos = dcGlob.str2mis(Me.txSpostaY.Text)

            If TypeOf mItem Is dcPolyline Then
                Dim pt As PointF
                Dim poly As dcPolyline = mItem
                pt = poly.getCentroid
                ' Move receives an offset rather than a target: with a centroid at (10,5) and
                ' typed values (30,20), the offset is (20,15), which puts the centroid at (30,20).
                pt.X = Me.xPos - pt.X
                pt.Y = Me.yPos - pt.Y
                poly.Move(New MoveContext(0, MoveContext.RaccordTypes.none), pt)
                mCad.Project.CmdEngine.acceptAdd(poly)

            ElseIf TypeOf mItem Is dcGuidecircle Then
                Dim guide As dcGuidecircle = mItem
                Dim pt As PointF
                pt = guide.Point(0)
                pt.X = Me.xPos - pt.X
                pt.Y = Me.yPos - pt.Y
                guide.Move(New MoveContext(0, MoveContext.RaccordTypes.none), pt)
                mCad.Project.CmdEngine.acceptAdd(guide)

            End If
            mCad.Refresh()
            ' Setting DialogResult to OK ends the modal ShowDialog call with that result.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Hide()
            mCad.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            mCad.Unlock(True)
        End Try
    End Sub

    Private Sub Dialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close with no result set is cancelled and turned into a hide, so the form is kept
        ' alive.
        If e.CloseReason = CloseReason.UserClosing AndAlso Me.DialogResult = Windows.Forms.DialogResult.None Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Accepts exactly the two element types that ShowDialog and applica handle.
    ''' </summary>
    Public Shared Function isValidItem(ByVal item As IdcElement) As Boolean
        If TypeOf item Is dcPolyline Then Return True
        If TypeOf item Is dcGuidecircle Then Return True
        Return False
    End Function


    Shadows Function ShowDialog(ByVal owner As CadPanel, ByVal item As IdcElement) As DialogResult
        mCad = owner
        mItem = item

        ' If the element is neither type, CenterPt stays at (0,0) and the boxes show that point.
        Dim CenterPt As PointF
        If TypeOf item Is dcPolyline Then
            Dim poly As dcPolyline = item
            CenterPt = poly.getCentroid
        ElseIf TypeOf item Is dcGuidecircle Then
            Dim guide As dcGuidecircle = item
            CenterPt = guide.Point(0)
        End If

        txSpostaX.Text = dcGlob.mis2str(CenterPt.X)
        txSpostaY.Text = dcGlob.mis2str(CenterPt.Y)

        Return MyBase.ShowDialog(owner)
    End Function

    Private Sub ZalsalinButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton2.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class

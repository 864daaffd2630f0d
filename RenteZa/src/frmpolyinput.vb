' Dialog for editing one selected polyline vertex, either as X/Y coordinates or as a distance and
' angle from the previous vertex. ShowDialog records the previous vertex (mPrec) and the one
' before it (mPrecPrec), then fills every field. setDistAngles turns X/Y into distance/angle, and
' setXY turns distance/angle back into X/Y. The mLoading counter keeps each conversion from
' triggering the other through ValueChanged. Ok writes the point back inside a CadPanel
' Lock/Unlock pair.
Option Strict On
Option Explicit On
Public Class FrmPolyInput
    Private mEl As dcPolyline
    Private mProject As dcDocument
    Private mPrec As PointF
    Private mPrecPrec As PointF
    Private mCad As CadPanel
    ''' <summary>
    ''' Suppression depth, not a flag: nested increments from ShowDialog and setDistAngles must each
    ''' be undone before ValueChanged handlers react again.
    ''' </summary>
    Private mLoading As Integer = 0
    Public Overloads Function ShowDialog(ByVal owner As IWin32Window, ByVal cad As CadPanel, ByVal prj As dcDocument, ByVal el As dcPolyline) As DialogResult
        mProject = prj
        mEl = el
        mCad = cad
        ' With no selected vertex or fewer than two points, the form is never shown and Ignore is
        ' returned.
        If Not el Is Nothing AndAlso el.Selected.Index1 >= 0 AndAlso el.PointsCount > 1 Then
            mLoading += 1
            Dim ii As Integer = el.Selected.Index1
            ' Indices wrap around the end. With 5 points and vertex 0 selected, mPrec is point 4
            ' and mPrecPrec is point 3. With vertex 1 selected, mPrec is point 0 and mPrecPrec is
            ' point 4.
            If ii > 0 Then
                mPrec = el.Point(ii - 1)
            Else
                mPrec = el.Point(el.PointsCount - 1)
            End If
            If el.PointsCount > 2 Then
                If ii = 1 Then
                    mPrecPrec = el.Point(el.PointsCount - 1)
                ElseIf ii = 0 Then
                    mPrecPrec = el.Point(el.PointsCount - 2)
                Else
                    mPrecPrec = el.Point(ii - 2)
                End If
            Else
                ' With only two points there is no real second predecessor, so a reference point
                ' 100 units along negative X from mPrec gives the angle a fixed baseline.
                mPrecPrec = New PointF(mPrec.X - 100.0!, mPrec.Y)
            End If
            Dim prp As PointF = el.Point(el.Selected.Index1)
            NumericUpDownX.Value = CDec(prp.X)
            NumericUpDown1.Value = CDec(prp.Y)
            setDistAngles()
            mLoading -= 1
            Return MyBase.ShowDialog(owner)
        Else
            Return DialogResult.Ignore

        End If
    End Function
    Private Sub setDistAngles()
        Dim p As PointF
        Try
            mLoading += 1
            p.X = CSng(NumericUpDownX.Value)
            p.Y = CSng(NumericUpDown1.Value)
            nuddist.Value = CDec(Geometry.getPointsDistance(mPrec, p))
            ' The angle at mPrec between mPrecPrec and the edited point is negated and normalized,
            ' then converted from radians to degrees for display.
            nudgrad.Value = CDec(Geometry.normalize(-Geometry.getAngleFrom(mPrecPrec, p, mPrec)) / Math.PI * 180.0)
            mProject.CmdEngine.showGhost(mPrec, mPrecPrec, p, dcGhostItem.GhostItemTypes.Angle)
        Catch ex As Exception
        End Try
        ' The decrement sits after the Try, so the counter stays balanced even when a conversion
        ' throws.
        mLoading -= 1
    End Sub
    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Ok()

    End Sub
    Private Sub Ok()
        mCad.Lock()
        ' Validate commits text still being typed in a numeric field, so the Value properties read
        ' below are current.
        Me.Validate()
        If Not mEl Is Nothing AndAlso mEl.Selected.Index1 >= 0 Then
            Dim prp As PointF = mEl.Point(mEl.Selected.Index1)
            prp.X = CSng(NumericUpDownX.Value)
            prp.Y = CSng(NumericUpDown1.Value)
            ' The stored point is fetched first and only its X/Y are replaced before SetPoint
            ' writes it back.
            mEl.SetPoint(New SetPointContext(mEl.Selected.Index1, -1), prp)
        End If
        DialogResult = DialogResult.OK
        Close()
        ' Unlock runs after Close, so the panel stays locked until the dialog has finished
        ' closing.
        mCad.Unlock(True)
    End Sub


    Private Sub NumericUpDownX_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownX.ValueChanged
        If mLoading <= 0 Then
            setDistAngles()
        End If

    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If mLoading <= 0 Then
            setDistAngles()
        End If

    End Sub
    Private Sub NumericUpDownX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDownX.KeyUp
        ' Pressing Enter moves focus through the fields in order: X, Y, distance, angle, then OK.
        If e.KeyCode = Keys.Enter Then
            NumericUpDown1.Focus()
        End If
    End Sub

    Private Sub NumericUpDown1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp
        If e.KeyCode = Keys.Enter Then
            nuddist.Focus()
        End If

    End Sub

    Private Sub nuddist_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nuddist.KeyUp
        If e.KeyCode = Keys.Enter Then
            nudgrad.Focus()
        End If

    End Sub

    Private Sub nudgrad_Keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudgrad.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnOk.Focus()
        End If

    End Sub
    Private Sub nuddist_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nuddist.ValueChanged
        If mLoading <= 0 Then
            setXY()
        End If
    End Sub
    Public Sub setXY()
        mLoading += 1
        Try
            Dim d As Single = CSng(nuddist.Value)

            ' Inverse of setDistAngles: the displayed degrees are negated into radians and offset
            ' by the direction from mPrec toward mPrecPrec. The point is then placed d units from
            ' mPrec along that heading.
            Dim ang As Single = CSng(-CSng(nudgrad.Value) / 180.0 * Math.PI)
            ang += Geometry.normalize(Geometry.getAngleFromVector(New PointF(0, 0), New PointF(mPrecPrec.X - mPrec.X, mPrecPrec.Y - mPrec.Y)))
            Dim p As PointF
            p.X = CSng(mPrec.X + d * Math.Cos(ang))
            p.Y = CSng(mPrec.Y + d * Math.Sin(ang))
            NumericUpDownX.Value = CDec(p.X)
            NumericUpDown1.Value = CDec(p.Y)
            mProject.CmdEngine.showGhost(mPrec, mPrecPrec, p, dcGhostItem.GhostItemTypes.Angle)
        Catch ex As Exception
        End Try
        mLoading -= 1
    End Sub

    Private Sub FrmPolyInput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mProject Is Nothing Then
            ' Removes the angle preview drawn by setDistAngles and setXY, whichever way the form
            ' closes.
            mProject.CmdEngine.hideGhost()
        End If
    End Sub

    Private Sub nudgrad_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudgrad.ValueChanged
        If mLoading <= 0 Then
            setXY()
        End If
        ' The complement field shows 360 minus the angle, so 90 displays as 270. It is only
        ' written when it is not focused, and it only writes back when focused, so the two fields
        ' never update each other in a loop.
        If Not nudgradcompl.Focused Then
            nudgradcompl.Value = CDec(360.0F - nudgrad.Value)
        End If
    End Sub

    Private Sub nudgradcompl_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudgradcompl.ValueChanged
        If nudgradcompl.Focused Then
            nudgrad.Value = CDec(360.0F - nudgradcompl.Value)
        End If

    End Sub
End Class

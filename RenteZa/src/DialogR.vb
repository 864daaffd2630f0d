' Sets a chosen radius at the selected vertex of a dcPolyline by moving only that vertex.
' ShowDialog stores the panel and polyline in fields, builds an Arc through the previous, selected
' and next vertices, and shows its radius. applica later reads those fields when the apply button
' or Enter is used.
Imports TorvoVex
Public Class DialogR
    Private mEl As dcPolyline
    Private mProject As dcDocument
    Private mLayer As dcLayer
    Private mCad As CadPanel
    Private mArc As Arc
    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal cad As CadPanel, ByVal prj As dcDocument, ByVal el As dcPolyline) As Windows.Forms.DialogResult
        mProject = prj
        mEl = el
        mCad = cad
        Dim ele As IdcElement
        ele = el
        ' With no selected vertex (Index1 below zero) the dialog is not shown and Ignore is
        ' returned.
        If ele IsNot Nothing AndAlso el.Selected.Index1 >= 0 Then
            Dim pre As Integer
            Dim succ As Integer
            Dim a As PointF = el.Point(el.Selected.Index1)
            pre = el.Selected.Index1 - 1
            ' Neighbours wrap around the polyline: with 5 points, Index1 0 gives pre 4 and succ 1,
            ' and Index1 4 gives succ 0.
            succ = (el.Selected.Index1 + 1) Mod el.PointsCount
            If pre < 0 Then pre = el.PointsCount - 1

            Me.mArc = New Arc(el.Point(pre), el.Point(el.Selected.Index1), el.Point(succ))
            txR.Text = dcGlob.mis2str(mArc.Radius)
            Return MyBase.ShowDialog(owner)
        End If
        Return Windows.Forms.DialogResult.Ignore
    End Function
    Private Sub btnApplicaSposta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplica.Click
        applica()
    End Sub
    Private Sub ZalsalinButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButton2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub applica()
        Try
            ' The panel stays locked for the whole edit, and the Finally block unlocks it even on
            ' error or when nothing changes.
            mCad.Lock()
            Dim mR As Single
            Dim pDix As Integer
            Dim pSinstr As Integer
            Dim p1 As PointF, p2 As PointF

            mR = dcGlob.str2mis(txR.Text)
            ' A zero radius changes nothing, and the sign of mR only chooses which intersection is
            ' taken below.
            If mR <> 0 Then
                pDix = mEl.Selected.Index1 - 1
                pSinstr = (mEl.Selected.Index1 + 1) Mod mEl.PointsCount
                If pDix < 0 Then pDix = mEl.PointsCount - 1
                Dim pRef As PointF = mEl.Point(pDix)
                Dim pNext As PointF = mEl.Point(pSinstr)
                Dim p0 As PointF = mEl.Point(mEl.Selected.Index1)
                ' Circles of radius |mR| around both neighbours meet at the possible centres of
                ' the new arc.
                Dim cc1 As New Circle(pRef, Math.Abs(mR))
                Dim cc2 As New Circle(pNext, Math.Abs(mR))
                If cc1.IntersectWith(cc2, p1, p2) Then
                    Dim p0In As PointF
                    ' The candidate nearer the current arc's centre is kept, so the bend stays on
                    ' the same side.
                    If Geometry.GetPointsDistancePow(p1, mArc.Center) <= Geometry.GetPointsDistancePow(p2, mArc.Center) Then
                        p0In = p1
                    Else
                        p0In = p2
                    End If
                    ' The new vertex lies on the line from the old centre through the current
                    ' vertex, at |mR| from the new centre.
                    Dim l As New Line(mArc.Center, p0)
                    Dim cc0 As New Circle(p0In, Math.Abs(mR))
                    If cc0.IntersectWith(l, p1, p2) Then
                        ' A negative radius takes the point farther from the current vertex, and a
                        ' positive one the nearer.
                        If mR < 0 Then
                            If Geometry.GetPointsDistancePow(p1, p0) <= Geometry.GetPointsDistancePow(p2, p0) Then
                                p0In = p2
                            Else
                                p0In = p1
                            End If
                        Else
                            If Geometry.GetPointsDistancePow(p1, p0) <= Geometry.GetPointsDistancePow(p2, p0) Then
                                p0In = p1
                            Else
                                p0In = p2
                            End If
                        End If
                        ' If either intersection fails, the polyline is left as it was and the
                        ' dialog stays open.
                        mEl.SetPoint(New SetPointContext(mEl.Selected.Index1, -1), p0In)
                        mCad.Refresh()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Hide()
                        mCad.Focus()
                    End If

                End If
            End If
        Catch ex As Exception
            ' Parse or geometry errors are shown as a message, and the dialog stays open.
            MessageBox.Show(ex.Message)
        Finally
            mCad.Unlock(True)
        End Try
    End Sub
    Private Sub txR_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txR.KeyUp
        If e.KeyCode = Keys.Enter Then
            applica()
        End If
    End Sub

End Class

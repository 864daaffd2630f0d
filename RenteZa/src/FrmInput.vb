' Dialog for typing an X/Y pair, either to move a whole layer or to reposition the selected vertex
' of an element. The ShowDialog overload that opens it sets the mode. The layer overload starts
' both fields at zero, and the element overload fills them with the selected point's current
' coordinates. Ok converts both fields with str2mis and applies the change, locking the cad panel
' during the change when one was given.
Imports netDxf.Entities

Public Class FrmInput
    Private mEl As IdcElement
    Private mProject As dcDocument
    Private mLayer As dcLayer
    Private mCad As CadPanel

    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window, cad As CadPanel, ByVal prj As dcDocument, ByVal el As IdcElement) As System.Windows.Forms.DialogResult
        mProject = prj
        mEl = el
        mCad = cad
        If Not el Is Nothing Then
            ' A negative Index1 means no vertex is selected, so the dialog is never shown and
            ' Ignore is returned, letting the caller tell that nothing was edited.
            If el.Selected.Index1 >= 0 Then
                Dim p As PointF = el.Point(el.Selected.Index1)
                NumericUpDownX.Text = dcGlob.mis2str(p.X)
                NumericUpDown1.Text = dcGlob.mis2str(p.Y)
                Return MyBase.ShowDialog(owner)
            End If
        End If
        Return Windows.Forms.DialogResult.Ignore
    End Function

    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window, ByVal lay As dcLayer) As System.Windows.Forms.DialogResult
        mLayer = lay
        ' Fields start at zero rather than at any existing layer position.
        NumericUpDownX.Text = dcGlob.mis2str(0)
        NumericUpDown1.Text = dcGlob.mis2str(0)
        Return MyBase.ShowDialog(owner)
    End Function


    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Ok()
    End Sub

    Private Sub Ok()
        If mCad IsNot Nothing Then
            mCad.Lock()
        End If
        Try
            ' Layer mode is tested first, so a set mLayer wins over any element.
            If Not mLayer Is Nothing Then
                Dim p As PointF
                p.X = dcGlob.str2mis(NumericUpDownX.Text)
                p.Y = dcGlob.str2mis(NumericUpDown1.Text)
                mLayer.move(p)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Dim el As IdcElement = mEl
                If Not el Is Nothing Then
                    If el.Selected.Index1 >= 0 Then
                        Dim p As PointF = el.Point(el.Selected.Index1)
                        p.X = dcGlob.str2mis(NumericUpDownX.Text)
                        p.Y = dcGlob.str2mis(NumericUpDown1.Text)
                        Dim strPar As New SetPointContext(el.Selected.Index1, -1)
                        el.SetPoint(strPar, p)
                    End If
                End If

                ' Closes with OK even when no vertex is selected, so OK does not prove that a
                ' point changed.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ' Because Close is skipped, the dialog stays open for correction, and Finally still
            ' unlocks the panel.
            MsgBox(ex.Message)
        Finally
            If mCad IsNot Nothing Then
                mCad.Unlock(True)
            End If
        End Try

    End Sub

    Private Sub NumericUpDownX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDownX.KeyUp
        If e.KeyCode = Keys.Enter Then
            NumericUpDown1.Focus()
        End If
    End Sub

    Private Sub NumericUpDown1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp
        ' Enter in the Y field confirms the dialog. Enter in the X field only moves focus here.
        If e.KeyCode = Keys.Enter Then
            Ok()
        End If
    End Sub
End Class

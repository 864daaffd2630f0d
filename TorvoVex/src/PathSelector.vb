' Edits one folder path of a bound object in a text box with a browse button, as a row for
' BindableObjectViewer. Bind fills the box from the item; edits are committed by the Validating
' handler, Return validates the whole form to trigger that commit, and the browse button commits
' the chosen folder before showing it.
Imports System.Windows.Forms

Public Class PathSelector : Inherits BindableControl

#Region "constructor / initialization / destruction"
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.resizectrl()

    End Sub 'New

#End Region

    Public Overrides Sub SetHeader(ByVal w As Integer, ByVal tx As String)
        Me.lblHeader.Width = w
        Me.lblHeader.Text = tx
    End Sub

    ''' <summary>
    ''' Arrow navigation focuses the row itself; focus is passed to the text box with its text
    ''' selected.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Me.txValue.Focus()
        Me.txValue.SelectAll()
    End Sub

    Private Sub pnlvalue_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlvalue.Resize
        Me.resizectrl()
    End Sub
    Private Sub resizectrl()
        ' The division yields a Double rounded to Integer: panel height 31 and box height 20 give
        ' 5.5, stored as 6. Nothing is moved while the panel has no width.
        Dim dtp As Integer = (Me.pnlvalue.Height - txValue.Height) / 2
        If Me.pnlvalue.Width > 0 Then
            Me.txValue.Location = New Point(0, dtp)
            Me.txValue.Width = Me.pnlvalue.Width
        End If

    End Sub

    ''' <summary>
    ''' On Error Resume Next is used here. If SetValue throws, the error is shown and the box keeps
    ''' the previous path.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        On Error Resume Next
        Dim f As New FolderBrowserDialog
        f.SelectedPath = Me.txValue.Text
        If f.ShowDialog(Me) = DialogResult.OK Then
            Err.Clear()
            Me.BindableItem.SetValue(f.SelectedPath)
            If Err.Number = 0 Then
                txValue.Text = f.SelectedPath
            Else
                MessageBox.Show(Me, Err.Description)
            End If
        End If
    End Sub

    Private Sub txValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txValue.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Return Then
            ' validate entry
            Dim f As System.Windows.Forms.Form = FindForm()
            If f Is Nothing = False Then
                f.ValidateChildren()
            End If
        End If
    End Sub

    Private Sub txValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txValue.Validating
        ' Sends the text on every validation, even if unchanged; a False result from the object
        ' just raises no ValueChanged.
        Me.BindableItem.SetValue(Me.txValue.Text)
    End Sub

    Public Overrides Sub Bind(ByVal item As BindableItem)
        Dim v As Object = item.GetValue()
        If Not v Is Nothing Then
            txValue.Text = CStr(v)
        Else
            txValue.Text = String.Empty
        End If
    End Sub

End Class

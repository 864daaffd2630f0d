' Free-text row for BindableObjectViewer: Bind shows the item's value, or an empty box for
' Nothing, and the text is written back through the BindableItem when the box validates, with
' Return forcing form-wide validation.
Imports System.Windows.Forms

Public Class TextEditor : Inherits BindableControl

#Region "constructor / initialization / destruction"

    ''' <summary>
    ''' Forwards row focus to the text box and selects its contents so typing replaces the value.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Me.txValue.Focus()
        Me.txValue.SelectAll()
    End Sub

    Public Overrides Sub SetHeader(ByVal w As Integer, ByVal tx As String)
        Me.lblHeader.Width = w
        Me.lblHeader.Text = tx
    End Sub

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.resizectrl()

    End Sub 'New

#End Region

    Private Sub pnlvalue_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlvalue.Resize
        Me.resizectrl()
    End Sub
    Private Sub resizectrl()
        ' Centres the box by rounding half the height difference to Integer; a zero-width panel
        ' leaves it untouched.
        Dim dtp As Integer = (Me.pnlvalue.Height - txValue.Height) / 2
        If Me.pnlvalue.Width > 0 Then
            Me.txValue.Location = New Point(0, dtp)
            Me.txValue.Width = Me.pnlvalue.Width
        End If

    End Sub

    Private Sub txValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txValue.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Return Then
            ' validate entry
            Dim f As System.Windows.Forms.Form = FindForm()
            If f Is Nothing = False Then
                ' ValidateChildren raises Validating for this box, so Return commits without
                ' moving focus.
                f.ValidateChildren()
            End If
        End If
    End Sub

    Private Sub txValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txValue.Validating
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

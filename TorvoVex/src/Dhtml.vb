' Hosts a WebBrowser that can be loaded with an HTML string, pointed at a URL, or given a body to
' inject once the next page finishes loading. When the mDisableNavigatingEvent flag is False,
' every navigation the page starts is cancelled and handed to DoCommand listeners instead.
' SetHtml, Navigate and the Navigating handler raise the flag around their own navigations so
' those pass through. ReplaceBody and the DocumentCompleted handler share mHasBody and mBody.
Imports System.ComponentModel

Public Class dHtml

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    ''' <summary>
    ''' Pending body HTML, consumed by the next DocumentCompleted, which then clears mHasBody.
    ''' </summary>
    Private mHasBody As Boolean = False
    Private mBody As String = String.Empty

	''' <summary>
	''' Only stores the HTML and always returns True; the page changes when the next document
	''' completes loading.
	''' </summary>
	Public Function ReplaceBody(ByVal html As String) As Boolean
		mBody = html
		mHasBody = True
		Return True
	End Function


    Public Property ScrollBarsEnabled() As Boolean
        Get
            Return WebBrowser.ScrollBarsEnabled
        End Get
        Set(ByVal value As Boolean)
            WebBrowser.ScrollBarsEnabled = value
        End Set
    End Property

	Public Sub SetHtml(ByVal html As String)
		' Keeps the caller's flag value and restores it afterwards, so a nested call does not
		' re-enable interception.
		Dim disableNavigating As Boolean = mDisableNavigatingEvent

		mDisableNavigatingEvent = True
		WebBrowser.Navigate("about:blank")
		' Navigation is asynchronous, so the blank page is waited for. A browser with no engine
		' stays Uninitialized and is not waited for.
		Do While WebBrowser.ReadyState <> WebBrowserReadyState.Complete AndAlso WebBrowser.ReadyState <> WebBrowserReadyState.Uninitialized
			Application.DoEvents()
		Loop
        Dim d As HtmlDocument = WebBrowser.Document
		d.OpenNew(False)
		d.Write(html)
		mDisableNavigatingEvent = disableNavigating
	End Sub

	Public Sub Navigate(ByVal url As String)
		Try
			mDisableNavigatingEvent = True
			WebBrowser.Navigate(url)
		Catch ex As Exception
			' Shown only if Navigate throws synchronously; load failures reported later do not
			' reach this handler.
			WebBrowser.DocumentText = "<html><body>Page Not Found</body></html>"
		Finally
			mDisableNavigatingEvent = False
		End Try
    End Sub


#Region "Intercept"

	Public Event DoCommand(ByVal sender As Object, ByVal e As HtmlCommandEventArgs)

	Public Class HtmlCommandEventArgs
		Inherits EventArgs

		Public Property Uri() As Uri
		Public Property GotoUri() As Boolean = False

		Public Sub New(ByVal uri As Uri)
			Me.Uri = uri
		End Sub

	End Class

	''' <summary>
	''' When True, navigations pass through unchanged; when False, Navigating cancels them and
	''' raises DoCommand.
	''' </summary>
	Private mDisableNavigatingEvent As Boolean = False

	Private Sub WebBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser.DocumentCompleted
		If mHasBody Then
			WebBrowser.Document.Body.InnerHtml = mBody
			mHasBody = False
		End If
	End Sub

	Private Sub WebBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser.Navigating
		If Not mDisableNavigatingEvent Then
			' Every intercepted navigation is cancelled first; a DoCommand handler opts in by
			' setting GotoUri to True.
			e.Cancel = True
            Dim htmlCmd As New HtmlCommandEventArgs(e.Url)
            RaiseEvent DoCommand(Me, htmlCmd)
			Try
                If (htmlCmd.GotoUri) Then
                    e.Cancel = True
                    ' Raised so that the navigation started by assigning Url passes the check
                    ' above when Navigating re-enters.
                    mDisableNavigatingEvent = True
                    WebBrowser.Url = e.Url
                End If
            Catch ex As Exception
            Finally
                mDisableNavigatingEvent = False
            End Try
        End If
    End Sub

	Private Sub WebBrowser_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser.NewWindow
		' Blocks every request to open a new window, so links never leave this control.
		e.Cancel = True
	End Sub

#End Region

End Class

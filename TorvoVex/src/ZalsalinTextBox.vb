' Wraps an inner TextBoxItem in a control that forwards colors, font, Text and MaxLength to it and
' re-raises its TextChanged and KeyUp with the wrapper as sender. On focus enter, the control
' turns its own background pale yellow, and on leave turns it white. OnBackColorChanged carries
' that color to the inner box. For IZalsalinControl, TradControl translates only the tooltip
' through TradEngine.rTrad, and TradWorking is True while it runs.
Imports System.ComponentModel

Public Class ZalsalinTextBox
    Implements IZalsalinControl

    ''' <summary>
    ''' Declared with Shadows so subscribers get events that come from the inner box but name this
    ''' control as sender.
    ''' </summary>
    Public Shadows Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Shadows Event KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    Public Sub New()

		' Chiamata richiesta da Progettazione Windows Form.
		InitializeComponent()

	End Sub

	''' <summary>
	''' The inner box is updated before the base raises BackColorChanged, so handlers already see it
	''' recolored.
	''' </summary>
	Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
		TextBoxItem.BackColor = BackColor
		MyBase.OnBackColorChanged(e)
	End Sub
	Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
		TextBoxItem.Font = Font
		MyBase.OnFontChanged(e)
	End Sub
	Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
		TextBoxItem.ForeColor = ForeColor
		MyBase.OnForeColorChanged(e)
	End Sub

	<DefaultValue("")> _
	Public Property Text() As String
		Get
			Return TextBoxItem.Text
		End Get
		Set(ByVal value As String)
			TextBoxItem.Text = value
		End Set
	End Property

	<DefaultValue(32767)> _
	Public Property MaxLength() As Integer
		Get
			Return TextBoxItem.MaxLength
		End Get
		Set(ByVal value As Integer)
			TextBoxItem.MaxLength = value
		End Set
	End Property


	Private Sub TextBoxItem_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxItem.Enter
		' Assigning the wrapper's BackColor reaches the inner box through OnBackColorChanged.
		Me.BackColor = Color.FromArgb(255, 255, 255, 192)
	End Sub
	Private Sub TextBoxItem_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxItem.KeyUp
		RaiseEvent KeyUp(Me, e)
	End Sub
	Private Sub TextBoxItem_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxItem.Leave
		Me.BackColor = Color.White
	End Sub
	Private Sub TextBoxItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxItem.TextChanged
		RaiseEvent TextChanged(Me, e)
	End Sub

	Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
		If (Size.Height > 0) Then
			If (Size.Width > 0) Then
				' Centres the inner box vertically at full width. For example, Height 30 with an
				' inner height of 20 puts its top at 5. Skipped while either dimension is zero.
				TextBoxItem.SetBounds(0, CInt((Size.Height - TextBoxItem.Height) / 2), Width, TextBoxItem.Height)
			End If
		End If
		MyBase.OnResize(e)
	End Sub

#Region "Traduzioni"
	Public Overloads Function TradControl(ByVal te As TradEngine) As Boolean Implements IZalsalinControl.TradControl
		Dim ttTranslated As String
		Dim ttText As String


		' Reset on both the success and failure paths, so TradWorking is True only during
		' translation.
		mTradWorking = True
		Try
			ttText = ToolTipItem.GetToolTip(Me)
			ttTranslated = te.rTrad(TradIdToolTip, TradEngine.TradTypes.HB, ttText)
			' The tooltip is rewritten only when the translation differs from the current text.
			If (ttText <> ttTranslated) Then
				ToolTipItem.SetToolTip(Me, ttTranslated)
			End If
			mTradWorking = False
			Return True
		Catch ex As Exception
			mTradWorking = False
			Return False
		End Try
	End Function
	Private mTradIdText As Integer = 0
	Private mTradIdTooltip As Integer = 0
	Private mTradWorking As Boolean = False

	''' <summary>
	''' Rappresenta l'id per la traduzione della proprietà text
	''' </summary>
	<Category("Traduzioni"), Description("Rappresenta l'id per la traduzione della proprietà text")> _
	Property TradIdText() As Integer Implements IZalsalinControl.TradIdText
		Get
			Return 0
		End Get
		Set(ByVal value As Integer)
			mTradIdText = value
		End Set
	End Property

	''' <summary>
	''' Rappresenta l'id per la traduzione della proprietà tooltip
	''' </summary>
	<Category("Traduzioni"), Description("Rappresenta l'id per la traduzione della proprietà tooltip")> _
	Property TradIdToolTip() As Integer Implements IZalsalinControl.TradIdToolTip
		Get
			Return mTradIdTooltip
		End Get
		Set(ByVal value As Integer)
			mTradIdTooltip = value
		End Set
	End Property

	''' <summary>
	''' A True se sta traducendo il controllo
	''' </summary>
	<Category("Traduzioni"), Description("A True se sta traducendo il controllo")> _
	ReadOnly Property TradWorking() As Boolean Implements IZalsalinControl.TradWorking
		Get
			Return mTradWorking
		End Get
	End Property
#End Region


End Class

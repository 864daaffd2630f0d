' Applies a fixed palette and the Segoe UI typeface to several custom and standard WinForms
' controls, with one setSkin overload per control type. Colours go through setc and fonts through
' cfont. Each passes a property key such as "Label.ForeColor" and the proposed value to the
' registered SkinListener objects, through changeColor or changeFont, before the result is written
' back into the control property. Listeners are consulted in registration order and may replace
' the proposed value or stop the loop. skinColor separately maps a few specific input colours to
' replacements and returns every other colour unchanged.
Imports System.Windows.Forms
Imports System.Drawing

Public Class Skin2Loader
    Inherits SkinLoader
    ''' <summary>
    ''' Keyed by the same property keys setc receives. When a key is present, setc overwrites the
    ''' control's colour only if the current value equals this entry, so a colour that differs from
    ''' it is left alone.
    ''' </summary>
    Dim mDefColor As Dictionary(Of String, Color) = New Dictionary(Of String, Color)
    ''' <summary>
    ''' Listeners consulted by changeColor, changeFont and changeIcon, in the order they were added;
    ''' that order decides which listener can stop the loop first.
    ''' </summary>
    Dim mList As List(Of SkinListener) = New List(Of SkinListener)
    ''' <summary>
    ''' The font here is rebuilt inline rather than through cfont, so no listener is asked about a
    ''' font key for this control.
    ''' </summary>
    Public Overrides Sub setSkin(ByVal ctrl As ZalsalinButton)
        With ctrl
            ' Passing a property ByRef makes VB read it, hand setc a copy and assign the copy back
            ' after setc returns, so the property setter runs even when the value is unchanged.
            setc(ctrl, "ZalsalinButton.BottomGradientColor", .BottomGradientColor, Color.FromArgb(58, 58, 58))
            setc(ctrl, "ZalsalinButton.disableForeColor", .disableForeColor, Color.FromArgb(136, 136, 136))
            Try
                ' Keeps the current size and style. If creating the font throws, the control's
                ' existing font is reassigned instead.
                .Font = New Font("Segoe UI", ctrl.Font.Size, ctrl.Font.Style)
            Catch ex As Exception
                .Font = ctrl.Font
            End Try
            setc(ctrl, "ZalsalinButton.ForeColor", .ForeColor, Color.FromArgb(225, 225, 225))
            setc(ctrl, "ZalsalinButton.HighlightForeColor", .HighlightForeColor, Color.FromArgb(225, 225, 225))
            setc(ctrl, "ZalsalinButton.PressedSelBorderColor", .PressedSelBorderColor, Color.FromArgb(214, 214, 214))
            setc(ctrl, "ZalsalinButton.SelBorderColor", .SelBorderColor, Color.FromArgb(185, 161, 118))
            setc(ctrl, "ZalsalinButton.TopGradientColor", .TopGradientColor, Color.FromArgb(71, 82, 86))
        End With
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As ZALSALINOnOff)
        With ctrl
            setc(ctrl, "ZALSALINOnOff.bottomGradientColor", .bottomGradientColor, Color.FromArgb(58, 58, 58))
            setc(ctrl, "ZALSALINOnOff.disabledForeColor", .disabledForeColor, Color.FromArgb(136, 136, 136))
            cfont(ctrl, "ZALSALINOnOff.Font", .Font)
            setc(ctrl, "ZALSALINOnOff.ForeColor", .ForeColor, Color.FromArgb(225, 225, 225))
            setc(ctrl, "ZALSALINOnOff.HighlightForeColor", .HighlightForeColor, Color.FromArgb(185, 161, 118))
            setc(ctrl, "ZALSALINOnOff.PressedForeColor", .PressedForeColor, Color.Gray)
            setc(ctrl, "ZALSALINOnOff.topGradientColor", .topGradientColor, Color.FromArgb(71, 82, 86))
        End With
    End Sub


    Public Overrides Sub setSkin(ByVal ctrl As ZALSALINTabControl)
        With ctrl
            setc(ctrl, "ZALSALINTabControl.TabPageBackColor", .TabPageBackColor, Color.FromArgb(&HFFE6E6E6))
            setc(ctrl, "ZALSALINTabControl.TabPageBorderColor", .TabPageBorderColor, Color.FromArgb(&HFFE5E2DD))
            setc(ctrl, "ZALSALINTabControl.TabPageForeColor", .TabPageForeColor, Color.FromArgb(&HFF464646))
            setc(ctrl, "ZALSALINTabControl.TabPageSelectedBackColor", .TabPageSelectedBackColor, Color.FromArgb(&HFFB9A176))
            setc(ctrl, "ZALSALINTabControl.TabPageSelectedForeColor", .TabPageSelectedForeColor, Color.Black)
            setc(ctrl, "ZALSALINTabControl.TabPageSelectedBorderColor", .TabPageSelectedBorderColor, Color.FromArgb(&HFFB9A176))
            setc(ctrl, "ZALSALINTabControl.TabPageSelectedHilight", .TabPageSelectedHilight, Color.FromArgb(&HFFD0D0D0))
            setc(ctrl, "ZALSALINTabControl.BackColor", .BackColor, Color.FromArgb(&HFFE5E2DD))
            ' Set directly on every call; no listener is consulted for this property.
            .DisabledBold = True
            cfont(ctrl, "ZALSALINTabControl.Font", .Font)
        End With
    End Sub


    Public Overrides Sub setSkin(ByVal ctrl As ZALSALINTrackBar)
        With ctrl
            setc(ctrl, "ZALSALINTrackBar.BackColor", .BackColor, Color.FromArgb(229, 226, 221))
            setc(ctrl, "ZALSALINTrackBar.EndColor", .EndColor, Color.FromArgb(70, 70, 70))
            setc(ctrl, "ZALSALINTrackBar.LineColor", .LineColor, Color.FromArgb(185, 161, 118))
            setc(ctrl, "ZALSALINTrackBar.StartColor", .StartColor, Color.FromArgb(70, 70, 70))
        End With
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As TradTextBox)
        With ctrl
            setc(ctrl, "TradTextBox.BottomGradientColor", .BottomGradientColor, Color.FromArgb(58, 58, 58))
            cfont(ctrl, "TradTextBox.Button.Font", .ButtonFont)
            setc(ctrl, "TradTextBox.ButtonForeColor", .ButtonForeColor, Color.FromArgb(225, 225, 225))
            setc(ctrl, "TradTextBox.disableForeColor", .disableForeColor, Color.FromArgb(136, 136, 136))
            cfont(ctrl, "TradTextBox.Font", .Font)
            setc(ctrl, "TradTextBox.FormBackColor", .FormBackColor, Color.FromArgb(214, 214, 214))
            setc(ctrl, "TradTextBox.FormForeColor", .FormForeColor, Color.FromArgb(46, 46, 46))
            setc(ctrl, "TradTextBox.HighlightForeColor", .HighlightForeColor, Color.FromArgb(225, 225, 225))
            setc(ctrl, "TradTextBox.PressedSelBorderColor", .PressedSelBorderColor, Color.FromArgb(214, 214, 214))
            setc(ctrl, "TradTextBox.SelBorderColor", .SelBorderColor, Color.FromArgb(185, 161, 118))
            setc(ctrl, "TradTextBox.TopGradientColor", .TopGradientColor, Color.FromArgb(71, 82, 86))
        End With
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.ContextMenuStrip)
        ' A new renderer instance is created on each call and replaces whatever renderer the strip
        ' had before.
        ctrl.Renderer = New Skin2ToolStripRenderer
        setc(ctrl, "ContextMenuStrip.BackColor", ctrl.BackColor, Color.FromArgb(55, 59, 62))
        cfont(ctrl, "ContextMenuStrip.Font", ctrl.Font)
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.Form)
        setc(ctrl, "Form.BackColor", ctrl.BackColor, Color.FromArgb(214, 214, 214))
        cfont(ctrl, "Form.Font", ctrl.Font)
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.Label)
        cfont(ctrl, "Label.Font", ctrl.Font)
        setc(ctrl, "Label.ForeColor", ctrl.ForeColor, Color.FromArgb(-12171706))
        setc(ctrl, "Label.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.CheckBox)
        cfont(ctrl, "CheckBox.Font", ctrl.Font)
        ' FlatStyle is forced without a listener key, unlike the colours and font set around it.
        ctrl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        setc(ctrl, "CheckBox.ForeColor", ctrl.ForeColor, Color.FromArgb(-12171706))
        setc(ctrl, "CheckBox.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.RadioButton)
        cfont(ctrl, "RadioButton.Font", ctrl.Font)
        ctrl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        setc(ctrl, "RadioButton.ForeColor", ctrl.ForeColor, Color.FromArgb(-12171706))
        setc(ctrl, "RadioButton.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.Panel)
        cfont(ctrl, "Panel.Font", ctrl.Font)
        setc(ctrl, "Panel.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.SplitContainer)
        cfont(ctrl, "SplitContainer.Font", ctrl.Font)
        setc(ctrl, "SplitContainer.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.ToolStrip)
        ctrl.Renderer = New Skin2ToolStripRenderer
        setc(ctrl, "ToolStrip.BackColor", ctrl.BackColor, Color.FromArgb(55, 59, 62))
        cfont(ctrl, "ToolStrip.Font", ctrl.Font)
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As System.Windows.Forms.GroupBox)
        setc(ctrl, "GroupBox.ForeColor", ctrl.ForeColor, Color.FromArgb(-12171706))
        setc(ctrl, "GroupBox.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
        cfont(ctrl, "GroupBox.Font", ctrl.Font)
    End Sub

    ''' <summary>
    ''' Decides whether setcolor, usually a control property passed ByRef, receives the skin colour.
    ''' Example: if the current BackColor is opaque, no listener stops the loop and mDefColor has no
    ''' entry for the key, BackColor becomes the given colour.
    ''' </summary>
    Private Sub setc(ByVal ctrl As Object, ByVal key As String, ByRef setcolor As Color, ByVal color As Color)
        ' An alpha of 0 means fully transparent, so a control whose BackColor is Color.Transparent
        ' keeps it and no listener is asked.
        If setcolor.A < 1 Then Return
        ' color is passed ByRef, so a listener may substitute its own value. That substituted
        ' value, not the original argument, is what gets assigned below.
        If changeColor(ctrl, key, color) Then
            If mDefColor.ContainsKey(key) Then
                If mDefColor(key) = setcolor Then setcolor = color
            Else
                setcolor = color
            End If
        End If
    End Sub

    Public Overrides Sub addSkinIconListener(ByVal listener As SkinListener)
        ' Duplicates are not checked; a listener added twice is called twice per property.
        mList.Add(listener)
    End Sub

    Public Overrides Sub removeSkinIconListener(ByVal listener As SkinListener)
        ' List.Remove drops only the first matching entry and does nothing if the listener was
        ' never added.
        mList.Remove(listener)
    End Sub

    Public Overrides Sub setSkin(ByVal ctrl As UserControl)
        cfont(ctrl, "UserControl.Font", ctrl.Font)
        setc(ctrl, "UserControl.BackColor", ctrl.BackColor, Color.FromArgb(-2697514))
    End Sub

    ''' <summary>
    ''' Rebuilds the font as Segoe UI at the same size and style, offers it to listeners, and leaves
    ''' the ByRef argument holding the result. Because a property passed ByRef is written back when
    ''' the call ends, the control always receives the font.
    ''' </summary>
    Private Sub cfont(ByVal ctrl As Object, ByVal proname As String, ByRef fnt As Font)
        Try
            ' If the constructor throws, fnt keeps the original font and that one is offered to
            ' listeners instead.
            fnt = New Font("Segoe UI", fnt.Size, fnt.Style)
        Catch ex As Exception

        End Try
        ' The Boolean result is not checked, so the font is written back whether or not a listener
        ' stopped the loop.
        changeFont(ctrl, proname, fnt)
    End Sub

    Public Overrides Function changeColor(ByVal control As Object, ByVal propname As String, ByRef value As System.Drawing.Color) As Boolean
        Dim data As Boolean = False
        Dim def As Boolean = True
        ' Each listener sees the value as left by the listeners before it, because value is passed
        ' along by reference.
        For Each lis As SkinListener In mList
            lis.onChangeProperty(Skin.getVersion(), control, propname, value, data)
            ' The first listener that returns with the flag True ends the loop; later listeners
            ' are not called, and False tells setc not to apply the colour.
            If data Then Return False
        Next
        ' Also reached with no listeners registered, so the proposed value is applied by default.
        Return True
    End Function
    ''' <summary>
    ''' Same loop as changeColor, applied to fonts: listeners may replace the font, and a raised
    ''' flag stops the loop and yields False.
    ''' </summary>
    Public Overrides Function changeFont(ByVal control As Object, ByVal propname As String, ByRef value As System.Drawing.Font) As Boolean
        Dim data As Boolean = False
        Dim def As Boolean = True
        For Each lis As SkinListener In mList
            lis.onChangeProperty(Skin.getVersion(), control, propname, value, data)
            If data Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Same loop again for images, with listeners called in registration order under the given
    ''' property key.
    ''' </summary>
    Public Overrides Function changeIcon(ByVal control As Object, ByVal propname As String, ByRef value As System.Drawing.Image) As Boolean
        Dim data As Boolean = False
        Dim def As Boolean = True
        For Each lis As SkinListener In mList
            lis.onChangeProperty(Skin.getVersion(), control, propname, value, data)
            If data Then Return False
        Next
        Return True
    End Function
    Default Public Overrides ReadOnly Property skinColor(ByVal color As System.Drawing.Color) As System.Drawing.Color
        Get
            ' Color equality also compares known-colour identity, so Color.FromArgb(0, 0, 255)
            ' does not match Color.Blue and falls to Case Else.
            Select Case color
                Case Color.Blue : Return Color.FromArgb(&HFF192028)
                Case Color.FromArgb(210, 210, 255) : Return Color.FromArgb(&HFFD6D6D6)
                Case Color.FromArgb(230, 230, 255) : Return Color.FromArgb(&HFFE1E1E1)
                Case Color.FromArgb(192, 192, 255) : Return Color.FromArgb(&HFFD6D6D6)
                Case Color.White : Return Color.White
                ' Any colour not listed above is returned unchanged, so callers can pass every
                ' colour through this property.
                Case Else : Return color
            End Select
        End Get
    End Property
End Class

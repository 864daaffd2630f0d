' Declares the contract a skin implementation must fulfil: one setSkin overload per supported
' control type, a default colour-mapping property, change hooks for colours, fonts and icons, and
' registration of SkinListener objects. SkinListener gives subclasses a single onChangeProperty
' callback plus helpers that classify a property name by its suffix.
Imports System.Drawing
Imports System.Windows.Forms

Public MustInherit Class SkinLoader
    ''' <summary>
    ''' Overloads are picked at compile time from the argument's declared type, so a
    ''' ContextMenuStrip variable reaches the ContextMenuStrip overload rather than the ToolStrip
    ''' one.
    ''' </summary>
    Public MustOverride Sub setSkin(ByVal ctrl As ZALSALINButton)
    Public MustOverride Sub setSkin(ByVal ctrl As TradTextBox)
    Public MustOverride Sub setSkin(ByVal ctrl As ZALSALINTabControl)
    Public MustOverride Sub setSkin(ByVal ctrl As ZALSALINTrackBar)
    Public MustOverride Sub setSkin(ByVal ctrl As ZALSALINOnOff)
    Public MustOverride Sub setSkin(ByVal ctrl As Form)
    Public MustOverride Sub setSkin(ByVal ctrl As Label)
    Public MustOverride Sub setSkin(ByVal ctrl As ToolStrip)
    Public MustOverride Sub setSkin(ByVal ctrl As ContextMenuStrip)
    Public MustOverride Sub setSkin(ByVal ctrl As CheckBox)
    Public MustOverride Sub setSkin(ByVal ctrl As RadioButton)
    Public MustOverride Sub setSkin(ByVal ctrl As Panel)
    Public MustOverride Sub setSkin(ByVal ctrl As GroupBox)
    Public MustOverride Sub setSkin(ByVal ctrl As SplitContainer)
    Public MustOverride Sub setSkin(ByVal ctrl As UserControl)
    ''' <summary>
    ''' As the default property, an implementation can be indexed directly, as in loader(someColor).
    ''' </summary>
    Default Public MustOverride ReadOnly Property skinColor(ByVal color As Drawing.Color) As Drawing.Color
    Public MustOverride Function changeColor(ByVal control As Object, ByVal propname As String, ByRef value As Drawing.Color) As Boolean
    Public MustOverride Function changeFont(ByVal control As Object, ByVal propname As String, ByRef value As Drawing.Font) As Boolean
    Public MustOverride Function changeIcon(ByVal control As Object, ByVal propname As String, ByRef value As Image) As Boolean
    Public MustOverride Sub addSkinIconListener(ByVal listener As SkinListener)
    Public MustOverride Sub removeSkinIconListener(ByVal listener As SkinListener)
End Class

Public MustInherit Class SkinListener
    Public MustOverride Sub onChangeProperty(ByVal version As Integer, ByVal control As Object, ByVal propname As String, ByRef value As Object, ByRef handled As Boolean)
    Public Function isIcon(ByVal version As Integer, ByVal control As Object, ByVal propname As String) As Boolean
        ' The suffix test is case-sensitive and a Nothing propname throws; none of these helpers
        ' reads the version or control arguments.
        Return propname.EndsWith(".Image")
    End Function
    Public Function isFont(ByVal version As Integer, ByVal control As Object, ByVal propname As String) As Boolean
        Return propname.EndsWith(".Font")
    End Function
    Public Function isColor(ByVal version As Integer, ByVal control As Object, ByVal propname As String) As Boolean
        ' Colour is the fallback: any name not ending in ".Image" or ".Font" counts, e.g.
        ' "Button1.BackColor" is a colour but "Button1.Font" is not.
        If propname.EndsWith(".Image") OrElse propname.EndsWith(".Font") Then
            Return False
        Else
            Return True
        End If
    End Function
End Class

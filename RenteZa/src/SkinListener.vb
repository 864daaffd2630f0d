''' <summary>
''' Gestione skin specifiche progetto
''' </summary>
Public Class SkinListener
    Inherits TorvoVex.SkinListener


    Sub New()
        ' Registers this instance with TorvoVex.Skin through addSkinIconListener as soon as it is
        ' constructed.
        TorvoVex.Skin.addSkinIconListener(Me)
    End Sub

    Public Event changeIcon(ByVal version As Integer, ByVal control As Object, ByVal propname As String, ByRef value As Image, ByRef handled As Boolean)
    Public Event changeFont(ByVal version As Integer, ByVal control As Object, ByVal propname As String, ByRef value As Font, ByRef handled As Boolean)

    Public Overrides Sub onChangeProperty(ByVal version As Integer, ByVal control As Object, ByVal propname As String, ByRef value As Object, ByRef handled As Boolean)
        ' CadPanel controls are reported as handled and return here, before either event can be
        ' raised.
        If TypeOf (control) Is CadPanel Then
            handled = True
            Exit Sub
        End If
        ' isIcon is tested before isFont, so a property matching both raises only changeIcon; any
        ' other property comes back with handled set to False.
        If MyBase.isIcon(version, control, propname) Then
            RaiseEvent changeIcon(version, control, propname, value, handled)
        ElseIf MyBase.isFont(version, control, propname) Then
            RaiseEvent changeFont(version, control, propname, value, handled)
        Else
            handled = False
        End If
    End Sub

End Class

''' <summary>
''' Looks up captions through a provider object bound late, so the provider must expose rTrad(id,
''' key) taking an Integer and a String.
''' </summary>
Public Class TradEngine

    Public Enum TradTypes
        HA = 0
        HB = 1
    End Enum
    Private mObjTrad As Object
    Const HA = "HA"
    Const HB = "HB"
    Public Sub New(ByVal o As Object)
        mObjTrad = o
    End Sub


    ''' <summary>
    ''' Traduis un controle et tous ses sous-controles
    ''' </summary>
    Public Function TradControls(ByVal c As Control) As Boolean

        Try

            ' Only controls implementing IZalsalinControl translate themselves; the rest are only
            ' walked for their children.
            If TypeOf c Is IZalsalinControl Then
                Dim dc As IZalsalinControl
                dc = CType(c, IZalsalinControl)
                dc.TradControl(Me)
            End If
            For i As Integer = 0 To c.Controls.Count - 1
                ' A child's own failure is caught inside its call and its False result is ignored,
                ' so siblings are still translated.
                TradControls(c.Controls(i))
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Renvois le libéllé traduit
    ''' </summary>
    Public Function rTrad(ByVal id As Integer,ByVal tt As TradTypes) As String
        Return rTrad(id, tt, String.Empty)
    End Function
    ''' <summary>
    ''' Renvois le libéllé traduit
    ''' </summary>
    Public Function rTrad(ByVal id As Integer, ByVal tt As TradTypes, ByVal def As String) As String
    ' Id 0 means no caption: the default is returned without calling the provider.
    If id<> 0 Then
            If mObjTrad Is Nothing = False Then
                Dim s As String
                Select Case tt
                    Case TradTypes.HB
                        s = mObjTrad.rTrad(id, HB)
                    ' Any type other than HB uses the HA key.
                    Case Else
                        s = mObjTrad.rTrad(id, HA)
                End Select

                ' An empty translation falls back to def as well.
                If s.Length =0 then
                    s = def
                End If
                Return s
            Else
                Return def
            End If
        Else
            Return def

        End If
End Function
End Class

' Implements IUILangStyleManager without persistent storage. The begin and end methods return
' True, each read returns the default it was given, and each save returns True without storing
' anything. translate returns its argument unchanged. When the shared inDebug flag is set, it also
' records each new non-empty string once, as a line of VB source, in a buffer that
' toTranslateToClip copies to the clipboard.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Timers
Imports System.Text
Imports System.Collections.Generic
Imports System
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Public Class UILangStyleManager
    Implements IUILangStyleManager

#Region " Gestion du stockage "

    Private Const SPLIT_LAYOUT As String = "LAYOUT_SPLIT"


    Private Shared _inDebug As Boolean = False
    Public Shared Property inDebug() As Boolean
        Get
            Return _inDebug
        End Get
        Set(ByVal value As Boolean)
            _inDebug = value
        End Set
    End Property

    ''' <summary>
    ''' Shared by all instances: msb holds the generated lines and mDic the strings already
    ''' recorded, so each string is written only once.
    ''' </summary>
    Private Shared msb As New Text.StringBuilder
    Private Shared mDic As New Dictionary(Of String, Boolean)
    'Ajoute chaque string ayant été traduit lorsque le mode debug est activé.
    Public Function translate(ByVal str As String) As String Implements IUILangStyleManager.translate
        ' Nothing is recorded unless inDebug is on; strings already recorded and empty strings are
        ' returned untouched.
        If inDebug = False OrElse mDic.ContainsKey(str) OrElse str.Length <= 0 Then Return str

        msb.Append("sDicLang.Add(""")
        ' Line feeds are dropped, carriage returns become the two characters \n, and quotes are
        ' doubled, so say "hi" becomes sDicLang.Add("say ""hi""",0).
        msb.Append(str.Replace(vbLf, "").Replace(vbCr, "\n").Replace("""", """"""))
        msb.AppendLine(""",0)")
        mDic.Add(str, True)

        Return str

    End Function

    'Uniquement utilisé en cas de debug pour avoir la liste des chaines de caractéres à traduire.
    Public Shared Sub toTranslateToClip()
        My.Computer.Clipboard.SetText(msb.ToString)
    End Sub

    Public Function beginRead() As Boolean Implements IUILangStyleManager.beginRead
        Return True
    End Function

    Public Function beginWrite() As Boolean Implements IUILangStyleManager.beginWrite
        Return True
    End Function

    Public Function endRead() As Boolean Implements IUILangStyleManager.endRead
        Return True
    End Function

    Public Function endWrite() As Boolean Implements IUILangStyleManager.endWrite
        Return True
    End Function


    Public Function read(ByVal key As String, ByVal defvalue As Integer) As Integer Implements IUILangStyleManager.read
        Return defvalue
    End Function

    Public Function save(ByVal key As String, ByVal value As Integer) As Boolean Implements IUILangStyleManager.save
        Return True
    End Function
    Public Function read(ByVal key As String, ByVal defvalue As Single) As Single Implements IUILangStyleManager.read
        Return defvalue
    End Function

    Public Function save(ByVal key As String, ByVal value As Single) As Boolean Implements IUILangStyleManager.save
        Return True
    End Function
#End Region


End Class

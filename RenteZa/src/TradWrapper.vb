' Maps text codes to translations loaded from a tab-separated file named TRAD plus the language
' code with extension .T, and returns the code itself when it has no entry. The constructor fills
' mDict once. After that, item serves lookups and, while mgenerate is True, records each code it
' finds in mUsed. DumpLanguage writes those recorded codes back out in the same format the
' constructor reads.
Imports System.IO
Imports System.Collections.Generic

Public Class TradWrapper

    ''' <summary>
    ''' mDict maps each code to its translation; mUsed works as a set of the codes looked up, with
    ''' key and value equal.
    ''' </summary>
    Private mDict As New Dictionary(Of String, String)
    Private mUsed As New Dictionary(Of String, String)

    Private mgenerate As Boolean = False

    ' EXTRACT ITEMS:
    Public Function item(ByVal code As String) As String

        ' Only codes found in mDict are recorded, and a missing code comes back unchanged, e.g.
        ' item("Salva") with no entry returns "Salva".
        If mDict.ContainsKey(code) Then
            If mgenerate AndAlso (Not mUsed.ContainsKey(code)) Then
                mUsed.Add(code, code)
            End If
            Return mDict.Item(code)
        Else
            Return code
        End If
    End Function

    '============================================================================================================================
    Public Sub New(ByVal language As String, ByVal PathSearch As String)

        Dim fname As String = getFName(language, PathSearch)
        If (File.Exists(fname)) Then
            ' Splitting only on CR leaves the LF at the start of the next piece, and Trim removes
            ' it. Example: "OK<tab>Va bene" stores key "OK" with value "Va bene", while a line
            ' with no tab is skipped. A repeated key makes Dictionary.Add throw and aborts
            ' construction.
            Dim lines() As String = File.ReadAllText(fname).Split(New Char() {ControlChars.Cr})
            For index As Integer = 0 To lines.Length - 1
                lines(index) = lines(index).Trim()
                If lines(index).Length > 0 Then
                    Dim tokens() As String = Split(lines(index), vbTab)
                    If (tokens.Length >= 2 AndAlso tokens(0).Length > 0) Then
                        mDict.Add(tokens(0).Trim(), tokens(1))
                    End If
                End If
            Next
        End If
    End Sub

    Private Function getFName(ByVal language As String, ByVal PathSearch As String) As String
        Return Path.Combine(PathSearch, "TRAD" + language + ".T")

    End Function

    '====================================================================================================================================================    
    Public Sub DumpLanguage(ByVal language As String, ByVal PathSearch As String)
        If (mgenerate) Then
            Dim fname = getFName(language, PathSearch)

            Dim sb As New System.Text.StringBuilder()
            ' Calling item here never adds to mUsed, because each key is already present, so the
            ' collection is not changed while it is enumerated.
            For Each entry In mUsed

                sb.AppendLine(entry.Key + vbTab + Me.item(entry.Key))
            Next
            File.WriteAllText(fname, sb.ToString())
        End If

    End Sub
End Class

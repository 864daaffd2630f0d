''' <summary>
''' Shared helpers for number text, translation and dialogs. mis2str prints a Single with at most
''' two decimals and a dot separator through the en-US culture: 3.14159 becomes "3.14" and 2.0
''' becomes "2". str2mis hands parsing to Geometry.Calcola. trad passes text through Crea2.trad.
''' InputBox and messageBox translate their texts before showing them, and messageBox fills
''' placeholders from prs only when at least one value is given.
''' </summary>
Public Class dcGlob
  Private Const FORMAT As String = "0.##"
  Private Shared sEnUs As New System.Globalization.CultureInfo("en-US")

  Public Shared Function mis2str(ByVal value As Single) As String
    Return value.ToString(FORMAT, sEnUs)
  End Function
  Public Shared Function str2mis(ByVal value As String) As Single
    Return Geometry.Calcola(value)
  End Function

  Public Shared Function trad(ByVal msg As String) As String
    Return Crea2.trad(msg)
  End Function

  ''' <summary>
  ''' Milliseconds since tick, an earlier Environment.TickCount. The difference is taken modulo
  ''' 2^32, so it holds across the tick count's wrap.
  ''' </summary>
  Public Shared Function elapsedSince(ByVal tick As Integer) As Long
    Return (CLng(Environment.TickCount) - tick) And &HFFFFFFFFL
  End Function

  Public Shared Function InputBox(ByVal caption As String, ByVal title As String, ByVal value As String) As String
    Return Microsoft.VisualBasic.InputBox(trad(caption), trad(title), value)
  End Function

  Public Shared Function messageBox(ByVal owner As System.Windows.Forms.IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As System.Windows.Forms.MessageBoxButtons, ByVal icon As System.Windows.Forms.MessageBoxIcon, ByVal ParamArray prs() As String) As System.Windows.Forms.DialogResult
    Return Windows.Forms.MessageBox.Show(owner, If(prs IsNot Nothing AndAlso prs.Length > 0, String.Format(trad(text), prs), trad(text)), trad(caption), buttons, icon)
  End Function
End Class

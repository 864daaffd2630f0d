' Edits a list of rule definitions in a grid and converts them to and from text with one
' comma-separated line per rule. Carica resets the grid through Azzera, splits the text into lines
' and fields, and shows each one-letter type code as its display name. SalvaRegola walks the rows
' back out in the same field order, turning names into codes again. A hidden per-row value in
' column 11 is exchanged with a caller-supplied Reg object under keys built from the row number.
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing

Public Class ZALSALINDefRegola

    Const MAXDEF As Integer = 200
    ''' <summary>
    ''' Position k here pairs with the k-th code letter in CodiceTabella and RegolaTabellaCodice (0
    ''' Variante and T, 2 Sagoma and A, 6 Libero and S), so reordering names changes how stored
    ''' codes are read back.
    ''' </summary>
    Const REGOLACOMBOCODICI As String = "Variante|Valore Fisso|Sagoma|Gruppo|Aggiunta|Sel.Multipla|Libero|Misura|NoSi|SiNo|Nascosta|Sel.SQL|Separatore|Sel.da Tabelle|Colore|Font|File|Immagine|Editor|Default|DClasse|CatGem|Data|Separatore2"

    Public Sub Azzera()
        Azzera(True)
    End Sub
    ''' <summary>
    ''' With modo False the cell contents stay and only layout, combos and row count are reapplied,
    ''' but every check box in column 0 is still reset to unchecked.
    ''' </summary>
    Public Sub Azzera(ByVal modo As Boolean)
        Dim k As Integer
        ImpostaSpread(vDef)
        With vDef
            .Redraw = False
            If modo Then
                .Clear()
            End If
            ' Column 11 stays hidden and holds the value exchanged with Reg; columns 12 to 14 take
            ' the fields saved after the flag.
            .FormatString = "L|Variante|Tipo|Alias|Validità|Descrizione|Col.Codice|Comando|Valori|Minimo|Massimo||C1|C2|VideoVisible"
            .Cols = 15
            .ColWidth(0) = 20
            .ColWidth(1) = 120
            .ColWidth(2) = 80
            .ColWidth(3) = 120
            .ColWidth(4) = MAXDEF
            .ColWidth(5) = MAXDEF
            .ColWidth(6) = MAXDEF
            .ColWidth(7) = 60
            .ColWidth(8) = 50
            .ColWidth(9) = 60
            .ColWidth(10) = 60
            .ColWidth(11) = 67
            .ColWidth(12) = 40 'c1
            .ColWidth(13) = 40 'c2
            .ColWidth(14) = 67
            .ColHidden(11) = True
            ' SkinColor takes BGR values, so &HB0FFFF gives a pale yellow (R FF, G FF, B B0).
            .ColBackcolor(1) = SkinColor(&HB0FFFF)
            .ColBackcolor(4) = SkinColor(&HB0FFFF)
            .ColBackcolor(7) = SkinColor(&HB0FFFF)
            ' A combo list holds key|text pairs; each choice here is its own key.
            .ColComboList(13) = "0|0|1|1|2|2|3|3"
            .ColComboList(12) = "0|0|1|1|2|2|3|3|4|4|5|5|6|6|7|7|8|8|9|9"
            ' Column 8 shows only an X; its real content is the cell data, edited through
            ' vDef_CellButtonClick.
            .ColComboList(8) = "..."
            .ColComboList(2) = String.Join("|", Split(REGOLACOMBOCODICI, "|").Select(Function(n) n & "|" & n))
            ' Row 0 is the header, leaving rows 1 to 199 for rules; row k holds line k of the text
            ' given to Carica.
            .Rows = MAXDEF
            For k = 1 To .Rows - 1
                .CellChecked(k, 0) = CheckState.Unchecked
            Next
            .RowHeightResizable = False
            .Editable = ZalsalinDataGridView.EditableSettings.flexEDKbdMouse
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Splits s on sep and keeps empty pieces: "a,,b" gives a, empty, b, and empty or Nothing input
    ''' gives an empty array. With parentesi True, a sep inside {}, [] or (), or between double
    ''' quotes, does not split. Each piece then goes through removeparentesi, so "a,(b,c),d" gives
    ''' a, "b,c", d. With a space as sep, a run of spaces counts as one separator.
    ''' </summary>
    Private Function DividiStringa(ByVal s As String, ByVal sep As Char, ByVal parentesi As Boolean) As String()
        Dim parq As Integer
        Dim parg As Integer
        Dim parp As Integer
        Dim parv As Integer
        Dim pard As Integer
        Dim psize As Integer
        Dim pljava As Integer
        Dim i As Integer
        Dim s1 As String
        Dim r As New List(Of String)
        If s Is Nothing OrElse s.Length = 0 Then
            Return r.ToArray
        End If
        s1 = Nothing
        While i < s.Length
            If parentesi Then
                Select Case s.Chars(i)
                    Case "{"c
                        pljava = 0 : parq += 1
                    Case "[" : pljava = 0 : parg += 1
                    Case "(" : pljava = 0 : parp += 1
                    Case "<"
                        If pljava = 0 Then
                            pard += 1
                        End If
                    Case """"
                        pljava = 0
                        parv = 1 - parv
                    Case "}" : pljava = 0 : If (parq > 0) Then parq -= 1
                    Case "]" : pljava = 0 : If (parg > 0) Then parg -= 1
                    Case ")" : pljava = 0 : If (parp > 0) Then parp -= 1
                    Case ">" : pljava = 0 : If (pard > 0) Then pard -= 1
                    Case " " : GoTo jumpsp 'salto gli spazi
                    Case Else
                        If pljava = 0 Then
                            pljava = 1
                        End If
                End Select
            End If
jumpsp:
            If (s.Chars(i) = sep) Then
                pljava = 0
                If (parq + parg + parp + parv) = 0 Then
                    If ((i - psize) > 0) Then
                        ' The length works out to i - psize, the text since the previous
                        ' separator.
                        s1 = s.Substring(psize, s.Length - (s.Length - i + psize))
                    Else
                        s1 = String.Empty
                    End If
                    If parentesi Then s1 = removeparentesi(s1)
                    r.Add(s1)
                    If sep = " " Then
                        Do While i + 1 < s.Length AndAlso s.Chars(i + 1) = " "
                            i += 1
                        Loop
                    End If
                    psize = i + 1
                End If
            End If
            i += 1
        End While
        ' Here i equals s.Length, so the last piece runs from psize to the end.
        s1 = s.Substring(psize, s.Length - (s.Length - i + psize))
        If parentesi Then s1 = removeparentesi(s1)
        r.Add(s1)
        Return r.ToArray
    End Function
    ''' <summary>
    ''' Trims s, strips one matching outer pair of brackets, double quotes or backslashes, and trims
    ''' again: " ( x ) " gives x and "[[x]]" gives "[x]". A pair with nothing inside, or a lone
    ''' quote, gives an empty string.
    ''' </summary>
    Private Function removeparentesi(ByVal s As String) As String
        s = s.Trim
        Dim l As Integer = s.Length
        If l = 0 Then Return s
        Select Case s(0)
            Case "["
                If s(l - 1) = "]" Then GoTo removeP
            Case "<"
                If s(l - 1) = ">" Then GoTo removeP
            Case "("
                If s(l - 1) = ")" Then GoTo removeP
            Case "{"
                If s(l - 1) = "}" Then GoTo removeP
            Case """"
                If s(l - 1) = """" Then GoTo removeP
            Case "\"
                If s(l - 1) = "\" Then GoTo removeP
        End Select
        Return s
removeP:
        If l > 2 Then
            s = s.Substring(1, l - 2)
        Else
            Return String.Empty
        End If
        Return s.Trim
    End Function

    ''' <summary>
    ''' Line i of the CRLF-separated text fills row i, so a blank line still uses a row. Field 0 is
    ''' the type code shown by name in column 2, field 1 the variant, field 7 column 8 data, field
    ''' 10 the check box, and any other field k column k + 1. Reg is late-bound; its var("gene_"
    ''' &amp; i) goes to column 11 data.
    ''' </summary>
    Public Sub Carica(ByVal a As String, ByVal Reg As Object)
        Dim i As Integer
        Dim w As String()
        Dim w1 As String()
        With vDef
            Azzera()
            .Redraw = False
            w = Split(a, vbCrLf)
            For i = 1 To w.Length
                If Len(w(i - 1)) <> 0 Then
                    ' Splits on every comma; "A,Larghezza,,,,,,p;q,0,100,1,3" gives Sagoma, an X
                    ' in column 8, 0 and 100 in columns 9 and 10, a ticked box and 3 in column 12.
                    w1 = DividiStringa(w(i - 1), ",", False)
                    For Ind As Integer = 0 To w1.Length - 1
                        Select Case Ind
                            Case 10
                                ' A zero or non-numeric flag leaves the box unchecked as Azzera
                                ' set it.
                                If Val(w1(Ind)) <> 0 Then .CellChecked(i, 0) = CheckState.Checked Else Continue For
                            Case 0
                                .CellText(i, 2) = RegolaTabellaCodice(w1(Ind))
                            Case 1
                                .CellText(i, 1) = w1(Ind)
                            Case 7
                                .CellData(i, 8) = w1(Ind)
                                If (Len(w1(Ind).TrimEnd)) Then .CellText(i, 8) = "X" Else .CellText(i, 8) = String.Empty
                            Case Else
                                .CellText(i, Ind + 1) = w1(Ind)
                        End Select
                    Next Ind
                    If Not Reg Is Nothing Then
                        .CellData(i, 11) = Reg.var("gene_" & i)
                    Else
                        .CellData(i, 11) = String.Empty
                    End If
                End If
            Next i
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Each row with a name in column 1 becomes one line in the order Carica reads: code, name,
    ''' columns 3 to 10 (column 8 from cell data), 1 or empty for the box, then columns 12 onward,
    ''' lines joined by CRLF. A Libero row named L1 with nothing else gives "S,L1". Rows without a
    ''' name are skipped.
    ''' </summary>
    Public Function SalvaRegola(ByVal Reg As Object) As String
        Dim row As Integer
        Dim c As Integer
        Dim sb As New StringBuilder
        Dim txt As String
        Dim valc As Object
        With vDef
            For row = 1 To .Rows - 1
                txt = .CellText(row, 1)
                If txt.Length > 0 Then
                    txt = CodiceTabella(.CellText(row, 2)) & "," & txt
                    For c = 3 To 10
                        If c = 8 Then
                            valc = .Cell(ZalsalinDataGridView.CellPropertySettings.flexcpData, row, c)
                            If Not valc Is Nothing Then
                                txt = txt & "," & valc.ToString
                            Else
                                txt = txt & ","
                            End If
                        Else
                            txt = txt & "," & .CellText(row, c)
                        End If
                    Next
                    'Serve un bit qui se non gli passo per compatibilità nr va sempre su
                    If .CellChecked(row, 0) = CheckState.Checked Then
                        txt = txt & ",1"
                    Else
                        txt = txt & ","
                    End If
                    'fino qui 10 posizioni
                    'ora gli dati extra da 12,se ci sono
                    For c = 12 To .Cols - 1
                        txt = txt & "," & .CellText(row, c)
                    Next
                    ' Only trailing commas go, so empty fields inside the line keep their
                    ' positions.
                    While (txt.Length > 0) AndAlso txt.EndsWith(",")
                        txt = txt.Substring(0, txt.Length - 1)
                    End While


                    If sb.Length > 0 Then sb.Append(vbCrLf)
                    sb.Append(txt)
                    txt = .Cell(ZalsalinDataGridView.CellPropertySettings.flexcpData, row, 11)
                    If Not Reg Is Nothing AndAlso Len(txt) > 0 Then
                        ' The key uses the grid row number, not the count of lines written.
                        Reg.Add("GENE_" & row, txt)
                    End If
                End If
            Next
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Color.FromArgb(Integer) reads intcol as ARGB, so red and blue are swapped back and alpha set
    ''' to 255: &amp;H800000 gives R 0, G 0, B 80 hex, a dark blue.
    ''' </summary>
    Private Shared Function SkinColor(ByVal intcol As Integer) As Color
        Dim c As Color = Color.FromArgb(intcol)
        Return Color.FromArgb(255, c.B, c.G, c.R)
    End Function
    ''' <summary>
    ''' Accepts a display name or a code, ignoring case; "Sagoma" and "a" both give A, and anything
    ''' unmatched gives an empty string.
    ''' </summary>
    Private Function CodiceTabella(ByVal nome As String) As String
        Dim r As String = String.Empty
        Dim csp() As String = Split(REGOLACOMBOCODICI, "|")
        Select Case UCase(nome)
            Case "T", UCase(csp(0)) : r = "T"
            Case "L", UCase(csp(1)) : r = "L"
            Case "A", UCase(csp(2)) : r = "A"
            Case "G", UCase(csp(3)) : r = "G"
            Case "+", UCase(csp(4)) : r = "+"
            Case "X", UCase(csp(5)) : r = "X"
            Case "S", UCase(csp(6)) : r = "S"
            Case "M", UCase(csp(7)) : r = "M"
            Case "C", UCase(csp(8)) : r = "C"
            Case "Z", UCase(csp(9)) : r = "Z"
            Case "N", UCase(csp(10)) : r = "N"
            Case "R", UCase(csp(11)) : r = "R"
            Case "-", UCase(csp(12)) : r = "-"
            Case "U", UCase(csp(13)) : r = "U"
            Case "K", UCase(csp(14)) : r = "K"
            Case "H", UCase(csp(15)) : r = "H"
            Case "F", UCase(csp(16)) : r = "F"
            Case "I", UCase(csp(17)) : r = "I"
            Case "E", UCase(csp(18)) : r = "E"
            Case "V", UCase(csp(19)) : r = "V"
            Case "D", UCase(csp(20)) : r = "D"
            Case "B", UCase(csp(21)) : r = "B"
            Case "J", UCase(csp(22)) : r = "J"
            ' Separatore2 has no letter; csp(12) plus "2" equals csp(23) in upper case.
            Case ">", UCase(csp(12)) + "2" : r = ">"
        End Select
        Return r
    End Function
    ''' <summary>
    ''' Turns a code or name into the display name for the type combo. Unknown text longer than one
    ''' character is retried on its first character, so "Xyz" gives Sel.Multipla; an unknown single
    ''' character or empty text gives Variante.
    ''' </summary>
    Private Function RegolaTabellaCodice(ByVal codice As String) As String
        Dim r As String
        Dim csp() As String = Split(REGOLACOMBOCODICI, "|")
        Select Case UCase(codice)
            Case "T", UCase(csp(0)) : r = csp(0)
            Case "L", UCase(csp(1)) : r = csp(1)
            Case "A", UCase(csp(2)) : r = csp(2)
            Case "G", UCase(csp(3)) : r = csp(3)
            Case "+", UCase(csp(4)) : r = csp(4)
            Case "X", UCase(csp(5)) : r = csp(5)
            Case "S", UCase(csp(6)) : r = csp(6)
            Case "M", UCase(csp(7)) : r = csp(7)
            Case "C", UCase(csp(8)) : r = csp(8)
            Case "Z", UCase(csp(9)) : r = csp(9)
            Case "N", UCase(csp(10)) : r = csp(10)
            Case "R", UCase(csp(11)) : r = csp(11)
            Case "-", UCase(csp(12)) : r = csp(12)
            Case "U", UCase(csp(13)) : r = csp(13)
            Case "K", UCase(csp(14)) : r = csp(14)
            Case "H", UCase(csp(15)) : r = csp(15)
            Case "F", UCase(csp(16)) : r = csp(16)
            Case "I", UCase(csp(17)) : r = csp(17)
            Case "E", UCase(csp(18)) : r = csp(18)
            Case "V", UCase(csp(19)) : r = csp(19)
            Case "D", UCase(csp(20)) : r = csp(20)
            Case "B", UCase(csp(21)) : r = csp(21)
            Case "J", UCase(csp(22)) : r = csp(22)
            Case ">", UCase(csp(12)) & "2" : r = UCase(csp(12)) & "2"
            Case Else
                If Len(codice) > 1 Then
                    r = RegolaTabellaCodice(codice.Substring(0, 1))
                Else
                    r = "T"
                    r = csp(0)
                End If
        End Select
        RegolaTabellaCodice = r
    End Function

    ''' <summary>
    ''' With BackAlternate False, alternate rows get the normal back colour, so no banding shows.
    ''' </summary>
    Public Sub ImpostaSpread(ByVal v As ZalsalinDataGridView, Optional ByVal BackAlternate As Boolean = True)
        With v
            .Appearance = ZalsalinDataGridView.flexAppearances.flexFlat
            .BackColor = SkinColor(&HF8F8F8)
            If BackAlternate Then
                .BackColorAlternate = SkinColor(&HFFF4F4)
            Else
                .BackColorAlternate = SkinColor(&HF8F8F8)
            End If
            .BackColorBkg = SkinColor(&HFFD0D0)
            .BackColorFixed = SkinColor(&H800000)
            .BackColorSel = SkinColor(&HD0FFFF)
            .BorderStyle = BorderStyle.None
            .ExtendLastcol = True
            .FontName = "Tahoma"
            .FontBold = False
            .FontSize = 9.75
            .ForeColor = Color.Black
            .ForeColorFixed = SkinColor(&HF8F8F8)
            .ForeColorSel = SkinColor(&HE02020)
            .GridColor = SkinColor(&HFFC0C0)
        End With
    End Sub
    
    Private Sub vDef_BeforeEdit(ByVal sender As Object, ByVal Row As Long, ByVal Col As Long, ByRef Cancel As Boolean) Handles vDef.BeforeEdit

    End Sub

    ''' <summary>
    ''' Azzera uses vDef, so it must run after InitializeComponent creates the grid.
    ''' </summary>
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()


        ' Aggiungi le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Azzera()
    End Sub

    ''' <summary>
    ''' Cell data keeps items separated by | and commas as semicolons, because SalvaRegola joins
    ''' fields with commas and Carica splits on every comma. The editor shows one item per line with
    ''' real commas.
    ''' </summary>
    Private Sub vDef_CellButtonClick(ByVal sender As Object, ByVal Row As Long, ByVal Col As Long) Handles vDef.CellButtonClick
        If Col = 8 Then
            Dim s As String
            Dim s1 As Object = vDef.Cell(ZalsalinDataGridView.CellPropertySettings.flexcpData, Row, Col)
            If s1 Is Nothing Then s = String.Empty Else s = s1.ToString

            s = s.Replace("|", vbCrLf)
            s = Replace(s, ";", ",")
            s = EditDataText(s, "Var.Loc.:" & vDef.Cell(ZalsalinDataGridView.CellPropertySettings.flexcpText, Row, 1))
            ' Any line break becomes |, so editing lines "a,b" and "c" stores "a;b|c".
            s = s.Replace(vbCrLf, "|").Replace(vbLf, "|").Replace(vbCr, "|")
            s = s.Replace(",", ";")
            vDef.Cell(ZalsalinDataGridView.CellPropertySettings.flexcpData, Row, Col) = s
            If (Len(s.TrimEnd)) Then vDef.Cell(ZalsalinDataGridView.CellPropertySettings.flexcpText, Row, Col) = "X" Else vDef.Cell(ZalsalinDataGridView.CellPropertySettings.flexcpText, Row, Col) = ""
        End If
    End Sub

    ''' <summary>
    ''' The form gets this control as owner and is disposed when the Using block ends, even after
    ''' the Return.
    ''' </summary>
    Public Function EditDataText(ByVal dati As String, ByVal titolo As String) As String
        Using frm As New FrmEditText
            Return frm.Attiva(Me, titolo, dati)
        End Using
    End Function
End Class

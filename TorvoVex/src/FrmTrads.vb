' Modal dialog for editing one text in several languages: it builds one labelled TextBox row per
' language code, filled from the supplied dictionary, and writes the rows back into that same
' dictionary when OK is clicked. Rebuilding on each ShowDialog disposes the previous rows, their
' fonts and the header row, so one instance can be reused. Keys are written in upper case and
' lower-case duplicates are dropped. After applying, a TradTextBox owner is told to set its
' current language again.
Imports System.Windows.Forms

Public Class FrmTrads


#Region " Private "
    Private mLanguagesDictionary As Dictionary(Of String, String)
    ''' <summary>
    ''' Kept so Applica can notify a TradTextBox owner after the dictionary changes.
    ''' </summary>
    Private mOwner As System.Windows.Forms.IWin32Window
    ''' <summary>
    ''' Column header row from the previous showing; removed and disposed before a new one is added.
    ''' </summary>
    Private mHeader As Panel
#End Region


    Public Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal multiline As Boolean, ByVal Languages As String(), ByVal currentLang As String, ByVal LanguagesDictionary As Dictionary(Of String, String)) As System.Windows.Forms.DialogResult
        mOwner = Owner

        ' TradTextBox is tested first so such an owner gets its full button and form styling. Any
        ' other Control owner only passes on its font and colours.
        If Owner IsNot Nothing AndAlso TypeOf Owner Is TradTextBox Then
            Dim tb As TradTextBox = CType(Owner, TradTextBox)
            With Me.ZalsalinButtonOk
                .BottomGradientColor = tb.BottomGradientColor
                .TopGradientColor = tb.TopGradientColor
                .PressedSelBorderColor = tb.PressedSelBorderColor
                .HighlightForeColor = tb.HighlightForeColor
                .SelBorderColor = tb.SelBorderColor
                .disableForeColor = tb.disableForeColor
                .ForeColor = tb.ButtonForeColor
                .Font = tb.ButtonFont
            End With
            Me.Font = tb.Font
            Me.ForeColor = tb.FormForeColor
            Me.BackColor = tb.FormBackColor
        ElseIf Owner IsNot Nothing AndAlso TypeOf Owner Is Control Then
            Dim fr As Control = CType(Owner, Control)
            With Me.ZalsalinButtonOk
                .ForeColor = fr.ForeColor
                .Font = fr.Font
            End With
            Me.Font = fr.Font
            Me.ForeColor = fr.ForeColor
            Me.BackColor = fr.BackColor
        End If
        mLanguagesDictionary = LanguagesDictionary
        Me.SuspendLayout()
        Me.ZalsalinButtonOk.TabIndex = 0

        ' Fonts assigned to the old rows' children, which differ from the row's own font, are
        ' collected before the row is disposed and are then disposed separately.
        For i As Integer = pnlElems.Controls.Count - 1 To 0 Step -1
            Dim old As Control = pnlElems.Controls(i)
            Dim fonts As New List(Of Font)
            For Each c As Control In old.Controls
                If c.Font IsNot old.Font Then fonts.Add(c.Font)
            Next
            old.Dispose()
            For Each f As Font In fonts
                f.Dispose()
            Next
        Next
        pnlElems.Controls.Clear()
        Dim p As Panel
        ' Form height: 40 base, plus each row, plus the header row, plus Panel1 and 2, capped at
        ' 600. For example, three single-line languages give 40 + 72 + 24 + Panel1.Height + 2.
        Dim h As Integer = 40

        ' Languages are added in reverse because a later-added Top-docked panel docks above
        ' earlier ones, so Languages(0) ends up as the top row.
        For i As Integer = Languages.Length - 1 To 0 Step -1
            Dim lang As String = Languages(i).ToUpper()
            p = New Panel
            If multiline = True Then
                p.Height = 54
            Else
                p.Height = 24

            End If
            p.Dock = DockStyle.Top
            Dim lbl As New Label

            Dim tx As TextBox = New TextBox
            lbl.Width = 60
            lbl.Text = lang
            lbl.TextAlign = ContentAlignment.MiddleRight
            lbl.Dock = DockStyle.Left
            tx.Dock = DockStyle.Fill
            tx.Font = New Font("Courier New", Me.Font.Size)
            tx.BorderStyle = BorderStyle.FixedSingle
            If multiline Then
                tx.Multiline = True
                tx.ScrollBars = ScrollBars.Both
            End If
            ' The current language's label is drawn bold and underlined; the comparison ignores
            ' case because labels are upper case.
            If currentLang.Equals(lbl.Text, StringComparison.InvariantCultureIgnoreCase) Then
                lbl.Font = New Font(Me.Font, FontStyle.Bold Or FontStyle.Underline)
            End If
            ' Looks up the upper-case key first and falls back to the lower-case one; a language
            ' found under neither leaves its box empty.
            If LanguagesDictionary.ContainsKey(lang) Then
                tx.Text = LanguagesDictionary(lang)
            Else
                If LanguagesDictionary.ContainsKey(lang.ToLower) Then
                    tx.Text = LanguagesDictionary(lang.ToLower())
                End If

            End If
            h += p.Height
            ' The TextBox must be added before the label. Applica reads Controls(0) as the TextBox
            ' and Controls(1) as the label, and docking this order lets the label take the left
            ' edge and the Fill box the rest.
            p.Controls.Add(tx)
            p.Controls.Add(lbl)
            pnlElems.Controls.Add(p)
        Next
        p = New Panel
        p = New Panel
        p.Height = 24
        p.Dock = DockStyle.Top
        h += p.Height
        Dim lb As New Label
        lb.Text = "Description"
        lb.TextAlign = ContentAlignment.MiddleLeft
        lb.Dock = DockStyle.Fill
        p.Controls.Add(lb)
        lb = New Label
        lb.Text = "Lang."
        lb.Width = 60
        lb.TextAlign = ContentAlignment.MiddleRight
        lb.Dock = DockStyle.Left
        h += Me.Panel1.Height + 2
        If h > 600 Then h = 600


        p.Controls.Add(lb)
        Me.Height = h
        ' On a repeated showing the old header row is removed and disposed so only one header
        ' remains.
        If mHeader IsNot Nothing Then
            Me.Controls.Remove(mHeader)
            mHeader.Dispose()
        End If
        mHeader = p
        Me.Controls.Add(p)
        Dim ti As Integer = 0
        ' Tab order runs from the last-added row, which is Languages(0) at the top, downwards.
        For i As Integer = pnlElems.Controls.Count - 1 To 0 Step -1
            pnlElems.Controls(i).TabIndex = ti
            ti += 1
        Next
        Me.ResumeLayout()

        Dim h1 As System.Windows.Forms.DialogResult = MyBase.ShowDialog(Owner)
        Return h1
    End Function
    ''' <summary>
    ''' Takes all settings from the TradTextBox itself: multiline mode, language list, current
    ''' language and its dictionary.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Owner As TorvoVex.TradTextBox) As System.Windows.Forms.DialogResult
        Return Me.ShowDialog(Owner, Owner.Multiline, Owner.Languages, Owner.CurrentLanguage, Owner.LanguagesDictionary)
    End Function
    Private Sub ZalsalinButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZalsalinButtonOk.Click
        Applica()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes each row back under its upper-case code. A box that is empty after trimming removes
    ''' the entry; otherwise the untrimmed text is stored.
    ''' </summary>
    Private Sub Applica()
        For n As Integer = 0 To pnlElems.Controls.Count - 1
            If TypeOf pnlElems.Controls(n) Is Panel Then
                Dim p As Panel = DirectCast(pnlElems.Controls(n), Panel)
                If TypeOf p.Controls(0) Is TextBox Then
                    Dim lb As Label = DirectCast(p.Controls(1), Label)
                    Dim tx As TextBox = DirectCast(p.Controls(0), TextBox)
                    Dim upped As String = lb.Text.ToUpper()
                    Dim s As String = tx.Text.Trim()
                    If s.Length = 0 Then
                        If mLanguagesDictionary.ContainsKey(upped) Then
                            mLanguagesDictionary.Remove(upped)
                        End If
                    Else
                        If mLanguagesDictionary.ContainsKey(upped) Then

                            mLanguagesDictionary(upped) = tx.Text

                        Else
                            mLanguagesDictionary.Add(upped, tx.Text)
                        End If
                    End If
                    ' Drops any lower-case key for the same language, so only the upper-case entry
                    ' remains.
                    If mLanguagesDictionary.ContainsKey(upped.ToLower()) Then
                        mLanguagesDictionary.Remove(upped.ToLower())
                    End If
                End If
            End If
        Next
        ' Runs after the dictionary is updated, calling SetCurrentLanguage with the owner's
        ' existing language.
        If TypeOf mOwner Is TradTextBox Then
            CType(mOwner, TradTextBox).SetCurrentLanguage(CType(mOwner, TradTextBox).CurrentLanguage)
        End If
    End Sub
End Class

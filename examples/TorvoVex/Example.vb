Imports TorvoVex

''' <summary>
''' One form putting TorvoVex's controls to use, each with a little data. Pass --close to open the
''' form, print what its controls hold and close it again.
''' </summary>
Public Module Example

    ''' <summary>Three fields shown by the BindableObjectViewer, the last one a folder.</summary>
    Private Class Articolo
        Implements IBindableObject
        ''' <summary>
        ''' The three values line up by index with the headers in GetHeaderText and the editors in
        ''' ResolveCtrl, so index 2 is the temp folder path and the one edited through a
        ''' PathSelector. Count returns 3, and an index outside 0 to 2 throws from the array lookup.
        ''' </summary>
        Private ReadOnly mValues As String() = {"Tavolo", "120", IO.Path.GetTempPath}
        Public Function Count() As Integer Implements IBindableObject.Count
            Return mValues.Length
        End Function
        Public Function GetHeaderText(ByVal index As Integer) As Object Implements IBindableObject.GetHeaderText
            ' A new header array is built on each call and indexed at once, so an index above 2
            ' throws here as well.
            Return {"Nome", "Lunghezza", "Cartella"}(index)
        End Function
        Public Function GetValue(ByVal index As Integer) As Object Implements IBindableObject.GetValue
            Return mValues(index)
        End Function
        Public Function SetValue(ByVal index As Integer, ByVal value As Object) As Boolean Implements IBindableObject.SetValue
            ' The value is stored through CStr, so later GetValue calls return a String whatever
            ' type was passed in. Success is always reported.
            mValues(index) = CStr(value)
            Console.WriteLine("SetValue " & index & " = " & mValues(index))
            Return True
        End Function
        Public Function ResolveCtrl(ByVal index As Integer) As BindableControl Implements IBindableObject.ResolveCtrl
            ' A new editor is created on each call. Only index 2 gets a PathSelector, and every
            ' other index gets a TextEditor.
            If index = 2 Then Return New PathSelector
            Return New TextEditor
        End Function
    End Class

    ''' <summary>Layout store and translator for the UIManager: values kept in memory.</summary>
    Private Class Impostazioni
        Implements IUILangStyleManager
        ''' <summary>
        ''' Integer and Single saves share this one dictionary, so a key saved as one type can be
        ''' read back as the other.
        ''' </summary>
        Private ReadOnly mValues As New Dictionary(Of String, Single)
        ''' <summary>
        ''' All four begin and end calls return True and do nothing else, since there is no file to
        ''' open. Calling them out of order makes no difference.
        ''' </summary>
        Public Function beginRead() As Boolean Implements IUILangStyleManager.beginRead
            Return True
        End Function
        Public Function endRead() As Boolean Implements IUILangStyleManager.endRead
            Return True
        End Function
        Public Function beginWrite() As Boolean Implements IUILangStyleManager.beginWrite
            Return True
        End Function
        Public Function endWrite() As Boolean Implements IUILangStyleManager.endWrite
            Return True
        End Function
        ''' <summary>
        ''' A stored Single goes through CInt, which rounds half to even, so a stored 2.5 reads as 2
        ''' and 3.5 reads as 4. A missing key returns defvalue.
        ''' </summary>
        Public Function read(ByVal key As String, ByVal defvalue As Integer) As Integer Implements IUILangStyleManager.read
            Return If(mValues.ContainsKey(key), CInt(mValues(key)), defvalue)
        End Function
        Public Function read(ByVal key As String, ByVal defvalue As Single) As Single Implements IUILangStyleManager.read
            Return If(mValues.ContainsKey(key), mValues(key), defvalue)
        End Function
        Public Function save(ByVal key As String, ByVal value As Integer) As Boolean Implements IUILangStyleManager.save
            ' The Integer is widened to Single on storage and, unlike the Single overload, nothing
            ' is printed.
            mValues(key) = value
            Return True
        End Function
        Public Function save(ByVal key As String, ByVal value As Single) As Boolean Implements IUILangStyleManager.save
            mValues(key) = value
            Console.WriteLine("saved " & key & " = " & value)
            Return True
        End Function
        Public Function translate(ByVal str As String) As String Implements IUILangStyleManager.translate
            ' Only the exact, case-sensitive string "Salva regola" changes. Every other string is
            ' returned as given.
            Return If(str = "Salva regola", "Save rule", str)
        End Function
    End Class

    ''' <summary>Provider for the TradEngine: rTrad(id, key).</summary>
    Public Class Traduttore
        Public Function rTrad(ByVal id As Integer, ByVal key As String) As String
            ' Key "HA" gives "Tradotto " followed by the id, so id 42 gives "Tradotto 42". Any
            ' other key gives an empty string.
            Return If(key = "HA", "Tradotto " & id, String.Empty)
        End Function
    End Class

    Public Sub Main(ByVal args As String())
        Dim f As New Form With {.Name = "Esempio", .Text = "TorvoVex", .Size = New Size(900, 600)}
        Dim split As New SplitContainer With {.Name = "split", .Dock = DockStyle.Fill}
        f.Controls.Add(split)

        Dim regola As New ZALSALINDefRegola With {.Dock = DockStyle.Fill}
        split.Panel1.Controls.Add(regola)
        ' The rule text is two lines joined by CR LF, and the second argument is Nothing.
        regola.Carica("T,Nome,,Alias" & vbCrLf & "M,Lung,,,,,,a|b,0,100,1", Nothing)

        Dim schede As New ZALSALINTabControl With {.Name = "schede", .Dock = DockStyle.Fill}
        split.Panel2.Controls.Add(schede)
        schede.TabPages.Add("Controlli")
        schede.TabPages.Add("Altri")
        Dim side As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        schede.TabPages(0).Controls.Add(side)
        ' The caption is the one string that Impostazioni.translate changes.
        Dim salva As New ZalsalinButton With {.Text = "Salva regola", .Width = 200}
        ' The lambda captures regola and prints whatever SalvaRegola returns on each click.
        AddHandler salva.Click, Sub() Console.WriteLine(regola.SalvaRegola(Nothing))
        side.Controls.Add(salva)

        Dim viewer As New BindableObjectViewer With {.Width = 300, .Height = 110}
        side.Controls.Add(viewer)
        viewer.BindableObject = New Articolo

        ' Any exception from creating, wiring or loading the dHtml control is printed, and Main
        ' carries on, so the rest of the form is still built.
        Try
            Dim html As New dHtml With {.Width = 300, .Height = 80}
            AddHandler html.DoCommand, Sub(s, e) Console.WriteLine("DoCommand " & e.Uri.ToString)
            side.Controls.Add(html)
            html.SetHtml("<html><body><a href=""cmd://apri"">apri</a></body></html>")
        Catch ex As Exception
            Console.WriteLine("dHtml: " & ex.Message)
        End Try

        ' Languages is set in the initializer, before the translations are added and before the
        ' current language is chosen.
        Dim trad As New TradTextBox With {.Width = 300, .Languages = {"IT", "EN"}}
        trad.AddTrad("IT", "Sedia")
        trad.AddTrad("EN", "Chair")
        trad.SetCurrentLanguage("IT")
        AddHandler trad.ValueChanged, Sub() Console.WriteLine("TradTextBox " & String.Join(" ", trad.LanguagesDictionary.Select(Function(t) t.Key & "=" & t.Value)))
        side.Controls.Add(trad)

        Dim testo As New ZalsalinButton With {.Text = "Testo...", .Width = 200}
        ' A new FrmEditText is created on each click, and the value returned by Attiva is printed.
        AddHandler testo.Click, Sub() Console.WriteLine(New FrmEditText().Attiva(f, "Testo", "riga 1"))
        side.Controls.Add(testo)

        ' Only this control gets a non-zero TradIdText. The --close handler prints its Text after
        ' TradControls has run.
        Dim tradotto As New ZalsalinButton With {.Text = "da tradurre", .TradIdText = 42, .Width = 200}
        side.Controls.Add(tradotto)
        Dim altri As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        schede.TabPages(1).Controls.Add(altri)

        Dim casella As New ZalsalinTextBox With {.Width = 200, .Height = 22, .Text = "testo"}
        AddHandler casella.TextChanged, Sub() Console.WriteLine("ZalsalinTextBox " & casella.Text)
        altri.Controls.Add(casella)

        ' Enter puts the typed word on top of the word list, which the list box shows.
        Dim parole As New IntellisenseTextbox With {.Width = 200}
        parole.Items.AddRange({"sagoma", "sedia", "tavolo"})
        Dim lista As New ZALSALINListBox With {.Width = 200, .Height = 60}
        ' mostra clears the list before refilling it from parole.Items in order, so repeated calls
        ' never add the same words twice.
        Dim mostra = Sub()
                         lista.Clear()
                         For Each p As String In parole.Items
                             lista.AddItem(p)
                         Next
                     End Sub
        mostra()
        AddHandler parole.KeyDown, Sub(s, e)
                                       ' AndAlso makes AddCurrent run only on Return, and the list
                                       ' is rebuilt only when AddCurrent returns True.
                                       If e.KeyCode = Keys.Return AndAlso parole.AddCurrent() Then mostra()
                                   End Sub
        ' The check skips the print when nothing is selected, for example after mostra has cleared
        ' the list.
        AddHandler lista.SelectedIndexChanged, Sub() If lista.ListIndex >= 0 Then Console.WriteLine("ZALSALINListBox " & lista(lista.ListIndex))
        altri.Controls.Add(parole)
        altri.Controls.Add(lista)

        Dim cursore As New ZALSALINTrackBar With {.Width = 200, .Height = 24, .Value = 30}
        AddHandler cursore.ValueChanged, Sub() Console.WriteLine("ZALSALINTrackBar " & cursore.Value)
        altri.Controls.Add(cursore)

        Dim barra As New ToolStrip With {.Dock = DockStyle.None, .GripStyle = ToolStripGripStyle.Hidden}
        Dim zoom As New ToolStripTrackBar
        AddHandler zoom.Scroll, Sub() Console.WriteLine("ToolStripTrackBar " & zoom.Value)
        barra.Items.Add(zoom)
        ' Mono's ToolStrip keeps its own height whatever the item's, so it is given the track bar's.
        barra.MinimumSize = New Size(0, zoom.Control.Height + 4)
        altri.Controls.Add(barra)

        Dim interruttore As New ZALSALINOnOff With {.Width = 100, .Height = 24, .onText = "Si", .offText = "No"}
        AddHandler interruttore.ValueChanged, Sub() Console.WriteLine("ZALSALINOnOff " & interruttore.value)
        altri.Controls.Add(interruttore)

        Dim elastico As New ElasticPanel With {.Text = "Pannello elastico", .Width = 200}
        elastico.Controls.Add(New Label With {.Text = "contenuto", .Dock = DockStyle.Top})
        elastico.AutoSize = True
        AddHandler elastico.ExpandedChanged, Sub() Console.WriteLine("ElasticPanel " & elastico.Expanded)
        altri.Controls.Add(elastico)

        Dim dettagli As New Label With {.Text = "dettagli", .Width = 200}
        ' dettagli is added right after the expander, so in the top-down flow it appears directly
        ' below it.
        Dim espandi As New ControlExpander With {.Caption = "Dettagli", .ControlToToggle = dettagli, .Width = 200, .Height = 25}
        AddHandler espandi.ToggledEvent, Sub() Console.WriteLine("ControlExpander " & espandi.IsCollapsed)
        altri.Controls.Add(espandi)
        altri.Controls.Add(dettagli)

        ' A grid with a date column: the cell edits through its calendar.
        Dim consegne As New ZalsalinDataGridView With {.Width = 250, .Height = 80}
        consegne.FormatString = "|Articolo|Consegna"
        consegne.Rows = 2
        consegne.CellText(1, 1) = "Tavolo"
        ' The cell type is set before the text is written. DirectCast throws InvalidCastException
        ' if the cell is not a HostDataViewGridCell.
        DirectCast(consegne.GetCellAt(1, 2), HostDataViewGridCell).CellDataType = HostDataViewGridCell.CellDataTypes.Datetime
        ' The same (1, 2) pair is used here and in GetCellAt, so the date string goes into the
        ' cell typed as Datetime.
        consegne.CellText(1, 2) = Date.Today.ToShortDateString
        AddHandler consegne.CellChanged, Sub(s, r, c) Console.WriteLine("Consegna " & consegne.CellText(r, c))
        altri.Controls.Add(consegne)

        ' Call is needed because the statement begins with New. Translation runs after every
        ' control has been added and before the form is shown.
        Call New TradEngine(New Traduttore).TradControls(f)

        ' With these settings each Single save is printed, which shows which layout values the
        ' UIManager stores.
        Dim ui As New UIManager With {.Form = f, .Settings = New Impostazioni}
        ' Contains here is the LINQ extension on the string array, so only an argument equal to
        ' "--close" triggers the run-and-close path.
        If args.Contains("--close") Then
            AddHandler f.Shown, Sub()
                                    ' The captions are printed before the click. PerformClick runs
                                    ' salva's Click handler synchronously, and then Close ends
                                    ' Application.Run.
                                    Console.WriteLine(salva.Text & " | " & tradotto.Text)
                                    salva.PerformClick()
                                    f.Close()
                                End Sub
        End If
        ' Application.Run blocks until f is closed, whether by the user or by the --close handler.
        Application.Run(f)
    End Sub
End Module

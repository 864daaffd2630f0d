Imports TorvoVex

''' <summary>
''' Exercises TorvoVex controls one by one: the rule grid and its cells, the host grid, the track
''' bar, the intellisense box, the bindable viewer, the UI and translation managers, and the
''' expander.
''' </summary>
Public Class TorvoVexTests
    <Fact>
    Public Sub RuleGridLoadsAndSavesFieldsInTheirColumns()
        Dim rg As New ZALSALINDefRegola
        Dim grid As ZalsalinDataGridView = rg.Controls.Find("vDef", True)(0)
        rg.Carica("T,Nome,,Alias" & vbCrLf & "M,Lung,,,,,,a|b,0,100,1", Nothing)
        Assert.Equal("Variante", grid.CellText(1, 2))
        Assert.Equal("Nome", grid.CellText(1, 1))
        Assert.Equal("Alias", grid.CellText(1, 4))
        Assert.Equal("X", grid.CellText(2, 8))
        Assert.Equal("0", grid.CellText(2, 9))
        Assert.Equal(CheckState.Checked, grid.CellChecked(2, 0))
        Assert.Equal("T,Nome,,Alias" & vbCrLf & "M,Lung,,,,,,a|b,0,100,1", rg.SalvaRegola(Nothing))

        ' A rule typed into an empty row is saved with a store too, and the store keeps its data.
        Dim store As New RuleStore
        store.Add("gene_1", "g")
        rg.Carica("T,Nome", store)
        grid.CellText(2, 1) = "Altro"
        Assert.Equal("T,Nome" & vbCrLf & ",Altro", rg.SalvaRegola(store))
        ' The key was added as "gene_1" and is read back as "GENE_1", which works because the
        ' store compares keys without regard to case.
        Assert.Equal("g", store.var("GENE_1"))
    End Sub

    ''' <summary>
    ''' A rule store as a host hands it in: var reads a key, Add writes one.
    ''' </summary>
    Public Class RuleStore
        ''' <summary>
        ''' Keys are compared without regard to case, and Add overwrites an existing key.
        ''' </summary>
        Private ReadOnly mValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public Function var(ByVal key As String) As String
            Dim v As String = String.Empty
            mValues.TryGetValue(key, v)
            Return v
        End Function
        Public Sub Add(ByVal key As String, ByVal value As String)
            mValues(key) = value
        End Sub
    End Class

    ''' <summary>
    ''' The form is shown at a fixed size so the grid lays out its cells before the editing controls
    ''' are asked for.
    ''' </summary>
    <Fact>
    Public Sub RuleGridListAndButtonCellsEditTheirValues()
        Dim f As New Form With {.Size = New Size(900, 400)}
        Dim rg As New ZALSALINDefRegola With {.Dock = DockStyle.Fill}
        f.Controls.Add(rg)
        f.Show()
        rg.Carica("T,Nome", Nothing)
        Dim grid As ZalsalinDataGridView = rg.Controls.Find("vDef", True)(0)
        Dim dg As DataGridView = grid.Controls.Find("dg", True)(0)
        ' A click on the Tipo cell, as the grid handles it, opens its list.
        Dim tipo = grid.GetCellAt(1, 2)
        dg.CurrentCell = tipo
        ' OnCellClick is protected, so it is called through reflection, the way the grid's own
        ' click reaches it. The combo it opens is then used to pick "Misura", which is saved as
        ' type M.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dg, {New DataGridViewCellEventArgs(tipo.ColumnIndex, tipo.RowIndex)})
        Dim combo = Assert.IsType(Of ComboBoxEditingControl)(dg.EditingControl)
        combo.SelectedIndex = combo.Items.Cast(Of Object).Select(Function(i) i.ToString).ToList.IndexOf("Misura")
        dg.EndEdit()
        Assert.Equal("M,Nome", rg.SalvaRegola(Nothing))

        ' The Valori cell shows its button, which opens the value list editor.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each ed In Application.OpenForms.OfType(Of FrmEditText).ToArray
                                   ' Mono's text box puts only LF for a typed Enter.
                                   ed.Controls.Find("txEditor", True)(0).Text = "a" & vbLf & "b"
                                   ed.Close()
                               Next
                           End Sub
        dg.CurrentCell = grid.GetCellAt(1, 8)
        Dim btn = Assert.IsType(Of ButtonEditingControl)(dg.EditingControl)
        t.Start()
        DirectCast(btn.Controls.Find("btn", True)(0), Button).PerformClick()
        t.Stop()
        Assert.Equal("M,Nome,,,,,,a|b", rg.SalvaRegola(Nothing))
        Assert.Equal("X", grid.CellText(1, 8))
        f.Close()
    End Sub

    ''' <summary>
    ''' A FormatString starting with "|" is read back without that first "|". The cell at row 1,
    ''' column 2 is made a date cell, so editing it opens a DateTimePicker, and the chosen value is
    ''' stored in the cell.
    ''' </summary>
    <Fact>
    Public Sub GridUnderRowHeaderTitlesEditsDatesAndUsesTheExternalCell()
        Dim f As New Form
        Dim g As New ZalsalinDataGridView With {.Dock = DockStyle.Fill}
        f.Controls.Add(g)
        f.Show()
        g.FormatString = "|Articolo|Consegna"
        Assert.Equal("Articolo|Consegna", g.FormatString)
        g.Rows = 3
        Dim cell As HostDataViewGridCell = g.GetCellAt(1, 2)
        cell.CellDataType = HostDataViewGridCell.CellDataTypes.Datetime
        Dim dg As DataGridView = g.Controls.Find("dg", True)(0)
        dg.CurrentCell = cell
        Assert.True(dg.BeginEdit(False))
        DirectCast(dg.EditingControl, DateTimePicker).Value = New Date(2026, 3, 4)
        dg.EndEdit()
        Assert.Equal(New Date(2026, 3, 4), cell.Value)

        ' Row and Col read and keep the external numbering, headers counted.
        g.Col = 1
        g.Row = 2
        Assert.Same(g.GetCellAt(2, 1), dg.CurrentCell)
        Assert.Equal(2, g.Row)
        Assert.Equal(1, g.Col)
        ' Each font setter works on a cell that has no font of its own.
        g.CellFontBold(1, 1) = True
        g.CellFontItalic(2, 1) = True
        g.CellFontStrikethru(2, 2) = True
        g.CellFontUnderline(1, 1) = True
        g.CellFontName(2, 2) = g.Font.Name
        g.CellFontSize(2, 2) = 20
        Assert.True(g.CellFontBold(1, 1) AndAlso g.CellFontItalic(2, 1) AndAlso g.CellFontStrikethru(2, 2) AndAlso g.CellFontUnderline(1, 1))
        Assert.Equal(20.0F, g.CellFontSize(2, 2))
        ' A database null in a check cell reads as indeterminate.
        g.GetCellAt(2, 1).Value = DBNull.Value
        ' A DBNull value in a check cell must read as Indeterminate, neither checked nor
        ' unchecked.
        Assert.Equal(CheckState.Indeterminate, g.CellChecked(2, 1))
        f.Close()
    End Sub

    ''' <summary>
    ''' &amp;H100 is the Win32 key-down message. The message is offered to PreProcessControlMessage
    ''' and then to WndProc, as the message loop does, and the value must move from 30 to exactly
    ''' 31: one step, not one per stage.
    ''' </summary>
    <Fact>
    Public Sub TrackBarMovesOneStepPerArrowKey()
        Dim f As New Form
        Dim bar As New ZALSALINTrackBar With {.Value = 30}
        f.Controls.Add(bar)
        f.Show()
        ' Right as the message loop hands it on: offered to the control first, then dispatched.
        Dim right = Message.Create(bar.Handle, &H100, New IntPtr(Keys.Right), IntPtr.Zero)
        bar.PreProcessControlMessage(right)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {right})
        Assert.Equal(31, bar.Value)
        f.Close()
    End Sub

    ''' <summary>
    ''' AddCurrent moves the typed word to the top, and the list still holds it only once: two
    ''' items, "tavolo" first.
    ''' </summary>
    <Fact>
    Public Sub IntellisenseEntryMovesTheTypedWordToTheTopOnce()
        Dim box As New IntellisenseTextbox
        box.Items.AddRange({"sedia", "tavolo"})
        box.Text = "tavolo"
        Assert.True(box.AddCurrent())
        Assert.Equal({"tavolo", "sedia"}, box.Items.Cast(Of String).ToArray)
    End Sub

    ''' <summary>Two text fields, edited through TextEditor rows.</summary>
    Private Class Pair
        Implements IBindableObject
        ''' <summary>
        ''' The field is public so the test can read what the viewer wrote back.
        ''' </summary>
        Public Values As String() = {"uno", "due"}
        Public Function Count() As Integer Implements IBindableObject.Count
            Return 2
        End Function
        Public Function GetHeaderText(ByVal index As Integer) As Object Implements IBindableObject.GetHeaderText
            Return "Campo " & index
        End Function
        Public Function GetValue(ByVal index As Integer) As Object Implements IBindableObject.GetValue
            Return Values(index)
        End Function
        Public Function SetValue(ByVal index As Integer, ByVal value As Object) As Boolean Implements IBindableObject.SetValue
            Values(index) = CStr(value)
            Return True
        End Function
        ''' <summary>
        ''' A new TextEditor for each field, so the viewer builds one text row per field.
        ''' </summary>
        Public Function ResolveCtrl(ByVal index As Integer) As BindableControl Implements IBindableObject.ResolveCtrl
            Return New TextEditor
        End Function
    End Class

    ''' <summary>
    ''' Editing the first row and pressing Down must write "primo" into the bound object. It must
    ''' raise ValueChanged with that row's item and move focus to the other row. DoEvents runs the
    ''' queued focus change before the check.
    ''' </summary>
    <Fact>
    Public Sub ViewerShowsARowPerFieldAndDownMovesOnAfterAnEdit()
        Dim obj As New Pair
        Dim f As New Form
        Dim v As New BindableObjectViewer With {.Dock = DockStyle.Fill}
        f.Controls.Add(v)
        f.Show()
        v.BindableObject = obj
        Dim rows = v.Controls.Find("pnlItems", True)(0).Controls.OfType(Of TextEditor).ToList
        Assert.Equal(2, rows.Count)
        Dim first = rows.Single(Function(r) CStr(r.BindableItem.GetValue()) = "uno")
        Dim changed As BindableItem = Nothing
        AddHandler v.ValueChanged, Sub(s, item) changed = item
        Dim box As TextBox = first.Controls.Find("txValue", True)(0)
        box.Focus()
        box.Text = "primo"
        ' Down as the text box receives it from the display.
        Dim down = Message.Create(box.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {down})
        Application.DoEvents()
        Assert.Equal("primo", obj.Values(0))
        Assert.Same(first.BindableItem, changed)
        Assert.True(rows.Single(Function(r) r IsNot first).ContainsFocus)
        f.Close()
    End Sub

    ''' <summary>Settings store of the test's own: a dictionary, translating to upper case.</summary>
    Private Class Store
        Implements IUILangStyleManager
        ''' <summary>
        ''' Values are held as Single, and the Integer read converts them with CInt.
        ''' </summary>
        Public Values As New Dictionary(Of String, Single)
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
        Public Function read(ByVal key As String, ByVal defvalue As Integer) As Integer Implements IUILangStyleManager.read
            Return If(Values.ContainsKey(key), CInt(Values(key)), defvalue)
        End Function
        Public Function read(ByVal key As String, ByVal defvalue As Single) As Single Implements IUILangStyleManager.read
            Return If(Values.ContainsKey(key), Values(key), defvalue)
        End Function
        Public Function save(ByVal key As String, ByVal value As Integer) As Boolean Implements IUILangStyleManager.save
            Values(key) = value
            Return True
        End Function
        Public Function save(ByVal key As String, ByVal value As Single) As Boolean Implements IUILangStyleManager.save
            Values(key) = value
            Return True
        End Function
        ''' <summary>
        ''' Upper-casing makes a translated text easy to tell from the original.
        ''' </summary>
        Public Function translate(ByVal str As String) As String Implements IUILangStyleManager.translate
            Return str.ToUpper
        End Function
    End Class

    ''' <summary>
    ''' On show, UIManager translates the form and its controls. On close it saves the splitter
    ''' position as distance divided by width: 100 over the container's width, and nothing else,
    ''' with skins off. A second form with the same names, read from the same store, gets the
    ''' splitter back within one pixel.
    ''' </summary>
    <Fact>
    Public Sub UIManagerTranslatesTextsAndKeepsTheSplitter()
        Dim store As New Store
        Dim f As New Form With {.Name = "F", .Size = New Size(400, 300), .Text = "finestra"}
        Dim sc As New SplitContainer With {.Name = "sc", .Dock = DockStyle.Fill}
        sc.Panel1.Controls.Add(New Label With {.Text = "etichetta"})
        f.Controls.Add(sc)
        Dim ui As New UIManager With {.Form = f, .Settings = store, .setSkin = False}
        f.Show()
        Assert.Equal("FINESTRA", f.Text)
        Assert.Equal("ETICHETTA", sc.Panel1.Controls(0).Text)
        sc.SplitterDistance = 100
        Dim ratio As Single = 100.0F / sc.Width
        f.Close()
        Assert.Equal(ratio, store.Values.Values.Single, 3)

        Dim f2 As New Form With {.Name = "F", .Size = New Size(400, 300)}
        Dim sc2 As New SplitContainer With {.Name = "sc", .Dock = DockStyle.Fill}
        f2.Controls.Add(sc2)
        Dim ui2 As New UIManager With {.Form = f2, .Settings = store, .setSkin = False}
        f2.Show()
        Assert.InRange(sc2.SplitterDistance, 99, 101)
        f2.Close()
    End Sub

    ''' <summary>Translation provider: rTrad(id, key).</summary>
    Public Class Provider
        ''' <summary>
        ''' Only the key "HA" gets a text, built from the id, so the assertions show the engine asks
        ''' for "HA" with each button's TradIdText.
        ''' </summary>
        Public Function rTrad(ByVal id As Integer, ByVal key As String) As String
            Return If(key = "HA", "testo " & id, String.Empty)
        End Function
    End Class

    ''' <summary>
    ''' A button with a TradIdText gets its text from the provider, and a button without one keeps
    ''' its own.
    ''' </summary>
    <Fact>
    Public Sub TradEngineSetsControlTextsFromTheProvider()
        Dim panel As New Panel
        Dim b As New ZalsalinButton With {.Text = "prima", .TradIdText = 7}
        Dim none As New ZalsalinButton With {.Text = "resta"}
        panel.Controls.Add(b)
        panel.Controls.Add(none)
        Assert.True(New TradEngine(New Provider).TradControls(panel))
        Assert.Equal("testo 7", b.Text)
        Assert.Equal("resta", none.Text)
    End Sub

    ''' <summary>
    ''' Collapse hides the target and Toggle shows it again, and IsCollapsed follows each change.
    ''' </summary>
    <Fact>
    Public Sub ExpanderCollapsesAndExpandsItsControl()
        Dim f As New Form
        Dim target As New Panel
        Dim ex As New ControlExpander With {.ControlToToggle = target}
        f.Controls.Add(target)
        f.Controls.Add(ex)
        f.Show()
        ex.Collapse()
        Assert.True(ex.IsCollapsed)
        Assert.False(target.Visible)
        ex.Toggle()
        Assert.False(ex.IsCollapsed)
        Assert.True(target.Visible)
        f.Close()
    End Sub
End Class

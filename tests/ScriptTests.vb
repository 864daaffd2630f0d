Imports RenteZa

''' <summary>
''' Preset jobs (.cpre): listed, resolved with their variables and generated as FrmCad does.
''' </summary>
Public Class ScriptTests
    ''' <summary>
    ''' Searches all descendants and takes the first match. An empty result makes the index throw,
    ''' so a renamed control fails the test here.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Writes the preset job name.cpre into a new folder, opens FrmCad on an empty drawing with that
    ''' folder, selects the script and presses "Crea predefinita"; returns the shape handed back.
    ''' </summary>
    Private Shared Function CreaPredefinita(ByVal name As String, ByVal text As String, Optional ByVal edit As Action(Of dcScript) = Nothing) As String
        ' FrmCad reads presets from a PreconfiguratiCAD subfolder of the folder passed to
        ' ShowDialog. A fresh temp folder keeps tests from seeing each other's presets.
        Dim dir As String = TempDir()
        Dim pre As String = IO.Path.Combine(dir, "PreconfiguratiCAD")
        IO.Directory.CreateDirectory(pre)
        IO.File.WriteAllText(IO.Path.Combine(pre, name & ".cpre"), text)
        Dim f As New FrmCad
        CloseWhenShown(f, Sub()
                              Dim lst = Find(Of ListView)(f, "lstViewPreconf")
                              Dim item = lst.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name)
                              item.Selected = True
                              ' The edit callback gets the dcScript held in the item's Tag, so
                              ' variable values set there are the ones the create button uses.
                              If edit IsNot Nothing Then edit(DirectCast(item.Tag, dcScript))
                              Dim btn = Find(Of Button)(f, "dbtnCrea")
                              Dim page As Control = btn
                              ' The loop climbs from the button to its TabPage and selects that
                              ' tab before clicking.
                              While Not TypeOf page Is TabPage
                                  page = page.Parent
                              End While
                              DirectCast(page.Parent, TabControl).SelectedTab = page
                              btn.PerformClick()
                          End Sub)
        Dim sagoma As String = String.Empty
        ' The shape string is read back from the variable passed to ShowDialog once the dialog
        ' closes.
        f.ShowDialog(sagoma, dir)
        Return sagoma
    End Function

    ''' <summary>
    ''' Worked numbers: the outer 200 by 100 shape has area 20000, and the 100 by 50 shape inside it
    ''' has area 5000. After the subtraction the outer shape stays whole and the second one comes
    ''' back as a hole of 5000.
    ''' </summary>
    <Fact>
    Public Sub PresetWithSubtractLeavesTheFirstMinusTheSecond()
        Dim pls = Polylines(New dcSagImpExp().Import(CreaPredefinita("foro", "!SAGOMA,0,0,200,0,200,100,0,100" & vbLf & "!SOTTRAI" & vbLf & "!SAGOMA,50,25,150,25,150,75,50,75" & vbLf)))
        Assert.Equal(2, pls.Count)
        Assert.Equal(5000.0, Math.Abs(pls.Single(Function(p) p.IsForo).getArea), 1)
        Assert.Equal(20000.0, Math.Abs(pls.Single(Function(p) Not p.IsForo).getArea), 1)
    End Sub

    ''' <summary>
    ''' The comb is 100 by 50 with two notches, x 20–40 and 60–80, open from y = 20 upward. A union
    ''' with the band at y 40–60 closes the notches at y = 40. The outline becomes 100 by 60 (area
    ''' 6000), and two 20 by 20 holes are left at (20, 20) and (60, 20).
    ''' </summary>
    <Fact>
    Public Sub PresetUnionKeepsEveryHoleOfTheResult()
        Dim pls = Polylines(New dcSagImpExp().Import(CreaPredefinita("pettine", "!SAGOMA,0,0,100,0,100,50,80,50,80,20,60,20,60,50,40,50,40,20,20,20,20,50,0,50" & vbLf & "!UNIONE" & vbLf & "!SAGOMA,0,40,100,40,100,60,0,60" & vbLf)))
        Assert.Equal(6000.0, Math.Abs(pls.Single(Function(p) Not p.IsForo).getArea), 1)
        Dim holes = pls.Where(Function(p) p.IsForo).Select(Function(p) Rectangle.Round(p.GetBounds)).OrderBy(Function(r) r.X).ToArray
        Assert.Equal({New Rectangle(20, 20, 20, 20), New Rectangle(60, 20, 20, 20)}, holes)
    End Sub

    ''' <summary>
    ''' L is set to 300, and H to the expression 40+40. The height must come out as 40, so H/2 is
    ''' evaluated as (40+40)/2; a plain text substitution would give 40+40/2 = 60. Variables list in
    ''' declaration order.
    ''' </summary>
    <Fact>
    Public Sub VariablesAreListedAndChangeTheGeneratedSize()
        Dim used As dcScript = Nothing
        ' H's value is an expression: H/2 must be half of all of it.
        Dim sagoma As String = CreaPredefinita("rett", "!VAR,L,100,Lunghezza" & vbCrLf & "!VAR,H,40" & vbCrLf & "!SAGOMA,0,0,L,0,L,H/2,0,H/2" & vbCrLf,
                                               Sub(s)
                                                   used = s
                                                   s.SetValue("L", "300")
                                                   s.SetValue("H", "40+40")
                                               End Sub)
        Dim b = Polylines(New dcSagImpExp().Import(sagoma)).Single.GetBounds
        Assert.Equal(300.0F, b.Width)
        Assert.Equal(40.0F, b.Height)
        Assert.Equal(New List(Of String) From {"L", "H"}, used.GetVariables)
        ' GetDesc gives the description when one is declared and the variable name otherwise.
        ' GetDefvalue keeps the declared 100, while GetValue gives the value that was set.
        Assert.Equal("Lunghezza", used.GetDesc("L"))
        Assert.Equal("H", used.GetDesc("H"))
        Assert.Equal("100", used.GetDefvalue("L"))
        Assert.Equal("300", used.GetValue("L"))
    End Sub

    ''' <summary>
    ''' Listing a subfolder must give the parent entry first, then folders, then scripts by name.
    ''' "a" comes before "z" even though "z" was written first.
    ''' </summary>
    <Fact>
    Public Sub ListGivesParentThenFoldersThenScripts()
        Dim dir As String = TempDir()
        Dim mgr As New PreConfigManager(dir)
        Dim root As String = mgr.GetScriptDir
        Dim sub1 As String = IO.Path.Combine(root, "b")
        IO.Directory.CreateDirectory(IO.Path.Combine(sub1, "c"))
        IO.File.WriteAllText(IO.Path.Combine(sub1, "z.cpre"), "!SAGOMA,0,0,1,0,1,1")
        IO.File.WriteAllText(IO.Path.Combine(sub1, "a.cpre"), "!SAGOMA,0,0,1,0,1,1")
        Dim items = mgr.list(sub1)
        Assert.Equal({"..", "c", "a", "z"}, items.Select(Function(i) If(i.isParent, "..", i.name)).ToArray)
        Assert.True(items(1).isDirectory)
        Assert.Equal("a", items(2).script.Name)
    End Sub
End Class

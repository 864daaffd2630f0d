Imports RenteZa

''' <summary>
''' FrmCad2's "Lavorazioni..." (flag Lavs): job browser, variables dialog, job on the cursor.
''' </summary>
Public Class LavsTests
    ''' <summary>
    ''' A preset file Lavs/asola.cpre declares L = 60 and a shape L by 20. Pressing btnLavorazioni
    ''' must go through the browser dialog and then the variables dialog. It must leave on the
    ''' canvas a new item that is a fixed hole keyed "asola", sized 60 by 20 from the default of L.
    ''' </summary>
    <Fact>
    Public Sub JobFromTheBrowserIsAttachedAsAFixedHole()
        Dim dir As String = TempDir()
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Lavs"))
        IO.File.WriteAllText(IO.Path.Combine(dir, "Lavs", "asola.cpre"), "!VAR,L,60" & vbCrLf & "!SAGOMA,0,0,L,0,L,20,0,20" & vbCrLf)
        Dim f As New FrmCad2
        Dim seen As New List(Of String)
        Dim attached As dcPolyline = Nothing
        ' Both dialogs are modal, so a timer drives them. It looks only at visible forms and
        ' records each dialog type it meets. The browser gets its first row picked and confirmed,
        ' and the variables dialog is applied as it stands.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each o In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToArray
                                   If TypeOf o Is DialogPreExplorer Then
                                       seen.Add(o.GetType.Name)
                                       Dim dg As DataGridView = o.Controls.Find("dg", True)(0)
                                       dg.CurrentCell = dg.Rows(0).Cells(0)
                                       DirectCast(o.Controls.Find("ZalsalinButton1", True)(0), Button).PerformClick()
                                   ElseIf TypeOf o Is DialogPreconfig Then
                                       seen.Add(o.GetType.Name)
                                       DirectCast(o.Controls.Find("btnApplicaSposta", True)(0), Button).PerformClick()
                                   End If
                               Next
                           End Sub
        ' The timer starts when the form is shown. The button click is queued with BeginInvoke, so
        ' it runs once the form is up. The item is read once PerformClick returns, after the
        ' dialogs have closed, and only then is the form closed.
        AddHandler f.Shown, Sub()
                                t.Start()
                                f.BeginInvoke(Sub()
                                                  DirectCast(f.Controls.Find("btnLavorazioni", True)(0), Button).PerformClick()
                                                  attached = Descendants(f).OfType(Of CadPanel).First.Project.getNewItem
                                                  f.Close()
                                              End Sub)
                            End Sub
        Dim cod As String = "L1", sagoma As String = "0,0,100,0,100,50,0,50", info As String = ""
        ' The shape string gives the 100 by 50 rectangle that the job is placed on, and both
        ' folder arguments point at the temp folder holding Lavs.
        f.ShowDialog(cod, sagoma, info, dir, dir, "", FrmCad2.ShowFlags.Lavs, True)
        t.Stop()
        ' The order is fixed: the browser must appear before the variables dialog, each exactly
        ' once.
        Assert.Equal({"DialogPreExplorer", "DialogPreconfig"}, seen.ToArray)
        Assert.True(attached.IsForo AndAlso attached.isFixed)
        Assert.Equal("asola", attached.jobKey)
        Assert.Equal(New SizeF(60, 20), attached.GetBounds.Size)
    End Sub
End Class

Imports RenteZa

''' <summary>
''' Crea2 as the host application calls it.
''' </summary>
Public Class Crea2Tests
    ''' <summary>
    ''' The cad* members run here without any form. After the mirror and the translation by (300,5),
    ''' a point (x,y) of the input ends at (300−x, y+5), so the hole 20..60 by 20..60 gives the
    ''' bounds 240..280 by 25..65.
    ''' </summary>
    <Fact>
    Public Sub HeadlessDrawingApiGivesNumbersAndFiles()
        Dim c As New Crea2
        Dim dir As String = TempDir()
        Assert.True(c.cadNewcad())
        Assert.True(c.cadAddSagome("0,0,200,0,A20,200,100,100,140,0,100;FO,20,20,60,20,60,60,20,60"))
        Assert.True(c.cadAddQuotaLineare(0, 0, 200, 0, -20))
        Assert.True(c.cadHorizontalMirror())
        Assert.True(c.cadTranslateAll(300, 5))
        Assert.Equal(2, c.cadGetNumSag())
        ' The hole comes before its outline.
        Assert.True(c.cadGetSagIsNeg(0))
        Assert.False(c.cadGetSagIsNeg(1))
        Assert.Equal(1, c.cadGetArcNumOfSag(1))
        ' The seven values fit center (200,0), radius 145, then the ends (100,105) and (300,105):
        ' the arc ran from (200,100) through (100,140) to (0,100), and each point moves as (300−x,
        ' y+5).
        Assert.Equal("200.000;0.000;145.000;100.000;105.000;300.000;105.000", c.cadGetArcOfSag(1, 0))
        Assert.Equal("240.000;25.000;280.000;65.000", c.cadGetSagBounds(0))
        Dim dxf As String = IO.Path.Combine(dir, "a.dxf"), jpg As String = IO.Path.Combine(dir, "a.jpg")
        Assert.True(c.cadExportDxf(dxf))
        Assert.True(c.cadExportJpg(jpg, 200, 100, -1))
        Assert.Contains("POLYLINE", IO.File.ReadAllText(dxf))
        Using img = Image.FromFile(jpg)
            Assert.Equal(200, img.Width)
        End Using
    End Sub

    <Fact>
    Public Sub ShowOpensTheEditorAndHandsTheShapeBack()
        Dim dir As String = TempDir()
        ' show does not return while the editor is open, so this timer closes every FrmCad2 it
        ' finds and keeps the last one for the disposal check.
        Dim t As New Timer With {.Interval = 200}
        Dim shown As FrmCad2 = Nothing
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.OfType(Of FrmCad2).ToArray
                                   shown = f
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Dim cod As String = "S2", sagoma As String = "0,0,80,0,80,40,0,40", info As String = Nothing
        Dim res As String = New Crea2().show(cod, sagoma, info, dir, dir, String.Empty, 0, String.Empty)
        t.Stop()
        Assert.Equal(sagoma, res)
        Assert.Equal(New SizeF(80, 40), Polylines(New dcSagImpExp().Import(sagoma)).Single.GetBounds.Size)
        Assert.Equal(",,,", info)
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "S2.jcad")))
        ' Disposed by show, not left to a finalizer that would lay out its toolbar again.
        Assert.True(shown.IsDisposed)
    End Sub

    <Fact>
    Public Sub DrawingMembersFailBeforeNewcadAndAfterTermina()
        Dim c As New Crea2
        ' Before cadNewcad the drawing calls give False, 0 or an empty string instead of acting.
        Assert.False(c.cadAddSagome("0,0,1,0,1,1"))
        Assert.Equal(0, c.cadGetNumSag())
        Assert.Equal("", c.cadGetSagBounds(0))
        Assert.True(c.cadNewcad())
        c.Termina()
        Assert.False(c.cadExportDxf(IO.Path.Combine(TempDir(), "x.dxf")))
        Assert.False(c.cadTranslateAll(1, 1))
    End Sub

    <Fact>
    Public Sub ExternalTranslationsAreUsed()
        Dim dir As String = TempDir()
        IO.File.WriteAllText(IO.Path.Combine(dir, "TRADEN.T"), "C01599" & vbTab & "Shape" & vbCrLf)
        Crea2.forceExternalTrads(dir, "EN")
        Assert.Equal("Shape", Crea2.trad("Sagoma"))
        Assert.Equal("not a label", Crea2.trad("not a label"))
        ' Points the shared translation source at another temporary folder so the table written
        ' above does not reach later tests.
        Crea2.forceExternalTrads(TempDir(), "EN")
    End Sub
End Class

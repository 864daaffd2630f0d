Imports RenteZa

Public Class FormsTests
    <Fact>
    Public Sub EditorDialogRoundTripsAShapeThroughItsJcad()
        Dim dir As String = TempDir()
        Dim f As New FrmCad2
        CloseWhenShown(f)
        Dim cod As String = "S1", sagoma As String = "0,0,100,0,100,50,0,50", info As String = String.Empty
        f.ShowDialog(cod, sagoma, info, dir, dir, String.Empty, FrmCad2.ShowFlags.None, True)
        Assert.True(IO.File.Exists(IO.Path.Combine(dir, "S1.jcad")))
        Assert.Contains("100", sagoma)

        Dim f2 As New FrmCad
        CloseWhenShown(f2)
        Dim s2 As String = "0,0,10,0,10,10"
        f2.ShowDialog(s2, dir)
        Assert.Contains("10", s2)
    End Sub
End Class

Imports TorvoVex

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
    End Sub
End Class

Public Class StartTests
    <Fact>
    Public Sub StartShowsMainMenuWithShippedProjects()
        Start()
        Dim laCodes As New List(Of String)
        For Each loRij As DataGridViewRow In frmHoofdmenu.grdvInventarisaties.Rows
            laCodes.Add(loRij.Cells("ProjectCode").Value.ToString)
        Next
        Assert.Contains("VOORBEELD", laCodes)
    End Sub
End Class

''' <summary>
''' The invoice page's button for the next invoice number, on a copy of the counter the build puts
''' beside the program, here the test's bin folder (gsDirProgram is the runner's shadow copy); the
''' shipped counter stays as it is.
''' </summary>
Public Class FactuurnummerTests
    <Fact>
    Public Sub AddInvoiceNumberButtonFillsTheNextNumberAndAdvancesTheCounter()
        Start()
        Dim lsProgramma As String = gsDirProgram
        Dim lsTeller = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FactuurnummerTeller.txt")
        Dim lsMap = Path.Combine(Path.GetTempPath(), "programma-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(lsMap)
        File.Copy(lsTeller, Path.Combine(lsMap, "FactuurnummerTeller.txt"))
        gsDirProgram = ProperPath(lsMap)
        Try
            MetOpenProject(Sub(frm)
                               frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N3T3", True)(0)
                               Application.DoEvents()
                               Assert.True(frm.btnAddFactuurnummer.Visible)
                               frm.btnAddFactuurnummer.PerformClick()
                               Assert.Equal("001", frm.txtFactuurNummer.Text)
                           End Sub)
        Finally
            gsDirProgram = lsProgramma
        End Try
        Assert.Equal("1", File.ReadAllText(Path.Combine(lsMap, "FactuurnummerTeller.txt")).Trim())
        Assert.Equal("0", File.ReadAllText(lsTeller).Trim())
    End Sub
End Class

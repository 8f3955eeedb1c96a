Partial Public Class RapportageJobsTests

    <Fact>
    Public Sub AsbFileInAnUnsupportedVersionIsRefusedAndTheFormStaysUsable()
        Dim lbBruikbaar As Boolean
        Dim lsBoom As String = "", lsVoor As String = "", lsNa As String = ""
        Dim laBoxes = MetProject(Sub(frm)
                                     File.WriteAllLines(gsDirProjectAktueel & "oud.asb", {"0|Kantoor|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||||||||2|", "1|Kelder|Stookruimte|"})
                                     frm.txtASBbestand.Text = gsDirProjectAktueel & "oud.asb"
                                     lsVoor = String.Join(",", giNrRecord1, gsLocationStreet)
                                     frm.btnSelecteerASBBestand.PerformClick()
                                     lsNa = String.Join(",", giNrRecord1, gsLocationStreet)
                                     lbBruikbaar = frm.Enabled AndAlso frm.Visible
                                     ' The shipped inventory file (version 3) is read after the refusal, through the same button.
                                     frm.txtASBbestand.Text = gsDirProjectAktueel & "VOORBEELD.asb"
                                     frm.btnSelecteerASBBestand.PerformClick()
                                     lsBoom = String.Join(",", frm.treeProject.Nodes.Find("N5R1", True).Select(Function(n) n.Text & ">" & n.Nodes(0).Text))
                                 End Sub)
        Assert.StartsWith("ASB bestand niet in te lezen! Versie wordt niet ondersteund", laBoxes(1))
        Assert.True(lbBruikbaar)
        ' The refused file leaves the loaded project as it was.
        Assert.Equal(lsVoor, lsNa)
        Assert.Equal("Keuken>Vloerzeil", lsBoom)
    End Sub
End Class

Partial Public Class RapportageJobsTests

    <Fact>
    Public Sub AsbFileInAnUnsupportedVersionIsRefusedAndTheFormStaysUsable()
        Dim lbBruikbaar As Boolean
        Dim laBoxes = MetProject(Sub(frm)
                                     File.WriteAllLines(gsDirProjectAktueel & "oud.asb", {"0|Kantoor|2|Kerkweg|1234AB|Utrecht|Piet|01-12-2026|Klant BV||||||||2|", "1|Kelder|Stookruimte|"})
                                     frm.txtASBbestand.Text = gsDirProjectAktueel & "oud.asb"
                                     frm.btnSelecteerASBBestand.PerformClick()
                                     lbBruikbaar = frm.Enabled AndAlso frm.Visible
                                 End Sub)
        Assert.StartsWith("ASB bestand niet in te lezen! Versie wordt niet ondersteund", laBoxes.Last())
        Assert.True(lbBruikbaar)
    End Sub
End Class

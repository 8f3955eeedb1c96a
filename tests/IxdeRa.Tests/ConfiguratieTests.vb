''' <summary>
''' Drives the laboratory configuration dialog as a user would. It builds the form with an
''' activation code that must set the ByRef flag, then fills the lab settings, types a customer code
''' padded with spaces and clicks OK. It expects an OK result, the trimmed code "K123" and the FTP
''' password left as it was.
''' </summary>
Public Class ConfiguratieTests

    <Fact>
    Sub LabConfigurationFormKeepsTheEnteredLab()
        Dim lbActief As Boolean
        Dim frm As New IxdeRa.frmConfiguratieLaboratorium("<LAB_COMMUNICATION_ACTIVATION_CODE>", lbActief, NewFolder("config"), "", "0")
        Assert.True(lbActief)
        With frm
            .NamenLabsGebruikt = "Ander lab|"
            .Naam = "TestLab"
            .CommunicatieMethode = "2"
            .FTPPath = "ftp://127.0.0.1/"
            .FTPUser = "lab"
            .FTPPassword = "geheim"
            .Show()
            Application.DoEvents()
            .Controls.Find("txtKlantcode", True)(0).Text = " K123 "
            CType(.Controls.Find("btnOK", True)(0), Button).PerformClick()
            Assert.Equal("OK", .GetResult.Result)
            Assert.Equal("K123", .Klantcode)
            Assert.Equal("geheim", .FTPPassword)
        End With
    End Sub
End Class

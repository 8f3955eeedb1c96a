Public Class ConfiguratieTests

    <Fact>
    Sub LabConfigurationFormKeepsTheEnteredLab()
        Dim frm = SlaLabOp("", Sub(f)
                                   f.Controls.Find("txtKlantcode", True)(0).Text = " K123 "
                                   f.Controls.Find("txtFTPPassword", True)(0).Text = "geheim"
                               End Sub)
        Assert.Equal("OK", frm.GetResult.Result)
        Assert.Equal("K123", frm.Klantcode)
        ' Kept encrypted; SendsOrderByFtpIntoOrderFolder reads it back through the order form.
        Assert.NotEqual("geheim", frm.FTPPassword)

        ' Opened again to edit, the dialog shows the stored password as typed and keeps it as it was.
        Dim lsGetoond As String = ""
        Dim frm2 = SlaLabOp(frm.FTPPassword, Sub(f) lsGetoond = f.Controls.Find("txtFTPPassword", True)(0).Text)
        Assert.Equal("geheim", lsGetoond)
        Assert.Equal(frm.FTPPassword, frm2.FTPPassword)
    End Sub
End Class

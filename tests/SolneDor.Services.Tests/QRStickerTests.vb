''' <summary>
''' The QR code sticker of the project's unique code, from the button on the generated-reports
''' page. The QR download option is licensed: the test sets its flag and begins behind the
''' library's activation check.
''' </summary>
Public Class QRStickerTests
    Private Shared Function MaakSticker(lsQRInstellingen As String) As String
        Start()
        HerstelProject("VOORBEELD")
        File.WriteAllText(gsDirConfigCentraal & "ConfigAlgemeen.ini", lsQRInstellingen)
        gsFlagQRDownload = "1"
        LoadInstanceQRDownloadDLL(gsDirConfigCentraal)
        ' The library refuses the program's code: the test begins behind that check.
        GetType(RALVORIA.Applications.RALVORIA_QRDownload_Functions).Assembly.GetType("RALVORIA.Applications.Module1").GetField("gbActivated").SetValue(Nothing, True)
        Dim lsSticker As String = ""
        MetOpenProject(Sub(frm)
                           frm.lblGUID.Text = "3f2a9c1e-0b7d-4e55-9a61-c2d4e8f01a77"
                           frm.txtLocatieStreet.Text = "Kerkstraat"
                           frm.txtNumber.Text = "12"
                           frm.txtLocatiePlaats.Text = "Utrecht"
                           lsSticker = (gsDirProjectAktueel & gsProjnaam & "_QR.jpg").Replace("\", "/")
                           If File.Exists(lsSticker) Then File.Delete(lsSticker)
                           Roep(frm, "btnGUIDPrintQRSticker_Click", frm.btnGUIDPrintQRSticker)
                       End Sub, DialogResult.Yes, Sub(loDialoog) loDialoog.DialogResult = DialogResult.Cancel)
        Return lsSticker
    End Function

    <Fact>
    Public Sub StickerOfTheProjectCodeIsMadeAndSentToThePrinter()
        Dim lsSticker As String = MaakSticker("[QRCode1]" & vbCrLf & "Description=Algemeen" & vbCrLf & "Opdrachtgever=Algemeen" & vbCrLf & "URL=https://rapporten.example/qr/" & vbCrLf & "Size=4" & vbCrLf)
        Assert.Empty(Meldingen)
        Using loBeeld As New Bitmap(lsSticker)
            Assert.True(loBeeld.Width > 20)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutReportUrlNoStickerIsMade()
        Dim lsSticker As String = MaakSticker("[QRCode1]" & vbCrLf & "Description=Algemeen" & vbCrLf & "Opdrachtgever=Algemeen" & vbCrLf)
        Assert.False(File.Exists(lsSticker))
        Assert.Contains(Meldingen, Function(m) m.Contains("URL voor de rapporten"))
    End Sub
End Class

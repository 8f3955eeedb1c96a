''' <summary>
''' Checks that validation fetches a lab's offer file over FTP and records the schema paths. A local
''' FTP server serves Aanbod.xml, LaboratoriumAlgemeen.ini names the data folder as XSD source and a
''' contact person, and LaboratoriumLogin.ini points one lab at the server. Valideer gets one sample
''' record in 1-based arrays whose slot 0 is empty. The test expects OK, one sample, the contact
''' name read back, an identical offer file in the config folder, and both an XSDOpdracht path and
''' an offer timestamp written into the ini.
''' </summary>
Public Class ValidatieTests

    <Fact>
    Sub ValidationFetchesOfferFileFromLabServerAndStoresSchemas()
        Dim lsRoot As String = NewFolder("ftp")
        File.Copy(Path.Combine(DataDir, "Aanbod.xml"), lsRoot & "Aanbod.xml")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        Dim lsConfig As String = NewFolder("config")
        File.WriteAllText(lsConfig & "LaboratoriumAlgemeen.ini", "[General]" & vbCrLf & "ContactpersoonNaam=Jan" & vbCrLf & "XSDBestanden=" & DataDir & vbCrLf)
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=TestLab" & vbCrLf & "Klantcode=K123" & vbCrLf & "Aanbodbestand=Aanbod.xml" & vbCrLf &
                          "CommunicatieMethode=2" & vbCrLf & "FTPPath=ftp://127.0.0.1:" & server.Port & "/" & vbCrLf & "FTPUser=lab" & vbCrLf & "FTPPassword=geheim" & vbCrLf)
        Dim lsIni As String = "", lsMonsters() As String = Nothing, liNrMonsters As Integer, lsNaam As String = "", lsFunctie As String = "", lsEmail As String = "", lsTelefoon As String = "", liIndex As Integer

        Dim lsResult As String = New IxdeRa.Validatie().Valideer(NewFolder(), lsConfig, lsIni, "Test", lsMonsters, liNrMonsters, 1, {"", "14|1|1|M1"}, 1, {"", "0"}, {"", "x"},
                                                                 lsNaam, lsFunctie, lsEmail, lsTelefoon, liIndex, 0, {0}, -1, NewFolder("comm"), "0", "0")
        server.Stop()

        Assert.Equal("OK", lsResult)
        Assert.Equal(1, liNrMonsters)
        Assert.Equal("Jan", lsNaam)
        Assert.Equal(File.ReadAllText(lsRoot & "Aanbod.xml"), File.ReadAllText(lsConfig & "Aanbod.xml"))
        Dim ini As New RALVORIA.General.iniFile(lsConfig & "LaboratoriumLogin.ini")
        Assert.EndsWith("ALXML-O_1_0_0.XSD", ini.GetString("Laboratorium1", "XSDOpdracht", ""))
        Assert.NotEqual("", ini.GetString("Laboratorium1", "AanbodbestandDateTimeStamp", ""))
    End Sub
End Class

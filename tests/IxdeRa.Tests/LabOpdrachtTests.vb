<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    Public ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")

    Function NewFolder(Optional ByVal lsSub As String = "") As String
        Dim lsFolder As String = Path.Combine(Path.GetTempPath, "ixdtest_" & Guid.NewGuid.ToString("N"), lsSub) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFolder)
        Return lsFolder
    End Function

    ''' <summary>Config folder with the offer file and LaboratoriumLogin.ini for one laboratory.</summary>
    Function NewConfig(ByVal lsExtra As String, Optional ByVal lsUrgentie As String = "Normaal") As String
        Dim lsConfig As String = NewFolder("config")
        File.Copy(Path.Combine(DataDir, "Aanbod.xml"), lsConfig & "Aanbod.xml")
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=TestLab" & vbCrLf & "Klantcode=K123" & vbCrLf &
            "Aanbodbestand=Aanbod.xml" & vbCrLf & "XSDAanbod=" & Path.Combine(DataDir, "ALXML-A_1_0_0.XSD") & vbCrLf &
            "XSDOpdracht=" & Path.Combine(DataDir, "ALXML-O_1_0_0.XSD") & vbCrLf & "UrgentieStandaard=" & lsUrgentie & vbCrLf &
            "AnalyseStandaard=Asbest materiaal" & vbCrLf & lsExtra)
        Return lsConfig
    End Function

    ''' <summary>Answers each message box that opens from now on with lResult, until the timer is stopped.</summary>
    Function Antwoord(ByVal lResult As DialogResult) As Timer
        Dim loTimer As New Timer With {.Interval = 50}
        AddHandler loTimer.Tick, Sub()
                                     For Each loForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If loForm.GetType().Name = "MessageBoxForm" AndAlso loForm.Visible AndAlso loForm.Modal Then loForm.DialogResult = lResult
                                     Next
                                 End Sub
        loTimer.Start()
        Return loTimer
    End Function

    ''' <summary>Opens the lab settings dialog as the program does with the stored FTP password, lets lTyp fill it in and presses OK.</summary>
    Function SlaLabOp(ByVal lsFTPPassword As String, ByVal lTyp As Action(Of Form)) As IxdeRa.frmConfiguratieLaboratorium
        Dim lbActief As Boolean
        Dim lsConfig As String = NewFolder("config")
        ' The settings dialog opens where the order form has switched lab communication on.
        Call New IxdeRa.frmLabOpdracht("<LAB_COMMUNICATION_ACTIVATION_CODE>", lbActief, lsConfig, lsConfig).Dispose()
        Dim frm As New IxdeRa.frmConfiguratieLaboratorium("<LABORATORIUM_LICENSE_CODE>", lbActief, lsConfig, "", "0")
        Assert.True(lbActief)
        With frm
            .NamenLabsGebruikt = "Ander lab|"
            .Naam = "TestLab"
            .CommunicatieMethode = "2"
            .FTPPath = "ftp://127.0.0.1/"
            .FTPUser = "lab"
            .FTPPassword = lsFTPPassword
            .Show()
            Application.DoEvents()
            lTyp(frm)
            CType(.Controls.Find("btnOK", True)(0), Button).PerformClick()
        End With
        Return frm
    End Function
End Module

Public Class LabOpdrachtTests

    Private msNietVerzonden As String

    ' Opens the order form as the program does, with the samples M1 and M2.
    Private Function OpenOpdracht(ByVal lsConfig As String, ByVal lsComm As String, ByVal lsProject As String, ByVal lsWerk As String) As IxdeRa.frmLabOpdracht
        Dim lbActief As Boolean
        Dim frm As New IxdeRa.frmLabOpdracht("<LAB_COMMUNICATION_ACTIVATION_CODE>", lbActief, lsConfig, lsComm)
        Assert.True(lbActief)
        With frm
            .BestandLaboratoriumInformatie = lsConfig & "LaboratoriumLogin.ini"
            .ConfigCentraal = lsConfig
            .DirProjectAktueel = lsProject
            .DirProjectWerk = lsWerk
            .ProjectCode = "P1"
            .ProjectNaam = "Testproject"
            .ContactpersoonNaam = "Jan Jansen"
            .BeschikbareMonsters = "14|1|1|M1|||Plaatmateriaal"
            .BeschikbareMonsters = "14|2|1|M2|||Kit"
            msNietVerzonden = NewFolder("nietverzonden")
            .OpslaanNietVerzondenOpdrachten = msNietVerzonden
            .StatusCorrectVerzonden = "Verzonden"
            .StatusWelAangemaaktNietVeronden = "Niet verzonden"
            .Show()
            Application.DoEvents()
        End With
        Return frm
    End Function

    ' Runs the order form and presses "Aanmaken en verzenden".
    Private Function VerstuurOpdracht(ByVal lsConfig As String, ByVal lsComm As String, ByVal lsProject As String) As IxdeRa.frmLabOpdracht.OpdrachtResult
        With OpenOpdracht(lsConfig, lsComm, lsProject, NewFolder("werk"))
            .Controls.OfType(Of ToolStrip)().First().Items("tstrpSaveAndClose").PerformClick()
            Assert.True(.IsDisposed)
            Return .GetResult
        End With
    End Function

    <Fact>
    Sub AnalysesTabComesWithTheUrgencyAndXRemovesASample()
        Dim frm = OpenOpdracht(NewConfig("CommunicatieMethode=1", ""), NewFolder("comm"), NewFolder("project"), NewFolder("werk"))
        Dim tab As TabControl = frm.Controls.Find("TabOpdracht", True)(0)
        Dim btnVolgende As Button = frm.Controls.Find("btnVolgende", True)(0)
        Assert.Equal(1, tab.TabPages.Count)
        Assert.False(btnVolgende.Enabled)

        frm.Controls.Find("cmbUrgentie", True)(0).Text = "Normaal"
        btnVolgende.PerformClick()
        Assert.Equal("tabpageAnalyses", tab.SelectedTab.Name)

        Dim grid As DataGridView = frm.Controls.Find("dgvMonstersAanmelden", True)(0)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(grid.Columns("ButtonDeleteRow").Index, 0)})
        Assert.Equal({"M2", Nothing}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Monstercode").Value)))
        frm.Dispose()
    End Sub

    <Fact>
    Sub ClosingWithoutCreatingWritesNoOrder()
        Dim lsWerk As String = NewFolder("werk")
        Dim frm = OpenOpdracht(NewConfig("CommunicatieMethode=1"), NewFolder("comm"), NewFolder("project"), lsWerk)
        Dim tmr = Antwoord(DialogResult.Yes)
        frm.Controls.OfType(Of ToolStrip)().First().Items("tstrpAnnuleren").PerformClick()
        tmr.Stop()

        Assert.True(frm.IsDisposed)
        Assert.Equal("QUIT", frm.GetResult.Result)
        Assert.Empty(Directory.GetFiles(lsWerk))
    End Sub

    <Fact>
    Sub BuildsOrderAndPutsItInCommunicationFolder()
        Dim lsConfig As String = NewConfig("CommunicatieMethode=1")
        Dim lsComm As String = NewFolder("comm")
        Dim lsProject As String = NewFolder("project")

        Dim res = VerstuurOpdracht(lsConfig, lsComm, lsProject)

        Assert.Equal("OK", res.Result)
        Assert.Equal("|M1|M2|", res.Monsters)
        Assert.Equal("1", res.MeldingCommMap)
        Assert.StartsWith(lsComm & "Requests", res.CommunicatiemapLaboratorium)
        Assert.True(File.Exists(res.CommunicatiemapLaboratorium & res.Bestandsnaam))
        Dim lsXml As String = File.ReadAllText(lsProject & res.Bestandsnaam)
        Assert.Contains("<AnalysePakketCode>AM01</AnalysePakketCode>", lsXml)
        Assert.Contains("<Urgentie>N</Urgentie>", lsXml)
        Assert.Contains("<AnlMons>M2</AnlMons>", lsXml)
    End Sub

    <Fact>
    Sub OrderCarriesThePackageCodeOfTheLabSwitchedTo()
        Dim lsConfig As String = NewConfig("CommunicatieMethode=1")
        Dim lsIni As String = lsConfig & "LaboratoriumLogin.ini"
        File.AppendAllText(lsIni, vbCrLf & File.ReadAllText(lsIni).Replace("Laboratorium1", "Laboratorium2").Replace("TestLab", "Lab2").Replace("Aanbod.xml", "Aanbod2.xml"))
        File.WriteAllText(lsConfig & "Aanbod2.xml", File.ReadAllText(lsConfig & "Aanbod.xml").Replace("AM01", "AM02"))
        Dim lsProject As String = NewFolder("project")
        With OpenOpdracht(lsConfig, NewFolder("comm"), lsProject, NewFolder("werk"))
            Dim cmb As ComboBox = .Controls.Find("cmbLaboratorium", True)(0)
            cmb.SelectedIndex = 0
            cmb.SelectedIndex = 1
            .Controls.OfType(Of ToolStrip)().First().Items("tstrpSaveAndClose").PerformClick()
            Assert.Contains("<AnalysePakketCode>AM02</AnalysePakketCode>", File.ReadAllText(lsProject & .GetResult.Bestandsnaam))
        End With
    End Sub

    <Fact>
    Sub SendsOrderByFtpIntoOrderFolder()
        Dim lsRoot As String = NewFolder("ftp")
        Directory.CreateDirectory(lsRoot & "opdracht")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        ' The password as the settings dialog stores it, typed there as the server knows it.
        Dim lsWachtwoord As String = SlaLabOp("", Sub(f) f.Controls.Find("txtFTPPassword", True)(0).Text = "geheim").FTPPassword
        Dim lsConfig As String = NewConfig("CommunicatieMethode=2" & vbCrLf & "FTPPath=ftp://127.0.0.1:" & server.Port & "/" & vbCrLf & "FTPUser=lab" & vbCrLf & "FTPPassword=" & lsWachtwoord)
        Dim lsProject As String = NewFolder("project")

        Dim res = VerstuurOpdracht(lsConfig, NewFolder("comm"), lsProject)
        server.Stop()

        Assert.Equal("OK", res.Result)
        Assert.Equal("Verzonden", res.Status)
        Assert.Equal(File.ReadAllText(lsProject & res.Bestandsnaam), File.ReadAllText(lsRoot & "opdracht" & Path.DirectorySeparatorChar & res.Bestandsnaam))
    End Sub

    <Fact>
    Sub SendsOrderByFtpIntoTheAccountFolderAsTheServerSpellsIt()
        Dim lsRoot As String = NewFolder("ftp")
        Directory.CreateDirectory(lsRoot & "Lab" & Path.DirectorySeparatorChar & "opdracht")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        Dim lsWachtwoord As String = SlaLabOp("", Sub(f) f.Controls.Find("txtFTPPassword", True)(0).Text = "geheim").FTPPassword
        Dim lsConfig As String = NewConfig("CommunicatieMethode=2" & vbCrLf & "FTPPath=ftp://127.0.0.1:" & server.Port & "/" & vbCrLf & "FTPUser=lab" & vbCrLf & "FTPPassword=" & lsWachtwoord)
        Dim tmr = Antwoord(DialogResult.OK)

        Dim res = VerstuurOpdracht(lsConfig, NewFolder("comm"), NewFolder("project"))
        tmr.Stop()
        server.Stop()

        Assert.Equal("Verzonden", res.Status)
        Assert.True(File.Exists(lsRoot & "Lab" & Path.DirectorySeparatorChar & "opdracht" & Path.DirectorySeparatorChar & res.Bestandsnaam))
    End Sub

    <Fact>
    Sub QueuesAnOrderThatCannotBeSentWithThePasswordAsStored()
        ' The server has no order folder, so the order is not sent but queued with its info file.
        Dim server As New FtpServer.LocalFtpServer(NewFolder("ftp"), "lab", "geheim")
        Dim lsWachtwoord As String = SlaLabOp("", Sub(f) f.Controls.Find("txtFTPPassword", True)(0).Text = "geheim").FTPPassword
        Dim lsConfig As String = NewConfig("CommunicatieMethode=2" & vbCrLf & "FTPPath=ftp://127.0.0.1:" & server.Port & "/" & vbCrLf & "FTPUser=lab" & vbCrLf & "FTPPassword=" & lsWachtwoord)
        Dim tmr = Antwoord(DialogResult.OK)

        Dim res = VerstuurOpdracht(lsConfig, NewFolder("comm"), NewFolder("project"))
        tmr.Stop()
        server.Stop()

        Assert.Equal("Niet verzonden", res.Status)
        Assert.True(File.Exists(msNietVerzonden & res.Bestandsnaam))
        Assert.Equal(lsWachtwoord, File.ReadAllLines(msNietVerzonden & Path.ChangeExtension(res.Bestandsnaam, ".OINF"))(7))
    End Sub

    <Fact>
    Sub FtpUploadWithWrongPasswordIsRefused()
        Dim lsRoot As String = NewFolder("ftp")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        Dim lsFile As String = NewFolder() & "a.xml"
        File.WriteAllText(lsFile, "<a/>")
        Dim lsUrl As String = "ftp://127.0.0.1:" & server.Port & "/"

        Dim lsResult As String = New IxdeRa.Communicatie().FTPUploadFile(lsFile, lsUrl & "a.xml", lsUrl, "lab", "fout", "2", "", NewFolder())
        server.Stop()

        Assert.False(lsResult.StartsWith("OK"))
        Assert.False(File.Exists(lsRoot & "a.xml"))
    End Sub

    <Fact>
    Sub CountsLabsAndDetectLabs()
        Dim lsConfig As String = NewFolder("config")
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=A" & vbCrLf & "[Laboratorium2]" & vbCrLf & "Naam=B" & vbCrLf & "DetectLaboratorium=1" & vbCrLf)
        Dim lsIni As String = "", liNrDetect As Integer, liDetect() As Integer = Nothing, lsNamen() As String = Nothing

        Assert.Equal(2, New IxdeRa.Validatie().BepaalAantalLabsEnDetect(NewFolder(), lsConfig, lsIni, liNrDetect, liDetect, lsNamen, "1"))
        Assert.Equal(1, liNrDetect)
        Assert.Equal(2, liDetect(1))
        Assert.Equal("B", lsNamen(2))
    End Sub
End Class

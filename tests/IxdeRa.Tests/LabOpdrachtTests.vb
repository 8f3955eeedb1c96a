' Runs the laboratory order workflow end to end in throwaway temp folders. Helpers makes unique
' folders and a config folder holding the offer file and a one-lab LaboratoriumLogin.ini.
' VerstuurOpdracht opens the order form with two samples and presses its save-and-send button. The
' tests check delivery to a communication folder or to a local FTP server, refusal of a wrong FTP
' password, and the counting of labs. The attribute switches off parallel test runs for the whole
' assembly, so forms and servers from different tests never run at the same time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    ''' <summary>
    ''' Test inputs (the offer XML and both XSD schemas) are read from the Data folder next to the
    ''' test binaries, so those files have to be copied to the output directory.
    ''' </summary>
    Public ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")

    Function NewFolder(Optional ByVal lsSub As String = "") As String
        ' The GUID gives each call its own root under the temp path, so tests never share files.
        ' lsSub is nested under that root, and the trailing separator lets callers append file
        ' names by plain concatenation, e.g. NewFolder("config") & "Aanbod.xml".
        Dim lsFolder As String = Path.Combine(Path.GetTempPath, "ixdtest_" & Guid.NewGuid.ToString("N"), lsSub) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFolder)
        Return lsFolder
    End Function

    ''' <summary>Config folder with the offer file and LaboratoriumLogin.ini for one laboratory.</summary>
    Function NewConfig(ByVal lsExtra As String) As String
        Dim lsConfig As String = NewFolder("config")
        File.Copy(Path.Combine(DataDir, "Aanbod.xml"), lsConfig & "Aanbod.xml")
        ' The ini gets a single [Laboratorium1] section whose offer file and order/offer schemas
        ' point at the copies. lsExtra is appended last so each test can add its communication
        ' method and FTP keys, given as vbCrLf-separated lines.
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=TestLab" & vbCrLf & "Klantcode=K123" & vbCrLf &
            "Aanbodbestand=Aanbod.xml" & vbCrLf & "XSDAanbod=" & Path.Combine(DataDir, "ALXML-A_1_0_0.XSD") & vbCrLf &
            "XSDOpdracht=" & Path.Combine(DataDir, "ALXML-O_1_0_0.XSD") & vbCrLf & "UrgentieStandaard=Normaal" & vbCrLf &
            "AnalyseStandaard=Asbest materiaal" & vbCrLf & lsExtra)
        Return lsConfig
    End Function
End Module

''' <summary>
''' Each FTP test starts its own LocalFtpServer and writes the port it reports into the config, so
''' no fixed port is assumed.
''' </summary>
Public Class LabOpdrachtTests

    ' Runs the order form as the program does and presses "Aanmaken en verzenden".
    Private Function VerstuurOpdracht(ByVal lsConfig As String, ByVal lsComm As String, ByVal lsProject As String) As IxdeRa.frmLabOpdracht.OpdrachtResult
        Dim lbActief As Boolean
        ' The constructor reports through the ByRef flag whether the activation code was accepted;
        ' the assertion stops the test at once if it was not.
        Dim frm As New IxdeRa.frmLabOpdracht("<LAB_COMMUNICATION_ACTIVATION_CODE>", lbActief, lsConfig, lsComm)
        Assert.True(lbActief)
        With frm
            .BestandLaboratoriumInformatie = lsConfig & "LaboratoriumLogin.ini"
            .ConfigCentraal = lsConfig
            .DirProjectAktueel = lsProject
            .DirProjectWerk = NewFolder("werk")
            .ProjectCode = "P1"
            .ProjectNaam = "Testproject"
            .ContactpersoonNaam = "Jan Jansen"
            ' Each assignment adds one pipe-separated sample record rather than replacing the
            ' last, since BuildsOrderAndPutsItInCommunicationFolder expects both back as
            ' "|M1|M2|".
            .BeschikbareMonsters = "14|1|1|M1|||Plaatmateriaal"
            .BeschikbareMonsters = "14|2|1|M2|||Kit"
            .OpslaanNietVerzondenOpdrachten = NewFolder("nietverzonden")
            .StatusCorrectVerzonden = "Verzonden"
            .StatusWelAangemaaktNietVeronden = "Niet verzonden"
            ' Show raises the form's Load before the button is pressed, and DoEvents lets pending
            ' messages run; GetResult then returns what the button produced.
            .Show()
            Application.DoEvents()
            ' The button is reached by its item name in the first ToolStrip on the form.
            .Controls.OfType(Of ToolStrip)().First().Items("tstrpSaveAndClose").PerformClick()
            Return .GetResult
        End With
    End Function

    <Fact>
    Sub BuildsOrderAndPutsItInCommunicationFolder()
        Dim lsConfig As String = NewConfig("CommunicatieMethode=1")
        Dim lsComm As String = NewFolder("comm")
        Dim lsProject As String = NewFolder("project")

        Dim res = VerstuurOpdracht(lsConfig, lsComm, lsProject)

        Assert.Equal("OK", res.Result)
        Assert.Equal("|M1|M2|", res.Monsters)
        Assert.Equal("1", res.MeldingCommMap)
        ' With CommunicatieMethode=1 the order is expected in a Requests folder under the
        ' communication folder, with the same file name also present in the project folder.
        Assert.StartsWith(lsComm & "Requests", res.CommunicatiemapLaboratorium)
        Assert.True(File.Exists(res.CommunicatiemapLaboratorium & res.Bestandsnaam))
        ' The order XML is read from the project folder copy and is expected to hold package code
        ' AM01, urgency N and the second sample.
        Dim lsXml As String = File.ReadAllText(lsProject & res.Bestandsnaam)
        Assert.Contains("<AnalysePakketCode>AM01</AnalysePakketCode>", lsXml)
        Assert.Contains("<Urgentie>N</Urgentie>", lsXml)
        Assert.Contains("<AnlMons>M2</AnlMons>", lsXml)
    End Sub

    <Fact>
    Sub SendsOrderByFtpIntoOrderFolder()
        Dim lsRoot As String = NewFolder("ftp")
        ' The order folder exists on the server root beforehand, and the upload is expected to
        ' land there.
        Directory.CreateDirectory(lsRoot & "opdracht")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        ' The server's own port is written into FTPPath, so the config and the listener agree.
        Dim lsConfig As String = NewConfig("CommunicatieMethode=2" & vbCrLf & "FTPPath=ftp://127.0.0.1:" & server.Port & "/" & vbCrLf & "FTPUser=lab" & vbCrLf & "FTPPassword=geheim")
        Dim lsProject As String = NewFolder("project")

        Dim res = VerstuurOpdracht(lsConfig, NewFolder("comm"), lsProject)
        ' Stopped right after the send, before any assertion that could throw, so the listener
        ' does not outlive the test.
        server.Stop()

        Assert.Equal("OK", res.Result)
        Assert.Equal("Verzonden", res.Status)
        ' Equal text in the project copy and the uploaded file shows the transfer left the order
        ' unchanged.
        Assert.Equal(File.ReadAllText(lsProject & res.Bestandsnaam), File.ReadAllText(lsRoot & "opdracht" & Path.DirectorySeparatorChar & res.Bestandsnaam))
    End Sub

    <Fact>
    Sub FtpUploadWithWrongPasswordIsRefused()
        Dim lsRoot As String = NewFolder("ftp")
        Dim server As New FtpServer.LocalFtpServer(lsRoot, "lab", "geheim")
        Dim lsFile As String = NewFolder() & "a.xml"
        File.WriteAllText(lsFile, "<a/>")
        Dim lsUrl As String = "ftp://127.0.0.1:" & server.Port & "/"

        ' FTPUploadFile is called directly with a password other than the one the server was
        ' created with; the result must not start with OK, and no file may appear on the server
        ' root.
        Dim lsResult As String = New IxdeRa.Communicatie().FTPUploadFile(lsFile, lsUrl & "a.xml", lsUrl, "lab", "fout", "2", "", NewFolder())
        server.Stop()

        Assert.False(lsResult.StartsWith("OK"))
        Assert.False(File.Exists(lsRoot & "a.xml"))
    End Sub

    <Fact>
    Sub CountsLabsAndDetectLabs()
        Dim lsConfig As String = NewFolder("config")
        ' Two lab sections, only the second flagged DetectLaboratorium=1. The expected count is 2
        ' with one detect lab, and the arrays are 1-based, so liDetect(1)=2 and lsNamen(2)="B".
        File.WriteAllText(lsConfig & "LaboratoriumLogin.ini", "[Laboratorium1]" & vbCrLf & "Naam=A" & vbCrLf & "[Laboratorium2]" & vbCrLf & "Naam=B" & vbCrLf & "DetectLaboratorium=1" & vbCrLf)
        Dim lsIni As String = "", liNrDetect As Integer, liDetect() As Integer = Nothing, lsNamen() As String = Nothing

        Assert.Equal(2, New IxdeRa.Validatie().BepaalAantalLabsEnDetect(NewFolder(), lsConfig, lsIni, liNrDetect, liDetect, lsNamen, "1"))
        Assert.Equal(1, liNrDetect)
        Assert.Equal(2, liDetect(1))
        Assert.Equal("B", lsNamen(2))
    End Sub
End Class

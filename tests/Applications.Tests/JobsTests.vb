Imports System.Windows.Forms
Imports RALVORIA.Applications
Imports RALVORIA.Applications.RALVORIA_Applications_Functions

Public Class MilestonesTests

    <Fact>
    Public Sub MilestoneIsSentToTheReceiverFolderAndListedUntilProcessed()
        Dim root = NewFolder().TrimEnd("/"c)
        Dim receiver = root & "/receiver"
        File.WriteAllText(root & "/APEX_2.1.0.XSD", "")
        File.WriteAllText(root & "/MileStones.ini", "[Communication]" & vbCrLf & "Type=3" & vbCrLf & "Directory=" & receiver & vbCrLf &
                          "[SubMenu1]" & vbCrLf & "Name=Start" & vbCrLf & "Status=Started" & vbCrLf & "StatusCode=M1" & vbCrLf)
        Dim ok As Boolean
        Dim milestones As New RALVORIA_Milestones_Functions("ACTIVATION_CODE_PLACEHOLDER", ok, root & "/")
        Assert.True(ok)
        NewApplications(root & "/")
        Assert.True(milestones.ValidateIniFile())

        File.WriteAllText(root & "/P123_M1.xml", "<APEX/>")
        File.WriteAllText(root & "/Plan.pdf", "pdf")
        File.WriteAllText(root & "/Plan.jht", "jht")
        Dim documents() As String = {Nothing, root & "\Plan.pdf"}
        Dim status As APEXExportStatusInfo
        Assert.True(milestones.SentDataMileStoneToReceiver(1, documents, root & "\P123_M1.xml", status))
        Assert.Equal(StatusMessage.FilesSent, status.StatusMessage)
        Assert.Equal("3", status.CommunicationType)
        For Each name In {"P123_M1.xml", "Plan.pdf", "Plan.jht"}
            Assert.True(File.Exists(receiver & "/P123_M1/" & name), name)
        Next
        Assert.Equal(StatusMessage.None, milestones.MileStonesCheckStatusSentFiles("3", "P123_M1.xml"))

        Dim count As Integer = 0
        Dim exported() As String = Nothing
        Dim list As New ListView
        milestones.MilestonesAddRecordSub(count, exported, status, root & "\P123_M1.xml", list, "1")
        Assert.Equal(1, list.Items.Count)
        Assert.Equal("P123_M1.xml", list.Items(0).SubItems(2).Text)

        ' The receiver has taken the file away: the next look at the list marks it processed.
        File.Delete(receiver & "/P123_M1/P123_M1.xml")
        milestones.MileStonesFillListExported("START", "1", list, count, exported)
        Assert.EndsWith("|FilesProcessed|3|", exported(1))
        Assert.Equal(4, list.Columns.Count)

        ' A password kept unencrypted in the ini is used as it is.
        File.WriteAllText(root & "/MileStones.ini", "[Communication]" & vbCrLf & "Type=1" & vbCrLf & "sFTPHostName=127.0.0.1" & vbCrLf & "sFTPUser=u" & vbCrLf &
                          "sFTPPassword=geheim12" & vbCrLf & "[SubMenu1]" & vbCrLf & "Name=Start" & vbCrLf & "Status=Started" & vbCrLf & "StatusCode=M1" & vbCrLf)
        Assert.True(milestones.ValidateIniFile())
    End Sub

    <Fact>
    Public Sub NewestReadableXsdVersionIsTaken()
        Dim root = NewFolder()
        File.WriteAllText(root & "APEX_2.0.0.XSD", "")
        Dim ok As Boolean
        Dim milestones As New RALVORIA_Milestones_Functions("ACTIVATION_CODE_PLACEHOLDER", ok, root)
        NewApplications(root)
        Dim version, subVersion As Integer
        milestones.GetNewestVersionXSD(root, version, subVersion)
        Assert.Equal(2, version)
        Assert.Equal(0, subVersion)
        File.WriteAllText(root & "APEX_2.10.0.XSD", "")
        File.WriteAllText(root & "APEX_notaversion.XSD", "")
        File.WriteAllText(root & "APEX_2.9.0.XSD", "")
        milestones.GetNewestVersionXSD(root, version, subVersion)
        Assert.Equal(10, subVersion)
    End Sub

End Class

Public Class QRDownloadTests

    Private Shared Sub Sql(statements As String)
        Dim p = Process.Start(New ProcessStartInfo("mysql", "-uroot") With {.RedirectStandardInput = True, .UseShellExecute = False})
        p.StandardInput.Write(statements)
        p.StandardInput.Close()
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)
    End Sub

    <Fact>
    Public Sub LocationGetsAGuidFromTheDatabaseAndAQrStickerForIt()
        Dim schema = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../003_RALVORIAApplications/sql/QRDownload.sql"))
        Sql("DROP DATABASE IF EXISTS qrtest; CREATE DATABASE qrtest; USE qrtest; " & schema &
            " CREATE USER IF NOT EXISTS 'qrtest'@'127.0.0.1' IDENTIFIED BY 'pw!x'; GRANT ALL ON qrtest.* TO 'qrtest'@'127.0.0.1';")
        Dim root = NewFolder().TrimEnd("/"c)
        Dim ini = root & "\QR.ini"
        File.WriteAllText(root & "/QR.ini", "[QRCode1]" & vbCrLf & "Description=General" & vbCrLf & "Opdrachtgever=Algemeen" & vbCrLf &
                          "GUIDTechnique=2" & vbCrLf & "GUIDServer=127.0.0.1" & vbCrLf & "GUIDUserID=qrtest" & vbCrLf & "GUIDPassWord=pw!x" & vbCrLf &
                          "GUIDDatabase=qrtest" & vbCrLf & "GUIDTable=QRDownload" & vbCrLf & "URL=https://qr.example/doc/" & vbCrLf & "Size=4" & vbCrLf)
        Dim ok As Boolean
        Dim qr As New RALVORIA_QRDownload_Functions("YOUR_CONSTRUCTOR_ACTIVATION_CODE", ok, root & "/")
        Assert.True(ok)
        NewApplications(root & "/")

        Dim watchdog = CloseMessageBoxes()
        Dim errors As New RALVORIA_QRDownload_Functions.GetGUIDQRDownload_Result
        Dim location As New RALVORIA_QRDownload_Functions.GetGuidQRDownload_Location With {
            .Street = "Main Street", .Number = "1", .Letter = "", .Addition = "", .Postcode = "1234AB", .City = "Town"}
        Dim guid = qr.GetGUIDQRDownload(ini, errors, location, "Someone")
        watchdog.Stop()
        Assert.Equal(RALVORIA_QRDownload_Functions.GetGUIDQRDownload_Type.OK, errors.Code)
        Assert.True(System.Guid.TryParse(guid, Nothing))

        Dim sticker = root & "/sticker.jpg"
        Assert.Equal(RALVORIA_QRDownload_Functions.CreateQRSticket_Type.OK, qr.CreateQRSticker(guid, ini, sticker, "Someone"))
        Assert.Equal("https://qr.example/doc/" & guid & ".pdf", New ZXing.BarcodeReader().Decode(New Drawing.Bitmap(sticker)).Text)

        ' No sticker without a URL in the configuration set, or without a GUID.
        Dim noUrl = root & "/nourl.ini"
        File.WriteAllText(noUrl, "[QRCode1]" & vbCrLf & "Description=General" & vbCrLf & "Opdrachtgever=Algemeen" & vbCrLf)
        Assert.Equal(RALVORIA_QRDownload_Functions.CreateQRSticket_Type.NOURL, qr.CreateQRSticker(guid, root & "\nourl.ini", sticker, "Someone"))
        Assert.Equal(RALVORIA_QRDownload_Functions.CreateQRSticket_Type.NOGUID, qr.CreateQRSticker("", ini, sticker, "Someone"))
    End Sub

End Class

Public Class TimewaxTests

    Private Shared Function CalendarData(password As String) As RALVORIA_Timewax_Functions.TimewaxAddCalendarData
        Dim data As RALVORIA_Timewax_Functions.TimewaxAddCalendarData
        data.Token.Client = "client" : data.Token.Username = "user" : data.Token.Password = password
        With data.Company
            .Code = "C1" : .Name = "Customer & Co" : .Address = "Road 1" : .ZipCode = "1234AB" : .City = "Town" : .ContactName = "Jansen"
        End With
        With data.Project
            .Code = "P1" : .Name = "Inventory" : .ShortName = "Inv" : .Notes = "" : .Projectmanager = "PM" : .OrganisationalUnit = "Unit"
            .ProjectTemplate = "" : .TimewaxStatusCode = "S2" : .ActivityCode = "" : .ActivityName = "Inspection" : .NrCalendarData = 1
            ReDim .CalendarData(1)
            .CalendarData(1).DateValue = "20261215" : .CalendarData(1).TimeFrom = "09:00" : .CalendarData(1).NrHours = "4"
            .CalendarData(1).ResourceCode = "R1" : .CalendarData(1).Location = "Site" : .CalendarData(1).Remarks = "" : .CalendarData(1).HardeBoeking = "1"
        End With
        Return data
    End Function

    <Fact>
    Public Sub CalendarItemCreatesCompanyProjectActivityAndSetsStatus()
        Dim port As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start() : port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port : probe.Stop()
        Using server As New TimewaxServer.TimewaxApi(port, "client", "user", "secret")
            server.Redirect()
            Dim folder = NewFolder()
            Dim ok As Boolean
            Dim timewax As New RALVORIA_Timewax_Functions("BWOIOVBIUWE8932JGML97656324&^%#SDJKE)", ok, folder, folder)
            Assert.True(ok)
            NewApplications(folder)

            Dim newProject As String = ""
            Dim result = timewax.AddCalendarItem(CalendarData("secret"), newProject)
            Assert.True(result.Valid, result.ErrorText)
            Assert.Equal("1", newProject)
            Assert.Equal("Customer & Co", server.Companies("C1"))
            Assert.Equal("S2", server.Projects("P1"))
            Assert.Equal("B1", server.Entries.Single().Element("breakdown").Value)
            Assert.Equal("Hard", server.Entries.Single().Element("status").Value)

            result = timewax.AddCalendarItem(CalendarData("wrong"), newProject)
            Assert.False(result.Valid)
            Assert.Equal(RALVORIA_Timewax_Functions.ResultFunctionErrorCodes.ErrorGetToken, result.ErrorCode)
        End Using
        ' Sign-in data and names go out as XML text in UTF-8: an ampersand and an accent arrive unchanged.
        Using server As New TimewaxServer.TimewaxApi(port, "client", "user", "s&cret")
            Dim folder = NewFolder()
            Dim ok As Boolean
            Dim timewax As New RALVORIA_Timewax_Functions("BWOIOVBIUWE8932JGML97656324&^%#SDJKE)", ok, folder, folder)
            NewApplications(folder)
            Dim data = CalendarData("s&cret")
            data.Company.Name = "Caf" & ChrW(233) & " & Co"
            Dim result = timewax.AddCalendarItem(data, "")
            Assert.True(result.Valid, result.ErrorText)
            Assert.Equal(data.Company.Name, server.Companies("C1"))
        End Using
    End Sub

    <Fact>
    Public Sub ProjectDialogTakesTheTemplateAndItsDefaultManager()
        Dim folder = NewFolder()
        File.WriteAllText(folder & "Timewax.ini", "[Project]" & vbCrLf & "Template1=TplA" & vbCrLf & "Template2=TplB" & vbCrLf & "GenerateProjectPlanning2=1" & vbCrLf &
                          "ProjectManagerName1=Jan" & vbCrLf & "ProjectManagerCode1=J1" & vbCrLf & "ProjectManagerName2=Piet" & vbCrLf & "ProjectManagerCode2=P2" & vbCrLf &
                          "Template2ProjectManagerNameDefault=Piet" & vbCrLf & "DepartmentName1=Noord" & vbCrLf & "DepartmentCode1=N" & vbCrLf)
        Dim ok As Boolean
        Dim timewax As New RALVORIA_Timewax_Functions("BWOIOVBIUWE8932JGML97656324&^%#SDJKE)", ok, folder, folder)
        NewApplications(folder)
        ' The user picks the second template in the dialog and confirms.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "TimewaxSelectProjectData")
                                    If dialog Is Nothing OrElse Not dialog.Visible Then Exit Sub
                                    answer.Stop()
                                    CType(dialog.Controls.Find("cmbProjectsjabloon", True)(0), ComboBox).SelectedIndex = 1
                                    CType(dialog.Controls.Find("Button1", True)(0), Button).PerformClick()
                                End Sub
        answer.Start()
        Dim project As New RALVORIA_Timewax_Functions.ProjectData
        Dim answered = timewax.SelectProjectData(Nothing, project)
        answer.Stop()
        Assert.Equal("OK", answered)
        Assert.Equal("TplB", project.ProjectTemplate)
        Assert.Equal("1", project.GenerateProjectPlanning)
        Assert.Equal("P2", project.Projectmanager)
        Assert.Equal("N", project.OrganisationalUnit)
        Assert.Equal("TplB", New RALVORIA.General.iniFile(folder & "Timewax.ini").GetString("Last", "Template", ""))
    End Sub

    <Fact>
    Public Sub OnlyTemplateStaysWhenTheDialogAsksForTheManager()
        Dim folder = NewFolder()
        File.WriteAllText(folder & "Timewax.ini", "[Project]" & vbCrLf & "Template1=TplA" & vbCrLf & "ProjectManagerName1=Jan" & vbCrLf & "ProjectManagerCode1=J1" & vbCrLf &
                          "ProjectManagerName2=Piet" & vbCrLf & "ProjectManagerCode2=P2" & vbCrLf & "DepartmentName1=Noord" & vbCrLf & "DepartmentCode1=N" & vbCrLf)
        Dim ok As Boolean
        Dim timewax As New RALVORIA_Timewax_Functions("BWOIOVBIUWE8932JGML97656324&^%#SDJKE)", ok, folder, folder)
        NewApplications(folder)
        ' The user confirms the manager that the dialog offers.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "TimewaxSelectProjectData")
                                    If dialog Is Nothing OrElse Not dialog.Visible Then Exit Sub
                                    answer.Stop()
                                    CType(dialog.Controls.Find("Button1", True)(0), Button).PerformClick()
                                End Sub
        answer.Start()
        Dim project As New RALVORIA_Timewax_Functions.ProjectData
        Dim answered = timewax.SelectProjectData(Nothing, project)
        answer.Stop()
        Assert.Equal("OK", answered)
        Assert.Equal("TplA", project.ProjectTemplate)
        Assert.Equal("J1", project.Projectmanager)
    End Sub

End Class

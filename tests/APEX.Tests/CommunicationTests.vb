Imports ICSharpCode.SharpZipLib.Zip

Public Class CommunicationTests
    <Fact>
    Sub FetchesOrderPackageFromServerAndConvertsItIntoProjectFolder()
        Dim lsConfig = NewFolder(), lsProjects = NewFolder(), lsReceived = NewFolder(), lsOutbox = NewFolder()
        File.Copy(XsdFile, lsConfig & "APEX_2.XSD")
        Dim loApex = NewApex(lsConfig)
        Dim lsOrder = NewFolder() & "APEX_O_P4711.XML"
        Assert.Equal(CreateApexXMLFromDataFile_ResultCode.OK, ConversionTests.WriteProjectXml(loApex, lsOrder).Code)
        Using loZip As New ZipOutputStream(File.Create(lsOutbox & "orders.zip"))
            loZip.PutNextEntry(New ZipEntry("APEX_O_P4711.XML"))
            Dim laXml = File.ReadAllBytes(lsOrder)
            loZip.Write(laXml, 0, laXml.Length)
        End Using
        Dim loServer As New ApexServer.ApexServer("127.0.0.1", 0, lsOutbox, NewFolder())
        loServer.Start()

        loApex.ConversionType = DataConversionType.bsn_Short_7digit
        loApex.TimeOutAccept = 10
        Dim laFiles() As String = Nothing, laErrors() As String = Nothing
        WhileCommunicating()
        Dim loResult = loApex.GetInspectionOrders("ASBESTREPORT", "127.0.0.1", "inspecteur1", loServer.Port, lsConfig, lsProjects, lsReceived, laFiles, laErrors)
        loServer.Stop()

        Assert.Equal(Communication_CodeEnum.OK, loResult.Code)
        Assert.Equal(New String() {Nothing, "P4711"}, laFiles)
        Assert.Contains("Vloerzeil", File.ReadAllLines(lsProjects & "P4711" & Path.DirectorySeparatorChar & "P4711.apr"))
        Assert.Equal(2, Directory.GetFiles(lsReceived & "Archive").Length)
        Assert.True(File.Exists(lsOutbox & "Delivered" & Path.DirectorySeparatorChar & "orders.zip"))
    End Sub

    <Fact>
    Sub FetchInInventoryModeGivesAsbFileAndEmptyOutboxGivesNothing()
        Dim lsConfig = NewFolder(), lsProjects = NewFolder(), lsOutbox = NewFolder()
        Dim loApex = NewApex(lsConfig)
        Dim lsOrder = NewFolder() & "APEX_O_P4711.XML"
        ConversionTests.WriteProjectXml(loApex, lsOrder)
        Using loZip As New ZipOutputStream(File.Create(lsOutbox & "orders.zip"))
            loZip.PutNextEntry(New ZipEntry("APEX_O_P4711.XML"))
            Dim laXml = File.ReadAllBytes(lsOrder)
            loZip.Write(laXml, 0, laXml.Length)
        End Using
        Dim loServer As New ApexServer.ApexServer("127.0.0.1", 0, lsOutbox, NewFolder())
        loServer.Start()
        loApex.ConversionType = DataConversionType.ASB
        Dim laFiles() As String = Nothing, laErrors() As String = Nothing

        WhileCommunicating()
        loApex.GetInspectionOrders("ASBESTINVENTORY", "127.0.0.1", "inspecteur1", loServer.Port, lsConfig, lsProjects, NewFolder(), laFiles, laErrors)
        Assert.Equal(New String() {Nothing, "P4711"}, laFiles)
        Assert.Contains("Vloerzeil", File.ReadAllText(lsProjects & "P4711" & Path.DirectorySeparatorChar & "P4711.ASB"))

        WhileCommunicating()
        Dim loResult = loApex.GetInspectionOrders("ASBESTINVENTORY", "127.0.0.1", "inspecteur1", loServer.Port, lsConfig, lsProjects, NewFolder(), laFiles, laErrors)
        loServer.Stop()
        Assert.Equal(Communication_CodeEnum.OK, loResult.Code)
        Assert.Equal(New String() {Nothing}, laFiles)
    End Sub

    <Fact>
    Sub PushesProjectFolderToServer()
        Dim lsProject = NewFolder(), lsInbox = NewFolder()
        File.WriteAllText(lsProject & "P4711.apr", "0|School|")
        Dim loApex = NewApex(NewFolder())
        Dim loServer As New ApexServer.ApexServer("127.0.0.1", 0, NewFolder(), lsInbox)
        loServer.Start()

        WhileCommunicating()
        Dim loResult = loApex.SentInspectionExport("127.0.0.1", "inspecteur1", loServer.Port, NewFolder(), lsProject, NewFolder(), "P4711")
        loServer.Stop()

        Assert.Equal(Communication_CodeEnum.OK, loResult.Code)
        Using loZip As New ZipFile(lsInbox & "APEX_R_P4711.zip")
            Assert.Equal(1, CInt(loZip.Count))
            Using loReader As New StreamReader(loZip.GetInputStream(loZip(0)))
                Assert.Equal("0|School|", loReader.ReadToEnd)
            End Using
        End Using
    End Sub

    <Fact>
    Sub RefusedConnectionEndsWithAnError()
        Dim loListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        loListener.Start()
        Dim liPort = CType(loListener.LocalEndpoint, Net.IPEndPoint).Port
        loListener.Stop()
        Dim lsProject = NewFolder()
        File.WriteAllText(lsProject & "P4711.apr", "0|School|")
        Dim loApex = NewApex(NewFolder())
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible Then f.DialogResult = DialogResult.OK : Exit For
                                 Next
                             End Sub
        tmr.Start()

        WhileCommunicating()
        Dim loResult = loApex.SentInspectionExport("127.0.0.1", "inspecteur1", liPort, NewFolder(), lsProject, NewFolder(), "P4711")
        tmr.Stop()
        Assert.Equal(Communication_CodeEnum.CommunicationNotAccepted, loResult.Code)
    End Sub

    <Fact>
    Sub FileRequestedByTheServerIsOfferedWithItsSize()
        Dim lsSend = NewFolder()
        File.WriteAllText(lsSend & "APEX_R_P4711.zip", "12345")
        Dim loAssembly = GetType(RALVORIA_ApeX_Functions).Assembly
        loAssembly.GetType("RALVORIA.APEX.Module1").GetField("gsDirSend").SetValue(Nothing, lsSend)
        Dim loListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        loListener.Start()
        Dim loClient As New Net.Sockets.TcpClient("127.0.0.1", CType(loListener.LocalEndpoint, Net.IPEndPoint).Port)
        Using loServer = loListener.AcceptTcpClient()
            Dim loForm As Object = Activator.CreateInstance(loAssembly.GetType("RALVORIA.APEX.frmCommunication"), True)
            loForm.GetType.GetField("client", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(loForm, loClient)
            loForm.GetType.GetMethod("UpdateHistory").Invoke(loForm, {"[RequestFile]APEX_R_P4711.zip"})
            Dim laBuffer(255) As Byte
            Dim liRead = loServer.GetStream.Read(laBuffer, 0, laBuffer.Length)
            Assert.Equal("[PushFile]APEX_R_P4711.zip|5", Text.Encoding.ASCII.GetString(laBuffer, 0, liRead))
            loForm.Dispose()
        End Using
        loClient.Close()
        loListener.Stop()
    End Sub
End Class

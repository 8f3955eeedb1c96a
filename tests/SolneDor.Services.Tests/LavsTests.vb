''' <summary>
''' The LAVS export of the opened project (the menu's handler, as the completion wizard runs it)
''' against the LAVS stand-in (stubs/LavsServer) that LAVS Algemeen.ini names. The program hands
''' 012 an activation value that 012 does not accept, so the export stops at that check: nothing
''' may reach the service, and the project form must come through it.
''' </summary>
Public Class LavsTests
    <Fact>
    Public Sub ExportFromTheProjectStopsAtTheLibrarysActivationCheck()
        Start()
        Dim loServer As New LavsServer.LavsServer(18734)
        loServer.Start()
        Try
            File.WriteAllText(gsDirConfigCentraal & "LAVS Algemeen.ini", "[Bedrijf]" & vbCrLf & "EntityConcernedIdType=3" & vbCrLf & "EntityConcernedId=12345678" & vbCrLf &
                              "[General]" & vbCrLf & "TypeVerbindingMaken=2" & vbCrLf & "EndPointInrichtingOpen=" & loServer.Url & vbCrLf)
            MetOpenProject(Sub(frm)
                               frm.txtLAVSZaaknummerProject.Text = "ZAAK-1"
                               frm.ExporttoLAVS()
                           End Sub, DialogResult.Yes, Sub(loDialoog) loDialoog.DialogResult = DialogResult.Cancel)
            Assert.Empty(loServer.Ontvangen)
        Finally
            loServer.Stop()
        End Try
    End Sub
End Class

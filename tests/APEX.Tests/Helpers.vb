Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    ''' <summary>
    ''' A new instance with both licence checks behind it: the test sets the activation flags that
    ''' a valid code would set (the library's own codes stay placeholders).
    ''' </summary>
    Function NewApex(ByVal ConfigFolder As String) As RALVORIA_ApeX_Functions
        Dim lbOk As Boolean
        Dim loApex As New RALVORIA_ApeX_Functions("test", lbOk, ConfigFolder, TypeOfASBProject.Inventory)
        Activate()
        Return loApex
    End Function

    Sub Activate()
        Dim lbOk As Boolean
        Dim loGeneral As New RALVORIA.General.RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", lbOk)
        GetType(RALVORIA_ApeX_Functions).Assembly.GetType("RALVORIA.APEX.Module1").GetField("gbActivation").SetValue(Nothing, True)
    End Sub

    ''' <summary>
    ''' Stands by the communication dialog as its user would. Once it is open, the check for an
    ''' internet connection (a fixed host name, unreachable here) is switched off and the general
    ''' library's activation, which the dialog's Load resets with its placeholder code, is set again;
    ''' when the dialog has done its work (or after a minute) it is closed.
    ''' </summary>
    Sub WhileCommunicating()
        Dim tmr As New Timer With {.Interval = 50}
        Dim liTicks As Integer = 0
        Dim lbPrepared As Boolean = False
        Dim lbBusySeen As Boolean = False
        AddHandler tmr.Tick, Sub()
                                 liTicks += 1
                                 For Each f As Form In Application.OpenForms
                                     If f.GetType.Name <> "frmCommunication" OrElse Not f.Visible Then Continue For
                                     If Not lbPrepared Then
                                         f.GetType.GetField("lsTestWebAvailabilityStart", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, "0")
                                         Activate()
                                         lbPrepared = True
                                     End If
                                     Dim lbBusy As Boolean = CBool(f.GetType.GetField("gbNietReagerenComm").GetValue(f))
                                     If lbBusy Then lbBusySeen = True
                                     If (lbBusySeen AndAlso Not lbBusy) OrElse liTicks > 1200 Then
                                         tmr.Stop()
                                         f.Close()
                                     End If
                                     Exit For
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    Function NewFolder() As String
        Dim lsFolder As String = Path.Combine(Path.GetTempPath, "apextest_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFolder)
        Return lsFolder
    End Function

    Function XsdFile() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "APEX_2.XSD")
    End Function
End Module

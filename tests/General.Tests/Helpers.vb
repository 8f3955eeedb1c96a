<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    Public Const ActivationCode As String = "YUWBCQ029JFNRT712SD"

    Function NewFunctions() As RALVORIA_General_Functions
        Return New RALVORIA_General_Functions(ActivationCode, False)
    End Function

    Function NewFolder() As String
        Dim lsFolder As String = Path.Combine(Path.GetTempPath, "gentest_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(lsFolder)
        Return lsFolder
    End Function

    ' Calls Show, and runs Act on the first visible open form of type T from a timer in the dialog's
    ' own message loop (given up after five seconds). A failure in Act closes the form and is rethrown.
    Function WithDialog(Of T As Form, R)(ByVal Act As Action(Of T), ByVal Show As Func(Of R)) As R
        Dim failure As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 100}
        Dim liTicks As Integer = 0
        AddHandler tmr.Tick, Sub()
                                 liTicks += 1
                                 If liTicks > 50 Then tmr.Stop()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T AndAlso f.Visible Then
                                         tmr.Stop()
                                         Try
                                             Act(DirectCast(f, T))
                                         Catch ex As Exception
                                             failure = ex
                                             f.Close()
                                         End Try
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Dim result As R = Show()
        tmr.Dispose()
        If failure IsNot Nothing Then Throw New Exception("In the dialog: " & failure.Message, failure)
        Return result
    End Function
End Module

''' <summary>
''' asbestrpnet.exe, the host program of the report module. The program starts it with one
''' argument: "-RAP|config|project.apr|to-list|ini|script|document|message|asPDF|xlsx|" (or -RAX),
''' "-BLO|config|file|list|ini|", or the older form: the config folder, optionally ending in
''' "/project.apr", followed by "-NR" to show translation numbers. Messages go to standard output;
''' the exit code is 1 when the module is not activated or reports a message.
''' </summary>
Module asbestrpnet

    Function Main(ByVal args As String()) As Integer
        Dim lsArg As String = String.Join(" ", args)
        Dim lsRapRax As String = ""
        Dim lsNR As String = ""
        Dim lbActivated As Boolean

        If lsArg.StartsWith("-RAP|") Or lsArg.StartsWith("-RAX|") Or lsArg.StartsWith("-BLO|") Then
            lsRapRax = Left(lsArg, 4)
            lsArg = Mid(lsArg, 6)
        ElseIf args.Length > 0 Then
            lsArg = args(0)
            If Array.IndexOf(args, "-NR") > 0 Then lsNR = "-NR"
        End If

        Dim loModule As New ZalroRel.ZalroRel_Functions("ASBESTRPNET_ACTIVATION_CODE", lbActivated)
        If Not lbActivated Then
            Console.WriteLine("Not activated")
            Return 1
        End If
        Dim loResult = loModule.VerwerkRapport(lsArg, 0, "", lsNR, lsRapRax)
        If loResult.Message <> "" Then
            Console.WriteLine(loResult.Header & ": " & loResult.Message)
            Return 1
        End If
        Return 0
    End Function

End Module

''' <summary>
''' Writes timestamped lines to a dump file in the configuration directory when dumping is switched
''' on, and sleeps for a number of seconds.
''' </summary>
Module Global3
    Private lsTemp As String
    Private lsError As String

    Public Sub ToDump(ByRef lsTekst As String)
        If gbMakeDataDump = False Then
            Exit Sub
        End If

        On Error Resume Next
        FileOpen(giDatadumpFile, General.ProperPath(starten.CFDIR) & "DataDumpAsbestRpGenereer.TXT", OpenMode.Append)
        PrintLine(giDatadumpFile, Now & ": " & lsTekst)
        FileClose(giDatadumpFile)
        On Error GoTo 0
    End Sub

    Public Sub PAUSE(ByVal nSecond As Single)
        ' Converts seconds to milliseconds, so 1.5 becomes 1500.
        Sleep(CInt(nSecond * 1000))
    End Sub

End Module

''' <summary>
''' Wraps Visual Basic runtime file functions so that callers get a Boolean or a string instead of a
''' raised error. Exists asks Dir for a match and then confirms it by opening the file for shared
''' read. DirExists judges a folder by creating and deleting a probe file in it, and CreateDir
''' relies on that check. Errors are caught with On Error and a local flag, so each result comes
''' from that flag.
''' </summary>
Class FileClass

    Public Function Exists(ByVal lsFilenaam As String) As Boolean

        Dim lbResult As Boolean = False

        If Trim(lsFilenaam) = "" Then
            Exists = lbResult
            Exit Function
        End If

        Dim lsTest As String = ""
        Dim Fnum As Short
        Dim liError As Short
        ' Any error from Dir leaves lsTest empty, so the name is reported as missing.
        On Error Resume Next

        lsTest = Dir(lsFilenaam)

        On Error GoTo 0

        If lsTest = "" Then
            Exists = lbResult
            Exit Function
        End If

        Fnum = FreeFile()

        liError = 0

        ' If FileOpen fails, Err_ sets liError and Resume Next continues after the open, so False
        ' is returned and FileClose is skipped.
        On Error GoTo Err_

        FileOpen(Fnum, lsFilenaam, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        On Error GoTo 0

        'indien bestaat
        If liError = 0 Then

            lbResult = True
            FileClose(Fnum)

        End If

        Exists = lbResult

        Exit Function
Err_:
        liError = 1
        Resume Next
        Exists = lbResult
    End Function
    Public Sub Delete(ByVal lsFilenaam As String)

        If Trim(lsFilenaam) = "" Then
            Exit Sub
        End If
        ' Kill errors, such as a missing file, are ignored.
        On Error Resume Next
        Kill(lsFilenaam)

        On Error GoTo 0

    End Sub
    Public Function DirExists(ByVal lsMap As String) As Boolean
        Dim lbResult As Boolean = False

        If Trim(lsMap) = "" Then
            DirExists = lbResult
            Exit Function
        End If

        Dim liError As Short = 0
        Dim Fnum As Short = FreeFile()

        On Error GoTo Err_

        ' True means a file could be created here, not only that the folder exists. An old probe
        ' file is removed first so the open starts fresh, and a failed open reaches Err_ and
        ' returns False.
        If file.Exists(ProperPath(lsMap) & "TEST123456789.TXT") = True Then
            Kill(ProperPath(lsMap) & "TEST123456789.TXT")
        End If

        liError = 0

        FileOpen(Fnum, ProperPath(lsMap) & "TEST123456789.TXT", OpenMode.Output)

        On Error GoTo 0

        If liError = 1 Then
            DirExists = lbResult
            Exit Function
        End If

        FileClose(Fnum)

        On Error Resume Next

        Kill(ProperPath(lsMap) & "TEST123456789.TXT")

        On Error GoTo 0

        lbResult = True

        DirExists = lbResult

        Exit Function
Err_:
        liError = 1
        Resume Next
        DirExists = lbResult
    End Function

    Public Function GetFileName(ByVal FullFile As String, ByVal Extension As Boolean) As String

        Dim lsResult As String

        lsResult = FullFile

        'haal geheel pad af (linksom)
        If InStrRev(lsResult, "\") > 0 Then

            lsResult = Mid(lsResult, InStrRev(lsResult, "\") + 1)

        End If

        'haal extensie af
        If Extension = False Then

            If InStrRev(lsResult, ".") > 0 Then

                ' Only the last dot is cut: "a.tar.gz" gives "a.tar".
                lsResult = Left(lsResult, InStrRev(lsResult, ".") - 1)

            End If
        End If

        Return lsResult

    End Function

    Public Function GetPath(ByVal FullFile As String) As String

        Dim lsResult As String

        lsResult = FullFile

        'haal geheel pad af (linksom)
        If InStrRev(lsResult, "\") > 0 Then

            ' Keeps the trailing backslash: "C:\a\b.txt" gives "C:\a\". A name without a backslash
            ' comes back unchanged.
            lsResult = Left(lsResult, InStrRev(lsResult, "\"))

        End If

        Return lsResult

    End Function

    Public Function CreateDir(ByVal lsDirName As String) As Boolean

        Dim lbResult As Boolean = False

        If Trim(lsDirName) = "" Then
            Return lbResult
        End If

        ' A MkDir error, for example on an existing folder, is ignored because DirExists decides
        ' the result, so an existing writable folder also gives True.
        On Error Resume Next

        MkDir(lsDirName)

        On Error GoTo 0

        If DirExists(lsDirName) Then
            lbResult = True
        End If

        Return lbResult

    End Function

    Public Function Copy(ByVal SourceFile As String, ByVal DestinationFile As String) As Boolean

        Dim lbResult As Boolean = True
        Dim liError As Short = 0

        ' An old destination is removed first. A FileCopy error reaches Err_, which sets liError
        ' so that False is returned.
        Delete(DestinationFile)

        On Error GoTo Err_

        FileCopy(SourceFile, DestinationFile)

        On Error GoTo 0

        If liError = 1 Then
            lbResult = False
        End If

        Return lbResult

Err_:
        liError = 1
        Resume Next
        Return lbResult
    End Function
End Class

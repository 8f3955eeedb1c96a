' Shared helper routines of the Algemeen class: recovering a project from leftover save files,
' filling DataRow fields, reading pipe-separated fields and texts, checking paths and e-mail
' addresses, calling the licence routine, and logging. Several public entries first test
' lbToegangAkkoord and return an empty or refusal value when it is False. MeldError shows a
' message and hands logging to LogToDBdirect, which inserts one row into a MySQL Log table; after
' its first failure it sets gbDONotLogDirect, and later calls in the same run only go to ToDump.
' File paths are built by plain string concatenation, so directory values must already end in a
' backslash, which ProperPath adds when it is missing. Most routines swallow their own errors and
' signal failure through return strings or defaults, not exceptions.
Imports MySql.Data.MySqlClient
Imports System.Text.RegularExpressions

Partial Public Class Algemeen


    ''' <summary>
    ''' Offers to restore a project from its newest save file and then renames every save file to a
    ''' "back" name. Returns "EXIT" when the user cancels or the swap fails, and "" in every other
    ''' case, including when no save files exist.
    ''' </summary>
    Public Function RestoreSaveBestanden(lsProjectdir As String, lsProjectFileName As String, lsSaveExtensie As String) As String
        Dim lsBackupFilename As String
        'geef alle resterende bestanden "back" extentie zodat de projectmap schoon wordt gehouden

        Dim lsSaveLast As String
        Dim lsFile As String

        Dim liErr As Integer
        Dim lsErrDescr As String


        ' Without access approval nothing is touched and "" tells the caller to carry on.
        If lbToegangAkkoord = False Then
            RestoreSaveBestanden = ""
            Exit Function
        End If

        Dim sDir As String
        Dim di As System.IO.DirectoryInfo
        ' lsProjectdir is later concatenated directly with file names, so it ends in a backslash;
        ' GetDirectoryName of "C:\p\" gives the folder itself, "C:\p".
        sDir = System.IO.Path.GetDirectoryName(lsProjectdir)
        di = New System.IO.DirectoryInfo(sDir)


        'haal alle projectnaampjes op
        Dim lsProjectborstel As String
        ' Strips the last four characters, which assumes a three-letter extension: "proj.abc"
        ' becomes the stem "proj".
        lsProjectborstel = lsProjectFileName.Substring(0, lsProjectFileName.Length - 4)

        Dim prjfiles() As System.IO.FileInfo
        Dim i As Integer
        ' Only the project folder itself is searched for "stem_*.ext" files, so save files in
        ' subfolders are neither offered nor renamed.
        prjfiles = di.GetFiles(lsProjectborstel & "_*" & "." & lsSaveExtensie, System.IO.SearchOption.TopDirectoryOnly)


        If prjfiles.Length > 0 Then
            ' The hidden sorted ListBox acts as a sorter, so the last item is the highest suffix
            ' by string comparison; suffixes "9" and "10" give "9" as last.
            Dim namelist As New ListBox
            namelist.Items.Clear()
            namelist.Sorted = True
            For i = 1 To prjfiles.Length
                lsSaveLast = prjfiles(i - 1).ToString
                ' Taking text after the last underscore keeps the suffix right when the stem
                ' itself contains underscores.
                lsSaveLast = lsSaveLast.Substring(lsSaveLast.LastIndexOf("_") + 1)
                ' Removes the last seven characters: "proj_0003.abcdef" gives the suffix "0003".
                lsSaveLast = lsSaveLast.Substring(0, lsSaveLast.Length - 7)
                namelist.Items.Add(lsSaveLast)
            Next
            If namelist.Items.Count > 0 Then
                namelist.Refresh()
                lsSaveLast = namelist.Items.Item(namelist.Items.Count - 1)

                ' Rebuilds the newest save file's name from the stem and the chosen suffix.
                lsFile = lsProjectborstel & "_" & lsSaveLast & "." & lsSaveExtensie 'let op: de projectnaam kan zelf ook _ bevatten

                Dim ldfile As System.IO.DirectoryInfo
                Dim lsdir As String

                lsdir = System.IO.Path.GetDirectoryName(lsProjectdir)
                ldfile = New System.IO.DirectoryInfo(lsdir)

                Dim lsMsg As String = ""
                lsMsg = "Er is een backup bestand beschikbaar van dit project die is aangemaakt omdat het project bij het voirge keer afsluiten niet goed is opgeslagen!"
                lsMsg = lsMsg & vbCrLf & vbCrLf & "Kenmerken van het BACKUP bestand:" & vbCrLf
                Dim tijd As String

                tijd = "n.b."
                ' If the lookup fails, the time stays "n.b." and the message is still shown.
                On Error Resume Next
                Dim prjfilestest() As System.IO.FileInfo
                prjfilestest = di.GetFiles(lsProjectborstel & "_" & lsSaveLast & "." & lsSaveExtensie, System.IO.SearchOption.AllDirectories)
                If prjfilestest.Length > 0 Then
                    tijd = prjfilestest(0).LastWriteTime.ToString
                End If
                On Error GoTo 0
                lsMsg = lsMsg & "Datum laatst opgeslagen: " & tijd & vbCrLf

                lsMsg = lsMsg & vbCrLf & vbCrLf & "Kenmerken van het actuele bestand:" & vbCrLf

                tijd = "n.b."
                On Error Resume Next
                Dim lsFiles() As System.IO.FileInfo
                ' With no match, lsFiles(0) raises an error, Resume Next skips the assignment, and
                ' the time stays "n.b.".
                lsFiles = di.GetFiles(lsProjectFileName, System.IO.SearchOption.AllDirectories)
                tijd = lsFiles(0).LastWriteTime.ToString
                On Error GoTo 0
                lsMsg = lsMsg & "Datum laatst opgeslagen: " & tijd & vbCrLf

                lsMsg = lsMsg & vbCrLf & "Wilt u het BACKUP bestand gebruiken als gegevensbestand voor dit project?"

                Dim liMsg As MsgBoxResult
                ' The styles add up to 1 + 2 = 3, which is the Yes/No/Cancel button set, and
                ' DefaultButton3 makes Cancel the default; that is why the result is tested for
                ' Cancel and Yes.
                liMsg = MsgBox(lsMsg, MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton3, lsSoftwarenaam)

                ' Cancel leaves all files untouched. No falls through, keeping the current file
                ' but still renaming the save files below.
                If liMsg = MsgBoxResult.Cancel Then
                    RestoreSaveBestanden = "EXIT"
                    Exit Function

                ElseIf liMsg = MsgBoxResult.Yes Then

                    On Error Resume Next
                    ' The current file is first copied aside: "proj.abc" becomes "proj.ab_back_"
                    ' plus a yyyyMMddHHmmss timestamp. Errors here are ignored.
                    lsBackupFilename = lsProjectdir & lsProjectFileName.Substring(0, lsProjectFileName.Length - 1) & "_back_" & Format(Now, "yyyyMMddHHmmss")
                    System.IO.File.Copy(lsProjectdir + lsProjectFileName, lsBackupFilename, True)
                    On Error GoTo 0

                    liErr = 0
                    lsErrDescr = ""
                    ' The handler at err_VerwijderProjectbestand sets liErr and lsErrDescr and
                    ' resumes, so failures are detected by testing liErr afterwards.
                    On Error GoTo err_VerwijderProjectbestand
                    ' Resetting attributes first lets a read-only project file be deleted.
                    System.IO.File.SetAttributes(lsProjectdir + lsProjectFileName, System.IO.FileAttributes.Normal)
                    System.IO.File.Delete(lsProjectdir + lsProjectFileName)
                    On Error GoTo 0

                    If liErr = 1 Then
                        MsgBox("Het projectbestand is niet te vervangen door het backupbestand! Reden: " & lsErrDescr & "." & vbCrLf & vbCrLf & "Project kan momenteel niet geopend worden. Raadpleeg uw systeembeheer, herstel de fout en probeer opnieuw", MsgBoxStyle.Information, lsSoftwarenaam)
                        RestoreSaveBestanden = "EXIT"
                        Exit Function
                    End If

                    liErr = 0
                    lsErrDescr = ""
                    On Error GoTo err_VerwijderProjectbestand
                    ' Copies the chosen save file over the now deleted project file name.
                    System.IO.File.Copy(lsProjectdir & lsFile, lsProjectdir + lsProjectFileName, True)
                    On Error GoTo 0

                    If liErr = 1 Then
                        MsgBox("Het projectbestand is niet te vervangen door het backupbestand! Reden: " & lsErrDescr & "." & vbCrLf & vbCrLf & "Project kan momenteel niet geopend worden. Raadpleeg uw systeembeheer, herstel de fout en probeer opnieuw", MsgBoxStyle.Information, lsSoftwarenaam)
                        RestoreSaveBestanden = "EXIT"
                        Exit Function
                    End If
                End If
            End If


            ' Runs after Yes and after No alike, so no save file stays under its save extension
            ' once this method returns "".
            For i = 1 To prjfiles.Length

                'process losse bestanden
                On Error Resume Next
                Dim strName As String
                Dim strDir As String
                strName = prjfiles(i - 1).Name
                ' Swaps the last character for "back": "proj_0003.abcdef" becomes
                ' "proj_0003.abcdeback".
                strName = strName.Substring(0, strName.Length - 1) & "back"
                strDir = ProperPath(prjfiles(i - 1).Directory.FullName)
                ' An older file with the same "back" name is removed first so the copy can take
                ' its place.
                If System.IO.File.Exists(strDir & strName) = True Then 'overschrijf vorige oude .back
                    System.IO.File.Delete(strDir & strName)
                End If

                System.IO.File.Copy(prjfiles(i - 1).FullName, strDir & strName, True)
                System.IO.File.Delete(prjfiles(i - 1).FullName)
                On Error GoTo 0
            Next
        End If

        RestoreSaveBestanden = ""

        Exit Function

' Shared error target for both replace steps. Resume Next returns to the line after the one that
' failed.
err_VerwijderProjectbestand:
        liErr = 1
        lsErrDescr = Err.Description
        Resume Next

    End Function

    ''' <summary>
    ''' Writes a text value into a DataRow column, cut to Length characters (50 by default) and
    ''' trimmed; a negative Length skips cutting. All errors, such as an unknown column, are
    ''' ignored.
    ''' </summary>
    Public Sub AddField(ByRef lsDataRow As System.Data.DataRow, lsField As String, lsValue As String, Optional Length As Integer = 50)

        On Error Resume Next
        If Length > -1 Then
            lsValue = Trim(Left(lsValue, Length))
        End If
        ' Clearing the column first means it holds "" rather than its old value if the real
        ' assignment fails.
        lsDataRow(lsField) = ""
        lsDataRow(lsField) = lsValue
        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' Stores lsValue as an Integer; text CInt cannot convert, such as "abc", leaves li at 0, so 0
    ''' is stored.
    ''' </summary>
    Public Sub AddFieldInt(ByRef lsDataRow As System.Data.DataRow, lsField As String, lsValue As String)

        On Error Resume Next
        Dim li As Integer
        li = 0
        li = CInt(lsValue)
        lsDataRow(lsField) = ""
        lsDataRow(lsField) = li

        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' Stores a date in the column and ignores any assignment error.
    ''' </summary>
    Public Sub AddFieldDate(ByRef lsDataRow As System.Data.DataRow, lsField As String, lsValue As Date)

        On Error Resume Next
        lsDataRow(lsField) = ""
        lsDataRow(lsField) = lsValue
        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' liField is a String that is converted by the subtraction: GetField("A|B|C", "2") gives "B",
    ''' and an index out of range gives "".
    ''' </summary>
    Public Function GetField(lsTemp As String, liField As String) As String

        'GetField receives two values:
        '- the string ("Naam|Uitgeverij|Prijs")
        '- the field number (starting at 1)

        Dim lsP() As String
        lsP = Split(lsTemp, "|")

        Try
            GetField = Trim(lsP(liField - 1))
            'returns substring liField-1 from lsP()
        Catch ex As Exception
            GetField = ""
        End Try

    End Function
    ''' <summary>
    ''' Shows lsMsg unless lbShowMessage is False, and logs it only when lbLog is True.
    ''' LogPermission is passed through unchanged.
    ''' </summary>
    Public Sub MeldError(lsHeader As String, lsMsg As String, lbLog As Boolean, LogPermission As String, Optional liLogType As Integer = -1, Optional liLogSeverity As Integer = -1, Optional lbShowMessage As Boolean = True)

        If lbShowMessage = True Then
            MsgBox(lsMsg, MsgBoxStyle.Information, lsSoftwarenaam)
        End If

        If lbLog Then
            ' Product, version, serial, company and company ID come from class-level fields, not
            ' from the caller.
            LogToDBdirect(lsSoftwarenaam, lsProductVersion, lsSerialNumber, lsCompany, lsRALVORIABedrijfID, lsHeader, lsMsg, liLogType, liLogSeverity, LogPermission)
        End If



    End Sub
    ''' <summary>
    ''' Trims the path, collapses doubled backslashes after the first character and appends a
    ''' backslash when the path does not end in one. An empty or blank path comes back as "".
    ''' </summary>
    Public Function ProperPath(sPath As String) As String

        '--------------------------------------------------
        'In:    sPath = directory
        'Out:   sPath, trimmed
        '       with checked "\" at the end
        '--------------------------------------------------

        'local variables
        Dim lsP As String

        'Put the parameter into a local string variable
        lsP = Trim(sPath)

        'Check if the variable isn't empty.
        'In that case, do not change anything.
        'Otherwise, change only if necessary.
        If lsP <> "" Then
            ' Replace with start 2 returns the text from position 2 onward, so the first character
            ' is kept to protect a UNC prefix: "\\srv\\share" becomes "\" & "\srv\share", which is
            ' "\\srv\share".
            lsP = Left(lsP, 1) & Replace(lsP, "\\", "\", 2, , CompareMethod.Text)
            'On there must be one (and only one) "\" at the end
            If Right$(lsP, 1) <> "\" Then lsP = lsP & "\"
        End If

        'return the value
        ProperPath = lsP
    End Function
    ''' <summary>
    ''' Returns the VersieXSD attribute of the first AanbodAnalyses, LabOpdracht or LabResultaat
    ''' start tag, or "" when there is no access, the file cannot be read, or the attribute is
    ''' missing.
    ''' </summary>
    Public Function GetVersieALXMLFile(lsXMLBestand As String) As String

        'Haalt versie op uit Xml File (AanbodAnalyses, LabOpdracht, LabResultaat)

        If lbToegangAkkoord = False Then
            GetVersieALXMLFile = ""
            Exit Function
        End If

        'local variables
        Dim lsVersieXSD As String

        'local variables for I/O
        Dim lsBuff(0) As String
        Dim lsBuffer As String

        'local loop counters
        Dim i As Integer


        'open file for input
        '-------------------
        Dim liError As Integer
        liError = 0

        Try
            Dim fs As System.IO.FileStream = New System.IO.FileStream(lsXMLBestand, System.IO.FileMode.Open)
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fs, System.Text.Encoding.Default)

            ' Lines are split on CRLF only, so a file with bare LF endings is scanned as one long
            ' line.
            lsBuff = Split(sr.ReadToEnd(), vbCrLf)

            sr.Close()
            fs.Close()
        Catch ex As Exception
            liError = 1
        End Try

        If liError = 1 Or lsBuff.Length < 1 Then
            GetVersieALXMLFile = ""
            Exit Function
        End If


        lsVersieXSD = ""
        'reading
        '-------
        ' lopen door alle regels in de array heen
        For i = 0 To lsBuff.Length - 1

            'lees de regels uit de buffer met indexplaats
            lsBuffer = lsBuff(i)

            ' The check ignores case, and the first line containing any of the three tag openings
            ' decides the result either way.
            If lsBuffer.ToLower.IndexOf("<AanbodAnalyses".ToLower) > -1 Or lsBuffer.ToLower.IndexOf("<LabOpdracht".ToLower) > -1 Or lsBuffer.ToLower.IndexOf("<LabResultaat".ToLower) > -1 Then
                If lsBuffer.ToLower.IndexOf("VersieXSD=""".ToLower) > -1 Then
                    ' Takes the text after VersieXSD=" up to the next quote, then trims it:
                    ' VersieXSD=" 2.1 " gives "2.1".
                    lsVersieXSD = lsBuffer.Substring(lsBuffer.ToLower.IndexOf("VersieXSD=""".ToLower) + "VersieXSD=""".Length)
                    If lsVersieXSD.IndexOf("""") > -1 Then
                        lsVersieXSD = lsVersieXSD.Substring(0, lsVersieXSD.IndexOf(""""))
                    End If
                    lsVersieXSD = Trim(lsVersieXSD)

                    Exit For
                Else
                    ' A matching tag line without the attribute ends the search with "".
                    Exit For
                End If
            End If

        Next i

        GetVersieALXMLFile = lsVersieXSD

        Exit Function

    End Function
    ''' <summary>
    ''' Looks up text number TEKSTID in TEKSTEN and turns each "[CRLF]" marker into a line break.
    ''' When lsVertaalNummers is "1", the number itself is returned instead.
    ''' </summary>
    Public Function TEKST(TEKSTID As Integer, TEKSTEN() As String, Optional lsVertaalNummers As String = "0") As String

        If lsVertaalNummers = "1" Then
            TEKST = TEKSTID.ToString
            Exit Function
        End If

        Dim lsTEKST As String
        Dim i As Integer

        lsTEKST = ""

        Try
            ' An index outside the array leaves the result "".
            lsTEKST = TEKSTEN(TEKSTID)
        Catch ex As Exception
        End Try

        Do
            i = InStr(lsTEKST, "[CRLF]")
            If i > 0 Then
                ' Each pass replaces the first marker, the six characters of "[CRLF]": "a[CRLF]b"
                ' becomes "a", a newline, "b".
                lsTEKST = Left(lsTEKST, i - 1) & Environment.NewLine & Mid(lsTEKST, i + 6)
            Else
                Exit Do
            End If
        Loop

        TEKST = lsTEKST

        Exit Function


    End Function
    ''' <summary>
    ''' Returns True only when access is approved and the address matches strPattern.
    ''' </summary>
    Public Function ValidateEmail(ByVal email As String) As Boolean

        If lbToegangAkkoord = False Then
            ValidateEmail = False
            Exit Function
        End If
        ' Used for Validationg the E-mail to Enable the Send Button
        Dim strPattern1 As String = "^[a-zA-Z0-9!#$%&'*+-/=?^_`~]+@[a-zA-Z0-9.-]+\.[a-zA-Z]{2,}$"
        Dim strPattern As String = "^(([^<>()[\]\\.,;:\s@\""]+(\.[^<>()[\]\\.,;:\s@\""]+)*)|(\"".+\""))@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\])|(([a-zA-Z\-0-9]+\.)+[a-zA-Z]{2,}))$"

        Dim matchVar As Match
        matchVar = Regex.Match(email, strPattern)

        If (matchVar.Success) Then
            Return True
        End If

        Return False

    End Function
    ''' <summary>
    ''' Tests whether a directory can be written to by creating and then deleting TEMP.TXT in it;
    ''' returns False when the create fails.
    ''' </summary>
    Public Function CheckDir(lsDirectory As String) As Boolean


        'local variables for I/O
        Dim intFileLogToev As Integer

        'local error variables
        Dim liError As Integer

        'open file for output
        '--------------------
        liError = 0
        On Error GoTo Err_Open
        intFileLogToev = FreeFile()
        ' An existing TEMP.TXT there is overwritten by Output mode and then deleted.
        FileOpen(intFileLogToev, ProperPath(lsDirectory) & "TEMP.TXT", OpenMode.Output)
        On Error GoTo 0

        If liError = 0 Then
            FileClose(intFileLogToev)
            On Error Resume Next
            ' A failed delete is ignored and still counts as writable.
            Call System.IO.File.Delete(ProperPath(lsDirectory) & "TEMP.TXT")
            On Error GoTo 0
            CheckDir = True
            Exit Function
        Else
            CheckDir = False
            Exit Function
        End If

' Marks the open as failed and resumes at the line after FileOpen.
Err_Open:
        liError = 1
        Resume Next


    End Function
    ''' <summary>
    ''' Fills a fixed 4096-character buffer for actmanproc and turns its reply into a result string:
    ''' "USERCODE=" plus six characters, "OK", a Dutch error text, or a code such as "NOACTIVATION"
    ''' or "CANNOTCHANGE".
    ''' </summary>
    Public Function EditLicense(lsAuthorizationName As String, lsActieOmUitTeVoeren As String, lsActivationCode As String, lsDirProgram As String, lsVistaSafeLicensePath As String) As String

        Dim lsFoutBoodschap As String
        Dim lsBuffer As String
        Dim lnError As Long
        Dim lsVistaDir As String
        Dim lsTemp As String
        Dim lsUserCode As String
        Dim lsErr As String


        If lbToegangAkkoord = False Then
            EditLicense = "NOACTIVATION"
            Exit Function
        End If

        lsFoutBoodschap = ""
        ' Unwritten positions stay null characters; the fields below sit at fixed 1-based
        ' positions.
        lsBuffer = StrDup(4096, vbNullChar)


        If lsActieOmUitTeVoeren = "USERCODEOPVRAGEN" Then
            ' The first position carries the action: Chr(3) to ask for the user code, Chr(4) to
            ' apply an activation code.
            Mid$(lsBuffer, 1, 1) = Chr(3)
        ElseIf lsActieOmUitTeVoeren = "ACTIVATIONCODEDOORVOEREN" Then
            Mid$(lsBuffer, 1, 1) = Chr(4)
        End If

        lsTemp = lsAuthorizationName
        If lsTemp <> "" Then
            ' The name is length-prefixed: "ABC" puts Chr(3) at position 17 and "ABC" at positions
            ' 18 to 20.
            Mid$(lsBuffer, 17, Len(lsTemp) + 1) = Chr(Len(lsTemp)) & lsTemp
        End If

        Mid$(lsBuffer, 65, 1) = vbNullChar

        ' Only the first two characters of the program folder are checked, such as "\\" for a UNC
        ' path; position 69 gets a null for a network path and Chr(1) otherwise.
        If IsPathNetPath(Left$(lsDirProgram, 2)) Then
            Mid$(lsBuffer, 69, 1) = vbNullChar
        Else
            Mid$(lsBuffer, 69, 1) = Chr(1)

            lnError = 0

            lsVistaDir = lsVistaSafeLicensePath
            ' lnError is 0 at this point, so the Case 0 branch runs.
            Select Case lnError
                Case -2147024809 'Dir Invalid
                    lsFoutBoodschap = "VISTAINVALID"
                    EditLicense = lsFoutBoodschap
                    Exit Function
                Case 0 'OK
                    Try
                        ' Switches the current drive and folder to the licence path; failures are
                        ' ignored.
                        ChDrive(Left(lsVistaDir, 2))
                        ChDir(lsVistaDir)
                    Catch ex As Exception
                    End Try
                Case 1 'Not Exists
                    lsFoutBoodschap = "VISTADOESNOTEXISTS"
                    EditLicense = lsFoutBoodschap
                    Exit Function
            End Select
        End If

        If lsActieOmUitTeVoeren = "ACTIVATIONCODEDOORVOEREN" Then
            lsTemp = lsActivationCode
            ' The activation code is placed from position 129 onward.
            Mid$(lsBuffer, 129, Len(lsTemp)) = lsTemp
        End If

        'er is een activatiecode ter doorvoering gegeven of hoeft/wordt niets uitgevoerd

        'mouse aanpassen
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' DoEvents lets the wait cursor show before the blocking call.
        System.Windows.Forms.Application.DoEvents()

        Try
            ' The checks below read the reply from lsBuffer after this call.
            Call actmanproc(lsBuffer)
        Catch ex As Exception
            ' This return leaves the wait cursor set.
            lsFoutBoodschap = "CANNOTCHANGE"
            EditLicense = lsFoutBoodschap
            Exit Function
        End Try


        'mouse aanpassen
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        'check resultaat

        lsTemp = Mid(lsBuffer, 2, 1)



        ' Position 2 holds the status, where Chr(255) means success; otherwise position 3 holds
        ' the error number.
        If lsTemp = Chr(255) Then
            lsErr = ""
        Else
            ' Str adds a leading space for positive numbers, so code 5 gives " 5" in the message.
            lsErr = Str(Asc(Mid(lsBuffer, 3, 1)))
            lsFoutBoodschap = ""
            'error vanuit SCPBW32.DLL
            If lsTemp = Chr(1) Then
                lsFoutBoodschap = "Foutcode " + lsErr + " in SCPBW32.DLL"

                'error vanuit RSLIBW32.DLL
            ElseIf lsTemp = Chr(2) Then
                lsFoutBoodschap = "Foutcode " + lsErr + " in RSLIBW32.DLL"

                'error vanuit StopCopy Net Server
            ElseIf lsTemp = Chr(3) Then
                lsFoutBoodschap = "Foutcode " + lsErr + " in StopCopy Net Server"

                'authorisatie nog niet actief
            ElseIf lsTemp = Chr(4) Then
                lsFoutBoodschap = "Authorisatie nog niet actief op station"

            End If

            ' A status outside 1 to 4 returns "".
            EditLicense = lsFoutBoodschap
            Exit Function
        End If


        If lsActieOmUitTeVoeren = "USERCODEOPVRAGEN" Then
            If lsTemp = Chr(255) Then
                ' The user code is read as six characters from position 81.
                lsUserCode = Mid(lsBuffer, 81, 6)
                EditLicense = "USERCODE=" + lsUserCode
            Else
                EditLicense = "NOUSERCODE"
            End If
        Else
            EditLicense = "OK"
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Returns True when PathIsNetworkPath reports 1 for the given path.
    ''' </summary>
    Private Function IsPathNetPath(ByVal spath As String) As Boolean
        ' function kijkt of path een netwerkpad is
        If PathIsNetworkPath(spath) = 1 Then
            IsPathNetPath = True
        Else
            IsPathNetPath = False
        End If
    End Function


    ''' <summary>
    ''' Sends one log entry to the log web server as a query-string URL, unless permission is
    ''' "NOTOK" or the company ID is a test-platform ID. All errors are swallowed.
    ''' </summary>
    Public Sub LogToWebsiteDatabase(lsProduct As String, lsVersion As String, lsSerialNumber As String, lsCompany As String, lsRALVORIABedrijfID As String, lsTitel As String, lsRemarks As String, liLogType As Integer, liLogSeverity As Integer, LogPermission As String)
        If LogPermission = "NOTOK" Then
            Exit Sub
        End If

        'log to webserver 
        Dim strBedrGCSID As String
        ' A Nothing company ID makes ToUpper fail, so the default stays and the entry is skipped.
        strBedrGCSID = "TEST_PLATFORM"
        Try
            strBedrGCSID = lsRALVORIABedrijfID.ToUpper()
        Catch ex As Exception
        End Try
        If strBedrGCSID = "TEST_PLATFORM" Or strBedrGCSID = "RALVORIA_TEST_PLATFORM" Then
            Exit Sub
        End If

        Try

            Dim webserverurl As String
            webserverurl = "http://www.logserver.example/log/logger.php?"

            webserverurl = webserverurl & "LOG_Product=" & lsProduct & "&"
            webserverurl = webserverurl & "LOG_Version=" & lsVersion & "&"

            Dim lsOsVersion As String = ""
            Try
                lsOsVersion = System.Environment.OSVersion.ToString.Trim()
            Catch ex As Exception
            End Try
            If lsOsVersion <> "" Then
                webserverurl = webserverurl & "LOG_OSVersion=" & lsOsVersion & "&"
            End If

            webserverurl = webserverurl & "LOG_Serial=" & lsSerialNumber & "&"

            webserverurl = webserverurl & "LOG_Type=" & liLogType.ToString() & "&"
            webserverurl = webserverurl & "LOG_Severity=" & liLogSeverity.ToString() & "&"
            ' Only company, company ID and remarks lose &, / and \; the other values are put in
            ' the URL as they are.
            webserverurl = webserverurl & "LOG_Company=" & LogWebsiteDatabaseRemoveKarakters(lsCompany) & "&"
            webserverurl = webserverurl & "LOG_BEDRID=" & LogWebsiteDatabaseRemoveKarakters(lsRALVORIABedrijfID) & "&"

            Dim lsComputer As String = ""
            Try
                lsComputer = System.Environment.MachineName.ToString.Trim()
            Catch ex As Exception
            End Try
            webserverurl = webserverurl & "LOG_Computer=" & lsComputer & "&"

            Dim lsUsername As String = ""
            Try
                lsUsername = System.Environment.UserName.ToString.Trim()
            Catch ex As Exception
            End Try
            webserverurl = webserverurl & "LOG_User=" & lsUsername & "&"

            webserverurl = webserverurl & "LOG_Title=" & lsTitel & "&"
            ' Doubled CRLFs in the remarks are collapsed to one before stripping.
            webserverurl = webserverurl & "LOG_Remarks=" & LogWebsiteDatabaseRemoveKarakters(lsRemarks.Replace(Chr(13) & Chr(10) & Chr(13) & Chr(10), Chr(13) & Chr(10)))

            'run a control for html navigation
            Dim webserver As New System.Windows.Forms.WebBrowser()

            Try
                ' After navigating, the loop sleeps ten times 50 ms, about 500 ms, before the
                ' browser control is disposed.
                webserver.Navigate(webserverurl)

                Dim x As Integer = 1
                Do
                    System.Threading.Thread.Sleep(50)
                    x = x + 1
                Loop Until x > 10
            Catch ex As Exception
            End Try

            Try
                webserver.Dispose()
                webserver = Nothing
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Inserts one row into the Log table with only the non-empty values, unless direct logging is
    ''' suspended, permission is "NOTOK" or the company ID is TEST_PLATFORM.
    ''' </summary>
    Public Sub LogToDBdirect(lsProduct As String, lsVersion As String, lsSerialNumber As String, lsCompany As String, lsRALVORIABedrijfID As String, lsTitel As String, lsRemarks As String, liLogType As Integer, liLogSeverity As Integer, LogPermission As String)
        ' Once a failure has set gbDONotLogDirect, every later call only writes the remarks to
        ' ToDump.
        If gbDONotLogDirect = True Then
            ToDump("message not logged to db: " & lsRemarks)
            Exit Sub
        End If
        If LogPermission = "NOTOK" Then
            Exit Sub
        End If

        'log to DB
        'bedrid mag nooit TEST_PLATFORM zijn
        If lsRALVORIABedrijfID.ToUpper() = "TEST_PLATFORM" Then
            Exit Sub
        End If

        Dim lsServer As String = ""
        Dim myConnection As MySqlConnection = Nothing
        Try
            lsServer = "server=logserver.example;Port=3306;database=log_db;userid=log_user;password=<password>;SslMode=Required;Connect Timeout=3"

            Dim myData As String = ""
            myConnection = New MySqlConnection(lsServer)


            ' A failed open jumps to the Catch, which suspends further direct logging.
            myConnection.Open() 'dit moet op niet goed open kunnen gaan

            'fields
            Dim lsTemp1 As String = ""
            Dim lsTemp2 As String = ""
            Dim lsParameters As New List(Of MySqlParameter)

            ' Each non-empty value adds a column name to lsTemp1 and a parameter name to lsTemp2
            ' in the same order: product and title alone give "(LOG_Product, LOG_Title, " and
            ' "(@LOG_Product, @LOG_Title, ".
            If String.IsNullOrEmpty(lsProduct) = False Then
                lsTemp1 = lsTemp1 & "LOG_Product, "
                lsTemp2 = lsTemp2 & "@LOG_Product, "
                lsParameters.Add(New MySqlParameter("@LOG_Product", lsProduct))
            End If
            If String.IsNullOrEmpty(lsVersion) = False Then
                lsTemp1 = lsTemp1 & "LOG_Version, "
                lsTemp2 = lsTemp2 & "@LOG_Version, "
                lsParameters.Add(New MySqlParameter("@LOG_Version", lsVersion))
            End If
            If String.IsNullOrEmpty(lsSerialNumber) = False Then
                lsTemp1 = lsTemp1 & "LOG_Serial, "
                lsTemp2 = lsTemp2 & "@LOG_Serial, "
                lsParameters.Add(New MySqlParameter("@LOG_Serial", lsSerialNumber))
            End If

            If String.IsNullOrEmpty(lsCompany) = False Then
                lsTemp1 = lsTemp1 & "LOG_Company, "
                lsTemp2 = lsTemp2 & "@LOG_Company, "
                lsParameters.Add(New MySqlParameter("@LOG_Company", lsCompany))
            End If
            If String.IsNullOrEmpty(lsRALVORIABedrijfID) = False Then
                lsTemp1 = lsTemp1 & "LOG_BEDRID, "
                lsTemp2 = lsTemp2 & "@LOG_BEDRID, "
                lsParameters.Add(New MySqlParameter("@LOG_BEDRID", lsRALVORIABedrijfID))
            End If
            If String.IsNullOrEmpty(lsTitel) = False Then
                lsTemp1 = lsTemp1 & "LOG_Title, "
                lsTemp2 = lsTemp2 & "@LOG_Title, "
                lsParameters.Add(New MySqlParameter("@LOG_Title", lsTitel))
            End If
            If String.IsNullOrEmpty(lsRemarks) = False Then
                lsTemp1 = lsTemp1 & "LOG_Remarks, "
                lsTemp2 = lsTemp2 & "@LOG_Remarks, "
                lsParameters.Add(New MySqlParameter("@LOG_Remarks", lsRemarks))
            End If

            ' Type and severity are written as integer literals in the statement, not as
            ' parameters.
            If String.IsNullOrEmpty(liLogType) = False Then
                lsTemp1 = lsTemp1 & "LOG_Type, "
                lsTemp2 = lsTemp2 & liLogType.ToString() & ", "
            End If
            If String.IsNullOrEmpty(liLogSeverity) = False Then
                lsTemp1 = lsTemp1 & "LOG_Severity, "
                lsTemp2 = lsTemp2 & liLogSeverity.ToString() & ", "
            End If

            Dim lsTemp As String = ""
            Try
                lsTemp = System.Environment.OSVersion.ToString.Trim()
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(lsTemp) = False Then
                lsTemp1 = lsTemp1 & "LOG_OSVersion, "
                lsTemp2 = lsTemp2 & "@LOG_OSVersion, "
                lsParameters.Add(New MySqlParameter("@LOG_OSVersion", lsTemp))
            End If

            lsTemp = ""
            Try
                lsTemp = System.Environment.MachineName.ToString.Trim()
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(lsTemp) = False Then
                lsTemp1 = lsTemp1 & "LOG_Computer, "
                lsTemp2 = lsTemp2 & "@LOG_Computer, "
                lsParameters.Add(New MySqlParameter("@LOG_Computer", lsTemp))
            End If

            lsTemp = ""
            Try
                lsTemp = System.Environment.UserName.ToString.Trim()
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(lsTemp) = False Then
                lsTemp1 = lsTemp1 & "LOG_User, "
                lsTemp2 = lsTemp2 & "@LOG_User, "
                lsParameters.Add(New MySqlParameter("@LOG_User", lsTemp))
            End If

            ' Substring drops the trailing ", " from both lists before they go into the INSERT.
            Dim lsInsert As String = "Insert into Log (" & lsTemp1.Substring(0, lsTemp1.Length - 2) & ") VALUES (" & lsTemp2.Substring(0, lsTemp2.Length - 2) & ");"
            Dim lsInsertCommand As MySqlCommand = New MySqlCommand(lsInsert, myConnection)
            lsInsertCommand.Parameters.AddRange(lsParameters.ToArray())
            lsInsertCommand.ExecuteNonQuery()
            lsInsertCommand = Nothing

        Catch ex As Exception
            ToDump("Logging to DB is currently inoperative, Logging has been suspended until next startup of service: " & ex.Message.ToString)
            ToDump("message not logged to db: " & lsRemarks)
            ' Suspends direct logging for the rest of the run; the remarks still reach ToDump.
            gbDONotLogDirect = True
        Finally
            If myConnection IsNot Nothing Then
                ' The connection is disposed on success and on failure alike.
                myConnection.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Removes &amp;, / and \ so a value cannot break the URL's query string; Nothing makes Replace
    ''' fail, and Nothing is returned unchanged.
    ''' </summary>
    Public Function LogWebsiteDatabaseRemoveKarakters(lsIn As String) As String
        Dim lsOut As String
        lsOut = lsIn

        Try
            lsOut = lsOut.Replace("&", "")
            lsOut = lsOut.Replace("/", "")
            lsOut = lsOut.Replace("\", "")
        Catch ex As Exception
        End Try

        LogWebsiteDatabaseRemoveKarakters = lsOut
    End Function
    ''' <summary>
    ''' Appends a timestamped line to Log_LaboVerzonden.txt in lsDirConfigCentraal, which must end
    ''' in a backslash. Write errors are ignored.
    ''' </summary>
    Public Sub ToDumpLaboVerzonden(lsTekst As String)

        On Error Resume Next

        Dim fileHandle As Integer

        fileHandle = FreeFile()

        Call FileOpen(fileHandle, lsDirConfigCentraal & "Log_LaboVerzonden.txt", OpenMode.Append)
        Call PrintLine(fileHandle, Now.ToString & ": " & lsTekst)
        FileClose(fileHandle)

        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' Same as ToDumpLaboVerzonden, but appends to Log_FTP.txt.
    ''' </summary>
    Public Sub ToDumpFTP(lsTekst As String)

        On Error Resume Next

        Dim fileHandle As Integer

        fileHandle = FreeFile()

        Call FileOpen(fileHandle, lsDirConfigCentraal & "Log_FTP.txt", OpenMode.Append)
        Call PrintLine(fileHandle, Now.ToString & ": " & lsTekst)
        FileClose(fileHandle)

        On Error GoTo 0

    End Sub


End Class

' Runs the start-up licence check and a switchable diagnostic log. OpenDataDump turns logging on
' only when a previous dump file is present: it archives that file and prunes old archives. ToDump
' then appends timestamped lines to the file, and BBI uses it to trace its steps. BBI fills a
' fixed-size character buffer, passes it to VERPROT32CALL and then to VERNLW32CALL, and reads
' status bytes at fixed positions from the result. From those bytes it sets global flags, ends the
' program, warns the user, or opens the LicentieInfo dialog. BBI saves the current directory and
' restores it, because it may change into the shared licence folder.
Imports RALVORIA.Applications
Imports RALVORIA.General
Imports System.Runtime.InteropServices
Imports System.Text

Partial Module Opstarten

    Private Const HIGH_PRIORITY_CLASS As Integer = &H80

    Public Sub OpenDataDump()
        ' Logging stays off unless a dump file from an earlier run is found, so that file's
        ' presence works as the switch.
        gbMakeDataDump = False

        ' Logbestand openen

        If System.IO.File.Exists(gsDirConfig & "Datadump_AsbestRapportage2014.txt") Then
            Dim loFileInfo As System.IO.FileInfo
            loFileInfo = My.Computer.FileSystem.GetFileInfo(gsDirConfig & "Datadump_AsbestRapportage2014.txt")
            ' The archive name uses the file's last-write time in yyyyMMdd_HHmmss form, so each
            ' rename gets a distinct, sortable name.
            System.IO.File.Move(gsDirConfig & "Datadump_AsbestRapportage2014.txt", gsDirConfig & "Datadump_AsbestRapportage2014-" & loFileInfo.LastWriteTime.ToString("yyyyMMdd_HHmmss") & ".txt")
            Dim ldirInf As New System.IO.DirectoryInfo(gsDirConfig)
            Dim fiArr() As System.IO.FileInfo = ldirInf.GetFiles("Datadump_AsbestRapportage2014-*.txt", System.IO.SearchOption.TopDirectoryOnly)
            Dim loCheckDate As DateTime
            Dim liComparison As Integer
            loCheckDate = DateTime.Now.AddHours(-2)

            For Each loFileInfoX As System.IO.FileInfo In fiArr
                ' Compare returns a positive value when loCheckDate is later, so an archive
                ' created more than two hours ago is deleted.
                liComparison = DateTime.Compare(loCheckDate, loFileInfoX.CreationTime)
                Dim Temp As Short = 1

                If liComparison > 0 Then
                    loFileInfoX.Delete()
                End If
            Next
            gbMakeDataDump = True
        End If

        ' This name is set whether or not logging was enabled.
        gsNameLogFile = "Datadump_AsbestRapportage2014.txt"
    End Sub

    Public Sub ToDump(ByVal lsTekst As Object)
        Dim lnFileNum As Integer

        ' ToDump does nothing unless OpenDataDump found a dump file.
        If gbMakeDataDump = False Then Exit Sub

        ' Any I/O error is ignored, so a logging failure never interrupts the caller.
        On Error Resume Next

        lnFileNum = FreeFile()
        FileOpen(lnFileNum, gsDirConfig & "Datadump_AsbestRapportage2014.txt", OpenMode.Append)

        ' An empty value writes a blank line. Any other value is prefixed with the current time
        ' and ": ".
        If lsTekst = "" Then
            PrintLine(lnFileNum, lsTekst)
        Else
            PrintLine(lnFileNum, Now.ToString & ": " & lsTekst)
        End If

        FileClose(lnFileNum)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' lbLicentieCheckOK is set to False only when the check fails silently (lbShowMessage False).
    ''' The other failures end the program or open the licence dialog.
    ''' </summary>
    Public Sub BBI(ByVal lbShowMessage As Boolean, ByRef lbLicentieCheckOK As Boolean)
        Dim lsTekst, lsTekstNLW, lsSerienum, lsCurDir As String
        Dim lic1, licht, licf1, licf2 As Double
        Dim lnProduct As Integer
        Dim vret As Long
        Dim vpath As String
        Dim licsize As Integer
        Dim lbError As Integer

        lbLicentieCheckOK = True
        gsFlagLicentieAanpassen = "0"

        ' The starting directory is saved so it can be restored before the retry and before a
        ' normal return.
        lsCurDir = CurDir$()
        ' licsize drives at most two passes. Pass -1 runs from the shared SCLicense folder and
        ' pass 0 from the restored original directory. A pass whose byte 2 reads 255 leaves the
        ' loop early.
        licsize = -1
        Do
            ' The error marker is cleared at the start of each pass.
            lbError = 0
            If licsize = -1 Then
                Dim sb = New StringBuilder(300)
                ' SHGetFolderPath writes the common application-data folder into the
                ' StringBuilder, which has a capacity of 300. SCLicense is then appended to form
                ' the licence folder.
                vret = SHGetFolderPath(IntPtr.Zero, Environment.SpecialFolder.CommonApplicationData, IntPtr.Zero, 0, sb)
                vpath = sb.ToString
                vpath = ProperPath(vpath) & "SCLicense"
                gsVistaSafeLicensePath = vpath
                ToDump("sPath=" & vpath)
                If System.IO.Directory.Exists(vpath) Then
                    ' Left(vpath, 2) gives the drive part, such as "C:", so the drive is switched
                    ' before ChDir.
                    ChDrive(Left(vpath, 2))
                    ChDir(vpath)
                Else
                    ToDump("Kan path " & vpath & " niet vinden.")
                End If
            End If

            ToDump("CurDir()=" & CurDir())
            If lbError = 0 Then
                ' The buffer is 784 NUL characters. Each Mid assignment below overwrites
                ' characters at fixed 1-based positions and keeps the length at 784.
                lsTekst = StrDup(784, Chr(0))
                Mid(lsTekst, 1, 1) = Chr(1)                                'license bility
                Mid(lsTekst, 8, 1) = Chr(0)                                'Wat er gezocht moet worden 0= Alle schijfstations, 1=Huidige schijfstation.
                If licsize = 1 Then                             'Welk station er gezocht moet worden
                    Mid(lsTekst, 17, 1) = Chr(licsize)
                ElseIf licsize = -1 Then
                    ' The byte is derived from the drive letter of the current directory, clamped
                    ' at 0 by Math.Max.
                    Mid(lsTekst, 17, 1) = Chr(Math.Max(0, Asc(Left(CurDir().ToUpper, 1)) - IDLE_PRIORITY_CLASS))
                Else
                    Mid(lsTekst, 17, 1) = Chr(Math.Max(0, Asc(Left(CurDir().ToUpper, 1)) - IDLE_PRIORITY_CLASS))
                End If
                Mid(lsTekst, 19, 9) = "ASBESTRP" & Chr(0)           'Licentieset
                Mid(lsTekst, 33, 1) = Chr(1)                                'Applicatiecode (1=Welcoming Officer, 2=User)
                Mid(lsTekst, 34, 1) = Chr(0)                                'Eigen controle op vershil licentie nummers
                Mid(lsTekst, 39, 1) = Chr(2)                                'Flag om te testen op licentie

                Mid(lsTekst, 41, 1) = Chr(1)
                Mid(lsTekst, 48, 1) = Chr(0)                                'Flag voor controle op dubbele schijf.
                Mid(lsTekst, 102, 1) = Chr(0)                               'Zoeklocatie (0=Op huidige locatie, 1=In parent directory en 2=In Path environment; 3= In diverse windows folders
                Mid(lsTekst, 113, 1) = Chr(6)                               'Lengte van Filename
                Mid(lsTekst, 114, 6) = "ARABAS"                             'Filename

                ' A failing call jumps to licerr, which records lbError and resumes at the next
                ' statement.
                On Error GoTo licerr

                VERPROT32CALL(lsTekst)

                On Error GoTo 0

                ' gebruiker uitlezen
                If Asc(Mid(lsTekst, 145, 1)) > 0 And Asc(Mid(lsTekst, 145, 1)) <= 15 Then
                    Dim lnLengte As Integer
                    Dim lsUser As String
                    lnLengte = Asc(Mid(lsTekst, 145, 1))

                    lsUser = Mid(lsTekst, 146, lnLengte).ToUpper.Trim

                    ToDump("User field=" & lsUser)
                    gsCopyProtectionUser = lsUser

                    If Trim(lsUser) <> "" Then
                        ' The first character selects gbACWM. Characters 2 to 6 each go to their
                        ' own flag. For example, "10110" sets gbACWM True and the Detect, LAVS,
                        ' Blootstelling and Marker flags to "0", "1", "1" and "0". APEX keeps its
                        ' earlier value because the text has only five characters.
                        If (Mid(Trim(lsUser), 1, 1) = "1") Then
                            gbACWM = True
                        Else
                            gbACWM = False
                        End If

                        If lsUser.Length > 1 Then
                            gsDetectAanmeldingFlag = lsUser.Substring(1, 1)
                        End If
                        If lsUser.Length > 2 Then
                            gsLAVSExportFlag = lsUser.Substring(2, 1)
                        End If
                        If lsUser.Length > 3 Then
                            gsBlootstellingsregistratieFlag = lsUser.Substring(3, 1)
                        End If
                        If lsUser.Length > 4 Then
                            gsFlagMarker = lsUser.Substring(4, 1)
                        End If
                        If lsUser.Length > 5 Then
                            gsFlagAPEX = lsUser.Substring(5, 1)
                        End If

                    Else
                        gbACWM = False
                    End If
                End If


                ' A byte 2 of 255 ends the loop. Any other value on pass -1 restores the directory
                ' and retries. On pass 0 it fails: silently when lbShowMessage is False, otherwise
                ' with a message showing that value, followed by End.
                If Asc(Mid(lsTekst, 2, 1)) <> 255 Then
                    If licsize = 0 Then
                        If lbShowMessage = False Then
                            lbLicentieCheckOK = False
                            Exit Sub
                        Else
                            MessageBox.Show(TEKST(960) & Str(Asc(Mid(lsTekst, 2, 1))) & "). " & TEKST(961) & Environment.NewLine & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End
                        End If
                    Else
                        On Error Resume Next
                        ChDrive(UCase(Left(lsCurDir, 1)) & ":")
                        ChDir(lsCurDir)
                        On Error GoTo 0
                    End If
                Else
                    Exit Do
                End If
            Else
                If licsize = -1 Then
                    On Error Resume Next
                    ChDrive(UCase(Left(lsCurDir, 1)) & ":")
                    ChDir(lsCurDir)
                    On Error GoTo 0
                End If
            End If

            licsize = licsize + 1
        Loop While licsize <= 0
        ToDump("BBI Vervolg")

        gsSerienumLicentie = ""
        ' A zero at byte 3 shows a message and ends the program. Otherwise the trimmed ten
        ' characters from position 49 become the licence serial number.
        If Asc(Mid(lsTekst, 3, 1)) = 0 Then
            System.Windows.Forms.MessageBox.Show(TEKST(962) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        Else
            lsSerienum = Trim(Mid(lsTekst, 49, 10))
            gsSerienumLicentie = lsSerienum
        End If

        If Asc(Mid(lsTekst, 7, 1)) = 0 Then
            licht = -1
        Else
            ' licht is a 16-bit value with the low byte at 35 and the high byte at 36. For
            ' example, 3 and 0 give 3, and 0 and 1 give 256. A zero at byte 7 gives -1 instead.
            licf1 = Asc(Mid(lsTekst, 35, 1))
            licf2 = Asc(Mid(lsTekst, 36, 1))
            lic1 = 256 * licf2
            licht = licf1 + lic1

            If Asc(Mid(lsTekst, 37, 1)) = 1 Then
                System.Windows.Forms.MessageBox.Show(TEKST(963) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GoTo vervolglcs
            End If
        End If

        If Asc(Mid(lsTekst, 107, 1)) = 0 Then
        Else
            lnProduct = Asc(Mid(lsTekst, 108, 1))
            ' Product code 0 passes, 2 shows a message and ends, and any other value warns and
            ' goes to the licence dialog. The same rule is applied to bytes 40 and 38 below.
            Select Case lnProduct
                Case 0
                Case 2
                    System.Windows.Forms.MessageBox.Show(TEKST(964) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End
                Case Else
                    System.Windows.Forms.MessageBox.Show(TEKST(963) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo vervolglcs
            End Select
        End If

        If Asc(Mid(lsTekst, 40, 1)) = 0 Then
        Else
            lnProduct = Asc(Mid(lsTekst, 38, 1))
            Select Case lnProduct
                Case 0
                Case 2
                    System.Windows.Forms.MessageBox.Show(TEKST(964) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End
                Case Else
                    System.Windows.Forms.MessageBox.Show(TEKST(963) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo vervolglcs
            End Select
        End If
        ToDump("BBI Vervolg A")
        ' A second 128-character buffer for VERNLW32CALL, set up the same way with the same
        ' licence-set name at position 19.
        lsTekstNLW = StrDup(128, Chr(0))
        Mid(lsTekstNLW, 1, 1) = Chr(1)
        Mid(lsTekstNLW, 3, 1) = Chr(0)
        Mid(lsTekstNLW, 8, 1) = Chr(1)
        Mid(lsTekstNLW, 19, 9) = "ASBESTRP" & Chr(0)
        VERNLW32CALL(lsTekstNLW)
        If Asc(Mid(lsTekstNLW, 2, 1)) <> 255 Then
            ' A byte 2 other than 255 or 1 shows the value, calls VERPROT32CALL again with byte 39
            ' set to 1, and ends.
            If Asc(Mid(lsTekstNLW, 2, 1)) <> 1 Then
                System.Windows.Forms.MessageBox.Show(TEKST(965) & " " & Str(Asc(Mid(lsTekstNLW, 2, 1))) & Environment.NewLine & TEKST(191) & " " & gsVersie, gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Mid(lsTekst, 39, 1) = Chr(1)
                VERPROT32CALL(lsTekst)
                End
            End If
        End If

        ' This block is reached only when byte 2 is 255 or 1. With 255, a nonzero byte 7 leads to
        ' the same message, call and End.
        If Asc(Mid(lsTekstNLW, 2, 1)) <> 1 Then
            If Asc(Mid(lsTekstNLW, 7, 1)) = 0 Then
            Else
                System.Windows.Forms.MessageBox.Show(TEKST(966), gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Mid(lsTekst, 39, 1) = Chr(1)
                VERPROT32CALL(lsTekst)
                End
            End If
        End If

        ' Only values from 1 to 5 show a notice. Value 1 gets its own text, and from 2 to 5 the
        ' number shown is licht minus 1, so 4 shows 3. The value -1 and anything above 5 show
        ' nothing.
        Select Case licht
            Case 1 To 5
                If licht = 1 Then
                    System.Windows.Forms.MessageBox.Show(TEKST(967), gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    System.Windows.Forms.MessageBox.Show(TEKST(968) & " " & Str(licht - 1) & " " & TEKST(969), gsSoftwareNaam, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
        End Select
        ToDump("BBI Vervolg B")
        On Error Resume Next
        ChDrive(UCase(Left(lsCurDir, 1)) & ":")
        ChDir(lsCurDir)
        On Error GoTo 0
        ' This exit keeps the labels below from running on the normal path. They are reached only
        ' by GoTo or the error handler.
        Exit Sub

licerr:
        lbError = 1
        ToDump(Err.Description)
        ' Resume Next continues at the statement after the one that raised the error.
        Resume Next

vervolglcs:
        ' Marks that the licence needs adjusting, for code that reads this flag later.
        gsFlagLicentieAanpassen = "1"
        On Error Resume Next
        ' "NEWBATCH" hides the badge splash, and any other non-empty type hides the standard
        ' splash. An empty type closes the splash form. Errors are ignored so the dialog still
        ' opens.
        If gsTypeOfSplash <> "" Then
            If gsTypeOfSplash = "NEWBATCH" Then
                gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
            Else
                gsRALVORIAApplications.SplashScreenHide(gdDateStart)
            End If
        Else
            frmSplashCloudRapportage.Close()
        End If

        On Error GoTo 0
        'Algemeen
        Dim oLicentieInfo As New LicentieInfo
        ' The dialog is modal, so BBI returns only after the user closes it.
        oLicentieInfo.ShowDialog()
        oLicentieInfo.Dispose()
        oLicentieInfo = Nothing

        Exit Sub
    End Sub


    '################################################################

End Module

' Sets up the program's Word and project directories, its ini settings and its Word template, and
' rotates the data-dump text files. MaakConfiguratieAan asks for the Word directory and then the
' project directory through General.KiesDirectory, checks each by changing to it, and fills the
' WW* globals and gsDirProject. It then writes these values to the ini file and replaces miras.dot
' with miras.8 or miras.6, keeping miras.bak. File errors do not stop the routine: FILE_ERROR sets
' liError to 1 and resumes at the next statement, and later checks read that flag.
Imports System.IO

Public Module Global4
    Public Sub MaakConfiguratieAan()
        Dim lsTemp, lsError As String
        Dim liError As Short
        Dim lbMaakBak As Boolean
        Dim lsMessage, lsTitle, lsStartDir As String

        lsError = ""

        Do
            ' The start path is PROGPATH without its trailing backslash, so "C:\Prog\" becomes
            ' "C:\Prog".
            lsTemp = PROGPATH
            If Right(Trim(lsTemp), 1) = "\" Then
                lsTemp = Left(Trim(lsTemp), Len(lsTemp) - 1)
            End If

            lsTitle = "Directory Word voor Windows"
            lsMessage = "Selecteer locatie van Winword.exe"
            lsStartDir = "xxxxx"

            General.KiesDirectory(lsTitle, lsMessage, lsTemp, lsStartDir, lsError)

            ' The chosen path comes back in lsError, and an empty value means the user cancelled.
            ' Cancelling clears all four Word globals and ends the loop, so Word export stays
            ' switched off.
            If lsError = "" Then
                ' De keuze van de Word-directory is geannuleerd.
                Algemeen.SetgsMessage("U heeft het kiezen van de Word-directory geannuleerd. Export naar Word voor Windows is nu niet mogelijk.", MsgBoxStyle.Exclamation)
                WWDIR = ""
                WWUKVER = ""
                WWNLDIR = ""
                WWNLVER = ""
                Exit Do
            Else
                If Right(Trim(lsError), 1) = "\" Then
                    lsError = Left(Trim(lsError), Len(lsError) - 1)
                End If

                ' liError is reset before the risky calls. If ChDrive or ChDir fails, FILE_ERROR
                ' sets it to 1 and execution resumes here, so the check below sees the failure and
                ' the loop asks again.
                liError = 0
                On Error GoTo FILE_ERROR
                ChDrive(lsError)
                ChDir(lsError)
                On Error GoTo 0

                If liError <> 0 Then
                    ' De opgegeven map is niet juist of bestaat niet.
                    WWDIR = ""
                    WWUKVER = ""
                    WWNLDIR = ""
                    WWNLVER = ""
                    Algemeen.SetgsMessage("De opgegeven map '" & lsError & "' is niet juist of bestaat niet. Maak opnieuw uw keuze.", MsgBoxStyle.Exclamation)
                Else
                    WWDIR = ""
                    WWUKVER = ""
                    WWNLDIR = ""
                    WWNLVER = ""

                    Application.DoEvents()

                    ' The language and version choice is read from gsKeuzeTaal and gsKeuzeVersie.
                    ' Only when both are empty is it treated as a cancel.
                    If gsKeuzeTaal = "" And gsKeuzeVersie = "" Then
                        ' De keuze van de taal en versie is geannuleerd.
                        Algemeen.SetgsMessage("U heeft het kiezen van de taal en versie geannuleerd. Export naar Word voor Windows is nu niet mogelijk.", MsgBoxStyle.Exclamation)

                        WWDIR = ""
                        WWUKVER = ""
                        WWNLDIR = ""
                        WWNLVER = ""
                        Exit Do
                    Else
                        ' Only one language is kept. With "NL" and version "97", WWNLDIR becomes
                        ' "D:\Word\" and WWNLVER becomes "97", and the UK globals are cleared. Any
                        ' other language fills WWDIR and WWUKVER instead.
                        If gsKeuzeTaal = "NL" Then
                            WWNLDIR = lsError & "\"
                            If gsKeuzeVersie = "97" Then
                                WWNLVER = "97"
                            Else
                                WWNLVER = ""
                            End If
                            WWDIR = ""
                            WWUKVER = ""
                        Else
                            WWDIR = lsError & "\"
                            If gsKeuzeVersie = "97" Then
                                WWUKVER = "97"
                            Else
                                WWUKVER = ""
                            End If
                            WWNLDIR = ""
                            WWNLVER = ""
                        End If
                        Exit Do
                    End If
                End If
            End If
        Loop

        ' This loop has no way out on cancel, so it repeats until the user picks a directory that
        ' ChDir accepts.
        Do
            lsTemp = PROGPATH
            If Right(Trim(lsTemp), 1) = "\" Then
                lsTemp = Left(Trim(lsTemp), Len(lsTemp) - 1)
            End If

            lsTitle = "Directory projectbestanden"
            lsMessage = "Selecteer locatie voor projectbestanden"
            lsStartDir = "xxxxx"

            General.KiesDirectory(lsTitle, lsMessage, lsTemp, lsStartDir, lsError)

            If lsError = "" Then
                ' De keuze van de directory projectbestanden is niet gemaakt.
                Algemeen.SetgsMessage("U moet verplicht een map voor de projectbestanden selecteren!", MsgBoxStyle.Exclamation)
            Else
                If Right(Trim(lsError), 1) = "\" Then
                    lsError = Left(Trim(lsError), Len(lsError) - 1)
                End If

                liError = 0
                On Error GoTo FILE_ERROR
                ChDrive(lsError)
                ChDir(lsError)
                On Error GoTo 0

                If liError <> 0 Then
                    Algemeen.SetgsMessage("De opgegeven map '" & lsError & "' is niet juist of bestaat niet. Maak opnieuw uw keuze.", MsgBoxStyle.Exclamation)
                Else
                    ' Alles is correct ingevuld.
                    gsDirProject = lsError & "\"
                    Exit Do
                End If
            End If
        Loop

        lbMaakBak = False


        ' All settings below go to the ini file in CFDIR.
        IniFunctions.IniFile = General.ProperPath(starten.CFDIR) & starten.gsNameAsbestINI

        lsTemp = "Directories"
        lsError = "Project"
        IniFunctions.SaveAppSetting(lsTemp, lsError, gsDirProject)

        lsError = "Directories"
        lsTemp = "ConfigCentraal"
        IniFunctions.SaveAppSetting(lsError, lsTemp, starten.CFDIR)

        ' SAVE UK
        lsTemp = "Word"
        lsError = "PathUK"
        IniFunctions.SaveAppSetting(lsTemp, lsError, WWDIR)

        lsError = "Word"
        lsTemp = "VersionUK"
        ' The UK version is first written as empty and then set to "97" only when that version was
        ' chosen. This way a value left from an earlier run is overwritten.
        IniFunctions.SaveAppSetting(lsError, lsTemp, "")

        If WWUKVER = "97" Then
            ' SAVE WORD VERSION
            lsError = "Word"
            lsTemp = "VersionUK"
            IniFunctions.SaveAppSetting(lsError, lsTemp, "97")
            ' If either language uses version 97, lbMaakBak is set to True, and miras.8 becomes
            ' the template instead of miras.6.
            lbMaakBak = True
        End If

        ' SAVE NL
        lsError = "Word"
        lsTemp = "PathNL"
        IniFunctions.SaveAppSetting(lsError, lsTemp, WWNLDIR)

        lsTemp = "Word"
        lsError = "VersionNL"
        IniFunctions.SaveAppSetting(lsTemp, lsError, "")

        If WWNLVER = "97" Then
            ' SAVE WORD VERSION
            lsError = "Word"
            lsTemp = "VersionNL"
            IniFunctions.SaveAppSetting(lsError, lsTemp, "97")
            lbMaakBak = True
        End If
        ' The current template is first copied to miras.bak and then deleted. liError is reset
        ' after the delete, so only a failed copy of the new template triggers the restore from
        ' miras.bak. Errors in the earlier steps, such as a missing miras.bak, are passed over by
        ' Resume Next.
        liError = 0
        On Error GoTo FILE_ERROR
        If Dir(starten.gsDirConfigCentraal & "miras.dot") <> "" Then
            Kill(starten.gsDirConfigCentraal & "miras.bak")
            FileCopy(starten.gsDirConfigCentraal & "miras.dot", starten.gsDirConfigCentraal & "miras.bak")
            Kill(starten.gsDirConfigCentraal & "miras.dot")
            liError = 0
            If lbMaakBak = True Then
                FileCopy(starten.gsDirConfigCentraal & "miras.8", starten.gsDirConfigCentraal & "miras.dot")
            Else
                FileCopy(starten.gsDirConfigCentraal & "miras.6", starten.gsDirConfigCentraal & "miras.dot")
            End If
            If liError <> 0 Then
                FileCopy(starten.gsDirConfigCentraal & "miras.bak", starten.gsDirConfigCentraal & "miras.dot")
            End If
        Else
            ' If miras.dot is not in gsDirConfigCentraal, the same replacement is done in CFDIR.
            Kill(starten.CFDIR & "\miras.bak")
            FileCopy(starten.CFDIR & "\miras.dot", starten.CFDIR & "\miras.bak")
            Kill(starten.CFDIR & "\miras.dot")
            liError = 0
            If lbMaakBak = True Then
                FileCopy(starten.CFDIR & "\miras.8", starten.CFDIR & "\miras.dot")
            Else
                FileCopy(starten.CFDIR & "\miras.6", starten.CFDIR & "\miras.dot")
            End If
            If liError <> 0 Then
                FileCopy(starten.CFDIR & "\miras.bak", starten.CFDIR & "\miras.dot")
            End If
        End If

        On Error GoTo 0
        ' The message appears when copying the new template failed, even if the restore from
        ' miras.bak then worked.
        If liError <> 0 Then
            Algemeen.SetgsMessage("Het Word-sjabloon kon niet worden vervangen. Controleer de sjabloonbestanden in de configuratiemap.", MsgBoxStyle.Exclamation)
        End If
        Application.DoEvents()
        ' Exit Sub keeps normal flow from running into the error label.
        Exit Sub

FILE_ERROR:
        liError = 1
        Resume Next
    End Sub

    Public Sub OpenDataDump()
        Dim liError, liCounter As Short

        ' The dump stays enabled only if the current dump file exists. Otherwise gbMakeDataDump is
        ' set back to False.
        gbMakeDataDump = True

        giDatadumpFile = 50
        liError = 0

        If file.Exists(General.ProperPath(starten.CFDIR) & "\DataDumpAsbestRpGenereer.TXT") = False Then
            liError = 1
            gbMakeDataDump = False
            Exit Sub
        End If

        ' Verplaats huidige bestanden
        For liCounter = 10 To 2 Step -1
            file.Copy(General.ProperPath(starten.CFDIR) & "DataDumpAsbestRpGenereer_" & liCounter - 1 & ".TXT", General.ProperPath(starten.CFDIR) & "DataDumpAsbestRpGenereer_" & liCounter & ".TXT")
        Next liCounter
        ' The current dump becomes _1 and is then deleted. Any error in deleting it is ignored.
        file.Copy(General.ProperPath(starten.CFDIR) & "DataDumpAsbestRpGenereer.TXT", General.ProperPath(starten.CFDIR) & "DataDumpAsbestRpGenereer_1.TXT")

        On Error Resume Next
        Kill(General.ProperPath(starten.CFDIR) & "DataDumpAsbestRpGenereer.TXT")
        On Error GoTo 0

        Exit Sub

FILE_ERROR:
        liError = 1
        Resume Next
    End Sub

End Module

' Moves an asbestos project folder to a new parent folder, backs up and deletes project database
' files, archives or deletes a project's files and records, and expands placeholders in folder
' templates. MoveProjectFolder copies the folder and checks the copy. It then rewrites the copied
' .asb, .apr and .arch files and the database records so they point at the new location, and only
' then empties and removes the old folder. ArchiveDeleteProject renames project files to _DEL
' backups in the project and archive folders and deletes the matching database records. Every
' routine that checks gbActivated quietly does nothing, or returns NotActivated, while it is
' false.
Imports System.IO
Imports RALVORIA.General

Partial Public Class RALVORIA_Asbestos_Functions

    ''' <summary>
    ''' Returns OK or the code of the first fatal step, together with a translated message. A
    ''' failure before the old folder is cleaned up leaves the original project intact, though the
    ''' new copy may already exist. ProjectDirectory must be written like the built target, ending
    ''' in a backslash, because it is compared and substituted as a plain string. DatabaseDirectory
    ''' must also end in a separator, because database names are appended to it directly.
    ''' lvVoortgang may be Nothing; progress updates are then skipped.
    ''' </summary>
    Public Overridable Function MoveProjectFolder(ProjectDirectory As String, DatabaseDirectory As String, ProjectDirectoryMoveTo As String, ProjectCode As String, ByRef lvVoortgang As Voortgang, FlagEindcontrole As Boolean) As ResultStructure_General
        Dim rResult As ResultStructure_General
        rResult.Code = ResultCode_General.OK
        rResult.Message = ""

        Dim lsMessage As String
        Dim liFilecountA As Integer
        Dim liFilecountB As Integer
        Dim llFileSizeA As Long
        Dim llFileSizeB As Long

        If Not gbActivated Then
            rResult.Code = ResultCode_General.NotActivated
            ' Text 1 of the asbestos translation table is used as the message when the module is
            ' not activated.
            rResult.Message = gsRALVORIAGeneral.SetText(1, gsTranslationRALVORIAAsbestos(1), gsShowTranslationNumbers)

            MoveProjectFolder = rResult
            Exit Function
        End If

        gsRALVORIAGeneral.ToLog("MoveProjectFolder=" & ProjectCode)
        'Deze functie verplaatst een projectfolder naar een andere locatie
        'De projectfolder wordt gekopieerd naar de nieuwe locatie waarna het projectbestand wordt aangepast
        Dim lsProbingMessage As String

        ' Used as the heading of every progress update, followed by the project code.
        lsProbingMessage = gsRALVORIAGeneral.SetText(412, gsTranslationRALVORIAAsbestos(412), gsShowTranslationNumbers)

        'De te verplaatsen naar projectmap moet bestaan
        lsMessage = ProjectDirectoryMoveTo
        ' Only the destination parent folder has to exist; the project subfolder is created by the
        ' copy below.
        If IsNothing(lsMessage) OrElse lsMessage = "" OrElse Not Directory.Exists(lsMessage) Then
            rResult.Code = ResultCode_General.GeneralLocationNotFound
            rResult.Message = gsRALVORIAGeneral.SetText(413, gsTranslationRALVORIAAsbestos(413), gsShowTranslationNumbers)

            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error A=" & rResult.Message)
            MoveProjectFolder = rResult
            Exit Function
        End If
        ' Builds the new project folder as ProperPath's result plus the project code plus a
        ' trailing backslash; with code P100 it ends in P100\. Every later path is built by
        ' appending to this value.
        lsMessage = gsRALVORIAGeneral.ProperPath(lsMessage) & ProjectCode & "\"
        'Het is niet toegestaan om het project te verplaatsen wanneer de nieuwe projectmap overeenkomt met de huidige projectmap
        If lsMessage.ToLower = ProjectDirectory.ToLower Then
            ' The check is a case-insensitive string compare, so the same folder written
            ' differently (no trailing backslash, relative form) is not caught here.
            rResult.Code = ResultCode_General.ConfiguratiePathSameAsProjectpath
            rResult.Message = gsRALVORIAGeneral.SetText(417, gsTranslationRALVORIAAsbestos(417), gsShowTranslationNumbers)

            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error A=" & rResult.Message)
            MoveProjectFolder = rResult
            Exit Function
        End If
        'De omvang van de projectfolder bepalen
        liFilecountA = Directory.GetFiles(ProjectDirectory, "*.*", SearchOption.AllDirectories).Count
        llFileSizeA = gsRALVORIAGeneral.GetFolderSize(ProjectDirectory, True)
        'Aangeven dat we een projectfolder gaan verplaatsen
        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(lsProbingMessage & " " & ProjectCode, gsRALVORIAGeneral.SetText(407, gsTranslationRALVORIAAsbestos(407), gsShowTranslationNumbers))
        End If

        'De projectmap verplaatsen
        Try
            'Kopieren naar de locatie
            My.Computer.FileSystem.CopyDirectory(ProjectDirectory, lsMessage, True)
        Catch ex As Exception
            ' A failed copy returns before anything in the source is changed; whatever was already
            ' copied stays at the destination.
            rResult.Code = ResultCode_General.ErrorCopyDirectory
            rResult.Message = gsRALVORIAGeneral.SetText(414, gsTranslationRALVORIAAsbestos(414), gsShowTranslationNumbers) & " " & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error B=" & ex.Message.ToString & " - " & rResult.Message)

            MoveProjectFolder = rResult
            Exit Function
        End Try
        'Kijken of de filegrootte en het aantal bestanden overeenkomt.
        liFilecountB = -1
        ' Guards against the copy call returning without having created the target folder.
        If Not Directory.Exists(lsMessage) Then
            rResult.Code = ResultCode_General.ErrorCopyDirectory
            rResult.Message = gsRALVORIAGeneral.SetText(414, gsTranslationRALVORIAAsbestos(414), gsShowTranslationNumbers) & " B:kopie van projectfolder niet aangemaakt"

            MoveProjectFolder = rResult
            Exit Function
        End If
        liFilecountB = Directory.GetFiles(lsMessage, "*.*", SearchOption.AllDirectories).Count
        llFileSizeB = gsRALVORIAGeneral.GetFolderSize(lsMessage, True)
        ' The copy is rejected when the destination holds more files than the source did, or when
        ' the total sizes differ. The destination may already have held files, because the copy
        ' overwrites into an existing folder.
        If liFilecountA < liFilecountB Or llFileSizeA <> llFileSizeB Then
            rResult.Code = ResultCode_General.ErrorCopyDirectoryFilesizeDifference
            rResult.Message = gsRALVORIAGeneral.SetText(415, gsTranslationRALVORIAAsbestos(415), gsShowTranslationNumbers)

            MoveProjectFolder = rResult
            Exit Function
        End If
        'Het projectbestand updaten qua verwijzingen
        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(lsProbingMessage & " " & ProjectCode, gsRALVORIAGeneral.SetText(408, gsTranslationRALVORIAAsbestos(408), gsShowTranslationNumbers))
        End If

        Dim lsProjectfileA As String
        Dim lsProjectDataA() As String
        Dim liFound As Integer

        ' Only the copy of the project file is edited; the original in ProjectDirectory is
        ' untouched until the final cleanup.
        lsProjectfileA = lsMessage & ProjectCode & ".asb"

        Try
            Using NewFS As New System.IO.FileStream(lsProjectfileA, IO.FileMode.Open)
            Using NewSW As New System.IO.StreamReader(NewFS, System.Text.Encoding.Default)
            ' The file is split on CRLF and later written back with the same Encoding.Default and
            ' CRLF line ends, so untouched lines keep their form.
            lsProjectDataA = Split(NewSW.ReadToEnd(), vbCrLf)
            NewSW.Close()
            NewFS.Close()
            End Using
            End Using
        Catch ex As Exception
            rResult.Code = ResultCode_General.EdittingProjectFileError
            rResult.Message = gsRALVORIAGeneral.SetText(416, gsTranslationRALVORIAAsbestos(416), gsShowTranslationNumbers) & " " & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error C=" & ex.Message.ToString & " - " & rResult.Message)

            MoveProjectFolder = rResult
            Exit Function
        End Try
        If IsNothing(lsProjectDataA) OrElse lsProjectDataA.Length = 0 Then
            rResult.Code = ResultCode_General.EdittingProjectFileError
            rResult.Message = gsRALVORIAGeneral.SetText(416, gsTranslationRALVORIAAsbestos(416), gsShowTranslationNumbers) & " geen data in te lezen"

            MoveProjectFolder = rResult
            Exit Function
        End If
        ' Looks for the first record whose line starts with "78|"; that record carries the project
        ' location.
        liFound = -1
        For lI = 0 To lsProjectDataA.Length - 1
            If Not IsNothing(lsProjectDataA) AndAlso lsProjectDataA(lI).StartsWith("78|") Then
                liFound = lI
                Exit For
            End If
        Next
        If liFound < 0 Then
            ' With no 78 record present, the array is grown by one slot and an empty line is
            ' appended, so a new record can be built there.
            ReDim Preserve lsProjectDataA(lsProjectDataA.Length)
            liFound = lsProjectDataA.Length - 1
            lsProjectDataA(liFound) = ""
        End If
        ' Only a freshly appended line is empty here, so an existing 78 record keeps its other
        ' fields.
        If lsProjectDataA(liFound) = "" Then
            lsProjectDataA(liFound) = "78|"
        End If
        ' Field 2 of the 78 record receives the new folder, field 3 is cleared and field 4 is set
        ' to "0".
        gsRALVORIAGeneral.SetField(lsProjectDataA(liFound), 2, lsMessage)
        gsRALVORIAGeneral.SetField(lsProjectDataA(liFound), 3, "")
        gsRALVORIAGeneral.SetField(lsProjectDataA(liFound), 4, "0")

        'Wegschrijven van gecreeerde projectbestand
        'Projectfiles backuppen met extensie 'asMOVE'
        If File.Exists(lsMessage & ProjectCode & ".asMOVE") Then File.Delete(lsMessage & ProjectCode & ".asMOVE")
        ' The copied project file is kept as code.asMOVE before being rewritten. Any earlier
        ' .asMOVE is deleted first because File.Move fails when the target exists.
        File.Move(lsProjectfileA, lsMessage & ProjectCode & ".asMOVE")
        'Het nieuwe projectbestand wegschrijven
        Try
            ' FileMode.Create writes a fresh file at the .asb path, which is free again after the
            ' rename.
            Using NewFS As New System.IO.FileStream(lsProjectfileA, IO.FileMode.Create)
            Using NewWS As New System.IO.StreamWriter(NewFS, System.Text.Encoding.Default)
            NewWS.NewLine = vbCrLf

            'Eerst alle regels behalve de 80 vakken wegschrijven
            For lI = 0 To lsProjectDataA.Length - 1
                ' The first pass writes every non-empty line that is not an 80 record. Blank lines
                ' are dropped, and an appended 78 record ends up after all original lines.
                If Not IsNothing(lsProjectDataA(lI)) Then
                    If lsProjectDataA(lI) <> "" Then
                        If Not lsProjectDataA(lI).ToString.StartsWith("80|") Then
                            NewWS.WriteLine(lsProjectDataA(lI))
                        End If
                    End If
                End If
            Next
            'Dan eerste 80 vak wegschrijven
            For lI = 0 To lsProjectDataA.Length - 1
                ' The second pass writes only the first 80 record and stops, so one 80 line is
                ' always the last line. Any further 80 records are not written.
                If Not IsNothing(lsProjectDataA(lI)) Then
                    If lsProjectDataA(lI) <> "" Then
                        If lsProjectDataA(lI).ToString.StartsWith("80|") Then
                            NewWS.WriteLine(lsProjectDataA(lI))
                            Exit For
                        End If
                    End If
                End If
            Next

            NewWS.Close()
            NewFS.Close()
            End Using
            End Using
        Catch ex As Exception
            rResult.Code = ResultCode_General.EdittingProjectFileError
            rResult.Message = gsRALVORIAGeneral.SetText(416, gsTranslationRALVORIAAsbestos(416), gsShowTranslationNumbers) & " " & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error D=" & ex.Message.ToString & " - " & rResult.Message)

            MoveProjectFolder = rResult
            Exit Function
        End Try
        'Project rapportages aanpassen
        Dim lsAPRFile As String
        Dim lsAPRData() As String
        Dim lFSSource As FileStream
        Dim lSWSource As StreamReader

        ' The report file is optional; without a code.apr in the new folder this whole block is
        ' skipped.
        lsAPRFile = lsMessage & ProjectCode & ".apr"
        'Bestand wel laden
        If File.Exists(lsAPRFile) Then
            If File.Exists(lsMessage & ProjectCode & ".aprMOVE") Then File.Delete(lsMessage & ProjectCode & ".aprMOVE")
            Try
                ' The stream is disposed by the Using block even when reading throws.
                lFSSource = New FileStream(lsAPRFile, FileMode.Open)
                Using lFSSource
                lSWSource = New StreamReader(lFSSource, System.Text.Encoding.Default)
                lsAPRData = Split(lSWSource.ReadToEnd(), vbCrLf)
                lSWSource.Close()
                lFSSource.Close()
                End Using
            Catch ex As Exception
                rResult.Code = ResultCode_General.EdittingProjectFileError
                rResult.Message = gsRALVORIAGeneral.SetText(416, gsTranslationRALVORIAAsbestos(416), gsShowTranslationNumbers) & " " & ex.Message.ToString
                gsRALVORIAGeneral.ToLog("MoveProjectFolder Error C=" & ex.Message.ToString & " - " & rResult.Message)

                MoveProjectFolder = rResult
                Exit Function
            End Try
            'Check op de data
            If IsNothing(lsAPRData) OrElse lsAPRData.Length = 0 Then
                ' With no lines read, the report is left unrenamed and unchanged, and the move
                ' stops with an editing error.
                rResult.Code = ResultCode_General.EdittingProjectFileError
                rResult.Message = gsRALVORIAGeneral.SetText(416, gsTranslationRALVORIAAsbestos(416), gsShowTranslationNumbers) & " geen data in te lezen"

                MoveProjectFolder = rResult
                Exit Function
            End If
            'Projectfiles backuppen met extensie 'aprMOVE'
            File.Move(lsAPRFile, lsMessage & ProjectCode & ".aprMOVE")
            'Het nieuwe projectbestand wegschrijven
            Try
                Using NewFS As New System.IO.FileStream(lsAPRFile, IO.FileMode.Create)
                Using NewWS As New System.IO.StreamWriter(NewFS, System.Text.Encoding.Default)
                NewWS.NewLine = vbCrLf
                Dim lsNewLine As String

                For Each lsAPRRegel As String In lsAPRData
                    ' Matching is case-insensitive. When a line contains the old folder, the whole
                    ' line is lowercased and every occurrence of the old folder is replaced with
                    ' the new one. For example, a line holding C:\Projecten\P100\foto.jpg with the
                    ' old folder C:\Projecten\P100\ comes out as the new folder followed by
                    ' foto.jpg, all in lower case.
                    If lsAPRRegel.ToLower.Contains(ProjectDirectory.ToLower) Then
                        lsNewLine = lsAPRRegel.ToLower.Replace(ProjectDirectory.ToLower, lsMessage)
                        'aanwezige verwijzing projectmap vervangen door verwijzing nieuwe projectmap
                        NewWS.WriteLine(lsNewLine)
                    Else
                        ' Lines without the old folder are written back unchanged, keeping their
                        ' case.
                        NewWS.WriteLine(lsAPRRegel)
                    End If

                Next

                NewWS.Close()
                NewFS.Close()
                End Using
                End Using
            Catch ex As Exception
                rResult.Code = ResultCode_General.EdittingProjectFileError
                rResult.Message = gsRALVORIAGeneral.SetText(416, gsTranslationRALVORIAAsbestos(416), gsShowTranslationNumbers) & " " & ex.Message.ToString
                gsRALVORIAGeneral.ToLog("MoveProjectFolder Error D=" & ex.Message.ToString & " - " & rResult.Message)

                MoveProjectFolder = rResult
                Exit Function
            End Try
        End If
        'De Locatie paden in de backupfolder aanpassen
        Dim lsArchFileName As String
        Dim lclsProjectIniFile As iniFile
        ' The code.arch settings file in the new folder gets both Original entries set to the new
        ' folder and General State reset to "0". The file is written whether or not it existed
        ' before.
        lsArchFileName = lsMessage & ProjectCode & ".arch"
        lclsProjectIniFile = New iniFile(lsArchFileName)
        lclsProjectIniFile.WriteString("Original", "ASB", lsMessage)
        lclsProjectIniFile.WriteString("Original", "APR", lsMessage)
        lclsProjectIniFile.WriteString("General", "State", "0")

        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(lsProbingMessage & " " & ProjectCode, gsRALVORIAGeneral.SetText(409, gsTranslationRALVORIAAsbestos(409), gsShowTranslationNumbers))
        End If
        Dim lsFiles() As String

        'Database veranderen
        If FlagEindcontrole Then
            ' For a final inspection only the Eindcontroles record is updated; otherwise both the
            ' inventory and report records are updated, with AsbFileLocation and APRFileLocation
            ' respectively. Single quotes in the project code are doubled so the code stays one
            ' SQL string literal.
            ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestEindcontroleProjecten.mdb", "SELECT * FROM Eindcontroles Where ProjectCode='" & Replace(ProjectCode, "'", "''") & "'", "DEARCHIVE", "NONE", lsMessage, "AsbFileLocation")
        Else
            ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestProjecten.mdb", "SELECT * FROM Inventarisaties Where ProjectCode='" & Replace(ProjectCode, "'", "''") & "'", "DEARCHIVE", "NONE", lsMessage, "AsbFileLocation")
            ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestRapportageProjecten.mdb", "SELECT * FROM Rapportages Where ProjectCode='" & Replace(ProjectCode, "'", "''") & "'", "DEARCHIVE", "NONE", lsMessage, "APRFileLocation")
        End If

        lsFiles = Nothing
        Try
            ' From here on only the old folder is removed. Errors still set the result, but the
            ' project already lives at the new location.
            lsFiles = Directory.GetFiles(ProjectDirectory, "*.*", SearchOption.AllDirectories).ToArray
        Catch ex As Exception
            rResult.Code = ResultCode_General.DeletingOldProjectFolder
            rResult.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " " & ex.Message.ToString

            MoveProjectFolder = rResult
            Exit Function
        End Try
        ' An empty old folder is reported as a deletion error, and the folder itself is not
        ' removed.
        If lsFiles.Length = 0 Then
            rResult.Code = ResultCode_General.DeletingOldProjectFolder
            rResult.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " geen bestanden vast te stellen"
            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error E=" & rResult.Message)
            MoveProjectFolder = rResult
            Exit Function
        End If

        'Oude projectmap opruimen
        For lI = 0 To lsFiles.Length - 1
            Try
                ' Attributes are reset to Normal so read-only or hidden files can be deleted. A
                ' failed file only records the error, and the loop moves on to the next file.
                File.SetAttributes(lsFiles(lI), FileAttributes.Normal)
                File.Delete(lsFiles(lI))
            Catch ex As Exception
                rResult.Code = ResultCode_General.DeletingOldProjectFolder
                rResult.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " B: " & ex.Message.ToString
                gsRALVORIAGeneral.ToLog("MoveProjectFolder Error F=" & ex.Message.ToString & " - " & rResult.Message)
            End Try
        Next
        'de eventuele directories verwijderen
        For I = 1 To 4
            Try
                ' Directory.Delete without recursion only removes empty folders, so a parent fails
                ' while it still has subfolders. Up to four passes each remove the folders that
                ' are empty by then, and the loop stops early once none remain. Errors in these
                ' passes are ignored.
                lsFiles = Directory.GetDirectories(ProjectDirectory, "*.*", SearchOption.AllDirectories).ToArray
            Catch ex As Exception
            End Try
            If lsFiles.Length > 0 Then
                For lI = 0 To lsFiles.Length - 1
                    Try
                        Directory.Delete(lsFiles(lI))
                    Catch ex As Exception
                    End Try
                Next
            Else
                Exit For
            End If
        Next
        Try
            ' The last pass over the remaining subfolders records any failure in the result,
            ' unlike the earlier passes.
            lsFiles = Directory.GetDirectories(ProjectDirectory, "*.*", SearchOption.AllDirectories).ToArray
        Catch ex As Exception
        End Try
        If lsFiles.Length > 0 Then
            For lI = 0 To lsFiles.Length - 1
                Try
                    Directory.Delete(lsFiles(lI))
                Catch ex As Exception
                    rResult.Code = ResultCode_General.DeletingOldProjectFolder
                    rResult.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " C: " & ex.Message.ToString
                    gsRALVORIAGeneral.ToLog("MoveProjectFolder Error F=" & ex.Message.ToString & " - " & rResult.Message)
                End Try
            Next
        End If
        Try
            ' The old project folder itself is removed last. This only works if every file and
            ' subfolder is gone.
            Directory.Delete(ProjectDirectory)
        Catch ex As Exception
            rResult.Code = ResultCode_General.DeletingOldProjectFolder
            rResult.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " D:" & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("MoveProjectFolder Error F=" & ex.Message.ToString & " - " & rResult.Message)
        End Try

        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(lsProbingMessage & " " & ProjectCode, gsRALVORIAGeneral.SetText(410, gsTranslationRALVORIAAsbestos(410), gsShowTranslationNumbers))
        End If
        ' The result is still OK unless a cleanup step after the database update stored its last
        ' error in rResult.
        MoveProjectFolder = rResult
    End Function

    ''' <summary>
    ''' Rotates up to ten numbered copies of a database in a Backup subfolder of DatabaseDirectory,
    ''' which must end in a separator. Missing folders end the routine silently after a log line.
    ''' Copy failures are logged and the rotation goes on.
    ''' </summary>
    Public Sub BackupDatabasesAsbest(DatabaseDirectory As String, DatabaseNaam As String)
        Dim lI As Integer
        Dim lFound As Integer
        Dim lsError As String = ""

        gsRALVORIAGeneral.ToLog("BackupDatabasesAsbest gestart")
        If Not gbActivated Then Exit Sub

        'De locaties vaststellen waar de back-up databases geplaatst kunnen worden
        Dim lsBackupDirectory As String
        If IsNothing(DatabaseDirectory) Then DatabaseDirectory = ""
        ' A missing or empty database folder ends the routine after logging; nothing is created.
        If IsNothing(DatabaseDirectory) OrElse DatabaseDirectory = "" OrElse Not Directory.Exists(DatabaseDirectory) Then
            gsRALVORIAGeneral.ToLog("BackupDatabasesAsbest folder niet aanwezig=" & DatabaseDirectory)
            Exit Sub
        End If
        If Not Directory.Exists(DatabaseDirectory & "Backup\") Then
            Try
                ' Failure to create the Backup folder is not raised here; the existence check that
                ' follows logs it and stops.
                Directory.CreateDirectory(DatabaseDirectory & "Backup\")
            Catch ex As Exception
            End Try
        End If
        If Not Directory.Exists(DatabaseDirectory & "Backup\") Then
            gsRALVORIAGeneral.ToLog("BackupDatabasesAsbest backup dir niet aan te maken")
            Exit Sub
        End If

        'Tot 10 keer verschillende back-ups plaatsen
        If DatabaseNaam.ToLower.EndsWith(".mdb") Then DatabaseNaam = DatabaseNaam.Substring(0, DatabaseNaam.Length - 4)
        lsBackupDirectory = DatabaseDirectory & "Backup\"
        If File.Exists(DatabaseDirectory & DatabaseNaam & ".mdb") Then
            ' The live database's attributes are reset to Normal before any copy is made from it.
            File.SetAttributes(DatabaseDirectory & DatabaseNaam & ".mdb", FileAttributes.Normal)

            Dim lsBackupFile As String = lsBackupDirectory & DatabaseNaam
            ' Slots are shifted from the top down so each slot is copied on before it is
            ' overwritten. With _1 to _3 present, _3 goes to _4, _2 to _3 and _1 to _2. A copy
            ' already in _10 is overwritten by _9, so at most ten generations are kept.
            For lI = 10 To 2 Step -1
                If File.Exists(lsBackupFile & ".backmdb_" & (lI - 1).ToString) Then
                    lFound = 0
                    Try
                        File.Copy(lsBackupFile & ".backmdb_" & (lI - 1).ToString, lsBackupFile & ".backmdb_" & lI.ToString, True)
                    Catch ex As Exception
                        lFound = 1
                        lsError = ex.Message.ToString
                    End Try
                    If lFound = 1 Then
                        gsRALVORIAGeneral.ToLog("BackupDatabasesAsbest Fout tijdens wegschrijven backups! " & lsBackupFile & ".backmdb_" & (lI - 1).ToString & " naar " & lsBackupFile & ".backmdb_" & lI.ToString & ". Betreft: " & lsError)
                        lFound = 0
                    End If
                End If
            Next
            lFound = 0
            Try
                ' The current database then takes slot 1, overwriting the copy just shifted to
                ' slot 2.
                File.Copy(DatabaseDirectory & DatabaseNaam & ".mdb", lsBackupFile & ".backmdb_1", True)
            Catch ex As Exception
                lFound = 1
                lsError = ex.Message.ToString
            End Try
            If lFound = 1 Then
                gsRALVORIAGeneral.ToLog("BackupDatabasesAsbest Fout tijdens wegschrijven backups! " & lsBackupDirectory & DatabaseNaam & ".mdb naar " & lsBackupFile & ".backmdb_1. Betreft: " & lsError)
                lFound = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs four passes. Pass 1 handles the report file in the project folder and its Rapportages
    ''' record, pass 2 the report file in the archive folder, pass 3 the inventory file in the
    ''' project folder and its Inventarisaties record, and pass 4 the inventory file in the archive
    ''' folder. Each file found is renamed to a _DEL backup instead of being deleted.
    ''' </summary>
    Public Overridable Function ArchiveDeleteProject(ProjectDirectory As String, DatabaseDirectory As String, ProjectCode As String, ArchiveSettingsFile As String, FlagEindcontrole As Boolean, ArchiveDirectory As String) As ResultStructure_General
        Dim rResult As ResultStructure_General
        rResult.Code = ResultCode_General.OK
        rResult.Message = ""

        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Start")
        'Alle bestanden van het project (rapportage, inventarisatie) moeten overeen komen.
        'Het verschil kan zijn dat de een al wel naar archief is verplaatst en de ander niet.
        Dim lsProjectFile As String
        Dim lsProjectExtabb As String
        Dim lsProjectBackExt As String
        Dim lsDatabaseFileNaam As String
        Dim lsSQL As String

        lsProjectFile = ""
        lsProjectExtabb = ""
        lsProjectBackExt = ""
        lsDatabaseFileNaam = ""
        lsSQL = ""
        For liType = 1 To 4
            gsRALVORIAGeneral.ToLog("ArchiveDeleteProject liType=" & liType.ToString)
            Select Case liType
                Case 1
                    lsProjectExtabb = ".apr"
                    lsProjectBackExt = ".backapr_DEL"
                    lsProjectFile = ProjectDirectory & ProjectCode
                    lsDatabaseFileNaam = DatabaseDirectory & "AsbestRapportageProjecten.mdb"
                    lsSQL = "Delete FROM Rapportages Where ProjectCode='" & Replace(ProjectCode, "'", "''") & "'"
                Case 2
                    lsProjectExtabb = ".apr"
                    lsProjectBackExt = ".backapr_DEL"
                    lsProjectFile = ""
                    ' An empty ArchiveDirectory leaves the path empty, and the file step is
                    ' skipped for this pass. Because VB treats Nothing as equal to "", a Nothing
                    ' directory is skipped too.
                    If ArchiveDirectory <> "" Then lsProjectFile = ArchiveDirectory & ProjectCode
                    lsDatabaseFileNaam = ""
                    lsSQL = ""
                Case 3
                    lsProjectExtabb = ".asb"
                    lsProjectBackExt = ".backasb_DEL"
                    lsProjectFile = ProjectDirectory & ProjectCode
                    lsDatabaseFileNaam = DatabaseDirectory & "AsbestProjecten.mdb"
                    lsSQL = "Delete FROM Inventarisaties Where ProjectCode='" & Replace(ProjectCode, "'", "''") & "'"
                Case 4
                    lsProjectExtabb = ".asb"
                    lsProjectBackExt = ".backasb_DEL"
                    lsProjectFile = ""
                    If ArchiveDirectory <> "" Then lsProjectFile = ArchiveDirectory & ProjectCode
                    lsDatabaseFileNaam = ""
                    lsSQL = ""
            End Select
            gsRALVORIAGeneral.ToLog("ArchiveDeleteProject lsProjectfile=" & lsProjectFile.ToString)
            ' An older _DEL backup is removed first so the rename can go ahead. A failed delete is
            ' ignored, and the following rename then reports the error.
            If lsProjectFile <> "" Then
                If File.Exists(lsProjectFile & lsProjectExtabb) Then
                    If File.Exists(lsProjectFile & lsProjectBackExt) Then
                        File.SetAttributes(lsProjectFile & lsProjectBackExt, FileAttributes.Normal)
                        Try
                            File.Delete(lsProjectFile & lsProjectBackExt)
                        Catch ex As Exception
                        End Try
                    End If
                    Try
                        File.Move(lsProjectFile & lsProjectExtabb, lsProjectFile & lsProjectBackExt)
                    Catch ex As Exception
                        ' A failed rename stops everything, so later passes and their database
                        ' deletions do not run.
                        rResult.Code = ResultCode_General.ErrorMovingFileToBackup
                        rResult.Message = gsRALVORIAGeneral.SetText(440, gsTranslationRALVORIAAsbestos(440), gsShowTranslationNumbers) & " " & lsProjectFile & lsProjectExtabb

                        ArchiveDeleteProject = rResult
                        Exit Function
                    End Try
                End If
            End If
            gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Vervolg A")
            'Database
            If liType = 1 Or liType = 3 Then
                ' Records are only deleted when the database file exists. The result of each
                ' deletion replaces rResult, so the inventory deletion's result overrides the
                ' report deletion's.
                If Not IsNothing(lsDatabaseFileNaam) AndAlso lsDatabaseFileNaam <> "" Then
                    If File.Exists(lsDatabaseFileNaam) Then
                        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Start DeleteRecordOfProjectDatabase")
                        rResult = DeleteRecordOfProjectDatabase(lsDatabaseFileNaam, lsSQL)
                        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Einde DeleteRecordOfProjectDatabase")
                    End If
                End If
            End If
            gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Vervolg B")
        Next

        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Einde")

        ArchiveDeleteProject = rResult
    End Function

    ''' <summary>
    ''' Lowercases the whole template, then replaces {jaar}, {year} and {yyyy} with the current year
    ''' and {projectcode} with the code as given. The result is passed through ProperPath.
    ''' </summary>
    Public Function ReplaceSpecialCodesInFolderNames(FolderToChange As String, Projectcode As String) As String
        If IsNothing(FolderToChange) Then FolderToChange = ""
        ' Because the template is lowercased first, placeholders match in any case. The rest of
        ' the path comes out in lower case, for example D:\Projecten\{Jaar}\{ProjectCode} with
        ' code AB12 becomes d:\projecten\<year>\AB12.
        FolderToChange = FolderToChange.ToLower.Replace("{jaar}", Year(Now).ToString)
        FolderToChange = FolderToChange.ToLower.Replace("{year}", Year(Now).ToString)
        FolderToChange = FolderToChange.ToLower.Replace("{yyyy}", Year(Now).ToString)
        ' The project code is inserted after the lowercasing, so it keeps its own case. Later
        ' ToLower calls only run before a replacement, so the code is not lowercased by them.
        FolderToChange = FolderToChange.ToLower.Replace("{projectcode}", Projectcode)
        FolderToChange = gsRALVORIAGeneral.ProperPath(FolderToChange)

        ReplaceSpecialCodesInFolderNames = FolderToChange
    End Function

End Class

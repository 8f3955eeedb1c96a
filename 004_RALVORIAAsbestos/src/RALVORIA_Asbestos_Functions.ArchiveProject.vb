' Moves an asbestos project folder between its working location and an archive location, in the
' direction chosen by ArchiveMode, and records the move in several places. ArchiveProject resolves
' the destination, copies the whole folder, checks the file count and total size of the copy,
' rewrites the "78|" header row of the copied .asb project file, writes a .arch ini file beside
' it, and updates the project record in one or two Access databases. Only then does it empty and
' remove the source folder. Each step returns early with a ResultStructure_General error code, so
' a failure after the copy leaves both folders on disk. Nothing runs unless gbActivated is set,
' and progress is reported only when lvVoortgang is supplied.
Partial Public Class RALVORIA_Asbestos_Functions
    Public Overridable Function ArchiveProject(ProjectDirectory As String, DatabaseDirectory As String, ProjectDirectoryGeneral As String, ProjectCode As String, ArchiveSettingsFile As String, FlagEindcontrole As Boolean, ArchiveMode As String, ArchiveDirectory As String, Optional ByRef lvVoortgang As RALVORIA.General.Voortgang = Nothing) As ResultStructure_General
        Dim ResultStructure As ResultStructure_General
        ResultStructure.Code = ResultCode_General.OK
        ResultStructure.Message = ""
        ' "1" marks an archived project and "0" a dearchived one; this value goes into the header
        ' row and into the State key of the .arch file.
        Dim ArchiveStatus As String = "1"
        If ArchiveMode = "DEARCHIVE" Then ArchiveStatus = "0"
        ' The activation check runs before anything is logged or touched on disk.
        If gbActivated = False Then
            ResultStructure.Code = ResultCode_General.NotActivated
            ResultStructure.Message = gsRALVORIAGeneral.SetText(1, gsTranslationRALVORIAAsbestos(1), gsShowTranslationNumbers)
            Return ResultStructure
        End If
        gsRALVORIAGeneral.ToLog("ArchiveProject=" & ProjectCode)
        gsRALVORIAGeneral.ToLog("ArchiveMode=" & ArchiveMode)
        Dim ProgressText As String
        ProgressText = gsRALVORIAGeneral.SetText(406, gsTranslationRALVORIAAsbestos(406), gsShowTranslationNumbers)
        ' From here on, ArchiveLocation is the destination of the copy and ProjectDirectory is the
        ' source that is deleted at the end, whichever direction is used.
        Dim ArchiveLocation As String = ""
        'is het gaan om archiveren of terughalen
        If ArchiveMode = "DEARCHIVE" Then
            ' When dearchiving the roles swap: the caller's ProjectDirectory becomes the
            ' destination and ArchiveDirectory becomes the source. Because file names are appended
            ' to the destination directly, that path must already end with a backslash.
            ArchiveLocation = ProjectDirectory
            'Voortgangmelding
            ProjectDirectory = ArchiveDirectory
            ProgressText = "Projecten dearchiveren:"
        Else
            Dim iniAsb As New RALVORIA.General.iniFile(ArchiveSettingsFile)
            ' In mode "2" the first non-empty value is used, checked in this order:
            ' ArchiveDirectory, then ArchiveType2 AlternativeLocation, then ArchiveType1
            ' AlternativeLocation, and finally the project folder itself. In any other mode only
            ' ArchiveType1 is read, so an empty setting there ends in the error below.
            If gsRALVORIAAlgemeen.ArchiveerAlternatieveLocatieModus = "2" Then
                ArchiveLocation = ArchiveDirectory
                If IsNothing(ArchiveLocation) Then
                    ArchiveLocation = ""
                End If
                If ArchiveLocation = "" Then
                    ArchiveLocation = gsRALVORIAGeneral.ProperPath(iniAsb.GetStringFull("ArchiveType2", "AlternativeLocation", ""))
                End If
                If ArchiveLocation = "" Then
                    ArchiveLocation = gsRALVORIAGeneral.ProperPath(iniAsb.GetStringFull("ArchiveType1", "AlternativeLocation", ""))
                End If
                If ArchiveLocation = "" Then
                    ArchiveLocation = ProjectDirectory
                End If
                ' Strips a trailing project folder so the code is not nested twice. For example,
                ' "D:\Arch\P123\" with ProjectCode "P123" loses the length of "P123\" (5
                ' characters) and becomes "D:\Arch\".
                If ArchiveLocation.ToLower.EndsWith(("\" & ProjectCode & "\").ToLower) Then
                    ArchiveLocation = ArchiveLocation.Substring(0, ArchiveLocation.Length - (ProjectCode & "\").Length)
                End If
            Else
                ArchiveLocation = gsRALVORIAGeneral.ProperPath(iniAsb.GetStringFull("ArchiveType1", "AlternativeLocation", ""))
            End If

            If IsNothing(ArchiveLocation) OrElse ArchiveLocation = "" Then
                ResultStructure.Code = ResultCode_General.GeneralLocationNotFound
                ResultStructure.Message = gsRALVORIAGeneral.SetText(400, gsTranslationRALVORIAAsbestos(400), gsShowTranslationNumbers)
                gsRALVORIAGeneral.ToLog("ArchiveProject Error A=" & ResultStructure.Message)
                Return ResultStructure
            End If

            ' Year placeholders are replaced with the current four-digit year. Each call also
            ' lowercases the whole path, so "D:\Archief\{Jaar}\" becomes "d:\archief\" followed by
            ' the year and a backslash.
            ArchiveLocation = ArchiveLocation.ToLower.Replace("{jaar}", Year(Now).ToString)
            ArchiveLocation = ArchiveLocation.ToLower.Replace("{year}", Year(Now).ToString)
            ArchiveLocation = ArchiveLocation.ToLower.Replace("{yyyy}", Year(Now).ToString)
            ' A creation failure is swallowed here; the existence check that follows turns it into
            ' the GeneralLocationNotFound result.
            If System.IO.Directory.Exists(ArchiveLocation) = False Then
                Try
                    System.IO.Directory.CreateDirectory(ArchiveLocation)
                Catch ex As Exception

                End Try
            End If
            If System.IO.Directory.Exists(ArchiveLocation) = False Then
                ResultStructure.Code = ResultCode_General.GeneralLocationNotFound
                ResultStructure.Message = gsRALVORIAGeneral.SetText(400, gsTranslationRALVORIAAsbestos(400), gsShowTranslationNumbers)
                gsRALVORIAGeneral.ToLog("ArchiveProject Error A=" & ResultStructure.Message)
                Return ResultStructure
            End If
            ' Refuses a target equal to the project folder itself, since the copy and the later
            ' delete would then act on the same files.
            If (ArchiveLocation & ProjectCode & "\").ToLower = ProjectDirectory.ToLower Then
                ResultStructure.Code = ResultCode_General.ConfiguratiePathSameAsProjectpath
                ResultStructure.Message = gsRALVORIAGeneral.SetText(411, gsTranslationRALVORIAAsbestos(411), gsShowTranslationNumbers)
                gsRALVORIAGeneral.ToLog("ArchiveProject Error A1=" & ResultStructure.Message)
                Return ResultStructure
            End If
            ' Looks for the first free name ProjectCode_n and renames an existing ProjectCode
            ' folder to it, so the fresh copy always lands in ArchiveLocation & ProjectCode. For
            ' example, if P1 and P1_1 exist, Teller reaches 2 and P1 is moved to P1_2.
            Dim Teller As Integer = 0
            Dim ArchiveDirectory2 As String = ""
            Do
                ArchiveDirectory2 = ArchiveLocation & ProjectCode
                If Teller > 0 Then ArchiveDirectory2 = ArchiveDirectory2 & "_" & Teller.ToString
                If Not System.IO.Directory.Exists(ArchiveDirectory2) Then
                    If Teller > 0 Then
                        System.IO.Directory.Move(ArchiveLocation & ProjectCode, ArchiveDirectory2)
                    End If
                    Exit Do
                End If
                Teller = Teller + 1
            Loop

            ' In archive mode the destination becomes the project subfolder, with a trailing
            ' backslash for the file names appended later.
            ArchiveLocation = ArchiveLocation & ProjectCode & "\"
        End If


        'telt bestanden en groote
        Dim nFiles1 As Integer = System.IO.Directory.GetFiles(ProjectDirectory, "*.*", IO.SearchOption.AllDirectories).Count()
        ' These counts are taken from the source before copying so the copy can be verified
        ' against them below.
        Dim nTotalSize As Long = gsRALVORIAGeneral.GetFolderSize(ProjectDirectory, True)
        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(ProgressText & " " & ProjectCode, gsRALVORIAGeneral.SetText(407, gsTranslationRALVORIAAsbestos(407), gsShowTranslationNumbers))
        End If

        Try
            ' Overwrite True merges into an existing destination. In archive mode the rename loop
            ' above has already moved any such folder aside.
            My.Computer.FileSystem.CopyDirectory(ProjectDirectory, ArchiveLocation, True)
        Catch ex As Exception
            ResultStructure.Code = ResultCode_General.ErrorCopyDirectory
            ResultStructure.Message = gsRALVORIAGeneral.SetText(401, gsTranslationRALVORIAAsbestos(401), gsShowTranslationNumbers) & " " & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("ArchiveProject Error B=" & ex.Message.ToString & " - " & ResultStructure.Message)
            Return ResultStructure
        End Try

        Dim nFiles2 As Integer = -1
        If System.IO.Directory.Exists(ArchiveLocation) = False Then
            ResultStructure.Code = ResultCode_General.ErrorCopyDirectory
            ResultStructure.Message = gsRALVORIAGeneral.SetText(401, gsTranslationRALVORIAAsbestos(401), gsShowTranslationNumbers) & " B:kopie van projectfolder niet aangemaakt"
            Return ResultStructure
        End If

        nFiles2 = System.IO.Directory.GetFiles(ArchiveLocation, "*.*", IO.SearchOption.AllDirectories).Count()
        Dim nTotalSize2 As Long = gsRALVORIAGeneral.GetFolderSize(ArchiveLocation, True)

        ' The copy is rejected when it holds more files than the source or a different total size.
        ' At this point the source has not been changed yet.
        If nFiles1 < nFiles2 Or nTotalSize <> nTotalSize2 Then
            ResultStructure.Code = ResultCode_General.ErrorCopyDirectoryFilesizeDifference
            ResultStructure.Message = gsRALVORIAGeneral.SetText(402, gsTranslationRALVORIAAsbestos(402), gsShowTranslationNumbers)
            Return ResultStructure
        End If

        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(ProgressText & " " & ProjectCode, gsRALVORIAGeneral.SetText(408, gsTranslationRALVORIAAsbestos(408), gsShowTranslationNumbers))
        End If

        ' ProjectFile names the .asb inside the copied destination, not the one in the source.
        Dim ProjectFile = ArchiveLocation & ProjectCode & ".asb"
        Dim TotBestandInhoud() As String
        Try
            Using TotBestand As New System.IO.FileStream(ProjectFile, IO.FileMode.Open)
            Using TotSR As New System.IO.StreamReader(TotBestand, System.Text.Encoding.Default)
            ' Rows are split on CRLF only, so rows separated by a bare LF stay joined in one
            ' element.
            TotBestandInhoud = Split(TotSR.ReadToEnd, vbCrLf)
            TotSR.Close()
            TotBestand.Close()
            End Using
            End Using
        Catch ex As Exception
            ResultStructure.Code = ResultCode_General.EdittingProjectFileError
            ResultStructure.Message = gsRALVORIAGeneral.SetText(403, gsTranslationRALVORIAAsbestos(403), gsShowTranslationNumbers) & " " & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("ArchiveProject Error C=" & ex.Message.ToString & " - " & ResultStructure.Message)
            Return ResultStructure
        End Try

        If IsNothing(TotBestandInhoud) OrElse TotBestandInhoud.Length = 0 Then
            ResultStructure.Code = ResultCode_General.EdittingProjectFileError
            ResultStructure.Message = gsRALVORIAGeneral.SetText(403, gsTranslationRALVORIAAsbestos(403), gsShowTranslationNumbers) & " geen data in te lezen"
            Return ResultStructure
        End If

        'wijzigen header met nieuw pad
        Dim HeaderRij As Integer = -1
        ' The header is the first row starting with "78|"; any later "78|" rows are left as they
        ' are.
        For lTeller As Integer = 0 To TotBestandInhoud.Length - 1
            If Not IsNothing(TotBestandInhoud) AndAlso TotBestandInhoud(lTeller).StartsWith("78|") = True Then
                HeaderRij = lTeller
                Exit For
            End If
        Next

        ' Without a header, ReDim Preserve grows the array by one. For example, 10 rows become 11
        ' and index 10 receives an empty row, which the next check turns into "78|".
        If HeaderRij < 0 Then
            ReDim Preserve TotBestandInhoud(TotBestandInhoud.Length)
            HeaderRij = TotBestandInhoud.Length - 1
            TotBestandInhoud(HeaderRij) = ""
        End If
        If TotBestandInhoud(HeaderRij) = "" Then
            TotBestandInhoud(HeaderRij) = "78|"
        End If
        ' Both branches write the destination, the source and the status under indexes 2, 3 and 4
        ' of the header row. Archiving additionally keeps the copied .asb untouched by renaming it
        ' to .asMOVE. Any older .asMOVE is deleted first because File.Move throws when the target
        ' exists.
        If ArchiveMode = "DEARCHIVE" Then
            gsRALVORIAGeneral.SetField(TotBestandInhoud(HeaderRij), 2, ArchiveLocation)
            gsRALVORIAGeneral.SetField(TotBestandInhoud(HeaderRij), 3, ProjectDirectory)
            gsRALVORIAGeneral.SetField(TotBestandInhoud(HeaderRij), 4, ArchiveStatus)
        Else
            gsRALVORIAGeneral.SetField(TotBestandInhoud(HeaderRij), 2, ArchiveLocation)
            gsRALVORIAGeneral.SetField(TotBestandInhoud(HeaderRij), 3, ProjectDirectory)
            gsRALVORIAGeneral.SetField(TotBestandInhoud(HeaderRij), 4, ArchiveStatus)
            If System.IO.File.Exists(ArchiveLocation & ProjectCode & ".asMOVE") Then
                System.IO.File.Delete(ArchiveLocation & ProjectCode & ".asMOVE")
            End If
            System.IO.File.Move(ProjectFile, ArchiveLocation & ProjectCode & ".asMOVE")
        End If

        Try
            ' FileMode.Create creates ProjectFile anew, or truncates it, before the edited rows
            ' are written.
            Using TotWBestand As New System.IO.FileStream(ProjectFile, IO.FileMode.Create)
            Using TotWSW As New System.IO.StreamWriter(TotWBestand, System.Text.Encoding.Default)
            TotWSW.NewLine = vbCrLf
            ' Empty rows are dropped, and every row not starting with "80|" is written in its
            ' original order. The second loop then appends only the first "80|" row, so that row
            ' always ends the file and any further "80|" rows are not written.
            For lTeller80 As Integer = 0 To TotBestandInhoud.Length - 1
                If Not IsNothing(TotBestandInhoud(lTeller80)) AndAlso TotBestandInhoud(lTeller80) <> "" AndAlso TotBestandInhoud(lTeller80).ToString.StartsWith("80|") = False Then
                    TotWSW.WriteLine(TotBestandInhoud(lTeller80))
                End If
            Next
            For lTeller80 As Integer = 0 To TotBestandInhoud.Length - 1
                If Not IsNothing(TotBestandInhoud(lTeller80)) AndAlso TotBestandInhoud(lTeller80) <> "" AndAlso TotBestandInhoud(lTeller80).ToString.StartsWith("80|") = True Then
                    TotWSW.WriteLine(TotBestandInhoud(lTeller80))
                    Exit For
                End If
            Next
            TotWSW.Close()
            TotWBestand.Close()
            End Using
            End Using
        Catch ex As Exception
            ResultStructure.Code = ResultCode_General.EdittingProjectFileError
            ResultStructure.Message = gsRALVORIAGeneral.SetText(404, gsTranslationRALVORIAAsbestos(404), gsShowTranslationNumbers) & " " & ex.Message.ToString
            gsRALVORIAGeneral.ToLog("ArchiveProject Error D=" & ex.Message.ToString & " - " & ResultStructure.Message)
            Return ResultStructure
        End Try

        ' The .arch file sits next to the .asb in the destination folder.
        Dim ArchiveSettingsFile2 = ArchiveLocation & ProjectCode & ".arch"
        Dim iniArch As New RALVORIA.General.iniFile(ArchiveSettingsFile2)

        ' The Archive keys always receive the archive-side folder and the Original keys the
        ' working folder, in both directions.
        If ArchiveMode = "DEARCHIVE" Then
            iniArch.WriteString("Archive", "ASB", ProjectDirectory)
            iniArch.WriteString("Archive", "APR", ProjectDirectory)

            iniArch.WriteString("Original", "ASB", ArchiveLocation)
            iniArch.WriteString("Original", "APR", ArchiveLocation)
        Else
            iniArch.WriteString("Archive", "ASB", ArchiveLocation)
            iniArch.WriteString("Archive", "APR", ArchiveLocation)

            iniArch.WriteString("Original", "ASB", ProjectDirectory)
            iniArch.WriteString("Original", "APR", ProjectDirectory)
        End If
        ' The date is written in the current culture's short date format.
        iniArch.WriteString("General", "Date", Now.ToShortDateString.ToString)
        iniArch.WriteString("General", "State", ArchiveStatus)

        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(ProgressText & " " & ProjectCode, gsRALVORIAGeneral.SetText(409, gsTranslationRALVORIAAsbestos(409), gsShowTranslationNumbers))
        End If
        ' Doubling single quotes keeps a quote in the project code from ending the SQL string
        ' literal.
        Dim ProjectCodeSql As String = Replace(ProjectCode, "'", "''")
        ' The argument order is swapped per mode, so the fourth argument is always the
        ' archive-side folder and the fifth the working folder.
        If ArchiveMode = "DEARCHIVE" Then
            ' With FlagEindcontrole only the Eindcontroles database is updated. Otherwise both the
            ' Inventarisaties and the Rapportages records are updated, using the AsbFileLocation
            ' and APRFileLocation columns respectively.
            If FlagEindcontrole = True Then
                ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestEindcontroleProjecten.mdb", "SELECT * FROM Eindcontroles Where ProjectCode='" & ProjectCodeSql & "'", ArchiveMode, ProjectDirectory, ArchiveLocation, "AsbFileLocation")
            Else
                ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestProjecten.mdb", "SELECT * FROM Inventarisaties Where ProjectCode='" & ProjectCodeSql & "'", ArchiveMode, ProjectDirectory, ArchiveLocation, "AsbFileLocation")
                ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestRapportageProjecten.mdb", "SELECT * FROM Rapportages Where ProjectCode='" & ProjectCodeSql & "'", ArchiveMode, ProjectDirectory, ArchiveLocation, "APRFileLocation")
            End If
        Else
            If FlagEindcontrole = True Then
                ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestEindcontroleProjecten.mdb", "SELECT * FROM Eindcontroles Where ProjectCode='" & ProjectCodeSql & "'", ArchiveMode, ArchiveLocation, ProjectDirectory, "AsbFileLocation")
            Else
                ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestProjecten.mdb", "SELECT * FROM Inventarisaties Where ProjectCode='" & ProjectCodeSql & "'", ArchiveMode, ArchiveLocation, ProjectDirectory, "AsbFileLocation")
                ChangeRecordOfProjectDatabase(DatabaseDirectory & "AsbestRapportageProjecten.mdb", "SELECT * FROM Rapportages Where ProjectCode='" & ProjectCodeSql & "'", ArchiveMode, ArchiveLocation, ProjectDirectory, "APRFileLocation")
            End If
        End If

        '4e blok deleting project folder
        Dim DirectoryFiles() As String = Nothing
        Try
            ' Deleting the source starts by listing every file below it, including files in
            ' subfolders.
            DirectoryFiles = System.IO.Directory.GetFiles(ProjectDirectory, "*.*", IO.SearchOption.AllDirectories).ToArray
        Catch ex As Exception
            ResultStructure.Code = ResultCode_General.DeletingOldProjectFolder
            ResultStructure.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " " & ex.Message.ToString
            Return ResultStructure
        End Try


        ' An empty source is reported as an error and left in place, even though the copy, the
        ' header and the database records have already been changed.
        If DirectoryFiles.Length = 0 Then
            ResultStructure.Code = ResultCode_General.DeletingOldProjectFolder
            ResultStructure.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " geen bestanden vast te stellen"
            gsRALVORIAGeneral.ToLog("ArchiveProject Error E=" & ResultStructure.Message)
            Return ResultStructure
        Else
            For lTeller As Integer = 0 To DirectoryFiles.Length - 1
                Try
                    ' Setting the attributes to Normal clears read-only so Delete does not refuse
                    ' the file. A failure is recorded, but the loop continues, so the message ends
                    ' up holding the last failure.
                    System.IO.File.SetAttributes(DirectoryFiles(lTeller), IO.FileAttributes.Normal)
                    System.IO.File.Delete(DirectoryFiles(lTeller))
                Catch ex As Exception
                    ResultStructure.Code = ResultCode_General.DeletingOldProjectFolder
                    ResultStructure.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " B: " & ex.Message.ToString
                    gsRALVORIAGeneral.ToLog("ArchiveProject Error F=" & ex.Message.ToString & " - " & ResultStructure.Message)
                End Try
            Next
            ' Directory.Delete without recursion removes only empty folders, and parents are
            ' listed before their subfolders. A parent can therefore fail in one pass and succeed
            ' in the next, once its children are gone. Up to four passes run, stopping as soon as
            ' no subfolders remain.
            For lTeller As Integer = 1 To 4
                Try
                    DirectoryFiles = System.IO.Directory.GetDirectories(ProjectDirectory, "*.*", IO.SearchOption.AllDirectories).ToArray
                Catch ex As Exception
                End Try
                If DirectoryFiles.Length > 0 Then
                    For lTeller1 As Integer = 0 To DirectoryFiles.Length - 1
                        Try
                            System.IO.Directory.Delete(DirectoryFiles(lTeller1))
                        Catch ex As Exception
                        End Try
                    Next
                Else
                    Exit For
                End If
            Next

            Try
                ' This last pass over the remaining subfolders records its failures in the result
                ' instead of ignoring them.
                DirectoryFiles = System.IO.Directory.GetDirectories(ProjectDirectory, "*.*", IO.SearchOption.AllDirectories).ToArray
            Catch ex As Exception

            End Try

            If DirectoryFiles.Length > 0 Then
                For lTeller As Integer = 0 To DirectoryFiles.Length - 1
                    Try
                        System.IO.Directory.Delete(DirectoryFiles(lTeller))
                    Catch ex As Exception
                        ResultStructure.Code = ResultCode_General.DeletingOldProjectFolder
                        ResultStructure.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " C: " & ex.Message.ToString
                        gsRALVORIAGeneral.ToLog("ArchiveProject Error F=" & ex.Message.ToString & " - " & ResultStructure.Message)
                    End Try
                Next
            End If
            Try
                ' The source root is removed last; this only succeeds when all its contents are
                ' gone.
                System.IO.Directory.Delete(ProjectDirectory)
            Catch ex As Exception
                ResultStructure.Code = ResultCode_General.DeletingOldProjectFolder
                ResultStructure.Message = gsRALVORIAGeneral.SetText(405, gsTranslationRALVORIAAsbestos(405), gsShowTranslationNumbers) & " D:" & ex.Message.ToString
                gsRALVORIAGeneral.ToLog("ArchiveProject Error F=" & ex.Message.ToString & " - " & ResultStructure.Message)
            End Try

            If Not IsNothing(lvVoortgang) Then
                lvVoortgang.ProgressFormChange(ProgressText & " " & ProjectCode, gsRALVORIAGeneral.SetText(410, gsTranslationRALVORIAAsbestos(410), gsShowTranslationNumbers))
            End If
            ' The result is OK unless a deletion step recorded an error; in either case the copy
            ' and the updated records stay in place.
            Return ResultStructure
        End If


    End Function

End Class

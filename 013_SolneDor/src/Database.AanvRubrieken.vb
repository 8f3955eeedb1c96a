' Checks the "#"-delimited terms in the project description against six fixed terms and a
' configuration file, and appends any unknown term to that file. It also strips leading numbering
' from room and object texts, reads column sizes of the Rapportages table into global length
' settings, and holds a file open or releases it through one shared file number. The schema read
' shares the global connection under a lock and ends the application if the schema cannot be read.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Exception
Imports System.IO
Imports SolneDor.C_EFBase
Imports RALVORIA.AsbestProjectenDB
Imports DalneRia


Partial Module Database

    Public Sub ValideerAANVRUBR()
        Dim liSearch As Integer
        Dim liKomma As Integer
        Dim lsSearch As String
        Dim lstemp As String
        Dim liError As Integer
        Dim lsSave As Boolean
        Dim liFile As Integer

        ' Terms are written between pairs of "#". Only text after the first "#" is scanned, and
        ' liKomma alternates: 1 means the text up to the next "#" is a term, 2 means it is the gap
        ' between two terms. For "Dak #Locatie# tekst #Extra#" the terms "Locatie" and "Extra" are
        ' found and " tekst " is skipped.
        liSearch = InStr(gsProjectOmschrijving, "#")
        If liSearch > 0 Then
            lsSearch = Mid(gsProjectOmschrijving, liSearch + 1)
            liKomma = 1
            Do
                liSearch = InStr(lsSearch, "#")
                If liSearch > 0 Then
                    If liKomma = 1 Then
                        ' check term in Conf\AANVRUBR.DAT
                        lstemp = Mid(lsSearch, 1, liSearch - 1)
                        ' Fixed terms are never looked up or appended.
                        If Not IsVasteAanvRubriek(lstemp) Then
                            liError = 0

                            lsSave = False
                            liFile = FreeFile()
                            ' If the file cannot be opened, ErrCheck sets liError to 1 and resumes
                            ' at the next statement, so the read below is skipped and the term
                            ' counts as new.
                            On Error GoTo ErrCheck
                            FileOpen(liFile, CheckCfgMap("AANVRUBR.DAT"), OpenMode.Input)
                            On Error GoTo 0
                            If liError = 0 Then
                                ' Read errors are ignored. The match is case-insensitive and
                                ' ignores surrounding spaces.
                                On Error Resume Next
                                Do While Not EOF(liFile)
                                    Dim lsRecord As String
                                    lsRecord = LineInput(liFile)
                                    If UCase(Trim(lsRecord)) = UCase(Trim(lstemp)) Then
                                        lsSave = True
                                        Exit Do
                                    End If
                                Loop
                                FileClose(liFile)
                                On Error GoTo 0
                            Else
                                lsSave = False
                            End If

                            If Not lsSave Then
                                ' terminologie toevoegen naar configuratie-bestand
                                On Error Resume Next
                                ' Appending uses the central config directory when AANVRUBR.DAT
                                ' exists there, and the local config directory otherwise. The file
                                ' number from FreeFile is reused because the read handle is closed
                                ' by now or was never opened.
                                If File.Exists(gsDirConfigCentraal & "AANVRUBR.DAT") Then
                                    FileOpen(liFile, gsDirConfigCentraal & "AANVRUBR.DAT", OpenMode.Append)
                                Else
                                    FileOpen(liFile, gsDirConfig & "AANVRUBR.DAT", OpenMode.Append)
                                End If
                                PrintLine(liFile, lstemp)
                                FileClose(liFile)
                                On Error GoTo 0
                            End If
                        End If

                        ' The closing "#" has been consumed, so the next segment is the gap before
                        ' the following term.
                        lsSearch = Mid(lsSearch, liSearch + 1)
                        liKomma = 2
                    Else
                        lsSearch = Mid(lsSearch, liSearch + 1)
                        liKomma = 1
                    End If
                Else
                    Exit Do
                End If
            Loop
        End If
        ' This exit keeps normal flow from falling into the error handler.
        Exit Sub

ErrCheck:

        liError = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns True when the trimmed, upper-cased term equals any one of the six fixed global
    ''' terms, and False when it equals none.
    ''' </summary>
    Public Function IsVasteAanvRubriek(ByVal lsTemp As Object) As Boolean
        IsVasteAanvRubriek = True
        If Trim(UCase(lsTemp)) <> Trim(UCase(gsTermBeperkingen)) And Trim(UCase(lsTemp)) <> Trim(UCase(gsTermBeschrLocatie)) And Trim(UCase(lsTemp)) <> Trim(UCase(gsTermBouwgeschiedenis)) And Trim(UCase(lsTemp)) <> Trim(UCase(gsTermAfwijkingen)) And Trim(UCase(lsTemp)) <> Trim(UCase(gsTermOnvolledigOnderzoek)) And Trim(UCase(lsTemp)) <> Trim(UCase(gsTerm0Onderzoek)) Then
            IsVasteAanvRubriek = False
        End If
    End Function

    Public Function CorrigeerNummers(ByVal lsTekst As String, ByVal lsNiveau As String) As String
        Dim iHulp As Integer

        ' A zero setting turns the correction off and returns the text unchanged.
        If giCorrigeerNummers = 0 Then
            CorrigeerNummers = lsTekst
            Exit Function
        End If

        If lsNiveau = "RUIMTE" Then
            ' Everything up to the first ". " is removed. "3. Kelder" gives 2, so Mid from
            ' position 4 returns "Kelder". A result below 2 means ". " was not found or starts the
            ' text, and the text is kept unchanged.
            iHulp = InStr(lsTekst, ". ")
            If iHulp < 2 Then
                CorrigeerNummers = lsTekst
                Exit Function
            Else
                CorrigeerNummers = Mid(lsTekst, iHulp + 2)
            End If
        ElseIf lsNiveau = "OBJECT" Then
            iHulp = InStr(lsTekst, ". ")
            If iHulp < 2 Then
                CorrigeerNummers = lsTekst
                Exit Function
            Else
                CorrigeerNummers = Mid(lsTekst, iHulp + 2)
            End If
        Else
        End If

    End Function

    Public Sub BepaalLengteDatabaseVelden(ByVal lsDbSource As String)
        Dim lsSQL As String
        Dim objTable As DataTable
        Dim objRow As DataRow
        Dim objCommand As OleDbCommand
        Dim objReader As OleDbDataReader

        ToDump("Start BepaalLengteDatabaseVelden")

        ' Defaults are set first so the globals hold usable values when the database file is
        ' missing or a column is absent.
        giDatabaseLengthProjectCode = 50
        giDatabaseLengthStatus = 50
        giDatabaseLengthOpdrachtgever = 50
        giDatabaseLengthLocatie = 50
        giDatabaseLengthPlaatsnaam = 50
        giDatabaseLengthInspecteur = 50
        giDatabaseLengthRapporteur = 50
        giDatabaseLengthStartdatum = 50
        giDatabaseLengthRapportagedatum = 50
        giDatabaseLengthInvPlan = 255

        If Not File.Exists(lsDbSource) Then Exit Sub

        lsSQL = "SELECT * FROM Rapportages"
        objCommand = New OleDbCommand(lsSQL)
        ' The shared connection is locked so no other thread can use it while it is opened,
        ' queried and closed here.
        SyncLock oConnection
            dbOpenConnection(lsDbSource)
            objCommand.CommandType = CommandType.Text
            objCommand.Connection = oConnection
            Try
                ' KeyInfo makes the reader supply column metadata, including ColumnSize, which
                ' GetSchemaTable exposes below.
                objReader = objCommand.ExecuteReader(CommandBehavior.KeyInfo)
            Catch ex As System.Exception
                ToDump("Error BepaalLengteDatabaseVelden " & ex.Message)
                ' Whichever splash screen may be showing is hidden first so the message box is
                ' visible. Errors from hiding it are swallowed.
                Try
                    If gsTypeOfSplash <> "" Then
                        If gsTypeOfSplash = "NEWBATCH" Then
                            gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
                        Else
                            gsRALVORIAApplications.SplashScreenHide(gdDateStart)
                        End If
                    Else
                        If gsyriLinrMode = "" Then
                            If gbModusCloud Then
                                frmSplashCloudRapportage.Hide()
                            Else
                            End If
                        Else
                        End If
                    End If
                Catch
                End Try

                ' After the message, End terminates the whole application.
                MsgBox("Het uitlezen van het databaseschema gaat fout! Overzicht kan niet getoond worden (ERR100)", vbInformation, gsSoftwareNaam)
                End

            End Try
            objTable = objReader.GetSchemaTable()

            ' Each schema row describes one column. Names are compared in lower case, and the
            ' ColumnSize text is converted implicitly to the integer globals because Option Strict
            ' is off.
            For Each objRow In objTable.Rows
                If objRow("ColumnName").ToString.ToLower = "inspecteur" Then
                    giDatabaseLengthInspecteur = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "projectcode" Then
                    giDatabaseLengthProjectCode = objRow("ColumnSize").ToString
                End If

                If objRow("ColumnName").ToString.ToLower = "status" Then
                    giDatabaseLengthStatus = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "opdrachtgever" Then
                    giDatabaseLengthOpdrachtgever = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "locatie" Then
                    giDatabaseLengthLocatie = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "plaatsnaam" Then
                    giDatabaseLengthPlaatsnaam = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "rapporteur" Then
                    giDatabaseLengthRapporteur = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "startdatum" Then
                    giDatabaseLengthStartdatum = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "rapportagedatum" Then
                    giDatabaseLengthRapportagedatum = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "type" Then
                    giDatabaseLengthType = objRow("ColumnSize").ToString
                End If
                If objRow("ColumnName").ToString.ToLower = "invplan" Then
                    giDatabaseLengthInvPlan = objRow("ColumnSize").ToString
                End If
            Next

            oConnection.Close()
            objCommand.Dispose()
            objReader.Close()
        End SyncLock

        ToDump("Eind BepaalLengteDatabaseVelden")

        ' The default cursor is restored and pending window messages are processed.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Public Sub LockAprFile(ByVal lsModus As String, ByVal lsFilenaam As String)
        ' The mode is compared case-insensitively, and any mode other than "lock" or "unlock" does
        ' nothing. giFreefileLockApr holds the open file number, and -1 means no file is held.
        If lsModus.ToLower = "lock" Then
            'File lockeren door file open te zetten.
            giFreefileLockApr = FreeFile()
            Try
                FileOpen(giFreefileLockApr, lsFilenaam, OpenMode.Input)

            Catch ex As Exception
                ' A failed open records -1 so a later "unlock" skips closing.
                giFreefileLockApr = -1
            End Try
        ElseIf lsModus.ToLower = "unlock" Then
            If giFreefileLockApr > -1 Then
                Try
                    FileClose(giFreefileLockApr)
                Catch ex As Exception
                    giFreefileLockApr = -1
                End Try
                ' After unlocking, the number is reset whether or not the close succeeded.
                giFreefileLockApr = -1
            End If
        End If
    End Sub


End Module

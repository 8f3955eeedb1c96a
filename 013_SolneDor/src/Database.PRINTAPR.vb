' Saves the whole in-memory project, held in module-level globals, as a text file with one value
' per line. PRINTAPR unlocks the project file and copies each object's removal method into its
' remediation type. It then rotates up to five backups and opens the file for output, with retries
' that can fall back to a timestamped .APSAVE name or to a folder the user picks. After that it
' writes fixed sections in a fixed order: each variable-length list is preceded by its count, and
' the room and object blocks take their length from giNrRecord1 and giNrRecord2. Failures in
' backup copies and opens are caught by the shared haff handler, which raises liError for the
' caller to check, and the file is closed and passed to LockAprFile again under the original name
' before True is returned.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Math
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports RALVORIA.General
Imports RALVORIA.Asbestos
Imports RALVORIA.Asbestos.General_2017
Imports RALVORIA.Asbestos.General_Asbest
Imports MySql.Data.Types.MySqlDecimal
Imports System.Data.SqlTypes
Imports MySql.Data.MySqlClient
Imports System.Runtime.CompilerServices
Imports RALVORIA.Smart
Imports RALVORIA.Email
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports RALVORIA.AsbestProjectenDB

Partial Module Database


    '   This function creates an APR file
    ' PRINTAPR functie ==========================================================================================================
    Function PRINTAPR(ByVal lsProjectFile As String,
                      ByVal lsModus As String,
                      ByRef lsErrorRetour As String) As Boolean
        ' Writes the whole project as one line-per-value text file. It returns True once the file
        ' is written and locked again. It returns False only in modes OPSLAANDOORGAAN and
        ' MAAKRAPPORT, when the file still cannot be opened on the fifth attempt. In MAAKRAPPORT
        ' the last error text is also passed back through lsErrorRetour.
        Dim lsCheckStr As String
        ' Holds the text of the last error caught by haff. It goes into the backup dump messages,
        ' and in MAAKRAPPORT mode it is handed back through lsErrorRetour.
        Dim lsFoutmelding As String = ""
        ' Keeps the name the caller passed. lsProjectFile can be reassigned to a .APSAVE name
        ' during the open attempts, and this copy is used to build the folder-dialog file name and
        ' to restore lsProjectFile afterwards.
        Dim lsOrigineleProjectFile As String
        ' File number from FreeFile. Every PrintLine below writes through it, and FileClose
        ' releases it at the end.
        Dim liFile As Integer
        ' Flag set to 1 by the haff handler. Each guarded call first resets it to 0 and reads it
        ' right after the matching On Error GoTo 0.
        Dim liError As Integer
        ' Scratch value for the investigation plan fields read near the end under On Error Resume
        ' Next.
        Dim lsTemp As String
        ' liCounter runs over flat lists, liCounter1 over rooms 1 to giNrRecord1, and liCounter2
        ' over the objects of one room, 1 to giNrRecord2(room). All three are 1-based throughout.
        Dim liCounter As Integer, liCounter1 As Integer, liCounter2 As Integer

        ' DoEvents lets the wait cursor appear before the file work blocks the UI.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        'Deze file unlocken
        LockAprFile("UNLOCK", lsProjectFile)

        ' Copies each object's removal method into its remediation type before writing. Both
        ' positions in the file then hold the same value. The in-memory remediation type is
        ' overwritten as well.
        If Algemeen.giNrRecord1 > 0 Then
            ' Example: with giNrRecord1 = 2, giNrRecord2(1) = 3 and giNrRecord2(2) = 0, three
            ' values are copied for room 1 and room 2 is skipped by the inner check.
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Because of this copy, the remediation type line and the removal method
                        ' line of each object block below carry the same text.
                        gsObjectTypeSanering(liCounter1, liCounter2) = gsObjectVerwijderingsmethode(liCounter1, liCounter2)

                    Next
                End If
            Next
        End If

        'backup creeeren versie APR_2021
        Dim path As String
        ' i is used twice: first as the backup slot counter in the rotation loop, then as the
        ' attempt counter in the open loop.
        Dim i As Int32 'Aantal backups
        ' Backups are made only when the project file already exists. A first save creates none.
        If IO.File.Exists(lsProjectFile) Then
            ' Clears attributes such as read-only. Otherwise the overwrite by the open for output
            ' below would fail.
            IO.File.SetAttributes(lsProjectFile, IO.FileAttributes.Normal)
            ' Strips the last four characters, a dot and a three-letter extension. The backup
            ' names use that base.
            path = lsProjectFile.Substring(0, lsProjectFile.Length - 4) ' verwijder de extensie
            ' Starts at the highest slot. Each pass copies slot i - 1 into slot i, so the first
            ' pass moves backapr_4 over backapr_5.
            i = 5
            ' Shifts the backups from the top down: 4 to 5, 3 to 4, 2 to 3, 1 to 2. Each is copied
            ' before its own slot is overwritten. Then the current file becomes backapr_1. At most
            ' five backups are kept, and the old backapr_5 is lost.
            Do
                ' A missing slot is skipped. Example: with only backapr_1 and backapr_2 present,
                ' the passes for i = 5 and i = 4 copy nothing, i = 3 copies 2 to 3 and i = 2
                ' copies 1 to 2.
                If IO.File.Exists(path & ".backapr_" & (i - 1).ToString) Then
                    ' Reset before the guarded copy so a flag left from an earlier pass is not
                    ' read as a new failure.
                    liError = 0
                    ' Routes any exception from the copy to the haff handler instead of ending the
                    ' function.
                    On Error GoTo haff
                    ' A failed copy is only logged, with the text caught by the handler. The save
                    ' goes on with the remaining backups.
                    IO.File.Copy(path & ".backapr_" & (i - 1).ToString, path & ".backapr_" & (i).ToString, True)
                    ' Turns the handler off again, so any error after this statement goes to the
                    ' caller instead of setting liError.
                    On Error GoTo 0
                    ' liError is 1 only when haff ran for this copy.
                    If liError = 1 Then
                        ' With gbMakeDataDump off, a failed backup copy leaves no record at all.
                        If gbMakeDataDump = True Then
                            ToDump("Fout tijdens wegschrijven backups! " & path & ".backapr_" & (i - 1).ToString & " naar " & path & ".backapr_" & (i).ToString & ". Betreft: " & lsFoutmelding)
                        End If
                        ' Cleared so the next pass starts without a pending failure.
                        liError = 0
                    End If
                End If
                ' Moves one slot down.
                i = i - 1
            Loop While i >= 2
            ' Same guard pattern as in the loop, now around the copy of the live project file.
            liError = 0
            On Error GoTo haff
            ' Overwrite is needed because backapr_1 still exists after being copied to slot 2.
            IO.File.Copy(lsProjectFile, path & ".backapr_1", True)
            On Error GoTo 0
            ' A failure here is only logged, like the rotation copies, and the save continues.
            If liError = 1 Then
                If gbMakeDataDump = True Then
                    ToDump("Fout tijdens wegschrijven backups! " & lsProjectFile & " naar " & path & ".backapr_1. Betreft: " & lsFoutmelding)
                End If
                ' Reset so the open loop below starts with a clean flag.
                liError = 0
            End If
        End If
        ' Taken after the backups and before any renaming, so it is exactly the name passed in.
        lsOrigineleProjectFile = lsProjectFile

        ' The open attempts start with an empty error text.
        lsFoutmelding = ""
        ' Up to six attempts to open the file for output. Attempts 1 to 4 wait 500 ms each on
        ' failure, about 2 seconds in all. Attempt 5 either gives up or switches to a timestamped
        ' .APSAVE name in the same folder, with no wait. Attempt 6 tries that name, then asks the
        ' user for a folder.
        For i = 1 To 6
            ' Reset at the start of each attempt so the check below reflects only this open.
            liError = 0
            ' A new file number is taken on every attempt.
            liFile = FreeFile()
            ' Sends a failing open to haff, which sets liError and resumes at the next statement.
            On Error GoTo haff
            ' Output mode creates the file or truncates an existing one. Writing therefore starts
            ' from an empty file.
            FileOpen(liFile, lsProjectFile, OpenMode.Output)
            ' Handler off again before the result is checked.
            On Error GoTo 0
            ' Attempts 1 to 4 fall to the sleep branch; 5 and 6 take the special branches below.
            If liError = 1 Then
                If gbMakeDataDump = True Then
                    ' Logged on each failed attempt when dumping is on, so a dump shows how many
                    ' attempts failed.
                    ToDump("PRINTAPR: problems openeing: " & lsProjectFile)
                End If
                ' The two named modes end here without a fallback file. Every other mode goes on
                ' to the .APSAVE copy.
                If i = 5 Then
                    ' Other mode values, including an empty one, take the .APSAVE fallback path
                    ' instead.
                    If lsModus = "OPSLAANDOORGAAN" Or lsModus = "MAAKRAPPORT" Then
                        ' The cursor is reset here because this early return skips the reset at
                        ' the end of the function.
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        ' Lets the default cursor show before control goes back to the caller.
                        System.Windows.Forms.Application.DoEvents()
                        If lsModus = "MAAKRAPPORT" Then
                            ' Only MAAKRAPPORT gets the error text; in OPSLAANDOORGAAN
                            ' lsErrorRetour is left untouched.
                            lsErrorRetour = lsFoutmelding
                        End If

                        'lock
                        LockAprFile("LOCK", lsProjectFile)

                        ' Nothing has been written at this point; the caller learns of the failure
                        ' only through False and, in MAAKRAPPORT, the error text.
                        Return False
                    Else
                        ' File name part of the path, after the last backslash.
                        Dim lsProjectFileOnly As String
                        ' Example: for a path ending in "\x.apr" this gives "x.apr".
                        lsProjectFileOnly = lsProjectFile.Substring(lsProjectFile.LastIndexOf("\") + 1)
                        ' Removes the last four characters, a dot and a three-letter extension. It
                        ' then appends an underscore, a 14-digit timestamp in yyyyMMddHHmmss form
                        ' and .APSAVE. The path must contain a backslash to be split here.
                        lsProjectFileOnly = lsProjectFileOnly.Substring(0, lsProjectFileOnly.Length - 4) & "_" & Format(Now(), "yyyyMMddHHmmss").ToString & ".APSAVE"
                        ' Folder part of the path, up to but not including the last backslash.
                        Dim lsProjectFilePathOnly As String
                        ' Passed through ProperPath before the new file name is appended.
                        lsProjectFilePathOnly = lsProjectFile.Substring(0, lsProjectFile.LastIndexOf("\"))
                        ' From here on lsProjectFile names the .APSAVE file in the same folder.
                        ' Attempt 6 opens this name at once, since this branch does not sleep.
                        lsProjectFile = ProperPath(lsProjectFilePathOnly) & lsProjectFileOnly
                    End If
                ElseIf i = 6 Then
                    ' Shown before the folder dialog, once the .APSAVE name in the project folder
                    ' has also failed.
                    MsgBox(TEKST(2980), vbCritical, gsSoftwareNaam)

                    'zet de file tijdelijk ergens anders
                    Dim fbbFileBackupBrowse As New Windows.Forms.FolderBrowserDialog
                    ' First prompt text; it is replaced by other TEKST entries after a failed open
                    ' or a Cancel.
                    Dim lsBackupMap As String = TEKST(2981)
                    Dim lsProjectFileOnly As String
                    Dim DirPath As String
                    ' The With block lets the loop below use the dialog's properties directly.
                    With fbbFileBackupBrowse
                        ' Cancel does not end this loop. It only changes the prompt text, and the
                        ' dialog returns until a file in the chosen folder opens.
                        Do
                            ' Set at the start of each round so the prompt changed in the previous
                            ' round is shown.
                            .Description = lsBackupMap
                            ' gsDirProject is the starting folder of each dialog round.
                            .SelectedPath = gsDirProject
                            ' Each time the dialog opens it starts again in the project folder.
                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                ' Builds the name from the original project file, not the .APSAVE
                                ' name of attempt 5, so the stamp is added once.
                                lsProjectFileOnly = lsOrigineleProjectFile.Substring(lsOrigineleProjectFile.LastIndexOf("\") + 1)
                                ' Example: "x.apr" becomes "x_" followed by fourteen timestamp
                                ' digits and ".APSAVE". The stamp is taken again on each round, so
                                ' two rounds can give different names.
                                lsProjectFileOnly = lsProjectFileOnly.Substring(0, lsProjectFileOnly.Length - 4) & "_" & Format(Now(), "yyyyMMddHHmmss").ToString & ".APSAVE"
                                ' DirPath is assigned only here, when the user confirms a folder.
                                DirPath = .SelectedPath
                                ' The chosen folder now holds the file; lsProjectFile points there
                                ' until it is restored after the loop.
                                lsProjectFile = ProperPath(DirPath) & lsProjectFileOnly
                                ' Reset before this open, so a failure from attempt 6 itself or
                                ' from an earlier round is not carried over.
                                liError = 0
                                ' Same guard pattern as the main attempts.
                                On Error GoTo haff
                                'open voor output in open mode 
                                FileOpen(liFile, lsProjectFile, OpenMode.Output)
                                ' Handler off before the flag is read.
                                On Error GoTo 0
                                ' A failed open keeps the loop going with a different prompt.
                                If liError = 1 Then
                                    ' The prompt text changes after a failed open, and again at
                                    ' 153 after Cancel.
                                    lsBackupMap = TEKST(2982)
                                Else
                                    ' The only way out of the dialog loop is a successful open.
                                    Exit Do
                                End If
                            Else
                                ' Cancel leaves lsProjectFile unchanged and shows the dialog again
                                ' with this prompt.
                                lsBackupMap = TEKST(2983)
                            End If
                        Loop
                    End With
                    ' Tells the user the chosen folder, the new file name and the folder of the
                    ' original file. This happens only when the folder dialog was used.
                    MsgBox(TEKST(2984) & vbCrLf &
                           "   " & DirPath & vbCrLf &
                           TEKST(2987) & vbCrLf &
                           "   " & lsProjectFileOnly & vbCrLf &
                           TEKST(2985) & vbCrLf &
                           "   " & lsOrigineleProjectFile.Substring(0, lsOrigineleProjectFile.LastIndexOf("\")) & vbCrLf & vbCrLf &
                           TEKST(2986),
                           vbInformation,
                           gsSoftwareNaam)
                    ' The file is open at this point, so the retry loop ends.
                    Exit For
                Else
                    ' Waits half a second before the next attempt at the same name.
                    System.Threading.Thread.Sleep(500)
                    ' Retries the same name. On attempts 1 to 4 lsProjectFile has not been changed
                    ' yet.
                    Continue For
                End If
            Else
                ' Success on any attempt ends the loop with the file open under the current
                ' lsProjectFile.
                Exit For
            End If
        Next
        ' The path is set back to the original name even when the data went to a .APSAVE file. The
        ' dump text and the LOCK call below therefore always name the original project file.
        lsProjectFile = lsOrigineleProjectFile
        ' Reached only with an open file; the early return is the one path that skips it.
        If gbMakeDataDump = True Then
            ' The logged name is the original one, because lsProjectFile was restored just above.
            ToDump("PRINTAPR: sucsess openeing: " & lsProjectFile)
        End If

        '   Print all data seperatly
        PrintLine(liFile, Trim(DLIM) & "V22")

        '01
        PrintLine(liFile, "*****Algemene gegevens*****")
        ' Each PrintLine writes one value followed by a line break. A reader takes the values back
        ' by position, so adding, removing or reordering any line shifts every value after it.
        PrintLine(liFile, PROJAPP)
        PrintLine(liFile, STARTDATE)
        PrintLine(liFile, gsRepdate)
        PrintLine(liFile, gsAutorisatie)
        PrintLine(liFile, gsOpdrachtgever)
        PrintLine(liFile, gsLocationStreet)
        PrintLine(liFile, gsPlaatsnaam)
        PrintLine(liFile, gsGemeente)
        PrintLine(liFile, gsXCoordAlg)
        PrintLine(liFile, gsYCoordAlg)
        PrintLine(liFile, gsOppervlak)
        ' DLIM lines stand at fixed places between values. Each one is a position in the layout
        ' just as a value is, and removing one would shift what follows.
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsOmvangInspectie)
        PrintLine(liFile, gsRisicoBeoordeling)
        PrintLine(liFile, gsOppervlakBebouwd)
        ' Two values share one line, separated by "#####".
        PrintLine(liFile, gsEigenaarNaam & "#####" & gsDoelRapport)
        ' Client block: company name, three contact fields and address, then DLIM and the
        ' remaining client fields.
        PrintLine(liFile, gsKlantBedNaam)
        PrintLine(liFile, gsContTitle)
        PrintLine(liFile, gsContFore)
        PrintLine(liFile, gsContLast)
        PrintLine(liFile, gsKlantAdres)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsKlantPostcode)
        PrintLine(liFile, gsKlantEmail)
        PrintLine(liFile, gsKlantNummer)
        PrintLine(liFile, gsKlantAfdeling)
        PrintLine(liFile, DLIM)

        ' Invoice block, written without a count. The number of lines is fixed, and the three
        ' price values and the VAT value follow in this order.
        PrintLine(liFile, gsFactuurBedNaam)
        PrintLine(liFile, gsFactuurContTitle)
        PrintLine(liFile, gsFactuurContFore)
        PrintLine(liFile, gsFactuurContLast)
        PrintLine(liFile, gsFactuurAdres)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsFactuurPostcode)
        PrintLine(liFile, gsFactuurNummer)
        PrintLine(liFile, gsFactuurDebNummer)
        PrintLine(liFile, gsFactuurPrijsExBTW)
        PrintLine(liFile, gsFactuurPrijsExBTWTotaal)
        PrintLine(liFile, gsFactuurBTW)
        PrintLine(liFile, gsFactuurPrijsInBTW)

        ' Four single values closing the general block.
        PrintLine(liFile, gsTelefoon)
        PrintLine(liFile, gsFax)
        PrintLine(liFile, gsKlantRp)
        PrintLine(liFile, gsKlantLand)

        '   Print all other data seperatly
        PrintLine(liFile, TYPEONDERZOEK)
        PrintLine(liFile, gsNaamAsbestBestand)
        ' Two empty lines that keep the positions of the following fields.
        PrintLine(liFile, "")
        PrintLine(liFile, "")


        ' Remarks, description, history and deviations each sit before a DLIM line.
        PrintLine(liFile, gsOpmerkingen)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsLocatieOmschrijving)
        PrintLine(liFile, DLIM)

        PrintLine(liFile, gsBouwgeschiedenis)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsAfwijkingen)
        PrintLine(liFile, DLIM)

        PrintLine(liFile, gsOnvolledigOnderzoek)
        PrintLine(liFile, DLIM)

        ' Investigation texts and advice, separated by DLIM lines at these fixed positions.
        PrintLine(liFile, gs0Onderzoek)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gs0OnderzoekAdvies)
        PrintLine(liFile, gsToelBOnderzoek)

        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsBOnderzoekAdvies)

        'UPDATE januari 2020
        PrintLine(liFile, gsRecenteSanering)
        PrintLine(liFile, gsRecenteSaneringText)
        PrintLine(liFile, DLIM)

        '12
        PrintLine(liFile, CONCLOC(1))
        PrintLine(liFile, DLIM)
        PrintLine(liFile, STDCONC(1))

        '13
        lsCheckStr = Trim(Str(gsSituatieschetsMode)) & Trim(Str(giInspectie))
        ' If the combined text is not a valid integer, liCounter stays 0, its starting value, and
        ' 0 is written.
        On Error Resume Next
        ' The two numbers are joined as digits, not added: mode 2 and inspection 1 give "2" and
        ' "1", then "21", written as 21. Str puts a leading space before a non-negative number,
        ' which the Trim calls remove.
        liCounter = CInt(lsCheckStr)
        On Error GoTo 0
        ' The integer itself is written, not lsCheckStr.
        PrintLine(liFile, liCounter)

        '14
        PrintLine(liFile, "")
        ' Preceded by an empty placeholder line.
        PrintLine(liFile, gsSituatieschetsNrEmptyPages)

        '15
        PrintLine(liFile, giNrFotos)
        ' Counted lists write the count first and then that many lines. A count of zero or less
        ' writes only the count.
        If giNrFotos > 0 Then
            ' Three lines per photo, directly after the count.
            For liCounter = 1 To giNrFotos
                PrintLine(liFile, gsFotoBestand(liCounter))
                PrintLine(liFile, gsFotoLegenda(liCounter))
                PrintLine(liFile, gsFotoRuimte(liCounter))
            Next
        End If

        '16
        PrintLine(liFile, gsRamingSubtotaal)


        ' Contingency amount, then a DLIM line before the sketch PDF list.
        PrintLine(liFile, gsRamingOnvoorzien)
        PrintLine(liFile, DLIM)
        '17
        PrintLine(liFile, giSituatieschetsNrPDF)
        ' Same count-then-items shape as the photos, one line per PDF.
        If giSituatieschetsNrPDF > 0 Then
            For liCounter = 1 To giSituatieschetsNrPDF
                PrintLine(liFile, gsSituatieschetsPDF(liCounter))
            Next
        End If

        ' Analysis appendix PDFs: count, then that many lines, then mode and number of empty
        ' pages.
        PrintLine(liFile, giAnalyseresultatenBijlageNrPDF)
        If giAnalyseresultatenBijlageNrPDF > 0 Then
            For liCounter = 1 To giAnalyseresultatenBijlageNrPDF
                PrintLine(liFile, gsAnalyseresultatenBijlagePDF(liCounter))
            Next
        End If

        ' Written even when the PDF count is zero.
        PrintLine(liFile, giAnalyseresultatenBijlageMode)
        PrintLine(liFile, gsAnalyseresultatenBijlageNrEmptyPages)
        ' SMART appendix: count, items, then mode and number of empty pages, mirroring the
        ' analysis appendix.
        PrintLine(liFile, giSMARTBijlageNrPDF)
        If giSMARTBijlageNrPDF > 0 Then
            For liCounter = 1 To giSMARTBijlageNrPDF
                PrintLine(liFile, gsSMARTBijlagePDF(liCounter))
            Next
        End If
        PrintLine(liFile, giSMARTBijlageMode)
        PrintLine(liFile, gsSMARTBijlageNrEmptyPages)

        '18
        PrintLine(liFile, gsRamingTotaal)

        '19
        PrintLine(liFile, gsRamingHflEuro)

        '20
        PrintLine(liFile, giAantalRaming)
        ' Example: with three estimate lines, 21 lines follow the count.
        If giAantalRaming > 0 Then
            ' Seven lines per cost-estimate line.
            For liCounter = 1 To giAantalRaming
                PrintLine(liFile, gsRamingNaam(liCounter))
                PrintLine(liFile, gsRamingObject(liCounter))
                PrintLine(liFile, gsRamingBeschrijving(liCounter))
                PrintLine(liFile, gsRamingAantal(liCounter))
                PrintLine(liFile, gsRamingEenheid(liCounter))
                PrintLine(liFile, gsRamingPrijsStuk(liCounter))
                PrintLine(liFile, gsRamingPrijsTotaal(liCounter))
            Next
        End If

        '21
        PrintLine(liFile, giNrBronnen)
        ' Count-then-items lists follow one after another: sources, items needing attention, then
        ' items not needing attention.
        If giNrBronnen > 0 Then
            For liCounter = 1 To giNrBronnen
                PrintLine(liFile, gsBronnenResearch(liCounter))
            Next
        End If

        PrintLine(liFile, giNrItemsAandacht)
        If giNrItemsAandacht > 0 Then
            For liCounter = 1 To giNrItemsAandacht
                PrintLine(liFile, gsItemsAandacht(liCounter))
            Next
        End If

        PrintLine(liFile, giNrItemsAandachtNiet)
        If giNrItemsAandachtNiet > 0 Then
            For liCounter = 1 To giNrItemsAandachtNiet
                PrintLine(liFile, gsItemsAandachtNiet(liCounter))
            Next
        End If


        '22
        PrintLine(liFile, "***** 0-records *****")

        ' Project description, followed by two DLIM lines in a row.
        PrintLine(liFile, gsProjectOmschrijving)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsProjectOmschrijvingKort)
        PrintLine(liFile, gsTypenInventarisatieUitgevoerd)
        ' gsLocationStreet is written here a second time; it also appears in the general block.
        PrintLine(liFile, gsLocationStreet)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsPostcodeLokatie)
        ' Empty placeholder line.
        PrintLine(liFile, "")

        ' Expiry date of the report, directly after the placeholder.
        PrintLine(liFile, gsVervalDatumRapport)

        PrintLine(liFile, gsOmvangOnderzoekKort)
        ' Six third-party fields in a fixed row, then order number and control fields.
        PrintLine(liFile, gsDerdePartijDirectieVoerder)
        PrintLine(liFile, gsDerdePartijProjectbegeleiding)
        PrintLine(liFile, gsDerdePartijAsbestverwijderingsbedrijf)
        PrintLine(liFile, gsDerdePartijLaboVrijgave)
        PrintLine(liFile, gsDerdePartijAsbestInventarisatieBedrijf)
        PrintLine(liFile, gsDerdePartijAsbestInventarisatieBedrijfAscert)
        PrintLine(liFile, gsOrdernummer)
        PrintLine(liFile, gsControleStukken)
        PrintLine(liFile, gsControleOverige)
        PrintLine(liFile, gsControleOverigeTekst)
        PrintLine(liFile, gsMogelijkAanwezigeToepassingen)
        ' Earlier-investigation fields: one flag, then the publisher details and the report
        ' number.
        PrintLine(liFile, gsEerderOnderzoekUitgevoerd)
        PrintLine(liFile, gsEerderUitgeverDoor)
        PrintLine(liFile, gsEerderUitgeverSCA)
        PrintLine(liFile, gsEerderUitgeverDIA)
        PrintLine(liFile, gsEerderUitgeverIDDIA)
        PrintLine(liFile, gsEerderUitgeverRapportnummer)
        PrintLine(liFile, gsEerderUitgeverVrijgave)
        PrintLine(liFile, gsAangeleverdeDocumentenKadKaar)
        PrintLine(liFile, gsAangeleverdeDocumentenPlattegrond)
        PrintLine(liFile, gsAangeleverdeDocumentenRapporages)
        PrintLine(liFile, gsAangeleverdeDocumentenFotos)

        ' Five interview fields, one line each.
        PrintLine(liFile, gsInterviewBewoners)
        PrintLine(liFile, gsInterviewGebruiker)
        PrintLine(liFile, gsInterviewAannemers)
        PrintLine(liFile, gsInterviewTechnischeDienst)
        PrintLine(liFile, gsInterviewOverige)

        ' Cadastral map mode and number of empty pages, each followed by an empty placeholder
        ' line.
        PrintLine(liFile, gsKadasterkaartMode)
        PrintLine(liFile, "")

        PrintLine(liFile, gsKadasterkaartNrEmptyPages)
        PrintLine(liFile, "")
        ' gsPlaatsnaam is written a second time here; it also appears in the general block.
        PrintLine(liFile, gsPlaatsnaam)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsAanvullendeRubrieken)

        ' Inspectors, DLIM, then the subject of the inspection with its two extra fields.
        PrintLine(liFile, gsNaamInspecteurs)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsOnderwerpInspectie)

        PrintLine(liFile, gsOnderwerpInspectieAnders)
        PrintLine(liFile, gsOnderwerpInspectieOpmerking)

        PrintLine(liFile, gsDatumInspectie)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsInventarisatieVolledig)
        ' gsOpdrachtgever is written a second time here; it also appears in the general block.
        PrintLine(liFile, gsOpdrachtgever)
        PrintLine(liFile, DLIM)
        PrintLine(liFile, gsMethodeRisicopunten)
        PrintLine(liFile, gsProjectSpecifiekeBeperkingen)
        PrintLine(liFile, DLIM)

        '23
        PrintLine(liFile, "***** Overige records *****")
        ' Number of rooms. With 0, all room and object blocks below write no lines.
        PrintLine(liFile, giNrRecord1)
        ' giNrRecord1 and giNrRecord2 are written only here. Every later room or object block has
        ' no count of its own. Its line count comes from these two numbers, so they must match the
        ' arrays.
        If giNrRecord1 > 0 Then
            '104
            For liCounter1 = 1 To giNrRecord1
                ' The header holds the room number and name; the name is then written again on its
                ' own line.
                PrintLine(liFile, "***** Gegevens ruimte " & liCounter1 & " " & gsRuimteNaam(liCounter1) & " *****")
                PrintLine(liFile, gsRuimteNaam(liCounter1))
                PrintLine(liFile, gsRuimteOmschrijving(liCounter1))
                PrintLine(liFile, DLIM)
                PrintLine(liFile, gsRuimteNaamInspecteur(liCounter1))
                PrintLine(liFile, gsRuimteDatumInspectie(liCounter1))
                PrintLine(liFile, gsRuimteAfmeting(liCounter1))
                ' Empty line inside each room block.
                PrintLine(liFile, "")
                PrintLine(liFile, gsRuimteOpmerkingen(liCounter1))
                PrintLine(liFile, DLIM)
                ' Index 1 of CONCLOC and STDCONC belongs to the project as a whole. Room n uses
                ' index n + 1.
                PrintLine(liFile, CONCLOC(liCounter1 + 1))
                PrintLine(liFile, DLIM)
                PrintLine(liFile, STDCONC(liCounter1 + 1))
                PrintLine(liFile, DLIM)
                PrintLine(liFile, "")
                ' Two room fields, then the object count of this room.
                PrintLine(liFile, gsRuimtePlaatsProduct(liCounter1))
                PrintLine(liFile, gsRuimteGebruikRuimte(liCounter1))
                ' Number of objects in this room. A reader uses it here and for each later
                ' per-object block of this room.
                PrintLine(liFile, giNrRecord2(liCounter1))
                If giNrRecord2(liCounter1) > 0 Then
                    '105
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Object header line with the object name, which is then written again on
                        ' its own line.
                        PrintLine(liFile, "***** Gegevens object " & gsObjectNaam(liCounter1, liCounter2) & " *****")
                        PrintLine(liFile, gsObjectNaam(liCounter1, liCounter2))

                        PrintLine(liFile, gsObjectOmschrijving(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        PrintLine(liFile, gsObjectHoofdgroep(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectAspect(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        PrintLine(liFile, gsObjectInvloedBuitenaf(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectPlaatsProduct(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectGebruikRuimte(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        ' Holds the same text as the removal method further down in this block,
                        ' because of the copy made before writing.
                        PrintLine(liFile, gsObjectTypeSanering(liCounter1, liCounter2))

                        ' Inspector and inspection date of the object.
                        PrintLine(liFile, gsObjectNaamInspecteur(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectDatumInspectie(liCounter1, liCounter2))

                        ' Surface, inspectability and reason for non-inspectability, then DLIM and
                        ' an empty placeholder.
                        PrintLine(liFile, gsObjectOppAsbest(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectInspecteerbaarheid(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectRedenNietInspecteerbaar(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        PrintLine(liFile, "")
                        ' Suspicion, advice, reason, reach, confirmation and risk judgement, one
                        ' line each in this order.
                        PrintLine(liFile, gsObjectVermoedenAsbest(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectVermoedenAsbestTypeBAdvies(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectVermoedenAsbestReden(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectBereikbaarheid(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectBevestiging(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectRisicoOordeel(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        ' Risk class, its footer text, asbestos type and asbestos kind, one line
                        ' each.
                        PrintLine(liFile, gsRisicoklasse(liCounter1, liCounter2))
                        PrintLine(liFile, gsRisicoklasseVoettekst(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectTypeAsbest(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectSoortAsbest(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        ' Urgency value and its text, separated from the next fields by DLIM.
                        PrintLine(liFile, gsObjectSaneringsUrgentie(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectSaneringsUrgentieTekst(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        PrintLine(liFile, gsObjectOppStructuur(liCounter1, liCounter2))

                        PrintLine(liFile, gsObjectOppConditie(liCounter1, liCounter2))
                        ' Same value as the remediation type written earlier in this block.
                        PrintLine(liFile, gsObjectVerwijderingsmethode(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        ' Two empty placeholder lines between DLIM lines.
                        PrintLine(liFile, "")
                        PrintLine(liFile, "")
                        PrintLine(liFile, DLIM)
                        ' Sample-analysed field followed by an empty placeholder.
                        PrintLine(liFile, gsObjectMonstergeanalyseerd(liCounter1, liCounter2))
                        PrintLine(liFile, "")
                        PrintLine(liFile, gsObjectOpmerkingen(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)
                        PrintLine(liFile, gsObjectHecht(liCounter1, liCounter2))
                        PrintLine(liFile, "")
                        ' An empty or "0" confirmation is written as "1". The global is changed
                        ' too, so the in-memory value is "1" after saving.
                        If gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = "" Or gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = "0" Then gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2) = "1"
                        ' The value written here is never empty or "0", because of the replacement
                        ' just above.
                        PrintLine(liFile, CStr(gsObjectBevestigingVermoedenAsbest(liCounter1, liCounter2)))

                        ' Conclusion remark, DLIM, then unforeseen costs and the risk class
                        ' explanation.
                        PrintLine(liFile, gsObjectOpmerkingConclusie(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)

                        ' The object block ends with DLIM after these two lines.
                        PrintLine(liFile, gsObjectOnvoorzien(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectRisicoKlasseToel(liCounter1, liCounter2))
                        PrintLine(liFile, DLIM)


                    Next
                End If
            Next
        End If

        '24
        PrintLine(liFile, gsEigenaarAdres)
        ' Owner and location contact details, one line each, then DLIM after the future use field.
        PrintLine(liFile, gsEigenaarPostcode)
        PrintLine(liFile, gsEigenaarPlaats)
        PrintLine(liFile, gsEigenaarTelefoon)
        PrintLine(liFile, gsEigenaarEmail)
        PrintLine(liFile, gsLocatieTelefoon) 'versie 9.7.6
        PrintLine(liFile, gsLocatieEmail)
        PrintLine(liFile, gsLocatieInGebruik)

        PrintLine(liFile, gsToekomstigGebruik)
        PrintLine(liFile, DLIM)
        '25

        If giNrRecord1 > 0 Then
            ' Example: rooms with 2 and 3 objects give five empty lines in this block.
            For liCounter1 = 1 To giNrRecord1
                ' One empty line per object, kept so the following fields stay in place.
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Written for each object and carries no data.
                        PrintLine(liFile, "")
                    Next
                End If
            Next
        End If

        ' van versie 5.3.4 - 11-07-2000
        PrintLine(liFile, giKadasterkaartNrPDF)
        If giKadasterkaartNrPDF > 0 Then
            For liCounter = 1 To giKadasterkaartNrPDF
                PrintLine(liFile, gsKadasterkaartPDF(liCounter))
            Next
        End If

        '26
        PrintLine(liFile, gsProjectFase)
        ' The room and object indexes interleave. Each room's index is followed by the indexes of
        ' its objects.
        PrintLine(liFile, giRuimteObjectIndex.ToString)
        ' Example: room 1 with objects a and b, room 2 with none: room 1 index, a, b, room 2
        ' index.
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' One index per room, followed at once by the indexes of its objects.
                PrintLine(liFile, gsRuimteIndex(liCounter1))
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        PrintLine(liFile, gsObjectIndex(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        '27
        PrintLine(liFile, giNr10Records.ToString)
        ' Flat count-then-items lists follow, using ToString for the counts.
        If giNr10Records > 0 Then
            For liCounter = 1 To giNr10Records
                PrintLine(liFile, gs10Records(liCounter))
            Next
        End If

        '28
        PrintLine(liFile, giNrDeskresearchRecords.ToString)
        ' Desk research records, one line each.
        If giNrDeskresearchRecords > 0 Then
            For liCounter = 1 To giNrDeskresearchRecords
                PrintLine(liFile, gsDeskresearchRecords(liCounter))
            Next
        End If

        '29
        PrintLine(liFile, giNrNotitiesAfspraken.ToString)
        ' Notes and agreements, one line each.
        If giNrNotitiesAfspraken > 0 Then
            For liCounter = 1 To giNrNotitiesAfspraken
                PrintLine(liFile, gsNotitiesAfspraken(liCounter))
            Next
        End If

        ' Single project values with no count between them.
        PrintLine(liFile, gsEerderUitgeverToelichting)
        PrintLine(liFile, gsBouwjaar)
        PrintLine(liFile, gsProjectTechnischeRuimte)

        PrintLine(liFile, gsProjectKelder)
        PrintLine(liFile, gsProjectTypeObject)
        PrintLine(liFile, gsProjectFunctie)
        PrintLine(liFile, gsBeperkteDoelruimteJaNee)
        PrintLine(liFile, gsBeperkteDoelruimte)

        ' Flag, then the count of ZBE records.
        PrintLine(liFile, gsEnriaFlag)
        PrintLine(liFile, giNrUitslBepZBE.ToString)
        If giNrUitslBepZBE > 0 Then
            ' Holds field 9 of the current ZBE record.
            Dim lsTempCheck As String
            For liCounter = 1 To giNrUitslBepZBE
                ' A ZBE record whose field 9 is empty gets a stamp written back into the record.
                ' The stamp is yyyyMMddHHmm followed by the two-digit counter, so record 3 ends in
                ' "03". It is kept in memory and on later saves. Records stamped in the same
                ' minute still differ by the counter.
                lsTempCheck = GetField(gsUitslBepZBE(liCounter), 9)
                If lsTempCheck = "" Then
                    ' The counter digits sit inside the format string. Digits are not date
                    ' specifiers, so they are copied as literal text.
                    lsTempCheck = Format(Now(), "yyyyMMddHHmm" & Format(liCounter, "00"))
                    ' The stamped record is written to the file in the next statement.
                    SetField(gsUitslBepZBE(liCounter), 9, lsTempCheck)
                End If

                ' Written whether or not a stamp was added.
                PrintLine(liFile, gsUitslBepZBE(liCounter))
            Next
        End If
        ' Record lists 14 and 15, each as count then items.
        PrintLine(liFile, giNr14Records.ToString)
        If giNr14Records > 0 Then
            For liCounter = 1 To giNr14Records
                PrintLine(liFile, gs14Records(liCounter))
            Next
        End If

        PrintLine(liFile, giNr15Records.ToString)
        If giNr15Records > 0 Then
            For liCounter = 1 To giNr15Records
                PrintLine(liFile, gs15Records(liCounter))
            Next
        End If

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' Rooms only: five lines per room, no objects.
                PrintLine(liFile, gsRuimteEnriaGebouwID(liCounter1))
                PrintLine(liFile, gsRuimteEnriaGebouwDeelID(liCounter1))
                PrintLine(liFile, gsRuimteAantalruimtes(liCounter1))
                PrintLine(liFile, gsRuimteVermoedenAanwezigheidAsbest(liCounter1))
                PrintLine(liFile, gsRuimteBijzondereOmstandigheden(liCounter1))
            Next
        End If

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Objects only, room by room: seven lines per object.
                        PrintLine(liFile, gsObjectHoeveelheidGetal(liCounter1, liCounter2))
                        ' Example: rooms with 1 and 2 objects give 21 lines here, with no count in
                        ' front.
                        PrintLine(liFile, gsObjectHoeveelheidEenheid(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectHoeveelheidAantal(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectEnriaGebouwdeelBronnenID(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectEnriaBronnenID(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectBronnummer(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectBronnummerVolgnummer(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If


        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Two lines per object, in room order.
                        PrintLine(liFile, gsObjectMonsterRuimte(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectMonsterLocatieInRuimte(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        PrintLine(liFile, gsBouwwerk)
        '26- regel, '##' betekent ENTER
        PrintLine(liFile, gsBouwwerkOverige.Replace(Chr(13) & Chr(10), "##"))
        ' Reason for the inventory, then two lines per object for destructive work.
        PrintLine(liFile, gsAanleidingInventarisatie)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Destructive work flag and its explanation for each object.
                        PrintLine(liFile, gsObjectDestructiefWerken(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectDestructiefWerkenToelichting(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Assignment description, then three pairs of value and option, then the two advice texts.
        PrintLine(liFile, gsOpdrachtOmschrijving)
        PrintLine(liFile, gsAanvullendOnderzoek)
        PrintLine(liFile, gsAanvullendOnderzoekOptie)

        PrintLine(liFile, gsAanvullendLuchtonderzoek)
        PrintLine(liFile, gsAanvullendLuchtonderzoekOptie)

        PrintLine(liFile, gsGevaarlijkeSituaties)
        PrintLine(liFile, gsGevaarlijkeSituatiesOptie)

        PrintLine(liFile, gsAdviesKorteTermijn)
        PrintLine(liFile, gsAdviesLangereTermijn)

        ' Count of 16 records, then the records.
        PrintLine(liFile, giNr16Records.ToString)
        If giNr16Records > 0 Then
            For liCounter = 1 To giNr16Records
                PrintLine(liFile, gs16Records(liCounter))
            Next
        End If

        ' Report version, status and two project values.
        PrintLine(liFile, gsRapportVersienummer)
        PrintLine(liFile, gsRapportStatus)
        PrintLine(liFile, gsProjectZolder)
        PrintLine(liFile, gsProjectAantalBouwlagen)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One follow-up line per object.
                        PrintLine(liFile, gsObjectVervolgAanpak(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Single values, then the earlier-investigation list as count then items.
        PrintLine(liFile, gsRapportReferentieNummer)

        PrintLine(liFile, gsKadastraleGegevens)
        PrintLine(liFile, gsGebruikersVanOnderzochteObject)
        PrintLine(liFile, giNrEerderUitgevoerdOnderzoek.ToString)
        If giNrEerderUitgevoerdOnderzoek > 0 Then
            For liCounter = 1 To giNrEerderUitgevoerdOnderzoek
                PrintLine(liFile, gsEerderUitgevoerdOnderzoek(liCounter))
            Next
        End If

        ' Summary of the preliminary investigation.
        PrintLine(liFile, gsVooronderzoekSamenvatting)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectFunctieBron(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        '201 WAARDEN DIE TEGENWOORDIG 0-RECORDS ZIJN
        PrintLine(liFile, giNr17Records.ToString)
        ' Count of 17 records, then one line per record.
        If giNr17Records > 0 Then
            For liCounter = 1 To giNr17Records
                PrintLine(liFile, gs17Records(liCounter))
            Next
        End If

        PrintLine(liFile, giNrKoppelAnalysemonstersGenomenmonsters.ToString)
        If giNrKoppelAnalysemonstersGenomenmonsters > 0 Then
            For liCounter = 1 To giNrKoppelAnalysemonstersGenomenmonsters
                ' Four lines per link: two values and two empty lines.
                PrintLine(liFile, gsKoppelAnalysemonstersGenomenmonsters(liCounter).Monstercode)
                ' Sample code and analysis sample name, then two empty lines.
                PrintLine(liFile, gsKoppelAnalysemonstersGenomenmonsters(liCounter).AnalyseMonsterNaam)
                PrintLine(liFile, "")
                PrintLine(liFile, "")
            Next
        End If

        ' Count of analysis projects. Each project then takes a fixed block of 26 lines.
        PrintLine(liFile, giNrAnalyseProjecten.ToString)
        If giNrAnalyseProjecten > 0 Then
            For liCounter = 1 To giNrAnalyseProjecten
                ' 26 lines per analysis project, the closing empty line included.
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Bestandsnaam)
                ' Values one to thirteen of the project block come before the remark.
                PrintLine(liFile, gsAnalyseProjecten(liCounter).IDOpdracht)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).IdOpdrachtLaboratorium)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Klantcode)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Certificaatnummer)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).CertificaatDatum)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).ProjectCode)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).ProjectNaam)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).ContactpersoonNaam)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).DatumLabopdracht)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).DatumOntvangstLabOpdracht)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).ProjectCoordinatorLab)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Ordernummer)

                'verwijder regeleinden bij het printen

                On Error Resume Next

                ' Line breaks must not reach the file, or this value would spill over and shift
                ' every later field. CR+LF is replaced first so it becomes one space, not two.
                ' Double LF then becomes one space, and any single LF one more. Example: "a", CR
                ' LF, "b", LF LF, "c" becomes "a b c". The cleaned text is kept in memory.
                gsAnalyseProjecten(liCounter).Opmerking = gsAnalyseProjecten(liCounter).Opmerking.Replace(Chr(13) & Chr(10), " ")
                ' Under Resume Next a failing Replace, for instance on a Nothing value, is
                ' skipped, and the remark stays as it was.
                gsAnalyseProjecten(liCounter).Opmerking = gsAnalyseProjecten(liCounter).Opmerking.Replace(Chr(10) & Chr(10), " ")
                gsAnalyseProjecten(liCounter).Opmerking = gsAnalyseProjecten(liCounter).Opmerking.Replace(Chr(10), " ")

                ' Handler off before the remark is written.
                On Error GoTo 0
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Opmerking)

                PrintLine(liFile, gsAnalyseProjecten(liCounter).Status)
                ' Index is written through ToString like the counts.
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Index.ToString)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).LabNaamIni)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Rapportnaam)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Adres)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Postcode)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).Woonplaats)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).KVKNummer)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).VestigingID)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).RapportNummer)
                PrintLine(liFile, gsAnalyseProjecten(liCounter).RapportNummer2)
                ' Closing empty line of each project block.
                PrintLine(liFile, "")
            Next
        End If

        ' Count of analysis samples, then a fixed 26-line block per sample.
        PrintLine(liFile, giNrAnalyseMonsters.ToString)
        If giNrAnalyseMonsters > 0 Then
            For liCounter = 1 To giNrAnalyseMonsters
                ' 26 lines per sample: 17 values and nine empty lines.
                PrintLine(liFile, gsAnalyseMonsters(liCounter).Index.ToString)
                ' Link to the analysis project, written through ToString.
                PrintLine(liFile, gsAnalyseMonsters(liCounter).IndexKoppelAnalyseprojecten.ToString)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).idAnlMons)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).idAnlMonsLaboratorium)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).AnlMons)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).AnalyseDatum)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).ToepassingNaam)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).MonsterNemer)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).MonsternemerCertificaat)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).Monstersoort)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).Opmerking)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).Barcode)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).DatumMonstername)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).TijdMonstername)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).Verpakking)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).Status)
                PrintLine(liFile, gsAnalyseMonsters(liCounter).AnlMonsCertificaatNummer)
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
            Next
        End If

        ' Count of analysis results, then a fixed 21-line block per result.
        PrintLine(liFile, giNrAnalyseResultaten.ToString)
        If giNrAnalyseResultaten > 0 Then
            For liCounter = 1 To giNrAnalyseResultaten
                ' 21 lines per result: 11 values and ten empty lines.
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Index.ToString)
                ' Link to the analysis sample, written through ToString.
                PrintLine(liFile, gsAnalyseResultaten(liCounter).IndexKoppelAnalysemonsters.ToString)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).AnalyseNaam)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Meetwaarde)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Componentcode)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Analysenorm)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).AnalyseTechniek)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).MonsterVoorbehandeling)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Opmerking)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Certificering)
                PrintLine(liFile, gsAnalyseResultaten(liCounter).Status)
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
                PrintLine(liFile, "")
            Next
        End If

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Two lines per object: technical installation and construction year.
                        PrintLine(liFile, gsObjectTechnischeInstallatie(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectBouwjaar(liCounter1, liCounter2))
                    Next
                End If
            Next

        End If

        ' Count of 18 records, then the records.
        PrintLine(liFile, giNr18Records.ToString)
        If giNr18Records > 0 Then
            For liCounter = 1 To giNr18Records
                PrintLine(liFile, gs18Records(liCounter))
            Next
        End If

        ' Three single project values.
        PrintLine(liFile, gsComplexcode)
        PrintLine(liFile, gsMeldingsformulierAangemaakt)
        PrintLine(liFile, gsBronHoeveelheidInvoertechniekGebruikt)


        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectRisicoKlasseBinnenBuitenSanering(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object, after the previous per-object block.
                        PrintLine(liFile, gsObjectRisicoKlasseIntechnium(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' The case number is saved upper-case and without surrounding spaces, whatever the
        ' in-memory value.
        PrintLine(liFile, gsLAVSZaaknummer.ToUpper.Trim)

        ' LAVS status and four date fields, one line each.
        PrintLine(liFile, gsLAVSStatusExport)
        PrintLine(liFile, gsLAVSDatumAcceptatie)
        PrintLine(liFile, gsLAVSDatumMelding)
        PrintLine(liFile, gsLAVSDatumExport)
        PrintLine(liFile, gsLAVSDatumoplevering)

        ' Count of 41 records, then one line per record.
        PrintLine(liFile, giNr41Records.ToString)
        If giNr41Records > 0 Then
            For liCounter = 1 To giNr41Records
                PrintLine(liFile, gs41Records(liCounter))
            Next
        End If

        ' Single LAVS value before the next per-object block.
        PrintLine(liFile, gsLAVSEindrapport)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object: reason not sampled.
                        PrintLine(liFile, gsObjectRedenNietBemonsterd(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If


        '181 objecten (grondslag)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectLAVSNaamWaarde(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If


        ' Five single values: destructive work fields and invoice reference and due date.
        PrintLine(liFile, gsOpdrachtDestructiefWerkenToegestaan)
        PrintLine(liFile, gsDestructiefWerkUitgevoerdToelichting)
        PrintLine(liFile, gsDestructiefWerkUitgevoerd)
        PrintLine(liFile, gsfactuurReferentie)
        PrintLine(liFile, gsFactuurVervaldatum)

        ' Count of 32 records, then the records.
        PrintLine(liFile, giNr32Records.ToString)
        If giNr32Records > 0 Then
            For liCounter = 1 To giNr32Records
                PrintLine(liFile, gs32Records(liCounter))
            Next
        End If

        ' Two single values before a per-object block.
        PrintLine(liFile, gsTweedeLezer)
        PrintLine(liFile, gsToplaagInspectie)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Two lines per object: potential risk and its recommendations.
                        PrintLine(liFile, gsObjectPotentieelRisico(liCounter1, liCounter2))
                        PrintLine(liFile, gsObjectPotentieelRisicoAanbevelingen(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Three single values, then three count-then-items lists.
        PrintLine(liFile, gsDoelVanHetOnderzoek)
        PrintLine(liFile, gsDoelVanHetOnderzoekSelectie)
        PrintLine(liFile, gsKeramischeWol)

        PrintLine(liFile, giNr19Records.ToString)
        If giNr19Records > 0 Then
            For liCounter = 1 To giNr19Records
                PrintLine(liFile, gs19Records(liCounter))
            Next
        End If

        ' Count of digital data carriers, then one line each.
        PrintLine(liFile, giNrDigitaleInformatiedragers.ToString)
        If giNrDigitaleInformatiedragers > 0 Then
            For liCounter = 1 To giNrDigitaleInformatiedragers
                PrintLine(liFile, gsDigitaleInformatiedragers(liCounter))
            Next
        End If

        ' Count of validation measurements, then one line each.
        PrintLine(liFile, giNrValidatiemetingen.ToString)
        If giNrValidatiemetingen > 0 Then
            For liCounter = 1 To giNrValidatiemetingen
                PrintLine(liFile, gsValidatiemetingen(liCounter))
            Next
        End If


        '--------------------------------------ruimtes binnen verdiepingen
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' Interleaved block: one line per room, then one per object of that room. Other
                ' blocks write objects only or rooms only. A reader must follow the same shape for
                ' each block.
                PrintLine(liFile, gsRuimteVerdieping(liCounter1))
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Example: room 1 with two objects writes its floor, then two object
                        ' floors, before room 2's floor.
                        PrintLine(liFile, gsObjectVerdieping(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Single value, then an interleaved barcode block with the same room-then-objects shape as
        ' the floor block.
        PrintLine(liFile, gsApexLastExport)
        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' Room barcode, followed by the barcodes of its objects.
                PrintLine(liFile, gsRuimteBarcode(liCounter1))
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        PrintLine(liFile, gsObjectBarcode(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Start and end date and time, one line each.
        PrintLine(liFile, gsECDateStart)
        PrintLine(liFile, gsECDateEnd)
        PrintLine(liFile, gsECTimeStart)
        PrintLine(liFile, gsECTimeEnd)

        ' Remediation fields, one line each, with no count.
        PrintLine(liFile, gsECRemediationCompany)
        PrintLine(liFile, gsECRemediationHandbookCode)
        PrintLine(liFile, gsECRemediationInventoryCode)
        PrintLine(liFile, gsECDocumentsApproved)
        PrintLine(liFile, gsECRemediationExplanation)
        PrintLine(liFile, gsECDocumentsRemarks)
        PrintLine(liFile, gsSafetyPrecautionsRemarks)
        PrintLine(liFile, gsSafetyPrecautions)
        PrintLine(liFile, gsRemediationConclusionEndRemarks)
        PrintLine(liFile, gsRemediationConclusionEnd)


        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Four lines per object.
                        PrintLine(liFile, gsBronECAllRemoved(liCounter1, liCounter2))
                        PrintLine(liFile, gsBronECAsbestLeftBehind(liCounter1, liCounter2))
                        PrintLine(liFile, gsBronECRemediationOK(liCounter1, liCounter2))
                        PrintLine(liFile, gsBronECRemediationExplanation(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Seven single remediation values.
        PrintLine(liFile, gsECRemediationCompanyAddress)
        PrintLine(liFile, gsECRemediationCompanyTown)
        PrintLine(liFile, gsECRemediationCompanyContact)
        PrintLine(liFile, gsECRemediationriskclass)
        PrintLine(liFile, gsECRemediationweather)
        PrintLine(liFile, gsECRemediationVrijgaveDTA)
        PrintLine(liFile, gsECRemediationSloopmeldingAanwezig)

        ' Four single project values before the next per-object block.
        PrintLine(liFile, gsProjectCodeFromFile)
        PrintLine(liFile, gsECRemediationHandbookRemarks)
        PrintLine(liFile, gsConclusionSummary)
        PrintLine(liFile, gsBOnderzoekDisable0Option)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectOpnemenLAVSExport(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If


        ' Planning, location and site fields, one line each.
        PrintLine(liFile, gsPlanningStart)
        PrintLine(liFile, gsPlanningStartTijd)
        PrintLine(liFile, gsPlanningEindeVerwacht)
        PrintLine(liFile, gsPlanningEindeVerwachtTijd)
        PrintLine(liFile, gsPlanningUitvoerenDoor)
        PrintLine(liFile, gsLocatieObject)
        PrintLine(liFile, gsLocatieOverig)
        PrintLine(liFile, gsLocatieToegangsvoorwaarden)
        PrintLine(liFile, gsLocatieCalamiteiten)
        PrintLine(liFile, gsECDecontaminationUnit)
        PrintLine(liFile, gsECMarks)
        PrintLine(liFile, gsECStorageOfWaste)
        ' Count of 62 records, then the records.
        PrintLine(liFile, giNr62Records.ToString)

        If giNr62Records > 0 Then
            For liCounter = 1 To giNr62Records
                PrintLine(liFile, gs62Records(liCounter))
            Next
        End If

        '301 WAARDEN DIE TEGENWOORDIG 0-RECORDS ZIJN
        PrintLine(liFile, giNr63Records.ToString)
        ' Count of 63 records, then the records; 64 follows in the same shape.
        If giNr63Records > 0 Then
            For liCounter = 1 To giNr63Records
                PrintLine(liFile, gs63Records(liCounter))
            Next
        End If

        PrintLine(liFile, giNr64Records.ToString)
        If giNr64Records > 0 Then
            For liCounter = 1 To giNr64Records
                PrintLine(liFile, gs64Records(liCounter))
            Next
        End If



        ' Five single values before the next per-object block.
        PrintLine(liFile, gsCEOppervlakteInspectiegebied)
        PrintLine(liFile, gsCEWerkplanInOvereenstemming)
        PrintLine(liFile, gsECRemediationWeatherTemperature)

        PrintLine(liFile, gsECRemediationSituation)
        PrintLine(liFile, gsRemediationNotInspectedItems)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' Two lines per object.
                        PrintLine(liFile, gsBronECRemovedAangelegenDelen(liCounter1, liCounter2))
                        PrintLine(liFile, gsBronECRemovedOndergelegenDelen(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Two single values, then the action log list.
        PrintLine(liFile, gsCERemediationCompanySC530)
        PrintLine(liFile, gsECRemediationDTAOnSite)

        ' Actielog waar de wettelijke statussen worden opgeslagen
        PrintLine(liFile, giNr79Records.ToString)
        If giNr79Records > 0 Then
            For liCounter = 1 To giNr79Records
                PrintLine(liFile, gs79Records(liCounter))
            Next
        End If

        ' <de vier lavsformats>
        PrintLine(liFile, gs4Records)
        '43 WAARDEN DIE TEGENWOORDIG 0-RECORDS ZIJN
        PrintLine(liFile, giNr3Records.ToString)
        ' Count-then-items lists for 3, 5 and 6 records follow one after another.
        If giNr3Records > 0 Then
            For liCounter = 1 To giNr3Records
                PrintLine(liFile, gs3Records(liCounter))
            Next
        End If

        '35 WAARDEN DIE TEGENWOORDIG 0-RECORDS ZIJN
        PrintLine(liFile, giNr5Records.ToString)
        If giNr5Records > 0 Then
            For liCounter = 1 To giNr5Records
                PrintLine(liFile, gs5Records(liCounter))
            Next
        End If

        '36 WAARDEN DIE TEGENWOORDIG 0-RECORDS ZIJN
        PrintLine(liFile, giNr6Records.ToString)
        If giNr6Records > 0 Then
            For liCounter = 1 To giNr6Records
                PrintLine(liFile, gs6Records(liCounter))
            Next
        End If
        ' </de vier lavsformats>

        lsTemp = ""
        ' An invalid selected plan index or a missing plan array leaves lsTemp empty. An empty
        ' line is then written.
        On Error Resume Next
        lsTemp = gsInvestigationPlan(giInvestigationPlanSelected).UniqueID
        On Error GoTo 0
        PrintLine(liFile, lsTemp)

        ' Reset before the second read, so a failure here cannot leave the UniqueID from the read
        ' above in lsTemp.
        lsTemp = ""
        On Error Resume Next
        ' A failing read leaves lsTemp empty, and the gbComplex branch below is taken.
        lsTemp = gsInvestigationPlan(giInvestigationPlanSelected).Pre2017
        On Error GoTo 0
        ' A plan marked Pre2017 writes an empty line. Any other case writes 1 or 0 from gbComplex.
        If lsTemp = "1" Then
            ' One line in each case, so the positions after this line do not depend on the branch.
            PrintLine(liFile, "")
        Else
            If gbComplex = True Then
                PrintLine(liFile, "1")
            Else
                PrintLine(liFile, "0")
            End If
        End If
        ' Three location fields, then two empty placeholder lines.
        PrintLine(liFile, gsLocationNumber)
        PrintLine(liFile, gsLocationNumberLetter)
        PrintLine(liFile, gsLocationNumberAddition)
        PrintLine(liFile, "")
        PrintLine(liFile, "")
        ' Single values, then pairs of value and explanation.
        PrintLine(liFile, gsTechnischVerantwoordelijke)
        PrintLine(liFile, gsReikwijdteOnderzoekToelichting)
        PrintLine(liFile, gsGeschiktheidOnderzoekToelichting)

        '21	Vooronderzoek en toelichting
        PrintLine(liFile, gsVooronderzoekVoldoet)
        PrintLine(liFile, gsVooronderzoekVoldoetToelichting)

        '22	Arbeidsmiddelen vooronderzoek opgesteld en toelichting
        PrintLine(liFile, gsArbeidsmiddelenVoldoet)
        PrintLine(liFile, gsArbeidsmiddelenVoldoetToelichting)

        ' 9.7.7
        PrintLine(liFile, gsConformWerkplan)
        PrintLine(liFile, gsConformWerkplanToelichting)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' Room code, followed by the overview codes of its objects.
                PrintLine(liFile, gsRuimteCode(liCounter1))
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        PrintLine(liFile, gsObjectCodeOverzicht(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Single value between two per-object blocks.
        PrintLine(liFile, gsReikwijdteOnderzoekNamelijk)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectVoorstelAfTeBakenenGebied(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectHoeveelheidMethode(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Count of project drawings, then one line each.
        PrintLine(liFile, giNrTekeningenProject.ToString)
        If giNrTekeningenProject > 0 Then
            For liCounter = 1 To giNrTekeningenProject
                PrintLine(liFile, gsTekeningenProject(liCounter))
            Next
        End If

        'Mile stones laatst uitgevoerde export
        PrintLine(liFile, giNrMileStonesExported.ToString)
        ' Count of exported milestones, then one line each.
        If giNrMileStonesExported > 0 Then
            For liCounter = 1 To giNrMileStonesExported
                PrintLine(liFile, gsMileStonesExported(liCounter))
            Next
        End If


        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' One line per room, with no object lines.
                PrintLine(liFile, gsRuimteVisueleWaarnemingen(liCounter1))
            Next
        End If

        ' Six single project values.
        PrintLine(liFile, gsProjectNEN2991)
        PrintLine(liFile, gsGebruikersVanOnderzochteObjectAdres)
        PrintLine(liFile, gsGebruikersVanOnderzochteObjectPostcode)
        PrintLine(liFile, gsGebruikersVanOnderzochteObjectPlaats)
        PrintLine(liFile, gsEerderUitgevoerdOnderzoekSamenvatting)
        PrintLine(liFile, gsInspectieTijdstip)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' One line per room, with no object lines.
                PrintLine(liFile, gsRuimteVisueleWaarnemingenPotRisico(liCounter1))
            Next
        End If

        PrintLine(liFile, gsOpdrachtgeverLogoNaam) '201904
        PrintLine(liFile, gsEigenaarLogoNaam) '201904
        ' Single project values, one line each.
        PrintLine(liFile, gsProjectGUID)
        PrintLine(liFile, gsEindrapport)
        PrintLine(liFile, gsLAVSProjectcode)
        PrintLine(liFile, gsLAVSActiveringscode)
        PrintLine(liFile, gsLAVSOpnemenInComplex)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                ' Two lines per room.
                PrintLine(liFile, gsRuimteMonstersMinLucht(liCounter1))
                PrintLine(liFile, gsRuimteMonstersMinKleef(liCounter1))
            Next
        End If

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectStatusInComplex(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        ' Single value between two per-object blocks.
        PrintLine(liFile, gsExtraVeldenPerAdres)

        If giNrRecord1 > 0 Then
            For liCounter1 = 1 To giNrRecord1
                If giNrRecord2(liCounter1) > 0 Then
                    For liCounter2 = 1 To giNrRecord2(liCounter1)
                        ' One line per object.
                        PrintLine(liFile, gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liCounter1, liCounter2))
                    Next
                End If
            Next
        End If

        'record 45 
        PrintLine(liFile, giNr45Records.ToString)
        ' Count of 45 records, then one line per record.
        If giNr45Records > 0 Then
            For liCounter = 1 To giNr45Records
                PrintLine(liFile, gs45Records(liCounter))
            Next
        End If

        'record 78 van project
        PrintLine(liFile, gs78Record.ToString)

        ' Single value after the 78 record.
        PrintLine(liFile, gsPlanningCalamiteit)

        'record 81 
        PrintLine(liFile, giNr81Records.ToString)
        ' Count of 81 records, then one line per record.
        If giNr81Records > 0 Then
            For liCounter = 1 To giNr81Records
                PrintLine(liFile, gs81Records(liCounter))
            Next
        End If

        'aantal gegenereerde rapporten
        PrintLine(liFile, giNrGegenereerdeRapporten.ToString)

        'Actielog gegenereerde rapporten
        If giNrGegenereerdeRapporten > 0 Then
            ' The count was written just above; the reports follow one line each.
            For liCounter = 1 To giNrGegenereerdeRapporten
                PrintLine(liFile, gsGegenereerdeRapporten(liCounter))
            Next
        End If

        ' Last data line of the file.
        PrintLine(liFile, gsOGEnummer)

        If gbMakeDataDump = True Then
            ' Logged only after every line has been written.
            ToDump("PRINTAPR: printed last line")
        End If

        'Close files
        FileClose(liFile)
        On Error Resume Next

        On Error GoTo 0

        ' Locks the original project file name, even when the data went elsewhere.
        LockAprFile("LOCK", lsProjectFile)

        ' Logged after the close and the lock.
        If gbMakeDataDump = True Then
            ToDump("PRINTAPR: closed and locked")
        End If

        'end cursor
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Lets the default cursor show before returning.
        System.Windows.Forms.Application.DoEvents()

        ' Success value; the early return is the one path that returns False.
        PRINTAPR = True
        ' Leaves before the haff label; without it a successful run would fall into the handler.
        Exit Function

' Shared error handler for the On Error GoTo haff sections. It sets liError to 1, keeps the error
' text and resumes at the statement after the failing one. That statement is always an On Error
' GoTo 0, so each caller checks liError right after it.
haff:
        liError = 1 ' schrijven gaat niet!!
        ' Kept for the dump messages and, in MAAKRAPPORT mode, for lsErrorRetour.
        lsFoutmelding = Err.Description
        Resume Next
    End Function

End Module

' Generates two report sections in Word by sending text strings. Bracketed commands go to LKE, and
' typed text and key notation go to OUTSTR. TYPEBONDERZOEKFOTOBIJLAGE finds type-10 records that
' belong to objects whose suspected-asbestos flag is "1". It counts the photo files that open,
' then builds a one-column table holding each picture with a numbered caption, or writes a
' fallback sentence when there is nothing to show. OnderzochteRuimtenWW lists the rooms either as
' one sentence or as a two-column table, with an optional list of objects per room. Both read the
' shared 1-based room and object arrays (giNrRecord1, giNrRecord2 and their name arrays). Each
' command depends on where the earlier ones left the cursor, so their order matters.
Partial Module WORD1
    Sub TYPEBONDERZOEKFOTOBIJLAGE(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim i As Short
        Dim ObjectVermoedenAsbest As Boolean
        Dim iX As Short
        Dim ik As Short
        Dim al As Short
        Dim OuderRecord As Short
        Dim iNrPhotos As Short
        Dim teller As Short
        Dim iDegenFile As Short
        Dim iNrColumns As Short
        Dim iTell As Short
        Dim iGeplaatst As Short
        Dim sInfo As String
        Dim spaceIvmTabstops As String
        Dim sFotonaam As String
        Dim sFotoNaamKort As String
        Dim sVORMAT As String
        Dim sFOTOBIJSCHRIFT As String
        Dim sAfbeeldingNummer As String
        Dim sSpatie As String
        Dim iTot As Short
        Dim iRuimte As Short
        Dim iObject As Short
        Dim iRecord As Short
        Dim iFileNr As Short

        '#################################################################################### 
        '###################################################################################
        '###################################################################################

        Dim RuimteNaamVisibleY As String = RUBRIEK(2)
        Dim FotoDocumentationFont As String = RUBRIEK(3)
        Dim lsVoorNa As String = RUBRIEK(4)
        Dim mpicturedir As String = RUBRIEK(5)
        Dim AfbeeldingN As String = RUBRIEK(6)
        Dim FotoBijschriftOnderFoto As String = RUBRIEK(7)
        Dim LijnHierOnder As String = RUBRIEK(8)
        Dim bijschriftGeenObjecten As String = RUBRIEK(9)
        Dim bijschriftGeenRuimten As String = RUBRIEK(10)
        Dim lsFotoTextFontSize As String = RUBRIEK(11)
        ' alle rubriekinstellingen voor bondevolume.

        Dim iRuimteNaamVisibleX As Short
        ' Font size in points for the photo table. Empty text, or a value outside 8..30, falls
        ' back to 10. Val returns 0 for non-numeric text, which is below 8, so "abc" gives 10,
        ' while "12" gives 12 and "40" gives 10.
        If RuimteNaamVisibleY = "" Then
            iRuimteNaamVisibleX = 10
        Else
            If Val(RuimteNaamVisibleY) < 8 Or Val(RuimteNaamVisibleY) > 30 Then
                iRuimteNaamVisibleX = 10
            Else
                iRuimteNaamVisibleX = Val(RuimteNaamVisibleY)
            End If
        End If
        Dim spaceBefore As String
        Dim spaceAfter As String
        ' The same value is used for the spacing before and after paragraphs. Empty text or a
        ' value outside 0..6 gives 4. Str adds a leading space to positive numbers, so Trim turns
        ' Str(2) into "2".
        If Trim(lsVoorNa) = "" Then
            spaceBefore = "4"
            spaceAfter = "4"
        Else
            If Val(lsVoorNa) < 0 Or Val(lsVoorNa) > 6 Then
                spaceBefore = "4"
                spaceAfter = "4"
            Else
                spaceBefore = Trim(Str(Val(lsVoorNa)))
                spaceAfter = Trim(Str(Val(lsVoorNa)))
            End If
        End If
        '##########################
        lsFotoTextFontSize = "8"
        ' CShort throws on empty or non-numeric text; Resume Next then skips the assignment and
        ' the default "8" set just above stays. A value like "9.6" is rounded to "10".
        On Error Resume Next
        lsFotoTextFontSize = CStr(CShort(RUBRIEK(11)))
        On Error GoTo 0
        ' A parsed zero would give a zero font size, so it is reset to the default 8 as well.
        If lsFotoTextFontSize = "0" Or lsFotoTextFontSize = "" Then
            lsFotoTextFontSize = "8"
        End If
        Dim FotoMatenBreedte As String
        Dim FotoMatenHoogte As String = ""
        ' Photo width in cm. Empty leaves it empty, meaning no explicit width. A value from
        ' VALSAFE outside 0..16 becomes "13".
        If Trim(RUBRIEK(12)) = "" Then
            FotoMatenBreedte = ""
        Else
            If VALSAFE(RUBRIEK(12)) < 0 Or VALSAFE(RUBRIEK(12)) > 16 Then
                FotoMatenBreedte = "13"
            Else
                FotoMatenBreedte = Trim(Str(VALSAFE(RUBRIEK(12))))
            End If
        End If
        ' When the height is empty but a width is set, FotoMatenHoogte keeps its "" initializer,
        ' so only the width reaches CalculeerFotoMaten. Otherwise a height outside 0..10 becomes
        ' "9.3".
        If Trim(RUBRIEK(13)) = "" And Trim(FotoMatenBreedte) <> "" Then

        Else
            If Trim(RUBRIEK(13)) = "" Then
                FotoMatenHoogte = ""
            Else
                If VALSAFE(RUBRIEK(13)) < 0 Or VALSAFE(RUBRIEK(13)) > 10 Then
                    FotoMatenHoogte = "9.3"
                Else
                    FotoMatenHoogte = Trim(Str(VALSAFE(RUBRIEK(13))))
                End If
            End If
        End If

        ' punt staat waar tabel 2 moet zijn
        If LOK = 999 Then
            teller = 1
            ik = giNrRecord1
            al = 1
            iTot = giNrRecord2(ik)
        Else
            teller = LOK
            ik = LOK
            al = 1
            iTot = giNrRecord2(ik)
        End If
        spaceIvmTabstops = "0.3 cm"
        ObjectVermoedenAsbest = False
        iNrColumns = 0
        i = 0
        OuderRecord = 0
        iNrPhotos = 0
        ' First pass, which only counts. For every room/object flagged "1", it scans all type-10
        ' records whose field 6 is "1" or empty. It counts a record when the record belongs to
        ' that object and its file in field 3 can be opened under gsDirProject. iNrPhotos then
        ' sizes both the table and the progress bar.
        For iRuimte = 1 To giNrRecord1
            For iObject = 1 To giNrRecord2(iRuimte)
                If gsObjectVermoedenAsbest(iRuimte, iObject) = "1" Then
                    ObjectVermoedenAsbest = True
                    If giNr10Records > 0 Then
                        For iRecord = 1 To giNr10Records
                            If GetField(gs10Records(iRecord), 6) = "1" Or GetField(gs10Records(iRecord), 6) = "" Then
                                ' The prefix includes the trailing pipe, so an object index "3.2"
                                ' matches a record starting with "10|3.2|" but not "10|3.25|". The
                                ' record is trimmed first, so leading spaces are ignored.
                                sInfo = "10|" & gsObjectIndex(iRuimte, iObject) & "|"
                                If Left(Trim(gs10Records(iRecord)), Len(sInfo)) = sInfo Then
                                    ' iDegenFile is cleared before each open. If FileOpen fails,
                                    ' WriteTheFileError sets it to 1 and resumes on the next line,
                                    ' so missing or unreadable files are left out of the count.
                                    iDegenFile = 0
                                    On Error GoTo WriteTheFileError
                                    iFileNr = FreeFile()
                                    FileOpen(iFileNr, gsDirProject & GetField(gs10Records(iRecord), 3), OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                                    On Error GoTo 0
                                    If iDegenFile = 0 Then
                                        ' Only a handle that was actually opened is closed; the
                                        ' file is opened just to prove it is readable.
                                        FileClose(iFileNr)
                                        iNrPhotos = iNrPhotos + 1
                                    End If
                                End If
                            End If
                        Next iRecord
                    End If
                End If
            Next iObject
        Next iRuimte

        sFOTOBIJSCHRIFT = ""
        ' The table is built only when at least one object is flagged and at least one of its
        ' photo files opened. Otherwise the Else branch writes one of the two fallback captions.
        If ObjectVermoedenAsbest And iNrPhotos > 0 Then
            ' The progress bar is used only with more than 3 photos and giTelOleVoortgang above
            ' -1. Maximum is set before Value, and Resume Next stops a failing property set from
            ' ending the report.
            If giTelOleVoortgang > -1 And iNrPhotos > 3 Then
                On Error Resume Next
                VoortgangRapportfrm.ProgressBar2.Minimum = 0
                VoortgangRapportfrm.ProgressBar2.Maximum = iNrPhotos
                VoortgangRapportfrm.ProgressBar2.Value = 0
                On Error GoTo 0
                VoortgangRapportfrm.ProgressBar2.Visible = True
                Application.DoEvents()
                VoortgangRapportfrm.BringToFront()
            End If
            ' The optional heading line is kept with the table that follows. "~" is the SendKeys
            ' notation for Enter, and keep-with-next is switched off again after it.
            If Trim(LijnHierOnder) <> "" Then
                sINFO = "[FormatParagraph .KeepWithNext=1]"
                LKE(sINFO)
                OUTSTR(LijnHierOnder, WAIT)
                ' kan naderhand gesplitst worden.
                sINFO = "~"
                OUTSTR(sINFO, WAIT)
                sINFO = "[FormatParagraph .KeepWithNext=0]"
                LKE(sINFO)
            End If
            ' Each photo except the last uses four rows: picture, caption and two spacer rows. The
            ' last photo uses only picture and caption. So 3 photos give 3*4-2 = 10 rows.
            iNrColumns = iNrPhotos * 4
            iNrColumns = iNrColumns - 2
            iTell = 1
            ' iTell serves here as the column count of 1; it is reset to 0 further down and reused
            ' as the running photo counter.
            sINFO = "[TableInsertTable .NumColumns=" & Str(iTell) & ", .NumRows=" & Str(iNrColumns) & "]"
            LKE(sINFO)
            sINFO = "[TableColumnWidth .SpaceBetweenCols=" & Chr(34) & spaceIvmTabstops & Chr(34) & "]"
            LKE(sINFO)
            sINFO = "[TableSelectTable]"
            LKE(sINFO)
            '##################################
            sINFO = "[FormatFont .Points=" & Chr(34) & Str(iRuimteNaamVisibleX) & Chr(34) & "]"
            LKE(sINFO)
            sINFO = "[FormatParagraph .KeepWithNext=1]"
            LKE(sINFO)
            If FotoDocumentationFont <> "" Then
                sINFO = "[FormatFont .Font=" & Chr(34) & FotoDocumentationFont & Chr(34) & "]"
                LKE(sINFO)
            End If
            ' Before/After take the spacing chosen above, e.g. "4 pt". LineSpacing is passed as an
            ' empty quoted string.
            sINFO = "[FormatParagraph .Before=" & Chr(34) & spaceBefore & " pt" & Chr(34) & ", .After=" & Chr(34) & spaceAfter & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]"
            LKE(sINFO)
            sINFO = "[TableRowHeight .AllowRowSplit = 0]"
            LKE(sINFO)
            ' AlignParagraphs
            sINFO = "[CenterPara]"
            LKE(sINFO)
            ' Returns the cursor to the start before the first picture is placed, so the first
            ' photo lands in the first row.
            sINFO = "%{HOME}"
            OUTSTR(sINFO, WAIT)
            iTell = 0
            iGeplaatst = 0
            ' Second pass, which places the photos. Records form the outer loop, so photos appear
            ' in type-10 record order rather than room order.
            For iRecord = 1 To giNr10Records
                If GetField(gs10Records(iRecord), 6) = "1" Or GetField(gs10Records(iRecord), 6) = "" Then
                    For iRuimte = 1 To giNrRecord1
                        For iObject = 1 To giNrRecord2(iRuimte)
                            If gsObjectVermoedenAsbest(iRuimte, iObject) = "1" Then
                                sInfo = "10|" & gsObjectIndex(iRuimte, iObject) & "|"
                                If Left(Trim(gs10Records(iRecord)), Len(sInfo)) = sInfo Then
                                    iX = iRecord
                                    ' iTell counts every matching record, including ones whose
                                    ' file later fails to open. That is why the progress maximum
                                    ' is raised when iTell passes iNrPhotos.
                                    iTell = iTell + 1
                                    If giTelOleVoortgang > -1 And iNrPhotos > 3 Then
                                        On Error Resume Next
                                        If VoortgangRapportfrm.ProgressBar2.Maximum < iTell Then
                                            VoortgangRapportfrm.ProgressBar2.Maximum = iTell
                                        End If
                                        VoortgangRapportfrm.ProgressBar2.Value = iTell
                                        On Error GoTo 0
                                        VoortgangRapportfrm.ProgressBar2.Visible = True
                                        Application.DoEvents()
                                        VoortgangRapportfrm.BringToFront()
                                    End If
                                    ' sFotoNaamKort starts empty before MaakPictureWithAttributes.
                                    ' If it is non-empty afterwards, that file under gsDirProject
                                    ' is deleted once this match is done.
                                    sFotonaam = GetField(gs10Records(iX), 3)
                                    sFotoNaamKort = ""
                                    sVORMAT = ""
                                    ' The caption setting maps "NEE" to format flag "0" and "JA"
                                    ' to "1". Any other value passes an empty flag.
                                    If sFOTOBIJSCHRIFT = "NEE" Then
                                        sVORMAT = "0"
                                    End If
                                    If sFOTOBIJSCHRIFT = "JA" Then
                                        sVORMAT = "1"
                                    End If
                                    sFotonaam = MaakPictureWithAttributes(sFotoNaamKort, sFotonaam, sVORMAT, "", "", "")
                                    ' The name returned by MaakPictureWithAttributes is checked
                                    ' again with the same open test. On failure nothing is placed,
                                    ' not even a tab, so the cursor does not move for that record.
                                    iDegenFile = 0
                                    On Error GoTo WriteTheFileError
                                    iFileNr = FreeFile()
                                    FileOpen(iFileNr, gsDirProject & sFotonaam, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                                    On Error GoTo 0
                                    If iDegenFile = 0 Then
                                        FileClose(iFileNr)
                                        iGeplaatst = iGeplaatst + 1
                                        ' Every picture after the first needs one tab to leave the
                                        ' second spacer row of the previous photo and reach its
                                        ' own picture row.
                                        If iGeplaatst > 1 Then
                                            DoTab()
                                        End If
                                        ' With captions under the photo ("1"), the picture row
                                        ' gets top and bottom borders. The caption further down
                                        ' also gets a pipe separator, blue font and a bottom
                                        ' border.
                                        If FotoBijschriftOnderFoto = "1" Then
                                            sINFO = "[BorderTop 1]"
                                            LKE(sINFO)
                                            sINFO = "[BorderBottom 1]"
                                            LKE(sINFO)
                                        End If
                                        On Error Resume Next
                                        ' When a width or height is configured, CalculeerFotoMaten
                                        ' is called with the full file path. mpicturedir is then
                                        ' cleared, so the percentage scaling from RUBRIEK(5) is
                                        ' skipped for this photo.
                                        If FotoMatenBreedte <> "" Or FotoMatenHoogte <> "" Then
                                            sInfo = gsDirProject & sFotonaam
                                            Dim FotoOrientatie As CalculatePhotoProperties_Orientation = CalculatePhotoProperties_Orientation.None
                                            CalculeerFotoMaten(FotoMatenBreedte, FotoMatenHoogte, sInfo, FotoOrientatie)
                                            mpicturedir = ""
                                        End If
                                        ' With gbWordXP, the photo is copied to gsTempNovNaam and
                                        ' the PictureInvoegen macro inserts it. Otherwise
                                        ' InsertPicture inserts it from its project path, not
                                        ' linked to the file.
                                        If gbWordXP = True Then
                                            FileCopy(gsDirProject & sFotonaam, gsTempNovNaam)
                                            Application.DoEvents()
                                            sInfo = "[ToolsMacro .Name=" & Chr(34) & "PictureInvoegen" & Chr(34) & ", .Run, .Show=0, .Description=" & Chr(34) & Chr(34) & ", .NewName=" & Chr(34) & Chr(34) & "]"
                                            LKE(sINFO)
                                        Else
                                            sInfo = "[InsertPicture .Name = " & Chr(34) & gsDirProject & sFotonaam & Chr(34) & ", .LinkToFile = " & Chr(34) & "0" & Chr(34) & "]"
                                            LKE(sINFO)
                                        End If
                                        PAUSE(PAUSES(22))
                                        ' CharLeft 1, 1 selects the just-inserted picture before
                                        ' it is scaled, and CharRight 1 moves the cursor back
                                        ' behind it. For example, mpicturedir "50" scales the
                                        ' picture to "50%" on both axes.
                                        If mpicturedir <> "" Then
                                            sINFO = "[CharLeft 1, 1]"
                                            LKE(sINFO)
                                            sINFO = "[FormatPicture .ScaleX = " & Chr(34) & mpicturedir & "%" & Chr(34) & ", .ScaleY = " & Chr(34) & mpicturedir & "%" & Chr(34) & "]"
                                            LKE(sINFO)
                                            PAUSE(PAUSES(22))
                                            sINFO = "[CharRight 1]"
                                            LKE(sINFO)
                                        End If
                                        On Error Resume Next
                                        ' An explicit size in cm is set only when both width and
                                        ' height are known after CalculeerFotoMaten, e.g. 13 cm by
                                        ' 9.3 cm. The same select, format and move-right sequence
                                        ' is used.
                                        If FotoMatenBreedte <> "" And FotoMatenHoogte <> "" Then
                                            sINFO = "[CharLeft 1, 1]"
                                            LKE(sINFO)
                                            sINFO = "[FormatPicture .SetSize = 1, .SizeX = " & Chr(34) & FotoMatenBreedte & " cm" & Chr(34) & ", .SizeY = " & Chr(34) & FotoMatenHoogte & " cm" & Chr(34) & "]"
                                            LKE(sINFO)
                                            PAUSE(PAUSES(22))
                                            sINFO = "[CharRight 1]"
                                            LKE(sINFO)
                                        End If
                                        On Error GoTo 0
                                        On Error GoTo 0
                                        ' Moves from the picture row into the caption row below
                                        ' it.
                                        DoTab()

                                        ' AfbeeldingN "X" prints only the number. Other non-empty
                                        ' text becomes a prefix, e.g. "Foto" with
                                        ' GetFotoNummerFoto(iRuimte) returning "3" gives "Foto 3".
                                        ' Empty text falls back to the prefix "Afbeelding".
                                        If Trim(AfbeeldingN) = "X" Then
                                            sAfbeeldingNummer = GetFotoNummerFoto(iRuimte)
                                        Else
                                            If Trim(AfbeeldingN) <> "" Then
                                                sAfbeeldingNummer = Trim(AfbeeldingN) & " " & GetFotoNummerFoto(iRuimte)
                                            Else
                                                sAfbeeldingNummer = "Afbeelding " & GetFotoNummerFoto(iRuimte)
                                            End If
                                        End If

                                        '' OUTPUT Kleur
                                        sInfo = "[Bold 1]"
                                        ' Only the number, and the pipe separator when present,
                                        ' are bold. Bold is switched off before the caption text.
                                        LKE(sINFO)
                                        sInfo = sAfbeeldingNummer & " "
                                        OUTSTR(sINFO, WAIT)
                                        If FotoBijschriftOnderFoto = "1" Then
                                            sInfo = "[ToolsMacro .Name=" & Chr(34) & "InvoegenPipeTeken" & Chr(34) & ", .Run]"
                                            LKE(sINFO)
                                            sInfo = " "
                                            OUTSTR(sINFO, WAIT)
                                        End If
                                        sInfo = "[Bold 0]"
                                        LKE(sINFO)
                                        '' OUTPUT Kleur
                                        sSpatie = ""
                                        ' Field 4 of the record holds the caption text. When it is
                                        ' blank, only a single space is written after the number.
                                        If Trim(GetField(gs10Records(iX), 4)) <> "" Then
                                            sSpatie = sSpatie & GetField(gs10Records(iX), 4)
                                        End If
                                        If FotoBijschriftOnderFoto = "1" Then
                                            sInfo = "[ToolsMacro .Name=" & Chr(34) & "SetFontColorBlue" & Chr(34) & ", .Run]"
                                            LKE(sINFO)
                                            sInfo = "[BorderBottom 1]"
                                            LKE(sINFO)
                                        End If
                                        sInfo = sSpatie & " "
                                        OUTSTR(sINFO, WAIT)
                                        ' After every placed photo except the last, two extra tabs
                                        ' pass through the spacer rows. There keep-with-next is
                                        ' switched off and the font size is set. The last photo
                                        ' stops in its caption row, which matches the 4n-2 row
                                        ' count.
                                        If iGeplaatst < iNrPhotos Then
                                            DoTab()
                                            sINFO = "[FormatParagraph .KeepWithNext=0]"
                                            LKE(sINFO)
                                            sInfo = "[FormatFont .FontSize=" & Chr(34) & lsFotoTextFontSize & Chr(34) & "]"
                                            LKE(sINFO)
                                            DoTab()
                                            sInfo = "[FormatFont .FontSize=" & Chr(34) & lsFotoTextFontSize & Chr(34) & "]"
                                            LKE(sINFO)
                                        End If
                                    End If
                                    If sFotoNaamKort <> "" Then
                                        System.IO.File.Delete(ProperPath(gsDirProject) & sFotoNaamKort)
                                        sFotoNaamKort = ""
                                    End If
                                End If
                            End If
                        Next iObject
                    Next iRuimte
                End If
            Next iRecord

            ' The progress bar is hidden under the same condition that showed it.
            If giTelOleVoortgang > -1 And iNrPhotos > 3 Then
                VoortgangRapportfrm.ProgressBar2.Visible = False
                Application.DoEvents()
                VoortgangRapportfrm.BringToFront()
            End If
            ' LineDown leaves the table. The cursor then moves to the document end and the style
            ' is reset to Normal for whatever section follows.
            PAUSE(PAUSES(23))
            sInfo = "[LineDown 1]"
            LKE(sINFO)
            PAUSE(PAUSES(24))
            sInfo = "[EndOfDocument]"
            LKE(sINFO)
            sInfo = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
            LKE(sINFO)
        Else
            ' No flagged object gives bijschriftGeenObjecten. Flagged objects without any readable
            ' photo give bijschriftGeenRuimten. An empty caption writes nothing, and "~" ends the
            ' line.
            If Not ObjectVermoedenAsbest Then
                If Trim(bijschriftGeenObjecten) <> "" Then
                    sInfo = Trim(bijschriftGeenObjecten) & "~"
                    OUTSTR(sINFO, WAIT)
                End If

            Else
                If Trim(bijschriftGeenRuimten) <> "" Then
                    sInfo = Trim(bijschriftGeenRuimten) & "~"
                    OUTSTR(sINFO, WAIT)
                End If

            End If

        End If
        ' The document is saved when save flag 5 is set or when there are more than 100 rooms.
        If giTusOpslaan(5) = 1 Or giNrRecord1 > 100 Then
            sInfo = "[FileSave]"
            LKE(sINFO)
        End If
        ' Ends the normal path here so it cannot fall through into the error label below.
        Exit Sub
WriteTheFileError:
        ' Only the FileOpen calls point here. The flag marks the file as unusable, and Resume Next
        ' continues on the line after the failed open, where the flag is tested.
        iDegenFile = 1
        Resume Next

    End Sub

    '02/02/2010
    '####################################################################################
    'ONDERZOCHTE RUIMTEN IN WORD
    Sub OnderzochteRuimtenWW(ByRef Inleiding As String, ByRef lsObjectenWeergeven As String, ByRef lsFontSize As String, ByRef lsVoorNa As String, ByRef RUBRIEK() As String, ByRef WAIT As Boolean)

        ' Column widths for the room table: 3.3 cm plus 12.7 cm gives 16 cm of text width.
        Dim WordRuimte As String = "3.3 cm"
        Dim WordOmschrijving As String = "12.7 cm"
        Dim i As Short
        Dim al As Short
        Dim sRALVORIARuimten As String

        Dim spaceIvmTabstops As String = "0.3 cm"
        Dim sFontsize As Short
        ' Table font size. Empty or outside 8..12 gives 10, so "11" gives 11 and "14" gives 10.
        If lsFontSize = "" Then
            sFontsize = 10
        Else
            If Val(lsFontSize) < 8 Or Val(lsFontSize) > 12 Then
                sFontsize = 10
            Else
                sFontsize = Val(lsFontSize)
            End If
        End If
        Dim t As String
        Dim t2 As String
        ' Paragraph spacing follows the same rule as the photo table: 0..6 is accepted, anything
        ' else gives 4.
        If Trim(lsVoorNa) = "" Then
            t = "4"
            t2 = "4"
        Else
            If Val(lsVoorNa) < 0 Or Val(lsVoorNa) > 6 Then
                t = "4"
                t2 = "4"
            Else
                t = Trim(Str(Val(lsVoorNa)))
                t2 = Trim(Str(Val(lsVoorNa)))
            End If
        End If

        'Inlezen RALVORIA-ruimten
        Dim iTotalRows As Short
        Dim iTotalCols As Short
        Dim sTabelOpmaak As String
        Dim sDEL As String
        ' Sentence mode. RUBRIEK(6) "2" joins the room descriptions and "1" joins the room names.
        ' Nothing or empty entries are skipped, so names A, empty, C give "A|C" before
        ' SetFormatTextWithPipeForMessage formats it with "en".
        If RUBRIEK(6) = "1" Or RUBRIEK(6) = "2" Then
            sRALVORIARuimten = ""
            If giNrRecord1 > 0 Then
                For i = 1 To giNrRecord1
                    If RUBRIEK(6) = "2" Then
                        If IsNothing(gsRuimteOmschrijving(i)) = False Then
                            If gsRuimteOmschrijving(i) <> "" Then
                                If sRALVORIARuimten <> "" Then
                                    sRALVORIARuimten = sRALVORIARuimten & "|"
                                End If
                                sRALVORIARuimten = sRALVORIARuimten & gsRuimteOmschrijving(i)
                            End If
                        End If
                    Else
                        If IsNothing(gsRuimteNaam(i)) = False Then
                            If gsRuimteNaam(i) <> "" Then
                                If sRALVORIARuimten <> "" Then
                                    sRALVORIARuimten = sRALVORIARuimten & "|"
                                End If
                                sRALVORIARuimten = sRALVORIARuimten & gsRuimteNaam(i)
                            End If
                        End If
                    End If
                Next
                sRALVORIARuimten = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(sRALVORIARuimten, "en")
                If Trim(Inleiding) <> "" Then
                    ' The introduction is placed before the room list with one space between them.
                    ' VerwijderCodesUitvoerWord is then applied to the combined text before
                    ' output.
                    sRALVORIARuimten = Inleiding & " " & sRALVORIARuimten
                End If
                sDEL = VerwijderCodesUitvoerWord(sRALVORIARuimten)
                OUTSTR(sDEL, WAIT)
            End If
        Else
            ' Table mode. The table gets 2 columns and one header row plus one row per room, e.g.
            ' 5 rooms give 6 rows. Nothing is written when there are no rooms.
            If giNrRecord1 > 0 Then
                'met kop van de tabel
                If Trim(Inleiding) <> "" Then
                    ' The introduction is kept with the table so it does not end up alone at the
                    ' bottom of a page.
                    sDEL = "[FormatParagraph .KeepWithNext=1]"
                    LKE(sDEL)
                    OUTSTR(Inleiding, WAIT)
                    sDEL = vbCrLf
                    OUTSTR(sDEL, WAIT)
                End If
                iTotalRows = 1 + giNrRecord1
                iTotalCols = 2
                'Tabel inlezen
                sTabelOpmaak = "[TableInsertTable .NumColumns=" & Str(iTotalCols) & ", .NumRows=" & Str(iTotalRows) & "]"
                LKE(sTabelOpmaak)
                sDEL = "[TableSelectTable]"
                LKE(sDEL)
                ' These formats are set while the whole table is selected, so every cell gets the
                ' font size, spacing and no-row-split rule.
                sDEL = "[FormatFont .Points=" & Chr(34) & Str(sFontsize) & Chr(34) & "]"
                LKE(sDEL)
                sDEL = "[FormatParagraph .Before=" & Chr(34) & t & " pt" & Chr(34) & ", .After=" & Chr(34) & t2 & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]"
                LKE(sDEL)
                sDEL = "[TableRowHeight .AllowRowSplit = 0]"
                LKE(sDEL)
                sDEL = "[Bold 0]"
                LKE(sDEL)
                sDEL = "[FormatParagraph .KeepWithNext=1]"
                LKE(sDEL)
                '' eerste rij
                sDEL = "%{HOME}"
                OUTSTR(sDEL, WAIT)
                ' The header row is selected, made bold and given top and bottom borders. The
                ' cursor then goes back to the first cell.
                sDEL = "[TableSelectRow]"
                LKE(sDEL)
                sDEL = "[Bold 1]"
                LKE(sDEL)
                '' volledige toplijn
                sDEL = "[BorderTop 1]"
                LKE(sDEL)
                sDEL = "[BorderBottom 1]"
                LKE(sDEL)
                sDEL = "%{HOME}"
                OUTSTR(sDEL, WAIT)
                ' The column width is set while the cursor is in each header cell, just before its
                ' label is typed.
                sDEL = "[TableColumnWidth .ColumnWidth=" & Chr(34) & WordRuimte & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & spaceIvmTabstops & Chr(34) & "]"
                LKE(sDEL)
                sDEL = "Ruimte"
                OUTSTR(sDEL, WAIT)
                DoTab()
                sDEL = "[TableColumnWidth .ColumnWidth=" & Chr(34) & WordOmschrijving & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & spaceIvmTabstops & Chr(34) & "]"
                LKE(sDEL)
                sDEL = "Omschrijving"
                OUTSTR(sDEL, WAIT)
                DoTab()

                ' One row per room: the name and a tab, then the description. Both are passed
                ' through VerwijderCodesUitvoerWord.
                For i = 1 To giNrRecord1
                    sDEL = VerwijderCodesUitvoerWord(gsRuimteNaam(i))
                    OUTSTR(sDEL, WAIT)
                    DoTab()
                    sDEL = VerwijderCodesUitvoerWord(Trim(gsRuimteOmschrijving(i)))
                    OUTSTR(sDEL, WAIT)
                    ' When objects are shown, "+~" (Shift+Enter in SendKeys notation) breaks the
                    ' line inside the description cell. A 1.7 cm tab stop aligns the names. For
                    ' example, objects A and B give "Objecten:", tab, A, a line break, tab, B.
                    If lsObjectenWeergeven = "1" Then
                        If giNrRecord2(i) > 0 Then
                            sDEL = "+~"
                            OUTSTR(sDEL, WAIT)
                            sDEL = "[FormatTabs .Position = " & Chr(34) & "1.7 cm" & Chr(34) & ", .Align = 0, .Set]"
                            LKE(sDEL)
                            sDEL = "Objecten: "
                            OUTSTR(sDEL, WAIT)
                            For al = 1 To giNrRecord2(i)
                                sDEL = "^{TAB}"
                                OUTSTR(sDEL, WAIT)
                                sDEL = Trim(gsObjectNaam(i, al))
                                OUTSTR(sDEL, WAIT)
                                ' No line break follows the last object, so the cell does not end
                                ' with an empty line.
                                If al <> giNrRecord2(i) Then
                                    sDEL = "+~"
                                    OUTSTR(sDEL, WAIT)
                                End If
                            Next al
                        End If
                    End If
                    ' No tab follows the last room, because a tab in the last cell would move past
                    ' the table's fixed row count.
                    If i <> giNrRecord1 Then
                        DoTab()
                    End If
                Next i

                ' The cursor is still in the last row, which gets keep-with-next switched off and
                ' a bottom border to close the table.
                sDEL = "[TableSelectRow]"
                LKE(sDEL)
                sDEL = "[FormatParagraph .KeepWithNext=0]"
                LKE(sDEL)
                '' laatste rij
                '' volledige ondertlijn
                sDEL = "[BorderBottom 1]"
                LKE(sDEL)
                PAUSE(PAUSES(11))
                sDEL = "[LineDown 1]"
                LKE(sDEL)
                PAUSE(PAUSES(12))
                sDEL = "[Style " & Chr(34) & "Normal" & Chr(34) & "]"
                LKE(sDEL)
            End If
        End If

        ' The document is saved when save flag 6 is set or when there are more than 100 rooms, as
        ' in the photo section.
        If giTusOpslaan(6) = 1 Or giNrRecord1 > 100 Then
            sDEL = "[FileSave]"
            LKE(sDEL)
        End If

    End Sub

End Module

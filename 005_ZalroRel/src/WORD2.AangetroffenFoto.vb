' Places the photos that belong to one surveyed source into the current Word report table, by
' sending bracketed Word commands through General.LKE and text through Global1.OUTSTR. The source
' is picked by liLooper and liLooper2. Indexes are gathered first: either the one object's index,
' or the index of every object that shares its source number. The photo records in
' Global1.gs10Records are then scanned for keys "10|index|", optionally narrowed to one address.
' Each match is probed by opening the file, then inserted, sized and given a caption. With lbFoto
' False only the target cells are merged and cleared; layouts 2, 4 and 5 stack photos inside one
' merged cell; other layouts fill a two-column grid whose caption rows are written as each row
' fills. The handler at L1 is armed only around the file probe.
Partial Module WORD2

    ''' <summary>
    ''' Plaats de foto's van aangetroffen asbestbronnen op het rapport
    ''' </summary>
    Public Sub AangetroffenAsbestFotoVlgsFindPlaatsFoto(ByRef lbFoto As Boolean,
                                      ByRef lsLayout As String,
                                      ByRef lsVolgorde As String,
                                      ByRef lsToonConclusiesAanbevelingen As String,
                                      ByRef lsMacroData As String,
                                      ByRef liLooper As Short,
                                      ByRef liLooper2 As Short,
                                      ByRef lsBeperkenBronnummer As String,
                                      ByVal lsBreedte As String,
                                      ByVal lsHoogte As String,
                                      ByRef lsToonPijl As String,
                                      ByRef lsToonTekstvak As String,
                                      ByRef liTeller As Short,
                                      ByVal lsBreedteVol As String,
                                      ByVal lsHoogteVol As String,
                                      ByRef lsFototekst As String,
                                      ByRef lsLegendaInfo As String,
                                      ByRef lsMacroDataTussenRegel As String,
                                      ByRef lsColVoor As String,
                                      ByRef lsColNa As String,
                                      ByRef lsFont As String,
                                      ByRef liColFontSizeMonster As Short,
                                      ByRef lsMacroDataFotoRegel As String,
                                      ByRef lsFotoSlechts1Groot As String,
                                      ByRef liNrFotosGeteld As Short,
                                      ByRef liColFontSizeMonsterVol As Short,
                                      ByRef lsToonFotos As String,
                                      ByRef lsBronAsbesthoudend As String,
                                      ByRef lsAantalFotosNaastInformatie As String,
                                      ByVal liAddressIndex As Integer,
                                      ByVal lsShowRowPerAddress As String,
                                      ByVal lsSeparateFotoTabel As String,
                                      ByVal lsLegendaUitlijnenLinks As String,
                                      ByVal lsFotoUitlijnenLinks As String)

        ' Starts False and becomes True only for layout 4 when the section order ends with item 15
        ' and conclusions are shown; it then makes the last row of the column get its own merge
        ' after the photo cell is done.
        Dim lbSamenvoegen As Boolean
        Dim lsWork As String
        Dim lsZoekSleutel As String
        ' liFotoFout is the probe result: it is reset to 0 before every FileOpen and set to 1 by
        ' the handler at L1 when the open fails.
        Dim liIndexLooper, liRecordLooper, liFotoFout As Short
        Dim lsFotoNummerTekst As String
        ' liKolom is the grid position of the next photo. 1 and 2 are the two columns, and 3 means
        ' the current row is full and must be flushed before the next photo.
        Dim liObjectLooper2, liObjectLooper1, liFileNum, liKolom As Short
        ' Caption buffers for the two columns: the number text and legend of each placed photo
        ' wait here until the caption row under the photos is written.
        Dim lsTekstKolom1, lsTekstKolom2, lsLegendaKolom1, lsLegenda, lsLegendaKolom2 As String
        ' liFotoStatus records the outcome of the last match: 0 nothing placed, 1 unreadable file,
        ' 2 picture inserted.
        Dim liFotoNummer, liFotoStatus As Short
        Dim lbFotoGeplaatst As Boolean
        Dim liNrIndexen As Short
        ' Filled from index 1 upward; element 0 is never read, so liNrIndexen doubles as both the
        ' count and the last valid index.
        Dim lsIndexArray() As String
        Dim lsLegendaNaam As String = ""
        Dim lsTempFoto, lsFotoBestand, lsAsbestAttribuut As String
        ' Originele maten bewaren, deze worden per foto opnieuw berekend
        Dim lsBreedteOrg As String = lsBreedte
        Dim lsHoogteOrg As String = lsHoogte
        Dim lsBreedteVolOrg As String = lsBreedteVol
        Dim lsHoogteVolOrg As String = lsHoogteVol
        ' liAantalFotosNaastInformatie is the parsed number of photos allowed in the single info
        ' cell of layouts 2, 4 and 5, and liNrFotosGeplaatst counts those inserted so far.
        Dim liAantalFotosNaastInformatie, liNrFotosGeplaatst As Short
        Dim lsAsbest As String

        ' Without a photo, layouts 2, 4 and 5 still merge and clear the photo column so the table
        ' keeps the same shape as rows that do get a photo; other layouts do nothing here.
        If Not lbFoto Then
            If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                ' Selecting the whole table and stepping one character left leaves the cursor at
                ' the table start, so the row and column selections that follow are taken from
                ' there.
                General.LKE("[TableSelectTable]")
                General.LKE("[CharLeft 1]")
                If lsLayout = "4" Then
                    General.LKE("[TableSelectRow]")
                    ' "%{END}" is key-string notation for Alt+End, which moves to the last cell of
                    ' the row, so in layout 4 the column selected next is the row's last column.
                    Global1.OUTSTR("%{END}", Global5.WAIT)
                End If
                General.LKE("[TableSelectColumn]")
                If lsLayout = "4" Then
                    ' Both "…|15" and "…|15|" count as the order ending with item 15. For example
                    ' "1|3|15" and "1|3|15|" both match, and "1|15|3" does not.
                    If Right(lsVolgorde, 3) = "|15" Or Right(lsVolgorde, 4) = "|15|" Then
                        If lsToonConclusiesAanbevelingen <> "0" Then
                            ' Shrinks the selection so it runs from the top of the column down to
                            ' the row above the last one, leaving the last row out of the photo
                            ' merge; that row is merged separately further on.
                            General.LKE("[EndOfColumn]")
                            General.LKE("[LineUp 1]")
                            General.LKE("[SelectCel]")
                            General.LKE("[StartOfColumn 1]")
                            lbSamenvoegen = True
                        End If
                    End If
                End If
                ' Layout 5 keeps its first row: the selection is rebuilt from the second row down
                ' to the end of the column.
                If lsLayout = "5" Then
                    General.LKE("[CharLeft 1]")
                    General.LKE("[LineDown 1]")
                    General.LKE("[SelectCel]")
                    General.LKE("[EndOfColumn 1]")
                End If
                ' The selected cells become one cell and any text in it is removed, giving a
                ' single empty cell for the photo or placeholder.
                General.LKE("[TableMergeCells]")
                General.LKE("[EditClear]")
                ' The bottom border is only drawn when no formatting macro is configured, so a
                ' macro in lsMacroData takes over border styling.
                If lsMacroData = "" Then
                    General.LKE("[BorderBottom 1]")
                End If
                If lsMacroData = "" Then
                    General.LKE("[BorderBottom 1]")
                End If
                ' Merges the cells of the remaining last row that was left out of the main
                ' selection.
                If lbSamenvoegen Then
                    General.LKE("[LineDown 1]")
                    General.LKE("[CharLeft 1]")
                    General.LKE("[CharRight 2, 1]")
                    General.LKE("[TableMergeCells]")
                End If
                ' Only a value that starts with "END#" runs a macro here. For example
                ' "END#Afsluiten" runs the macro Afsluiten, while a value without the prefix runs
                ' nothing at this point.
                If lsMacroData <> "" Then
                    lsWork = lsMacroData
                    If Left(lsWork, 4) = "END#" Then
                        lsWork = Mid(lsMacroData, 5)
                        General.LKE("[ToolsMacro .Name=""" & lsWork & """, .Run]")
                    End If
                End If
            End If
        Else
            ' Reset explicitly because this branch can set it to True again for layout 4.
            lbSamenvoegen = False
            If Global1.gbMakeDataDump Then
                Global3.ToDump("lsLayout: " & lsLayout)
            End If
            ' Same selection and merge steps as the no-photo branch, plus vertical centring; the
            ' merged cell then receives up to liAantalFotosNaastInformatie photos.
            If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                General.LKE("[TableSelectTable]")
                General.LKE("[CharLeft 1]")
                If lsLayout = "4" Then
                    General.LKE("[TableSelectRow]")
                    Global1.OUTSTR("%{END}", Global5.WAIT)
                End If
                General.LKE("[TableSelectColumn]")
                If lsLayout = "4" Then
                    If Right(lsVolgorde, 3) = "|15" Or Right(lsVolgorde, 4) = "|15|" Then
                        If lsToonConclusiesAanbevelingen <> "0" Then
                            General.LKE("[EndOfColumn]")
                            General.LKE("[LineUp 1]")
                            General.LKE("[SelectCel]")
                            General.LKE("[StartOfColumn 1]")
                            lbSamenvoegen = True
                        End If
                    End If
                End If
                If lsLayout = "5" Then
                    General.LKE("[CharLeft 1]")
                    General.LKE("[LineDown 1]")
                    General.LKE("[SelectCel]")
                    General.LKE("[EndOfColumn 1]")
                End If
                General.LKE("[TableMergeCells]")
                General.LKE("[EditClear]")
                General.LKE("[CenterCellVertical]")
                If lsMacroData = "" Then
                    General.LKE("[BorderBottom 1]")
                End If
                If lsMacroData = "" Then
                    General.LKE("[BorderBottom 1]")
                End If
                ' Caption and column state start empty for every call, so captions never carry
                ' over from a previous source.
                lsFotoNummerTekst = "-1"
                liFotoNummer = -1
                liFotoStatus = 0
                liKolom = 1
                lsTekstKolom1 = ""
                lsLegendaKolom1 = ""
                lsTekstKolom2 = ""
                lsLegendaKolom2 = ""
                liAantalFotosNaastInformatie = 0
                ' A value that is empty, not numeric or too large for a Short (for example
                ' "40000") leaves the count at 0, and 0 behaves like 1: the loop stops after the
                ' first photo.
                On Error Resume Next
                liAantalFotosNaastInformatie = CShort(lsAantalFotosNaastInformatie)
                On Error GoTo 0
                liNrIndexen = 0
                ReDim lsIndexArray(liNrIndexen)
                ' When restricting by source number, the index of every object in every space
                ' whose source number equals the current object's own is collected, the current
                ' object included. For example, three objects sharing source number "B2" give
                ' liNrIndexen = 3.
                If lsBeperkenBronnummer = "1" Then
                    For liObjectLooper1 = 1 To Global1.giNrRecord1
                        For liObjectLooper2 = 1 To Global1.giNrRecord2(liObjectLooper1)
                            If Global1.gsObjectBronnummer(liObjectLooper1, liObjectLooper2) = Global1.gsObjectBronnummer(liLooper, liLooper2) Then
                                liNrIndexen = liNrIndexen + 1
                                ReDim Preserve lsIndexArray(liNrIndexen)
                                lsIndexArray(liNrIndexen) = Global1.gsObjectIndex(liObjectLooper1, liObjectLooper2)
                            End If
                        Next
                    Next
                Else
                    ' Otherwise only the current object's index is searched.
                    liNrIndexen = 1
                    ReDim lsIndexArray(liNrIndexen)
                    lsIndexArray(liNrIndexen) = Global1.gsObjectIndex(liLooper, liLooper2)
                End If
                lbFotoGeplaatst = False
                liNrFotosGeplaatst = 0
                If Global1.giNr10Records > 0 Then
                    For liRecordLooper = 1 To Global1.giNr10Records
                        ' Only photo records whose field 6 is "1" or empty take part; records with
                        ' any other value there are skipped entirely.
                        If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 6) = "1" Or ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 6) = "" Then
                            For liIndexLooper = 1 To liNrIndexen
                                ' The trailing "|" keeps keys from matching by prefix: index "12"
                                ' gives "10|12|", which matches a record starting "10|12|…" but
                                ' not one starting "10|123|…".
                                lsZoekSleutel = "10|" & lsIndexArray(liIndexLooper) & "|"
                                Dim lbGevonden As Boolean = False
                                ' With an address index, a record must also have field 10 equal to
                                ' field 13 of that address record. The lookup runs under Resume
                                ' Next, so an index outside gs3Records leaves the code empty, and
                                ' then only records with an empty field 10 match.
                                If liAddressIndex > -1 Then
                                    Dim lsAdresCode As String = ""
                                    On Error Resume Next
                                    lsAdresCode = ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAddressIndex), 13)
                                    On Error GoTo 0
                                    If Left(Trim(Global1.gs10Records(liRecordLooper)), Len(lsZoekSleutel)) = lsZoekSleutel Then
                                        If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 10) = lsAdresCode.ToString() Then
                                            lbGevonden = True
                                        End If
                                    End If
                                Else
                                    If Left(Trim(Global1.gs10Records(liRecordLooper)), Len(lsZoekSleutel)) = lsZoekSleutel Then
                                        lbGevonden = True
                                    End If
                                End If
                                If lbGevonden Then
                                    ' Field 3 holds the photo file name, relative to
                                    ' Global1.gsDirProject.
                                    lsFotoBestand = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                    lsTempFoto = ""
                                    lsAsbestAttribuut = ""
                                    ' The asbestos attribute passed on is "0" for "NEE", "1" for
                                    ' "JA" and empty for any other value.
                                    If lsBronAsbesthoudend = "NEE" Then
                                        lsAsbestAttribuut = "0"
                                    End If
                                    If lsBronAsbesthoudend = "JA" Then
                                        lsAsbestAttribuut = "1"
                                    End If
                                    ' The name returned here is the file that is actually probed
                                    ' and inserted. lsTempFoto is cleared before the call, and if
                                    ' it holds a name afterwards, that file is deleted from the
                                    ' project folder once this match is handled.
                                    lsFotoBestand = MaakPictureWithAttributes(lsTempFoto, lsFotoBestand, lsAsbestAttribuut, "", "", "")
                                    liFotoFout = 0
                                    ' The open is only a readability probe. If it fails, the
                                    ' handler at L1 sets liFotoFout to 1 and Resume Next continues
                                    ' with the statement after FileOpen, which disarms the handler
                                    ' again.
                                    On Error GoTo L1
                                    liFileNum = CShort(FreeFile())
                                    FileOpen(liFileNum, Global1.gsDirProject & lsFotoBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                                    On Error GoTo 0
                                    ' An unreadable file is not inserted. Its file name is typed
                                    ' into the cell instead, and the caption buffer for the
                                    ' current column gets the text "Foto niet te lezen".
                                    If liFotoFout = 1 Then
                                        liFotoStatus = 1
                                        If lsFotoUitlijnenLinks <> "1" Then
                                            General.LKE("[CenterPara]")
                                        End If
                                        Global1.OUTSTR(ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3), Global5.WAIT)
                                        If liKolom = 1 Then
                                            lsTekstKolom1 = "Foto niet te lezen"
                                            lsLegendaKolom1 = ""
                                            If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                                            Else
                                                WORD0.DoTab()
                                            End If
                                        ElseIf liKolom = 2 Then
                                            lsTekstKolom2 = "Foto niet te lezen"
                                            lsLegendaKolom2 = ""
                                        End If
                                        liKolom = liKolom + 1
                                    Else
                                        ' The probe handle is closed before Word is asked to read
                                        ' the same file.
                                        FileClose(liFileNum)
                                        ' The size strings are reset to the caller's values before
                                        ' each calculation, so the size computed for one photo is
                                        ' never the starting point for the next.
                                        lsBreedte = lsBreedteOrg
                                        lsHoogte = lsHoogteOrg
                                        WORD1.CalculeerFotoMaten(lsBreedte, lsHoogte, Global1.gsDirProject & lsFotoBestand, WORD1.CalculatePhotoProperties_Orientation.None)
                                        liNrFotosGeplaatst = liNrFotosGeplaatst + 1
                                        ' When several photos share the cell, "~~" is output
                                        ' before every photo after the first. For example, with a
                                        ' limit of 3, the second and third photos are each
                                        ' preceded by it.
                                        If liAantalFotosNaastInformatie > 1 Then
                                            If liNrFotosGeplaatst > 1 Then
                                                Global1.OUTSTR("~~", Global5.WAIT)
                                            End If
                                        End If
                                        If lsFotoUitlijnenLinks <> "1" Then
                                            General.LKE("[CenterPara]")
                                        End If
                                        ' On the Word XP path the photo is copied to the fixed
                                        ' name in starten.gsTempNovNaam and the PictureInvoegen
                                        ' macro is run. DoEvents lets pending messages be
                                        ' processed before the macro starts. The other path
                                        ' inserts the full path directly as an embedded, unlinked
                                        ' picture.
                                        If Global1.gbWordXP Then
                                            FileCopy(Global1.gsDirProject & lsFotoBestand, starten.gsTempNovNaam)
                                            System.Windows.Forms.Application.DoEvents()
                                            General.LKE("[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]")
                                        Else
                                            General.LKE("[InsertPicture .Name = """ & Global1.gsDirProject & lsFotoBestand & """, .LinkToFile = ""0""]")
                                        End If
                                        ' Waits for the configured pause from Global5.PAUSES
                                        ' before the picture is selected for sizing.
                                        Global3.PAUSE(Global5.PAUSES(46))
                                        ' Sizing is applied only when both dimensions are
                                        ' non-empty. CharLeft with extend selects the picture just
                                        ' inserted, FormatPicture sets both sizes in centimetres,
                                        ' and CharRight moves the cursor back after the picture.
                                        If lsBreedte <> "" And lsHoogte <> "" Then
                                            General.LKE("[CharLeft 1, 1]")
                                            General.LKE("[FormatPicture .SetSize = 1, .SizeX = """ & lsBreedte & " cm"", .SizeY = """ & lsHoogte & " cm""]")
                                            Global3.PAUSE(Global5.PAUSES(46))
                                            General.LKE("[CharRight 1]")
                                        End If
                                        On Error GoTo 0
                                        ' Draws the arrow and text box configured for this photo
                                        ' record; liTeller is passed along by reference.
                                        PlaatsPijlTekstKaderOpFoto(liRecordLooper, lsToonPijl, lsToonTekstvak, liTeller)
                                        liFotoStatus = 2
                                        ' The number shown in the caption comes from the photo
                                        ' record, not from the loop counter.
                                        liFotoNummer = CShort(WORD1.GetFotoNummerFoto(liRecordLooper))
                                        ' "NOTEKST", compared without regard to case, stores the
                                        ' marker "@@@@@", which later stops the number text from
                                        ' being written. "X" gives the bare number. Any other text
                                        ' is used as a prefix, and empty text gives "Afbeelding
                                        ' n". For example, lsFototekst "Foto" with number 3 gives
                                        ' "Foto 3", followed by the translated text 1220 and a
                                        ' space.
                                        If UCase(Trim(lsFototekst)) = "NOTEKST" Then
                                            lsFotoNummerTekst = "@@@@@"
                                        Else
                                            If Trim(lsFototekst) = "X" Then
                                                lsFotoNummerTekst = Trim(CStr(liFotoNummer))
                                            ElseIf Trim(lsFototekst) <> "" Then
                                                lsFotoNummerTekst = Trim(lsFototekst) & " " & Trim(CStr(liFotoNummer))
                                            Else
                                                lsFotoNummerTekst = "Afbeelding " & Trim(CStr(liFotoNummer))
                                            End If
                                            lsFotoNummerTekst = lsFotoNummerTekst & VERTAAL.TEKST(1220) & " "
                                        End If
                                        lsLegenda = ""
                                        ' lsLegendaInfo chooses the legend: 1 the object name; 2
                                        ' field 4, else field 3; 3 field 3, else field 4; 4 field
                                        ' 3 only; 8 no number and no legend; 7 a full sentence;
                                        ' any other value field 4, else the object name.
                                        If lsLegendaInfo = "1" Then
                                            lsLegenda = Global1.gsObjectNaam(liLooper, liLooper2)
                                        ElseIf lsLegendaInfo = "2" Then
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4)
                                            Else
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                            End If
                                        ElseIf lsLegendaInfo = "3" Then
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                            Else
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4)
                                            End If
                                        ElseIf lsLegendaInfo = "4" Then
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                            End If
                                        ElseIf lsLegendaInfo = "5" Then
                                            lsLegenda = lsLegendaNaam
                                        ElseIf lsLegendaInfo = "8" Then
                                            lsFotoNummerTekst = ""
                                            lsLegenda = ""
                                        ElseIf lsLegendaInfo = "7" Then
                                            ' Option 7 replaces the number text with a complete
                                            ' sentence. A confirmation value of "2" selects
                                            ' translated text 1189, and any other value selects
                                            ' 1190. For example, with text "Foto" and number 3 it
                                            ' reads "Foto 3.  " plus that text, the lower-cased
                                            ' object name, and then text 1191 with the source
                                            ' number in brackets.
                                            If Global1.gsObjectBevestigingVermoedenAsbest(liLooper, liLooper2) = "2" Then
                                                lsAsbest = "NEE"
                                            Else
                                                lsAsbest = "JA"
                                            End If
                                            lsWork = Trim(lsFototekst) & " " & Trim(CStr(liFotoNummer)) & ".  "
                                            If lsAsbest = "NEE" Then
                                                lsWork &= VERTAAL.TEKST(1189)
                                            Else
                                                lsWork &= VERTAAL.TEKST(1190)
                                            End If
                                            lsWork = lsWork & " " & LCase(Global1.gsObjectNaam(liLooper, liLooper2)) & " (" & VERTAAL.TEKST(1191) & " " & Global1.gsObjectBronnummer(liLooper, liLooper2) & ")"
                                            lsLegenda = lsWork
                                            lsFotoNummerTekst = ""
                                        Else
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4)
                                            Else
                                                lsLegenda = Global1.gsObjectNaam(liLooper, liLooper2)
                                            End If
                                        End If
                                        ' The number text and legend go into the buffer of the
                                        ' column the photo occupies; from the third photo onward
                                        ' neither buffer is changed.
                                        If liKolom = 1 Then
                                            lsTekstKolom1 = lsFotoNummerTekst
                                            lsLegendaKolom1 = lsLegenda
                                            If lsLayout = "2" Or lsLayout = "4" Or lsLayout = "5" Then
                                            Else
                                                WORD0.DoTab()
                                            End If
                                        ElseIf liKolom = 2 Then
                                            lsTekstKolom2 = lsFotoNummerTekst
                                            lsLegendaKolom2 = lsLegenda
                                        End If
                                        liKolom = liKolom + 1
                                        lbFotoGeplaatst = True
                                        ' Removes the temporary picture file returned for this
                                        ' match once it has been inserted.
                                        If lsTempFoto <> "" Then
                                            Global1.file.Delete(General.ProperPath(Global1.gsDirProject) & lsTempFoto)
                                            lsTempFoto = ""
                                        End If
                                        ' With a limit above 1, the inner loop ends once the limit
                                        ' is reached; before that the placed flag is cleared so
                                        ' the outer loop goes on searching. For example, with a
                                        ' limit of 2, the first photo continues the search and the
                                        ' second ends both loops. A limit of 0 or 1 ends after the
                                        ' first photo.
                                        If liAantalFotosNaastInformatie > 1 Then
                                            If Not (liNrFotosGeplaatst < liAantalFotosNaastInformatie) Then
                                                Exit For
                                            End If
                                            lbFotoGeplaatst = False
                                        Else
                                            Exit For
                                        End If
                                    End If
                                    ' Also covers the unreadable-file path, where the temporary
                                    ' file from MaakPictureWithAttributes is not needed.
                                    If lsTempFoto <> "" Then
                                        Global1.file.Delete(General.ProperPath(Global1.gsDirProject) & lsTempFoto)
                                        lsTempFoto = ""
                                    End If
                                End If
                            Next
                        End If
                        ' Leaves the record scan as soon as the cell is complete, so later records
                        ' are not examined.
                        If lbFotoGeplaatst Then
                            Exit For
                        End If
                    Next
                End If
                ' Merges the left-out last row now that the photo cell is finished.
                If lbSamenvoegen Then
                    General.LKE("[LineDown 1]")
                    General.LKE("[CharLeft 1]")
                    General.LKE("[CharRight 2, 1]")
                    General.LKE("[TableMergeCells]")
                End If
                If lsMacroData <> "" Then
                    lsWork = lsMacroData
                    If Left(lsWork, 4) = "END#" Then
                        lsWork = Mid(lsMacroData, 5)
                        General.LKE("[ToolsMacro .Name=""" & lsWork & """, .Run]")
                    End If
                End If
            Else
                ' Grid layouts: unless photos go into a separate table, the cursor first tabs to
                ' the next cell.
                If lsSeparateFotoTabel <> "1" Then
                    WORD0.DoTab()
                End If
                If Global1.gbMakeDataDump Then
                    Global3.ToDump("Fotoplaatsen: " & Global1.gsRuimteNaam(liLooper) & " - " & Global1.gsObjectNaam(liLooper, liLooper2))
                End If
                ' In a separate photo table only a top border is drawn on the row. Otherwise,
                ' bottom borders are drawn around an optional between-row macro and the cursor
                ' tabs to the first photo cell.
                If lsSeparateFotoTabel = "1" Then
                    If lsMacroData = "" Then
                        General.LKE("[TableSelectRow]")
                        General.LKE("[BorderTop 1]")
                        General.LKE("[CharLeft 1]")
                    End If
                Else
                    If lsMacroData = "" Then
                        General.LKE("[BorderBottom 1]")
                    End If
                    WORD0.DoTab()
                    If lsMacroData = "" Then
                        General.LKE("[BorderBottom 1]")
                    End If
                    If lsMacroDataTussenRegel <> "" Then
                        General.LKE("[ToolsMacro .Name=""" & lsMacroDataTussenRegel & """, .Run]")
                    End If
                    WORD0.DoTab()
                End If
                ' Same per-call reset as in the single-cell branch; the grid branch has no photo
                ' limit and places every matching photo.
                lsFotoNummerTekst = "-1"
                liFotoNummer = -1
                liFotoStatus = 0
                liKolom = 1
                lsTekstKolom1 = ""
                lsLegendaKolom1 = ""
                lsTekstKolom2 = ""
                lsLegendaKolom2 = ""
                liNrIndexen = 0
                ReDim lsIndexArray(liNrIndexen)
                If lsBeperkenBronnummer = "1" Then
                    For liObjectLooper1 = 1 To Global1.giNrRecord1
                        For liObjectLooper2 = 1 To Global1.giNrRecord2(liObjectLooper1)
                            If Global1.gsObjectBronnummer(liObjectLooper1, liObjectLooper2) = Global1.gsObjectBronnummer(liLooper, liLooper2) Then
                                liNrIndexen = liNrIndexen + 1
                                ReDim Preserve lsIndexArray(liNrIndexen)
                                lsIndexArray(liNrIndexen) = Global1.gsObjectIndex(liObjectLooper1, liObjectLooper2)
                            End If
                        Next
                    Next
                Else
                    liNrIndexen = 1
                    ReDim lsIndexArray(liNrIndexen)
                    lsIndexArray(liNrIndexen) = Global1.gsObjectIndex(liLooper, liLooper2)
                End If
                If Global1.giNr10Records > 0 Then
                    For liRecordLooper = 1 To Global1.giNr10Records
                        If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 6) = "1" Or ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 6) = "" Then
                            For liIndexLooper = 1 To liNrIndexen
                                lsZoekSleutel = "10|" & lsIndexArray(liIndexLooper) & "|"
                                Dim lbGevonden As Boolean = False
                                If liAddressIndex > -1 Then
                                    Dim lsAdresCode As String = ""
                                    On Error Resume Next
                                    lsAdresCode = ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAddressIndex), 13)
                                    On Error GoTo 0
                                    If Left(Trim(Global1.gs10Records(liRecordLooper)), Len(lsZoekSleutel)) = lsZoekSleutel Then
                                        If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 10) = lsAdresCode.ToString() Then
                                            lbGevonden = True
                                        End If
                                    End If
                                Else
                                    If Left(Trim(Global1.gs10Records(liRecordLooper)), Len(lsZoekSleutel)) = lsZoekSleutel Then
                                        lbGevonden = True
                                    End If
                                End If
                                If lbGevonden Then
                                    ' When both columns of the current row are filled (liKolom =
                                    ' 3), the caption row is written first unless lsToonFotos is
                                    ' "2", in which case the code only tabs onward. The caption
                                    ' row is formatted with the configured spacing, font,
                                    ' alignment and border, then gets the two buffered captions;
                                    ' the buffers are then cleared and liKolom returns to 1.
                                    If liKolom = 3 And lsToonFotos <> "2" Then
                                        WORD0.DoTab()
                                        General.LKE("[TableSelectRow]")
                                        General.LKE("[FormatParagraph .Before=""" & lsColVoor & " pt"", .After=""" & lsColNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
                                        If lsFont <> "" Then
                                            General.LKE("[FormatFont .Points=""" & Str(liColFontSizeMonster) & """, .Font=""" & lsFont & """]")
                                        Else
                                            General.LKE("[FormatFont .Points=""" & Str(liColFontSizeMonster) & """]")
                                        End If
                                        If lsLegendaUitlijnenLinks <> "1" Then
                                            General.LKE("[CenterPara]")
                                        End If
                                        If lsMacroData = "" Then
                                            General.LKE("[BorderBottom 1]")
                                        End If
                                        General.LKE("[CharLeft 1]")
                                        ' The "@@@@@" marker suppresses only the number text; the
                                        ' legend is still written after the SetFontColorBlue macro
                                        ' has run.
                                        If lsTekstKolom1 <> "@@@@@" Then
                                            Global1.OUTSTR(lsTekstKolom1, Global5.WAIT)
                                        End If
                                        General.LKE("[ToolsMacro .Name=""SetFontColorBlue"", .Run]")
                                        Global1.OUTSTR(lsLegendaKolom1, Global5.WAIT)
                                        WORD0.DoTab()
                                        If lsTekstKolom2 <> "@@@@@" Then
                                            Global1.OUTSTR(lsTekstKolom2, Global5.WAIT)
                                        End If
                                        General.LKE("[ToolsMacro .Name=""SetFontColorBlue"", .Run]")
                                        Global1.OUTSTR(lsLegendaKolom2, Global5.WAIT)
                                        liKolom = 1
                                        lsTekstKolom1 = ""
                                        lsLegendaKolom1 = ""
                                        lsTekstKolom2 = ""
                                        lsLegendaKolom2 = ""
                                        ' Only the part of lsMacroDataFotoRegel before "#END#" (or
                                        ' "END#") runs after an intermediate caption row. For
                                        ' example "Voor#END#Na" runs Voor here and Na after the
                                        ' final caption row, while "Regel" without a marker runs
                                        ' in both places.
                                        If lsMacroDataFotoRegel <> "" Then
                                            Dim lsMacroVoor As String = lsMacroDataFotoRegel
                                            If lsMacroVoor.IndexOf("#END#") > -1 Then
                                                lsMacroVoor = lsMacroVoor.Substring(0, lsMacroVoor.IndexOf("#END#"))
                                            End If
                                            If lsMacroVoor.IndexOf("END#") > -1 Then
                                                lsMacroVoor = lsMacroVoor.Substring(0, lsMacroVoor.IndexOf("END#"))
                                            End If
                                            If lsMacroVoor <> "" Then
                                                General.LKE("[ToolsMacro .Name=""" & lsMacroVoor & """, .Run]")
                                            End If
                                        End If
                                        WORD0.DoTab()
                                    ElseIf liKolom = 3 Then
                                        WORD0.DoTab()
                                        liKolom = 1
                                    End If
                                    lsFotoBestand = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                    lsTempFoto = ""
                                    lsAsbestAttribuut = ""
                                    If lsBronAsbesthoudend = "NEE" Then
                                        lsAsbestAttribuut = "0"
                                    End If
                                    If lsBronAsbesthoudend = "JA" Then
                                        lsAsbestAttribuut = "1"
                                    End If
                                    lsFotoBestand = MaakPictureWithAttributes(lsTempFoto, lsFotoBestand, lsAsbestAttribuut, "", "", "")
                                    liFotoFout = 0
                                    On Error GoTo L1
                                    liFileNum = CShort(FreeFile())
                                    FileOpen(liFileNum, Global1.gsDirProject & lsFotoBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                                    On Error GoTo 0
                                    ' An unreadable file also gets its caption text, tabs to the
                                    ' next cell, and is added to the list of files that could not
                                    ' be placed.
                                    If liFotoFout = 1 Then
                                        liFotoStatus = 1
                                        If lsFotoUitlijnenLinks <> "1" Then
                                            General.LKE("[CenterPara]")
                                        End If
                                        Global1.OUTSTR(ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3), Global5.WAIT)
                                        If liKolom = 1 Then
                                            lsTekstKolom1 = "Foto niet te lezen"
                                            lsLegendaKolom1 = ""
                                            WORD0.DoTab()
                                        ElseIf liKolom = 2 Then
                                            lsTekstKolom2 = "Foto niet te lezen"
                                            lsLegendaKolom2 = ""
                                        End If
                                        liKolom = liKolom + 1
                                        lsWork = "Fotobestand niet te plaatsen: " & lsFotoBestand & " (" & Global1.gsDirProject & ")"
                                        ' The message is added only if it is not already in the
                                        ' list (compared case-insensitively), and it is put in
                                        ' front, separated by CrLf, so the newest message comes
                                        ' first.
                                        If InStr(LCase(STARTRAP.gsGenereerFotoNietTePlaatsten), LCase(lsWork)) = 0 Then
                                            If STARTRAP.gsGenereerFotoNietTePlaatsten <> "" Then
                                                STARTRAP.gsGenereerFotoNietTePlaatsten = vbCrLf & STARTRAP.gsGenereerFotoNietTePlaatsten
                                            End If
                                            STARTRAP.gsGenereerFotoNietTePlaatsten = lsWork & STARTRAP.gsGenereerFotoNietTePlaatsten
                                        End If
                                    Else
                                        FileClose(liFileNum)
                                        lsBreedte = lsBreedteOrg
                                        lsHoogte = lsHoogteOrg
                                        lsBreedteVol = lsBreedteVolOrg
                                        lsHoogteVol = lsHoogteVolOrg
                                        ' When a single large photo is requested and exactly one
                                        ' photo was counted, the full-width size is calculated and
                                        ' the row's cells are merged so that photo spans both
                                        ' columns.
                                        If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                                            WORD1.CalculeerFotoMaten(lsBreedteVol, lsHoogteVol, Global1.gsDirProject & lsFotoBestand, WORD1.CalculatePhotoProperties_Orientation.None)
                                            General.LKE("[TableSelectRow]")
                                            General.LKE("[TableMergeCells]")
                                            General.LKE("[CharLeft 1]")
                                        Else
                                            WORD1.CalculeerFotoMaten(lsBreedte, lsHoogte, Global1.gsDirProject & lsFotoBestand, WORD1.CalculatePhotoProperties_Orientation.None)
                                        End If
                                        If lsFotoUitlijnenLinks <> "1" Then
                                            General.LKE("[CenterPara]")
                                        End If
                                        If Global1.gbMakeDataDump Then
                                            Global3.ToDump("     Foto: " & Global1.gsDirProject & lsFotoBestand)
                                        End If
                                        ' The error flag is cleared just before the insertion. If
                                        ' it is set by the time the pause ends, sizing and the
                                        ' arrow and text box are skipped, but the caption is still
                                        ' built and the column still advances.
                                        General.gbInsertPictureError = False
                                        If Global1.gbWordXP Then
                                            FileCopy(Global1.gsDirProject & lsFotoBestand, starten.gsTempNovNaam)
                                            System.Windows.Forms.Application.DoEvents()
                                            General.LKE("[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]")
                                        Else
                                            General.LKE("[InsertPicture .Name = """ & Global1.gsDirProject & lsFotoBestand & """, .LinkToFile = ""0""]")
                                        End If
                                        Global3.PAUSE(Global5.PAUSES(46))
                                        If Not General.gbInsertPictureError Then
                                            If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                                                If lsBreedteVol <> "" And lsHoogteVol <> "" Then
                                                    General.LKE("[CharLeft 1, 1]")
                                                    General.LKE("[FormatPicture .SetSize = 1, .SizeX = """ & lsBreedteVol & " cm"", .SizeY = """ & lsHoogteVol & " cm""]")
                                                    Global3.PAUSE(Global5.PAUSES(46))
                                                    General.LKE("[CharRight 1]")
                                                End If
                                            Else
                                                If lsBreedte <> "" And lsHoogte <> "" Then
                                                    General.LKE("[CharLeft 1, 1]")
                                                    General.LKE("[FormatPicture .SetSize = 1, .SizeX = """ & lsBreedte & " cm"", .SizeY = """ & lsHoogte & " cm""]")
                                                    Global3.PAUSE(Global5.PAUSES(46))
                                                    General.LKE("[CharRight 1]")
                                                End If
                                            End If
                                            On Error GoTo 0
                                            PlaatsPijlTekstKaderOpFoto(liRecordLooper, lsToonPijl, lsToonTekstvak, liTeller)
                                        End If
                                        liFotoStatus = 2
                                        liFotoNummer = CShort(WORD1.GetFotoNummerFoto(liRecordLooper))
                                        If UCase(Trim(lsFototekst)) = "NOTEKST" Then
                                            lsFotoNummerTekst = "@@@@@"
                                        Else
                                            If Trim(lsFototekst) = "X" Then
                                                lsFotoNummerTekst = Trim(CStr(liFotoNummer))
                                            ElseIf Trim(lsFototekst) <> "" Then
                                                lsFotoNummerTekst = Trim(lsFototekst) & " " & Trim(CStr(liFotoNummer))
                                            Else
                                                lsFotoNummerTekst = "Afbeelding " & Trim(CStr(liFotoNummer))
                                            End If
                                            lsFotoNummerTekst = lsFotoNummerTekst & VERTAAL.TEKST(1220) & " "
                                        End If
                                        lsLegenda = ""
                                        If lsLegendaInfo = "1" Then
                                            lsLegenda = Global1.gsObjectNaam(liLooper, liLooper2)
                                        ElseIf lsLegendaInfo = "2" Then
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4)
                                            Else
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                            End If
                                        ElseIf lsLegendaInfo = "3" Then
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                            Else
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4)
                                            End If
                                        ElseIf lsLegendaInfo = "4" Then
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 3)
                                            End If
                                        ElseIf lsLegendaInfo = "5" Then
                                            lsLegenda = lsLegendaNaam
                                        ElseIf lsLegendaInfo = "8" Then
                                            lsFotoNummerTekst = ""
                                            lsLegenda = ""
                                        ElseIf lsLegendaInfo = "7" Then
                                            If Global1.gsObjectBevestigingVermoedenAsbest(liLooper, liLooper2) = "2" Then
                                                lsAsbest = "NEE"
                                            Else
                                                lsAsbest = "JA"
                                            End If
                                            lsWork = Trim(lsFototekst) & " " & Trim(CStr(liFotoNummer)) & ".  "
                                            If lsAsbest = "NEE" Then
                                                lsWork &= VERTAAL.TEKST(1189)
                                            Else
                                                lsWork &= VERTAAL.TEKST(1190)
                                            End If
                                            lsWork = lsWork & " " & LCase(Global1.gsObjectNaam(liLooper, liLooper2)) & " (" & VERTAAL.TEKST(1191) & " " & Global1.gsObjectBronnummer(liLooper, liLooper2) & ")"
                                            lsLegenda = lsWork
                                            lsFotoNummerTekst = ""
                                        Else
                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4) <> "" Then
                                                lsLegenda = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 4)
                                            Else
                                                lsLegenda = Global1.gsObjectNaam(liLooper, liLooper2)
                                            End If
                                            ' Option 9 lowercases only the first character of the
                                            ' default legend. For example "Dakbeschot" becomes
                                            ' "dakbeschot", and an empty legend is left as it is.
                                            If lsLegendaInfo = "9" Then
                                                If Not String.IsNullOrEmpty(lsLegenda) Then
                                                    lsLegenda = lsLegenda.Substring(0, 1).ToLower() & lsLegenda.Substring(1)
                                                End If
                                            End If
                                        End If
                                        If liKolom = 1 Then
                                            lsTekstKolom1 = lsFotoNummerTekst
                                            lsLegendaKolom1 = lsLegenda
                                            ' For a complex whose photos are not split into rows
                                            ' per address, the column text is prefixed with the
                                            ' address of the photo: field 10 of the photo record
                                            ' is matched against field 13 of the address records,
                                            ' and the first match is used. A record type of "2"
                                            ' uses field 3 only; otherwise fields 3, 4, 5 and 6
                                            ' are joined, for example "Kerkstraat" with "12", "a"
                                            ' and "" gives "Kerkstraat 12a".
                                            If ALGEMEE1.gbComplex AndAlso lsShowRowPerAddress = "0" Then
                                                Dim lsAdresSleutel As String = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 10)
                                                Dim lsAdresOmschrijving As String = ""
                                                If lsAdresSleutel <> "" Then
                                                    If ALGEMEE1.giNr3Records > 0 Then
                                                        For liAdresLooper As Integer = 1 To ALGEMEE1.giNr3Records
                                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 13) = lsAdresSleutel Then
                                                                lsAdresOmschrijving = ""
                                                                If ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 2) = "2" Then
                                                                    lsAdresOmschrijving = ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 3)
                                                                Else
                                                                    lsAdresOmschrijving = (ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 3) & " " & ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 4) & ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 5) & ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 6)).Trim()
                                                                End If
                                                                ' With number text present the result is "address:
                                                                ' text"; with no number text and no legend it is the
                                                                ' address alone; with only a legend it is "address:
                                                                ' ", so the legend follows the colon.
                                                                If lsTekstKolom1 <> "" Then
                                                                    lsTekstKolom1 = lsAdresOmschrijving & ": " & lsTekstKolom1
                                                                ElseIf lsLegendaKolom1 = "" Then
                                                                    lsTekstKolom1 = lsAdresOmschrijving
                                                                Else
                                                                    lsTekstKolom1 = lsAdresOmschrijving & ": "
                                                                End If
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            End If
                                            ' Moves the cursor from the first column's photo cell
                                            ' to the second.
                                            WORD0.DoTab()
                                        ElseIf liKolom = 2 Then
                                            lsTekstKolom2 = lsFotoNummerTekst
                                            lsLegendaKolom2 = lsLegenda
                                            If ALGEMEE1.gbComplex AndAlso lsShowRowPerAddress = "0" Then
                                                Dim lsAdresSleutel As String = ALGEMEE1.gsRALVORIAGeneral.GetField(Global1.gs10Records(liRecordLooper), 10)
                                                Dim lsAdresOmschrijving As String = ""
                                                If lsAdresSleutel <> "" Then
                                                    If ALGEMEE1.giNr3Records > 0 Then
                                                        For liAdresLooper As Integer = 1 To ALGEMEE1.giNr3Records
                                                            If ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 13) = lsAdresSleutel Then
                                                                lsAdresOmschrijving = ""
                                                                If ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 2) = "2" Then
                                                                    lsAdresOmschrijving = ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 3)
                                                                Else
                                                                    lsAdresOmschrijving = (ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 3) & " " & ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 4) & ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 5) & ALGEMEE1.gsRALVORIAGeneral.GetField(ALGEMEE1.gs3Records(liAdresLooper), 6)).Trim()
                                                                End If
                                                                If lsTekstKolom2 <> "" Then
                                                                    lsTekstKolom2 = lsAdresOmschrijving & ": " & lsTekstKolom2
                                                                ElseIf lsLegendaKolom2 = "" Then
                                                                    lsTekstKolom2 = lsAdresOmschrijving & " "
                                                                Else
                                                                    lsTekstKolom2 = lsAdresOmschrijving & ": "
                                                                End If
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' After the second column this becomes 3, which makes the
                                        ' next matching photo flush the caption row before it is
                                        ' placed.
                                        liKolom = liKolom + 1
                                    End If
                                    If lsTempFoto <> "" Then
                                        Global1.file.Delete(General.ProperPath(Global1.gsDirProject) & lsTempFoto)
                                        lsTempFoto = ""
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
                ' After the scan, the last, possibly half-filled, row gets its caption row when
                ' column 1 has a legend and captions are shown, or when legend option 8 is active
                ' and column 1 has text.
                If (lsLegendaKolom1 <> "" And lsToonFotos <> "2") OrElse (lsLegendaInfo = "8" And lsTekstKolom1 <> "") Then
                    WORD0.DoTab()
                    General.LKE("[TableSelectRow]")
                    General.LKE("[FormatParagraph .Before=""6 pt"", .After=""6 pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
                    General.LKE("[FormatParagraph .Before=""" & lsColVoor & " pt"", .After=""" & lsColNa & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")
                    ' The single-large-photo case uses the larger font size
                    ' liColFontSizeMonsterVol, merges the caption row, and writes only the
                    ' column-1 caption.
                    If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                        If lsFont <> "" Then
                            General.LKE("[FormatFont .Points=""" & Str(liColFontSizeMonsterVol) & """, .Font=""" & lsFont & """]")
                        Else
                            General.LKE("[FormatFont .Points=""" & Str(liColFontSizeMonsterVol) & """]")
                        End If
                    Else
                        If lsFont <> "" Then
                            General.LKE("[FormatFont .Points=""" & Str(liColFontSizeMonster) & """, .Font=""" & lsFont & """]")
                        Else
                            General.LKE("[FormatFont .Points=""" & Str(liColFontSizeMonster) & """]")
                        End If
                    End If
                    If lsLegendaUitlijnenLinks <> "1" Then
                        General.LKE("[CenterPara]")
                    End If
                    ' Left alignment is set explicitly so the row does not keep the centred
                    ' alignment from earlier paragraph settings.
                    If lsLegendaUitlijnenLinks = "1" Then
                        General.LKE("[leftpara]")
                    End If
                    If lsMacroData = "" Then
                        General.LKE("[BorderBottom 1]")
                    End If
                    If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                        General.LKE("[TableMergeCells]")
                    End If
                    General.LKE("[CharLeft 1]")
                    If lsTekstKolom1 <> "@@@@@" Then
                        Global1.OUTSTR(lsTekstKolom1, Global5.WAIT)
                    End If
                    General.LKE("[ToolsMacro .Name=""SetFontColorBlue"", .Run]")
                    Global1.OUTSTR(lsLegendaKolom1, Global5.WAIT)
                    If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                    Else
                        WORD0.DoTab()
                        If lsTekstKolom2 <> "@@@@@" Then
                            Global1.OUTSTR(lsTekstKolom2, Global5.WAIT)
                        End If
                        General.LKE("[ToolsMacro .Name=""SetFontColorBlue"", .Run]")
                        Global1.OUTSTR(lsLegendaKolom2, Global5.WAIT)
                    End If
                    ' The part of lsMacroDataFotoRegel after "#END#" (or "END#") runs once after
                    ' the final caption row; a value without a marker runs in full here as well.
                    If lsMacroDataFotoRegel <> "" Then
                        Dim lsMacroNa As String = lsMacroDataFotoRegel
                        If lsMacroNa.IndexOf("#END#") > -1 Then
                            lsMacroNa = lsMacroNa.Substring(lsMacroNa.IndexOf("#END#") + "#END#".Length)
                        End If
                        If lsMacroNa.IndexOf("END#") > -1 Then
                            lsMacroNa = lsMacroNa.Substring(lsMacroNa.IndexOf("END#") + "END#".Length)
                        End If
                        If lsMacroNa <> "" Then
                            General.LKE("[ToolsMacro .Name=""" & lsMacroNa & """, .Run]")
                        End If
                    End If
                    ' With lsToonFotos set to "1", the cursor tabs past the caption row: once for
                    ' a single large photo, twice otherwise.
                    If lsToonFotos = "1" Then
                        WORD0.DoTab()
                        If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                        Else
                            WORD0.DoTab()
                        End If
                    End If
                ElseIf lsTekstKolom1 <> "" Then
                    WORD0.DoTab()
                    If lsFotoSlechts1Groot = "1" And liNrFotosGeteld = 1 Then
                    Else
                        WORD0.DoTab()
                    End If
                End If
                If Global1.gbMakeDataDump Then
                    Global3.ToDump("     > Einde " & Global1.gsRuimteNaam(liLooper) & " - " & Global1.gsObjectNaam(liLooper, liLooper2))
                End If
            End If
        End If
        ' The normal exit keeps control from falling into the error handler below.
        Exit Sub
' Reached only from the two file probes, the only places where On Error GoTo L1 is armed; the
' error text is written to the data dump when dumping is on.
L1:
        If Global1.gbMakeDataDump Then
            Global3.ToDump("     > Error " & Err.Description)
        End If
        liFotoFout = 1
        ' Resume Next returns to the statement after the one that failed, so the caller's flow
        ' goes on with liFotoFout set to 1 and the photo is handled as unreadable.
        Resume Next
    End Sub

End Module

' Writes photos from the loaded photo records into a Word table, driving Word through command
' strings passed to LKE and text passed to OUTSTR. Settings from the parameters and from
' RUBRIEK(15) to RUBRIEK(21) are normalised first; then a counting pass applies the same filters
' as the placing pass, so the table gets the right number of rows. The placing pass walks the
' records in photo-number order and adds group header rows, captions above or below, the picture,
' an optional pointer macro and a text field. Both passes share these filters, hor and the group
' range, so they must change together.
Partial Module WORD1
    Public Sub FotosBijlagenWW(ByRef lsModus As String, ByRef lsAantalKolommen As String, ByRef lsFontSize As String, ByRef lsVoorNa As String, ByRef lsOpmaakKopjes As String, _
                               ByRef lsTabellijnen As String, ByRef lsZinBijGeenFotos As String, ByRef lsScaling As String, ByRef lsFototekst As String, _
                               ByRef lsInspring As String, ByRef lsToonProjectFoto As String, ByRef lsToonPijl As String, ByRef lsToonTekstvak As String, _
                               ByRef lsTeTonen As String, ByRef RUBRIEK() As String, ByRef HSNUM As Integer, ByRef SCTNUM As Integer, ByRef SUBSCTNUM As Integer, ByRef WAIT As Boolean)
        'ALLE FOTOS ZONDER VRAAG OM TOEVOEGING EN ACHTER ELKAAR ONDER ELKAAR
        Dim i As Short
        Dim vert As Short, hor As Short, lp0 As Short
        Dim lp1 As Short, lp2 As Short, lp3 As Short, lp5 As Short, lp6 As Short
        Dim lp3max As Short
        Dim lsRubriek As String
        Dim lsOpmKopjes As String
        Dim lsBorder As Short
        Dim lsTekst As String
        Dim lsRange18 As String = ""
        Dim lsObjOfRuimte As String = ""
        Dim lp0ObjectRuimte_Controle As Short, lp1ObjectRuimteControle As Short
        Dim lp0ObjectRuimte As Short, lp1ObjectRuimte As Short
        Dim lp0ObjectRuimteControle As Short

        Dim lsPath As String

        Dim lsObjectNaam As String = ""
        Dim lsRuimteNaam As String = ""
        Dim lsBijzonderheden As String = ""
        Dim lsRuimteNaam_Bron As String
        Dim lsOutput As String
        Dim iEnkeleTab As Integer = 0 'indien 0 normaal, indien 1 Enkele tab

        Dim lp4max As Short
        Dim lsRecords() As String
        Dim lsFotoIndex As String
        Dim lsConfig14Record As String
        Dim lsConfig10Record As String
        Dim lsObjectOfRuimteNVAnalyse As String
        Dim lsOmschrijving As String
        Dim lsOnderschrift As String
        Dim lsFileNew As String
        Dim lsNVAnalyse As String
        Dim lsVergelijk As String
        Dim lsBookMark As String
        Dim lsMonsterNamen As String
        Dim lsToonPijlType As String
        Dim lsDiversFotoNr As String
        Dim lsGeplaatsteRecords As String
        Dim bTonenDezeFotoOK As Boolean
        Dim bGevonden As Boolean
        Dim bToonTekst As Boolean
        ' Despite its name, this counts table cells: one for each photo that passes the filters,
        ' plus padding and header cells in group mode. It is sized in the first pass and drives
        ' the number of rows and the progress bar maximum.
        Dim lsMaxAantalKolommen As Short
        Dim lp0max As Short
        Dim lp2max As Short
        Dim RecordNummer As Short
        Dim file_nr As Short
        Dim lpsavemaxkolommen As Integer
        Dim lpVanObjectRuimte As Integer, lpTotObjectRuimte As Integer, lpVorigeObjectRuimte As Integer
        Dim lp0ObjectRuimte_Controle_NieuweTabel As Integer

        ' Maps the layout code to hor, the number of photo columns, and to vert, where -1 centres
        ' paragraphs and makes centred captions the default. "1" gives 1 column, "3" gives 3, "4"
        ' gives 1 centred, "5" gives 2 centred, "6" gives 3 centred, and "7" gives 1 column plus
        ' an extra caption column. Anything else, including "2" or empty, gives 2 columns. hor is
        ' never 0, so the later divisions by hor are defined.
        Select Case lsAantalKolommen
            Case "1"
                hor = 1
                vert = 0
            Case "3"
                hor = 3
                vert = 0
            Case "4"
                hor = 1
                vert = -1
            Case "5"
                hor = 2
                vert = -1
            Case "6"
                hor = 3
                vert = -1
            Case "7"
                hor = 1
                vert = 0
                iEnkeleTab = 1
            Case Else
                hor = 2
                vert = 0
        End Select
        Dim lsTabBreedte As String = "1 cm"
        Dim FontSize As Short
        Dim lsFotos As String
        ' An empty font size, or one outside 5 to 12, falls back to 10. Val reads the leading
        ' number, so "11pt" gives 11 and "abc" gives 0, which becomes 10. CShort rounds a
        ' fraction, so "11.6" gives 12.
        If lsFontSize = "" Then
            FontSize = 10
        Else
            If Val(lsFontSize) < 5 Or Val(lsFontSize) > 12 Then
                FontSize = 10
            Else
                FontSize = CShort(Val(lsFontSize))
            End If
        End If

        Dim lsVoor As String
        Dim lsNa As String
        ' One value sets both the space before and the space after in points. Str(Val(...))
        ' normalises the text, so " 8 " becomes "8". Empty or negative input gives 6 pt. The
        ' header row later adds 2 to each value through CInt, so "6" becomes 8 pt there.
        If Trim(lsVoorNa) = "" Then
            lsVoor = "6"
            lsNa = "6"
        Else
            If Val(lsVoorNa) < 0 Then
                lsVoor = "6"
                lsNa = "6"
            Else
                lsVoor = Trim(Str(Val(lsVoorNa)))
                lsNa = Trim(Str(Val(lsVoorNa)))
            End If
        End If
        If Trim(lsInspring) = "" Then
            lsInspring = "0"
        Else
            If Val(lsInspring) < 0 Or Val(lsInspring) > 10 Then
                lsInspring = "0"
            End If
        End If
        Dim lsFotoBreedte As String
        Dim lsFotoHoogte As String = ""

        ' An empty RUBRIEK(15) means no fixed picture width. A value below 0 or above 16 falls
        ' back to 7.5; otherwise the number is used as text, for example "9" stays "9", and is
        ' later given in cm to FormatPicture.
        If Trim(RUBRIEK(15)) = "" Then
            lsFotoBreedte = ""
        Else
            If VALSAFE(RUBRIEK(15)) < 0 Or VALSAFE(RUBRIEK(15)) > 16 Then
                lsFotoBreedte = "7.5"
            Else
                lsFotoBreedte = Trim(Str(VALSAFE(RUBRIEK(15))))
            End If
        End If
        ' The empty Then branch covers "no height but a width given": lsFotoHoogte then keeps its
        ' initial empty value. Otherwise an empty height stays empty, a value outside 0 to 10
        ' becomes 5.6, and any other number is used as given.
        If Trim(RUBRIEK(16)) = "" And Trim(lsFotoBreedte) <> "" Then
        Else
            If Trim(RUBRIEK(16)) = "" Then
                lsFotoHoogte = ""
            Else
                If VALSAFE(RUBRIEK(16)) < 0 Or VALSAFE(RUBRIEK(16)) > 10 Then
                    lsFotoHoogte = "5.6"
                Else
                    lsFotoHoogte = Trim(Str(VALSAFE(RUBRIEK(16))))
                End If
            End If
        End If
        Dim lsToonProjectFotoOK As String = "1"
        Dim lsToonRuimteFotoOK As String = "1"
        Dim lsToonObjectFotoOK As String = "1"
        Dim lsToonMeerdereransFotoOK As String = "1"
        ' Each of the first four characters of RUBRIEK(17) switches one photo kind on ("1") or off
        ' ("0"): position 1 sets lsToonProjectFotoOK, 2 sets lsToonRuimteFotoOK, 3 sets
        ' lsToonObjectFotoOK and 4 sets lsToonMeerdereransFotoOK. Any other character, or a
        ' missing one, leaves the default "1". For example, "0x1" gives 0, 1, 1, 1.
        If RUBRIEK(17) <> "" Then
            lsRubriek = Mid$(RUBRIEK(17), 1, 1)
            If lsRubriek = "0" Or lsRubriek = "1" Then
                lsToonProjectFotoOK = lsRubriek
            End If
            lsRubriek = Mid$(RUBRIEK(17), 2, 1)
            If lsRubriek = "0" Or lsRubriek = "1" Then
                lsToonRuimteFotoOK = lsRubriek
            End If
            lsRubriek = Mid$(RUBRIEK(17), 3, 1)
            If lsRubriek = "0" Or lsRubriek = "1" Then
                lsToonObjectFotoOK = lsRubriek
            End If
            lsRubriek = Mid$(RUBRIEK(17), 4, 1)
            If lsRubriek = "0" Or lsRubriek = "1" Then
                lsToonMeerdereransFotoOK = lsRubriek
            End If
        End If

        ' Copies the source records into a local 1-based array; slot 0 stays unused. MONSTERS mode
        ' reads the Global5 18-records and every other mode reads the Global1 10-records. lp4max,
        ' the record count, bounds every later record loop, and when it is 0 neither pass runs.
        If lsModus = "MONSTERS" Then
            lp4max = Global5.giNr18Records
            ReDim lsRecords(lp4max)
            If Global5.giNr18Records > 0 Then
                For i = 1 To Global5.giNr18Records
                    lsRecords(i) = Global5.gs18Records(i)
                Next
            End If
        Else
            lp4max = Global1.giNr10Records
            ReDim lsRecords(lp4max)
            If Global1.giNr10Records > 0 Then
                For i = 1 To Global1.giNr10Records
                    lsRecords(i) = Global1.gs10Records(i)
                Next
            End If
        End If
        Dim lsFotoBreedteOK As String = lsFotoBreedte
        Dim lsFotoHoogteOK As String = lsFotoHoogte
        ' Only "1" to "4" switch the text box option on. When it is on, a photo whose field 2
        ' repeats one already counted or placed is skipped, and the source number of the matching
        ' object is passed to MaakPictureWithAttributes.
        Dim lsTekstvak As String = RUBRIEK(18)
        If lsTekstvak <> "1" And lsTekstvak <> "2" And lsTekstvak <> "3" And lsTekstvak <> "4" Then
            lsTekstvak = ""
        End If
        Dim lsTekstvakBreedteOK As String = ""
        Dim dTekstvakBreedteOK As Double = 1
        ' The text box width factor starts at 1. An empty value, "1", a value that fails to
        ' convert (the error is swallowed, so the 1 stays), or a negative result all leave
        ' lsTekstvakBreedteOK empty. Any other result is passed on as text; a converted 1.5
        ' becomes "1.5", formatted by the current culture.
        If Not IsNothing(RUBRIEK(20)) Then
            If RUBRIEK(20) <> "" Then
                If RUBRIEK(20) <> "1" Then
                    On Error Resume Next
                    dTekstvakBreedteOK = CorrigeerDecimaal(RUBRIEK(20))
                    On Error GoTo 0
                    If dTekstvakBreedteOK < 0 Then dTekstvakBreedteOK = 1
                    If dTekstvakBreedteOK <> 1 Then
                        lsTekstvakBreedteOK = dTekstvakBreedteOK.ToString
                    End If
                End If
            End If
        End If
        Dim lsTableVBAcontrole As String = RUBRIEK(21)
        ' Up to three characters are packed here. Character 1 picks the heading style, character 2
        ' sets the caption placement (lsTekst) and character 3 the caption content
        ' (lsFotoOpmerking, default "4"). For example, "125" gives style "1", placement "2" and
        ' content "5". A single character keeps only the style, and an empty or longer text resets
        ' the style to "0". Because the parameter is ByRef, the caller's variable ends up holding
        ' only the style character.
        lsOpmaakKopjes = Trim(lsOpmaakKopjes)
        Dim lsFotoOpmerking As String = "4"
        If Len(lsOpmaakKopjes) = 3 Then
            lsFotoOpmerking = Mid$(lsOpmaakKopjes, 3, 1)
            lsTekst = Mid$(lsOpmaakKopjes, 2, 1)
            lsOpmaakKopjes = Mid$(lsOpmaakKopjes, 1, 1)

        ElseIf Len(lsOpmaakKopjes) = 2 Then
            lsTekst = Mid$(lsOpmaakKopjes, 2, 1)
            lsOpmaakKopjes = Mid$(lsOpmaakKopjes, 1, 1)
        Else
            If Len(lsOpmaakKopjes) = 1 Then
                If vert = -1 Then
                    lsTekst = "2"
                Else
                    lsTekst = "1"
                End If
                lsOpmaakKopjes = lsOpmaakKopjes
            Else
                If vert = -1 Then
                    lsTekst = "2"
                Else
                    lsTekst = "1"
                End If
                lsOpmaakKopjes = "0"
            End If
        End If
        ' lsTekst "1" or "2" writes the caption after the picture, left or centred; "3" or "4"
        ' writes it before the picture, left or centred. A missing or "0" value falls back to
        ' centred below for the centred layouts and left below otherwise.
        If lsTekst = "0" Or lsTekst = "" Then
            If vert = -1 Then
                lsTekst = "2"
            Else
                lsTekst = "1"
            End If
        End If
        ' Turns the style character into the code later passed to OPMAAKKOPJESWW for every
        ' caption: 1 gives "4", 2 gives "5", 3 gives "6", and anything else gives "11".
        Select Case Trim(lsOpmaakKopjes)
            Case "1"
                lsOpmKopjes = "4"
            Case "2"
                lsOpmKopjes = "5"
            Case "3"
                lsOpmKopjes = "6"
            Case Else
                lsOpmKopjes = "11"
        End Select
        Select Case lsTabellijnen
            Case "1"
                lsBorder = -1
            Case Else
                lsBorder = 0
        End Select
        If Val(lsScaling) <= 10 Then
            lsScaling = ""
        End If
        Dim lsOrientatiePijl As String = "0"
        Dim lsOrientatiePijl_Object As String = "0"
        Dim lsOrientatiePijl_Ruimte As String = "0"
        ' The first character of lsToonPijl is the pointer mode ("1" or "2" turns pointers on).
        ' Characters 2 to 4 fill the orientation settings, and each is read only when the text is
        ' long enough. After this step lsToonPijl, which is ByRef, holds only the mode character.
        ' For example, "1230" gives mode "1", lsOrientatiePijl "2", _Object "3" and _Ruimte "0".
        If lsToonPijl <> "" Then
            If Len(lsToonPijl) >= 2 Then
                lsOrientatiePijl = Mid$(lsToonPijl, 2, 1)
            End If
            If Len(lsToonPijl) >= 3 Then
                lsOrientatiePijl_Object = Mid$(lsToonPijl, 3, 1)
            End If
            If Len(lsToonPijl) >= 4 Then
                lsOrientatiePijl_Ruimte = Mid$(lsToonPijl, 4, 1)
            End If
            lsToonPijl = Mid$(lsToonPijl, 1, 1)
        End If

        ' Grouping is on only when RUBRIEK(19) is "1", the mode is not MONSTERS and gbComplex is
        ' True. Then both passes loop over groups 0 to giNr3Records. Group 0 takes the records
        ' starting with "10|0|" whose field 10 is empty. Group k takes the records whose field 10
        ' equals field 13 of gs3Records(k). Without grouping there is a single pass, 1 to 1, in
        ' which every record qualifies.
        Dim lsSorteerOpObjectRuimte As String = RUBRIEK(19)
        If lsSorteerOpObjectRuimte <> "1" Then
            lsSorteerOpObjectRuimte = "0"
        End If
        If lsModus = "MONSTERS" Then
            lsSorteerOpObjectRuimte = "0"
        End If
        If gbComplex = False Then
            lsSorteerOpObjectRuimte = "0"
        End If
        lsMaxAantalKolommen = 0
        ' In the first pass this holds the "|"-delimited field-2 values already counted, for
        ' example "|12|15|". With a text box option set, it keeps duplicates out of the count.
        Dim lsAlgemeneCommentaar As String = "|"
        If lp4max > 0 Then
            lpVanObjectRuimte = 1
            lpTotObjectRuimte = 1
            ' Starting at -1 makes the first group that contributes a photo always get its padding
            ' and header cells counted.
            lpVorigeObjectRuimte = -1
            If lsSorteerOpObjectRuimte = "1" Then
                lpVanObjectRuimte = 0
                lpTotObjectRuimte = giNr3Records
            End If
            For lpObjectRuimte As Integer = lpVanObjectRuimte To lpTotObjectRuimte
                For lp6 = 1 To lp4max
                    bTonenDezeFotoOK = True
                    ' Every record starts as a candidate. With a text box option, a field 2 value
                    ' seen before in this pass drops the record, so two records sharing field 2
                    ' "17" are counted once. The list is not reset between groups in this pass.
                    lsFotoIndex = GetField(lsRecords(lp6), 2)
                    If bTonenDezeFotoOK = True And (lsTekstvak = "1" Or lsTekstvak = "2" Or lsTekstvak = "3" Or lsTekstvak = "4") Then
                        If InStr(lsAlgemeneCommentaar, "|" & lsFotoIndex & "|") > 0 Then bTonenDezeFotoOK = False
                    End If
                    If bTonenDezeFotoOK = True Then
                        If GetField(lsRecords(lp6), 6) = "1" Or GetField(lsRecords(lp6), 6) = "" Then
                            If lsModus = "MONSTERS" Then
                                ' MONSTERS with lsTeTonen "2": the 14-record whose field 19 equals
                                ' this record's field 2 supplies, through its own field 2, an
                                ' object index. The photo counts only when that object's
                                ' gsObjectBevestigingVermoedenAsbest is "2".
                                If lsTeTonen = "2" Then
                                    lsConfig14Record = GetField(lsRecords(lp6), 2)
                                    If Global5.giNr14Records > 0 Then
                                        For lp3 = 1 To Global5.giNr14Records
                                            If GetField(Global5.gs14Records(lp3), 19) = lsConfig14Record Then
                                                lsConfig14Record = GetField(Global5.gs14Records(lp3), 2)
                                                For lp1ObjectRuimte = 1 To giNrRecord1
                                                    For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                                        If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then
                                                            If gsObjectBevestigingVermoedenAsbest(lp1ObjectRuimte, lp0ObjectRuimte) = "2" Then
                                                                lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                                lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                                            End If
                                                        End If
                                                    Next
                                                Next

                                            End If
                                        Next
                                    End If
                                Else
                                    ' In MONSTERS mode any other lsTeTonen value counts every
                                    ' record that passed the field 6 check.
                                    lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                    lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                End If
                            Else
                                Dim bSorteerOpObjectRuimte_OK As Boolean = True
                                If lsSorteerOpObjectRuimte = "1" Then
                                    bSorteerOpObjectRuimte_OK = False
                                    If lpObjectRuimte = 0 And Left$(lsRecords(lp6), 5) = "10|0|" And gsRALVORIAGeneral.GetField(lsRecords(lp6), 10) = "" Then
                                        bSorteerOpObjectRuimte_OK = True
                                    Else
                                        If lpObjectRuimte > 0 Then
                                            If gsRALVORIAGeneral.GetField(lsRecords(lp6), 10) = gsRALVORIAGeneral.GetField(gs3Records(lpObjectRuimte), 13) Then
                                                bSorteerOpObjectRuimte_OK = True
                                            End If
                                        End If
                                    End If
                                End If
                                If bSorteerOpObjectRuimte_OK = True Then
                                    lpsavemaxkolommen = lsMaxAantalKolommen
                                    ' Records starting with "10|0|" are counted by kind. With a
                                    ' non-empty field 10 they count when flag 4 is on. Otherwise
                                    ' they count when flag 1 is on, except that with
                                    ' lsToonProjectFoto "0" those whose field 5 is "1" are left
                                    ' out.
                                    If Left$(lsRecords(lp6), 5) = "10|0|" Then
                                        If gsRALVORIAGeneral.GetField(lsRecords(lp6), 10) <> "" Then
                                            If lsToonMeerdereransFotoOK = "1" Then
                                                lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                            End If
                                        Else
                                            If lsToonProjectFotoOK = "1" Then
                                                Dim bToonProjectFotoOK As Boolean = True
                                                If lsToonProjectFoto = "0" Then
                                                    If gsRALVORIAGeneral.GetField(lsRecords(lp6), 5) = "1" Then
                                                        bToonProjectFotoOK = False
                                                    End If
                                                End If
                                                If bToonProjectFotoOK = True Then
                                                    lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                    lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Other records are classified by GetFotoRuimteObjectType,
                                        ' which also fills the two index variables used in the
                                        ' flag lookup. lsTeTonen "2" counts only non-RUIMTE
                                        ' records whose flag is "2", and "1" only those whose flag
                                        ' is not "2". Any other value counts RUIMTE and OBJECT
                                        ' records according to flags 2 and 3 of RUBRIEK(17).
                                        If lsTeTonen = "2" Then
                                            lsObjOfRuimte = GetFotoRuimteObjectType(lp6, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                            If lsObjOfRuimte <> "RUIMTE" And lsObjOfRuimte <> "" Then
                                                If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle) = "2" Then
                                                    lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                    lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                                End If
                                            End If
                                        Else
                                            If lsTeTonen = "1" Then
                                                lsObjOfRuimte = GetFotoRuimteObjectType(lp6, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                                If lsObjOfRuimte <> "RUIMTE" And lsObjOfRuimte <> "" Then
                                                    If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle) <> "2" Then
                                                        lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                        lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                                    End If
                                                End If
                                            Else
                                                lsObjOfRuimte = GetFotoRuimteObjectType(lp6, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                                If (lsToonRuimteFotoOK = "1" And lsObjOfRuimte = "RUIMTE") Or (lsToonObjectFotoOK = "1" And lsObjOfRuimte = "OBJECT") Then
                                                    lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                    lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                                End If
                                            End If
                                        End If
                                    End If
                                    If lpsavemaxkolommen <> lsMaxAantalKolommen Then
                                        'dit is nodig om de juiste opbouw van de tabel te waarborgen
                                        If lpObjectRuimte > 0 AndAlso lpVorigeObjectRuimte <> lpObjectRuimte AndAlso lsSorteerOpObjectRuimte = "1" Then
                                            Dim lp0ObjectRuimteMod As Double
                                            Do
                                                lp0ObjectRuimteMod = Fix(lpsavemaxkolommen / hor)
                                                If lp0ObjectRuimteMod <> (lpsavemaxkolommen / hor) Then
                                                    lsMaxAantalKolommen = lsMaxAantalKolommen + 1
                                                    lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsFotoIndex & "|"
                                                    lpsavemaxkolommen = lpsavemaxkolommen + 1
                                                Else
                                                    Exit Do
                                                End If
                                            Loop
                                            lsMaxAantalKolommen = lsMaxAantalKolommen + hor
                                        End If
                                        ' Records the group that last added a cell, so padding and
                                        ' the header are counted once per group.
                                        lpVorigeObjectRuimte = lpObjectRuimte
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Next
        End If

        If lsMaxAantalKolommen > 0 Then
            lp3max = CShort(Fix((lsMaxAantalKolommen / hor) + 0.99))
            If iEnkeleTab = "1" Then
                LKE("[TableInsertTable .NumColumns=" & Str$(hor + 1) & ", .NumRows=" & Str$(lp3max) & "]")
            Else
                LKE("[TableInsertTable .NumColumns=" & Str$(hor) & ", .NumRows=" & Str$(lp3max) & "]")
            End If
            LKE("[TableColumnWidth .SpaceBetweenCols=" & Chr(34) & lsTabBreedte & Chr(34) & "]")
            ' Selecting the whole table makes the font, paragraph spacing, row split, indent,
            ' centring and border commands that follow apply to every cell.
            LKE("[TableSelectTable]")
            LKE("[FormatFont .Points=" & Chr(34) & Str$(FontSize) & Chr(34) & "]")
            ' For caption contents "6" and "8" the spacing is put on one side only: a caption
            ' above the picture keeps only the space before, and a caption below keeps only the
            ' space after. All other contents get both.
            If lsFotoOpmerking = "6" Or lsFotoOpmerking = "8" Then
                If lsTekst = "3" Or lsTekst = "4" Then
                    LKE("[FormatParagraph .Before=" & Chr(34) & lsVoor & " pt" & Chr(34) & ", .After=" & Chr(34) & "0 pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]")
                Else
                    LKE("[FormatParagraph .Before=" & Chr(34) & "0 pt" & Chr(34) & ", .After=" & Chr(34) & lsNa & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]")
                End If
            Else
                LKE("[FormatParagraph .Before=" & Chr(34) & lsVoor & " pt" & Chr(34) & ", .After=" & Chr(34) & lsNa & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]")
            End If
            LKE("[TableRowHeight .AllowRowSplit = 0]")
            LKE("[FormatParagraph .LeftIndent=" & Chr(34) & lsInspring & " cm" & Chr(34) & "]")
            If vert = -1 Then
                LKE("[CenterPara]")
            End If
            ' Tabellijnen "1" turns on both the inside and the outside borders of the table; other
            ' values leave the borders unchanged.
            If lsBorder = -1 Then
                'ZET WEL BORDER AAN
                LKE("[BorderInside 1]")
                LKE("[BorderOutside 1]")
            End If
            OUTSTR("%{HOME}", WAIT)

            If STARTRAP.giTelOleVoortgang > -1 And lsMaxAantalKolommen > 2 Then
                On Error Resume Next
                VoortgangRapportfrm.ProgressBar2.Minimum = 0
                VoortgangRapportfrm.ProgressBar2.Maximum = lsMaxAantalKolommen
                VoortgangRapportfrm.ProgressBar2.Value = 0
                On Error GoTo 0
                VoortgangRapportfrm.ProgressBar2.Visible = True
                Application.DoEvents()
                VoortgangRapportfrm.BringToFront()
            End If

            ' From here lp0max counts the cells filled: photos plus padding, but not header rows.
            ' DoTab is called before every photo except the very first, and once for each padding
            ' cell.
            lp0max = 0
            Dim lsDatumVandaag As String = Now
            lpVanObjectRuimte = 1
            lpTotObjectRuimte = 1
            ' Set to -1 so the first group that places a photo in grouped mode writes its header
            ' row; afterwards it holds the group of the last placed photo.
            lp0ObjectRuimte_Controle_NieuweTabel = -1
            If lsSorteerOpObjectRuimte = "1" Then
                lpVanObjectRuimte = 0
                lpTotObjectRuimte = giNr3Records
            End If
            For lpObjectRuimte As Integer = lpVanObjectRuimte To lpTotObjectRuimte
                lp2max = 0
                lsAlgemeneCommentaar = "|" 'om terugkomen commentaar te voorkomen
                lsGeplaatsteRecords = "|"
                ' Photos are placed by photo number: pass n looks for the record not yet placed
                ' whose number is n and otherwise takes the first record not yet placed in stored
                ' order, so each record is placed once.
                ' lp2max starts again at 0 for each group.
                For lp1 = 1 To lp4max
                    ' Each pass places exactly one record. Example with photo numbers 2, 1 and
                    ' empty: pass 1 finds record 2, pass 2 finds record 1, and pass 3 finds
                    ' nothing numbered 3, so it takes record 3, the first one not yet placed.
                    bTonenDezeFotoOK = False
                    lp2max = lp2max + 1
                    bGevonden = False
                    If lsModus = "MONSTERS" Then
                        For lp3 = 1 To lp4max
                            lsDiversFotoNr = GetField(lsRecords(lp3), 5)
                            If lsDiversFotoNr = CStr(lp2max) And InStr(lsGeplaatsteRecords, "|" & CStr(lp3) & "|") = 0 Then
                                bGevonden = True
                                RecordNummer = lp3
                                Exit For
                            End If
                        Next
                    Else
                        For lp3 = 1 To lp4max
                            lsDiversFotoNr = GetFotoNummerFoto(lp3)
                            If lsDiversFotoNr = CStr(lp2max) And InStr(lsGeplaatsteRecords, "|" & CStr(lp3) & "|") = 0 Then
                                bGevonden = True
                                RecordNummer = lp3
                                Exit For
                            End If
                        Next
                    End If
                    If bGevonden = False Then
                        RecordNummer = lp1
                        For lp3 = 1 To lp4max
                            If InStr(lsGeplaatsteRecords, "|" & CStr(lp3) & "|") = 0 Then
                                RecordNummer = lp3
                                Exit For
                            End If
                        Next
                    End If
                    ' The record is marked as placed before the filters run, so a record that is
                    ' filtered out is still used up and is not tried again in this group.
                    lsGeplaatsteRecords = lsGeplaatsteRecords & CStr(RecordNummer) & "|"
                    If lsModus = "MONSTERS" Then
                        If lsTeTonen = "2" Then
                            lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                            If Global5.giNr14Records > 0 Then
                                For lp3 = 1 To Global5.giNr14Records
                                    If GetField(Global5.gs14Records(lp3), 19) = lsConfig14Record Then
                                        lsConfig14Record = GetField(Global5.gs14Records(lp3), 2)
                                        For lp1ObjectRuimte = 1 To giNrRecord1
                                            For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                                If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then
                                                    If gsObjectBevestigingVermoedenAsbest(lp1ObjectRuimte, lp0ObjectRuimte) = "2" Then
                                                        bTonenDezeFotoOK = True
                                                    End If
                                                End If
                                            Next
                                        Next

                                    End If
                                Next
                            End If
                        Else
                            bTonenDezeFotoOK = True
                        End If
                    Else
                        Dim bSorteerOpObjectRuimte_OK As Boolean = True
                        If lsSorteerOpObjectRuimte = "1" Then
                            bSorteerOpObjectRuimte_OK = False
                            If lpObjectRuimte = 0 And Left$(lsRecords(RecordNummer), 5) = "10|0|" And gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 10) = "" Then
                                bSorteerOpObjectRuimte_OK = True
                            Else
                                If lpObjectRuimte > 0 Then
                                    If gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 10) = gsRALVORIAGeneral.GetField(gs3Records(lpObjectRuimte), 13) Then
                                        bSorteerOpObjectRuimte_OK = True
                                    End If
                                End If
                            End If
                        End If
                        If bSorteerOpObjectRuimte_OK = True Then
                            If Left$(lsRecords(RecordNummer), 5) = "10|0|" Then
                                If gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 10) <> "" Then
                                    If lsToonMeerdereransFotoOK = "1" Then
                                        bTonenDezeFotoOK = True
                                    End If
                                Else
                                    If lsToonProjectFotoOK = "1" Then
                                        Dim bToonProjectFotoOK As Boolean = True
                                        If lsToonProjectFoto = "0" Then
                                            If gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 5) = "1" Then
                                                bToonProjectFotoOK = False
                                            End If
                                        End If
                                        If bToonProjectFotoOK = True Then
                                            bTonenDezeFotoOK = True
                                        End If
                                    End If
                                End If
                            Else
                                If lsTeTonen = "2" Then
                                    lsObjOfRuimte = GetFotoRuimteObjectType(RecordNummer, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                    If lsObjOfRuimte <> "RUIMTE" And lsObjOfRuimte <> "" Then
                                        If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle) = "2" Then
                                            bTonenDezeFotoOK = True
                                        End If
                                    End If
                                Else
                                    If lsTeTonen = "1" Then
                                        lsObjOfRuimte = GetFotoRuimteObjectType(RecordNummer, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                        If lsObjOfRuimte <> "RUIMTE" And lsObjOfRuimte <> "" Then
                                            If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle) <> "2" Then
                                                bTonenDezeFotoOK = True
                                            End If
                                        End If
                                    Else
                                        lsObjOfRuimte = GetFotoRuimteObjectType(RecordNummer, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                        If (lsToonRuimteFotoOK = "1" And lsObjOfRuimte = "RUIMTE") Or (lsToonObjectFotoOK = "1" And lsObjOfRuimte = "OBJECT") Then
                                            bTonenDezeFotoOK = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Applied last, so a field 6 other than "1" or empty overrides any earlier
                    ' decision to show the photo.
                    If GetField(lsRecords(RecordNummer), 6) <> "1" And GetField(lsRecords(RecordNummer), 6) <> "" Then
                        bTonenDezeFotoOK = False
                    End If
                    ' Filled during the existence check below: "NEE" when the matching object's
                    ' flag is "2", "JA" for any other flag, and empty for a RUIMTE match or field
                    ' 2 "0". It becomes lsNVAnalyse "0" or "1" for MaakPictureWithAttributes.
                    lsObjectOfRuimteNVAnalyse = ""
                    If bTonenDezeFotoOK = True Then
                        If lsModus = "MONSTERS" Then
                            lsConfig10Record = GetField(lsRecords(RecordNummer), 2)
                            bGevonden = False
                            ' Field 2 "0" is accepted without a lookup. Otherwise the index (in
                            ' MONSTERS mode first mapped through the 14-record) must name an
                            ' existing RUIMTE or object, or the photo is dropped.
                            If lsConfig10Record = "0" Then
                                bGevonden = True
                            Else
                                If Global5.giNr14Records > 0 Then
                                    For lp3 = 1 To Global5.giNr14Records
                                        If GetField(Global5.gs14Records(lp3), 19) = lsConfig10Record Then
                                            lsConfig10Record = GetField(Global5.gs14Records(lp3), 2)
                                            For lp1ObjectRuimte = 1 To giNrRecord1
                                                If gsRuimteIndex(lp1ObjectRuimte) = lsConfig10Record Then
                                                    bGevonden = True
                                                    Exit For
                                                End If
                                                For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                                    If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig10Record Then
                                                        bGevonden = True
                                                        lsObjectOfRuimteNVAnalyse = "NEE"
                                                        If gsObjectBevestigingVermoedenAsbest(lp1ObjectRuimte, lp0ObjectRuimte) <> "2" Then
                                                            lsObjectOfRuimteNVAnalyse = "JA"
                                                        End If
                                                        Exit For
                                                    End If
                                                Next
                                                If bGevonden = True Then Exit For
                                            Next

                                        End If
                                        If bGevonden = True Then Exit For
                                    Next
                                End If

                            End If
                            If bGevonden = False Then
                                bTonenDezeFotoOK = False
                            End If
                        Else
                            lsConfig10Record = GetField(lsRecords(RecordNummer), 2)
                            bGevonden = False
                            If lsConfig10Record = "0" Then
                                bGevonden = True
                            Else
                                For lp5 = 1 To giNrRecord1
                                    If gsRuimteIndex(lp5) = lsConfig10Record Then
                                        bGevonden = True
                                        Exit For
                                    End If
                                    For lp0 = 1 To giNrRecord2(lp5)
                                        If gsObjectIndex(lp5, lp0) = lsConfig10Record Then
                                            bGevonden = True
                                            lsObjectOfRuimteNVAnalyse = "NEE"
                                            If gsObjectBevestigingVermoedenAsbest(lp5, lp0) <> "2" Then
                                                lsObjectOfRuimteNVAnalyse = "JA"
                                            End If
                                            Exit For
                                        End If
                                    Next
                                    If bGevonden = True Then Exit For
                                Next
                            End If
                            If bGevonden = False Then
                                bTonenDezeFotoOK = False
                            End If
                        End If
                    End If
                    If bTonenDezeFotoOK = True And (lsTekstvak = "1" Or lsTekstvak = "2" Or lsTekstvak = "3" Or lsTekstvak = "4") Then
                        lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                        If InStr(lsAlgemeneCommentaar, "|" & lsConfig14Record & "|") > 0 Then
                            bTonenDezeFotoOK = False
                        Else
                            lsAlgemeneCommentaar = lsAlgemeneCommentaar & lsConfig14Record & "|"
                        End If
                    End If
                    If bTonenDezeFotoOK = True Then
                        ' No tab before the very first photo; every later photo first moves on
                        ' with DoTab.
                        If lp0max > 0 Then
                            DoTab()
                        End If

                        lsPath = gsDirProject & GetField(lsRecords(RecordNummer), 3)

                        lp0max = lp0max + 1
                        ' For the first placed photo of a new group, DoTab fills empty cells until
                        ' lp0max - 1 is a multiple of hor, so the header starts a row. With hor 3
                        ' and lp0max 5, two padding tabs bring it to 7, since (7 - 1) / 3 = 2. The
                        ' row is then merged into a bold header with font and spacing 2 larger,
                        ' and DoTab moves on to the photo cell.
                        If lpObjectRuimte > 0 AndAlso lp0ObjectRuimte_Controle_NieuweTabel <> lpObjectRuimte AndAlso lsSorteerOpObjectRuimte = "1" Then
                            Dim lsDivision As Double
                            Do
                                lsDivision = Fix((lp0max - 1) / hor)
                                If lsDivision <> ((lp0max - 1) / hor) Then
                                    DoTab()
                                    lp0max = lp0max + 1
                                Else
                                    Exit Do
                                End If
                            Loop
                            LKE("[TableSelectRow]")
                            LKE("[FormatParagraph .KeepWithNext=1]")
                            LKE("[TableMergeCells]")
                            LKE("[CharLeft 1]")
                            LKE("[FormatParagraph .LeftIndent=" & Chr(34) & "0 cm" & Chr(34) & "]")
                            LKE("[FormatFont .Points=" & Chr(34) & Str$(FontSize + 2) & Chr(34) & "]")
                            LKE("[FormatParagraph .Before=" & Chr(34) & CStr(CInt(lsVoor) + 2) & " pt" & Chr(34) & ", .After=" & Chr(34) & CStr(CInt(lsNa) + 2) & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]")
                            LKE("[Bold 1]")
                            Dim lsObjectRuimteIndex As String

                            lsObjectRuimteIndex = gsRALVORIAGeneral.GetField(gs3Records(lpObjectRuimte), 13) 'indexnr object of ruimte
                            ' The header text is translated text 300 followed by the addresses
                            ' returned for the group's index, trimmed.
                            OUTSTR((gsRALVORIAGeneral.SetText(300, VERTAAL.TEKSTEN(300), VERTAAL.gsTranslationShowNumbers) & " " & GetAdressesOf3Record(lsObjectRuimteIndex, "1", "")).Trim, WAIT)
                            DoTab()
                        End If
                        ' Remembering the group ensures its header is written only once, before
                        ' its first placed photo.
                        lp0ObjectRuimte_Controle_NieuweTabel = lpObjectRuimte
                        If STARTRAP.giTelOleVoortgang > -1 And lsMaxAantalKolommen > 2 Then
                            On Error Resume Next
                            If VoortgangRapportfrm.ProgressBar2.Maximum < lp0max Then
                                VoortgangRapportfrm.ProgressBar2.Maximum = lp0max
                            End If
                            VoortgangRapportfrm.ProgressBar2.Value = lp0max
                            On Error GoTo 0
                            VoortgangRapportfrm.ProgressBar2.Visible = True
                            Application.DoEvents()
                            VoortgangRapportfrm.BringToFront()
                        End If
                        ' With placement "3" or "4" the caption is written before the picture. Its
                        ' prefix is lsFototekst plus the photo number, or "Afbeelding" plus the
                        ' number when lsFototekst is empty; the number comes from field 5 in
                        ' MONSTERS mode and from GetFotoNummerFoto otherwise.
                        If lsTekst = "3" Or lsTekst = "4" Then
                            If Trim(lsFototekst) <> "" Then
                                If lsModus = "MONSTERS" Then
                                    lsOnderschrift = Trim(lsFototekst) & " " & GetField(lsRecords(RecordNummer), 5)
                                Else
                                    lsOnderschrift = Trim(lsFototekst) & " " & GetFotoNummerFoto(RecordNummer)
                                End If
                            Else
                                If lsModus = "MONSTERS" Then
                                    lsOnderschrift = "Afbeelding " & GetField(lsRecords(RecordNummer), 5)
                                Else
                                    lsOnderschrift = "Afbeelding " & GetFotoNummerFoto(RecordNummer)
                                End If
                            End If
                            lsOmschrijving = ""
                            ' Caption content "5" adds no description. "6" and "8" look up the
                            ' RUIMTE or object named by field 2 and fall back to field 4. "2" and
                            ' "3" use the file name; other values use field 4, where "1" falls
                            ' back to the file name. Example for an object "Pipe" in "Hall": "6"
                            ' gives "Hall, Pipe" and "8" gives "Pipe hall".
                            If lsFotoOpmerking = "5" Then
                                'Geen
                            ElseIf lsFotoOpmerking = "6" Or lsFotoOpmerking = "8" Then
                                lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                                lsRuimteNaam_Bron = ""
                                For lp1ObjectRuimte = 1 To giNrRecord1
                                    If gsRuimteIndex(lp1ObjectRuimte) = lsConfig14Record Then
                                        lsOmschrijving = gsRuimteNaam(lp1ObjectRuimte)
                                        lsRuimteNaam_Bron = gsRuimteNaam(lp1ObjectRuimte)
                                        Exit For
                                    Else
                                        For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                            If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then
                                                lsOmschrijving = gsRuimteNaam(lp1ObjectRuimte) & ", " & gsObjectNaam(lp1ObjectRuimte, lp0ObjectRuimte)
                                                lsRuimteNaam_Bron = gsObjectNaam(lp1ObjectRuimte, lp0ObjectRuimte) & " " & LCase(Left$(gsRuimteNaam(lp1ObjectRuimte), 1)) & Mid$(gsRuimteNaam(lp1ObjectRuimte), 2)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If lsOmschrijving <> "" Then Exit For
                                Next
                                'controleer ook de record 10 structuur
                                If lsOmschrijving = "" Then
                                    lsOmschrijving = GetField(lsRecords(RecordNummer), 4)
                                End If
                                If lsRuimteNaam_Bron = "" Then
                                    lsRuimteNaam_Bron = GetField(lsRecords(RecordNummer), 4)
                                End If
                                If lsFotoOpmerking = "8" Then lsOmschrijving = lsRuimteNaam_Bron
                            ElseIf lsFotoOpmerking = "2" Or lsFotoOpmerking = "3" Then
                                ' This takes the text after the last backslash; a path with no
                                ' backslash gives the whole path, since InStrRev returns 0.
                                lsOmschrijving = Mid$(Trim(lsPath), InStrRev(Trim(lsPath), "\") + 1)
                                If lsOmschrijving = "" And lsFotoOpmerking = "2" Then
                                    lsOmschrijving = GetField(lsRecords(RecordNummer), 4)
                                End If
                            Else
                                lsOmschrijving = GetField(lsRecords(RecordNummer), 4)
                                If lsOmschrijving = "" And lsFotoOpmerking = "1" Then
                                    lsOmschrijving = Mid$(Trim(lsPath), InStrRev(Trim(lsPath), "\") + 1)
                                End If
                            End If
                            ' Content "6" replaces the whole caption, number included, with the
                            ' description; all other contents append it after ": ", or alone when
                            ' the prefix is empty.
                            If lsFotoOpmerking <> "6" Then
                                If Trim(lsOmschrijving) <> "" Then
                                    If lsOnderschrift <> "" Then lsOnderschrift = lsOnderschrift & ": "
                                    lsOnderschrift = lsOnderschrift & lsOmschrijving
                                End If
                            Else
                                lsOnderschrift = lsOmschrijving
                            End If
                            ' For records not starting with "10|0|", and for contents other than
                            ' "6", "7" and "8", the name returned by GetFotoRuimteObjectNaam is
                            ' added in parentheses, or after ": " when there is no description.
                            If Left$(lsRecords(RecordNummer), 5) <> "10|0|" And lsFotoOpmerking <> "6" And lsFotoOpmerking <> "7" And lsFotoOpmerking <> "8" Then
                                lsObjOfRuimte = GetFotoRuimteObjectNaam(RecordNummer, lsObjectNaam, lsRuimteNaam, lsBijzonderheden)
                                If Trim(lsOmschrijving) <> "" Then
                                    lsOnderschrift = lsOnderschrift & " (" & lsObjOfRuimte & ")"
                                Else
                                    lsOnderschrift = lsOnderschrift & ": " & lsObjOfRuimte
                                End If
                            End If
                            OPMAAKKOPJESWW("1", lsOpmKopjes, HSNUM, SCTNUM, SUBSCTNUM)
                            If lsTekst = "4" Then
                                LKE("[CenterPara]")
                            Else
                                LKE("[LeftPara]")
                            End If
                            OUTSTR(lsOnderschrift, WAIT)
                            OUTSTR("~", WAIT)
                        End If
                        lsOutput = lsPath
                        lsFotos = GetField(lsRecords(RecordNummer), 3)

                        lsFileNew = ""
                        lsNVAnalyse = ""
                        If lsObjectOfRuimteNVAnalyse = "NEE" Then lsNVAnalyse = "0"
                        If lsObjectOfRuimteNVAnalyse = "JA" Then lsNVAnalyse = "1"
                        lsVergelijk = lsFotos
                        lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                        lsOmschrijving = ""
                        ' With a text box option, lsOmschrijving is reused to hold the source
                        ' number of the object matching field 2. It stays empty for a RUIMTE match
                        ' or when nothing matches.
                        If lsTekstvak = "1" Or lsTekstvak = "2" Or lsTekstvak = "3" Or lsTekstvak = "4" Then
                            For lp1ObjectRuimte = 1 To giNrRecord1
                                If gsRuimteIndex(lp1ObjectRuimte) = lsConfig14Record Then
                                    lsOmschrijving = ""
                                    Exit For
                                Else
                                    For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                        If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then
                                            lsOmschrijving = gsObjectBronnummer(lp1ObjectRuimte, lp0ObjectRuimte)
                                            Exit For
                                        End If
                                    Next
                                End If
                                If lsOmschrijving <> "" Then Exit For
                            Next
                        End If
                        lsFotos = MaakPictureWithAttributes(lsFileNew, lsFotos, lsNVAnalyse, lsOmschrijving, lsTekstvak, lsTekstvakBreedteOK)
                        If lsVergelijk <> lsFotos Then
                            lsPath = ProperPath(gsDirProject) & lsFotos
                        End If

                        lp2 = 0
                        On Error GoTo WordFotoToevoegingGoOnErr0
                        file_nr = FreeFile()
                        FileOpen(file_nr, lsPath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                        On Error GoTo 0
                        If lp2 = 1 Then
                            lsOnderschrift = lsOutput
                            VervangBijzonderWord(lsOnderschrift, "\")
                            OUTSTR("Grafisch bestand '" & lsOnderschrift & "' niet beschikbaar!", WAIT)
                        Else
                            FileClose(file_nr)
                            On Error Resume Next
                            If vert = -1 Then
                                LKE("[CenterPara]")
                            Else
                                LKE("[LeftPara]")
                            End If
                            lsFotoBreedte = lsFotoBreedteOK
                            lsFotoHoogte = lsFotoHoogteOK
                            ' With a fixed width or height, CalculeerFotoMaten works out the final
                            ' size from the file. Percentage scaling is then cleared for good,
                            ' because lsScaling is not reset.
                            If lsFotoBreedte <> "" Or lsFotoHoogte <> "" Then
                                CalculeerFotoMaten(lsFotoBreedte, lsFotoHoogte, lsPath, CalculatePhotoProperties_Orientation.None)
                                lsScaling = ""
                            End If
                            ' The flag is cleared before insertion and read after the pause; only
                            ' while it is still False are scaling, sizing, pointers and text
                            ' fields applied.
                            gbInsertPictureError = False
                            ' With gbWordXP set, the file is copied to gsTempNovNaam and inserted
                            ' by the PictureInvoegen macro. Otherwise InsertPicture embeds it,
                            ' with LinkToFile 0.
                            If gbWordXP Then
                                FileCopy(Trim(lsPath), gsTempNovNaam)
                                Application.DoEvents()

                                LKE("[ToolsMacro .Name=" & Chr(34) & "PictureInvoegen" & Chr(34) & ", .Run, .Show=0, .Description=" & Chr(34) & Chr(34) & ", .NewName=" & Chr(34) & Chr(34) & "]")
                            Else
                                LKE("[InsertPicture .Name = " & Chr(34) & lsPath & Chr(34) & ", .LinkToFile = " & Chr(34) & "0" & Chr(34) & "]")
                            End If
                            PAUSE(Global5.PAUSES(22))
                            If gbInsertPictureError = False Then
                                ' CharLeft 1, 1 extends the selection back over the picture just
                                ' inserted so FormatPicture applies to it, and CharRight 1 returns
                                ' past it. The same pattern is used for sizing below.
                                If lsScaling <> "" Then
                                    LKE("[CharLeft 1, 1]")
                                    LKE("[FormatPicture .ScaleX = " & Chr(34) & lsScaling & "%" & Chr(34) & ", .ScaleY = " & Chr(34) & lsScaling & "%" & Chr(34) & "]")
                                    PAUSE(Global5.PAUSES(22))
                                    LKE("[CharRight 1]")
                                End If
                                On Error Resume Next
                                ' A fixed size is applied only when both width and height are
                                ' known after sizing; a single value is not set on its own.
                                If lsFotoBreedte <> "" And lsFotoHoogte <> "" Then
                                    LKE("[CharLeft 1, 1]")
                                    LKE("[FormatPicture .SetSize = 1, .SizeX = " & Chr(34) & lsFotoBreedte & " cm" & Chr(34) & ", .SizeY = " & Chr(34) & lsFotoHoogte & " cm" & Chr(34) & "]")
                                    PAUSE(Global5.PAUSES(22))
                                    LKE("[CharRight 1]")
                                End If
                                On Error GoTo 0
                                lsToonPijlType = ""
                                ' The pointer type starts at "3". "1" runs AddArrowPictureAsbest,
                                ' "2" runs AddArrowPictureAsbestNo, "3" runs
                                ' AddArrowPictureAsbestUnknown, and empty runs no macro. In
                                ' MONSTERS mode an object whose flag is not "2" gives "1"; a flag
                                ' "2" gives "2", or no pointer when the mode is "2"; no match
                                ' keeps "3".
                                If lsToonPijl = "1" Or lsToonPijl = "2" Then
                                    lsToonPijlType = "3"
                                    If lsModus = "MONSTERS" Then
                                        lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                                        bGevonden = False
                                        If Global5.giNr14Records > 0 Then
                                            For lp3 = 1 To Global5.giNr14Records
                                                If GetField(Global5.gs14Records(lp3), 19) = lsConfig14Record Then
                                                    lsConfig14Record = GetField(Global5.gs14Records(lp3), 2)
                                                    For lp1ObjectRuimte = 1 To giNrRecord1
                                                        For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                                            If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then

                                                                If gsObjectBevestigingVermoedenAsbest(lp1ObjectRuimte, lp0ObjectRuimte) <> "2" Then
                                                                    lsToonPijlType = "1"
                                                                Else
                                                                    If lsToonPijl = "2" Then
                                                                        lsToonPijlType = ""
                                                                    Else
                                                                        lsToonPijlType = "2"
                                                                    End If
                                                                End If
                                                                bGevonden = True
                                                                Exit For
                                                            End If
                                                        Next
                                                        If bGevonden = True Then Exit For
                                                    Next
                                                    If bGevonden = True Then Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' Records starting with "10|0|" follow lsOrientatiePijl:
                                        ' "1" gives type "3", "2" gives "1", "3" gives "2", and
                                        ' anything else gives no pointer.
                                        If Left$(lsRecords(RecordNummer), 5) = "10|0|" Then
                                            If lsOrientatiePijl = "1" Then
                                                lsToonPijlType = "3"
                                            Else
                                                If lsOrientatiePijl = "2" Then
                                                    lsToonPijlType = "1"
                                                Else
                                                    If lsOrientatiePijl = "3" Then
                                                        lsToonPijlType = "2"
                                                    Else
                                                        lsToonPijlType = ""
                                                    End If
                                                End If
                                            End If
                                        Else
                                            lsObjOfRuimte = GetFotoRuimteObjectType(RecordNummer, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                            ' RUIMTE photos use the same mapping from
                                            ' lsOrientatiePijl_Ruimte. Value "4" derives the type
                                            ' from the RUIMTE's objects: any object whose flag is
                                            ' not "2" gives "1", all flags "2" give "2", and a
                                            ' RUIMTE with no objects keeps "3".
                                            If lsObjOfRuimte = "RUIMTE" Then
                                                If lsOrientatiePijl_Ruimte = "1" Then
                                                    lsToonPijlType = "3"
                                                Else
                                                    If lsOrientatiePijl_Ruimte = "2" Then
                                                        lsToonPijlType = "1"
                                                    Else
                                                        If lsOrientatiePijl_Ruimte = "3" Then
                                                            lsToonPijlType = "2"
                                                        Else
                                                            If lsOrientatiePijl_Ruimte = "4" Then
                                                                For lp0ObjectRuimteControle = 1 To giNrRecord2(lp0ObjectRuimte_Controle)
                                                                    If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp0ObjectRuimteControle) <> "2" Then
                                                                        lsToonPijlType = "1"
                                                                        Exit For
                                                                    Else
                                                                        lsToonPijlType = "2"
                                                                    End If
                                                                Next
                                                            Else
                                                                lsToonPijlType = ""
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Object photos outside MONSTERS mode follow the
                                                ' same flag rule as in MONSTERS mode.
                                                If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle) <> "2" Then
                                                    lsToonPijlType = "1"
                                                Else
                                                    If lsToonPijl = "2" Then
                                                        lsToonPijlType = ""
                                                    Else
                                                        lsToonPijlType = "2"
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    If lsToonPijlType = "1" Then
                                        LKE("[ToolsMacro .Name=" & Chr(34) & "AddArrowPictureAsbest" & Chr(34) & ", .Run]")
                                    ElseIf lsToonPijlType = "2" Then
                                        LKE("[ToolsMacro .Name=" & Chr(34) & "AddArrowPictureAsbestNo" & Chr(34) & ", .Run]")
                                    ElseIf lsToonPijlType = "3" Then
                                        LKE("[ToolsMacro .Name=" & Chr(34) & "AddArrowPictureAsbestUnknown" & Chr(34) & ", .Run]")
                                    End If
                                End If
                                ' And binds tighter than Or here, so lsToonTekstvak "1" always
                                ' tries a text field, while "2" does so only when a pointer type
                                ' was chosen.
                                If lsToonTekstvak = "1" Or lsToonTekstvak = "2" And lsToonPijlType <> "" Then
                                    bToonTekst = False
                                    lsMonsterNamen = ""
                                    ' In MONSTERS mode a text field is added only for an object
                                    ' whose flag is "2", with its sample names and ";" replaced by
                                    ' ",". In the other modes it is added only for objects that
                                    ' have sample names and flag "2"; RUIMTE photos never get one.
                                    If lsModus = "MONSTERS" Then
                                        lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                                        bGevonden = False
                                        If Global5.giNr14Records > 0 Then
                                            For lp3 = 1 To Global5.giNr14Records
                                                If GetField(Global5.gs14Records(lp3), 19) = lsConfig14Record Then
                                                    lsConfig14Record = GetField(Global5.gs14Records(lp3), 2)
                                                    For lp1ObjectRuimte = 1 To giNrRecord1
                                                        For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                                            If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then

                                                                If gsObjectBevestigingVermoedenAsbest(lp1ObjectRuimte, lp0ObjectRuimte) = "2" Then
                                                                    bToonTekst = True
                                                                    lsMonsterNamen = Trim$(GetMonsterNamen14Record(lp1ObjectRuimte, lp0ObjectRuimte, lsRange18, True, ""))
                                                                    lsMonsterNamen = Replace(lsMonsterNamen, ";", ",")
                                                                End If
                                                                bGevonden = True
                                                                Exit For
                                                            End If
                                                        Next
                                                        If bGevonden = True Then Exit For
                                                    Next
                                                    If bGevonden = True Then Exit For
                                                End If
                                            Next
                                        End If
                                    Else
                                        lsObjOfRuimte = GetFotoRuimteObjectType(RecordNummer, lp0ObjectRuimte_Controle, lp1ObjectRuimteControle)
                                        If lsObjOfRuimte <> "" Then
                                            If lsObjOfRuimte = "RUIMTE" Then
                                            Else
                                                If Trim$(GetMonsterNamen14Record(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle, lsRange18, True, "")) <> "" Then
                                                    If gsObjectBevestigingVermoedenAsbest(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle) = "2" Then
                                                        bToonTekst = True
                                                        lsMonsterNamen = Trim$(GetMonsterNamen14Record(lp0ObjectRuimte_Controle, lp1ObjectRuimteControle, lsRange18, True, ""))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    If bToonTekst = True Then
                                        ' The bookmark name is unique per cell, for example "PH7"
                                        ' for the seventh cell. It marks the cursor before the
                                        ' macro adds the text field, and the jump back afterwards
                                        ' returns the cursor to the picture's cell.
                                        lsBookMark = "PH" & CStr(lp0max)
                                        LKE("[EditBookmark .Name = " & Chr(34) & lsBookMark & Chr(34) & ", .SortBy = 0, .Add]")
                                        LKE("[ToolsMacro .Name=" & Chr(34) & "AddTextFieldToPicture" & Chr(34) & ", .Run]")
                                        OUTSTR(lsMonsterNamen & VERTAAL.TEKST(490), WAIT)
                                        PAUSE(Global5.PAUSES(22))
                                        LKE("[EditBookmark .Name=" & Chr(34) & lsBookMark & Chr(34) & ", .Goto]")
                                    End If
                                End If
                                On Error GoTo 0
                            End If
                        End If
                        ' Removes the file named in lsFileNew once the picture is in the document.
                        If lsFileNew <> "" Then
                            Global1.file.Delete(ProperPath(gsDirProject) & lsFileNew)
                            lsFileNew = ""
                        End If
                        ' Restoring the original path makes file-name descriptions below use the
                        ' record's own file, not a generated one.
                        lsPath = lsOutput
                        ' With placement "1" or "2" the caption follows the picture. lsFototekst
                        ' "X" drops only the number prefix; a description can still be appended to
                        ' the empty caption.
                        If lsTekst <> "3" And lsTekst <> "4" Then
                            OUTSTR("~", WAIT)
                            If Trim(lsFototekst) = "X" Then
                                lsOnderschrift = "" 'om geen tekst in te voeren

                            ElseIf Trim(lsFototekst) <> "" Then
                                If lsModus = "MONSTERS" Then
                                    lsOnderschrift = Trim(lsFototekst) & " " & GetField(lsRecords(RecordNummer), 5)
                                Else
                                    lsOnderschrift = Trim(lsFototekst) & " " & GetFotoNummerFoto(RecordNummer)
                                End If
                            Else
                                If lsModus = "MONSTERS" Then
                                    lsOnderschrift = "Afbeelding " & GetField(lsRecords(RecordNummer), 5)
                                Else
                                    lsOnderschrift = "Afbeelding " & GetFotoNummerFoto(RecordNummer)
                                End If
                            End If
                            lsOmschrijving = ""
                            If lsFotoOpmerking = "5" Then
                            ElseIf lsFotoOpmerking = "6" Or lsFotoOpmerking = "8" Then
                                lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                                lsRuimteNaam_Bron = ""
                                For lp1ObjectRuimte = 1 To giNrRecord1
                                    If gsRuimteIndex(lp1ObjectRuimte) = lsConfig14Record Then
                                        lsOmschrijving = gsRuimteNaam(lp1ObjectRuimte)
                                        lsRuimteNaam_Bron = gsRuimteNaam(lp1ObjectRuimte)
                                        Exit For
                                    Else
                                        For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                            If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then
                                                lsOmschrijving = gsRuimteNaam(lp1ObjectRuimte) & ", " & gsObjectNaam(lp1ObjectRuimte, lp0ObjectRuimte)
                                                lsRuimteNaam_Bron = gsObjectNaam(lp1ObjectRuimte, lp0ObjectRuimte) & " " & LCase(Left$(gsRuimteNaam(lp1ObjectRuimte), 1)) & Mid$(gsRuimteNaam(lp1ObjectRuimte), 2)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If lsOmschrijving <> "" Then Exit For
                                Next
                                If lsOmschrijving = "" Then
                                    lsOmschrijving = GetField(lsRecords(RecordNummer), 4)
                                End If
                                If lsRuimteNaam_Bron = "" Then
                                    lsRuimteNaam_Bron = GetField(lsRecords(RecordNummer), 4)
                                End If
                                If lsFotoOpmerking = "8" Then lsOmschrijving = lsRuimteNaam_Bron
                            ElseIf lsFotoOpmerking = "2" Or lsFotoOpmerking = "3" Then
                                lsOmschrijving = Mid$(Trim(lsPath), InStrRev(Trim(lsPath), "\") + 1)
                                If lsOmschrijving = "" And lsFotoOpmerking = "2" Then
                                    lsOmschrijving = GetField(lsRecords(RecordNummer), 4)
                                End If
                            Else
                                ' Content "7" on a "10|0|" record uses field 8, then field 4 of
                                ' gs10Records. On other records the prefix is followed by
                                ' lsBijzonderheden when the object name is "NVT"; otherwise text
                                ' 1189 (for "NEE") or text 1190 comes first, then the lowercased
                                ' lsBijzonderheden and text 1191 with the RUIMTE name in
                                ' parentheses.
                                If lsFotoOpmerking = "7" Then
                                    If Left$(lsRecords(RecordNummer), 5) = "10|0|" Then
                                        lsOnderschrift = gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 8)
                                        lsOnderschrift = lsOnderschrift & ".  "
                                        lsOnderschrift = lsOnderschrift & GetField(Global1.gs10Records(RecordNummer), 4)
                                    Else
                                        lsObjOfRuimte = GetFotoRuimteObjectNaam(RecordNummer, lsObjectNaam, lsRuimteNaam, lsBijzonderheden)
                                        lsOnderschrift = lsOnderschrift & ".  "
                                        If lsObjectNaam = "NVT" Then
                                            lsOnderschrift = lsOnderschrift & lsBijzonderheden
                                        Else
                                            If lsObjectNaam = "NEE" Then
                                                lsOnderschrift = lsOnderschrift & VERTAAL.TEKST(1189)
                                            Else
                                                lsOnderschrift = lsOnderschrift & VERTAAL.TEKST(1190)
                                            End If
                                            lsOnderschrift = lsOnderschrift & " " & LCase(lsBijzonderheden) & " (" & VERTAAL.TEKST(1191) & " " & lsRuimteNaam & ")"
                                        End If
                                    End If
                                Else
                                    ' Contents "9" and "A" replace the number prefix with
                                    ' lsFototekst, if any, followed by field 8 and field 4, joined
                                    ' by " | " for "9" and by ": " for "A".
                                    If lsFotoOpmerking = "9" Then
                                        lsOnderschrift = ""
                                        If Trim(lsFototekst) <> "" Then
                                            lsOnderschrift = Trim(lsFototekst) & " "
                                        End If
                                        lsOnderschrift = lsOnderschrift & gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 8) & " | " & gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 4)
                                    Else
                                        If lsFotoOpmerking = "A" Then
                                            lsOnderschrift = ""
                                            If Trim(lsFototekst) <> "" Then
                                                lsOnderschrift = Trim(lsFototekst) & " "
                                            End If
                                            lsOnderschrift = lsOnderschrift & gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 8) & ": " & gsRALVORIAGeneral.GetField(lsRecords(RecordNummer), 4)
                                        ElseIf lsFotoOpmerking = "8" Then
                                        Else
                                            lsOmschrijving = GetField(lsRecords(RecordNummer), 4)
                                            If lsOmschrijving = "" And lsFotoOpmerking = "1" Then
                                                lsOmschrijving = Mid$(Trim(lsPath), InStrRev(Trim(lsPath), "\") + 1)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' Contents "7" and "9" already hold their full text, so no description
                            ' is appended to them.
                            If lsFotoOpmerking = "7" Or lsFotoOpmerking = "9" Then
                            Else
                                If lsFotoOpmerking <> "6" Then
                                    If Trim(lsOmschrijving) <> "" Then
                                        If lsOnderschrift <> "" Then lsOnderschrift = lsOnderschrift & ": "
                                        lsOnderschrift = lsOnderschrift & lsOmschrijving
                                    End If
                                Else
                                    lsOnderschrift = lsOmschrijving
                                End If
                            End If
                            If lsModus = "MONSTERS" Then
                                lsConfig14Record = GetField(lsRecords(RecordNummer), 2)
                                bGevonden = False
                                If Global5.giNr14Records > 0 Then
                                    For lp3 = 1 To Global5.giNr14Records
                                        If GetField(Global5.gs14Records(lp3), 19) = lsConfig14Record Then
                                            lsConfig14Record = GetField(Global5.gs14Records(lp3), 2)
                                            For lp1ObjectRuimte = 1 To giNrRecord1
                                                For lp0ObjectRuimte = 1 To giNrRecord2(lp1ObjectRuimte)
                                                    If gsObjectIndex(lp1ObjectRuimte, lp0ObjectRuimte) = lsConfig14Record Then
                                                        If Trim(lsOmschrijving) <> "" Then
                                                            lsOnderschrift = lsOnderschrift & " (" & gsObjectNaam(lp1ObjectRuimte, lp0ObjectRuimte) & ")"
                                                        Else
                                                            lsOnderschrift = lsOnderschrift & ": " & gsObjectNaam(lp1ObjectRuimte, lp0ObjectRuimte)
                                                        End If
                                                        bGevonden = True
                                                        Exit For
                                                    End If
                                                Next
                                                If bGevonden = True Then Exit For
                                            Next
                                            If bGevonden = True Then Exit For
                                        End If
                                    Next
                                End If
                            Else
                                If Left$(lsRecords(RecordNummer), 5) <> "10|0|" And lsFotoOpmerking <> "6" And lsFotoOpmerking <> "7" And lsFotoOpmerking <> "8" Then
                                    lsObjOfRuimte = GetFotoRuimteObjectNaam(RecordNummer, lsObjectNaam, lsRuimteNaam, lsBijzonderheden)
                                    If Trim(lsOmschrijving) <> "" Then
                                        lsOnderschrift = lsOnderschrift & " (" & lsObjOfRuimte & ")"
                                    Else
                                        lsOnderschrift = lsOnderschrift & ": " & lsObjOfRuimte
                                    End If
                                End If
                            End If
                            OPMAAKKOPJESWW("1", lsOpmKopjes, HSNUM, SCTNUM, SUBSCTNUM)
                            ' Placement "2" centres the caption and anything else left-aligns it.
                            ' In layout "7" the caption is written in the next cell, the extra
                            ' column, after a DoTab.
                            If lsTekst = "2" Then
                                LKE("[CenterPara]")
                            Else
                                LKE("[LeftPara]")
                            End If
                            If iEnkeleTab = "1" Then
                                DoTab()
                                OUTSTR(lsOnderschrift, WAIT)
                            Else
                                OUTSTR(lsOnderschrift, WAIT)
                            End If
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    End If
                Next
            Next
            ' After the last group the cursor moves down out of the table, the optional
            ' RUBRIEK(21) macro runs, the cursor goes to the end of the document with the Normal
            ' style, and the progress bar is hidden again.
            PAUSE(Global5.PAUSES(23))
            LKE("[LineDown 1]")
            PAUSE(Global5.PAUSES(24))
            If lsTableVBAcontrole <> "" Then
                LKE("[ToolsMacro .Name=" & Chr(34) & lsTableVBAcontrole & Chr(34) & ", .Run]")
            End If
            LKE("[EndOfDocument]")
            LKE("[Style " & Chr(34) & "Normal" & Chr(34) & "]") 'Terug naar normale stijl
            If STARTRAP.giTelOleVoortgang > -1 And lsMaxAantalKolommen > 2 Then
                VoortgangRapportfrm.ProgressBar2.Visible = False
                Application.DoEvents()
                VoortgangRapportfrm.BringToFront()
            End If
        Else
            ' When no photo was counted, "X" in any case writes nothing, a non-empty sentence is
            ' written as given, and an empty one writes translated text 775.
            If UCase$(Trim(lsZinBijGeenFotos)) <> "X" Then
                If Trim(lsZinBijGeenFotos) <> "" Then
                    OUTSTR(Trim(lsZinBijGeenFotos) & "~", WAIT)
                Else
                    OUTSTR(VERTAAL.TRANSOUT(775) & "~", WAIT)
                End If
            End If
        End If
        ' The save runs whether or not photos were written, when save option 3 is 1 or giNrRecord1
        ' exceeds 100.
        If Global5.giTusOpslaan(3) = 1 Or giNrRecord1 > 100 Then LKE("[FileSave]")
        ' Exit Sub keeps normal flow out of the error handler below.
        Exit Sub
WordFotoToevoegingGoOnErr0:
        lp2 = 1
        Resume Next
    End Sub
End Module

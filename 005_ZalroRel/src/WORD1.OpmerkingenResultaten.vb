' Writes report text for a Word document through OUTSTR and LKE: remarks at project, room and
' object level, a sentence on recent asbestos remediation, and lists of sources or attention
' items. A helper marks m1, m2 and m3 units. Every routine reads module-level data that must be
' filled before the call: remark texts, room and object names, the counts giNrRecord1 and
' giNrRecord2, and the list arrays with their counts. Text goes out in pieces. "~" is written
' after a block's last line, and "+~" is written between lines that belong together. Caller texts
' replace built-in Dutch defaults, and the value "X" suppresses an intro.
Imports RALVORIA_General_Reportmodule.GLO_General_Report

Partial Module WORD1

    '====================================================================================================================							  
    '	Samenbundeling van opmerkingen   
    '====================================================================================================================							  
    Public Sub OpmerkingenWW(ByRef lsWeergeven As String, ByRef lsInleidendezin As String, ByRef lsGeenOpmerkingen As String, ByRef WAIT As Boolean)

        Dim n As Short
        ' indent is the object index within a room, not an indentation depth.
        Dim indent As Short
        Dim liOpmerkingProject As Short
        Dim liOpmerkingRuimte As Short
        Dim liOpmerkingObject As Short
        Dim liOpmerkingToegevoegd As Short
        Dim lsTekst As String

        indent = 0

        liOpmerkingProject = 0
        liOpmerkingRuimte = 0
        liOpmerkingObject = 0
        liOpmerkingToegevoegd = 0

        ' -1 is the "yes" flag value throughout; a blank or space-only project remark counts as
        ' none.
        If Trim(gsOpmerkingen) <> "" Then
            liOpmerkingProject = -1
        End If

        ' ------ test of er opmerkingen bij de ruimtes zijn
        If lsWeergeven = "2" Or lsWeergeven = "3" Or lsWeergeven = "6" Then
            ' lsWeergeven picks the levels to show. Project is dropped for 2, 3 and 6, rooms for
            ' 1, 3 and 5, and objects for 1, 2 and 4. So 1 shows project only, 2 rooms only, 3
            ' objects only, 4 project and rooms, 5 project and objects, and 6 rooms and objects.
            ' Any other value shows all three.
            liOpmerkingProject = 0
        End If
        ' The scan stops at the first non-blank room remark, because the flag only records
        ' presence.
        For n = 1 To giNrRecord1
            If Trim(gsRuimteOpmerkingen(n)) <> "" Then
                liOpmerkingRuimte = -1
                Exit For
            End If
        Next n
        If lsWeergeven = "1" Or lsWeergeven = "3" Or lsWeergeven = "5" Then liOpmerkingRuimte = 0
        ' ------ test of er opmerkingen bij de objecten zijn
        For n = 1 To giNrRecord1
            For indent = 1 To giNrRecord2(n)
                ' Exit For leaves only the inner loop, so later rooms are still scanned, but the
                ' flag stays -1.
                If Trim(gsObjectOpmerkingen(n, indent)) <> "" Then
                    liOpmerkingObject = -1
                    Exit For
                End If
            Next indent
        Next n
        If lsWeergeven = "1" Or lsWeergeven = "2" Or lsWeergeven = "4" Then liOpmerkingObject = 0

        ' ------ meerdere opmerkingen samenpakken 
        ' --- als er geen opmerkingen zijn 
        If liOpmerkingProject = 0 And liOpmerkingRuimte = 0 And liOpmerkingObject = 0 Then
            ' ---- deze waarde is overgenomen 
            If Trim(lsGeenOpmerkingen) <> "" Then
                ' Nothing at all is written when no level applies and no fallback text is given.
                Call OUTSTR(Trim(lsGeenOpmerkingen) & "~", WAIT)
            End If
        Else
            ' --- Inleidende zin
            If Trim(lsInleidendezin) = "X" Then
            ElseIf Trim(lsInleidendezin) <> "" Then
                Call OUTSTR(Trim(lsInleidendezin) & "~", WAIT)
            Else
                Call OUTSTR("De volgende opmerkingen zijn te maken met betrekking tot de uitgevoerde inventarisatie:" & "~", WAIT)
            End If
            ' --- Opmerkingen project te tonen
            If liOpmerkingProject = -1 Then
                Call OUTSTR("Opmerkingen project: " & Trim(gsOpmerkingen) & "~", WAIT)
            End If
            ' --- Opmerkingen ruimte en object te tonen
            If liOpmerkingRuimte = -1 Or liOpmerkingObject = -1 Then
                ' Each room writes its own remark first and then its objects' remarks. The mode
                ' checks are repeated here because this loop runs when either flag is set.
                For n = 1 To giNrRecord1
                    liOpmerkingToegevoegd = 0
                    If lsWeergeven <> "1" And lsWeergeven <> "3" And lsWeergeven <> "5" Then
                        If Trim(gsRuimteOpmerkingen(n)) <> "" Then
                            ' This line has no trailing "~", so object remarks that follow stay in
                            ' the same block. "##" markers in the stored remark become "+~"
                            ' breaks.
                            Call OUTSTR("Ruimte " & VerwijderCodesUitvoerWord(gsRuimteNaam(n)) & ": " & Replace(gsRuimteOpmerkingen(n), "##", "+" & "~"), WAIT)
                            liOpmerkingToegevoegd = -1
                            liOpmerkingObject = -1
                        End If
                    End If
                    If lsWeergeven <> "1" And lsWeergeven <> "2" And lsWeergeven <> "4" Then
                        For indent = 1 To giNrRecord2(n)
                            If Trim(gsObjectOpmerkingen(n, indent)) <> "" Then
                                ' After a room remark, the object line omits "Bron" and the room
                                ' name, since the room is already named. The block is closed at
                                ' the "~" below.
                                If liOpmerkingToegevoegd = -1 Then
                                    Call OUTSTR("+" & "~", WAIT)
                                    Call OUTSTR(gsObjectNaam(n, indent) & ": " & Trim(gsObjectOpmerkingen(n, indent)), WAIT)
                                Else
                                    ' Without a room remark, each object remark is its own block.
                                    ' Example: object "K1" in room "Hal" gives "Bron K1 (Hal):
                                    ' text~".
                                    Call OUTSTR("Bron " & gsObjectNaam(n, indent) & " (" & VerwijderCodesUitvoerWord(gsRuimteNaam(n)) & "): " & Trim(gsObjectOpmerkingen(n, indent)) & "~", WAIT)
                                    liOpmerkingObject = -1
                                End If
                            End If
                        Next indent
                        ' Closes the block opened by the room remark.
                        If liOpmerkingToegevoegd = -1 Then
                            Call OUTSTR("~", WAIT)
                        End If
                    Else
                        If liOpmerkingToegevoegd = -1 Then
                            Call OUTSTR("~", WAIT)
                        End If
                    End If
                Next n
            End If
        End If

    End Sub

    '====================================================================================================================							  
    '	Plaats de opmerkingen b.d. de objecten met <enters>							  
    '	Let op: de tekst bevat al de gewijzigde <enters>							  
    '====================================================================================================================							  
    Public Sub PlaatsObjectMetEntersWW(ByRef lsWerk1 As String, ByRef lsAanroep As String)

        Dim liWerk1 As Short
        Dim lsWerk1a As String
        Dim lsWerk2 As String

        ' Trim strips spaces only, so a leading or trailing CR LF survives; a trailing one leaves
        ' an empty last piece.
        lsWerk2 = Trim(lsWerk1)
        If lsWerk2 <> "" Then
            Do While True
                ' Example: "a<CR><LF>b" with lsAanroep "TEKST" writes "a", "+~", "b", "+~". With
                ' any other lsAanroep the final "+~" is not written, and the last piece stays
                ' open.
                liWerk1 = InStr(lsWerk2, Chr(13) & Chr(10))
                If liWerk1 > 0 Then
                    lsWerk1a = Mid(lsWerk2, 1, liWerk1 - 1)
                    Call OUTSTR(lsWerk1a, WAIT)
                    Call OUTSTR("+" & "~", WAIT)
                    ' Skips the two characters of the CR LF pair.
                    lsWerk2 = Mid(lsWerk2, liWerk1 + 2)
                Else
                    Call OUTSTR(lsWerk2, WAIT)
                    If lsAanroep = "TEKST" Then
                        Call OUTSTR("+" & "~", WAIT)
                    End If
                    Exit Do
                End If
            Loop
        End If

    End Sub

    '====================================================================================================================							  
    '	Plaats de Recente Saneringen							  
    '====================================================================================================================							  
    Public Sub RecenteSaneringenWW(ByRef lsTekstSaneringNee As String, ByRef lsTekstSaneringJa As String, ByRef WAIT As Boolean)
        Dim lsWerk As String

        ' Only "1" counts as yes. Every other value, including empty, takes the "no" text.
        If gsRecenteSanering = "1" Then
            ' This test uses the untrimmed text, so a space-only value gives a single space before
            ' the stored text instead of the default sentence.
            If lsTekstSaneringJa <> "" Then
                ' "X" in any case, after trimming, drops the lead sentence so that only
                ' gsRecenteSaneringText is written.
                If Trim(UCase(lsTekstSaneringJa)) = "X" Then
                    lsWerk = ""
                Else
                    lsWerk = Trim(lsTekstSaneringJa) & " "
                End If
            Else
                lsWerk = "In het recente verleden zijn asbestsaneringen uitgevoerd. "
            End If
            lsWerk = lsWerk & gsRecenteSaneringText
            ' No "~" is written in either branch; ending the paragraph is left to the caller.
            Call OUTSTR(lsWerk, WAIT)
        Else
            If lsTekstSaneringNee <> "" Then
                lsWerk = Trim(lsTekstSaneringNee)
                Call OUTSTR(lsWerk, WAIT)
            Else
                lsWerk = "Zover bekend zijn in het recente verleden geen asbestsaneringen uitgevoerd."
                Call OUTSTR(lsWerk, WAIT)
            End If
        End If

    End Sub

    '=========================================================================================== 							   
    ' Resultaten ALS REKENING									   
    '=========================================================================================== 							   
    Public Sub ResearchResultatenWW(ByRef lsInleiding As String, ByRef lsOpmaak As String, ByRef lsModus As String, ByRef lsReturn As String, ByRef lsIndienNietsTePlaatsen As String, ByRef lsSymboolFont As String, ByRef lsSymboolKarakter As String, ByRef lsSymboolFontSize As String)

        Dim liMax As Short
        Dim liCount As Short
        Dim lsTekst As String
        ' lsWerk is re-dimensioned to liMax and filled from index 1; index 0 stays unused.
        Dim lsWerk(0) As String

        ' An unknown mode leaves liMax at its default 0, so the check after the Select writes
        ' nothing.
        Select Case lsModus
            Case "BRONNEN"
                liMax = giNrBronnen
                ' An empty list writes the fallback text, adds "~" unless lsReturn is "0", and
                ' returns before any layout code runs.
                If liMax = 0 Then
                    ' --- Indien geen items - plaats uit eigen tabel  
                    If Trim(lsIndienNietsTePlaatsen) <> "" Then
                        Call OUTSTR(lsIndienNietsTePlaatsen, WAIT)
                        If lsReturn <> "0" Then
                            Call OUTSTR("~", WAIT)
                        End If
                    End If
                    Exit Sub
                Else
                    ReDim lsWerk(liMax)
                    For liCount = 1 To liMax
                        lsWerk(liCount) = gsBronnenResearch(liCount)
                    Next liCount
                End If
            Case "ITEMS"
                liMax = giNrItemsAandacht
                If liMax = 0 Then
                    ' --- Indien geen items - plaats uit eigen tabel  
                    If Trim(lsIndienNietsTePlaatsen) <> "" Then
                        Call OUTSTR(lsIndienNietsTePlaatsen, WAIT)
                        If lsReturn <> "0" Then
                            Call OUTSTR("~", WAIT)
                        End If
                    End If
                    Exit Sub
                Else
                    ReDim lsWerk(liMax)
                    For liCount = 1 To liMax
                        lsWerk(liCount) = gsItemsAandacht(liCount)
                    Next liCount
                End If
            Case "ITEMSNIET"
                liMax = giNrItemsAandachtNiet
                If liMax = 0 Then
                    ' --- Indien geen items - plaats uit eigen tabel  
                    If Trim(lsIndienNietsTePlaatsen) <> "" Then
                        Call OUTSTR(lsIndienNietsTePlaatsen, WAIT)
                        If lsReturn <> "0" Then
                            Call OUTSTR("~", WAIT)
                        End If
                    End If
                    Exit Sub
                Else
                    ReDim lsWerk(liMax)
                    For liCount = 1 To liMax
                        lsWerk(liCount) = gsItemsAandachtNiet(liCount)
                    Next liCount
                End If
            Case Else
        End Select
        If liMax > 0 Then
            If lsOpmaak = "1" Then
                lsTekst = ""
                For liCount = 1 To liMax
                    ' Example: items A, B, C give "A, B en C.", and two items give "A en B.". A
                    ' single item gets no period, because the first-item branch is tested first.
                    If liCount = 1 Then
                        lsTekst = lsTekst & lsWerk(liCount)
                    ElseIf liCount = liMax Then
                        lsTekst = lsTekst & " en " & lsWerk(liCount) & "."
                    Else
                        lsTekst = lsTekst & ", " & lsWerk(liCount)
                    End If
                Next liCount
                ' The intro is prepended with one space and becomes part of the same sentence.
                If Trim(lsInleiding) <> "" Then
                    lsTekst = Trim(lsInleiding) & " " & lsTekst
                End If
                Call OUTSTR(lsTekst, WAIT)
                If lsReturn <> "0" Then
                    Call OUTSTR("~", WAIT)
                End If
            ElseIf lsOpmaak = "2" Then

                ' --- Plaats elk item in een aparte regel met een symbool---'
                Call LKE("[LeftPara]")
                If Trim(lsInleiding) <> "" Then
                    Call OUTSTR(Trim(lsInleiding) & "~", WAIT)
                End If
                ' Each item line is a tab, a symbol inserted at lsSymboolFontSize, a reset to 12
                ' points and then tab plus text. Items are separated by "+~", and the last gets
                ' "~" unless lsReturn is "0".
                For liCount = 1 To liMax
                    Call OUTSTR("{TAB}", WAIT)
                    Call LKE("[FormatFont .Points=" & Chr(34) & lsSymboolFontSize & Chr(34) & "]")
                    Call LKE("[InsertSymbol .Font = " & Chr(34) & lsSymboolFont & Chr(34) & ", .CharNum = " & Chr(34) & lsSymboolKarakter & Chr(34) & "]")
                    Call LKE("[FormatFont .Points=" & Chr(34) & "12" & Chr(34) & "]")
                    Call OUTSTR("{TAB}" & lsWerk(liCount), WAIT)
                    If liCount = liMax Then
                        If lsReturn <> "0" Then
                            Call OUTSTR("~", WAIT)
                        End If
                    Else
                        Call OUTSTR("+" & "~", WAIT)
                    End If
                Next liCount
                ' Resets the paragraph style after the list so that later text is not formatted as
                ' list lines.
                Call LKE("[Style " & Chr(34) & "Normal" & Chr(34) & "]")
            Else

                ' Any lsOpmaak other than "1" or "2" gives dash bullets. Here the intro ends in
                ' "+~", so it joins the list block; in layout "2" it forms its own block.
                Call LKE("[LeftPara]")
                If Trim(lsInleiding) <> "" Then
                    Call OUTSTR(Trim(lsInleiding) & "+" & "~", WAIT)
                End If
                For liCount = 1 To liMax
                    Call OUTSTR("-{TAB}" & lsWerk(liCount), WAIT)
                    If liCount = liMax Then
                        If lsReturn <> "0" Then
                            Call OUTSTR("~", WAIT)
                        End If
                    Else
                        Call OUTSTR("+" & "~", WAIT)
                    End If
                Next liCount
                Call LKE("[Style " & Chr(34) & "Normal" & Chr(34) & "]")
            End If
        End If
    End Sub

    '=========================================================================================== 							   
    ' Omzetten teksten - m2 - naar superscript goed							   
    '=========================================================================================== 							   
    Public Function CorrOpp(ByVal lsWerk As String) As String

        '----------M2-------------
        If InStr(UCase(lsWerk), "M2") > 0 Then
            ' Each pass replaces the first case-insensitive match. The replacement "m+^=2+^="
            ' holds no "m2", so the loop ends. Example: "10 M2" becomes "10 m+^=2+^=".
            Do While True
                If InStr(UCase(lsWerk), "M2") = 0 Then Exit Do
                ' Matches inside words are replaced too: "ROOM2" becomes "ROOm+^=2+^=".
                lsWerk = Left(lsWerk, (InStr(UCase(lsWerk), "M2") - 1)) & "m+^" & "=2+^" & "=" & Mid(lsWerk, (InStr(UCase(lsWerk), "M2") + 2))
            Loop
        End If

        '----------M3-------------
        If InStr(UCase(lsWerk), "M3") > 0 Then
            Do While True
                If InStr(UCase(lsWerk), "M3") = 0 Then Exit Do
                lsWerk = Left(lsWerk, (InStr(UCase(lsWerk), "M3") - 1)) & "m+^" & "=3+^" & "=" & Mid(lsWerk, (InStr(UCase(lsWerk), "M3") + 2))
            Loop
        End If

        '----------M1-------------
        If InStr(UCase(lsWerk), "M1") > 0 Then
            Do While True
                If InStr(UCase(lsWerk), "M1") = 0 Then Exit Do
                lsWerk = Left(lsWerk, (InStr(UCase(lsWerk), "M1") - 1)) & "m+^" & "=1+^" & "=" & Mid(lsWerk, (InStr(UCase(lsWerk), "M1") + 2))
            Loop
        End If

        ' The unit letter always comes out lowercase, and the result is trimmed of surrounding
        ' spaces.
        Return Trim(lsWerk)

    End Function

End Module

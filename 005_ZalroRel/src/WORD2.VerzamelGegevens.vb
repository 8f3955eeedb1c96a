' Builds the text for one object's column in a Word export by collecting every matching record in
' gs5Records and looking up each record's address in gs3Records.
' VerzamelGegevensBronVoorAlleAdressen groups the records by a per-record value chosen by
' FieldToRead. Its output is one pipe-separated entry per group, optionally followed by that
' group's sorted addresses. VerzamelGegevensBronHoeveelheidVoorAlleAdressen makes one entry per
' record from its count, quantity and unit. It either returns those entries or a line of per-unit
' totals. Both functions read the shared record arrays and their counts. These must be filled
' before either is called, and neither function changes them.
Partial Module WORD2

    ''' <summary>
    ''' Returns the formatted text for the object at gsObjectIndex(liLooper, liLooper2). FieldToRead
    ''' chooses the field of each gs5 record to group on, and also selects the special cases 26,
    ''' 888, 72, 29 and 54. lsToonInstelling "2" appends addresses to each group. With FieldToRead
    ''' 29 and lsToonInstelling "99", only a single number comes back.
    ''' </summary>
    Public Function VerzamelGegevensBronVoorAlleAdressen(ByRef liLooper As Integer, ByRef liLooper2 As Integer, lsToonInstelling As String, FieldToRead As Integer, lsTextPerAddress As String, lsOpmaakHoeveelheidAantal As String, VooloperTekstHoeveelheid As String, VervangNietIngevuldDoor As String, Optional FormatHoeveelheid As String = "0") As String
        'Zoek alle kamers met eenzelfde naam en verzamel alle gegevens ervan

        Dim lsTextLine As String = "|"
        Dim lsTextAdress As String
        Dim liNrUniqueAddresses As Integer = 0
        ' Starts as an empty array. The first ReDim Preserve makes index 0, which stays unused, so
        ' groups live at indices 1 to liNrUniqueAddresses.
        Dim lpUniqueAddresses(-1) As MergeInfoStructure
        Dim j, k As Integer

        ' Holds the highest functional number from 1 to 4 seen over all matching records in the
        ' FieldToRead 29 / "99" mode. It stays -1 when none is found, and that gives an empty
        ' result later.
        Dim NrFunctioneelNummer1 As Integer = -1
        Dim NrFunctioneelNummer2 As Integer = -1

        Dim lsTextCollumn As String = "|"
        Dim lsTextHoeveelheid As String

        ' The record count is copied once, so the loop bound is fixed when the loop starts.
        Dim giNr5Exposed As Integer = giNr5Records
        For j = 1 To giNr5Exposed
            Dim lsSearchObjectID As String = General.GetField(gs5Records(j), 3)
            ' Only records whose field 3 equals the current object index take part. Every other
            ' record is skipped entirely.
            If lsSearchObjectID = gsObjectIndex(liLooper, liLooper2) Then
                'Onderzoek geblokkeerde items
                If FieldToRead = 26 Then
                    lsTextHoeveelheid = ""
                    ' When lsOpmaakHoeveelheidAantal is "0", a count of exactly "1" is left out. A
                    ' record with count "1", quantity "2" and unit "m" then gives "2 m", not "1x2
                    ' m".
                    If lsOpmaakHoeveelheidAantal = "0" Then
                        If General.GetField(gs5Records(j), 28) = "1" Then
                        Else
                            If gsSpatiesinHoeveelheid = "0" Then
                                lsTextHoeveelheid = General.GetField(gs5Records(j), 28) & "x"
                            Else
                                lsTextHoeveelheid = General.GetField(gs5Records(j), 28) & " x "
                            End If
                        End If
                        If gsSpatiesinHoeveelheid = "0" Then
                            lsTextHoeveelheid = lsTextHoeveelheid & General.GetField(gs5Records(j), 26) & " " & General.GetField(gs5Records(j), 27)
                        Else
                            lsTextHoeveelheid = lsTextHoeveelheid & General.GetField(gs5Records(j), 26) & " " & General.GetField(gs5Records(j), 27)
                        End If
                    Else
                        If gsSpatiesinHoeveelheid = "0" Then
                            lsTextHoeveelheid = General.GetField(gs5Records(j), 28) & "x" & General.GetField(gs5Records(j), 26) & " " & General.GetField(gs5Records(j), 27)
                        Else
                            lsTextHoeveelheid = General.GetField(gs5Records(j), 28) & " x " & General.GetField(gs5Records(j), 26) & " " & General.GetField(gs5Records(j), 27)
                        End If
                    End If

                    ' A non-empty prefix is put before the quantity text with one space, for
                    ' example "approx. 3x2 m".
                    If VooloperTekstHoeveelheid <> "" Then
                        lsTextHoeveelheid = VooloperTekstHoeveelheid & " " & lsTextHoeveelheid
                    End If

                    lsTextCollumn = lsTextHoeveelheid

                ElseIf FieldToRead = 888 Then
                    'Puntenaantal
                    Dim liFactor As Int16
                    Dim liRisicoWaarde1, liRisicoWaarde2, liRisicoWaarde3 As Integer
                    Dim lsNietPuntGeeftGeenPunten As String = ""
                    Dim lsNietGeefElkePunt As String = ""
                    Dim lsVocht As String = ""
                    Dim lsFlocking As String = ""
                    Dim lsPvc As String = ""
                    Dim lsCarbon As String = ""
                    Dim lsBijzonder As String = ""
                    Dim lsOpmerking As String = ""
                    Dim liTotalRisico As Int16 = -1
                    Dim liHefboomVocht As Int16
                    Dim liHefboomFlocking As Int16
                    Dim liHefboomPvc As Int16
                    Dim liHefboomCarbon As Int16
                    Dim liHefboomBijzonder As Int16
                    Dim liHefboomOpmerking As Int16

                    ' The group key for FieldToRead 888 depends only on liFactor as it stands
                    ' after this call. The other outputs of the call are not used here.
                    BepaalRisicoPunten(liTotalRisico, j, liRisicoWaarde1, lsNietPuntGeeftGeenPunten, liHefboomFlocking, liHefboomVocht, lsNietGeefElkePunt, liHefboomBijzonder, liRisicoWaarde2, liHefboomCarbon, liHefboomPvc, liHefboomOpmerking, liRisicoWaarde3, liFactor, lsVocht, lsFlocking, lsPvc, lsCarbon, lsBijzonder, lsOpmerking)
                    ' The factor is turned into a class. Above 999 gives "NB", 21 to 999 gives
                    ' "1", 15 to 20 gives "2", and anything below 15 gives "3". For example, a
                    ' factor of 18 yields "2".
                    If liFactor > 999 Then
                        lsTextCollumn = "NB"
                    ElseIf liFactor > 20 Then
                        lsTextCollumn = "1"
                    ElseIf liFactor >= 15 Then
                        lsTextCollumn = "2"
                    Else
                        lsTextCollumn = "3"
                    End If

                ElseIf FieldToRead = 72 Then
                    ' Field 72 codes "1", "2" and "3" map to translated texts 1301 to 1303. Any
                    ' other value, including an empty field, falls back to text 1302.
                    lsTextCollumn = General.GetField(gs5Records(j), FieldToRead)
                    Select Case lsTextCollumn
                        Case "1"
                            lsTextCollumn = VERTAAL.TEKST(1301)
                        Case "2"
                            lsTextCollumn = VERTAAL.TEKST(1302)
                        Case "3"
                            lsTextCollumn = VERTAAL.TEKST(1303)
                        Case Else
                            lsTextCollumn = VERTAAL.TEKST(1302)
                    End Select
                ElseIf FieldToRead = 29 Then
                    lsTextCollumn = General.GetField(gs5Records(j), FieldToRead)
                    ' In mode "99" the field is read as a list of up to five "#"-separated codes.
                    ' The codes are not shown in the output. Only the largest of "1" to "4" is
                    ' kept across all records, and other values count as -1.
                    If lsToonInstelling = "99" Then
                        Dim lsHoeveelheidOrigineel As String
                        Dim NrHoeveelheid As Integer = 0
                        ' Five parts are read. Parts past the end of the list are expected to come
                        ' back as text that does not match "1" to "4", so they do not raise the
                        ' maximum.
                        For NrHoeveelheid = 1 To 4 + 1
                            lsHoeveelheidOrigineel = gsRALVORIAGeneral.GetField(lsTextCollumn.Replace("#", "|"), NrHoeveelheid)
                            Dim liValue3 = -1
                            If lsHoeveelheidOrigineel = "1" Then
                                liValue3 = 1
                            ElseIf lsHoeveelheidOrigineel = "2" Then
                                liValue3 = 2
                            ElseIf lsHoeveelheidOrigineel = "3" Then
                                liValue3 = 3
                            ElseIf lsHoeveelheidOrigineel = "4" Then
                                liValue3 = 4
                            End If
                            ' The maximum is kept across records, not reset per record. For
                            ' example, codes "2#3" in one record and "1" in another end at 3.
                            If liValue3 > NrFunctioneelNummer1 Then
                                NrFunctioneelNummer1 = liValue3
                            End If
                        Next
                    Else
                        ' Outside mode "99", the codes are rebuilt as a "#"-joined list that skips
                        ' empty parts. For example, "1##4" becomes "1#2A".
                        Dim liTranspose As Integer = 0
                        Dim card As String = General.GetField(gs5Records(j), 20)
                        Dim lsStroomkring As String = ""
                        For liTranspose = 1 To 4 + 1
                            Dim lsHoeveelheidOrigineel = gsRALVORIAGeneral.GetField(lsTextCollumn.Replace("#", "|"), liTranspose)
                            ' Code "4" is shown as "2A". The other codes are kept as they are.
                            If lsHoeveelheidOrigineel = "4" Then
                                lsHoeveelheidOrigineel = "2A"
                            End If
                            If lsHoeveelheidOrigineel <> "" Then
                                If lsStroomkring <> "" Then
                                    lsStroomkring = lsStroomkring & "#"
                                End If
                                lsStroomkring = lsStroomkring & lsHoeveelheidOrigineel
                            End If
                        Next
                        ' The "#" list is turned back into pipes before formatting, with "en"
                        ' passed as the language argument.
                        lsTextCollumn = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsStroomkring.Replace("#", "|"), "en")
                    End If
                ElseIf FieldToRead = 54 Then
                    ' Field 54 values "1" and "2" become translated texts 1000 and 1001. Any other
                    ' value is used unchanged.
                    lsTextCollumn = General.GetField(gs5Records(j), FieldToRead)
                    If lsTextCollumn = "1" Then
                        lsTextCollumn = VERTAAL.TEKST(1000)
                    End If
                    If lsTextCollumn = "2" Then
                        lsTextCollumn = VERTAAL.TEKST(1001)
                    End If
                Else
                    ' Every other FieldToRead value uses the raw field text as the group key.
                    lsTextCollumn = General.GetField(gs5Records(j), FieldToRead)
                End If

                'Vind addres in array, maak nieuwe address eventueel aan
                Dim liFound As Integer = -1
                Dim k1 As Integer
                ' Matching ignores case, so "Hall" and "hall" share one group. The group keeps the
                ' spelling of the first record that created it.
                If liNrUniqueAddresses > 0 Then
                    For k1 = 1 To liNrUniqueAddresses
                        If lpUniqueAddresses(k1).Term.ToLower = lsTextCollumn.ToLower Then
                            liFound = k1
                            Exit For
                        End If
                    Next
                End If
                ' A new group is added at the next index. Its Term is set here, while its address
                ' count starts from the default of the new array slot.
                If liFound = -1 Then
                    liNrUniqueAddresses = liNrUniqueAddresses + 1
                    ReDim Preserve lpUniqueAddresses(liNrUniqueAddresses)
                    lpUniqueAddresses(liNrUniqueAddresses).Term = lsTextCollumn
                    liFound = liNrUniqueAddresses
                End If

                'Add adres
                lpUniqueAddresses(liFound).NrAdresses += 1
                ' Each group's Adresses array is also 1-based. Growing it by one keeps the slot at
                ' NrAdresses for the record being added.
                ReDim Preserve lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses)

                ' Field 2 of the gs5 record is the key looked up in field 13 of the gs3 records.
                lsTextAdress = General.GetField(gs5Records(j), 2)
                Dim liNr3Records As Integer = giNr3Records
                For k = 1 To liNr3Records
                    ' Only the first gs3 record with a matching key is used. If none matches, the
                    ' new address slot keeps its default values.
                    If lsTextAdress = gsRALVORIAGeneral.GetField(gs3Records(k), 13) Then
                        ' Type "2" address records supply only the name from field 3. The others
                        ' also supply number, letter and addition. An empty or non-numeric
                        ' field 4 leaves the number at 0.
                        If gsRALVORIAGeneral.GetField(gs3Records(k), 2) = "2" Then
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Address = gsRALVORIAGeneral.GetField(gs3Records(k), 3)
                        Else
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Address = gsRALVORIAGeneral.GetField(gs3Records(k), 3)
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Number = If(IsNumeric(gsRALVORIAGeneral.GetField(gs3Records(k), 4)), CInt(gsRALVORIAGeneral.GetField(gs3Records(k), 4)), 0)
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Lettre = gsRALVORIAGeneral.GetField(gs3Records(k), 5)
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Addition = gsRALVORIAGeneral.GetField(gs3Records(k), 6)
                        End If
                        Exit For
                    End If

                Next
            End If
        Next

        ' In mode "99" for field 29, the function returns here. Only a maximum of 1 to 4 is
        ' returned, as text; otherwise the result is an empty string, and the grouped data is not
        ' used.
        If FieldToRead = 29 And lsToonInstelling = "99" Then
            Select Case NrFunctioneelNummer1
                Case 1, 2, 3, 4
                    'Gebruik waarde voor schraging
                    Return NrFunctioneelNummer1.ToString()
                Case Else
                    Return ""
            End Select
        End If

        'Maak van de gevonden gegevens de tekstuele string
        Dim lsTextAdressPrevious As String = "" 'Om dubbele adressen niet apart te vermelden

        ' The seed "|" is dropped, so the line is rebuilt from nothing with one "|"-terminated
        ' entry per printed group.
        lsTextLine = ""
        lsTextHoeveelheid = ""

        Dim i As Integer
        If liNrUniqueAddresses > 0 Then
            'Vervang indien nodig niet ingevulde velden
            If Not IsNothing(VervangNietIngevuldDoor) AndAlso VervangNietIngevuldDoor <> "" Then
                For k = 1 To liNrUniqueAddresses
                    If lpUniqueAddresses(k).Term = "" Then
                        lpUniqueAddresses(k).Term = "XXXXXXXXX" & "|" & VervangNietIngevuldDoor
                    End If
                Next
            End If

            'Eerst deze die niet in XXXXXXXXX staan; dan deze die wèl in XXXXXXXXX staan
            For i = 1 To 2
                ' The outer pass (i) runs twice over all groups. Pass 1 prints the unmarked
                ' groups, and pass 2 prints only the marked ones, so replaced empty values always
                ' come last.
                For k = 1 To liNrUniqueAddresses

                    Dim lbVanNutAfdrukken As Boolean = True
                    If i = 1 Then
                        ' Any Term that starts with the marker is held back in pass 1, including a
                        ' real value that happens to start that way.
                        If lpUniqueAddresses(k).Term.StartsWith("XXXXXXXXX" & "|") Then
                            lbVanNutAfdrukken = False 'Eerst niet gekende adressen toevoegen
                        End If
                    Else
                        lbVanNutAfdrukken = False
                        If lpUniqueAddresses(k).Term.StartsWith("XXXXXXXXX" & "|") Then
                            lbVanNutAfdrukken = True 'Nu effectief afdrukken van niet gekende adressen
                            ' The marker is removed in place, so the Term printed below is just
                            ' the replacement text.
                            lpUniqueAddresses(k).Term = lpUniqueAddresses(k).Term.Substring(("XXXXXXXXX" & "|").Length)
                        End If
                    End If

                    If lbVanNutAfdrukken Then
                        Try
                            ' Only groups with two or more addresses are sorted. A single address
                            ' needs no ordering.
                            If lpUniqueAddresses(k).NrAdresses > 1 Then
                                Dim lpAddresses(0) As String
                                Dim m As Integer = 0
                                Dim n As Integer
                                Dim tmp As String
                                ' Each number, letter and addition part is padded with leading "0"
                                ' to a width at least as long as its longest value, and the street
                                ' name with trailing spaces. This lets a plain string sort
                                ' order numbers by value. Example: numbers 7 and 12 get width 3,
                                ' giving "007" and "012", so 7 sorts before 12.
                                Dim lenAddress As Integer = 0
                                Dim lenNummer As Integer = 1
                                Dim lenLetter As Integer = 1
                                Dim lenAddition As Integer = 1
                                For n = 1 To lpUniqueAddresses(k).NrAdresses
                                    tmp = ""
                                    tmp = lpUniqueAddresses(k).Adresses(n).Address
                                    ' A width is raised to length + 1 only when a longer value is
                                    ' found. The widths are therefore at least as long as the
                                    ' longest value, plus one spare character. The number is
                                    ' converted to text first, so a missing number counts as "0".
                                    If tmp.Length > lenAddress Then lenAddress = tmp.Length + 1
                                    tmp = lpUniqueAddresses(k).Adresses(n).Number
                                    If tmp <> "" Then
                                        If tmp.Length > lenNummer Then lenNummer = tmp.Length + 1
                                    End If
                                    tmp = lpUniqueAddresses(k).Adresses(n).Lettre
                                    If tmp <> "" Then
                                        If tmp.Length > lenLetter Then lenLetter = tmp.Length + 1
                                    End If
                                    tmp = lpUniqueAddresses(k).Adresses(n).Addition
                                    If tmp <> "" Then
                                        If tmp.Length > lenAddition Then lenAddition = tmp.Length + 1
                                    End If

                                Next
                                ' Each sort key joins the padded parts. The raw parts are joined
                                ' with "|" separately, so the original values can be restored
                                ' after sorting.
                                For n = 1 To lpUniqueAddresses(k).NrAdresses
                                    Dim strCompleet As String = ""
                                    Dim strP1 As String = ""
                                    Dim atemp As String = lpUniqueAddresses(k).Adresses(n).Address
                                    strP1 = strP1 & atemp & "|"
                                    Do Until Len(atemp) >= lenAddress
                                        atemp = atemp & " "
                                    Loop
                                    strCompleet = strCompleet & atemp
                                    atemp = lpUniqueAddresses(k).Adresses(n).Number
                                    strP1 = strP1 & atemp & "|"
                                    Do Until Len(atemp) >= lenNummer
                                        atemp = "0" & atemp
                                    Loop
                                    strCompleet = strCompleet & atemp
                                    atemp = lpUniqueAddresses(k).Adresses(n).Lettre
                                    strP1 = strP1 & atemp & "|"
                                    Do Until Len(atemp) >= lenLetter
                                        atemp = "0" & atemp
                                    Loop
                                    strCompleet = strCompleet & atemp
                                    atemp = lpUniqueAddresses(k).Adresses(n).Addition
                                    strP1 = strP1 & atemp & "|"
                                    Do Until Len(atemp) >= lenAddition
                                        atemp = "0" & atemp
                                    Loop
                                    strCompleet = strCompleet & atemp
                                    m = m + 1
                                    ReDim Preserve lpAddresses(m)
                                    ' The entry is "padded key#@#raw|parts|". Sorting the whole
                                    ' string orders by the padded key first.
                                    lpAddresses(m) = strCompleet & "#@#" & strP1
                                Next
                                ' Index 0 was never filled. It is Nothing, which the default
                                ' comparer places first, so the sorted entries stay at indices 1
                                ' to m.
                                Array.Sort(lpAddresses)
                                Dim l1 As Integer
                                For l1 = 1 To lpAddresses.Length - 1
                                    lsTextAdress = lpAddresses(l1)
                                    ' Entries are written back in sorted order over positions 1
                                    ' onward. The stored number goes back through CInt.
                                    If lsTextAdress.IndexOf("#@#") > 0 Then
                                        lsTextAdress = lsTextAdress.Substring(lsTextAdress.IndexOf("#@#") + 3)
                                        lpUniqueAddresses(k).Adresses(l1).Address = gsRALVORIAGeneral.GetField(lsTextAdress, 1)
                                        lpUniqueAddresses(k).Adresses(l1).Number = CInt(gsRALVORIAGeneral.GetField(lsTextAdress, 2))
                                        lpUniqueAddresses(k).Adresses(l1).Lettre = gsRALVORIAGeneral.GetField(lsTextAdress, 3)
                                        lpUniqueAddresses(k).Adresses(l1).Addition = gsRALVORIAGeneral.GetField(lsTextAdress, 4)
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                            ' Any failure while sorting is ignored. The group then keeps the order
                            ' reached so far, and the text is still built.
                            Dim x As Integer = 0
                        End Try

                        ' Groups whose Term is empty add nothing to the line, not even a
                        ' separator.
                        lsTextAdress = lpUniqueAddresses(k).Term
                        If lsTextAdress <> "" Then
                            ' Addresses are appended only when lsToonInstelling is "2". Any other
                            ' setting gives just the group keys.
                            If lsToonInstelling = "2" Then
                                'plaatsaanduidingen toevoegen
                                lsTextAdressPrevious = ""
                                If lpUniqueAddresses(k).NrAdresses > 0 Then
                                    ' For FieldToRead 888, the addresses follow the class after a
                                    ' "#" with no closing bracket. Other fields wrap them in " ("
                                    ' and ")", or in " &(" when FormatHoeveelheid is "1".
                                    If FieldToRead = 888 Then
                                        lsTextAdress = lsTextAdress & "#"
                                    Else
                                        If FormatHoeveelheid = "1" Then
                                            lsTextAdress = lsTextAdress & " &("
                                        Else
                                            lsTextAdress = lsTextAdress & " ("
                                        End If
                                    End If
                                    'Alleen header constante ("15x4 elementen")
                                    If FieldToRead = 26 AndAlso lpUniqueAddresses(k).NrAdresses > 1 AndAlso lsTextPerAddress <> "" Then
                                        ' For quantity groups with more than one address, the
                                        ' per-address text is put once at the start of the list.
                                        lsTextAdress = lsTextAdress & lsTextPerAddress & " "
                                    End If
                                    ' This reuses j, which is free here because the record loop
                                    ' has ended.
                                    For j = 1 To lpUniqueAddresses(k).NrAdresses
                                        Try
                                            If j > 1 Then
                                                lsTextAdress = lsTextAdress & ", "
                                            End If
                                            Dim lsNummerinAddres = ""
                                            ' A number of 0 or less is left out. An address that
                                            ' has only a street name and no number then shows just
                                            ' the name.
                                            If lpUniqueAddresses(k).Adresses(j).Number > 0 Then
                                                lsNummerinAddres = lpUniqueAddresses(k).Adresses(j).Number
                                            End If
                                            ' When the street equals the previous one, ignoring
                                            ' case, only number, letter and addition are written.
                                            ' For example, Station 3, Station 5A and Market 1
                                            ' print as "Station 3, 5A, Market 1".
                                            If lsTextAdressPrevious.ToLower = lpUniqueAddresses(k).Adresses(j).Address.ToLower Then 'cases sensitive...
                                                lsTextAdress = lsTextAdress & (lsNummerinAddres & lpUniqueAddresses(k).Adresses(j).Lettre & lpUniqueAddresses(k).Adresses(j).Addition).Trim
                                            Else
                                                lsTextAdress = lsTextAdress & (lpUniqueAddresses(k).Adresses(j).Address & " " & lsNummerinAddres & lpUniqueAddresses(k).Adresses(j).Lettre & lpUniqueAddresses(k).Adresses(j).Addition).Trim
                                            End If
                                            lsTextAdressPrevious = lpUniqueAddresses(k).Adresses(j).Address
                                        Catch ex As Exception
                                            ' If an address fails to format, the previous street
                                            ' is cleared. The next address then prints its full
                                            ' street name.
                                            lsTextAdressPrevious = ""
                                        End Try


                                    Next
                                    If FieldToRead = 888 Then
                                        lsTextAdress = lsTextAdress & ""
                                    Else
                                        lsTextAdress = lsTextAdress & ")"
                                    End If
                                    ' "$" closes the " &(" opening whenever FormatHoeveelheid is
                                    ' "1". It is added after the list, including for FieldToRead
                                    ' 888.
                                    If FormatHoeveelheid = "1" Then
                                        lsTextAdress = lsTextAdress & "$" 'Afsluiten formule bij formuleletter
                                    End If
                                End If
                            End If
                            ' Every printed group adds its text and then a "|", so the line always
                            ' ends with a separator.
                            lsTextLine = lsTextLine & lsTextAdress & "|"
                        End If
                    End If
                Next
            Next
        End If
        ' The 888 line is returned raw with its pipes. The other lines go through
        ' FormatHoeveelheidAlternative when FormatHoeveelheid is "1", or otherwise through
        ' SetFormatTextWithPipeForMessage with translated text 5.
        If FieldToRead = 888 Then
            Return lsTextLine
        Else
            If FormatHoeveelheid = "1" Then
                Return FormatHoeveelheidAlternative(lsTextLine)
            Else
                Return gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsTextLine, VERTAAL.TEKSTEN(5))
            End If
        End If



    End Function

    ''' <summary>
    ''' Builds quantity text for the object at gsObjectIndex(liLooper, liLooper2). lsToonInstelling
    ''' "2" returns one entry per record with its address. Any other setting returns lsTextTotal
    ''' followed by per-unit totals.
    ''' </summary>
    Public Function VerzamelGegevensBronHoeveelheidVoorAlleAdressen(ByRef liLooper As Integer, ByRef liLooper2 As Integer, lsToonInstelling As String, lsTextTotal As String) As String
        'Zoek alle kamers met eenzelfde naam en verzamel alle gegevens ervan

        Dim lsTextLine As String = "|"
        Dim lsTextCollumn As String = "|"
        Dim lsTextAdress As String
        Dim liNrUniqueAddresses As Integer = 0
        ' As in the function above, the array starts empty and index 0 stays unused after the
        ' first ReDim Preserve.
        Dim lpUniqueAddresses(-1) As MergeInfoStructure
        Dim j, k As Integer

        Dim giNr5Exposed As Integer = giNr5Records
        For j = 1 To giNr5Exposed
            Dim lsSearchObjectID As String = General.GetField(gs5Records(j), 3)
            If lsSearchObjectID = gsObjectIndex(liLooper, liLooper2) Then

                'Vind addres in array, maak nieuwe address eventueel aan
                Dim liFound As Integer = -1
                ' liFound is always -1 here, so every matching record gets its own entry. Records
                ' with the same quantity are never merged.
                If liFound = -1 Then
                    liNrUniqueAddresses = liNrUniqueAddresses + 1
                    ReDim Preserve lpUniqueAddresses(liNrUniqueAddresses)
                    ' The unit comes from field 27. It is later matched against other units
                    ' ignoring case.
                    lpUniqueAddresses(liNrUniqueAddresses).Eenheid = General.GetField(gs5Records(j), 27)
                    lpUniqueAddresses(liNrUniqueAddresses).Aantal = 0
                    ' The count from field 28 is assigned inside Try. If the assignment fails,
                    ' Aantal stays 0, so that record adds nothing to the totals.
                    Try
                        lpUniqueAddresses(liNrUniqueAddresses).Aantal = General.GetField(gs5Records(j), 28)
                    Catch ex As Exception

                    End Try

                    lpUniqueAddresses(liNrUniqueAddresses).Hoeveelheid = 0
                    ' The quantity from field 26 goes through CorrigeerDecimaal. If that fails,
                    ' Hoeveelheid stays 0, and so does the record's share of the total.
                    Try
                        lpUniqueAddresses(liNrUniqueAddresses).Hoeveelheid = CorrigeerDecimaal(General.GetField(gs5Records(j), 26))
                    Catch ex As Exception

                    End Try

                    ' The entry text starts as "count x quantity unit", with the "x" spaced or not
                    ' according to gsSpatiesinHoeveelheid. The count is always shown, even when it
                    ' is 1.
                    If gsSpatiesinHoeveelheid = "0" Then
                        lsTextCollumn = General.GetField(gs5Records(j), 28) & "x" & General.GetField(gs5Records(j), 26) & " " & General.GetField(gs5Records(j), 27)
                    Else
                        lsTextCollumn = General.GetField(gs5Records(j), 28) & " x " & General.GetField(gs5Records(j), 26) & " " & General.GetField(gs5Records(j), 27)
                    End If
                    liFound = liNrUniqueAddresses
                End If
                lpUniqueAddresses(liFound).NrAdresses += 1
                ' Each entry holds exactly one address, at index 1 of its Adresses array.
                ReDim Preserve lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses)
                lsTextAdress = General.GetField(gs5Records(j), 2)

                Dim liNr3Records As Integer = giNr3Records
                For k = 1 To liNr3Records
                    ' The first gs3 record whose field 13 matches field 2 is used. Without a
                    ' match, the entry text has no address part.
                    If lsTextAdress = gsRALVORIAGeneral.GetField(gs3Records(k), 13) Then
                        If gsRALVORIAGeneral.GetField(gs3Records(k), 2) = "2" Then
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Address = gsRALVORIAGeneral.GetField(gs3Records(k), 3)
                            ' Type "2" address records add only the trimmed street name in
                            ' brackets, for example "3x2 m (Station)".
                            lsTextCollumn = lsTextCollumn & " (" & gsRALVORIAGeneral.GetField(gs3Records(k), 3).Trim & ")"
                        Else
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Address = gsRALVORIAGeneral.GetField(gs3Records(k), 3)
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Number = If(IsNumeric(gsRALVORIAGeneral.GetField(gs3Records(k), 4)), CInt(gsRALVORIAGeneral.GetField(gs3Records(k), 4)), 0)
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Lettre = gsRALVORIAGeneral.GetField(gs3Records(k), 5)
                            lpUniqueAddresses(liFound).Adresses(lpUniqueAddresses(liFound).NrAdresses).Addition = gsRALVORIAGeneral.GetField(gs3Records(k), 6)
                            ' Other address records add name, number, letter and addition. There
                            ' is a space only after the name, and the whole is trimmed. Fields
                            ' "Station", "5", "A" and "" give "(Station 5A)".
                            lsTextCollumn = lsTextCollumn & " (" & (gsRALVORIAGeneral.GetField(gs3Records(k), 3) & " " & gsRALVORIAGeneral.GetField(gs3Records(k), 4) & gsRALVORIAGeneral.GetField(gs3Records(k), 5) & gsRALVORIAGeneral.GetField(gs3Records(k), 6)).Trim & ")"
                        End If
                        Exit For
                    End If

                Next
                ' Every matching record is added to the line. The line keeps its initial leading
                ' "|" in front of the first entry.
                lsTextLine = lsTextLine & lsTextCollumn & "|"
            End If
        Next
        ' With setting "2", the per-record line is returned at once, so no totals are computed.
        If lsToonInstelling = "2" Then
            Return gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsTextLine, VERTAAL.TEKSTEN(5))
        End If

        'Maak van de gevonden eenheden de tekstuele string
        Dim lsTextAdressPrevious As String = "" 'Om dubbele adressen niet apart te vermelden

        ' The line is rebuilt from empty to hold the per-unit totals instead of the per-record
        ' entries.
        lsTextLine = ""

        Dim liNrUniekeEenheden As Integer = 0
        ' This is a 1-based list of distinct units. Index 0 is never used.
        Dim lsLijstUniekeEenheden(liNrUniekeEenheden) As String
        If liNrUniqueAddresses > 0 Then
            'Maak lijst van unieke eenheden
            Dim lbFoundeenheid As Boolean
            ' Units are collected in the order they first appear. The first spelling of each unit
            ' is kept.
            For j = 1 To liNrUniqueAddresses
                lsTextAdress = lpUniqueAddresses(j).Eenheid
                lbFoundeenheid = True
                If liNrUniekeEenheden > 0 Then
                    For k = 1 To liNrUniekeEenheden
                        ' A unit already in the list, ignoring case, is not added again.
                        If lsLijstUniekeEenheden(k).ToLower = lsTextAdress.ToLower Then
                            lbFoundeenheid = False
                            Exit For
                        End If
                    Next
                End If
                If lbFoundeenheid Then
                    liNrUniekeEenheden = liNrUniekeEenheden + 1
                    ReDim Preserve lsLijstUniekeEenheden(liNrUniekeEenheden)
                    lsLijstUniekeEenheden(liNrUniekeEenheden) = lsTextAdress
                End If
            Next

            'Tel unieke eenheden
            Dim liTotaalAantal As Integer = 0
            Dim ldTotaalAantaleenheid As Double = 0.0
            If liNrUniekeEenheden > 0 Then
                ' For each distinct unit, the count times quantity of every entry with that unit
                ' is summed. For example, 3 x 1.5 m and 2 x 2 m give 8.5 m.
                For k = 1 To liNrUniekeEenheden
                    'Tel een aantal en eenheid
                    Dim ldAantaleenheid As Double = 0
                    For j = 1 To liNrUniqueAddresses
                        lsTextAdress = lpUniqueAddresses(j).Eenheid
                        If lsTextAdress.ToLower = lsLijstUniekeEenheden(k).ToLower Then
                            ldAantaleenheid += lpUniqueAddresses(j).Aantal * lpUniqueAddresses(j).Hoeveelheid
                        End If
                    Next
                    ' Units whose sum is 0 or less, such as units where every value failed to
                    ' convert, are left out of the line.
                    If ldAantaleenheid > 0 Then
                        lsTextAdress = ldAantaleenheid.ToString
                        If lsTextAdress.EndsWith(".0") Then
                            lsTextAdress = lsTextAdress.Substring(0, lsTextAdress.Length - 2)
                        End If
                        ' Each total is written as the double's ToString, a space and the unit,
                        ' then a "|".
                        lsTextLine = lsTextLine & "" & ldAantaleenheid.ToString & " " & lsLijstUniekeEenheden(k) & "|"
                    End If
                Next
            End If

        End If
        'Apparte lijn opbouwen voor alle velden
        Dim lsCompleteLine = "" & lsTextTotal & " " & gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsTextLine, VERTAAL.TEKSTEN(5))
        ' The result is lsTextTotal, a space and the formatted totals, trimmed. If there are no
        ' totals, this can be just lsTextTotal.
        Return lsCompleteLine.Trim

    End Function


End Module

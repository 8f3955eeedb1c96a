' Turns lists of sample names and photo records into report text, using globally loaded analysis
' samples, analysis projects, rooms, objects and type-10 photo records. MaakOpObjectMonsterNamen
' swaps each name in a ';'-separated list for its certificate number or filters the list by a
' parallel type list. It then joins the last two items with TEKST(5). The two GetFotoRuimteObject
' functions find the room or object that a photo record's field 2 points to. The GetFotoNummers
' functions gather a room's or object's main-photo numbers through GetFotoNummerFoto, which hands
' out a new number from a shared counter when a record has none and stores it in the record, so
' the order of first calls sets the numbering.
Partial Module WORD1

    ''' <summary>
    ''' lsModus picks the behaviour: "1" gives certificate numbers with a type suffix, "2" gives
    ''' "name (certificate)", "3" keeps only entries typed "1", "4" also keeps "5#" entries, and any
    ''' other value only joins the list. lsTypeMonsters is ByRef and may come back with a '|' put in
    ''' front.
    ''' </summary>
    Public Function MaakOpObjectMonsterNamen(lsWerk As String, Optional ByRef lsModus As String = "", Optional ByRef lsTypeMonsters As String = "") As String

        Dim lsCertificaatNummer As String
        Dim liTeller As Short
        Dim liTeller1 As Short
        Dim liTeller2 As Short
        Dim llKoppelAnalyseprojecten As Integer
        Dim llAnalyseProjecten As Integer
        Dim lsAnalyseMonster As String
        Dim liTellerTypes As Short
        Dim lsTypeMonster As String
        Dim lmNieuweStringMetMonsterNamen As String

        lsWerk = Trim(lsWerk)

        ' An empty lsWerk skips substitution in modes 1 and 2 but still reaches the final join,
        ' which leaves it empty.
        If (lsModus = "1" Or lsModus = "2") And lsWerk <> "" Then

            ' Example: "A1;A2" becomes "|A1|A2|". Because of the leading '|' added here, the first
            ' name is read as field 2, which is why the counter starts at 1 and is raised before
            ' each read.
            lmNieuweStringMetMonsterNamen = Replace(lsWerk, ";", "|") & "|"

            If Left(lmNieuweStringMetMonsterNamen, 1) <> "|" Then lmNieuweStringMetMonsterNamen = "|" & lmNieuweStringMetMonsterNamen

            ' The type list gets the same leading '|' so that type field N lines up with name
            ' field N.
            If lsTypeMonsters <> "" Then
                If Left(lsTypeMonsters, 1) <> "|" Then lsTypeMonsters = "|" & lsTypeMonsters
            End If

            liTellerTypes = 1

            Do
                liTellerTypes = liTellerTypes + 1
                lsAnalyseMonster = GetField(lmNieuweStringMetMonsterNamen, liTellerTypes)
                lsTypeMonster = ""
                If lsTypeMonsters <> "" Then lsTypeMonster = GetField(lsTypeMonsters, liTellerTypes)
                ' The loop ends at the first empty name, so in "A;;B" the entry B is never
                ' replaced and stays as given.
                If lsAnalyseMonster = "" Then Exit Do
                If lsTypeMonster <> "" Then
                    If lsTypeMonster = "1" Then
                        lsTypeMonster = "(m)"
                    ElseIf lsTypeMonster = "2" Then
                        lsTypeMonster = "(l)"
                    ElseIf lsTypeMonster = "3" Then
                        lsTypeMonster = "(k)"
                    ElseIf lsTypeMonster = "4" Then
                        lsTypeMonster = "(v)"
                    ElseIf lsTypeMonster = "5" Or Left(lsTypeMonster, 2) = "5#" Then
                        If Left(lsTypeMonster, 2) = "5#" Then
                            lsTypeMonster = "(vm, " & Mid(lsTypeMonster, 3) & ")"
                        Else
                            lsTypeMonster = "(vm)"
                        End If
                    ElseIf lsTypeMonster = "6" Then
                        lsTypeMonster = "(o)"
                    End If
                End If
                lsCertificaatNummer = ""
                If giNrAnalyseMonsters > 0 Then
                    For liTeller1 = 1 To giNrAnalyseMonsters
                        ' Names are compared without regard to case. A sample only counts once its
                        ' IndexKoppelAnalyseprojecten equals the Index of a loaded project.
                        ' Otherwise lsCertificaatNummer stays empty and the search goes on to
                        ' later samples with the same name.
                        If LCase(gsAnalyseMonsters(liTeller1).AnlMons) = LCase(lsAnalyseMonster) Then
                            llKoppelAnalyseprojecten = gsAnalyseMonsters(liTeller1).IndexKoppelAnalyseprojecten
                            For liTeller2 = 1 To giNrAnalyseProjecten
                                llAnalyseProjecten = gsAnalyseProjecten(liTeller2).Index
                                If llKoppelAnalyseprojecten = llAnalyseProjecten Then
                                    If gsAnalyseMonsters(liTeller1).AnlMonsCertificaatNummer <> "" Then
                                        'neem beschrijving uit cert. analyseproject
                                        lsCertificaatNummer = gsAnalyseMonsters(liTeller1).AnlMonsCertificaatNummer
                                    Else
                                        ' The fallback order is: the sample's own certificate
                                        ' number, then the laboratory id, then
                                        ' "projectcertificate-name", then the bare name. For
                                        ' example, project certificate "C7" with sample "A1" gives
                                        ' "C7-A1".
                                        If gsAnalyseMonsters(liTeller1).idAnlMonsLaboratorium <> "" Then
                                            lsCertificaatNummer = gsAnalyseMonsters(liTeller1).idAnlMonsLaboratorium
                                        Else
                                            If gsAnalyseProjecten(liTeller2).Certificaatnummer <> "" Then
                                                lsCertificaatNummer = gsAnalyseProjecten(liTeller2).Certificaatnummer & "-" & gsAnalyseMonsters(liTeller1).AnlMons
                                            Else
                                                lsCertificaatNummer = gsAnalyseMonsters(liTeller1).AnlMons
                                            End If
                                        End If
                                    End If
                                    ' voeg type toe aan analysemonsternummer
                                    If lsModus <> "2" Then
                                        ' Mode 2 leaves out the type suffix because it writes the
                                        ' original name in front of the certificate instead.
                                        If lsTypeMonsters <> "" And lsTypeMonster <> "" Then
                                            lsCertificaatNummer = lsCertificaatNummer & " " & lsTypeMonster
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                        ' The first matching sample that yields a number wins, and later
                        ' duplicates are ignored.
                        If lsCertificaatNummer <> "" Then Exit For
                    Next liTeller1
                End If
                ' Names with no matching linked sample keep their original text in the list.
                If lsCertificaatNummer <> "" Then
                    If lsModus = "2" Then
                        Call SetField(lmNieuweStringMetMonsterNamen, liTellerTypes, lsAnalyseMonster & " (" & lsCertificaatNummer & ")")
                    Else
                        Call SetField(lmNieuweStringMetMonsterNamen, liTellerTypes, lsCertificaatNummer)
                    End If
                End If
            Loop

            ' The leading and trailing '|' added above are removed before the separators go back
            ' to ';'. For example, "|X|Y|" becomes "X;Y".
            lmNieuweStringMetMonsterNamen = Mid(lmNieuweStringMetMonsterNamen, 2)
            lmNieuweStringMetMonsterNamen = Left(lmNieuweStringMetMonsterNamen, Len(lmNieuweStringMetMonsterNamen) - 1)
            lsWerk = Replace(lmNieuweStringMetMonsterNamen, "|", ";")

        ElseIf lsModus = "3" Then
            ' alleen de hit monsters
            Dim lsHitMonster As String = ""
            Dim lsMonster As String = ""
            Dim ResultMonsters As String = ""

            ' Here the loop stops at the first empty type field, not at an empty name. A name with
            ' no type entry is therefore dropped, and an empty type list gives an empty result.
            lmNieuweStringMetMonsterNamen = Replace(lsWerk, ";", "|") & "|"
            If Left(lmNieuweStringMetMonsterNamen, 1) <> "|" Then lmNieuweStringMetMonsterNamen = "|" & lmNieuweStringMetMonsterNamen
            If Left(lsTypeMonsters, 1) <> "|" Then lsTypeMonsters = "|" & lsTypeMonsters

            liTeller1 = 1

            Do
                liTeller1 = liTeller1 + 1
                lsMonster = GetField(lmNieuweStringMetMonsterNamen, liTeller1)
                lsHitMonster = GetField(lsTypeMonsters, liTeller1)
                If lsHitMonster = "" Then Exit Do
                If lsHitMonster = "1" Then
                    If ResultMonsters = "" Then
                        ResultMonsters = lsMonster
                    Else
                        ResultMonsters = ResultMonsters & ";" & lsMonster
                    End If
                End If
            Loop

            ' In mode 3 the kept names are joined with ", " directly, and the join at the end is
            ' skipped for this mode.
            lsWerk = ResultMonsters
            lsWerk = Replace(lsWerk, ";", ", ")

        ElseIf lsModus = "4" Then

            ' alleen de hit monsters
            Dim lsHitMonster As String = ""
            Dim lsMonster As String = ""
            Dim ResultMonsters As String = ""

            lmNieuweStringMetMonsterNamen = Replace(lsWerk, ";", "|") & "|"
            If Left(lmNieuweStringMetMonsterNamen, 1) <> "|" Then lmNieuweStringMetMonsterNamen = "|" & lmNieuweStringMetMonsterNamen
            If Left(lsTypeMonsters, 1) <> "|" Then lsTypeMonsters = "|" & lsTypeMonsters

            liTeller1 = 1

            Do
                liTeller1 = liTeller1 + 1
                lsMonster = GetField(lmNieuweStringMetMonsterNamen, liTeller1)
                lsHitMonster = GetField(lsTypeMonsters, liTeller1)
                If lsHitMonster = "" Then Exit Do
                If lsHitMonster = "1" Then
                    If ResultMonsters = "" Then
                        ResultMonsters = lsMonster
                    Else
                        ResultMonsters = ResultMonsters & ";" & lsMonster
                    End If
                ElseIf lsHitMonster.StartsWith("5#") Then
                    If ResultMonsters = "" Then
                        ResultMonsters = lsMonster
                    Else
                        ResultMonsters = ResultMonsters & ";" & lsMonster
                    End If
                End If
            Loop

            ' The ';' separators are already replaced here, so the join below finds none and mode
            ' 4 also ends up as a plain comma list.
            lsWerk = ResultMonsters
            lsWerk = Replace(lsWerk, ";", ", ")

        End If

        If lsModus <> "3" Then

            ' Only the last ';' is replaced with TEKST(5), and any earlier ones become ", ". For
            ' example, "X;Y;Z" becomes "X, Y " & TEKST(5) & " Z".
            If InStr(lsWerk, ";") > 0 Then
                liTeller = InStrRev(lsWerk, ";")
                lsWerk = Left(lsWerk, liTeller - 1) & " " & TEKST(5) & " " & Mid(lsWerk, liTeller + 1)
                lsWerk = Replace(lsWerk, ";", ", ")
            End If

        End If ' If lsModus <> "3" Then

        MaakOpObjectMonsterNamen = Trim(lsWerk)

    End Function

    ''' <summary>
    ''' Room entry i is checked before the objects of room i, and those objects before room i+1, so
    ''' the first id match in that order wins. A room match sets Asbesthoudend to "NVT" and leaves
    ''' BronNummer untouched. If nothing matches, the result is "" and all ByRef outputs keep the
    ''' caller's values.
    ''' </summary>
    Function GetFotoRuimteObjectNaam(ByRef liLooper As Short, ByRef Asbesthoudend As String, ByRef BronNummer As String, ByRef BronRuimtenaam As String) As String

        Dim lsNaam As String = ""
        Dim lsIDRuimteObject As String = GetField(gs10Records(liLooper), 2)
        Dim liTellerG1 As Short
        Dim liTellerG2 As Short

        For liTellerG1 = 1 To giNrRecord1
            If gsRuimteIndex(liTellerG1) = lsIDRuimteObject Then
                lsNaam = gsRuimteNaam(liTellerG1)
                Asbesthoudend = "NVT"
                BronRuimtenaam = gsRuimteNaam(liTellerG1)
                Exit For
            Else
                For liTellerG2 = 1 To giNrRecord2(liTellerG1)
                    If gsObjectIndex(liTellerG1, liTellerG2) = lsIDRuimteObject Then
                        ' The object name and source number are joined with a space and trimmed,
                        ' so an empty source number leaves no trailing space.
                        lsNaam = Trim(gsObjectNaam(liTellerG1, liTellerG2) & " " & gsObjectBronnummer(liTellerG1, liTellerG2))
                        ' Only the value "2" gives "NEE". Every other value, including empty,
                        ' counts as asbestos-containing ("JA").
                        If gsObjectBevestigingVermoedenAsbest(liTellerG1, liTellerG2) = "2" Then
                            Asbesthoudend = "NEE"
                        Else
                            Asbesthoudend = "JA"
                        End If
                        BronNummer = gsObjectBronnummer(liTellerG1, liTellerG2)
                        BronRuimtenaam = gsObjectNaam(liTellerG1, liTellerG2)
                        GetFotoRuimteObjectNaam = lsNaam
                        Exit Function
                    End If
                Next liTellerG2
            End If
        Next liTellerG1

        GetFotoRuimteObjectNaam = lsNaam

    End Function

    ''' <summary>
    ''' Uses the same search order as GetFotoRuimteObjectNaam. It returns "RUIMTE" with only
    ''' liIDRuimte set, "OBJECT" with both indices set, or "" with both left at -1.
    ''' </summary>
    Function GetFotoRuimteObjectType(ByRef liLooper As Short, ByRef liIDRuimte As Short, ByRef liIDObject As Short) As String

        Dim lsType As String = ""

        liIDRuimte = -1
        liIDObject = -1

        Dim lsIDRuimteObject As String = GetField(gs10Records(liLooper), 2)
        Dim liTellerG1 As Short
        Dim liTellerG2 As Short

        For liTellerG1 = 1 To giNrRecord1
            If gsRuimteIndex(liTellerG1) = lsIDRuimteObject Then
                lsType = "RUIMTE"
                liIDRuimte = liTellerG1
                Exit For
            Else
                For liTellerG2 = 1 To giNrRecord2(liTellerG1)
                    If gsObjectIndex(liTellerG1, liTellerG2) = lsIDRuimteObject Then
                        lsType = "OBJECT"
                        liIDRuimte = liTellerG1
                        liIDObject = liTellerG2
                        GetFotoRuimteObjectType = lsType
                        Exit Function
                    End If
                Next liTellerG2
            End If
        Next liTellerG1

        GetFotoRuimteObjectType = lsType

    End Function


    ''' <summary>
    ''' Matches on the trimmed record's prefix "10|id|", so the id must be the whole second field.
    ''' Only records whose field 6 is "1" or empty count as main photos. Because each match goes
    ''' through GetFotoNummerFoto, this call can also assign and store new photo numbers in record
    ''' order.
    ''' </summary>
    Function GetFotoNummersObject(ByRef lsObjectID As String) As String

        Dim liTeller As Short
        Dim lsSearch10 As String = ""

        GetFotoNummersObject = ""

        If giNr10Records > 0 Then

            For liTeller = 1 To giNr10Records

                lsSearch10 = "10|" & lsObjectID & "|"

                If Left(Trim(gs10Records(liTeller)), Len(lsSearch10)) = lsSearch10 Then

                    ' kijk alleen naar de hoofdfoto's
                    If GetField(gs10Records(liTeller), 6) = "1" Or GetField(gs10Records(liTeller), 6) = "" Then

                        If Trim(GetFotoNummersObject) <> "" Then GetFotoNummersObject = GetFotoNummersObject & ", "

                        GetFotoNummersObject = GetFotoNummersObject & GetFotoNummerFoto(liTeller)

                    End If

                End If

            Next liTeller

        End If

    End Function


    ''' <summary>
    ''' Works the same way as GetFotoNummersObject, but for a room id.
    ''' </summary>
    Function GetFotoNummersRuimte(ByRef lsRuimteID As String) As String

        Dim liTeller As Short
        Dim lsSearch10 As String = ""

        GetFotoNummersRuimte = ""

        If giNr10Records > 0 Then

            For liTeller = 1 To giNr10Records

                lsSearch10 = "10|" & lsRuimteID & "|"

                If Left(Trim(gs10Records(liTeller)), Len(lsSearch10)) = lsSearch10 Then

                    ' kijk alleen naar de hoofdfoto's
                    If GetField(gs10Records(liTeller), 6) = "1" Or GetField(gs10Records(liTeller), 6) = "" Then

                        If Trim(GetFotoNummersRuimte) <> "" Then GetFotoNummersRuimte = GetFotoNummersRuimte & ", "

                        GetFotoNummersRuimte = GetFotoNummersRuimte & GetFotoNummerFoto(liTeller)

                    End If

                End If

            Next liTeller

        End If

    End Function


    Function GetFotoNummerFoto(liVolgnr As Short) As String

        ' Field 8 of the photo record holds its photo number.
        GetFotoNummerFoto = GetField(gs10Records(liVolgnr), 8)

        ' als fotonummer nog niet aanwezig is, maak dan nog een volgnummer aan
        If GetFotoNummerFoto = "" Then

            ' The new number is written back into the record, so later calls for the same photo
            ' return it again instead of using up another one. For example, with the counter at 4,
            ' a record with an empty field 8 gets "5".
            giTellerFotoNummer = giTellerFotoNummer + 1
            GetFotoNummerFoto = CStr(giTellerFotoNummer)
            Call SetField(gs10Records(liVolgnr), 8, GetFotoNummerFoto)

        End If

    End Function

End Module

' Selects analysis samples of one sample type, traces which inspected objects each sample name
' appears on, and writes report text: a sentence on the risk-point method and one line per sample
' and object. BepaalNMONS either counts distinct sample names across the room/object grid or fills
' ICOLS with 1-based indices into gsAnalyseMonsters, optionally gathering source object names
' through BepaalBronnenVanAnalysemonster. SAMENSTELLINGONDERDIV reads a window of such indices
' from an ICOLS array and writes the lines. Objects are addressed as (room, object) pairs bounded
' by giNrRecord1 and giNrRecord2. The writing routines check TEXTVERW: "3" sends plain text
' through OUTSTRS, and any other value sends pieces with markup tokens through OUTSTR with WAIT.
Option Explicit On
Imports RALVORIA.General
Imports General = RALVORIA.General
Imports Asbestos = RALVORIA.Asbestos

Module TXTALG

    'Bijlagen

    Private IERR As Integer
    ''' <summary>
    ''' Sets NMONS for sample type MONTYPE (1 to 6) in one of two ways chosen by LOK.
    ''' lsBepaalBronnen is ByRef and is reset to "0" unless it already holds "0" or "1". lsBronnen
    ''' is emptied before either branch runs.
    ''' </summary>
    Sub BepaalNMONS(ByRef LOK As Short,
                    ByRef MONTYPE As Short,
                    ByRef NMONS As Short,
                    ByRef ICOLS() As Object,
                    ByRef lsBepaalPerSituatie As String,
                    ByRef lsBepaalBronnen As String,
                    ByRef lsBronnen As String)

        Dim LB2 As Object
        Dim LB1 As Object
        Dim geaccepteerd As Boolean
        Dim lsOmschrijvingMonstersoort, lsMonstersoort, lsMonsternamen As String
        Dim T22BEP, MONSTER, MONSTERNAAM As Object

        ' Local Short that shadows the module-level IERR; it only carries the current analysis
        ' sample index into the ByRef Short parameter of BepaalBronnenVanAnalysemonster.
        Dim IERR As Short
        Dim IMON As Object
        Dim leeg As String


        'Initieren
        leeg = ""
        lsOmschrijvingMonstersoort = ""
        NMONS = 0

        'zorgen dat lsBepaalBronnen is gevuld
        If lsBepaalBronnen <> "0" And lsBepaalBronnen <> "1" Then lsBepaalBronnen = "0"

        'aanmaken string
        lsBronnen = ""

        ' LOK = -1 counts distinct sample names found on the objects instead of listing analysis
        ' samples; this branch leaves ICOLS and lsBronnen untouched.
        If LOK = -1 Then

            'Zoeken naar alle verschillende monsteromschrijvingen van onderzochte objecten 
            'van de geselecteerde monstersoort( mmv GetMonsterNamen14Record). Tellen hoeveel objecten hiervan onderzocht zijn.
            T22BEP = "|"
            ' T22BEP holds the names seen so far as "|A|B|", compared case-insensitively, so a
            ' name shared by several objects is judged only on the first object where it occurs;
            ' if that object fails the type or situation test, later objects with the same name do
            ' not add to the count either.
            IMON = 0
            For LB1 = 1 To giNrRecord1
                For LB2 = 1 To giNrRecord2(LB1)
                    ' GetMonsterNamen14Record is called twice per object, once for the emptiness
                    ' test on the trimmed text and once to take the list itself; objects without
                    ' sample names are skipped.
                    If Trim(WORD2.GetMonsterNamen14Record(CShort(LB1), CShort(LB2), lsOmschrijvingMonstersoort, True, "")) <> "" Then
                        ' The semicolon list is rewritten with pipes and a closing pipe before
                        ' GetField reads its Nth entry; position MONSTER in the names and in
                        ' lsOmschrijvingMonstersoort is read as one name and its type code.
                        MONSTERNAAM = Replace(WORD2.GetMonsterNamen14Record(CShort(LB1), CShort(LB2), lsOmschrijvingMonstersoort, True, ""), ";", "|") & "|"
                        MONSTER = 0
                        Do
                            MONSTER = MONSTER + 1
                            '<--- lsMonsternamen
                            lsMonsternamen = GetField(MONSTERNAAM, CStr(MONSTER))
                            '<--- lsMonstersoort
                            lsMonstersoort = GetField(lsOmschrijvingMonstersoort, CStr(MONSTER))
                            ' The first empty entry ends the scan of this object, so names after
                            ' an empty entry are not reached.
                            If lsMonsternamen = "" Then Exit Do
                            If InStr(UCase(T22BEP), "|" & UCase(lsMonsternamen) & "|") = 0 Then
                                'Nieuwe monsternaam gevonden
                                T22BEP = T22BEP & lsMonsternamen & "|"
                                'Nu bepalen of de analysemethode voldoende is en bevestigd, en monster opnemen
                                geaccepteerd = False
                                ' Type code to MONTYPE: "1" to 1, "2" to 2, "3" to 3, "4" to 4 and
                                ' also to 5, "5" to 6. For example a name with code "4" counts for
                                ' MONTYPE 4 and MONTYPE 5, while any other code is never accepted.
                                If lsMonstersoort = "1" And MONTYPE = 1 Then
                                    geaccepteerd = True
                                ElseIf lsMonstersoort = "2" And MONTYPE = 2 Then
                                    geaccepteerd = True
                                ElseIf lsMonstersoort = "3" And MONTYPE = 3 Then
                                    geaccepteerd = True
                                ElseIf lsMonstersoort = "4" And MONTYPE = 4 Then
                                    geaccepteerd = True
                                ElseIf lsMonstersoort = "4" And MONTYPE = 5 Then
                                    geaccepteerd = True
                                ElseIf lsMonstersoort = "5" And MONTYPE = 6 Then
                                    geaccepteerd = True
                                End If
                                If geaccepteerd = True Then
                                    'lsBepaalPerSituatie
                                    If lsBepaalPerSituatie = "2" Then
                                        If gsObjectBevestigingVermoedenAsbest(LB1, LB2) = "2" Then
                                            IMON = IMON + 1
                                        End If
                                    ElseIf lsBepaalPerSituatie = "1" Then
                                        If gsObjectBevestigingVermoedenAsbest(LB1, LB2) <> "2" Then
                                            IMON = IMON + 1
                                        End If
                                    Else
                                        IMON = IMON + 1
                                    End If
                                End If
                            End If
                        Loop
                    End If
                Next LB2
            Next LB1

            ' IMON is the counter in this branch; in the other branch it is the loop index.
            NMONS = IMON
        Else
            ' Other LOK values walk the analysis samples; each match is written to ICOLS at
            ' position NMONS, so ICOLS must have room for indices 1 up to the number of matches,
            ' and entries past NMONS keep their old values.
            For IMON = 1 To giNrAnalyseMonsters
                ' Monstersoort is matched case-insensitively against the full word, the word plus
                ' MONSTER, or one letter; visual samples use the letter A, and an empty
                ' Monstersoort falls into the OVERIG group (MONTYPE 6). A sample whose type
                ' matches no group is skipped.
                If UCase(gsAnalyseMonsters(IMON).Monstersoort) = "MATERIAAL" Or
                   UCase(gsAnalyseMonsters(IMON).Monstersoort) = "MATERIAALMONSTER" Or
                   UCase(gsAnalyseMonsters(IMON).Monstersoort) = "M" Then
                    If MONTYPE = 1 Then
                        NMONS = NMONS + 1
                        ICOLS(NMONS) = IMON
                        'Bepalen bronnen
                        If lsBepaalBronnen = "1" Then
                            ' Each call returns a list framed by pipes, and these are joined
                            ' without merging, so two samples give for example "|A|B||C|" and an
                            ' object shared by both samples appears twice.
                            IERR = IMON
                            lsMonsternamen = BepaalBronnenVanAnalysemonster(IERR, leeg)
                            lsBronnen = lsBronnen & lsMonsternamen
                        End If
                    End If
                ElseIf UCase(gsAnalyseMonsters(IMON).Monstersoort) = "LUCHT" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "LUCHTMONSTER" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "L" Then
                    If MONTYPE = 2 Then
                        NMONS = NMONS + 1
                        ICOLS(NMONS) = IMON
                        'Bepalen bronnen
                        If lsBepaalBronnen = "1" Then
                            IERR = IMON
                            lsMonsternamen = BepaalBronnenVanAnalysemonster(IERR, leeg)
                            lsBronnen = lsBronnen & lsMonsternamen
                        End If
                    End If
                ElseIf UCase(gsAnalyseMonsters(IMON).Monstersoort) = "KLEEF" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "KLEEFMONSTER" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "K" Then
                    If MONTYPE = 3 Then
                        NMONS = NMONS + 1
                        ICOLS(NMONS) = IMON
                        'Bepalen bronnen
                        If lsBepaalBronnen = "1" Then
                            IERR = IMON
                            lsMonsternamen = BepaalBronnenVanAnalysemonster(IERR, leeg)
                            lsBronnen = lsBronnen & lsMonsternamen
                        End If
                    End If
                ElseIf UCase(gsAnalyseMonsters(IMON).Monstersoort) = "VEEG" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "VEEGMONSTER" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "V" Then
                    If MONTYPE = 4 Then
                        NMONS = NMONS + 1
                        ICOLS(NMONS) = IMON
                        'Bepalen bronnen
                        If lsBepaalBronnen = "1" Then
                            IERR = IMON
                            lsMonsternamen = BepaalBronnenVanAnalysemonster(IERR, leeg)
                            lsBronnen = lsBronnen & lsMonsternamen
                        End If
                    End If
                ElseIf UCase(gsAnalyseMonsters(IMON).Monstersoort) = "VISUEEL" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "VISUEELMONSTER" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "A" Then
                    If MONTYPE = 5 Then
                        NMONS = NMONS + 1
                        ICOLS(NMONS) = IMON
                        'Bepalen bronnen
                        If lsBepaalBronnen = "1" Then
                            IERR = IMON
                            lsMonsternamen = BepaalBronnenVanAnalysemonster(IERR, leeg)
                            lsBronnen = lsBronnen & lsMonsternamen
                        End If
                    End If
                ElseIf UCase(gsAnalyseMonsters(IMON).Monstersoort) = "OVERIG" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "OVERIGMONSTER" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "O" Or
                       UCase(gsAnalyseMonsters(IMON).Monstersoort) = "" Then
                    If MONTYPE = 6 Then
                        NMONS = NMONS + 1
                        ICOLS(NMONS) = IMON
                        'Bepalen bronnen
                        If lsBepaalBronnen = "1" Then
                            IERR = IMON
                            lsMonsternamen = BepaalBronnenVanAnalysemonster(IERR, leeg)
                            lsBronnen = lsBronnen & lsMonsternamen
                        End If
                    End If
                End If
            Next IMON
        End If
    End Sub

    ''' <summary>
    ''' Returns the distinct object names, as "|name1|name2|", of every object whose sample-name
    ''' list contains the name (AnlMons) of analysis sample ICOL1, compared trimmed and
    ''' case-insensitively. With no match the result is just "|". lsMonstertypen is only passed on
    ''' to GetMonsterNamen14Record.
    ''' </summary>
    Function BepaalBronnenVanAnalysemonster(ByRef ICOL1 As Short,
                                            ByVal lsMonstertypen As String) As String

        ' doel zorgen dat deze functie de bronnen van een 
        ' met ICOL1 aangewezen analysemonster bepaalt
        ' en in een aparte string plaatst

        'Terug te geven waarde:
        'lsBronnen

        Dim LB2 As Object
        Dim LB1 As Object

        Dim MONSTERV As Object
        Dim MONSTER As Object
        Dim lsBronnen As Object

        lsBronnen = "|"
        For LB1 = 1 To giNrRecord1
            For LB2 = 1 To giNrRecord2(LB1)
                ' Names are separated by semicolons; each piece is cut off the front of MONSTER
                ' until nothing remains.
                If Trim(WORD2.GetMonsterNamen14Record(CShort(LB1), CShort(LB2), lsMonstertypen, True, "")) <> "" Then
                    MONSTER = Trim(WORD2.GetMonsterNamen14Record(CShort(LB1), CShort(LB2), lsMonstertypen, True, ""))
                    Do
                        ' A trailing semicolon yields no empty piece: "A;B;" gives A, then B with
                        ' MONSTER left empty, and the loop stops.
                        If InStr(MONSTER, ";") > 0 Then
                            MONSTERV = Left(MONSTER, InStr(MONSTER, ";") - 1)
                            MONSTER = Mid(MONSTER, InStr(MONSTER, ";") + 1)
                        Else
                            MONSTERV = MONSTER
                            MONSTER = ""
                        End If
                        If Trim(UCase(MONSTERV)) = UCase(Trim(gsAnalyseMonsters(ICOL1).AnlMons)) Then
                            ' Duplicates are checked on object name alone, so equal object names
                            ' in different rooms are listed once.
                            If InStr(UCase(lsBronnen), UCase("|" & Trim(gsObjectNaam(LB1, LB2)) & "|")) = 0 Then
                                lsBronnen = lsBronnen & Trim(gsObjectNaam(LB1, LB2)) & "|"
                            End If
                        End If
                        If MONSTER = "" Then Exit Do
                    Loop
                End If
            Next LB2
        Next LB1

        ' The result starts and ends with a pipe, and BepaalNMONS keeps those pipes when it
        ' concatenates results.
        Return lsBronnen
    End Function

    ''' <summary>
    ''' Writes one sentence stating the risk-point method. gsMethodeRisicopunten = "1996" selects
    ''' the 1996 text, and any other value, including empty, selects the 1998 text. A non-blank
    ''' caller text replaces the default, and the text "XXX" suppresses output entirely.
    ''' </summary>
    Sub BepalingsMethodeRisicopunten(ByRef lsZin1998 As String,
                                     ByRef lsZin1996 As String,
                                     ByRef WAIT As Boolean)


        Dim Zin As Object

        Zin = ""
        If gsMethodeRisicopunten = "1996" Then 'uit Asbest_Inst.arg
            If Trim(lsZin1996) <> "" Then
                If Trim(lsZin1996) <> "XXX" Then
                    Zin = Trim(lsZin1996)
                End If
            Else
                Zin = "De bepaling van de risicopunten is uitgevoerd conform de methode als beschreven in de versie van de BRL van 1996."
            End If
        Else
            If Trim(lsZin1998) <> "" Then
                If Trim(lsZin1998) <> "XXX" Then
                    Zin = Trim(lsZin1998)
                End If
            Else
                Zin = "De bepaling van de risicopunten is uitgevoerd conform de methode als beschreven in de versie van de BRL van 1998."
            End If
        End If

        ' With TEXTVERW "3" the sentence is written followed by a blank line; otherwise it goes to
        ' OUTSTR with "~" appended.
        If TEXTVERW = "3" Then
            If Zin <> "" Then
                OUTSTRS(Zin & vbCrLf & vbCrLf)
            End If
        Else
            If Zin <> "" Then
                OUTSTR(Zin & "~", WAIT)
            End If
        End If

    End Sub

    'SAMENSTELLINGONDERDIV
    Sub SAMENSTELLINGONDERDIV(ByRef NCOLNOW As Short,
                              ByRef ISTCOLNOW As Short,
                              ByRef NROWOUT As Short,
                              ByRef KEEPTABTOG As Short,
                              ByRef RIJ As Short,
                              ByRef kolom As Short,
                              ByRef COLCODE As String,
                              ByRef BREEDTETOT As Short,
                              ByRef MONSTERTELLER As Short,
                              ByRef lsBronnummerTonen As String)

        'bepalingen
        Dim ONDER2 As String
        ' SAMENSTELLINGONDERDIV writes one line per (analysis sample, object) pair for NCOLNOW
        ' samples starting at position ISTCOLNOW of ICOLS. MONSTERTELLER is ByRef and grows by one
        ' per sample across calls, and every object line for one sample carries that same number.
        ' When KEEPTABTOG = -1, NROWOUT grows by one per sample plus one at the end.
        Dim I As Short
        Dim ID As Short
        Dim lsPatroon10Record As String
        Dim lsWaarde As String
        Dim lsWaardeee As String
        Dim lsBepolingZone As String
        Dim lsMonstersoort As String
        Dim TEK1 As String
        Dim TEXTTAB As String
        Dim IMON As Object
        Dim OMSONSTER As String
        Dim IOBJ As Short
        Dim IOLMON As Short
        Dim IMON1 As Short
        Dim IMON2 As Short
        Dim lsAnalysemethode As Object
        Dim GEVONDEN As Boolean
        Dim REPORT16 As String
        Dim SEPARATOR As String
        Dim lsCertificaatnummer As String
        Dim lsIndexProject As Object
        Dim lsOmschrijvingMonstersoort As String
        Dim GEDEELTETABEL As Object
        Dim lsIndexObjectenGeselecteerdeMonsters As String
        Dim lsMonsterAfkorting As String
        Dim lsVulPaspoorttbl As Short


        SEPARATOR = ""
        ' Only the plain-text output closes with a line of 80 dashes.
        If TEXTVERW = "3" Then
            SEPARATOR = New String("-", 80)
        Else
        End If

        ' ICOLS is read as a window: ISTCOLNOW = 5 and NCOLNOW = 3 use ICOLS(5), ICOLS(6) and
        ' ICOLS(7).
        For IMON = 1 To NCOLNOW
            ID = ICOLS(IMON + ISTCOLNOW - 1)
            lsAnalysemethode = gsAnalyseMonsters(ID).IndexKoppelAnalyseprojecten
            MONSTERTELLER = MONSTERTELLER + 1
            lsCertificaatnummer = ""
            ' The certificate number comes from the first analysis project whose Index equals the
            ' sample's IndexKoppelAnalyseprojecten; it stays empty when none match.
            For I = 1 To giNrAnalyseProjecten
                lsIndexProject = gsAnalyseProjecten(I).Index
                If lsAnalysemethode = lsIndexProject Then
                    lsCertificaatnummer = gsAnalyseProjecten(I).Certificaatnummer
                    Exit For
                End If
            Next I
            lsMonstersoort = gsAnalyseMonsters(ID).Monstersoort
            ' lsOmschrijvingMonstersoort is reused here as the set of "|room#object|" keys already
            ' written for this sample.
            lsOmschrijvingMonstersoort = "|"
            GEDEELTETABEL = False
            ' Each pass of this loop finds and writes one object not yet written for the sample,
            ' and the loop ends when no new object is found.
            Do
                OMSONSTER = ""
                lsWaarde = ""
                lsIndexObjectenGeselecteerdeMonsters = ""
                lsBepolingZone = ""
                For IOLMON = 1 To giNrRecord1
                    For IMON1 = 1 To giNrRecord2(IOLMON)
                        IMON2 = IOLMON
                        IOBJ = IMON1
                        ' lsAnalysemethode has already served the certificate lookup above and is
                        ' cleared before being passed on for each object.
                        GEVONDEN = True
                        lsAnalysemethode = ""
                        If Trim(WORD2.GetMonsterNamen14Record(IMON2, IOBJ, REPORT16, True, lsAnalysemethode)) <> "" Then
                            ' After the swap both calls still pass IOLMON first and IMON1 second,
                            ' in (room, object) order.
                            IOBJ = IOLMON
                            IMON2 = IMON1
                            GEVONDEN = True
                            REPORT16 = ""
                            ONDER2 = Trim(WORD2.GetMonsterNamen14Record(IOBJ, IMON2, REPORT16, _
                                                                               GEVONDEN, _
                                                                               lsAnalysemethode))
                            Do
                                If InStr(ONDER2, ";") > 0 Then
                                    TEK1 = Left(ONDER2, InStr(ONDER2, ";") - 1)
                                    ONDER2 = Mid(ONDER2, InStr(ONDER2, ";") + 1)
                                Else
                                    TEK1 = ONDER2
                                    ONDER2 = ""
                                End If
                                ' One listed name is compared with the analysis sample name,
                                ' trimmed and case-insensitive.
                                If Trim(UCase(TEK1)) = UCase(Trim(gsAnalyseMonsters(ID).AnlMons)) Then
                                    'Eis:1 monster per object in rapport en bijlage, altijd onder elkaar
                                    If InStr(UCase(lsOmschrijvingMonstersoort), UCase("|" & Trim(gsRuimteNaam(IOLMON)) & "#" & Trim(gsObjectNaam(IOLMON, IMON1)) & "|")) = 0 Then
                                        If lsBronnummerTonen = "1" Then
                                            ' With lsBronnummerTonen "1" the object label also
                                            ' carries its source number.
                                            OMSONSTER = Trim(gsObjectNaam(IOLMON, IMON1) & ", bronnr: " & gsObjectBronnummer(IOLMON, IMON1))
                                        Else
                                            OMSONSTER = Trim(gsObjectNaam(IOLMON, IMON1))
                                        End If
                                        lsWaarde = gsObjectOmschrijvingMonsters(IOLMON, IMON1)
                                        lsOmschrijvingMonstersoort = lsOmschrijvingMonstersoort & Trim(gsRuimteNaam(IOLMON)) & "#" & Trim(gsObjectNaam(IOLMON, IMON1)) & "|"
                                        lsBepolingZone = Trim(gsRuimteNaam(IOLMON))
                                        ' The object index is kept to find the object's image
                                        ' records (those starting with "10|") further on.
                                        lsIndexObjectenGeselecteerdeMonsters = gsObjectIndex(IOLMON, IMON1)
                                        ' Jumping to 8000 leaves both object loops as soon as one
                                        ' new object is found, so each Do pass handles exactly one
                                        ' object.
                                        GoTo 8000
                                    End If
                                End If
                                If ONDER2 = "" Then Exit Do
                            Loop
                        End If
                    Next IMON1
8000:               If OMSONSTER <> "" Then Exit For
                Next IOLMON

                If OMSONSTER = "" Then Exit Do
                lsMonsterAfkorting = ""

                If TEXTVERW = "3" Then
                    ' Plain text: the line starts with "n: " padded to its own length, then the
                    ' line body is collected in lsMonsterAfkorting and written at 8100.
                    lsVulPaspoorttbl = Len(Trim(Str(MONSTERTELLER)) & ": ")
                    OUTSTRS(TXTFLD(Trim(Str(MONSTERTELLER)) & ": ", lsVulPaspoorttbl, "L"))
                    If Not lsCertificaatnummer = "" Then
                        If ANTMODE4 = 1 Or ANTMODE4 = 3 Then
                            ' ANTMODE4 1 or 3 adds the certificate number with the running counter
                            ' formatted as "00"; ANTMODE4 2 or 3 adds the object's sample
                            ' description.
                            lsMonsterAfkorting = lsMonsterAfkorting & Trim(lsCertificaatnummer) & "-" & Format(Trim(Str(MONSTERTELLER)), "00") & " "
                        End If
                    End If
                    lsMonsterAfkorting = lsMonsterAfkorting & Trim(gsAnalyseMonsters(ID).AnlMons) & ", "
                    lsMonsterAfkorting = lsMonsterAfkorting & Trim(OMSONSTER) & " "
                    If ANTMODE4 = 2 Or ANTMODE4 = 3 Then
                        lsMonsterAfkorting = lsMonsterAfkorting & Trim(lsWaarde)
                    End If
                    ' ANTMODE6 above 0 appends an image note in parentheses, built from the image
                    ' records of this object.
                    If ANTMODE6 > 0 Then
                        lsMonsterAfkorting = lsMonsterAfkorting & " ("
                        TEXTTAB = "|"
                        If giNr10Records > 0 Then
                            For IOLMON = 1 To giNr10Records
                                ' Only records whose field 6 is "1" or empty count, and a record
                                ' belongs to the object when its trimmed text starts with
                                ' "10|index|"; the closing pipe keeps object 1 from matching a
                                ' record for object 12.
                                If GetField(gs10Records(IOLMON), 6) = "1" Or GetField(gs10Records(IOLMON), 6) = "" Then
                                    lsPatroon10Record = "10|" & lsIndexObjectenGeselecteerdeMonsters & "|"
                                    If Left(Trim(gs10Records(IOLMON)), Len(lsPatroon10Record)) = lsPatroon10Record Then
                                        ' ANTMODE6 = 5 only notes that an image exists. Modes 2
                                        ' and 3 take field 3, and mode 2 falls back to field 4
                                        ' when field 3 is empty; any other mode takes field 4, and
                                        ' mode 1 falls back to field 3.
                                        If ANTMODE6 = 5 Then
                                            TEXTTAB = "XXX"
                                        Else
                                            If ANTMODE6 = 2 Or ANTMODE6 = 3 Then
                                                lsWaardeee = GetField(gs10Records(IOLMON), 3)
                                                If lsWaardeee <> "" Then
                                                    ' Values are kept once, compared case-insensitively,
                                                    ' in the "|a|b|" form.
                                                    If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                        TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                    End If
                                                Else
                                                    If ANTMODE6 = 2 Then
                                                        lsWaardeee = GetField(gs10Records(IOLMON), 4)
                                                        If lsWaardeee <> "" Then
                                                            If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                                TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                lsWaardeee = GetField(gs10Records(IOLMON), 4)
                                                If lsWaardeee <> "" Then
                                                    If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                        TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                    End If
                                                Else
                                                    If ANTMODE6 = 1 Then
                                                        lsWaardeee = GetField(gs10Records(IOLMON), 3)
                                                        If lsWaardeee <> "" Then
                                                            If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                                TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next IOLMON
                        End If
                        ' Cleanup of the collected list: "|" alone becomes empty, and
                        ' "|foto1|foto2|" loses its outer pipes and becomes "foto1, foto2". "XXX"
                        ' has no leading pipe and passes through unchanged.
                        If TEXTTAB = "|" Then TEXTTAB = ""
                        If Left(TEXTTAB, 1) = "|" Then
                            TEXTTAB = Mid(TEXTTAB, 2)
                            TEXTTAB = Left(TEXTTAB, Len(TEXTTAB) - 1)
                            TEXTTAB = Replace(TEXTTAB, "|", ", ")
                        End If
                        ' Empty means no matching record, giving "Geen afbeelding"; "XXX" comes
                        ' only from mode 5.
                        If TEXTTAB = "" Then
                            lsMonsterAfkorting = lsMonsterAfkorting & "Geen afbeelding"
                        ElseIf TEXTTAB = "XXX" Then
                            lsMonsterAfkorting = lsMonsterAfkorting & "Afbeelding toegewezen"
                        Else
                            lsMonsterAfkorting = lsMonsterAfkorting & TEXTTAB
                        End If
                        lsMonsterAfkorting = lsMonsterAfkorting & ")"
                    End If
                Else
                    ' "+~" precedes every line except the first object of the first sample in this
                    ' call, since GEDEELTETABEL is reset per sample and set after the first line.
                    If GEDEELTETABEL = True Or IMON > 1 Then
                        OUTSTR("+~", WAIT)
                    End If
                    GEDEELTETABEL = True
                    OUTSTR(Trim(Str(MONSTERTELLER)) & ". ", WAIT)
                    If Not lsCertificaatnummer = "" Then
                        If ANTMODE4 = 1 Or ANTMODE4 = 3 Then
                            OUTSTR(Trim(lsCertificaatnummer) & "-" & Format(Trim(Str(MONSTERTELLER)), "00") & " ", WAIT)
                        End If
                    End If
                    TEXTTAB = ""
                    ' The sample name gets a comma-separated list of field 4 from each 14-record
                    ' whose field 10 equals AnlMons exactly (no trim or case folding) and whose
                    ' field 3 is "5".
                    If giNr14Records > 0 Then
                        For IOLMON = 1 To giNr14Records
                            If GetField(gs14Records(IOLMON), 10) = gsAnalyseMonsters(ID).AnlMons And
                                GetField(gs14Records(IOLMON), 3) = "5" Then
                                If TEXTTAB <> "" Then TEXTTAB = TEXTTAB & ", "
                                TEXTTAB = TEXTTAB & GetField(gs14Records(IOLMON), 4)
                            End If
                        Next IOLMON
                    End If
                    If TEXTTAB <> "" Then
                        OUTSTR(Trim(gsAnalyseMonsters(ID).AnlMons) & " (" & TEXTTAB & "), ", WAIT)
                    Else
                        OUTSTR(Trim(gsAnalyseMonsters(ID).AnlMons) & ", ", WAIT)
                    End If
                    OUTSTR(Trim(OMSONSTER) & " ", WAIT)
                    If ANTMODE4 = 2 Or ANTMODE4 = 3 Then
                        OUTSTR(Trim(lsWaarde), WAIT)
                    End If
                    ' Same image-note rules as the plain-text path, but written piecewise, with
                    ' "^i" written after the opening parenthesis and again after the closing one.
                    If ANTMODE6 > 0 Then
                        OUTSTR(" (", WAIT)
                        TEXTTAB = "|"
                        If giNr10Records > 0 Then
                            For IOLMON = 1 To giNr10Records
                                If GetField(gs10Records(IOLMON), 6) = "1" Or GetField(gs10Records(IOLMON), 6) = "" Then
                                    lsPatroon10Record = "10|" & lsIndexObjectenGeselecteerdeMonsters & "|"
                                    If Left(Trim(gs10Records(IOLMON)), Len(lsPatroon10Record)) = lsPatroon10Record Then
                                        If ANTMODE6 = 5 Then
                                            TEXTTAB = "XXX"
                                        Else
                                            If ANTMODE6 = 2 Or ANTMODE6 = 3 Then
                                                lsWaardeee = GetField(gs10Records(IOLMON), 3)
                                                If lsWaardeee <> "" Then
                                                    If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                        TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                    End If
                                                Else
                                                    If ANTMODE6 = 2 Then
                                                        lsWaardeee = GetField(gs10Records(IOLMON), 4)
                                                        If lsWaardeee <> "" Then
                                                            If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                                TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                lsWaardeee = GetField(gs10Records(IOLMON), 4)
                                                If lsWaardeee <> "" Then
                                                    If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                        TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                    End If
                                                Else
                                                    If ANTMODE6 = 1 Then
                                                        lsWaardeee = GetField(gs10Records(IOLMON), 3)
                                                        If lsWaardeee <> "" Then
                                                            If InStr(LCase(TEXTTAB), "|" & LCase(lsWaardeee) & "|") = 0 Then
                                                                TEXTTAB = TEXTTAB & lsWaardeee & "|"
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next IOLMON
                        End If
                        If TEXTTAB = "|" Then TEXTTAB = ""
                        If Left(TEXTTAB, 1) = "|" Then
                            TEXTTAB = Mid(TEXTTAB, 2)
                            TEXTTAB = Left(TEXTTAB, Len(TEXTTAB) - 1)
                            TEXTTAB = Replace(TEXTTAB, "|", ", ")
                        End If
                        OUTSTR("^i", WAIT)
                        If TEXTTAB = "" Then
                            OUTSTR("Geen afbeelding", WAIT)
                        ElseIf TEXTTAB = "XXX" Then
                            OUTSTR("Afbeelding toegewezen", WAIT)
                        Else
                            OUTSTR(TEXTTAB, WAIT)
                        End If
                        OUTSTR(")", WAIT)
                        OUTSTR("^i", WAIT)
                    End If
                End If
8100:           If TEXTVERW = "3" Then
                    ' Writes the collected plain-text line body for this object.
                    OUTSTRS(lsMonsterAfkorting & vbCrLf)
                Else
                End If
            Loop
            ' Counts one row per sample, however many object lines it produced.
            If KEEPTABTOG = -1 Then NROWOUT = NROWOUT + 1
        Next IMON

        If TEXTVERW = "3" Then
            OUTSTRS(SEPARATOR & vbCrLf)
        Else
        End If

        If KEEPTABTOG = -1 Then NROWOUT = NROWOUT + 1

        Exit Sub
8500:   IERR = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' Rewrites a pipe-separated list of quantity entries: each entry of the form "amount
    ''' &amp;text$" becomes "text (amount)" followed by "~", other entries are appended as they are,
    ''' and a final "~" is dropped. Null or empty input gives an empty string.
    ''' </summary>
    Function FormatHoeveelheidAlternative(ByVal raw As String) As String

        If String.IsNullOrEmpty(raw) Then Return ""

        Dim delimiterOpen As Short
        Dim delimiterClosed As Short
        Dim formatted As String = ""
        Dim monsternrraw() As String = raw.Split("|")

        For Each item As String In monsternrraw

            ' All parentheses are removed from an entry before it is parsed, including any inside
            ' the text.
            item = item.Replace("(", "")
            item = item.Replace(")", "")
            delimiterOpen = item.IndexOf("&")
            delimiterClosed = item.IndexOf("$")

            ' "&" must not be the first character and "$" must come after it; otherwise the entry
            ' is copied unchanged.
            If delimiterOpen > 0 AndAlso delimiterClosed > delimiterOpen Then

                ' The amount is taken up to one character before "&" and anything after "$" is
                ' dropped; for example "5 st &Plaat$|10 m &Kit$" gives "Plaat (5 st)~Kit (10 m)".
                formatted += item.Substring(delimiterOpen + 1, delimiterClosed - delimiterOpen - 1) &
                    " (" & item.Substring(0, delimiterOpen - 1) & ")~"

            Else
                ' Non-matching entries are joined with no separator, so "a|b" becomes "ab".
                formatted += item
            End If

        Next

        ' Removes the last character when it is the closing "~", which happens when the last item
        ' matched the pattern.
        If formatted.EndsWith("~") Then formatted = formatted.Substring(0, formatted.Length - 1)

        Return formatted
    End Function

End Module

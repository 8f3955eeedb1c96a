' Scores an asbestos source for a risk assessment from four planned characteristics: type, kind,
' surface structure and condition. Each characteristic is looked up in its own line-based
' configuration file, and the points of each group found are added into PuntenTotaal. Each file is
' read at most once into its own list field, and every line is matched case-insensitively on its
' first field. The second field gives the group, which fixes the points, the reported group number
' and whether the found name is passed back. Empty or unmatched input sets EindOordeelTeGeven to
' 0. In "INV" mode the method returns at the first such section; in any other mode it runs through
' all four sections.
Partial Public Class RALVORIA_Asbestos_Functions

    ''' <summary>
    ''' functie bepaal risico beoordeling die sterk in verbinding staat met de 3 vraag welke geconfigureerd kunnen worden.
    ''' </summary>
    ''' <param name="Mode">Interactieve mode (INV or NOTINV)</param>
    ''' <param name="PuntenTotaal">Totaal van het aantal punten</param>
    ''' <param name="EindOordeelTeGeven">Indicatie om een eind oordeel te geven</param>
    ''' <param name="BronTypeAsbest">Type asbest als ingevuld in de planning</param>
    ''' <param name="TypeGroep">Groep van type asbest als geconverteerd middels het configuratie bestand</param>
    ''' <param name="TypeName">Naam van het type asbest</param>
    ''' <param name="TypePunten">Bonus/Malus punten van het type asbest</param>
    ''' <param name="BronSoortAsbest">Soort asbest als ingevuld in de planning</param>
    ''' <param name="SoortAsbestGroep">Groep van soort asbest als geconverteerd middels het configuratie bestand</param>
    ''' <param name="SoortAsbestName">Naam van het soort asbest</param>
    ''' <param name="BronStructuurAsbest">Structuur asbest als ingevuld in de planning</param>
    ''' <param name="StructuurAsbestGroep">Groep van structuur asbest als geconverteerd middels het configuratie bestand</param>
    ''' <param name="StructuurAsbestName">Naam van de structuur asbest</param>
    ''' <param name="BronConditieAsbest">Conditie asbest als ingevuld in de planning</param>
    ''' <param name="ConditieAsbestGroep">Groep van de conditie asbest als geconverteerd middels het configuratie bestand</param>
    ''' <param name="ConditieAsbestName">Naam van de conditie asbest</param>
    ''' <param name="DirConfigCentral">configuratie folder</param>
    ''' <param name="DirConfig">Locale configuratie folder</param>
    ''' <param name="ConfigTypeAsbest">configuratie bestand voor het type asbest</param>
    ''' <param name="ConfigSoortAsbest">configuratie bestand voor het soort asbest</param>
    ''' <param name="ConfigOppervlakteStructuur">configuratie bestand voor de oppervlakte structuur van het asbest</param>
    ''' <param name="ConfigOppervlakteConditie">configuratie bestand voor de conditie van oppervlakte</param>
    Public Function BepaalRisicoBeoordeling(
        ByVal Mode As String,
        ByRef PuntenTotaal As Integer,
        ByRef EindOordeelTeGeven As Integer,
        ByVal BronTypeAsbest As String,
        ByRef TypeGroep As Integer,
        ByRef TypeName As String,
        ByRef TypePunten As String,
        ByVal BronSoortAsbest As String,
        ByRef SoortAsbestGroep As Integer,
        ByRef SoortAsbestName As String,
        ByVal BronStructuurAsbest As String,
        ByRef StructuurAsbestGroep As Integer,
        ByRef StructuurAsbestName As String,
        ByVal BronConditieAsbest As String,
        ByRef ConditieAsbestGroep As Integer,
        ByRef ConditieAsbestName As String,
        ByVal DirConfigCentral As String,
        ByVal DirConfig As String,
        ByVal ConfigTypeAsbest As String,
        ByVal ConfigSoortAsbest As String,
        ByVal ConfigOppervlakteStructuur As String,
        ByVal ConfigOppervlakteConditie As String
    ) As BepaalRisicoBeoordeling_ErrorStructure

        ' result starts as OK with an empty message and is only overwritten on empty input or, in
        ' "INV" mode, on a failed lookup. In any other mode the returned code therefore reflects
        ' only the last empty characteristic, never a failed lookup.
        Dim result As BepaalRisicoBeoordeling_ErrorStructure
        result.Code = BepaalRisicoBeoordeling_ResultCode.OK
        result.Message = ""

        ' Points start at zero and each section adds to them. The marker 1000 is assigned rather
        ' than added, so a later valid section still adds to it: an empty type in a non-"INV" mode
        ' gives 1000, and a kind in group 1 then makes it 1002.
        PuntenTotaal = 0
        Dim gsListFile() As String
        Dim fs As IO.FileStream
        Dim strm As IO.StreamReader

        Dim GevondenRegel As String
        Dim i As Integer
        Dim GevondenValue As Boolean

        GevondenRegel = ""
        Dim GevondenTypeNaam As String = ""
        Dim listLength As Integer

        ' EindOordeelTeGeven starts at 1 and any failing section clears it to 0. Nothing sets it
        ' back to 1, so one failure anywhere is enough for the caller to see 0.
        EindOordeelTeGeven = 1
        ' The output names and TypePunten are cleared first so they stay empty on every path that
        ' does not fill them.
        TypeName = ""
        TypePunten = ""

        '' ##################################################################################################
        '' Check asbest type
        '' ##################################################################################################

        TypeGroep = -1
        ' Empty planned type: the total becomes 1000 and the message is translation text 375. In
        ' "INV" mode the assessment ends here; in other modes the type lookup is skipped and the
        ' kind section still runs.
        If BronTypeAsbest = "" Then
            PuntenTotaal = 1000
            EindOordeelTeGeven = 0
            result.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld
            result.Message = gsRALVORIAGeneral.SetText(375, gsTranslationRALVORIAAsbestos(375), gsShowTranslationNumbers)
            If Mode = "INV" Then
                Return result
            End If

        Else

            If IsNothing(gsListTypeAsbestDat) Then
                ' The cache is set to an empty array once the file has been read, so the field is no
                ' longer Nothing from then on and this block does not run again for this instance.
                fs = New IO.FileStream(gsRALVORIAGeneral.CheckCfgMap(ConfigTypeAsbest, DirConfigCentral, DirConfig), IO.FileMode.Open, IO.FileAccess.Read)
                ' The file is opened through CheckCfgMap with both the central and the local
                ' configuration folder, and read as a whole in the system default encoding.
                strm = New IO.StreamReader(fs, System.Text.Encoding.Default)
                ' Split on vbNewLine (carriage return plus line feed), so entries must be
                ' separated by that pair to become separate lookup rows.
                gsListFile = Split(strm.ReadToEnd(), vbNewLine)
                strm.Close()
                fs.Close()
                ' The field is assigned only after the file was read. If opening or reading
                ' throws, the exception leaves this method, the field stays Nothing, and the next
                ' call tries the file again.
                gsListTypeAsbestDat = New String() {}

                If Not IsNothing(gsListFile) Then
                    If gsListFile.Length > 0 Then
                        ' Only non-empty lines are copied into the cache, so blank lines in or
                        ' after the file never become lookup rows. A line holding only spaces is
                        ' still kept.
                        For i = 0 To gsListFile.Length - 1
                            If Not IsNothing(gsListFile(i)) Then
                                If gsListFile(i) <> "" Then
                                    ' listLength ends up equal to the current length, so ReDim
                                    ' Preserve grows the array by exactly one element and keeps
                                    ' the earlier rows. Starting from the empty array (length 0),
                                    ' the first kept line lands at index 0 and the second at index
                                    ' 1.
                                    listLength = gsListTypeAsbestDat.Length - 1
                                    listLength = listLength + 1
                                    ReDim Preserve gsListTypeAsbestDat(listLength)
                                    gsListTypeAsbestDat(listLength) = gsListFile(i)
                                End If
                            End If
                        Next
                    End If
                End If


            End If


            GevondenRegel = ""
            GevondenValue = False
            If Not IsNothing(gsListTypeAsbestDat) Then
                If gsListTypeAsbestDat.Length > 0 Then
                    ' The first row whose first field matches the planned type, ignoring case,
                    ' wins and the loop stops there. A duplicate name further down the file is
                    ' never used.
                    For i = 0 To gsListTypeAsbestDat.Length - 1
                        If (gsRALVORIAGeneral.GetField(gsListTypeAsbestDat(i), 1).ToLower = BronTypeAsbest.ToLower) Then
                            ' GevondenTypeNaam keeps the spelling from the configuration file, not
                            ' the planned input, and that spelling is what TypeName returns.
                            GevondenTypeNaam = gsRALVORIAGeneral.GetField(gsListTypeAsbestDat(i), 1)
                            GevondenRegel = gsRALVORIAGeneral.GetField(gsListTypeAsbestDat(i), 2)
                            ' The third field, the bonus/malus points, is read only when the group
                            ' is not 1 to 4. For the fixed groups TypePunten therefore stays
                            ' empty.
                            If GevondenRegel <> "1" And GevondenRegel <> "2" And GevondenRegel <> "3" And GevondenRegel <> "4" Then
                                TypePunten = gsRALVORIAGeneral.GetField(gsListTypeAsbestDat(i), 3)
                            End If


                            GevondenValue = True
                            Exit For
                        End If
                    Next
                End If
            End If

            ' The group field is compared as exact text. A value such as " 1" or "01" falls into
            ' Case Else, just like a name that was not found.
            Select Case GevondenRegel
                Case "1"

                    ' Group 1 adds 20 points. The two listed standard names, compared
                    ' case-insensitively, leave TypeName empty; any other name configured in group
                    ' 1 is returned in TypeName.
                    TypeGroep = 1
                    PuntenTotaal = PuntenTotaal + 20

                    If GevondenTypeNaam.ToLower <> "spuitasbest" AndAlso GevondenTypeNaam.ToLower <> "asbestkoord" Then
                        TypeName = GevondenTypeNaam
                    End If


                Case "2"
                    ' Group 2 adds 10 points. Only a name outside the four listed standard names
                    ' is returned in TypeName.
                    TypeGroep = 2
                    PuntenTotaal = PuntenTotaal + 10

                    If GevondenTypeNaam.ToLower <> "asbesthoudend stucwerk" AndAlso GevondenTypeNaam.ToLower <> "brandwerende platen" AndAlso GevondenTypeNaam.ToLower <> "asbestkarton" AndAlso GevondenTypeNaam.ToLower <> "asbestboard" Then
                        TypeName = GevondenTypeNaam
                    End If



                Case "3"
                    ' Group 3 adds 5 points and hides both spellings of its standard name.
                    TypeGroep = 3
                    PuntenTotaal = PuntenTotaal + 5

                    If GevondenTypeNaam.ToLower <> "asbestcement producten" AndAlso GevondenTypeNaam.ToLower <> "asbestcementproducten" Then
                        TypeName = GevondenTypeNaam
                    End If

                Case "4"
                    ' Group 4 also adds 5 points and hides its three listed spellings. Groups 3
                    ' and 4 differ only in TypeGroep and in which names are returned.
                    TypeGroep = 4
                    PuntenTotaal = PuntenTotaal + 5

                    If GevondenTypeNaam.ToLower <> "asbestcement golfplaten" AndAlso GevondenTypeNaam.ToLower <> "asbest cement golfplaten" AndAlso GevondenTypeNaam.ToLower <> "asbestcementgolfplaten" Then
                        TypeName = GevondenTypeNaam
                    End If

                Case "5"
                    ' Group 5 takes its points from the configuration line instead of a fixed
                    ' value, and always returns the found name.
                    TypeGroep = 5
                    TypeName = GevondenTypeNaam
                    ' punten starts at -1 so that text CInt cannot convert is treated like a
                    ' negative value. CInt throws on such text, and the exception is swallowed
                    ' here.
                    Dim punten As Integer = -1
                    Try
                        punten = CInt(TypePunten)
                    Catch ex As Exception
                    End Try

                    ' Zero or more points are added as read: a third field of "12" adds 12 and "0"
                    ' adds nothing. A field of "-3", "x" or an empty field replaces the whole
                    ' total with the marker 1000.
                    If punten > -1 Then
                        PuntenTotaal = PuntenTotaal + punten
                    Else
                        PuntenTotaal = 1000

                    End If


                ' Case Else covers two cases. Either the name is absent from the file
                ' (GevondenRegel still empty), or a matching row has a group other than 1 to 5. In
                ' "INV" mode GevondenValue separates them: the first gives translation text 375,
                ' the second gives the type configuration file name as message. In other modes
                ' only EindOordeelTeGeven changes, and TypeGroep stays -1.
                Case Else
                    EindOordeelTeGeven = 0
                    If Mode = "INV" Then
                        If Not GevondenValue Then
                            result.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie
                            result.Message = gsRALVORIAGeneral.SetText(375, gsTranslationRALVORIAAsbestos(375), gsShowTranslationNumbers)
                        Else
                            result.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist
                            result.Message = ConfigTypeAsbest
                        End If
                        Return result
                    End If

            End Select

        End If



        '' ##################################################################################################
        '' Check soort asbest
        '' ##################################################################################################

        GevondenTypeNaam = ""
        GevondenRegel = ""
        SoortAsbestName = ""
        SoortAsbestGroep = -1
        ' Empty planned kind: the total is overwritten with 1000 even if the type already added
        ' points (20 for group 1 becomes 1000). The message is text 376, and "INV" mode returns
        ' here.
        If BronSoortAsbest = "" Then
            PuntenTotaal = 1000
            EindOordeelTeGeven = 0
            result.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld
            result.Message = gsRALVORIAGeneral.SetText(376, gsTranslationRALVORIAAsbestos(376), gsShowTranslationNumbers)
            If Mode = "INV" Then
                Return result
            End If

        Else


            ' Same one-time cache as for the type file, but with its own field, so each of the
            ' four files is read independently the first time its section needs it.
            If IsNothing(gsListSoortAsbestDat) Then
                fs = New IO.FileStream(gsRALVORIAGeneral.CheckCfgMap(ConfigSoortAsbest, DirConfigCentral, DirConfig), IO.FileMode.Open, IO.FileAccess.Read)
                strm = New IO.StreamReader(fs, System.Text.Encoding.Default)
                gsListFile = Split(strm.ReadToEnd(), vbNewLine)
                strm.Close()
                fs.Close()
                gsListSoortAsbestDat = New String() {}

                If Not IsNothing(gsListFile) Then
                    If gsListFile.Length > 0 Then
                        For i = 0 To gsListFile.Length - 1
                            If Not IsNothing(gsListFile(i)) Then
                                If gsListFile(i) <> "" Then
                                    listLength = gsListSoortAsbestDat.Length - 1
                                    listLength = listLength + 1
                                    ReDim Preserve gsListSoortAsbestDat(listLength)
                                    gsListSoortAsbestDat(listLength) = gsListFile(i)
                                End If
                            End If
                        Next
                    End If
                End If


            End If


            GevondenRegel = ""
            GevondenValue = False
            If Not IsNothing(gsListSoortAsbestDat) Then
                If gsListSoortAsbestDat.Length > 0 Then
                    ' First case-insensitive match wins. No third field is read for kind,
                    ' structure or condition, so their points come only from the fixed group
                    ' values below.
                    For i = 0 To gsListSoortAsbestDat.Length - 1
                        If (gsRALVORIAGeneral.GetField(gsListSoortAsbestDat(i), 1).ToLower = BronSoortAsbest.ToLower) Then
                            GevondenTypeNaam = gsRALVORIAGeneral.GetField(gsListSoortAsbestDat(i), 1)
                            GevondenRegel = gsRALVORIAGeneral.GetField(gsListSoortAsbestDat(i), 2)

                            GevondenValue = True
                            Exit For
                        End If
                    Next
                End If
            End If

            Select Case GevondenRegel
                Case "1"

                    ' Group 1 adds 2 points. The listed amphibole names, including both spellings
                    ' of the long combined name, leave SoortAsbestName empty; any other name is
                    ' returned.
                    SoortAsbestGroep = 1
                    PuntenTotaal = PuntenTotaal + 2

                    If GevondenTypeNaam.ToLower <> "amfibool" AndAlso GevondenTypeNaam.ToLower <> "crocidoliet" AndAlso GevondenTypeNaam.ToLower <> "anthophylliet" AndAlso GevondenTypeNaam.ToLower <> "anthofylliet" AndAlso GevondenTypeNaam.ToLower <> "tremoliet" AndAlso GevondenTypeNaam.ToLower <> "actinoliet" _
            AndAlso GevondenTypeNaam.ToLower <> "Amfibool (crocidoliet, amosiet, anthophylliet, tremoliet, actinoliet)".ToLower AndAlso GevondenTypeNaam.ToLower <> "Amfibool (crocidoliet, amosiet, anthofylliet, tremoliet, actinoliet)".ToLower Then
                        SoortAsbestName = GevondenTypeNaam
                    End If

                Case "2"
                    ' Group 2 adds 0 points, so only SoortAsbestGroep records it. The listed
                    ' serpentine names leave the name empty.
                    SoortAsbestGroep = 2
                    PuntenTotaal = PuntenTotaal + 0

                    If GevondenTypeNaam.ToLower <> "serpentijn" AndAlso GevondenTypeNaam.ToLower <> "chrysotiel" AndAlso GevondenTypeNaam.ToLower <> "Serpentijn (Chrysotiel)".ToLower Then
                        SoortAsbestName = GevondenTypeNaam
                    End If

                Case Else
                    ' Any other group value, found or not, marks the kind as group 3, sets the
                    ' total to 1000 and leaves the name empty. In "INV" mode, a found row with an
                    ' unknown group returns the kind configuration file name as message.
                    SoortAsbestGroep = 3
                    PuntenTotaal = 1000
                    EindOordeelTeGeven = 0
                    If Mode = "INV" Then
                        If Not GevondenValue Then
                            result.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie
                            result.Message = gsRALVORIAGeneral.SetText(376, gsTranslationRALVORIAAsbestos(376), gsShowTranslationNumbers)
                        Else
                            result.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist
                            result.Message = ConfigSoortAsbest
                        End If

                        Return result
                    End If

            End Select

        End If


        '' ##################################################################################################
        '' Check structuur van het oppervlak
        '' ##################################################################################################
        GevondenTypeNaam = ""
        GevondenRegel = ""
        StructuurAsbestName = ""
        StructuurAsbestGroep = -1
        ' Empty structure: total 1000, message text 377, and in "INV" mode the method returns
        ' here.
        If BronStructuurAsbest = "" Then
            PuntenTotaal = 1000
            EindOordeelTeGeven = 0
            result.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld
            result.Message = gsRALVORIAGeneral.SetText(377, gsTranslationRALVORIAAsbestos(377), gsShowTranslationNumbers)
            If Mode = "INV" Then
                Return result
            End If

        Else

            If IsNothing(gsListStructuurAsbestDat) Then
                fs = New IO.FileStream(gsRALVORIAGeneral.CheckCfgMap(ConfigOppervlakteStructuur, DirConfigCentral, DirConfig), IO.FileMode.Open, IO.FileAccess.Read)
                strm = New IO.StreamReader(fs, System.Text.Encoding.Default)
                gsListFile = Split(strm.ReadToEnd(), vbNewLine)
                strm.Close()
                fs.Close()
                gsListStructuurAsbestDat = New String() {}

                If Not IsNothing(gsListFile) Then
                    If gsListFile.Length > 0 Then
                        For i = 0 To gsListFile.Length - 1
                            If Not IsNothing(gsListFile(i)) Then
                                If gsListFile(i) <> "" Then
                                    listLength = gsListStructuurAsbestDat.Length - 1
                                    listLength = listLength + 1
                                    ReDim Preserve gsListStructuurAsbestDat(listLength)
                                    gsListStructuurAsbestDat(listLength) = gsListFile(i)
                                End If
                            End If
                        Next
                    End If
                End If


            End If


            GevondenRegel = ""
            GevondenValue = False
            If Not IsNothing(gsListStructuurAsbestDat) Then
                If gsListStructuurAsbestDat.Length > 0 Then
                    For i = 0 To gsListStructuurAsbestDat.Length - 1
                        ' First matching row wins; its group picks 10, 5 or 0 points below.
                        If (gsRALVORIAGeneral.GetField(gsListStructuurAsbestDat(i), 1).ToLower = BronStructuurAsbest.ToLower) Then
                            GevondenTypeNaam = gsRALVORIAGeneral.GetField(gsListStructuurAsbestDat(i), 1)
                            GevondenRegel = gsRALVORIAGeneral.GetField(gsListStructuurAsbestDat(i), 2)

                            GevondenValue = True
                            Exit For
                        End If
                    Next
                End If
            End If

            Select Case GevondenRegel
                Case "1"
                    ' Group 1 adds 10 points. Only a name other than the single listed standard
                    ' name is returned.
                    StructuurAsbestGroep = 1
                    PuntenTotaal = PuntenTotaal + 10

                    If GevondenTypeNaam.ToLower <> "open vezelstructuur" Then
                        StructuurAsbestName = GevondenTypeNaam
                    End If


                Case "2"

                    ' Group 2 adds 5 points and hides three spellings of the closed-structure
                    ' description.
                    StructuurAsbestGroep = 2

                    PuntenTotaal = PuntenTotaal + 5

                    If GevondenTypeNaam.ToLower <> "Gesloten vezelstructuur, maar niet volledig afgeschermd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Gesloten vezelstructuur, niet volledig afgeschermd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Gesloten vezelstructuur".ToLower Then
                        StructuurAsbestName = GevondenTypeNaam
                    End If

                Case "3"

                    ' Group 3 adds no points and hides both spellings of the shielded-surface
                    ' description.
                    StructuurAsbestGroep = 3

                    PuntenTotaal = PuntenTotaal + 0

                    If GevondenTypeNaam.ToLower <> "Afgeschermd dicht oppervlak door niet asbesthoudend constructie-onderdeel van gebouw".ToLower AndAlso GevondenTypeNaam.ToLower <> "Afgeschermd dicht oppervlak".ToLower Then

                        StructuurAsbestName = GevondenTypeNaam
                    End If

                Case Else
                    ' Any other group marks the structure as group 4 and returns the found name,
                    ' which is empty when nothing matched, alongside the 1000 marker.
                    StructuurAsbestGroep = 4
                    StructuurAsbestName = GevondenTypeNaam

                    PuntenTotaal = 1000
                    EindOordeelTeGeven = 0
                    If Mode = "INV" Then
                        If Not GevondenValue Then
                            result.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie
                            result.Message = gsRALVORIAGeneral.SetText(377, gsTranslationRALVORIAAsbestos(377), gsShowTranslationNumbers)
                        Else
                            result.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist
                            result.Message = ConfigOppervlakteStructuur
                        End If

                        Return result
                    End If

            End Select

        End If


        '' ##################################################################################################
        '' Check conditie
        '' ##################################################################################################
        GevondenTypeNaam = ""
        GevondenRegel = ""
        ConditieAsbestName = ""
        ConditieAsbestGroep = -1
        ' Empty condition: total 1000, message text 378, and in "INV" mode the method returns
        ' here.
        If BronConditieAsbest = "" Then
            PuntenTotaal = 1000
            EindOordeelTeGeven = 0
            result.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld
            result.Message = gsRALVORIAGeneral.SetText(378, gsTranslationRALVORIAAsbestos(378), gsShowTranslationNumbers)
            If Mode = "INV" Then
                Return result
            End If

        Else

            If IsNothing(gsListConditieAsbestDat) Then
                fs = New IO.FileStream(gsRALVORIAGeneral.CheckCfgMap(ConfigOppervlakteConditie, DirConfigCentral, DirConfig), IO.FileMode.Open, IO.FileAccess.Read)
                strm = New IO.StreamReader(fs, System.Text.Encoding.Default)
                gsListFile = Split(strm.ReadToEnd(), vbNewLine)
                strm.Close()
                fs.Close()
                gsListConditieAsbestDat = New String() {}

                If Not IsNothing(gsListFile) Then
                    If gsListFile.Length > 0 Then
                        For i = 0 To gsListFile.Length - 1
                            If Not IsNothing(gsListFile(i)) Then
                                If gsListFile(i) <> "" Then
                                    listLength = gsListConditieAsbestDat.Length - 1
                                    listLength = listLength + 1
                                    ReDim Preserve gsListConditieAsbestDat(listLength)
                                    gsListConditieAsbestDat(listLength) = gsListFile(i)
                                End If
                            End If
                        Next
                    End If
                End If


            End If

            GevondenRegel = ""
            GevondenValue = False
            If Not IsNothing(gsListConditieAsbestDat) Then
                If gsListConditieAsbestDat.Length > 0 Then
                    For i = 0 To gsListConditieAsbestDat.Length - 1
                        ' First matching row wins; its group picks 6, 3 or 0 points below.
                        If (gsRALVORIAGeneral.GetField(gsListConditieAsbestDat(i), 1).ToLower = BronConditieAsbest.ToLower) Then
                            GevondenTypeNaam = gsRALVORIAGeneral.GetField(gsListConditieAsbestDat(i), 1)
                            GevondenRegel = gsRALVORIAGeneral.GetField(gsListConditieAsbestDat(i), 2)

                            GevondenValue = True
                            Exit For
                        End If
                    Next
                End If
            End If

            Select Case GevondenRegel
                Case "1"
                    ' Group 1 adds 6 points and hides the four listed heavy-damage spellings.
                    ConditieAsbestGroep = 1
                    PuntenTotaal = PuntenTotaal + 6

                    If GevondenTypeNaam.ToLower <> "Sterk beschadigd (breukvlakken, putjes, gaten) of sterk verweerd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Sterk beschadigd".ToLower AndAlso GevondenTypeNaam.ToLower <> "sterk verweerd".ToLower AndAlso GevondenTypeNaam.ToLower <> "sterk beschadigd of verweerd".ToLower Then

                        ConditieAsbestName = GevondenTypeNaam
                    End If


                Case "2"
                    ' Group 2 adds 3 points and hides the three listed light-damage spellings.
                    ConditieAsbestGroep = 2

                    PuntenTotaal = PuntenTotaal + 3

                    If GevondenTypeNaam.ToLower <> "Licht beschadigd of verweerd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Licht beschadigd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Licht verweerd".ToLower Then
                        ConditieAsbestName = GevondenTypeNaam
                    End If
                Case "3"
                    ' Group 3 adds no points and hides the four listed undamaged spellings.
                    ConditieAsbestGroep = 3

                    PuntenTotaal = PuntenTotaal + 0

                    If GevondenTypeNaam.ToLower <> "Geen beschadigingen".ToLower AndAlso GevondenTypeNaam.ToLower <> "Niet beschadigd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Niet verweerd".ToLower AndAlso GevondenTypeNaam.ToLower <> "Niet beschadigd of verweerd".ToLower Then
                        ConditieAsbestName = GevondenTypeNaam
                    End If
                Case Else
                    ' Any other group marks the condition as group 4 with the found name, sets the
                    ' total to 1000 and, in "INV" mode, returns text 378 or the condition
                    ' configuration file name.
                    ConditieAsbestGroep = 4
                    ConditieAsbestName = GevondenTypeNaam

                    PuntenTotaal = 1000
                    EindOordeelTeGeven = 0
                    If Mode = "INV" Then
                        If Not GevondenValue Then
                            result.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie
                            result.Message = gsRALVORIAGeneral.SetText(378, gsTranslationRALVORIAAsbestos(378), gsShowTranslationNumbers)
                        Else
                            result.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist
                            result.Message = ConfigOppervlakteConditie
                        End If

                        Return result
                    End If

            End Select

        End If

        ' Reached when no "INV" return happened. With the fixed type groups 1 to 4 and all four
        ' sections matched, the total lies between 5 and 38. Type 1 (20) plus kind 1 (2),
        ' structure 1 (10) and condition 1 (6) gives 38; type 3 or 4 (5) with every other group
        ' scoring 0 gives 5.
        Return result
    End Function

End Class

' Builds an inventory update message for one case from the counted lists of place elements, source
' types, sources and samples held in class fields, and sends it to the LAVS portal service through
' a WCF BasicHttpBinding client. The caller sets the case number and fills those lists and their
' counters first; an address or complex part is attached when the complex flag or
' ForceExportAddress asks for it. After a send that returns a reference id, StatusOpvraging is
' polled until the message is reported processed or not processed, or a poll limit is reached.
' Failed sends are retried up to a configured count. The Resultaat code of the returned structure
' tells which path ended the export, and when a dump file name is set each exported element and
' each failed send is logged to it.
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.ServiceModel
Imports System.Net.Security
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Threading
Imports BRABEVIO.LAVSReference

Partial Public Class BRABEVIO_Export

#Region " Globale variabelen"


#End Region


#Region " Structuur voor het retourneren van resultaten"

#Region " Resultaat van call LAVS web-services"

#End Region

#End Region

#Region " Opbouw WebServiceReference - randvoorwaarden"

#End Region

#Region " Opvragen status en eventueel resultaat opvragen (i.c.m. Verzoekbericht)"

    ''' <summary>
    ''' Exporteert de resultaten van de inventarisatie van een zaak(fase/stap)
    ''' </summary>
    ''' <remarks>
    ''' - Alle 'invusElement lijsten' moeten eerst worden gevuld (plaatselementen etc.)
    ''' </remarks>
    Public Function ExporteerResultatenInventarisatieZaak(lbComplex As Boolean, ComplexAddressPart As StructureComplexPart) As StructureRetourResultaat

        ' The single result object that every branch below fills in or replaces; it is what the
        ' function returns at the end.
        Dim RetourResultaat As New StructureRetourResultaat
        Dim sDumpVerwerking As String = ""

        ' The same fresh structure is passed as both arguments, so it starts from the reset state
        ' before any branch writes to it.
        ResetReturnResult(RetourResultaat, RetourResultaat)

        ' Access gate: without lbToegangAkkoord nothing is built or sent, and the caller gets only
        ' the GebruikDLLNietToegestaan code with empty message texts.
        If Not lbToegangAkkoord Then
            RetourResultaat.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan

            RetourResultaat.BerichtInfo = ""
            RetourResultaat.Bericht = ""
        Else

            ' An empty case number stops the export before any message is built; the error text
            ' goes through the same ProcessLAVSErrorMessages routine used for service errors.
            If lsZaaknummer = "" Then
                RetourResultaat = ProcessLAVSErrorMessages("Geen ZaakId opgegeven", RetourResultaat, "")
            Else

                ' liComplexPartType stays NoComplex unless the block below recognises the part
                ' type; later it decides which object, if any, is attached to the message.
                Dim liComplexPartType As StructureComplexPartType = StructureComplexPartType.NoComplex
                Dim loAdres As Adres = Nothing
                Dim loComplexDeel As ComplexDeel = Nothing
                ' Readable address or complex-part name; it is passed only to
                ' ProcessLAVSErrorMessages when the last send attempt fails.
                Dim lsAdresAanduiding As String = ""

                ' The part is used when it is given and either the case is a complex or
                ' ForceExportAddress is "1". A part whose Type is neither Address nor ComplexPart
                ' leaves both loAdres and loComplexDeel Nothing.
                If (lbComplex = True AndAlso Not IsNothing(ComplexAddressPart)) _
                        OrElse (lbComplex = False AndAlso Not IsNothing(ComplexAddressPart) AndAlso ComplexAddressPart.ForceExportAddress = "1") Then
                    'Of lbComplex And Not IsNothing(ComplexAddressPart) of  not lbComplex and not IsNothing(ComplexAddressPart) en ForceExportAddress="1"

                    If ComplexAddressPart.Type = StructureComplexPartType.Address Then
                        ' The address is built from postcode and house number, with bagValidatie
                        ' switched on in the request.
                        loAdres = New LAVSReference.Adres
                        With loAdres
                            .bagValidatie = True
                            .postcode = ComplexAddressPart.Postcode
                            .huisnummer = ComplexAddressPart.huisnummer
                            ' Letter and addition are copied only when they hold more than blanks,
                            ' so a blank value leaves the proxy field at its default.
                            If Not IsNothing(ComplexAddressPart.huisletter) AndAlso ComplexAddressPart.huisletter.Trim <> "" Then
                                .huisletter = ComplexAddressPart.huisletter
                            End If
                            If Not IsNothing(ComplexAddressPart.huisToevoeging) AndAlso ComplexAddressPart.huisToevoeging.Trim <> "" Then
                                .huisToevoeging = ComplexAddressPart.huisToevoeging
                            End If

                            If ComplexAddressPart.ForceExportAddress <> "1" Then
                                ' Only built for parts that are not forced exports. Example:
                                ' street S, number 12, letter B, no addition and postcode P give
                                ' "S 12B P"; the inner Trim removes spaces around the number part
                                ' only.
                                lsAdresAanduiding = ComplexAddressPart.Straatnaam & " " & (ComplexAddressPart.huisnummer & ComplexAddressPart.huisletter & ComplexAddressPart.huisToevoeging).Trim & " " & ComplexAddressPart.Postcode
                            End If
                        End With
                        ' Records which kind of object was built so the message block can pick
                        ' loAdres or loComplexDeel.
                        liComplexPartType = StructureComplexPartType.Address

                    ElseIf ComplexAddressPart.Type = StructureComplexPartType.ComplexPart Then
                        ' A complex part is identified by its name alone, and that name doubles as
                        ' the readable label for error messages.
                        loComplexDeel = New LAVSReference.ComplexDeel
                        With loComplexDeel
                            .complexDeelNaam = ComplexAddressPart.complexDeelNaam
                            lsAdresAanduiding = ComplexAddressPart.complexDeelNaam
                        End With
                        liComplexPartType = StructureComplexPartType.ComplexPart
                    End If
                End If

                ' geenBronnen follows the XmlSerializer "Specified" pattern: when
                ' geenBronnenSpecified is False the element is left out of the message.
                Dim loInventarisatie As New Inventarisatie
                With loInventarisatie
                    ' Complex with 0 sources leaves the field out; complex with sources sends
                    ' geenBronnen False. Non-complex always sends it: 0 sources gives True, 2
                    ' sources gives False.
                    If lbComplex Then
                        If liNrBronnen = 0 Then
                            'Laat veld leeg!
                            .geenBronnenSpecified = False
                        Else
                            .geenBronnenSpecified = True
                            .geenBronnen = False
                        End If
                    Else
                        .geenBronnenSpecified = True
                        If liNrBronnen = 0 Then
                            .geenBronnen = True
                        Else
                            .geenBronnen = False
                        End If
                    End If


                    ' Laboratory reference and its reason are sent only when at least one sample
                    ' is exported.
                    If liNrBronMonsters > 0 Then
                        .laboratorium = lsLaboratoriumKenmerk
                        .redenLaboratorium = "Uitvoerend laboratorium"
                    End If

                    '(Optioneel) Tip: geef in het advies niet alléén aan dat de zaak is opgelost. Voorbeeld: geef aan welke producten zijn verwijderd.
                    .advies = lsInventarisatieAdvies
                End With

                ' The source lists are indexed from 1 to the counter while the exported arrays
                ' start at 0. Example: liNrPlaatsElementen 3 copies lsPlaatsElement(1..3) into
                ' lsPlaatsElement_Exp(0..2). With a counter of 0 the array stays Nothing.
                Dim lsPlaatsElement_Exp() As BRABEVIO.LAVSReference.InventarisatiePlaatselement
                If liNrPlaatsElementen > 0 Then
                    ReDim Preserve lsPlaatsElement_Exp(liNrPlaatsElementen - 1)
                    For liLoop As Integer = 1 To liNrPlaatsElementen
                        lsPlaatsElement_Exp(liLoop - 1) = New BRABEVIO.LAVSReference.InventarisatiePlaatselement
                        lsPlaatsElement_Exp(liLoop - 1) = lsPlaatsElement(liLoop)

                        ' With a dump file set, each element is written one field per line in a
                        ' fixed order, an empty line for a field that is Nothing, and a blank line
                        ' after the element.
                        If lsDatadumpfile <> "" Then
                            Try
                                ToDump("Gegevens Plaatselementen " & liLoop, lsDatadumpfile)
                                ToDump(lsPlaatsElement_Exp(liLoop - 1).naam.ToString, lsDatadumpfile)
                                sDumpVerwerking = ""
                                If Not IsNothing(lsPlaatsElement_Exp(liLoop - 1).id) Then sDumpVerwerking = lsPlaatsElement_Exp(liLoop - 1).id.ToString()
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsPlaatsElement_Exp(liLoop - 1).isUitsluiting) Then sDumpVerwerking = lsPlaatsElement_Exp(liLoop - 1).isUitsluiting.ToString()
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsPlaatsElement_Exp(liLoop - 1).isUitsluitingSpecified) Then sDumpVerwerking = lsPlaatsElement_Exp(liLoop - 1).isUitsluitingSpecified.ToString()
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsPlaatsElement_Exp(liLoop - 1).toelichtingUitsluiting) Then sDumpVerwerking = lsPlaatsElement_Exp(liLoop - 1).toelichtingUitsluiting.ToString()
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                ToDump("", lsDatadumpfile)
                            Catch ex As Exception
                                ' A failure while dumping is written to the dump file and
                                ' swallowed, so logging problems never stop the export.
                                ToDump("Fout bij dumpen Plaatselementen gegevens " & ex.Message, lsDatadumpfile)
                            End Try
                        End If
                    Next
                End If

                ' Same 1-based to 0-based copy as the place elements, driven by liNrBronTypen.
                Dim lsBrontype_Exp() As BRABEVIO.LAVSReference.Brontype
                If liNrBronTypen > 0 Then
                    ReDim Preserve lsBrontype_Exp(liNrBronTypen - 1)
                    For liLoop As Integer = 1 To liNrBronTypen
                        lsBrontype_Exp(liLoop - 1) = New BRABEVIO.LAVSReference.Brontype
                        lsBrontype_Exp(liLoop - 1) = lsBronType(liLoop)

                        ' Source type fields are dumped in this order: name, id, recommended
                        ' measure, asbestos flag, fixing method, binding, SMART risk analysis,
                        ' explanation, removal method.
                        If lsDatadumpfile <> "" Then
                            Try
                                ToDump("Gegevens Brontypen " & liLoop, lsDatadumpfile)
                                ToDump(lsBrontype_Exp(liLoop - 1).naam.ToString, lsDatadumpfile)
                                sDumpVerwerking = ""
                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).id) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).id.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).aanbevolenMaatregel) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).aanbevolenMaatregel.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                ToDump(lsBrontype_Exp(liLoop - 1).asbesthoudend.ToString, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).bevestigingsmethode) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).bevestigingsmethode.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).binding) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).binding.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).smartRisicoanalyse) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).smartRisicoanalyse.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).toelichting) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).toelichting.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsBrontype_Exp(liLoop - 1).verwijderingsmethode) Then sDumpVerwerking = lsBrontype_Exp(liLoop - 1).verwijderingsmethode.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                ToDump("", lsDatadumpfile)
                            Catch ex As Exception
                                ToDump("Fout bij dumpen Brontype gegevens " & ex.Message, lsDatadumpfile)
                            End Try
                        End If
                    Next
                End If

                ' Same copy pattern for the sources; the count liNrBronnen also decides
                ' geenBronnen above.
                Dim lsbronnen_Exp() As BRABEVIO.LAVSReference.InventarisatieBron

                If liNrBronnen > 0 Then
                    ReDim Preserve lsbronnen_Exp(liNrBronnen - 1)
                    For liLoop As Integer = 1 To liNrBronnen
                        lsbronnen_Exp(liLoop - 1) = New BRABEVIO.LAVSReference.InventarisatieBron
                        lsbronnen_Exp(liLoop - 1) = lsBronnen(liLoop)

                        If lsDatadumpfile <> "" Then
                            Try
                                ToDump("Gegevens bron " & liLoop, lsDatadumpfile)
                                ' These fields are dumped without a Nothing check, so a missing
                                ' one raises an exception that the Catch below logs, and the rest
                                ' of this source's fields are then not dumped.
                                ToDump(lsbronnen_Exp(liLoop - 1).naam.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).id.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).aantalStuks.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).afmetingPerStuk.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).afmetingPerStukSpecified.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).brontype.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).conditie.ToString, lsDatadumpfile)
                                ToDump(lsbronnen_Exp(liLoop - 1).hoeveelheidEenheid.ToString, lsDatadumpfile)

                                sDumpVerwerking = ""
                                If Not IsNothing(lsbronnen_Exp(liLoop - 1).nietBemonsterd) Then sDumpVerwerking = lsbronnen_Exp(liLoop - 1).nietBemonsterd.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsbronnen_Exp(liLoop - 1).nietBemonsterdSpecified) Then sDumpVerwerking = lsbronnen_Exp(liLoop - 1).nietBemonsterdSpecified.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)

                                sDumpVerwerking = ""
                                If Not IsNothing(lsbronnen_Exp(liLoop - 1).plaats) Then sDumpVerwerking = lsbronnen_Exp(liLoop - 1).plaats.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                sDumpVerwerking = ""

                                If Not IsNothing(lsbronnen_Exp(liLoop - 1).toelichting) Then sDumpVerwerking = lsbronnen_Exp(liLoop - 1).toelichting.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)
                                ToDump("", lsDatadumpfile)
                            Catch ex As Exception
                                ToDump("Fout bij dumpen Bron gegevens " & ex.Message, lsDatadumpfile)
                            End Try
                        End If
                    Next
                End If

                ' Sample copy uses liNrBronMonsters, the same counter that decides whether the
                ' laboratory fields are sent.
                Dim lsBronMonsters_Exp() As BRABEVIO.LAVSReference.Monster
                If liNrBronMonsters > 0 Then
                    ReDim Preserve lsBronMonsters_Exp(liNrBronMonsters - 1)
                    For liLoop As Integer = 1 To liNrBronMonsters
                        lsBronMonsters_Exp(liLoop - 1) = New BRABEVIO.LAVSReference.Monster
                        lsBronMonsters_Exp(liLoop - 1) = lsBronMonsters(liLoop)

                        If lsDatadumpfile <> "" Then
                            Try
                                ToDump("Gegevens Monster " & liLoop, lsDatadumpfile)
                                ToDump(lsBronMonsters_Exp(liLoop - 1).monsterCode.ToString, lsDatadumpfile)

                                sDumpVerwerking = ""
                                If Not IsNothing(lsBronMonsters_Exp(liLoop - 1).BronPlaatsChoice) Then sDumpVerwerking = lsBronMonsters_Exp(liLoop - 1).BronPlaatsChoice.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)

                                sDumpVerwerking = ""
                                If Not IsNothing(lsBronMonsters_Exp(liLoop - 1).BronPlaatsNaam) Then sDumpVerwerking = lsBronMonsters_Exp(liLoop - 1).BronPlaatsNaam.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)

                                sDumpVerwerking = ""
                                If Not IsNothing(lsBronMonsters_Exp(liLoop - 1).labKenmerk) Then sDumpVerwerking = lsBronMonsters_Exp(liLoop - 1).labKenmerk.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)

                                sDumpVerwerking = ""
                                If Not IsNothing(lsBronMonsters_Exp(liLoop - 1).typeOnderzoek) Then sDumpVerwerking = lsBronMonsters_Exp(liLoop - 1).typeOnderzoek.ToString
                                ToDump(sDumpVerwerking, lsDatadumpfile)

                                ' Header for the analysis values, which are dumped indented with "
                                ' > " on their own lines.
                                ToDump("    Analyseresultaten Monster", lsDatadumpfile)

                                ' Analysis values are dumped only when the sample has a
                                ' GeenAsbestOfWaarden object; the seven values follow in a fixed
                                ' order, each line empty when its value is Nothing.
                                If Not IsNothing(lsBronMonsters_Exp(liLoop - 1).GeenAsbestOfWaarden) Then
                                    Dim loMonsterWaarden As New MonsterWaarden
                                    If Not IsNothing(loMonsterWaarden) Then
                                        loMonsterWaarden = lsBronMonsters_Exp(liLoop - 1).GeenAsbestOfWaarden
                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Actinoliet) Then sDumpVerwerking = loMonsterWaarden.Actinoliet.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)

                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Amosiet) Then sDumpVerwerking = loMonsterWaarden.Amosiet.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)

                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Anthophylliet) Then sDumpVerwerking = loMonsterWaarden.Anthophylliet.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)

                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Chrysotiel) Then sDumpVerwerking = loMonsterWaarden.Chrysotiel.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)

                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Crocidoliet) Then sDumpVerwerking = loMonsterWaarden.Crocidoliet.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)

                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Tremoliet) Then sDumpVerwerking = loMonsterWaarden.Tremoliet.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)

                                        sDumpVerwerking = ""
                                        If Not IsNothing(loMonsterWaarden.Toelichting) Then sDumpVerwerking = loMonsterWaarden.Toelichting.ToString()
                                        ToDump("       > " & sDumpVerwerking, lsDatadumpfile)
                                    End If
                                End If

                                ' Blank line that closes this sample's block in the dump.
                                ToDump("", lsDatadumpfile)
                            Catch ex As Exception
                                ToDump("Fout bij dumpen Monster gegevens " & ex.Message, lsDatadumpfile)
                            End Try
                        End If
                    Next
                End If

                ' One request is built for the case: control data via SetStuurgegevens, the case
                ' id, and exactly one InventarisatieGegevens entry carrying all the arrays built
                ' above.
                Dim loBericht As New BijwerkenInventarisatieZaakRequest
                With loBericht
                    .stuurgegevens = New Stuurgegevens
                    SetStuurgegevens(.stuurgegevens)
                    ' Part:  Zaak()
                    .zaak = New zaakIdentifier
                    .zaak.id = lsZaaknummer

                    '  Complex or address information
                    ReDim .inventarisatieGegevens(0)
                    .inventarisatieGegevens(0) = New InventarisatieGegevens

                    With .inventarisatieGegevens(0)
                        ' The address or complex part is attached only on the same flags that
                        ' built it; when liComplexPartType is still NoComplex nothing is attached.
                        If lbComplex OrElse ComplexAddressPart.ForceExportAddress = "1" Then
                            'Of lbComplex en niet IsNothing(ComplexAddressPart) of  not lbComplex and not IsNothing(ComplexAddressPart) en forceexportadress="1"
                            If liComplexPartType = StructureComplexPartType.Address Then
                                .ComplexAddressOrPartInfo = loAdres

                            ElseIf liComplexPartType = StructureComplexPartType.ComplexPart Then
                                .ComplexAddressOrPartInfo = loComplexDeel

                            End If

                        End If

                        .inventarisatie = loInventarisatie
                        ' Arrays for empty lists are still Nothing at this point and are assigned
                        ' as such.
                        .plaatselementen = lsPlaatsElement_Exp
                        .brontypen = lsBrontype_Exp
                        .bronnen = lsbronnen_Exp
                        .monsters = lsBronMonsters_Exp
                    End With
                End With

                ' Starts False; the value it has after SetRemoteAdress is what decides below
                ' whether transport security and a client certificate are applied.
                Dim UseSSLSecuredConnection As Boolean = False
                Dim loSchonePortaalAddress As EndpointAddress = SetRemoteAdress(UseSSLSecuredConnection)
                ' Transport mode with certificate credentials for both transport and message; this
                ' security object is placed on the binding only when the connection is marked as
                ' SSL.
                Dim binding As New BasicHttpSecurity
                With binding
                    .Mode = System.ServiceModel.BasicHttpSecurityMode.Transport
                    .Message.ClientCredentialType = BasicHttpMessageCredentialType.Certificate
                    .Transport.ClientCredentialType = HttpClientCredentialType.Certificate
                End With

                Dim loSchonePortaalBinding As New BasicHttpBinding
                With loSchonePortaalBinding
                    .Name = "LAVSBinding"
                    ' The message encoding is chosen by GetMessageEncoding from the endpoint
                    ' address; text is sent as UTF-8.
                    .MessageEncoding = GetMessageEncoding(loSchonePortaalAddress)
                    .TextEncoding = Encoding.UTF8
                    If UseSSLSecuredConnection Then .Security = binding
                End With
                Dim lPortaalServicePort As New LAVSReference.PortalServicePortClient(loSchonePortaalBinding, loSchonePortaalAddress)

                Dim myVerboindingStoreThumb As StoreLocation
                Dim myVerboindingsNaam As StoreName
                Dim myVerboindingFindType As X509FindType
                If UseSSLSecuredConnection Then
                    ' SetCertificate turns the configured store location, store name and find type
                    ' settings into their enum values, which then locate the client certificate by
                    ' lsCertificateFindValue.
                    SetCertificate(myVerboindingStoreThumb, myVerboindingsNaam, myVerboindingFindType, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
                    lPortaalServicePort.ClientCredentials.ClientCertificate.SetCertificate(myVerboindingStoreThumb, myVerboindingsNaam, myVerboindingFindType, lsCertificateFindValue)
                End If

                ' gsCallBackCertificateValidation is reset to "0" before each export.
                gsCallBackCertificateValidation = "0"
                ' ServicePointManager holds this callback for the whole process, so it also
                ' applies to other HTTP connections made after this point.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate

                Dim BerichtOK As String = "0"

                If Not IsNothing(lvVoortgangscherm) Then
                    ' Progress lines go to the progress screen only when one is set, each followed
                    ' by a 50 ms pause.
                    AddVoortgang(TEKSTLAVS(69), lvVoortgangscherm)
                    Thread.Sleep(50)
                End If

                'Schrijf naar dumpfile (indien niet leeg)
                If lsDatadumpfile <> "" Then
                    ' Writes the string form of the zaak identifier object to the dump file.
                    ToDump(loBericht.zaak.ToString(), lsDatadumpfile)
                End If

                Dim loResponse As New LAVSResponse

                ' Wait cursor plus DoEvents so pending UI messages are handled before the blocking
                ' call; both the success and the Catch path restore the default cursor.
                Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()

                ' Counts failed sends across passes of the outer loop; it is compared with
                ' liLAVSHerhaalVerzendenBericht in the Catch.
                Dim liAantalPogingenZolang As Integer = 0
                Do
                    ' Any exception in this block, from the send, from reading the response or
                    ' from the status polling, ends up in the same Catch and may lead to a resend
                    ' of the whole message.
                    Try
                        'Verstuur de bericht
                        loResponse = lPortaalServicePort.bijwerkenInventarisatieZaak(loBericht)

                        If lsDatadumpfile <> "" Then
                            ToDump("bijwerkenInventarisatieZaak OK", lsDatadumpfile)
                        End If

                        Cursor.Current = Cursors.Default
                        Application.DoEvents()

                        If Not IsNothing(lvVoortgangscherm) Then
                            AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                            Thread.Sleep(50)
                        End If

                        ' OK is set as soon as the send returns; the reference id and polling
                        ' outcome below may still replace it with a more specific code.
                        RetourResultaat.Resultaat = EnumResultaatBerichten.OK

                        'Lees referenceid bericht uit
                        If loResponse.ItemsElementName.Count > 0 Then
                            ' ItemsElementName and Items are parallel arrays; the first entry
                            ' whose name equals "referenceid" in any letter case supplies the id.
                            Dim liAantToRun As Integer = loResponse.ItemsElementName.Count
                            For liloop As Integer = 1 To liAantToRun
                                If loResponse.ItemsElementName(liloop - 1).ToString().ToLower = "referenceid" Then
                                    RetourResultaat.ReferenceIDBericht = loResponse.Items(liloop - 1).ToString
                                    Exit For
                                End If
                            Next
                        End If

                        If RetourResultaat.ReferenceIDBericht <> "" Then
                            ' The id is stored in the shared field before the first
                            ' StatusOpvraging call.
                            liReferenceIDBericht = RetourResultaat.ReferenceIDBericht

                            Dim liAantalPogingen As Integer = 0

                            If Not IsNothing(lvVoortgangscherm) Then
                                AddVoortgang("Wachten op verwerking bericht", lvVoortgangscherm)
                                Thread.Sleep(50)
                            End If

                            ' Polls until the status is processed, not processed, or after 60
                            ' polls with any other status or a failed status query.
                            Do
                                ' StatusBericht is copied into the result on every successful
                                ' poll, so the last status seen is what is returned if the limit
                                ' is hit.
                                Dim Resultaat As StructureRetourResultaat = StatusOpvraging()
                                If Resultaat.Resultaat = EnumResultaatBerichten.OK Then
                                    RetourResultaat.StatusBericht = Resultaat.StatusBericht

                                    If Not IsNothing(lvVoortgangscherm) Then
                                        AddVoortgang("Wachten op verwerking (Status: " & Resultaat.StatusBericht & ")", lvVoortgangscherm)
                                        Thread.Sleep(50)
                                    End If

                                    ' Statuses are compared in upper case, so the service's letter
                                    ' case does not matter.
                                    If Resultaat.StatusBericht.ToUpper = "SUCCESVOLVERWERKT" Then
                                        RetourResultaat.Resultaat = EnumResultaatBerichten.OK
                                        Exit Do ' Do while continue
                                    ElseIf Resultaat.StatusBericht.ToUpper = "NIETSUCCESVOLVERWERKT" Then
                                        Dim lsFoutBerichten As String = ""
                                        Try
                                            ' A failure reading the error details is ignored; the
                                            ' error is then reported with an empty detail text.
                                            lsFoutBerichten = Resultaat.BerichtInfo
                                        Catch ex As Exception

                                        End Try

                                        RetourResultaat = ProcessLAVSErrorMessages("STATUSANTWOORD#NIETSUCCESVOLVERWERKT", RetourResultaat, lsFoutBerichten)
                                        RetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarStatusNietSuccesvolVerwerktDoorLAVS
                                        Exit Do ' Do while continue
                                    Else
                                        ' Received, processing and any other status count toward the limit. 60 polls
                                        ' with a 500 ms pause between them is roughly 30 seconds
                                        ' of waiting.
                                        liAantalPogingen += 1
                                        ' The 60th attempt exits without sleeping, so a run of 60
                                        ' non-final statuses waits 59 times 500 ms plus the time
                                        ' of the queries themselves.
                                        If liAantalPogingen >= 60 Then
                                            RetourResultaat = ProcessLAVSErrorMessages("STATUSANTWOORD#ONTVANGENOFVERWERKEN", RetourResultaat, "")
                                            RetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen
                                            Exit Do ' Do while continue
                                            ' Max tijd is bereikt
                                        Else
                                            ' Pause before the next status query.
                                            Thread.Sleep(500)
                                        End If
                                    End If

                                Else
                                    ' A failed status query counts toward the same limit.
                                    liAantalPogingen += 1
                                    ' On the 60th failed or non-final query the result gets the
                                    ' same "still received or processing" code as the other
                                    ' branch.
                                    If liAantalPogingen >= 60 Then
                                        RetourResultaat = ProcessLAVSErrorMessages("STATUSANTWOORD#ONTVANGENOFVERWERKEN", RetourResultaat, "")
                                        RetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen
                                        Exit Do ' Do while continue
                                    End If
                                    Thread.Sleep(500)
                                End If

                            Loop ' Do while continue

                        Else
                            ' Without a reference id there is nothing to poll; the result is
                            ' flagged and the message is not resent.
                            RetourResultaat = ProcessLAVSErrorMessages("#GEENREFERENCEIDONTVANGEN", RetourResultaat, "")
                            RetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarGeenReferenceIDOntvangen
                        End If
                    Catch ex As Exception
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()

                        ' Each pass that ends in an exception counts as one failed send.
                        liAantalPogingenZolang += 1

                        If lsDatadumpfile <> "" Then
                            ' Every failed send is logged with its attempt number and the
                            ' exception text when a dump file is set.
                            ToDump("Error versturen ExporteerResultatenInventarisatieZaak nr. " & liAantalPogingenZolang.ToString & ": " & ex.Message.ToString, lsDatadumpfile)
                        End If

                        'Error output doorgeven als opnieuw verzoek het ingestelde aantal pogingen heeft bereikt
                        If liAantalPogingenZolang >= liLAVSHerhaalVerzendenBericht Then
                            ' The readable address or complex-part label travels with the final
                            ' error text.
                            RetourResultaat = ProcessLAVSErrorMessages(ex.Message, RetourResultaat, lsAdresAanduiding)
                        Else
                            If Not IsNothing(lvVoortgangscherm) Then
                                ' The progress line shows the number of the attempt about to
                                ' start, one more than the failures so far.
                                AddVoortgang(TEKSTLAVS(69) & " " & (liAantalPogingenZolang + 1).ToString, lvVoortgangscherm)
                                Thread.Sleep(50)
                            End If
                            ' Restarts the outer Do with the same loBericht and client.
                            Continue Do
                        End If

                    End Try

                ' Reached after a send that returned, whatever the polling outcome, or after the
                ' final failed attempt, so the outer loop only repeats through Continue Do.
                Exit Do
                Loop

                ' The client channel is closed; a faulted channel is aborted instead.
                Try
                    ' Runs on every path that reached the send, whether it succeeded or not.
                    lPortaalServicePort.Close()
                Catch
                    lPortaalServicePort.Abort()
                End Try

            End If
        End If

        'Resultaat terug geven
        Return RetourResultaat
    End Function


#End Region


End Class

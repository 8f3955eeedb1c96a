' Retrieves the analysis result and the PDF certificate for one request GUID from a WCF web
' service, and turns the result into an XML file in the current project directory. Callers first
' set the write-only properties: activation key, directory, credentials, endpoint address, project
' data, XSD and dump options. Every operation returns a status string and does no work until
' Activation has matched. LeesAnalyseresultatenEnMaakXML calls the service and passes the response
' to MaakXMLResultatenBestand, which builds 1-based sample and result arrays (through
' ComponentCodeToTekst and converteervezelsnaarNEN2991) and hands them to
' IxdeRa.AnalyseResultaten; XMLFilenaam then exposes the chosen file. HaalPDFCertificatenBestandOp
' saves the certificate bytes as a PDF, and both service calls share the static certificate-check
' flag.
Imports IxdeRa.AnalyseResultaten

Public Class AnalyseResultatenDetect

    ''' <summary>
    ''' Access gate, set only by the Activation setter; LeesAnalyseresultatenEnMaakXML,
    ''' MaakXMLResultatenBestand and HaalPDFCertificatenBestandOp return "No license" while it is
    ''' False.
    ''' </summary>
    Dim lbToegangAkkoord As Boolean = False
    ''' <summary>
    ''' Outcome of the last server certificate check, written by the shared
    ''' ValidateRemoteCertificate callback: "0" is reset before each service call, "1" means
    ''' accepted and "2" means rejected. Being Shared, it is one value for all instances.
    ''' </summary>
    Private Shared Property gsCallBackCertificateValidation As String
    ''' <summary>
    ''' Prefixed directly to the XML and PDF file names with no separator added, so it must already
    ''' end with a path separator.
    ''' </summary>
    Dim lsDirProjectAktueel As String = ""

    ''' <summary>
    ''' Appears in the generated XML and PDF file names and in the project record's ProjectCode.
    ''' </summary>
    Dim lsProjectCode As String = ""
    Dim lsProjectAdres As String = ""
    Dim lsProjectPlaats As String = ""


    ''' <summary>
    ''' Copied into the WCF client's UserName credentials before each service call.
    ''' </summary>
    Dim lsDLinkUsername As String = ""
    Dim lsDlinkPassword As String = ""
    ''' <summary>
    ''' Endpoint URI for both service calls; text that EndpointAddress cannot parse makes the calls
    ''' return "3|" plus the exception message.
    ''' </summary>
    Dim lsRemoteAddressActive As String = ""
    ''' <summary>
    ''' Passed unchanged to SchrijfXMLAnalyseresultaten along with the target file.
    ''' </summary>
    Dim lsXSDOpdrachtbestandToUse As String = ""
    Dim lsSoftwarenaam As String = ""

    ''' <summary>
    ''' Holds the XML path only after a successful LeesAnalyseresultatenEnMaakXML; both public
    ''' service methods clear it at their start.
    ''' </summary>
    Dim lsXMLFilenaam As String = ""

    ''' <summary>
    ''' ToDump checks this flag itself, so calls to ToDump made without testing it still write
    ''' nothing when it is False.
    ''' </summary>
    Dim lbMakeDataDump As Boolean = False
    Dim lsMakeDataDumpFile As String = ""


    ''' <summary>
    ''' Only an exact match with the fixed key grants access. Setting any other value later
    ''' withdraws access that was granted earlier.
    ''' </summary>
    Public WriteOnly Property Activation() As String
        Set(ByVal Value As String)
            If Value = "EUIO320UVBN987SRE94" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property

    Public WriteOnly Property DirProjectAktueel() As String
        Set(ByVal Value As String)
            lsDirProjectAktueel = Value
        End Set
    End Property

    Public WriteOnly Property DLinkUsername() As String
        Set(ByVal Value As String)
            lsDLinkUsername = Value
        End Set
    End Property

    Public WriteOnly Property DlinkPassword() As String
        Set(ByVal Value As String)
            lsDlinkPassword = Value
        End Set
    End Property

    Public WriteOnly Property RemoteAddressActive() As String
        Set(ByVal Value As String)
            lsRemoteAddressActive = Value
        End Set
    End Property

    Public WriteOnly Property ProjectAdres() As String
        Set(ByVal Value As String)
            lsProjectAdres = Value
        End Set
    End Property

    Public WriteOnly Property ProjectPlaats() As String
        Set(ByVal Value As String)
            lsProjectPlaats = Value
        End Set
    End Property

    Public WriteOnly Property ProjectCode() As String
        Set(ByVal Value As String)
            lsProjectCode = Value
        End Set
    End Property

    Public WriteOnly Property XSDOpdrachtbestandToUse() As String
        Set(ByVal Value As String)
            lsXSDOpdrachtbestandToUse = Value
        End Set
    End Property


    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal Value As String)
            lsSoftwarenaam = Value
        End Set
    End Property

    ''' <summary>
    ''' Enables the diagnostic log; the lines go to the file in MakeDataDumpFile, opened in append
    ''' mode on each write.
    ''' </summary>
    Public WriteOnly Property MakeDataDump() As Boolean
        Set(ByVal Value As Boolean)
            lbMakeDataDump = Value
        End Set
    End Property

    Public WriteOnly Property MakeDataDumpFile() As String
        Set(ByVal Value As String)
            lsMakeDataDumpFile = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared without a type, so it returns Object. It is empty after any call that did not end
    ''' in "OK", so it should be read before calling HaalPDFCertificatenBestandOp, which clears it.
    ''' </summary>
    ReadOnly Property XMLFilenaam
        Get
            XMLFilenaam = lsXMLFilenaam
        End Get
    End Property
    ''' <summary>
    ''' Returns "No license", "Onjuiste GUID kenmerk!", "3|" plus a message for endpoint or client
    ''' setup failures, "FILENOTCREATED", "SSLNIETCORRECT", "NOGNIETBESCHIKBAAR", "ERROR:" plus a
    ''' message, or "OK". giNr14Records and the 1-based gs14Records are passed through for the
    ''' sample-type lookup.
    ''' </summary>
    Function LeesAnalyseresultatenEnMaakXML(ByVal lsGuidID As String, giNr14Records As Integer, gs14Records As String()) As String

        If lbToegangAkkoord = False Then
            LeesAnalyseresultatenEnMaakXML = "No license"
            Exit Function
        End If
        ' Cleared first so that no failure path leaves the previous call's file name visible
        ' through XMLFilenaam.
        lsXMLFilenaam = ""

        If lbMakeDataDump = True Then
            ToDump("LeesAnalyseresultatenEnMaakXML voor: " & lsGuidID)
        End If

        Dim liGuidID As Guid = Nothing
        Dim lsXMLFile As String = ""
        ' The Guid constructor throws on malformed or missing text; clearing lsGuidID is what
        ' marks the failure. Guid is a structure, so the empty-string test is the one that
        ' decides.
        Try
            liGuidID = New Guid(lsGuidID)
        Catch ex As Exception
            If lbMakeDataDump = True Then ToDump("lsGuidID niet correct om te zeteen naar GUID: " & lsGuidID)
            lsGuidID = ""
        End Try
        If lsGuidID = "" OrElse IsNothing(liGuidID) Then
            LeesAnalyseresultatenEnMaakXML = "Onjuiste GUID kenmerk!"
            Exit Function
        End If
        Dim liRequest As New DetectWebserviceKoppeling.AnalyseResultaatRequest With {
            .AanvraagId = liGuidID
        }

        Dim liEndPointAddress As System.ServiceModel.EndpointAddress
        Try
            liEndPointAddress = New System.ServiceModel.EndpointAddress(lsRemoteAddressActive)
        Catch ex As Exception
            ToDump("Verzenden aan Detect niet correct verlopen D")
            ToDump(ex.Message.ToString)
            LeesAnalyseresultatenEnMaakXML = "3|" & ex.Message.ToString
            Exit Function
        End Try

        Dim liWebservice As DetectWebserviceKoppeling.LabuitwisselingClient
        Try
            ' "Ws2007Binding" names an endpoint configuration that WCF looks up in the application
            ' configuration; the constructor throws if it is absent, and that ends in "3|".
            liWebservice = New DetectWebserviceKoppeling.LabuitwisselingClient("Ws2007Binding", liEndPointAddress)
        Catch ex As Exception
            ToDump("Verzenden aan Detect niet correct verlopen C")
            ToDump(ex.Message.ToString)
            LeesAnalyseresultatenEnMaakXML = "3|" & ex.Message.ToString
            Exit Function
        End Try
        liWebservice.ClientCredentials.UserName.UserName = lsDLinkUsername
        liWebservice.ClientCredentials.UserName.Password = lsDlinkPassword

        ' configure the ServicePointManager to consider the 'certificate validation callback (ValidateRemoteCertificate) ok
        gsCallBackCertificateValidation = "0"
        ' ServicePointManager's callback applies to the whole process. The flag is reset just
        ' before the call, so a "2" seen afterwards comes from a handshake that started after the
        ' reset.
        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate

        Try
            Dim liResponse As DetectWebserviceKoppeling.AnalyseResultaatDataResponse = liWebservice.GetAnalyseResultaat(liRequest)
            ' MaakXMLResultatenBestand returns "0" on success; "1" and "No license" both map to
            ' FILENOTCREATED. Exceptions raised inside it, such as a sample whose Resultaten is
            ' Nothing, reach the Catch below.
            If MaakXMLResultatenBestand(liResponse, liRequest.AanvraagId.ToString, lsXMLFile, giNr14Records, gs14Records) <> "0" Then
                If lbMakeDataDump = True Then
                    ToDump("Fout. gegevens wel ontvangen maar bestand kan niet aangemaakt worden")
                End If
                LeesAnalyseresultatenEnMaakXML = "FILENOTCREATED"
                Exit Function
            Else
                lsXMLFilenaam = lsXMLFile
                If lbMakeDataDump = True Then
                    ToDump("Resultaten ontvangen en bestand correct aangemaakt")
                End If

            End If
            LeesAnalyseresultatenEnMaakXML = "OK"
        Catch ex As Exception
            ' Tested before the fault type, so a rejected certificate is reported as
            ' SSLNIETCORRECT whatever exception WCF raised for it.
            If gsCallBackCertificateValidation = "2" Then
                If lbMakeDataDump = True Then
                    ToDump("Fout bij ontvangen resultaten: SSL niet correct")
                End If
                LeesAnalyseresultatenEnMaakXML = "SSLNIETCORRECT"
                Exit Function
            End If
            Dim lbBeschikbaar As Boolean = False
            Try
                ' TryCast yields Nothing unless ex is the typed fault with which the service
                ' reports a result that is not ready yet; Object.Equals(ex, Nothing) is False, so
                ' the flag is True only for that fault.
                lbBeschikbaar = Object.Equals(ex, TryCast(ex, System.ServiceModel.FaultException(Of DetectWebserviceKoppeling.AnalyseResultaatNogNietBeschikbaar)))
            Catch ex2 As Exception

            End Try
            If lbBeschikbaar = True Then
                If lbMakeDataDump = True Then
                    ToDump("Melding bij ontvangen resultaten: Nog niet beschikbaar")
                End If
                LeesAnalyseresultatenEnMaakXML = "NOGNIETBESCHIKBAAR"
                Exit Function
            End If

            If lbMakeDataDump = True Then
                ToDump("Fout bij ontvangen resultaten: " & ex.Message)
            End If
            LeesAnalyseresultatenEnMaakXML = "ERROR:" & ex.Message
            Exit Function
        Finally
            Try
                ' The Finally also runs after each Exit Function above. Close throws on a faulted
                ' channel, and Abort then releases it without the closing handshake.
                liWebservice.Close()
            Catch exClose As Exception
                liWebservice.Abort()
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Accepts the server certificate only when SslPolicyErrors is None, and records the outcome in
    ''' the shared flag that both service methods read when a call fails.
    ''' </summary>
    Private Shared Function ValidateRemoteCertificate(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, policyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        If policyErrors = Net.Security.SslPolicyErrors.None Then
            gsCallBackCertificateValidation = "1"
            Return True
        Else
            Console.WriteLine("Certificate error: {0}", policyErrors)
            ' Do not allow this client to communicate with unauthenticated servers.
            gsCallBackCertificateValidation = "2"
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns Object: "0" when the XML is written, "1" when there are no samples or the writer
    ''' fails, and "No license". lsXMLFile is set ByRef as soon as a name is chosen, even if writing
    ''' fails later.
    ''' </summary>
    Function MaakXMLResultatenBestand(lsResponse As DetectWebserviceKoppeling.AnalyseResultaatDataResponse, lsGUIDAanvraag As String, ByRef lsXMLFile As String, giNr14Records As Integer, gs14Records As String())
        If lbToegangAkkoord = False Then
            MaakXMLResultatenBestand = "No license"
            Exit Function
        End If

        Dim lsAsbestgehalte As String = ""
        Dim lsAnalyseNR As String = ""

        Dim lsOmschrijving As String = ""


        Dim loAnalyseProject As DefAnalyseprojecten = Nothing

        Dim giCountAnalyseMonster As Integer = 0
        Dim gaAnalyseMonster As DefAnalysemonsters() = Nothing

        Dim giCountAnalyseResultaat As Integer = 0
        Dim gaAnalyseResultaat As DefAnalyseResultaten() = Nothing

        Dim lsAnalyseNaam As String = ""

        '--------------------------------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------------------------------

        Dim liTel As Integer = 0
        ' Picks the output name. It tries ..._DETECT.XML first, then ..._DETECT1.XML,
        ' ..._DETECT2.XML and so on. An existing file is deleted so its name can be reused; if the
        ' delete fails (for example, the file is locked), the next number is tried. Example: a
        ' locked R_P1_<guid>_DETECT.XML leads to R_P1_<guid>_DETECT1.XML.
        Do While liTel >= 0
            If liTel = 0 Then
                lsXMLFile = lsDirProjectAktueel & "R_" & lsProjectCode & "_" & lsGUIDAanvraag & "_DETECT.XML"
            Else
                lsXMLFile = lsDirProjectAktueel & "R_" & lsProjectCode & "_" & lsGUIDAanvraag & "_DETECT" & liTel.ToString & ".XML"
            End If
            If IO.File.Exists(lsXMLFile) = False Then Exit Do
            Try
                If IO.File.Exists(lsXMLFile) = True Then IO.File.Delete(lsXMLFile)
                If IO.File.Exists(lsXMLFile) = False Then
                    Exit Do
                End If
            Catch ex As Exception

            End Try
            liTel = liTel + 1
        Loop
        If lbMakeDataDump = True Then
            ToDump("XML bestand aanmaken voor " & lsGUIDAanvraag & ". Bestandsnaam: " & lsXMLFile)
        End If


        ' This helper is used only by TypeMonsterCodeToTekst to turn the sample-type code found in
        ' the 14-records into text.
        Dim lsAlgemeen As New MelleRia.Algemeen With {
            .Activation = "M45NJ67X3Z1B78U9IWEOPP67HOKS1DJ"
        }

        ' The order IDs, client code, contact and coordinator are fixed placeholders; only the
        ' certificate number, dates and lab project code come from the response.
        loAnalyseProject.IDOpdracht = "1"
        loAnalyseProject.IdOpdrachtLaboratorium = "1"
        loAnalyseProject.Klantcode = "n.b."
        loAnalyseProject.Certificaatnummer = lsResponse.CertificaatNummer
        loAnalyseProject.CertificaatDatum = lsResponse.CertificaatAfgifteDatum.ToString
        ' An empty certificate date is replaced by the current time, converted to text through
        ' implicit Date-to-String conversion.
        If loAnalyseProject.CertificaatDatum = "" Then loAnalyseProject.CertificaatDatum = Now
        loAnalyseProject.ProjectCode = lsProjectCode
        loAnalyseProject.ProjectNaam = lsProjectAdres & " " & lsProjectPlaats
        lsOmschrijving = "n.b."
        loAnalyseProject.ContactpersoonNaam = lsOmschrijving
        ' The two lab dates fall back in a chain: DatumLabopdracht to the certificate date, and
        ' DatumOntvangstLabOpdracht to DatumLabopdracht, so each ends up non-empty.
        loAnalyseProject.DatumLabopdracht = lsResponse.OntvangstDatum.ToString
        If loAnalyseProject.DatumLabopdracht = "" Then loAnalyseProject.DatumLabopdracht = loAnalyseProject.CertificaatDatum
        loAnalyseProject.DatumOntvangstLabOpdracht = lsResponse.OntvangstDatum.ToString()
        If loAnalyseProject.DatumOntvangstLabOpdracht = "" Then loAnalyseProject.DatumOntvangstLabOpdracht = loAnalyseProject.DatumLabopdracht

        loAnalyseProject.ProjectCoordinatorLab = "n.b."
        loAnalyseProject.Ordernummer = lsResponse.ProjectCodeLab
        loAnalyseProject.Opmerking = ""
        loAnalyseProject.Status = "Definitief"

        'preparing monsters
        Dim liCountMonsters As Integer = -1
        ' A Monsters value of Nothing throws and leaves the count at -1, which returns "1". An
        ' empty array gives 0: the loop is skipped and a file with no samples is still written.
        Try
            liCountMonsters = lsResponse.Monsters.Length
        Catch ex As Exception
        End Try
        If liCountMonsters = -1 Then
            If lbMakeDataDump = True Then
                ToDump("XML bestand niet aangemaakt omdat er geen monster aanwezig is")
            End If
            Return "1"
        End If
        ' The response arrays are 0-based while the local arrays are filled from index 1, hence
        ' the liCountT1 - 1 indexing.
        For liCountT1 As Integer = 1 To liCountMonsters
            Dim lsLabNumber As String = lsResponse.Monsters(liCountT1 - 1).Monsternummer

            '14 records
            Dim lsAsbestGefundenKoppel As String = "|" 'aasbest vs LAOBSTGASB 
            Dim lsMonstermatrix As String = "|"
            Dim lsMonstersoort As String = ""
            Dim lsMateriaal As String = "|"
            Dim lsDatummonstername As String = ""
            Dim lsTijdMonstername As String = ""
            Dim lsBarcodes As String = ""
            Dim lsTeverzendenNR As String = ""
            Dim lsVerpakking As String = ""
            Dim lsOpmerking As String = ""
            Dim lsAsbestMatrix As String = "|"
            Dim lsStatus As String = ""

            giCountAnalyseMonster = giCountAnalyseMonster + 1
            ' Sizing each array to the running count leaves index 0 unused. The writer receives
            ' the 1-based arrays together with their counts.
            ReDim Preserve gaAnalyseMonster(giCountAnalyseMonster)

            With gaAnalyseMonster(giCountAnalyseMonster)
                .idAnlMons = "1"
                .idAnlMonsLaboratorium = "1"
                .AnlMonsCertificaatNummer = lsLabNumber
                .AnlMons = lsLabNumber
                ' A missing or empty analysis date in the response falls back to the current time.
                ' The same response date is used for every sample.
                If IsNothing(lsResponse.Analysedatum) = True OrElse lsResponse.Analysedatum.ToString = "" Then
                    .AnalyseDatum = Date.Now
                Else
                    .AnalyseDatum = lsResponse.Analysedatum
                End If
                .ToepassingNaam = lsResponse.Monsters(liCountT1 - 1).WaargenomenMateriaal
                ' The observed material from the response goes to ToepassingNaam. MonsterNemer
                ' instead receives the pipe-formatted initial "|" value, or "n.b." when formatting
                ' returns empty.
                lsMateriaal = AlgemeenDetect.OpmaakPipe(lsMateriaal)
                If lsMateriaal = "" Then lsMateriaal = "n.b."
                .MonsterNemer = lsMateriaal
                .MonsternemerCertificaat = ""

                ' Scans 14-records 1 to giNr14Records, comparing field 4 with the lab number
                ' case-insensitively and taking field 3 as the sample type. The last match wins.
                ' With no match, lsMonstersoort stays empty.
                If giNr14Records > 0 Then
                    For liNr14 As Integer = 1 To giNr14Records
                        Dim lsRecord As String = gs14Records(liNr14)
                        If AlgemeenDetect.GetField(lsRecord, 4).ToLower = lsLabNumber.ToLower Then
                            lsMonstersoort = AlgemeenDetect.GetField(lsRecord, 3)
                        End If
                    Next
                End If
                ' The "kleefmonster" tests below compare against this converted text, not against
                ' the raw code.
                lsOmschrijving = lsAlgemeen.TypeMonsterCodeToTekst(lsMonstersoort)
                .Monstersoort = lsOmschrijving
                .Opmerking = ""
                .Barcode = lsBarcodes
                .DatumMonstername = lsDatummonstername
                .TijdMonstername = lsTijdMonstername
                .Verpakking = lsVerpakking
                .Status = "Definitief"
                ' Index is the sample's 1-based position. The link to the project is always 1
                ' because only one project record exists.
                .Index = liCountT1
                .IndexKoppelAnalyseprojecten = 1
            End With

            If lsResponse.Monsters(liCountT1 - 1).Resultaten.Length > 0 Then
                For liCountT4 As Integer = 1 To lsResponse.Monsters(liCountT1 - 1).Resultaten.Length
                    giCountAnalyseResultaat = giCountAnalyseResultaat + 1
                    ReDim Preserve gaAnalyseResultaat(giCountAnalyseResultaat)
                    With gaAnalyseResultaat(giCountAnalyseResultaat)
                        ' Links each result to its parent sample through the sample's 1-based
                        ' index in gaAnalyseMonster.
                        .IndexKoppelAnalysemonsters = giCountAnalyseMonster
                        lsAnalyseNR = lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).ComponentCode
                        lsAsbestgehalte = lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Meetwaarde
                        ' Passed ByRef: sets lsAnalyseNaam and appends the unit to
                        ' lsAsbestgehalte. Example: code "311" with value "2,5" gives name
                        ' "Crocidoliet (blauwe asbest)" and value "2,5 %".
                        ComponentCodeToTekst(lsAnalyseNR, lsAnalyseNaam, lsAsbestgehalte, lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Omschrijving)
                        .AnalyseNaam = lsAnalyseNaam
                        ' For a kleefmonster whose value is "Pos." in any case, the raw value
                        ' replaces the value with the appended unit.
                        If gaAnalyseMonster(giCountAnalyseMonster).Monstersoort.ToLower = "kleefmonster" AndAlso lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Meetwaarde.ToLower = "Pos.".ToLower Then
                            lsAsbestgehalte = lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Meetwaarde
                        End If
                        .Meetwaarde = lsAsbestgehalte
                        .Componentcode = lsAnalyseNR
                        .Analysenorm = ""
                        .AnalyseTechniek = ""
                        .MonsterVoorbehandeling = ""
                        .Opmerking = ""
                        .Certificering = ""
                        .Status = "Definitief"

                        ' For code 10006 on an adhesive sample, a second result is added with
                        ' component code "RALVORIA100006" and name "Asbest". Its value is the fibre
                        ' count mapped to a class by converteervezelsnaarNEN2991.
                        If lsAnalyseNR = "10006" AndAlso gaAnalyseMonster(giCountAnalyseMonster).Monstersoort.ToLower = "kleefmonster" Then
                            ' The extra record takes the next index and points to the same sample.
                            ' The first record already stored Componentcode "10006" before
                            ' lsAnalyseNR is overwritten.
                            giCountAnalyseResultaat = giCountAnalyseResultaat + 1
                            ReDim Preserve gaAnalyseResultaat(giCountAnalyseResultaat)
                            gaAnalyseResultaat(giCountAnalyseResultaat).IndexKoppelAnalysemonsters = giCountAnalyseMonster
                            lsAnalyseNR = "RALVORIA100006"
                            ' The raw value is read again because ComponentCodeToTekst appended "
                            ' vs/cm²" to lsAsbestgehalte, which would not parse as a number.
                            lsAsbestgehalte = lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Meetwaarde
                            gaAnalyseResultaat(giCountAnalyseResultaat).AnalyseNaam = "Asbest"
                            If gaAnalyseMonster(giCountAnalyseMonster).Monstersoort.ToLower = "kleefmonster" AndAlso lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Meetwaarde.ToLower = "Pos.".ToLower Then
                                lsAsbestgehalte = lsResponse.Monsters(liCountT1 - 1).Resultaten(liCountT4 - 1).Meetwaarde
                            End If
                            ' Example: a raw value of "250" falls in the band above 100 and up to
                            ' 500, so this record stores "+".
                            gaAnalyseResultaat(giCountAnalyseResultaat).Meetwaarde = converteervezelsnaarNEN2991(lsAsbestgehalte)
                            gaAnalyseResultaat(giCountAnalyseResultaat).Componentcode = lsAnalyseNR
                            gaAnalyseResultaat(giCountAnalyseResultaat).Analysenorm = ""
                            gaAnalyseResultaat(giCountAnalyseResultaat).AnalyseTechniek = ""
                            gaAnalyseResultaat(giCountAnalyseResultaat).MonsterVoorbehandeling = ""
                            gaAnalyseResultaat(giCountAnalyseResultaat).Opmerking = ""
                            gaAnalyseResultaat(giCountAnalyseResultaat).Certificering = ""
                            gaAnalyseResultaat(giCountAnalyseResultaat).Status = "Definitief"
                        End If

                    End With
                Next

            End If


        Next
        Dim lsAsbest As New IxdeRa.AnalyseResultaten With {
            .Activation = "EUIO320UVBN987SRE94"
        }
        ' Any result other than "OK" from the writer is reported as "1". The file name chosen
        ' above is still in lsXMLFile.
        Dim lsResultaat As String = lsAsbest.SchrijfXMLAnalyseresultaten(loAnalyseProject, giCountAnalyseMonster, gaAnalyseMonster, giCountAnalyseResultaat, gaAnalyseResultaat, lsXMLFile, lsXSDOpdrachtbestandToUse)
        If lsResultaat <> "OK" Then
            If lbMakeDataDump = True Then
                ToDump("XML bestand niet correct opgeslagen: " & lsResultaat)
            End If
            Return "1"
        End If
        If lbMakeDataDump = True Then
            ToDump("XML bestand correct aangemaakt voor " & lsGUIDAanvraag)
        End If
        Return "0"

    End Function

    ''' <summary>
    ''' Known component codes get a fixed name and unit. For any other code, the name is the
    ''' Omschrijving text up to its first colon, or the whole text if it has none. Example: "9999"
    ''' with "Asbest totaal: mg/kg" gives "Asbest totaal", and the value stays unchanged because no
    ''' unit is set.
    ''' </summary>
    Private Sub ComponentCodeToTekst(ByRef lsComponentcode As String, ByRef lsAnalysenaam As String, ByRef lsMeetwaarde As String, ByRef lsAlternatief As String)
        Dim lsMeeteenheid As String = ""
        lsAnalysenaam = ""
        '##########################################
        If lsComponentcode = "311" Then
            lsAnalysenaam = "Crocidoliet (blauwe asbest)"
            lsMeeteenheid = "%"
            '##########################################
        ElseIf lsComponentcode = "312" Then
            lsAnalysenaam = "Amosiet (bruine asbest)"
            lsMeeteenheid = "%"
            '##########################################
        ElseIf lsComponentcode = "314" Then
            lsAnalysenaam = "Chrysotiel (witte asbest)"
            lsMeeteenheid = "%"
            '##########################################
        ElseIf lsComponentcode = "256" Then
            lsAnalysenaam = "Actinoliet (groene asbest)"
            lsMeeteenheid = "%"
            '##########################################
        ElseIf lsComponentcode = "298" Then
            lsAnalysenaam = "Anthophylliet (gele asbest)"
            lsMeeteenheid = "%"
            '##########################################
        ElseIf lsComponentcode = "1583" Then
            lsAnalysenaam = "Tremoliet (grijze asbest)"
            lsMeeteenheid = "%"
            '##########################################
        ElseIf lsComponentcode = "1870" Then
            lsAnalysenaam = "Hechtgebondenheid"
            lsMeeteenheid = "-"
            '##########################################
        ElseIf lsComponentcode = "3123" Then
            lsAnalysenaam = "Bemonsteringsoppervlak"
            lsMeeteenheid = "mm²"
            '##########################################
        ElseIf lsComponentcode = "2057" Then
            lsAnalysenaam = "Gemeten asbestconcentratie veq/m³"
            lsMeeteenheid = "veq/m³"
            '##########################################
        ElseIf lsComponentcode = "2058" Then
            lsAnalysenaam = "Ondergrens veq/m³"
            lsMeeteenheid = "veq/m³"
            '##########################################
        ElseIf lsComponentcode = "2059" Then
            lsAnalysenaam = "Bovengrens veq/m³"
            lsMeeteenheid = "veq/m³"
            '##########################################
        ElseIf lsComponentcode = "10001" Then
            lsAnalysenaam = "Vergroting"
            lsMeeteenheid = "x"
            '##########################################
        ElseIf lsComponentcode = "10002" Then
            lsAnalysenaam = "Aantal beeldvelden"
            lsMeeteenheid = "-"
            '##########################################
        ElseIf lsComponentcode = "10003" Then
            lsAnalysenaam = "Aantal chrysotielvezels"
            lsMeeteenheid = "-"
            '##########################################
        ElseIf lsComponentcode = "10004" Then
            lsAnalysenaam = "Aantal amfiboolvezels"
            lsMeeteenheid = "-"
            '##########################################
        ElseIf lsComponentcode = "10005" Then
            lsAnalysenaam = "Gemeten asbestconcentratie veq/cm²"
            lsMeeteenheid = "veq/cm²"
            '##########################################
        ElseIf lsComponentcode = "10006" Then
            lsAnalysenaam = "Gemeten asbestconcentratie vs/cm² (ISO 16000-27)"
            lsMeeteenheid = "vs/cm²"
            '##########################################
        ElseIf lsComponentcode = "10007" Then
            lsAnalysenaam = "Gemeten asbestconcentratie v/m³"
            lsMeeteenheid = "v/m³"
            '##########################################
        ElseIf lsComponentcode = "10008" Then
            lsAnalysenaam = "Ondergrens v/m³"
            lsMeeteenheid = "v/m³"
            '##########################################
        ElseIf lsComponentcode = "10009" Then
            lsAnalysenaam = "Bovengrens v/m³"
            lsMeeteenheid = "v/m³"
            '##########################################
        ElseIf lsComponentcode = "10010" Then
            lsAnalysenaam = "Aantal cristobaliet deeltjes"
            lsMeeteenheid = "-"
            '##########################################
        ElseIf lsComponentcode = "10011" Then
            lsAnalysenaam = "Aantal keramische vezels"
            lsMeeteenheid = "-"
            '##########################################
        ElseIf lsComponentcode = "10012" Then
            lsAnalysenaam = "Aantal MMMF vezels"
            lsMeeteenheid = "-"
        Else
            lsAnalysenaam = lsAlternatief
            If lsAlternatief.IndexOf(":") > -1 Then
                lsAnalysenaam = lsAlternatief.Substring(0, lsAlternatief.IndexOf(":"))
            End If
        End If

        ' The unit is appended with a space unless it is empty or "-". Example: code "2057" with
        ' "1200" gives "1200 veq/m³", while code "1870" leaves the value unchanged.
        If lsMeeteenheid <> "" And lsMeeteenheid <> "-" Then lsMeetwaarde = lsMeetwaarde & " " & lsMeeteenheid

    End Sub

    ''' <summary>
    ''' Returns "No license", "Onjuiste GUID kenmerk!", "3|" plus a message, "OK" or "NOTOK".
    ''' Certificate rejection, not-yet-available and other service errors all return "NOTOK" and
    ''' differ only in the dump log. On success, the saved path is appended to the caller's 1-based
    ''' list and its count is increased.
    ''' </summary>
    Public Function HaalPDFCertificatenBestandOp(lsGuidID As String, ByRef liNrBijlagenRetour As Integer, ByRef lsBijlagenRetour As String()) As String

        If lbToegangAkkoord = False Then
            HaalPDFCertificatenBestandOp = "No license"
            Exit Function
        End If
        ' Also clears the XML name from a previous LeesAnalyseresultatenEnMaakXML, so XMLFilenaam
        ' must be read before this call.
        lsXMLFilenaam = ""
        Dim liGuidID As Guid = Nothing
        Dim lsXMLFile As String = ""
        Try
            liGuidID = New Guid(lsGuidID)
        Catch ex As Exception
            lsGuidID = ""
        End Try
        If lsGuidID = "" OrElse IsNothing(liGuidID) Then
            HaalPDFCertificatenBestandOp = "Onjuiste GUID kenmerk!"
            Exit Function
        End If
        Dim liRequest As New DetectWebserviceKoppeling.AnalyseResultaatRequest With {
            .AanvraagId = liGuidID
        }

        Dim loEndPointAddress As System.ServiceModel.EndpointAddress
        Try
            loEndPointAddress = New System.ServiceModel.EndpointAddress(lsRemoteAddressActive)
        Catch ex As Exception
            ToDump("Verzenden aan Detect niet correct verlopen D")
            ToDump(ex.Message.ToString)
            HaalPDFCertificatenBestandOp = "3|" & ex.Message.ToString
            Exit Function
        End Try

        Dim liWebservice As DetectWebserviceKoppeling.LabuitwisselingClient
        Try
            liWebservice = New DetectWebserviceKoppeling.LabuitwisselingClient("Ws2007Binding", loEndPointAddress)
        Catch ex As Exception
            ToDump("Verzenden aan Detect niet correct verlopen C")
            ToDump(ex.Message.ToString)
            HaalPDFCertificatenBestandOp = "3|" & ex.Message.ToString
            Exit Function
        End Try
        liWebservice.ClientCredentials.UserName.UserName = lsDLinkUsername
        liWebservice.ClientCredentials.UserName.Password = lsDlinkPassword

        ' configure the ServicePointManager to consider the 'certificate validation callback (ValidateRemoteCertificate) ok
        gsCallBackCertificateValidation = "0"
        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate

        Try
            Dim liResponse As Byte() = liWebservice.GetCertificaat(liRequest)

            ' Uses lsGuidID as the caller passed it, while the XML name uses the Guid's normalized
            ' ToString form, so the two names can differ in case or braces for the same request.
            Dim lsBestandsnaam As String = "R_" & lsProjectCode & "_" & lsGuidID & "_DETECT"
            Dim lsTel As String = ""
            Dim liTeller As Integer = 0
            ' Deletes an existing PDF so its name can be reused; if the delete fails, it tries _1,
            ' _2 and so on, and stops at the first name that does not exist. Example: a locked
            ' R_P1_x_DETECT.pdf leads to R_P1_x_DETECT_1.pdf.
            Do
                If IO.File.Exists(lsDirProjectAktueel & lsBestandsnaam & lsTel & ".pdf") = True Then
                    Try
                        IO.File.Delete(lsDirProjectAktueel & lsBestandsnaam & lsTel & ".pdf")
                    Catch ex As Exception
                        liTeller = liTeller + 1
                        lsTel = "_" & liTeller.ToString
                    End Try
                Else
                    Exit Do
                End If
            Loop
            Try
                ' The path is added to the caller's list only if the file exists after writing; a
                ' write exception returns "NOTOK".
                IO.File.WriteAllBytes(lsDirProjectAktueel & lsBestandsnaam & lsTel & ".pdf", liResponse)
                If IO.File.Exists(lsDirProjectAktueel & lsBestandsnaam & lsTel & ".pdf") = True Then
                    liNrBijlagenRetour = liNrBijlagenRetour + 1
                    ReDim Preserve lsBijlagenRetour(liNrBijlagenRetour)
                    lsBijlagenRetour(liNrBijlagenRetour) = lsDirProjectAktueel & lsBestandsnaam & lsTel & ".pdf"
                End If
                HaalPDFCertificatenBestandOp = "OK"
                Exit Function
            Catch ex As Exception
                If lbMakeDataDump = True Then
                    ToDump("Fout bij ophalen PDF bijlage, bestand niet goed op te slaan: " & lsDirProjectAktueel & lsBestandsnaam & lsTel & ".pdf")
                End If
                HaalPDFCertificatenBestandOp = "NOTOK"
                Exit Function
            End Try
        Catch ex As Exception
            ' A rejected certificate is only logged; it returns the same "NOTOK" as any other
            ' failure.
            If gsCallBackCertificateValidation = "2" Then
                If lbMakeDataDump = True Then
                    ToDump("Fout bij ophalen PDF bijlage: SSLNIETCORRECT")
                End If
            Else
                Dim lbBeschikbaar As Boolean = False
                Try
                    ' Same check as in LeesAnalyseresultatenEnMaakXML: True only for the typed
                    ' fault that means the certificate is not available yet.
                    lbBeschikbaar = Object.Equals(ex, TryCast(ex, System.ServiceModel.FaultException(Of DetectWebserviceKoppeling.AnalyseResultaatNogNietBeschikbaar)))
                Catch ex2 As Exception

                End Try
                If lbBeschikbaar = True Then
                    If lbMakeDataDump = True Then
                        ToDump("Melding bij ophalen PDF bijlage: NOG NIET BESCHIKBAAR voor" & lsGuidID)
                    End If
                Else
                    If lbMakeDataDump = True Then
                        ToDump("Fout bij ophalen PDF bijlage: " & ex.Message.ToString)
                    End If

                End If

            End If
            HaalPDFCertificatenBestandOp = "NOTOK"
            Exit Function
        Finally
            Try
                ' Runs on every exit from the Try, including the Exit Function paths; Abort
                ' handles a channel that cannot be closed normally.
                liWebservice.Close()
            Catch exClose As Exception
                liWebservice.Abort()
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Each call opens the log file in append mode, writes one line prefixed with the current time
    ''' and closes it again. On Error Resume Next makes any failure, such as an empty path or a
    ''' locked file, skip silently without affecting the caller.
    ''' </summary>
    Sub ToDump(ByVal lsTekst As Object)
        If lbMakeDataDump = False Then Exit Sub
        On Error Resume Next
        Dim liFree As Integer = FreeFile()
        FileOpen(liFree, lsMakeDataDumpFile, OpenMode.Append)
        PrintLine(liFree, Now.ToString & ": " & lsTekst)
        FileClose(liFree)
        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' Maps a numeric count to a class: below 1 gives "-", 1 to 100 gives "+/-", above 100 up to
    ''' 500 gives "+", and above 500 gives "++". Text that does not parse, such as "Pos.", gives "".
    ''' If the helper cannot be created, the input is returned unchanged.
    ''' </summary>
    Function converteervezelsnaarNEN2991(ByVal Meetwaarde As String) As String
        Dim lbLicenseOk As Boolean
        Dim lsNEN2991 As String = ""
        Dim lo_Algemeen As RALVORIA.General.RALVORIA_General_Functions
        Try
            lo_Algemeen = New RALVORIA.General.RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", lbLicenseOk)
        Catch ex As Exception
            Return Meetwaarde
        End Try
        ' The -1 sentinel survives a failed parse, so unparsable text falls into the first branch
        ' and yields "".
        Dim liMeetwaarde As Double = -1
        Try
            ' The helper adjusts the decimal separator before parsing. Example: "100" gives 100,
            ' which is "+/-", while "100.5" exceeds 100 and gives "+".
            liMeetwaarde = Double.Parse(lo_Algemeen.CheckAndChangeDecimalSeparator(Meetwaarde))
        Catch ex As Exception

        End Try
        Try
            If liMeetwaarde < 0 Then
                lsNEN2991 = ""
            ElseIf liMeetwaarde < 1 Then
                lsNEN2991 = "-"
            ElseIf liMeetwaarde <= 100 Then
                lsNEN2991 = "+/-"
            ElseIf liMeetwaarde <= 500 Then
                lsNEN2991 = "+"
            Else
                lsNEN2991 = "++"
            End If

        Catch ex As Exception

        End Try
        Return lsNEN2991

    End Function

End Class

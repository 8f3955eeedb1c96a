' Sends an inventory notification for one case to the LAVS service and turns the reply into a
' StructureRetourResultaat, then supplies helpers for progress display, message text and value
' mapping. VerstuurMeldingVoorOpdracht builds a ToevoegenMeldingRequest from instance fields and
' sends it through a WCF PortalServicePortClient, with a client certificate when the endpoint
' needs one. It then polls StatusOpvraging until the reference ID reaches a final status.
' MatchLAVSEnum maps a local value to a LAVS option through the central LAVS file, a _Koppel file
' and, failing both, a selection dialog. LAVSSetBerichtAlgemeen1 prepares an export instance: it
' reads the ini, chooses the endpoint and validates the base settings before anything is sent.
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports BRABEVIO.LAVSReference
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports System.Net.Security
Imports System.IO
Imports System.Xml.Serialization

Partial Public Class BRABEVIO_Export

    ''' <summary>
    ''' lsModus selects the request variant: "INTREKKEN" builds a withdrawal of an earlier
    ''' notification, and any other value builds a normal one. The result always comes back through
    ''' the return value; failures are written into it by ProcessLAVSErrorMessages and are not
    ''' thrown, except where noted below.
    ''' </summary>
    Public Function VerstuurMeldingVoorOpdracht(lsModus As String) As StructureRetourResultaat
        Dim loRetourResults As StructureRetourResultaat
        Dim lsDump As String = ""
        ResetReturnResult(loRetourResults, loRetourResults)

        ' When access was not granted, the function returns GebruikDLLNietToegestaan with empty
        ' message fields and makes no network call.
        If lbToegangAkkoord = False Then
            'Rechten hebben gefaald
            loRetourResults.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan
            loRetourResults.BerichtInfo = ""
            loRetourResults.Bericht = ""
            VerstuurMeldingVoorOpdracht = loRetourResults
            Exit Function
        Else
            'Rechten toegestaan
            If lsZaaknummer = "" Then
                ' An empty case number stops the function before any client or binding is created.
                loRetourResults = ProcessLAVSErrorMessages("Geen ZaakId opgegeven", loRetourResults, "")
                VerstuurMeldingVoorOpdracht = loRetourResults
                Exit Function
            End If

            Dim lvMeldingRequest = New ToevoegenMeldingRequest()
            lvMeldingRequest.stuurgegevens = New BRABEVIO.LAVSReference.Stuurgegevens()
            ' SetStuurgegevens fills the header object in place, so it must run after the
            ' Stuurgegevens instance is attached to the request.
            SetStuurgegevens(lvMeldingRequest.stuurgegevens)
            lvMeldingRequest.zaak = New BRABEVIO.LAVSReference.zaakIdentifier()
            lvMeldingRequest.zaak.id = lsZaaknummer
            lvMeldingRequest.melding = New BRABEVIO.LAVSReference.Melding()

            With lvMeldingRequest.melding
                ' The type is INVENTARISATIE in every mode; only the calamity, withdrawal reason
                ' and identification fields differ between modes.
                .type = meldingType.INVENTARISATIE

                .begin = lsMeldingInventarisatieStart
                .eind = lsMeldingInventarisatieEind
                ' The calamity flag has three outcomes. "-1", or any withdrawal, leaves
                ' calamiteitSpecified False, so the serializer omits the element. "1" sends True,
                ' and any other value, including "", sends False.
                If lsModus = "INTREKKEN" Or lsMeldingCalamiteit = "-1" Then
                    .calamiteitSpecified = False
                Else
                    .calamiteitSpecified = True
                    If lsMeldingCalamiteit = "1" Then
                        .calamiteit = True
                    Else
                        .calamiteit = False
                    End If
                End If


                .diaCnt = lsMeldingAantalDIA
                ' An empty contact person leaves the property unset, so no contact is sent rather
                ' than an empty one.
                If lsMeldingContactpersoon <> "" Then
                    .contactpersoon = lsMeldingContactpersoon
                End If
                .identificatieSpecified = "false"
                ' A withdrawal with no reason given falls back to text 68 from the LAVS text
                ' table. The identification to withdraw is converted with CType, so
                ' lsMeldingInventarisatieIntrekken must hold an integer string; otherwise the cast
                ' throws here, outside the Try below, and the exception reaches the caller.
                If lsModus = "INTREKKEN" Then
                    If lsMeldingInventarisatieIntrekkenReden = "" Then
                        lsMeldingInventarisatieIntrekkenReden = TEKSTLAVS(68)
                    End If
                    .redenAnnulering = lsMeldingInventarisatieIntrekkenReden
                    .identificatieSpecified = "true"
                    .identificatie = CType(lsMeldingInventarisatieIntrekken, Integer)
                End If
            End With

            'Determine remoteadress and certificate required
            Dim lbCertificateRequired As Boolean = False
            ' SetRemoteAdress returns the endpoint and also sets lbCertificateRequired through its
            ' ByRef argument, which decides both the binding security and whether a certificate is
            ' loaded.
            Dim loEndpointAddress As System.ServiceModel.EndpointAddress = SetRemoteAdress(lbCertificateRequired)

            'Add security
            Dim lvSecurity = New System.ServiceModel.BasicHttpSecurity()
            With lvSecurity
                .Mode = System.ServiceModel.BasicHttpSecurityMode.Transport
                .Message.ClientCredentialType = BasicHttpMessageCredentialType.Certificate
                .Transport.ClientCredentialType = HttpClientCredentialType.Certificate
            End With

            Dim lvBinding = New BasicHttpBinding()
            With lvBinding
                .Name = "LAVSBinding"
                .MessageEncoding = GetMessageEncoding(loEndpointAddress)
                .TextEncoding = Encoding.UTF8
                ' Without a required certificate the binding keeps the default security of
                ' BasicHttpBinding, which is None.
                If lbCertificateRequired = True Then
                    .Security = lvSecurity
                End If
            End With
            Dim loBericht = New BRABEVIO.LAVSReference.PortalServicePortClient(CType(lvBinding, System.ServiceModel.Channels.Binding), loEndpointAddress)

            If lbCertificateRequired = True Then
                Dim loCertificateLocation As StoreLocation
                Dim loCertificateStoreName As StoreName
                Dim loCertificateFindType As X509FindType
                ' SetCertificate turns the string settings for store location, store name and find
                ' type into their enum values; SetCertificate on the client then loads the
                ' certificate that matches lsCertificateFindValue from that store.
                SetCertificate(loCertificateLocation, loCertificateStoreName, loCertificateFindType, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
                loBericht.ClientCredentials.ClientCertificate.SetCertificate(loCertificateLocation, loCertificateStoreName, loCertificateFindType, lsCertificateFindValue)
            End If

            ' The validation flag is reset before each send. The callback is set on
            ' ServicePointManager, which is process-wide, so it applies to every HTTPS connection
            ' in the process and not only to this client.
            gsCallBackCertificateValidation = "0"
            Net.ServicePointManager.ServerCertificateValidationCallback = New Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateRemoteCertificate)
            Dim lsResult As String = "0"

            Dim meldingResponse As New BRABEVIO.LAVSReference.ToevoegenMeldingResponse

            ' DoEvents lets the wait cursor and progress text repaint before the blocking service
            ' call freezes the UI thread.
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
            If IsNothing(lvVoortgangscherm) = False Then
                AddVoortgang(TEKSTLAVS(69), lvVoortgangscherm)
                ' Zorg dat alle opdrachten eerst in beeld komen...om overlap te voorkomen...
                Threading.Thread.Sleep(50)
            End If
            ' ACTUAL CALL
            Try
                ' Any exception from here to the end of the Try, including service faults and the
                ' integer cast of the reference ID, goes to the Catch and becomes an error result.
                meldingResponse = loBericht.toevoegenMelding(lvMeldingRequest)

                Cursor.Current = Cursors.Default
                Application.DoEvents()
                If IsNothing(lvVoortgangscherm) = False Then
                    AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                    ' Zorg dat alle opdrachten eerst in beeld komen...om overlap te voorkomen...
                    Threading.Thread.Sleep(50)
                End If
                ' The result is set to OK first; later branches overwrite it only for the specific
                ' status outcomes.
                loRetourResults.Resultaat = EnumResultaatBerichten.OK
                ' Items and ItemsElementName are parallel arrays: the name at index i says which
                ' element Items(i) holds. The first name equal to "referenceid", in any letter
                ' case, supplies the reference ID and ends the search.
                If meldingResponse.ItemsElementName.Count > 0 Then
                    For lsItem = 1 To meldingResponse.ItemsElementName.Count
                        If meldingResponse.ItemsElementName(lsItem - 1).ToString.ToLower = "referenceid" Then
                            loRetourResults.ReferenceIDBericht = meldingResponse.Items(lsItem - 1).ToString
                            Exit For
                        End If
                    Next
                End If
                ' The notification ID is copied whether or not a reference ID was found.
                loRetourResults.MeldingID = meldingResponse.meldingId
                ' Er is nu na ophalen meldingresponse sprake van een referenceID bericht
                If loRetourResults.ReferenceIDBericht <> "" Then
                    If IsNothing(lvVoortgangscherm) = False Then
                        AddVoortgang(TEKSTLAVS(71), lvVoortgangscherm)
                        ' Zorg dat alle opdrachten eerst in beeld komen...om overlap te voorkomen...
                        Threading.Thread.Sleep(50)
                    End If
                    ' The reference ID is stored in the instance field before StatusOpvraging is
                    ' first called in the loop below.
                    liReferenceIDBericht = CType(loRetourResults.ReferenceIDBericht, Integer)
                    ' kan kloppen... dan kun je nog onderzoeken wat status is...
                    Dim loRetour As StructureRetourResultaat
                    Dim liAantalPogingen As Integer = 0
                    ' Each pass asks the status once. For example, if the service answers
                    ' ONTVANGEN five times, each answer is followed by a 500 ms sleep. A sixth
                    ' ONTVANGEN or VERWERKEN answer makes the counter reach 6, which ends the loop
                    ' with OKMaarStatusNogOpVerwerkenOfOntvangen. That is at most six queries and
                    ' about 2.5 seconds of sleeping.
                    Do
                        loRetour = StatusOpvraging()
                        If loRetour.Resultaat = EnumResultaatBerichten.OK Then
                            If IsNothing(lvVoortgangscherm) = False Then
                                AddVoortgang(TEKSTLAVS(72), lvVoortgangscherm)
                                ' Zorg dat alle opdrachten eerst in beeld komen...om overlap te voorkomen...
                                Threading.Thread.Sleep(50)
                            End If
                            loRetourResults.StatusBericht = loRetour.StatusBericht
                            ' Statuses are compared upper-cased, so the service's letter case does
                            ' not matter.
                            If loRetour.StatusBericht.ToUpper = "SUCCESVOLVERWERKT" Then
                                ' OK DAT IS PRIMA
                                loRetourResults.Resultaat = EnumResultaatBerichten.OK
                                Exit Do
                            ElseIf loRetour.StatusBericht.ToUpper = "NIETSUCCESVOLVERWERKT" Then
                                Dim lsBerichtInfo As String = ""
                                ' BerichtInfo is read inside its own Try so that a failure there
                                ' still yields the not-processed result, with empty detail text.
                                Try
                                    lsBerichtInfo = loRetour.BerichtInfo
                                Catch ex As Exception

                                End Try
                                loRetourResults = ProcessLAVSErrorMessages("STATUSANTWOORD#NIETSUCCESVOLVERWERKT", loRetourResults, lsBerichtInfo)
                                loRetourResults.Resultaat = EnumResultaatBerichten.OKMaarStatusNietSuccesvolVerwerktDoorLAVS
                                Exit Do
                            ElseIf loRetour.StatusBericht.ToUpper = "ONTVANGEN" Or loRetour.StatusBericht.ToUpper = "VERWERKEN" Then
                                liAantalPogingen += 1
                                If liAantalPogingen >= 6 Then
                                    loRetourResults = ProcessLAVSErrorMessages("STATUSANTWOORD#ONTVANGENOFVERWERKEN", loRetourResults, "")
                                    ' KUN JE ARTIKEL AFDRUKKEN? NEE...NOG VERWERKING...
                                    loRetourResults.Resultaat = EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen
                                    Exit Do
                                Else
                                    Threading.Thread.Sleep(500)
                                End If
                            Else
                                ' Any status other than the four handled ones ends polling,
                                ' keeping the OK result and the status text copied just above.
                                Exit Do
                            End If
                        Else
                            ' When the status query itself does not return OK, polling stops and
                            ' the result set before the loop is kept.
                            Exit Do
                        End If
                    Loop

                Else
                    ' A reply without a referenceid item is reported as
                    ' OKMaarGeenReferenceIDOntvangen, and no status is polled.
                    loRetourResults = ProcessLAVSErrorMessages("#GEENREFERENCEIDONTVANGEN", loRetourResults, "")
                    loRetourResults.Resultaat = EnumResultaatBerichten.OKMaarGeenReferenceIDOntvangen
                End If
            Catch ex As Exception
                ' The catch path restores the cursor and shows the same progress text as a
                ' completed call, so the screen is never left on the waiting text.
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                If IsNothing(lvVoortgangscherm) = False Then
                    AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                    ' Zorg dat alle opdrachten eerst in beeld komen...om overlap te voorkomen...
                    Threading.Thread.Sleep(50)
                End If
                ' The exception message is passed as the code, so ProcessLAVSErrorMessages
                ' receives raw service or cast messages as well as LAVS codes.
                loRetourResults = ProcessLAVSErrorMessages(ex.Message, loRetourResults, "")
            Finally
                ' Close can throw on a faulted channel; Abort then releases it without the
                ' graceful shutdown, so the client is released whether the call worked or failed.
                Try
                    loBericht.Close()
                Catch exClose As Exception
                    loBericht.Abort()
                End Try
            End Try

        End If
        ' Both the early case-number exit and this line return loRetourResults; only the access
        ' check returns before it is filled by ProcessLAVSErrorMessages or the service path.
        VerstuurMeldingVoorOpdracht = loRetourResults
    End Function

    ''' <summary>
    ''' The label is updated and the form is pumped with DoEvents, so the text appears even while
    ''' the caller keeps the UI thread busy. Each message is also written to the dump file when one
    ''' is configured.
    ''' </summary>
    Public Sub AddVoortgang(ByVal pText As String, ByVal lvForm As Voortgang)
        lvForm.lblVoortgang.Text = pText
        lvForm.BringToFront()
        Application.DoEvents()
        If lsDatadumpfile <> "" Then
            ToDump("Bericht: " & pText, lsDatadumpfile)
        End If
    End Sub

    ''' <summary>
    ''' Maps a LAVS result or error code to display text from the LAVS text table. Matching ignores
    ''' letter case because both sides are lower-cased. For example, "INVALIDOIN" returns text 78.
    ''' pCode must not be Nothing, because ToLower is called on it.
    ''' </summary>
    Public Function SetLAVSMessageToText(ByVal pCode As String) As String
        ' de tekst bij enumeratiefout van LAVS
        Dim liAantalTekstLAVS As Integer
        ' The text table is reloaded from the central config folder on every call, so the lookups
        ' below always use the current file contents.
        LAADTEKSTLAVS(liAantalTekstLAVS, lsDirConfigCentraal)
        Select Case pCode.ToLower
            Case Is = ""
                SetLAVSMessageToText = ""
            Case Is = "ErBestaatAlEenActieveMelding".ToLower
                SetLAVSMessageToText = TEKSTLAVS(73)
            Case Is = "OngeldigeActieStatusAlBekend".ToLower
                SetLAVSMessageToText = TEKSTLAVS(88)
            Case Is = "GeenOpdrachtGevondenMetZaakId".ToLower
                SetLAVSMessageToText = TEKSTLAVS(75)
            Case Is = "GeenZaakIdOpgegeven".ToLower
                SetLAVSMessageToText = TEKSTLAVS(76)
            Case Is = "VerplichtGegevenOntbreekt".ToLower
                SetLAVSMessageToText = TEKSTLAVS(77)
            Case Is = "InvalidOIN".ToLower
                SetLAVSMessageToText = TEKSTLAVS(78)
            Case Is = "OrganisatieGeenGeldigeInventariseerder".ToLower
                SetLAVSMessageToText = TEKSTLAVS(79)
            Case Is = "OKMaarGeenReferenceIDOntvangen".ToLower
                SetLAVSMessageToText = TEKSTLAVS(80)
            Case Is = "OKMaarStatusNietSuccesvolVerwerktDoorLAVS".ToLower
                SetLAVSMessageToText = TEKSTLAVS(81)
            Case Is = "OKMaarStatusNogOpVerwerkenOfOntvangen".ToLower
                SetLAVSMessageToText = TEKSTLAVS(82)
            Case Is = "OpdrachtNietToegewezenAanUwOrganisatie".ToLower
                SetLAVSMessageToText = TEKSTLAVS(83)
            Case Is = "OpgegevenContactpersoonBestaatNiet".ToLower
                SetLAVSMessageToText = TEKSTLAVS(84)
            Case Is = "CertificaatOnjuist".ToLower
                SetLAVSMessageToText = TEKSTLAVS(85)
            Case Is = "OnbekendeFout".ToLower
                SetLAVSMessageToText = TEKSTLAVS(86)
            Case Is = "GebruikDLLNietToegestaan".ToLower
                SetLAVSMessageToText = TEKSTLAVS(87)
            Case Is = "OngeldigeWaardeVoorLaboratorium".ToLower
                SetLAVSMessageToText = TEKSTLAVS(126)
            Case Is = "OngeldigOpdrachttype".ToLower
                SetLAVSMessageToText = TEKSTLAVS(128)
            ' Codes without a mapping are returned unchanged, so the caller still shows something
            ' readable.
            Case Else
                SetLAVSMessageToText = pCode
        End Select
    End Function


    ''' <summary>
    ''' Returns "" for an empty input and "FALSE" when the LAVS file cannot be read or the user
    ''' cancels. Otherwise it returns the LAVS value from the first stage that matches: the LAVS
    ''' file, the _Koppel file, or the dialog. pFile must contain a dot, since the _Koppel name is
    ''' derived from its extension.
    ''' </summary>
    Public Function MatchLAVSEnum(ByVal pValueToCheck As String, ByVal pFile As String, ByRef pProgressForm As Voortgang, ByVal pConcerns As String, pDirConfigCentral As String, pSoftwarename As String, Monstertype As String) As String
        ' teruggave is wat in ralvoria programmatuur als waarde moet worden opgeslagen uit enumeratie van LAVS
        ' pfile moet de naam zijn van het lavs bestand dat de juiste keuzemogelijkheden aangeeft, bijvoorbeeld 'LAVS_Analysenaam.dat'
        ' Onderdeel 1 : Check of inkomende waarde wel in het meegegeven bestand bestaat. Onderdeel 2 : Check of zelf gemaakt koppelbestand (naam_Koppel.dat) bestaat
        '  Dit bestand heeft inkomende waarde enerzijds en de LAVS-waarde anderzijds.
        '     Anders :  Onderdeel 3 - Als beide onvindbaar zijn: vragen, nieuwe optie teruggeven
        If pValueToCheck = "" Or IsNothing(pValueToCheck) Then
            ' A Nothing string compares equal to "" in VB, so both empty and Nothing inputs return
            ' "" before any file is opened.
            MatchLAVSEnum = ""
            Exit Function
        End If
        '   autom zoeken in lavsdirconfig / dan in koppelbestand...anders vraag gebruiker en plaats in koppelbestand
        Dim lsaRecords() As String
        Dim lsaRecordsAppSpecific() As String
        Dim lsAppSpecificFileName As String
        Dim lsResult As String
        Try
            ' The whole file is read with the system default encoding and split on CR LF, giving
            ' one array entry per line; a trailing line break gives a last empty entry.
            Dim fp As New FileStream(pDirConfigCentral & pFile, FileMode.Open, FileAccess.Read)
            Dim sr2 As New StreamReader(fp, Encoding.Default)
            lsaRecords = Split(sr2.ReadToEnd, vbCrLf)
            sr2.Close()
            fp.Close()
        Catch ex As Exception
            Try
                pProgressForm.Hide()
            Catch ex2 As Exception

            End Try
            ' A missing or unreadable LAVS file is reported in a message box. The progress form is
            ' hidden around the box, and its Hide and Show sit inside Try blocks because
            ' pProgressForm may be Nothing.
            MsgBox(TEKSTLAVS(11) & " '" & pFile & "' " & TEKSTLAVS(12) & " " & TEKSTLAVS(1), vbInformation, pSoftwarename)
            Try
                pProgressForm.Show()
                Application.DoEvents()
            Catch ex2 As Exception

            End Try
            MatchLAVSEnum = "FALSE"
            Exit Function
        End Try
        lsResult = ""

        If lsaRecords.Length > 0 Then
            ' Field 2 of each LAVS record is compared with the input, ignoring letter case; on a
            ' match, field 1 is returned as the stored LAVS value.
            For liI = 1 To lsaRecords.Length
                If pValueToCheck.ToString.ToLower = GetField(lsaRecords(liI - 1), 2).ToString.ToLower Then
                    lsResult = GetField(lsaRecords(liI - 1), 1)
                    MatchLAVSEnum = lsResult
                    Exit Function
                End If
            Next
        End If

        ' Onderdeel 2
        lsAppSpecificFileName = pFile.Substring(0, pFile.LastIndexOf(".")) & "_Koppel.dat" ' Bestandsnaam is zelfde als LAVS, maar dan _Koppel
        ' The mapping file sits next to the LAVS file with "_Koppel" added before the extension,
        ' e.g. "LAVS_Analysenaam.dat" becomes "LAVS_Analysenaam_Koppel.dat".
        If lsResult = "" Then
            If IO.File.Exists(pDirConfigCentral & lsAppSpecificFileName) Then
                Try
                    Dim fp As New FileStream(pDirConfigCentral & lsAppSpecificFileName, FileMode.Open, FileAccess.Read)
                    Dim sr2 As New StreamReader(fp, Encoding.Default)
                    lsaRecordsAppSpecific = Split(sr2.ReadToEnd, vbCrLf)
                    sr2.Close()
                    fp.Close()
                    If lsaRecordsAppSpecific.Length > 0 Then
                        For k = 1 To lsaRecordsAppSpecific.Length
                            ' In the mapping file the direction is reversed: field 1 holds the
                            ' local value and field 2 the LAVS value. The input has CR LF turned
                            ' into "##", the same form used when writing a line below, so
                            ' multi-line values can match a single stored line. Read errors are
                            ' swallowed and fall through to the dialog.
                            If pValueToCheck.ToString.Replace(vbCrLf, "##").ToLower.Trim = GetField(lsaRecordsAppSpecific(k - 1), 1).ToString.ToLower Then
                                lsResult = GetField(lsaRecordsAppSpecific(k - 1), 2)
                                MatchLAVSEnum = lsResult
                                Exit Function
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        ' Onderdeel 3
        If lsResult = "" Then
            ' The dialog lists field 2 of each LAVS record in array order, so the selected list
            ' index can be used directly as an index into lsaRecords.
            If lsaRecords.Length > 0 Then
                Dim loSelecteerEnum As New SelecteerLAVSEnum
                With loSelecteerEnum
                    .Text = TEKSTLAVS(13)
                    Dim lsHeader As String = TEKSTLAVS(14) & vbCrLf & "'" & pValueToCheck & "'" & vbCrLf
                    If pConcerns <> "" Then lsHeader &= pConcerns & ", "
                    .lblHeader.Text = lsHeader & TEKSTLAVS(15)
                    ' Ad Hoc voor clientele LAVS
                    If pFile.ToLower = "LAVS_Analysenaam.dat".ToLower Then
                        ' For sticky samples (KLEEFMONSTER) on the analysis-name file, the array
                        ' grows by one with an extra "OVERALL" record, using text 140 as its
                        ' visible label.
                        If Monstertype = "KLEEFMONSTER" Then
                            ReDim Preserve lsaRecords(lsaRecords.Length)
                            lsaRecords(lsaRecords.Length - 1) = "OVERALL" & "|" & TEKSTLAVS(140)
                        End If
                    End If
                    With .lstKeuzelijst
                        .Items.Clear()
                        For k = 1 To lsaRecords.Length
                            .Items.Add(GetField(lsaRecords(k - 1), 2))
                        Next
                    End With
                    .btnOK.Text = TEKSTLAVS(16)
                    .btnAnnuleren.Text = TEKSTLAVS(17)
                    .lblSoftwarenaam.Text = pSoftwarename
                    .lblKeuzeOpslaan.Text = TEKSTLAVS(18)
                    ' Saving the choice is off by default; only a ticked box appends a line to the
                    ' mapping file.
                    .lblKeuzeOpslaan.Checked = False
                    .BringToFront()
                End With
                Try
                    pProgressForm.Hide()
                Catch ex2 As Exception

                End Try
                ' Cancel returns "FALSE", the same value as an unreadable LAVS file, so callers
                ' cannot tell the two cases apart.
                If loSelecteerEnum.ShowDialog = DialogResult.Cancel Then
                    MatchLAVSEnum = "FALSE"
                    Try
                        pProgressForm.Show()
                        Application.DoEvents()
                    Catch ex2 As Exception

                    End Try
                    Exit Function
                Else
                    ' OK with nothing selected leaves lsResult empty, so "" is returned and
                    ' nothing is saved.
                    If loSelecteerEnum.lstKeuzelijst.SelectedIndex >= 0 Then
                        lsResult = GetField(lsaRecords(loSelecteerEnum.lstKeuzelijst.SelectedIndex), 1)
                        ' A result equal to the text 140 label is turned back into the fixed value
                        ' "OVERALL".
                        If lsResult.ToLower = TEKSTLAVS(140).ToLower Then lsResult = "OVERALL"
                    End If

                    If loSelecteerEnum.lblKeuzeOpslaan.Checked = True Then
                        If lsResult <> "" Then
                            '   wegschrijven in koppelbestand
                            Try
                                ' The line is appended as the input (with CR LF changed to "##"),
                                ' then "|", then the LAVS value, which matches the field order
                                ' read from the mapping file. Write errors are ignored, and the
                                ' chosen value is still returned.
                                Dim lsFileNumber As Integer = FreeFile()
                                FileOpen(lsFileNumber, pDirConfigCentral & lsAppSpecificFileName, OpenMode.Append)
                                PrintLine(lsFileNumber, pValueToCheck.Replace(vbCrLf, "##") & "|" & lsResult)
                                FileClose(lsFileNumber)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
                Try
                    pProgressForm.Show()
                    Application.DoEvents()
                Catch ex2 As Exception

                End Try
                MatchLAVSEnum = lsResult
            Else
                ' With no LAVS records the function ends without assigning a value, so it returns
                ' Nothing.
                Exit Function
            End If
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Configures gsBRABEVIOExport for a later send and returns False when its base information
    ''' does not validate. lvVoortgang is ByRef so that the caller's form reference can be cleared
    ''' on failure.
    ''' </summary>
    Public Function LAVSSetBerichtAlgemeen1(ByRef gsBRABEVIOExport As BRABEVIO_Export, ByRef lvVoortgang As Voortgang, lsHeaderVoortgang As String, gsSoftwareNaam As String, gsDirConfigCentraal As String, gsDirConfig As String, gbOntwikkelomgeving As Boolean, gsActivation As String, LAVSEndPointProdFromURL As String, LAVSEndPointInrFromURL As String) As Boolean

        Dim lvValidationResult As StructureRetourResultaatValidatie
        ' The progress form is optional; with Nothing passed, no progress is shown at any point in
        ' this method.
        If IsNothing(lvVoortgang) = False Then
            With lvVoortgang
                .lblVoortganghead.Text = lsHeaderVoortgang
                .lblVoortgang.Text = ""
                .BringToFront()
                .Show()
            End With
            gsBRABEVIOExport.AddVoortgang(TEKSTLAVS(22), lvVoortgang)
            ' Zorg dat alle opdrachten eerst in beeld komen...om overlap te voorkomen...
            Threading.Thread.Sleep(50)
        End If

        ' These settings are copied before ReadIniLAVS runs.
        gsBRABEVIOExport.Activation = gsActivation
        gsBRABEVIOExport.SoftwareName = gsSoftwareNaam
        gsBRABEVIOExport.DirConfigCentraal = gsDirConfigCentraal
        gsBRABEVIOExport.DirConfig = gsDirConfig
        gsBRABEVIOExport.GeenMeldingenTonen = False
        gsBRABEVIOExport.Voortgangscherm = lvVoortgang

        ' The ini must be read before the connection type is examined, because
        ' lsTypeVerbindingMaken is checked right after this call.
        gsBRABEVIOExport.ReadIniLAVS()

        ' Connection type "1" selects Inrichting with a certificate, "2" Inrichting without one,
        ' and "4" Productie without one. Any other value, including "3" or empty, falls back to
        ' Productie with a certificate.
        If gsBRABEVIOExport.lsTypeVerbindingMaken = "1" Then
            gsBRABEVIOExport.SelectEndPointAddress = UseEndPointAddress.InrichtingViaCertificaat
            AddDebugMessage("Type verbinding=[1] Endpoint=[" & UseEndPointAddress.InrichtingViaCertificaat.ToString & "]")
        ElseIf gsBRABEVIOExport.lsTypeVerbindingMaken = "2" Then
            gsBRABEVIOExport.SelectEndPointAddress = UseEndPointAddress.InrichtingOpen
        ElseIf gsBRABEVIOExport.lsTypeVerbindingMaken = "4" Then
            gsBRABEVIOExport.SelectEndPointAddress = UseEndPointAddress.ProductieViaOpen
        Else
            gsBRABEVIOExport.SelectEndPointAddress = UseEndPointAddress.ProductieViaCertificaat
            AddDebugMessage("Type verbinding=[3] Endpoint=[" & UseEndPointAddress.ProductieViaCertificaat.ToString & "]")
        End If
        ' These overrides run after ReadIniLAVS, so a non-empty URL value wins over the ini
        ' setting. They write the endpoint and dump fields of the instance this method runs on,
        ' not those of gsBRABEVIOExport.
        If IsNothing(LAVSEndPointInrFromURL) = False Then
            If LAVSEndPointInrFromURL <> "" Then
                If lsDatadumpfile <> "" Then ToDump("Inrichting Endpoint OLD=" & lsEndPointAdressInrichtingCertificate, lsDatadumpfile)
                lsEndPointAdressInrichtingCertificate = LAVSEndPointInrFromURL
                If lsDatadumpfile <> "" Then ToDump("Inrichting Endpoint changed to=" & lsEndPointAdressInrichtingCertificate, lsDatadumpfile)
            End If
        End If
        If IsNothing(LAVSEndPointProdFromURL) = False Then
            If LAVSEndPointProdFromURL <> "" Then
                If lsDatadumpfile <> "" Then ToDump("Productie Endpoint OLD=" & lsEndPointAdressProductieCertificate, lsDatadumpfile)
                lsEndPointAdressProductieCertificate = LAVSEndPointProdFromURL
                If lsDatadumpfile <> "" Then ToDump("Productie Endpoint changed to=" & lsEndPointAdressProductieCertificate, lsDatadumpfile)
            End If
        End If

        ' Validation runs after the endpoint choice and the URL overrides, so it sees the final
        ' configuration.
        lvValidationResult = gsBRABEVIOExport.ValidateBaseInformation
        If lvValidationResult.Resultaat <> EnumResultaatValidatie.OK Then
            If IsNothing(lvVoortgang) = False Then
                Try
                    ' The form is closed, disposed and set to Nothing through the ByRef parameter,
                    ' so the caller's variable no longer points to it; errors while closing are
                    ' ignored.
                    lvVoortgang.Close()
                    lvVoortgang.Dispose()
                    lvVoortgang = Nothing
                Catch ex As Exception

                End Try
            End If
            LAVSSetBerichtAlgemeen1 = False
            Exit Function
        End If

        ' True means the instance is configured and validated, ready for
        ' VerstuurMeldingVoorOpdracht.
        LAVSSetBerichtAlgemeen1 = True
    End Function


End Class

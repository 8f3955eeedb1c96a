' Picks the web service address for the configured connection type, turns error text returned by
' LAVS into a result code, an info value and a user message, and checks the base settings needed
' before an export. ProcessLAVSErrorMessages first seeds its output through ResetReturnResult,
' then tests the message against known texts in a fixed order where the first match wins. It logs
' the outcome to the dump file and, unless lbGeenMeldingen is set, shows it in a message box while
' the progress window is hidden. ValidateBaseInformation runs its checks in sequence and keeps
' only the first failure, because each check runs only while the result is still OK. All methods
' read shared class-level settings such as lsDatadumpfile, lsSoftwarenaam and lbGeenMeldingen.
Option Strict Off
Option Explicit On

Imports System.ServiceModel
Imports RALVORIA.General

Partial Public Class BRABEVIO_Export

#Region "Variabelen"

    'Extern gebruikte variabelen

    'Globale variabele voor levering. 

    'Globale variabele voor levering. 

#End Region

    ''' <summary>
    ''' Maps lsVerbindingViaCertificaat to one of four addresses: "2" inrichting open, "3" productie
    ''' with certificate, "4" productie open, and any other value, including empty, inrichting with
    ''' certificate. lbViaCertificate is ByRef and is only ever set to True (for "3" and the
    ''' fallback), never back to False, so the caller must pass it in as False.
    ''' </summary>
    Private Function SetRemoteAdress(ByRef lbViaCertificate As Boolean) As EndpointAddress

        ' Writing to the dump happens only when a dump file path is configured; the same guard is
        ' used before every ToDump call in this class.
        If lsDatadumpfile <> "" Then ToDump("Verbinding type=" & lsVerbindingViaCertificaat, lsDatadumpfile)

        'Verbinding met webservice
        Dim lsEndPointAddress As EndpointAddress
        'Verbinding naar LAVS online inrichting
        If lsVerbindingViaCertificaat = "2" Then
            lsEndPointAddress = New EndpointAddress(lsEndPointAdressInrichtingOpen)
            If lsDatadumpfile <> "" Then ToDump("Remote adres=" & lsEndPointAdressInrichtingOpen, lsDatadumpfile)
            'Verbinding naar LAVS online Productie Certificate
        ElseIf lsVerbindingViaCertificaat = "3" Then
            lsEndPointAddress = New EndpointAddress(lsEndPointAdressProductieCertificate)
            lbViaCertificate = True
            If lsDatadumpfile <> "" Then ToDump("Remote adres=" & lsEndPointAdressProductieCertificate, lsDatadumpfile)
            'Verbinding naar LAVS online Productie Open
        ElseIf lsVerbindingViaCertificaat = "4" Then
            lsEndPointAddress = New EndpointAddress(lsEndPointAdressProductieOpen)
            If lsDatadumpfile <> "" Then ToDump("Remote adres=" & lsEndPointAdressProductieOpen, lsDatadumpfile)
        Else
            'Verbinding naar LAVS online inrichting Certificate
            lsEndPointAddress = New EndpointAddress(lsEndPointAdressInrichtingCertificate)
            lbViaCertificate = True
            If lsDatadumpfile <> "" Then ToDump("Remote adres=" & lsEndPointAdressInrichtingCertificate, lsDatadumpfile)

        End If

        ' Every branch above assigns lsEndPointAddress, so the returned address is never Nothing.
        SetRemoteAdress = lsEndPointAddress

    End Function

    ''' <summary>
    ''' Address means something different per branch: the marker "DOWNLOADPROJECT", extra error
    ''' information for a failed status, an address text, or a complex part name. Matching is
    ''' case-insensitive because both sides are lowered. An empty pMessage matches nothing, so the
    ''' result stays OK unless the certificate check failed.
    ''' </summary>
    Private Function ProcessLAVSErrorMessages(ByVal pMessage As String, ByVal pValuesIn As StructureRetourResultaat, Optional ByVal Address As String = "") As StructureRetourResultaat
        Dim pVarOut As StructureRetourResultaat
        Dim lResult As EnumResultaatBerichten = EnumResultaatBerichten.OK
        Dim lResultInfo As String = ""
        Dim lResultBericht As String = ""

        If lsDatadumpfile <> "" Then ToDump("Start ProcessLAVSErrorMessages", lsDatadumpfile)

        'Reset voor de zekerheid de variable
        ResetReturnResult(pVarOut, pValuesIn)

        'Certificaatcontrole
        If gsCallBackCertificateValidation = "2" Then
            ' A failed certificate callback ("2") sets CertificaatOnjuist and clears pMessage, so
            ' that none of the branches below can overwrite this result.
            If lsDatadumpfile <> "" Then ToDump("Let op: certificaatcontrole niet akkoord", lsDatadumpfile)
            lResult = EnumResultaatBerichten.CertificaatOnjuist
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(10)
            pMessage = ""
        End If

        If lsDatadumpfile <> "" Then ToDump("Foutmelding te verwerken: " & pMessage, lsDatadumpfile)

        If pMessage.ToLower.StartsWith("Ongeldige actie. Opdracht heeft status".ToLower) Then
            lResult = EnumResultaatBerichten.OngeldigeActieStatusAlBekend
            ' The prefix length is cut off the original-case message, e.g. "Ongeldige actie.
            ' Opdracht heeft status Geidentificeerd" gives the info "Geidentificeerd".
            lResultInfo = Trim(pMessage.Substring("Ongeldige actie. Opdracht heeft status".Length))
            ' Both spellings of the status are accepted and get the same message.
            If lResultInfo.ToUpper = "GEIDENTIFICEERD" Or lResultInfo.ToUpper = "GEINDENTIFICEERD" Then
                lResultBericht = TEKSTLAVS(63)
            Else
                ' When gsLAVSDirectAccepteren is "1" the message stays empty, so no message box is
                ' shown later even though the result is not OK.
                If gsLAVSDirectAccepteren <> "1" Then lResultBericht = TEKSTLAVS(51) & " '" & lResultInfo & "'. " & TEKSTLAVS(52)
            End If

        ElseIf pMessage.ToLower.IndexOf("cannot find".ToLower) > -1 And pMessage.ToLower.IndexOf("certificate using".ToLower) > -1 Then
            'Bestand bestaat niet 
            lResult = EnumResultaatBerichten.CannotFindCertificate
            ' Matches only when both "cannot find" and "certificate using" occur anywhere in the
            ' text, in either order.
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(129) & vbCrLf
            ' Every '#' in the message is turned into '|' before each GetField call, which reads
            ' positions 2 to 5 to fill in the details lines of the message.
            lResultBericht = lResultBericht & TEKSTLAVS(130) & " " & GetField(pMessage.Replace("#", "|"), 2) & vbCrLf
            lResultBericht = lResultBericht & TEKSTLAVS(131) & " " & GetField(pMessage.Replace("#", "|"), 3) & vbCrLf
            lResultBericht = lResultBericht & TEKSTLAVS(132) & " " & GetField(pMessage.Replace("#", "|"), 4) & vbCrLf
            lResultBericht = lResultBericht & TEKSTLAVS(133) & " " & GetField(pMessage.Replace("#", "|"), 5) & vbCrLf & vbCrLf
            lResultBericht = lResultBericht & TEKSTLAVS(134)

        ElseIf pMessage.ToLower.StartsWith("Ongeldig opdrachttype".ToLower) Then
            lResult = EnumResultaatBerichten.OngeldigOpdrachttype
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(127)

        ElseIf pMessage.ToLower.StartsWith("Geen opdracht gevonden met zaakId".ToLower) Then
            ' The same LAVS text means a missing project when the caller passes "DOWNLOADPROJECT",
            ' and a missing order in all other cases.
            If Address = "DOWNLOADPROJECT" Then
                lResult = EnumResultaatBerichten.GeenProjectGevondenMetId
                lResultInfo = ""
                lResultBericht = TEKSTLAVS(89)
            Else
                lResult = EnumResultaatBerichten.GeenOpdrachtGevondenMetZaakId
                lResultInfo = ""
                lResultBericht = TEKSTLAVS(53) & " " & TEKSTLAVS(52)
            End If

        ElseIf pMessage.ToLower.StartsWith("Geen ZaakId opgegeven".ToLower) Then
            lResult = EnumResultaatBerichten.GeenZaakIdOpgegeven
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(54)

        ElseIf pMessage.ToLower.StartsWith("Verplicht gegeven ontbreekt:".ToLower) Then
            lResult = EnumResultaatBerichten.VerplichtGegevenOntbreekt
            ' Repeated missing fields are merged into one list. For example, "Verplicht gegeven
            ' ontbreekt: Naam; Verplicht gegeven ontbreekt: Datum;" becomes "Naam, Datum;", then
            ' loses the trailing ';' and is lowered to "naam, datum". The Replace call is
            ' case-sensitive, so repeats in other casing are not merged.
            lResultInfo = Trim(pMessage.Substring("Verplicht gegeven ontbreekt:".Length))
            lResultInfo = lResultInfo.Replace("; Verplicht gegeven ontbreekt:", ",")
            If lResultInfo.EndsWith(";") Then lResultInfo = lResultInfo.Substring(0, lResultInfo.Length - 1)
            lResultInfo = lResultInfo.Replace(";", ",")
            lResultInfo = lResultInfo.ToLower
            lResultBericht = TEKSTLAVS(55) & " " & TEKSTLAVS(56) & " " & lResultInfo

        ElseIf pMessage.ToLower.StartsWith("Invalid OIN".ToLower) Then
            lResult = EnumResultaatBerichten.InvalidOIN
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(57) & " " & TEKSTLAVS(1)


        ElseIf pMessage.ToLower.StartsWith("Organisatie is geen geldige Inventariseerder".ToLower) Then
            lResult = EnumResultaatBerichten.OrganisatieGeenGeldigeInventariseerder
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(58) & " " & TEKSTLAVS(61)

        ElseIf pMessage.ToLower.StartsWith("Organisatie is niet de opdrachtnemer".ToLower) Then
            lResult = EnumResultaatBerichten.OpdrachtNietToegewezenAanUwOrganisatie
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(62)

        ElseIf pMessage.ToLower = ("StatusAntwoord#NietSuccesvolVerwerkt").ToLower Then
            ' Compared against the whole message, not a prefix. Address carries the extra error
            ' text, if any, that goes into the message.
            lResult = EnumResultaatBerichten.OKMaarStatusNietSuccesvolVerwerktDoorLAVS
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(64)
            If Address <> "" Then
                lResultBericht = lResultBericht & vbCrLf & vbCrLf & "Informatie: " & Address
            Else
                lResultBericht = lResultBericht & " Geen extra informatie over fout ontvangen"
            End If

        ElseIf pMessage.ToLower = ("StatusAntwoord#OntvangenOfVerwerken").ToLower Then
            ' No message text is set, so this non-OK result never triggers a message box.
            lResult = EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen
            lResultInfo = ""

        ElseIf pMessage.ToLower = ("#GeenReferenceIDOntvangen").ToLower Then
            lResult = EnumResultaatBerichten.OKMaarGeenReferenceIDOntvangen
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(65)

        ElseIf pMessage.ToLower.StartsWith("Opgegeven Contactpersoon bestaat niet".ToLower) Then
            lResult = EnumResultaatBerichten.OpgegevenContactpersoonBestaatNiet
            lResultInfo = ""
            ' lsMeldingContactpersoon is a class-level value used to name the contact person in
            ' the text.
            lResultBericht = TEKSTLAVS(66) & " '" & lsMeldingContactpersoon & "' " & TEKSTLAVS(67)

        ElseIf pMessage.ToLower.StartsWith("ongeldige waarde voor laboratorium".ToLower) _
                OrElse pMessage.ToLower.StartsWith("onjuiste gegevens voor laboratorium".ToLower) Then
            lResult = EnumResultaatBerichten.OngeldigeWaardeVoorLaboratorium
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(125)
            ' The detail after "...laboratorium:" is added only for the "onjuiste" variant. The
            ' Try keeps the base text when the message is too short for the Substring, e.g. the
            ' prefix without its colon.
            If pMessage.ToLower.StartsWith("onjuiste gegevens voor laboratorium".ToLower) Then
                Try
                    lResultBericht = lResultBericht & vbCrLf & "Melding: " & Trim(pMessage.Substring("onjuiste gegevens voor laboratorium:".Length))
                Catch ex As Exception

                End Try
            End If

        ElseIf pMessage.ToLower.StartsWith("Er bestaat reeds een actieve melding.".ToLower) Then
            ' Pulls the repeat id from the text after the last "Melding identificatie:". Digits
            ' are collected until the first character IsNumeric rejects, so " 12345." gives
            ' "HERHAAL|12345". With no leading digits the info stays empty. An empty remainder
            ' makes Substring throw; the Catch then leaves lsHerhaalId as the empty remainder.
            lResult = EnumResultaatBerichten.ErBestaatAlEenActieveMelding
            Dim lsHerhaalId As String = ""
            Try
                If pMessage.LastIndexOf("Melding identificatie:") > -1 Then
                    lsHerhaalId = Trim(pMessage.Substring(pMessage.LastIndexOf("Melding identificatie:") + "Melding identificatie:".Length))
                    Dim lsWaarde As String = ""
                    Dim lsCurrentChar As String
                    Dim lsAantalCharacters As Integer = -1
                    Do
                        lsAantalCharacters += 1
                        lsCurrentChar = lsHerhaalId.Substring(lsAantalCharacters, 1)
                        If IsNumeric(lsCurrentChar) Then
                            lsWaarde = lsWaarde & lsCurrentChar
                        Else
                            Exit Do
                        End If
                        ' Stops before Substring would read past the end of the remainder.
                        If lsAantalCharacters + 1 >= lsHerhaalId.Length Then Exit Do
                    Loop
                    lsHerhaalId = lsWaarde
                    If lsHerhaalId <> "" Then lsHerhaalId = "HERHAAL|" & lsHerhaalId
                End If
            Catch ex As Exception

            End Try
            lResultInfo = lsHerhaalId
            ' The message text is deliberately empty, so no box appears; the repeat id reaches the
            ' caller only through BerichtInfo.
            lResultBericht = ""

        ElseIf pMessage.ToLower.StartsWith("Onbekend adres bij opdracht:".ToLower) Then
            lResult = EnumResultaatBerichten.OnbekendAdresInOpdracht
            lResultInfo = ""
            Dim lsMessageComplete As String = pMessage
            Dim lsAddress As String = ""

            ' An address given by the caller takes precedence; only without it is the address
            ' rebuilt from the bracketed part of the message.
            If String.IsNullOrEmpty(Address) Then
                ' Without a '[', IndexOf returns -1, so pos + 1 is 0 and the whole message is
                ' parsed.
                Dim pos As Int16 = CShort(pMessage.IndexOf("["))
                Dim teVerwerken As String = pMessage.Substring(pos + 1)
                ' Drops the last two characters after the bracket, which assumes the values end
                ' with a closing bracket and one more character, such as a period.
                teVerwerken = Left(teVerwerken, teVerwerken.Length - 2)
                'move to array
                Dim arr() As String = teVerwerken.Split(",")
                Dim lsPostcode As String = ""
                Dim lsHuisnummer As String = ""
                Dim lsHuisletter As String = ""
                Dim lsToevoeging As String = ""
                ' Each comma-separated part is tested for all four keys, and the value after the
                ' first ':' is kept. The literal "null" becomes empty. For example, "pc:1234AB,
                ' nr:12, ltr:null, toev:A" gives 1234AB, 12, empty and A.
                For Each partZin As String In arr
                    If partZin.Contains("nr:") Then
                        lsHuisnummer = partZin.Split(":")(1)
                        If lsHuisnummer.Contains("null") Then lsHuisnummer = ""
                    End If
                    If partZin.Contains("pc:") Then
                        lsPostcode = partZin.Split(":")(1)
                        If lsPostcode.Contains("null") Then lsPostcode = ""
                    End If
                    If partZin.Contains("ltr:") Then
                        lsHuisletter = partZin.Split(":")(1)
                        If lsHuisletter.Contains("null") Then lsHuisletter = ""
                    End If
                    If partZin.Contains("toev:") Then
                        lsToevoeging = partZin.Split(":")(1)
                        If lsToevoeging.Contains("null") Then lsToevoeging = ""
                    End If
                Next
                ' Postcode, then house number with the letter attached, then the addition; the
                ' values above give "1234AB 12 A", and TrimEnd removes the trailing space when the
                ' addition is empty.
                lsAddress = (lsPostcode + " " + lsHuisnummer + lsHuisletter.Trim + " " + lsToevoeging).TrimEnd
            Else
                lsAddress = Address
            End If

            lResultBericht = "Het adres '" & lsAddress & "' is op basis van postcode/huisnummer niet bekend in het project in LAVS! Controleer de postcode en het huisnummer ten opzichte van de invoer in het LAVS project en probeer opnieuw. Bericht is niet verwerkt"

        ElseIf pMessage.ToLower.StartsWith("Onbekend complexDeel bij opdracht:".ToLower) Then
            ' Reuses the unknown-address result code, so callers can only tell this case apart by
            ' its text, which names the complex part passed in Address.
            lResult = EnumResultaatBerichten.OnbekendAdresInOpdracht
            lResultInfo = ""
            Dim lsMessageComplete As String = pMessage
            lResultBericht = "Het complexdeel '" & Address & "' is op basis van de naam niet bekend in het project in LAVS! Controleer de naam ten opzichte van de invoer in het LAVS project en probeer opnieuw. Bericht is niet verwerkt"

        ElseIf pMessage.ToLower.IndexOf("moet na de huidige datum liggen".ToLower) > -1 Then
            lResult = EnumResultaatBerichten.OngeldigeDatum
            lResultInfo = ""
            Dim lsMessageComplete As String = pMessage
            If pMessage.ToLower.StartsWith("begindatum moet na de huidige datum liggen".ToLower) Then
                lResultBericht = "Datum uitvoering moet na huidige datum liggen. Pas deze aan en probeer opnieuw. Bericht is niet verwerkt"
            Else
                lResultBericht = "Ingevoerde datum moet na huidige datum liggen. Pas deze aan en probeer opnieuw. Bericht is niet verwerkt"
            End If

        ElseIf pMessage.ToLower.StartsWith("Geen melding gedaan voor inventarisatie".ToLower) Then
            lResult = EnumResultaatBerichten.GeenMeldingGedaan
            lResultInfo = ""
            lResultBericht = "Geen melding aan de CI gedaan via LAVS! Voer dit alsnog uit in LAVS of via Werkvoorbereiding en probeer opnieuw te exporteren. Bericht is niet verwerkt"

        ElseIf pMessage.ToLower.StartsWith("ongeldig documenttype".ToLower) Then
            lResult = EnumResultaatBerichten.OngeldigDocumentType
            lResultInfo = ""
            lResultBericht = "Ongeldig documenttype voor bijlage! Bijlage is niet verwerkt in het project in LAVS."
            Try
                ' Appends the text after the first colon. Without a colon, IndexOf gives -1 and
                ' the whole message is appended; the Try keeps the base text if anything fails.
                lResultBericht = lResultBericht & " Betreft: " & (pMessage.Substring(pMessage.IndexOf(":") + 1)).Trim
            Catch ex As Exception
            End Try

        ElseIf pMessage <> "" Then
            ' Catch-all for any non-empty text that no branch above recognised; the raw message is
            ' quoted in the user text.
            lResult = EnumResultaatBerichten.OnbekendeFout
            lResultInfo = ""
            lResultBericht = TEKSTLAVS(135) & " " & TEKSTLAVS(60) & " '" & pMessage & "'"
        End If

        If lsDatadumpfile <> "" Then ToDump("Retour 1: " & lResult.ToString, lsDatadumpfile)
        If lsDatadumpfile <> "" Then ToDump("Retour 2: " & lResultInfo, lsDatadumpfile)
        If lsDatadumpfile <> "" Then ToDump("Retour 3: " & lResultBericht, lsDatadumpfile)

        ' These three fields always overwrite what ResetReturnResult copied from pValuesIn, so
        ' only ReferenceIDBericht and StatusBericht from the input survive.
        pVarOut.Resultaat = lResult
        pVarOut.BerichtInfo = lResultInfo
        pVarOut.Bericht = lResultBericht

        ' A box appears only when messages are enabled, the result is not OK and there is text to
        ' show, so empty-text results such as a repeat id stay silent.
        If Not lbGeenMeldingen Then
            If lResult <> EnumResultaatBerichten.OK Then
                If Not lResultBericht = "" Then
                    If Not IsNothing(lvVoortgangscherm) Then
                        Try
                            ' The progress window is hidden while the modal box is open and shown
                            ' again afterwards; DoEvents lets it repaint. Errors from hiding or
                            ' showing are ignored.
                            lvVoortgangscherm.hide()
                        Catch
                        End Try
                    End If
                    MsgBox(lResultBericht, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, lsSoftwarenaam)
                    If Not IsNothing(lvVoortgangscherm) Then
                        Try
                            lvVoortgangscherm.show()
                            System.Windows.Forms.Application.DoEvents()
                        Catch
                        End Try
                    End If
                End If
            End If
        End If
        If lsDatadumpfile <> "" Then ToDump("Einde ProcessLAVSErrorMessages", lsDatadumpfile)
        ProcessLAVSErrorMessages = pVarOut
    End Function

    ''' <summary>
    ''' Checks access first and returns GebruikDLLNietToegestaan at once, with no message box. The
    ''' checks after it run in order and keep only the first failure, because each one runs only
    ''' while the result is still OK.
    ''' </summary>
    Public Function ValidateBaseInformation() As StructureRetourResultaatValidatie
        Dim retourValidatie As StructureRetourResultaatValidatie
        Dim lResultValidatie As EnumResultaatValidatie = EnumResultaatValidatie.OK
        Dim lResultValidatieInfo As String = ""
        Dim lResultValidatieBericht As String = ""

        If Not lbToegangAkkoord Then
            retourValidatie.Resultaat = EnumResultaatValidatie.GebruikDLLNietToegestaan
            retourValidatie.BerichtInfo = ""
            retourValidatie.Bericht = ""
            Return retourValidatie
        End If

        'Controle EntityConcernedId
        If lResultValidatie = EnumResultaatValidatie.OK Then
            ' An empty id gets a message chosen by lsEntityConcernedIdType: types "1" and "2"
            ' share one text, "4" has its own, and every other type falls back to a third.
            If lsEntityConcernedId = "" Then
                lResultValidatie = EnumResultaatValidatie.GeenEnityConcernedID
                lResultValidatieInfo = ""
                Select Case lsEntityConcernedIdType
                    Case "1", "2"
                        lResultValidatieBericht = TEKSTLAVS(2) & " " & TEKSTLAVS(1)
                    Case "4"
                        lResultValidatieBericht = TEKSTLAVS(3) & " " & TEKSTLAVS(1)
                    Case Else
                        lResultValidatieBericht = TEKSTLAVS(4) & " " & TEKSTLAVS(1)
                End Select
            End If
        End If

        'Controle EntityConcernedId
        If lResultValidatie = EnumResultaatValidatie.OK Then
            ' The literal string "FALSE" in either id field is treated as not conforming to OIN, a
            ' case separate from an empty value.
            If lsEntityConcernedId = "FALSE" Then
                lResultValidatie = EnumResultaatValidatie.EnityConcernedIDNietConformOIN
                lResultValidatieInfo = ""
                lResultValidatieBericht = TEKSTLAVS(5) & " " & TEKSTLAVS(1)
            End If
        End If

        'Controle EntitityConcernedSubId
        If lResultValidatie = EnumResultaatValidatie.OK Then
            If lsEntitityConcernedSubId = "FALSE" Then
                lResultValidatie = EnumResultaatValidatie.EnityConcernedSubIDNietConformOIN
                lResultValidatieInfo = ""
                lResultValidatieBericht = TEKSTLAVS(6) & " " & TEKSTLAVS(1)
            End If
        End If

        'Controle lsLAVSExportGebruiker
        If lResultValidatie = EnumResultaatValidatie.OK Then
            If lsLAVSExportGebruiker = "" Then
                lResultValidatie = EnumResultaatValidatie.GeenGebruikersnaam
                lResultValidatieInfo = ""
                lResultValidatieBericht = TEKSTLAVS(7) & " " & TEKSTLAVS(1)
            End If
        End If

        'Controle lsLAVSExportOrganisatie
        If lResultValidatie = EnumResultaatValidatie.OK Then
            If lsLAVSExportOrganisatie = "" Then
                lResultValidatie = EnumResultaatValidatie.GeenOrganisatienaam
                lResultValidatieInfo = ""
                lResultValidatieBericht = TEKSTLAVS(8) & " " & TEKSTLAVS(1)
            End If
        End If


        'Controle lsSoftwarenaam
        If lResultValidatie = EnumResultaatValidatie.OK Then
            If lsSoftwarenaam = "" Then
                lResultValidatie = EnumResultaatValidatie.GeenSoftwarenaam
                lResultValidatieInfo = ""
                lResultValidatieBericht = TEKSTLAVS(9) & " " & TEKSTLAVS(1)
            End If
        End If

        ' The id is always written to the debug log, whether or not validation passed.
        AddDebugMessage("EntityConcernedId =[" & lsEntityConcernedId & "]")

        If Not String.IsNullOrEmpty(lResultValidatieBericht) Then
            AddDebugMessage("TaldaTo ValidateBaseInformation =[" & lResultValidatieBericht & "]")
        End If

        retourValidatie.Resultaat = lResultValidatie
        retourValidatie.BerichtInfo = lResultValidatieInfo
        retourValidatie.Bericht = lResultValidatieBericht

        ' Unlike ProcessLAVSErrorMessages, there is no empty-text check here; every failing branch
        ' above sets a message, so any non-OK result except the early access failure shows a box
        ' when messages are enabled.
        If Not lbGeenMeldingen Then
            If lResultValidatie <> EnumResultaatValidatie.OK Then
                MsgBox(lResultValidatieBericht, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, lsSoftwarenaam)
            End If
        End If

        Return retourValidatie
    End Function

    ''' <summary>
    ''' Clears all five fields of pVarIn, then takes values from pValuesIn. Resultaat is taken
    ''' whenever pValuesIn passes the check, while each string field is taken only when it is
    ''' non-empty, so empty incoming strings leave the cleared values. Any exception is swallowed,
    ''' which can leave the fields cleared or only partly copied.
    ''' </summary>
    Public Sub ResetReturnResult(ByRef pVarIn As StructureRetourResultaat, ByVal pValuesIn As StructureRetourResultaat)
        pVarIn.Resultaat = EnumResultaatBerichten.OK
        pVarIn.Bericht = ""
        pVarIn.BerichtInfo = ""
        pVarIn.ReferenceIDBericht = ""
        pVarIn.StatusBericht = ""
        Try
            If Not IsNothing(pValuesIn) Then
                If Not IsNothing(pValuesIn.Resultaat) Then pVarIn.Resultaat = pValuesIn.Resultaat
                If Not IsNothing(pValuesIn.Bericht) Then If Not pValuesIn.Bericht = "" Then pVarIn.Bericht = pValuesIn.Bericht
                If Not IsNothing(pValuesIn.BerichtInfo) Then If Not pValuesIn.BerichtInfo = "" Then pVarIn.BerichtInfo = pValuesIn.BerichtInfo
                If Not IsNothing(pValuesIn.ReferenceIDBericht) Then If Not pValuesIn.ReferenceIDBericht = "" Then pVarIn.ReferenceIDBericht = pValuesIn.ReferenceIDBericht
                If Not IsNothing(pValuesIn.StatusBericht) Then If Not pValuesIn.StatusBericht = "" Then pVarIn.StatusBericht = pValuesIn.StatusBericht
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class

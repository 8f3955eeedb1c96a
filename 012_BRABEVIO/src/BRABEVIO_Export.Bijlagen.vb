' Uploads one file as an attachment to a case in the LAVS web service and returns a result
' structure holding the reference ID the service sends back. ToevoegenBijlage first turns the
' caller's address or complex-part data into the service's address, complex-part or wrapper
' arrays. It chooses that shape from lbComplex, ForceExportAddress and the document type. It then
' checks the access flag and the case number held by the class, builds the request, and sets up an
' HTTP or HTTPS binding with an optional client certificate before sending. The response, or any
' exception, is turned into the returned structure, and the client is closed or aborted once the
' call has been tried.
Imports BRABEVIO.General
Imports System.ServiceModel
Imports System.IO
Imports BRABEVIO.Extensions

Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms

''' <summary>
''' Class BRABEVIO_Export
''' </summary>
''' <remarks>
''' </remarks>
Partial Public Class BRABEVIO_Export


#Region "Main Methods TO LAVS"


#Region "Bijlagen"
    ''' <summary>
    ''' ToevoegenBijlage
    ''' </summary>
    ''' <param name="lsBronNaamID"></param>
    ''' <param name="lsBestandsnaam"></param>
    ''' <param name="lsTitel"></param>
    ''' <param name="lsToelichting"></param>
    ''' <param name="lsDocumenttype"></param>
    ''' <param name="lsContentType"></param>
    ''' <param name="lsBestand"></param>
    ''' <param name="lsMsgAll"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ToevoegenBijlage(ByVal lsBronNaamID As String, ByVal lsBestandsnaam As String, ByVal lsTitel As String, ByVal lsToelichting As String, ByVal lsDocumenttype As String, ByVal lsContentType As String, ByVal lsBestand As String, ByRef lsMsgAll As String,
                            ByVal lbComplex As Boolean, ByVal ComplexAddressPart As StructureComplexPart, ByVal NrComplexAddressPart As Integer, ByVal ComplexAddressPartAll() As StructureComplexPart) As StructureRetourResultaat

        Dim lsRemoteAdress As String = ""

        ' Records whether a single address or a single complex part was built in the non-report
        ' branch. It stays NoComplex otherwise, and then the single-item attachment step below
        ' attaches nothing.
        Dim llsComplexPartKind As StructureComplexPartType = StructureComplexPartType.NoComplex
        Dim larComplexAddressPart() As LAVSReference.Adres = Nothing
        Dim larComplexPart() As LAVSReference.ComplexDeel = Nothing
        Dim lsVoortgangOmschrijving As String = ""
        ' Wrappers used for report document types and for the non-complex case. Each holds at most
        ' one element, and that element's inner array carries all addresses or all complex parts.
        Dim larBijlageAdressen() As LAVSReference.BijlageAdressen = Nothing
        Dim larBijlageComplexDelen() As LAVSReference.BijlageComplexDelen = Nothing



        ToDump("ToevoegenBijlage=" & lbComplex.ToString & " " & lsBestandsnaam, lsDatadumpfile)


        ' Complex uploads, and non-complex ones with ForceExportAddress set to "1", take the
        ' BAG-validated path. Every other case falls through to a single address sent with
        ' bagValidatie False.
        If (lbComplex AndAlso (Not (IsNothing(ComplexAddressPart)))) OrElse _
            ((Not lbComplex) AndAlso (Not IsNothing(ComplexAddressPart)) AndAlso ComplexAddressPart.ForceExportAddress = "1") Then

            ' Inventory reports, floor plans and NEN2991 reports carry a list of addresses and
            ' complex parts gathered into wrappers. All other document types carry one address or
            ' one complex part.
            If lsDocumenttype = "INVENTARISATIERAPPORT" Or lsDocumenttype = "PLATTEGROND" Or lsDocumenttype = "NEN2991RAPPORT" Then
                Dim larComplexAddressParts() As LAVSReference.Adres = Nothing
                Dim lixAddress As Integer = -1
                Dim larComplexParts() As LAVSReference.ComplexDeel = Nothing
                Dim lixDeel As Integer = -1
                ' With a positive count the full list is used; otherwise only ComplexAddressPart
                ' is converted.
                If NrComplexAddressPart > 0 Then
                    ' The list is read from index 1 to NrComplexAddressPart, so element 0 is
                    ' skipped and the array needs at least NrComplexAddressPart + 1 elements.
                    ' Example: parts of type Address, ComplexPart and Address give two Adres
                    ' entries and one ComplexDeel entry.
                    For liteller As Integer = 1 To NrComplexAddressPart
                        If ComplexAddressPartAll(liteller).Type = StructureComplexPartType.Address Then
                            lixAddress = lixAddress + 1
                            ' Grows the array by one for each match and keeps earlier entries.
                            ' lixAddress starts at -1, so the first match fills index 0.
                            ReDim Preserve larComplexAddressParts(lixAddress)
                            larComplexAddressParts(lixAddress) = New LAVSReference.Adres
                            With larComplexAddressParts(lixAddress)
                                .bagValidatie = True
                                .postcode = ComplexAddressPartAll(liteller).Postcode
                                .huisnummer = ComplexAddressPartAll(liteller).huisnummer
                                ' A missing or blank house letter is left unset rather than sent
                                ' as empty text; the same holds for the addition below.
                                If Not IsNothing(ComplexAddressPartAll(liteller).huisletter) AndAlso ComplexAddressPartAll(liteller).huisletter.Trim <> "" Then
                                    .huisletter = ComplexAddressPartAll(liteller).huisletter
                                End If
                                If Not IsNothing(ComplexAddressPartAll(liteller).huisToevoeging) AndAlso ComplexAddressPartAll(liteller).huisToevoeging.Trim <> "" Then
                                    .huisToevoeging = ComplexAddressPartAll(liteller).huisToevoeging
                                End If
                            End With
                        ElseIf ComplexAddressPartAll(liteller).Type = StructureComplexPartType.ComplexPart Then
                            lixDeel = lixDeel + 1
                            ReDim Preserve larComplexParts(lixDeel)
                            larComplexParts(lixDeel) = New LAVSReference.ComplexDeel
                            With larComplexParts(lixDeel)
                                .complexDeelNaam = ComplexAddressPartAll(liteller).complexDeelNaam
                            End With
                        End If
                    Next liteller
                Else
                    ' Parts of any other type add nothing, which leaves both arrays Nothing.
                    If ComplexAddressPart.Type = StructureComplexPartType.Address Then
                        lixAddress = lixAddress + 1
                        ReDim Preserve larComplexAddressParts(lixAddress)
                        larComplexAddressParts(lixAddress) = New LAVSReference.Adres
                        With larComplexAddressParts(lixAddress)
                            .bagValidatie = True
                            .postcode = ComplexAddressPart.Postcode
                            .huisnummer = ComplexAddressPart.huisnummer
                            If Not IsNothing(ComplexAddressPart.huisletter) AndAlso ComplexAddressPart.huisletter.Trim <> "" Then
                                .huisletter = ComplexAddressPart.huisletter
                            End If
                            If Not IsNothing(ComplexAddressPart.huisToevoeging) AndAlso ComplexAddressPart.huisToevoeging.Trim <> "" Then
                                .huisToevoeging = ComplexAddressPart.huisToevoeging
                            End If
                        End With
                    ElseIf ComplexAddressPart.Type = StructureComplexPartType.ComplexPart Then
                        lixDeel = lixDeel + 1
                        ReDim Preserve larComplexParts(lixDeel)
                        larComplexParts(lixDeel) = New LAVSReference.ComplexDeel
                        With larComplexParts(lixDeel)
                            .complexDeelNaam = ComplexAddressPart.complexDeelNaam
                        End With
                    End If

                End If
                ' Only a non-empty list gets a wrapper, and the whole array goes into the single
                ' wrapper element. The wrapper stays Nothing when no address was found.
                If lixAddress > -1 Then
                    ReDim Preserve larBijlageAdressen(0)
                    larBijlageAdressen(0) = New LAVSReference.BijlageAdressen
                    larBijlageAdressen(0).adres = larComplexAddressParts
                End If
                If lixDeel > -1 Then
                    ReDim Preserve larBijlageComplexDelen(0)
                    larBijlageComplexDelen(0) = New LAVSReference.BijlageComplexDelen
                    larBijlageComplexDelen(0).complexDeel = larComplexParts
                End If
            Else
                If ComplexAddressPart.Type = StructureComplexPartType.Address Then
                    ReDim Preserve larComplexAddressPart(0)
                    larComplexAddressPart(0) = New LAVSReference.Adres
                    With larComplexAddressPart(0)
                        .bagValidatie = True
                        .postcode = ComplexAddressPart.Postcode
                        .huisnummer = ComplexAddressPart.huisnummer
                        If Not IsNothing(ComplexAddressPart.huisletter) AndAlso ComplexAddressPart.huisletter.Trim <> "" Then
                            .huisletter = ComplexAddressPart.huisletter
                        End If
                        If Not IsNothing(ComplexAddressPart.huisToevoeging) AndAlso ComplexAddressPart.huisToevoeging.Trim <> "" Then
                            .huisToevoeging = ComplexAddressPart.huisToevoeging
                        End If
                        ' The progress text is built only when the address was not forced.
                        ' Example: street Kerkstraat, number 12, letter a, no addition and
                        ' postcode 1234AB give "Kerkstraat 12a 1234AB".
                        If ComplexAddressPart.ForceExportAddress <> "1" Then
                            lsVoortgangOmschrijving = ComplexAddressPart.Straatnaam & " " & CStr(ComplexAddressPart.huisnummer & ComplexAddressPart.huisletter & ComplexAddressPart.huisToevoeging).Trim & " " & ComplexAddressPart.Postcode
                        End If
                    End With
                    llsComplexPartKind = StructureComplexPartType.Address
                ElseIf ComplexAddressPart.Type = StructureComplexPartType.ComplexPart Then
                    ReDim Preserve larComplexPart(0)
                    larComplexPart(0) = New LAVSReference.ComplexDeel
                    With larComplexPart(0)
                        .complexDeelNaam = ComplexAddressPart.complexDeelNaam
                        lsVoortgangOmschrijving = ComplexAddressPart.complexDeelNaam
                    End With
                    llsComplexPartKind = StructureComplexPartType.ComplexPart
                End If
            End If
        Else
            ' Non-complex, non-forced case: one address without BAG validation is always wrapped,
            ' though only the report types checked below attach it to the request.
            Dim larComplexAddressPartNoComplex() As LAVSReference.Adres = Nothing
            ReDim Preserve larComplexAddressPartNoComplex(0)
            larComplexAddressPartNoComplex(0) = New LAVSReference.Adres()

            With larComplexAddressPartNoComplex(0)

                .bagValidatie = False
                .postcode = ComplexAddressPart.Postcode
                .huisnummer = ComplexAddressPart.huisnummer
                If Not IsNothing(ComplexAddressPart.huisletter) AndAlso ComplexAddressPart.huisletter.Trim <> "" Then
                    .huisletter = ComplexAddressPart.huisletter
                End If
                If Not IsNothing(ComplexAddressPart.huisToevoeging) AndAlso ComplexAddressPart.huisToevoeging.Trim <> "" Then
                    .huisToevoeging = ComplexAddressPart.huisToevoeging
                End If
            End With

            ReDim Preserve larBijlageAdressen(0)
            larBijlageAdressen(0) = New LAVSReference.BijlageAdressen
            larBijlageAdressen(0).adres = larComplexAddressPartNoComplex
        End If


        ' The function name serves as the result variable, and it passes through ResetReturnResult
        ' before the checks below may return it.
        Call ResetReturnResult(ToevoegenBijlage, ToevoegenBijlage)



        ' Without access granted the method returns at once with only the result code set, and
        ' nothing is sent.
        If Not lbToegangAkkoord Then
            ToevoegenBijlage.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan
            ToevoegenBijlage.BerichtInfo = ""
            ToevoegenBijlage.Bericht = ""
            Return ToevoegenBijlage
        End If

        ' The case number comes from class state, not from a parameter, so it must be set before
        ' this method is called.
        If lsZaaknummer = "" Then
            ToevoegenBijlage = ProcessLAVSErrorMessages("Geen ZaakId opgegeven", ToevoegenBijlage, "")
            Return ToevoegenBijlage
        End If

        Dim lToevoegenBijlageRequest As New LAVSReference.ToevoegenBijlageRequest


        lToevoegenBijlageRequest.stuurgegevens = New LAVSReference.Stuurgegevens
        Call SetStuurgegevens(lToevoegenBijlageRequest.stuurgegevens)

        lToevoegenBijlageRequest.zaak = New LAVSReference.zaakIdentifier
        lToevoegenBijlageRequest.zaak.id = lsZaaknummer

        ' Non-report types get the single address or part built above when the upload is complex
        ' or forced. If neither was built, the info stays unset.
        If (lbComplex OrElse ComplexAddressPart.ForceExportAddress = "1") AndAlso lsDocumenttype <> "INVENTARISATIERAPPORT" And lsDocumenttype <> "PLATTEGROND" And lsDocumenttype <> "NEN2991RAPPORT" Then
            If llsComplexPartKind = StructureComplexPartType.Address Then
                lToevoegenBijlageRequest.ComplexAddressOrPartInfo = larComplexAddressPart
            ElseIf llsComplexPartKind = StructureComplexPartType.ComplexPart Then
                lToevoegenBijlageRequest.ComplexAddressOrPartInfo = larComplexPart
            End If
        End If

        ' Non-complex inventory and NEN2991 reports send the address wrapper for both
        ' ForceExportAddress values. For "0" it holds the unvalidated address, and for "1" it
        ' holds the addresses gathered in the report branch. Non-complex floor plans get no
        ' address info at all.
        If lbComplex = False AndAlso (lsDocumenttype = "INVENTARISATIERAPPORT" Or lsDocumenttype = "NEN2991RAPPORT") AndAlso ComplexAddressPart.ForceExportAddress = "0" Then
            'Hier dus geen complex 
            lToevoegenBijlageRequest.ComplexAddressOrPartInfo = larBijlageAdressen
        End If

        If lbComplex = False AndAlso (lsDocumenttype = "INVENTARISATIERAPPORT" Or lsDocumenttype = "NEN2991RAPPORT") AndAlso ComplexAddressPart.ForceExportAddress = "1" Then
            lToevoegenBijlageRequest.ComplexAddressOrPartInfo = larBijlageAdressen
        End If


        lToevoegenBijlageRequest.bestandsnaam = lsBestandsnaam
        lToevoegenBijlageRequest.titel = lsTitel
        lToevoegenBijlageRequest.documentType = lsDocumenttype
        lToevoegenBijlageRequest.contentType = lsContentType
        ' The whole file is read into memory. A missing or locked file throws here, outside the
        ' Try, so the exception reaches the caller instead of the error handling below.
        lToevoegenBijlageRequest.bijlage = File.ReadAllBytes(lsBestand)

        If lsBronNaamID <> "" Then
            lToevoegenBijlageRequest.bronNaam = lsBronNaamID
        End If

        Dim lusesHTTPS As Boolean = False
        ' The HTTPS settings below are applied only when lusesHTTPS is True after this call.
        Dim lRemoteAddress As EndpointAddress = SetRemoteAdress(lusesHTTPS)

        Dim lSBasicHttpSecurity As New BasicHttpSecurity
        With lSBasicHttpSecurity
            ' Transport mode means TLS with the client certificate sent at transport level, so the
            ' message credential setting has no effect in this mode.
            .Mode = BasicHttpSecurityMode.Transport


            .Message.ClientCredentialType = BasicHttpMessageCredentialType.Certificate
            .Transport.ClientCredentialType = HttpClientCredentialType.Certificate 'voor https

        End With

        Dim lbHTTPBinding As New BasicHttpBinding
        With lbHTTPBinding
            .Name = "LAVSBinding"
            'MessageEncoding aanpassen, default is text.
            .MessageEncoding = GetMessageEncoding(lRemoteAddress)
            .TextEncoding = System.Text.Encoding.UTF8
            ' Over plain HTTP the binding keeps its default security.
            If lusesHTTPS Then .Security = lSBasicHttpSecurity
        End With

        Dim client As New LAVSReference.PortalServicePortClient(lbHTTPBinding, lRemoteAddress)


        If lusesHTTPS Then
            Dim lestoragelocation As StoreLocation
            Dim lestorename As StoreName
            Dim lestorefind As X509FindType

            ' The three locals are filled from the configured store strings and then used to load
            ' the client certificate matching lsCertificateFindValue. A certificate that cannot be
            ' found throws here, outside the Try.
            Call SetCertificate(lestoragelocation, lestorename, lestorefind, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
            client.ClientCredentials.ClientCertificate.SetCertificate(lestoragelocation, lestorename, lestorefind, lsCertificateFindValue)
        End If
        gsCallBackCertificateValidation = "0"
        ' ServicePointManager applies this callback to every HTTPS connection in the process, not
        ' only to this client, and it stays set after the method returns. The shared flag is reset
        ' to "0" before the callback can run for this upload.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate


        Dim lsResult As String = "0"


        Dim lLAVSResponse As New LAVSReference.LAVSResponse

        ' The wait cursor and DoEvents let the form repaint before the blocking service call. The
        ' short sleep gives the progress screen time to show the file name.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        If Not IsNothing(lvVoortgangscherm) Then
            AddVoortgang(lsBestandsnaam, lvVoortgangscherm)
            System.Threading.Thread.Sleep(50)
        End If

        Try


            ' Complex reports and floor plans can make two uploads of the same file with the same
            ' request: addresses first, then complex parts. Only the last response is kept, so the
            ' reference ID comes from the last call made. If both wrappers are Nothing, no call is
            ' made.
            If lbComplex AndAlso (lsDocumenttype = "INVENTARISATIERAPPORT" Or lsDocumenttype = "PLATTEGROND" Or lsDocumenttype = "NEN2991RAPPORT") AndAlso ComplexAddressPart.ForceExportAddress = "0" Then
                If Not IsNothing(larBijlageAdressen) Then
                    'dus eerste de complex informatie.
                    lToevoegenBijlageRequest.ComplexAddressOrPartInfo = larBijlageAdressen
                    lLAVSResponse = client.toevoegenBijlage(lToevoegenBijlageRequest)
                End If
                If Not IsNothing(larBijlageComplexDelen) Then
                    lToevoegenBijlageRequest.ComplexAddressOrPartInfo = larBijlageComplexDelen
                    lLAVSResponse = client.toevoegenBijlage(lToevoegenBijlageRequest)
                End If
            Else
                ' All other cases make exactly one call with whatever info was attached above.
                lLAVSResponse = client.toevoegenBijlage(lToevoegenBijlageRequest)
            End If


            Cursor.Current = Cursors.Default
            Application.DoEvents()
            If Not IsNothing(lvVoortgangscherm) Then
                AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                System.Threading.Thread.Sleep(50)
            End If
            ' This is a provisional result, overwritten below when no reference ID is found.
            ToevoegenBijlage.Resultaat = EnumResultaatBerichten.OK


            ' Items and ItemsElementName are parallel arrays. The first name matching
            ' "referenceid", regardless of case, supplies the ID from the same position.
            If CInt(lLAVSResponse.ItemsElementName.Count) > 0 Then

                Dim lAantalMeldingen As Integer = lLAVSResponse.ItemsElementName.Count
                For liCounter As Integer = 1 To lAantalMeldingen
                    If lLAVSResponse.ItemsElementName(liCounter - 1).ToString.ToLower = "referenceid" Then
                        ToevoegenBijlage.ReferenceIDBericht = lLAVSResponse.Items(liCounter - 1).ToString
                        Exit For
                    End If
                Next liCounter

            End If

            If ToevoegenBijlage.ReferenceIDBericht <> "" Then
                ' Stores the ID in class state. A non-numeric ID makes CInt throw, and the Catch
                ' turns that into an error result.
                liReferenceIDBericht = CInt(ToevoegenBijlage.ReferenceIDBericht)
                ToevoegenBijlage.StatusBericht = "ONTVANGEN"
                ToevoegenBijlage.Resultaat = EnumResultaatBerichten.OK
            Else
                ' The literal is passed as the message key. The result code is set after the call
                ' so it is not replaced by what ProcessLAVSErrorMessages returns.
                Dim tekst As String = "#GEENREFERENCEIDONTVANGEN"
                ToevoegenBijlage = ProcessLAVSErrorMessages(tekst, ToevoegenBijlage, "")
                ToevoegenBijlage.Resultaat = EnumResultaatBerichten.OKMaarGeenReferenceIDOntvangen
            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            ' The message, stack trace and inner exception are each logged separately to the dump
            ' file.
            ToDump("ToevoegenBijlage error=" & ex.Message.ToString, lsDatadumpfile)

            If Not IsNothing(ex.StackTrace) Then
                ToDump("ToevoegenBijlage error stack trace=" & ex.StackTrace.ToString, lsDatadumpfile)
            End If
            If Not IsNothing(ex.InnerException) Then
                ToDump("ToevoegenBijlage inner exception=" & ex.InnerException.ToString, lsDatadumpfile)
            End If
            If Not IsNothing(lvVoortgangscherm) Then
                AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                System.Threading.Thread.Sleep(50)
            End If

            ' lbGeenMeldingen is forced True only while the error is processed and is then
            ' restored, so the caller's setting survives.
            Dim lbGeenMeldingenWas As Boolean = lbGeenMeldingen
            lbGeenMeldingen = True
            ToevoegenBijlage = ProcessLAVSErrorMessages(ex.Message, ToevoegenBijlage, "")
            ' lsMsgAll is ByRef and collects one "file: message" line per failed upload across
            ' calls.
            lsMsgAll = lsMsgAll & lsBestandsnaam & ": " & ex.Message & vbNewLine

            lbGeenMeldingen = lbGeenMeldingenWas
        Finally
            Try
                ' Close can throw on a faulted channel; Abort then releases the channel without
                ' throwing.
                client.Close()
            Catch
                client.Abort()
            End Try
        End Try

        Return ToevoegenBijlage

    End Function
#End Region

#End Region
End Class

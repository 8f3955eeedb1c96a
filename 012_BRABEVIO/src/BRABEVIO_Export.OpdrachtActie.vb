' Submits one action on a case to the LAVSReference PortalServicePortClient service and turns the
' outcome into a StructureRetourResultaat. The method first checks the access flag and
' lsZaaknummer. It then builds the request and its stuurgegevens, and configures a
' BasicHttpBinding. Transport security and a client certificate are added only when
' SetRemoteAdress leaves lbCertificeren True. After opdrachtActie succeeds, it takes the reference
' ID from the response and, for every command except OPLEVEREN, polls StatusOpvraging until a
' final status arrives or the retry budget runs out. Shared class fields carry the case number,
' the reference ID and the certificate callback results, and every step is logged to
' lsDatadumpfile when that path is non-empty.
Imports System.Net
Imports System.ServiceModel
Imports System.Net.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Partial Public Class BRABEVIO_Export

    ''' <summary>
    ''' lsActieCommando is matched against exactly four strings. Any other value leaves the
    ''' request's activiteit at the enum's default value and still sends the request.
    ''' </summary>
    Private Function OpdrachtActieUitvoeren(lsActieCommando As String) As StructureRetourResultaat
        Dim loRetourResultaat As New StructureRetourResultaat
        Dim loCertificateLocation As StoreLocation
        Dim loCertificateStoreName As StoreName
        Dim loCertificateFindType As X509FindType

        Dim lsBericht As String = ""
        ' The empty dump line separates this run from earlier entries in the log file.
        If lsDatadumpfile <> "" Then ToDump("", lsDatadumpfile)
        If lsDatadumpfile <> "" Then ToDump("Start OpdrachtActieUitvoeren: " & lsActieCommando, lsDatadumpfile)

        ResetReturnResult(loRetourResultaat, loRetourResultaat)

        ' The access flag is checked before any request or client exists, so a refused call makes
        ' no network traffic and returns with empty message fields.
        If lbToegangAkkoord = False Then
            If lsDatadumpfile <> "" Then ToDump("Gebruik DLL niet toegestaan!", lsDatadumpfile)
            If lsDatadumpfile <> "" Then ToDump("", lsDatadumpfile)

            loRetourResultaat.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan
            loRetourResultaat.BerichtInfo = ""
            loRetourResultaat.Bericht = ""
            Return loRetourResultaat
        End If
        ' A missing case number goes through ProcessLAVSErrorMessages, so it is reported in the
        ' same way as a service error.
        If lsZaaknummer = "" Then
            loRetourResultaat = ProcessLAVSErrorMessages("Geen ZaakId opgegeven", loRetourResultaat, "")
            If lsDatadumpfile <> "" Then ToDump("Zaaknummer niet bekend", lsDatadumpfile)
            If lsDatadumpfile <> "" Then ToDump("", lsDatadumpfile)
            Return loRetourResultaat
        End If
        If lsDatadumpfile <> "" Then ToDump("Zaaknummer=" & lsZaaknummer, lsDatadumpfile)


        Dim loRequest As New LAVSReference.OpdrachtActieRequest
        loRequest.stuurgegevens = New LAVSReference.Stuurgegevens
        If lsDatadumpfile <> "" Then ToDump("Call SetStuurGegevens", lsDatadumpfile)
        ' SetStuurgegevens fills in the header object that was just attached to the request.
        SetStuurgegevens(loRequest.stuurgegevens)

        If lsDatadumpfile <> "" Then ToDump("Stel opdrachtactie in", lsDatadumpfile)

        loRequest.zaak = New LAVSReference.zaakIdentifier
        loRequest.zaak.id = lsZaaknummer


        Select Case lsActieCommando
            Case "AANNEMEN"
                loRequest.activiteit = LAVSReference.activiteitType.AANNEMEN
            Case "VOORWAARDELIJK_AANNEMEN"
                loRequest.activiteit = LAVSReference.activiteitType.VOORWAARDELIJK_AANNEMEN
            Case "AFWIJZEN"
                loRequest.activiteit = LAVSReference.activiteitType.AFWIJZEN
            Case "OPLEVEREN"
                loRequest.activiteit = LAVSReference.activiteitType.OPLEVEREN
        End Select

        ' The explanation is only assigned when it is non-empty, so an empty text leaves the
        ' property unset.
        If lsToelichtingAcceptatie <> "" Then loRequest.toelichtingOpdrachtnemer = lsToelichtingAcceptatie

        Dim lbCertificeren As Boolean = False
        Dim loRemoteAddress As EndpointAddress
        ' lbCertificeren starts False. The transport security and the client certificate below are
        ' applied only if it is True after this call.
        loRemoteAddress = SetRemoteAdress(lbCertificeren)

        Dim loBasicHttpSecurity As New BasicHttpSecurity
        If lsDatadumpfile <> "" Then ToDump("Binding security instellen", lsDatadumpfile)
        ' Transport mode puts the exchange on HTTPS, and the server authenticates the client by
        ' the certificate attached to the client further down.
        With loBasicHttpSecurity
            .Mode = System.ServiceModel.BasicHttpSecurityMode.Transport
            .Message.ClientCredentialType = System.ServiceModel.BasicHttpMessageCredentialType.Certificate
            .Transport.ClientCredentialType = System.ServiceModel.HttpClientCredentialType.Certificate
        End With

        Dim loBasicBinding As New BasicHttpBinding
        With loBasicBinding
            .Name = "LAVSBinding"
            .MessageEncoding = GetMessageEncoding(loRemoteAddress)
            .TextEncoding = System.Text.Encoding.UTF8
            ' Without certification, the binding keeps BasicHttpBinding's default security mode of
            ' None.
            If lbCertificeren = True Then .Security = loBasicHttpSecurity
        End With

        ' Create the client.
        If lsDatadumpfile <> "" Then ToDump("Client aanmaken", lsDatadumpfile)

        ' The client certificate must be set before the first call, because WCF locks the client
        ' credentials once the channel opens.
        Dim client As New LAVSReference.PortalServicePortClient(loBasicBinding, loRemoteAddress)

        If lbCertificeren = True Then
            If lsDatadumpfile <> "" Then ToDump("Stel certificaatgegevens in", lsDatadumpfile)
            ' SetCertificate turns the configured store location, store name and find type strings
            ' into the enum values used below.
            SetCertificate(loCertificateLocation, loCertificateStoreName, loCertificateFindType, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
            If lsDatadumpfile <> "" Then ToDump("Locatie=" & loCertificateLocation.ToString, lsDatadumpfile)
            If lsDatadumpfile <> "" Then ToDump("Store=" & loCertificateStoreName.ToString, lsDatadumpfile)
            If lsDatadumpfile <> "" Then ToDump("Zoek op=" & loCertificateFindType.ToString, lsDatadumpfile)
            If lsDatadumpfile <> "" Then ToDump("Naar=" & lsCertificateFindValue, lsDatadumpfile)
            Try
                ' This throws when no certificate in the chosen store matches the find value. The
                ' catch then joins the message and all search parameters with '#' for
                ' ProcessLAVSErrorMessages, and it aborts the client, which has never been opened.
                client.ClientCredentials.ClientCertificate.SetCertificate(loCertificateLocation, loCertificateStoreName, loCertificateFindType, lsCertificateFindValue)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                If lsDatadumpfile <> "" Then ToDump("Fout tijdens instellen certificaat=" & ex.Message, lsDatadumpfile)
                If IsNothing(lvVoortgangscherm) = False Then
                    AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                    System.Threading.Thread.Sleep(50)
                End If
                loRetourResultaat = ProcessLAVSErrorMessages(ex.Message & "#" & loCertificateLocation.ToString & "#" & loCertificateStoreName.ToString & "#" & loCertificateFindType.ToString & "#" & lsCertificateFindValue, loRetourResultaat, "")
                client.Abort()
                Return loRetourResultaat
            End Try
        End If


        If lsDatadumpfile <> "" Then ToDump("Call back activeren", lsDatadumpfile)
        ' The callback fields are reset before registering, so values from an earlier run do not
        ' show up. ServicePointManager's callback is process-wide and also applies to later HTTPS
        ' requests made anywhere in the process.
        gsCallBackCertificateValidation = "0"
        gsCallBackCertificateErrors = Nothing
        System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateRemoteCertificate)
        If lsDatadumpfile <> "" Then ToDump("Call back resultaat=" & gsCallBackCertificateValidation, lsDatadumpfile)
        If lsDatadumpfile <> "" Then If IsNothing(gsCallBackCertificateErrors) = False Then ToDump("Call back error=" & gsCallBackCertificateErrors.ToString, lsDatadumpfile)

        Dim psZendOK As String = "0"
        If lsDatadumpfile <> "" Then ToDump("Response variabele instellen", lsDatadumpfile)
        Dim loResponse As New LAVSReference.OpdrachtActieResponse

        ' The call below is synchronous and blocks the UI thread, so DoEvents lets the wait cursor
        ' and the progress line paint first.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        If IsNothing(lvVoortgangscherm) = False Then
            AddVoortgang(TEKSTLAVS(69), lvVoortgangscherm)
            System.Threading.Thread.Sleep(50)
        End If
        If lsDatadumpfile <> "" Then ToDump("Dien het bericht nu in: OpdrachtActie", lsDatadumpfile)
        Try
            ' A service fault, a timeout or a rejected server certificate all throw here and land
            ' in the outer Catch.
            loResponse = client.opdrachtActie(loRequest)
            If lsDatadumpfile <> "" Then If IsNothing(gsCallBackCertificateErrors) = False Then ToDump("Call back error=" & gsCallBackCertificateErrors.ToString, lsDatadumpfile)


            Cursor.Current = Cursors.Default
            Application.DoEvents()
            If lsDatadumpfile <> "" Then ToDump("Vervolg na indienen", lsDatadumpfile)
            If IsNothing(lvVoortgangscherm) = False Then
                AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                System.Threading.Thread.Sleep(50)
            End If

            ' OK is set first, and the status or missing-ID branches below may replace it.
            loRetourResultaat.Resultaat = EnumResultaatBerichten.OK
            ' ItemsElementName and Items are parallel arrays, and the loop's 1-based counter is
            ' shifted down by one. The first name equal to "referenceid" in any casing wins. With
            ' names (status, referenceId), the counter stops at 2 and Items(1) is taken.
            If (loResponse.ItemsElementName.Count > 0) Then
                For loCounter As Integer = 1 To loResponse.ItemsElementName.Count
                    If loResponse.ItemsElementName(loCounter - 1).ToString.ToLower = "referenceid" Then
                        loRetourResultaat.ReferenceIDBericht = loResponse.Items(loCounter - 1).ToString
                        Exit For
                    End If
                Next
            End If
            ' OPLEVEREN skips both the polling and the missing-ID branch, so its result stays OK.
            ' A reference ID that is not numeric makes CInt throw, and the outer Catch then
            ' reports it as an error.
            If loRetourResultaat.ReferenceIDBericht <> "" AndAlso lsActieCommando <> "OPLEVEREN" Then
                liReferenceIDBericht = CInt(loRetourResultaat.ReferenceIDBericht)


                If IsNothing(lvVoortgangscherm) = False Then
                    AddVoortgang(TEKSTLAVS(71), lvVoortgangscherm)
                    System.Threading.Thread.Sleep(50)
                End If

                Dim loStatusRetourResultaat As StructureRetourResultaat
                Dim liCounterStatusOpvragen As Integer
                ' Polling budget: each reply that is not a final status counts once. The sixth one
                ' ends the loop before sleeping, so at most five 500 ms pauses, about 2.5 s of
                ' waiting plus call time.
                Do
                    loStatusRetourResultaat = StatusOpvraging()
                    ' A status reply whose own result is not OK is neither final nor fatal and
                    ' simply uses up one attempt.
                    If (loStatusRetourResultaat.Resultaat = EnumResultaatBerichten.OK) Then

                        If IsNothing(lvVoortgangscherm) = False Then
                            AddVoortgang(TEKSTLAVS(72), lvVoortgangscherm)
                            System.Threading.Thread.Sleep(50)
                        End If

                        loRetourResultaat.StatusBericht = loStatusRetourResultaat.StatusBericht

                        ' The status text is compared in upper case, so the service's casing of
                        ' the value does not matter.
                        If loStatusRetourResultaat.StatusBericht.ToUpper = "SUCCESVOLVERWERKT" Then
                            loRetourResultaat.Resultaat = EnumResultaatBerichten.OK
                            Exit Do
                        End If

                        If loStatusRetourResultaat.StatusBericht.ToUpper = "NIETSUCCESVOLVERWERKT" Then
                            Dim lsRetourValue As String = ""
                            Try
                                lsRetourValue = loStatusRetourResultaat.BerichtInfo
                            Catch ex As Exception

                            End Try
                            ' The specific result code is assigned after ProcessLAVSErrorMessages,
                            ' so it overrides whatever code that call set, while the message text
                            ' it built is kept.
                            loRetourResultaat = ProcessLAVSErrorMessages("STATUSANTWOORD#NIETSUCCESVOLVERWERKT", loRetourResultaat, lsRetourValue)
                            loRetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarStatusNietSuccesvolVerwerktDoorLAVS
                            Exit Do
                        End If
                    End If
                    liCounterStatusOpvragen = liCounterStatusOpvragen + 1
                    If liCounterStatusOpvragen >= 6 Then
                        ' When the budget runs out, the status is still being received or
                        ' processed, which is reported as OK with a qualifying code rather than as
                        ' a failure.
                        loRetourResultaat = ProcessLAVSErrorMessages("STATUSANTWOORD#ONTVANGENOFVERWERKEN", loRetourResultaat, "")
                        loRetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen
                        Exit Do
                    End If
                    System.Threading.Thread.Sleep(500)
                Loop
            ElseIf lsActieCommando <> "OPLEVEREN" Then
                ' A reply without a reference ID cannot be polled, so every command except
                ' OPLEVEREN reports it with its own result code.
                loRetourResultaat = ProcessLAVSErrorMessages("#GEENREFERENCEIDONTVANGEN", loRetourResultaat, "")
                loRetourResultaat.Resultaat = EnumResultaatBerichten.OKMaarGeenReferenceIDOntvangen
            End If


        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            If lsDatadumpfile <> "" Then ToDump("Fout tijdens indienen=" & ex.Message, lsDatadumpfile)
            If lsDatadumpfile <> "" Then If IsNothing(gsCallBackCertificateErrors) = False Then ToDump("Call back error=" & gsCallBackCertificateErrors.ToString, lsDatadumpfile)

            If IsNothing(lvVoortgangscherm) = False Then
                AddVoortgang(TEKSTLAVS(70), lvVoortgangscherm)
                System.Threading.Thread.Sleep(50)
            End If
            ' The exception text becomes the reported error. The client is still closed or aborted
            ' below.
            loRetourResultaat = ProcessLAVSErrorMessages(ex.Message, loRetourResultaat, "")
        End Try

        ' Close throws on a faulted channel, and Abort then releases it without the graceful
        ' shutdown.
        Try
            client.Close()
        Catch
            client.Abort()
        End Try

        ' gsLAVSDirectAccepteren is reset on every path that gets this far. The early returns
        ' above, including the certificate failure, leave it unchanged.
        gsLAVSDirectAccepteren = "0"

        ' The validation field is only logged when the callback changed it from its initial "0".
        If gsCallBackCertificateValidation <> "0" Then If lsDatadumpfile <> "" Then ToDump("gsCallBackCertificateValidation: " & gsCallBackCertificateValidation, lsDatadumpfile)

        If lsDatadumpfile <> "" Then ToDump("Einde OpdrachtActieUitvoeren: " & lsActieCommando, lsDatadumpfile)
        If lsDatadumpfile <> "" Then ToDump("", lsDatadumpfile)

        Return loRetourResultaat
    End Function

End Class

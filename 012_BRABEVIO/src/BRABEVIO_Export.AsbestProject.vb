' Client calls to a SOAP portal service through LAVSReference.PortalServicePortClient: querying
' the status of a sent message, downloading a project as a zip and unpacking it, creating a
' project, and sending accept, reject or deliver actions on an assignment. Each web method follows
' the same order: check lbToegangAkkoord, fill a request with SetStuurgegevens and class fields
' such as lsZaaknummer, build a BasicHttpBinding for the endpoint from SetRemoteAdress, attach a
' client certificate when security is on, install ValidateRemoteCertificate as the server
' certificate callback, and then call the service while showing a wait cursor and progress text.
' Exceptions are mapped by ProcessLAVSErrorMessages into a StructureRetourResultaat, and the
' client is closed, or aborted if closing fails, before returning. The three Opdracht methods pass
' an action keyword on to OpdrachtActieUitvoeren.
Imports System.IO.Path
Imports System.IO
Imports System.Xml.XPath
Imports System.Text
Imports System.Net
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel

Partial Public Class BRABEVIO_Export

    ''' <summary>
    ''' Asks the service for the status of the message liReferenceIDBericht within case
    ''' lsZaaknummer. On success the result is OK, StatusBericht holds the response status as text,
    ''' and BerichtInfo holds the last entry of the response's BerichtLog.
    ''' </summary>
    Public Function StatusOpvraging() As StructureRetourResultaat

        Dim ReturnResultaat As New StructureRetourResultaat
        Dim StatusBericht As String = ""

        ResetReturnResult(ReturnResultaat, ReturnResultaat)
        ' Without access the method returns at once with GebruikDLLNietToegestaan and empty
        ' messages, and no client is created.
        If Not lbToegangAkkoord Then
            ReturnResultaat.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan
            ReturnResultaat.BerichtInfo = ""
            ReturnResultaat.Bericht = ""
            Return ReturnResultaat
        End If
        ' Both lsZaaknummer and a positive liReferenceIDBericht must be set beforehand. A missing
        ' value is turned into an error result by ProcessLAVSErrorMessages without contacting the
        ' service.
        If lsZaaknummer = "" Then
            ReturnResultaat = ProcessLAVSErrorMessages("Geen ZaakId opgegeven", ReturnResultaat, "")
            Return ReturnResultaat
        End If
        If liReferenceIDBericht <= 0 Then
            ReturnResultaat = ProcessLAVSErrorMessages("Geen ReferenceID meegestuurd", ReturnResultaat, "")
            Return ReturnResultaat
        End If
        Dim StatusOpvragingRequest As New LAVSReference.StatusOpvragingRequest

        '* Stuurgegevens
        StatusOpvragingRequest.stuurgegevens = New LAVSReference.Stuurgegevens
        With StatusOpvragingRequest
            ' The control data object is created on the line above so that SetStuurgegevens has an
            ' instance to fill.
            SetStuurgegevens(.stuurgegevens)
        End With


        StatusOpvragingRequest.zaak = New LAVSReference.zaakIdentifier
        StatusOpvragingRequest.zaak.id = lsZaaknummer
        StatusOpvragingRequest.berichtIdentificatie = liReferenceIDBericht


        'Create the new "REQUEST" message
        '++++++++++++++++++++++++++++++++++++++
        ' Remote adress
        Dim USESECURIY As Boolean = False
        ' SetRemoteAdress receives USESECURIY and supplies the endpoint, and GetMessageEncoding
        ' then derives the binding's message encoding from that endpoint.
        Dim RemoteAdress As System.ServiceModel.EndpointAddress = SetRemoteAdress(USESECURIY)

        '++++++++++++++++++++++++++++++++++++++

        ' Create a security element
        Dim BasicHttpbindingSecurity As New ServiceModel.BasicHttpSecurity
        ' Sets transport security with certificate credentials. It is assigned to the binding only
        ' when USESECURIY is true; otherwise the binding keeps BasicHttpBinding's default of no
        ' security.
        With BasicHttpbindingSecurity
            .Mode = ServiceModel.BasicHttpSecurityMode.Transport
            .Message.ClientCredentialType = ServiceModel.BasicHttpMessageCredentialType.Certificate
            .Transport.ClientCredentialType = ServiceModel.HttpClientCredentialType.Certificate
        End With

        ' Create binding
        Dim myBasicHttpBinding As New ServiceModel.BasicHttpBinding
        With myBasicHttpBinding
            .Name = "LAVSBinding"
            .MessageEncoding = GetMessageEncoding(RemoteAdress)
            .TextEncoding = Encoding.UTF8
            If USESECURIY Then
                .Security = BasicHttpbindingSecurity
            End If
        End With

        ' Create LAVSClient with parameters
        Dim ClientLAVS As New LAVSReference.PortalServicePortClient(myBasicHttpBinding, RemoteAdress)

        'Add certificate
        'https://msdn.microsoft.com/en-us/library/ms733792(v=vs.110).aspx?cs-save-lang=1&cs-lang=vb#code-snippet-2
        If USESECURIY Then
            Dim lsStoreLocation As StoreLocation
            Dim lsStoreName As StoreName
            Dim lsFindType As X509FindType
            ' SetCertificate fills the three enum variables from the stored location, store name
            ' and find-type settings. The client certificate is then looked up in that store by
            ' lsCertificateFindValue.
            SetCertificate(lsStoreLocation, lsStoreName, lsFindType, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
            ClientLAVS.ClientCredentials.ClientCertificate.SetCertificate(lsStoreLocation, lsStoreName, lsFindType, lsCertificateFindValue)
        End If

        ' Create Callback function
        gsCallBackCertificateValidation = "0"
        ' ServerCertificateValidationCallback is a static ServicePointManager setting, so it
        ' applies to every HTTPS connection in the process, not only this client.
        ' gsCallBackCertificateValidation is set to "0" just before the callback is hooked.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate

        ' make place for the return strings

        Dim StatusOpvragenResult As String = "0"
        Dim ResultResponse As New LAVSReference.StatusOpvragingResponse

        ' The wait cursor is set and DoEvents processes pending window messages, so the cursor and
        ' the progress text appear before the blocking service call. The short sleep gives the
        ' progress screen time to repaint.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        If Not IsNothing(lvVoortgangscherm) Then
            AddVoortgang(TEKSTLAVS(69), lvVoortgangscherm)
            Threading.Thread.Sleep(50)
        End If

        Try
            ResultResponse = ClientLAVS.statusOpvraging(StatusOpvragingRequest)
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            Try
                ' OK is set before the response is read. If reading status throws, the inner
                ' handler swallows the error and the call still reports OK, with BerichtInfo left
                ' empty.
                ReturnResultaat.Resultaat = EnumResultaatBerichten.OK
                ReturnResultaat.StatusBericht = ResultResponse.status.ToString

                StatusBericht = ""
                Try
                    If Not IsNothing(ResultResponse) Then
                        If Not IsNothing(ResultResponse.BerichtLog) Then
                            If ResultResponse.BerichtLog.Length > 0 Then
                                ' Only the newest log entry is kept; with three entries, index 2
                                ' is used. An empty or missing log leaves StatusBericht empty.
                                StatusBericht = ResultResponse.BerichtLog(ResultResponse.BerichtLog.Length - 1).ToString
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

                ReturnResultaat.BerichtInfo = StatusBericht
            Catch ex As Exception
            End Try
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            ' Communication errors and SOAP faults from the call arrive here.
            ' ProcessLAVSErrorMessages turns the message into the result, with an empty context
            ' argument.
            ReturnResultaat = ProcessLAVSErrorMessages(ex.Message, ReturnResultaat, "")

        End Try
        Try
            ' Close can throw when the channel has faulted after an error. Abort then releases the
            ' channel without a graceful shutdown.
            ClientLAVS.Close()
        Catch
            ClientLAVS.Abort()
        End Try

        Return ReturnResultaat
    End Function
    ''' <summary>
    ''' Downloads the project lsZaaknummer as zip bytes, writes them to a timestamped file in a work
    ''' folder, and unpacks them into a folder with the same name. ResultFolder is cleared first and
    ''' is filled, with a trailing backslash, only after a successful unzip, so it stays empty on
    ''' every failure path.
    ''' </summary>
    Public Function DownloadAsbestProject(ByRef ResultFolder As String, AlternativeFolderThenTemp As String) As StructureRetourResultaat
        Dim ReturnResultaat As New StructureRetourResultaat
        Dim Berichtregel As String = ""
        ResultFolder = ""
        ResetReturnResult(ReturnResultaat, ReturnResultaat)
        If Not lbToegangAkkoord Then
            ReturnResultaat.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan
            ReturnResultaat.BerichtInfo = ""
            ReturnResultaat.Bericht = "Gebruik DLL niet toegestaan"
            Return ReturnResultaat
        End If
        ' Insert request values and call web service
        Dim DownloadIn As New LAVSReference.DownloadAsbestprojectRequest
        DownloadIn.stuurgegevens = New LAVSReference.Stuurgegevens
        With DownloadIn
            SetStuurgegevens(.stuurgegevens)
        End With
        DownloadIn.project = New LAVSReference.projectIdentifier
        DownloadIn.project.id = lsZaaknummer

        'Create the new "REQUEST" message
        '++++++++++++++++++++++++++++++++++++++
        ' Remote adress
        Dim USESECURIY As Boolean = False
        Dim RemoteAdress As ServiceModel.EndpointAddress = SetRemoteAdress(USESECURIY)

        '++++++++++++++++++++++++++++++++++++++

        ' Create a security element
        Dim BasicHttpbindingSecurity As New ServiceModel.BasicHttpSecurity
        With BasicHttpbindingSecurity
            .Mode = ServiceModel.BasicHttpSecurityMode.Transport
            .Message.ClientCredentialType = ServiceModel.BasicHttpMessageCredentialType.Certificate
            .Transport.ClientCredentialType = ServiceModel.HttpClientCredentialType.Certificate
        End With

        ' Create binding
        Dim myBasicHttpBinding As New ServiceModel.BasicHttpBinding
        With myBasicHttpBinding
            .Name = "LAVSBinding"
            .MessageEncoding = GetMessageEncoding(RemoteAdress)
            .TextEncoding = Encoding.UTF8
            If USESECURIY Then
                .Security = BasicHttpbindingSecurity
            End If
            ' Raised from the WCF default of 65536 bytes so that a large project zip fits in one
            ' message. A bigger response still fails with a quota error, which the catch below
            ' maps.
            .MaxReceivedMessageSize = 900000000
        End With

        Dim ClientLAVS As New LAVSReference.PortalServicePortClient(myBasicHttpBinding, RemoteAdress)

        'Add certificate
        'https://msdn.microsoft.com/en-us/library/ms733792(v=vs.110).aspx?cs-save-lang=1&cs-lang=vb#code-snippet-2
        If USESECURIY Then
            Dim lsStoreLocation As StoreLocation
            Dim lsStoreName As StoreName
            Dim lsFindType As X509FindType
            SetCertificate(lsStoreLocation, lsStoreName, lsFindType, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
            ClientLAVS.ClientCredentials.ClientCertificate.SetCertificate(lsStoreLocation, lsStoreName, lsFindType, lsCertificateFindValue)
        End If

        ' Create Callback function
        gsCallBackCertificateValidation = "0"
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate

        ' make place for the return strings

        Dim result As String = "0"
        Dim ResultResponse As New LAVSReference.DownloadAsbestprojectResponse

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        If Not IsNothing(lvVoortgangscherm) Then
            AddVoortgang(TEKSTLAVS(69), lvVoortgangscherm)
            Threading.Thread.Sleep(50)
        End If
        ' Diagnostic lines go to lsDatadumpfile only when a dump file name is set.
        If lsDatadumpfile <> "" Then
            ToDump("DownloadAsbestProject get folder", lsDatadumpfile)
        End If
        Dim ResultFolder1 As String = ""
        Try
            ' The system temp folder is preferred, but only when the helper's CheckDirectory
            ' returns "OK". If the helper cannot be created or the check throws, ResultFolder1
            ' stays empty and the alternative folder is used.
            Dim cCheckpath As RALVORIA.General.RALVORIA_General_Functions = Nothing
            Try
                cCheckpath = New RALVORIA.General.RALVORIA_General_Functions("YOUR_GENERAL_FUNCTIONS_KEY", False)
            Catch ex As Exception
            End Try
            If Not IsNothing(cCheckpath) Then
                Try
                    If cCheckpath.CheckDirectory(Path.GetTempPath) = "OK" Then
                        ResultFolder1 = Path.GetTempPath
                    End If
                Catch ex As Exception
                    If lsDatadumpfile <> "" Then
                        ToDump("DownloadAsbestProject Error PathTemp=" & ex.Message.ToString, lsDatadumpfile)
                    End If
                End Try

            End If
            If lsDatadumpfile <> "" Then
                ToDump("DownloadAsbestProject folder 1=" & ResultFolder1, lsDatadumpfile)
            End If
            ' AlternativeFolderThenTemp is used as given and is created when missing. A failure to
            ' create it is only logged, so a later write into it fails with
            ' OntvangenDataNietOmTeZetten. The folder is joined directly to "Data_", so it needs a
            ' trailing separator, as GetTempPath's result has.
            If ResultFolder1 = "" Then
                ResultFolder1 = AlternativeFolderThenTemp
                If Not Directory.Exists(AlternativeFolderThenTemp) Then
                    Try
                        Directory.CreateDirectory(AlternativeFolderThenTemp)
                    Catch ex As Exception
                        If lsDatadumpfile <> "" Then
                            ToDump("DownloadAsbestProject Error creating path=" & ex.Message.ToString, lsDatadumpfile)
                        End If
                    End Try
                End If
            End If
        Catch ex As Exception
            ResultFolder1 = ""
        End Try
        If lsDatadumpfile <> "" Then
            ToDump("DownloadAsbestProject folder 2=" & ResultFolder1, lsDatadumpfile)
        End If
        ' An empty folder at this point means neither the temp folder nor an alternative was
        ' usable. The service is not called in that case.
        If ResultFolder1 = "" Then
            ReturnResultaat.Resultaat = EnumResultaatBerichten.TempFolderNietBeschikbaar
            ReturnResultaat.BerichtInfo = ""
            ReturnResultaat.Bericht = "Tijdelijke opslagmap niet beschikbaar"
            Return ReturnResultaat
        End If

        Try
            ResultResponse = ClientLAVS.downloadAsbestproject(DownloadIn)
            Cursor.Current = Cursors.Default
            Application.DoEvents()

            ' The zip and the unzip folder share a fourteen-digit stamp running from year to
            ' second, giving Data_<stamp>.zip and Data_<stamp>\ under the work folder. Two
            ' downloads within the same second get the same name, so an existing zip is deleted
            ' before writing.
            Dim lcdirNaam = ResultFolder1 & "Data_" & Format(Now, "yyyyMMddHHmmss")
            Dim lcFileName As String


            lcFileName = lcdirNaam & ".zip"
            Dim iSize As Integer = 0
            If File.Exists(lcFileName) Then
                File.Delete(lcFileName)
            End If
            Try
                Try
                    ' A response or byte array that is Nothing makes this write throw, so the
                    ' method returns OntvangenDataNietOmTeZetten. The Finally block below still
                    ' closes the client on this and the other early returns.
                    File.WriteAllBytes(lcFileName, ResultResponse.asbestproject)
                Catch ex As Exception
                    ReturnResultaat.Resultaat = EnumResultaatBerichten.OntvangenDataNietOmTeZetten
                    ReturnResultaat.Bericht = "Data kan niet geschreven worden naar bestand"
                    Return ReturnResultaat
                End Try
                If File.Exists(lcFileName) Then
                    Directory.CreateDirectory(lcdirNaam)
                    ' The target folder is created before Unzip runs, and the zip file itself
                    ' stays on disk afterwards.
                    If Unzip(lcFileName, lcdirNaam & "\", True) = True Then
                        ResultFolder = lcdirNaam & "\"
                    Else
                        ReturnResultaat.Resultaat = EnumResultaatBerichten.OntvangenDataNietOmTeZetten
                        ReturnResultaat.Bericht = "Data kan niet uit ZIP bestand gehaald worden"
                        Return ReturnResultaat
                    End If
                End If
            Catch ex As Exception
                ReturnResultaat.Resultaat = EnumResultaatBerichten.OntvangenDataNietOmTeZetten
                ReturnResultaat.Bericht = ex.Message
                Return ReturnResultaat
            End Try


            Try

                ' OK is reached only when the bytes were written and no unzip step failed.
                ReturnResultaat.Resultaat = EnumResultaatBerichten.OK

            Catch ex As Exception

            End Try
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            Try
                If Not IsNothing(ex.InnerException) Then
                    ' Treats the inner exception as a WebException that carries the server's HTTP
                    ' response, and dumps the response body between marker lines. If the inner
                    ' exception is another type or has no response, the error this causes is
                    ' caught and ignored, so error mapping still runs.
                    Dim ex2 As System.Net.WebException = ex.InnerException
                    Dim resp As String = ""
                    Using ex2Response As WebResponse = ex2.Response
                        Using respReader As New StreamReader(ex2Response.GetResponseStream())
                            resp = respReader.ReadToEnd()
                        End Using
                    End Using
                    ToDump("Innerexception ---", lsDatadumpfile)
                    ToDump(resp, lsDatadumpfile)
                    ToDump("Innerexception ---", lsDatadumpfile)


                End If
            Catch ex1 As Exception

            End Try
            ' Passes DOWNLOADPROJECT as context to ProcessLAVSErrorMessages, whereas the other
            ' calls in this file pass an empty string.
            ReturnResultaat = ProcessLAVSErrorMessages(ex.Message, ReturnResultaat, "DOWNLOADPROJECT")


        Finally
            Try
                ' A faulted channel is aborted directly, because Close would throw on it. Abort
                ' also covers any other failure of Close.
                If ClientLAVS.State = CommunicationState.Faulted Then
                    ClientLAVS.Abort()
                Else
                    ClientLAVS.Close()
                End If
            Catch exClose As Exception
                ClientLAVS.Abort()
            End Try
        End Try
        Return ReturnResultaat
    End Function

    ''' <summary>
    ''' Creates a project on the service from fixed values built here, shows the returned
    ''' identificatie in a message box, and returns OK when the call succeeds. The project uses the
    ''' address form, which needs an Adres item.
    ''' </summary>
    Public Function CreateAsbestProject() As StructureRetourResultaat

        Dim ReturnResultaat As New StructureRetourResultaat
        Dim StatusBericht As String = ""

        ResetReturnResult(ReturnResultaat, ReturnResultaat)
        If Not lbToegangAkkoord Then
            ReturnResultaat.Resultaat = EnumResultaatBerichten.GebruikDLLNietToegestaan
            ReturnResultaat.BerichtInfo = ""
            ReturnResultaat.Bericht = ""
            Return ReturnResultaat
        End If

        Dim aanmakenAsbestprojectIn As New LAVSReference.AanmakenAsbestprojectRequest
        '* Stuurgegevens
        aanmakenAsbestprojectIn.stuurgegevens = New LAVSReference.Stuurgegevens
        With aanmakenAsbestprojectIn
            SetStuurgegevens(.stuurgegevens)

        End With

        aanmakenAsbestprojectIn.projectGegevens = New LAVSReference.ProjectGegevens
        aanmakenAsbestprojectIn.projectGegevens.project = New LAVSReference.Project

        With aanmakenAsbestprojectIn.projectGegevens.project
            .projectType = LAVSReference.projectType.ASBEST
            .projectKenmerk = "KENMERK"
            .calamiteit = False
            .adresOfPerceel = LAVSReference.adresOfPerceelType.ADRES
            .inGebruik = True
            .contactProjecteigenaar = "J. de Vries"
            .anderCoordinator = False
            .gegevensEigenaar = LAVSReference.gegevensEigenaarType.IK
            .locatieType = LAVSReference.locatieType.AGRARISCHE_BEDRIJFSGEBOUWEN
        End With
        Dim lAdres As New LAVSReference.Adres

        With lAdres
            .bagValidatie = True
            .postcode = "1234AB"
            .huisnummer = 3
        End With
        ' Item holds the address-or-parcel choice. It gets an Adres here, which matches
        ' adresOfPerceel ADRES on the project.
        aanmakenAsbestprojectIn.projectGegevens.Item = lAdres

        'Create the new "REQUEST" message
        '++++++++++++++++++++++++++++++++++++++
        ' Remote adress
        Dim USESECURIY As Boolean = False
        Dim RemoteAdress As ServiceModel.EndpointAddress = SetRemoteAdress(USESECURIY)

        '++++++++++++++++++++++++++++++++++++++

        ' Create a security element
        Dim BasicHttpbindingSecurity As New ServiceModel.BasicHttpSecurity
        With BasicHttpbindingSecurity
            .Mode = ServiceModel.BasicHttpSecurityMode.Transport
            .Message.ClientCredentialType = ServiceModel.BasicHttpMessageCredentialType.Certificate
            .Transport.ClientCredentialType = ServiceModel.HttpClientCredentialType.Certificate
        End With

        ' Create binding
        Dim myBasicHttpBinding As New ServiceModel.BasicHttpBinding
        With myBasicHttpBinding
            .Name = "LAVSBinding"
            .MessageEncoding = GetMessageEncoding(RemoteAdress)
            .TextEncoding = Encoding.UTF8
            If USESECURIY Then
                .Security = BasicHttpbindingSecurity
            End If
        End With

        ' Create LAVSClient with parameters
        Dim ClientLAVS As New LAVSReference.PortalServicePortClient(myBasicHttpBinding, RemoteAdress)

        'Add certificate
        'https://msdn.microsoft.com/en-us/library/ms733792(v=vs.110).aspx?cs-save-lang=1&cs-lang=vb#code-snippet-2
        If USESECURIY Then
            Dim lsStoreLocation As StoreLocation
            Dim lsStoreName As StoreName
            Dim lsFindType As X509FindType
            SetCertificate(lsStoreLocation, lsStoreName, lsFindType, lsCertificateStorelocation, lsCertificateStoreName, lsCertificateFindTypeSubjectName)
            ClientLAVS.ClientCredentials.ClientCertificate.SetCertificate(lsStoreLocation, lsStoreName, lsFindType, lsCertificateFindValue)
        End If

        ' Create Callback function
        gsCallBackCertificateValidation = "0"
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate

        ' make place for the return strings

        Dim result As String = "0"
        Dim ResultResponse As New LAVSReference.AanmakenAsbestprojectResponse

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        If Not IsNothing(lvVoortgangscherm) Then
            AddVoortgang(TEKSTLAVS(69), lvVoortgangscherm)
            Threading.Thread.Sleep(50)
        End If

        Try
            ResultResponse = ClientLAVS.aanmakenAsbestproject(aanmakenAsbestprojectIn)
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            Dim s As String = ""
            s = s & ResultResponse.identificatie.ToString & vbCrLf
            s = s & ResultResponse.identificatie.ToString & vbCrLf

            ' MsgBox blocks until the user closes it, so the result is returned only after that.
            MsgBox(s)


            Dim lcdirNaam = "R_XXXXX_DETECT"

            Dim afdrukTekst As String = ""

            Dim iSize As Integer = 0

            ' A zip with a fixed name in a fixed folder is deleted if present.
            If File.Exists("D:\APPS\" & lcdirNaam & ".zip") Then
                File.Delete("D:\APPS\" & lcdirNaam & ".zip")
            End If

            Try
                If File.Exists("D:\APPS\" & lcdirNaam & afdrukTekst & ".pdf") Then
                End If
            Catch ex As Exception

            End Try

            Try

                ReturnResultaat.Resultaat = EnumResultaatBerichten.OK


            Catch ex As Exception

            End Try
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            ' Any failure of the call or of reading identificatie ends up here and is mapped by
            ' ProcessLAVSErrorMessages.
            ReturnResultaat = ProcessLAVSErrorMessages(ex.Message, ReturnResultaat, "")

        End Try
        ' Same close-or-abort step as in StatusOpvraging, without a prior check for a faulted
        ' state.
        Try
            ClientLAVS.Close()
        Catch
            ClientLAVS.Abort()
        End Try

        Return ReturnResultaat

    End Function

    ''' <summary>
    ''' Runs the AANNEMEN action. The acceptance flag, "0" or "1" according to the note below, is
    ''' stored in the shared field gsLAVSDirectAccepteren instead of being passed as an argument, so
    ''' it is set before the action is run. Without access, Exit Function returns a default
    ''' StructureRetourResultaat rather than one marked GebruikDLLNietToegestaan.
    ''' </summary>
    Public Function OpdrachtAannemen(ByVal LAVSDirectAccepteren As String) As StructureRetourResultaat
        ' Param LAVSDirectAccepteren :  0 = Opdracht niet direct accepteren 
        '                               1= Opdracht direct accepteren

        If lbToegangAkkoord = False Then Exit Function
        gsLAVSDirectAccepteren = LAVSDirectAccepteren
        Return OpdrachtActieUitvoeren("AANNEMEN")
    End Function



    ''' <summary>
    ''' Runs the AFWIJZEN action. Without access it returns a default result and does not call
    ''' OpdrachtActieUitvoeren.
    ''' </summary>
    Public Function OpdrachtAfwijzen() As StructureRetourResultaat
        If lbToegangAkkoord = False Then Exit Function
        Return OpdrachtActieUitvoeren("AFWIJZEN")
    End Function
    ''' <summary>
    ''' Runs the OPLEVEREN action, with the same access guard as the other two assignment actions.
    ''' </summary>
    Public Function OpdrachtOpleveren() As StructureRetourResultaat
        If lbToegangAkkoord = False Then Exit Function
        Return OpdrachtActieUitvoeren("OPLEVEREN")
    End Function


End Class

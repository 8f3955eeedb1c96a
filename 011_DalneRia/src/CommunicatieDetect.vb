' Sends an analysis request to a remote web service through a WCF client and turns the outcome
' into a short string code. A caller must first set Activation to the expected key, and may set
' DatadumpFile to get log lines. RegistreerAanvraagDetect builds the endpoint and client,
' registers ValidateRemoteCertificate as the process-wide certificate check, and makes the call.
' That callback records its verdict in a shared property so that the exception handler can tell a
' certificate rejection apart from other failures.
Imports System.IO
Imports System.Net
Imports System.ServiceModel
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates


Public Class CommunicatieDetect

    ''' <summary>
    ''' Gate for RegistreerAanvraagDetect; while False the method returns "1" without any network
    ''' activity.
    ''' </summary>
    Private lbToegangAkkoord As Boolean = False
    ''' <summary>
    ''' Shared verdict of the certificate callback: "0" before the call, "1" when the certificate
    ''' was accepted, "2" when it was rejected.
    ''' </summary>
    Private Shared Property gsCallBackCertificateValidation As String
    Private lsDatadumpFile As String = ""

    Sub New()

    End Sub

    Public WriteOnly Property Activation() As String
        Set(ByVal value As String)
            ' Any other value, including an empty one, turns access off again.
            If value = "YOUR_ACTIVATION_KEY" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property

    Public WriteOnly Property DatadumpFile() As String
        Set(ByVal value As String)
            lsDatadumpFile = value
        End Set
    End Property

    ''' <summary>
    ''' Returns "OK" on success, "1" when not activated or on a generic failure, "2" on certificate
    ''' rejection, "3|message" when the endpoint or client cannot be built, and "4" on a
    ''' security-timestamp error.
    ''' </summary>
    Public Function RegistreerAanvraagDetect(lsUserName As String, lsPassword As String, lsRemoteAddressActive As String, lsAnalyseAanvraagRequest As DetectWebserviceKoppeling.AnalyseAanvraagRequest) As String
        Dim loClient As DetectWebserviceKoppeling.LabuitwisselingClient
        Dim loEndpoint As EndpointAddress
        Dim lsCallBackVerificatie As String

        If lbToegangAkkoord = False Then
            Return "1"
        End If

        Try
            loEndpoint = New EndpointAddress(lsRemoteAddressActive)
        Catch ex As Exception
            ToDump("Verzenden aan Detect niet correct verlopen D")
            ToDump(ex.Message.ToString)
            Return "3|" & ex.Message.ToString
        End Try

        Try
            loClient = New DetectWebserviceKoppeling.LabuitwisselingClient("Ws2007Binding", loEndpoint)
        Catch ex As Exception
            ToDump("Verzenden aan Detect niet correct verlopen C")
            ToDump(ex.Message.ToString)
            Return "3|" & ex.Message.ToString
        End Try

        loClient.ClientCredentials.UserName.UserName = lsUserName
        loClient.ClientCredentials.UserName.Password = lsPassword
        ' Reset before each call so that a verdict from an earlier call cannot be read in the
        ' Catch below.
        CommunicatieDetect.gsCallBackCertificateValidation = "0"
        ' ServicePointManager is process-wide, so this callback also applies to other HTTPS
        ' traffic in the process.
        ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateRemoteCertificate)

        lsCallBackVerificatie = "0"
        Try
            loClient.RegistreerAanvraag(lsAnalyseAanvraagRequest)
            Return "OK"
        Catch ex As Exception
            ' Checked before the message text, so a rejected certificate yields "2" whatever the
            ' exception says.
            If CommunicatieDetect.gsCallBackCertificateValidation = "2" Then
                ToDump("Verzenden aan Detect niet correct verlopen A: " & lsAnalyseAanvraagRequest.AanvraagId.ToString)
                ToDump(lsAnalyseAanvraagRequest.ProjectCode.ToString)
                ToDump(ex.Message.ToString)
                Return "2"
            End If
            ' A case-insensitive prefix match on the exception message, which is reported as a
            ' clock problem.
            If ex.Message.ToString.ToLower.StartsWith("The security timestamp is invalid because its".ToLower) Then
                ToDump("Verzenden aan Detect niet correct verlopen als gevolg van foute systeemtijd C: " & lsAnalyseAanvraagRequest.AanvraagId.ToString)
                ToDump(lsAnalyseAanvraagRequest.ProjectCode.ToString)
                ToDump(ex.Message.ToString)
                Return "4"
            Else
                ToDump("Verzenden aan Detect niet correct verlopen B: " & lsAnalyseAanvraagRequest.AanvraagId.ToString)
                ToDump(lsAnalyseAanvraagRequest.ProjectCode.ToString)
                ToDump(ex.Message.ToString)
                Return "1"
            End If
        Finally
            ' Runs after every Return above; a faulted channel is aborted, and Abort is also the
            ' fallback if Close throws.
            Try
                If loClient.State = CommunicationState.Faulted Then
                    loClient.Abort()
                Else
                    loClient.Close()
                End If
            Catch
                loClient.Abort()
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Accepts the server certificate only when there are no SSL policy errors, and stores the
    ''' result for RegistreerAanvraagDetect.
    ''' </summary>
    Private Shared Function ValidateRemoteCertificate(sender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) As Boolean
        If policyErrors = SslPolicyErrors.None Then
            CommunicatieDetect.gsCallBackCertificateValidation = "1"
            Return True
        Else
            Console.WriteLine("Certificate error: {0}", policyErrors)
            CommunicatieDetect.gsCallBackCertificateValidation = "2"
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends a timestamped line, but only when a path is set and that file already exists; the
    ''' file is never created here.
    ''' </summary>
    Friend Sub ToDump(lsTekst As Object)
        Dim lnFile As Integer
        If lsDatadumpFile = "" Then
            Exit Sub
        End If
        If File.Exists(lsDatadumpFile) = False Then
            Exit Sub
        End If
        ' Any I/O error while writing is skipped, so logging never throws to the caller.
        On Error Resume Next
        lnFile = FreeFile()
        FileOpen(lnFile, lsDatadumpFile, OpenMode.Append)
        PrintLine(lnFile, Now.ToString & ": " & lsTekst)
        FileClose(lnFile)
        On Error GoTo 0
    End Sub

End Class

' Stand-in for the LAVS web service (the national asbestos tracking system portal), which cannot
' be reached from here. A small SOAP 1.1 server on 127.0.0.1 that takes each operation of
' BRABEVIO.LAVSReference.PortalServicePort as the generated client sends it (text or MTOM) and
' answers from what it was sent: every message gets a reference id, a status query gives back the
' status of a message sent before for that case, a created project can be downloaded again.
' Point the export at it with EndPointInrichtingOpen / EndPointProductieOpen in LAVS Algemeen.ini.
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports BRABEVIO.LAVSReference

Public Class LavsServer
    Inherits HttpStandIn
    Const NS As String = "http://www.interaccess.nl/ienm/lavs/portal/1_1"
    Private ReadOnly lockObj As New Object
    Private volgnummer As Integer = 0
    Private antwoordNS As String = NS
    ''' <summary>Per reference id: case id, status and reason.</summary>
    Private ReadOnly berichten As New Dictionary(Of Integer, String())
    ''' <summary>Everything received, per operation name, in order.</summary>
    Public ReadOnly Ontvangen As New List(Of KeyValuePair(Of String, LAVSRequest))
    Private ReadOnly projecten As New Dictionary(Of String, Byte())

    Public Sub New(ByVal port As Integer)
        MyBase.New("http://127.0.0.1:" & port & "/lavs/")
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim server As New LavsServer(If(args.Length > 0, CInt(args(0)), 8733))
        server.Start()
        Console.WriteLine("LAVS stand-in listening on " & server.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Protected Overrides Sub Handle(ByVal ctx As HttpListenerContext)
        Dim ms As New MemoryStream
        ctx.Request.InputStream.CopyTo(ms)
        Dim antwoord As String
        Dim code As Integer = 200
        Try
            Dim doc As New XmlDocument
            doc.LoadXml(SoapXml(ms.ToArray, ctx.Request.ContentType))
            Dim body As XmlElement = doc.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")(0).ChildNodes.OfType(Of XmlElement).First
            ' An operation is named by the body element without its Request suffix, e.g.
            ' aanmakenAsbestprojectRequest becomes aanmakenAsbestproject, which Verwerk dispatches
            ' on and Schrijf turns into the reply root name.
            Dim op As String = body.LocalName.Replace("Request", "")
            ' The reply root takes the namespace that the request root came in.
            antwoordNS = body.NamespaceURI
            SyncLock lockObj
                antwoord = Verwerk(op, body)
            End SyncLock
        Catch ex As Exception
            code = 500
            antwoord = "<s:Fault xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><faultcode>s:Client</faultcode><faultstring>" & System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></s:Fault>"
        End Try
        Dim envelope As String = "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body>" & antwoord & "</s:Body></s:Envelope>"
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        If ctx.Request.ContentType IsNot Nothing AndAlso ctx.Request.ContentType.ToLower.StartsWith("multipart/related") Then
            ' An MTOM request gets an MTOM reply: one root part holding the envelope.
            Const grens As String = "uuid:lavs-stand-in"
            ctx.Response.ContentType = "multipart/related; type=""application/xop+xml""; start=""<http://tempuri.org/0>""; boundary=""" & grens & """; start-info=""text/xml"""
            envelope = "--" & grens & vbCrLf & "Content-ID: <http://tempuri.org/0>" & vbCrLf & "Content-Transfer-Encoding: 8bit" & vbCrLf &
                "Content-Type: application/xop+xml;charset=utf-8;type=""text/xml""" & vbCrLf & vbCrLf & envelope & vbCrLf & "--" & grens & "--" & vbCrLf
        End If
        Dim bytes = Encoding.UTF8.GetBytes(envelope)
        ctx.Response.StatusCode = code
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Private Function Verwerk(ByVal op As String, ByVal body As XmlElement) As String
        Select Case op
            Case "statusOpvraging"
                Dim rq As StatusOpvragingRequest = Lees(Of StatusOpvragingRequest)(body)
                Dim rs As New StatusOpvragingResponse
                Dim b As String() = Nothing
                ' A status is found only for a reference id issued in this process and for the
                ' same case id; otherwise the answer still carries success and the queried id,
                ' with status NIETSUCCESVOLVERWERKT and an Onbekend bericht log line.
                If berichten.TryGetValue(rq.berichtIdentificatie, b) AndAlso b(0) = rq.zaak.id Then
                    rs.status = b(1)
                    If b(2) <> "" Then rs.BerichtLog = New String() {b(2)}
                Else
                    rs.status = "NIETSUCCESVOLVERWERKT"
                    rs.BerichtLog = New String() {"Onbekend bericht " & rq.berichtIdentificatie & " voor zaak " & rq.zaak.id}
                End If
                Return Schrijf(op, Gelukt(rs, rq.berichtIdentificatie))
            Case "aanmakenAsbestproject"
                Dim rq As AanmakenAsbestprojectRequest = Lees(Of AanmakenAsbestprojectRequest)(body)
                Ontvangen.Add(New KeyValuePair(Of String, LAVSRequest)(op, rq))
                Dim rs As New AanmakenAsbestprojectResponse
                ' Project ids follow the count of stored projects, so the first is PRJ000001; the
                ' download zip holds the request body as project.xml.
                rs.identificatie = "PRJ" & (projecten.Count + 1).ToString("000000")
                projecten(rs.identificatie) = Zip("project.xml", Encoding.UTF8.GetBytes(body.OuterXml))
                Return Schrijf(op, Gelukt(rs, Registreer(rs.identificatie, "")))
            Case "downloadAsbestproject"
                Dim rq As DownloadAsbestprojectRequest = Lees(Of DownloadAsbestprojectRequest)(body)
                If Not projecten.ContainsKey(rq.project.id) Then Return Schrijf(op, Fout(New DownloadAsbestprojectResponse, "GeenProjectGevondenMetId"))
                Dim rs As New DownloadAsbestprojectResponse
                rs.asbestproject = projecten(rq.project.id)
                Return Schrijf(op, Gelukt(rs, Registreer(rq.project.id, "")))
            Case Else
                ' Any other operation is mapped to a request type by name, e.g. toevoegenBijlage
                ' to BRABEVIO.LAVSReference.ToevoegenBijlageRequest; a type without a zaak
                ' property ends the call in a SOAP fault.
                Dim t As Type = GetType(LAVSRequest).Assembly.GetType("BRABEVIO.LAVSReference." & op.Substring(0, 1).ToUpper & op.Substring(1) & "Request")
                If t Is Nothing Then Throw New InvalidOperationException("Onbekende operatie " & op)
                Dim rq As LAVSRequest = CType(New XmlSerializer(t, New XmlRootAttribute(body.LocalName) With {.Namespace = body.NamespaceURI}).Deserialize(New XmlNodeReader(body)), LAVSRequest)
                Ontvangen.Add(New KeyValuePair(Of String, LAVSRequest)(op, rq))
                Dim zaak As zaakIdentifier = CType(t.GetProperty("zaak").GetValue(rq), zaakIdentifier)
                If zaak Is Nothing OrElse String.IsNullOrEmpty(zaak.id) Then
                    Return Schrijf(op, Fout(If(op = "toevoegenMelding", New ToevoegenMeldingResponse, If(op = "opdrachtActie", New OpdrachtActieResponse, New LAVSResponse)), "GeenOpdrachtGevondenMetZaakId"))
                End If
                Dim reden As String = ""
                If TypeOf rq Is ToevoegenBijlageRequest AndAlso (CType(rq, ToevoegenBijlageRequest).bijlage Is Nothing OrElse CType(rq, ToevoegenBijlageRequest).bijlage.Length = 0) Then reden = "Bijlage is leeg"
                Dim refId As Integer = Registreer(zaak.id, reden)
                Select Case op
                    Case "toevoegenMelding"
                        Return Schrijf(op, Gelukt(New ToevoegenMeldingResponse With {.meldingId = refId}, refId))
                    Case "opdrachtActie"
                        Return Schrijf(op, Gelukt(New OpdrachtActieResponse, refId))
                    Case Else
                        Return Schrijf(op, Gelukt(New LAVSResponse, refId))
                End Select
        End Select
    End Function

    ''' <summary>Stores a new message for the case and returns its reference id.</summary>
    Private Function Registreer(ByVal zaakId As String, ByVal reden As String) As Integer
        ' Reference ids count from 1 across all cases together and live only in memory, so a
        ' restart forgets every message and status.
        volgnummer += 1
        berichten(volgnummer) = New String() {zaakId, If(reden = "", "SUCCESVOLVERWERKT", "NIETSUCCESVOLVERWERKT"), reden}
        Return volgnummer
    End Function

    Private Shared Function Gelukt(ByVal rs As LAVSResponse, ByVal refId As Integer) As LAVSResponse
        rs.Items = New Object() {"OK", refId}
        rs.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.success, ItemsChoiceType.referenceId}
        Return rs
    End Function

    Private Shared Function Fout(ByVal rs As LAVSResponse, ByVal tekst As String) As LAVSResponse
        rs.Items = New Object() {tekst}
        rs.ItemsElementName = New ItemsChoiceType() {ItemsChoiceType.error}
        Return rs
    End Function

    Private Shared Function Lees(Of T)(ByVal body As XmlElement) As T
        Return CType(New XmlSerializer(GetType(T), New XmlRootAttribute(body.LocalName) With {.Namespace = body.NamespaceURI}).Deserialize(New XmlNodeReader(body)), T)
    End Function

    Private Function Schrijf(ByVal op As String, ByVal rs As LAVSResponse) As String
        Dim sw As New StringWriter
        Using xw = XmlWriter.Create(sw, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            Call New XmlSerializer(rs.GetType, New XmlRootAttribute(op & "Response") With {.Namespace = antwoordNS}).Serialize(xw, rs)
        End Using
        Return sw.ToString
    End Function

    Private Shared Function Zip(ByVal naam As String, ByVal inhoud As Byte()) As Byte()
        Dim ms As New MemoryStream
        Using za As New IO.Compression.ZipArchive(ms, IO.Compression.ZipArchiveMode.Create, True)
            Using s = za.CreateEntry(naam).Open()
                s.Write(inhoud, 0, inhoud.Length)
            End Using
        End Using
        Return ms.ToArray
    End Function

    ''' <summary>
    ''' The SOAP envelope as text. An MTOM (multipart/related) message is taken apart: the root part
    ''' is the envelope, and each xop:Include is replaced by the base64 text of the part it names.
    ''' </summary>
    Private Shared Function SoapXml(ByVal data As Byte(), ByVal contentType As String) As String
        If contentType Is Nothing OrElse Not contentType.ToLower.StartsWith("multipart/related") Then Return Encoding.UTF8.GetString(data)
        ' Latin-1 maps each byte to one character and back, so binary MTOM parts survive splitting
        ' as text; the root part is decoded as UTF-8 only afterwards.
        Dim latin As Encoding = Encoding.GetEncoding(28591)
        Dim boundary As String = Text.RegularExpressions.Regex.Match(contentType, "boundary=""?([^"";]+)""?").Groups(1).Value
        Dim delen As New List(Of KeyValuePair(Of String, String))
        For Each deel In latin.GetString(data).Split(New String() {"--" & boundary}, StringSplitOptions.None)
            Dim kop As Integer = deel.IndexOf(vbCrLf & vbCrLf)
            If kop < 0 Then Continue For
            Dim id As String = Text.RegularExpressions.Regex.Match(deel.Substring(0, kop), "Content-ID:\s*<([^>]+)>", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Dim inhoud As String = deel.Substring(kop + 4)
            If inhoud.EndsWith(vbCrLf) Then inhoud = inhoud.Substring(0, inhoud.Length - 2)
            delen.Add(New KeyValuePair(Of String, String)(Uri.UnescapeDataString(id), inhoud))
        Next
        Dim xml As String = Encoding.UTF8.GetString(latin.GetBytes(delen.First(Function(d) d.Value.TrimStart.StartsWith("<")).Value))
        Return Text.RegularExpressions.Regex.Replace(xml, "<(\w+:)?Include[^>]*href=""cid:([^""]+)""[^>]*?(/>|>\s*</(\w+:)?Include>)",
            Function(m) Convert.ToBase64String(latin.GetBytes(delen.First(Function(d) d.Key = Uri.UnescapeDataString(m.Groups(2).Value)).Value)))
    End Function
End Class

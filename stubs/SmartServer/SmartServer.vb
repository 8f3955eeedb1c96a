' Stand-in for the SMART web service (the risk classification of asbestos removal work), which
' cannot be reached from here. A small HTTP server on 127.0.0.1 for the two calls of
' RALVORIA.Smart.RALVORIA_Smart_Functions: GET <url><file> hands out the SMART configuration
' files from its folder, POST <url>risicoklasse takes the project data as JSON and gives it back
' with each source's Smart(0) classified, POST <url>rapport takes a JSON list of the SMART codes
' it handed out and answers a one-page PDF naming each code's class. Its classification is a plain rule of its own, not the
' SMART model: not bonded gives class 2; bonded but damaged or weathered and more than 10 units
' gives class 4 (2A); otherwise class 1. Point the program at it with [SMART] Url in
' ConfigAlgemeen.ini.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class SmartServer
    Inherits HttpStandIn
    Private ReadOnly msMap As String
    Private volgnummer As Integer = 0
    ''' <summary>Per SMART code handed out: its class and the reason.</summary>
    Private ReadOnly klassen As New Dictionary(Of String, String)
    ''' <summary>Every project sent for classification, as JSON, in order.</summary>
    Public ReadOnly Ontvangen As New List(Of String)

    Public Sub New(ByVal port As Integer, ByVal map As String)
        MyBase.New("http://127.0.0.1:" & port & "/smart/")
        msMap = map
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim server As New SmartServer(If(args.Length > 0, CInt(args(0)), 8095), If(args.Length > 1, args(1), "."))
        server.Start()
        Console.WriteLine("SMART stand-in listening on " & server.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Protected Overrides Sub Handle(ByVal ctx As HttpListenerContext)
        Dim naam As String = ctx.Request.Url.Segments.Last
        Dim bytes As Byte() = Nothing
        If ctx.Request.HttpMethod = "POST" AndAlso naam = "risicoklasse" Then
            Dim json As String = New StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd
            SyncLock Ontvangen
                Ontvangen.Add(json)
                bytes = Encoding.UTF8.GetBytes(Classificeer(JObject.Parse(json)).ToString)
            End SyncLock
            ctx.Response.ContentType = "application/json"
        ElseIf ctx.Request.HttpMethod = "POST" AndAlso naam = "rapport" Then
            Dim codes As JArray = JArray.Parse(New StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd)
            SyncLock Ontvangen
                bytes = Pdf(codes.Select(Function(c) CStr(c) & ": " & If(klassen.ContainsKey(CStr(c)), klassen(CStr(c)), "onbekend")).ToList)
            End SyncLock
            ctx.Response.ContentType = "application/pdf"
        ElseIf ctx.Request.HttpMethod = "GET" AndAlso File.Exists(Path.Combine(msMap, naam)) Then
            bytes = File.ReadAllBytes(Path.Combine(msMap, naam))
        End If
        If bytes Is Nothing Then
            ctx.Response.StatusCode = 404
            bytes = Encoding.UTF8.GetBytes("Onbekend: " & ctx.Request.HttpMethod & " " & naam)
        End If
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Private Function Classificeer(ByVal project As JObject) As JObject
        For Each bron As JObject In project("BronData")
            Dim smart As JObject = bron("Smart")(0)
            Dim hoeveelheid As Double = 0
            Double.TryParse(CStr(smart("Hoeveelheid")).Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, hoeveelheid)
            Dim aangetast As Boolean = CStr(smart("Beschadigd")).ToLower.StartsWith("beschadigd") OrElse CStr(smart("Verweerd")).ToLower.StartsWith("verweerd")
            Dim klasse As String = "1"
            Dim reden As String = "hechtgebonden en onaangetast"
            If CStr(smart("Hechtgebondenheid")) = "false" Then
                klasse = "2" : reden = "niet hechtgebonden"
            ElseIf aangetast AndAlso hoeveelheid > 10 Then
                klasse = "4" : reden = "hechtgebonden, aangetast, " & hoeveelheid & " " & CStr(smart("HoeveelheidEenheid"))
            End If
            volgnummer += 1
            smart("Risicoklasse") = klasse
            smart("BronCodeInSmart") = CStr(bron("Code")) & "-" & volgnummer
            smart("AanmaakID") = volgnummer.ToString
            smart("GebruikteVersieClassificatiemodel") = "stand-in"
            smart("NrInstructies") = 1
            smart("Instructies") = New JArray(New JObject, New JObject(New JProperty("Samenvatting", "Risicoklasse " & klasse & ": " & reden),
                                                                      New JProperty("Instructie", CStr(smart("HandelingText")) & " (" & CStr(smart("ProductBusinessKey")) & ")")))
            bron("NrSmart") = 1
            klassen(CStr(smart("BronCodeInSmart"))) = "Risicoklasse " & klasse & " (" & reden & ")"
        Next
        Return project
    End Function

    ''' <summary>A one-page PDF with one line of text per entry.</summary>
    Private Shared Function Pdf(ByVal regels As List(Of String)) As Byte()
        Dim tekst As String = "BT /F1 11 Tf 50 800 Td 16 TL " & String.Join(" ", regels.Select(Function(r) "(" & r.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") '")) & " ET"
        Dim objecten() As String = {"<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>", "<< /Length " & tekst.Length & " >>" & vbLf & "stream" & vbLf & tekst & vbLf & "endstream"}
        Dim sb As New StringBuilder("%PDF-1.4" & vbLf)
        Dim posities As New List(Of Integer)
        For i As Integer = 0 To objecten.Length - 1
            posities.Add(sb.Length)
            sb.Append(i + 1 & " 0 obj" & vbLf & objecten(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = sb.Length
        sb.Append("xref" & vbLf & "0 " & objecten.Length + 1 & vbLf & "0000000000 65535 f " & vbLf)
        For Each positie In posities
            sb.Append(positie.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        sb.Append("trailer << /Size " & objecten.Length + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        Return Encoding.ASCII.GetBytes(sb.ToString)
    End Function
End Class

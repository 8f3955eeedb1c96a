' Stand-in for the QR-download website, where the QR sticker of a project points
' (<URL of the QR set in ConfigAlgemeen.ini><GUID>.pdf) and where the project form places the final
' report. A small HTTP server on 127.0.0.1: PUT <url><GUID>.pdf keeps the PDF in its folder, GET
' <url><GUID>.pdf hands it out again. Point the program at it with [QRCode1] URL in
' ConfigAlgemeen.ini.
Imports System.Net

Public Class QRDownloadServer
    Inherits HttpStandIn
    Private ReadOnly msMap As String

    Public Sub New(ByVal port As Integer, ByVal map As String)
        MyBase.New("http://127.0.0.1:" & port & "/qr/")
        msMap = map
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim server As New QRDownloadServer(If(args.Length > 0, CInt(args(0)), 8096), If(args.Length > 1, args(1), "."))
        server.Start()
        Console.WriteLine("QR-download stand-in listening on " & server.Url)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>The file a request names: its last segment, a PDF.</summary>
    Protected Overrides Sub Handle(ByVal ctx As HttpListenerContext)
        Dim naam As String = ctx.Request.Url.Segments.Last
        Dim bestand As String = Path.Combine(msMap, naam)
        ctx.Response.StatusCode = 404
        If Not naam.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then
            ctx.Response.StatusCode = 400
        ElseIf ctx.Request.HttpMethod = "PUT" Then
            Using uit As FileStream = File.Create(bestand)
                ctx.Request.InputStream.CopyTo(uit)
            End Using
            ctx.Response.StatusCode = 201
        ElseIf ctx.Request.HttpMethod = "GET" AndAlso File.Exists(bestand) Then
            ctx.Response.StatusCode = 200
            ctx.Response.ContentType = "application/pdf"
            Dim bytes As Byte() = File.ReadAllBytes(bestand)
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        End If
        ctx.Response.Close()
    End Sub
End Class

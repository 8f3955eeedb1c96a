' Stand-in for the Timewax XML API (a hosted planning service), for tests: an HTTP server on
' 127.0.0.1 that keeps companies, projects, breakdowns and calendar entries in memory and answers
' the requests that RALVORIA_Timewax_Functions posts, in the same <response> form. Redirect() makes
' this process send its requests for the hosted API here instead.
Imports System.Net
Imports System.Xml.Linq

Public Class TimewaxApi
    Implements IDisposable

    Public Const HostedApi As String = "https://api.timewax.com/"

    Private ReadOnly moListener As New HttpListener
    Private ReadOnly msClient, msUser, msPassword As String
    Private ReadOnly moTokens As New HashSet(Of String)
    Public ReadOnly Companies As New Dictionary(Of String, String)
    ''' <summary>Project code to its status.</summary>
    Public ReadOnly Projects As New Dictionary(Of String, String)
    ''' <summary>Project code to its breakdowns, code and name.</summary>
    Public ReadOnly Breakdowns As New Dictionary(Of String, List(Of KeyValuePair(Of String, String)))
    Public ReadOnly Entries As New List(Of XElement)
    Public ReadOnly Url As String

    Public Sub New(port As Integer, client As String, user As String, password As String)
        msClient = client : msUser = user : msPassword = password
        Url = "http://127.0.0.1:" & port & "/"
        moListener.Prefixes.Add(Url)
        moListener.Start()
        Threading.ThreadPool.QueueUserWorkItem(AddressOf Serve)
    End Sub

    ''' <summary>Sends this process's requests for the hosted API to this server.</summary>
    Public Sub Redirect()
        WebRequest.RegisterPrefix(HostedApi, New Redirector With {.Target = Url})
    End Sub

    Private Class Redirector
        Implements IWebRequestCreate
        Public Target As String
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            Return WebRequest.CreateDefault(New Uri(Target & uri.AbsolutePath.TrimStart("/"c)))
        End Function
    End Class

    Private Sub Serve(state As Object)
        While moListener.IsListening
            Dim context As HttpListenerContext
            Try
                context = moListener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Dim answer As XElement
            Try
                Using reader As New IO.StreamReader(context.Request.InputStream)
                    SyncLock Me
                        answer = Handle(context.Request.Url.AbsolutePath, XElement.Parse(reader.ReadToEnd()))
                    End SyncLock
                End Using
            Catch ex As Exception
                answer = Refuse("Bad request: " & ex.Message)
            End Try
            Dim body = Text.Encoding.UTF8.GetBytes(answer.ToString())
            context.Response.ContentType = "text/xml"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        End While
    End Sub

    Private Shared Function Refuse(errors As String) As XElement
        Return New XElement("response", New XElement("valid", "no"), New XElement("errors", errors))
    End Function

    Private Shared Function Accept(ParamArray content() As Object) As XElement
        Return New XElement("response", New XElement("valid", "yes"), content)
    End Function

    Private Function Handle(path As String, request As XElement) As XElement
        If path = "/authentication/token/get/" Then
            If request.Element("client")?.Value <> msClient OrElse request.Element("username")?.Value <> msUser OrElse request.Element("password")?.Value <> msPassword Then Return Refuse("Invalid login")
            Dim token = Guid.NewGuid().ToString("N")
            moTokens.Add(token)
            Return Accept(New XElement("token", token), New XElement("validUntil", Now.AddHours(1).ToString("yyyyMMddHHmmss")))
        End If
        If Not moTokens.Contains(request.Element("token")?.Value) Then Return Refuse("Invalid token")
        Dim projectCode = CStr(If(request.Element("project")?.Element("code"), request.Element("project")))
        Select Case path
            Case "/company/get/"
                Dim code = request.Element("company").Value
                If Not Companies.ContainsKey(code) Then Return Refuse("Company not found")
                Return Accept(New XElement("company", New XElement("code", code), New XElement("name", Companies(code))))
            Case "/company/add/"
                Dim company = request.Element("company")
                Dim code = company.Element("code").Value
                If code = "" OrElse Companies.ContainsKey(code) Then Return Refuse("Company code empty or in use")
                Companies(code) = company.Element("name").Value
                Return Accept()
            Case "/project/get/"
                If Not Projects.ContainsKey(projectCode) Then Return Refuse("Project not found")
                Return Accept(New XElement("project", New XElement("code", projectCode), New XElement("status", Projects(projectCode))))
            Case "/project/add/", "/project/add_based_on_template/"
                Dim project = request.Element("project")
                If projectCode = "" OrElse Projects.ContainsKey(projectCode) Then Return Refuse("Project code empty or in use")
                If Not Companies.ContainsKey(project.Element("company").Value) Then Return Refuse("Company not found")
                Projects(projectCode) = ""
                Breakdowns(projectCode) = New List(Of KeyValuePair(Of String, String))
                Return Accept()
            Case "/project/edit/"
                If Not Projects.ContainsKey(projectCode) Then Return Refuse("Project not found")
                Projects(projectCode) = request.Element("item").Element("status").Value
                Return Accept()
            Case "/project/breakdown/get/"
                If Not Projects.ContainsKey(projectCode) Then Return Refuse("Project not found")
                Dim found = Breakdowns(projectCode).Where(Function(b) b.Value = request.Element("breakdown").Value).ToList()
                If found.Count = 0 Then Return Refuse("Breakdown not found")
                If found.Count > 1 Then Return Refuse("Meerdere breakdowns gevonden")
                Return Accept(New XElement("breakdown", New XElement("code", found(0).Key), New XElement("name", found(0).Value)))
            Case "/project/breakdown/add/"
                If Not Projects.ContainsKey(projectCode) Then Return Refuse("Project not found")
                Dim breakdown = request.Element("breakdowns").Element("breakdown")
                Dim code = breakdown.Element("code").Value
                If code = "" Then code = "B" & (Breakdowns(projectCode).Count + 1)
                Breakdowns(projectCode).Add(New KeyValuePair(Of String, String)(code, breakdown.Element("name").Value))
                Return Accept()
            Case "/calendar/entries/add/"
                Dim entry = request.Element("entry")
                Dim breakdownCode = entry.Element("breakdown").Value
                If Not Projects.ContainsKey(entry.Element("project").Value) OrElse Not Breakdowns(entry.Element("project").Value).Any(Function(b) b.Key = breakdownCode) Then Return Refuse("Project or breakdown not found")
                Entries.Add(entry)
                Return Accept()
        End Select
        Return Refuse("Unknown request " & path)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        moListener.Close()
    End Sub
End Class

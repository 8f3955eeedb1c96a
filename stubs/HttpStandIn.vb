' The HTTP listener that the stand-in web services share (LAVS, SMART, QR download), linked into
' each: it listens on 127.0.0.1 under Url and hands each request to the stand-in's Handle on a
' thread of its own until Stop.
Imports System.Net

Public MustInherit Class HttpStandIn
    Private ReadOnly listener As New HttpListener
    Private t As Threading.Thread
    Private gestopt As Boolean
    Public ReadOnly Property Url As String

    Protected Sub New(ByVal lsUrl As String)
        Url = lsUrl
        listener.Prefixes.Add(Url)
    End Sub

    Public Sub Start()
        listener.Start()
        ' Mono's listener still says IsListening after Close, so the loop ends on its own flag.
        t = New Threading.Thread(Sub()
                                     While Not gestopt
                                         Try
                                             Handle(listener.GetContext())
                                         Catch ex As Exception
                                         End Try
                                     End While
                                 End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub [Stop]()
        gestopt = True
        listener.Close()
        t.Join()
    End Sub

    Protected MustOverride Sub Handle(ByVal ctx As HttpListenerContext)
End Class

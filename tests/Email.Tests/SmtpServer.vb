' Stand-in for the SMTP server that the e-mail part sends to: a small SMTP receiver on 127.0.0.1 for
' the tests. It answers HELO/EHLO, MAIL, RCPT, DATA, RSET, NOOP and QUIT and keeps every message it
' received (envelope and raw text).
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class SmtpServer
    Implements IDisposable

    Public Class Received
        Public From As String = ""
        Public Recipients As New List(Of String)
        Public Data As String = ""
    End Class

    Private ReadOnly oListener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly oThread As Threading.Thread
    Public ReadOnly Messages As New List(Of Received)
    ' Called on the server's thread after a message is kept and before the sender hears it was taken.
    Public OnMessage As Action

    Public Sub New()
        oListener.Start()
        oThread = New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        oThread.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(oListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub Serve()
        Try
            Do
                Using client = oListener.AcceptTcpClient(), stream = client.GetStream()
                    Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
                    Dim writer As New IO.StreamWriter(stream, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                    Dim message As New Received
                    writer.WriteLine("220 localhost SMTP test server")
                    Do
                        Dim lsLine = reader.ReadLine()
                        If lsLine Is Nothing Then Exit Do
                        Dim lsCommand = lsLine.ToUpperInvariant()
                        If lsCommand.StartsWith("MAIL FROM:") Then
                            message.From = lsLine.Substring(10).Trim(" "c, "<"c, ">"c)
                            writer.WriteLine("250 OK")
                        ElseIf lsCommand.StartsWith("RCPT TO:") Then
                            message.Recipients.Add(lsLine.Substring(8).Trim(" "c, "<"c, ">"c))
                            writer.WriteLine("250 OK")
                        ElseIf lsCommand = "DATA" Then
                            writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                            Dim data As New StringBuilder
                            Do
                                Dim lsData = reader.ReadLine()
                                If lsData Is Nothing OrElse lsData = "." Then Exit Do
                                data.AppendLine(If(lsData.StartsWith(".."), lsData.Substring(1), lsData))
                            Loop
                            message.Data = data.ToString
                            SyncLock Messages
                                Messages.Add(message)
                            End SyncLock
                            message = New Received
                            If OnMessage IsNot Nothing Then OnMessage()
                            writer.WriteLine("250 OK queued")
                        ElseIf lsCommand = "QUIT" Then
                            writer.WriteLine("221 Bye")
                            Exit Do
                        ElseIf lsCommand.StartsWith("EHLO") OrElse lsCommand.StartsWith("HELO") OrElse lsCommand = "NOOP" OrElse lsCommand = "RSET" Then
                            writer.WriteLine("250 localhost")
                        Else
                            writer.WriteLine("502 Command not implemented")
                        End If
                    Loop
                End Using
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oListener.Stop()
    End Sub
End Class

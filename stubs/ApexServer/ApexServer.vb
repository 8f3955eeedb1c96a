' Stand-in for the "RALVORIA Server Service", the order/export server that RALVORIA.APEX talks to over TCP
' (another program, not part of this code base). It speaks the text protocol as frmCommunication speaks it:
' a client announces itself with [NickName], is answered [ACCEPTED]<data port>|, and then
'  - [SendFilesType]: the first order package (*.zip) in the outbox folder is offered with
'    [PushFile]<name>|<size> and sent over the data port; [EndReceive] without ERROR! moves it to
'    outbox\Delivered; an empty outbox is answered [NODATA];
'  - [PushFile]<name>|<size>|<nick>: answered [FTPstart]<name>, the file is read from the data port into
'    the inbox folder, then [FtpOk].
' Run: ApexServer.exe <APEX_Config.ini> <outbox folder> <inbox folder>; it listens on the ServerIP and
' PPCPort of the [ImportAPR] and [ExportXML] sections (127.0.0.1 here).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class ApexServer
    Private ReadOnly msOutbox As String
    Private ReadOnly msInbox As String
    Private ReadOnly moControl As TcpListener
    Private ReadOnly moData As TcpListener

    Public Sub New(ByVal Address As String, ByVal Port As Integer, ByVal OutboxFolder As String, ByVal InboxFolder As String)
        msOutbox = OutboxFolder
        msInbox = InboxFolder
        moControl = New TcpListener(IPAddress.Parse(Address), Port)
        moData = New TcpListener(IPAddress.Parse(Address), 0)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(moControl.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        moControl.Start()
        moData.Start()
        Dim loThread As New Thread(Sub()
                                       Try
                                           Do
                                               Dim loClient As TcpClient = moControl.AcceptTcpClient()
                                               Dim loServe As New Thread(Sub() Serve(loClient)) With {.IsBackground = True}
                                               loServe.Start()
                                           Loop
                                       Catch ex As SocketException
                                       End Try
                                   End Sub) With {.IsBackground = True}
        loThread.Start()
    End Sub

    Public Sub [Stop]()
        moControl.Stop()
        moData.Stop()
    End Sub

    Private Sub Serve(ByVal loClient As TcpClient)
        Dim lsPackage As String = ""
        Using loClient
            Dim loStream As NetworkStream = loClient.GetStream()
            Dim laBuffer(65535) As Byte
            Do
                Dim liRead As Integer
                Try
                    liRead = loStream.Read(laBuffer, 0, laBuffer.Length)
                Catch ex As IOException
                    Exit Do
                End Try
                If liRead <= 0 Then Exit Do
                ' Messages carry no terminator of their own: each starts with "[".
                For Each lsMessage As String In Encoding.ASCII.GetString(laBuffer, 0, liRead).Split("["c)
                    If lsMessage.IndexOf("]") < 0 Then Continue For
                    Dim lsCommand As String = lsMessage.Substring(0, lsMessage.IndexOf("]"))
                    Dim laFields() As String = lsMessage.Substring(lsMessage.IndexOf("]") + 1).TrimEnd(ControlChars.Cr, ControlChars.Lf).Split("|"c)
                    Select Case lsCommand
                        Case "NickName"
                            Send(loStream, "[ACCEPTED]" & CType(moData.LocalEndpoint, IPEndPoint).Port & "|")
                        Case "SendFilesType"
                            Dim laPackages() As String = Directory.GetFiles(msOutbox, "*.zip")
                            Array.Sort(laPackages)
                            If laPackages.Length = 0 Then
                                Send(loStream, "[NODATA]")
                            Else
                                lsPackage = laPackages(0)
                                Dim laFile() As Byte = File.ReadAllBytes(lsPackage)
                                Send(loStream, "[PushFile]" & Path.GetFileName(lsPackage) & "|" & laFile.Length)
                                Using loData As TcpClient = moData.AcceptTcpClient()
                                    loData.GetStream().Write(laFile, 0, laFile.Length)
                                End Using
                            End If
                        Case "EndReceive"
                            If lsPackage <> "" AndAlso Not laFields(0).StartsWith("ERROR!") Then
                                Directory.CreateDirectory(Path.Combine(msOutbox, "Delivered"))
                                File.Move(lsPackage, Path.Combine(msOutbox, "Delivered", Path.GetFileName(lsPackage)))
                            End If
                            lsPackage = ""
                        Case "PushFile"
                            Dim lsName As String = Path.GetFileName(laFields(0))
                            Dim liSize As Integer = CInt(laFields(1))
                            Send(loStream, "[FTPstart]" & lsName)
                            Using loData As TcpClient = moData.AcceptTcpClient()
                                Using loFile As FileStream = File.Create(Path.Combine(msInbox, lsName))
                                    loData.GetStream().CopyTo(loFile)
                                    If loFile.Length <> liSize Then Throw New IOException("Incomplete upload of " & lsName)
                                End Using
                            End Using
                            Send(loStream, "[FtpOk]")
                    End Select
                Next
            Loop
        End Using
    End Sub

    Private Shared Sub Send(ByVal loStream As NetworkStream, ByVal Message As String)
        Dim laOut() As Byte = Encoding.ASCII.GetBytes(Message)
        loStream.Write(laOut, 0, laOut.Length)
    End Sub
End Class

Module Program
    Sub Main(ByVal Args() As String)
        Dim loAddresses As New List(Of String)
        Dim lsSection As String = ""
        Dim loSettings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each lsLine As String In File.ReadAllLines(Args(0))
            lsLine = lsLine.Trim
            If lsLine.StartsWith("[") Then
                lsSection = lsLine.Trim("["c, "]"c)
            ElseIf lsLine.Contains("=") Then
                loSettings(lsSection & "." & lsLine.Substring(0, lsLine.IndexOf("=")).Trim) = lsLine.Substring(lsLine.IndexOf("=") + 1).Trim
            End If
        Next
        For Each lsPart As String In {"ImportAPR", "ExportXML"}
            If loSettings.ContainsKey(lsPart & ".ServerIP") AndAlso loSettings.ContainsKey(lsPart & ".PPCPort") Then
                Dim lsAddress As String = loSettings(lsPart & ".ServerIP") & ":" & loSettings(lsPart & ".PPCPort")
                If loAddresses.Contains(lsAddress) Then Continue For
                loAddresses.Add(lsAddress)
                Dim loServer As New ApexServer(loSettings(lsPart & ".ServerIP"), CInt(loSettings(lsPart & ".PPCPort")), Args(1), Args(2))
                loServer.Start()
                Console.WriteLine("APEX server on " & lsAddress)
            End If
        Next
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

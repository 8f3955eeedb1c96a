' Stand-in for a laboratory's FTP server: a small FTP server on 127.0.0.1 (passive mode) over a
' local folder, with one user. It serves the commands that FtpWebRequest sends: login, CWD/PWD,
' NLST/LIST, STOR, RETR, SIZE, MDTM, DELE and MKD. Run alone it serves a folder on a fixed port
' (FtpServer.exe <folder> <user> <password> <port>), the lab of the shipped configuration.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class LocalFtpServer
    Private ReadOnly msRoot As String
    Private ReadOnly msUser As String
    Private ReadOnly msPassword As String
    Private ReadOnly mListener As TcpListener

    Public Sub New(ByVal Root As String, ByVal User As String, ByVal Password As String, Optional ByVal Port As Integer = 0)
        mListener = New TcpListener(IPAddress.Loopback, Port)
        msRoot = Root
        msUser = User
        msPassword = Password
        mListener.Start()
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(mListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub [Stop]()
        mListener.Stop()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim client As TcpClient = mListener.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Function LocalPath(ByVal Cwd As String, ByVal Arg As String) As String
        Dim lsPath As String = If(Arg.StartsWith("/"), Arg, Cwd.TrimEnd("/"c) & "/" & Arg)
        Return Path.Combine(msRoot, lsPath.Replace("/", Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar))
    End Function

    Private Sub Serve(ByVal Client As TcpClient)
        Dim lsCwd As String = "/"
        Dim lsUser As String = ""
        Dim lbLoggedIn As Boolean = False
        Dim data As TcpListener = Nothing
        Using Client
            Dim stream As NetworkStream = Client.GetStream()
            Dim reader As New StreamReader(stream)
            Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            writer.WriteLine("220 Ready")
            Do
                Dim lsLine As String = reader.ReadLine()
                If lsLine Is Nothing Then Exit Do
                Dim lsCmd As String = lsLine.Split(" "c)(0).ToUpper
                Dim lsArg As String = If(lsLine.Length > lsCmd.Length, lsLine.Substring(lsCmd.Length + 1), "")
                Dim lsFile As String = LocalPath(lsCwd, lsArg)
                If Not lbLoggedIn AndAlso lsCmd <> "USER" AndAlso lsCmd <> "PASS" AndAlso lsCmd <> "QUIT" Then
                    writer.WriteLine("530 Not logged in")
                    Continue Do
                End If
                Select Case lsCmd
                    Case "USER"
                        lsUser = lsArg
                        writer.WriteLine("331 Password required")
                    Case "PASS"
                        lbLoggedIn = (lsUser = msUser AndAlso lsArg = msPassword)
                        writer.WriteLine(If(lbLoggedIn, "230 Logged in", "530 Login incorrect"))
                    Case "PWD"
                        writer.WriteLine("257 """ & lsCwd & """")
                    Case "CWD"
                        If Directory.Exists(lsFile) Then
                            lsCwd = If(lsArg.StartsWith("/"), lsArg, lsCwd.TrimEnd("/"c) & "/" & lsArg)
                            writer.WriteLine("250 OK")
                        Else
                            writer.WriteLine("550 No such directory")
                        End If
                    ' Only passive mode is served: PORT and EPRT fall to the final 200 OK without
                    ' opening anything, whereas a standard FTP server connects back to the client,
                    ' so transfers here need PASV or EPSV first.
                    Case "PASV", "EPSV"
                        data = New TcpListener(IPAddress.Loopback, 0)
                        data.Start()
                        Dim liPort As Integer = CType(data.LocalEndpoint, IPEndPoint).Port
                        writer.WriteLine(If(lsCmd = "PASV", "227 Entering Passive Mode (127,0,0,1," & (liPort \ 256) & "," & (liPort Mod 256) & ")", "229 Entering Extended Passive Mode (|||" & liPort & "|)"))
                    Case "NLST", "LIST", "RETR", "STOR"
                        If lsCmd = "RETR" AndAlso Not File.Exists(lsFile) Then
                            writer.WriteLine("550 No such file")
                            Continue Do
                        End If
                        writer.WriteLine("150 Opening data connection")
                        Using dataClient As TcpClient = data.AcceptTcpClient(), dataStream As NetworkStream = dataClient.GetStream()
                            If lsCmd = "RETR" Then
                                Using fs As FileStream = File.OpenRead(lsFile)
                                    fs.CopyTo(dataStream)
                                End Using
                            ElseIf lsCmd = "STOR" Then
                                Using fs As FileStream = File.Create(lsFile)
                                    dataStream.CopyTo(fs)
                                End Using
                            Else
                                Dim lsDir As String = If(lsArg = "" OrElse lsArg.StartsWith("-"), LocalPath(lsCwd, ""), lsFile)
                                Dim lsList As New Text.StringBuilder
                                If Directory.Exists(lsDir) Then
                                    For Each lsEntry As String In Directory.GetFileSystemEntries(lsDir)
                                        ' Each LIST line carries a fixed date, owner and
                                        ' permissions where a standard server shows the entry's
                                        ' own; MDTM gives the real UTC time.
                                        lsList.Append(If(lsCmd = "LIST", If(Directory.Exists(lsEntry), "drwxr-xr-x 1 ftp ftp 0 Jan 01 00:00 ", "-rw-r--r-- 1 ftp ftp " & New FileInfo(lsEntry).Length & " Jan 01 00:00 "), "") & Path.GetFileName(lsEntry) & vbCrLf)
                                    Next
                                End If
                                Dim lyList() As Byte = Text.Encoding.UTF8.GetBytes(lsList.ToString)
                                dataStream.Write(lyList, 0, lyList.Length)
                            End If
                        End Using
                        data.Stop()
                        writer.WriteLine("226 Transfer complete")
                    Case "SIZE"
                        writer.WriteLine(If(File.Exists(lsFile), "213 " & New FileInfo(lsFile).Length, "550 No such file"))
                    Case "MDTM"
                        writer.WriteLine(If(File.Exists(lsFile), "213 " & File.GetLastWriteTimeUtc(lsFile).ToString("yyyyMMddHHmmss"), "550 No such file"))
                    Case "DELE"
                        ' Answers 250 even when the file does not exist, where a standard server
                        ' replies 550.
                        If File.Exists(lsFile) Then File.Delete(lsFile)
                        writer.WriteLine("250 Deleted")
                    Case "MKD"
                        Directory.CreateDirectory(lsFile)
                        writer.WriteLine("257 Created")
                    Case "QUIT"
                        writer.WriteLine("221 Bye")
                        Exit Do
                    Case "SYST"
                        writer.WriteLine("215 UNIX Type: L8")
                    Case Else
                        ' Any other command, TYPE and REST included, is acknowledged and ignored;
                        ' a standard server rejects unknown commands, and transfers here are
                        ' always byte for byte whatever TYPE asked.
                        writer.WriteLine("200 OK")
                End Select
            Loop
        End Using
    End Sub
End Class

Module Program
    Sub Main(ByVal Args() As String)
        Dim loServer As New LocalFtpServer(Path.GetFullPath(Args(0)) & Path.DirectorySeparatorChar, Args(1), Args(2), CInt(Args(3)))
        Console.WriteLine("FTP on 127.0.0.1:" & loServer.Port & " over " & Args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

' The offer file is downloaded only when needed. The code compares the FTP server's modification
' time with AanbodBestandDateTimeStamp and fetches a new copy when they differ or the local file
' is missing. The download goes to a .tmp file through FTPDownloadFile and is then copied over the
' local file. With FTPTechnique "3" the time check is skipped and the file is always fetched. The
' new stamp is kept only in the property, so it lasts no longer than this object unless it is
' saved elsewhere.
Imports System.Net

''' <summary>
''' The laboratory's offer file (Aanbodbestand) on its (S)FTP server; HaalAanbodBestandOp fetches it
''' into DirConfigCentraal when the server's copy differs from the stored time stamp.
''' </summary>
Public Class Aanbodbestand
    Public Property Laboratoriumnaam As String = ""
    Public Property DirConfigCentraal As String = ""
    Public Property DirConfig As String = ""
    Public Property AanbodBestand As String = ""
    ''' <summary>
    ''' This holds the server time as yyyyMMddHHmmss text, the form HaalAanbodBestandOp writes and
    ''' compares.
    ''' </summary>
    Public Property AanbodBestandDateTimeStamp As String = ""
    Public Property FTPServer As String = ""
    Public Property FTPUser As String = ""
    Public Property FTPPassword As String = ""
    Public Property FTPFingerprint As String = ""
    Public Property FTPTechnique As String = "2"
    Public Property FTPAddUserNameToPath As String = "0"

    ''' <summary>
    ''' Returns "OK" after a download, "NODOWNLOAD" when the stored copy is current, else a message.
    ''' </summary>
    Public Function HaalAanbodBestandOp(ByVal lsModus As String) As String
        ' An empty file name is reported in the same way as an up-to-date file.
        If AanbodBestand = "" Then Return "NODOWNLOAD"
        Dim lsBron As String
        Dim lsStempel As String = ""
        If FTPTechnique = "3" Then
            ' Technique 3 builds a server-relative path, /user/file or /file, and checks no time
            ' stamp.
            lsBron = "/" & If(FTPAddUserNameToPath = "1", FTPUser & "/", "") & AanbodBestand
        Else
            ' A server value with or without a trailing slash gives the same path, with exactly
            ' one slash before the file name.
            lsBron = FTPServer & If(FTPServer.EndsWith("/"), "", "/") & AanbodBestand
            Try
                Dim request As FtpWebRequest = CType(WebRequest.Create(New Uri(lsBron)), FtpWebRequest)
                request.Credentials = New NetworkCredential(FTPUser, FTPPassword)
                request.Method = WebRequestMethods.Ftp.GetDateTimestamp
                Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                    ' The server time is formatted into the same 14-digit text that is stored, so
                    ' the two are compared as plain strings.
                    lsStempel = Format(response.LastModified, "yyyyMMddHHmmss")
                End Using
            Catch ex As Exception
                ' Any failure of the time request ends the call here, with no download.
                Return "Aanbodbestand van " & Laboratoriumnaam & " is niet op te vragen: " & ex.Message
            End Try
            ' "And" evaluates both sides; the download is skipped only when the stamp matches and
            ' the local copy exists.
            If lsStempel = AanbodBestandDateTimeStamp And IO.File.Exists(DirConfigCentraal & AanbodBestand) Then Return "NODOWNLOAD"
        End If

        ' Downloading to a .tmp file first leaves the current copy untouched if the transfer does
        ' not succeed.
        Dim lsTemp As String = DirConfigCentraal & AanbodBestand & ".tmp"
        If IO.File.Exists(lsTemp) Then IO.File.Delete(lsTemp)
        Dim lsResult As String = FTPDownloadFile(lsTemp, lsBron, FTPServer, FTPUser, FTPPassword, FTPTechnique, FTPFingerprint, False, False, DirConfigCentraal)
        ' A result that does not start with "OK" is passed back to the caller as the message.
        If Not lsResult.StartsWith("OK") Then Return lsResult
        IO.File.Copy(lsTemp, DirConfigCentraal & AanbodBestand, True)
        IO.File.Delete(lsTemp)
        ' Technique 3 gets no server stamp, so the local time is stored instead.
        AanbodBestandDateTimeStamp = If(lsStempel = "", Format(Now, "yyyyMMddHHmmss"), lsStempel)
        Return "OK"
    End Function
End Class

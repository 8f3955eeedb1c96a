' Uploads a local file to a remote server and lists remote directories, using a WinSCP SFTP
' session when the type code is "3" and FtpWebRequest plain FTP otherwise. FTPUploadFile sends the
' file, then calls FTPGetDirectoryList to see whether the file name appears on the server and
' writes that result to the FTP dump log. For plain FTP it also asks the server for the stored
' size and compares it with the local length, repeating the whole upload up to four times when
' that check fails. Both functions report through their returned string, starting with "OK" on
' success and holding a message text otherwise.
Imports WinSCP
Imports MelleRia

Public Class Communicatie
    ''' <summary>
    ''' Fills lsData with names from index 1 to liNrData, leaving slot 0 unused. The SFTP branch
    ''' lists lsFTPPathTemp, keeps only entries whose IsDirectory equals lbIsDirectory, and appends
    ''' after the caller's liNrData. The FTP branch lists lsPath, resets the count to 0 and ignores
    ''' lbIsDirectory. Returns "OK" on success, an empty string when the listing itself fails, or a
    ''' message when the connection or login fails.
    ''' </summary>
    Function FTPGetDirectoryList(ByVal lsPath As String, ByVal _FTPPath As String, ByVal _FTPUser As String, ByVal _FTPPass As String, ByVal _FTPType As String, ByVal _FTPFingerprint As String, ByRef liNrData As Integer, ByRef lsData As String(), ByRef lsFTPPathTemp As String, ByVal lbIsDirectory As Boolean) As String
        Dim lsrequestDir As String
        Dim ftpRequest As System.Net.FtpWebRequest
        Dim ftpResponse As System.Net.FtpWebResponse

        Dim ftpStream As System.IO.Stream
        Dim streamReader As System.IO.StreamReader
        Dim lsData1 As String
        Dim lasData2 As String()

        Dim liX As Integer

        ' Type "3" selects SFTP. Any other value falls through to FtpWebRequest.
        If _FTPType = "3" Then
            Dim session As Session = Nothing
            ' Any result other than "OK" is passed back to the caller unchanged as the error text,
            ' after the session is closed.
            Dim lsResult As String = Algemeen.SFTPSetSession(session, _FTPPath, _FTPUser, _FTPPass, _FTPFingerprint)
            If lsResult <> "OK" Then
                Algemeen.SFTPCloseSession(session)
                Return lsResult
            End If

            Dim transferOptions As New TransferOptions
            transferOptions.TransferMode = TransferMode.Binary
            transferOptions.PreserveTimestamp = False
            transferOptions.ResumeSupport.State = TransferResumeSupportState.Off

            Dim remoteDirectory As RemoteDirectoryInfo
            Try
                remoteDirectory = session.ListDirectory(lsFTPPathTemp)
            Catch ex As Exception
                Algemeen.SFTPCloseSession(session)
                ' A failed listing returns an empty string rather than a message, so callers that
                ' test for "OK" treat it as a failure without extra text.
                Return ""
            End Try

            If Not IsNothing(remoteDirectory) Then
                If remoteDirectory.Files.Count > 0 Then
                    Dim liFileCount = remoteDirectory.Files.Count
                    For i As Integer = 1 To liFileCount
                        ' The loop counts from 1, so the index is shifted back by one to address
                        ' the zero-based Files collection.
                        If remoteDirectory.Files(i - 1).IsDirectory = lbIsDirectory Then
                            liNrData = liNrData + 1
                            ' The array grows by one slot per match, so its upper bound always
                            ' equals liNrData.
                            ReDim Preserve lsData(liNrData)
                            lsData(liNrData) = remoteDirectory.Files(i - 1).Name
                        End If
                    Next
                End If
            End If
            Algemeen.SFTPCloseSession(session)
        Else
            Try
                lsrequestDir = lsPath
                ftpRequest = System.Net.WebRequest.Create(New System.Uri(lsrequestDir))
            Catch ex As Exception
                Return "FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Opdracht wordt in communicatie map geplaatst. U moet deze zelf versturen."
            End Try
            Try
                ftpRequest.Credentials = New System.Net.NetworkCredential(_FTPUser, _FTPPass) ' login and password
            Catch ex As Exception

            End Try
            ' KeepAlive False closes the control connection once this single request is done.
            ' Proxy Nothing bypasses any system proxy, and the timeout is 20000 ms.
            ftpRequest.KeepAlive = False

            ftpRequest.Proxy = Nothing
            ftpRequest.Timeout = 20000
            ' NLST asks for bare names only, one per line, with no sizes or dates to parse.
            ftpRequest.Method = "NLST" 'specify the command to send to the FTP server.

            Try
                ftpResponse = ftpRequest.GetResponse()
            Catch ex As Exception
                Return "Niet ingelogd, inloggegevens zijn onjuist. Opdracht wordt in communicatie map geplaatst. U moet deze zelf versturen."
            End Try

            'start the download Web request
            ftpStream = ftpResponse.GetResponseStream()
            streamReader = New System.IO.StreamReader(ftpStream)

            ' Resetting to 0 here means the FTP branch, unlike the SFTP branch, discards whatever
            ' count the caller passed in.
            liNrData = 0
            ReDim lsData(liNrData)
            Try
            Do While True
                lsData1 = streamReader.ReadLine()
                ' Reading stops at the first empty line as well as at end of stream, because Len
                ' of Nothing is 0.
                If Len(lsData1) < 1 Then Exit Do
                lasData2 = Split(lsData1, vbNewLine)

                For liX = 0 To UBound(lasData2)
                    If Len(lasData2(liX)) > 0 Then
                        ' The "." and ".." entries some servers return are skipped, so only real
                        ' names are counted.
                        If lasData2(liX) <> "." AndAlso lasData2(liX) <> ".." Then
                            liNrData = liNrData + 1
                            ReDim Preserve lsData(liNrData)
                            lsData(liNrData) = lasData2(liX)
                        End If
                    End If
                Next
            Loop

            Catch ex As Exception
                Return ""
            Finally
                ' The reader and response are closed on every path, including the early Return in
                ' the Catch.
                streamReader.Close()
                ftpResponse.Close()
            End Try


        End If

        Return "OK"
    End Function

    ''' <summary>
    ''' Uploads _FileName to _UploadPath. For SFTP, _UploadPath is a remote directory, and for FTP
    ''' it is the full target file URI. Returns a message on failure, or an "OK:" string that
    ''' reports the server length next to the sent length.
    ''' </summary>
    Function FTPUploadFile(ByVal _FileName As String, ByVal _UploadPath As String, ByVal _FTPPath As String, ByVal _FTPUser As String, ByVal _FTPPass As String, ByVal _FTPType As String, ByVal _FTPFingerprint As String, ByVal lsDirConfigCentraal As String) As String

        Dim liBufferLength As Integer
        Dim lyByte() As Byte
        Dim myfileinfo As System.IO.FileInfo
        Dim ftpRequest As System.Net.FtpWebRequest
        Dim ftpStream As System.IO.Stream
        Dim file As System.IO.FileStream

        Dim lsFTPResponse As String
        Dim liX As Integer
        Dim lsFTPResponseError As String = ""
        ' Counts passes through the Do loop. The size checks below retry while it is below 4, so
        ' at most four upload attempts are made.
        Dim liContinued As Integer = 0
        Dim lsFTPResponseSuccess As String = "0"

        ' Holds the size reported by the server. -1 means no size was obtained, and -2 marks the
        ' SFTP path, where no size is requested.
        Dim lFTPActualSize As Long = -1
        Dim myAlg As New MelleRia.Algemeen
        myAlg.Activation = "<ACTIVATION_CODE>"
        myAlg.DirConfigCentraal = lsDirConfigCentraal

        ' Each pass re-reads the file information, so the length compared later is the current
        ' local length.
        Do
            liContinued = liContinued + 1
            'determine file length
            Try
                myfileinfo = New System.IO.FileInfo(_FileName)
            Catch ex As Exception
                myAlg.ToDumpFTP("FTPUploadFile Error: bestandgegevens niet te bepalen. _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
                Return "Bestandsinformatie van te verzenden bestand is niet te bepalen. Opdrachtbestand wordt niet verzonden."
            End Try
            myAlg.ToDumpFTP("FTPUploadFile naar=" & _FTPPath)

            If _FTPType = "3" Then
                Dim session As Session = Nothing

                Dim lsResult As String = Algemeen.SFTPSetSession(session, _FTPPath, _FTPUser, _FTPPass, _FTPFingerprint)
                If lsResult <> "OK" Then
                    Algemeen.SFTPCloseSession(session)
                    Return lsResult
                End If

                Dim transferOptions As New TransferOptions
                transferOptions.TransferMode = TransferMode.Binary
                ' Unlike the listing, the upload keeps the local file's timestamp on the server.
                transferOptions.PreserveTimestamp = True
                transferOptions.ResumeSupport.State = TransferResumeSupportState.Off

                Dim uploadeResult As TransferOperationResult
                Try
                    ' An exception here is swallowed and leaves uploadeResult as Nothing, which
                    ' the next check turns into the upload-failed message.
                    uploadeResult = session.PutFiles(_FileName, _UploadPath, False, transferOptions)
                Catch exTransect As Exception

                End Try

                If IsNothing(uploadeResult) Then
                    Algemeen.SFTPCloseSession(session)
                    Return "Opdrachtbestand kon niet geupload worden!"
                End If
                If Not uploadeResult.IsSuccess Then
                    Algemeen.SFTPCloseSession(session)
                    Return "Opdrachtbestand kon niet geupload worden!"
                End If
                Algemeen.SFTPCloseSession(session)


                Dim liFTPDirList As Integer
                Dim lsFTPDirList() As String

                ' Lists plain files (lbIsDirectory False) in _UploadPath over a fresh session. The
                ' result is only logged and does not change the return value.
                lsFTPResponse = FTPGetDirectoryList(_FTPPath, _FTPPath, _FTPUser, _FTPPass, _FTPType, _FTPFingerprint, liFTPDirList, lsFTPDirList, _UploadPath, False)

                lsFTPResponseSuccess = "0"

                ' Keeps the part after the last backslash, so "C:\out\order.xml" becomes
                ' "order.xml" for comparison with the remote names.
                Dim lsFileN As String = _FileName
                If lsFileN.LastIndexOf("\") > -1 Then
                    lsFileN = lsFileN.Substring(lsFileN.LastIndexOf("\") + 1)
                End If

                ' A failed listing is logged but does not fail the upload.
                If lsFTPResponse <> "OK" Then
                    myAlg.ToDumpFTP("FTPUploadFile Error: listing niet op te vragen. _UploadPath=" & _UploadPath & "")
                Else
                    If liFTPDirList > 0 Then
                        myAlg.ToDumpFTP("FTPUploadFile directory. _UploadPath=" & _UploadPath & "")
                        For liX = 1 To liFTPDirList
                            If lsFTPDirList(liX).ToLower <> "." AndAlso lsFTPDirList(liX).ToLower <> ".." Then
                                myAlg.ToDumpFTP("   liX=" & liX.ToString & " " & lsFTPDirList(liX).ToLower)
                            End If
                            'convert filenames to lowercase.
                            If lsFileN.ToLower = lsFTPDirList(liX).ToLower Then
                                lsFTPResponseSuccess = "1"
                            End If
                        Next liX
                    Else
                        myAlg.ToDumpFTP("FTPUploadFile directory: geen bestanden in folder. _UploadPath=" & _UploadPath & "")
                    End If
                End If

                If lsFTPResponseSuccess = "1" Then
                    myAlg.ToDumpFTP("FTPUploadFile: Correcte upload volgens directory techniek: _UploadPath=" & _UploadPath & " _FileName=" & _FileName)
                Else
                    myAlg.ToDumpFTP("FTPUploadFile: NIET Correcte upload volgens directory techniek: _UploadPath=" & _UploadPath & " _FileName=" & _FileName)
                End If

                ' Sets the -2 sentinel, so the final report states that there is no server length
                ' for SFTP.
                lFTPActualSize = "-2"

                ' SFTP skips the FTP size verification and its retries entirely.
                Exit Do
            End If

            'create Web Request for file upload
            Try
                ' For FTP, _UploadPath is the URI of the target file itself, so STOR writes to
                ' that exact name.
                ftpRequest = System.Net.WebRequest.Create(New System.Uri(_UploadPath))
            Catch ex As Exception
                myAlg.ToDumpFTP("FTPUploadFile Error: geen ftp op te bouwen. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
                Return "FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Opdrachtbestand wordt niet verzonden."
            End Try
            Try
                ftpRequest.Credentials = New System.Net.NetworkCredential(_FTPUser, _FTPPass) ' login and password
            Catch ex As Exception
                myAlg.ToDumpFTP("FTPUploadFile Error: Credentials niet in te stellen. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
            End Try
            ftpRequest.KeepAlive = False
            ftpRequest.Proxy = Nothing
            ftpRequest.Timeout = 20000
            ftpRequest.Method = "STOR" 'specify the command to send to the FTP server.

            ftpRequest.UseBinary = True

            ' Sets the announced upload size to the local file length. The same length is checked
            ' against the server's size afterwards.
            Try
                'Notify FTP Server 
                ftpRequest.ContentLength = myfileinfo.Length

            Catch ex As Exception
                myAlg.ToDumpFTP("FTPUploadFile Error: ContentLength kan niet ingesteld. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
                Return "Bestandsinformatie van te verzenden bestand is niet te bepalen. Opdrachtbestand wordt niet verzonden"
            End Try

            ' The file is copied in 2048-byte chunks. For a 5000-byte file that means two full
            ' chunks and a final chunk of 904 bytes.
            liBufferLength = 2048 'specify the buffer length. (Or whatever will work for you).

            ReDim lyByte(liBufferLength - 1)

            ' The local file is opened before the request stream, so the failure path below must
            ' close it too.
            file = myfileinfo.OpenRead()

            Try
                ftpStream = ftpRequest.GetRequestStream()
            Catch ex As Exception
                myAlg.ToDumpFTP("FTPUploadFile Error: getrequeststream. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
                Try
                    ftpStream.Close()
                    ftpStream.Dispose()
                Catch
                End Try
                Try
                    file.Close()
                    file.Dispose()
                Catch
                End Try
                Try
                    myfileinfo = Nothing
                Catch
                End Try
                Return "Niet ingelogd, inloggegevens zijn onjuist. Opdrachtbestand wordt niet verzonden"
            End Try

            Try
                ' Read returns how many bytes it filled, and 0 at end of file. Only that many
                ' bytes are written each time, so the last partial chunk is not padded.
                Dim result As Integer = file.Read(lyByte, 0, liBufferLength)

                Do While result <> 0
                    ftpStream.Write(lyByte, 0, result)
                    result = file.Read(lyByte, 0, liBufferLength)
                Loop

                ftpStream.Close()
                ftpStream.Dispose()
                file.Close()
                file.Dispose()

                Dim FTPDirListSize As Integer
                Dim FTPDirList() As String
                Dim lsFTPPathTemp As String

                ' Lists _FTPPath with NLST. lsFTPPathTemp is only used by the SFTP branch of the
                ' listing, so its empty value has no effect here.
                lsFTPResponse = FTPGetDirectoryList(_FTPPath, _FTPPath, _FTPUser, _FTPPass, _FTPType, _FTPFingerprint, FTPDirListSize, FTPDirList, lsFTPPathTemp, False)

                lsFTPResponseSuccess = "0"

                Dim lsFileN As String = _FileName
                If lsFileN.LastIndexOf("\") > -1 Then
                    lsFileN = lsFileN.Substring(lsFileN.LastIndexOf("\") + 1)
                End If

                If lsFTPResponse <> "OK" Then
                    myAlg.ToDumpFTP("FTPUploadFile Error: listing niet op te vragen. _UploadPath=" & _UploadPath & "")
                Else
                    If FTPDirListSize > 0 Then
                        myAlg.ToDumpFTP("FTPUploadFile directory. _UploadPath=" & _UploadPath & "")
                        Dim llX As Integer
                        For llX = 1 To FTPDirListSize
                            If FTPDirList(llX).ToLower <> "." AndAlso FTPDirList(llX).ToLower <> ".." Then
                                myAlg.ToDumpFTP("   liX=" & llX.ToString & " " & FTPDirList(llX).ToLower)
                            End If
                            'convert filenames to lowercase.
                            If lsFileN.ToLower = FTPDirList(llX).ToLower Then
                                lsFTPResponseSuccess = "1"
                            End If
                        Next llX
                    Else
                        myAlg.ToDumpFTP("FTPUploadFile directory: geen bestanden in folder. _UploadPath=" & _UploadPath & "")
                    End If
                End If

                If lsFTPResponseSuccess = "1" Then
                    myAlg.ToDumpFTP("FTPUploadFile: Correcte upload volgens directory techniek: _UploadPath=" & _UploadPath & " _FileName=" & _FileName)
                Else
                    myAlg.ToDumpFTP("FTPUploadFile: NIET Correcte upload volgens directory techniek: _UploadPath=" & _UploadPath & " _FileName=" & _FileName)
                End If

                lsFTPResponseError = ""
                lFTPActualSize = -1

                ' Asks the server for the stored size of the uploaded file through a separate SIZE
                ' request, using the same credentials and timeout.
                Try
                    Dim requestFileDate As System.Net.FtpWebRequest
                    requestFileDate = System.Net.WebRequest.Create(New System.Uri(_UploadPath))
                    With requestFileDate
                        .Credentials = New Net.NetworkCredential(_FTPUser, _FTPPass) ' login and password
                        .KeepAlive = False
                        .Proxy = Nothing
                        .Timeout = 20000
                        .Method = Net.WebRequestMethods.Ftp.GetFileSize
                        .UseBinary = True
                        Dim responseFileDate As System.Net.FtpWebResponse = .GetResponse
                        lFTPActualSize = responseFileDate.ContentLength
                        responseFileDate.Close()
                    End With

                Catch ex As Exception
                    ' A failed size request restarts the loop and uploads the whole file again
                    ' while fewer than four passes have run. On the fourth pass it returns the
                    ' error.
                    If liContinued < 4 Then Continue Do
                    myAlg.ToDumpFTP("FTPUploadFile Error: aanwezigheid op server was niet te valideren. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
                    Return "Aanwezigheid op server was niet te valideren"
                End Try
                ' If the server gave no size (-1), the upload is retried the same way, up to the
                ' four-pass limit.
                If lFTPActualSize = -1 Then
                    If liContinued < 4 Then Continue Do
                    myAlg.ToDumpFTP("FTPUploadFile Error: Bestandslengte bestand op server is niet te bepalen. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " ")
                    Return "Bestandslengte bestand op server is niet te bepalen"
                ElseIf lFTPActualSize > -1 Then
                    ' Example: with 5120 bytes sent and 5000 reported, passes 1 to 3 re-upload the
                    ' file, and pass 4 returns the length-validation message.
                    If myfileinfo.Length = lFTPActualSize Then
                        'goed.
                    Else
                        If liContinued < 4 Then Continue Do
                        myAlg.ToDumpFTP("FTPUploadFile Error: Bestandslengte validatie niet correct. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser)
                        Return "Bestandslengte validatie niet correct"
                    End If
                End If
                ' A matching size ends the loop with lFTPActualSize holding the server length for
                ' the final report.
                Exit Do
            Catch ex As Exception

                ' Any failure while sending or verifying closes the stream and the file, if open,
                ' and returns without retrying.
                Try
                    ftpStream.Close()
                    ftpStream.Dispose()
                Catch
                End Try
                Try
                    file.Close()
                    file.Dispose()
                Catch
                End Try
                Try
                    myfileinfo = Nothing
                Catch
                End Try

                myAlg.ToDumpFTP("FTPUploadFile Error: algemene fout  bij verzenden. _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", " & _FTPUser & " " & ex.Message)
                Return "Er gaat wat fout tijdens het versturen van de gegevens naar de FTP ontvanger. Opdrachtbestand wordt niet verzonden"
            End Try
            Exit Do


        Loop

        ' With no error text, the result is "OK:" followed by the server and sent lengths, or the
        ' SFTP wording when the -2 sentinel is set.
        If lsFTPResponseError <> "" Then
            Return "OK:X" & lsFTPResponseError
        Else
            ' The sentinel set in the SFTP branch selects the report without a server length.
            If lFTPActualSize = "-2" Then
                myAlg.ToDumpFTP("FTPUploadFile: Correcte upload: _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", lengte op server=n.v.t., lengte verzonden=" & myfileinfo.Length.ToString)
                Return "OK:lengte op server=n.v.t., lengte verzonden=" & myfileinfo.Length.ToString
            Else
                myAlg.ToDumpFTP("FTPUploadFile: Correcte upload: _UploadPath=" & _UploadPath & " _FileName=" & _FileName & ", lengte op server=" & lFTPActualSize.ToString & ", lengte verzonden=" & myfileinfo.Length.ToString)
                Return "OK:lengte op server=" & lFTPActualSize.ToString & ", lengte verzonden=" & myfileinfo.Length.ToString
            End If

        End If

    End Function

End Class

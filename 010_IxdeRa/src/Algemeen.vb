Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text

Module Algemeen

#Region "Variables"
    ' private variables for encrypt and decrypt it
    Private mbytKey() As Byte
    Private mbytIV() As Byte


#End Region

#Region "Functions"
    Function GetField(ByVal lsTemp As String, ByVal liField As String) As String
        ' Leest velden uit pipe-string
        Dim lsTreffers() As String
        lsTreffers = Split(lsTemp, "|")
        Try
            GetField = Trim(lsTreffers(liField - 1))
        Catch ex As Exception
            GetField = ""
        End Try

    End Function

    Function ProperPath(ByVal sPath As String) As String
        ' Maak het path fout-tolerant
        ' In het proper path wel rekening houden met SFTP ofdat Right(ProperPath,1)=\
        ProperPath = Trim(sPath)

        ' If path not null issue a replace multiple \\ and If not Length then NullStr
        If ProperPath <> "" Then
            ProperPath = Left(ProperPath, 1) & Replace(ProperPath, "\\", "\", 2, -1, CompareMethod.Text)

            ' If path not doen end with \ then add \
            If Right(ProperPath, 1) <> "\" Then ProperPath = ProperPath & "\"
        End If

    End Function

    Function OpmaakPipe(ByVal lsTekst As String) As String
        ' Opmaak van velden met | separated met , en tenslotte met en 
        If lsTekst.StartsWith("|") Then
            lsTekst = lsTekst.Substring(1)
        End If
        If lsTekst.EndsWith("|") Then
            lsTekst = lsTekst.Substring(0, lsTekst.Length - 1)
        End If
        If lsTekst.LastIndexOf("|") > -1 Then
            lsTekst = lsTekst.Substring(0, lsTekst.LastIndexOf("|")) & " en " & lsTekst.Substring(lsTekst.LastIndexOf("|") + 1)
        End If
        lsTekst = lsTekst.Replace("|", ", ")
        OpmaakPipe = lsTekst
    End Function

    Function FTPTestConnectie(ByVal lsPath As String,
                              _FTPUser As String,
                              _FTPPass As String) As Boolean


        ' Wat om FTP-connectie te testen?
        ' Op zijn minst een listdir( alles downloaden evt.) of settimestambp of serversidefiles( Posix, Win )
        '   which will be used for listdir and other operations

        ' https://stackoverflow.com/questions/1776692/determine-if-a-directory-exists-on-an-ftp-server
        ' https://www.codeproject.com/Questions/179016/FTPproblem-while-accessing-datfile-from-FTP-serv

        ' List the folder
        Const lcMethod As String = "NLST"  ' Namelist NLST, List LIST, CHDIR, CurrentDirectory, MLSD, NOOP, CWD

        Dim requestNLST As FtpWebRequest
        Dim responseNLST As FtpWebResponse

        ' Check if there is a file request possible
        Try
            requestNLST = CType(WebRequest.Create(New Uri(lsPath)), FtpWebRequest)
        Catch ex As Exception
            ' FTP Path is niet juist, er is geen FTP verbinding op te bouwen.
            Return False
        End Try

        Try
            requestNLST.Credentials = New NetworkCredential(_FTPUser, _FTPPass)
        Catch ex As Exception
            ' FTP User en/of Password is niet juist, er is geen FTP verbinding op te bouwen.
            Return False
        End Try


        requestNLST.KeepAlive = False
        requestNLST.Proxy = Nothing
        requestNLST.Timeout = 20000

        requestNLST.Method = lcMethod

        ' Request file listing
        Try
            responseNLST = CType(requestNLST.GetResponse(), FtpWebResponse)
        Catch ex As Exception
            Return False
        End Try
        responseNLST.Close()

        Return True

    End Function

    Sub AddToRow(ByVal lsVeld As String,
                 ByVal lsValue As String,
                 ByRef NewRow As DataRow,
                 ByVal liLength As Integer)
        If IsNothing(lsValue) Then
            lsValue = ""
        End If

        ' Ophalen van veld uit Oracle Datarow
        Dim rcColumn As New DataColumn(lsVeld)

        ' Bestaat kolom en lengte van waarde niet te overschrijden  ?
        If liLength > 0 Then
            If lsValue.Length > liLength Then
                lsValue = lsValue.Substring(0, liLength).Trim
            End If
        End If

        Try
            NewRow(lsVeld) = ""
            NewRow(lsVeld) = lsValue
        Catch ex As Exception
            Dim lsTemp As String = ""
        End Try
    End Sub

    Sub AddToRowBoolean(ByVal lsVeld As String,
                     ByVal lbValue As Boolean,
                     ByRef NewRow As DataRow)

        Try
            NewRow(lsVeld) = lbValue
        Catch ex As Exception
            Dim lsTemp As String = ""
        End Try

    End Sub

    Sub AddToRowLong(ByVal lsVeld As String,
     ByVal liValue As Long,
     ByRef NewRow As DataRow)

        'Ophalen van veld uit Oracle Datarow
        Dim rcColumn As New DataColumn(lsVeld)
        On Error Resume Next
        NewRow(lsVeld) = liValue
        On Error GoTo 0
    End Sub

    Public Function FTPDownloadFile(_FileName As String,
                                    _DownloadPath As String,
                                    _FTPPath As String,
                                    _FTPUser As String,
                                    _FTPPass As String,
                                    _FTPType As String,
                                    _FTPFingerprint As String,
                                    lbDelete As Boolean,
                                    lbDeleteValidateBefore As Boolean,
                                    lsDirConfigCentraal As String) As String


        Dim lsReturn As String = "" ' OK of error

        ' File listing
        Dim request As FtpWebRequest
        Dim request2 As FtpWebRequest      ' Alleen voor bepalen bestandsgrootte, maakt wget onmogelijk
        Dim response As FtpWebResponse
        Dim ltSize As Long = -1

        Dim lbExist As Boolean

        Dim gs As New MelleRia.Algemeen
        gs.Activation = "YOUR_ACTIVATION_KEY"
        gs.DirConfigCentraal = lsDirConfigCentraal

        ' Laat hier op volontree alle transfer zien voor LOG opsporing
        ToDumpLaboCommunicatie("        - Start FTP download: " & _DownloadPath, lsDirConfigCentraal)

        ' Alvast initialiseren 
        If IsNothing(gsRALVORIAGeneral) Then
            Try
                gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("YOUR_LICENSE_KEY", lbExist)
                ' Laad de tekstvariabelen in 
                lbExist = LoadTextLaboratoryCommunication(gsDirConfigCentral)
            Catch ex As Exception
                lsReturn = "RALVORIA General could not be loaded!"
                Return lsReturn
            End Try
        End If

        If _FTPType = "3" Then
            ' SFTP, gebruik WinSCP
            ' ~~~~~~~~~~~~~~~~~~~
            Dim Session As WinSCP.Session
            Dim lsResultOpen As String = SFTPSetSession(Session, _FTPPath, _FTPUser, _FTPPass, _FTPFingerprint)

            If lsResultOpen <> "OK" Then
                SFTPCloseSession(Session)
                Return lsResultOpen
            End If

            ' Eerst checken op de lengte van het bronbestand (DownlodPath), 
            ' zodat we dit later kunnen controleren op de lengte van het ontvangen bestand (_FileName)
            ltSize = -1
            Try
                Dim FileInfo As WinSCP.RemoteFileInfo
                FileInfo = Session.GetFileInfo(_DownloadPath)
                ltSize = FileInfo.Length
            Catch
                ' Het is niet altijd mogelijk om de lengte van het bestand op te vragen
                ' wel verdacht 
            End Try

            ' Set up transfer options
            Dim transferOptions As New WinSCP.TransferOptions()
            transferOptions.TransferMode = WinSCP.TransferMode.Binary
            transferOptions.PreserveTimestamp = True

            transferOptions.ResumeSupport.State = WinSCP.TransferResumeSupportState.Off

            Dim ltLengthOntvangen As Long = -1

            Try
                Dim result As WinSCP.TransferOperationResult
                result = Session.GetFiles(_DownloadPath, _FileName,
                                                False, transferOptions)

                If result.IsSuccess = True Then
                    ' Staat dit nog op disk ?
                    If System.IO.File.Exists(_FileName) = False Then
                        lsReturn = "Bestand is niet correct overgehaald"
                        gs.ToDumpFTP("FTPDownloadFile Error: Bestand is niet correct overgehaald. _DownloadPath=" & _DownloadPath & ", " & _FTPUser)

                        ' Sluit de connectie af
                        SFTPCloseSession(Session)
                        Return lsReturn
                    Else
                        'Lengte te bepalen van het ontvangen bestand
                        Dim file As New System.IO.FileInfo(_FileName)
                        ltLengthOntvangen = file.Length

                        ' Pas als de file actually ontvangen en gecheckt is is veilig om te verwijderen: 
                        If lbDelete = True Then
                            ' Alleen verwijderen als lengte correct is ontvangen: 
                            If ltLengthOntvangen <> ltSize Then
                                lsReturn = gsRALVORIAGeneral.SetText(4, gsTranslationLC(4), gsShowTranslationNumbers)
                                gs.ToDumpFTP("FTPDownloadFile Error: Bestand is niet correct overgehaald, bestandkenmerken zijn niet gelijk, lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString & " _DownloadPath=" & _DownloadPath & ", " & _FTPUser)

                                ' Sluit de connectie af
                                SFTPCloseSession(Session)
                                Return lsReturn
                            Else
                                'Delete from FTP
                                Dim removal As WinSCP.RemovalOperationResult = Session.RemoveFiles(_DownloadPath)
                                If removal.IsSuccess Then
                                    ' geweldig, is het originele bestand ook netjes verwijderd
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Is helemaal niet meer op schijf bekent, delete is dus ook niet aan de orde
                    lsReturn = gsRALVORIAGeneral.SetText(4, gsTranslationLC(4), gsShowTranslationNumbers)
                    gs.ToDumpFTP("FTPDownloadFile Error: Bestand is niet correct overgehaald. _DownloadPath=" & _DownloadPath & ", " & _FTPUser)

                    ' Sluit de connectie af
                    SFTPCloseSession(Session)
                    Return lsReturn
                End If

            Catch ex As Exception
                lsReturn = gsRALVORIAGeneral.SetText(4, gsTranslationLC(4), gsShowTranslationNumbers)
                gs.ToDumpFTP("FTPDownloadFile Error: Bestand is niet correct overgehaald. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & vbCrLf & ex.Message)

                ' Sluit de connectie af
                SFTPCloseSession(Session)
                Return lsReturn
            End Try

            ' OK
            lsReturn = "OK:lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString
            gs.ToDumpFTP("FTPDownloadFile: Correcte download: _DownloadPath=" & _DownloadPath & ", lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString)
            ToDumpLaboCommunicatie("           - Correct einde: " & lsReturn, lsDirConfigCentraal)

            ' Connectie afsluiten
            SFTPCloseSession(Session)
            Return lsReturn
        Else
            ' FTP, (vermoedelijk) gebruik Curl of andere
            ltSize = -1

            Try
                ' Eerst bepalen of een bronbestand bestaat METHODS: RETR / SIZE / NLST / CHDIR / STOR / APPE
                ' to check file size
                request = CType(WebRequest.Create(New Uri(_DownloadPath)), FtpWebRequest)
                With request
                    .Credentials = New NetworkCredential(_FTPUser, _FTPPass)
                    .KeepAlive = False
                    .Proxy = Nothing
                    .Timeout = 20000

                    .Method = "SIZE" ' Request file size
                    .UseBinary = True

                    Dim response1 As FtpWebResponse = CType(.GetResponse(), FtpWebResponse)

                    ' Request file, file length
                    ltSize = response1.ContentLength
                    response1.Close()
                End With
            Catch ex As Exception
                ' bepalen lengte bronbestand is niet bekend
                gs.ToDumpFTP("FTPDownloadFile Error: bestandsformaat is niet te bepalen. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)
                ToDumpLaboCommunicatie("        - Error naar FTPLOG: FTPDownloadFile Error: bestandsformaat is niet te bepalen. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message, lsDirConfigCentraal)
            End Try


            ' Than get the file at it's destination
            Try
                request2 = CType(WebRequest.Create(New Uri(_DownloadPath)), FtpWebRequest)
            Catch ex As Exception
                lsReturn = "FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk. _DownloadPath=" & _DownloadPath
                gs.ToDumpFTP("FTPDownloadFile Error: FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)
                Return lsReturn
            End Try

            Try
                request2.Credentials = New NetworkCredential(_FTPUser, _FTPPass)
            Catch ex As Exception
                lsReturn = "FTP User of Password niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk. _DownloadPath=" & _DownloadPath
                gs.ToDumpFTP("FTPDownloadFile Error: FTP User of Password is niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)
                Return lsReturn
            End Try

            ToDumpLaboCommunicatie("           - Correct A", lsDirConfigCentraal)

            request2.Method = WebRequestMethods.Ftp.DownloadFile
            request2.UseBinary = True

            ' Download, hou de filenaam hetzelfde!

            ' response reader
            Try
                response = request2.GetResponse()
            Catch ex As Exception
                lsReturn = "Niet ingelogd, inloggegevens zijn onjuist. Download niet mogelijk. User=" & _FTPUser.ToString
                gs.ToDumpFTP("FTPDownloadFile Error: Niet ingelogd, inloggegevens zijn onjuist. Download niet mogelijk. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)
                Return lsReturn
            End Try

            Try
                ' Read file and write
                Using outputStream As FileStream = File.Create(_FileName)
                    response.GetResponseStream.CopyTo(outputStream)
                End Using
            Catch ex As Exception
                ' Er is wel een response, er is wel een Folder, de login is ook goed, en toch geen data
                lsReturn = "Data is niet te lezen van FTP site"
                gs.ToDumpFTP("FTPDownloadFile Error: Data is niet te lezen van FTP site. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)

                Return lsReturn
            Finally
                response.Close()
            End Try

            ' ===== Validatie 
            ToDumpLaboCommunicatie("           - Correct B", lsDirConfigCentraal)

            If File.Exists(_FileName) = False Then
                lsReturn = "Bestand is niet correct overgehaald"
                gs.ToDumpFTP("FTPDownloadFile Error: Bestand is niet correct overgehaald. _DownloadPath=" & _DownloadPath & ", " & _FTPUser)
                Return lsReturn
            End If

            If ltSize = -1 Then
                ' FTP stukgetrokken, check niet mogelijk
                lsReturn = "Validatiewaarde voor bestandsgrootte niet correct te bepalen"
                gs.ToDumpFTP("FTPDownloadFile Error: Validatiewaarde voor bestandsgrootte niet correct te bepalen. _DownloadPath=" & _DownloadPath & ", " & _FTPUser)
                Return lsReturn
            End If

            ' Eerst bestand checken, voordat we wat zouden kunnen verwijderen
            ' Altijd checken op lengte
            Dim ltLengthOntvangen As Long = -1

            If lbDelete And lbDeleteValidateBefore Then
                If ltSize >= 0 Then
                    Dim file As New System.IO.FileInfo(_FileName)
                    ltLengthOntvangen = file.Length

                    If ltLengthOntvangen <> ltSize Then
                        lsReturn = "Bestand is niet correct overgehaald, bestandkenmerken zijn niet gelijk, lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString
                        gs.ToDumpFTP("FTPDownloadFile Error: Bestand is niet correct overgehaald, bestandkenmerken zijn niet gelijk, lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString & " _DownloadPath=" & _DownloadPath & ", " & _FTPUser)
                        Return lsReturn
                    End If
                End If
            End If

            ' Pas als de file actually ontvangen en gecheckt is is veilig om te verwijderen: 
            If lbDelete Then
                ' Verwijderen op FTP site. Hoe idioot en kristal helder dit ook is !!
                Try
                    request2 = CType(WebRequest.Create(New Uri(_DownloadPath)), FtpWebRequest)
                Catch ex As Exception
                    lsReturn = "Verwijderen van FTP: FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk."
                    gs.ToDumpFTP("FTPDownloadFile Error: Verwijderen van FTP: FTP Path is niet juist, er is geen FTP verbinding op te bouwen. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)
                    Return lsReturn
                End Try

                Try
                    request2.Credentials = New NetworkCredential(_FTPUser, _FTPPass)
                Catch ex As Exception
                End Try

                request2.KeepAlive = False
                request2.Proxy = Nothing
                request2.Timeout = 20000

                request2.Method = WebRequestMethods.Ftp.DeleteFile
                request2.UseBinary = True

                'response reader
                Try
                    response = request2.GetResponse()
                Catch ex As Exception
                    lsReturn = "Verwijderen van FTP: niet ingelogd, inloggegevens zijn onjuist. Download niet mogelijk"
                    gs.ToDumpFTP("FTPDownloadFile Error: Verwijderen van FTP: niet ingelogd, inloggegevens zijn onjuist. Download niet mogelijk. _DownloadPath=" & _DownloadPath & ", " & _FTPUser & " " & ex.Message)
                    Return lsReturn
                End Try
                response.Close()
            End If

            ' OK
            lsReturn = "OK:lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString
            gs.ToDumpFTP("FTPDownloadFile: Correcte download: _DownloadPath=" & _DownloadPath & ", lengte op server=" & ltSize.ToString & ", lengte ontvangen=" & ltLengthOntvangen.ToString)
            ToDumpLaboCommunicatie("           - Correct einde: " & lsReturn, lsDirConfigCentraal)
            Return lsReturn
        End If
    End Function

    Sub AddVoortgang(ByVal lsTekst As String, ByVal lvForm As Voortgang)
        lvForm.lblVoortgang.Text = lsTekst
        lvForm.BringToFront()
        Application.DoEvents()
    End Sub

    Function OpenWebRequest(ByRef _FtpWebRequest As System.Net.FtpWebRequest,
                            lsFTPPath As String,
                            lsFTPUser As String,
                            lsFTPPassword As String,
                            ByRef lsReturn As String) As Boolean

        Try
            _FtpWebRequest = CType(WebRequest.Create(New Uri(lsFTPPath)), FtpWebRequest)
        Catch ex As Exception
            lsReturn = "FTP Path is niet juist, er is geen FTP verbinding op te bouwen."
            Return False
        End Try
        Try
            _FtpWebRequest.Credentials = New NetworkCredential(lsFTPUser, lsFTPPassword)
        Catch ex As Exception
            lsReturn = "FTP User en/of Password is niet juist, er is geen FTP verbinding op te bouwen."
            Return False
        End Try

        _FtpWebRequest.KeepAlive = False
        _FtpWebRequest.Proxy = Nothing
        _FtpWebRequest.Timeout = 20000
        Return True
    End Function

#End Region

#Region "Versleuteling"
    ''' <summary>
    ''' Ontsleuteld een met TfmVersleutelingLicentie.VersleutelTekst versleutelde string
    ''' </summary>
    ''' <param name="strVersleuteldeTekst"></param>
    ''' <returns></returns>
    Function OntsleutelTekst(ByVal strVersleuteldeTekst As String) As String
        Dim bytEncryptedString() As Byte
        Dim mstEncryptedStream, mstDecryptedStream As System.IO.MemoryStream
        Dim strTekst As String
        Dim strResult As String

        Try
            ' Base64 string omzetten in array bytes, welke de InputStream voorstellen.
            ' Het decrypted datablok moet minimaal net zo groot zijn
            bytEncryptedString = System.Convert.FromBase64String(strVersleuteldeTekst)
        Catch ex As Exception
            Return "ERROR"
        End Try

        mstEncryptedStream = New System.IO.MemoryStream(bytEncryptedString)

        ' Ontsleutel InputStream naar een OutputStream (DecryptedStream).
        mstDecryptedStream = OntsleutelStream(mstEncryptedStream)

        ' Omzetten OutputStream (bytDecryptedStream) naar de originele string. (unicode)
        ' Hierbijvoorkomen "strangebytes" (chr(0)) 
        strTekst = ConvertBytesToString(mstDecryptedStream.GetBuffer)
        strResult = ""

        If strTekst.Length > 0 Then
            For lint As Integer = 0 To strTekst.Length - 1
                If Asc(strTekst.Substring(lint, 1)) > 0 Then
                    strResult += strTekst.Substring(lint, 1)
                End If
            Next
        End If

        Return strResult
    End Function

    ''' <summary>
    ''' Ontsleutel InputStream naar een OutputStream met behulp van Rijndael
    ''' </summary>
    ''' <param name="objEncryptedStream"></param>
    ''' <returns></returns>
    Private Function OntsleutelStream(ByVal objEncryptedStream As System.IO.MemoryStream) As System.IO.MemoryStream
        Dim bytEncrypted(CInt(objEncryptedStream.Length - 1)) As Byte
        Dim intRecordCount As Integer = 0
        Dim mcsInputStream As System.Security.Cryptography.CryptoStream
        Dim bytDecryptedStream As New System.IO.MemoryStream
        Dim rndRijndael As New System.Security.Cryptography.RijndaelManaged


        With rndRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With

        ' Openen om te decrypten
        mcsInputStream = New Cryptography.CryptoStream(objEncryptedStream, rndRijndael.CreateDecryptor, Cryptography.CryptoStreamMode.Read)

        ' Geef de cryptostream nu weer als een memory stream. Overigens is een cryptostream ook een memory stream. 
        ' Dus erg praktisch, alles in memory. En wordt ook automatisch weer opgeruimd. 
        With mcsInputStream
            intRecordCount = .Read(bytEncrypted, 0, CInt(objEncryptedStream.Length))
            If intRecordCount > 0 Then
                .Close()
            End If
            On Error GoTo 0
        End With
        bytDecryptedStream.Write(bytEncrypted, 0, intRecordCount)
        Return bytDecryptedStream
    End Function


    ''' <summary>
    ''' Versleutel een tekst naar een bytenstroom (Memorystream): Het encrypted antwoord bevat vaaktekens die we niet wilen, bijv. chr(0,1,2,3 etc.) )
    ''' </summary>
    ''' <param name="strTekst"></param>
    ''' <returns></returns>
    Function VersleutelTekst(ByVal strTekst As String) As String
        Dim bytTekst() As Byte
        Dim mstTekstStream, mstEncryptedStream As System.IO.MemoryStream

        ' omzet string naar een Array bytes. 1 char (unicode) = 2 bytes
        bytTekst = ConvertStringToBytes(strTekst)
        mstTekstStream = New System.IO.MemoryStream(bytTekst)

        ' Versleutel InputStream naar een OutputStream (MemoryStream)
        mstEncryptedStream = VersleutelStream(mstTekstStream)

        ' Omzetten Bytearray string
        Return Convert.ToBase64String(mstEncryptedStream.ToArray())
    End Function

    ''' <summary>
    ''' Versleutel InputStream naar een OutputStream met behulp van Rijndael        
    ''' </summary>
    ''' <param name="objTekstStream"></param>
    ''' <returns></returns>
    Private Function VersleutelStream(ByVal objTekstStream As System.IO.MemoryStream) As System.IO.MemoryStream
        Dim mbytTekst As Byte()
        Dim mcsEncryptedStream As System.Security.Cryptography.CryptoStream
        Dim bytEncryptedStream As New MemoryStream
        Dim rndRijndael As New System.Security.Cryptography.RijndaelManaged

        mbytTekst = objTekstStream.ToArray()
        ' *Moet* ook met key, aangezien het een encryptie is

        With rndRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With

        ' Openen om te encrypten
        mcsEncryptedStream = New Cryptography.CryptoStream(bytEncryptedStream, rndRijndael.CreateEncryptor, Cryptography.CryptoStreamMode.Write)

        With mcsEncryptedStream
            .Write(mbytTekst, 0, CInt(objTekstStream.Length))
            .FlushFinalBlock()
            .Close()
        End With

        Return bytEncryptedStream
    End Function

    ''' <summary>
    ''' Omzet array bytes naar een string
    ''' </summary>
    ''' <param name="bytBytes"></param>
    ''' <returns></returns>
    Private Function ConvertBytesToString(ByVal bytBytes As Byte()) As String
        Dim unUnicode As New System.Text.UnicodeEncoding
        Return unUnicode.GetString(bytBytes)
    End Function

    Sub InitialiseerKeyEnIV(ByVal strWachtwoord As String)
        Dim mshaSHA256 As New SHA256Managed
        Dim strIV As String = "abcdefghijklmnop"
        mbytKey = mshaSHA256.ComputeHash(ConvertStringToBytes(strWachtwoord))
        mbytIV = Encoding.ASCII.GetBytes(strIV)
    End Sub

    ''' <summary>
    ''' series van 8 bits
    ''' </summary>
    ''' <param name="strString"></param>
    ''' <returns></returns>
    Private Function ConvertStringToBytes(ByVal strString As String) As Byte()
        Dim unUnicode As New System.Text.UnicodeEncoding
        Return unUnicode.GetBytes(strString)
    End Function

#End Region

#Region "Diagnostics"
    Sub ToDumpLaboCommunicatie(lsTekst As String,
                               lsDirConfigCentraal As String)

        Dim lsDir As String = lsDirConfigCentraal & "Log labo\"
        If System.IO.Directory.Exists(lsDir) = False Then
            On Error Resume Next
            System.IO.Directory.CreateDirectory(lsDir)
            On Error GoTo 0
        End If
        If System.IO.Directory.Exists(lsDir) = False Then
            Exit Sub
        End If
        lsDir = lsDir & "Log labo resultaten lezen.log"

        Dim lvFileSize As Integer = -1
        Dim lbIsTooLargo As Boolean = False

        ' Maak een nieuw bestand of gebruik een bestaand bestand
        If System.IO.File.Exists(lsDir) = True Then
            On Error Resume Next
            Dim VBFile As New System.IO.FileInfo(lsDir)
            If VBFile.Length / 1000 > 5000 Then
                lbIsTooLargo = True
            End If
            On Error GoTo 0
            If lbIsTooLargo = True Then
                On Error Resume Next
                System.IO.File.Copy(lsDir, lsDir & "_" & Format(Now, "yyyyMMddHHmmss").ToString)
                ' Delete does not work if the file is open
                System.IO.File.Delete(lsDir)
                On Error GoTo 0
            End If
        End If
        ' Open bestaand bestand voor append
        On Error Resume Next
        Dim lhFile As Integer = FreeFile()
        FileOpen(lhFile, lsDir, OpenMode.Append, OpenAccess.Default, OpenShare.Default)

        ' Bij een crash dan toch nog bruikbaar Log
        If lsTekst = "" Then
            PrintLine(lhFile, lsTekst)
        Else
            PrintLine(lhFile, Now.ToString & ": " & lsTekst)
        End If

        FileClose(lhFile)
        On Error GoTo 0
    End Sub
#End Region

#Region "SFTP Logistiek"


    Public Function SFTPSetSession(ByRef Session As WinSCP.Session,
                                   Path As String,
                                   User As String,
                                   Pass As String,
                                   Fingerprint As String) As String

        ' File transfer WinSCP
        'https://winscp.net/eng/docs/library_session_putfiles

        Dim lbExist As Boolean
        Dim sessionOptions As WinSCP.SessionOptions

        If IsNothing(gsRALVORIAGeneral) Then
            Try
                gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("YOUR_LICENSE_KEY", lbExist)
                ' Laad de tekstvariabelen in (van _Errors)
                lbExist = LoadTextLaboratoryCommunication(gsDirConfigCentral)
            Catch ex As Exception
                Return "RALVORIA General could not be loaded!"
            End Try
        End If

        Try
            sessionOptions = New WinSCP.SessionOptions()
            With sessionOptions
                .Protocol = WinSCP.Protocol.Sftp
                .HostName = Path
                .UserName = User
                .Password = Pass
                .PortNumber = 22
                If Fingerprint.ToLower.StartsWith("ssh-rsa 1024 ") Or Fingerprint.ToLower.StartsWith("ssh-rsa 2048 ") Or Fingerprint.ToLower.StartsWith("ssh-ed25519 255 ") Then
                    .SshHostKeyFingerprint = Fingerprint
                Else
                    .SshHostKeyFingerprint = "ssh-rsa 1024 " & Fingerprint
                End If
            End With
        Catch ex As Exception
            Return gsRALVORIAGeneral.SetText(1, gsTranslationLC(1), gsShowTranslationNumbers)
        End Try

        Try
            Session = New WinSCP.Session
            Session.Open(sessionOptions)
        Catch ex As Exception
            Return gsRALVORIAGeneral.SetText(2, gsTranslationLC(2), gsShowTranslationNumbers)
        End Try

        Return "OK"
    End Function

    Public Sub SFTPCloseSession(ByRef Session As WinSCP.Session)

        Try
            Session.Close()
        Catch ex As Exception
        End Try
    End Sub


#End Region

End Module

' Gathers general helpers: pipe-separated text handling, folder path cleanup, DataRow filling that
' ignores errors, FTP connection test and download, a progress label update, AES text encryption,
' and loading of the numbered UI texts. InitialiseerKeyEnIV must run before VersleutelTekst or
' OntsleutelTekst, because both read the module-level key and IV it sets. The FTP routines all
' build their request the same way: the URI comes from the path, plus credentials, no keep-alive,
' no proxy and a 20 second timeout. LAADTEKSTDETECT fills TEKSTENDETECT with built-in Dutch texts,
' lets a translation file in the given folder override them, then writes the merged set back to
' that file.
Imports RALVORIA.General.StructuursAlgemeen
Imports RALVORIA.General.EnumerationsGlobal
Imports IxdeRa.GlobaleEnumerations

Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography

Module AlgemeenDetect
    ''' <summary>
    ''' Indexed by text number, 1 to 150. Element 0 is never filled, and numbers without a default
    ''' or a file entry stay Nothing.
    ''' </summary>
    Public TEKSTENDETECT() As String    '/Dllmappings het gescande excell document geplaatst in verschillende stukjes
    ''' <summary>
    ''' Set by InitialiseerKeyEnIV as the SHA-256 hash of the password, so it is 32 bytes, which
    ''' selects AES-256 in RijndaelManaged.
    ''' </summary>
    Dim mbytKey() As Byte       '32-byte sleutel
    Dim mbytIV() As Byte        '16-byte sleutel

#Region "Algemene Functies"

    ''' <summary>
    ''' Returns field number liField, counted from 1, of a "|" separated string with spaces trimmed.
    ''' For example, ("a| b |c", 2) gives "b". An index outside the fields, or one that cannot be
    ''' converted to a number, gives "" instead of an error.
    ''' </summary>
    Public Function GetField(ByVal lsTemp As String, ByVal liField As String) As String

        Dim lsArrData() As String = Split(lsTemp, "|")
        Try
            GetField = Trim(lsArrData(liField - 1))
        Catch exception As Exception
            GetField = ""
        End Try

    End Function

    ''' <summary>
    ''' Normalises a folder path so that it ends in exactly one backslash, with doubled backslashes
    ''' collapsed. The first character is kept apart, so a UNC prefix survives: "\\srv\\data"
    ''' becomes "\\srv\data\", and "C:\\x" becomes "C:\x\". Blank input returns "".
    ''' </summary>
    Public Function ProperPath(ByVal sPath As String) As String

        ProperPath = Trim(sPath)
        If ProperPath <> "" Then
            ' Replace with a start position returns only the text from position 2 on. That is why
            ' the first character is added back in front.
            ProperPath = Left(ProperPath, 1) & Replace(ProperPath, "\\", "\", 2, -1, CompareMethod.Text)
            If Right(ProperPath, 1) <> "\" Then ProperPath = ProperPath & "\"
        End If

    End Function

    ''' <summary>
    ''' Turns a pipe list into readable Dutch, for example "a|b|c" becomes "a, b en c" and "|a|b|"
    ''' becomes "a en b". Only one leading and one trailing pipe are removed.
    ''' </summary>
    Public Function OpmaakPipe(ByVal lsTekst As String) As String

        ' Sub-functie voor verandering van de pipe getekende dataveld in een enkele komma 
        If lsTekst.StartsWith("|") Then lsTekst = lsTekst.Substring(1)
        If lsTekst.EndsWith("|") Then lsTekst = lsTekst.Substring(0, lsTekst.Length - 1)
        ' The last remaining pipe becomes " en ", so this must come before the other pipes are
        ' replaced by commas.
        If lsTekst.LastIndexOf("|") > -1 Then lsTekst = lsTekst.Substring(0, lsTekst.LastIndexOf("|")) & " en " & lsTekst.Substring(lsTekst.LastIndexOf("|") + 1)
        lsTekst = lsTekst.Replace("|", ", ")

        Return lsTekst

    End Function

    ''' <summary>
    ''' Returns True only when a directory listing of lsPath can be fetched with the given
    ''' credentials. Any failure, whether a bad URI, a login error or a timeout, gives False with no
    ''' reason passed back.
    ''' </summary>
    Public Function FTPTestConnectie(ByVal lsPath As String, ByVal _FTPUser As String, ByVal _FTPPass As String) As Boolean

        Dim _FtpWebRequest As FtpWebRequest
        Dim _FtpWebResponse As FtpWebResponse

        ' Set-up the request
        Try
            ' Contact the requested server
            _FtpWebRequest = FtpWebRequest.Create(New Uri(lsPath))

        Catch ex As Exception

            Return False

        End Try

        ' Userverklaring toevoegen
        Try
            _FtpWebRequest.Credentials = New NetworkCredential(_FTPUser, _FTPPass)
        Catch ex As Exception
            Return False
        End Try

        _FtpWebRequest.KeepAlive = False  'Sluit de connectie af na afmaken van de taak
        _FtpWebRequest.Proxy = Nothing

        ' Connection Timeout
        _FtpWebRequest.Timeout = 20000
        ' Listing the directory is a cheap request that still needs a working login, so it proves
        ' the connection without moving file data.
        _FtpWebRequest.Method = WebRequestMethods.Ftp.ListDirectory

        ' Get Response Stream (The Directory Listing)
        Try
            _FtpWebResponse = _FtpWebRequest.GetResponse
        Catch ex As Exception
            Return False
        End Try

        _FtpWebResponse.Close()

        Return True

    End Function

    ''' <summary>
    ''' Sets a string column of the row, with Nothing stored as "". A missing column or a rejected
    ''' value is ignored and leaves the row as it was.
    ''' </summary>
    Public Sub AddToRow(ByVal lsVeld As String, ByVal lsValue As String, ByRef NewRow As DataRow)

        If IsNothing(lsValue) Then lsValue = ""

        Dim newcol As DataColumn = New DataColumn(lsVeld)
        Try
            NewRow(lsVeld) = ""
            NewRow(lsVeld) = lsValue
        Catch exception As Exception
            Dim lsFout As String = ""
        End Try

    End Sub

    ''' <summary>
    ''' Sets a Boolean column, and ignores an unknown column name or a rejected value.
    ''' </summary>
    Public Sub AddToRowBoolean(ByVal lsVeld As String, ByVal lbValue As Boolean, ByRef NewRow As DataRow)

        Try
            NewRow(lsVeld) = lbValue
        Catch exception As Exception
            Dim lsFout As String = ""
        End Try

    End Sub

    ''' <summary>
    ''' Sets a Long column. On Error Resume Next skips a failed assignment, the same as the Try
    ''' blocks in the other AddToRow routines.
    ''' </summary>
    Public Sub AddToRowLong(ByVal lsVeld As String, ByVal liValue As Long, ByRef NewRow As DataRow)

        Dim newcol As DataColumn = New DataColumn(lsVeld)
        On Error Resume Next
        NewRow(lsVeld) = liValue
        On Error GoTo 0

    End Sub

#End Region

#Region "FTP functies"

    ''' <summary>
    ''' Downloads the FTP file at _DownloadPath into the local file _FileName and, when lbDelete is
    ''' True, deletes it on the server afterwards. It returns "OK" or a Dutch error text, and
    ''' callers can tell success only by comparing with "OK".
    ''' </summary>
    Public Function FTPDownloadFile(ByVal _FileName As String, ByVal _DownloadPath As String, ByVal _FTPUser As String, ByVal _FTPPass As String, ByVal lbDelete As Boolean) As String

        Dim _FtpWebRequest As FtpWebRequest
        Dim _FtpWebResponse As FtpWebResponse

        ' Set-up the request
        Try
            ' Contact the requested server
            _FtpWebRequest = FtpWebRequest.Create(New Uri(_DownloadPath))

        Catch ex As Exception

            Return "FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk."

        End Try

        ' Userverklaring toevoegen
        Try
            ' A failure to set credentials is ignored here, so a login problem shows up later as a
            ' GetResponse failure.
            _FtpWebRequest.Credentials = New NetworkCredential(_FTPUser, _FTPPass)
        Catch ex As Exception
        End Try

        _FtpWebRequest.KeepAlive = False  'Sluit de connectie af na afmaken van de taak
        _FtpWebRequest.Proxy = Nothing

        ' Connection Timeout
        _FtpWebRequest.Timeout = 20000
        _FtpWebRequest.Method = WebRequestMethods.Ftp.DownloadFile
        ' Binary mode copies the file byte for byte, with no line ending conversion.
        _FtpWebRequest.UseBinary = True

        ' Get Response Stream
        Try
            _FtpWebResponse = _FtpWebRequest.GetResponse
        Catch ex As Exception
            Return "Niet ingelogd, inloggegevens zijn onjuist. Download niet mogelijk"
        End Try

        Try
            ' File.Create overwrites an existing local file. If the copy fails, a partly written
            ' file can remain.
            Using fileStream As FileStream = File.Create(_FileName)
                _FtpWebResponse.GetResponseStream().CopyTo(fileStream)
            End Using

        Catch ex As Exception
            Return "Data is niet te lezen van FTP site"
        Finally
            _FtpWebResponse.Close()
        End Try

        ' The delete runs only after the copy finished, because a failed copy already returned. It
        ' needs a new request, since an FtpWebRequest can be used for only one command.
        If lbDelete = True Then

            ' Contact the requested server
            Try
                _FtpWebRequest = FtpWebRequest.Create(New Uri(_DownloadPath))

            Catch ex As Exception

                Return "FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Download niet mogelijk."

            End Try

            ' Userverklaring toevoegen
            Try
                _FtpWebRequest.Credentials = New NetworkCredential(_FTPUser, _FTPPass)
            Catch ex As Exception
            End Try

            _FtpWebRequest.KeepAlive = False  'Sluit de connectie af na afmaken van de taak
            _FtpWebRequest.Proxy = Nothing

            ' Connection Timeout
            _FtpWebRequest.Timeout = 20000
            _FtpWebRequest.Method = WebRequestMethods.Ftp.DeleteFile
            _FtpWebRequest.UseBinary = True

            ' Get Response Stream
            Try
                ' The delete failure text is the same as the login failure text, so the caller
                ' cannot tell the download succeeded while the delete failed.
                _FtpWebResponse = _FtpWebRequest.GetResponse
            Catch ex As Exception
                Return "Niet ingelogd, inloggegevens zijn onjuist. Download niet mogelijk"
            End Try
            _FtpWebResponse.Close()

        End If

        Return "OK"

    End Function

#End Region

#Region "Algemene Dllmapping"
    ''' <summary>
    ''' Shows a progress message on the form. DoEvents lets the form repaint while the calling code
    ''' keeps the UI thread busy.
    ''' </summary>
    Public Sub AddVoortgang(ByVal lsTekst As String, ByVal lvForm As Voortgang)

        lvForm.lblVoortgang.Text = lsTekst
        lvForm.BringToFront()
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Prepares an FTP request with credentials, no keep-alive, no proxy and a 20 second timeout,
    ''' but sets no Method. The caller must choose the command and call GetResponse. False, with a
    ''' message in lsReturn, comes only from a path that cannot be made into a URI.
    ''' </summary>
    Public Function OpenWebRequest(ByRef _FtpWebRequest As FtpWebRequest, ByVal lsFTPPath As String, ByVal lsFTPUser As String, ByVal lsFTPPassword As String, ByRef lsReturn As String) As Boolean

        ' Set-up the request
        Try
            ' Contact the requested server
            _FtpWebRequest = FtpWebRequest.Create(New Uri(lsFTPPath))

        Catch ex As Exception

            lsReturn = "FTP Path is niet juist, er is geen FTP verbinding op te bouwen. Opdracht wordt in communicatie map geplaatst. U moet deze zelf versturen."
            Return False

        End Try

        ' Userverklaring toevoegen
        Try
            _FtpWebRequest.Credentials = New NetworkCredential(lsFTPUser, lsFTPPassword)
        Catch ex As Exception
        End Try

        _FtpWebRequest.KeepAlive = False  'Sluit de connectie af na afmaken van de taak
        _FtpWebRequest.Proxy = Nothing

        'Connection Timeout
        _FtpWebRequest.Timeout = 20000

        Return True

    End Function

#End Region

#Region "AES"

    ''' <summary>
    ''' Reverses VersleutelTekst: Base64 to bytes, AES decryption, then UTF-16 text. Input that is
    ''' not Base64, or that fails to decrypt, returns the text "ERROR" instead of raising an error.
    ''' </summary>
    Public Function OntsleutelTekst(ByVal strVersleuteldeTekst As String) As String

        'Versleutelde String naar Ontsleutelde String
        'Omzetting veg. Base64-String naar bytes
        Dim bytTekstAlsByte As Byte()
        Dim streamVersleuteldeTekst As MemoryStream
        Dim streamOntsleuteldeTekst As MemoryStream
        Dim strOntsleuteldeTekst As String
        Dim strReturn As String

        Try
            bytTekstAlsByte = Convert.FromBase64String(strVersleuteldeTekst)
        Catch ex As Exception
            OntsleutelTekst = "ERROR"
            Exit Function
        End Try

        'Omzetting veg. Byte-aray naar ontsleutelde string
        streamVersleuteldeTekst = New MemoryStream(bytTekstAlsByte)

        'Ontsleuteling
        streamOntsleuteldeTekst = OntsleutelStream(streamVersleuteldeTekst)
        If streamOntsleuteldeTekst Is Nothing Then
            OntsleutelTekst = "ERROR"
            Exit Function
        End If

        'Omzetting veg. enkodering naar string
        strOntsleuteldeTekst = ConvertBytesToString(streamOntsleuteldeTekst.GetBuffer)
        strReturn = ""

        Dim iTeller As Integer
        ' Keeps only characters whose code is above 0, which drops the NUL padding from the
        ' buffer. It also drops any NUL that was in the original text.
        If strOntsleuteldeTekst.Length > 0 Then
            For iTeller = 0 To strOntsleuteldeTekst.Length - 1
                If Asc(strOntsleuteldeTekst.Substring(iTeller, 1)) > 0 Then strReturn = strReturn & strOntsleuteldeTekst.Substring(iTeller, 1)
            Next
        End If

        OntsleutelTekst = strReturn
        Exit Function


    End Function

    ''' <summary>
    ''' Decrypts the stream with AES, using mbytKey and mbytIV with the RijndaelManaged defaults,
    ''' which are CBC mode and PKCS7 padding. It returns Nothing when any step raises an error, such
    ''' as a wrong key, damaged data or a key that was never initialised.
    ''' </summary>
    Private Function OntsleutelStream(ByVal objEncryptedStream As MemoryStream) As MemoryStream

        Dim objRijndaelManaged As RijndaelManaged = Nothing
        Dim objCryptoStream As CryptoStream = Nothing
        Dim bytTemp() As Byte
        Dim bytesGeladen As Integer = Nothing
        Dim objDecryptedStream As MemoryStream

        'Initialiseren
        ReDim bytTemp(objEncryptedStream.Length - 1)
        objDecryptedStream = New MemoryStream

        On Error GoTo errHandler

        'RijndaelManaged instellen met sleutels
        objRijndaelManaged = New RijndaelManaged

        With objRijndaelManaged
            .Key = mbytKey
            .IV = mbytIV
        End With

        'Instellen crypto stream
        objCryptoStream = New CryptoStream(objEncryptedStream, objRijndaelManaged.CreateDecryptor, CryptoStreamMode.Read)

        'Ontsleuteling
        With objCryptoStream
            ' The number of bytes actually read limits what is copied to the result, so the unused
            ' tail of bytTemp is left out.
            bytesGeladen = .Read(bytTemp, 0, objEncryptedStream.Length)
            If bytesGeladen > 0 Then .Close()
        End With
        On Error GoTo 0

' Without an error, execution falls through to this label with Err.Number zero and goes on. An
' error jumps here with a nonzero number and returns Nothing.
errHandler:
        If Err.Number <> 0 Then
            OntsleutelStream = Nothing
            Exit Function
        End If
        objDecryptedStream.Write(bytTemp, 0, bytesGeladen)
        OntsleutelStream = objDecryptedStream

        Exit Function


    End Function


    ''' <summary>
    ''' Encrypts the text as UTF-16 bytes with AES and returns Base64. For example, "ab" becomes 4
    ''' bytes, is padded to one 16-byte block and gives a 24 character Base64 string. There is no
    ''' error handler, so a key that was never initialised raises an error to the caller.
    ''' </summary>
    Public Function VersleutelTekst(ByVal strTekst As String) As String

        '---------------------------------------------------------------
        ' Naam        : VersleutelTekst
        ' Doel        : Versleutel benodigde gegevens
        ' Invoer      : benodigde gegevens
        ' Uitvoer     : versleutelde tekst
        ' Globale var : -
        ' Aangeroepen : -
        ' Datum       : 11-06-2009
        ' Omschrijving: -
        '---------------------------------------------------------------
        'Omzetting string naar byte-array
        Dim bytTekst As Byte()
        Dim streamTekst As MemoryStream
        Dim objEncryptedStream As MemoryStream
        Dim strVesleuteldeTekst As String

        bytTekst = ConvertStringToBytes(strTekst)

        'Omzetting byte-array naar stream
        streamTekst = New MemoryStream(bytTekst)

        'Versleuteling
        objEncryptedStream = VersleutelStream(streamTekst)

        'Omzetting veg. enkodering naar veg. Base64-string
        strVesleuteldeTekst = Convert.ToBase64String(objEncryptedStream.ToArray)

        VersleutelTekst = strVesleuteldeTekst

        Exit Function


    End Function

    ''' <summary>
    ''' Writes all the plain bytes through an encrypting CryptoStream into objEncryptedStream and
    ''' returns that stream.
    ''' </summary>
    Private Function VersleutelStream(ByVal objTekstStream As MemoryStream) As MemoryStream

        Dim bytTekst() As Byte

        'Omzetting stream naar byte-array
        bytTekst = objTekstStream.ToArray
        Dim objEncryptedStream As New MemoryStream
        Dim objCryptoStream As CryptoStream = Nothing
        Dim objRijndaelManaged As RijndaelManaged = Nothing
        objRijndaelManaged = New RijndaelManaged

        With objRijndaelManaged
            .Key = mbytKey
            .IV = mbytIV
        End With

        'Instellen crypto stream
        objCryptoStream = New CryptoStream(objEncryptedStream, _
            objRijndaelManaged.CreateEncryptor, _
            CryptoStreamMode.Write)

        'Versleuteling
        With objCryptoStream
            .Write(bytTekst, 0, objTekstStream.Length)
            ' FlushFinalBlock writes the last padded block. Without it the cipher text would miss
            ' its final bytes and could not be decrypted.
            .FlushFinalBlock()
            .Close()
        End With

        ' The stream is returned after the CryptoStream is closed. The caller only uses ToArray,
        ' which still works on a closed MemoryStream.
        VersleutelStream = objEncryptedStream

        Exit Function


    End Function

    ''' <summary>
    ''' UnicodeEncoding is UTF-16 little-endian, two bytes per character, so it must match
    ''' ConvertStringToBytes for text to survive a round trip.
    ''' </summary>
    Private Function ConvertBytesToString(ByVal bytBytes As Byte()) As String

        'objUnicode is nodig om characters van descriptie te converteren. Als een lijst van 
        'unicode characters wordt benadert met objASCII dan worden lege characters opgenomen voor
        'elke onbekende character 
        Dim objUnicode As New Text.UnicodeEncoding

        ConvertBytesToString = objUnicode.GetString(bytBytes)


    End Function

    ''' <summary>
    ''' Must be called before any encryption or decryption. The same password always gives the same
    ''' key, and the IV is fixed, so text can only be decrypted after initialising with the password
    ''' used to encrypt it.
    ''' </summary>
    Public Sub InitialiseerKeyEnIV(ByVal strWachtwoord As String)
        'deze functie aanroepen om de byte-keys te laden (mbytKey en mbytIV)
        'de initialisatie gebeurt o.b.v. een willekeurig ingegeven wachtwoord dat steeds uniek moet zijn

        '16-byte sleutel
        Dim objSHA256 As SHA256Managed = New SHA256Managed
        Dim strIV As String = "abcdefghijklmnop"

        '32-byte sleutel
        mbytKey = objSHA256.ComputeHash(ConvertStringToBytes(strWachtwoord))
        ' The 16 ASCII characters give 16 bytes, which matches the AES block size RijndaelManaged
        ' requires for the IV.
        mbytIV = System.Text.Encoding.ASCII.GetBytes(strIV)


    End Sub

    ''' <summary>
    ''' Produces UTF-16 little-endian bytes without a byte order mark, for example 2 bytes per
    ''' character, "ab" giving 4 bytes.
    ''' </summary>
    Private Function ConvertStringToBytes(ByVal strString As String) As Byte()

        'objUnicode is nodig om characters van description te converteren. Als een lijst van 
        'unicode characters wordt benadert met objASCII dan worden lege characters opgenomen voor
        'elke onbekende character 
        Dim objUnicode As New Text.UnicodeEncoding

        ConvertStringToBytes = objUnicode.GetBytes(strString)


    End Function

#End Region

    ''' <summary>
    ''' Returns the AnalyseMethode names starting at index 1, with element 0 left as Nothing. For
    ''' example, an enum with 3 values gives an array of length 4. If an error occurs before the
    ''' first ReDim, Nothing is returned.
    ''' </summary>
    Public Function GetAnalyseMethodeFromEnum() As String()
        Dim ArrStr() As String  'de te retourneren array
        Dim iTeller As Integer = 0  'teller

        Try
            Dim arrEnums As Integer() = [Enum].GetValues(GetType(DalneRia.DetectWebserviceKoppeling.AnalyseMethode))
            ReDim ArrStr(iTeller)
            For Each value As Integer In arrEnums
                iTeller = iTeller + 1
                ReDim Preserve ArrStr(iTeller)
                ArrStr(iTeller) = CType(value, DalneRia.DetectWebserviceKoppeling.AnalyseMethode).ToString()
            Next
        Catch ex As Exception

        End Try

        Return ArrStr

    End Function

#Region "SUBROUTINES"

    ''' <summary>
    ''' Fills TEKSTENDETECT with default texts, applies overrides from the translation file in
    ''' lsConfig, then rewrites that file. lsConfig must end with a path separator, as ProperPath
    ''' gives, because file names are appended directly. When the folder is missing, only the
    ''' defaults are loaded.
    ''' </summary>
    Public Sub LAADTEKSTDETECT(ByRef IERR As Integer, ByVal lsConfig As String)

        ' Texts 1 to 106 get defaults here, except 72. Numbers above 106 can come only from the
        ' file.
        Dim TMAX As Integer = 150       'Aantal teksten aanwezig 
        ReDim TEKSTENDETECT(TMAX)
        TEKSTENDETECT(1) = "Configuratiegegevens Laboratorium"
        TEKSTENDETECT(2) = "OK"
        TEKSTENDETECT(3) = "Annuleren"
        TEKSTENDETECT(4) = "Naam laboratorium:"

        TEKSTENDETECT(5) = "Gegevens voor Laboratorium communicatie"
        TEKSTENDETECT(6) = "Username laboratorium:"
        TEKSTENDETECT(7) = "Password laboratorium:"
        TEKSTENDETECT(8) = "Materiaalmonsters standaard analyse:"
        TEKSTENDETECT(9) = "Luchtmonsters standaard analyse:"
        TEKSTENDETECT(10) = "Test verbinding met Alreza"
        TEKSTENDETECT(11) = "Weet u zeker dat u het configuratiescherm wilt verlaten en de ingevoerde gegevens verloren laten gaan?"
        TEKSTENDETECT(12) = "Naam voor laboratorium is niet aangegeven.[CRLF][CRLF] Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(13) = "De door u ingevoerde naam voor het laboratorium is al in gebruik.[CRLF][CRLF]Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(14) = "Gebruiker of User voor Webservice van laboratorium is niet aangegeven. Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(15) = "Password  voor Webservice van laboratorium is niet aangegeven.[CRLF][CRLF] Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(16) = "Het testen van de verbinding met het laboratorium is niet gelukt! Controleer bijvoorbeeld de aanwezigheid van de 'exe.config' bestanden, gebruikersnaam, wachtwoord, systeemtijd en internettoegang en probeer opnieuw.[CRLF][CRLF]Reden:"
        TEKSTENDETECT(17) = "Het is niet mogelijk om een beveiligde SSL/TLS kanaal op te zetten voor de communicatie! Neem contact op met de Helpdesk van Alreza."
        TEKSTENDETECT(18) = "Er is een verbinding te maken met de webservice van het laboratorium. Username en Password zijn correct ingevoerd.[CRLF][CRLF]U kunt laboratoriumopdrachten voor het Alreza laboratorium gaan aanmaken!"
        TEKSTENDETECT(19) = "Alreza laboratorium"
        TEKSTENDETECT(20) = "Valideren configuratie laboratoria"
        TEKSTENDETECT(21) = "Gegevens laboratorium bepalen"
        TEKSTENDETECT(22) = "Er zijn geen laboratoria gedefinieerd voor het aanmaken van analyseopdrachten.[CRLF][CRLF] Pas dit aan in het configuratiescherm en probeer opnieuw."
        TEKSTENDETECT(23) = "Voor laboratorium"
        TEKSTENDETECT(24) = "zijn de toegangscode en het wachtwoord niet ingevoerd. Deze gegevens zijn nodig om communicatie met het laboratorium uit te kunnen voeren.[CRLF][CRLF] Pas dit aan in het configuratiescherm of verwijder het laboratorium en probeer opnieuw."
        TEKSTENDETECT(25) = "Controle ingevoerde gegevens"
        TEKSTENDETECT(26) = "Er is geen enkele toepassing of bron ingevoerd voor deze inventarisatie. Opdracht aanmaken niet mogelijk."
        TEKSTENDETECT(27) = "Er is geen enkel monster ingevoerd voor deze inventarisatie. Opdracht aanmaken niet mogelijk."
        TEKSTENDETECT(28) = "Gereed"
        TEKSTENDETECT(29) = "Laboratoriumopdracht aanmaken"
        TEKSTENDETECT(30) = "Naam:"
        TEKSTENDETECT(31) = "TabOpdracht"
        TEKSTENDETECT(32) = "Algemeen"
        TEKSTENDETECT(33) = "De met (*) gemarkeerde velden moeten verplicht ingevoerd worden"
        TEKSTENDETECT(34) = "Volgende >"
        TEKSTENDETECT(35) = "Laboratorium:"
        TEKSTENDETECT(36) = "Plaats:"
        TEKSTENDETECT(37) = "Ja"
        TEKSTENDETECT(38) = "Nee"
        TEKSTENDETECT(39) = "Adres:"
        TEKSTENDETECT(40) = "Actief gemeten:"
        TEKSTENDETECT(41) = "Projectcode:"
        TEKSTENDETECT(42) = "Technisch contactpersoon"
        TEKSTENDETECT(43) = "Administratief contactpersoon"
        TEKSTENDETECT(44) = "Telefoon:"
        TEKSTENDETECT(45) = "Email:"
        TEKSTENDETECT(46) = "Naam:"
        TEKSTENDETECT(47) = "*"
        TEKSTENDETECT(48) = "Opmerking:"
        TEKSTENDETECT(49) = "Uit te voeren analyses"
        TEKSTENDETECT(50) = "Aanmaken >"
        TEKSTENDETECT(51) = "Extra informatie"
        TEKSTENDETECT(52) = "Aanmelding"
        TEKSTENDETECT(53) = "Aanmaken en verzenden"
        TEKSTENDETECT(54) = "Sluiten zonder aanmaken"
        TEKSTENDETECT(55) = "Monster"
        TEKSTENDETECT(56) = "Selecteer het monster waarop een analyse uitgevoerd moet worden"
        TEKSTENDETECT(57) = "Ruimte"
        TEKSTENDETECT(58) = "Ruimte waartoe het monster behoort"
        TEKSTENDETECT(59) = "Bron"
        TEKSTENDETECT(60) = "Bron(nen) waartoe het monster behoort"
        TEKSTENDETECT(61) = "Type"
        TEKSTENDETECT(62) = "Type monster materiaal"
        TEKSTENDETECT(63) = "Bemonsterd volume"
        TEKSTENDETECT(64) = "Bemonsterd volume"

        TEKSTENDETECT(65) = "Uit te voeren analyses"
        TEKSTENDETECT(66) = "Selecteer welke analyses uitgevoerd moeten gaan worden"
        TEKSTENDETECT(67) = "Opmerking"
        TEKSTENDETECT(68) = "Opmerkingen over het monster"
        TEKSTENDETECT(69) = "Verwijder monster"
        TEKSTENDETECT(70) = "Extra informatie"
        TEKSTENDETECT(71) = "voor monster:"
        TEKSTENDETECT(73) = "Omschrijving/materiaal monster:"
        TEKSTENDETECT(74) = "tijdstip monstername:"
        TEKSTENDETECT(75) = "barcode:"
        TEKSTENDETECT(76) = "materiaal bron:"
        TEKSTENDETECT(77) = "verpakking:"
        TEKSTENDETECT(78) = "actieve meting:"
        TEKSTENDETECT(79) = "bemonsterd volume:"
        TEKSTENDETECT(80) = "Pakketsamenstelling:"
        TEKSTENDETECT(81) = "Het laboratoriumdefinitiebestand is niet te vinden! Zorg dat dit beschikbaar komt en probeer opnieuw."
        TEKSTENDETECT(82) = "Er moet tenminste één monster voor analyse gedefinieerd zijn voordat er een opdracht aangemaakt kan worden! Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(83) = "Voor tenminste een van de monsters is geen monstercode ingevoerd! Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(84) = "Voor tenminste een van de monsters is uit te voeren analysepakket ingevoerd! Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(85) = "Voor luchtmonsters moet er een bemonsterd volume zijn ingevoerd! Dit is niet voor alle luchtmonsters gebeurd.[CRLF][CRLF] Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(86) = "Er is een onjuiste waarde ingevoerd voor een luchtmonster. Het bemonsterd volume moet een getal zijn tussen 75 en 6480.[CRLF][CRLF] Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(87) = "Voor tenminste een van de monsters is hetzelfde analysepakket meerdere keren geselecteerd! Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(88) = "Analyseopdracht aanmaken"
        TEKSTENDETECT(89) = "Opdracht aanmaken en verzenden"
        TEKSTENDETECT(90) = "n.b."
        TEKSTENDETECT(91) = "Het is niet mogelijk om de labopdracht aan te maken en te verzenden aan het laboratorium als gevolg van een configuratiefout. Neem contact op met de helpdesk.[CRLF][CRLF]Reden:"
        TEKSTENDETECT(92) = "Gereed"
        TEKSTENDETECT(93) = "Er moet een naam voor het contactpersoon ingevoerd zijn voordat er een opdracht aangemaakt kan worden![CRLF][CRLF]Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(94) = "Er moet een email adres voor het contactpersoon ingevoerd zijn voordat er een opdracht aangemaakt kan worden![CRLF][CRLF]Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(95) = "Er moet een telefoonnummer voor het contactpersoon ingevoerd zijn voordat er een opdracht aangemaakt kan worden![CRLF][CRLF]Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(96) = "Weet u zeker dat u de aanmelding wilt afbreken en de ingevoerde gegevens verloren wilt laten gaan?"
        TEKSTENDETECT(97) = "Er moet een geldig email adres voor het Administratief contactpersoon ingevoerd zijn voordat er een opdracht aangemaakt kan worden![CRLF][CRLF]Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(98) = "Er moet een geldig email adres voor het Technisch contactpersoon ingevoerd zijn voordat er een opdracht aangemaakt kan worden![CRLF][CRLF]Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(99) = "Voor luchtmonsters"
        TEKSTENDETECT(100) = "Naam voor laboratorium voor rapportages is niet aangegeven. Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(101) = "Adres voor laboratorium is niet aangegeven. Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(102) = "Plaatsnaam voor laboratorium is niet aangegeven. Pas dit aan en probeer opnieuw."
        TEKSTENDETECT(103) = "Locatie:"
        TEKSTENDETECT(104) = "Spoed:"
        TEKSTENDETECT(105) = "Ja"
        TEKSTENDETECT(106) = "Nee"

        If Directory.Exists(lsConfig) = False Then
            Exit Sub
        End If

        Dim strBuffer As String
        Dim lPos As Integer
        Dim lField As Integer
        Dim lbOK As Boolean
        Dim objINI As System.IO.FileStream
        Dim objIN As System.IO.StreamWriter = Nothing
        Dim objFile5 As FileStream
        Dim objFile As StreamReader = Nothing

        If File.Exists(lsConfig & "TaldaTo_Asbest_Detect_translation.dat") = True Then

            lbOK = True
            Try
                objFile5 = New FileStream(lsConfig & "TaldaTo_Asbest_Detect_translation.dat", FileMode.Open)
                objFile = New StreamReader(objFile5, System.Text.Encoding.Default)
            Catch ex As Exception
                lbOK = False
            End Try

            If lbOK = True Then
                Try
                    ' Each line has the form "number=text". Blank lines and lines starting with an
                    ' apostrophe are skipped.
                    Do While objFile.Peek > -1              'Meerdere rules indien aanwezig
                        strBuffer = Trim(objFile.ReadLine())
                        If strBuffer <> "" And Left(strBuffer, 1) <> "'" Then
                            Try
                                ' The text starts after the first "=", so the text itself may
                                ' contain "=". A line without "=" makes Left raise an error, which
                                ' skips only that line. A number above TMAX is ignored.
                                lPos = InStr(strBuffer, "=")
                                lField = CType(Left(strBuffer, lPos - 1), Integer)
                                strBuffer = Mid(strBuffer, lPos + 1)
                                If lField <= TMAX Then TEKSTENDETECT(lField) = strBuffer
                            Catch ex As Exception

                            End Try
                        End If
                    Loop
                Catch ex As Exception
                End Try     ' Kan voorkomen bij een lege file
            End If
            Try
                objFile.Close()
            Catch ex As Exception
            End Try
        End If

        lbOK = True

        Try
            ' FileMode.Create replaces the file, so the file always ends up with the full current
            ' set: defaults plus valid overrides. Apostrophe lines and unusable lines are not
            ' written back.
            objINI = New FileStream(lsConfig & "TaldaTo_Asbest_Detect_translation.dat", FileMode.Create)
            objIN = New StreamWriter(objINI, System.Text.Encoding.Default)
        Catch ex As Exception
            lbOK = False
        End Try
        If lbOK = True Then

            Try
                For X As Integer = 1 To UBound(TEKSTENDETECT)
                    ' Blank texts are left out, and the number is padded to four digits, for
                    ' example 7 becomes "0007=Password laboratorium:". Encoding.Default is used
                    ' for both reading and writing, so the file stays readable by this routine.
                    If Trim(TEKSTENDETECT(X)) <> "" Then
                        strBuffer = CStr(X)
                        Do While Len(strBuffer) < 4
                            strBuffer = "0" & strBuffer
                        Loop
                        objIN.WriteLine(strBuffer & "=" & TEKSTENDETECT(X))
                    End If
                Next X

            Catch ex As Exception
            End Try
        End If
        Try
            objIN.Close()
        Catch ex As Exception
        End Try

    End Sub

#End Region

End Module

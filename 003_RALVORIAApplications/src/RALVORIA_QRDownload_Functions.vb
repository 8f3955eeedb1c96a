' Obtains an identifier for an address-based QR download link, turns it into a QR code image with
' an optional centered logo, and prints that image with a two-line address caption. Settings come
' from numbered "QRCode<n>" sections of an INI file, and GetQRConfigSet picks the section by
' matching the "Opdrachtgever" key, for both identifier and sticker creation. Each public
' operation first checks the shared activation flag set by the constructor or SetActivationCode.
' Identifiers are either freshly generated GUIDs or uuid values read back from a MySQL table keyed
' on the address. Printing stores the image path, address and font in fields that the PrintPage
' handler reads later, so PrintQRCodeSticker must set them before the print runs. Many settings
' reads write the value straight back, so missing keys appear in the INI with their defaults.
Imports MySql
Imports MySql.Data.MySqlClient
Imports RALVORIA.General
Imports System.Drawing
Imports System.Drawing.Imaging
Imports MessagingToolkit.QRCode.Codec
Imports System.Windows.Forms
Imports System.Drawing.Printing
Public Class RALVORIA_QRDownload_Functions

    ''' <summary>
    ''' Prefix for QRDump.log in ToDump; it is concatenated directly with the file name, so it needs
    ''' a trailing separator, and the empty default makes the log path relative.
    ''' </summary>
    Private lsConfigDir As String = ""
    ''' <summary>
    ''' Filled by PrintQRCodeSticker and read by PrintGUIDQRCode_PrintPage during pd.Print(); the
    ''' handler receives no other input.
    ''' </summary>
    Private lsFileToPrint As String
    Private lsAdres As String
    Private lsFontForPrint As String
    Private liFontSizeBase As Integer

    ''' <summary>
    ''' Appends an opening line to the given file as a test write; only if that succeeds is the path
    ''' stored in gsLogFile and handed to the general functions object, otherwise gsLogFile is
    ''' cleared.
    ''' </summary>
    Public Overridable WriteOnly Property LogFile As String
        Set(ByVal value As String)
            Dim lsLogFile As String = value
            Try
                Dim Bestand As Integer = FreeFile()
                ' Specifiek
                FileOpen(Bestand, lsLogFile, Microsoft.VisualBasic.OpenMode.Append)
                PrintLine(Bestand, Now.ToString & ": " & "Open RALVORIA_QRDownload_Functions in RALVORIA.Application.Dll")
                FileClose(Bestand)
                gsLogFile = value
                gsRALVORIAGeneral.LogFile = gsLogFile
            Catch ex As Exception
                gsLogFile = ""
            End Try
        End Set
    End Property
    ''' <summary>
    ''' lsSoftwareName is used as the title of every message box raised in this class.
    ''' </summary>
    Public WriteOnly Property SoftwareName As String
        Set(value As String)
            lsSoftwareName = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the third argument to every SetText call, together with the message number and the
    ''' default text from gsTranslationRALVORIAApp.
    ''' </summary>
    Public WriteOnly Property ShowTranslationNumbers As String
        Set(value As String)
            gsShowTranslationNumbers = value
        End Set
    End Property

    Public WriteOnly Property configDir As String
        Set(value As String)
            lsConfigDir = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is reset to False before the compare, so a wrong code also deactivates an instance
    ''' that was active; ResultActivation mirrors the flag for the caller.
    ''' </summary>
    Public Sub SetActivationCode(ActivationCode As String, ByRef ResultActivation As Boolean)
        gbActivated = False
        ResultActivation = False
        If ActivationCode = "YOUR_ACTIVATION_CODE" Then
            gbActivated = True
            ResultActivation = True
        End If
    End Sub

    ''' <summary>
    ''' Activates on a match with its own fixed string, then creates the shared general functions
    ''' object and loads the text table from ConfigCentralFolder. A failure creating the helper only
    ''' clears ResultActivation; gbActivated keeps the value set by the code check.
    ''' </summary>
    Public Sub New(ActivationCode As String, ByRef ResultActivation As Boolean, ConfigCentralFolder As String)

        gbActivated = False
        ResultActivation = False
        If ActivationCode = "YOUR_CONSTRUCTOR_ACTIVATION_CODE" Then
            gbActivated = True
            ResultActivation = True
        End If
        Dim lbTemp As Boolean

        Try
            gsRALVORIAGeneral = New RALVORIA_General_Functions("YOUR_GENERAL_FUNCTIONS_ACTIVATION_CODE", lbTemp)
        Catch ex As Exception
            ResultActivation = False
        End Try
        ' lbTemp is reassigned here and the load result is not reported to the caller.
        lbTemp = LoadTextRALVORIAApplication(ConfigCentralFolder)
    End Sub

    ''' <summary>
    ''' Returns an identifier string for the address, or "" with Errors.Code set to the reason.
    ''' Technique 1 returns a new random GUID; technique 2 looks up the address in a MySQL table,
    ''' offers to reuse an existing uuid, and otherwise inserts a row and reads back the uuid the
    ''' database assigned to it.
    ''' </summary>
    Public Function GetGUIDQRDownload(INIFile As String, ByRef Errors As GetGUIDQRDownload_Result, LocationInfo As GetGuidQRDownload_Location, Opdrachtgever As String, Optional AlwaysGenerateInternal As Boolean = False) As String
        Dim lsTemp As String = ""
        Errors.Code = GetGUIDQRDownload_Type.OK
        Errors.Message = ""
        If gbActivated = False Then
            Errors.Code = GetGUIDQRDownload_Type.NOTACTIVATED
            Return ""
        End If
        ' -1 means no section matched Opdrachtgever and no "Algemeen" section exists, so there are
        ' no settings to work with.
        Dim liConfigSet As Integer = 1
        liConfigSet = GetQRConfigSet(INIFile, Opdrachtgever)
        If liConfigSet = -1 Then
            Errors.Code = GetGUIDQRDownload_Type.NOTOK
            Return ""
        End If
        Dim oInifile As New iniFile(INIFile)
        Dim lsGUIDTechnique As String = oInifile.GetString("QRCode" & liConfigSet, "GUIDTechnique", "1")
        ' Any value other than "2" is normalized to "1" and written back, so the INI always ends
        ' up with a valid technique.
        If lsGUIDTechnique <> "2" Then lsGUIDTechnique = "1"
        oInifile.WriteString("QRCode" & liConfigSet, "GUIDTechnique", lsGUIDTechnique)
        ' Technique 1, or a caller forcing internal generation, needs neither the address nor the
        ' database.
        If lsGUIDTechnique <> "2" Or AlwaysGenerateInternal = True Then
            Dim newguid As System.Guid = System.Guid.NewGuid()
            lsTemp = newguid.ToString
            Return lsTemp
        End If
        If lsGUIDTechnique = "2" Then
            ' A complex is identified by street and city alone; a single address also needs number
            ' and postcode, while letter and addition stay optional.
            If LocationInfo.IsComplex = True Then
                If LocationInfo.Street = "" Or LocationInfo.City = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(90, gsTranslationRALVORIAApp(90), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                    Errors.Message = ""
                    Errors.Code = GetGUIDQRDownload_Type.NOADDRESSINFORMATION
                    Return ""
                End If
            Else
                If LocationInfo.Street = "" Or LocationInfo.Number = "" Or LocationInfo.Postcode = "" Or LocationInfo.City = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(89, gsTranslationRALVORIAApp(89), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                    Errors.Message = ""
                    Errors.Code = GetGUIDQRDownload_Type.NOADDRESSINFORMATION
                    Return ""
                End If
            End If
            ' The port defaults to 3306. The password is not written back here; it is only stored
            ' once it has been entered and encrypted below.
            Dim lsGUIDServer = oInifile.GetString("QRCode" & liConfigSet, "GUIDServer", "")
            Dim lsGUIDServerPort = oInifile.GetString("QRCode" & liConfigSet, "GUIDServerPort", "3306")
            Dim lsGUIDUserID = oInifile.GetString("QRCode" & liConfigSet, "GUIDUserID", "")
            Dim lsGUIDPassWord = oInifile.GetString("QRCode" & liConfigSet, "GUIDPassWord", "")
            Dim lsGUIDDatabase = oInifile.GetString("QRCode" & liConfigSet, "GUIDDatabase", "")
            Dim lsGUIDTable = oInifile.GetString("QRCode" & liConfigSet, "GUIDTable", "")
            oInifile.WriteString("QRCode" & liConfigSet, "GUIDServer", lsGUIDServer)
            oInifile.WriteString("QRCode" & liConfigSet, "GUIDServerPort", lsGUIDServerPort)
            oInifile.WriteString("QRCode" & liConfigSet, "GUIDUserID", lsGUIDUserID)
            oInifile.WriteString("QRCode" & liConfigSet, "GUIDDatabase", lsGUIDDatabase)
            oInifile.WriteString("QRCode" & liConfigSet, "GUIDTable", lsGUIDTable)
            If lsGUIDServer = "" Or lsGUIDUserID = "" Or lsGUIDDatabase = "" Or lsGUIDTable = "" Then
                MsgBox(gsRALVORIAGeneral.SetText(91, gsTranslationRALVORIAApp(91), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                Errors.Message = ""
                Errors.Code = GetGUIDQRDownload_Type.NODATABASEINFORMATION
                Return ""
            End If
            ' An empty password prompts the user; the encrypted entry is saved to the INI so later
            ' calls do not ask again.
            If lsGUIDPassWord = "" Then
                Dim lsTempPassWord = gsRALVORIAGeneral.InputBox("", gsRALVORIAGeneral.SetText(102, gsTranslationRALVORIAApp(102), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(103, gsTranslationRALVORIAApp(103), gsShowTranslationNumbers), "0", "", Nothing, "1")
                If lsTempPassWord = "" Then
                    Errors.Message = ""
                    Errors.Code = GetGUIDQRDownload_Type.NOPASSWORDENTERED
                    Return ""
                End If
                Dim lsTempcrypt As String = lsTempPassWord
                Dim lsTempcryptback As String = lsTempcrypt
                InitialiseerKeyEnIV("YOUR_ENCRYPTION_KEY")
                lsTempcrypt = Trim(VersleutelTekst(lsTempPassWord))

                ' VersleutelTekst signals failure with the text "ERROR", which is treated the same
                ' as a cancelled prompt.
                If lsTempcrypt = "ERROR" Then
                    Errors.Message = ""
                    Errors.Code = GetGUIDQRDownload_Type.NOPASSWORDENTERED
                    Return ""
                End If
                oInifile.WriteString("QRCode" & liConfigSet, "GUIDPassWord", lsTempcrypt)
                lsGUIDPassWord = lsTempcrypt
            End If
            ' If decryption reports "ERROR", the stored value is used unchanged, so a password
            ' kept unencrypted in the INI still works.
            Dim lsTekstklaar2 As String = lsGUIDPassWord
            Dim lsKladdoorgeef2 As String = lsTekstklaar2
            InitialiseerKeyEnIV("YOUR_ENCRYPTION_KEY")
            lsTekstklaar2 = Trim(OntsleutelTekst(lsTekstklaar2))
            If lsTekstklaar2 = "ERROR" Then lsTekstklaar2 = lsKladdoorgeef2
            lsGUIDPassWord = lsTekstklaar2
            Dim lsError As String
            Dim MySqlConnection As MySqlConnection
            ' OpenMySQLDatabase fills the connection and an error text, which is appended to the
            ' message shown.
            If OpenMySQLDatabase(MySqlConnection, lsGUIDServer, lsGUIDServerPort, lsGUIDUserID, lsGUIDPassWord, lsGUIDDatabase, lsError) = False Then
                MsgBox(gsRALVORIAGeneral.SetText(92, gsTranslationRALVORIAApp(92), gsShowTranslationNumbers) & " " & lsError, MsgBoxStyle.Information, lsSoftwareName)
                Errors.Message = ""
                Errors.Code = GetGUIDQRDownload_Type.CANNOTOPENCONNECTION
                Return ""
            End If
            Dim lsSQLCommand = ""
            Dim MySQLCom As New MySqlCommand
            Dim QRDownloadAdapter As New MySqlDataAdapter
            Dim dtQRDownload As New DataTable
            ' All six parameters are added once; each query below references only the ones it
            ' needs, and the same command object is reused for the delete and insert.
            MySQLCom.Parameters.AddWithValue("@Number", LocationInfo.Number)
            MySQLCom.Parameters.AddWithValue("@Letter", LocationInfo.Letter)
            MySQLCom.Parameters.AddWithValue("@Postcode", LocationInfo.Postcode)
            MySQLCom.Parameters.AddWithValue("@Street", LocationInfo.Street)
            MySQLCom.Parameters.AddWithValue("@Addition", LocationInfo.Addition)
            MySQLCom.Parameters.AddWithValue("@City", LocationInfo.City)
            ' The complex query matches only a row whose number, letter, addition and postcode are
            ' all null or empty, which is the shape the complex insert below produces.
            If LocationInfo.IsComplex Then
                lsSQLCommand = "SELECT ID,uuid FROM " & lsGUIDTable & " WHERE Street=@Street"
                lsSQLCommand &= " AND (Number is null or Number='')"
                lsSQLCommand &= " AND (Letter is null or Letter='')"
                lsSQLCommand &= " AND (Addition is null or Addition='')"
                lsSQLCommand &= " AND (Postcode is null or Postcode='')"
                lsSQLCommand &= " AND City=@City"
            Else
                ' An empty letter or addition matches only rows where that column is null or
                ' empty, so "12" without a letter does not find the row for "12A".
                lsSQLCommand = "SELECT ID,uuid FROM " & lsGUIDTable & " WHERE Street=@Street AND Number=@Number"
                If LocationInfo.Letter <> "" Then
                    lsSQLCommand &= " AND Letter=@Letter"
                Else
                    lsSQLCommand &= " AND (Letter is null or Letter='')"
                End If
                If LocationInfo.Addition <> "" Then
                    lsSQLCommand &= " AND Addition=@Addition"
                Else
                    lsSQLCommand &= " AND (Addition is null or Addition='')"
                End If
                lsSQLCommand &= " AND Postcode=@Postcode AND City=@City"
            End If
            Try
                MySQLCom.Connection = MySqlConnection
                MySQLCom.CommandText = lsSQLCommand
                QRDownloadAdapter.SelectCommand = MySQLCom
                QRDownloadAdapter.Fill(dtQRDownload)
                ' Only the first matching row is used when several exist.
                If dtQRDownload.Rows.Count > 0 Then
                    Dim myGUID As New System.Guid
                    Dim liID As Integer = -1
                    Try
                        Dim Arow As DataRow = dtQRDownload.Rows(0)
                        ' A failed cast, for example a null column, is swallowed and leaves
                        ' Guid.Empty or -1, which the next check reports as a read error.
                        myGUID = Arow("uuid")
                        liID = Arow("ID")
                    Catch ex As Exception

                    End Try
                    If myGUID = System.Guid.Empty Or liID = -1 Then
                        MsgBox(gsRALVORIAGeneral.SetText(94, gsTranslationRALVORIAApp(94), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                        Errors.Message = ""
                        Errors.Code = GetGUIDQRDownload_Type.CANNOTREADFROMDATABASE
                        MySqlConnection.Dispose()
                        Return ""
                    End If
                    Dim lsGUID As String = myGUID.ToString
                    ' Yes returns the stored uuid; No deletes that row and falls through to the
                    ' insert, so the address gets a new row with a new uuid.
                    If MsgBox(gsRALVORIAGeneral.SetText(95, gsTranslationRALVORIAApp(95), gsShowTranslationNumbers) & vbCrLf & "    " & lsGUID & gsRALVORIAGeneral.SetText(96, gsTranslationRALVORIAApp(96), gsShowTranslationNumbers), MsgBoxStyle.Question + MsgBoxStyle.YesNo, lsSoftwareName) = MsgBoxResult.Yes Then
                        Try
                            MySqlConnection.Dispose()
                        Catch ex As Exception

                        End Try
                        Return lsGUID
                    Else
                        ' liID was read as an Integer from the row, so it is concatenated into the
                        ' statement.
                        lsSQLCommand = "DELETE FROM " & lsGUIDTable & " WHERE ID=" & liID & ""
                        Try
                            MySQLCom.Connection = MySqlConnection
                            MySQLCom.CommandText = lsSQLCommand
                            QRDownloadAdapter.SelectCommand = MySQLCom
                            MySQLCom.ExecuteNonQuery()
                        Catch exMysql As MySqlException
                            MsgBox(gsRALVORIAGeneral.SetText(97, gsTranslationRALVORIAApp(97), gsShowTranslationNumbers) & " " & exMysql.ToString, MsgBoxStyle.Information, lsSoftwareName)
                            Errors.Message = ""
                            Errors.Code = GetGUIDQRDownload_Type.CANNOTDELETERECORD
                            MySqlConnection.Dispose()
                            Return ""
                        End Try
                    End If
                End If
            Catch ex As MySqlException
                MsgBox(gsRALVORIAGeneral.SetText(93, gsTranslationRALVORIAApp(93), gsShowTranslationNumbers) & " " & ex.Message.ToString, MsgBoxStyle.Information, lsSoftwareName)
                Errors.Message = ""
                Errors.Code = GetGUIDQRDownload_Type.CANNOTREADDATABASE
                MySqlConnection.Dispose()
                Return ""
            End Try
            Dim lsReturnID As Integer = -1

            ' The complex insert stores null in the four detail columns so the lookup above finds
            ' this row next time; single addresses store null for an empty letter or addition for
            ' the same reason.
            If LocationInfo.IsComplex = True Then
                lsSQLCommand = "INSERT INTO " & lsGUIDTable & " (Street,Number"
                lsSQLCommand &= ",Letter"
                lsSQLCommand &= ",Addition"
                lsSQLCommand &= ",Postcode,City"
                lsSQLCommand &= ") VALUES (@Street"
                lsSQLCommand &= ",null"
                lsSQLCommand &= ",null"
                lsSQLCommand &= ",null"
                lsSQLCommand &= ",null"
                lsSQLCommand &= ",@City)"
            Else
                lsSQLCommand = "INSERT INTO " & lsGUIDTable & " (Street,Number"
                lsSQLCommand &= ",Letter"
                lsSQLCommand &= ",Addition"
                lsSQLCommand &= ",Postcode,City"
                lsSQLCommand &= ") VALUES (@Street,@Number"
                If LocationInfo.Letter <> "" Then
                    lsSQLCommand &= ",@Letter"
                Else
                    lsSQLCommand &= ",null"
                End If
                If LocationInfo.Addition <> "" Then
                    lsSQLCommand &= ",@Addition"
                Else
                    lsSQLCommand &= ",null"
                End If
                lsSQLCommand &= ",@Postcode,@City)"
            End If
            Try
                ' Both statements run as one batch, and ExecuteScalar returns the first column of
                ' the first result, which is the ID from Last_Insert_ID. The uuid is not part of
                ' the insert, so it is read back by that ID.
                MySQLCom.CommandText = lsSQLCommand & "; SELECT Last_Insert_ID()"
                lsReturnID = MySQLCom.ExecuteScalar
            Catch exMysql As MySqlException
                MsgBox(gsRALVORIAGeneral.SetText(98, gsTranslationRALVORIAApp(98), gsShowTranslationNumbers) & " " & exMysql.Message.ToString, MsgBoxStyle.Information, lsSoftwareName)
                Errors.Message = ""
                Errors.Code = GetGUIDQRDownload_Type.CANNOTWRITETODATABASE
                MySqlConnection.Dispose()
                Return ""
            End Try
            Try
                lsSQLCommand = "SELECT uuid FROM " & lsGUIDTable & " WHERE ID=" & lsReturnID
                MySQLCom.Connection = MySqlConnection
                MySQLCom.CommandText = lsSQLCommand
                QRDownloadAdapter.SelectCommand = MySQLCom
                ' The table still holds the row from the lookup, so it is cleared before the
                ' refill.
                dtQRDownload.Clear()
                QRDownloadAdapter.Fill(dtQRDownload)
                ' Guid is a structure, so Nothing gives Guid.Empty; a missing row or failed cast
                ' therefore ends in the Empty check below.
                Dim myGUID As Guid = Nothing
                If dtQRDownload.Rows.Count > 0 Then
                    Try
                        Dim Arow As DataRow = dtQRDownload.Rows(0)
                        myGUID = Arow("uuid")
                    Catch ex As Exception

                    End Try
                    If IsNothing(myGUID) = False Then
                        If myGUID <> System.Guid.Empty Then
                            Try
                                MySqlConnection.Dispose()
                            Catch ex As Exception
                            End Try
                            Return myGUID.ToString
                        End If
                    End If
                End If
                If myGUID = System.Guid.Empty Then
                    MsgBox(gsRALVORIAGeneral.SetText(93, gsTranslationRALVORIAApp(93), gsShowTranslationNumbers) & " Cannot read UUID", MsgBoxStyle.Information, lsSoftwareName)
                    Errors.Message = ""
                    Errors.Code = GetGUIDQRDownload_Type.CANNOTREADDATABASE
                    MySqlConnection.Dispose()
                    Return ""
                End If
            Catch ex As MySqlException
                MsgBox(gsRALVORIAGeneral.SetText(93, gsTranslationRALVORIAApp(93), gsShowTranslationNumbers) & " " & ex.Message.ToString, MsgBoxStyle.Information, lsSoftwareName)
                Errors.Message = ""
                Errors.Code = GetGUIDQRDownload_Type.CANNOTREADDATABASE
                MySqlConnection.Dispose()
                Return ""
            End Try
            MySqlConnection.Dispose()
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Builds the QR content from the configured URL plus GUID plus ".pdf", so URL "base/" and GUID
    ''' "g" encode "base/g.pdf". It writes a JPEG to FileToSave and reports the outcome as a
    ''' CreateQRSticket_Type.
    ''' </summary>
    Public Function CreateQRSticker(GUID As String, INIFile As String, FileToSave As String, OpdrachtgeverNaam As String) As CreateQRSticket_Type
        Dim liTemp As Integer = -1
        Dim lsTemp As String
        Dim liQRLogoStartX As Integer = 1
        Dim liQRLogoStartY As Integer = 1
        If gbActivated = False Then Return CreateQRSticket_Type.NOTACTIVATED
        If GUID = "" Then Return CreateQRSticket_Type.NOGUID
        Dim oInifile As New iniFile(INIFile)
        Dim liConfigSet As Integer = 1
        liConfigSet = GetQRConfigSet(INIFile, OpdrachtgeverNaam)
        If liConfigSet = -1 Then Return CreateQRSticket_Type.NOTOK
        Dim lsDescription = oInifile.GetString("QRCode" & liConfigSet, "Description", "")
        If lsDescription = "" Then lsDescription = gsRALVORIAGeneral.SetText(99, gsTranslationRALVORIAApp(99), gsShowTranslationNumbers) & " " & liConfigSet.ToString
        oInifile.WriteString("QRCode" & liConfigSet, "Description", lsDescription)
        Dim lsQRCodeURL = oInifile.GetString("QRCode" & liConfigSet, "URL", "")
        oInifile.WriteString("QRCode" & liConfigSet, "URL", lsQRCodeURL)
        ' The URL is checked only after the empty value has been written back, so the INI gains an
        ' empty URL key to fill in.
        If lsQRCodeURL = "" Then Return CreateQRSticket_Type.NOURL

        lsQRCodeURL &= GUID & ".pdf"
        Dim liQRSize As Integer = 100
        liTemp = -1
        Try
            ' GetString returns a string that is converted to Integer on assignment; a non-numeric
            ' value throws and leaves -1, which the range check turns into 100.
            liTemp = oInifile.GetString("QRCode" & liConfigSet, "Size", "100")
        Catch ex As Exception
        End Try
        ' The size is used as QRCodeScale, the pixel size of one module, and is kept within
        ' 5..1000.
        If liTemp < 5 Or liTemp > 1000 Then liTemp = 100
        liQRSize = liTemp
        oInifile.WriteString("QRCode" & liConfigSet, "Size", liQRSize.ToString)
        Dim colForeGroundColor As Color = Color.Black
        lsTemp = oInifile.GetString("QRCode" & liConfigSet, "Forecolor", "0,0,0")
        lsTemp = "0,0,0"
        colForeGroundColor = GetColorFromINIFile(lsTemp, Color.Black)
        Dim lsQRLogoFile As String = oInifile.GetString("QRCode" & liConfigSet, "LogoFile", "")
        ' A logo name without a backslash is resolved against the INI file's folder through
        ' ProperPath.
        If lsQRLogoFile.LastIndexOf("\") < 0 AndAlso INIFile.LastIndexOf("\") >= 0 Then lsQRLogoFile = gsRALVORIAGeneral.ProperPath(INIFile.Substring(0, INIFile.LastIndexOf("\"))) & lsQRLogoFile
        Dim liQRLogoBasePercent As Integer = 30
        Dim liQRFrame As Integer = 34
        Dim colQRLogoFrameColor As Color = System.Drawing.Color.White
        ' A missing logo file clears the name, so all logo settings and drawing below are skipped.
        If IsNothing(lsQRLogoFile) = True OrElse System.IO.File.Exists(lsQRLogoFile) = False Then lsQRLogoFile = ""
        If lsQRLogoFile <> "" Then
            liTemp = -1
            Try
                liTemp = oInifile.GetString("QRCode" & liConfigSet, "LogoPercent", "30")
            Catch ex As Exception
            End Try
            ' The logo percent, the share of the image width and height the logo may take, is kept
            ' within 5..100 and defaults to 30.
            If liTemp < 5 Or liTemp > 100 Then liTemp = 30
            liQRLogoBasePercent = liTemp
            oInifile.WriteString("QRCode" & liConfigSet, "LogoPercent", liQRLogoBasePercent.ToString)
            liTemp = -1
            Try
                liTemp = oInifile.GetString("QRCode" & liConfigSet, "LogoPercentFrame", "34")
            Catch ex As Exception
            End Try
            ' The frame must be larger than the logo and at most 100 percent; otherwise it becomes
            ' logo + 4, so logo 30 with frame 25 gives 34.
            If liTemp <= liQRLogoBasePercent Or liTemp > 100 Then liTemp = liQRLogoBasePercent + 4
            liQRFrame = liTemp
            oInifile.WriteString("QRCode" & liConfigSet, "LogoPercentFrame", liQRFrame.ToString)
            lsTemp = oInifile.GetString("QRCode" & liConfigSet, "LogoColorFrame", "0,0,0")
            colQRLogoFrameColor = GetColorFromINIFile(lsTemp, System.Drawing.Color.White)
            colQRLogoFrameColor = System.Drawing.Color.White
        End If

        Dim qrEncoder As New QRCodeEncoder()
        ' Level H is the highest QR error correction level, which lets the code still decode with
        ' its center covered by the frame and logo.
        qrEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.H
        qrEncoder.QRCodeScale = liQRSize
        qrEncoder.QRCodeForegroundColor = colForeGroundColor
        Dim MyqrCodeImage As System.Drawing.Bitmap = qrEncoder.Encode(lsQRCodeURL)
        Dim ImageLogo As Image = Nothing

        If lsQRLogoFile <> "" Then
            Dim objGraphics As Graphics = Nothing
            Try
                objGraphics = System.Drawing.Graphics.FromImage(MyqrCodeImage)
                ' The frame is a centered filled rectangle. For a 330 pixel image and frame 34 the
                ' size is 330 * 0.34 = 112.2, stored as 112, and the start is (330 - 112) / 2 =
                ' 109.
                Dim FrameImageWidth As Integer = MyqrCodeImage.Width * (liQRFrame / 100)
                Dim FrameImageHeight As Integer = MyqrCodeImage.Height * (liQRFrame / 100)
                liQRLogoStartX = (MyqrCodeImage.Width - FrameImageWidth) / 2
                liQRLogoStartY = (MyqrCodeImage.Height - FrameImageHeight) / 2
                Dim brushForeGround = New SolidBrush(colQRLogoFrameColor)
                objGraphics.FillRectangle(brushForeGround, New Rectangle(liQRLogoStartX, liQRLogoStartY, FrameImageWidth, FrameImageHeight))
                brushForeGround.Dispose()
                ImageLogo = Image.FromFile(lsQRLogoFile)
                ' The two ratios are only compared with each other to learn the logo's aspect
                ' ratio; their size relative to the frame does not matter.
                Dim hRatio As Double = ImageLogo.Width / FrameImageWidth
                Dim vRatio As Double = ImageLogo.Height / FrameImageHeight
                liQRLogoStartX = (MyqrCodeImage.Width - ImageLogo.Width) / 2
                liQRLogoStartY = (MyqrCodeImage.Height - ImageLogo.Height) / 2
                ' The logo box is the logo percent of the image, and the longer side keeps that
                ' size while the other shrinks. Example: 330 pixels at 30 percent gives 99 x 99; a
                ' 200 x 100 logo has hRatio > vRatio, so the height becomes 99 * 0.5 = 49.5,
                ' stored as 50, and the box is drawn at (116, 140).
                FrameImageWidth = MyqrCodeImage.Width * (liQRLogoBasePercent / 100)
                FrameImageHeight = MyqrCodeImage.Height * (liQRLogoBasePercent / 100)
                If hRatio <> vRatio Then
                    If hRatio > vRatio Then
                        FrameImageHeight = FrameImageHeight * (vRatio / hRatio)
                    ElseIf hRatio < vRatio Then
                        FrameImageWidth = FrameImageWidth * (hRatio / vRatio)
                    End If
                End If
                liQRLogoStartX = (MyqrCodeImage.Width - FrameImageWidth) / 2
                liQRLogoStartY = (MyqrCodeImage.Height - FrameImageHeight) / 2
                objGraphics.DrawImage(ImageLogo, liQRLogoStartX, liQRLogoStartY, FrameImageWidth, FrameImageHeight)
                Try
                    ImageLogo.Dispose()
                    ImageLogo = Nothing
                Catch ex As Exception
                End Try
            Catch ex As Exception

            Finally
                If objGraphics IsNot Nothing Then objGraphics.Dispose()
            End Try
        End If
        Try
            ' The file is always written as JPEG, whatever extension FileToSave has; the bitmap is
            ' disposed whether or not the save succeeds.
            MyqrCodeImage.Save(FileToSave, System.Drawing.Imaging.ImageFormat.Jpeg)
        Catch ex As Exception
            Return CreateQRSticket_Type.QRCOULDNOTBECREATED
        Finally
            MyqrCodeImage.Dispose()
        End Try
        ' A save that did not throw but left no file is reported separately from a save that
        ' threw.
        If System.IO.File.Exists(FileToSave) = False Then
            Return CreateQRSticket_Type.QRNOTCREATED
        Else
            Return CreateQRSticket_Type.OK
        End If
    End Function

    ''' <summary>
    ''' Reads font settings from section 1 regardless of configuration set, stores file, address and
    ''' font in fields, and prints through a PrintDialog; cancelling the dialog prints nothing.
    ''' </summary>
    Public Function PrintQRCodeSticker(INIFile As String, FileToPrint As String, AddressOfLocation As String) As PrintQRCodeSticker_Type
        If gbActivated = False Then Return PrintQRCodeSticker_Type.NOTACTIVATED
        If FileToPrint = "" Then Return PrintQRCodeSticker_Type.NOFILETOPRINT
        lsFileToPrint = FileToPrint
        lsAdres = AddressOfLocation
        Dim lsTemp As String
        Dim oInifile As New iniFile(INIFile)
        Dim liConfigSet As Integer = 1
        lsTemp = oInifile.GetString("QRCode" & liConfigSet, "Font", "Arial")
        If lsTemp = "" Then lsTemp = "Arial"
        oInifile.WriteString("QRCode" & liConfigSet, "Font", lsTemp)
        lsFontForPrint = lsTemp
        ' The font size defaults to 20 when empty or non-numeric and is kept within 3..100; it is
        ' only the starting size, and the PrintPage handler may go smaller.
        lsTemp = oInifile.GetString("QRCode" & liConfigSet, "FontSize", "20")
        If lsTemp = "" Then lsTemp = "20"
        liFontSizeBase = 20
        Try
            liFontSizeBase = CInt(lsTemp)
        Catch ex As Exception
        End Try
        If liFontSizeBase < 3 Or liFontSizeBase > 100 Then liFontSizeBase = 20
        oInifile.WriteString("QRCode" & liConfigSet, "FontSize", liFontSizeBase.ToString)
        Dim pd As New PrintDocument
        ' The handler reads lsFileToPrint, lsAdres, lsFontForPrint and liFontSizeBase, which must
        ' already be set when Print raises PrintPage.
        AddHandler pd.PrintPage, AddressOf PrintGUIDQRCode_PrintPage
        Dim printDlg As New PrintDialog
        printDlg.Document = pd
        ' Laat de printer dialog zien.
        Dim lsResult As DialogResult = printDlg.ShowDialog()
        ' Print op bevestiging. 
        If lsResult = System.Windows.Forms.DialogResult.OK Then
            Try
                ' Print
                pd.Print()
            Catch ex As Exception
                Return PrintQRCodeSticker_Type.ERRORPRINTING
            End Try
        End If
    End Function


    ''' <summary>
    ''' Scales the sticker image to fill the printable area at its own aspect ratio, then prints the
    ''' address as two centered rows below it in the largest font, up to the configured size, that
    ''' fits.
    ''' </summary>
    Private Sub PrintGUIDQRCode_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Logo
        ' Laad Image.
        Dim objImage As Bitmap = Bitmap.FromFile(lsFileToPrint)
        Dim liStartXImage As Integer
        Dim liStartYImage As Integer
        Dim liBreedteImage As Integer
        Dim liHoogteImage As Integer
        ' Haal verhouding qrcode af
        Dim fHoldIt As Single = CSng(objImage.Width / objImage.Height)
        Dim fEnvelopeSize As Single = e.Graphics.VisibleClipBounds.Width / e.Graphics.VisibleClipBounds.Height
        ' stel image factor in
        If fHoldIt > fEnvelopeSize Then
            liBreedteImage = CInt(e.Graphics.VisibleClipBounds.Width)
            liHoogteImage = CInt(liBreedteImage / fHoldIt)
            liStartYImage = e.Graphics.VisibleClipBounds.Height / 2 - (liHoogteImage / 2)
            liStartYImage = e.PageBounds.Height
        Else
            liHoogteImage = CInt(e.Graphics.VisibleClipBounds.Height)
            liBreedteImage = CInt(liHoogteImage * fHoldIt)
            liStartXImage = e.Graphics.VisibleClipBounds.Width / 2 - (liBreedteImage / 2)
        End If
        ' The image is drawn at the top edge of the printable area, and the text rows are placed
        ' below it from there.
        liStartYImage = 0
        'Teken het logo
        Try
            e.Graphics.DrawImage(objImage, liStartXImage, liStartYImage, liBreedteImage, liHoogteImage)
        Finally
            objImage.Dispose()
        End Try
        ' The address must contain at least one vbCrLf: the first row is everything before the
        ' last line break and the last row everything after it. Without one, LastIndexOf returns
        ' -1 and Substring fails.
        Dim lsFirstRow As String = lsAdres.Substring(0, lsAdres.LastIndexOf(vbCrLf))
        Dim lsLastRow As String = lsAdres.Substring(lsAdres.LastIndexOf(vbCrLf) + 2)
        Dim liFontSizeUsed As Integer = liFontSizeBase
        Dim objFont As Font
        Dim tf As SizeF
        Dim liLengthFirstRow As Integer
        Dim liHeightFirstRow As Integer
        Dim liLengthLastRow As Integer
        Dim liHeightLastRow As Integer
        ' Shrinks the font by one point per pass until both rows are narrower than the image and
        ' both rows plus 4 plus the image height fit the page height; in the 800 x 800 example
        ' about 300 units remain for the text.
        While True
            objFont = New Font(lsFontForPrint, liFontSizeUsed, FontStyle.Regular)
            tf = e.Graphics.MeasureString(lsFirstRow, objFont)
            liLengthFirstRow = CInt(Math.Ceiling(tf.Width))
            liHeightFirstRow = CInt(Math.Ceiling(tf.Height))
            tf = e.Graphics.MeasureString(lsLastRow, objFont)
            liLengthLastRow = CInt(Math.Ceiling(tf.Width))
            liHeightLastRow = CInt(Math.Ceiling(tf.Height))
            If liLengthFirstRow < liBreedteImage And liLengthLastRow < liBreedteImage Then
                If liHeightFirstRow + liHeightLastRow + 4 + liHoogteImage < e.Graphics.VisibleClipBounds.Height Then Exit While
            End If
            objFont.Dispose()
            liFontSizeUsed -= 1
        End While
        Dim liXPosition As Integer = 0
        ' Each row is centered under the image, but never starts left of the image's left edge.
        liXPosition = CInt(liStartXImage + (liBreedteImage - liLengthFirstRow) / 2)
        If liXPosition < liStartXImage Then liXPosition = liStartXImage
        e.Graphics.DrawString(lsFirstRow, objFont, Brushes.Black, liXPosition, 1 + liHoogteImage)
        liXPosition = 0
        liXPosition = CInt(liStartXImage + (liBreedteImage - liLengthLastRow) / 2)
        If liXPosition < liStartXImage Then liXPosition = liStartXImage
        ' The second row starts one unit below the first row's measured height.
        e.Graphics.DrawString(lsLastRow, objFont, Brushes.Black, liXPosition, 1 + liHoogteImage + liHeightFirstRow + 1)
        objFont.Dispose()

        Try
            objImage.Dispose()
            objImage = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lists the Description of each consecutive section QRCode1, QRCode2, ... until the first
    ''' empty one, and lets the user choose when there are at least two. Returns the chosen 1-based
    ''' set, -1 on cancel, and 1 when fewer than two sets exist or the choice matches no
    ''' description.
    ''' </summary>
    Public Function SelectConfigurationSet(INIFile As String) As Integer
        Dim oInifile As New iniFile(INIFile)
        Dim liLoop As Integer = -1
        Dim lsTemp As String
        Dim listofconfigs() As String
        Do While True
            liLoop += 1
            lsTemp = oInifile.GetString("QRCode" & (liLoop + 1).ToString, "Description", "")
            If lsTemp = "" Then Exit Do
            ReDim Preserve listofconfigs(liLoop)
            listofconfigs(liLoop) = lsTemp
        Loop
        ' After the loop liLoop equals the number of sets found, so this branch needs at least
        ' two.
        If liLoop > 1 Then
            Dim lsLastSet As String = ""
            ' LastSet, in the unnumbered "QRCode" section, is the 1-based set chosen last time and
            ' is used to preselect that description when it is within range.
            lsTemp = oInifile.GetString("QRCode", "LastSet", "1")
            If lsTemp <> "" Then
                Dim lilastSet As Integer = -1
                Try
                    lilastSet = CInt(lsTemp)
                Catch ex As Exception
                End Try
                If lilastSet > -1 Then
                    If listofconfigs.Length >= lilastSet Then
                        lsLastSet = listofconfigs(lilastSet - 1)
                    End If
                End If
            End If
            If lsLastSet = "" Then lsLastSet = listofconfigs(0)
            Dim lsTempResult = gsRALVORIAGeneral.InputBoxSelectionList(listofconfigs, lsLastSet, gsRALVORIAGeneral.SetText(100, gsTranslationRALVORIAApp(100), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(101, gsTranslationRALVORIAApp(101), gsShowTranslationNumbers), "0", "", True, Nothing, Nothing)
            If lsTempResult = "" Then Return -1
            For Y As Integer = 0 To listofconfigs.Length - 1 Step 1
                If listofconfigs(Y) = lsTempResult Then
                    ' The 1-based choice is remembered for the next preselection.
                    oInifile.WriteString("QRCode", "LastSet", (Y + 1).ToString)
                    Return Y + 1
                End If
            Next
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Scans consecutive sections from QRCode1 until a Description is empty. A section whose
    ''' Opdrachtgever equals the given name wins over an "Algemeen" section, and a later match of
    ''' either kind overrides an earlier one. Example: sections 1 Algemeen, 2 A, 3 A return 3 for A
    ''' and 1 for B; -1 when neither exists. An empty name matches any section without an
    ''' Opdrachtgever key.
    ''' </summary>
    Public Function GetQRConfigSet(INIFILE As String, OpdrachtgeverNaam As String) As Integer
        Dim oInifile As New iniFile(INIFILE)
        Dim liLoop As Integer = 1
        Dim lsTemp As String
        lsTemp = oInifile.GetString("QRCode" & liLoop, "Description", "")
        Dim lsTemp2 As String = ""
        Dim liGeneralSet As Integer = -1
        Dim liSpecificSet As Integer = 0
        Do While lsTemp <> ""
            lsTemp2 = oInifile.GetString("QRCode" & liLoop, "Opdrachtgever", "")
            If lsTemp2 = "Algemeen" Then liGeneralSet = liLoop
            If lsTemp2 = OpdrachtgeverNaam Then liSpecificSet = liLoop
            liLoop += 1
            lsTemp = oInifile.GetString("QRCode" & liLoop, "Description", "")
        Loop
        If liSpecificSet <> 0 Then Return liSpecificSet
        Return liGeneralSet
    End Function

#Region "logging"

    ''' <summary>
    ''' Appends a timestamped line to QRDump.log in lsConfigDir; On Error Resume Next swallows every
    ''' failure, so logging never interrupts the caller.
    ''' </summary>
    Public Sub ToDump(lsTekst)
        On Error Resume Next
        Dim Bestand As Integer = FreeFile()
        FileOpen(Bestand, lsConfigDir & "QRDump.log", OpenMode.Append)
        PrintLine(Bestand, Now.ToString & ": " & lsTekst)
        FileClose(Bestand)
        On Error GoTo 0
    End Sub

#End Region

    ''' <summary>
    ''' Result codes for GetGUIDQRDownload; OK is also set for the early return of a generated GUID.
    ''' </summary>
    Public Enum GetGUIDQRDownload_Type
        OK = 0
        NOTOK = 1
        NOTACTIVATED = 2
        NODATABASEINFORMATION = 3
        NOADDRESSINFORMATION = 4
        CANNOTOPENCONNECTION = 5
        CANNOTREADDATABASE = 6
        CANNOTREADFROMDATABASE = 7
        CANNOTDELETERECORD = 8
        CANNOTWRITETODATABASE = 9
        NOPASSWORDENTERED = 10
    End Enum

    ''' <summary>
    ''' Passed ByRef to GetGUIDQRDownload; Message is set to "" on every path in the shown code, so
    ''' Code carries the outcome.
    ''' </summary>
    Public Structure GetGUIDQRDownload_Result
        Public Code As GetGUIDQRDownload_Type
        Public Message As String
    End Structure

    ''' <summary>
    ''' With IsComplex, only Street and City are used to look up and store the row; otherwise all
    ''' six fields take part.
    ''' </summary>
    Public Structure GetGuidQRDownload_Location
        Public IsComplex As Boolean
        Public Street As String
        Public Number As String
        Public Letter As String
        Public Addition As String
        Public Postcode As String
        Public City As String
    End Structure

    ''' <summary>
    ''' QRCOULDNOTBECREATED and QRNOTCREATED take 5 and 6 implicitly, following NOURL = 4.
    ''' </summary>
    Public Enum CreateQRSticket_Type
        OK = 0
        NOTOK = 1
        NOTACTIVATED = 2
        NOGUID = 3
        NOURL = 4
        QRCOULDNOTBECREATED
        QRNOTCREATED
    End Enum
    ''' <summary>
    ''' Return codes for PrintQRCodeSticker, covering the activation check, an empty file name and
    ''' an exception raised by Print.
    ''' </summary>
    Public Enum PrintQRCodeSticker_Type
        OK = 0
        NOTOK = 1
        NOTACTIVATED = 2
        NOFILETOPRINT = 3
        ERRORPRINTING = 4
    End Enum

End Class

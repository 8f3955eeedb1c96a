' Runs one exchange with a remote server each time the form is opened: it downloads XML project
' packages, uploads an export zip, or turns XML files already on disk into project folders. A text
' control connection (client, on giPPCPort) carries bracketed commands. ReceiveMessage reads that
' connection on a background callback and hands each chunk to UpdateHistory on the UI thread,
' which answers, sets flags or starts a file transfer over a second connection on liFTPPort.
' ReceiveOrdersXMLServer and SentExports send the opening commands and then poll lbCommAccepted in
' DoEvents loops, so the transfer handlers run nested inside those loops. Shared timestamps and
' flags (gdStartTime, gbAliveOK, Done, FtpBusy, gbSendType) tie the nested loops together, and
' long steps refresh gdStartTime so that the waits do not time out.
Imports System.Xml
Imports System.Threading
Imports System.IO

Imports System.Data.OleDb

Imports System.Text
Imports System.IO.Compression

Imports Microsoft
Imports ICSharpCode.SharpZipLib.Zip

Imports System.Data.OleDb.OleDbConnection
Imports System.Data.OleDb.OleDbCommand
Imports System.Data.OleDb.OleDbDataReader

Imports System.Net
Imports System.Net.Sockets

Imports System.Text.ASCIIEncoding

''' <summary>
''' The caller opens this form with ActieTeDoen set, and the Load handler starts the matching
''' routine. Outcomes are exposed through GetResult, GetReceivedFiles and GetReceivedFilesError.
''' </summary>
Friend Class frmCommunication
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signature used with Me.Invoke in ReceiveMessage to run UpdateHistory on the UI thread,
    ''' because the socket read completes on a worker thread.
    ''' </summary>
    Public Delegate Sub delUpdateHistory(ByVal str As String)
    Public Delegate Sub delUpdateVoortgang(ByVal str As String)


    ''' <summary>
    ''' Timestamp of the last sign of activity. The wait loops time out FTPTIMEOUT seconds after it,
    ''' so zipping, unzipping and FTP transfers all refresh it, and the wait loops restart it when
    ''' they see an [Alive]; a slow but live session is therefore not cut off.
    ''' </summary>
    Public gdStartTime As Date

    ''' <summary>
    ''' Set True while ReceiveOrdersXMLServer or SentExports runs, and set back to False at their
    ''' common exit.
    ''' </summary>
    Public gbNietReagerenComm As Boolean = False

    ''' <summary>
    ''' Control connection to gsServerIP on giPPCPort. OpenCommunication creates it and Disconnect
    ''' closes it and sets it to Nothing.
    ''' </summary>
    Private client As System.Net.Sockets.TcpClient

    ''' <summary>
    ''' Buffer for the asynchronous reads of the control connection. OpenCommunication sizes it and
    ''' ReceiveMessage decodes the bytes that fill it.
    ''' </summary>
    Private data As Byte()

    ''' <summary>
    ''' Progress window passed to every UpdateVoortgang call. It is created at the start of each
    ''' public routine and disposed at its end.
    ''' </summary>
    Private frmTcpVoortgang As TcpVoortgang

#Region "FTP Declaratie"

    ''' <summary>
    ''' Set by FtpSend after a successful upload. FtpFinished waits on it before it sends
    ''' [EndProject].
    ''' </summary>
    Private Done As Boolean = False                        'Boolean of de file wel/niet is binnengekomen
    ''' <summary>
    ''' Guards the transfer routines. FtpReceive and FtpSendClientConnected spin with DoEvents until
    ''' it is False, then claim it, and both clear it on every exit path.
    ''' </summary>
    Private FtpBusy As Boolean = False                  'Boolean of het versturen van een file bezig is
    ''' <summary>
    ''' Replaced on each transfer, after the old client is closed, by a new IPv4 or IPv6 client
    ''' chosen by gsGebruikIPV6.
    ''' </summary>
    Private FtpClient As New System.Net.Sockets.TcpClient 'De TcpClient object voor het versturen/ontvangen v/d file

    Private FtpFileName As String     'Naam van het te versturen/ontvangen bestand
    ''' <summary>
    ''' FtpReceive stops reading as soon as exactly this many bytes have arrived.
    ''' </summary>
    Private FtpFileSize As Integer    'Grootte van het te ontvangen bestand
#End Region

    ''' <summary>
    ''' Target stream of a download. FtpReceive opens it through OpenFileStream, which takes it
    ''' ByRef, and closes it in its shared cleanup.
    ''' </summary>
    Private fs As FileStream

    Private lbStartCommunicatie As Boolean = False

    ''' <summary>
    ''' Pipe-separated list of converted XML paths built in FtpReceive. Its fields pair by position
    ''' with lsVerzondenResultaat and are echoed back to the server in [Received] messages.
    ''' </summary>
    Private lsVerzonden As String
    Private lsVerzondenResultaat As String

    ''' <summary>
    ''' Zip name announced by [PushFile]. After the transfer FtpReceive unzips
    ''' gsDirReceivedFilesBeforeProcessing plus this name.
    ''' </summary>
    Private lsNaamPackageOntvangen As String = ""

    ''' <summary>
    ''' Progress state (text, bar and visibility). Each step edits it and then pushes it to
    ''' frmTcpVoortgang with UpdateVoortgang.
    ''' </summary>
    Public myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct = Nothing
    ''' <summary>
    ''' Attachment names reported by [FILEERRORATT], each followed by a pipe. Starting with a pipe
    ''' makes the list read as |a|b|. The list is reset at the start of ReceiveOrdersXMLServer.
    ''' </summary>
    Private gsFileErrorAtt As String = "|"

    ''' <summary>
    ''' Set by an [Alive] message. The wait loops restart their timeout when they see it and then
    ''' clear it again.
    ''' </summary>
    Public gbAliveOK As Boolean = False

    ''' <summary>
    ''' Client identity sent in [NickName], [Type], [SendFilesType] and [Received].
    ''' ReceiveOrdersXMLServer and SentExports overwrite it per mode before they connect.
    ''' </summary>
    Private gsSoftwareNameComm As String = "APEXRetrieveProjects" 'RALVORIA Server Software lsSoftwareName
    Private lsVersie As String = "1.0"                             'Huidige versie

    ''' <summary>
    ''' Cleared by OpenCommunication, which treats the value "1" as a server-side failure while it
    ''' waits for acceptance.
    ''' </summary>
    Private lsErrorsComm As String = ""

    ''' <summary>
    ''' When this is "1", OpenCommunication first tests name resolution with IsConnectionAvailable
    ''' and gives up early if the test fails.
    ''' </summary>
    Private lsTestWebAvailabilityStart As String = "1"

    ''' <summary>
    ''' Seconds of silence allowed in the wait loops, in FtpFinished and in the download read loop.
    ''' </summary>
    Public Const FTPTIMEOUT As Integer = 60

    ''' <summary>
    ''' Access mode for OpenFileStream: Read opens an existing file, and Write creates the file or
    ''' truncates it.
    ''' </summary>
    Enum StreamMode
        [Read]
        Write
    End Enum

    ''' <summary>
    ''' Retry window for OpenFileStream: High retries for about five seconds, Low for about half a
    ''' second, and NoTimeout until the open succeeds.
    ''' </summary>
    Enum Priority
        High
        Low
        NoTimeout
    End Enum


    ''' <summary>
    ''' True during normal message handling. FtpReceive sets it False for the download, so
    ''' UpdateHistory ignores any control message that arrives meanwhile, and sets it back to True
    ''' afterwards.
    ''' </summary>
    Public gbSendType As Boolean = True

    ''' <summary>
    ''' FTP port used when an [ACCEPTED] message carries no port value, or one that cannot be
    ''' parsed.
    ''' </summary>
    Private liFTPPortDefault As Integer
    Private lvVoortgangscherm As Object = Nothing

    ''' <summary>
    ''' Chosen by the caller through ActieTeDoen. The Load handler maps each value to one start
    ''' timer.
    ''' </summary>
    Enum ActieTeDoenEnum
        APEXRetrieveProjectsAsbestInventory = 0
        APEXSentExport = 1
        APEXRetrieveProjectsAsbestReport = 2
        APEXImportProjectsAsbestInventory = 3
    End Enum
    Private lsActieTeDoen As ActieTeDoenEnum

    ''' <summary>
    ''' Outcome code and message for the caller. Load sets it to OK, and the failure paths overwrite
    ''' it.
    ''' </summary>
    Private lsResult As RALVORIA_ApeX_Functions.Communication_Result

    ''' <summary>
    ''' Count and 1-based lists of files whose conversion failed, with the Code array holding
    ''' "code|message" per file. Index 0 of each array is created by ReDim but never filled.
    ''' </summary>
    Private liNrReceivedFilesError As Integer = 0
    Private lsReceivedFilesError() As String
    Private lsReceivedFilesErrorCode() As String
    ''' <summary>
    ''' Count and 1-based list of successfully processed names. ReceiveOrdersXMLServer clears it
    ''' again before it moves files, so after a normal download run it holds the created project
    ''' folder names.
    ''' </summary>
    Private liNrReceivedFilesOK As Integer = 0
    Private lsReceivedFilesOK() As String

#Region "Properties"

    Public WriteOnly Property Voortgangscherm() As Object
        Set(ByVal value As Object)
            lvVoortgangscherm = value
        End Set
    End Property

    Public WriteOnly Property ActieTeDoen As ActieTeDoenEnum
        Set(ByVal value As ActieTeDoenEnum)
            lsActieTeDoen = value
        End Set
    End Property

    Public ReadOnly Property GetResult As RALVORIA_ApeX_Functions.Communication_Result
        Get
            Return lsResult
        End Get
    End Property

    ''' <summary>
    ''' Returns the live array itself, which is Nothing before any receive run. Element 0 is an
    ''' empty placeholder, and real entries start at index 1.
    ''' </summary>
    Public ReadOnly Property GetReceivedFiles() As String()
        Get
            Return lsReceivedFilesOK
        End Get
    End Property

    ''' <summary>
    ''' Same layout as GetReceivedFiles: entries start at index 1, and the array is Nothing until a
    ''' download session has started.
    ''' </summary>
    Public ReadOnly Property GetReceivedFilesError() As String()
        Get
            Return lsReceivedFilesError
        End Get
    End Property

#End Region


    Private Sub frmOphalenOpdrachten_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

    End Sub


    ''' <summary>
    ''' Sizes and centres the form on the smallest screen, sets the title from the action and starts
    ''' the keep-awake timer. It then enables one one-shot timer, so the long-running routine starts
    ''' on a later tick, after Load has returned and the form is visible.
    ''' </summary>
    Private Sub frmOphalenOpdrachten_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim lbError As Boolean

        ' Without activation the form closes at once and no routine is started.
        If gbActivation = False Then
            Me.Close()
            Exit Sub
        End If

        Dim ltGeneralLicence As RALVORIA.General.RALVORIA_General_Functions = Nothing
        Try
            ltGeneralLicence = New RALVORIA.General.RALVORIA_General_Functions("YOUR-LICENSE-KEY", lbError)
        Catch ex As Exception
        End Try

        ' Example: a smallest screen of 1920x1080 gives a 1620x930 form, which the centering below
        ' places at (150, 75).
        Dim liSmallestScreen As Size = ltGeneralLicence.StartUpPositionFormGetSmallestScreen()
        Me.Height = liSmallestScreen.Height - 150
        Me.Width = liSmallestScreen.Width - 300

        'form Laden
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        Me.lstVoortgang.Items.Clear()
        Me.lstVoortgangBack.Items.Clear()

        'Scherm in het midden van het scherm positioneren
        Me.Location = New System.Drawing.Point(CInt((liSmallestScreen.Width - Me.Width) / 2), CInt((liSmallestScreen.Height - Me.Height) / 2))

        ' The import mode works only on local files, so it gets its own title text.
        If lsActieTeDoen = ActieTeDoenEnum.APEXImportProjectsAsbestInventory Then
            Me.Text = gsSoftwareName & " - " & gRALVORIAGeneralDll.SetText(2048, gsTranslationAPEX(2048), gsShowTranslationNumbers)
            Me.lblVoortgangHeader.Text = gRALVORIAGeneralDll.SetText(2048, gsTranslationAPEX(2048), gsShowTranslationNumbers)
        Else
            Me.Text = gsSoftwareName & " - " & gRALVORIAGeneralDll.SetText(100, gsTranslationAPEX(100), gsShowTranslationNumbers)
            Me.lblVoortgangHeader.Text = gRALVORIAGeneralDll.SetText(100, gsTranslationAPEX(100), gsShowTranslationNumbers)
        End If

        ' Every 50 000 ms (50 s) tmrSuspend_Tick calls SystemTimerReset, for as long as the form
        ' is open.
        tmrSuspend.Interval = 50000
        tmrSuspend.Enabled = True

        System.Windows.Forms.Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        lbStartCommunicatie = True
        System.Windows.Forms.Application.DoEvents()

        Me.BringToFront()

        ' Starts from OK. The routines overwrite it on failure, so a caller sees OK only when
        ' nothing failed.
        lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.OK
        lsResult.Message = ""

        Select Case lsActieTeDoen
            Case ActieTeDoenEnum.APEXRetrieveProjectsAsbestInventory
                Me.tmrReceiveProjectsAsbestInventory.Enabled = True
                System.Windows.Forms.Application.DoEvents()

            Case ActieTeDoenEnum.APEXSentExport
                Me.tmrSentExport.Enabled = True
                System.Windows.Forms.Application.DoEvents()

            Case ActieTeDoenEnum.APEXRetrieveProjectsAsbestReport
                Me.tmrReceiveProjectsRapportage.Enabled = True
                System.Windows.Forms.Application.DoEvents()

            Case ActieTeDoenEnum.APEXImportProjectsAsbestInventory
                Me.tmrImportProjectsAsbestInventory.Enabled = True
                System.Windows.Forms.Application.DoEvents()

        End Select

    End Sub

    ' =============================================================================================
    ' Description: Voert de download uit van de samples en opdrachten vanaf de website 
    '              en maakt vandaar benodigde ASB-bestanden aan
    '              Het resulteert in bijgewerkte Samples en lege bestanden klaarstaand
    '              Dit gebeurd nadat de communicatie is afgerond    
    ' Returns: True = gelukt
    '          False = niet gelukt
    ' =============================================================================================
    Public Function ReceiveOrdersXMLServer(ByVal Mode As String) As Boolean

        ' Mode selects the flow. "ASBESTInventoryImport" skips the network and converts XML files
        ' found anywhere under the receive folder. Every other mode first downloads through the
        ' server, and "ASBESTREPORT" (compared without case) then looks for .apr files instead of
        ' ASB files. The function returns False through ExitError and True through ExitCorrect;
        ' both paths end by resetting the cursor, disposing the progress window and disconnecting.
        ToDump("ReceiveOrdersXMLServer Start")

        'Check activiteit
        If gbActivation = False Then
            ToDump("ReceiveOrdersXMLServer Exit Error A Activiation not correct")
            Me.Close()
            lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.NotActivated
            lsResult.Message = ""
            Return False
        End If

        ' The identity decides what the server sends: _B for report projects, _A otherwise.
        If Mode.ToUpper() = "ASBESTREPORT".ToUpper() Then
            gsSoftwareNameComm = "APEXProjects_B"
        Else
            gsSoftwareNameComm = "APEXProjects_A"
        End If


        Dim lbUpToDateOutsideSamples As Boolean = False
        Dim lbUpToDateOutsideASbest As Boolean = False

        Dim liNrOpdrachten As Integer = 0      'Default aantal opdrachten is ander 0
        Dim lsNrOpdrachten_TXT As String = ""  'Default ander geen tekst meldingen
        Dim lsNrOpdrachten_Error As String = ""  'Default ander geen tekst meldingen

        Dim lsZipFile As String = ""

        gsFileErrorAtt = "|"
        ' A new progress window for each run, disposed at ExitCorrect_ikheb_al_data.
        frmTcpVoortgang = New TcpVoortgang

        Me.lstVoortgang.Items.Clear()
        System.Windows.Forms.Application.DoEvents()

        Me.pnlVoortgang.Visible = True
        gbNietReagerenComm = True
        System.Windows.Forms.Application.DoEvents()

        If Mode = "ASBESTInventoryImport" Then
            AddVoortgang(gRALVORIAGeneralDll.SetText(2040, gsTranslationAPEX(2040), gsShowTranslationNumbers) & " " & Now(), False)
        Else
            AddVoortgang(gRALVORIAGeneralDll.SetText(1102, gsTranslationAPEX(1102), gsShowTranslationNumbers) & " " & Now(), False)

            'Default de settings
            gsGebruikIPV6 = "0" 'Hierna mag de ipv6 worden verwijderd!

            Dim liTimeOut As Short = FTPTIMEOUT
            'openen verbinding voor instellingen 
            If OpenCommunication(lsNrOpdrachten_Error, lsNrOpdrachten_TXT, gsGebruikIPV6) <> "OK" Then
                ToDump("ReceiveOrdersXMLServer Exit Error C Communication not accepted")
                lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.CommunicationNotAccepted
                lsResult.Message = lsNrOpdrachten_Error
                GoTo ExitError
            End If

            ' Resets the result lists before downloading, because FtpReceive appends conversion
            ' outcomes to them while the loop below waits.
            liNrReceivedFilesError = 0
            ReDim lsReceivedFilesError(liNrReceivedFilesError)

            ReDim lsReceivedFilesErrorCode(liNrReceivedFilesError)

            liNrReceivedFilesOK = 0
            ReDim lsReceivedFilesOK(liNrReceivedFilesOK)

            AddVoortgang(gRALVORIAGeneralDll.SetText(1122, gsTranslationAPEX(1122), gsShowTranslationNumbers), False)

            ' Asks the server for files. The reply comes in through UpdateHistory, where
            ' [PushFile] starts FtpReceive and [NODATA] ends the wait.
            SendMessage("[SendFilesType]" + gsNickName + "|" + gsSoftwareNameComm + vbCrLf)

            'Default de settings
            lbCommAccepted = False
            ' lsCommError is filled by FtpReceive when the download fails, and it is checked after
            ' the loop.
            lsCommError = ""
            lsCommErrorShort = ""

            ' Timeout base for the loop. It restarts whenever an [Alive] arrives, so the session
            ' ends only after liTimeOut seconds of silence.
            gdStartTime = Now()
            gbAliveOK = False

            ' Polls with 400 ms sleeps and DoEvents, so the Invoke from ReceiveMessage can run
            ' UpdateHistory on this thread. The whole download therefore runs nested inside one of
            ' these DoEvents calls. The loop ends when FtpReceive, [NODATA] or FtpFinished sets
            ' lbCommAccepted, or on timeout.
            Do
                If gbAliveOK = True Then
                    gdStartTime = Now()
                    gbAliveOK = False
                End If
                'loop totdat de communicatie is gestopt door de ftpmodule
                If lbCommAccepted = True Then
                    If gsLogFile <> "" Then ToDump("lbCommAccepted=" + lbCommAccepted.ToString)

                    Exit Do
                Else
                    If Now.Subtract(gdStartTime).TotalSeconds >= liTimeOut Then
                        If gsLogFile <> "" Then ToDump("ReceiveOrdersXMLServer Exit Error D Timed out")
                        AddVoortgang(gRALVORIAGeneralDll.SetText(2033, gsTranslationAPEX(2033), gsShowTranslationNumbers), False)
                        lsNrOpdrachten_Error = gRALVORIAGeneralDll.SetText(2034, gsTranslationAPEX(2034), gsShowTranslationNumbers)
                        lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.CommunicationDisConnected
                        lsResult.Message = gRALVORIAGeneralDll.SetText(2034, gsTranslationAPEX(2035), gsShowTranslationNumbers)
                        GoTo ExitError
                    End If
                    Thread.Sleep(400)
                End If
                System.Windows.Forms.Application.DoEvents()
            Loop
            gbAliveOK = False

            ToDump("Ontvangen gereed!")

            ' A failed download still sets lbCommAccepted, so the failure is visible here only
            ' through lsCommError.
            If lsCommError <> "" Then
                AddVoortgang(lsCommErrorShort)
                lsNrOpdrachten_Error = lsCommError
                lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.CommunicationDisConnected
                lsResult.Message = lsCommError
                GoTo ExitError
            End If

            AddVoortgang(gRALVORIAGeneralDll.SetText(1125, gsTranslationAPEX(1125), gsShowTranslationNumbers), False)

            ' The control connection is no longer needed for the local file processing below.
            Disconnect()

        End If

        'Als toch nog iets is ontvangen dan ook verwerken
        'De ontvangen bestanden moeten worden verwerkt
        Dim lsFilesReceived() As String

        ' Import mode searches subfolders too. The download modes look only at the top level of
        ' the receive folder, where FtpReceive unzipped the package.
        If Mode = "ASBESTInventoryImport" Then
            lsFilesReceived = System.IO.Directory.GetFiles(gsDirReceivedFilesBeforeProcessing, "APEX_O_*.XML", IO.SearchOption.AllDirectories)
        Else
            lsFilesReceived = System.IO.Directory.GetFiles(gsDirReceivedFilesBeforeProcessing, "APEX_O_*.XML")
        End If

        ' Finding no files is not an error, and the run still ends through ExitCorrect.
        If lsFilesReceived.Length = 0 Then
            If Mode = "ASBESTInventoryImport" Then
                AddVoortgang(gRALVORIAGeneralDll.SetText(2041, gsTranslationAPEX(2041), gsShowTranslationNumbers), False)
            Else
                AddVoortgang(gRALVORIAGeneralDll.SetText(1131, gsTranslationAPEX(1131), gsShowTranslationNumbers), False)
            End If
        Else
            liNrOpdrachten = lsFilesReceived.Length
            If lbUpToDateOutsideSamples = False Then
                If Mode = "ASBESTInventoryImport" Then
                    AddVoortgang(gRALVORIAGeneralDll.SetText(2043, gsTranslationAPEX(2043), gsShowTranslationNumbers), False)
                Else
                    AddVoortgang(gRALVORIAGeneralDll.SetText(1132, gsTranslationAPEX(1132), gsShowTranslationNumbers), False)
                End If
            End If

            'Maak ASB bestand aan
            Dim lsXMLFileName As String
            Dim lsFolder As String
            Dim lsFolderSource As String
            Dim lsFolderArchiveToSave As String

            ' Restarts the OK list, so it ends up listing the project folder names created below
            ' rather than the names added during the download.
            liNrReceivedFilesOK = 0
            ReDim lsReceivedFilesOK(liNrReceivedFilesOK)

            Dim ltDir As New System.IO.DirectoryInfo(gsDirReceivedFilesBeforeProcessing)

            Dim ltFiles As System.IO.FileInfo() = Nothing

            If Mode = "ASBESTInventoryImport" Then
                ltFiles = ltDir.GetFiles("APEX_O_*.XML", SearchOption.AllDirectories)
            Else
                ltFiles = ltDir.GetFiles("APEX_O_*.XML")
            End If

            If ltFiles.Length > 0 Then
                If Mode = "ASBESTInventoryImport" Then
                    Cursor.Current = Cursors.WaitCursor
                    Application.UseWaitCursor = True
                    System.Windows.Forms.Application.DoEvents()
                End If

                ' For each XML: find the matching <name>.<ext> file, create a unique project
                ' folder, and move the XML and that file into it, with archive copies outside
                ' import mode. Then replace {PROJDIR} in the project file and move the attachment
                ' folder along.
                For Each ltFile As System.IO.FileInfo In ltFiles
                    Dim lsProjSub As String = ""
                    ' Strips "APEX_O_" (7 characters) and ".XML" (4 characters), so
                    ' APEX_O_P123.XML gives P123, the base name of the project file and folder.
                    lsFolder = ltFile.Name.Substring(7)
                    lsFolder = lsFolder.Substring(0, lsFolder.Length - 4)

                    Dim lsExt As String
                    ' Report mode expects an .apr file next to the XML, and the other modes expect
                    ' the ASB extension.
                    If Mode.ToUpper() = "ASBESTREPORT".ToUpper() Then
                        lsExt = "apr"
                    Else
                        lsExt = gsASBExtension
                    End If

                    Dim lsSourceDir As String = gsDirReceivedFilesBeforeProcessing

                    If Mode = "ASBESTInventoryImport" Then
                        AddVoortgang("   > " & lsFolder, False)
                        AddVoortgang("             " & gRALVORIAGeneralDll.SetText(2044, gsTranslationAPEX(2044), gsShowTranslationNumbers), False)
                        ' Import files may sit in subfolders, so the project file is looked for
                        ' next to the XML itself.
                        lsSourceDir = gRALVORIAGeneralDll.ProperPath(ltFile.DirectoryName)
                        Dim liLineNr As Integer
                        ' Import mode converts here. In the download modes FtpReceive has already
                        ' converted each XML.
                        Dim lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result = CreateASBFileFromApexXmlSub(ltFile.FullName, gsASBExtension, lsSourceDir, Nothing, Nothing, liLineNr, Nothing)

                        If lsError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                            AddVoortgang("             " & gRALVORIAGeneralDll.SetText(2045, gsTranslationAPEX(2045), gsShowTranslationNumbers), True)
                        Else
                            AddVoortgang("             " & gRALVORIAGeneralDll.SetText(2046, gsTranslationAPEX(2046), gsShowTranslationNumbers) & " " & lsError.Message, False)
                        End If

                    End If

                    ' An XML without a converted project file is left where it is and skipped.
                    If System.IO.File.Exists(lsSourceDir & lsFolder & "." & lsExt) = True Then
                        If Mode = "ASBESTInventoryImport" Then
                            AddVoortgang("             " & gRALVORIAGeneralDll.SetText(2047, gsTranslationAPEX(2047), gsShowTranslationNumbers), False)
                        End If

                        lsFolderSource = gsDirProcessReceivedFilesTo & lsFolder
                        lsProjSub = lsFolder

                        ' Never reuses an existing project folder: P123 becomes P123-1, then
                        ' P123-2, and so on up to the first free name.
                        If System.IO.Directory.Exists(lsFolderSource) = True Then
                            Dim lsTo As String = lsFolder
                            Dim lsTeller As Integer = 0
                            Do
                                lsTeller = lsTeller + 1
                                lsTo = lsFolder & "-" & lsTeller.ToString
                                lsFolderSource = gsDirProcessReceivedFilesTo & lsTo

                                If System.IO.Directory.Exists(lsFolderSource) = False Then
                                    Exit Do
                                End If
                            Loop
                            lsProjSub = lsTo
                        End If

                        If Mode = "ASBESTInventoryImport" Then

                        Else
                            AddVoortgang("   > " & lsProjSub, False)
                        End If

                        If System.IO.Directory.Exists(lsFolderSource) = False Then
                            System.IO.Directory.CreateDirectory(lsFolderSource)
                        End If

                        ' If the folder still cannot be created, the file is only logged and left
                        ' unprocessed.
                        If System.IO.Directory.Exists(lsFolderSource) = False Then
                            ToDump("ReceiveOrdersXMLServer Exit Error A Sub folder does not exists for " + lsFolderSource)
                        Else
                            'Move the attachment files

                            If Mode = "ASBESTInventoryImport" Then
                                ' Import mode keeps no archive copy, which is marked by an empty
                                ' lsXMLFileName.
                                lsFolderSource = gsDirProcessReceivedFilesTo & lsProjSub & "\" & ltFile.Name
                                lsFolderArchiveToSave = gsDirProcessReceivedFilesTo & lsProjSub & "\"
                                lsXMLFileName = ""
                            Else
                                lsFolderSource = gsDirProcessReceivedFilesTo & lsProjSub & "\" & ltFile.Name
                                lsFolderArchiveToSave = gsDirProcessReceivedFilesTo & lsProjSub & "\"
                                ' Archive copy name: ArchiveDate, an underscore and the original
                                ' XML name, placed in the archive folder.
                                lsXMLFileName = gsDirReceivedFilesBeforeProcessingArchive & gRALVORIAGeneralDll.ArchiveDate & "_" & ltFile.Name
                            End If

                            ' Copies with overwrite and then deletes the original, so a file of
                            ' the same name already in the project folder is replaced.
                            System.IO.File.Copy(ltFile.FullName, gsDirProcessReceivedFilesTo & lsProjSub & "\" & ltFile.Name, True) 'Verplaats het bestand
                            If lsXMLFileName <> "" Then
                                If File.Exists(lsXMLFileName) Then
                                    System.IO.File.Delete(lsXMLFileName)
                                End If
                                System.IO.File.Copy(ltFile.FullName, lsXMLFileName, True)
                            End If
                            System.IO.File.Delete(ltFile.FullName)


                            Dim lsGewijzigd As Boolean = False

                            'lees inhoud in en wijzig {PROJDIR} horden in juiste pad en over skirven
                            Dim fsInputFile As New System.IO.FileStream(lsSourceDir & lsFolder & "." & lsExt, FileMode.Open)
                            Dim srInputStream As New System.IO.StreamReader(fsInputFile, System.Text.Encoding.Default)
                            ' Read and later rewritten with Encoding.Default, so both steps use
                            ' the same code page.
                            Dim strLines() As String = Split(srInputStream.ReadToEnd, vbCrLf)
                            srInputStream.Close()
                            fsInputFile.Close()

                            'Controleer of PROJDIR in de inhoud voorkomt
                            If strLines.Length > 0 Then
                                For i As Integer = 0 To strLines.Length - 1
                                    ' Each {PROJDIR} placeholder becomes the absolute project
                                    ' folder path, ending in a backslash.
                                    If strLines(i).ToLower.IndexOf("{PROJDIR}".ToLower) > -1 Then
                                        strLines(i) = strLines(i).Replace("{PROJDIR}", gsDirProcessReceivedFilesTo & lsProjSub & "\")
                                        lsGewijzigd = True
                                    End If
                                Next
                            End If

                            'Een zojuist overschreven ASB bestand moet opnieuw worden aangemaakt
                            If lsGewijzigd = True Then
                                ' The file is rewritten only when a placeholder was found, so
                                ' other files keep their original bytes. WriteLine adds back the
                                ' line break that Split removed.
                                System.IO.File.Delete(lsSourceDir & lsFolder & "." & lsExt)
                                'SCHRIJF INHOUD WEG
                                Dim fs As New System.IO.FileStream(lsSourceDir & lsFolder & "." & lsExt, FileMode.CreateNew)
                                Dim sw As New System.IO.StreamWriter(fs, System.Text.Encoding.Default)
                                For i As Integer = 0 To strLines.Length - 1
                                    sw.WriteLine(strLines(i))
                                Next
                                sw.Close()
                                fs.Close()
                            End If
                            'Verplaats TODIR
                            lsFolderSource = gsDirProcessReceivedFilesTo & lsProjSub & "\" & lsProjSub & "." & lsExt
                            lsFolderArchiveToSave = gsDirProcessReceivedFilesTo & lsProjSub & "\"
                            If Mode = "ASBESTInventoryImport" Then
                                lsXMLFileName = ""
                            Else
                                lsXMLFileName = gsDirReceivedFilesBeforeProcessingArchive & gRALVORIAGeneralDll.ArchiveDate & "_" & lsProjSub & "." & lsExt
                            End If

                            ' Example: with the folder suffixed, P123.<ext> is stored as
                            ' P123-1\P123-1.<ext>, so the file and folder names stay equal.
                            System.IO.File.Copy(lsSourceDir & lsFolder & "." & lsExt, lsFolderSource, True) 'Verplaats het bestand ASB
                            If lsXMLFileName <> "" Then
                                If File.Exists(lsXMLFileName) Then
                                    System.IO.File.Delete(lsXMLFileName)
                                End If
                                System.IO.File.Copy(lsSourceDir & lsFolder & "." & lsExt, lsXMLFileName, True)
                            End If
                            System.IO.File.Delete(lsSourceDir & lsFolder & "." & lsExt)


                            ' Records the project folder name, with entries starting at index 1.
                            liNrReceivedFilesOK += 1
                            ReDim Preserve lsReceivedFilesOK(liNrReceivedFilesOK)
                            lsReceivedFilesOK(liNrReceivedFilesOK) = lsProjSub

                            ' Attachments arrive in a folder named after the project, except in
                            ' import mode, which uses the XML's own folder instead.
                            lsFolderSource = gsDirReceivedFilesBeforeProcessing & lsFolder & "\"
                            If Mode = "ASBESTInventoryImport" Then
                                lsFolderSource = lsSourceDir
                            End If
                            If System.IO.Directory.Exists(lsFolderSource) = True Then

                                'ALLE BESTANDEN VERPLAATSEN
                                Dim lsDirInfo As New System.IO.DirectoryInfo(lsFolderSource)
                                Dim lsFileInfo As System.IO.FileInfo() = lsDirInfo.GetFiles("*.*")
                                If lsFileInfo.Length > 0 Then
                                    ' A file that cannot be moved is reported and skipped, and the
                                    ' remaining files still move.
                                    For Each tmpFileInfo As System.IO.FileInfo In lsFileInfo
                                        Dim lsDestFile As String = lsFolderArchiveToSave & tmpFileInfo.Name
                                        Try
                                            System.IO.File.Copy(tmpFileInfo.FullName, lsDestFile, True)
                                            System.IO.File.Delete(tmpFileInfo.FullName)
                                        Catch ex As Exception
                                            AddVoortgang("         > " & gRALVORIAGeneralDll.SetText(101, gsTranslationAPEX(101), gsShowTranslationNumbers), False)
                                            ToDump("ReceiveOrdersXMLServer Exit Error A Attachment file can not be moved: " + tmpFileInfo.FullName)
                                        End Try
                                    Next
                                End If

                                'DOELMAP WEGGOOIEN
                                Try
                                    ' Directory.Delete without recursion fails while files remain.
                                    ' The failure is reported but does not stop the run.
                                    System.IO.Directory.Delete(lsFolderSource)
                                Catch ex As Exception
                                    AddVoortgang("         > " & gRALVORIAGeneralDll.SetText(102, gsTranslationAPEX(102), gsShowTranslationNumbers), False)
                                    ToDump("ReceiveOrdersXMLServer Exit Error A Temporary folder with attachment files can not be deleted: " + gsDirReceivedFilesBeforeProcessing + lsFolder)
                                End Try
                            End If
                        End If

                    End If

                    If Mode = "ASBESTInventoryImport" Then
                        Cursor.Current = Cursors.Default
                        Application.UseWaitCursor = False
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next

            End If

        End If

        ToDump("Verwerk ontvangen bestanden afgerond")

        If gsLogFile <> "" Then ToDump("Goto ExitCorrect")
        GoTo ExitCorrect

' Reached by GoTo after a failed connect, a timeout or a download error. It reports the failure,
' shows lsNrOpdrachten_Error in a message box when that is not blank, and joins the common exit
' with result False.
ExitError:
        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        System.Windows.Forms.Application.DoEvents()

        AddVoortgang(gRALVORIAGeneralDll.SetText(1110, gsTranslationAPEX(1110), gsShowTranslationNumbers))

        If lsNrOpdrachten_TXT.Trim <> "" Then
            AddVoortgang(lsNrOpdrachten_TXT)
        End If

        Try
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try

        If IsNothing(lsNrOpdrachten_Error) = False Then
            If lsNrOpdrachten_Error.Trim <> "" Then
                System.Windows.Forms.MessageBox.Show(lsNrOpdrachten_Error.Trim, gsSoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        End If

        ReceiveOrdersXMLServer = False
        GoTo ExitCorrect_ikheb_al_data

ExitCorrect:

        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        System.Windows.Forms.Application.DoEvents()

        If Mode = "ASBESTInventoryImport" Then
            AddVoortgang(gRALVORIAGeneralDll.SetText(2042, gsTranslationAPEX(2042), gsShowTranslationNumbers))
        Else
            AddVoortgang(gRALVORIAGeneralDll.SetText(1111, gsTranslationAPEX(1111), gsShowTranslationNumbers))
        End If
        AddVoortgang(gRALVORIAGeneralDll.SetText(1134, gsTranslationAPEX(1134), gsShowTranslationNumbers) & " " & Now())

        ReceiveOrdersXMLServer = True

' Shared exit for both outcomes. Disconnect is called here as well because the error paths leave
' before the earlier Disconnect, and it ignores a client that is already gone.
ExitCorrect_ikheb_al_data:

        If gsLogFile <> "" Then ToDump("btnNext: Einde communicatie")
        gbNietReagerenComm = False
        Cursor.Current = Cursors.Default
        Application.UseWaitCursor = False
        System.Windows.Forms.Application.DoEvents()
        Try
            frmTcpVoortgang.Dispose()
            frmTcpVoortgang = Nothing
        Catch ex As Exception

        End Try

        Disconnect()
    End Function

    ''' <summary>
    ''' Zips gsDirFolderToSentDataOf into APEX_R_&lt;gsProjectName&gt;.zip, connects, and announces
    ''' the zip with [StartProject] and [PushFile]. It then waits until the server's [FTPstart] and
    ''' [FtpOk] have driven FtpSend and FtpFinished to set lbCommAccepted. It returns True through
    ''' ExitCorrect and False through ExitError.
    ''' </summary>
    Public Function SentExports() As Boolean

        ToDump("SentExports Start")

        'Check activiteit
        If gbActivation = False Then
            ToDump("SentExports Exit Error A Activiation not correct")
            Me.Close()
            lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.NotActivated
            lsResult.Message = ""
            Return False
        End If

        gsSoftwareNameComm = "APEXSentProjects"
        Dim lsZipFile As String = ""
        Dim lsErrorMsg As String = ""
        Dim lsResultMap As String = ""

        ' The zip is built before any connection exists, so a zip failure returns without
        ' contacting the server.
        If CreateZipFile(lsZipFile, gsDirFolderToSentDataOf, lsErrorMsg, "APEXSentProjects", gsProjectName) <> "OK" Then
            ToDump("SentExports Exit Error B ZIP file could not be created")
            lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.ZipFileCouldNotBeCreated
            lsResult.Message = lsErrorMsg
            GoTo ExitError
        End If

        frmTcpVoortgang = New TcpVoortgang

        Me.lstVoortgang.Items.Clear()
        System.Windows.Forms.Application.DoEvents()

        Me.pnlVoortgang.Visible = True
        gbNietReagerenComm = True
        System.Windows.Forms.Application.DoEvents()

        AddVoortgang(gRALVORIAGeneralDll.SetText(1102, gsTranslationAPEX(1102), gsShowTranslationNumbers) & " " & Now(), False)

        'Default de settings
        gsGebruikIPV6 = "0" 'Hierna mag de ipv6 worden verwijderd!
        Dim liTimeOut As Short = FTPTIMEOUT

        'openen verbinding voor instellingen 
        If OpenCommunication(lsErrorMsg, lsResultMap, gsGebruikIPV6) <> "OK" Then
            ToDump("SentExports Exit Error C Communication not accepted")
            lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.CommunicationNotAccepted
            lsResult.Message = lsErrorMsg
            GoTo ExitError
        End If

        'Als Het bestand ZIP bestaat -> verzenden
        If System.IO.File.Exists(lsZipFile) = True Then

            AddVoortgang(gRALVORIAGeneralDll.SetText(1118, gsTranslationAPEX(1118), gsShowTranslationNumbers))
            System.Windows.Forms.Application.DoEvents()

            ToDump("Connecting to server")

            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1036, gsTranslationAPEX(1036), gsShowTranslationNumbers)
            myVoortGang.ProgressBarVisible = False
            myVoortGang.TextSubVisible = False
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

            Dim lsFile As IO.FileInfo
            lsFile = New IO.FileInfo(lsZipFile)

            ToDump("Send commando StartProject")

            '2.11.8 Nieuw project of ander project
            'Setting beginwaarden voor ontvangen project
            lbCommAccepted = False
            Done = False
            gbAliveOK = False
            ' FtpSend resolves the name from [FTPstart] against gsDirSend, which must point to the
            ' folder that holds the zip.
            gsDirSend = gsDirFolderToSentDataOf
            SendMessage("[StartProject]" & vbCrLf)

            ' Announces the file name, byte size and nick. UpdateHistory reacts to an
            ' [FTPstart]<name> reply by calling FtpSend.
            SendMessage("[PushFile]" & lsFile.Name & "|" & lsFile.Length & "|" & gsNickName & vbCrLf)

            gdStartTime = Now()
            'Time out vastleggen

            ToDump("Time out bijhouden")
            ' Same wait as in ReceiveOrdersXMLServer: the upload and FtpFinished run nested in the
            ' DoEvents call, and FtpFinished sets lbCommAccepted after it has sent [EndProject].
            Do
                If lbCommAccepted = True Then
                    Exit Do
                Else
                    If gbAliveOK = True Then
                        gdStartTime = Now()
                        gbAliveOK = False
                    End If
                    If Now.Subtract(gdStartTime).TotalSeconds >= liTimeOut Then
                        If gsLogFile <> "" Then ToDump("SentExports Exit Error D Timed out")
                        AddVoortgang(gRALVORIAGeneralDll.SetText(2029, gsTranslationAPEX(2029), gsShowTranslationNumbers), False)
                        lsErrorMsg = gRALVORIAGeneralDll.SetText(2030, gsTranslationAPEX(2030), gsShowTranslationNumbers)
                        lsResult.Code = RALVORIA_ApeX_Functions.Communication_CodeEnum.CommunicationDisConnected
                        lsResult.Message = gRALVORIAGeneralDll.SetText(2030, gsTranslationAPEX(2030), gsShowTranslationNumbers)
                        GoTo ExitError
                    End If
                    Thread.Sleep(400)
                    System.Windows.Forms.Application.DoEvents()
                End If

            Loop

            AddVoortgang(gRALVORIAGeneralDll.SetText(1121, gsTranslationAPEX(1121), gsShowTranslationNumbers))
            AddVoortgang("")

        End If

        ' Also reached when no zip exists, and that case reports success without any upload.
        ToDump("Verzenden gereed!")

        gbAliveOK = False
        Disconnect()
        GoTo ExitCorrect


' This path shows lsErrorMsg in a message box; it holds the zip, connection or timeout text.
ExitError:
        Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        AddVoortgang(gRALVORIAGeneralDll.SetText(1110, gsTranslationAPEX(1110), gsShowTranslationNumbers))

        If lsResultMap.Trim <> "" Then
            AddVoortgang(lsResultMap)
        End If

        Try
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try

        If IsNothing(lsErrorMsg) = False Then
            If lsErrorMsg.Trim <> "" Then
                System.Windows.Forms.MessageBox.Show(lsErrorMsg.Trim, gsSoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        End If

        SentExports = False
        GoTo ExitFunction

ExitCorrect:
        Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        AddVoortgang(gRALVORIAGeneralDll.SetText(1111, gsTranslationAPEX(1111), gsShowTranslationNumbers))
        AddVoortgang(gRALVORIAGeneralDll.SetText(1134, gsTranslationAPEX(1134), gsShowTranslationNumbers) & " " & Now())

        SentExports = True

ExitFunction:
        If gsLogFile <> "" Then ToDump("btnNext: Einde communicatie")
        gbNietReagerenComm = False
        Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()
        Try
            frmTcpVoortgang.Dispose()
            frmTcpVoortgang = Nothing
        Catch ex As Exception

        End Try

        Disconnect()
    End Function

#Region "Commun. & Verzenden"

    ' =============================================================================================
    ' Description: Voeg toe aan de voortgang
    '              (Het formulier waar de de voortgang in wordt weergegeven)
    ' Returns: -
    ' =============================================================================================
    Public Sub AddVoortgang(ByVal lsTekst As String, Optional ByVal ReplaceLast As Boolean = False)
        ' Appends a line to both progress lists. With ReplaceLast the last line is replaced
        ' instead, but only when a list already holds more than one line, so the first lines are
        ' always appended. It scrolls to the end, pumps messages so the text shows during blocking
        ' work, and logs the text.
        If IsNothing(lsTekst) = True Then
            lsTekst = ""
        End If

        If ReplaceLast = True And Me.lstVoortgangBack.Items.Count > 1 Then
            Me.lstVoortgangBack.Items.RemoveAt(Me.lstVoortgangBack.Items.Count - 1)
            Me.lstVoortgangBack.Items.Add(lsTekst)
        Else
            Me.lstVoortgangBack.Items.Add(lsTekst)
        End If

        If ReplaceLast = True And Me.lstVoortgang.Items.Count > 1 Then
            Me.lstVoortgang.Items.RemoveAt(Me.lstVoortgang.Items.Count - 1)
        End If

        Me.lstVoortgang.Items.Add(lsTekst)
        Me.lstVoortgang.TopIndex = Me.lstVoortgang.Items.Count - 1
        System.Windows.Forms.Application.DoEvents()

        ToDump("AddVoortgang= " & lsTekst)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As EventArgs)

        Close()
    End Sub


    Private Sub tmrSuspend_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSuspend.Tick
        ' =============================================================================================
        ' Description: Laat nooit systeem inslapen 
        ' Returns: Systeem in bedrijf
        ' =============================================================================================
        SystemTimerReset()
    End Sub

    Private Sub lblOptiesVerwRes_ParentChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub chkOptiesVerwRes_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Extracts every entry of a .zip flat into FolderName, keeping only the file name part of each
    ''' entry, so folders inside the archive are dropped and equal names overwrite each other.
    ''' FolderName must end with a separator, because it is joined directly with the name. Returns
    ''' False when the name does not end in "zip", the file is missing or extraction throws. The zip
    ''' is deleted only after a successful extraction, and only when DeleteZip is set.
    ''' </summary>
    Public Function UnzipAfterCommunication(ByVal FileName As String, ByVal FolderName As String, Optional ByVal DeleteZip As Boolean = False) As Boolean

        'Controleer of ZIP file wel bestaat
        If LCase(Strings.Right(FileName, 3)) <> "zip" Then Return False
        If System.IO.File.Exists(FileName) = False Then Return False

        Dim lbError As Boolean = False

        Try

            If System.IO.Directory.Exists(FolderName) = False Then
                System.IO.Directory.CreateDirectory(FolderName)
            End If

            Dim lifiles As Integer = 0
            Dim litotaal As Integer = 0
            If gsLogFile <> "" Then ToDump("Start unzip")
            ' Entries are read one after another; s.Read returns data of the current entry until 0
            ' marks its end.
            Dim s As New ZipInputStream(System.IO.File.OpenRead(FileName))
            Dim theEntry As ZipEntry

            Dim buffer As Byte() = New Byte(2047) {}
            Dim size As Integer


            'Open een dir van een ZIP file
            Do
                theEntry = s.GetNextEntry
                If theEntry Is Nothing Then
                    Exit Do
                End If

                Dim lsEntryFileName As String

                ' Get the file name of this zipped file entry
                lsEntryFileName = System.IO.Path.GetFileName(theEntry.Name)

                ' Removes an earlier file of the same name before recreating it; File.Delete
                ' raises no error when the file does not exist.
                System.IO.File.Delete(FolderName & lsEntryFileName)

                ' The long-path prefix \\?\ exists on Windows only.
                Dim streamWriter As System.IO.FileStream = System.IO.File.Create(If(System.IO.Path.DirectorySeparatorChar = "\"c, "\\?\", "") & FolderName & lsEntryFileName, 2048)

                Do
                    size = s.Read(buffer, 0, 2048)
                    If size = 0 Then
                        Exit Do
                    End If
                    ' Refreshes the keep-awake and gdStartTime for each 2048-byte block, so a
                    ' large archive does not trip the wait loops' timeout.
                    SystemTimerReset()
                    gdStartTime = Now
                    streamWriter.Write(buffer, 0, size)
                Loop
                streamWriter.Close()
            Loop

            ' Close everything up
            s.Close()

            If gsLogFile <> "" Then ToDump("Einde unzip")

        Catch ex As Exception

            Return False
        End Try

        If DeleteZip Then
            System.IO.File.Delete(FileName)
        End If

        gdStartTime = Now

        If lbError Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function IsConnectionAvailable() As Boolean
        Try
            Dim objIPHE As IPHostEntry = Dns.GetHostEntry("www.google.com")

            Return True
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Deletes the files in one folder that match wildcard, leaving subfolders alone. Read-only and
    ''' other attributes are cleared first so they do not block deletion, and names that still fail
    ''' are appended to lsNietGelukt, each followed by "|". A trailing backslash is trimmed, and an
    ''' empty path, or just "\", returns without doing anything.
    ''' </summary>
    Public Sub DeleteFiles(ByVal directory As String, Optional ByVal wildcard As String = "*.*", Optional ByRef lsNietGelukt As String = "")

        If directory.EndsWith("\") Then
            directory = Strings.Left(directory, directory.Length - 1)
        End If
        If directory = "" Then Exit Sub
        Dim dirInfo As New System.IO.DirectoryInfo(directory)
        Dim fileInfoArr As System.IO.FileInfo() = dirInfo.GetFiles(wildcard)

        ' een voor een alle bestanden verwijderen
        For Each fileInfo As System.IO.FileInfo In fileInfoArr
            Try
                ' eventuele attributen verwijderen
                System.IO.File.SetAttributes(fileInfo.FullName, System.IO.FileAttributes.Normal)
            Catch ex As Exception
            End Try

            Try
                System.IO.File.Delete(fileInfo.FullName)
            Catch ex As Exception
                lsNietGelukt += fileInfo.Name + "|"
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Writes all SourceFiles into a new zip at TargetFile with compression level 9. IERRZIP is 0
    ''' on success and 1 when any step after deleting the old target fails. Each file is read fully
    ''' into memory and stored under the path string it was passed as.
    ''' </summary>
    Public Sub Zip(ByVal TargetFile As String, ByVal SourceFiles() As String, ByRef IERRZIP As Integer)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        If SourceFiles.Length > 1 Then

        End If

        'Het bestand kan opgevraagd zijn om te ontvangen vanaf de server
        'Er wordt eerst een file aangemaakt vdan wordt dit verstuurd
        'Probleem is dat als het een schijfbestand is op een stick dan duurt de checks en aanmaak van het bestand lang
        'Hierdoor kan een time out van de verbinding plaatsvinden

        IERRZIP = 0
        ' The delete may fail without stopping the zip. From the next line on, any error jumps to
        ' ExitError.
        On Error Resume Next

        System.IO.File.Delete(TargetFile)
        On Error GoTo ExitError

        Const BufferSize As Integer = 128 * 1024

        Dim OutputStream As New ZipOutputStream(System.IO.File.Create(TargetFile))

        OutputStream.SetLevel(9)
        Dim buffer() As Byte

        For i As Integer = 0 To SourceFiles.Length - 1
            If SourceFiles.Length > 1 Then

            End If
            Dim FileStream As FileStream = System.IO.File.OpenRead(SourceFiles(i))
            ' ReDim to Length - 1 gives exactly Length bytes, so an empty file yields an empty
            ' buffer and an empty entry.
            ReDim buffer(FileStream.Length - 1)
            FileStream.Read(buffer, 0, buffer.Length)
            FileStream.Close()
            ' Refreshes the activity timestamp for each file, so the server waits do not time out
            ' while large files are packed.
            SystemTimerReset()
            gdStartTime = Now()

            OutputStream.PutNextEntry(New ZipEntry(SourceFiles(i)))

            OutputStream.Write(buffer, 0, buffer.Length)
        Next


        OutputStream.Finish()
        OutputStream.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        If SourceFiles.Length > 1 Then
        End If

        On Error GoTo 0
        Exit Sub

ExitError:
        IERRZIP = 1

    End Sub


#Region "Send/Receive Message"

    ''' <summary>
    ''' Sends the text as ASCII bytes on the control connection without adding a line end; callers
    ''' append vbCrLf themselves where needed. Characters outside ASCII become "?". A failure,
    ''' including a missing connection, is shown in a message box and not passed on.
    ''' </summary>
    Public Sub SendMessage(ByVal message As String)

        If gsLogFile <> "" Then ToDump("SendMessage=" + message.ToString)

        Try

            Dim ns As NetworkStream = client.GetStream
            Dim out As Byte() = System.Text.Encoding.ASCII.GetBytes(message)
            ns.Write(out, 0, out.Length)
            ns.Flush()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Callback of BeginRead on the control connection, running on a worker thread. It decodes the
    ''' bytes as ASCII, hands the text to UpdateHistory on the UI thread through Invoke, and then
    ''' starts the next read, so reading continues as a chain of callbacks. A zero-byte read ends
    ''' the chain, and so does any exception, silently, for example after Disconnect has set client
    ''' to Nothing.
    ''' </summary>
    Public Sub ReceiveMessage(ByVal ar As System.IAsyncResult)

        Try

            Dim bytesRead As Integer = client.GetStream.EndRead(ar)

            If bytesRead < 1 Then

                Exit Sub

            End If

            Dim message As String = System.Text.Encoding.ASCII.GetString(data, 0, bytesRead)

            If gsLogFile <> "" Then ToDump("ReceiveMessage=" + message)


            ' Invoke waits until the UI thread runs UpdateHistory. That happens only while the UI
            ' thread pumps messages, for instance in the DoEvents calls of the wait loops.
            Me.Invoke(New delUpdateHistory(AddressOf Me.UpdateHistory), New Object() {message})

            client.GetStream.BeginRead(data, 0, client.ReceiveBufferSize, AddressOf ReceiveMessage, Nothing)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Dispatches every bracketed command in one received chunk. Splitting on "[" and putting the
    ''' bracket back handles several commands per chunk: "[Alive][ACCEPTED]5001|" becomes "[",
    ''' "[Alive]" and "[ACCEPTED]5001|", and the lone "[" matches nothing. The whole chunk is
    ''' ignored while gbSendType is False.
    ''' </summary>
    Public Sub UpdateHistory(ByVal str As String)

        If gbSendType = False Then Exit Sub

        Dim strSplit As String() = str.Split("["c)

        If gsLogFile <> "" Then ToDump("UpdateHistory=" + str.ToString)

        SystemTimerReset()

        For Each str1 As String In strSplit

            str1 = "[" & str1

            If str1.StartsWith("[RequestType]") Then

                ' Answer to the server's identity query, sent without a line end.
                SendMessage("[Type]" & gsSoftwareNameComm)

            ElseIf str1.StartsWith("[ACCEPTED]") Then
                ToDump("Accepted verwerken " & str1)
                'Ik ben geaccepteerd
                Dim lsData As String = str1.Substring(10)
                ' Port for the file connection. "[ACCEPTED]" is 10 characters, so in
                ' "[ACCEPTED]5001|" the data is "5001|" and its first pipe field, 5001, becomes
                ' liFTPPort. Without a pipe, or with a value that cannot be parsed, the default
                ' port stays.
                liFTPPort = liFTPPortDefault

                If lsData.IndexOf("|") > -1 Then
                    Dim lsDataArray() As String = lsData.Split("|"c)
                    ReDim Preserve lsDataArray(10)
                    If lsDataArray(0) <> "" Then
                        Try
                            liFTPPort = CInt(lsDataArray(0))
                        Catch ex As Exception

                        End Try
                    End If

                End If
                ToDump("Accepted verwerken A " & liFTPPort)

                ' Releases the acceptance wait in OpenCommunication.
                lbCommAccepted = True
                System.Windows.Forms.Application.DoEvents()
                ToDump("Accepted verwerken B " & liFTPPort)

            ElseIf str1.StartsWith("[NOTACCEPTED]") Then
                ' Marks the login as rejected, so OpenCommunication stops waiting and reports the
                ' nick as not accepted.
                ToDump("NOT Accepted verwerken")
                ' ontvang

                lbCommVerworpen = True
                System.Windows.Forms.Application.DoEvents()
            ElseIf str1.StartsWith("[NODATA]") Then

                ToDump("NODATA verwerken")
                ' ontvang

                AddVoortgang(gRALVORIAGeneralDll.SetText(1133, gsTranslationAPEX(1133), gsShowTranslationNumbers), False)
                ' No files to send is a normal end. The same flag ends the wait in
                ' ReceiveOrdersXMLServer, which then finds no XML files.
                lbCommAccepted = True
                System.Windows.Forms.Application.DoEvents()

            ElseIf str1.StartsWith("[Status]") Then

                ' ontvang

            ElseIf str1.StartsWith("[Alive]") Then
                ' Keep-alive: the wait loops restart their timeout when they see this flag.
                gbAliveOK = True
            ElseIf str1.StartsWith("[RequestFile]") Then

                ' check bestaan, melden als het bestand bestaat

                Dim lsData As String = str1.Substring(13)

                ' "[RequestFile]" is 13 characters, and the rest, without its line end, is a file
                ' name looked up in gsDirSend.
                lsData = lsData.Replace(vbCrLf, "")

                Dim lsFileNameToCheck As String = gsDirSend & lsData
                Dim llSize As Long = 0
                ' A missing or unreadable file leaves the size at 0 and is answered with [NoFile],
                ' the same as an empty file.
                Try
                    Dim lifs As New FileStream(lsFileNameToCheck, FileMode.Open)
                    llSize = lifs.Length
                    lifs.Close()
                Catch
                End Try

                If llSize > 0 Then
                    SendMessage("[PushFile]" & lsData & "|" & llSize)
                Else
                    SendMessage("[NoFile]")

                End If

            ElseIf str1.StartsWith("[FTPstart]") Then
                ' open
                'ftp click bij client

                Dim lsData As String = str1.Substring(10)

                Dim lsFileName As String = ""

                ' Only names ending in ".zip" are resolved against gsDirSend. For any other name,
                ' including barcode.txt, FtpSend receives an empty file name.
                If lsData = "barcode.txt" Then

                Else
                    If lsData.EndsWith(".zip") Then
                        lsFileName = gsDirSend & lsData
                    End If

                End If

                FtpSend(lsFileName)
            ElseIf str1.StartsWith("[PushFile]") Then

                ' Example: in "[PushFile]pkg.zip|2048" InStr finds "|" at position 18 (1-based),
                ' so the name is the 7 characters from index 10, "pkg.zip", and Substring(18)
                ' gives the size "2048". GetFileName keeps any path out of the local name.
                Dim lsFileName As String = System.IO.Path.GetFileName(str1.Substring(10, InStr(str1, "|") - 11))

                Dim lsSize As String = str1.Substring(InStr(str1, "|"))
                lsSize = lsSize.Replace(vbCrLf, "")

                ' hier kan ik kiezen of ik bestand wel of niet wil ontvangen

                ToDump("PUSHFILE ontvangen=" + lsFileName)

                lsNaamPackageOntvangen = lsFileName
                ' Empties the receive folder of its top-level files before the new package
                ' arrives, so leftover files from an earlier package are not processed again.
                DeleteFiles(gsDirReceivedFilesBeforeProcessing)
                ' Runs the whole download, unzip, conversion and reporting synchronously inside
                ' this handler.
                FtpReceive(gsDirReceivedFilesBeforeProcessing & lsFileName, CInt(lsSize))

            ElseIf str1.StartsWith("[FtpOk]") Then
                ' ftp finished
                FtpFinished()

            ElseIf str1.StartsWith("[FILEERRORATT]") Then
                Dim lsATT As String = str1.Substring("[FILEERRORATT]".Length)

                ' A case-insensitive substring test keeps each attachment name in the list only
                ' once.
                If gsFileErrorAtt.ToLower.IndexOf(lsATT.ToLower) = -1 Then
                    gsFileErrorAtt += lsATT & "|"
                End If

            ElseIf str1.StartsWith("[ErrorCopyToOriginal]") Then

                ' An [ErrorCopyToOriginal] ends the project the same way as [FtpOk].
                FtpFinished()

            End If

        Next

        ToDump("UpdateHistory UIT")

    End Sub

    ''' <summary>
    ''' Closes the stream and the client and clears the field. Errors, such as a client that is
    ''' already Nothing, are ignored, so the method can be called more than once.
    ''' </summary>
    Public Sub Disconnect()
        Try
            client.GetStream.Close()
            client.Close()
            client = Nothing
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Send FtpClient"

    ''' <summary>
    ''' Uploads one file over a new connection on liFTPPort. It connects synchronously, reads the
    ''' whole file into memory and writes it in blocks of ReceiveBufferSize while updating the
    ''' progress bar. It then closes the connection, deletes the local file and sets Done for
    ''' FtpFinished. On failure it shows an error text for a second, hides the progress window and
    ''' shows a message box, and Done stays unchanged.
    ''' </summary>
    Public Sub FtpSend(ByVal FullName As String)
        If gsLogFile <> "" Then ToDump("FtpSend=" & FullName)
        SystemTimerReset()

        FtpFileName = FullName

        myVoortGang.text = gRALVORIAGeneralDll.SetText(1036, gsTranslationAPEX(1036), gsShowTranslationNumbers)
        myVoortGang.ProgressBarVisible = False
        myVoortGang.Visible = True
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        If FtpClient IsNot Nothing Then
            Try
                FtpClient.Close()
            Catch
            End Try
        End If

        If gsLogFile <> "" Then ToDump("gsGebruikIPV6=" & gsGebruikIPV6)
        ' gsGebruikIPV6 is "1" when OpenCommunication connected only over IPv6, so the file
        ' connection uses the same address family.
        If gsGebruikIPV6 = "1" Then
            FtpClient = New System.Net.Sockets.TcpClient(Net.Sockets.AddressFamily.InterNetworkV6)
        Else
            FtpClient = New System.Net.Sockets.TcpClient
        End If

        gdStartTime = Now()

        FtpClient.Connect(gsServerIP, liFTPPort)

        Dim nws As NetworkStream = Nothing

        Try

            Dim receiveBufferSize As Integer = FtpClient.ReceiveBufferSize

            If gsLogFile <> "" Then ToDump("BufferSize=" + receiveBufferSize.ToString())

            'Stream
            nws = FtpClient.GetStream()

            If nws.CanWrite = False Or nws.CanRead = False Then
                If gsLogFile <> "" Then ToDump("FtpSendClientConnected: nws.CanRead false")
                GoTo ExitError
            End If

            Dim fs As New FileStream(FtpFileName, FileMode.Open, FileAccess.Read)

            Dim data As Byte() = New Byte(CInt(fs.Length) - 1) {}

            ' Short name for display: the text after the last backslash, so "C:\send\a.zip" gives
            ' "a.zip".
            Dim lsFileNameShort As String = Strings.Right(FtpFileName, FtpFileName.Length - InStrRev(FtpFileName, "\"))
            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1033, gsTranslationAPEX(1033), gsShowTranslationNumbers) & " " & lsFileNameShort
            myVoortGang.ProgressBarMax = CInt(fs.Length)
            myVoortGang.ProgressBarValue = 0
            myVoortGang.ProgressBarVisible = True
            myVoortGang.TextSubVisible = False


            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

            Dim intBytesRead As Integer = fs.Read(data, 0, data.Length)
            Dim totalBytes As Integer = 0

            ' Block loop. With Length 150000 and a 65536-byte buffer, i runs from 0 to 2 and
            ' writes 65536, 65536 and the remaining 18928 bytes. When Length is an exact multiple
            ' of the buffer, the last pass writes 0 bytes.
            For i As Integer = 0 To CInt(fs.Length \ receiveBufferSize)

                If (fs.Length - ((i) * receiveBufferSize)) > receiveBufferSize Then
                    nws.Write(data, (i) * receiveBufferSize, receiveBufferSize)
                    totalBytes += receiveBufferSize
                Else
                    nws.Write(data, (i) * receiveBufferSize, CInt(fs.Length) - ((i) * receiveBufferSize))
                    totalBytes += CInt(fs.Length) - ((i) * receiveBufferSize)
                End If

                SystemTimerReset()
                gdStartTime = Now

                myVoortGang.Visible = True
                myVoortGang.ProgressBarValue = totalBytes
                myVoortGang.TextSubVisible = False

                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            Next
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = myVoortGang.ProgressBarMax

            myVoortGang.TextSubVisible = False

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)


            If gsLogFile <> "" Then ToDump("Close in FtpSendClientConnected")

            fs.Close()

            nws.Close()

            FtpClient.Close()
        Catch w As Exception

            If gsLogFile <> "" Then ToDump("FtpSendClientConnected: fout tijdens versturen data " + w.Message.ToString)

            GoTo ExitError

        End Try

        gdStartTime = Now()
        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1034, gsTranslationAPEX(1034), gsShowTranslationNumbers)
        myVoortGang.TextSubVisible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        Try
            ' Removes the sent zip once it has been transferred; a failed delete is only logged.
            System.IO.File.Delete(FtpFileName)
        Catch w As Exception

            If gsLogFile <> "" Then ToDump("FtpSendClientConnected: file niet te verwijderen:" & FtpFileName & "  " + w.Message.ToString)

        End Try

        SystemTimerReset()
        Done = True
        FtpBusy = False
        If gsLogFile <> "" Then ToDump("Verlaat FtpSendClientConnected")
        Exit Sub

ExitError:
        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1035, gsTranslationAPEX(1035), gsShowTranslationNumbers)
        myVoortGang.ProgressBarVisible = False
        myVoortGang.TextSubVisible = False

        UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        Thread.Sleep(1000)

        myVoortGang.Visible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        frmTcpVoortgang.Visible = False

        If gsLogFile <> "" Then ToDump("Close 2 in FtpSendClientConnected")

        Try
            fs.Close()
        Catch
        End Try

        Try
            nws.Close()
        Catch
        End Try

        Try
            FtpClient.Close()
        Catch
        End Try

        fs = Nothing
        nws = Nothing
        FtpClient = Nothing

        MessageBox.Show(gRALVORIAGeneralDll.SetText(1052, gsTranslationAPEX(1052), gsShowTranslationNumbers), gsSoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        FtpBusy = False

        If gsLogFile <> "" Then ToDump("FtpSend Einde")

    End Sub

    ''' <summary>
    ''' Variant of FtpSend shaped as a connect callback. It waits for FtpBusy, finishes the connect
    ''' with EndConnect(ar), checks that the socket is connected and then sends FtpFileName the same
    ''' way. Unlike FtpSend, it holds FtpBusy for its whole run and hides the progress window a
    ''' second after success. FtpFileName must be set before the connect starts.
    ''' </summary>
    Public Sub FtpSendClientConnected(ByVal ar As System.IAsyncResult)
        If gsLogFile <> "" Then ToDump("FtpSendClientConnected")

        ' Busy-waits with DoEvents until a running transfer clears FtpBusy, then takes the flag
        ' for this transfer.
        Do While FtpBusy = True
            Application.DoEvents()
        Loop
        FtpBusy = True

        SystemTimerReset()

        gdStartTime = Now()

        Dim nws As NetworkStream = Nothing

        Try
            ' Errors are ignored here, and the Connected test below decides whether to continue.
            FtpClient.Client.EndConnect(ar)

        Catch
        End Try

        If FtpClient Is Nothing Then
            If gsLogFile <> "" Then ToDump("FtpSendClientConnected: FTPClient niet bestaand")
            GoTo ExitError

        ElseIf FtpClient.Client.Connected = False Then
            If gsLogFile <> "" Then ToDump("FtpSendClientConnected: FtpClient niet connected")
            GoTo ExitError
        End If

        Try

            Dim receiveBufferSize As Integer = FtpClient.ReceiveBufferSize

            If gsLogFile <> "" Then ToDump("BufferSize=" + receiveBufferSize.ToString())

            'Stream
            nws = FtpClient.GetStream()

            If nws.CanWrite = False Or nws.CanRead = False Then
                If gsLogFile <> "" Then ToDump("FtpSendClientConnected: nws.CanRead false")
                GoTo ExitError
            End If

            Dim fs As New FileStream(FtpFileName, FileMode.Open, FileAccess.Read)

            Dim data As Byte() = New Byte(CInt(fs.Length) - 1) {}

            Dim lsFileNameShort As String = Strings.Right(FtpFileName, FtpFileName.Length - InStrRev(FtpFileName, "\"))
            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1033, gsTranslationAPEX(1033), gsShowTranslationNumbers) & " " & lsFileNameShort
            myVoortGang.ProgressBarMax = CInt(fs.Length)
            myVoortGang.ProgressBarValue = 0
            myVoortGang.ProgressBarVisible = True
            myVoortGang.TextSubVisible = False


            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            Dim intBytesRead As Integer = fs.Read(data, 0, data.Length)
            Dim totalBytes As Integer = 0

            ' Same block loop as in FtpSend, with the last pass writing the remainder.
            For i As Integer = 0 To CInt(fs.Length \ receiveBufferSize)

                If (fs.Length - ((i) * receiveBufferSize)) > receiveBufferSize Then
                    nws.Write(data, (i) * receiveBufferSize, receiveBufferSize)
                    totalBytes += receiveBufferSize
                Else
                    nws.Write(data, (i) * receiveBufferSize, CInt(fs.Length) - ((i) * receiveBufferSize))
                    totalBytes += CInt(fs.Length) - ((i) * receiveBufferSize)
                End If

                SystemTimerReset()
                gdStartTime = Now

                myVoortGang.Visible = True
                myVoortGang.ProgressBarValue = totalBytes
                myVoortGang.TextSubVisible = False

                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            Next


            If gsLogFile <> "" Then ToDump("Close in FtpSendClientConnected")
            fs.Close()

            nws.Close()

            FtpClient.Close()
        Catch w As Exception

            If gsLogFile <> "" Then ToDump("FtpSendClientConnected: fout tijdens versturen data " + w.Message.ToString)

            GoTo ExitError

        End Try

        gdStartTime = Now()
        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1034, gsTranslationAPEX(1034), gsShowTranslationNumbers)
        myVoortGang.TextSubVisible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        ' Keeps the completion text visible for a second before the window is hidden.
        System.Threading.Thread.Sleep(1000)

        myVoortGang.Visible = False

        UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        frmTcpVoortgang.Visible = False

        Try
            System.IO.File.Delete(FtpFileName)
        Catch w As Exception

            If gsLogFile <> "" Then ToDump("FtpSendClientConnected: file niet te verwijderen:" & FtpFileName & "  " + w.Message.ToString)
        End Try

        SystemTimerReset()
        Done = True
        FtpBusy = False
        If gsLogFile <> "" Then ToDump("Verlaat FtpSendClientConnected")
        Exit Sub

ExitError:
        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1035, gsTranslationAPEX(1035), gsShowTranslationNumbers)
        myVoortGang.ProgressBarVisible = False
        myVoortGang.TextSubVisible = False

        UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        Thread.Sleep(1000)

        myVoortGang.Visible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        frmTcpVoortgang.Visible = False

        If gsLogFile <> "" Then ToDump("Close 2 in FtpSendClientConnected")

        Try
            fs.Close()
        Catch
        End Try

        Try
            nws.Close()
        Catch
        End Try

        Try
            FtpClient.Close()
        Catch
        End Try

        fs = Nothing
        nws = Nothing
        FtpClient = Nothing

        MessageBox.Show(gRALVORIAGeneralDll.SetText(1052, gsTranslationAPEX(1052), gsShowTranslationNumbers), gsSoftwareName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        FtpBusy = False

    End Sub

    ''' <summary>
    ''' Called on [FtpOk]. It waits up to FTPTIMEOUT seconds for Done from FtpSend, then sends
    ''' [EndProject] and sets lbCommAccepted so the wait in SentExports ends. On timeout it only
    ''' logs, and the wait in SentExports then runs into its own timeout.
    ''' </summary>
    Public Sub FtpFinished()
        If gsLogFile <> "" Then
            ToDump("FtpFinished")
        End If

        SystemTimerReset()

        Dim startTime As DateTime = Now()


        Do While Now.Subtract(startTime).TotalSeconds < FTPTIMEOUT
            If Done = True Then
                Exit Do
            End If
            Application.DoEvents()
        Loop

        If Now.Subtract(startTime).TotalSeconds >= FTPTIMEOUT Then
            If gsLogFile <> "" Then
                ToDump("TimeOut E")
            End If
        Else
            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1047, gsTranslationAPEX(1047), gsShowTranslationNumbers)
            myVoortGang.ProgressBarVisible = False

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            SystemTimerReset()
            gdStartTime = Now()
            ' Tells the server the project is complete; the lbCommAccepted set below then releases
            ' the wait in SentExports.
            SendMessage("[EndProject]" & vbCrLf)

            ' Busy-waits until 500 ms after startTime. Since the wait for Done already took some
            ' time, this often ends at once.
            Do While Now.Subtract(startTime).TotalMilliseconds < 500
            Loop

            myVoortGang.Visible = False
            myVoortGang.text = ""
            myVoortGang.ProgressBarVisible = False
            gdStartTime = Now()

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            On Error Resume Next

            On Error GoTo 0

            lbCommAccepted = True
        End If
    End Sub

#End Region

#Region "Receive FtpClient"

    ''' <summary>
    ''' Downloads FileSize bytes from a new connection on liFTPPort into FullName. It then unzips
    ''' the package lsNaamPackageOntvangen in the receive folder, converts every APEX_O_*.XML to ASB
    ''' or APR according to gsConversionAsbest, reports each result with [Received] and closes with
    ''' [EndReceive]. On any failure it sends [EndReceive]ERROR!, fills lsCommError for
    ''' ReceiveOrdersXMLServer and still sets lbCommAccepted. It runs on the UI thread inside
    ''' UpdateHistory.
    ''' </summary>
    Public Sub FtpReceive(ByVal FullName As String, ByVal FileSize As Integer)
        Dim ar As System.IAsyncResult = Nothing
        If gsLogFile <> "" Then ToDump("FtpReceive=" & FullName & "  " & FileSize.ToString())

        SystemTimerReset()

        FtpFileName = FullName
        FtpFileSize = FileSize

        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1036, gsTranslationAPEX(1036), gsShowTranslationNumbers)
        myVoortGang.ProgressBarVisible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        If FtpClient IsNot Nothing Then
            Try
                FtpClient.Close()
            Catch
            End Try
        End If
        If gsGebruikIPV6 = "1" Then
            FtpClient = New System.Net.Sockets.TcpClient(Net.Sockets.AddressFamily.InterNetworkV6)
        Else
            FtpClient = New System.Net.Sockets.TcpClient
        End If

        FtpClient.Connect(gsServerIP, liFTPPort)
        If gsLogFile <> "" Then ToDump("Start FtpReceiveClientConnected")

        Dim i As Integer = 0
        Do While FtpBusy = True
            Application.DoEvents()
        Loop
        FtpBusy = True

        SystemTimerReset()

        ' While this is False, UpdateHistory drops incoming control messages, so a nested DoEvents
        ' cannot start a second transfer. It is set back to True at the end.
        gbSendType = False


        Dim nws As NetworkStream = Nothing

        Dim NoError As Boolean = False

        Try
            FtpClient.Client.EndConnect(ar)

        Catch

        End Try

        Try

            If FtpClient.Client.Connected = False Then
                GoTo ExitError
            End If

        Catch
            GoTo ExitError
        End Try

        Dim data As [Byte]()
        Dim sData As [String] = ""
        Dim Bytes As Integer = 0
        Dim totalBytes As Integer = 0

        Dim lsFileNameShort As String = Strings.Right(FtpFileName, FtpFileName.Length - InStrRev(FtpFileName, "\"))
        myVoortGang.Visible = True
        myVoortGang.ProgressBarVisible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1037, gsTranslationAPEX(1037), gsShowTranslationNumbers) & " " & lsFileNameShort
        myVoortGang.ProgressBarMax = FtpFileSize
        myVoortGang.ProgressBarValue = 0

        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        Try
            Dim receiveBufferSize As Integer = FtpClient.ReceiveBufferSize

            nws = FtpClient.GetStream()
            Dim startTime As DateTime = Now()

            If nws.CanWrite = False Or nws.CanRead = False Then
                GoTo ExitError
            End If

            data = New [Byte](FtpClient.ReceiveBufferSize - 1) {}

            Dim startTime1 = Now()

            ' Low priority: gives up after about half a second if the file cannot be created with
            ' exclusive access.
            If OpenFileStream(fs, FtpFileName, StreamMode.Write, Priority.Low) = False Then
                GoTo ExitError
            End If


            If nws.CanSeek Then
                If nws.Length = 0 Then
                    GoTo ExitError
                End If
            End If
            If nws.CanRead Then

            Else
                GoTo ExitError
            End If
            'Read all bytes until nothing left

            If gsLogFile <> "" Then ToDump("Start ontvangen FtpReceiveClientConnected")
            Dim startTime2 As DateTime = Now()

            ' Reads whatever is available, writes it straight to the file and advances the bar.
            ' The loop ends when exactly FtpFileSize bytes have arrived, or when FTPTIMEOUT
            ' seconds pass with no data, because startTime2 restarts on each read. Example: a
            ' FileSize of 10000 read as 8192 and then 1808 ends at 10000; a sender that stops at
            ' 9000 ends by timeout and fails below.
            Do
                If nws.DataAvailable Then
                    startTime2 = Now()
                    If gsLogFile <> "" Then ToDump("Read Stream")
                    Bytes = nws.Read(data, 0, FtpClient.ReceiveBufferSize)

                    If gsLogFile <> "" Then ToDump("Received=" & Bytes.ToString & " van " & Bytes.ToString)

                    totalBytes += Bytes
                    fs.Write(data, 0, Bytes)

                    myVoortGang.Visible = True
                    myVoortGang.ProgressBarValue = totalBytes

                    UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                    If Bytes > 0 Then
                        gdStartTime = Now

                    End If
                    SystemTimerReset()
                End If
                Application.DoEvents()
            Loop While Now.Subtract(startTime2).TotalSeconds < FTPTIMEOUT And totalBytes <> FtpFileSize

            If gsLogFile <> "" Then ToDump("totalBytes: " & totalBytes.ToString)
            Application.DoEvents()
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = myVoortGang.ProgressBarMax

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            Application.DoEvents()

            If gsLogFile <> "" Then ToDump("Timeout tijden: " & CInt(Now.Subtract(startTime2).TotalSeconds).ToString & "    " & FTPTIMEOUT)

            ' Reaching this point by timeout means the size was not reached, so the download
            ' counts as failed.
            If Now.Subtract(startTime2).TotalSeconds >= FTPTIMEOUT Then

                If gsLogFile <> "" Then ToDump("TimeOut D")

                GoTo ExitError
            End If
        Catch w As IOException

            If gsLogFile <> "" Then ToDump("Error 1 FtpReceiveClientConnected ex=" & w.Message)

            GoTo ExitError
        End Try

        ' Set only when the loop ended on the exact size; every failure path jumps past it.
        NoError = True

ExitError:


        ' Cleanup for both outcomes. Closing the three objects in separate Try blocks tolerates
        ' objects that were never opened.
        If gsLogFile <> "" Then ToDump("Close in FtpReceiveClientConnected")

        Try
            nws.Close()

        Catch

        End Try

        Try

            FtpClient.Close()

        Catch

        End Try

        Try
            fs.Close()

        Catch

        End Try

        ' The result lists for the [Received] reports start empty for this package.
        lsVerzonden = ""
        lsVerzondenResultaat = ""

        If gsLogFile <> "" Then ToDump("NoError=" & NoError)

        If NoError = True Then
            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1038, gsTranslationAPEX(1038), gsShowTranslationNumbers)
            myVoortGang.ProgressBarVisible = False

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            SystemTimerReset()
            If gsLogFile <> "" Then ToDump("Uitpakken=" & gsDirReceivedFilesBeforeProcessing & lsNaamPackageOntvangen)
            ' Unzips into the receive folder itself and deletes the zip on success.
            If UnzipAfterCommunication(gsDirReceivedFilesBeforeProcessing & lsNaamPackageOntvangen, gsDirReceivedFilesBeforeProcessing, True) = True Then

                If gsLogFile <> "" Then ToDump("Uitgepakt!")
                SystemTimerReset()

                If gsLogFile <> "" Then ToDump("lsDirReceived=" & gsDirReceivedFilesBeforeProcessing)

                i = 0

                'Verwerk de ontvangen bestanden
                'Geef een up to date aan

                'Default instellingen
                Dim lsVerzondenTeller As Integer = 0

                Dim lsFilesReceived() As String = System.IO.Directory.GetFiles(gsDirReceivedFilesBeforeProcessing, "APEX_O_*.XML")

                For Each lsFileName As String In lsFilesReceived
                    SystemTimerReset()
                    gdStartTime = Now
                    i = 0

                    myVoortGang.Visible = True
                    myVoortGang.text = gRALVORIAGeneralDll.SetText(1038, gsTranslationAPEX(1038), gsShowTranslationNumbers)
                    myVoortGang.ProgressBarVisible = False
                    myVoortGang.ProgressBarVisible = True
                    ' Each file gets a 15-step bar, and i is passed on to the converter call
                    ' together with the progress state.
                    myVoortGang.ProgressBarMax = 15
                    myVoortGang.ProgressBarValue = i
                    UpdateVoortgang(myVoortGang, frmTcpVoortgang)

                    i = i + 1

                    myVoortGang.Visible = True
                    Dim lsVoortgang As String = System.IO.Path.GetFileName(lsFileName)

                    '12345678901234
                    lsVoortgang = lsVoortgang.Substring(7)
                    ' Strips "APEX_O_" and ".XML" the same way as ReceiveOrdersXMLServer; the
                    ' resulting name is shown and stored on success.
                    lsVoortgang = lsVoortgang.Substring(0, lsVoortgang.Length - 4)

                    myVoortGang.text = lsVoortgang
                    myVoortGang.ProgressBarValue = i

                    UpdateVoortgang(myVoortGang, frmTcpVoortgang)

                    lsVerzondenTeller = lsVerzondenTeller + 1

                    ' The file's position in lsVerzonden is lsVerzondenTeller, the same index
                    ' SetField uses below for its result, so the two lists stay paired.
                    lsVerzonden = lsVerzonden & lsFileName & "|"
                    ' Any other gsConversionAsbest value converts nothing and records no result
                    ' for the file.
                    If gsConversionAsbest = "ASB" Then

                        AddVoortgang("   > " & lsVoortgang, False)
                        Dim lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result = CreateASBFileFromApexXmlSub(lsFileName, gsASBExtension, gsDirReceivedFilesBeforeProcessing, Nothing, myVoortGang, i, frmTcpVoortgang)

                        If lsError.Code <> RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                            liNrReceivedFilesError += 1
                            ReDim Preserve lsReceivedFilesError(liNrReceivedFilesError)
                            ReDim Preserve lsReceivedFilesErrorCode(liNrReceivedFilesError)
                            lsReceivedFilesError(liNrReceivedFilesError) = System.IO.Path.GetFileName(lsFileName)
                            ' Stored as "<code>|<message>" at the same index as the file name.
                            lsReceivedFilesErrorCode(liNrReceivedFilesError) = CStr(lsError.Code) & "|" & lsError.Message

                            gRALVORIAGeneralDll.SetField(lsVerzondenResultaat, lsVerzondenTeller, "ERRORCONVERSION")
                            Dim lsSub As String = System.IO.Path.GetFileName(lsFileName)

                            '12345678901234
                            lsSub = lsSub.Substring(7)

                            AddVoortgang("        > " & lsSub & ": " & gRALVORIAGeneralDll.SetText(103, gsTranslationAPEX(103), gsShowTranslationNumbers), False)

                        Else
                            gRALVORIAGeneralDll.SetField(lsVerzondenResultaat, lsVerzondenTeller, "OK")
                            liNrReceivedFilesOK += 1
                            ReDim Preserve lsReceivedFilesOK(liNrReceivedFilesOK)
                            lsReceivedFilesOK(liNrReceivedFilesOK) = lsVoortgang
                        End If
                    ElseIf gsConversionAsbest = "APR" Then
                        AddVoortgang("   > " & lsVoortgang, False)
                        Dim lsDir As String = lsDirConfigCentraal
                        ' The newest "APEX_*.XSD" in the central config folder chooses the
                        ' converter, as it chooses the schema of an export.
                        Dim lsXSDFiles() As String = System.IO.Directory.GetFiles(lsDir, "APEX_*.XSD")
                        Array.Sort(lsXSDFiles)
                        ' Fallback when no name parses as a version: the last name in ordinal sort
                        ' order. With no XSD at all, lsDir stays the folder path.
                        If lsXSDFiles.Length > 0 Then lsDir = lsXSDFiles(lsXSDFiles.Length - 1)
                        ' Newest by version number, so "APEX_10.XSD" wins over "APEX_9.XSD".
                        Dim loBestVersion As System.Version = Nothing
                        For Each lsXSDFile As String In lsXSDFiles
                            Dim lsVersion As String = System.IO.Path.GetFileNameWithoutExtension(lsXSDFile)
                            lsVersion = lsVersion.Substring(lsVersion.IndexOf("_") + 1)
                            ' The text after the first "_" is the version. A bare number gets ".0"
                            ' appended because Version.TryParse needs at least two parts, while
                            ' "APEX_1.2" yields 1.2 unchanged. Using >= lets a later equal version
                            ' win.
                            If lsVersion.IndexOf(".") < 0 Then lsVersion &= ".0"
                            Dim loVersion As System.Version = Nothing
                            If System.Version.TryParse(lsVersion, loVersion) AndAlso (loBestVersion Is Nothing OrElse loVersion >= loBestVersion) Then
                                loBestVersion = loVersion
                                lsDir = lsXSDFile
                            End If
                        Next
                        Dim lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result = CreateAPRFileFromApexXmlSub(lsFileName, "", lsDir, myVoortGang, i, frmTcpVoortgang)

                        If lsError.Code <> RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                            liNrReceivedFilesError += 1
                            ReDim Preserve lsReceivedFilesError(liNrReceivedFilesError)
                            ReDim Preserve lsReceivedFilesErrorCode(liNrReceivedFilesError)
                            lsReceivedFilesError(liNrReceivedFilesError) = System.IO.Path.GetFileName(lsFileName)
                            lsReceivedFilesErrorCode(liNrReceivedFilesError) = CStr(lsError.Code) & "|" & lsError.Message

                            gRALVORIAGeneralDll.SetField(lsVerzondenResultaat, lsVerzondenTeller, "ERRORCONVERSION")

                            Dim lsSub As String = System.IO.Path.GetFileName(lsFileName)

                            '12345678901234
                            lsSub = lsSub.Substring(7)

                            AddVoortgang("        > " & lsSub & ": " & gRALVORIAGeneralDll.SetText(103, gsTranslationAPEX(103), gsShowTranslationNumbers), False)

                        Else
                            gRALVORIAGeneralDll.SetField(lsVerzondenResultaat, lsVerzondenTeller, "OK")
                            liNrReceivedFilesOK += 1
                            ReDim Preserve lsReceivedFilesOK(liNrReceivedFilesOK)
                            lsReceivedFilesOK(liNrReceivedFilesOK) = lsVoortgang
                        End If
                    End If

                    ' Fills the bar and pauses half a second per file so that the final state is
                    ' visible.
                    If IsNothing(myVoortGang) = False Then
                        i = i + 1
                        myVoortGang.Visible = True
                        myVoortGang.ProgressBarValue = myVoortGang.ProgressBarMax
                        UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                        Application.DoEvents()
                        Thread.Sleep(500)
                    End If

                Next

            Else

                If gsLogFile <> "" Then ToDump("Fout: " & gRALVORIAGeneralDll.SetText(1046, gsTranslationAPEX(1046), gsShowTranslationNumbers))

                myVoortGang.Visible = True
                myVoortGang.text = gRALVORIAGeneralDll.SetText(1046, gsTranslationAPEX(1046), gsShowTranslationNumbers)
                myVoortGang.ProgressBarVisible = False

                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                Thread.Sleep(1000)

            End If


            If gsLogFile <> "" Then ToDump("Verder")
            myVoortGang.Visible = False

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        Else
            If gsLogFile <> "" Then ToDump("Verbindings fout!")

            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1035, gsTranslationAPEX(1035), gsShowTranslationNumbers)
            myVoortGang.ProgressBarVisible = False


            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

            myVoortGang.Visible = False

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        If gsLogFile <> "" Then ToDump("Verder 2")
        FtpBusy = False
        gbSendType = True
        SystemTimerReset()
        ' [EndReceive]ERROR! tells the server the package failed. lbCommAccepted is set anyway, so
        ' the caller stops waiting and reads lsCommError.
        If NoError = False Then

            SendMessage("[EndReceive]ERROR!" & gsNickName & vbCrLf)
            lbCommAccepted = True

            lsCommError = gRALVORIAGeneralDll.SetText(1126, gsTranslationAPEX(1126), gsShowTranslationNumbers)
            lsCommErrorShort = gRALVORIAGeneralDll.SetText(1127, gsTranslationAPEX(1127), gsShowTranslationNumbers)
        Else

            Dim lsVerstuurt As Integer = 0
            Dim lsField As String
            Dim lsResult As String

            Dim lsVerstuurt2 As Integer = 0
            Dim lsData As String

            lsVerstuurt = 0

            lsVerstuurt2 = 0

            If gsLogFile <> "" Then ToDump("lsVerzonden=" & lsVerzonden)
            If gsLogFile <> "" Then ToDump("lsVerzondenResultaat=" & lsVerzondenResultaat)

            ' Walks the paired lists by field number, starting at 1, until lsVerzonden returns an
            ' empty field. It sends one [Received] per file with nick, path, identity, an empty
            ' data field and the result.
            Do
                lsVerstuurt = lsVerstuurt + 1

                lsField = gRALVORIAGeneralDll.GetField(lsVerzonden, lsVerstuurt)
                lsResult = gRALVORIAGeneralDll.GetField(lsVerzondenResultaat, lsVerstuurt)

                If lsField = "" Then Exit Do

                lsData = ""


                SendMessage("[Received]" & gsNickName & "|" + lsField + "|" & gsSoftwareNameComm & "|" & lsData & "|" & lsResult & "|" & vbCrLf)


            Loop

            SendMessage("[EndReceive]" & gsNickName & vbCrLf)
            lbCommAccepted = True
        End If

    End Sub

    ''' <summary>
    ''' Works like UnzipAfterCommunication but adds progress texts and subfolder routing. An entry
    ''' whose name starts with "SUB#" goes to FolderName plus field 2 of that name, with "#" read as
    ''' "|", if IsInsideFolder confirms the result stays under FolderName and the folder exists or
    ''' can be created; otherwise it lands in FolderName. Only the file name part of each entry is
    ''' kept. Returns False on a bad name, a missing file or any extraction error.
    ''' </summary>
    Public Function Unzip(ByVal FileName As String, ByVal FolderName As String, Optional ByVal DeleteZip As Boolean = False) As Boolean

        If gsLogFile <> "" Then ToDump("Start unzip")
        'Controleer of ZIP file wel bestaat
        If LCase(Strings.Right(FileName, 3)) <> "zip" Then Return False
        If System.IO.File.Exists(FileName) = False Then Return False
        If gsLogFile <> "" Then ToDump("Start unzip B")

        Dim fiZIP = New System.IO.FileInfo(FileName)

        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1651, gsTranslationAPEX(1651), gsShowTranslationNumbers)
        myVoortGang.ProgressBarVisible = False
        myVoortGang.TextSub = ""
        myVoortGang.TextSubVisible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)


        Dim lbError As Boolean = False

        If gsLogFile <> "" Then ToDump("Start unzip C")
        Try

            If System.IO.Directory.Exists(FolderName) = False Then
                System.IO.Directory.CreateDirectory(FolderName)
            End If

            Dim lifiles As Integer = 0
            Dim litotaal As Integer = 0
            If gsLogFile <> "" Then ToDump("Start unzip D")

            Dim s As New ZipInputStream(System.IO.File.OpenRead(FileName))
            Dim theEntry As ZipEntry

            Dim buffer As Byte() = New Byte(2047) {}
            Dim size As Integer

            Dim lsMap As String = FileName
            'Open een dir van een ZIP file
            Do
                theEntry = s.GetNextEntry
                If theEntry Is Nothing Then
                    Exit Do
                End If

                Dim lsEntryFileName As String

                ' Get the file name of this zipped file entry
                lsEntryFileName = System.IO.Path.GetFileName(theEntry.Name)

                Dim lsFolderName = FolderName

                If theEntry.Name.StartsWith("SUB#") Then
                    'Haal dan het proj subfolder uit de zipbestandsnaam
                    lsMap = gRALVORIAGeneralDll.GetField(theEntry.Name.Replace("#", "|"), 2)

                    ' A sub-name such as "..\x" resolves outside FolderName and is refused, so the
                    ' entry falls back to FolderName.
                    If IsInsideFolder(FolderName, FolderName & lsMap) Then
                        If System.IO.Directory.Exists(FolderName & lsMap & "\") = False Then
                            Try
                                System.IO.Directory.CreateDirectory(FolderName & lsMap & "\")
                            Catch ex As Exception

                            End Try
                        End If
                        ' Falls back to FolderName when the subfolder could not be created.
                        If System.IO.Directory.Exists(FolderName & lsMap & "\") = True Then
                            lsFolderName = FolderName & lsMap & "\"
                        End If
                    End If

                End If

                ' Replaces an earlier file of the same name.
                System.IO.File.Delete(lsFolderName & lsEntryFileName)


                ' The long-path prefix \\?\ exists on Windows only.
                Dim streamWriter As System.IO.FileStream = System.IO.File.Create(If(System.IO.Path.DirectorySeparatorChar = "\"c, "\\?\", "") & lsFolderName & lsEntryFileName, 2048)

                Do
                    size = s.Read(buffer, 0, 2048)
                    If size = 0 Then
                        Exit Do
                    End If
                    SystemTimerReset()
                    gdStartTime = Now
                    streamWriter.Write(buffer, 0, size)
                Loop
                streamWriter.Close()

            Loop

            ' Close everything up
            s.Close()

            If gsLogFile <> "" Then ToDump("Einde unzip")

        Catch ex As Exception
            If gsLogFile <> "" Then ToDump("Error Client_Unzip=" + ex.Message.ToString)
            myVoortGang.Visible = True
            myVoortGang.text = gRALVORIAGeneralDll.SetText(1038, gsTranslationAPEX(1038), gsShowTranslationNumbers)
            myVoortGang.ProgressBarVisible = False
            myVoortGang.ProgressBarValue = 0
            myVoortGang.TextSubVisible = False
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)


            Return False
        End Try

        If gsLogFile <> "" Then ToDump("ZIP verwijderen")
        gdStartTime = Now

        If DeleteZip Then
            System.IO.File.Delete(FileName)
        End If

        myVoortGang.Visible = True
        myVoortGang.text = gRALVORIAGeneralDll.SetText(1038, gsTranslationAPEX(1038), gsShowTranslationNumbers)
        myVoortGang.ProgressBarVisible = False
        myVoortGang.ProgressBarValue = 0
        myVoortGang.TextSubVisible = False
        UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        If gsLogFile <> "" Then ToDump("lbError=" & lbError)
        If lbError Then
            Return False
        Else
            If gsLogFile <> "" Then ToDump("Return TRUE=" & lbError)
            Return True
        End If

    End Function

    ''' <summary>
    ''' True when Candidate resolves to BaseFolder or to a folder below it. Both full paths get a
    ''' trailing separator before the prefix test, so base "C:\Recv" does not match "C:\Recv2",
    ''' because "C:\Recv\" is not a prefix of "C:\Recv2\". GetFullPath resolves ".." parts first,
    ''' and case is ignored.
    ''' </summary>
    Private Function IsInsideFolder(ByVal BaseFolder As String, ByVal Candidate As String) As Boolean
        Dim lsBase As String = System.IO.Path.GetFullPath(BaseFolder)
        If Not lsBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            lsBase &= System.IO.Path.DirectorySeparatorChar
        End If
        Dim lsFull As String = System.IO.Path.GetFullPath(Candidate)
        If Not lsFull.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            lsFull &= System.IO.Path.DirectorySeparatorChar
        End If
        Return lsFull.StartsWith(lsBase, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Tries to open Filename with exclusive access (FileShare.None), retrying with DoEvents until
    ''' the time limit passes, and returns True with fs set, or False. Write mode creates or
    ''' truncates the file. CInt rounds the elapsed seconds with halves going to even, so Low (limit
    ''' 1) stops once more than 0.5 s have passed and High (limit 5) after more than 4.5 s.
    ''' NoTimeout keeps trying until the open succeeds.
    ''' </summary>
    Public Function OpenFileStream(ByRef fs As FileStream, ByVal Filename As String, ByVal ReadWrite As StreamMode, ByVal Prio As Priority) As Boolean
        Dim OpenStart As DateTime = Now()
        Dim TimeOut As Integer

        If Prio = Priority.High Then
            TimeOut = 5
        Else
            TimeOut = 1
        End If


        Do

            Try
                If ReadWrite = StreamMode.Read Then
                    fs = New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.None)
                    Return True
                Else
                    fs = New FileStream(Filename, FileMode.Create, FileAccess.Write, FileShare.None)
                    Return True

                End If


            Catch
            End Try

            Application.DoEvents()

        Loop While CInt(Now.Subtract(OpenStart).TotalSeconds) < TimeOut Or Prio = Priority.NoTimeout

        Return False
    End Function

#End Region

#End Region

    Private Sub btnSluiten_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

    ''' <summary>
    ''' One-shot: the timer disables itself before the blocking run, so a tick during its DoEvents
    ''' calls cannot start the routine again.
    ''' </summary>
    Private Sub tmrOntvangen_Tick(sender As Object, e As EventArgs) Handles tmrReceiveProjectsAsbestInventory.Tick
        Me.tmrReceiveProjectsAsbestInventory.Enabled = False
        ReceiveOrdersXMLServer("ASBESTInventory")
    End Sub

    Private Sub pnlVoortgang_Paint(sender As Object, e As PaintEventArgs) Handles pnlVoortgang.Paint

    End Sub

    ''' <summary>
    ''' Disabled first for the same reason as tmrOntvangen_Tick.
    ''' </summary>
    Private Sub tmrSentExport_Tick(sender As Object, e As EventArgs) Handles tmrSentExport.Tick
        Me.tmrSentExport.Enabled = False
        SentExports()
    End Sub

    ''' <summary>
    ''' Opens the control connection and waits until the server accepts the nick. Returns "OK" or
    ''' "FALSE". On failure lsErrorMsg holds the text for a message box, and for connect errors
    ''' lsErrorMsgVoortgang also holds a progress line. lsGebruikIPV6 is set to "1" when the
    ''' connection that succeeded was made over IPv6.
    ''' </summary>
    Public Function OpenCommunication(ByRef lsErrorMsg As String, ByRef lsErrorMsgVoortgang As String,
                                      ByRef lsGebruikIPV6 As String) As String
        Dim startTime As DateTime
        Dim aantaldelen As Integer = 0
        ToDump("btnNext: Start communicatie SENTEXPORT")

        'Default default waarde
        Dim liTimeOut As Short = FTPTIMEOUT

        'Default error
        Dim lbError As Boolean = False
        lsErrorsComm = ""
        If lsTestWebAvailabilityStart = "1" Then
            If IsConnectionAvailable() = False Then
                AddVoortgang(gRALVORIAGeneralDll.SetText(1138, gsTranslationAPEX(1138), gsShowTranslationNumbers), False)
                lsErrorMsg = gRALVORIAGeneralDll.SetText(1139, gsTranslationAPEX(1139), gsShowTranslationNumbers)
                GoTo ExitError
            End If
        End If

        'openen verbinding
        Cursor.Current = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        AddVoortgang(gRALVORIAGeneralDll.SetText(1103, gsTranslationAPEX(1103), gsShowTranslationNumbers), False)

        AddVoortgang(gRALVORIAGeneralDll.SetText(1144, gsTranslationAPEX(1144), gsShowTranslationNumbers), False)

        ' The first attempt uses IPv4. If it throws, attempts repeat with IPv6, without pause, as
        ' long as less than 2 s have passed since the start.
        lsGebruikIPV6 = "0"
        startTime = Now
        Do
            lbCommAccepted = False
            lbCommVerworpen = False


            Try
                If gsLogFile <> "" Then ToDump("Trace A")

                aantaldelen = aantaldelen + 1

                If aantaldelen > 1 Then
                    If gsLogFile <> "" Then ToDump("Gebruik IP6")
                    client = New TcpClient(Net.Sockets.AddressFamily.InterNetworkV6)
                    lsGebruikIPV6 = "1"
                Else
                    If gsLogFile <> "" Then ToDump("Gebruik IP4")
                    client = New TcpClient
                End If


                If gsLogFile <> "" Then ToDump("Trace B")

                client.Connect(gsServerIP, giPPCPort)

                If gsLogFile <> "" Then ToDump("Trace C")
                ' VB's upper bound makes this ReceiveBufferSize + 1 bytes; reads ask for
                ' ReceiveBufferSize, so they always fit.
                data = New Byte(client.ReceiveBufferSize) {}

                If gsLogFile <> "" Then ToDump("Trace D")
                SendMessage("[NickName]" & gsNickName & "|" & gsSoftwareNameComm & "|" & (lsVersie) & "|1")
                If gsLogFile <> "" Then ToDump("Trace E")
                ' Starts the read chain before waiting, so the server's reply reaches
                ' UpdateHistory during the DoEvents calls below.
                client.GetStream.BeginRead(data, 0, client.ReceiveBufferSize, AddressOf ReceiveMessage, Nothing)

            Catch ex As Exception
                If Not IsNothing(client) Then client.Close()

                If Now.Subtract(startTime).TotalSeconds < 2 Then
                    If gsLogFile <> "" Then ToDump("Herhaal aanmelden")
                    Continue Do
                Else
                    If gsLogFile <> "" Then ToDump("Error in WizardCommuniceren A " + ex.Message.ToString)

                    Dim lsErrorMsgGCSserver As String = ex.Message.ToString


                    ' Replaces the text of a timed-out connect with a Dutch text naming the port
                    ' and the server address; other messages are shown as they are.
                    If lsErrorMsgGCSserver.ToLower.StartsWith("A connection attempt failed because the connected party did not properly respond after a period of time, or established connection failed because connected".ToLower) Then
                        lsErrorMsgGCSserver = "geen reactie ontvangen van RALVORIA Server Service via de poort " & giPPCPort.ToString & " via verbinding " & gsServerIP
                    End If
                    lsErrorMsg = gRALVORIAGeneralDll.SetText(1137, gsTranslationAPEX(1137), gsShowTranslationNumbers) & " " & lsErrorMsgGCSserver
                    If gsLogFile <> "" Then ToDump(lsErrorMsg)

                    lsErrorMsgVoortgang = gRALVORIAGeneralDll.SetText(1142, gsTranslationAPEX(1142), gsShowTranslationNumbers) & " " & lsErrorMsgGCSserver
                    GoTo ExitError
                End If
            End Try
            Exit Do
        Loop


        ' The acceptance wait measures gdTimeOutAccept seconds from here, and this loop does not
        ' look at gbAliveOK.
        gdStartTime = Now

Wizard_Opstarten:
        ' Ends on acceptance, on rejection ([NOTACCEPTED]), on lsErrorsComm "1" or on timeout,
        ' checked in that order on each pass.
        Do
            If lbCommAccepted = True Then
                Exit Do
            ElseIf lbCommVerworpen = True Then


                AddVoortgang(gRALVORIAGeneralDll.SetText(1128, gsTranslationAPEX(1128), gsShowTranslationNumbers) & " " & gsNickName, False)

                lsErrorMsg = gRALVORIAGeneralDll.SetText(1129, gsTranslationAPEX(1129), gsShowTranslationNumbers) & " '" & gsNickName & "' " & gRALVORIAGeneralDll.SetText(1130, gsTranslationAPEX(1130), gsShowTranslationNumbers)
                GoTo ExitError

            ElseIf lsErrorsComm = "1" Then


                AddVoortgang(gRALVORIAGeneralDll.SetText(2023, gsTranslationAPEX(2023), gsShowTranslationNumbers), False)
                lsErrorMsg = gRALVORIAGeneralDll.SetText(2024, gsTranslationAPEX(2024), gsShowTranslationNumbers) & " '" & gsServerIP & "' " & gRALVORIAGeneralDll.SetText(2025, gsTranslationAPEX(2025), gsShowTranslationNumbers) & " '" & giPPCPort.ToString & "' " & gRALVORIAGeneralDll.SetText(2026, gsTranslationAPEX(2026), gsShowTranslationNumbers)

                GoTo ExitError

            ElseIf Now.Subtract(gdStartTime).TotalSeconds >= gdTimeOutAccept Then
                If gsLogFile <> "" Then ToDump("TimeOut C")
                AddVoortgang(gRALVORIAGeneralDll.SetText(2031, gsTranslationAPEX(2031), gsShowTranslationNumbers), False)
                lsErrorMsg = gRALVORIAGeneralDll.SetText(2032, gsTranslationAPEX(2032), gsShowTranslationNumbers)
                GoTo ExitError
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop

sendtoserver_Gereed:

        AddVoortgang(gRALVORIAGeneralDll.SetText(1106, gsTranslationAPEX(1106), gsShowTranslationNumbers), False)
        ToDump("Communicatie geaccepteerd")

        OpenCommunication = "OK"
        Exit Function


ExitError:

        OpenCommunication = "FALSE"
    End Function

    ''' <summary>
    ''' Builds the zip inside FolderToSent, named APEX_R_&lt;ProjectCode&gt;.zip in APEXSentProjects
    ''' mode (compared without case) and &lt;nick&gt;.zip otherwise. An existing zip is deleted
    ''' first, which also keeps it out of the file list taken afterwards. Returns "OK" also when the
    ''' folder has no files, in which case no zip is made. Returns "FALSE" with ErrorMsg when the
    ''' old zip cannot be deleted or zipping fails.
    ''' </summary>
    Public Function CreateZipFile(ByRef ZipFile As String, ByVal FolderToSent As String, ByRef ErrorMsg As String, ByVal Modus As String, ByVal ProjectCode As String) As String

        If Modus.ToUpper() = "APEXSentProjects".ToUpper() Then
            ZipFile = gRALVORIAGeneralDll.ProperPath(FolderToSent) & "APEX_R_" & ProjectCode & ".zip"
        Else
            ZipFile = gRALVORIAGeneralDll.ProperPath(FolderToSent) & gsNickName & ".zip"
        End If

        If System.IO.File.Exists(ZipFile) = True Then
            'File verwijderen
            Try
                ' Clearing attributes first lets a read-only old zip be deleted.
                System.IO.File.SetAttributes(ZipFile, IO.FileAttributes.Normal)
            Catch ex As Exception
            End Try

            Try
                System.IO.File.Delete(ZipFile)
            Catch ex As Exception
                AddVoortgang(gRALVORIAGeneralDll.SetText(2408, gsTranslationAPEX(2408), gsShowTranslationNumbers) & " " & ZipFile, False)
                ErrorMsg = gRALVORIAGeneralDll.SetText(2408, gsTranslationAPEX(2408), gsShowTranslationNumbers) & " " & ZipFile
                GoTo ExitError
            End Try
        End If
        Dim lsFilelist() As String = System.IO.Directory.GetFiles(FolderToSent, "*.*")
        If lsFilelist.Length = 0 Then
            AddVoortgang(gRALVORIAGeneralDll.SetText(1117, gsTranslationAPEX(1117), gsShowTranslationNumbers), False)
            System.Windows.Forms.Application.DoEvents()
        Else
            AddVoortgang(gRALVORIAGeneralDll.SetText(1044, gsTranslationAPEX(1044), gsShowTranslationNumbers), False)
            System.Windows.Forms.Application.DoEvents()
            ToDump("Create Zip file")

            Dim lsFileList2() As String = System.IO.Directory.GetFiles(FolderToSent, "*.*")
            Dim lsTargerFile As String = ZipFile
            Dim IERRZIP As Integer = 0

            ' Files are stored under their full paths, as listed by GetFiles.
            Zip(ZipFile, lsFileList2, IERRZIP)
            ToDump("Creating Zip file finishd")

            If IERRZIP = 1 Then
                AddVoortgang(gRALVORIAGeneralDll.SetText(1109, gsTranslationAPEX(1109), gsShowTranslationNumbers), False)
                ErrorMsg = gRALVORIAGeneralDll.SetText(1108, gsTranslationAPEX(1108), gsShowTranslationNumbers)
                GoTo ExitError
            End If
        End If

        CreateZipFile = "OK"
        Exit Function

ExitError:

        CreateZipFile = "FALSE"

    End Function

    ''' <summary>
    ''' One-shot, like tmrOntvangen_Tick: the timer is disabled before the report download starts.
    ''' </summary>
    Private Sub tmrReceiveProjectsRapportage_Tick(sender As Object, e As EventArgs) Handles tmrReceiveProjectsRapportage.Tick
        Me.tmrReceiveProjectsRapportage.Enabled = False
        ReceiveOrdersXMLServer("ASBESTREPORT")
    End Sub

    ''' <summary>
    ''' One-shot, like tmrOntvangen_Tick: the timer is disabled before the local import starts.
    ''' </summary>
    Private Sub tmrImportProjectsAsbestInventory_Tick(sender As Object, e As EventArgs) Handles tmrImportProjectsAsbestInventory.Tick
        Me.tmrImportProjectsAsbestInventory.Enabled = False
        ReceiveOrdersXMLServer("ASBESTInventoryImport")

    End Sub
End Class

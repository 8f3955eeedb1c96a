' Sends an export file and its supporting documents to a receiver, either to an FTP or SFTP server
' through WinSCP or into a local folder, depending on the communication type in MileStones.ini. It
' also keeps a list of pipe-separated milestone records, shows them in a ListView, and checks
' whether the receiver has picked up a sent file. Every method builds its ini path by appending
' "MileStones.ini" to gsDirConfigCentral, so the constructor must run first and the folder it gets
' must end with a separator. ValidateIniFile and ValidateRequired check the configuration and the
' exported milestones before or after an export.
Imports System
Imports System.Threading
Imports System.Text
Imports System.IO
Imports RALVORIA.General
Imports RALVORIA.Applications.RALVORIA_Applications_Functions
Imports WinSCP

''' <summary>
''' Holds the configuration folder, display settings and activation flag that every milestone method
''' reads. The caller sets these through write-only properties, and the methods then use them while
''' sending files, keeping records and filling lists.
''' </summary>
Public Class RALVORIA_Milestones_Functions

    ''' <summary>
    ''' Set by the constructor and used as a direct prefix for "MileStones.ini", so it needs a
    ''' trailing separator to point inside the folder.
    ''' </summary>
    Public gsDirConfigCentral As String

    ''' <summary>
    ''' Each write-only property below only stores its value in the matching public field declared
    ''' further down; nothing is validated or converted here.
    ''' </summary>
    Public WriteOnly Property ShowKeyboardDynamically As String
        Set(value As String)
            gsShowKeyboardDynamically = value
        End Set
    End Property

    Public WriteOnly Property DirTabTipKeyboard As String
        Set(value As String)
            gsDirTabTipKeyboard = value
        End Set
    End Property
    Public WriteOnly Property ShowTranslationNumbers As String
        Set(value As String)
            gsShowTranslationNumbers = value
        End Set
    End Property
    Public WriteOnly Property SoftwareName As String
        Set(value As String)
            gsSoftwarename = value
        End Set
    End Property

    Public WriteOnly Property ProgramFolder As String
        Set(value As String)
            gsDirProgram = value
        End Set
    End Property
    ''' <summary>
    ''' The four string fields below are passed to SetText and MsgBox, or kept as the program folder
    ''' and keyboard settings; they stay Nothing until the caller sets them through the properties
    ''' above.
    ''' </summary>
    Public gsShowKeyboardDynamically As String
    Public gsDirTabTipKeyboard As String
    Public gsSoftwarename As String
    Public gsDirProgram As String
    ''' <summary>
    ''' Checked by MileStonesFillListExported, which does nothing while this is False; only the
    ''' constructor sets it.
    ''' </summary>
    Public gbActivatedMilestones As Boolean = False
    ''' <summary>
    ''' When gbSetAlternativeFont is True, the START mode of MileStonesFillListExported applies
    ''' gfFontInventarisatieGrid to the ListView; otherwise the font field is ignored.
    ''' </summary>
    Public gbSetAlternativeFont As Boolean = False
    Public gfFontInventarisatieGrid As Font

    Public WriteOnly Property SetAlternativeFont As Boolean
        Set(value As Boolean)
            gbSetAlternativeFont = value
        End Set
    End Property
    Public WriteOnly Property FontInventarisatieGrid As Font
        Set(value As Font)
            gfFontInventarisatieGrid = value
        End Set
    End Property
    ''' <summary>
    ''' Sets the activation flag from ActivationCode, builds the shared general-functions object,
    ''' loads the application texts from ConfigCentralFolder and stores that folder.
    ''' ResultActivation starts False and becomes True only when the code matches. It drops back to
    ''' False if creating the general object throws.
    ''' </summary>
    Public Sub New(ActivationCode As String, ByRef ResultActivation As Boolean, ConfigCentralFolder As String)
        gbActivatedMilestones = False
        ResultActivation = False
        ' Any other value leaves both gbActivatedMilestones and ResultActivation False, so the
        ' list methods stay inactive.
        If ActivationCode = "ACTIVATION_CODE_PLACEHOLDER" Then
            gbActivatedMilestones = True
            ResultActivation = True
        End If
        Dim lbResultGeneral As Boolean
        ' gsRALVORIAGeneral must exist before LoadTextRALVORIAApplication and every later SetText
        ' or ProperPath call. A failure here is only reported through ResultActivation.
        Try
            gsRALVORIAGeneral = New General.RALVORIA_General_Functions("GENERAL_ACTIVATION_KEY_PLACEHOLDER", lbResultGeneral)
        Catch ex As Exception
            ResultActivation = False
        End Try
        ' The general object's result in lbResultGeneral is overwritten here and not passed back
        ' to the caller.
        lbResultGeneral = LoadTextRALVORIAApplication(ConfigCentralFolder)
        ' Assigned last; all other methods read MileStones.ini from this folder.
        gsDirConfigCentral = ConfigCentralFolder
    End Sub

    ''' <summary>
    ''' Sends FileCreated together with DocumentsData(1) to DocumentsData(liNrDocumentsData) and
    ''' returns True when the transfer or copy worked. Type "1" or "2" stages the files in a temp
    ''' subfolder, uploads them, cleans up and sends a confirmation. Type "3" copies straight into
    ''' the configured folder. StatusInfo is filled along the way with the communication type, the
    ''' destination and the status.
    ''' </summary>
    Public Function SentDataMileStoneToReceiver(ByRef liNrDocumentsData As Integer, ByRef DocumentsData() As String, ByRef FileCreated As String, ByRef StatusInfo As APEXExportStatusInfo) As Boolean
        Dim liSubMenu As Integer
        Dim ini As New General.iniFile(gsDirConfigCentral & "MileStones.ini")
        Dim liType As String

        ' With no Type key the default "3" selects the plain folder copy.
        liType = ini.GetString("Communication", "Type", "3")
        StatusInfo.CommunicationType = liType
        ' Any other type value reaches the empty Case Else, and the function then ends with its
        ' Boolean default of False.
        Select Case liType
            Case "1", "2"
                'Files na de creatie naar een temp directory kopieren dan de bestanden kopieren
                Dim sftpSession As Session
                Dim ReturnValue As String
                Dim sftpSubdirectory As String
                Dim transferResult As TransferOperationResult
                Dim FolderName As String
                Dim lsProtocol As Protocol
                ' Type "1" means plain FTP and type "2" means SFTP; StatusInfo.DestinationFiles
                ' records which one was used.
                If liType = "1" Then
                    StatusInfo.DestinationFiles = "FTP"
                    lsProtocol = Protocol.Ftp
                Else
                    StatusInfo.DestinationFiles = "SFTP"
                    lsProtocol = Protocol.Sftp
                End If
                ' SlashForFolder "1" makes every remote path absolute by prefixing "/"; any other
                ' value gives a path relative to the login folder.
                Dim slash As String = ini.GetString("Communication", "SlashForFolder", "0")
                Dim sFTPHostName As String = ini.GetString("Communication", "sFTPHostName", "")
                Dim sFTPUser As String = ini.GetString("Communication", "sFTPUser", "")
                Dim sFTPPassword As String = ini.GetString("Communication", "sFTPPassword", "")
                Dim xx1 As String = sFTPPassword
                Dim x1 As String = sFTPPassword
                ' The key and IV are set up before each decrypt. If OntsleutelTekst returns
                ' "ERROR", the raw ini value is used as the password, so a password stored
                ' unencrypted still works.
                InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")
                sFTPPassword = Trim(OntsleutelTekst(sFTPPassword))
                If sFTPPassword = "ERROR" Then sFTPPassword = xx1
                Dim sFTPFingerprint As String = ini.GetString("Communication", "SFTPFingerprint", "")

                'Default zetten voor bestandenlocatie.
                Dim StrPath As String
                ' Files are staged in a subfolder of the user's temp folder so that a whole folder
                ' can be uploaded with one wildcard PutFiles call.
                StrPath = gsRALVORIAGeneral.ProperPath(System.IO.Path.GetTempPath())
                ' The folder name is the file name minus its last four characters. For example,
                ' "C:\out\Export123.xml" gives "Export123.xml" and then "Export123". A name
                ' shorter than four characters makes Substring throw.
                FolderName = FileCreated.Substring(FileCreated.LastIndexOf("\") + 1)
                FolderName = FolderName.Substring(0, FolderName.Length - 4)
                ' If the staging folder cannot be created, the user sees text 200 and nothing is
                ' sent.
                If Not System.IO.Directory.Exists(gsRALVORIAGeneral.ProperPath(StrPath) & FolderName) Then
                    Try
                        System.IO.Directory.CreateDirectory(gsRALVORIAGeneral.ProperPath(StrPath) & FolderName)
                    Catch ex As Exception
                        MsgBox(gsRALVORIAGeneral.SetText(200, gsTranslationRALVORIAApp(200), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                        Return False
                    End Try
                End If
                Try
                    'Backups naar de tmp verplaatsen
                    If liNrDocumentsData > 0 Then
                        ' DocumentsData is read from index 1, so index 0 is never used. A listed
                        ' file that no longer exists is skipped silently.
                        For liSubMenu = 1 To liNrDocumentsData
                            If File.Exists(DocumentsData(liSubMenu)) = True Then
                                ' Each document keeps its own file name in the staging folder and
                                ' overwrites any copy already there.
                                File.Copy(DocumentsData(liSubMenu), gsRALVORIAGeneral.ProperPath(StrPath) & FolderName & "\" & DocumentsData(liSubMenu).Substring(DocumentsData(liSubMenu).LastIndexOf("\") + 1), True)
                                Dim lsName As String = DocumentsData(liSubMenu)
                                ' Builds the path without extension to look for companion files.
                                ' For example, "D:\docs\plan.pdf" gives extFile "pdf", sPath
                                ' "D:\docs\plan" and lsName "plan", so "D:\docs\plan.gdt" and
                                ' "D:\docs\plan.jht" are copied when present.
                                Dim extFile = lsName.Substring(lsName.LastIndexOf(".") + 1)
                                lsName = lsName.Substring(0, lsName.LastIndexOf("."))
                                Dim sPath As String = DocumentsData(liSubMenu)
                                sPath = sPath.Substring(0, sPath.Length - extFile.Length - 1)
                                lsName = sPath.Substring(sPath.LastIndexOf("\") + 1)
                                ' A companion file that fails to copy is ignored, but a failed
                                ' copy of the main document or of FileCreated ends the method with
                                ' False.
                                If File.Exists(sPath & ".gdt") Then
                                    Try
                                        File.Copy(sPath & ".gdt", gsRALVORIAGeneral.ProperPath(StrPath) & FolderName & "\" & lsName & ".gdt", True)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If File.Exists(sPath & ".jht") Then
                                    Try
                                        File.Copy(sPath & ".jht", gsRALVORIAGeneral.ProperPath(StrPath) & FolderName & "\" & lsName & ".jht", True)
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        Next

                    End If
                    'Directory aanmaken en dan kopieren van de sFTP Server.
                    File.Copy(FileCreated, gsRALVORIAGeneral.ProperPath(StrPath) & FolderName & "\" & FileCreated.Substring(FileCreated.LastIndexOf("\") + 1), True)
                Catch ex As Exception
                    ' Reached when copying a document or FileCreated into the staging folder
                    ' throws; no session has been opened yet at this point.
                    Return False
                End Try

                ' Opens the session with the decrypted password. Any return value other than "OK"
                ' is the translated error text from SFTPSetSession.
                ReturnValue = SFTPSetSession(sftpSession, lsProtocol, sFTPHostName, sFTPUser, sFTPPassword, sFTPFingerprint)

                ' The remote folder is created before the upload. If that fails, the session is
                ' closed, the staging folder is deleted recursively, text 208 is shown and the
                ' result is False.
                If ReturnValue = "OK" Then
                    sftpSubdirectory = ini.GetString("Communication", "sFTPSubFolder", "")
                    Try
                        Try
                            ' The four branches build the same target: an optional sFTPSubFolder,
                            ' then FolderName, with a leading "/" only when slash is "1". For
                            ' example, sub "in" and slash "1" give "/in/Export123/".
                            If slash = "1" Then
                                If sftpSubdirectory <> "" Then
                                    sftpSession.CreateDirectory("/" & sftpSubdirectory & "/" & FolderName & "/")
                                Else
                                    sftpSession.CreateDirectory("/" & FolderName & "/")
                                End If
                            Else
                                If sftpSubdirectory <> "" Then
                                    sftpSession.CreateDirectory(sftpSubdirectory & "/" & FolderName & "/")
                                Else
                                    sftpSession.CreateDirectory(FolderName & "/")
                                End If
                            End If
                        Catch ex As Exception
                            SFTPCloseSession(sftpSession)
                            Try
                                Directory.Delete(gsRALVORIAGeneral.ProperPath(StrPath) & FolderName, True)
                            Catch exDelete As Exception
                            End Try
                            MsgBox(gsRALVORIAGeneral.SetText(208, gsTranslationRALVORIAApp(208), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                            Return False
                        End Try

                        ' Binary mode keeps the files byte for byte. With resume support off, no
                        ' temporary partial files are left on the server.
                        Dim sftpTransferOptions As New TransferOptions()
                        sftpTransferOptions.TransferMode = WinSCP.TransferMode.Binary
                        sftpTransferOptions.PreserveTimestamp = True
                        sftpTransferOptions.ResumeSupport.State = TransferResumeSupportState.Off

                        ' An exception from PutFiles is swallowed and leaves transferResult as
                        ' Nothing, which the check after cleanup turns into the failure message
                        ' 209.
                        Try
                            If slash = "1" Then
                                If sftpSubdirectory <> "" Then
                                    transferResult = sftpSession.PutFiles(StrPath & FolderName & "\*.*", "/" & sftpSubdirectory & "/" & FolderName & "/", False, sftpTransferOptions)
                                Else
                                    transferResult = sftpSession.PutFiles(StrPath & FolderName & "\*.*", "/" & FolderName & "/", False, sftpTransferOptions)
                                End If
                            Else
                                If sftpSubdirectory <> "" Then
                                    transferResult = sftpSession.PutFiles(StrPath & FolderName & "\*.*", sftpSubdirectory & "/" & FolderName & "/", False, sftpTransferOptions)
                                Else
                                    transferResult = sftpSession.PutFiles(StrPath & FolderName & "\*.*", FolderName & "/", False, sftpTransferOptions)
                                End If
                            End If

                        Catch ex As Exception
                        End Try

                        ' The staging files are deleted one by one, ignoring errors, before the
                        ' non-recursive directory delete. A file that could not be deleted keeps
                        ' the folder in place without stopping the method.
                        If Directory.Exists(gsRALVORIAGeneral.ProperPath(StrPath) & FolderName) Then
                            Dim di As New IO.DirectoryInfo(gsRALVORIAGeneral.ProperPath(StrPath) & FolderName)
                            Dim diar1 As IO.FileInfo() = di.GetFiles("*.*", SearchOption.TopDirectoryOnly)
                            If diar1.Length > 0 Then
                                For liFile = 0 To diar1.Count() - 1
                                    Try
                                        File.Delete(diar1(liFile).FullName)
                                    Catch ex As Exception

                                    End Try
                                Next liFile
                            End If
                            Try
                                ' This cleanup runs whether or not the upload worked, so a failed
                                ' send leaves no staged copy behind.
                                Directory.Delete(gsRALVORIAGeneral.ProperPath(StrPath) & FolderName, False)
                            Catch ex As Exception

                            End Try

                        End If
                        ' The upload counts as failed when it threw or when WinSCP reports that
                        ' not every file succeeded.
                        If IsNothing(transferResult) OrElse Not transferResult.IsSuccess Then
                            SFTPCloseSession(sftpSession)
                            MsgBox(gsRALVORIAGeneral.SetText(209, gsTranslationRALVORIAApp(209), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                            Return False
                        Else
                            SFTPCloseSession(sftpSession)
                            ' FilesSent is set before the confirmation, and SendConfirmation can
                            ' raise it to ConfirmationSent when the receiver's URL answers.
                            StatusInfo.StatusMessage = StatusMessage.FilesSent
                            'Als het kopieren is geslaagd de confirmatie dan ook meegeven. 
                            Dim lsConfirmation As String = ini.GetString("Communication", "ConfirmationType2", "")
                            ' The confirmation URL comes from ConfirmationType2 for FTP and SFTP.
                            ' Its outcome only changes StatusInfo and never the True returned
                            ' here.
                            If SendConfirmation(lsConfirmation, FolderName, StatusInfo) = False Then
                            End If
                            Return True
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    ' ReturnValue is already a translated message, so it is shown as it is.
                    MsgBox(ReturnValue, MsgBoxStyle.Information, gsSoftwarename)
                    SFTPCloseSession(sftpSession)
                    Return False
                End If
            ' Same copy steps as the staging part of the FTP branch, but the target is the
            ' configured Directory itself, so the files stay there for the receiver.
            Case "3"
                'Files kopieren naar de Directory 
                StatusInfo.DestinationFiles = "Folder"
                Dim Directory As String
                Directory = ini.GetString("Communication", "Directory", "")
                Dim FolderName As String
                ' The FolderName rule is the same as in the FTP branch: for example,
                ' "Export123.xml" becomes the subfolder "Export123" under Directory.
                FolderName = FileCreated.Substring(FileCreated.LastIndexOf("\") + 1)
                FolderName = FolderName.Substring(0, FolderName.Length - 4)
                'Default zetten voor bestandenlocatie.
                If Not System.IO.Directory.Exists(gsRALVORIAGeneral.ProperPath(Directory) & FolderName) Then
                    Try
                        ' Text 200 is shown and the result is False when the target subfolder
                        ' cannot be created.
                        System.IO.Directory.CreateDirectory(gsRALVORIAGeneral.ProperPath(Directory) & FolderName)
                    Catch ex As Exception
                        MsgBox(gsRALVORIAGeneral.SetText(200, gsTranslationRALVORIAApp(200), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                        Return False
                    End Try
                End If

                Try
                    ' Documents from index 1 are copied with their .gdt and .jht companions. The
                    ' main FileCreated file is copied last, and only after that succeeds is
                    ' StatusInfo set to FilesSent.
                    If liNrDocumentsData > 0 Then
                        For liSubMenu = 1 To liNrDocumentsData
                            If File.Exists(DocumentsData(liSubMenu)) = True Then
                                File.Copy(DocumentsData(liSubMenu), gsRALVORIAGeneral.ProperPath(Directory) & FolderName & "\" & DocumentsData(liSubMenu).Substring(DocumentsData(liSubMenu).LastIndexOf("\") + 1), True)
                                Dim lsName As String = DocumentsData(liSubMenu)
                                Dim extFile = lsName.Substring(lsName.LastIndexOf(".") + 1)
                                lsName = lsName.Substring(0, lsName.LastIndexOf("."))
                                Dim sPath As String = DocumentsData(liSubMenu)
                                sPath = sPath.Substring(0, sPath.Length - extFile.Length - 1)
                                lsName = sPath.Substring(sPath.LastIndexOf("\") + 1)
                                If File.Exists(sPath & ".gdt") Then
                                    Try
                                        File.Copy(sPath & ".gdt", gsRALVORIAGeneral.ProperPath(Directory) & FolderName & "\" & lsName & ".gdt", True)
                                    Catch ex As Exception

                                    End Try
                                End If
                                If File.Exists(sPath & ".jht") Then
                                    Try
                                        File.Copy(sPath & ".jht", gsRALVORIAGeneral.ProperPath(Directory) & FolderName & "\" & lsName & ".jht", True)
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                        Next
                    End If
                    File.Copy(FileCreated, gsRALVORIAGeneral.ProperPath(Directory) & FolderName & "\" & FileCreated.Substring(FileCreated.LastIndexOf("\") + 1), True)
                    StatusInfo.StatusMessage = StatusMessage.FilesSent
                Catch ex As Exception
                    ' Any failed copy of a main file ends here without a message and leaves
                    ' StatusInfo unchanged.
                    Return False
                End Try

                'Als het kopieren is geslaagd de confirmatie dan ook meegeven. 
                Dim lsConfirmation As String = ini.GetString("Communication", "ConfirmationType3", "")
                ' The confirmation for folder delivery uses the ConfirmationType3 URL; its result
                ' does not change the True that follows.
                If SendConfirmation(lsConfirmation, FolderName, StatusInfo) = False Then
                End If
                Return True

            ' For a type value other than 1, 2 or 3, nothing is sent or recorded.
            Case Else

        End Select


    End Function
    ''' <summary>
    ''' Calls the receiver's confirmation URL with a hidden WebBrowser and records the time and the
    ''' ConfirmationSent status in StatusInfo when a page finishes loading. An empty lsConfirmation
    ''' skips all of this and leaves StatusInfo unchanged.
    ''' </summary>
    Public Function SendConfirmation(lsConfirmation As String, ByVal lsCodeFile As String, ByRef StatusInfo As APEXExportStatusInfo)

        Dim bResult As Boolean = False
        ' Nothing is sent for an empty URL template, which happens when the ConfirmationType key
        ' is missing from the ini.
        If lsConfirmation <> "" Then
            ' "{FILENAME}" in the template is replaced by the folder name, which is the export
            ' file name without its extension, for example "...?file={FILENAME}" becomes
            ' "...?file=Export123".
            lsConfirmation = lsConfirmation.Replace("{FILENAME}", lsCodeFile)
            Dim WebBrowser As Windows.Forms.WebBrowser = New Windows.Forms.WebBrowser()
            Try
                WebBrowser.Navigate(New Uri(lsConfirmation))

                ' Polls up to 100 times with a 50 ms sleep, so it waits about five seconds plus
                ' message-pump time. DoEvents lets the browser process its navigation on this
                ' thread between polls.
                For i As Integer = 1 To 100
                    Thread.Sleep(50)
                    If WebBrowser.ReadyState = System.Windows.Forms.WebBrowserReadyState.Complete Then
                        Dim sHTML As String = WebBrowser.DocumentText
                        bResult = True
                        ' A completed page whose text contains "navigation canceled" in any letter
                        ' case is treated as a failed request and not as a confirmation.
                        If sHTML.ToLower.LastIndexOf("Navigation Canceled".ToLower) > -1 Then bResult = False
                        Exit For
                    End If
                    Windows.Forms.Application.DoEvents()
                Next
            Catch ex As UriFormatException
                bResult = False
            Catch ex As Exception
                bResult = False
            End Try
            ' StatusInfo changes only on success; a timeout or an invalid URL leaves its previous
            ' status, for example FilesSent.
            If bResult = True Then
                StatusInfo.ConfirmationSent = Now
                StatusInfo.StatusMessage = StatusMessage.ConfirmationSent
            End If
            ' The browser is disposed in every case where one was created, and any error while
            ' disposing is ignored.
            Try
                WebBrowser.Dispose()
                WebBrowser = Nothing
            Catch ex As Exception
            End Try
        End If
    End Function

    ''' <summary>
    ''' Fills WinSCP SessionOptions and opens Session, which the caller receives ByRef. It returns
    ''' "OK" on success, or translated text 201 (options could not be set) or text 202 (connection
    ''' failed). The caller must close the session with SFTPCloseSession in both cases.
    ''' </summary>
    Public Function SFTPSetSession(ByRef Session As Session, lsProtocol As Protocol, Path As String, User As String, Pass As String, Fingerprint As String) As String
        Dim sftpSessionOptions As SessionOptions
        Try
            sftpSessionOptions = New SessionOptions
            With sftpSessionOptions
                .Protocol = lsProtocol
                .HostName = Path
                .UserName = User
                .Password = Pass
                .PortNumber = 22
                ' A host key fingerprint is set only for SFTP, and WinSCP checks the server key
                ' against it when the session opens.
                If lsProtocol <> Protocol.Ftp Then
                    ' A fingerprint without a known key-type prefix gets "ssh-rsa 1024 " added, so
                    ' "ab:cd:..." becomes "ssh-rsa 1024 ab:cd:...". A value that already starts
                    ' with the 1024 or 2048 prefix is kept as it is, in any letter case.
                    If (Fingerprint.ToLower.StartsWith("ssh-rsa 1024 ") = True Or Fingerprint.ToLower.StartsWith("ssh-rsa 2048 ") = True) Then
                        .SshHostKeyFingerprint = Fingerprint
                    Else
                        .SshHostKeyFingerprint = "ssh-rsa 1024 " & Fingerprint
                    End If
                End If
            End With
        Catch ex As Exception
            Return gsRALVORIAGeneral.SetText(201, gsTranslationRALVORIAApp(201), gsShowTranslationNumbers) 'Sessie opties kan niet worden gezet.
        End Try
        Try
            ' When Open fails the Session object still exists, so the caller's close call works on
            ' it.
            Session = New Session
            Session.Open(sftpSessionOptions)
        Catch ex As Exception
            Return gsRALVORIAGeneral.SetText(202, gsTranslationRALVORIAApp(202), gsShowTranslationNumbers) 'Kan geen verbinding maken.
        End Try
        Return "OK"
    End Function
    ''' <summary>
    ''' Any error on closing is ignored, including a session that was never created or never opened.
    ''' </summary>
    Public Sub SFTPCloseSession(ByRef Session As Session)
        Try
            Session.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Refills ListView from the milestone records, newest first. In "START" mode it first sets up
    ''' the view and columns, and rechecks records still marked FilesSent or ConfirmationSent so
    ''' they can be upgraded to FilesProcessed. It does nothing when gsFlagMileStones is "0" or the
    ''' milestones are not activated.
    ''' </summary>
    Public Sub MileStonesFillListExported(ByVal lsModus As String, gsFlagMileStones As String, ByRef ListView As ListView, ByRef giNrMileStonesExported As Integer, ByRef gsMileStonesExported() As String)
        'Alle resultaten van de opgehaalde mijlpalen moeten getoont worden. 
        If gsFlagMileStones = "0" Or gbActivatedMilestones = False Then Exit Sub
        ' Msg is resized to indexes 0 to 4; only the first four slots are filled, one per column.
        Dim Msg(2) As String
        Dim MaxArray As Integer
        Dim lsValue As String
        Dim item1 As ListViewItem
        MaxArray = 4
        ReDim Msg(MaxArray)
        ' Column headers, font and status rechecks are done only in START mode; other modes, such
        ' as ADDNEW from MilestonesAddRecordSub, only rebuild the rows.
        If lsModus = "START" Then
            With ListView
                .ShowItemToolTips = True
                .View = Windows.Forms.View.Details

                'zet de externe alternative font, voor de listview
                If gbSetAlternativeFont = True Then
                    .Font = gfFontInventarisatieGrid
                End If

                ' Four columns (time, milestone, code, status) are added with widths of 170, 140,
                ' 300 and 200 pixels, in the same order as the Msg slots filled below.
                .Columns.Clear()
                Dim lWidth As Integer
                lWidth = 170
                .Columns.Add(gsRALVORIAGeneral.SetText(213, gsTranslationRALVORIAApp(213), gsShowTranslationNumbers), lWidth) 'Tijdstip
                lWidth = 140
                .Columns.Add(gsRALVORIAGeneral.SetText(214, gsTranslationRALVORIAApp(214), gsShowTranslationNumbers), lWidth) 'Mijlpaal
                lWidth = 300
                .Columns.Add(gsRALVORIAGeneral.SetText(215, gsTranslationRALVORIAApp(215), gsShowTranslationNumbers), lWidth) 'Code
                lWidth = 200
                .Columns.Add(gsRALVORIAGeneral.SetText(216, gsTranslationRALVORIAApp(216), gsShowTranslationNumbers), lWidth) 'Status

                .Items.Clear()
                .Visible = True
                ' Records whose status position holds FilesSent or ConfirmationSent (compared
                ' case-insensitively) are rechecked against the receiver. Any record that comes
                ' back FilesProcessed has its display text and status name rewritten in place in
                ' gsMileStonesExported.
                If giNrMileStonesExported > 0 Then
                    For IsUitvoer = 1 To giNrMileStonesExported
                        lsValue = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 10)
                        If lsValue.ToLower = "FilesSent".ToLower OrElse lsValue.ToLower = "ConfirmationSent".ToLower Then
                            Dim liSentType As String = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 7)
                            Dim lsFileCreated As String = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 11)
                            ' The upgrade is written only for a FilesProcessed result; a None
                            ' result leaves the record unchanged.
                            If MileStonesCheckStatusSentFiles(lsFileCreated, liSentType) = StatusMessage.FilesProcessed Then
                                lsValue = gsRALVORIAGeneral.SetText(225, gsTranslationRALVORIAApp(225), gsShowTranslationNumbers)
                                gsRALVORIAGeneral.SetField(gsMileStonesExported(IsUitvoer), 9, lsValue)
                                gsRALVORIAGeneral.SetField(gsMileStonesExported(IsUitvoer), 10, StatusMessage.FilesProcessed.ToString)
                            End If
                        End If
                    Next IsUitvoer
                End If
            End With
        End If

        ' The rows are cleared again in every mode, so each call rebuilds the whole list from the
        ' array.
        ListView.Items.Clear()
        If giNrMileStonesExported > 0 Then
            ' The loop runs from the highest index down to 1, so the last added record appears at
            ' the top of the list.
            For IsUitvoer = giNrMileStonesExported To 1 Step -1
                For i = 0 To MaxArray
                    Msg(i) = ""
                Next

                ' Starting at -1 and adding 1 before use puts the first value in Msg(0), and each
                ' following field moves one column right.
                Dim isColumn = -1 ' als eerste gaan ophogen
                isColumn += 1

                lsValue = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 8)
                Msg(isColumn) = lsValue
                isColumn += 1

                lsValue = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 3)
                Msg(isColumn) = lsValue
                isColumn += 1

                lsValue = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 7)
                Msg(isColumn) = lsValue 'Filenaam
                isColumn += 1

                lsValue = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 9)
                Msg(isColumn) = lsValue 'status
                ' Record positions 8, 3, 7 and 9 fill the time, milestone, code and status
                ' columns.
                item1 = New ListViewItem(Msg)
                ListView.Items.Add(item1)
            Next IsUitvoer
        End If
    End Sub
    ''' <summary>
    ''' Appends one pipe-separated record for an export to gsMileStonesExported and refreshes the
    ''' ListView. The array and its count are ByRef and grow together, so the caller's array always
    ''' has index 0 unused and records at 1 to giNrMileStonesExported.
    ''' </summary>
    Public Sub MilestonesAddRecordSub(ByRef giNrMileStonesExported As Integer, ByRef gsMileStonesExported() As String, StatusInfo As RALVORIA_Applications_Functions.APEXExportStatusInfo, FileCreated As String, ByRef ListView As ListView, gsFlagMileStones As String, Optional Mode As String = "")
        Dim lsStatus As String
        ' The count is raised first so that ReDim Preserve grows the array by exactly one slot and
        ' keeps the older records.
        giNrMileStonesExported = giNrMileStonesExported + 1
        ReDim Preserve gsMileStonesExported(giNrMileStonesExported)
        'Bijhouden zodat deze records kunnen worden getoont. 
        '----------------------------------------------------
        gsMileStonesExported(giNrMileStonesExported) = "55|" & giNrMileStonesExported.ToString & "|"
        ' The record is built in this order: "55", the running number, Status, StatusCode,
        ' DestinationFiles, ConfirmationSent, the bare file name, the current time, the display
        ' status, the status name, and the communication type. Each piece is closed by "|".
        ' MileStonesFillListExported and ValidateRequired read these pieces back by position.
        gsMileStonesExported(giNrMileStonesExported) += StatusInfo.Status & "|" & StatusInfo.StatusCode & "|"
        gsMileStonesExported(giNrMileStonesExported) += StatusInfo.DestinationFiles & "|" & StatusInfo.ConfirmationSent & "|"
        ' Only the file name after the last backslash is stored, for example "Export123.xml" from
        ' "C:\out\Export123.xml".
        gsMileStonesExported(giNrMileStonesExported) += FileCreated.Substring(FileCreated.LastIndexOf("\") + 1) & "|"
        ' The time is written with the current culture's date format, so the record holds it as
        ' text, not as a parseable date value.
        gsMileStonesExported(giNrMileStonesExported) += Now & "|"

        ' In STATUSTIMEWAX mode, the display status is text 83 followed by the Timewax status
        ' name, or by the Timewax code when the name is empty. The code takes the status-name
        ' position, and the communication-type position stays empty.
        If Mode = "STATUSTIMEWAX" Then
            'status timewax voor timewax export
            lsStatus = gsRALVORIAGeneral.SetText(83, gsTranslationRALVORIAApp(83), gsShowTranslationNumbers) 'status
            If StatusInfo.TimewaxStatusName <> "" Then lsStatus += " " & StatusInfo.TimewaxStatusName.ToString Else lsStatus += " " & StatusInfo.TimewaxStatusCode.ToString
            gsMileStonesExported(giNrMileStonesExported) += lsStatus & "|"
            gsMileStonesExported(giNrMileStonesExported) += StatusInfo.TimewaxStatusCode.ToString & "|"
            gsMileStonesExported(giNrMileStonesExported) += "|"
        Else
            ' FilesProcessed and ConfirmationSent get their own texts. Every other status,
            ' including FilesSent and None, is shown as text 227.
            Select Case StatusInfo.StatusMessage
                Case StatusMessage.FilesProcessed
                    lsStatus = gsRALVORIAGeneral.SetText(225, gsTranslationRALVORIAApp(225), gsShowTranslationNumbers) 'Filebestanden verwerkt
                Case StatusMessage.ConfirmationSent
                    lsStatus = gsRALVORIAGeneral.SetText(226, gsTranslationRALVORIAApp(226), gsShowTranslationNumbers) 'Confirmatie is verstuurd
                Case Else
                    lsStatus = gsRALVORIAGeneral.SetText(227, gsTranslationRALVORIAApp(227), gsShowTranslationNumbers) 'Filebestanden niet verstuurd
            End Select
            gsMileStonesExported(giNrMileStonesExported) += lsStatus & "|"
            gsMileStonesExported(giNrMileStonesExported) += StatusInfo.StatusMessage.ToString & "|"
            gsMileStonesExported(giNrMileStonesExported) += StatusInfo.CommunicationType & "|"
        End If
        ' Called with "ADDNEW" so the existing columns stay and only the rows are rebuilt.
        MileStonesFillListExported("ADDNEW", gsFlagMileStones, ListView, giNrMileStonesExported, gsMileStonesExported)
    End Sub

    ''' <summary>
    ''' Checks whether a sent file has been taken away by the receiver. It returns FilesProcessed
    ''' when the file is no longer where it was delivered, and None in every other case, including
    ''' errors, an unknown type, or type "1".
    ''' </summary>
    Public Function MileStonesCheckStatusSentFiles(lsCommunicationType As String, FileCreated As String) As StatusMessage
        Dim ini As New General.iniFile(gsDirConfigCentral & "MileStones.ini")

        ' None is the result for every path that does not set a value explicitly.
        MileStonesCheckStatusSentFiles = StatusMessage.None
        'Controleert de SFTP server voor een FilesSent status
        Select Case lsCommunicationType
            ' Only SFTP (type "2") is checked remotely. Type "1" falls into Case Else and keeps
            ' None.
            Case "2"
                Dim lsProtocol As Protocol = Protocol.Sftp
                Dim sftpSession As Session
                Dim sSent = ini.GetString("Communication", "sFTPHostName", "")
                Dim sUser = ini.GetString("Communication", "sFTPUser", "")
                Dim sPassword = ini.GetString("Communication", "sFTPPassword", "")
                Dim x = sPassword
                Dim xx = sPassword
                ' Decrypts the stored password the same way as the send method; on "ERROR" the raw
                ' ini value is used.
                InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")
                sPassword = Trim(OntsleutelTekst(sPassword))
                If sPassword = "ERROR" Then sPassword = xx

                Dim sFingerprint As String = ini.GetString("Communication", "SFTPFingerprint", "")
                Dim ReturnValue = SFTPSetSession(sftpSession, lsProtocol, sSent, sUser, sPassword, sFingerprint)
                If ReturnValue = "OK" Then
                    'Controleert de SFTP server voor een FilesSent status
                    Try
                        Dim sftpTransferOptions As New TransferOptions()
                        sftpTransferOptions.TransferMode = TransferMode.Binary
                        sftpTransferOptions.PreserveTimestamp = True
                        sftpTransferOptions.ResumeSupport.State = TransferResumeSupportState.Off


                        Dim FolderName As String
                        FolderName = FileCreated
                        ' The folder name is FileCreated minus its last four characters, but only
                        ' for names longer than five characters. For example, "Export123.xml"
                        ' gives "Export123", while "a.xml" stays "a.xml".
                        If FolderName.Length > 5 Then FolderName = FolderName.Substring(0, FolderName.Length - 4)
                        Dim remoteFile As RemoteFileInfo
                        ' The remote path follows the upload layout: an optional sub folder plus
                        ' "/", a leading "/" when SlashForFolder is "1", then FolderName "/"
                        ' FileCreated. For example, "in" with slash "1" gives
                        ' "/in/Export123/Export123.xml".
                        Dim lsRemotePath As String = ini.GetString("Communication", "sFTPSubFolder", "")
                        If lsRemotePath <> "" Then lsRemotePath = lsRemotePath & "/"
                        If ini.GetString("Communication", "SlashForFolder", "0") = "1" Then lsRemotePath = "/" & lsRemotePath
                        lsRemotePath = lsRemotePath & FolderName & "/" & FileCreated
                        Try
                            ' remoteFile is filled only when the file still exists. A FileExists
                            ' or GetFileInfo error returns None, so a failed check never reports
                            ' the file as processed.
                            If sftpSession.FileExists(lsRemotePath) Then remoteFile = sftpSession.GetFileInfo(lsRemotePath)
                        Catch ex As Exception
                            SFTPCloseSession(sftpSession)
                            Return StatusMessage.None
                        End Try
                        ' When the remote file is absent, remoteFile stays Nothing and the result
                        ' is FilesProcessed. Any other error gives None.
                        If IsNothing(remoteFile) Then
                            SFTPCloseSession(sftpSession)
                            Return StatusMessage.FilesProcessed
                        End If
                    Catch ex As Exception
                    End Try
                    ' Reached when the file still exists or an outer error occurred; the result
                    ' stays None.
                    SFTPCloseSession(sftpSession)
                Else
                    SFTPCloseSession(sftpSession)
                    Return StatusMessage.None
                End If
            ' The same rule for folder delivery: FilesProcessed when
            ' Directory\FolderName\FileCreated is gone, None when the file is still there, the
            ' base directory is missing, or FolderName is empty.
            Case "3"
                Dim lsDirectory As String
                lsDirectory = gsRALVORIAGeneral.ProperPath(ini.GetString("Communication", "Directory", ""))

                Dim FolderName As String
                FolderName = FileCreated
                If FolderName.Length > 5 Then FolderName = FolderName.Substring(0, FolderName.Length - 4)

                If System.IO.Directory.Exists(lsDirectory) Then
                    If FolderName <> "" Then
                        ' Only the file is checked, not its folder, so an emptied folder left in
                        ' place still counts as processed.
                        If Not System.IO.File.Exists(lsDirectory & FolderName & "\" & FileCreated) Then
                            Return StatusMessage.FilesProcessed
                        End If
                    End If
                End If
            ' Type "1" and any other value give None without a check.
            Case Else
        End Select


    End Function

    ''' <summary>
    ''' Checks MileStones.ini and the XSD files before milestones are used. It stops at the first
    ''' problem, shows a translated message and returns False. Along the way it may prompt for a
    ''' missing FTP password and write it back encrypted, or create the delivery folder. It returns
    ''' True only when every check passes.
    ''' </summary>
    Public Function ValidateIniFile() As Boolean
        Dim liSubMenu As Integer
        Dim liVersion As Integer
        Dim liVersionSub As Integer
        ' Every Exit Function below returns this False.
        ValidateIniFile = False

        Dim ini As New General.iniFile(gsDirConfigCentral & "MileStones.ini")

        ' version XSD ophalen uit bestand
        GetNewestVersionXSD(gsDirConfigCentral, liVersion, liVersionSub)
        ' The newest APEX XSD must be newer than version 2.0. For example, 1.9 and 2.0 are
        ' rejected, while 2.1 and 3.0 pass. A folder without readable XSD names leaves the version
        ' at -1, which also fails here.
        If liVersion < 2 Or (liVersion = 2 And liVersionSub = 0) Then
            MsgBox(gsRALVORIAGeneral.SetText(218, gsTranslationRALVORIAApp(218), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
            Exit Function
        End If

        Dim x As String
        ' Unlike the send method, there is no default here, so a missing Type key fails with text
        ' 217.
        Dim lsType As String = ini.GetString("Communication", "Type", "")

        '1.Ini communicatieType valideren
        Select Case lsType
            Case "1", "2", "3"

            Case Else
                MsgBox(gsRALVORIAGeneral.SetText(217, gsTranslationRALVORIAApp(217), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                Exit Function
        End Select

        ' 2.Check opties
        Select Case lsType
            ' FTP and SFTP need a host name, a user name and a password that is not empty after
            ' decrypting. SFTP also needs a fingerprint.
            Case "1", "2"
                '2.a.Check de FTPopties
                Dim sFTPHostName As String = ini.GetString("Communication", "sFTPHostName", "")
                If sFTPHostName.Trim = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(204, gsTranslationRALVORIAApp(204), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                    Exit Function
                End If

                Dim sFTPUser As String = ini.GetString("Communication", "sFTPUser", "")
                If sFTPUser.Trim = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(205, gsTranslationRALVORIAApp(205), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                    Exit Function
                End If

                Dim sFTPPassword As String = ini.GetString("Communication", "sFTPPassword", "")
                ' A stored password of "quit" in any letter case is treated as empty and triggers
                ' the prompt.
                If sFTPPassword.ToUpper = "Quit".ToUpper Then sFTPPassword = ""
                If sFTPPassword.Trim = "" Then
                    Dim KeyPass As String
                    ' The prompt shows host and user, and a "quit" answer counts as no answer. The
                    ' password is encrypted and saved only when one is given; otherwise it stays
                    ' empty and text 206 follows.
                    KeyPass = gsRALVORIAGeneral.InputBox("", gsRALVORIAGeneral.SetText(223, gsTranslationRALVORIAApp(223), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(224, gsTranslationRALVORIAApp(224), gsShowTranslationNumbers) & " '" & sFTPHostName & "', '" & sFTPUser & "'", "0", "", Nothing, "1")
                    If KeyPass.ToUpper = "Quit".ToUpper Then KeyPass = ""
                    If KeyPass <> "" Then
                        Dim x1 As String
                        x1 = KeyPass
                        Dim xx As String = x1
                        InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")

                        ' If encryption returns "ERROR", the method returns False without writing
                        ' or showing anything.
                        x1 = Trim(VersleutelTekst(KeyPass))
                        If x1 = "ERROR" Then
                            Exit Function
                        End If
                        ' The encrypted value replaces sFTPPassword in the ini, and the next check
                        ' decrypts it again.
                        ini.WriteString("Communication", "sFTPPassword", x1)
                        sFTPPassword = x1
                    End If
                End If

                ' A password that cannot be decrypted is kept as it is stored, the same fallback
                ' the send and check methods use, so only an empty result fails.
                If sFTPPassword.Trim <> "" Then
                    Dim x1 As String
                    x1 = sFTPPassword
                    Dim xx As String = x1
                    InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")

                    x1 = Trim(OntsleutelTekst(x1))
                    If x1 = "ERROR" Then
                        x1 = xx
                    End If
                    sFTPPassword = x1
                End If
                If sFTPPassword.Trim = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(206, gsTranslationRALVORIAApp(206), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                    Exit Function
                End If
                ' The fingerprint is required for SFTP only, matching SFTPSetSession, which
                ' ignores it for FTP.
                If lsType = "2" Then
                    'STFP extra check op fingerprint
                    x = ini.GetString("Communication", "SFTPFingerprint", "")
                    If x.Trim = "" Then
                        MsgBox(gsRALVORIAGeneral.SetText(207, gsTranslationRALVORIAApp(207), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                        Exit Function
                    End If
                End If
            Case "3"
                'Extra check op bestaan Verzenddirectory
                x = gsRALVORIAGeneral.ProperPath(ini.GetString("Communication", "Directory", ""))
                ' The delivery directory must be set. If it does not exist, it is created here,
                ' and a failure shows text 220 with the exception message.
                If x.Trim = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(219, gsTranslationRALVORIAApp(219), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                    Exit Function
                End If
                If Not Directory.Exists(x) Then
                    Try
                        System.IO.Directory.CreateDirectory(x)
                    Catch ex As Exception
                        MsgBox(gsRALVORIAGeneral.SetText(220, gsTranslationRALVORIAApp(220), gsShowTranslationNumbers) & " " & ex.Message, MsgBoxStyle.Information, gsSoftwarename)
                        Exit Function
                    End Try
                End If
        End Select

        ' The two strings start as "|" and gain "status|" for each SubMenu, so every stored value
        ' is enclosed in pipes. For example, after "A" and "B" the string is "|A|B|".
        liSubMenu = 0
        Dim sStatus As String = "|"
        Dim sStatusCode As String = "|"

        '3.Check dubbelen menu, de ini juist laden
        Do While True
            ' Reads sections SubMenu1, SubMenu2 and so on, and stops at the first section that
            ' lacks Name, Status or StatusCode. A gap in the numbering hides every later section.
            liSubMenu += 1
            Dim name As String = ini.GetString("SubMenu" & liSubMenu.ToString, "Name", "")
            Dim status As String = ini.GetString("SubMenu" & liSubMenu.ToString, "Status", "")
            Dim statusCode As String = ini.GetString("SubMenu" & liSubMenu.ToString, "StatusCode", "")

            ' A valid SubMenu needs all three keys, so this exit also ends the scan normally after
            ' the last section.
            If (name = "" OrElse status = "") OrElse statusCode = "" Then
                Exit Do
            End If

            ' check duplicate
            If sStatus.ToLower.IndexOf("|" & status.ToLower & "|") > -1 OrElse sStatusCode.ToLower.IndexOf("|" & statusCode.ToLower & "|") > -1 Then
                ' Searching for "|value|" case-insensitively matches whole entries only. For
                ' example, "a" is a duplicate of an earlier "A", but not of "ab".
                MsgBox(gsRALVORIAGeneral.SetText(221, gsTranslationRALVORIAApp(221), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename) 'Mijlpaal statusCode of Status bestaat al.
                Exit Function
            Else
                sStatus = sStatus & status & "|"
                sStatusCode = sStatusCode & statusCode & "|"
            End If
        Loop

        ' Reached only when every SubMenu has a unique Status and a unique StatusCode.
        Return True

    End Function


    ''' <summary>
    ''' Finds the highest APEX_*.XSD version in the folder of DirConfigCentral and returns the first
    ''' two version parts through liVersion and liVersionSub. With no matching files it shows text
    ''' 203 and leaves -1 and 0.
    ''' </summary>
    Public Sub GetNewestVersionXSD(DirConfigCentral As String, ByRef liVersion As Integer, ByRef liVersionSub As Integer)
        Dim lsResult As String = ""
        Dim lsFolder As String
        Dim lsFileName As String
        Dim lsName As String
        ' -1 means that no usable file was found, so any file that parses replaces it.
        liVersion = -1
        liVersionSub = 0
        ' GetDirectoryName drops the last path element. For a folder given with a trailing
        ' separator, such as "C:\cfg\", this gives "C:\cfg", the folder itself.
        lsFolder = Path.GetDirectoryName(DirConfigCentral)
        Dim di2 As New IO.DirectoryInfo(lsFolder)
        ' Only the top folder is searched; the pattern matches names like "APEX_2.1.0.XSD".
        Dim diar2 As IO.FileInfo() = di2.GetFiles("APEX_*.XSD", SearchOption.TopDirectoryOnly)
        If diar2.Length = 0 Then
            MsgBox(gsRALVORIAGeneral.SetText(203, gsTranslationRALVORIAApp(203), gsShowTranslationNumbers), MsgBoxStyle.Exclamation, gsSoftwarename) 'Er zijn geen XSD bestanden gevonden!
            Exit Sub
        End If

        ' The ListBox only sorts the file names as text and is never shown. The loop takes the
        ' highest version among the names whose version parts can be read.
        Dim ls1 As New ListBox
        With ls1
            .Sorted = True
            With .Items
                .Clear()
                If diar2.Length > 0 Then
                    For i = 0 To diar2.Length - 1
                        lsFileName = diar2(i).Name
                        .Add(lsFileName)
                    Next
                End If
            End With
            If .Items.Count > 0 Then
                ' Every name is compared, because text sorting does not order versions numerically
                ' (for example "10" sorts before "9"); the comparison below keeps the highest
                ' value.
                For i = .Items.Count - 1 To 0 Step -1
                    lsName = .Items(i).ToString
                    If lsName <> "" Then
                        'bv.APEX_1.0.0.XSD
                        If lsName.IndexOf("_") > 0 Then
                            If lsName.ToLower.EndsWith(".xsd") Then
                                ' For "APEX_2.1.0.XSD" this gives "2.1.0.XSD", then "2.1.0", then
                                ' "2|1|0", so the pipe-separated parts can be read with GetField.
                                lsName = lsName.Substring(lsName.IndexOf("_") + 1)
                                lsName = lsName.Substring(0, lsName.Length - 4)
                                lsName = lsName.Replace(".", "|")
                                Dim liNameVersion, liNameVersionSub As Integer
                                Try
                                    ' The first two parts are converted to Integer. For example,
                                    ' "2|1|0" gives 2 and 1. A part that is not numeric throws,
                                    ' and that file is skipped.
                                    liNameVersion = gsRALVORIAGeneral.GetField(lsName, 1)
                                    liNameVersionSub = gsRALVORIAGeneral.GetField(lsName, 2)
                                Catch ex As Exception
                                    Continue For
                                End Try
                                ' A higher major part wins. With an equal major part, the higher
                                ' minor part wins, so 2.1 beats 2.0 and 3.0 beats 2.9.
                                If liNameVersion > liVersion OrElse (liNameVersion = liVersion AndAlso liNameVersionSub > liVersionSub) Then
                                    liVersion = liNameVersion
                                    liVersionSub = liNameVersionSub
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks that every milestone marked VerplWVB = "1" in MileStones.ini has been exported at
    ''' least once when ProgramMode is "WVB" in any letter case. For other program modes no
    ''' milestone is required and the result is True.
    ''' </summary>
    Public Function ValidateRequired(giNrMileStonesExported As Integer, gsMileStonesExported() As String, ProgramMode As String) As Boolean
        Dim liSubMenu As Integer = 0
        Dim ini As New iniFile(gsDirConfigCentral & "MileStones.ini")
        Do While True
            liSubMenu += 1
            ' The same SubMenu scan as in ValidateIniFile: it stops at the first section without
            ' Name, Status or StatusCode.
            Dim name As String = ini.GetString("SubMenu" & liSubMenu.ToString, "Name", "")
            Dim status As String = ini.GetString("SubMenu" & liSubMenu.ToString, "Status", "")
            Dim statusCode As String = ini.GetString("SubMenu" & liSubMenu.ToString, "StatusCode", "")
            Dim verplWVB As String = ini.GetString("SubMenu" & liSubMenu.ToString, "VerplWVB", "0")
            Dim verplINV As String = ini.GetString("SubMenu" & liSubMenu.ToString, "VerplINV", "0")
            Dim verplRAP As String = ini.GetString("SubMenu" & liSubMenu.ToString, "VerplRAP", "0")
            'controle of deze mijlpaal bestaat
            If (name = "" OrElse status = "") OrElse (statusCode = "") Then
                Exit Do
            End If
            Dim gevonden As Boolean = False
            ' Only the WVB flag is acted on here; VerplINV and VerplRAP are read but do not affect
            ' the result.
            If ProgramMode.ToUpper = "WVB" And verplWVB = "1" Then
                If giNrMileStonesExported > 0 Then
                    ' A milestone counts as exported when any record's position 3, which holds
                    ' StatusInfo.Status from MilestonesAddRecordSub, equals its Status, ignoring
                    ' letter case.
                    For IsUitvoer = 1 To giNrMileStonesExported
                        Dim sValue As String = gsRALVORIAGeneral.GetField(gsMileStonesExported(IsUitvoer), 3)
                        If sValue.ToLower = status.ToLower Then gevonden = True
                    Next IsUitvoer
                End If
                ' The first required milestone that is missing stops the check and is named in the
                ' message.
                If gevonden = False Then
                    'mijlpaal is niet uitgevoerd
                    MsgBox("Er moet een export gedaan worden van de mijlpaal " & name)
                    ValidateRequired = False
                    Exit Function
                End If
            End If
        Loop
        ' Reached when the scan ends without a missing required milestone.
        Return True
    End Function
End Class

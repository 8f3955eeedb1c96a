' Wraps the email dialogs of the program behind one activated object. The constructor checks an
' activation code, creates the shared general-functions helper, loads the email texts and records
' the config and database folders in shared variables. Write-only properties then set the icon,
' log file, application name, message behaviour, on-screen keyboard options and font sizes, which
' the dialogs copy when they open. EmailCreateAndSend and EmailSummaryOfSentEmail both make sure
' SentEmail.mdb exists, copying a template from the central config folder if needed, and then show
' a modal form. After its form closes, the create path records the address, sends the mail by SMTP
' and stores it in the database. Construct the object and set the properties before calling these
' methods, because the dialogs read the values only when they open.
Imports System.Data.OleDb
Imports RALVORIA.General


Public Class RALVORIA_Email_Functions


    ''' <summary>
    ''' Set only by the constructor. While it is False, EmailCreateAndSend and
    ''' EmailSummaryOfSentEmail return NOTACTIVATED, ValidateEmailSettings returns False and
    ''' EmailCountNumberOfNotSentMail returns 0. SendMailSMTPDirect does not check it.
    ''' </summary>
    Private gbEmailFunctionsActivated As Boolean = False
    ''' <summary>
    ''' Copied to both dialogs only when it has been set; if it stays Nothing, the forms keep their
    ''' own icon.
    ''' </summary>
    Dim liIcon As Icon = Nothing
    ''' <summary>
    ''' This value and the next are kept as strings and passed unchanged to both dialogs; nothing
    ''' here interprets them.
    ''' </summary>
    Dim lsShowKeyboardDynamically As String = "0"
    Dim lsDirTabTipKeyboard As String = "0"

    ''' <summary>
    ''' The order of steps matters. The general helper has to exist before its decimal separator is
    ''' read. LoadTextEmail gets the central folder as a parameter because gsDirConfigCentral is
    ''' assigned only after that call.
    ''' </summary>
    Public Sub New(ActivationCode As String, ByRef ResultActivation As Boolean, ConfigCentralFolder As String, ConfigPersonalFolder As String, DatabaseFolder As String)
        '-----------------------------------------------------------------
        '
        ' Initializes a new instance of the  class.
        '
        '-----------------------------------------------------------------

        'check is er een licence
        gbEmailFunctionsActivated = False
        ResultActivation = False
        ' The code must match exactly, including case. Any other value leaves both activation
        ' flags False, but construction still continues and sets up the helper and folders.
        If ActivationCode = "KSHWEYURBHXJ926JDJ027SGJ23SHJJ37JIJFO93289" Then
            gbEmailFunctionsActivated = True
            ResultActivation = True
        End If

        'General functions
        Dim resultgen As Boolean
        ' If creating the helper throws, only the ByRef result is cleared;
        ' gbEmailFunctionsActivated keeps the value set above.
        Try
            gsRALVORIAGeneral = New RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", resultgen)
        Catch ex As Exception
            ResultActivation = False
        End Try
        gsDecimalSeperator = gsRALVORIAGeneral.GetDecimalDigit

        LoadTextEmail(ConfigCentralFolder)

        ' These folders are joined directly to file names such as SentEmail.mdb without a
        ' separator, so callers must pass them with a trailing backslash.
        gsDirConfigCentral = ConfigCentralFolder
        gsDirDatabaseSentEmail = DatabaseFolder
        gsDirConfig = ConfigPersonalFolder

    End Sub


    Public WriteOnly Property Icon() As Icon
        Set(value As Icon)
            liIcon = value
        End Set
    End Property


    ''' <summary>
    ''' Appends an opening line to prove the file can be written. Only if that works is the path
    ''' kept and handed to the general helper. On any failure the shared log path becomes empty and
    ''' no error reaches the caller.
    ''' </summary>
    Public WriteOnly Property LogFile() As String
        Set(value As String)
            Dim LogFileName As String
            LogFileName = value
            Try
                ' FreeFile returns an unused handle number for the legacy VB file functions, and
                ' the handle is closed again straight after the line is written.
                Dim FileHandle As Integer = FreeFile()
                FileOpen(FileHandle, LogFileName, OpenMode.Append)
                PrintLine(FileHandle, Now.ToString & ": Open RALVORIA.Email.Dll")
                FileClose(FileHandle)
                gsLogFile = value
                gsRALVORIAGeneral.LogFile = gsLogFile
            Catch ex As Exception
                'no error message
                gsLogFile = ""
            End Try
        End Set
    End Property


    Public WriteOnly Property SoftwareNaam() As String
        Set(value As String)
            lsSoftwareName = value
        End Set
    End Property

    Public WriteOnly Property ShowMessage() As Boolean
        Set(value As Boolean)
            lbShowMessage = value
        End Set
    End Property


    Public WriteOnly Property ShowKeyboardDynamically() As String
        Set(value As String)
            lsShowKeyboardDynamically = value
        End Set
    End Property


    Public WriteOnly Property DirTabTipKeyboard() As String
        Set(value As String)
            lsDirTabTipKeyboard = value
        End Set
    End Property

    ''' <summary>
    ''' The string is converted to Integer implicitly; text that cannot be converted leaves -1. Only
    ''' 11 to 21 are kept and everything else becomes 13. For example, "15" gives 15, while "10",
    ''' "25" or "abc" give 13. The result sizes the buttons and labels of the create dialog.
    ''' </summary>
    Public WriteOnly Property FontsizeLabel() As String
        Set(value As String)
            Dim liWaarde As Integer = -1
            Try
                liWaarde = value
            Catch ex As Exception
                'no error, default value
            End Try
            If liWaarde <= 10 Then liWaarde = 13
            If liWaarde > 21 Then liWaarde = 13
            liFontsizeLabel = liWaarde
        End Set
    End Property

    ''' <summary>
    ''' Same range rule as FontsizeLabel. The result sizes the recipient text boxes, subject box and
    ''' message box of the create dialog.
    ''' </summary>
    Public WriteOnly Property FontsizeControl() As String
        Set(value As String)
            Dim liWaarde As Integer = -1
            Try
                liWaarde = value
            Catch ex As Exception
                'no error, default value
            End Try
            If liWaarde <= 10 Then liWaarde = 13
            If liWaarde > 21 Then liWaarde = 13
            liFontsizeControl = liWaarde
        End Set
    End Property

    ''' <summary>
    ''' Same range rule as FontsizeLabel, used for the attachment list of the create dialog.
    ''' </summary>
    Public WriteOnly Property FontsizeListbox() As String
        Set(value As String)
            Dim liWaarde As Integer = -1
            Try
                liWaarde = value
            Catch ex As Exception
                'no error, default value
            End Try
            If liWaarde <= 10 Then liWaarde = 13
            If liWaarde > 21 Then liWaarde = 13
            liFontsizeListbox = liWaarde
        End Set
    End Property

    ''' <summary>
    ''' Same range rule as FontsizeLabel, used for the show and delete items of the attachment
    ''' context menu.
    ''' </summary>
    Public WriteOnly Property FontsizeMenu() As String
        Set(value As String)
            Dim liWaarde As Integer = -1
            Try
                liWaarde = value
            Catch ex As Exception
                'no error, default value
            End Try
            If liWaarde <= 10 Then liWaarde = 13
            If liWaarde > 21 Then liWaarde = 13
            liFontsizeMenu = liWaarde
        End Set
    End Property

    ''' <summary>
    ''' Same range rule as FontsizeLabel, used for the grid font and row height in the sent-mail
    ''' summary.
    ''' </summary>
    Public WriteOnly Property FontsizeGrid() As String
        Set(value As String)
            Dim liWaarde As Integer = -1
            Try
                liWaarde = value
            Catch ex As Exception
                'no error, default value
            End Try
            If liWaarde <= 10 Then liWaarde = 13
            If liWaarde > 21 Then liWaarde = 13
            liFontsizeGrid = liWaarde
        End Set
    End Property


    ''' <summary>
    ''' Returned by EmailCreateAndSend. Message is filled only for the two missing-database results;
    ''' every other result leaves it empty.
    ''' </summary>
    Public Structure SendEmail_Result
        Dim Result As SendEmail_ResultCode
        Dim Message As String
    End Structure
    ''' <summary>
    ''' NOTOK covers a failed send or a failed save; Quit means the dialog was left without sending.
    ''' </summary>
    Public Enum SendEmail_ResultCode
        OK = 0
        NOTOK = 1
        NOTACTIVATED = 2
        DatabaseSentEmailNotAvailable = 3
        DatabaseAdressesNotAvailable = 4
        Quit = 5
    End Enum
    ''' <summary>
    ''' Runs in fixed order: activation check, making sure both databases exist, preparing and
    ''' showing the create dialog, and then, only if the dialog returns "OK", adding the address,
    ''' sending by SMTP and saving the mail. Any dialog result other than "OK" or "QUIT" leaves the
    ''' result at OK with nothing sent.
    ''' </summary>
    Public Overridable Function EmailCreateAndSend(SMTP As String,
                                                SMTPPort As Integer,
                                                EmailFromAddress As String,
                                                EmailFromName As String,
                                                EmailFromReturnAddress As String,
                                                UseSSL As String,
                                                UseAuthentication As String,
                                                CredentialsAccount As String,
                                                CredentialsPassword As String,
                                                Optional SubjectDefault As String = "",
                                                Optional MessageDefault As String = "",
                                                Optional AttachmentsDefault() As String = Nothing) As SendEmail_Result


        '-----------------------------------------------------------------------
        '
        ' Creates an email
        '   - customer has to be selected or entered
        '   - add attachments
        '   - send to email
        '   - email will be in the database
        '
        '   Result: 
        '   - OK: sending succeeded and saving in database or sending in programma succeeded or
        '         user stopped program after email is saved in database
        '   - Quit: user stopped the program before sending the email
        '   - Not OK: sending or saving in database failed (is messagebox)
        '
        '   Most important parameters
        '   - SMTP: smtp server to use for sending
        '   - SMTPPort: port of smtp server, in most cases 25
        '   - EmailFromAddress: email address which will be shown as here the email comes from (customer will use this to reply)
        '   - EmailFromName: name which will be shown a here the email comes from
        '   - EmailFromReturnAddress: email which will be used as your reply address
        '
        '-----------------------------------------------------------------------

        Dim ResultCode As SendEmail_Result
        ResultCode.Result = SendEmail_ResultCode.OK
        ResultCode.Message = ""

        ' Checked first, so no files are touched and no form is shown without activation.
        If gbEmailFunctionsActivated = False Then
            ResultCode.Result = SendEmail_ResultCode.NOTACTIVATED
            EmailCreateAndSend = ResultCode
            Exit Function
        End If

        Dim LocationDatabaseEmailSent As String
        LocationDatabaseEmailSent = gsDirDatabaseSentEmail & "SentEmail.mdb"

        ' A missing database is rebuilt from the template in the central config folder,
        ' overwriting nothing because the target does not exist. A copy failure is only logged,
        ' and the check below decides the outcome.
        If IO.File.Exists(LocationDatabaseEmailSent) = False Then
            Try
                IO.File.Copy(gsDirConfigCentral & "EMailSent_sjabloon.mdb", LocationDatabaseEmailSent, True)
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("EmailCreateAndSend: sjabloon could not be copied ex=" & ex.Message)
            End Try
        End If

        ' This message box depends on lbShowMessage, but the Message field of the result is filled
        ' either way, so callers can show it themselves.
        If IO.File.Exists(LocationDatabaseEmailSent) = False Then
            If lbShowMessage = True Then
                MsgBox(gsRALVORIAGeneral.SetText(5, gsTranslationEmail(5), gsShowTranslationNumbers), MsgBoxStyle.Information,
                    lsSoftwareName)
            End If
            gsRALVORIAGeneral.ToLog("EmailCreateAndSend: database does not exist and could not be created")
            ResultCode.Result = SendEmail_ResultCode.DatabaseSentEmailNotAvailable
            ResultCode.Message = gsRALVORIAGeneral.SetText(5, gsTranslationEmail(5), gsShowTranslationNumbers)
            EmailCreateAndSend = ResultCode
            Exit Function
        End If

        ' The same variable now points at the address database, so the existence check below tests
        ' that file and not SentEmail.mdb.
        LocationDatabaseEmailSent = gsDirDatabaseSentEmail & "EMailDatabaseAddresses.mdb"

        If IO.File.Exists(LocationDatabaseEmailSent) = False Then
            Try
                IO.File.Copy(gsDirConfigCentral & "EMailDatabaseAddresses_sjabloon.mdb", gsDirDatabaseSentEmail & "EMailDatabaseAddresses.mdb", True)
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: sjabloon could not be copied ex=" & ex.Message)
            End Try
        End If

        If IO.File.Exists(LocationDatabaseEmailSent) = False Then
            If lbShowMessage = True Then
                MsgBox(gsRALVORIAGeneral.SetText(2, gsTranslationEmail(2), gsShowTranslationNumbers), MsgBoxStyle.Information,
                    lsSoftwareName)
            End If
            gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: database Addresses does not exist and could not be created")
            ResultCode.Result = SendEmail_ResultCode.DatabaseAdressesNotAvailable
            ResultCode.Message = gsRALVORIAGeneral.SetText(2, gsTranslationEmail(2), gsShowTranslationNumbers)
            EmailCreateAndSend = ResultCode
            Exit Function
        End If

        'show basic data to create the email
        Dim formEmail As New formCreateEmailAndSend
        ' Fonts, keyboard options and translated texts are all set before ShowDialog, because the
        ' form reads them while it is displayed.
        With formEmail
            'icon
            If IsNothing(liIcon) = False Then .Icon = liIcon

            .FontsizeLabel = liFontsizeLabel
            .FontsizeControl = liFontsizeControl
            .FontsizeGrid = liFontsizeGrid
            .DirTabTipKeyboard = lsDirTabTipKeyboard
            .ShowKeyboardDynamically = lsShowKeyboardDynamically

            'Vertaling in de juiste taal
            .tstrpSendMail.Text = gsRALVORIAGeneral.SetText(6, gsTranslationEmail(6), gsShowTranslationNumbers)
            .Text = gsRALVORIAGeneral.SetText(1, gsTranslationEmail(1), gsShowTranslationNumbers)
            .btnSearchNameAndMail1.Text = gsRALVORIAGeneral.SetText(7, gsTranslationEmail(7), gsShowTranslationNumbers)
            .lblSearchNameAndMail1.Text = gsRALVORIAGeneral.SetText(7, gsTranslationEmail(7), gsShowTranslationNumbers)
            .lblSearchNameAndMail1.Visible = False
            .btnSearchNameAndMail1.Visible = True
            .btnSearchNameAndMail2.Text = gsRALVORIAGeneral.SetText(8, gsTranslationEmail(8), gsShowTranslationNumbers)
            .lblSearchNameAndMail2.Text = gsRALVORIAGeneral.SetText(8, gsTranslationEmail(8), gsShowTranslationNumbers)
            .lblSearchNameAndMail2.Visible = False
            .btnSearchNameAndMail2.Visible = True
            .lblSubject.Text = gsRALVORIAGeneral.SetText(11, gsTranslationEmail(11), gsShowTranslationNumbers)
            .btnSelectAttachment1.Text = gsRALVORIAGeneral.SetText(10, gsTranslationEmail(10), gsShowTranslationNumbers)
            .lblSelectAttachment1.Text = gsRALVORIAGeneral.SetText(10, gsTranslationEmail(10), gsShowTranslationNumbers)
            .lblSelectAttachment1.Visible = False
            .btnSelectAttachment1.Visible = True
            .ctxAttachemenstShow.Text = gsRALVORIAGeneral.SetText(12, gsTranslationEmail(12), gsShowTranslationNumbers)
            .ctxAttachemenstDelete.Text = gsRALVORIAGeneral.SetText(13, gsTranslationEmail(13), gsShowTranslationNumbers)

            'font
            .btnSearchNameAndMail1.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSearchNameAndMail1.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .btnSearchNameAndMail2.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSearchNameAndMail2.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .btnSelectAttachment1.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSelectAttachment1.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeLabel)
            .txtSendToEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeControl)
            .txtSendToName.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeControl)
            .cmbSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeControl)
            .txtSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeControl)
            .txtMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeControl)
            .lstAttachments.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeListbox)
            .ctxAttachemenstShow.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeMenu)
            .ctxAttachemenstDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", liFontsizeMenu)

            ' Fills the subject choices from EmailSubject.dat, with the central config folder
            ' given for both folder arguments.
            gsRALVORIAGeneral.FillComboBoxSelectionsFromFile(.cmbSubject, "EmailSubject.dat", gsDirConfigCentral, gsDirConfigCentral)

            'fill first time the defaults
            gsEmailSMTP = SMTP
            gsEmailFromAddress = EmailFromAddress
            gsEmailFromName = EmailFromName

            ' Defaults are applied only when non-empty, so an empty default keeps whatever the
            ' form already shows.
            If SubjectDefault <> "" Then .cmbSubject.Text = SubjectDefault
            If MessageDefault <> "" Then .txtMessage.Text = MessageDefault
            If IsNothing(AttachmentsDefault) = False Then
                If AttachmentsDefault.Count > 0 Then
                    For i As Integer = 0 To AttachmentsDefault.Count - 1
                        'add to picturelist
                        If AttachmentsDefault(i).LastIndexOf("\") > 0 Then
                            .lstAttachments.Items.Add(AttachmentsDefault(i).Substring(AttachmentsDefault(i).LastIndexOf("\") + 1) & " (" & AttachmentsDefault(i).Substring(0, AttachmentsDefault(i).LastIndexOf("\")) & ")")
                        Else
                            .lstAttachments.Items.Add(AttachmentsDefault(i))
                        End If

                        ' The shadow list holds the full paths at the same index as the display
                        ' list; only the shadow list is read when sending.
                        .lstAttachmentsShadow.Items.Add(AttachmentsDefault(i))
                    Next
                End If
            End If

            .ShowDialog()

            Dim lsResult As String
            lsResult = .GetResult
            ' This test is case-sensitive, while the QUIT test below upper-cases the result first.
            If lsResult = "OK" Then
                'show progress
                Dim VoortgangForm As New Voortgang
                VoortgangForm.ProgressFormShow(gsRALVORIAGeneral.SetText(46, gsTranslationEmail(46), gsShowTranslationNumbers),
                                       gsRALVORIAGeneral.SetText(47, gsTranslationEmail(47), gsShowTranslationNumbers))

                '------------------------------------------------------------
                'add email address to database if not available already
                '------------------------------------------------------------
                Dim lsResultEmailAddress As String
                ' This result is overwritten by SendMailSMTP below, so a failure to add the
                ' address does not change the outcome or any message.
                lsResultEmailAddress = AddAddressToDatabase(.txtSendToEmail.Text, .txtSendToName.Text)

                '------------------------------------------------------------
                'send mail via smtp server
                '------------------------------------------------------------
                VoortgangForm.ProgressFormChange(gsRALVORIAGeneral.SetText(46, gsTranslationEmail(46), gsShowTranslationNumbers),
                                                 gsRALVORIAGeneral.SetText(48, gsTranslationEmail(48), gsShowTranslationNumbers))
                Dim lsAttachment As String
                Dim lsAttachments As String = ""
                ' Joins the full paths with semicolons. For example, two attachments C:\a.pdf and
                ' C:\b.doc become "C:\a.pdf;C:\b.doc". An empty list gives an empty string.
                If .lstAttachmentsShadow.Items.Count > 0 Then
                    For i As Integer = 1 To .lstAttachmentsShadow.Items.Count
                        lsAttachment = .lstAttachmentsShadow.Items(i - 1).ToString
                        If lsAttachments <> "" Then lsAttachments = lsAttachments & ";"
                        lsAttachments = lsAttachments & lsAttachment
                    Next
                End If

                ' Uses the SMTP parameters of this call, not the shared variables set earlier.
                lsResultEmailAddress = SendMailSMTP(.cmbSubject.Text, .txtMessage.Text,
                                        .txtSendToEmail.Text, .txtSendToName.Text, lsAttachments,
                                        SMTP, SMTPPort, EmailFromAddress, EmailFromName,
                                        EmailFromReturnAddress,
                                        UseSSL, UseAuthentication, CredentialsAccount, CredentialsPassword)

                'SendMailSMTP: OK="0", NOTOK="999xxx= error code"
                Dim lsResultSendMailSMTP As String
                Dim lbEmailSentMessage As Boolean
                Dim lsEmailSentServer As String
                lsResultSendMailSMTP = ""
                ' "0" means the mail was sent. The translated status text and the server flag "1"
                ' or "0" picked here are stored with the mail in the database.
                If lsResultEmailAddress = "0" Then
                    lsResultSendMailSMTP = gsRALVORIAGeneral.SetText(27, gsTranslationEmail(27), gsShowTranslationNumbers)
                    lbEmailSentMessage = True
                    lsEmailSentServer = "1"
                Else
                    lsResultSendMailSMTP = gsRALVORIAGeneral.SetText(28, gsTranslationEmail(28), gsShowTranslationNumbers)
                    lbEmailSentMessage = False
                    lsEmailSentServer = "0"
                End If

                '------------------------------------------------------------
                'save mail in database
                '------------------------------------------------------------
                VoortgangForm.ProgressFormChange(gsRALVORIAGeneral.SetText(46, gsTranslationEmail(46), gsShowTranslationNumbers),
                                                 gsRALVORIAGeneral.SetText(49, gsTranslationEmail(49), gsShowTranslationNumbers))
                ' Single quotes are removed only from the stored copy; the message that was sent
                ' keeps them.
                Dim lsMessage As String = .txtMessage.Text
                lsMessage = lsMessage.Replace("'", "")

                Dim lsResultSaveEmailInDatabase As String
                lsResultSaveEmailInDatabase = SaveMailToDatabase(lsResultSendMailSMTP, lsEmailSentServer,
                                lbEmailSentMessage,
                                .cmbSubject.Text, lsMessage,
                                .txtSendToEmail.Text, .txtSendToName.Text,
                                lsAttachments)

                'close voortgang
                Try
                    VoortgangForm.Close()
                    VoortgangForm.Dispose()
                    VoortgangForm = Nothing
                Catch ex As Exception
                    'niks doen
                End Try

                ' Any non-"0" result from sending or saving makes the result NOTOK. For example,
                ' send "0" with save "1" gives NOTOK and message 31. The three branches below
                ' cover the failure combinations; when both results are "0", nothing is shown.
                ' These message boxes appear whatever lbShowMessage says.
                If lsResultEmailAddress <> "0" Or lsResultSaveEmailInDatabase <> "0" Then ResultCode.Result = SendEmail_ResultCode.NOTOK
                'mail not send, but well written to database
                If lsResultEmailAddress <> "0" = True And lsResultSaveEmailInDatabase = "0" Then
                    MsgBox(gsRALVORIAGeneral.SetText(29, gsTranslationEmail(29), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                    gsRALVORIAGeneral.ToLog("EmailCreateAndSend: error sending mail=" & lsResultEmailAddress)
                ElseIf lsResultEmailAddress <> "0" = True And lsResultSaveEmailInDatabase <> "0" = True Then
                    MsgBox(gsRALVORIAGeneral.SetText(30, gsTranslationEmail(30), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                    gsRALVORIAGeneral.ToLog("EmailCreateAndSend: error sending mail and writing to database=" & lsResultEmailAddress & ",    " & lsResultSaveEmailInDatabase)
                ElseIf lsResultEmailAddress = "0" = True And lsResultSaveEmailInDatabase <> "0" = True Then
                    MsgBox(gsRALVORIAGeneral.SetText(31, gsTranslationEmail(31), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                    gsRALVORIAGeneral.ToLog("EmailCreateAndSend: error writing to database=" & lsResultSaveEmailInDatabase)
                End If
            End If

            ' Upper-cased before comparing, so "quit" or "Quit" from the form also give the Quit
            ' result.
            If lsResult.ToUpper = "QUIT" Then
                lsResult = ""
                ResultCode.Result = SendEmail_ResultCode.Quit
            End If
        End With

        ' The form is disposed whatever the outcome; errors while disposing are ignored.
        Try
            formEmail.Dispose()
            formEmail = Nothing
        Catch ex As Exception
            'niets doen in catch, is normaal
        End Try


        EmailCreateAndSend = ResultCode

    End Function

    ''' <summary>
    ''' Returns False without activation. Otherwise it returns whatever ValidateEmailSettingsSub
    ''' decides for the three settings.
    ''' </summary>
    Public Overridable Function ValidateEmailSettings(SMTP As String, EmailFromAddress As String, EmailFromName As String) As Boolean
        '--------------------------------------------------------------------------------
        '
        ' Checks if email settings are filled
        '   Result: true when filled
        ' 
        ' SMTP: smtp server to use for sending
        ' EmailFromAddress: email address which will be shown as here the email comes from (customer will use this to reply)
        ' EmailFromName: name which will be shown a here the email comes from
        '
        '--------------------------------------------------------------------------------

        If gbEmailFunctionsActivated = False Then
            ValidateEmailSettings = False
            Exit Function
        End If

        If ValidateEmailSettingsSub(SMTP, EmailFromAddress, EmailFromName) = False Then
            ValidateEmailSettings = False
            Exit Function
        End If

        ValidateEmailSettings = True

    End Function

    ''' <summary>
    ''' Returned by EmailSummaryOfSentEmail. Message is filled only with a NOTOK result.
    ''' </summary>
    Public Structure SummarySentEmail_Result
        Dim Result As SummarySentEmail_ResultCode
        Dim Message As String
    End Structure
    Public Enum SummarySentEmail_ResultCode
        OK = 0
        NOTOK = 1
        NOTACTIVATED = 2
    End Enum
    ''' <summary>
    ''' Makes sure SentEmail.mdb exists and stores the full SMTP settings in shared variables. It
    ''' then loads the sent mail into the form grid and shows the form modally, optionally on a
    ''' chosen screen. It only checks the sent-mail database, not the address database.
    ''' </summary>
    Public Overridable Function EmailSummaryOfSentEmail(SMTP As String,
                                                 SMTPPort As Integer,
                                                 EmailFromAddress As String,
                                                 EmailFromName As String,
                                                 EmailFromReturnAddress As String,
                                                 UseSSL As String,
                                                 UseAuthentication As String,
                                                 CredentialsAccount As String,
                                                 CredentialsPassword As String,
                                                 StartupScreenIndex As Integer) As SummarySentEmail_Result


        '---------------------------------------------------------------------
        '
        ' Show summary of sent email
        '   - List of sent email with details of what has been sent
        '   - Possibility to resend
        '
        '---------------------------------------------------------------------

        Dim ResultCode As SummarySentEmail_Result
        ResultCode.Result = SummarySentEmail_ResultCode.OK
        ResultCode.Message = ""

        If gbEmailFunctionsActivated = False Then
            ResultCode.Result = SummarySentEmail_ResultCode.NOTACTIVATED
            EmailSummaryOfSentEmail = ResultCode
            Exit Function
        End If

        Dim LocationDatabaseEmailSent As String
        LocationDatabaseEmailSent = gsDirDatabaseSentEmail & "SentEmail.mdb"

        If IO.File.Exists(LocationDatabaseEmailSent) = False Then
            Try
                IO.File.Copy(gsDirConfigCentral & "EMailSent_sjabloon.mdb", LocationDatabaseEmailSent, True)
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("EmailSummaryOfSentEmail: sjabloon could not be copied ex=" & ex.Message)
            End Try
        End If

        ' Unlike EmailCreateAndSend, this message box is shown whatever lbShowMessage says.
        If IO.File.Exists(LocationDatabaseEmailSent) = False Then
            MsgBox(gsRALVORIAGeneral.SetText(5, gsTranslationEmail(5), gsShowTranslationNumbers), MsgBoxStyle.Information,
                lsSoftwareName)
            gsRALVORIAGeneral.ToLog("EmailSummaryOfSentEmail: database does not exist and could not be created")
            ResultCode.Result = SummarySentEmail_ResultCode.NOTOK
            ResultCode.Message = gsRALVORIAGeneral.SetText(5, gsTranslationEmail(5), gsShowTranslationNumbers)
            EmailSummaryOfSentEmail = ResultCode
            Exit Function
        End If

        'show basic data to create the email
        Dim formEmailSent As New formSummarySentEmail
        With formEmailSent

            'icon
            If IsNothing(liIcon) = False Then .Icon = liIcon

            .DirTabTipKeyboard = lsDirTabTipKeyboard
            .ShowKeyboardDynamically = lsShowKeyboardDynamically

            'Vertaling in de juiste taal
            gsEmailSMTP = SMTP
            giEmailSMTPPort = SMTPPort
            gsEmailFromAddress = EmailFromAddress
            gsEmailFromName = EmailFromName
            gsEmailFromReturnAddress = EmailFromReturnAddress
            gsEmailUseSSL = UseSSL
            gsEmailUseAuthentication = UseAuthentication
            gsEmailCredentialsAccount = CredentialsAccount
            gsEmailCredentialsPassword = CredentialsPassword

            .tstrpShowMail.Text = gsRALVORIAGeneral.SetText(36, gsTranslationEmail(36), gsShowTranslationNumbers)
            .tstrpShowMail.ToolTipText = .tstrpShowMail.Text
            .Text = gsRALVORIAGeneral.SetText(37, gsTranslationEmail(37), gsShowTranslationNumbers)
            .tstrpDeleteMail.Text = gsRALVORIAGeneral.SetText(38, gsTranslationEmail(38), gsShowTranslationNumbers)
            .tstrpDeleteMail.ToolTipText = .tstrpDeleteMail.Text
            .tstrpResendMail.Text = gsRALVORIAGeneral.SetText(39, gsTranslationEmail(39), gsShowTranslationNumbers)
            .tstrpResendMail.ToolTipText = .tstrpResendMail.Text

            .grdKlanten.Font = New Font("Microsoft Sans Serif", liFontsizeGrid)
            ' The row height is derived from the grid font size so that rows fit the chosen text.
            .grdKlanten.RowTemplate.Height = gsRALVORIAGeneral.GetHeightDatagridRowFontSize(New Font("", liFontsizeGrid))
            .grdKlanten.AllowUserToAddRows = False
            .grdKlanten.AllowUserToDeleteRows = False


            Dim lsResult As String
            ' An empty return means the grid was loaded. Any other text is the error message, and
            ' it is passed back in the result after the form is disposed without being shown.
            lsResult = LoadDatabaseSentEmail(formEmailSent, gsDirDatabaseSentEmail & "SentEmail.mdb")
            If lsResult <> "" Then
                ResultCode.Result = SummarySentEmail_ResultCode.NOTOK
                ResultCode.Message = lsResult
                EmailSummaryOfSentEmail = ResultCode
                formEmailSent.Dispose()
                Exit Function
            End If

            'Form deels buiten scherm werkt niet met dubbel scherm, dus in één keer goed zetten
            If StartupScreenIndex > -1 Then
                Try
                    Dim selectedScreen As Screen = Screen.AllScreens(StartupScreenIndex)
                    .StartPosition = FormStartPosition.Manual
                    .Location = selectedScreen.Bounds.Location
                Catch ex As Exception

                End Try
            End If

            .ShowDialog()

        End With

        Try
            formEmailSent.Dispose()
            formEmailSent = Nothing
        Catch ex As Exception
            'niets doen in catch, is normaal
        End Try

        EmailSummaryOfSentEmail = ResultCode

    End Function

    ''' <summary>
    ''' Counts the rows in EmailSent whose StatusFlag is '0'. Without activation, with a missing
    ''' database, or when the query fails or returns nothing, it gives 0, so callers cannot tell an
    ''' error from an empty queue.
    ''' </summary>
    Public Overridable Function EmailCountNumberOfNotSentMail() As Integer

        '------------------------------------------------------------------------
        '
        ' Returns the number of mail which are not sent to smtp server
        '
        '------------------------------------------------------------------------


        Dim liResult As Integer = 0
        If gbEmailFunctionsActivated = False Then
            'not valid, size is therefore set to 0 to avoid access to the data
            Return 0
        End If

        Dim LocationDatabase As String = gsDirDatabaseSentEmail & "SentEmail.mdb"

        If IO.File.Exists(LocationDatabase) = False Then
            'not valid, size is therefore set to 0 to avoid access to the data
            Return 0
        End If

        'select all email not sent
        Dim SQLText As String
        ' StatusFlag is compared as the text '0', so the column is read here as text, not as a
        ' number.
        SQLText = "SELECT * "
        SQLText = SQLText & " FROM EmailSent WHERE StatusFlag='0'"

        Dim oleConnect As New OleDbConnection
        Dim oleCommand As New OleDbCommand(SQLText)
        Dim oleDataset As New DataSet
        Dim oleDatatable As DataTable
        Dim oleDataadapter As New OleDbDataAdapter
        ' The lock object is the connection created just above in this call.
        With oleConnect
            SyncLock oleConnect
                .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & LocationDatabase
                ' A failed open is ignored here; the Fill below then fails and yields 0.
                Try
                    .Open()
                    oleCommand.CommandType = CommandType.Text
                    oleCommand.Connection = oleConnect
                    oleDataadapter.SelectCommand = oleCommand
                    Dim oleCommandBuilder As New OleDbCommandBuilder(oleDataadapter)
                Catch ex As Exception
                    'bestaat al
                End Try
                ' Any failure while filling jumps to the cleanup label with a count of 0.
                Try
                    oleDataadapter.Fill(oleDataset)
                Catch ex As Exception
                    liResult = 0
                    GoTo exiteinde
                End Try

                If oleDataset.Tables.Count = 0 Then
                    liResult = 0
                    GoTo exiteinde
                End If

                oleDatatable = oleDataset.Tables(0)
                If oleDatatable.Rows.Count = 0 Then
                    liResult = 0
                    GoTo exiteinde
                End If

                liResult = oleDatatable.Rows.Count

' Every path after opening ends here, so the dataset, connection, command and adapter are always
' released before the count is returned.
exiteinde:
                oleDataset.Dispose()
                .Close()
                oleCommand.Dispose()
                oleDataadapter.Dispose()
            End SyncLock
        End With

        EmailCountNumberOfNotSentMail = liResult

    End Function

    ''' <summary>
    ''' A public pass-through to SendMailSMTP with the same arguments, including the optional BCC
    ''' address and name and the path for saving an .eml copy. It returns that function's result
    ''' unchanged: "0" on success, otherwise an error code.
    ''' </summary>
    Public Function SendMailSMTPDirect(Subject As String, Body As String,
                                 EmailTo As String, EmailToNames As String, Attachments As String,
                                 SMTP As String, SMTPPort As Integer, EmailFromAddress As String, EmailFromName As String, EmailFromReturnAddress As String,
                                 UseSSL As String, UseAuthentication As String, CredentialsAccount As String, CredentialsPassword As String,
                                 Optional EmailBCC As String = "", Optional BCCName As String = "",
                                 Optional PathSaveEml As String = "") As String

        'same functionality as normal function SendMailSMTP
        'when in other dll's this functions is being used a compile error happends

        Dim Result As String
        Result = SendMailSMTP(Subject, Body, EmailTo, EmailToNames, Attachments, SMTP, SMTPPort, EmailFromAddress, EmailFromName, EmailFromReturnAddress, UseSSL, UseAuthentication, CredentialsAccount, CredentialsPassword, EmailBCC, BCCName, PathSaveEml)

        SendMailSMTPDirect = Result

    End Function


End Class

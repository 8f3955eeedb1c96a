' Lists sent e-mails in the grid grdKlanten and lets the user view, resend or delete them in the
' Access file SentEmail.mdb, opened through the Jet OLE DB provider. Grid cells are used by index:
' cell 0 is the record ID, 1 the status text, 2 the status flag ("0" allows a resend, "1" is
' written after a successful send), 4 the send date, and 5 to 8 the address, name, subject and
' body. Viewing opens formCreateEmailAndSend in SHOW mode, filled from the selected row and its
' Attachments records. Resending goes through SentEmailAgain, which sends over SMTP and then
' updates both the database record and the grid row. grdKlanten_SelectionChanged recomputes which
' toolbar buttons are enabled and is called again after sending, so the buttons follow the new
' flags.
Imports System.Data.OleDb
Imports RALVORIA.General

Friend Class formSummarySentEmail
    'Adres opzoeken ophalen van frmCreateEmailAndSend 
    Private lsGetResult As String = ""
    Public ReadOnly Property GetResult() As String
        Get
            GetResult = lsGetResult
        End Get
    End Property
    'Tab-tip toetsenbord tonen bij bepaalde objecten 1=tonen, 0=Niet tonen 
    Private lsShowKeyboardDynamically As String = "0"
    ''' <summary>
    ''' The value is only stored here and is handed unchanged to each formCreateEmailAndSend that
    ''' tstrpShowMail_Click opens.
    ''' </summary>
    Public WriteOnly Property ShowKeyboardDynamically() As String
        Set(ByVal sShowKeyboardDynamically As String)
            lsShowKeyboardDynamically = sShowKeyboardDynamically
        End Set
    End Property
    'Directory van TabTip.exe , meestal: C:\Program Files\Common Files\microsoft shared\ink\TabTip.exe
    Private lsDirTabTipKeyboard As String = "0"
    ''' <summary>
    ''' Like ShowKeyboardDynamically, this path is only forwarded to the child form, and it keeps
    ''' the string "0" until a caller sets it.
    ''' </summary>
    Public WriteOnly Property DirTabTipKeyboard() As String
        Set(ByVal sDirTabTipKeyboard As String)
            lsDirTabTipKeyboard = sDirTabTipKeyboard
        End Set
    End Property

    Private Sub formSummarySentEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------
        SplitContainer1.SplitterDistance = 60
        SplitContainer1.IsSplitterFixed = True
    End Sub

    ''' <summary>
    ''' Runs for both the toolbar button and a double-click on the grid, and works only on the first
    ''' selected row. It fills a read-only formCreateEmailAndSend from the grid cells and the row's
    ''' Attachments records, and shows it modally. If the dialog returns "OK", it sends the message
    ''' again through SentEmailAgain and then refreshes the button states.
    ''' </summary>
    Private Sub tstrpShowMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpShowMail.Click, grdKlanten.DoubleClick
        Dim lbCancel As Boolean = False
        Dim liSkipRecord As Integer
        Dim lsResponse As String
        Dim lsAttachmentFullName As String
        Dim lsAttachmentExcludeDirectory As String
        Dim lsAttachments As String
        '----------------------------------------
        If grdKlanten.SelectedRows.Count < 1 Then Exit Sub
        'Formulier tonen om de mailgegevens te controleren en om opnieuw te mailen
        Dim lFormCreateEmailAndSend As New formCreateEmailAndSend
        ' Copies the shared font sizes and keyboard settings so the child dialog looks and behaves
        ' like this form.
        With lFormCreateEmailAndSend
            .Icon = Me.Icon
            .FontsizeLabel = liFontsizeLabel
            .FontsizeControl = liFontsizeControl
            .FontsizeGrid = liFontsizeGrid
            .DirTabTipKeyboard = lsDirTabTipKeyboard
            .ShowKeyboardDynamically = lsShowKeyboardDynamically
            '
            .tstrpSendMail.Text = gsRALVORIAGeneral.SetText(6, gsTranslationEmail(6), gsShowTranslationNumbers)
            ' Each caption comes from SetText with a text number and the matching
            ' gsTranslationEmail entry. For the search and attachment controls, the label is made
            ' visible and the button hidden, so the caption stays while the lookup action is
            ' unavailable in this mode.
            .Text = gsRALVORIAGeneral.SetText(25, gsTranslationEmail(25), gsShowTranslationNumbers)
            .btnSearchNameAndMail1.Text = gsRALVORIAGeneral.SetText(26, gsTranslationEmail(26), gsShowTranslationNumbers)
            .lblSearchNameAndMail1.Text = .btnSearchNameAndMail1.Text
            .lblSearchNameAndMail1.Visible = True
            .btnSearchNameAndMail1.Visible = False
            .btnSearchNameAndMail2.Text = gsRALVORIAGeneral.SetText(8, gsTranslationEmail(8), gsShowTranslationNumbers)
            .lblSearchNameAndMail2.Text = gsRALVORIAGeneral.SetText(8, gsTranslationEmail(8), gsShowTranslationNumbers)
            .lblSearchNameAndMail2.Visible = True
            .btnSearchNameAndMail2.Visible = False
            .lblSubject.Text = gsRALVORIAGeneral.SetText(11, gsTranslationEmail(11), gsShowTranslationNumbers)
            .btnSelectAttachment1.Text = gsRALVORIAGeneral.SetText(10, gsTranslationEmail(10), gsShowTranslationNumbers)
            .lblSelectAttachment1.Text = gsRALVORIAGeneral.SetText(10, gsTranslationEmail(10), gsShowTranslationNumbers)
            .lblSelectAttachment1.Visible = True
            .btnSelectAttachment1.Visible = False
            .ctxAttachemenstShow.Text = gsRALVORIAGeneral.SetText(12, gsTranslationEmail(12), gsShowTranslationNumbers)
            .ctxAttachemenstDelete.Text = gsRALVORIAGeneral.SetText(13, gsTranslationEmail(13), gsShowTranslationNumbers)
            '
            .btnSearchNameAndMail1.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            ' Labels and buttons use the label font size, while the input fields below use the
            ' control size and the list and menu use their own sizes.
            .btnSearchNameAndMail2.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSearchNameAndMail1.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSearchNameAndMail2.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSubject.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .btnSelectAttachment1.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .lblSelectAttachment1.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            '
            .txtSendToEmail.Font = New Font("Microsoft Sans Serif", liFontsizeControl)
            .txtSendToName.Font = New Font("Microsoft Sans Serif", liFontsizeControl)
            .cmbSubject.Font = New Font("Microsoft Sans Serif", liFontsizeControl)
            .txtSubject.Font = New Font("Microsoft Sans Serif", liFontsizeControl)
            .txtMessage.Font = New Font("Microsoft Sans Serif", liFontsizeControl)
            '
            .lstAttachments.Font = New Font("Microsoft Sans Serif", liFontsizeListbox)
            '
            .ctxAttachemenstShow.Font = New Font("Microsoft Sans Serif", liFontsizeMenu)
            .ctxAttachemenstDelete.Font = New Font("Microsoft Sans Serif", liFontsizeMenu)
            '
            'Vullen van de gegevens
            Try
                ' Cells 5 to 8 hold address, name, subject and body. If one cell value cannot be
                ' assigned to Text, the catch ends the sequence, so that field and every field
                ' after it keep their designer text.
                .txtSendToEmail.Text = grdKlanten.SelectedRows(0).Cells(5).Value
                .txtSendToName.Text = grdKlanten.SelectedRows(0).Cells(6).Value
                .txtSubject.Text = grdKlanten.SelectedRows(0).Cells(7).Value
                .txtMessage.Text = grdKlanten.SelectedRows(0).Cells(8).Value
            Catch ex As Exception

            End Try
            ' Both send buttons start disabled, with image 0 and the inactive border colour. Only
            ' a status flag of "0" in cell 2 switches them to enabled, image 1 and the active
            ' border.
            .tstrpSendMail.Enabled = False
            .tstrpSendMail2.Enabled = False
            .tstrpSendMail2.BackgroundImage = .ImageList1.Images(0)
            .tstrpSendMail2.FlatAppearance.BorderColor = SystemColors.InactiveBorder
            If grdKlanten.SelectedRows(0).Cells(2).Value = "0" Then
                .tstrpSendMail.Enabled = True
                .tstrpSendMail2.Enabled = True
                .tstrpSendMail2.BackgroundImage = .ImageList1.Images(1)
                .tstrpSendMail2.FlatAppearance.BorderColor = SystemColors.ActiveBorder
            End If
            ' The two lists are filled in step: index i of lstAttachments holds the display text,
            ' and the same index of lstAttachmentsShadow holds the full path that is actually
            ' sent.
            .lstAttachments.Items.Clear()
            .lstAttachmentsShadow.Items.Clear()
            Dim oleDbDA As New OleDbDataAdapter
            Dim OleDbCon As New OleDbConnection()
            Dim dsAttachments As New DataSet()
            Dim dsAttachmentsDetail As New DataSet()
            Dim oleDbcommand As OleDbCommand = Nothing
            SyncLock (OleDbCon)
                Dim bOpen As Boolean = False
                ' gsDirDatabaseSentEmail is joined directly to the file name, so it must already
                ' end with a path separator.
                OleDbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "SentEmail.mdb"
                Dim gestartOpen As DateTime = DateTime.Now
                liSkipRecord = 0
                ' Open is retried in a tight loop, with every exception swallowed, until it
                ' succeeds or the elapsed Seconds exceed 2, which is after three whole seconds. On
                ' timeout liSkipRecord becomes 1, the attachment lists stay empty, and the dialog
                ' still opens.
                While bOpen = False
                    If DateTime.Now.Subtract(gestartOpen).Seconds > 2 Then
                        'Database niet beschikbaar
                        liSkipRecord = 1
                        Exit While
                    End If
                    Try
                        OleDbCon.Open()
                        bOpen = True
                    Catch
                    End Try
                End While
                If liSkipRecord = 0 Then
                    'Bijlagen bij het emailbericht tonen
                    Dim sSql As String
                    sSql = "select * from Attachments WHERE IDEmailSent=?"
                    oleDbcommand = New OleDbCommand(sSql)
                    oleDbcommand = New OleDbCommand(sSql)
                    oleDbcommand.CommandType = CommandType.Text
                    oleDbcommand.Connection = OleDbCon
                    ' OLE DB binds "?" placeholders by the order they are added, not by name. Cell
                    ' 0 supplies the ID that links the Attachments rows to this e-mail.
                    oleDbcommand.Parameters.AddWithValue("?", grdKlanten.SelectedRows(0).Cells(0).Value)
                    'With dataadapter
                    oleDbDA.SelectCommand = oleDbcommand
                    Try
                        ' A failing query is treated like an unavailable database: the lists stay
                        ' empty and no error is shown.
                        oleDbDA.Fill(dsAttachmentsDetail)
                    Catch ex As Exception
                        liSkipRecord = 1
                    End Try
                    If liSkipRecord = 0 Then
                        If IsNothing(dsAttachmentsDetail) = False AndAlso IsNothing(dsAttachmentsDetail.Tables) = False AndAlso dsAttachmentsDetail.Tables.Count > 0 AndAlso dsAttachmentsDetail.Tables(0).Rows.Count > 0 Then
                            For Each dr As DataRow In dsAttachmentsDetail.Tables(0).Rows
                                lsAttachmentFullName = ""
                                Try
                                    lsAttachmentFullName = dr.Item("FileName")
                                Catch ex As Exception
                                End Try
                                ' A FileName that is DBNull makes the assignment above throw,
                                ' which leaves the name as "". Empty names and names without a
                                ' backslash are skipped, so both lists only hold paths that
                                ' contain a directory.
                                If IsNothing(lsAttachmentFullName) = False AndAlso lsAttachmentFullName <> "" AndAlso lsAttachmentFullName.LastIndexOf("\") > -1 Then
                                    ' Shows the file name first and the directory in brackets; for
                                    ' example "C:\Docs\offer.pdf" becomes "offer.pdf (C:\Docs)".
                                    lsAttachmentExcludeDirectory = lsAttachmentFullName.Substring(lsAttachmentFullName.LastIndexOf("\") + 1) & " (" & lsAttachmentFullName.Substring(0, lsAttachmentFullName.LastIndexOf("\")) & ")"
                                    .lstAttachments.Items.Add(lsAttachmentExcludeDirectory)
                                    .lstAttachmentsShadow.Items.Add(lsAttachmentFullName)
                                End If
                            Next
                        End If
                    End If
                End If
                dsAttachments.Dispose()
                OleDbCon.Close()
                If IsNothing(oleDbcommand) = False Then oleDbcommand.Dispose()
                oleDbDA.Dispose()
            End SyncLock

            ' Hides the editing and lookup buttons and turns off ShortcutsEnabled, which removes
            ' the clipboard shortcuts and context menu from the text boxes.
            .btnSearchNameAndMail.Visible = False
            .btnStandaardtekstenMessage.Visible = False
            .btnSelectAttachment.Visible = False
            .txtSendToEmail.ShortcutsEnabled = False
            .txtSendToName.ShortcutsEnabled = False
            .txtSubject.ShortcutsEnabled = False
            .txtMessage.ShortcutsEnabled = False
            .cmbSubject.Visible = False
            ' The free-text subject box takes the place of the hidden subject combo, so the stored
            ' subject appears where the combo normally sits.
            .txtSubject.Left = .cmbSubject.Left
            .txtSubject.Top = .cmbSubject.Top
            .txtSubject.Visible = True
            ' Stretches the fields to the dialog's width minus their left offset and a 30 pixel
            ' right margin.
            .txtSendToEmail.Width = .Width - .txtSendToEmail.Left - 30
            .txtSendToName.Width = .txtSendToEmail.Width
            .txtSubject.Width = .txtSendToEmail.Width
            .txtMessage.Width = .Width - .txtMessage.Left - 30
            .lstAttachments.Width = .txtSendToEmail.Width
            ' Modus "SHOW" is set before ShowDialog, which blocks until the dialog closes. Only a
            ' GetResult of "OK" triggers a resend.
            .Modus = "SHOW"
            .ShowDialog()
            lsResponse = .GetResult
            If lsResponse = "OK" Then
                'Verzendregel wijzigen\verzenden\bewaren
                Dim lvVoortgangNew As New RALVORIA.General.Voortgang
                lvVoortgangNew.ProgressFormShow(gsRALVORIAGeneral.SetText(46, gsTranslationEmail(46), gsShowTranslationNumbers), _
                                                gsRALVORIAGeneral.SetText(48, gsTranslationEmail(48), gsShowTranslationNumbers))
                ' Rebuilds the attachment string from the full paths in the shadow list, separated
                ' by ";". For example, "C:\a\x.pdf" and "D:\y.doc" give "C:\a\x.pdf;D:\y.doc".
                lsAttachments = ""
                Dim liCount, liCountPlus As Integer
                If .lstAttachmentsShadow.Items.Count > 0 Then
                    liCount = .lstAttachmentsShadow.Items.Count
                    For liCountPlus = 1 To liCount
                        lsAttachmentFullName = .lstAttachmentsShadow.Items(liCountPlus - 1).ToString
                        If lsAttachments <> "" Then
                            lsAttachments &= ";"
                        End If
                        lsAttachments &= lsAttachmentFullName
                    Next
                End If
                ' Passes the grid row ByRef so SentEmailAgain can update its status cells. Passing
                ' the progress form lets it change the progress text during the database update.
                lsResponse = SentEmailAgain(.cmbSubject.Text, .txtMessage.Text, .txtSendToEmail.Text, .txtSendToName.Text, lsAttachments, grdKlanten.SelectedRows(0), lvVoortgangNew)
                'Wachtformulier sluiten
                Try
                    lvVoortgangNew.Close()
                    lvVoortgangNew.Dispose()
                    lvVoortgangNew = Nothing
                Catch ex As Exception

                End Try
                ' "4" means the SMTP call did not return "0", so the user gets message 29 and the
                ' record is left unchanged.
                If lsResponse = "4" Then
                    MsgBox(gsRALVORIAGeneral.SetText(29, gsTranslationEmail(29), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                End If
                ' After a successful send cell 2 holds "1", so the button states are recomputed to
                ' disable resending this row.
                grdKlanten_SelectionChanged(sender, e)
            End If
            If lsResponse.ToUpper = "QUIT" Then lsResponse = ""
        End With
        ' Disposing the dialog releases its window handle and the fonts it was given; any
        ' exception here is ignored.
        Try
            lFormCreateEmailAndSend.Dispose()
            lFormCreateEmailAndSend = Nothing
        Catch ex As Exception

        End Try
        Me.Enabled = True
        Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets the delete, show and resend buttons from the current selection. It is Public and is
    ''' also called directly after sends, so the buttons follow changed status flags.
    ''' </summary>
    Public Sub grdKlanten_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdKlanten.SelectionChanged
        ' While gbDoNotReact is set, selection changes leave the buttons as they are, for example
        ' while the grid is being filled in bulk.
        If gbDoNotReact Then Exit Sub
        Dim lsStatusFlag As String
        ' With several rows selected, show is disabled because it works on one row only. Resend is
        ' enabled as soon as any selected row has flag "0".
        If grdKlanten.SelectedRows.Count > 1 Then
            tstrpDeleteMail.Enabled = True
            tstrpShowMail.Enabled = False
            tstrpResendMail.Enabled = False
            ' A cell that is missing or has no value makes ToString throw, so that row keeps the
            ' default "1" and counts as not resendable.
            For Each row1 As DataGridViewRow In grdKlanten.SelectedRows
                lsStatusFlag = "1"
                Try
                    lsStatusFlag = row1.Cells(2).Value.ToString
                Catch ex As Exception

                End Try
                If lsStatusFlag = "0" Then
                    tstrpResendMail.Enabled = True
                    Exit For
                End If
            Next
        ElseIf grdKlanten.SelectedRows.Count = 1 Then
            ' A single row can always be shown or deleted, and it can be resent only when its flag
            ' is "0".
            tstrpDeleteMail.Enabled = True
            tstrpShowMail.Enabled = True
            lsStatusFlag = "1"
            Try
                lsStatusFlag = grdKlanten.SelectedRows(0).Cells(2).Value.ToString
            Catch ex As Exception

            End Try
            If lsStatusFlag = "0" Then
                tstrpResendMail.Enabled = True
            Else
                tstrpResendMail.Enabled = False
            End If
        Else
            ' With no selection, all three buttons are disabled.
            tstrpDeleteMail.Enabled = False
            tstrpShowMail.Enabled = False
            tstrpResendMail.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resends every selected row whose flag is "0", without showing the dialog. For each row it
    ''' reads the attachments from the database, takes the text from the cells and calls
    ''' SentEmailAgain. It then combines the outcomes into one summary message.
    ''' </summary>
    Private Sub tstrpResendMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpResendMail.Click
        Dim row As DataGridViewRow
        Dim lsSubject As String
        Dim lsMessage As String
        Dim lsSendToEmail As String
        Dim lsSendToName As String
        Dim lsAttachmentFullName As String
        Dim lsResponse As String
        Dim liSkipRecord As Integer
        Dim oleDbcommand As OleDbCommand = Nothing
        Dim oleDbDA As New OleDbDataAdapter
        Dim OleDbCon As New OleDbConnection()
        Dim dsAttachments As New DataSet()
        Dim dsAttachmentsDetail As New DataSet()
        '----------------------------------------------
        Dim lbStatusError As Boolean = False
        Dim lbStatusOK As Boolean = False
        Dim lbStatusNoUpdate As Boolean = False
        '--------------------------------------------
        If grdKlanten.SelectedRows.Count < 1 Then Exit Sub
        ' If the SMTP settings fail validation, nothing is sent and no progress form is opened.
        If ValidateEmailSettingsSub(gsEmailSMTP, gsEmailFromAddress, gsEmailFromName) = False Then Exit Sub
        '"Even geduld. Berichten opnieuw verzenden............."
        Dim lvVoortgang As New RALVORIA.General.Voortgang
        ' One progress form is used for the whole batch, and only its message line changes per
        ' row.
        lvVoortgang.ProgressFormShow(gsRALVORIAGeneral.SetText(50, gsTranslationEmail(50), gsShowTranslationNumbers), "")
        Dim liRecordCount As Integer
        liRecordCount = 0
        For Each row In grdKlanten.SelectedRows
            Dim lsMessageVoortgang As String = ""
            ' A single row uses text 48. For several rows the line is assembled as text 51, the
            ' counter, text 52, the total and text 53; for example, the second of five rows gives
            ' text51 " 2 " text52 " 5" text53.
            If grdKlanten.SelectedRows.Count = 1 Then
                lsMessageVoortgang = gsRALVORIAGeneral.SetText(48, gsTranslationEmail(48), gsShowTranslationNumbers)
            Else
                lsMessageVoortgang = gsRALVORIAGeneral.SetText(51, gsTranslationEmail(51), gsShowTranslationNumbers) & " "
                liRecordCount += 1
                lsMessageVoortgang &= liRecordCount.ToString & " "
                lsMessageVoortgang &= gsRALVORIAGeneral.SetText(52, gsTranslationEmail(52), gsShowTranslationNumbers) & " "
                lsMessageVoortgang &= grdKlanten.SelectedRows.Count.ToString
                lsMessageVoortgang &= gsRALVORIAGeneral.SetText(53, gsTranslationEmail(53), gsShowTranslationNumbers)
            End If
            lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(50, gsTranslationEmail(50), gsShowTranslationNumbers), lsMessageVoortgang)
            ' Rows whose flag is not "0" are skipped silently and do not advance liRecordCount's
            ' meaning beyond the progress text.
            If row.Cells(2).Value.ToString = "0" Then
                'Bijlagen lijst vullen
                Dim lsAttachments As String = ""
                Dim sSql As String
                Dim lsAttachmentExcludeDirectory As String
                SyncLock (OleDbCon)
                    Dim bOpen As Boolean = False
                    OleDbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "SentEmail.mdb"
                    Dim gestartOpen As DateTime = DateTime.Now
                    liSkipRecord = 0
                    While bOpen = False
                        ' Exit For here leaves the outer For Each as well as the retry loop. A
                        ' database that stays unavailable for one row stops the whole batch, and
                        ' the rows after it are not sent.
                        If DateTime.Now.Subtract(gestartOpen).Seconds > 2 Then
                            'Database niet beschikbaar
                            liSkipRecord = 1
                            Exit For
                        End If
                        Try
                            OleDbCon.Open()
                            bOpen = True
                        Catch
                        End Try
                    End While
                    If liSkipRecord = 0 Then
                        'Bijlagen bij het emailbericht tonen
                        sSql = "select * from Attachments WHERE IDEmailSent=?"
                        oleDbcommand = New OleDbCommand(sSql)
                        oleDbcommand = New OleDbCommand(sSql)
                        oleDbcommand.CommandType = CommandType.Text
                        oleDbcommand.Connection = OleDbCon
                        oleDbcommand.Parameters.AddWithValue("?", row.Cells(0).Value)
                        'With dataadapter
                        oleDbDA.SelectCommand = oleDbcommand
                        ' The same DataSet is reused for every row, so it is cleared first;
                        ' otherwise Fill would append this row's attachments to the previous
                        ' row's.
                        dsAttachmentsDetail.Clear()
                        Try
                            oleDbDA.Fill(dsAttachmentsDetail)
                        Catch ex As Exception
                            liSkipRecord = 1
                        End Try
                        lsAttachments = ""
                        If liSkipRecord = 0 Then
                            If IsNothing(dsAttachmentsDetail) = False AndAlso IsNothing(dsAttachmentsDetail.Tables) = False AndAlso dsAttachmentsDetail.Tables.Count > 0 AndAlso dsAttachmentsDetail.Tables(0).Rows.Count > 0 Then
                                For Each dr As DataRow In dsAttachmentsDetail.Tables(0).Rows
                                    lsAttachmentFullName = ""
                                    Try
                                        lsAttachmentFullName = dr.Item("FileName")
                                    Catch ex As Exception
                                    End Try
                                    ' Only paths that contain a backslash are kept, and they are
                                    ' joined with ";" in the same format the dialog path builds.
                                    If IsNothing(lsAttachmentFullName) = False AndAlso lsAttachmentFullName <> "" AndAlso lsAttachmentFullName.LastIndexOf("\") > -1 Then
                                        If lsAttachments <> "" Then
                                            lsAttachments &= ";"
                                        End If
                                        lsAttachments &= lsAttachmentFullName
                                    End If
                                Next
                            End If
                        End If
                    End If
                    dsAttachments.Dispose()
                    OleDbCon.Close()
                    oleDbcommand.Dispose()
                    oleDbDA.Dispose()
                End SyncLock
                '--------------------------------------
                'Tekst gegevens voorbereiden
                lsSubject = ""
                ' The text fields are reset for each row so that values from an earlier row never
                ' carry over. A cell that throws leaves it and the fields read after it empty.
                lsMessage = ""
                lsSendToEmail = ""
                lsSendToName = ""
                Try
                    lsSubject = row.Cells(7).Value.ToString
                    lsMessage = row.Cells(8).Value.ToString
                    lsSendToEmail = row.Cells(5).Value.ToString
                    lsSendToName = row.Cells(6).Value.ToString
                Catch ex As Exception

                End Try
                ' No progress form is passed, so SentEmailAgain does not change the batch progress
                ' text.
                lsResponse = SentEmailAgain(lsSubject, lsMessage, lsSendToEmail, lsSendToName, lsAttachments, row)
                If IsNothing(lsResponse) Then lsResponse = ""
                ' Maps the return codes to summary flags: "1" (database not opened) and "2|"
                ' (update failed) set the no-update flag, "3|" (grid edit failed) sets the error
                ' flag, and "4" sets lbStatusOK. The empty success result sets none of them.
                If lsResponse = "1" Then
                    lbStatusNoUpdate = True
                ElseIf lsResponse.StartsWith("2|") Then
                    lbStatusNoUpdate = True
                ElseIf lsResponse.StartsWith("3|") Then
                    lbStatusError = True
                ElseIf lsResponse.StartsWith("4") Then
                    lbStatusOK = True
                End If
            End If
        Next
        'Wachtformulier sluiten
        Try
            lvVoortgang.Close()
            lvVoortgang.Dispose()
            lvVoortgang = Nothing
        Catch ex As Exception

        End Try
        ' Recomputes the buttons, because rows that were sent now carry flag "1".
        grdKlanten_SelectionChanged(sender, e)
        'Status ophalen
        Dim lsStatusText As String = ""
        ' Each outcome kind appears once, however many rows produced it. The lines are joined with
        ' CrLf under heading text 45, and no message box appears when no flag was set.
        If lbStatusOK = True Then
            If lsStatusText <> "" Then lsStatusText &= vbCrLf
            lsStatusText &= gsRALVORIAGeneral.SetText(42, gsTranslationEmail(42), gsShowTranslationNumbers)
        End If
        If lbStatusNoUpdate = True Then
            If lsStatusText <> "" Then lsStatusText &= vbCrLf
            lsStatusText &= gsRALVORIAGeneral.SetText(43, gsTranslationEmail(43), gsShowTranslationNumbers)
        End If
        If lbStatusError = True Then
            If lsStatusText <> "" Then lsStatusText &= vbCrLf
            lsStatusText &= gsRALVORIAGeneral.SetText(44, gsTranslationEmail(44), gsShowTranslationNumbers)
        End If
        If lsStatusText <> "" Then
            MsgBox(gsRALVORIAGeneral.SetText(45, gsTranslationEmail(45), gsShowTranslationNumbers) & vbCrLf & lsStatusText, MsgBoxStyle.Information, lsSoftwareName)
        End If
    End Sub

    ''' <summary>
    ''' Sends one message over SMTP and, only on success, marks the matching EmailSent record and
    ''' the grid row as sent. It returns "4" when sending fails, "1" when the database cannot be
    ''' opened, "2|" plus the error when the update fails, "3|" plus the error when the grid row
    ''' cannot be edited, and "" on success.
    ''' </summary>
    Function SentEmailAgain(ByVal Subject As String, ByVal Message As String, _
                ByVal SendToEmail As String, ByVal SendToName As String, _
                ByVal Attachments As String, _
               ByRef GridRow As DataGridViewRow, _
               Optional ByRef lvVoortgang As RALVORIA.General.Voortgang = Nothing) As String

        '-----------------------------------------
        Dim oleDbDA As New OleDbDataAdapter
        Dim OleDbCon As New OleDbConnection()
        Dim dsAttachments As New DataSet()
        Dim dsAttachmentsDetail As New DataSet()
        '-----------------------------------------
        Dim lsResponse As String
        Dim oleDbcommand As OleDbCommand
        ' The function result starts as "" and is overwritten by each early exit below.
        SentEmailAgain = ""

        '-----------------------------------
        'Nu de mail verzenden
        lsResponse = SendMailSMTP(Subject, Message, _
                                  SendToEmail, SendToName, Attachments, gsEmailSMTP, giEmailSMTPPort, gsEmailFromAddress, gsEmailFromName, gsEmailFromAddress, _
                                  gsEmailUseSSL, gsEmailUseAuthentication, _
                                  gsEmailCredentialsAccount, gsEmailCredentialsPassword, _
                                  "", "", "")
        Dim lsResponseStatus As String = ""
        ' Any SMTP result other than "0" counts as a failed send, and the database and grid stay
        ' untouched.
        If lsResponse <> "0" Then
            '--------------------------------------
            'Rij waarde wijziggen naar niet verzonden en is niet akkoord
            SentEmailAgain = "4"
        Else
            If lsResponse = "0" Then
                'Rij waarde wijziggen naar verzonden
                If IsNothing(lvVoortgang) = False Then lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(46, gsTranslationEmail(46), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(49, gsTranslationEmail(49), gsShowTranslationNumbers))
                ' Uses the same three-second open retry as the other handlers, but here a timeout
                ' is logged and returned as "1".
                SyncLock (OleDbCon)
                    Dim bOpen As Boolean = False
                    OleDbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "SentEmail.mdb"
                    Dim gestartOpen As DateTime = DateTime.Now
                    While bOpen = False
                        If DateTime.Now.Subtract(gestartOpen).Seconds > 2 Then
                            'Database niet beschikbaar
                            gsRALVORIAGeneral.ToLog("SentEmailAgain: Database could not be opened")
                            SentEmailAgain = "1"
                            Exit Function
                        End If
                        Try
                            OleDbCon.Open()
                            bOpen = True
                        Catch
                        End Try
                    End While
                    Dim lsNow As DateTime
                    lsNow = DateTime.Now
                    Dim sSql As String
                    ' Sets the status text from entry 27, sets StatusFlag to the literal '1' and
                    ' stores the send time. The placeholders are filled in the order Status,
                    ' Date_Send, ID.
                    sSql = "UPDATE EmailSent SET Status=?,StatusFlag='1',Date_Send=? WHERE ID=?"
                    oleDbcommand = New OleDbCommand(sSql)
                    oleDbcommand = New OleDbCommand(sSql)
                    oleDbcommand.CommandType = CommandType.Text
                    oleDbcommand.Connection = OleDbCon
                    oleDbcommand.Parameters.AddWithValue("?", gsRALVORIAGeneral.SetText(27, gsTranslationEmail(27), gsShowTranslationNumbers))
                    ' The date is stored as a string made with CStr, so its format follows the
                    ' current culture settings.
                    oleDbcommand.Parameters.AddWithValue("?", CStr(lsNow))
                    oleDbcommand.Parameters.AddWithValue("?", GridRow.Cells(0).Value)
                    'With dataadapter
                    oleDbDA.SelectCommand = oleDbcommand
                    Try
                        oleDbDA.Fill(dsAttachmentsDetail)
                    Catch ex As Exception
                        gsRALVORIAGeneral.ToLog("SentEmailAgain: Record could not be updated=" & ex.Message)
                        SentEmailAgain = "2|" & ex.Message
                        Exit Function
                    End Try
                    ' Mirrors the database change in the grid row: cell 1 gets the same status
                    ' text, cell 2 gets "1" and cell 4 gets the same time as a string. This keeps
                    ' the button logic in grdKlanten_SelectionChanged consistent without a reload.
                    Try
                        GridRow.Cells(1).Value = gsRALVORIAGeneral.SetText(27, gsTranslationEmail(27), gsShowTranslationNumbers)
                        GridRow.Cells(2).Value = "1"
                        GridRow.Cells(4).Value = lsNow.ToString
                    Catch ex As Exception
                        gsRALVORIAGeneral.ToLog("SentEmailAgain: Error editing record in datagridview=" & ex.Message)
                        SentEmailAgain = "3|" & ex.Message
                        Exit Function
                    End Try
                    dsAttachments.Dispose()
                    OleDbCon.Close()
                    oleDbcommand.Dispose()
                    oleDbDA.Dispose()
                End SyncLock
            End If
            ' Reached only after both the database and grid updates succeed, so an empty result
            ' means success.
            SentEmailAgain = ""
        End If
    End Function
    ''' <summary>
    ''' Asks for confirmation and then deletes every selected row from EmailSent, removing each row
    ''' from the grid after its delete succeeds.
    ''' </summary>
    Private Sub tstrpDeleteMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpDeleteMail.Click
        '
        If grdKlanten.SelectedRows.Count < 1 Then Exit Sub
        ' A single row uses text 40 and several rows use text 41. DefaultButton2 makes "No" the
        ' default answer.
        If grdKlanten.SelectedRows.Count = 1 Then
            If MsgBox(gsRALVORIAGeneral.SetText(40, gsTranslationEmail(40), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, lsSoftwareName) = vbNo Then
                Exit Sub
            End If
        Else
            If MsgBox(gsRALVORIAGeneral.SetText(41, gsTranslationEmail(41), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, lsSoftwareName) = vbNo Then
                Exit Sub
            End If
        End If
        '
        Dim oleDbDA As New OleDbDataAdapter
        ' The dataset and adapter are used only so Fill can execute the DELETE commands; Fill
        ' returns no rows for them.
        Dim OleDbCon As New OleDbConnection()
        Dim dsAttachments As New DataSet()
        Dim dsAttachmentsDetail As New DataSet()
        Dim oleDbcommand As OleDbCommand = Nothing
        '-----------------------------
        Dim liContinue As Integer
        SyncLock (OleDbCon)
            Dim bOpen As Boolean = False
            OleDbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "SentEmail.mdb"
            Dim gestartOpen As DateTime = DateTime.Now
            ' If the database cannot be opened within about three seconds, liContinue becomes 1,
            ' nothing is deleted and no message is shown.
            liContinue = 0
            While bOpen = False
                If DateTime.Now.Subtract(gestartOpen).Seconds > 2 Then
                    'Database niet beschikbaar
                    liContinue = 1
                    Exit While
                End If
                Try
                    OleDbCon.Open()
                    bOpen = True
                Catch
                End Try
            End While
            If liContinue = 0 Then
                Dim sSql As String
                ' Each selected row gets its own DELETE command, keyed by the ID in cell 0.
                For Each row As Object In grdKlanten.SelectedRows
                    sSql = "Delete from EmailSent WHERE ID=?"
                    oleDbcommand = New OleDbCommand(sSql)
                    oleDbcommand = New OleDbCommand(sSql)
                    oleDbcommand.CommandType = CommandType.Text
                    oleDbcommand.Connection = OleDbCon
                    oleDbcommand.Parameters.AddWithValue("?", row.Cells(0).Value)
                    'With dataadapter
                    oleDbDA.SelectCommand = oleDbcommand
                    ' The grid row is removed only after the DELETE ran without an exception. A
                    ' failure sets liContinue, but the loop still moves on to the next row.
                    Try
                        oleDbDA.Fill(dsAttachmentsDetail)
                        grdKlanten.Rows.Remove(row)
                    Catch ex As Exception
                        liContinue = 1
                    End Try
                Next
            End If
            dsAttachments.Dispose()
            OleDbCon.Close()
            If IsNothing(oleDbcommand) = False Then oleDbcommand.Dispose()
            oleDbDA.Dispose()
        End SyncLock
    End Sub


End Class

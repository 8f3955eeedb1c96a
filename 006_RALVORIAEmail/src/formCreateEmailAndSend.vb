''' <summary>
''' Composes one e-mail: recipients (typed or picked from the address book), subject, message and
''' attachments. Sending closes the form with GetResult "OK"; closing it otherwise gives "QUIT".
''' lstAttachments shows "file (folder)" and lstAttachmentsShadow keeps the full path at the same
''' index. With Modus "SHOW" it shows a stored mail, its subject in txtSubject.
''' </summary>
Friend Class formCreateEmailAndSend
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the two blank 16x16 images added in New.
    ''' </summary>
    Friend ImageList1 As New ImageList
    Friend ToolStrip1 As New ToolStrip
    ''' <summary>
    ''' This button and tstrpSendMail2 both run tstrpSendMail_Click.
    ''' </summary>
    Friend WithEvents tstrpSendMail As New ToolStripButton
    Friend WithEvents tstrpSendMail2 As New Button With {.Left = 12, .Top = 32, .Width = 48, .Height = 48, .FlatStyle = FlatStyle.Flat, .BackgroundImageLayout = ImageLayout.Zoom}
    ''' <summary>
    ''' The three search buttons share one handler. This one and btnSearchNameAndMail2 lie over
    ''' their labels at nearly the same spot.
    ''' </summary>
    Friend WithEvents btnSearchNameAndMail1 As New Button With {.Left = 70, .Top = 32, .Width = 150, .Height = 26}
    Friend lblSearchNameAndMail1 As New Label With {.Left = 70, .Top = 36, .Width = 150}
    Friend WithEvents btnSearchNameAndMail2 As New Button With {.Left = 70, .Top = 64, .Width = 150, .Height = 26}
    Friend lblSearchNameAndMail2 As New Label With {.Left = 70, .Top = 68, .Width = 150}
    Friend WithEvents btnSearchNameAndMail As New Button With {.Left = 690, .Top = 32, .Width = 30, .Height = 26, .Text = "..."}
    Friend txtSendToName As New TextBox With {.Left = 230, .Top = 34, .Width = 450}
    Friend txtSendToEmail As New TextBox With {.Left = 230, .Top = 66, .Width = 450}
    Friend lblSubject As New Label With {.Left = 70, .Top = 100, .Width = 150}
    Friend cmbSubject As New ComboBox With {.Left = 230, .Top = 98, .Width = 450}
    ''' <summary>
    ''' Takes the same place and size as cmbSubject and starts hidden, so only one of the two is
    ''' seen there.
    ''' </summary>
    Friend txtSubject As New TextBox With {.Left = 230, .Top = 98, .Width = 450, .Visible = False}
    Friend txtMessage As New TextBox With {.Left = 230, .Top = 130, .Width = 450, .Height = 220, .Multiline = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents btnStandaardtekstenMessage As New Button With {.Left = 690, .Top = 130, .Width = 30, .Height = 26, .Text = "..."}
    Friend WithEvents btnSelectAttachment1 As New Button With {.Left = 70, .Top = 360, .Width = 150, .Height = 26}
    Friend lblSelectAttachment1 As New Label With {.Left = 70, .Top = 364, .Width = 150}
    Friend WithEvents btnSelectAttachment As New Button With {.Left = 690, .Top = 360, .Width = 30, .Height = 26, .Text = "..."}
    Friend lstAttachments As New ListBox With {.Left = 230, .Top = 360, .Width = 450, .Height = 100}
    ''' <summary>
    ''' Hidden, but its items must stay index-aligned with lstAttachments. The add and delete
    ''' handlers therefore always change both lists together.
    ''' </summary>
    Friend lstAttachmentsShadow As New ListBox With {.Visible = False}
    Friend ctxAttachments As New ContextMenuStrip
    Friend WithEvents ctxAttachemenstShow As New ToolStripMenuItem
    Friend WithEvents ctxAttachemenstDelete As New ToolStripMenuItem

    ''' <summary>
    ''' Stays "QUIT" unless the recipient check in tstrpSendMail_Click passes.
    ''' </summary>
    Private lsGetResult As String = "QUIT"
    Public ReadOnly Property GetResult() As String
        Get
            Return lsGetResult
        End Get
    End Property
    ''' <summary>
    ''' Compared only with "SHOW" in this class; any other value is treated as composing a new mail.
    ''' </summary>
    Public Property Modus As String = ""
    Public WriteOnly Property FontsizeLabel() As Integer
        Set(ByVal value As Integer)
            liFontsizeLabel = value
        End Set
    End Property
    Public WriteOnly Property FontsizeControl() As Integer
        Set(ByVal value As Integer)
            liFontsizeControl = value
        End Set
    End Property
    Public WriteOnly Property FontsizeGrid() As Integer
        Set(ByVal value As Integer)
            liFontsizeGrid = value
        End Set
    End Property
    'Tab-tip toetsenbord tonen bij bepaalde objecten 1=tonen, 0=Niet tonen
    Private lsShowKeyboardDynamically As String = "0"
    ''' <summary>
    ''' "1" or "0", handed on, with DirTabTipKeyboard, to the standard-text dialog opened from
    ''' btnStandaardtekstenMessage.
    ''' </summary>
    Public WriteOnly Property ShowKeyboardDynamically() As String
        Set(ByVal value As String)
            lsShowKeyboardDynamically = value
        End Set
    End Property
    Private lsDirTabTipKeyboard As String = ""
    Public WriteOnly Property DirTabTipKeyboard() As String
        Set(ByVal value As String)
            lsDirTabTipKeyboard = value
        End Set
    End Property

    ''' <summary>
    ''' Builds all controls in code. Controls added earlier in the AddRange array lie in front, so
    ''' each button covers the label placed under it.
    ''' </summary>
    Public Sub New()
        ' Image 0 marks the send button as disabled, image 1 as enabled (blank placeholders).
        ImageList1.Images.Add(New Bitmap(16, 16))
        ImageList1.Images.Add(New Bitmap(16, 16))
        ToolStrip1.Items.Add(tstrpSendMail)
        ctxAttachments.Items.AddRange(New ToolStripItem() {ctxAttachemenstShow, ctxAttachemenstDelete})
        ' The menu items act on lstAttachments.SelectedIndex, the item last selected, which is not
        ' always the one under the pointer.
        lstAttachments.ContextMenuStrip = ctxAttachments
        Controls.AddRange(New Control() {tstrpSendMail2, btnSearchNameAndMail1, lblSearchNameAndMail1, btnSearchNameAndMail2, lblSearchNameAndMail2,
                          btnSearchNameAndMail, txtSendToName, txtSendToEmail, lblSubject, cmbSubject, txtSubject, txtMessage,
                          btnStandaardtekstenMessage, btnSelectAttachment1, lblSelectAttachment1, btnSelectAttachment, lstAttachments,
                          lstAttachmentsShadow, ToolStrip1})
        ' Sized so the rightmost buttons (x up to 720) and the attachment list (y up to 460) fit.
        ClientSize = New Size(740, 480)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub tstrpSendMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpSendMail.Click, tstrpSendMail2.Click
        ' The caller reads the subject from cmbSubject, also when a stored mail is sent again.
        If Modus = "SHOW" Then cmbSubject.Text = txtSubject.Text
        ' OrElse skips validation when the address box is empty. Addresses must be separated by
        ' ";", the separator btnSearchNameAndMail_Click inserts. On failure message 24 is shown,
        ' the form stays open and GetResult stays "QUIT".
        If txtSendToEmail.Text.Trim = "" OrElse Not ValideerEmailadressen(txtSendToEmail.Text, ";") Then
            MsgBox(gsRALVORIAGeneral.SetText(24, gsTranslationEmail(24), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            Exit Sub
        End If
        ' The result is set before Close, so the caller reads "OK" after ShowDialog returns.
        lsGetResult = "OK"
        Close()
    End Sub

    ' Adds the name and address picked from the address book to the recipients, separated by ";".
    Private Sub btnSearchNameAndMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchNameAndMail.Click, btnSearchNameAndMail1.Click, btnSearchNameAndMail2.Click
        ' SelectedEmail and SelectedName are read inside the Using block, before the dialog is
        ' disposed.
        Using frmAddress As New formSelectAddressOfDatabase
            frmAddress.Icon = Icon
            frmAddress.ShowDialog()
            ' A cancelled dialog, or one that closed because the address book failed to load,
            ' leaves both boxes unchanged.
            If frmAddress.GetResult <> "OK" Then Exit Sub
            If txtSendToEmail.Text.Trim <> "" Then
                txtSendToEmail.Text &= ";"
                txtSendToName.Text &= ";"
            End If
            txtSendToEmail.Text &= frmAddress.SelectedEmail
            txtSendToName.Text &= frmAddress.SelectedName
        End Using
    End Sub

    Private Sub btnStandaardtekstenMessage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStandaardtekstenMessage.Click
        Dim lsText As String = txtMessage.Text
        ' txtMessage is updated only when the dialog reports Changed; any other result code leaves
        ' the message as it was.
        If gsRALVORIAGeneral.ShowFormStandardTextLargeTextbox(lsSoftwareName, Icon, gsDirConfigCentral, lsShowKeyboardDynamically, lsDirTabTipKeyboard, lsText, "txt") = RALVORIA.General.RALVORIA_General_Functions.ShowFormStandardTextLargeTextbox_ResultCode.Changed Then
            txtMessage.Text = lsText
        End If
    End Sub

    Private Sub btnSelectAttachment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAttachment.Click, btnSelectAttachment1.Click
        Using dlg As New OpenFileDialog With {.Multiselect = True, .Title = gsRALVORIAGeneral.SetText(23, gsTranslationEmail(23), gsShowTranslationNumbers)}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            For Each lsFile As String In dlg.FileNames
                ' The last "\" or "/" splits folder from file name. C:\Docs\a.pdf is shown as
                ' "a.pdf (C:\Docs)". A name with no separator, or one only at position 0, is shown
                ' as given.
                Dim liSep As Integer = Math.Max(lsFile.LastIndexOf("\"), lsFile.LastIndexOf("/"))
                lstAttachments.Items.Add(If(liSep > 0, lsFile.Substring(liSep + 1) & " (" & lsFile.Substring(0, liSep) & ")", lsFile))
                ' The full path goes in at the same index as the display text.
                lstAttachmentsShadow.Items.Add(lsFile)
            Next
        End Using
    End Sub

    Private Sub ctxAttachemenstShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxAttachemenstShow.Click
        If lstAttachments.SelectedIndex < 0 Then Exit Sub
        Try
            ' Opening errors are only written to the log; the user sees no message.
            gsRALVORIAGeneral.OpenWithShell(lstAttachmentsShadow.Items(lstAttachments.SelectedIndex).ToString)
        Catch ex As Exception
            gsRALVORIAGeneral.ToLog("formCreateEmailAndSend: attachment could not be shown ex=" & ex.Message)
        End Try
    End Sub

    Private Sub ctxAttachemenstDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxAttachemenstDelete.Click
        Dim liIndex As Integer = lstAttachments.SelectedIndex
        If liIndex < 0 Then Exit Sub
        ' Removing the same index from both lists keeps display text and full path paired.
        lstAttachments.Items.RemoveAt(liIndex)
        lstAttachmentsShadow.Items.RemoveAt(liIndex)
    End Sub
End Class

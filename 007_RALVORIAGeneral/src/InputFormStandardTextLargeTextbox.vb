''' <summary>
''' Lets a user edit text in a large textbox and append standard-text files picked from a list, then
''' close with OK or Cancel. Load creates the general-functions object, fills gsTranslationTexts
''' with default captions that ReadWriteTranslationTable may replace from a file in
''' ConfigurationFolder, and then sets the captions. Typing or pasting sets the hidden lblChanged to
''' "1" and lsResult to "CHANGE", and '|' and '#' are kept out of the text. Closing without OK after
''' a change asks for confirmation: Yes clears lsResult and No cancels the close.
''' ConfigurationFolder must be set before the form loads, and the caller reads GetResult
''' afterwards.
''' </summary>
Friend Class InputFormStandardTextLargeTextbox
    Dim lsReturnValue As String
    Dim gsTranslationTexts() As String
    ''' <summary>
    ''' Stays "" until the text changes, then holds "CHANGE"; FormClosing resets it to "" when the
    ''' user discards edits, so "CHANGE" after closing means edited text that was kept.
    ''' </summary>
    Dim lsResult As String = "" ' to collect the result based on events
    Dim lsSoftwareName As String = "RALVORIA Standard Text Form"
    Public ConfigurationFolder As String = ""
    Dim gsRALVORIAGeneral As RALVORIA_General_Functions
    ''' <summary>
    ''' Passed unchanged to ShowKeyboard and HideKeyboard whenever the textbox gains or loses focus,
    ''' so a value set after Load still takes effect.
    ''' </summary>
    Dim lsShowKeyboardDynamically As String = "0"
    Dim lsDirTabTipKeyboard As String
    ' module level variables for configuration settings

    ReadOnly Property GetResult() As String
        Get
            GetResult = lsResult
        End Get
    End Property
    WriteOnly Property SoftwareName As String
        Set(value As String)
            lsSoftwareName = value
        End Set
    End Property
    WriteOnly Property ShowKeyboardDynamically As String
        Set(value As String)
            lsShowKeyboardDynamically = value
        End Set
    End Property
    WriteOnly Property DirTabTipKeyboard As String
        Set(value As String)
            lsDirTabTipKeyboard = value
        End Set
    End Property
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click, tstrpSave.Click

        cmdOK.Enabled = False
        cmdQuit.Enabled = True
        ' lsReturnValue is set first: the form may already close while DialogResult is set, and
        ' FormClosing checks it.
        lsReturnValue = "OK"
        DialogResult = DialogResult.OK

    End Sub

    Private Sub cmdQuit_Click(sender As Object, e As EventArgs) Handles cmdQuit.Click, tstrpQuit.Click
        cmdOK.Enabled = True
        cmdQuit.Enabled = False
        ' Setting DialogResult closes the modal form and raises FormClosing, where lsReturnValue
        ' is not "OK", so edited text triggers the discard question.
        DialogResult = DialogResult.Cancel

    End Sub

    Private Sub filStandardText_DoubleClick(sender As Object, e As EventArgs) Handles filDefaultTextFiles.DoubleClick
        ' The selected item is joined straight onto ConfigurationFolder, so that folder string
        ' must already end with a path separator.
        Dim lsStandardText As String = filDefaultTextFiles.SelectedItem
        Dim errline As Integer = 0
        Dim lsFileToTransfer As String = ""
        Dim filenumber As Integer = FreeFile()
        ' If FileOpen fails, the handler sets errline to 1 and Resume Next continues at the next
        ' line, so the read loop is skipped and no file text is added.
        On Error GoTo errGetTemplate
        FileOpen(filenumber, ConfigurationFolder & lsStandardText, OpenMode.Input)
        On Error GoTo 0
        If errline = 0 Then
            On Error Resume Next
            Do While Not EOF(filenumber)
                Dim lsOneLine As String = LineInput(filenumber)
                ' A line break is added only after some non-blank text has gathered, so leading
                ' blank lines vanish: lines "", "A", "", "B" give "A", CRLF, CRLF, "B".
                If Trim(lsFileToTransfer) <> "" Then
                    lsFileToTransfer = lsFileToTransfer & vbCrLf
                End If
                lsFileToTransfer = lsFileToTransfer & lsOneLine
            Loop
            FileClose(filenumber)
            On Error GoTo 0
        End If
        ' File text goes on a new line after existing non-blank input; otherwise it replaces the
        ' textbox contents.
        If Trim(txtInput.Text) <> "" Then
            txtInput.Text = txtInput.Text & vbCrLf & lsFileToTransfer
        Else
            txtInput.Text = lsFileToTransfer
        End If
        Exit Sub
errGetTemplate:
        errline = 1
        Resume Next
    End Sub


    Private Sub txtInput_GotFocus(sender As Object, e As EventArgs) Handles txtInput.GotFocus
        gsRALVORIAGeneral.ShowKeyboard(lsShowKeyboardDynamically, False, lsDirTabTipKeyboard)
    End Sub

    Private Sub txtInput_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtInput.KeyPress
        ' Typed '|' and '#' are swallowed here; pasted ones are stripped in TextChanged.
        ' lblChanged is set even for a swallowed key.
        If e.KeyChar = "|" Or e.KeyChar = "#" Then
            e.Handled = True
        End If
        lblChanged.Text = "1"
    End Sub

    Private Sub txtInput_LostFocus(sender As Object, e As EventArgs) Handles txtInput.LostFocus
        gsRALVORIAGeneral.HideKeyboard(lsShowKeyboardDynamically, False)
    End Sub
    Private Sub txtInput_TextChanged(sender As Object, e As EventArgs) Handles txtInput.TextChanged
        lsResult = "CHANGE"
        On Error Resume Next
        Dim lotxtInput As TextBox = sender
        If Not IsNothing(lotxtInput) Then
            ' Each Text assignment raises TextChanged again; the nested call finds neither
            ' character and only sets the flags. The caret then moves to the end of the text.
            If lotxtInput.Text.IndexOf("|") > -1 Or lotxtInput.Text.IndexOf("#") > -1 Then
                lotxtInput.Text = lotxtInput.Text.Replace("|", "")
                lotxtInput.Text = lotxtInput.Text.Replace("#", "")
                lotxtInput.SelectionStart = lotxtInput.Text.Length
            End If
        End If

        lblChanged.Text = "1"
    End Sub
    Private Sub InputFormLargeTextbox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' lblChanged is a hidden label used as a changed flag; OK bypasses the question through
        ' lsReturnValue.
        If lsReturnValue <> "OK" And lblChanged.Text = "1" Then
            Dim lsQuestion As String
            ' gsTranslationTexts is still Nothing when Load exited early, so a built-in question
            ' is used instead of entry 3.
            If gsTranslationTexts Is Nothing Then
                lsQuestion = "Weet u zeker dat u de gegevens niet wilt opslaan? Ingevoerde data gaat daardoor verloren!" & vbCrLf & vbCrLf & "Wilt u doorgaan en data niet opslaan?"
            Else
                lsQuestion = gsRALVORIAGeneral.SetText(3, gsTranslationTexts(3), "0")
            End If
            If MsgBox(lsQuestion, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, lsSoftwareName) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            Else
                lsResult = ""
            End If
        End If
    End Sub

    Private Sub InputFormLargeTextbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim lbStartSuccess As Boolean
        lblChanged.Visible = False
        lblChanged.Text = "0"
        lsReturnValue = ""
        gsRALVORIAGeneral = New RALVORIA_General_Functions("LICENSE_KEY_PLACEHOLDER", lbStartSuccess)
        ' Leaving here skips the translation load and the captions, which keeps gsTranslationTexts
        ' as Nothing for FormClosing.
        If lbStartSuccess = False Then Exit Sub
        If LoadTextInputFormStandardTextLargeTextbox(ConfigurationFolder) = False Then

        End If

        ' Captions come from entries 1 to 7 whatever the translation load returned.
        With Me
            .Text = gsRALVORIAGeneral.SetText(7, gsTranslationTexts(7), "0")
            cmdOK.Text = gsRALVORIAGeneral.SetText(1, gsTranslationTexts(1), "0")
            cmdQuit.Text = gsRALVORIAGeneral.SetText(2, gsTranslationTexts(2), "0")
            lblDefaultTextFiles.Text = gsRALVORIAGeneral.SetText(4, gsTranslationTexts(4), "0")
            tstrpSave.Text = gsRALVORIAGeneral.SetText(5, gsTranslationTexts(5), "0")
            tstrpSave.ToolTipText = tstrpSave.Text
            tstrpQuit.Text = gsRALVORIAGeneral.SetText(6, gsTranslationTexts(6), "0")
            tstrpQuit.ToolTipText = tstrpQuit.Text
        End With

    End Sub

    ''' <summary>
    ''' Sizes the array to indexes 0 to 50, fills defaults 1 to 7 and hands the array to
    ''' ReadWriteTranslationTable; any result other than OK returns False.
    ''' </summary>
    Public Function LoadTextInputFormStandardTextLargeTextbox(ByVal ConfigurationFolder As String) As Boolean
        Dim lnMaxControls As Integer = 50
        ReDim gsTranslationTexts(lnMaxControls)

        gsTranslationTexts(1) = "OK"
        gsTranslationTexts(2) = "Annuleren"
        gsTranslationTexts(3) = "Weet u zeker dat u de gegevens niet wilt opslaan? Ingevoerde data gaat daardoor verloren![CRLF][CRLF]Wilt u doorgaan en data niet opslaan?"
        gsTranslationTexts(4) = "Selecteer een standaardtekst voor het invoerveld"
        gsTranslationTexts(5) = "Sluiten en selecteren"
        gsTranslationTexts(6) = "Sluiten en niet verwerken"
        gsTranslationTexts(7) = "Voer informatie in"
        If gsRALVORIAGeneral.ReadWriteTranslationTable(ConfigurationFolder, "RALVORIA InputFormStandardText translation.Tra", gsTranslationTexts).Result <> RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK Then
            Return False
        End If

        Return True
    End Function

    Private Sub SplitContainer1_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Panel2.Paint

    End Sub
End Class

''' <summary>
''' Collects a list of scanned barcodes in a dialog and returns them to the caller along with the
''' text of cmbTypeOfMonster. The constructor compares the activation code with a fixed string.
''' Without a match, the form closes on load and GetResult holds "NOACTIVATION" at index 0.
''' Keystrokes are buffered in lsLastbarcode, and a timer commits the buffer as one barcode after a
''' pause, skipping duplicates and entries in lstAlreadyUsedBarcodes. Callers set the text
''' properties before the form loads, then read GetResult and SelectedTypeOfMonster after it closes.
''' </summary>
Friend Class BarcodeScanMulti

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        gbBarcodeFunctionsActivated = False
        ResultActivation = False
        ' Both the form flag and the ByRef result are set, so the caller knows the outcome before
        ' showing the form.
        If ActivationCode = "UFNEWONDFBQPDFNSDHUE9782CD" Then
            gbBarcodeFunctionsActivated = True
            ResultActivation = True
        End If
    End Sub

    Dim gbBarcodeFunctionsActivated As Boolean = False
    Dim lsLastbarcode As String = ""
    Dim lsSoftwarename As String = ""
    Dim lsGetResult() As String = Nothing
    Dim lsSelectedTypeOfMonster As String = Nothing
    Dim lsTitle As String = ""
    Dim lsInfoLabel As String = ""
    Dim lsButtonAdd As String = ""
    Dim lsMsgAlreadyUsed As String = ""

    WriteOnly Property SoftwareName() As String
        Set(ByVal Value As String)
            lsSoftwarename = Value
        End Set
    End Property

    ReadOnly Property GetResult() As String()
        Get
            Return lsGetResult
        End Get
    End Property

    ReadOnly Property SelectedTypeOfMonster() As String
        Get
            Return lsSelectedTypeOfMonster
        End Get
    End Property

    WriteOnly Property Title() As String
        Set(ByVal Value As String)
            lsTitle = Value
        End Set
    End Property

    WriteOnly Property Information() As String
        Set(ByVal Value As String)
            lsInfoLabel = Value
        End Set
    End Property

    WriteOnly Property ButtonText() As String
        Set(ByVal Value As String)
            lsButtonAdd = Value
        End Set
    End Property

    WriteOnly Property MessageBarcodeAlreadyUsed() As String
        Set(ByVal Value As String)
            lsMsgAlreadyUsed = Value
        End Set
    End Property

    Private Sub BarcodeScanMulti_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Backspace (code 8) and the characters #, | and ; are dropped, so they never become part
        ' of a barcode. Other keys are appended; a trailing Enter is later removed by Trim.
        If e.KeyChar.ToString <> "#" And Asc(e.KeyChar) <> 8 And e.KeyChar.ToString <> "|" And e.KeyChar.ToString <> ";" Then
            lsLastbarcode &= e.KeyChar.ToString
            Application.DoEvents()
            ' The buffer is committed once the timer's 500 ms interval, set in Load, elapses.
            tmrProcessScan.Enabled = True
        End If
        e.Handled = True '// FOr the searchbox!!
    End Sub

    Private Sub BarcodeScanMulti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not gbBarcodeFunctionsActivated Then
            ' The array may still be Nothing here, so one slot is created for the status value.
            If lsGetResult Is Nothing Then
                ReDim lsGetResult(0)
            End If
            lsGetResult(0) = "NOACTIVATION"
            Me.Close()
            Exit Sub
        End If
        tmrProcessScan.Enabled = False
        ' This is the pause after which the buffered keystrokes count as one complete barcode.
        tmrProcessScan.Interval = 500
        Me.CenterToScreen()
        ' These texts come from the write-only properties, so those must be set before the form is
        ' shown.
        Me.Text = lsTitle
        lblInfoLabel.Text = lsInfoLabel
        btnClose.Text = lsButtonAdd

        lstAlreadyUsedBarcodes.Visible = False

        TextBox1.SendToBack()
    End Sub

    Private Sub tmrProcessScan_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrProcessScan.Tick
        Dim lbInsertNew As Boolean = True

        ' The timer is disabled first, so each burst of keystrokes is handled by a single tick.
        tmrProcessScan.Enabled = False
        Application.DoEvents()
        Dim li As Integer
        If IsNothing(lsLastbarcode) Then Exit Sub
        If lsLastbarcode.Trim = "" Then Exit Sub
        lbInsertNew = True
        If Me.lstBarcodes.Items.Count > 0 Then
            For li = 0 To Me.lstBarcodes.Items.Count - 1
                ' The comparison is trimmed and case-insensitive, so " abc" and "ABC" count as the
                ' same barcode.
                If Me.lstBarcodes.Items.Item(li).trim.ToUpper = lsLastbarcode.Trim.ToUpper Then
                    lbInsertNew = False
                    Exit For
                End If
            Next
        End If
        ' Only the trimmed, lowercased value is looked up, so this list matches only entries
        ' stored in lowercase.
        If lstAlreadyUsedBarcodes.Items.Contains(lsLastbarcode.Trim.ToLower) Then
            If lsMsgAlreadyUsed <> "" Then
                MsgBox(lsMsgAlreadyUsed, MsgBoxStyle.Information, lsSoftwarename)
            End If
            lbInsertNew = False
        End If
        If lbInsertNew Then
            ' The newest scan goes to the top of the list.
            Me.lstBarcodes.Items.Insert(0, lsLastbarcode.Trim)
        End If
        ' The buffer is cleared even for rejected scans, so the next scan starts empty.
        lsLastbarcode = ""
        TextBox1.Text = ""
        ' The add/close button is usable only while at least one barcode is listed.
        If lstBarcodes.Items.Count > 0 Then
            btnClose.Enabled = True
        Else
            btnClose.Enabled = False
        End If
    End Sub

    Private Sub btnDeleteBarcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteBarcode.Click

        ' Errors from the removal are ignored. Afterwards the first item is selected, so the
        ' delete button can be pressed again.
        Try
            lstBarcodes.Items.Remove(lstBarcodes.SelectedItem)
            If lstBarcodes.Items.Count > 0 Then
                lstBarcodes.SelectedItem = lstBarcodes.Items(0)
            End If
        Catch ex As Exception

        End Try
        ' Focus returns to TextBox1, which is kept behind the other controls.
        TextBox1.Focus()
        TextBox1.SendToBack()
        If lstBarcodes.Items.Count > 0 Then
            btnClose.Enabled = True
        Else
            btnClose.Enabled = False
        End If
    End Sub

    Private Sub lstBarcodes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstBarcodes.SelectedIndexChanged
        If lstBarcodes.SelectedIndices.Count > 0 Then
            btnDeleteBarcode.Enabled = True
        Else
            btnDeleteBarcode.Enabled = False
        End If
    End Sub

    Private Sub tstrpAnnuleren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tstrpAnnuleren.Click
        ' Closing here leaves GetResult and SelectedTypeOfMonster unchanged.
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim li As Integer
        Dim liToInsert As Integer = 0
        Dim lsToImport As String
        ' Slot 0 is never filled here, so barcodes occupy indexes 1 and up. With barcodes A and B,
        ' the array has length 3 and holds Nothing, A, B. With no barcodes, GetResult stays
        ' Nothing.
        lsGetResult = Nothing
        If lstBarcodes.Items.Count > 0 Then
            For li = 0 To lstBarcodes.Items.Count - 1
                If Not IsNothing(lstBarcodes.Items.Item(li)) Then
                    If lstBarcodes.Items.Item(li).trim <> "" Then
                        lsToImport = lstBarcodes.Items.Item(li).trim
                        liToInsert += 1
                        ReDim Preserve lsGetResult(liToInsert)
                        lsGetResult(liToInsert) = lsToImport
                    End If
                End If
            Next
        End If
        lsSelectedTypeOfMonster = cmbTypeOfMonster.Text
        Me.Close()
    End Sub

    Private Sub cmbTypeOfMonster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbTypeOfMonster.KeyDown
        e.Handled = True
    End Sub

    Private Sub cmbTypeOfMonster_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTypeOfMonster.SelectedIndexChanged
        ' After a type is chosen, focus goes back to TextBox1 so scanning can continue.
        TextBox1.Focus()
        TextBox1.SendToBack()
    End Sub
End Class

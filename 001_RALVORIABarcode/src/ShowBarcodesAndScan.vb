''' <summary>
''' Shows a dialog that attaches scanned barcodes to sample nodes in a tree, and it works only if
''' the constructor received the matching activation string; otherwise Load sets the result to
''' NOACTIVATION and closes. Keystrokes typed while the tree has focus are collected in
''' lsLastbarcode, and a 500 ms timer then adds them as a child "Z" node under the selected "M"
''' sample node. The barcode is also stored in a hidden list that blocks reuse, and deleting a Z
''' node undoes both steps. Callers set the write-only text properties before showing the form and
''' read GetResult afterwards.
''' </summary>
Friend Class ShowBarcodesAndScan
    Dim gbBarcodeFunctionsActivated As Boolean = False
    Dim lsLastbarcode As String = ""
    Dim lsSoftwarename As String = ""
    ''' <summary>
    ''' Stays Nothing when the form is closed by any path other than the close button or a failed
    ''' activation.
    ''' </summary>
    Dim lsGetResult As String = Nothing
    Dim lsTitle As String = ""
    Dim lsInfoLabel As String = ""
    Dim lsButtonAdd As String = ""
    Dim lsCheckboxText As String = ""
    ''' <summary>
    ''' Highest sample sequence number, used as the upper bound when jumping to the next red sample;
    ''' -1 means it was never set.
    ''' </summary>
    Dim liLastSequenceNumberSample As Integer = -1
    Dim lsMsgAlreadyUsed As String = ""


    ''' <summary>
    ''' ResultActivation is ByRef so the caller learns at once whether the code matched, before the
    ''' form is shown.
    ''' </summary>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)
        InitializeComponent()
        gbBarcodeFunctionsActivated = False
        ResultActivation = False
        If ActivationCode = "UFNEWONDFBQPDFNSDHUE9782CD" Then
            gbBarcodeFunctionsActivated = True
            ResultActivation = True
        End If
    End Sub

    Public WriteOnly Property SoftwareName() As String
        Set(ByVal Value As String)
            lsSoftwarename = Value
        End Set
    End Property

    Public ReadOnly Property GetResult() As String
        Get
            Return lsGetResult
        End Get
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal Value As String)
            lsTitle = Value
        End Set
    End Property
    Public WriteOnly Property Information() As String
        Set(ByVal Value As String)
            lsInfoLabel = Value
        End Set
    End Property
    Public WriteOnly Property ButtonText() As String
        Set(ByVal Value As String)
            lsButtonAdd = Value
        End Set
    End Property
    Public WriteOnly Property CheckboxText() As String
        Set(ByVal Value As String)
            lsCheckboxText = Value
        End Set
    End Property
    Public WriteOnly Property LastSequenceNumberSample() As Integer
        Set(ByVal Value As Integer)
            liLastSequenceNumberSample = Value
        End Set
    End Property

    Public WriteOnly Property MessageBarcodeAlreadyUsed() As String
        Set(ByVal Value As String)
            lsMsgAlreadyUsed = Value
        End Set
    End Property


    Private Sub ShowBarcodesAndScan_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Closing here keeps an unactivated form from ever displaying, and the caller sees
        ' NOACTIVATION in GetResult.
        If gbBarcodeFunctionsActivated = False Then
            lsGetResult = "NOACTIVATION"
            Me.Close()
        Else
            tmrProcessScan.Enabled = False
            tmrProcessScan.Interval = 500
            Me.CenterToScreen()
            Me.Text = lsTitle
            lblInfoLabel.Text = lsInfoLabel
            btnClose.Text = lsButtonAdd
            chkJumpToNextRed.Text = lsCheckboxText
            ' This list only serves as a lookup set of used barcodes, stored trimmed and
            ' lowercased, so it is never shown.
            lstAlreadyUsedBarcodes.Visible = False
            TextBox1.SendToBack()
        End If
    End Sub

    Private Sub tmrProcessScan_Tick(sender As System.Object, e As System.EventArgs) Handles tmrProcessScan.Tick
        ' The timer is switched off first, so each tick handles the characters gathered so far
        ' only once.
        tmrProcessScan.Enabled = False
        System.Windows.Forms.Application.DoEvents()

        If IsNothing(lsLastbarcode) Then lsLastbarcode = ""

        ' Check if the scanned barcode is already used in another sample
        If lstAlreadyUsedBarcodes.Items.Contains(lsLastbarcode.Trim.ToLower) Then
            If lsMsgAlreadyUsed <> "" Then
                MsgBox(lsMsgAlreadyUsed, MsgBoxStyle.Information, lsSoftwarename)
            End If
            lsLastbarcode = ""
        End If


        If IsNothing(lsLastbarcode) OrElse lsLastbarcode.Trim = "" Then Exit Sub

        Try
            ' Barcodes attach only to sample nodes named "M" plus a number; if no node is
            ' selected, the exception is swallowed and the input is still cleared below.
            If treeInformation.SelectedNode.Name.StartsWith("M") Then
                With treeInformation.SelectedNode
                    Dim lsMonsterNumber As String = .Name.Substring(1)  ' Remove the first character M from the monsternumber
                    ' The key "Z<number>|<BARCODE>" makes one barcode unique per sample, so
                    ' scanning the same value twice on a sample adds nothing.
                    Dim treenode() = treeInformation.Nodes.Find("Z" & lsMonsterNumber & "|" & lsLastbarcode.ToUpper, True)
                    If treenode.Length = 0 Then
                        .Nodes.Add("Z" & lsMonsterNumber & "|" & lsLastbarcode.ToUpper, lsLastbarcode)
                        .Nodes.Item("Z" & lsMonsterNumber & "|" & lsLastbarcode.ToUpper).ForeColor = Color.DarkBlue
                        .ForeColor = Color.Black
                        .ExpandAll()
                        lstAlreadyUsedBarcodes.Items.Add(lsLastbarcode.Trim.ToLower)
                        btnClose.Enabled = True
                        If chkJumpToNextRed.Checked = True Then
                            ' Goto next treenode with empty barcodes => next node with red color
                            Dim liNewvalueSequencenumber As Integer = lsMonsterNumber
                            Dim liTotalSequencenumbers As Integer = liLastSequenceNumberSample
                            Dim liCounter As Integer = 1
                            ' Searches forward from the current sample and wraps once. Example:
                            ' current M3 with a last sample of 5 tries 4 and 5, then sets the
                            ' limit to 3 and restarts at 1, tries 1 to 3, and stops at 4,
                            ' selecting the first red M node it meets.
                            While True
                                liNewvalueSequencenumber = liNewvalueSequencenumber + 1
                                ' This check comes before the wrap, so a second overrun ends the
                                ' loop instead of wrapping again.
                                If liNewvalueSequencenumber > liTotalSequencenumbers And liCounter > 1 Then Exit While
                                If liNewvalueSequencenumber > liTotalSequencenumbers And liCounter = 1 Then
                                    liTotalSequencenumbers = lsMonsterNumber
                                    liNewvalueSequencenumber = 1
                                    liCounter += 1
                                End If
                                Dim treenodessampleswithoutbarcode = treeInformation.Nodes.Find("M" & liNewvalueSequencenumber.ToString, True)
                                If treenodessampleswithoutbarcode.Length > 0 Then
                                    If treenodessampleswithoutbarcode(0).ForeColor = Color.Red Then
                                        treeInformation.SelectedNode = treenodessampleswithoutbarcode(0)
                                        Exit While
                                    End If
                                End If
                            End While

                        End If
                    End If
                End With
            End If
        Catch ex As Exception
        End Try
        ' The buffer and textbox are cleared even after an error or a rejected scan, so the next
        ' scan starts empty.
        lsLastbarcode = ""
        TextBox1.Text = ""
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        lsGetResult = "OK"
        Me.Close()
    End Sub

    Private Sub btnDeleteBarcode_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteBarcode.Click
        Dim lsMonsterNumber As String = ""
        Dim lctreenode As TreeNode
        Try
            ' For a barcode node this is the text after the "Z". An exception leaves lctreenode
            ' unset, and the check below then skips the delete.
            lsMonsterNumber = treeInformation.SelectedNode.Name.Substring(1)
            lctreenode = treeInformation.SelectedNode.Parent
        Catch ex As Exception
        End Try
        If IsNothing(lsMonsterNumber) = False AndAlso lsMonsterNumber.Trim <> "" AndAlso IsNothing(lctreenode) = False Then
            Try
                treeInformation.Nodes.Remove(treeInformation.SelectedNode)
                ' The hidden list entry is removed so the barcode can be scanned again.
                lstAlreadyUsedBarcodes.Items.Remove(gsRALVORIAGeneral.GetField(lsMonsterNumber, 2).ToLower)
                btnClose.Enabled = True
                ' A sample with no barcodes left is turned red again, which makes it a target for
                ' the jump-to-next-red search.
                If lctreenode.Nodes.Count = 0 Then
                    lctreenode.ForeColor = Color.Red
                    treeInformation.SelectedNode = lctreenode
                Else
                    treeInformation.SelectedNode = lctreenode.Nodes(0)
                End If
            Catch ex As Exception
            End Try
            Try
                treeInformation.Focus()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub treeInformation_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles treeInformation.AfterSelect
        Dim lsNodename As String = ""
        Try
            lsNodename = treeInformation.SelectedNode.Name
        Catch ex As Exception
        End Try

        ' If a node that is neither a sample nor a barcode is selected, the selection moves to the
        ' next higher M node. The number after the first character is used, or -1 if it does not
        ' parse, and the search stops past the highest sample number.
        If IsNothing(lsNodename) = False AndAlso (lsNodename.StartsWith("M") = False AndAlso lsNodename.StartsWith("Z") = False) Then
            Dim tnFound() As TreeNode
            Dim liKeepLookingForNode As Integer = -1
            Try
                liKeepLookingForNode = CInt(lsNodename.Substring(1))
            Catch ex As Exception
            End Try
            Dim liMaxSampleNumber As Integer = MaxSampleNumber(treeInformation.Nodes)
            While True
                liKeepLookingForNode = liKeepLookingForNode + 1
                If liKeepLookingForNode > liMaxSampleNumber Then Exit While
                tnFound = treeInformation.Nodes.Find("M" & liKeepLookingForNode.ToString, True)
                If tnFound.Length > 0 Then
                    ' Setting SelectedNode raises AfterSelect again, but an M node skips this
                    ' search.
                    treeInformation.SelectedNode = tnFound(0)
                    tnFound(0).EnsureVisible()
                    Exit While
                End If
            End While
        End If


        lsNodename = ""
        ' SelectedNode is read again because the search above may have changed it.
        Try
            lsNodename = treeInformation.SelectedNode.Name
        Catch ex As Exception
        End Try
        ' Only barcode nodes can be deleted.
        If IsNothing(lsNodename) = False AndAlso lsNodename.StartsWith("Z") Then
            btnDeleteBarcode.Enabled = True
        Else
            btnDeleteBarcode.Enabled = False
        End If

    End Sub

    Private Sub treeInformation_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles treeInformation.KeyPress
        ' Characters such as "|" are left out, so "|" cannot enter a barcode and blur the number
        ' and barcode parts of the Z key. Each accepted character enables the timer that later
        ' processes the whole buffer.
        If e.KeyChar.ToString <> "#" And Asc(e.KeyChar) <> 8 And e.KeyChar.ToString <> "|" And e.KeyChar.ToString <> ";" Then
            lsLastbarcode &= e.KeyChar.ToString
            Application.DoEvents()
            tmrProcessScan.Enabled = True
        End If
        ' Every key is marked handled, so the tree does not act on typed characters itself.
        e.Handled = True
    End Sub

    Private Sub chkJumpToNextRed_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkJumpToNextRed.CheckedChanged
        Try
            ' Focus goes back to the tree because scanner keystrokes are only collected through
            ' the tree's KeyPress.
            treeInformation.Focus()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub tstrpAnnuleren_Click(sender As System.Object, e As System.EventArgs) Handles tstrpAnnuleren.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Walks the whole node hierarchy recursively and returns the largest number after "M" in an M
    ''' node name, or -1 if there is none.
    ''' </summary>
    Private Function MaxSampleNumber(ByVal nodes As TreeNodeCollection) As Integer
        Dim liMax As Integer = -1
        For Each tn As TreeNode In nodes
            Dim liNumber As Integer
            If tn.Name.StartsWith("M") AndAlso Integer.TryParse(tn.Name.Substring(1), liNumber) AndAlso liNumber > liMax Then liMax = liNumber
            liMax = Math.Max(liMax, MaxSampleNumber(tn.Nodes))
        Next
        Return liMax
    End Function

End Class

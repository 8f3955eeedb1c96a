' Wraps three modal barcode dialogs behind one configurable object: each public method checks the
' flag set by the constructor, builds its form, applies title, texts, icon and the font sizes kept
' in fields, shows it modally, reads its result and disposes it. The constructor also creates the
' shared gsRALVORIAGeneral helper whose GetField, SetField and HideKeyboard calls the methods rely
' on, so an instance must be constructed before any scan call. Barcode records arrive as a 1-based
' string array of pipe-delimited records: field 1 is a level 1, 2 or 3, field 3 is display text,
' field 4 a semicolon-separated barcode list and field 5 the array index of the parent record.
' When ConfigFile names an existing file, it keeps the jump-to-next-red checkbox state between
' calls.
Imports RALVORIA.General

Public Class RALVORIA_Barcode_Functions

    ''' <summary>
    ''' Stays False unless the constructor matched its literal; every public method returns early
    ''' while it is False.
    ''' </summary>
    Private gbBarcodeFunctionsActivated As Boolean = False
    Private lsConfigFile As String = ""
    ''' <summary>
    ''' Default used at start and whenever a setter receives an unusable value.
    ''' </summary>
    Private liFontsizeLabel As Integer = 13
    Private liFontsizeControl As Integer = 13
    Private liFontsizeCheckbox As Integer = 13
    Private liIcon As Icon = Nothing

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)

        gbBarcodeFunctionsActivated = False
        ResultActivation = False

        ' Only an exact, case-sensitive match enables the class, and ResultActivation reports the
        ' same outcome to the caller.
        If ActivationCode = "UFNEWONDFBQPDFNSDHUE9782CD" Then gbBarcodeFunctionsActivated = True : ResultActivation = True

        ' If creating the shared helper throws, the error is swallowed and gsRALVORIAGeneral keeps
        ' whatever value it had before.
        Dim lbResult As Boolean
        Try
            ' The helper is created whether or not activation succeeded, and its own result in
            ' lbResult is not checked.
            gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", lbResult)
        Catch ex As Exception
        End Try

    End Sub

    Public WriteOnly Property ConfigFile As String
        Set(value As String)
            lsConfigFile = value
        End Set
    End Property
    Public WriteOnly Property FontsizeLabel As String
        Set(value As String)
            ' A value that cannot convert to Integer leaves -1, which the range check below turns
            ' into 13.
            Dim liFontsize As Integer = -1
            Try : liFontsize = value : Catch ex As Exception : End Try
            ' Values outside 11 to 21 fall back to 13, e.g. "25" gives 13, "abc" gives 13 and "15"
            ' stays 15.
            If liFontsize <= 10 Then liFontsize = 13
            If liFontsize > 21 Then liFontsize = 13
            liFontsizeLabel = liFontsize
        End Set
    End Property
    Public WriteOnly Property FontsizeControl As String
        Set(value As String)
            Dim liFontsize As Integer = -1
            Try : liFontsize = value : Catch ex As Exception : End Try
            If liFontsize <= 10 Then liFontsize = 13
            If liFontsize > 21 Then liFontsize = 13
            liFontsizeControl = liFontsize
        End Set
    End Property
    Public WriteOnly Property FontsizeCheckbox As String
        Set(value As String)
            Dim liFontsize As Integer = -1
            Try : liFontsize = value : Catch ex As Exception : End Try
            If liFontsize <= 10 Then liFontsize = 13
            ' Unlike the label and control setters, a large value is capped rather than reset:
            ' "25" gives 19 here but 13 there.
            If liFontsize > 19 Then liFontsize = 19
            liFontsizeCheckbox = liFontsize
        End Set
    End Property
    Public WriteOnly Property Icon As Icon
        Set(value As Icon)
            liIcon = value
        End Set
    End Property


    Public Overridable Function ScanAndReturnBarcode(ByVal Title As String, ByVal Information As String) As String

        If gbBarcodeFunctionsActivated = False Then Return False
        ' The result starts empty so a dialog that returns nothing still yields "".
        ScanAndReturnBarcode = ""

        Dim lfrmBarcodeScanDialog As BarcodeScanOne

        Dim lbResult As Boolean

        lfrmBarcodeScanDialog = New BarcodeScanOne("UFNEWONDFBQPDFNSDHUE9782CD", lbResult)
        ' The form reports its own activation result; a False there ends the call before anything
        ' is shown.
        If Not lbResult Then Return False

        With lfrmBarcodeScanDialog
            .Title = Title
            .Information = Information

            If Not IsNothing(liIcon) Then .Icon = liIcon
            .lblInfoLabel.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .txtBarcode.Font = New Font("Microsoft Sans Serif", liFontsizeControl)

            ' Blocks until the user closes the form; the result is read only after that.
            .ShowDialog()

            ScanAndReturnBarcode = .GetResult
            ' Any casing of "quit" becomes "", so the caller sees the same value for quitting and
            ' for an empty scan.
            If ScanAndReturnBarcode.ToUpper = "QUIT" Then ScanAndReturnBarcode = ""
        End With

        'Dispose the scan screen
        Try
            ' Disposed only after GetResult has been read, since the result lives on the form.
            lfrmBarcodeScanDialog.Dispose()
            lfrmBarcodeScanDialog = Nothing
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' BarcodeInfo only seeds the already-used list here; ChoiceTypeOfMonster is read from index 1
    ''' upward, and SelectedTypeOfMonster receives the user's choice after the dialog closes.
    ''' </summary>
    Public Overridable Function ScanAndReturnBarcodeMulti(ByVal Title As String, ByVal Information As String, ByVal ButtonText As String, ByVal NrBarcodeInfo As Integer, ByRef BarcodeInfo() As String, ByVal ChoiceTypeOfMonster() As String, ByRef SelectedTypeOfMonster As String, Optional ByVal MessageBarcodeAlreadyUsed As String = "") As String()

        If gbBarcodeFunctionsActivated = False Then Return Nothing

        Dim lfrmBarcodeScanDialog As BarcodeScanMulti

        Dim lbResult As Boolean

        lfrmBarcodeScanDialog = New BarcodeScanMulti("UFNEWONDFBQPDFNSDHUE9782CD", lbResult)
        If Not lbResult Then Return Nothing
        gsRALVORIAGeneral.HideKeyboard("1", False)

        With lfrmBarcodeScanDialog
            .Title = Title
            .Information = Information
            .ButtonText = ButtonText
            If Not IsNothing(liIcon) Then .Icon = liIcon
            .lblInfoLabel.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .lstBarcodes.Font = New Font("Microsoft Sans Serif", liFontsizeControl)

            Dim lsBarcodeInfo As String
            Dim lsBarcode As String
            Dim liPointer As Integer

            ' Every record's field 4 becomes lowercase entries, e.g. "AB1;cd2" turns into
            ' "AB1|cd2" and then the items "ab1" and "cd2".
            With .lstAlreadyUsedBarcodes.Items
                .Clear()
                If NrBarcodeInfo > 0 Then
                    For idx As Integer = 1 To NrBarcodeInfo
                        lsBarcodeInfo = gsRALVORIAGeneral.GetField(BarcodeInfo(idx), 4)
                        lsBarcodeInfo = lsBarcodeInfo.Replace(";", "|")
                        liPointer = 0
                        Do
                            liPointer += 1
                            lsBarcode = gsRALVORIAGeneral.GetField(lsBarcodeInfo, liPointer)

                            ' Reading stops at the first empty field, so in "A;;B" only "a" is
                            ' added.
                            If lsBarcode = "" Then Exit Do
                            .Add(lsBarcode.ToLower)
                        Loop
                    Next
                End If
            End With

            .MessageBarcodeAlreadyUsed = MessageBarcodeAlreadyUsed

            .cmbTypeOfMonster.Visible = False
            .lblTypeOfMonster.Visible = False
            ' Default height without the type selector; it grows to 426 below when choices exist.
            .Height = 375

            Dim lsDefaultTypeOfMonster As String
            lsDefaultTypeOfMonster = ""

            With .cmbTypeOfMonster.Items
                .Clear()
                If Not IsNothing(ChoiceTypeOfMonster) Then
                    ' The combo is filled only when the array has at least two elements and
                    ' element 1 is not empty; element 0 is never read, and later Nothing or empty
                    ' elements are skipped.
                    If ChoiceTypeOfMonster.Length > 1 Then
                        If Not IsNothing(ChoiceTypeOfMonster(1)) Then
                            If ChoiceTypeOfMonster(1) <> "" Then
                                For idx As Integer = 1 To ChoiceTypeOfMonster.Length - 1
                                    If Not IsNothing(ChoiceTypeOfMonster(idx)) Then
                                        If ChoiceTypeOfMonster(idx) <> "" Then
                                            .Add(ChoiceTypeOfMonster(idx))
                                            If lsDefaultTypeOfMonster = "" Then lsDefaultTypeOfMonster = ChoiceTypeOfMonster(idx)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End With

            If .cmbTypeOfMonster.Items.Count > 0 Then
                .cmbTypeOfMonster.Visible = True
                .lblTypeOfMonster.Visible = True
                .Height = 426
            End If
            ' The first non-empty choice is preselected, or the text is left empty when there are
            ' no choices.
            .cmbTypeOfMonster.Text = lsDefaultTypeOfMonster

            .lblTypeOfMonster.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .cmbTypeOfMonster.Font = New Font("Microsoft Sans Serif", liFontsizeControl)

            .ShowDialog()
            SelectedTypeOfMonster = .SelectedTypeOfMonster
            ' Nothing from the form is turned into "" so the caller always gets a string.
            If IsNothing(SelectedTypeOfMonster) Then
                SelectedTypeOfMonster = ""
            Else
                If SelectedTypeOfMonster = "" Then SelectedTypeOfMonster = ""
            End If

            ' The array comes straight from the form; the method returns Nothing when inactive or
            ' when the form failed to activate.
            ScanAndReturnBarcodeMulti = .GetResult
        End With

        'Dispose the scan screen
        Try
            lfrmBarcodeScanDialog.Dispose()
            lfrmBarcodeScanDialog = Nothing
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Builds a run/sample/monster tree from BarcodeInfo, lets the user scan barcodes into it and,
    ''' on "OK", writes each level-3 node's barcodes back into field 4 of its record.
    ''' </summary>
    Public Overridable Function ShowBarcodesAndScan(ByVal Title As String, ByVal Information As String, ByVal ButtonText As String, ByVal CheckboxText As String, ByVal NrBarcodeInfo As Integer, ByRef BarcodeInfo() As String, Optional ByVal MessageBarcodeAlreadyUsed As String = "") As String

        Dim lFirstNodeToScan As TreeNode = Nothing

        If gbBarcodeFunctionsActivated = False Then Return Nothing

        Dim lfrmShowBarcodesAndScan As ShowBarcodesAndScan

        Dim lbResult As Boolean

        lfrmShowBarcodesAndScan = New ShowBarcodesAndScan("UFNEWONDFBQPDFNSDHUE9782CD", lbResult)
        If Not lbResult Then Return Nothing

        'Error !
        If IsNothing(NrBarcodeInfo) OrElse NrBarcodeInfo < 1 Then lfrmShowBarcodesAndScan.Dispose() : Return ""

        gsRALVORIAGeneral.HideKeyboard("1", False)

        With lfrmShowBarcodesAndScan
            .Title = Title
            .Information = Information
            .ButtonText = ButtonText
            .CheckboxText = CheckboxText

            If Not IsNothing(liIcon) Then .Icon = liIcon

            .lblInfoLabel.Font = New Font("Microsoft Sans Serif", liFontsizeLabel)
            .chkJumpToNextRed.Font = New Font("Microsoft Sans Serif", liFontsizeCheckbox)

            Dim lbChkJumpToNextRed As Boolean

            ' The checkbox defaults to checked; only a stored "0" under Barcode/LastValueCheckbox
            ' in an existing config file unchecks it.
            lbChkJumpToNextRed = True
            If Not IsNothing(lsConfigFile) AndAlso lsConfigFile.Trim <> "" Then
                Dim lsValueCheckbox As String
                If IO.File.Exists(lsConfigFile) Then
                    Dim lclsIniFile = New RALVORIA.General.iniFile(lsConfigFile)
                    lsValueCheckbox = lclsIniFile.GetString("Barcode", "LastValueCheckbox", "1")
                    If lsValueCheckbox = "0" Then lbChkJumpToNextRed = False
                End If
            End If
            .chkJumpToNextRed.Checked = lbChkJumpToNextRed

            .treeInformation.Font = New Font("Microsoft Sans Serif", liFontsizeControl)
            ' Ends as the index of the last level-3 record added while walking the tree, which is
            ' not always the largest index; it is handed to the form before showing it.
            Dim liLastSequenceNumberSample As Integer = 0

            With .treeInformation
                .Nodes.Clear()

                ' Node keys are the level letter plus the record index (R1, S2, M3), so later
                ' lookups by key find the same node again.
                For idx1 As Integer = 1 To NrBarcodeInfo
                    If BarcodeInfo(idx1).StartsWith("1|") = True Then
                        .Nodes.Add("R" & idx1.ToString, gsRALVORIAGeneral.GetField(BarcodeInfo(idx1), 3))

                        ' This loop starts at idx1, so a level-2 record placed before its level-1
                        ' parent in the array is never shown; level-3 records are searched from
                        ' index 1 and may sit anywhere.
                        For idx2 As Integer = idx1 To NrBarcodeInfo
                            If BarcodeInfo(idx2).StartsWith("2|") = True Then
                                If idx1.ToString = gsRALVORIAGeneral.GetField(BarcodeInfo(idx2), 5) Then
                                    .Nodes("R" & idx1.ToString).Nodes.Add("S" & idx2.ToString, gsRALVORIAGeneral.GetField(BarcodeInfo(idx2), 3))

                                    For idx3 As Integer = 1 To NrBarcodeInfo
                                        If BarcodeInfo(idx3).StartsWith("3|") = True Then
                                            If idx2.ToString = gsRALVORIAGeneral.GetField(BarcodeInfo(idx3), 5) Then
                                                .Nodes("R" & idx1.ToString).Nodes("S" & idx2.ToString).Nodes.Add("M" & idx3.ToString, gsRALVORIAGeneral.GetField(BarcodeInfo(idx3), 3))
                                                liLastSequenceNumberSample = idx3
                                                If gsRALVORIAGeneral.GetField(BarcodeInfo(idx3), 4) <> "" Then
                                                    Dim lsBarcodes As String
                                                    Dim lsBarcode As String
                                                    Dim liPointer As Integer

                                                    lsBarcodes = gsRALVORIAGeneral.GetField(BarcodeInfo(idx3), 4)
                                                    lsBarcodes = lsBarcodes.Replace(";", "|")
                                                    liPointer = 0

                                                    ' Black marks a level-3 node that already has
                                                    ' barcodes, red one that still needs scanning.
                                                    .Nodes("R" & idx1.ToString).Nodes("S" & idx2.ToString).Nodes("M" & idx3.ToString).ForeColor = Drawing.Color.Black

                                                    Dim foundNodes As TreeNode()
                                                    Do
                                                        liPointer += 1
                                                        lsBarcode = gsRALVORIAGeneral.GetField(lsBarcodes, liPointer)

                                                        ' Unlike the already-used list below, a
                                                        ' whitespace-only entry also ends the loop here.
                                                        If lsBarcode.Trim = "" Then Exit Do

                                                        ' The key includes the level-3 index, so barcode "A"
                                                        ' may appear under M3 and M7 alike, while a repeat
                                                        ' of "a" under M3 is skipped because keys are
                                                        ' uppercased.
                                                        foundNodes = .Nodes.Find("Z" & idx3.ToString & "|" & lsBarcode.ToUpper, True)

                                                        If foundNodes.Length = 0 Then
                                                            .Nodes("R" & idx1.ToString).Nodes("S" & idx2.ToString).Nodes("M" & idx3.ToString).Nodes.Add("Z" & idx3.ToString & "|" & lsBarcode.ToUpper, lsBarcode)
                                                            .Nodes("R" & idx1.ToString).Nodes("S" & idx2.ToString).Nodes("M" & idx3.ToString).Nodes("Z" & idx3.ToString & "|" & lsBarcode.ToUpper).ForeColor = Drawing.Color.DarkBlue
                                                        End If
                                                    Loop
                                                Else
                                                    .Nodes("R" & idx1.ToString).Nodes("S" & idx2.ToString).Nodes("M" & idx3.ToString).ForeColor = Drawing.Color.Red
                                                    ' The first red node in traversal order is
                                                    ' remembered as the place to start scanning.
                                                    If IsNothing(lFirstNodeToScan) Then lFirstNodeToScan = .Nodes("R" & idx1.ToString).Nodes("S" & idx2.ToString).Nodes("M" & idx3.ToString)
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    End If
                Next
                .ExpandAll()
                ' The first red node is selected only when the checkbox is checked at this point.
                If Not IsNothing(lFirstNodeToScan) And lfrmShowBarcodesAndScan.chkJumpToNextRed.Checked Then
                    .SelectedNode = lFirstNodeToScan
                End If
            End With

            ' Barcodes from field 4 of every record, whatever its level, are listed in lowercase.
            With .lstAlreadyUsedBarcodes.Items
                .Clear()
                If NrBarcodeInfo > 0 Then
                    Dim lsBarcodes As String
                    Dim lsBarcode As String
                    Dim liPointer As Integer

                    For idx As Integer = 1 To NrBarcodeInfo
                        lsBarcodes = gsRALVORIAGeneral.GetField(BarcodeInfo(idx), 4)
                        lsBarcodes = lsBarcodes.Replace(";", "|")

                        liPointer = 0
                        Do
                            liPointer += 1
                            lsBarcode = gsRALVORIAGeneral.GetField(lsBarcodes, liPointer)

                            If lsBarcode = "" Then Exit Do
                            .Add(lsBarcode.ToLower)
                        Loop
                    Next
                End If
            End With

            .MessageBarcodeAlreadyUsed = MessageBarcodeAlreadyUsed
            .LastSequenceNumberSample = liLastSequenceNumberSample

            .ShowDialog()

            'Write value to ini file
            If Not IsNothing(lsConfigFile) AndAlso lsConfigFile.Trim <> "" AndAlso IO.File.Exists(lsConfigFile) Then
                Dim lsToIniFile As String = "1"
                If .chkJumpToNextRed.Checked = False Then lsToIniFile = "0"
                Dim lclsIniFile = New RALVORIA.General.iniFile(lsConfigFile)
                lclsIniFile.WriteString("Barcode", "LastValueCheckbox", lsToIniFile)
                If lsToIniFile = "0" Then lbChkJumpToNextRed = False
            End If

            ShowBarcodesAndScan = .GetResult
            ' Only an "OK" result writes back; any other result leaves BarcodeInfo untouched.
            If ShowBarcodesAndScan = "OK" Then
                Dim lMyTreeNode As TreeNode
                Dim lMyTreeNodeCollection() As TreeNode
                Dim lsCreatedBarcodes As String

                For idx As Integer = 1 To NrBarcodeInfo
                    If Not IsNothing(BarcodeInfo(idx)) Then
                        If BarcodeInfo(idx).Trim <> "" Then
                            If BarcodeInfo(idx).StartsWith("3|") = True Then
                                lMyTreeNodeCollection = Nothing
                                Try
                                    ' Looks up the level-3 node for this record by its M key
                                    ' anywhere in the tree.
                                    lMyTreeNodeCollection = .treeInformation.Nodes.Find("M" & idx.ToString, True)
                                Catch ex As Exception
                                End Try
                                If Not IsNothing(lMyTreeNodeCollection) AndAlso lMyTreeNodeCollection.Length > 0 Then
                                    If Not IsNothing(lMyTreeNodeCollection(0)) Then
                                        lMyTreeNode = lMyTreeNodeCollection(0)
                                        If lMyTreeNode.Nodes.Count > 0 Then
                                            lsCreatedBarcodes = ""
                                            ' Child texts keep the case they were shown with and
                                            ' are joined by ";", e.g. children "A1" and "b2" give
                                            ' "A1;b2"; the collection is zero-based, hence liIdx2
                                            ' - 1.
                                            For liIdx2 As Integer = 1 To lMyTreeNode.Nodes.Count
                                                If lsCreatedBarcodes <> "" Then lsCreatedBarcodes &= ";"
                                                lsCreatedBarcodes &= lMyTreeNode.Nodes(liIdx2 - 1).Text.ToString
                                            Next
                                            If lsCreatedBarcodes <> "" Then
                                                gsRALVORIAGeneral.SetField(BarcodeInfo(idx), 4, lsCreatedBarcodes)
                                            End If
                                        Else
                                            ' A level-3 node whose barcodes were all removed gets
                                            ' an empty field 4.
                                            gsRALVORIAGeneral.SetField(BarcodeInfo(idx), 4, "")
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End With

        'Dispose the scan screen
        Try
            ' Disposed after the result and tree contents have been read back.
            lfrmShowBarcodesAndScan.Dispose()
            lfrmShowBarcodesAndScan = Nothing
        Catch ex As Exception

        End Try

    End Function

End Class

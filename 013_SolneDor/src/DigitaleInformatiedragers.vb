''' <summary>
''' Edits the shared gsDigitaleInformatiedragers array, which is 1-based with
''' giNrDigitaleInformatiedragers entries, and shows one tree node per record under the root "N0".
''' </summary>
Public Class DigitaleInformatiedragers

    Dim lbStartup As Boolean = True
    ''' <summary>
    ''' "ADD" while a new record is unsaved, otherwise "EDIT". It decides whether saving appends a
    ''' record or overwrites the selected one.
    ''' </summary>
    Dim lsModus As String = "EDIT"
    Dim lbChanged As Boolean = False
    Dim lbVerwijderd As Boolean = False
    Dim dragcursor As Cursor
    Dim dragtype As Type

    Dim liStartupScreenIndex As Integer = -1
    ''' <summary>
    ''' Any value above -1 skips the default 80% sizing in the Load handler.
    ''' </summary>
    WriteOnly Property StartupScreenIndex As Integer

        Set(value As Integer)
            liStartupScreenIndex = value
        End Set

    End Property

    Private Sub DigitaleInformatiedragers_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Unsaved edits keep the form open until the user saves or cancels.
        If btnOpslaan.Enabled Then
            e.Cancel = True
        Else
            If lbChanged Then
                If lbVerwijderd Then
                    ' Als er items verwijderd zijn dan moet de array opnieuw in elkaar gezet worden zodat er geen "gaten" worden overgelaten
                    Dim liIndexRecordNew As Integer = 0
                    Dim lsDigitaleInformatiedragersNew(liIndexRecordNew) As String
                    ' Example: with three records and record 2 deleted, the new array holds old
                    ' records 1 and 3 in slots 1 and 2, and the count becomes 2. Slot 0 is never
                    ' filled.
                    If giNrDigitaleInformatiedragers > 0 Then
                        For i As Integer = 1 To giNrDigitaleInformatiedragers
                            If Not gsDigitaleInformatiedragers(i) = "" Then
                                liIndexRecordNew = liIndexRecordNew + 1
                                ReDim Preserve lsDigitaleInformatiedragersNew(liIndexRecordNew)
                                lsDigitaleInformatiedragersNew(liIndexRecordNew) = gsDigitaleInformatiedragers(i)
                            End If
                        Next i
                    End If
                    giNrDigitaleInformatiedragers = liIndexRecordNew
                    ReDim gsDigitaleInformatiedragers(giNrDigitaleInformatiedragers)
                    If liIndexRecordNew > 0 Then
                        For i As Integer = 1 To liIndexRecordNew
                            gsDigitaleInformatiedragers(i) = lsDigitaleInformatiedragersNew(i)
                        Next i
                    End If
                End If
                ' This runs only when something was saved or deleted while the form was open.
                frmInspectie.FillDigitaleInformatiedragers()
                frmInspectie.SetControlsProjectChange(True, 0)
            End If
        End If

    End Sub

    Private Sub DigitaleInformatiedragers_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = frmHoofdmenu.Icon

        ' Alle teksten zetten
        Me.Text = TEKST(3195) '"Digitale informatiedragers"
        btnOpslaan.Text = TEKST(2204) '"Opslaan"
        btnCancel.Text = TEKST(7) '"Annuleren"
        btnAdd.Text = TEKST(2205) '"Toevoegen"
        tabpageGegevens.Text = TEKST(3196) '"Inventarisatiegegevens"
        btnDelete.Text = TEKST(2210) '"Verwijderen"
        tstrpClose.Text = TEKST(2211) '"Sluiten en selecteren"
        tstrpMnAdd.Text = TEKST(2212) '"Item toevoegen"
        tstrpMnAdd.ToolTipText = TEKST(2212) '"Item toevoegen"
        tstrpMnDelete.Text = TEKST(2213) '"Item verwijderen"
        tstrpMnDelete.ToolTipText = TEKST(2213) '"Item verwijderen"

        lblCode.Text = TEKST(3197) '"Code of naam:"
        lblJaar.Text = TEKST(3198) '"Jaar:"
        lblOmschrijving.Text = TEKST(3199) '"Omschrijving digitale informatie:"

        ' Het startscherm bepalen
        If liStartupScreenIndex > -1 Then
        Else
            ' Het scherm gecentreerd op 80% van het primaire scherm plaatsen
            Dim liScreenWidth As Rectangle = Screen.PrimaryScreen.Bounds
            Me.Width = CInt(liScreenWidth.Width * 0.8)
            Me.Height = CInt(liScreenWidth.Height * 0.8)
            ' Example: a 1920 by 1080 screen gives a 1536 by 864 form at (192, 108).
            Me.Location = New Point(CInt((liScreenWidth.Width - (liScreenWidth.Width * 0.8)) / 2), CInt((liScreenWidth.Height - (liScreenWidth.Height * 0.8)) / 2))
        End If

        SplitContainer1.Panel1MinSize = 260
        SplitContainer1.SplitterDistance = 350

        ' Het tabblad grootte geven
        With tabInventarisatie
            .Left = 5
            .Top = 42
            ' The tab starts at 42, so its bottom ends 21 pixels above the buttons. With the
            ' buttons at 490 the tab is 427 high.
            .Height = btnOpslaan.Top - 63
            .Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom)
            .Width = SplitContainer1.Panel2.Width - 20
            .Visible = True
        End With

        ' Velden invullen
        Dim lsNodeName As String = ""
#If Not TestMode Then
        ' SelectedNode is Nothing when no node is selected. The error is skipped and the name
        ' stays empty. In TestMode the error is raised instead.
        On Error Resume Next
#End If
        lsNodeName = treeOverzicht.SelectedNode.Name
#If Not TestMode Then
        On Error GoTo 0
#End If

        ' The fields are only cleared when nothing is selected and the root has no records.
        If lsNodeName = "" And treeOverzicht.Nodes(0).Nodes.Count = 0 Then
            LoadDigitaleinformatiedragers(-1)
        End If

    End Sub

    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' A new record that was never saved is dropped without asking.
        If lsModus = "ADD" Then
            ' OK
        Else
            If MsgBox(TEKST(2214), vbQuestion + vbYesNo, gsSoftwareNaam) = vbNo Then Exit Sub ' Weet u zeker dat u de wijzigingen ongedaan wilt maken?
        End If


        ' Veld opnieuw laden vanuit de array
        Dim lsNodeName As String = "N0"
        If treeOverzicht.SelectedNode IsNot Nothing Then lsNodeName = treeOverzicht.SelectedNode.Name
        Dim liIndex As Integer
        ' "N0" is the root and has no record, so -1 clears the fields. Any other selected node
        ' must be named "N1I" plus an index.
        If lsNodeName = "N0" Then
            liIndex = -1
        Else
            liIndex = CInt(lsNodeName.Substring(3))
        End If
        LoadDigitaleinformatiedragers(liIndex)
        lsModus = "EDIT"
        SetControlsChange(False, 1)

    End Sub

    Private Sub btnOpslaan_Click(sender As Object, e As EventArgs) Handles btnOpslaan.Click

        ' Scherm dient nog gevuld te worden met gegevens...
        If Not (txtCode.Text.Trim = "") Then
            Dim liIndex As Integer
            Dim lsNodeName As String = Nothing
            If lsModus = "ADD" Then
                ' Nieuw record toevoegen en onderstaande zaken opvullen in het nieuwe record
                giNrDigitaleInformatiedragers = giNrDigitaleInformatiedragers + 1
                ReDim Preserve gsDigitaleInformatiedragers(giNrDigitaleInformatiedragers)
                liIndex = giNrDigitaleInformatiedragers
            Else
                lsNodeName = treeOverzicht.SelectedNode.Name ' Het nodename ziet eruit als: "N1I0" 'Dit is een item
                ' Node names are "N1I" plus the array index, so "N1I12" gives 12.
                liIndex = CInt(lsNodeName.Substring(3)) ' Het ongewenste deel wordt eraf gehaald
            End If

            ' Each record is one string "33|code|description|year|id|". For example, code "USB-1",
            ' description "a" CRLF "b" and year "2019" give "33|USB-1|a##b|2019|<id>|".
            ' LoadDigitaleinformatiedragers reads the code as field 2, so this field order must
            ' match it.
            gsDigitaleInformatiedragers(liIndex) = "33" & "|"
            gsDigitaleInformatiedragers(liIndex) += txtCode.Text & "|" ' Code of naam VLD
            gsDigitaleInformatiedragers(liIndex) += txtOmschrijving.Text.Replace(vbCrLf, "##") & "|" 'Omschrijving digitale informatie

            ' Jaar
            gsDigitaleInformatiedragers(liIndex) += txtJaar.Text & "|"

            ' Uniekeid
            If lblUniekeID.Text = "" Then lblUniekeID.Text = Format(Now, "yyyyMMddHHmmss")
            ' The id is set once, from the time of the first save (14 digits, year down to
            ' second), and kept on later edits. Two records first saved in the same second get the
            ' same id.
            gsDigitaleInformatiedragers(liIndex) += lblUniekeID.Text & "|"

            ' This unlocks the tree and toolbar that TextChanged locked.
            SetControlsChange(False, 1)
            lbChanged = True

            ' TreeView updaten
            If lsModus = "ADD" Then
                ' Het nieuwe item toevoegen 
                treeOverzicht.Nodes("N0").Nodes.Add("N1I" & liIndex.ToString, Trim(txtCode.Text))
                ' Selecting the new node fires AfterSelect, which reloads the fields from the
                ' array. That is why the record must be written before the tree is updated.
                Dim node As TreeNode() = treeOverzicht.Nodes.Find("N1I" & liIndex.ToString, True)
                If node.Length > 0 Then
                    treeOverzicht.SelectedNode = node(0)
                    node(0).EnsureVisible()
                    node(0).Expand()
                End If
            ElseIf lsModus = "EDIT" Then
                ' Bestaand item wijzigen
                Dim tnNode As TreeNode = treeOverzicht.Nodes("N0").Nodes(lsNodeName)
                tnNode.Text = Trim(txtCode.Text)
            End If

            ' Modus weer terug naar "EDIT" brengen...
            lsModus = "EDIT"

        Else
            ' Melding op het scherm brengen dat er éérst een identificatie moet voorkomen.
            MsgBox(TEKST(3192), vbInformation + vbOKOnly, gsSoftwareNaam) ' Er is nog geen waarde ingevuld bij de code of naam! U kunt de gegevens niet opslaan!
            If txtCode.CanFocus Then txtCode.Focus()
        End If

    End Sub

    Sub SetControlsChange(lbModus As Boolean, liTabActive As Short)

        ' This is true while LoadDigitaleinformatiedragers fills the fields.
        If gbNietReageren Then Exit Sub
        If lbModus = False Then
        Else

        End If

        ' Knoppen
        btnOpslaan.Enabled = lbModus
        btnCancel.Enabled = lbModus

        'treeviews
        treeOverzicht.Enabled = Not lbModus

        ' ToolStrip buttons
        ToolStrip1.Enabled = Not lbModus

        ' Tab navigatie
        btnAdd.Enabled = Not lbModus
        btnDelete.Enabled = Not lbModus

    End Sub


#Region "Btn's TOEVOEGEN / VERWIJDEREN"

    ''' <summary>
    ''' LoadDigitaleinformatiedragers(-1) disables the fields, so they are enabled again right after
    ''' it.
    ''' </summary>
    Private Sub Add_Click(sender As Object, e As EventArgs) Handles btnAdd.Click, tstrpMnAdd.Click

        ' Initialisatie toevoegen
        lsModus = "ADD"

        ' Alle items naar hun leeg-waarde zetten
        LoadDigitaleinformatiedragers(-1)

        ' Velden toegankelijk maken
        EnableVelden(True)

        ' Scherm voor leeg-waarden vrijgeven
        lblItemName.Text = TEKST(2197) & " "

        'Focus zetten op codenummer
        txtCode.Focus()

        ' Controls zetten op actief
        SetControlsChange(True, 1)

    End Sub

    Private Sub Delete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, tstrpMnDelete.Click

        Dim lsProjectIdentratorNumber As String = ""
        Dim liProjectNodeIndex As Integer
        Dim lsNodeName As String
#If Not TestMode Then
        On Error Resume Next
#End If
        lsProjectIdentratorNumber = treeOverzicht.SelectedNode.Name
#If Not TestMode Then
        On Error GoTo 0
#End If
        If lsProjectIdentratorNumber.StartsWith("N1I") Then
            lsNodeName = treeOverzicht.SelectedNode.Text ' Dit is een digitale informatiedrager
            ' Informatiedrager verwijderen
            If MsgBox(TEKST(2196) & " '" & treeOverzicht.SelectedNode.Text & "' " & TEKST(2195), vbYesNo + vbQuestion + vbDefaultButton2, gsSoftwareNaam) = vbNo Then Exit Sub ' Weet u zeker dat u dit onderdeel wilt verwijderen?

            liProjectNodeIndex = CInt(lsProjectIdentratorNumber.Substring(3))
            ' The slot is blanked, not removed, so the indexes in the other "N1I" node names stay
            ' valid. The array is compacted only when the form closes.
            gsDigitaleInformatiedragers(liProjectNodeIndex) = ""
            treeOverzicht.Nodes.Remove(treeOverzicht.SelectedNode)
            lbChanged = True
            lbVerwijderd = True

        End If

    End Sub

#End Region

    Sub treeOverzicht_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeOverzicht.AfterSelect

        ' Veld laden...
        ' OPPASSEN: de hoofdknoop heeft "N0" terwijl de onderdelen "N1x" hebben zodat eenvoudig het element opgehaald kan worden...

        ' Waarde vanuit de node selecteren
        Dim lsNodeName As String = ""
#If Not TestMode Then
        On Error Resume Next
#End If
        lsNodeName = treeOverzicht.SelectedNode.Name
#If Not TestMode Then
        On Error GoTo 0
#End If
        If lsNodeName = "N0" Then
            ' Eerste knoop is een hoofdpunt, geen informatiedrager
            If treeOverzicht.Nodes(0).Nodes.Count < 1 Then
                ' Er zijn nog geen informatiedragers toegevoegd; de velden wissen
                Dim liTotalIndex As Integer = -1
                LoadDigitaleinformatiedragers(-1)
            Else
                With treeOverzicht.Nodes(0).Nodes(0)
                    ' Selecting the first record runs this handler again, which then loads that
                    ' record.
                    treeOverzicht.SelectedNode = treeOverzicht.Nodes(0).Nodes(0)
                    .EnsureVisible()
                    .Expand()
                End With
            End If

        Else
            ' anders een subitem geselecteerd
            If lsNodeName.StartsWith("N1I") Then
                ' Informatiedrager gekozen; dit is een node-item
                Dim liTotalIndex As Integer = CInt(lsNodeName.Substring(3))
                LoadDigitaleinformatiedragers(liTotalIndex)
            End If
        End If

    End Sub

    Private Sub textbox_GotFocus(sender As Object, e As EventArgs) Handles txtOmschrijving.GotFocus, txtCode.GotFocus, txtJaar.GotFocus

        ShowKeyboard()

    End Sub

    Private Sub textbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtOmschrijving.KeyPress, txtJaar.KeyPress, txtCode.KeyPress

        ' "|" separates the stored fields and "##" stands for a line break in the description, so
        ' neither character may be typed here.
        If e.KeyChar = "|" Or e.KeyChar = "#" Then e.Handled = True

    End Sub

    Private Sub textbox_LostFocus(sender As Object, e As EventArgs) Handles txtOmschrijving.LostFocus, txtJaar.LostFocus, txtCode.LostFocus

        HideKeyboard()

    End Sub

    ''' <summary>
    ''' Any edit enables Save and Cancel and locks the tree, toolbar, Add and Delete until one of
    ''' the two is used.
    ''' </summary>
    Private Sub textbox_TextChanged(sender As Object, e As EventArgs) Handles txtOmschrijving.TextChanged, txtJaar.TextChanged, txtCode.TextChanged

        SetControlsChange(True, 1)

    End Sub

    Sub LoadDigitaleinformatiedragers(liIndexDigInformatiedragersRecord As Integer)

        ' This makes the TextChanged handler exit early, so filling the fields from code does not
        ' mark the record as changed.
        gbNietReageren = True

        ' Initialisatie 
        lblItemName.Text = ""
        txtCode.Text = ""
        txtOmschrijving.Text = ""
        txtJaar.Text = ""
        lblUniekeID.Text = ""

        ' An index above 0 loads that record. -1 clears the fields and disables them. 0 only
        ' clears them.
        If liIndexDigInformatiedragersRecord > 0 Then


            lblItemName.Text = TEKST(2197) & " " & GetField(gsDigitaleInformatiedragers(liIndexDigInformatiedragersRecord), 2)


            ' Gegevens ervan plaatsen

            ' Code of naam
            txtCode.Text = GetField(gsDigitaleInformatiedragers(liIndexDigInformatiedragersRecord), 2)

            ' Omschrijving digitale informatie
            txtOmschrijving.Text = GetField(gsDigitaleInformatiedragers(liIndexDigInformatiedragersRecord), 3).Replace("##", vbCrLf)

            ' Jaar
            txtJaar.Text = GetField(gsDigitaleInformatiedragers(liIndexDigInformatiedragersRecord), 4)

            ' Unieke ID
            lblUniekeID.Text = GetField(gsDigitaleInformatiedragers(liIndexDigInformatiedragersRecord), 5)

        ElseIf liIndexDigInformatiedragersRecord = -1 Then
            EnableVelden(False)
        End If

        gbNietReageren = False

    End Sub

    Sub EnableVelden(lbModus As Boolean)

        lblItemName.Enabled = lbModus
        lblCode.Enabled = lbModus
        txtCode.Enabled = lbModus
        lblOmschrijving.Enabled = lbModus
        txtOmschrijving.Enabled = lbModus
        btnStandaardtekstenOmschrijving.Enabled = lbModus
        lblJaar.Enabled = lbModus
        txtJaar.Enabled = lbModus

    End Sub

    Private Sub tstrpClose_Click(sender As Object, e As EventArgs) Handles tstrpClose.Click

        Me.Close()

    End Sub

    Private Sub btnStandaardtekstenOmschrijving_Click(sender As Object, e As EventArgs) Handles btnStandaardtekstenOmschrijving.Click

        ' De sender bepalen...
        Dim btnName As Button = CType(sender, Button)

        Dim lsFileExt As String = ""
        Dim lsTitel As String = ""
        Dim lbShowStandaryTekstenFiles As Boolean
        Dim lotxtTextBox As TextBox = Nothing

        ' Afhankelijk van de button welke gebruikt wordt onderstaande gegevens vullen voor het verder verwerken:
        If btnName.Name = "btnStandaardtekstenOmschrijving" Then
            lsTitel = TEKST(3193) '"Standaardteksten | Omschrijving digitale informatie"
            lbShowStandaryTekstenFiles = True
            lsFileExt = "*.DID"
            lotxtTextBox = txtOmschrijving
        End If
        ' Als de titel niet gevuld is dan is er iets misgegaan en moet deze actie afgebroken worden
        If lsTitel = "" Then Exit Sub

        Dim frmGroot As InvoerGroot
        frmGroot = New InvoerGroot

        With frmGroot
            .Text = TEKST(2917) & ": '" & lsTitel & "'" 'Inputscherm voor veld:
            .Icon = frmHoofdmenu.Icon
            SetSplitterInvoerGroot(frmGroot)

            ' Label en lijst eerst uitschakelen
            .lblStandaardTeksten.Enabled = False
            .filStandaardTeksten.Enabled = False
            If lbShowStandaryTekstenFiles Then
                ' Standard texts are the *.DID files in the folder that holds gsDirConfigCentraal.
                ' Subfolders are not searched.
                Dim lsFolder As String = System.IO.Path.GetDirectoryName(gsDirConfigCentraal)
                Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(lsFolder)
                Dim lsAllFiles() As System.IO.FileInfo = dirInfo.GetFiles(lsFileExt, System.IO.SearchOption.TopDirectoryOnly)
                With .filStandaardTeksten
                    .Items.Clear()
                    If lsAllFiles.Length > 0 Then
                        For i As Integer = 1 To lsAllFiles.Length
                            .Items.Add(lsAllFiles(i - 1).Name)
                        Next
                    End If
                End With
                If .filStandaardTeksten.Items.Count > 0 Then
                    ' Bestanden gevonden...
                    .lblStandaardTeksten.Enabled = True
                    .filStandaardTeksten.Enabled = True
                End If
            End If
            .txtGroot.Text = lotxtTextBox.Text
            .txtGroot.SelectionStart = 0
            .txtGroot.SelectionLength = 0
            .ShowDialog()
            ' The text is copied back, trimmed, only when cmdOK is disabled after the dialog
            ' closes.
            If Not .cmdOK.Enabled Then lotxtTextBox.Text = Trim(.txtGroot.Text)
            SaveSplitterInvoerGroot(frmGroot)
        End With
        frmGroot.Dispose()
    End Sub

    Private Sub tabpageInventarisatieGegevens_Click(sender As Object, e As EventArgs) Handles tabpageGegevens.Click

    End Sub

    Private Sub txtCode_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCode.KeyUp

        ' This keeps the heading in step with the code while typing, before it is saved.
        lblItemName.Text = TEKST(2197) & " " & txtCode.Text

    End Sub

End Class

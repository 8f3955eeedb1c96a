' Handles the configuration form's events: choosing folders and files, limiting keyboard input in
' number and phone fields, picking colours, switching dependent controls on and off, editing the
' laboratory list and resetting the SMART link configuration. Laboratories are kept in the 1-based
' array lsLaboratoria with liNrLaboratoria entries. The list box lstLaboratoria mirrors that
' array, so list position i matches array slot i + 1. btnLaboratoriaEdit_Click opens one of two
' external editor dialogs, copies an accepted result back into the array and rebuilds the list; a
' double-click on the list goes through the same handler. Changing the database or central
' configuration folder through a browse button sets lbRestart.
Partial Public Class Configuratie
    Inherits System.Windows.Forms.Form

#Region "LABORATORIUM"

    ''' <summary>
    ''' Settings record for one laboratory; every field is a string. DetectLaboratorium holds "1" or
    ''' "0", and btnLaboratoriaEdit_Click uses it to choose which editor dialog opens. The name and
    ''' address fields below the blank line are filled for both kinds of laboratory.
    ''' </summary>
    Structure DefLaboratoria
        Dim Naam As String
        Dim Klantcode As String
        Dim Aanbodbestand As String
        ''' <summary>
        ''' Copied to and from the editor dialog as text, without being parsed here.
        ''' </summary>
        Dim AanbodbestandDateTime As String
        Dim UrgentieStandaard As String
        Dim AnalyseStandaard As String
        Dim XSDAanbod As String
        Dim XSDOpdracht As String
        Dim XSDResultaat As String
        ''' <summary>
        ''' Empty for detect laboratories; a new non-detect laboratory starts with "1" in its
        ''' editor.
        ''' </summary>
        Dim CommunicatieMethode As String
        Dim CommunicatieMapOpdrachten As String
        Dim CommunicatieMapResultaten As String
        ''' <summary>
        ''' For detect laboratories FTPPath is cleared, and FTPUser and FTPPassword hold the
        ''' webservice user and password instead.
        ''' </summary>
        Dim FTPPath As String
        Dim FTPUser As String
        Dim FTPPassword As String
        Dim AnalyseLuchtStandaard As String

        Dim DetectLaboratorium As String
        Dim NaamRapport As String
        Dim Adres As String
        Dim Postcode As String
        Dim Plaats As String
        Dim KVKNummer As String
        Dim Vestigingsnummer As String

    End Structure
#End Region

    ''' <summary>
    ''' Shared handler for six browse buttons. The Select Case on the sender's Name picks the dialog
    ''' caption, the starting path, the target text box and whether a folder (DIR) or a single file
    ''' (FILE) is chosen; the value goes back into the text box only when the dialog returns OK.
    ''' </summary>
    Public Sub btnBrowseDir(sender As Object, e As System.EventArgs) Handles _
    btnBrowseDirConfigCentraal.Click, _
    btnBrowseDirDatabase.Click, _
    btnBrowseDirProjecten.Click, _
    btnBrowseGSWIN.Click, _
    btnbrowseAPEXexport.Click, _
    btnBrowseExportDatabase.Click

        Dim lsBrowseButton As Button
        Dim lsDialogBoxText As String = ""
        Dim lsStartFolder As String = ""
        Dim lsDefaultFilter As String

        Dim lsSelectFolderPath As String
        Dim lsSelectFilePath As String
        Dim lsDefaultRot As String = ""

        Dim lsOBJTextBox As System.Windows.Forms.TextBox
        Dim lsOBJHelpTextBox As System.Windows.Forms.TextBox
        Dim lsOBJHelpTextBoxTekst As String

        Dim lsReturnPath As String = ""
        Dim lsDialogType As String = ""

        lsBrowseButton = DirectCast(sender, Button)

        Dim lsDefaultFileFilter As String


        'Change all referenced browse buttons to start folders
        Select Case lsBrowseButton.Name

            Case "btnBrowseDirConfigCentraal"
                lsDialogBoxText = "Selecteer locatie centrale configuratiebestanden"
                lsStartFolder = txtDirConfigCentraal.Text
                lsOBJTextBox = txtDirConfigCentraal
                lsDialogType = "DIR"

            Case "btnBrowseDirProjecten"
                lsDialogBoxText = "Selecteer standaard locatie voor opslag projectbestanden"
                lsStartFolder = txtDirProjecten.Text
                lsOBJTextBox = txtDirProjecten
                lsDialogType = "DIR"

            Case "btnBrowseDirDatabase"
                lsDialogBoxText = "Selecteer locatie voor database met projectgegevens"
                lsStartFolder = txtDirDatabase.Text
                lsOBJTextBox = txtDirDatabase
                lsDialogType = "DIR"

            Case "btnBrowseGSWIN"
                lsDialogBoxText = "Selecteer locatie van GSWIN (Ghostscript) voor omzetting PDF documenten"
                lsStartFolder = txtDirGSWIN.Text
                lsOBJTextBox = txtDirGSWIN
                lsDialogType = "FILE"
                ' The filter pairs a display label with a pattern; here the only file accepted is
                ' one named GSWIN32.EXE.
                lsDefaultFileFilter = "Ghostscript|GSWIN32.EXE"

            Case "btnBrowseExportDatabase"
                lsDialogBoxText = "Selecteer de database of DSN koppelbestand voor de database met resultaten"
                lsStartFolder = txtFileExportDatabase.Text
                lsOBJTextBox = txtFileExportDatabase
                lsDialogType = "FILE"
                ' One filter entry covering two extensions, separated by a semicolon.
                lsDefaultFileFilter = "Access databases en gegevensbronnen|*.MDB;*.DSN"

            Case "btnbrowseAPEXexport"
                lsDialogBoxText = AlgemeenGebruiktAsbestSoftware.TEKST(3256)
                lsStartFolder = txtAPEXexport.Text
                lsOBJTextBox = txtAPEXexport
                lsDialogType = "DIR"

        End Select

        If lsDialogType = "DIR" Then
            With Me.FolderBrowserDialog1
                .Description = lsDialogBoxText
                .SelectedPath = lsStartFolder
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Only these two folders set lbRestart, and only when the chosen folder really
                    ' differs from the starting one. Both paths pass through ProperPath and
                    ' ToLower, so a difference in letter case alone does not count as a change.
                    If (lsBrowseButton.Name = "btnBrowseDirDatabase" Or lsBrowseButton.Name = "btnBrowseDirConfigCentraal") Then
                        If Not AlgemeenGebruiktAsbestSoftware.ProperPath(lsStartFolder).ToLower = AlgemeenGebruiktAsbestSoftware.ProperPath(.SelectedPath).ToLower Then
                            lbRestart = True
                        End If
                    End If

                    ' The text box receives the normalised form of the chosen path, so later
                    ' comparisons like the one above see the same format.
                    lsOBJTextBox.Text = AlgemeenGebruiktAsbestSoftware.ProperPath(.SelectedPath)
                End If
            End With
        Else
            With Me.OpenFileDialog1
                .Title = lsDialogBoxText
                ' The dialog accepts only an existing file, and RestoreDirectory puts the
                ' process's current directory back after the dialog closes.
                .CheckFileExists = True
                .Multiselect = False
                .RestoreDirectory = True
                ' The current text box value is used as the initial file name, so the dialog opens
                ' on the file already configured.
                .FileName = lsStartFolder
                .Filter = lsDefaultFileFilter
                If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    lsOBJTextBox.Text = .FileName
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Accepts a key press only when it is a numeric character or Backspace. Setting Handled to
    ''' True swallows any other key, so typing cannot put letters into these port, timeout and
    ''' number fields.
    ''' </summary>
    Private Sub TextBoxNumbers_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles _
    txtApexImportPPCPort.KeyPress, _
    txtApexImportTimeOutAccept.KeyPress, _
    PBNUMTXT.KeyPress, _
    txtApexExportPPCPort.KeyPress, _
    txtApexExportTimeOutAccept.KeyPress

        ' The empty branch is deliberate: Handled stays False, so the digit is let through.
        If Char.IsNumber(e.KeyChar) Then
        ElseIf e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub TextBoxIPA_TextChanged(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub TextBoxPPCPort_TextChanged(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub PBNUMTXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles PBNUMTXT.TextChanged
    End Sub

    ''' <summary>
    ''' Same filtering as TextBoxNumbers_KeyPress, but for phone and fax fields it also lets through
    ''' the characters -, (, ), space and +. A value such as "+31 (0)20-123" can be typed, while
    ''' letters are swallowed.
    ''' </summary>
    Private Sub TelefoonNummers_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles _
    PHONETXT.KeyPress, FAXTXT.KeyPress, txtProjTelefoon.KeyPress, TOESTELTXT.KeyPress

        If Char.IsNumber(e.KeyChar) Then

        ElseIf e.KeyChar = ChrW(Keys.Back) Or
        e.KeyChar = "-" Or
        e.KeyChar = "(" Or
        e.KeyChar = ")" Or
        e.KeyChar = " " Or
        e.KeyChar = "+" Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub PHONETXT_TextChanged(sender As System.Object, e As System.EventArgs) Handles PHONETXT.TextChanged

    End Sub

    Private Sub chkSoftKeyboardShowOnly_CheckedChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub CorrNumCHK_CheckedChanged(sender As Object, e As EventArgs) Handles CorrNumCHK.CheckedChanged


    End Sub

    ''' <summary>
    ''' Opens a ColorDialog that starts on the clicked button's current BackColor. On OK the
    ''' ForeColor and BackColor are both set to the chosen colour, so the button itself shows the
    ''' colour that was picked.
    ''' </summary>
    Private Sub btnSelectKleur(sender As System.Object, e As System.EventArgs) Handles btnKleur1.Click, btnKleur2.Click, btnKleur3.Click

        ' Let the user pick a color for the clicked button.

        ' Create the dialog.
        Dim dlg As New ColorDialog()

        Dim btn As Button = DirectCast(sender, Button)

        With dlg
            .AllowFullOpen = True
            .AnyColor = True
            .Color = btn.BackColor

            ' Show the color dialog.
            If (.ShowDialog() = DialogResult.OK) Then
                ' Set the button ForeColor and BackColor.
                btn.ForeColor = .Color
                btn.BackColor = .Color
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ticking chkKleurN disables btnKleurN and unticking enables it again. The pairing is found by
    ''' comparing the lower-cased sender name, so the checkbox names must stay chkKleur1 to
    ''' chkKleur3.
    ''' </summary>
    Private Sub chkKleur_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkKleur1.CheckedChanged, chkKleur2.CheckedChanged, chkKleur3.CheckedChanged
        ' This checkbox is used to enable or disable the associated button

        Dim chkOpject As CheckBox
        chkOpject = DirectCast(sender, CheckBox)

        If chkOpject.Name.ToLower = "chkkleur1" Then
            If chkOpject.Checked Then btnKleur1.Enabled = False Else btnKleur1.Enabled = True
        ElseIf chkOpject.Name.ToLower = "chkkleur2" Then
            If chkOpject.Checked Then btnKleur2.Enabled = False Else btnKleur2.Enabled = True
        ElseIf chkOpject.Name.ToLower = "chkkleur3" Then
            If chkOpject.Checked Then btnKleur3.Enabled = False Else btnKleur3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Adds or edits a laboratory, depending on the sender's Name rather than on which control
    ''' raised the event: btnLaboratoriaAdd and btnLaboratoriaDetectAdd append a new entry, while
    ''' btnLaboratoriaEdit changes the selected one. Detect laboratories use
    ''' frmConfiguratieLaboratoriumDetect and the others use frmConfiguratieLaboratorium; an
    ''' accepted dialog is written into lsLaboratoria and the list box is rebuilt from it.
    ''' </summary>
    Private Sub btnLaboratoriaEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnLaboratoriaEdit.Click
        Dim btn As Button
        btn = DirectCast(sender, Button)
        Dim liSelectedIndex As Integer
        Dim lbDetect As Boolean = False

        ' Editing needs a selected list item. The two add names pass through even when nothing is
        ' selected.
        If (btn.Name <> "btnLaboratoriaAdd" And btn.Name <> "btnLaboratoriaDetectAdd" And lstLaboratoria.SelectedIndex < 0) Then Exit Sub

        ' A detect-add always opens the detect editor, and an edit opens it only when the stored
        ' entry has DetectLaboratorium "1". A plain add therefore always opens the other editor.
        If btn.Name = "btnLaboratoriaDetectAdd" Then
            lbDetect = True
        ElseIf btn.Name = "btnLaboratoriaEdit" Then
            ' Converts the 0-based list index into the 1-based array slot; for example, the second
            ' list item (SelectedIndex 1) is lsLaboratoria(2).
            liSelectedIndex = lstLaboratoria.SelectedIndex + 1
            If lsLaboratoria(liSelectedIndex).DetectLaboratorium = "1" Then lbDetect = True
        End If

        Dim lsLaboratoryGebruikt As String = ""
        Dim lbLaboratoryGebruiktStart As Boolean

        ' Builds a pipe-terminated string of the laboratory names already in the list, which is
        ' passed to the dialog as NamenLabsGebruikt. When editing, the laboratory being edited is
        ' left out: with items A, B and C and B selected, the result is "A|C|", while an add gives
        ' "A|B|C|".
        If (lstLaboratoria.Items.Count > 0) Then
            For i As Integer = 1 To lstLaboratoria.Items.Count
                If btn.Name = "btnLaboratoriaEdit" Then
                    If (i - 1) <> lstLaboratoria.SelectedIndex Then
                        lsLaboratoryGebruikt &= lstLaboratoria.Items(i - 1).ToString & "|"
                    End If
                Else
                    lsLaboratoryGebruikt &= lstLaboratoria.Items(i - 1).ToString & "|"
                End If
            Next
        End If

        If lbDetect Then
            ' --------------------------------------------------------------------------------------
            ' LABORATORIUM DETECT
            ' --------------------------------------------------------------------------------------

            Dim lfrmLaboratoriumDetectConfiguratie As New DalneRia.frmConfiguratieLaboratoriumDetect
            With lfrmLaboratoriumDetectConfiguratie
                .Activation = "<DETECT_ACTIVATION_CODE>"

                .SoftwareNaam = Opstarten.gsSoftwareNaam
                .ConfigCentraal = Opstarten.gsDirConfigCentraal

                .SetFont = New System.Drawing.Font("Arial", 12, FontStyle.Regular)

                ' Every field starts empty, so an add opens a blank dialog; the edit branch below
                ' then overwrites these with the stored values.
                .Naam = ""
                .NaamRapport = ""
                .Adres = ""
                .Postcode = ""
                .Plaatsnaam = ""
                .KVKNummer = ""
                .VestigingID = ""

                .AnalyseMateriaalStandaard = ""
                .AnalyseLuchtStandaard = ""
                .WebserviceUser = ""
                .WebservicePassword = ""
                .NamenLabsGebruikt = lsLaboratoryGebruikt

                .RemoteAddressActive = gsRemoteAddressActive

                If btn.Name = "btnLaboratoriaEdit" Then
                    liSelectedIndex = lstLaboratoria.SelectedIndex + 1

                    .Naam = lsLaboratoria(liSelectedIndex).Naam
                    .NaamRapport = lsLaboratoria(liSelectedIndex).NaamRapport
                    .Adres = lsLaboratoria(liSelectedIndex).Adres
                    .Postcode = lsLaboratoria(liSelectedIndex).Postcode
                    .Plaatsnaam = lsLaboratoria(liSelectedIndex).Plaats
                    .KVKNummer = lsLaboratoria(liSelectedIndex).KVKNummer
                    .VestigingID = lsLaboratoria(liSelectedIndex).Vestigingsnummer

                    .AnalyseMateriaalStandaard = lsLaboratoria(liSelectedIndex).AnalyseStandaard
                    .AnalyseLuchtStandaard = lsLaboratoria(liSelectedIndex).AnalyseLuchtStandaard
                    ' The detect editor's webservice credentials are kept in the FTPUser and
                    ' FTPPassword fields of the record.
                    .WebserviceUser = lsLaboratoria(liSelectedIndex).FTPUser
                    .WebservicePassword = lsLaboratoria(liSelectedIndex).FTPPassword
                End If

                ' The detect dialog gets this form's position and size; the other editor is
                ' centred on screen instead.
                .StartPositionX = Me.Left
                .StartPositionY = Me.Top
                .StartWidth = Me.Width
                .StartHeight = Me.Height

                .ShowDialog()
                ' Only the result "OK" changes anything. Any other result leaves the array and the
                ' list untouched.
                If .GetResult.Result = "OK" Then

                    liSelectedIndex = -1

                    If btn.Name = "btnLaboratoriaDetectAdd" Then
                        ' An add grows the array by one slot while keeping the existing entries,
                        ' and writes into the new last slot. For example, liNrLaboratoria 3
                        ' becomes 4, the array is redimensioned to upper bound 4, and slot 4 is
                        ' filled.
                        liNrLaboratoria += 1
                        ReDim Preserve lsLaboratoria(liNrLaboratoria)
                        liSelectedIndex = liNrLaboratoria

                    ElseIf btn.Name = "btnLaboratoriaEdit" Then
                        liSelectedIndex = lstLaboratoria.SelectedIndex + 1
                    End If

                    ' Marks the entry as a detect laboratory. Fields that the detect dialog does
                    ' not edit are cleared, and the communication folders are always derived from
                    ' gsDirCommunicatie.
                    lsLaboratoria(liSelectedIndex).DetectLaboratorium = "1"
                    lsLaboratoria(liSelectedIndex).Naam = .Naam
                    lsLaboratoria(liSelectedIndex).NaamRapport = .NaamRapport
                    lsLaboratoria(liSelectedIndex).Adres = .Adres
                    lsLaboratoria(liSelectedIndex).Postcode = .Postcode
                    lsLaboratoria(liSelectedIndex).Plaats = .Plaatsnaam
                    lsLaboratoria(liSelectedIndex).KVKNummer = .KVKNummer
                    lsLaboratoria(liSelectedIndex).Vestigingsnummer = .VestigingID
                    lsLaboratoria(liSelectedIndex).Klantcode = ""
                    lsLaboratoria(liSelectedIndex).Aanbodbestand = ""
                    lsLaboratoria(liSelectedIndex).AanbodbestandDateTime = ""
                    lsLaboratoria(liSelectedIndex).AnalyseStandaard = .AnalyseMateriaalStandaard
                    lsLaboratoria(liSelectedIndex).AnalyseLuchtStandaard = .AnalyseLuchtStandaard
                    lsLaboratoria(liSelectedIndex).UrgentieStandaard = ""
                    lsLaboratoria(liSelectedIndex).CommunicatieMethode = ""
                    lsLaboratoria(liSelectedIndex).CommunicatieMapOpdrachten = Opstarten.gsRALVORIAAlgemeen.GetLaboratoryCommunicationFolder("Requests", Opstarten.gsDirCommunicatie)
                    lsLaboratoria(liSelectedIndex).CommunicatieMapResultaten = Opstarten.gsRALVORIAAlgemeen.GetLaboratoryCommunicationFolder("Results", Opstarten.gsDirCommunicatie)

                    lsLaboratoria(liSelectedIndex).FTPPath = ""
                    lsLaboratoria(liSelectedIndex).FTPUser = .WebserviceUser
                    lsLaboratoria(liSelectedIndex).FTPPassword = .WebservicePassword

                    ' The list is refilled from array slots 1 to liNrLaboratoria, which keeps list
                    ' position i aligned with slot i + 1. Clearing the list drops the selection,
                    ' so the Edit button is disabled until an item is chosen again.
                    lstLaboratoria.Items.Clear()

                    For iNow = 1 To liNrLaboratoria
                        lstLaboratoria.Items.Add(lsLaboratoria(iNow).Naam)
                    Next
                    btnLaboratoriaEdit.Enabled = False
                End If
            End With

            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly.
            lfrmLaboratoriumDetectConfiguratie.Dispose()
            lfrmLaboratoriumDetectConfiguratie = Nothing

        Else
            ' --------------------------------------------------------------------------------------
            ' LABORATORIUM SOFTDATA
            ' --------------------------------------------------------------------------------------

            Dim lsLBServiceLogFile As String = ""

            ' A log file path is passed only when gbMakeDataDump is set; otherwise the editor
            ' receives an empty string.
            If gbMakeDataDump Then
                lsLBServiceLogFile = gsDirConfig & gsNameLogFile
            End If

            Dim lbLBServiceLogPermission As Boolean
            Dim lfrmLaboratoriumConfiguratie As New IxdeRa.frmConfiguratieLaboratorium("<LABORATORIUM_LICENSE_CODE>",
                                                                                                             lbLBServiceLogPermission,
                                                                                                             gsDirConfigCentraal,
                                                                                                             lsLBServiceLogFile,
                                                                                                             gsLogPermission)
            ' The permission flag handed to the constructor is tested straight after construction.
            ' When it is False, a message is shown, the dialog is disposed and the list stays
            ' unchanged.
            If lbLBServiceLogPermission = False Then
                MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(3410), vbInformation, gsSoftwareNaam)
                lfrmLaboratoriumConfiguratie.Dispose()
                Exit Sub
            End If

            With lfrmLaboratoriumConfiguratie
                .SoftwareNaam = gsSoftwareNaam
                .ConfigCentraal = gsDirConfigCentraal
                .SetFont = New System.Drawing.Font("Arial", 12, FontStyle.Regular)

                .Naam = ""
                .NaamRapport = ""
                .Adres = ""
                .Postcode = ""
                .Plaatsnaam = ""
                .KVKNummer = ""
                .VestigingID = ""

                .Klantcode = ""
                .Aanbodbestand = ""
                .AanbodbestandDateTime = ""
                .UrgentieStandaard = ""
                .AnalyseStandaard = ""
                ' A new non-detect laboratory starts with communication method "1".
                .CommunicatieMethode = "1"

                .FTPPath = ""
                .FTPUser = ""
                .FTPPassword = ""

                .NamenLabsGebruikt = lsLaboratoryGebruikt

                If btn.Name = "btnLaboratoriaEdit" Then
                    liSelectedIndex = lstLaboratoria.SelectedIndex + 1
                    .Naam = lsLaboratoria(liSelectedIndex).Naam
                    .NaamRapport = lsLaboratoria(liSelectedIndex).NaamRapport
                    .Adres = lsLaboratoria(liSelectedIndex).Adres
                    .Postcode = lsLaboratoria(liSelectedIndex).Postcode
                    .Plaatsnaam = lsLaboratoria(liSelectedIndex).Plaats
                    .KVKNummer = lsLaboratoria(liSelectedIndex).KVKNummer
                    .VestigingID = lsLaboratoria(liSelectedIndex).Vestigingsnummer
                    .Klantcode = lsLaboratoria(liSelectedIndex).Klantcode
                    ' Only the file name of the offer file is shown and stored, because RemovePath
                    ' is applied both when loading the dialog and when saving its result.
                    .Aanbodbestand = gsRALVORIAAlgemeen.RemovePath(lsLaboratoria(liSelectedIndex).Aanbodbestand)
                    .AanbodbestandDateTime = lsLaboratoria(liSelectedIndex).AanbodbestandDateTime
                    .UrgentieStandaard = lsLaboratoria(liSelectedIndex).UrgentieStandaard
                    .AnalyseStandaard = lsLaboratoria(liSelectedIndex).AnalyseStandaard
                    .CommunicatieMethode = lsLaboratoria(liSelectedIndex).CommunicatieMethode
                    .FTPPath = lsLaboratoria(liSelectedIndex).FTPPath
                    .FTPUser = lsLaboratoria(liSelectedIndex).FTPUser
                    .FTPPassword = lsLaboratoria(liSelectedIndex).FTPPassword
                End If

                .StartPosition = FormStartPosition.CenterScreen
                .ShowDialog()
                If .GetResult.Result = "OK" Then

                    liSelectedIndex = -1

                    If btn.Name = "btnLaboratoriaAdd" Then
                        liNrLaboratoria += 1
                        ReDim Preserve lsLaboratoria(liNrLaboratoria)
                        liSelectedIndex = liNrLaboratoria

                    ElseIf btn.Name = "btnLaboratoriaEdit" Then
                        liSelectedIndex = lstLaboratoria.SelectedIndex + 1
                    End If

                    lsLaboratoria(liSelectedIndex).Naam = .Naam
                    lsLaboratoria(liSelectedIndex).NaamRapport = .NaamRapport
                    lsLaboratoria(liSelectedIndex).Adres = .Adres
                    lsLaboratoria(liSelectedIndex).Postcode = .Postcode
                    lsLaboratoria(liSelectedIndex).Plaats = .Plaatsnaam
                    lsLaboratoria(liSelectedIndex).KVKNummer = .KVKNummer
                    lsLaboratoria(liSelectedIndex).Vestigingsnummer = .VestigingID
                    ' Marks the entry as a non-detect laboratory and clears the air analysis
                    ' standard, which only the detect editor sets.
                    lsLaboratoria(liSelectedIndex).DetectLaboratorium = "0"
                    lsLaboratoria(liSelectedIndex).Klantcode = .Klantcode
                    lsLaboratoria(liSelectedIndex).Aanbodbestand = gsRALVORIAAlgemeen.RemovePath(.Aanbodbestand)
                    lsLaboratoria(liSelectedIndex).AanbodbestandDateTime = .AanbodbestandDateTime
                    lsLaboratoria(liSelectedIndex).AnalyseStandaard = .AnalyseStandaard
                    lsLaboratoria(liSelectedIndex).AnalyseLuchtStandaard = ""
                    lsLaboratoria(liSelectedIndex).UrgentieStandaard = .UrgentieStandaard
                    lsLaboratoria(liSelectedIndex).CommunicatieMethode = .CommunicatieMethode
                    lsLaboratoria(liSelectedIndex).CommunicatieMapOpdrachten = Opstarten.gsRALVORIAAlgemeen.GetLaboratoryCommunicationFolder("Requests", Opstarten.gsDirCommunicatie)
                    lsLaboratoria(liSelectedIndex).CommunicatieMapResultaten = Opstarten.gsRALVORIAAlgemeen.GetLaboratoryCommunicationFolder("Results", Opstarten.gsDirCommunicatie)
                    lsLaboratoria(liSelectedIndex).FTPPath = .FTPPath
                    lsLaboratoria(liSelectedIndex).FTPUser = .FTPUser
                    lsLaboratoria(liSelectedIndex).FTPPassword = .FTPPassword

                    lstLaboratoria.Items.Clear()

                    For iNow = 1 To liNrLaboratoria
                        lstLaboratoria.Items.Add(lsLaboratoria(iNow).Naam)
                    Next
                    btnLaboratoriaEdit.Enabled = False
                End If
            End With

            lfrmLaboratoriumConfiguratie.Dispose()
            lfrmLaboratoriumConfiguratie = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Runs the edit handler with a fresh Button named btnLaboratoriaEdit, because that handler
    ''' decides what to do by the sender's Name. With nothing selected, its first check exits at
    ''' once.
    ''' </summary>
    Private Sub lstLaboratoria_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstLaboratoria.DoubleClick
        Dim btn As New Button
        btn.Name = "btnLaboratoriaEdit"
        btnLaboratoriaEdit_Click(btn, e)
    End Sub

    ''' <summary>
    ''' Keeps the Edit button enabled only while a list item is selected, so the edit path always
    ''' has a valid index to work with.
    ''' </summary>
    Private Sub lstLaboratoria_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstLaboratoria.SelectedIndexChanged
        If (lstLaboratoria.SelectedIndex > -1) Then
            btnLaboratoriaEdit.Enabled = True
        Else
            btnLaboratoriaEdit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' After a confirmation whose default answer is No, refreshes the SMART rule set and
    ''' configuration files. The form is disabled while this runs, the four local link files are
    ''' deleted, and then GetNewRegelsetAndConfigFilesSmart is called.
    ''' </summary>
    Private Sub btnSMARTResetConfiguratie_Click(sender As Object, e As EventArgs) Handles btnSMARTResetConfiguratie.Click
        If MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(4422), vbQuestion + vbYesNo + vbDefaultButton2, Opstarten.gsSoftwareNaam) = vbNo Then
            Exit Sub
        End If

        ' Without an initialised SMART link object, only an information message is shown and
        ' nothing is deleted.
        If IsNothing(gsRALVORIASmartKoppeling) Then
            MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(4301), vbInformation, Opstarten.gsSoftwareNaam)
        Else
            Me.Enabled = False
            With Opstarten.gsRALVORIASmartKoppeling
                .Icon = Me.Icon
                ' The general API key is used unless a personal key is set, in which case the
                ' personal key replaces it.
                .SmartApiKey = gsRALVORIAAlgemeen.SmartApiKey

                If gsSmartApiKeyPersoonlijk <> "" Then
                    .SmartApiKey = gsSmartApiKeyPersoonlijk
                End If

                .LogFile = ""

                .AddAliasToProductSpecification = gsRALVORIAAlgemeen.SmartAddAliasToProductSpecification
            End With

            ' These link files are removed before new ones are fetched. If a delete fails, the
            ' error is shown and no fetch is done.
            Try
                If (System.IO.File.Exists(gsDirConfigCentraal & "SMART_BevestigingsMethode_Koppel.dat")) Then
                    System.IO.File.Delete(gsDirConfigCentraal & "SMART_BevestigingsMethode_Koppel.dat")
                End If

                If (System.IO.File.Exists(gsDirConfigCentraal & "SMART_Eenheid_Koppel.dat")) Then
                    System.IO.File.Delete(gsDirConfigCentraal & "SMART_Eenheid_Koppel.dat")
                End If

                If (System.IO.File.Exists(gsDirConfigCentraal & "SMART_Handelingen_Koppel.dat")) Then
                    System.IO.File.Delete(gsDirConfigCentraal & "SMART_Handelingen_Koppel.dat")
                End If

                If (System.IO.File.Exists(gsDirConfigCentraal & "SMART_ProductSpecificatie_Koppel.dat")) Then
                    System.IO.File.Delete(gsDirConfigCentraal & "SMART_ProductSpecificatie_Koppel.dat")
                End If
            Catch fileEx As Exception
                ' The form is enabled again before leaving, because it was disabled at the start
                ' of this branch.
                Me.Enabled = True
                MsgBox(fileEx.Message, vbExclamation, gsSoftwareNaam)
                Exit Sub
            End Try

            Dim lsGetNewRegelsetAndConfig As RALVORIA.Smart.RALVORIA_Smart_Functions.RisicoklasseSmart_ErrorStructure
            lsGetNewRegelsetAndConfig = gsRALVORIASmartKoppeling.GetNewRegelsetAndConfigFilesSmart("RUN")
            Me.Enabled = True

            ' A message appears only when the result code is not OK and a message text is present;
            ' a successful run shows nothing.
            If lsGetNewRegelsetAndConfig.Code <> RALVORIA.General.General_Error_Codes.OK Then
                If lsGetNewRegelsetAndConfig.Message <> "" Then
                    MsgBox(lsGetNewRegelsetAndConfig.Message, vbInformation, gsSoftwareNaam)
                End If
            End If
        End If
    End Sub

    Private Sub txtApexExportTimeOutAccept_TextChanged(sender As Object, e As EventArgs) Handles txtApexExportTimeOutAccept.TextChanged

    End Sub

    ''' <summary>
    ''' The "disable 0 option" setting depends on the automatic yes option: when that option is
    ''' switched off, the dependent setting is also unticked and locked, so it cannot stay active by
    ''' itself.
    ''' </summary>
    Private Sub chkBOnderzoekAdviesSetYesOptionAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkBOnderzoekAdviesSetYesOptionAuto.CheckedChanged
        If chkBOnderzoekAdviesSetYesOptionAuto.Checked Then
            chkBOnderzoekAdviesDisable0OptionSetting.Enabled = True
        Else
            chkBOnderzoekAdviesDisable0OptionSetting.Enabled = False
            chkBOnderzoekAdviesDisable0OptionSetting.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The account and password fields, with their labels, can be used only while email
    ''' authentication is ticked.
    ''' </summary>
    Private Sub chkEmailAuthentication_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailAuthentication.CheckedChanged
        If (chkEmailAuthentication.Checked) Then
            lblEmailCredentialsAccount.Enabled = True
            txtEmailCredentialsAccount.Enabled = True

            lblEmailCredentialsPassword.Enabled = True
            txtEmailCredentialsPassword.Enabled = True
        Else
            lblEmailCredentialsAccount.Enabled = False
            txtEmailCredentialsAccount.Enabled = False

            lblEmailCredentialsPassword.Enabled = False
            txtEmailCredentialsPassword.Enabled = False
        End If
    End Sub

End Class

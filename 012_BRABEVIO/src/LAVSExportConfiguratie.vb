''' -----------------------------------------------------------------------------
''' <summary>
''' Configuratiescherm voor de LAVS export
''' </summary>
''' -----------------------------------------------------------------------------
Public Class LAVSExportConfiguratie

    Private lsModusEnd As String
    Private openFileName As String
    Private folderName As String

    Private fileOpened As Boolean = False
    Private lsMonsterAutoNrVoorloper(10) As String
    Private lsMonsterAutoNrNrDigits(10) As String
    Private lsMonsterAutoNrAchtervoegsel(10) As String
    Private liLastIndexMonsterInvoerAutoNr As Integer = -1

    ''' <summary>
    ''' Access flag for the whole form, set only through the Activation property. Configuratie_Load
    ''' checks it first and closes the form when it is False, so Activation must be assigned before
    ''' the form is shown.
    ''' </summary>
    Private lbToegangAkkoord As Boolean = False
    Private lsSoftwarenaam As String = ""
    Private lsDirConfigCentraal As String = ""
    Private lsDirConfig As String = ""

    ''' <summary>
    ''' Handed out unchanged through GetResult.
    ''' </summary>
    Private lsResultSessie As ConfiguratieResult
    ''' <summary>
    ''' Cleared when the form loads and set to True only after btnOK_Click has written the settings,
    ''' just before the form closes. Cancel and any failed validation leave it False.
    ''' </summary>
    Private gbNietReageren As Boolean

    ''' <summary>
    ''' One export object shared by Load and OK. Load fills it through ReadIniLAVS and OK writes the
    ''' form values back into the same instance before WriteIniLAVS. Fields the form never shows,
    ''' such as lsEntityConcernedIdType and lsTypeVerbindingMaken, are therefore carried through
    ''' unchanged.
    ''' </summary>
    Dim lsBRABEVIOExport As New BRABEVIO_Export

#Region "Public structures"
    ''' <summary>
    ''' Geeft het resultaat type d.m.v. structuur terug.
    ''' </summary>
    Structure ConfiguratieResult
        Public Result As String
    End Structure

#End Region

    Private lsIcon As System.Drawing.Icon


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Instellen van de icoon
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    WriteOnly Property Icon() As System.Drawing.Icon
        Set(ByVal Value As System.Drawing.Icon)
            lsIcon = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Schrijven naar activatie gegevens
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    WriteOnly Property Activation() As String
        Set(ByVal Value As String)
            ' Only this exact literal grants access. Any other value, including an empty string,
            ' revokes it, and each assignment replaces the previous result.
            If Value = "QOIDFNVJWE90824I45678SDBSIHJ" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' De applicatienaam welke wordt meegegeven.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    WriteOnly Property SoftwareNaam() As String
        Set(ByVal Value As String)
            lsSoftwarenaam = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Directory voor de centrale configuratie bestanden
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    WriteOnly Property ConfigCentraal() As String
        Set(ByVal Value As String)
            lsDirConfigCentraal = Value
        End Set
    End Property

    ''' <summary>
    ''' Local configuration directory, passed on both to the export object in Load and to the status
    ''' test.
    ''' </summary>
    WriteOnly Property Config() As String
        Set(ByVal Value As String)
            lsDirConfig = Value
        End Set
    End Property


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Geeft het resultaat terug.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    ReadOnly Property GetResult() As ConfiguratieResult
        Get
            Return lsResultSessie
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Formulier wordt geladen
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub Configuratie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lsVal As String
        Dim liCounter1 As Integer
        Dim liCounter2 As Integer
        Dim liAantal As Integer

        ' Without a valid Activation nothing below runs, so no texts are loaded and the settings
        ' are neither read nor written.
        If Not lbToegangAkkoord Then
            Me.Close()
            Exit Sub
        End If

        ' Loads the text table from the central configuration directory. It must come before the
        ' TEKSTLAVS lookups below, which fill the captions, labels and tooltip by number.
        Call LAADTEKSTLAVS(0, Me.lsDirConfigCentraal)
        gbNietReageren = False


        'Laden waarde nog mogelijk is ahv omgeving.
        Me.Width = 670
        Me.Height = 525


        ' Lets the form handle pending window messages around CenterToScreen, so centring uses the
        ' width and height just set.
        Application.DoEvents()
        CenterToScreen()
        Application.DoEvents()
        Me.Text = lsSoftwarenaam & " - " & TEKSTLAVS(106)
        Me.btnOK.Text = TEKSTLAVS(107)
        Me.btnCancel.Text = TEKSTLAVS(108)
        Me.tabAlgemeen1.Text = TEKSTLAVS(109)
        Me.tabpageGebruiker.Text = TEKSTLAVS(110)
        Me.lblBedrijfsgegevens.Text = TEKSTLAVS(111)
        Me.lblKVKNummer.Text = TEKSTLAVS(112)
        Me.lblVestigingsID.Text = TEKSTLAVS(113)
        Me.ToolTip1.SetToolTip(Me.txtLAVSVestigingsID, TEKSTLAVS(114))
        Me.lblNaamOrganisatie.Text = TEKSTLAVS(115)
        Me.lblCertificaatgegevens.Text = TEKSTLAVS(116)
        Me.lblLocatieCertificaat.Text = TEKSTLAVS(117)
        ' The item order is part of the data format. Load turns a stored value into an index here,
        ' and btnOK_Click turns the index back into a value. Adding or reordering items means
        ' changing both mappings.
        With Me.cmbLocatieCertificaat.Items
            .Clear()
            .Add("Current user")
            .Add("Local machine")
        End With

        Me.lblCertificateStore.Text = TEKSTLAVS(118)
        ' Eight stores at indices 0 to 7. Index 0 is the fallback in both Load and btnOK_Click, so
        ' an unrecognised stored value ends up as this first item.
        With Me.cmbCertificateStore.Items
            .Clear()
            .Add("Trusted Publisher")
            .Add("Address Book")
            .Add("AuthRoot")
            .Add("Certificate Authority")
            .Add("Disallowed")
            .Add("My")
            .Add("Root")
            .Add("Trusted People")
        End With


        Me.lblFindTypeSubject.Text = TEKSTLAVS(119)
        ' Eleven find types at indices 0 to 10. Index 0 (FindBySubjectName) is the fallback in
        ' both directions.
        With Me.cmbFindTypeSubject.Items
            .Clear()
            .Add("FindBySubjectName")
            .Add("FindByApplicationPolicy")
            .Add("FindByCertificatePolicy")
            .Add("FindByExtension")
            .Add("FindByIssuerDistinguishedName")
            .Add("FindByIssuerName")
            .Add("FindByKeyUsage")
            .Add("FindBySerialNumber")
            .Add("FindBySubjectDistinguishedName")
            .Add("FindBySubjectKeyIdentifier")
            .Add("FindByTemplateName")


        End With
        Me.lblSubject.Text = TEKSTLAVS(120)


        Me.lblKenmerken.Text = TEKSTLAVS(121)
        Me.lblGebruiker.Text = TEKSTLAVS(122)
        Me.lblMelding.Text = TEKSTLAVS(123)
        Me.lblMeldingContactpersoon.Text = TEKSTLAVS(124)

        ' The export object needs its activation, name, directories and reporting options set
        ' before ReadIniLAVS. Only after that call are its public fields, read below, filled from
        ' the ini file.
        lsBRABEVIOExport.Activation = "ERJS782190FGBV34678Q0DG9CSSS2HCFPLM68KJDOPFT"
        lsBRABEVIOExport.SoftwareName = lsSoftwarenaam
        lsBRABEVIOExport.DirConfigCentraal = lsDirConfigCentraal
        lsBRABEVIOExport.DirConfig = lsDirConfig
        lsBRABEVIOExport.GeenMeldingenTonen = False
        lsBRABEVIOExport.Voortgangscherm = Nothing
        lsBRABEVIOExport.ReadIniLAVS()

        ' Maps the stored connection type to an endpoint: "1", "2" and "4" each select their own
        ' endpoint. Any other value, including "3" or an empty string, selects
        ' ProductieViaCertificaat.
        If lsBRABEVIOExport.lsTypeVerbindingMaken = "1" Then
            lsBRABEVIOExport.SelectEndPointAddress = BRABEVIO_Export.UseEndPointAddress.InrichtingViaCertificaat
        ElseIf lsBRABEVIOExport.lsTypeVerbindingMaken = "2" Then
            lsBRABEVIOExport.SelectEndPointAddress = BRABEVIO_Export.UseEndPointAddress.InrichtingOpen
        ElseIf lsBRABEVIOExport.lsTypeVerbindingMaken = "4" Then
            lsBRABEVIOExport.SelectEndPointAddress = BRABEVIO_Export.UseEndPointAddress.ProductieViaOpen
        Else
            lsBRABEVIOExport.SelectEndPointAddress = BRABEVIO_Export.UseEndPointAddress.ProductieViaCertificaat
        End If

        ' The raw identifiers are shown as stored. Only btnOK_Click validates the KVK number.
        Me.txtKVKNummer.Text = lsBRABEVIOExport.lsEntityConcernedIdRaw
        Me.txtLAVSVestigingsID.Text = lsBRABEVIOExport.lsEntitityConcernedSubIdRaw
        Me.txtOrgtxtNaamOrganisatie.Text = lsBRABEVIOExport.lsLAVSExportOrganisatie

        'Locatie certifaat
        lsVal = lsBRABEVIOExport.lsCertificateStorelocation
        ' Accepts either the numeric code "2" or the name in any case and spacing. For example,
        ' "Local Machine" becomes "localmachine" and selects index 1. Every other value, such as
        ' "1", selects Current user. Replace is called on lsVal, so it is assumed to be a string
        ' here.
        If lsVal = "2" Or lsVal.Replace(" ", "").ToLower = "localmachine" Then
            Me.cmbLocatieCertificaat.SelectedIndex = 1
        Else
            Me.cmbLocatieCertificaat.SelectedIndex = 0
        End If

        'Store name
        lsVal = lsBRABEVIOExport.lsCertificateStoreName
        ' Numeric codes run one above the combo index: "2" selects index 1 and "8" selects index
        ' 7. Names are compared without spaces and case, so "Trusted People" also selects index 7.
        ' Anything unmatched selects index 0.
        If lsVal = "2" Or lsVal.Replace(" ", "").ToLower = "AddressBook".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 1
        ElseIf lsVal = "3" Or lsVal.Replace(" ", "").ToLower = "AuthRoot".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 2
        ElseIf lsVal = "4" Or lsVal.Replace(" ", "").ToLower = "CertificateAuthority".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 3
        ElseIf lsVal = "5" Or lsVal.Replace(" ", "").ToLower = "Disallowed".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 4
        ElseIf lsVal = "6" Or lsVal.Replace(" ", "").ToLower = "My".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 5
        ElseIf lsVal = "7" Or lsVal.Replace(" ", "").ToLower = "Root".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 6
        ElseIf lsVal = "8" Or lsVal.Replace(" ", "").ToLower = "TrustedPeople".ToLower Then
            Me.cmbCertificateStore.SelectedIndex = 7
        Else
            Me.cmbCertificateStore.SelectedIndex = 0
        End If

        'Find Type subject
        lsVal = lsBRABEVIOExport.lsCertificateFindTypeSubjectName
        ' Same scheme for find types: codes "2" to "11" select index code minus 1, compared as
        ' whole strings, so "10" selects index 9 and never index 0. For example, "FindBy Serial
        ' Number" loses its spaces, matches findbyserialnumber and selects index 7.
        If lsVal = "2" Or lsVal.Replace(" ", "").ToLower = "FindByApplicationPolicy".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 1
        ElseIf lsVal = "3" Or lsVal.Replace(" ", "").ToLower = "FindByCertificatePolicy".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 2
        ElseIf lsVal = "4" Or lsVal.Replace(" ", "").ToLower = "FindByExtension".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 3
        ElseIf lsVal = "5" Or lsVal.Replace(" ", "").ToLower = "FindByIssuerDistinguishedName".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 4
        ElseIf lsVal = "6" Or lsVal.Replace(" ", "").ToLower = "FindByIssuerName".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 5
        ElseIf lsVal = "7" Or lsVal.Replace(" ", "").ToLower = "FindByKeyUsage".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 6
        ElseIf lsVal = "8" Or lsVal.Replace(" ", "").ToLower = "FindBySerialNumber".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 7
        ElseIf lsVal = "9" Or lsVal.Replace(" ", "").ToLower = "FindBySubjectDistinguishedName".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 8
        ElseIf lsVal = "10" Or lsVal.Replace(" ", "").ToLower = "FindBySubjectKeyIdentifier".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 9
        ElseIf lsVal = "11" Or lsVal.Replace(" ", "").ToLower = "FindByTemplateName".ToLower Then
            Me.cmbFindTypeSubject.SelectedIndex = 10
        Else
            Me.cmbFindTypeSubject.SelectedIndex = 0
        End If

        'Subject
        Me.txtSubject.Text = lsBRABEVIOExport.lsCertificateFindValue


        'Gebruiker
        Me.txtGebruiker.Text = lsBRABEVIOExport.lsLAVSExportGebruiker

        'Melding contactpersoon
        Me.txtMeldingContactpersoon.Text = lsBRABEVIOExport.lsLAVSMeldingContactpersoon
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Wegschrijven van alle waarden
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim lbVal As Boolean = False
        Dim lsVal As String
        Dim liAutoVal As Integer
        Dim stSetting As iniFile

        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        'Contrle invoer
        If Me.txtKVKNummer.Text = "" Then
            MsgBox(TEKSTLAVS(100), MsgBoxStyle.Information, lsSoftwarenaam)
            Me.TabControl1.SelectedTab = Me.tabAlgemeen1
            If Me.txtKVKNummer.CanFocus Then Me.txtKVKNummer.Focus()
            Exit Sub
        End If
        ' MaakOIN is given the typed number and the id type that ReadIniLAVS stored. A return of
        ' "FALSE" rejects the number. The vestigings-ID field is not checked and may stay empty.
        If MaakOIN(Me.txtKVKNummer.Text, lsBRABEVIOExport.lsEntityConcernedIdType) = "FALSE" Then
            MsgBox(TEKSTLAVS(99), MsgBoxStyle.Information, lsSoftwarenaam)
            Me.TabControl1.SelectedTab = Me.tabAlgemeen1
            If Me.txtKVKNummer.CanFocus Then Me.txtKVKNummer.Focus()
            Exit Sub
        End If
        If Me.txtOrgtxtNaamOrganisatie.Text = "" Then
            MsgBox(TEKSTLAVS(101), MsgBoxStyle.Information, lsSoftwarenaam)
            Me.TabControl1.SelectedTab = Me.tabAlgemeen1
            If Me.txtOrgtxtNaamOrganisatie.CanFocus Then Me.txtOrgtxtNaamOrganisatie.Focus()
            Exit Sub
        End If
        If Me.txtSubject.Text = "" Then
            MsgBox(TEKSTLAVS(103), MsgBoxStyle.Information, lsSoftwarenaam)
            Me.TabControl1.SelectedTab = Me.tabAlgemeen1
            If Me.txtSubject.CanFocus Then Me.txtSubject.Focus()
            Exit Sub
        End If
        If Me.txtGebruiker.Text = "" Then
            MsgBox(TEKSTLAVS(104), MsgBoxStyle.Information, lsSoftwarenaam)
            Me.TabControl1.SelectedTab = Me.tabpageGebruiker
            If Me.txtGebruiker.CanFocus Then Me.txtGebruiker.Focus()
            Exit Sub
        End If
        If Me.txtMeldingContactpersoon.Text = "" Then
            MsgBox(TEKSTLAVS(105), MsgBoxStyle.Information, lsSoftwarenaam)
            Me.TabControl1.SelectedTab = Me.tabpageGebruiker
            If Me.txtMeldingContactpersoon.CanFocus Then Me.txtMeldingContactpersoon.Focus()
            Exit Sub
        End If

        'Wegschrijven naar lavs.ini

        lsBRABEVIOExport.lsEntityConcernedIdRaw = Me.txtKVKNummer.Text
        lsBRABEVIOExport.lsEntitityConcernedSubIdRaw = Me.txtLAVSVestigingsID.Text
        lsBRABEVIOExport.lsLAVSExportOrganisatie = Me.txtOrgtxtNaamOrganisatie.Text

        'Locatie certifaat
        If Me.cmbLocatieCertificaat.SelectedIndex = 1 Then
            ' Stored values are always names, never numeric codes. A file holding "2" is rewritten
            ' as "localmachine" on save. Load accepts both forms, so the round trip keeps the
            ' selection.
            lsBRABEVIOExport.lsCertificateStorelocation = "localmachine"
        Else
            lsBRABEVIOExport.lsCertificateStorelocation = "Current User"
        End If

        'Store name

        If Me.cmbCertificateStore.SelectedIndex = 1 Then
            ' Index 0 writes "Trusted Publishers". On the next load this matches no branch and
            ' falls back to index 0, so that selection also survives the round trip.
            lsBRABEVIOExport.lsCertificateStoreName = "AddressBook"
        ElseIf Me.cmbCertificateStore.SelectedIndex = 2 Then
            lsBRABEVIOExport.lsCertificateStoreName = "AuthRoot"
        ElseIf Me.cmbCertificateStore.SelectedIndex = 3 Then
            lsBRABEVIOExport.lsCertificateStoreName = "CertificateAuthority"
        ElseIf Me.cmbCertificateStore.SelectedIndex = 4 Then
            lsBRABEVIOExport.lsCertificateStoreName = "Disallowed"
        ElseIf Me.cmbCertificateStore.SelectedIndex = 5 Then
            lsBRABEVIOExport.lsCertificateStoreName = "My"
        ElseIf Me.cmbCertificateStore.SelectedIndex = 6 Then
            lsBRABEVIOExport.lsCertificateStoreName = "Root"
        ElseIf Me.cmbCertificateStore.SelectedIndex = 7 Then
            lsBRABEVIOExport.lsCertificateStoreName = "TrustedPeople"
        Else
            lsBRABEVIOExport.lsCertificateStoreName = "Trusted Publishers"
        End If

        'Find Type subject
        If Me.cmbFindTypeSubject.SelectedIndex = 1 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByApplicationPolicy"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 2 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByCertificatePolicy"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 3 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByExtension"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 4 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByIssuerDistinguishedName"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 5 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByIssuerName"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 6 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByKeyUsage"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 7 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindBySerialNumber"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 8 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindBySubjectDistinguishedName"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 9 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindBySubjectKeyIdentifier"
        ElseIf Me.cmbFindTypeSubject.SelectedIndex = 10 Then
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindByTemplateName"
        Else
            lsBRABEVIOExport.lsCertificateFindTypeSubjectName = "FindBySubjectName"
        End If

        'Subject
        lsBRABEVIOExport.lsCertificateFindValue = Me.txtSubject.Text


        'Gebruiker
        lsBRABEVIOExport.lsLAVSExportGebruiker = Me.txtGebruiker.Text

        'Melding contactpersoon
        lsBRABEVIOExport.lsLAVSMeldingContactpersoon = Me.txtMeldingContactpersoon.Text


        ' Persists every field of the shared instance, including those read by ReadIniLAVS that
        ' the form never edits.
        lsBRABEVIOExport.WriteIniLAVS()

        ' Set only on this successful path, after the write.
        gbNietReageren = True

        Me.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Closes without writing. The ini file keeps the values it had when the form loaded, whatever
    ''' was typed.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This uses its own BRABEVIO_Export instance and receives only the software name and config
    ''' directories. Unsaved edits in the form fields are not part of the test.
    ''' </summary>
    Private Sub btnLAVSCommunicatieStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLAVSCommunicatieStatus.Click
        ' Fixed test arguments: a fictitious sort and taxatie "001", with an empty count and no
        ' sample names. The status call needs real values for these parameters even though only
        ' the connection matters here.
        Dim liAantal As Integer = 0
        Dim lsSoort As String = "FICTIEF"
        Dim lsTaxatie As String = "001"
        Dim lsMonsternames() As String = Nothing
        Dim frmVoortgang As Voortgang = New Voortgang()
        ' A new export object, separate from lsBRABEVIOExport. The call below passes it the name,
        ' directories, reporting option and activation key directly.
        Dim BRABEVIO_ExportSchoonmaak As New BRABEVIO_Export


        ' The returned status is compared with "OK" but not acted on. The debug dialog below opens
        ' whatever the call returns.
        If BRABEVIO_ExportSchoonmaak.LAVSStatusOpvragen(lsSoort, lsTaxatie, liAantal, lsMonsternames, frmVoortgang, Me.lsSoftwarenaam, Me.lsDirConfigCentraal, Me.lsDirConfig, False, "ERJS782190FGBV34678Q0DG9CSSS2HCFPLM68KJDOPFT") = "OK" Then

        End If
        Dim debug As List(Of String)
        debug = BRABEVIO_ExportSchoonmaak.DebugInfo

        ' DebugInfo from the test object is shown modally. A form shown with ShowDialog is not
        ' disposed when it closes, so Dispose is called once the dialog returns.
        Dim dialogDebugShow As New frmDebugshow()
        dialogDebugShow.Messages = BRABEVIO_ExportSchoonmaak.DebugInfo
        dialogDebugShow.ShowDialog()
        dialogDebugShow.Dispose()


    End Sub
End Class

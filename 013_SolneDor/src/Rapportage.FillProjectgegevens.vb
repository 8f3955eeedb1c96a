' Copies the loaded project state, held in global gs/gi variables, into the controls of the
' Rapportage form: text boxes, option buttons, combo boxes, list selections and attachment lists.
' Stored text is decoded on the way in: "##" becomes a line break, positional flag strings become
' check boxes, and numbered field lists become list items or selections. Sections are handed to
' the form's Fill* helpers and to other modules, and the two overview lists are built from
' items.dat. gbNietReageren is held True while this runs and reset only at the normal exit. A few
' globals are written back, such as defaulted page counts, B-investigation text and cleared
' auto-open names, and ASB and ANL files may be loaded automatically near the end.
Imports System.Data.SqlClient
Imports System.IO
Imports LogicNP.EZOTools
Imports RALVORIA.General_2017

Imports RALVORIA.Asbestos
Imports RALVORIA.Email
Imports RALVORIA.AsbestProjectenDB
Imports XP = RALVORIA.Excel
Imports RALVORIA.Labo
Imports RALVORIA.FileHandling
Imports RALVORIA.General
Imports RALVORIA.Applications
Imports RALVORIA.PDF
Imports RALVORIA.Smart
Imports System.Text
Imports RALVORIA.GraphicsMarkerPlus
Imports RALVORIA.APEX
Imports RALVORIA.APEXReporter
Imports RALVORIA.Reporting


Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' laad projectgegevens
    ''' </summary>
    Public Sub FillProjectgegevens(ByRef lvVoortgang As Voortgang)

        ' Shared index for the combo box lookups below; it is reset to -1 before each lookup, so a
        ' failed conversion leaves it out of range and no item is chosen.
        Dim li As Integer

        ' Set True before any control is changed and set back to False only just before the normal
        ' Exit Sub at the end.
        gbNietReageren = True
        If gbComplex Then
            ' In complex mode the complex boxes are filled from numbered fields 2 to 7 of
            ' gs4Records; the description in field 4 stores line breaks as "##".
            Me.txtComplexName.Text = gsRALVORIAGeneral.GetField(gs4Records, 2)
            Me.txtComplexCode1.Text = gsRALVORIAGeneral.GetField(gs4Records, 7)
            Me.txtComplexAddressDescription.Text = gsRALVORIAGeneral.GetField(gs4Records, 3)
            Me.txtComplexPlace.Text = gsRALVORIAGeneral.GetField(gs4Records, 5)
            Me.txtComplexZip.Text = gsRALVORIAGeneral.GetField(gs4Records, 6)
            Me.txtComplexDescription.Text = gsRALVORIAGeneral.GetField(gs4Records, 4).Replace("##", vbCrLf)
            Me.ComplexAddressesLoadFrom3RecordSub("", -1)
        End If
        Me.cmbTypeRapportage.Text = TYPEONDERZOEK
        Me.txtASBbestand.Text = gsNaamAsbestBestand

        gsRALVORIAAsbestos.SetTypeInventarisaties(Me.lblInspectieTypeInventarisaties, Me.lblOnderzoekOpzet1, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, gsTypenInventarisatieUitgevoerd)

        ' The label and the text box both show the inspection date, with the time appended after a
        ' single space only when a time is stored.
        Me.txtInspectieUitgevoerdDoor.Text = gsNaamInspecteurs
        Me.lblInspectieDatum.Text = gsDatumInspectie
        If gsInspectieTijdstip <> "" Then
            Me.lblInspectieDatum.Text = Me.lblInspectieDatum.Text & " " & gsInspectieTijdstip
        End If
        Me.txtInspectieDatum.Text = gsDatumInspectie
        If gsInspectieTijdstip <> "" Then
            Me.txtInspectieDatum.Text = Me.txtInspectieDatum.Text & " " & gsInspectieTijdstip
        End If

        ' Clears the combo's text selection, then DoEvents processes pending window messages so
        ' the form repaints before the long fill continues.
        Me.cmbTypeRapportage.SelectionLength = 0
        System.Windows.Forms.Application.DoEvents()

        Me.lblVolledigheid.Enabled = True
        Me.optVolledigheidVolledig.Enabled = True
        Me.optVolledigheidOnvolledig.Enabled = True
        Me.optVolledigheidAanvullingOp.Enabled = True
        Me.optVolledigheidOnvolledigNietToegankelijkeRuimtes.Enabled = True

        ' Volledig is the default; only the stored codes "0", "2" and "3" pick another option, so
        ' "1", an empty string or any other value shows Volledig.
        Me.optVolledigheidVolledig.Checked = True
        If gsInventarisatieVolledig = "0" Then
            Me.optVolledigheidOnvolledig.Checked = True
        ElseIf gsInventarisatieVolledig = "2" Then
            Me.optVolledigheidAanvullingOp.Checked = True
        ElseIf gsInventarisatieVolledig = "3" Then
            Me.optVolledigheidOnvolledigNietToegankelijkeRuimtes.Checked = True
        End If

        If giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            If Not (Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Or Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Or Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4") Then

            End If
        End If


        Me.lblGUID.Text = gsProjectGUID

        Me.txtEindrapport.Text = gsEindrapport

        ' Korte omschrijving
        Me.txtKorteOmschrijvingProject.Text = gsProjectOmschrijvingKort
        Me.txtKorteOmschrijvingProject.Enabled = True
        Me.txtOrdernummer.Text = gsOrdernummer
        Me.STARTDATETXT.Text = STARTDATE
        Me.REPDATETXT.Text = gsRepdate
        Me.txtAutorisatie.Text = gsAutorisatie
        Me.txtVervaldatumRapport.Text = gsVervalDatumRapport
        Me.txtOGEnummer.Text = gsOGEnummer

        ' The combo is rebuilt in a fixed order so a stored numeric code can be used directly as
        ' an item index: 0 is empty, 1 Object, up to 5 for the "Anders nl:" entry.
        gbNietReageren = True
        With Me.cmbOnderwerp
            .Items.Clear()
            .Items.Add("")
            .Items.Add("Object")
            .Items.Add("Bouwwerk")
            .Items.Add("Bouwkundige eenheid")
            .Items.Add("Deel van een bouwkundige eenheid")
            ' Code "9" is the free-text case; the typed text is added as an extra item and shown,
            ' for example "Anders nl: " followed by the stored text.
            If gsOnderwerpInspectie = "9" Then
                .Items.Add("Anders nl: " & gsOnderwerpInspectieAnders)
                .Text = "Anders nl: " & gsOnderwerpInspectieAnders
            Else
                .Items.Add("Anders nl:")
                li = -1
                ' A code such as "3" selects "Bouwkundige eenheid"; a non-numeric or out-of-range
                ' code, such as "7", raises an error that is skipped, so the combo text stays as
                ' it was.
                On Error Resume Next
                li = CInt(gsOnderwerpInspectie)
                .Text = .Items(li)
                On Error GoTo 0
            End If
        End With

        ' Multi-line texts are stored with "##" in place of each line break and are converted back
        ' to CRLF for display.
        Me.txtOnderwerpOpmerking.Text = gsOnderwerpInspectieOpmerking.Replace("##", vbCrLf)
        Me.txtOpdrachtomschrijving.Text = gsOpdrachtOmschrijving.Replace("##", vbCrLf)
        ' Only "1" means destructive work was allowed; any other value, including empty, selects
        ' Nee.
        If gsOpdrachtDestructiefWerkenToegestaan = "1" Then
            Me.optOpdrachtDestructiefWerkToegestaanJa.Checked = True
        Else
            Me.optOpdrachtDestructiefWerkToegestaanNee.Checked = True
        End If
        Me.cmbAanleiding.Text = gsAanleidingInventarisatie
        Me.txtDoelvanhetOnderzoek.Text = gsDoelVanHetOnderzoek
        'Doel van het onderzoek ook in listbox

        Dim DoelvanhetOnderzoekSelectie As String = gsDoelVanHetOnderzoekSelectie
        Dim AlNaarListboxGecopieerd As Boolean
        Dim Huidig As String


        With Me.lstDoelvanhetOnderzoek

            ' The stored selection is a "##"-separated list, rewritten to "|" before field lookup.
            ' Fields are read from number 1 upward until an empty field ends the loop, so an empty
            ' field in the middle hides everything after it.
            If DoelvanhetOnderzoekSelectie <> "" Then
                DoelvanhetOnderzoekSelectie = DoelvanhetOnderzoekSelectie.Replace("##", "|")
                Dim i As Integer = 0
                Do
                    i = i + 1
                    Huidig = AlgemeenGebruiktAsbestSoftware.GetField(DoelvanhetOnderzoekSelectie, i)
                    If Huidig = "" Then Exit Do
                    AlNaarListboxGecopieerd = False
                    ' Each stored value selects the first list item equal to it after lower-casing
                    ' and trimming both sides; a value with no matching item is not added to the
                    ' list.
                    If .Items.Count > 0 Then
                        Dim iMax As Integer = .Items.Count
                        For j As Integer = 1 To iMax
                            If .Items(j - 1).ToString.ToLower.Trim = Huidig.ToLower.Trim Then
                                .SelectedIndices.Add(j - 1)
                                AlNaarListboxGecopieerd = True
                                Exit For
                            End If
                        Next
                    End If
                Loop
            End If

        End With
        ' The short scope text is trimmed; the two other scope fields are shown as stored, with
        ' only the explanation decoding "##".
        Me.txtOmvangToelichting.Text = gsReikwijdteOnderzoekToelichting.Replace("##", vbCrLf)
        Me.txtOmvangNamelijk.Text = gsReikwijdteOnderzoekNamelijk
        Me.txtOmvangKort.Text = Trim(gsOmvangOnderzoekKort)

        'Risicobeoordeling
        With Me.cmbRisicobeoordeling
            ' The text is cleared first so that a failed lookup below leaves the combo empty
            ' rather than showing an old value.
            .Text = ""
            li = -1
            On Error Resume Next
            If gsRALVORIAAlgemeen.NVTRisicoBeoordeling = "1" Then
                If gsRisicoBeoordeling = "0" Then
                    For j As Integer = 0 To Me.cmbRisicobeoordeling.Items.Count - 1
                        If Me.cmbRisicobeoordeling.Items(j).ToString.ToLower = AlgemeenGebruiktAsbestSoftware.TEKST(4266).ToLower Then
                            li = j
                            Exit For
                        End If
                    Next
                Else
                    li = CInt(gsRisicoBeoordeling)
                End If
            Else
                li = CInt(gsRisicoBeoordeling)
            End If

            .Text = .Items(li)
            On Error GoTo 0
        End With

        Me.PROJOMSCHTXT.Text = gsProjectOmschrijving
        ' The project description can only be edited when an asbestos file name is set; a name of
        ' spaces counts as none.
        If Trim(gsNaamAsbestBestand) <> "" Then
            Me.PROJOMSCHTXT.Enabled = True
        Else
            Me.PROJOMSCHTXT.Enabled = False
        End If

        Dim ngeladen As Integer
        Dim regel() As String
        Dim fsDirectory As FileStream
        Dim sReader As StreamReader

        ' Both overview lists start empty, so if neither items.dat exists they hold only the
        ' stored entries added further down.
        Me.lstOverzichtItems.Items.Clear()
        Me.lstOverzichtItemsNiet.Items.Clear()

        ' Existence is checked in the central and the local config folder, but the path actually
        ' opened comes from CheckCfgMap.
        If File.Exists(gsDirConfigCentraal & "items.dat") OrElse File.Exists(gsDirConfig & "items.dat") Then
            'laad items.dat
            ngeladen = 0
            Dim filNumber As Integer = FreeFile()
            ' Any error while opening or reading jumps to Fout1, which sets ngeladen to 1 and
            ' resumes at the next statement, so a failed read leaves the list empty instead of
            ' stopping the method.
            On Error GoTo Fout1
            fsDirectory = New FileStream(AlgemeenGebruiktAsbestSoftware.CheckCfgMap("items.dat"), FileMode.Open)
            sReader = New StreamReader(fsDirectory, System.Text.Encoding.Default)
            regel = Split(sReader.ReadToEnd, vbCrLf)
            sReader.Close()
            fsDirectory.Close()
            On Error GoTo 0


            With Me.lstOverzichtItems
                'omvang inspectie onderwerpen laden 
                .Items.Clear()
                ' ngeladen = 0 is tested first; AndAlso then keeps regel.Length from being read
                ' when regel was never assigned. Blank lines are skipped and the others are added
                ' trimmed.
                If ngeladen = 0 AndAlso regel.Length > 0 Then
                    Dim j As Integer
                    Dim jmax As Integer = regel.Length - 1

                    For j = 0 To jmax
                        If Trim(regel(j)) <> "" Then
                            .Items.Add(Trim(regel(j)))
                        End If
                    Next
                End If
            End With

            '-----------------
            ngeladen = 0
            ' The same file is read a second time for the list of items that are not part of the
            ' inspection, with ngeladen reset so a failure of the first read does not affect this
            ' one.
            filNumber = FreeFile()
            On Error GoTo Fout1
            fsDirectory = New FileStream(AlgemeenGebruiktAsbestSoftware.CheckCfgMap("items.dat"), FileMode.Open)
            sReader = New StreamReader(fsDirectory, System.Text.Encoding.Default)
            regel = Split(sReader.ReadToEnd, vbCrLf)
            sReader.Close()
            fsDirectory.Close()
            On Error GoTo 0


            With Me.lstOverzichtItemsNiet
                'omvang inspectie onderwerpen laden 
                .Items.Clear()
                If ngeladen = 0 AndAlso regel.Length > 0 Then
                    Dim j As Integer
                    Dim jmax As Integer = regel.Length - 1

                    For j = 0 To jmax
                        If Trim(regel(j)) <> "" Then
                            .Items.Add(Trim(regel(j)))
                        End If
                    Next
                End If
            End With

        End If
        '---------------

        With Me.lstOverzichtItems
            '---
            .SelectedIndices.Clear()
            ' gsItemsAandacht is 1-based up to giNrItemsAandacht. Matching lower-cases both sides
            ' but does not trim. For example, with items "Dak" and "Gevel", a stored "dak" selects
            ' index 0, while "Kelder" is appended at index 2 and selected.
            If giNrItemsAandacht > 0 Then
                Dim hulpMax As Integer = giNrItemsAandacht
                Dim i As Integer

                For i = 1 To hulpMax
                    ' Stored entries are matched or appended only when the list already holds at
                    ' least one item; with no items.dat loaded, the stored entries are not shown
                    ' at all.
                    If .Items.Count > 0 Then
                        AlNaarListboxGecopieerd = False
                        Dim iMax As Integer = .Items.Count
                        For j As Integer = 1 To iMax
                            If .Items(j - 1).ToString.ToLower = gsItemsAandacht(i).ToLower Then
                                .SelectedIndices.Add(j - 1)
                                AlNaarListboxGecopieerd = True
                                Exit For
                            End If
                        Next
                        If Not AlNaarListboxGecopieerd Then
                            .Items.Add(gsItemsAandacht(i))
                            .SelectedIndices.Add(.Items.Count - 1)
                        End If
                    End If
                Next
            End If
            '-----
        End With
        With Me.lstOverzichtItemsNiet
            '---
            .SelectedIndices.Clear()
            ' Same matching and appending as above, for the 1-based gsItemsAandachtNiet array and
            ' its own list.
            If giNrItemsAandachtNiet > 0 Then
                Dim HulpMax As Integer = giNrItemsAandachtNiet
                Dim i As Integer

                For i = 1 To HulpMax
                    If .Items.Count > 0 Then
                        AlNaarListboxGecopieerd = False
                        Dim iMax As Integer = .Items.Count
                        For j As Integer = 1 To iMax
                            If .Items(j - 1).ToString.ToLower = gsItemsAandachtNiet(i).ToLower Then
                                .SelectedIndices.Add(j - 1)
                                AlNaarListboxGecopieerd = True
                                Exit For
                            End If
                        Next
                        If Not AlNaarListboxGecopieerd Then
                            .Items.Add(gsItemsAandachtNiet(i))
                            .SelectedIndices.Add(.Items.Count - 1)
                        End If
                    End If
                Next
            End If
            '-----
        End With

        ' The progress object passed in is used only here, for filling the project photos.
        FotosOnFlowpanel.FillFotosProject(-1, lvVoortgang)
        Me.txtLocatieStreet.Text = gsLocationStreet
        Me.txtNumber.Text = gsLocationNumber
        Me.txtNumberLetter.Text = gsLocationNumberLetter
        Me.txtNumberAddition.Text = gsLocationNumberAddition
        Me.txtLocatiePostcode.Text = gsPostcodeLokatie
        Me.txtLocatiePlaats.Text = gsPlaatsnaam
        Me.txtGemeente.Text = gsGemeente
        Me.txtComplexcode.Text = gsComplexcode
        Me.txtCoordX.Text = gsXCoordAlg
        Me.txtCoordY.Text = gsYCoordAlg
        Me.txtKadastraleGegevens.Text = gsKadastraleGegevens
        Me.txtOppervlakteLocatie.Text = gsOppervlak
        Me.txtOppervlakteBebouwd.Text = gsOppervlakBebouwd
        Me.txtLocatieTelefoon.Text = gsLocatieTelefoon
        Me.txtLocatieEmail.Text = gsLocatieEmail

        ' In use is the default; only "0" selects not in use.
        Me.optLocatieInGebruik.Checked = True
        If gsLocatieInGebruik = "0" Then
            Me.optLocatieNietInGebruik.Checked = True
        End If
        Me.txtGebruikers.Text = gsGebruikersVanOnderzochteObject
        Me.txtGebruikersAdres.Text = gsGebruikersVanOnderzochteObjectAdres
        Me.txtGebruikersPostcode.Text = gsGebruikersVanOnderzochteObjectPostcode
        Me.txtGebruikersPlaats.Text = gsGebruikersVanOnderzochteObjectPlaats
        ' The earlier-research summary is copied only when it has text, so a null or empty value
        ' leaves the box unchanged.
        If Not String.IsNullOrEmpty(gsEerderUitgevoerdOnderzoekSamenvatting) Then
            Me.txtEerderUitgevoerdOnderzoekSamenvatting.Text = gsEerderUitgevoerdOnderzoekSamenvatting.ToString.Replace("##", vbCrLf)
        End If

        Me.txtOpdrachtgeverNaam.Text = gsKlantBedNaam
        Me.lblOpdrachtgeverLogoNaam.Text = gsOpdrachtgeverLogoNaam
        Me.txtOpdrachtgeverAdres.Text = gsKlantAdres
        Me.txtOpdrachtgeverPlaats.Text = gsKlantPostcode
        Me.txtOpdrachtgeverContactpersoonTitel.Text = gsContTitle
        Me.txtOpdrachtgeverContactpersoonVoorletters.Text = gsContFore
        Me.txtOpdrachtgeverContactpersoonAchternaam.Text = gsContLast
        Me.txtOpdrachtgeverTelefoon.Text = gsTelefoon
        Me.txtOpdrachtgeverEmail.Text = gsKlantEmail
        Me.txtOpdrachtgeverKlantnummer.Text = gsKlantNummer

        Me.txtEigenaarNaam.Text = gsEigenaarNaam
        Me.lblEigenaarLogoNaam.Text = gsEigenaarLogoNaam
        Me.txtEigenaarAdres.Text = gsEigenaarAdres
        Me.txtEigenaarPostcode.Text = gsEigenaarPostcode
        Me.txtEigenaarPlaats.Text = gsEigenaarPlaats
        Me.txtEigenaarTelefoon.Text = gsEigenaarTelefoon
        Me.txtEigenaarEmail.Text = gsEigenaarEmail

        Me.txtFactuurNaam.Text = gsFactuurBedNaam
        Me.txtFactuurContactpersoonTitel.Text = gsFactuurContTitle
        Me.txtFactuurContactpersoonVoorletters.Text = gsFactuurContFore
        Me.txtFactuurContactpersoonAchternaam.Text = gsFactuurContLast
        Me.txtFactuurAdres.Text = gsFactuurAdres
        Me.txtFactuurPostcodePlaats.Text = gsFactuurPostcode
        Me.txtFactuurNummer.Text = gsFactuurNummer
        Me.txtFactuurDebiteurnummer.Text = gsFactuurDebNummer
        Me.txtFactuurTotaalPrijsExcl.Text = gsFactuurPrijsExBTWTotaal
        Me.txtFactuurReferentie.Text = gsfactuurReferentie

        ' The due date starts at the current time; if the stored value cannot be assigned, the
        ' error is skipped and that default remains.
        Me.dtpFactuurVervaldatum.Value = Now

        On Error Resume Next
        Me.dtpFactuurVervaldatum.Value = gsFactuurVervaldatum
        On Error GoTo 0

        'prijzen 
        With Me.lstFactuurPrijzen
            .Items.Clear()

            Me.lstFactuurPrijzenShadow.Items.Clear()
            ' When the ShowTab setting for the invoice data is "2", the price list is built by
            ' FillFactuurPosten. Otherwise it comes from the stored price string.
            If Me.IniFileShowHideRapportage.GetString("ShowTab", "GegevensFactuur", "0") = "2" Then
                FillFactuurPosten(False)
            Else
                If gsFactuurPrijsExBTW <> "" Then
                    Dim i As Integer = 0

                    ' The selection variable is reused as scratch space. Each single "#" becomes a
                    ' field separator, so two consecutive "#" produce an empty field, which ends
                    ' the loop early.
                    DoelvanhetOnderzoekSelectie = gsFactuurPrijsExBTW.Replace("#", "|")

                    Do
                        i = i + 1
                        Huidig = AlgemeenGebruiktAsbestSoftware.GetField(DoelvanhetOnderzoekSelectie, i)
                        If Huidig = "" Then Exit Do
                        .Items.Add(Huidig)
                    Loop
                End If
            End If

        End With

        Me.chkBTWVerlegd.Checked = False
        ' A stored rate of "-1" marks reverse-charged VAT: the check box is set and the rate box
        ' left empty.
        If gsFactuurBTW = "-1" Then
            Me.chkBTWVerlegd.Checked = True
            Me.txtFactuurBTW.Text = ""
        Else
            Me.txtFactuurBTW.Text = gsFactuurBTW
        End If
        Me.txtFactuurTotaalPrijsIncl.Text = gsFactuurPrijsInBTW

        'gegevens ivm facturatie niet aangevuld, dan automatisch direct uit rapportage invullen
        If Me.txtFactuurNaam.Text = "" And gsKlantBedNaam <> "" Then
            Me.txtFactuurNaam.Text = gsKlantBedNaam
        End If
        ' Like the name above, each invoice field is filled from the client data only when the
        ' invoice field is empty and the client value is not, so stored invoice data always takes
        ' precedence.
        If Me.txtFactuurContactpersoonTitel.Text = "" And gsContTitle <> "" Then
            Me.txtFactuurContactpersoonTitel.Text = gsContTitle
        End If
        If Me.txtFactuurContactpersoonVoorletters.Text = "" And gsContFore <> "" Then
            Me.txtFactuurContactpersoonVoorletters.Text = gsContFore
        End If
        If Me.txtFactuurContactpersoonAchternaam.Text = "" And gsContLast <> "" Then
            Me.txtFactuurContactpersoonAchternaam.Text = gsContLast
        End If
        If Me.txtFactuurAdres.Text = "" And gsKlantAdres <> "" Then
            Me.txtFactuurAdres.Text = gsKlantAdres
        End If
        If Me.txtFactuurPostcodePlaats.Text = "" And gsKlantPostcode <> "" Then
            Me.txtFactuurPostcodePlaats.Text = gsKlantPostcode
        End If

        Me.tstrpCmbFase.Text = gsProjectFase
        Me.txtBeperkingen.Text = gsProjectSpecifiekeBeperkingen

        Me.txtLocatieOmschrijving.Text = gsLocatieOmschrijving
        Me.txtBouwgeschiedenis.Text = gsBouwgeschiedenis
        Me.txtToekomstigGebruik.Text = gsToekomstigGebruik
        If gsRecenteSanering = "1" Then
            Me.optRecenteSaneringJa.Checked = True
        Else
            Me.optRecenteSaneringNee.Checked = True
        End If
        Me.txtRecenteSanering.Text = gsRecenteSaneringText
        Me.txtProjectFunctie.Text = gsProjectFunctie
        Me.txtBouwjaar.Text = gsBouwjaar
        Me.cmbProjectTechnischeRuimte.Text = gsProjectTechnischeRuimte
        Me.cmbProjectKelder.Text = gsProjectKelder
        Me.cmbProjectZolder.Text = gsProjectZolder
        Me.txtBouwlagen.Text = gsProjectAantalBouwlagen
        Me.txtRapportVersienummer.Text = gsRapportVersienummer
        ' An empty version number falls back to text 2428, and an empty status falls back to text
        ' 4142 only when that text itself is not empty.
        If txtRapportVersienummer.Text = "" Then txtRapportVersienummer.Text = AlgemeenGebruiktAsbestSoftware.TEKST(2428)
        Me.cmbRapportStatus.Text = gsRapportStatus

        If Me.cmbRapportStatus.Text = "" AndAlso AlgemeenGebruiktAsbestSoftware.TEKST(4142) <> "" Then Me.cmbRapportStatus.Text = AlgemeenGebruiktAsbestSoftware.TEKST(4142)

        Me.txtRapportReferentienummer.Text = gsRapportReferentieNummer

        Me.txtSamenvattingVooronderzoek.Text = gsVooronderzoekSamenvatting.Replace("##", vbCrLf)
        ' Yes is the default; only "0" selects No. The same pattern is used later for the work
        ' plan and the work equipment checks.
        Me.optVooronderzoekVoldoetJa.Checked = True
        If gsVooronderzoekVoldoet = "0" Then
            Me.optVooronderzoekVoldoetNee.Checked = True
        End If
        Me.txtVooronderzoekVoldoetToel.Text = gsVooronderzoekVoldoetToelichting.ToString.Replace("##", vbCrLf)
        Me.cmbTweedeLezer.Text = gsTweedeLezer


        FillBronnenDeskresearch()

        FillEerderUitgevoerdOnderzoek()

        'Mijlpalen

        If gsFlagMileStones = "1" AndAlso Not IsNothing(gsRALVORIAMilestones) Then
            ' The exported milestones are listed only when the milestone flag is "1" and the
            ' milestone object exists; the target list view sits on frmInspectie, not on this
            ' form.
            gsRALVORIAMilestones.MileStonesFillListExported("START", gsFlagMileStones, frmInspectie.lstviewMileStones, giNrMileStonesExported, gsMileStonesExported)

        End If

        Me.txtDirectievoerder.Text = gsDerdePartijDirectieVoerder
        Me.txtProjectbegeleiding.Text = gsDerdePartijProjectbegeleiding
        Me.txtAsbestverwijderingsbedrijf.Text = gsDerdePartijAsbestverwijderingsbedrijf
        Me.txtVrijgavelabo.Text = gsDerdePartijLaboVrijgave

        Me.txtAsbestinventarisatieDerdepartij.Text = gsDerdePartijAsbestInventarisatieBedrijf
        Me.txtAsbestinventarisatieDerdepartijAscertcode.Text = gsDerdePartijAsbestInventarisatieBedrijfAscert

        Me.txtAfwOnregelm.Text = gsAfwijkingen
        Me.txtMotOnvol.Text = gsOnvolledigOnderzoek
        ' Only the first entry of CONCLOC and of STDCONC is used; a STDCONC value that is not a
        ' valid list index is skipped, and nothing is selected.
        Me.txtConclLoc.Text = CONCLOC(1)

        With Me.lstConclLoc
            .SelectedIndices.Clear()
            On Error Resume Next
            .SelectedIndices.Add(STDCONC(1))
            On Error GoTo 0
        End With

        Me.txtConclusionSummary.Text = gsConclusionSummary.Replace("##", vbCrLf)

        Me.txtDestructiefWerkUitgevoerd.Text = gsDestructiefWerkUitgevoerdToelichting.Replace("##", vbCrLf)
        ' Only "1" selects yes; any other value selects no.
        If gsDestructiefWerkUitgevoerd = "1" Then
            Me.optDestructiefWerkUitgevoerdJa.Checked = True
        Else
            Me.optDestructiefWerkUitgevoerdNee.Checked = True
        End If


        ' The second character of the type string decides this section. "1" forces the fixed text
        ' 115 with advice No and locks the controls; any other character, or a string too short
        ' for Mid to return one, shows the stored text and advice and unlocks them.
        If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then
            Me.txtRed0Onderzoek.Text = AlgemeenGebruiktAsbestSoftware.TEKST(115)
            Me.opt0OnderzoekAdviesNee.Checked = True
            Me.txtRed0Onderzoek.Enabled = False
            Me.opt0OnderzoekAdviesJa.Enabled = False
            Me.opt0OnderzoekAdviesNee.Enabled = False
            Me.lblAdviesType0Onderzoek.Enabled = False
            Me.lblAdviesType0Onderzoek2.Enabled = False
        Else
            Me.txtRed0Onderzoek.Text = gs0Onderzoek
            If gs0OnderzoekAdvies = "1" Then
                Me.opt0OnderzoekAdviesJa.Checked = True
            Else
                Me.opt0OnderzoekAdviesNee.Checked = True
            End If
            Me.txtRed0Onderzoek.Enabled = True
            Me.opt0OnderzoekAdviesJa.Enabled = True
            Me.opt0OnderzoekAdviesNee.Enabled = True
            Me.lblAdviesType0Onderzoek.Enabled = True
            Me.lblAdviesType0Onderzoek2.Enabled = True

        End If

        ' When no explanation is stored, one is built from every object marked with a
        ' suspected-asbestos flag of "1", looping over the 1-based room and object counts. This
        ' writes back to the globals gsToelBOnderzoek and gsBOnderzoekAdvies.
        If gsToelBOnderzoek = "" Then
            Dim huidstr0 As String = ""
            If giNrRecord1 > 0 Then
                Dim iMax As Integer = giNrRecord1
                For i As Integer = 1 To iMax
                    If giNrRecord2(i) > 0 Then
                        Dim jMax As Integer = giNrRecord2(i)
                        For j As Integer = 1 To jMax
                            If gsObjectVermoedenAsbest(i, j) = "1" Then
                                If huidstr0 <> "" Then huidstr0 = huidstr0 & vbCrLf
                                ' Each hit becomes one line; object "Plaat" in room "Keuken "
                                ' gives "   > Plaat (Keuken)", with lines joined by CRLF.
                                huidstr0 = huidstr0 & "   > " & gsObjectNaam(i, j) & " (" & Trim(gsRuimteNaam(i)) & ")"
                                ' A hit sets the advice to "1" only when no advice was stored, so
                                ' an explicit stored "0" is kept.
                                If gsBOnderzoekAdvies = "" Then gsBOnderzoekAdvies = "1"
                            End If
                        Next
                    End If
                Next
            End If
            If huidstr0 <> "" Then
                ' Text 105 is placed in front of the built list; when no object is flagged, the
                ' explanation stays empty.
                gsToelBOnderzoek = AlgemeenGebruiktAsbestSoftware.TEKST(105) & huidstr0
            End If
        End If
        ' "-1" is stored for a deliberately empty explanation, so it is shown as an empty box and
        ' is never rebuilt by the block above.
        If gsToelBOnderzoek = "-1" Then
            Me.txtToelBonderzoek.Text = ""
        Else
            Me.txtToelBonderzoek.Text = gsToelBOnderzoek
        End If
        Me.lblAdviesTypeBOnderzoek.Enabled = True
        Me.lblAdviesTypeBOnderzoek2.Enabled = True
        Me.optBOnderzoekAdviesJa.Enabled = True
        Me.optBOnderzoekAdviesNee.Enabled = True
        Me.txtToelBonderzoek.Enabled = True
        Me.optBOnderzoekAdviesNee.Enabled = True

        If gsBOnderzoekAdvies = "1" Then
            Me.optBOnderzoekAdviesJa.Checked = True
            ' With advice "1", the No option is locked only when both the project flag and the
            ' general setting are "1".
            If gsBOnderzoekDisable0Option = "1" AndAlso gsRALVORIAAlgemeen.lsBonderzoekAdviesDisable0OptionSetting = "1" Then
                Me.optBOnderzoekAdviesNee.Enabled = False
            End If
        Else
            Me.optBOnderzoekAdviesNee.Checked = True
        End If

        Me.txtAanvullendOnderzoek.Text = gsAanvullendOnderzoek.Replace("##", vbCrLf)
        ' "1" selects Ja and "0" selects Nee. Any other value selects Nee, unless the VerplRap
        ' setting is "2", in which case both options are left unchecked.
        If gsAanvullendOnderzoekOptie = "1" Then
            Me.optAanvullendOnderzoekJa.Checked = True
        Else
            If gsAanvullendOnderzoekOptie = "0" Then
                Me.optAanvullendOnderzoekNee.Checked = True
            Else
                If Me.IniFileShowHideRapportage.GetString("AanvullendOnderzoek", "VerplRap", "0") = "2" Then
                    'leeglaten

                Else
                    Me.optAanvullendOnderzoekNee.Checked = True
                End If
            End If
        End If

        Me.txtAanvullendLuchtonderzoek.Text = gsAanvullendLuchtonderzoek.Replace("##", vbCrLf)
        If gsAanvullendLuchtonderzoekOptie = "1" Then
            Me.optAanvullendLuchtonderzoekJa.Checked = True
        Else
            Me.optAanvullendLuchtonderzoekNee.Checked = True
        End If


        Me.txtGevaarlijkeSituaties.Text = gsGevaarlijkeSituaties.Replace("##", vbCrLf)
        If gsGevaarlijkeSituatiesOptie = "1" Then
            Me.optGevaarlijkeSituatiesJa.Checked = True
        Else
            Me.optGevaarlijkeSituatiesNee.Checked = True
        End If

        Me.txtAdviesKorteTermijn.Text = gsAdviesKorteTermijn.Replace("##", vbCrLf)
        Me.txtAdviesLangereTermijn.Text = gsAdviesLangereTermijn.Replace("##", vbCrLf)
        If gsToplaagInspectie = "1" Then
            Me.optToplaagInspectieJa.Checked = True
        Else
            Me.optToplaagInspectieNee.Checked = True
        End If


        Me.txtKeramischWol.Text = gsKeramischeWol

        'Bijlagen

        'Situatieschetsen
        Me.optSituatieschetsLegepaginas.Checked = False
        Me.optSituatieschetsPDF.Checked = False
        Me.lstSituatieschetsPDFs.Items.Clear()
        Me.lstSituatieschetsPDFsShadow.Items.Clear()
        ' Mode 1 means empty pages; every other value, including 0, selects the PDF option.
        If gsSituatieschetsMode = 1 Then
            Me.optSituatieschetsLegepaginas.Checked = True
        Else
            Me.optSituatieschetsPDF.Checked = True
        End If

        ' Str renders the value as a number with a leading space for positive values, which Trim
        ' removes; a count of 3 shows as "3".
        Me.NBLANCOTXT.Text = Trim(Str(gsSituatieschetsNrEmptyPages))

        If giSituatieschetsNrPDF > 0 Then
            For i As Integer = 1 To giSituatieschetsNrPDF
                Dim DD As String
                DD = gsSituatieschetsPDF(i)
                If Not IsNothing(DD) AndAlso DD <> "" Then
                    Dim DIRSITU As String = gsDirProjectAktueel
                    ' The stored path is split at its last backslash or slash. The stored folder is
                    ' kept only if the file exists there, otherwise the file name is looked up
                    ' in the current project folder. For example, a missing
                    ' "C:\Oud\schets.pdf" is listed as "schets.pdf (" plus the project folder
                    ' plus ")". A name without a separator past position 0 is always taken
                    ' from the project folder.
                    If DD.LastIndexOfAny({"\"c, "/"c}) > 0 Then
                        DIRSITU = DD.Substring(0, DD.LastIndexOfAny({"\"c, "/"c}) + 1)
                        DD = DD.Substring(DD.LastIndexOfAny({"\"c, "/"c}) + 1)
                        If Not File.Exists(DIRSITU & DD) Then
                            DIRSITU = gsDirProjectAktueel
                        End If
                    End If
                    Me.lstSituatieschetsPDFs.Items.Add(DD & " (" & DIRSITU & ")")
                    ' The shadow list keeps the full path at the same index as the display entry,
                    ' so both lists must be filled and changed in step.
                    Me.lstSituatieschetsPDFsShadow.Items.Add(DIRSITU & DD)
                End If
            Next
        End If
        Me.optSituatieschetsPDF.Enabled = True
        ' The click handler is called with Nothing for sender and arguments, so the state of the
        ' dependent controls is refreshed for the new list contents.
        Me.lstPDFFiles_Click(Nothing, Nothing)

        'Kadasterkaart
        Me.optKadasterkaartLegepaginas.Checked = False
        Me.optKadasterkaartPDF.Checked = False
        Me.lstKadasterkaartPDFs.Items.Clear()
        Me.lstKadasterkaartPDFsShadow.Items.Clear()
        If gsKadasterkaartMode = 1 Then
            Me.optKadasterkaartLegepaginas.Checked = True
        Else
            Me.optKadasterkaartPDF.Checked = True
        End If
        Me.txtKadasterNBLANCO.Text = Trim(Str(gsKadasterkaartNrEmptyPages))

        If giKadasterkaartNrPDF > 0 Then
            For i As Integer = 1 To giKadasterkaartNrPDF
                Dim DD As String
                DD = gsKadasterkaartPDF(i)
                If Not IsNothing(DD) AndAlso DD <> "" Then
                    Dim DIRSITU As String = gsDirProjectAktueel
                    ' Map PDFs use the same path resolution as the site sketches above, with their
                    ' own display and shadow lists.
                    If DD.LastIndexOfAny({"\"c, "/"c}) > 0 Then
                        DIRSITU = DD.Substring(0, DD.LastIndexOfAny({"\"c, "/"c}) + 1)
                        DD = DD.Substring(DD.LastIndexOfAny({"\"c, "/"c}) + 1)
                        If Not File.Exists(DIRSITU & DD) Then
                            DIRSITU = gsDirProjectAktueel
                        End If
                    End If
                    Me.lstKadasterkaartPDFs.Items.Add(DD & " (" & DIRSITU & ")")
                    Me.lstKadasterkaartPDFsShadow.Items.Add(DIRSITU & DD)
                End If
            Next
        End If
        Me.optKadasterkaartPDF.Enabled = True
        Me.lstKadasterkaartPDFs_Click(Nothing, Nothing)

        'Bijlage analyseresultaten
        'Analyseresultaten
        Me.optAnalyseresultatenBijlageLegepaginas.Checked = False
        Me.optAnalyseresultatenBijlagePDF.Checked = False
        Me.lstAnalyseresultatenBijlagePDFs.Items.Clear()
        ' Mode 3 chooses the PDF option only when the PDF converter file exists; every other mode,
        ' or a missing converter, falls back to empty pages.
        If giAnalyseresultatenBijlageMode = 3 Then
            If File.Exists(gsPDF2GraphicConverter) Then
                Me.optAnalyseresultatenBijlagePDF.Checked = True
            Else
                Me.optAnalyseresultatenBijlageLegepaginas.Checked = True
            End If
        Else
            Me.optAnalyseresultatenBijlageLegepaginas.Checked = True
        End If
        ' An empty page count is defaulted to "1" and written back to the global before display.
        If gsAnalyseresultatenBijlageNrEmptyPages = "" Then
            gsAnalyseresultatenBijlageNrEmptyPages = "1"
        End If
        Me.txtAnalyseresultatenBlanco.Text = Trim(Str(gsAnalyseresultatenBijlageNrEmptyPages))

        If giAnalyseresultatenBijlageNrPDF > 0 Then
            For i As Integer = 1 To giAnalyseresultatenBijlageNrPDF
                ' These PDF entries are listed as stored, without the path resolution used for the
                ' sketches and maps.
                Me.lstAnalyseresultatenBijlagePDFs.Items.Add(gsAnalyseresultatenBijlagePDF(i))
            Next
        End If
        Me.optAnalyseresultatenBijlagePDF.Enabled = True
        If gbMakeDataDump Then Opstarten.ToDump("Call frmInspectie.lstAnalyseresultatenBijlagePDFs_Click B2")
        Me.lstAnalyseresultatenBijlagePDFs_Click(Nothing, Nothing)


        'SMARTbijlage
        Me.optSMARTBijlageLegepaginas.Checked = False
        Me.optSMARTBijlagePDF.Checked = False
        Me.lstSMARTBijlagePDFs.Items.Clear()
        ' Same mode rule as the analysis results: mode 3 uses PDF only when the converter exists.
        If giSMARTBijlageMode = 3 Then
            If File.Exists(gsPDF2GraphicConverter) Then
                Me.optSMARTBijlagePDF.Checked = True
            Else
                Me.optSMARTBijlageLegepaginas.Checked = True
            End If
        Else
            Me.optSMARTBijlageLegepaginas.Checked = True
        End If
        If gsSMARTBijlageNrEmptyPages = "" Then
            gsSMARTBijlageNrEmptyPages = "1"
        End If
        Me.txtSmartBlanco.Text = Trim(Str(gsSMARTBijlageNrEmptyPages))

        If giSMARTBijlageNrPDF > 0 Then
            For i As Integer = 1 To giSMARTBijlageNrPDF
                Me.lstSMARTBijlagePDFs.Items.Add(gsSMARTBijlagePDF(i))
            Next
        End If
        Me.optSMARTBijlagePDF.Enabled = True
        ' Without the converter every SMART PDF control is disabled and the click handler is not
        ' called; with it, the handler refreshes the dependent controls.
        If Not File.Exists(gsPDF2GraphicConverter) Then
            Me.optSMARTBijlagePDF.Enabled = False
            Me.lstSMARTBijlagePDFs.Enabled = False
            Me.btnSMARTBijlagePDFAdd.Enabled = False
            Me.btnSMARTBijlagePDFDelete.Enabled = False
            Me.btnSMARTBijlagePDFUp.Enabled = False
            Me.btnSMARTBijlagePDFDown.Enabled = False
            Me.btnSMARTBijlagePDFShow.Enabled = False
        Else
            Me.lstSMARTBijlagePDFs_Click(Nothing, Nothing)
        End If


        'Digitale informatiedragers
        FillDigitaleInformatiedragers()

        'Validatiemetingen
        FillValidatiemetingen()

        'Rapportage versies
        FillGegenereerdeRapporten()

        'Eigenvariabelen
        If NVARSTORED > 0 Then
            ' The stored own-variable texts, 1-based up to NVARSTORED, are added to the list as it
            ' is, without clearing it first.
            For i As Integer = 1 To NVARSTORED
                Me.OWNVLST.Items.Add(VBLETEXT(i))
            Next
        End If
        ' The editors for own variables stay hidden until an item is picked in the list.
        Me.txtEigenvariabelenMulti.Visible = False
        Me.txtEigenvariabelen1Line.Visible = False
        Me.lblEigenvariabelen3.Text = ""
        Me.btnEigenvariabelenEdit.Visible = False
        Me.btnEigenvariabelenEdit.Enabled = False

        'mogelijk aanwezige toepassingen
        Me.txtMogelijkAanwezigeToepassingen.Text = gsMogelijkAanwezigeToepassingen.Replace("##", vbCrLf)

        'gebouwtype
        Me.chkBouwwerkUtiliteit.Checked = False
        ' gsBouwwerk holds one flag character per building type, in check box order. The length
        ' tests keep short strings from failing; for example, "0100001" checks Woningen and
        ' Overige and leaves the rest unchecked.
        If gsBouwwerk.Length > 0 AndAlso gsBouwwerk.Substring(0, 1) = "1" Then
            Me.chkBouwwerkUtiliteit.Checked = True
        End If

        Me.chkBouwwerkWoningen.Checked = False
        If gsBouwwerk.Length > 1 AndAlso gsBouwwerk.Substring(1, 1) = "1" Then
            Me.chkBouwwerkWoningen.Checked = True
        End If

        Me.chkBouwwerkAgrarischeGeb.Checked = False
        If gsBouwwerk.Length > 2 AndAlso gsBouwwerk.Substring(2, 1) = "1" Then
            Me.chkBouwwerkAgrarischeGeb.Checked = True
        End If

        Me.chkBouwwerkFlats.Checked = False
        If gsBouwwerk.Length > 3 AndAlso gsBouwwerk.Substring(3, 1) = "1" Then
            Me.chkBouwwerkFlats.Checked = True
        End If

        Me.chkBouwwerkKantoor.Checked = False
        If gsBouwwerk.Length > 4 AndAlso gsBouwwerk.Substring(4, 1) = "1" Then
            Me.chkBouwwerkKantoor.Checked = True
        End If

        Me.chkBouwwerkSchool.Checked = False
        If gsBouwwerk.Length > 5 AndAlso gsBouwwerk.Substring(5, 1) = "1" Then
            Me.chkBouwwerkSchool.Checked = True
        End If

        Me.chkBouwwerkOverige.Checked = False
        If gsBouwwerk.Length > 6 AndAlso gsBouwwerk.Substring(6, 1) = "1" Then
            Me.chkBouwwerkOverige.Checked = True
        End If

        ' The free-text box for other building types is editable only when its check box is set,
        ' but its stored text is always shown.
        Me.txtBouwwerkOverige.Enabled = False
        If Me.chkBouwwerkOverige.Checked Then
            Me.txtBouwwerkOverige.Enabled = True
        End If
        Me.txtBouwwerkOverige.Text = gsBouwwerkOverige

        FillUitsluitingenBeperkingenProject()


        FillAnalyseOpdrachten()

        FillResultatenBestandenAnalyses()

        FillAnalyseresultatenOverzicht()

        Me.cmbTechVerantwoordelijke1.Text = gsTechnischVerantwoordelijke

        ' Conformity with the work plan defaults to yes; only "0" selects no. The explanation is
        ' trimmed before "##" is decoded.
        Me.optWerkplanVoldoetJa.Checked = True
        If gsConformWerkplan = "0" Then
            Me.optWerkplanVoldoetNee.Checked = True
        End If
        Me.txtWerkplanVoldoetToel.Text = gsConformWerkplanToelichting.ToString.Trim.Replace("##", vbCrLf)

        Me.optArboMiddelenVoldoenJa.Checked = True
        If gsArbeidsmiddelenVoldoet = "0" Then
            Me.optArboMiddelenVoldoenNee.Checked = True
        End If
        Me.txtArboMiddelenVoldoenToel.Text = gsArbeidsmiddelenVoldoetToelichting.ToString.Trim.Replace("##", vbCrLf)

        Me.mnExport.Visible = True

        Me.mnExportDatabaseIntern.Visible = True
        Me.mnExportDatabaseIntern.Enabled = False
        ' The internal database export is enabled only when its path is set and the file exists;
        ' the menu is always visible.
        If gsAsbestExporteerDatabaseResults <> "" AndAlso File.Exists(gsAsbestExporteerDatabaseResults) Then Me.mnExportDatabaseIntern.Enabled = True

        LAVS.FillProjectGegevensLAVS()

        Dim MilestoneTabShow As String = "0"
        ' Any Mijlpalen setting other than "0" is passed on as "1".
        If Me.IniFileShowHideRapportage.GetString("ShowTab", "Mijlpalen", "0") <> "0" Then
            MilestoneTabShow = "1"
        End If

        MilestonesExport.MileStonesSetMenus(Me.mnMijlpalenExport, gsFlagMileStones, "RAP", MilestoneTabShow)

        ' And binds tighter than Or here: it fires for a new project with a file name to open, or
        ' in mode "1" or "2" with a file name and AutoLoadAsb set.
        If gbNieuwProject And gsNaamAsbestBestandDirectOpenen <> "" Or ((gsyriLinrMode = "1" Or gsyriLinrMode = "2") And gsNaamAsbestBestandDirectOpenen <> "" And AutoLoadAsb) Then
            ' The read mode is set to "EERSTEINLEES" only for this click call and then reset. The
            ' name is cleared afterwards, so the automatic open runs only once.
            gsModusReadASBASC = "EERSTEINLEES"
            btnSelecteerASBBestand_Click(Nothing, Nothing)
            gsModusReadASBASC = ""
            gsNaamAsbestBestandDirectOpenen = ""
        End If

        ' Both lists are loaded from the selected investigation plan before the Set calls apply
        ' the stored goal and scope values.
        gsRALVORIAAsbestos.DoelRapportLoadListbox(Me.lstDoelRapport, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, False)
        gsRALVORIAAsbestos.OmvangLoadListbox(Me.lstOmvang, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, False)


        gsRALVORIAAsbestos.DoelRapportSetListbox(gsDoelRapport, Me.lstDoelRapport, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan)
        gsRALVORIAAsbestos.OmvangSetListbox(gsOmvangInspectie, Me.lstOmvang, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan)


        ' A null explanation is turned into an empty string before Replace is called on it.
        If IsNothing(gsGeschiktheidOnderzoekToelichting) Then gsGeschiktheidOnderzoekToelichting = ""
        Me.txtDoelRapportToelichting.Text = gsGeschiktheidOnderzoekToelichting.Replace("##", vbCrLf)

        ' The analysis file is opened automatically only in mode "1" or "2", with a name set and
        ' AutoLoadAnl on.
        If (gsyriLinrMode = "1" Or gsyriLinrMode = "2") And gsNaamANLBestandDirectOpenen <> "" And AutoLoadAnl Then
            ANLCMD_Click(Nothing, Nothing)
        End If


        ' The pending analysis file name is cleared whether or not it was opened.
        gsNaamANLBestandDirectOpenen = ""

        ' Focus goes to the report type combo and, after pending messages are processed, to the
        ' focus box.
        Me.cmbTypeRapportage.Focus()
        System.Windows.Forms.Application.DoEvents()
        Me.txtFocusBox.Focus()

        ' A KISMODE of -1 disables the three KIS lookup buttons; any other value enables them.
        If KISMODE = -1 Then
            Me.btnKISEigenaar.Enabled = False
            Me.btnKISOpdrachgever.Enabled = False
            Me.btnKISFactuur.Enabled = False
        Else
            Me.btnKISEigenaar.Enabled = True
            Me.btnKISOpdrachgever.Enabled = True
            Me.btnKISFactuur.Enabled = True
        End If

        ' Change handling is switched back on only here, after every control holds its loaded
        ' value.
        gbNietReageren = False

        ' The exit keeps normal flow from falling through into the error handler below.
        Exit Sub

' Target of On Error GoTo Fout1 while items.dat is read.
Fout1:
        ' Marks the read as failed so the list fill that follows is skipped, then Resume Next
        ' carries on with the statement after the one that failed.
        ngeladen = 1
        Resume Next
    End Sub

End Class

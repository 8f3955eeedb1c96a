' Loads one asbestos source, chosen by a tree index of the form "jBi", from the global per-object
' arrays indexed (j, i) into the controls of the report form's source tab. Along the way it turns
' stored codes such as "0", "1" and "2" into captions, option buttons and check boxes. Pick lists
' are rebuilt on every call from .DAT files, with built-in entries when no file is found, and a
' file named by the selected investigation plan replaces the default only when it exists in the
' central config directory. A BRL risk class is computed through the asbestos library from the
' source's type, kind and surface values. In a complex investigation with an address shown, the
' matching address-level "5|" record replaces or resets the quantity, inspection and risk fields;
' all file opens share one error label that sets ff_error and carries on with the next statement.
#Region "Imports"

Imports System.IO
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Timers
Imports System.Data.SqlTypes
Imports RALVORIA.Alsing.SourceCode.SyntaxDocument
Imports RALVORIA.Alsing.Ui
Imports RALVORIA.Alsing.HexBox
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports RALVORIA.Asbestos
Imports RALVORIA.Applications
Imports RALVORIA.General
Imports RALVORIA.Email
Imports RALVORIA.Smart
Imports RALVORIA.APEXReporter
Imports RALVORIA.APEX
Imports RALVORIA.APEXReporter.Reporting

#End Region

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Subs en functies"

#Region "Bronnen"

    ''' <summary>
    ''' Fills the source tab for the node whose index string is lsTreeIndex. The digits before "B"
    ''' give j and the digits after it give i, so "3B12" reads every gsObject array at (3, 12).
    ''' Nothing is filled unless both parts convert to numbers above zero, but the tab page is
    ''' hidden at the start and shown again at the end in every case.
    ''' </summary>
    Public Sub FillBrongegevens(ByVal lsTreeIndex As String)

        ' Hiding the tab page while dozens of controls change, and pumping messages right after,
        ' keeps the page from repainting field by field; the Show and DoEvents at the end reverse
        ' this.
        TabPageBronnen.Hide()
        Application.DoEvents()
        Dim i As Integer
        Dim lsAwaarde As String
        Dim j As Integer
        Dim FF As Integer
        Dim ff_error As Integer
        Dim lbWaarde1 As Boolean
        ' From here until error handling is first switched to the label, a runtime error is
        ' skipped and execution continues with the next statement, so a malformed tree index does
        ' not stop the method.
        On Error Resume Next
        Dim lsWaarde1 As String
        Dim lsWaarde2 As String
        Dim lsWaarde3 As String
        Dim lsWaarde4 As String
        Dim lsWaarde5 As String

        ' i and j start at -1 so that when CInt fails (for instance on a non-numeric part), the
        ' skipped assignment leaves -1 and the guard below rejects the index.
        i = -1
        lsWaarde1 = lsTreeIndex.Substring(lsTreeIndex.IndexOf("B") + 1)
        i = CInt(lsWaarde1)

        j = -1
        lsWaarde1 = lsTreeIndex.Substring(0, lsTreeIndex.IndexOf("B"))
        j = CInt(lsWaarde1)

        ' Only positive indices are filled; a zero or negative part skips straight to showing the
        ' tab page again.
        If i > 0 And j > 0 Then
            ' The flag is raised while the controls are loaded and cleared again only at the end
            ' of this block, so any early exit added inside the block has to clear it as well.
            gbNietReageren = True 'Safety measure
            ' Name, number and description are each copied into their duplicate controls, so every
            ' copy on the tab shows the same values for this source.
            txtBronNaam.Text = gsObjectNaam(j, i)
            txtBronNaam1.Text = txtBronNaam.Text
            txtBronNaam2.Text = txtBronNaam.Text
            txtBronnummer.Text = gsObjectBronnummer(j, i)
            txtBronnummer1.Text = txtBronnummer.Text
            txtBronnummer2.Text = txtBronnummer.Text
            txtBronOmschrijving.Text = gsObjectOmschrijving(j, i)
            txtBronOmschrijving1.Text = gsObjectOmschrijving(j, i)
            Dim liTopPosition = txtBronOmschrijving1.Top + txtBronOmschrijving1.Height + 7
            txtBronCodeOverzicht.Text = gsObjectCodeOverzicht(j, i)
            'Controleren op geldige waarde (leeg is niet geldig)
            If gbComplex AndAlso txtBronCodeOverzicht.Text = "" AndAlso txtBronNaam.Text <> "" Then
                ' In a complex investigation an empty overview code is derived from the name. A
                ' name longer than 15 characters is cut to liComplexOverzichtCodeLengte characters
                ' and trimmed, and a shorter name is used whole. Only the control is filled; the
                ' array value stays empty.
                If txtBronNaam.Text.Length > 15 Then
                    txtBronCodeOverzicht.Text = txtBronNaam.Text.Substring(0, gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte).Trim
                Else
                    txtBronCodeOverzicht.Text = txtBronNaam.Text
                End If
            End If

            ' With gsProjectNEN2991 set to "1", the characteristic fields and their labels are
            ' hidden, and the remaining execution, inspector and description fields are moved up
            ' into the space they leave.
            If gsProjectNEN2991 = "1" Then
                txtBronFunctie.Visible = False
                cmbBronSoortAsbest.Visible = False
                cmbBronBereikbaarheid.Visible = False
                txtDestructiefWerken.Visible = False
                cmbBronBevestiging.Visible = False
                pnlBronHechtgebondenheid.Visible = False
                cmbBronOppervlakteStructuur.Visible = False
                cmbBronConditieOppervlakte.Visible = False
                lblBronTechnischeInstallatie.Visible = False
                lblBronBouwjaar.Visible = False
                txtBronCodeOverzicht.Visible = False
                cmbBronVerdieping.Visible = False
                txtBronHoeveelheid.Visible = False
                lblKenmFunctie.Visible = False
                lblKenmSoortAsb.Visible = False
                lblBronBereikbaarheid.Visible = False
                lblKenmDestructief.Visible = False
                lblBronBevestiging.Visible = False
                lblBronHechtgebondenheid.Visible = False
                lblKenmTechnInst.Visible = False
                lblKenmBouwjaar.Visible = False
                lblBronCodeOverzicht.Visible = False
                lblBronVerdieping.Visible = False
                lblBronHoeveelheid.Visible = False
                ' Order matters here: the execution date takes the description's current Top
                ' before the description is moved into the overview code's slot two steps later.
                ' Swapping those steps would put both controls at the same height.
                lblBronUitvoering.Top = lblKenmOmschrBron.Top
                txtBronUitvoering.Top = txtBronOmschrijving1.Top
                lblBronUitvoerendInspecteur.Top = lblBronUitvoering.Top + 30
                cmbBronUitvoerendInspecteur.Top = txtBronUitvoering.Top + 30
                txtBronOmschrijving1.Top = txtBronCodeOverzicht.Top
                lblKenmOmschrBron.Top = lblBronCodeOverzicht.Top

            End If
            txtBronFunctie.Text = gsObjectFunctieBron(j, i)
            txtBronUitvoering.Text = gsObjectDatumInspectie(j, i)
            ' Inspector names are stored separated by "#" and shown separated by ", ", so "A#B"
            ' appears as "A, B".
            cmbBronUitvoerendInspecteur.Text = gsObjectNaamInspecteur(j, i).Replace("#", ", ")
            cmbBronSoortAsbest.Text = gsObjectSoortAsbest(j, i)

            ' A stored "1" shows "Ja", and anything else, including empty, shows "Nee". A
            ' non-empty explanation follows after a space, with each "##" turned into a line
            ' break; "1" with "a##b" becomes "Ja a" and then "b" on the next line.
            lsWaarde1 = gsObjectDestructiefWerken(j, i)
            If lsWaarde1 = "1" Then
                lsWaarde1 = "Ja"
            Else
                lsWaarde1 = "Nee"
            End If
            If gsObjectDestructiefWerkenToelichting(j, i) <> "" Then
                lsWaarde1 = lsWaarde1 & " " & gsObjectDestructiefWerkenToelichting(j, i).Replace("##", vbCrLf)
            End If
            txtDestructiefWerken.Text = lsWaarde1

            ' Only "1" marks a technical installation; every other value shows "Nee".
            If gsObjectTechnischeInstallatie(j, i) = "1" Then
                lblBronTechnischeInstallatie.Text = "Ja"
            Else
                lblBronTechnischeInstallatie.Text = "Nee"
            End If

            lblBronBouwjaar.Text = gsObjectBouwjaar(j, i)
            cmbBronVerdieping.Text = gsObjectVerdieping(j, i)
            ' Complex investigations show a fixed TEKST caption instead of a per-source quantity.
            ' Otherwise count, "x", amount, a space and unit are joined, so "2", "3.5" and "m2"
            ' give "2x3.5 m2", with any "Â" removed from the unit.
            If gbComplex Then
                txtBronHoeveelheid.Text = TEKST(3888)
            Else
                txtBronHoeveelheid.Text = gsObjectHoeveelheidAantal(j, i) _
                 & "x" & gsObjectHoeveelheidGetal(j, i) _
                 & " " & gsObjectHoeveelheidEenheid(j, i).Replace("Â", "")
            End If
            'Meer info wanneer er een indirect vermoeden is
            lsAwaarde = ""
            ' "1" means asbestos is suspected ("Ja") and anything else "Nee"; a stored reason is
            ' appended after ". ", giving for example "Ja. reason".
            lsWaarde1 = gsObjectVermoedenAsbest(j, i)
            If lsWaarde1 = "1" Then
                lsAwaarde = "Ja"
            Else
                lsAwaarde = "Nee"
            End If
            If gsObjectVermoedenAsbestReden(j, i) <> "" Then
                lsAwaarde = lsAwaarde & ". " & gsObjectVermoedenAsbestReden(j, i)
            End If
            lblMeerIndirectAsbestVermoed.Text = lsAwaarde

            'Bron wel/niet inspecteerbaar.
            If gsObjectInspecteerbaarheid(j, i) = "2" Then
                ' Code "2" means not inspectable and "3" partly inspectable; any other value,
                ' empty included, falls through to "Ja".
                lblBronInspecteerbaar.Text = "Nee"
            Else
                If gsObjectInspecteerbaarheid(j, i) = "3" Then
                    lblBronInspecteerbaar.Text = "Deels"
                Else
                    lblBronInspecteerbaar.Text = "Ja"
                End If
            End If

            'Risicoklasse volgens BRL SIKB 6000-24
            lblRisicobeoordelingBRL.Text = ""
            ' Colour and bold flag start as black and regular. They are passed to
            ' StelRisicoklasseIn and read back after it, so the label takes whatever style values
            ' the call leaves in them.
            Dim lbBoldFont As Boolean = False
            Dim lcFontColor As Color = Color.Black

            ' Without a stored BRL input value no class is computed, and the label reads "Niet van
            ' toepassing" in the starting style.
            If gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(j, i) = "" Then
                lblRisicobeoordelingBRL.Text = "Niet van toepassing"
                lblRisicobeoordelingBRL.ForeColor = lcFontColor
                If lbBoldFont = True Then
                    lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, FontStyle.Bold)
                Else
                    lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, FontStyle.Regular)
                End If
            Else
                ' Default list file names for the risk calculation. When a plan is selected
                ' (giInvestigationPlanSelected above -1), each name is replaced by the plan's file
                ' only when that file exists in gsDirConfigCentraal, so a plan pointing at a
                ' missing file keeps the default.
                Dim lsTypeAsbestFile As String = "TypeAsbest.DAT"
                Dim lsSoortAsbestFile As String = "SoortAsbest.dat"
                Dim lsOppStructuurFile As String = "OppervlakteStructuur.dat"
                Dim lsOppConditieFile As String = "OppervlakteConditie.dat"

                If giInvestigationPlanSelected > -1 Then
                    lsWaarde1 = gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile
                    If File.Exists(gsDirConfigCentraal & lsWaarde1) Then
                        lsTypeAsbestFile = lsWaarde1
                    End If
                    lsWaarde1 = gsInvestigationPlan(giInvestigationPlanSelected).SoortAsbestFile
                    If File.Exists(gsDirConfigCentraal & lsWaarde1) Then
                        lsSoortAsbestFile = lsWaarde1
                    End If
                    lsWaarde1 = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile
                    If File.Exists(gsDirConfigCentraal & lsWaarde1) Then
                        lsOppStructuurFile = lsWaarde1
                    End If
                    lsWaarde1 = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile
                    If File.Exists(gsDirConfigCentraal & lsWaarde1) Then
                        lsOppConditieFile = lsWaarde1
                    End If
                End If
                Dim lsData As String = gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(j, i).Replace("#", "|")

                ' The class is computed here from this source's stored type, kind, surface
                ' structure and surface condition, not from the combo texts, which are filled
                ' later in the method.
                Dim lsTypeAsbest = gsObjectTypeAsbest(j, i)
                Dim lsSoortAsbest = gsObjectSoortAsbest(j, i)
                Dim lsOppStructuur = gsObjectOppStructuur(j, i)
                Dim lsOppConditie = gsObjectOppConditie(j, i)
                lblRisicobeoordelingBRL.Text = gsRALVORIAAsbestos.StelRisicoklasseIn("", lcFontColor, lbBoldFont, gsFlagRisicobeoordelingBRL, IniFileShowHideRapportage, lsTypeAsbest, lsSoortAsbest, lsOppStructuur, lsOppConditie, gsDirConfigCentraal, gsDirConfig, lsTypeAsbestFile, lsSoortAsbestFile, lsOppStructuurFile, lsOppConditieFile, circRisicobeoordeling, lbRisicobeoordelingPunten)
                lblRisicobeoordelingBRL.ForeColor = lcFontColor
                If lbBoldFont = True Then
                    lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, FontStyle.Bold)
                Else
                    lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, FontStyle.Regular)
                End If
            End If

            ' "1" selects the unforeseen Ja option; every other value, empty included, selects
            ' Nee.
            If gsObjectOnvoorzien(j, i) = "1" Then
                optOnvoorzienJa.Checked = True
            Else
                optOnvoorzienNee.Checked = True
            End If

            ' Only "2" selects Nee. "0", empty and every other code select Ja.
            If gsObjectBevestigingVermoedenAsbest(j, i) = "0" Or gsObjectBevestigingVermoedenAsbest(j, i) = "" Then
                optAsbestVermoedBevestigdJa.Checked = True
            Else
                If gsObjectBevestigingVermoedenAsbest(j, i) = "2" Then
                    optAsbestVermoedBevestigdNee.Checked = True
                Else
                    optAsbestVermoedBevestigdJa.Checked = True
                End If
            End If
            ' With gbMakeDataDump set, the two values that decide the LAVS export option are
            ' written to the dump before they are used.
            If gbMakeDataDump Then ToDump("Instellen optOpnemenLAVSExportJa/optOpnemenLAVSExportNee A" _
                                          & " gsObjectOpnemenLAVSExport=" & gsObjectOpnemenLAVSExport(j, i) _
                                          & "  gsLAVSExportFlag=" & gsLAVSExportFlag.ToString())
            ' Nee is chosen only when this source is marked "0" and LAVS export is on
            ' (gsLAVSExportFlag "1"). In all other cases, including export off, Ja is selected.
            If gsObjectOpnemenLAVSExport(j, i) = "0" And gsLAVSExportFlag = "1" Then
                optOpnemenLAVSExportNee.Checked = True
            Else
                optOpnemenLAVSExportJa.Checked = True
            End If

            ' Any value other than "0", empty included, ticks the type-B advice box.
            If gsObjectVermoedenAsbestTypeBAdvies(j, i) = "0" Then
                chkTypeBAdviesAanvullendOnderzoek.Checked = False
            Else
                chkTypeBAdviesAanvullendOnderzoek.Checked = True
            End If

            ' There are three states: "-1" greys out and clears the box, "0" enables it unticked,
            ' and any other value enables it ticked.
            If gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(j, i) = "-1" Then
                chkBronInspecteerbaarAdviesTypeA.Checked = False
                chkBronInspecteerbaarAdviesTypeA.Enabled = False
            Else
                If gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(j, i) = "0" Then
                    chkBronInspecteerbaarAdviesTypeA.Checked = False
                    chkBronInspecteerbaarAdviesTypeA.Enabled = True
                Else
                    chkBronInspecteerbaarAdviesTypeA.Checked = True
                    chkBronInspecteerbaarAdviesTypeA.Enabled = True
                End If
            End If

            ' These four combo texts are set before their lists are reloaded through
            ' FillComboLijst further down.
            cmbBronBereikbaarheid.Text = gsObjectBereikbaarheid(j, i)
            cmbBronBevestiging.Text = gsObjectBevestiging(j, i)
            cmbBronOppervlakteStructuur.Text = gsObjectOppStructuur(j, i)
            cmbBronConditieOppervlakte.Text = gsObjectOppConditie(j, i)

            ' Clearing "unknown" first lets the cases below decide it afresh: "1" selects bonded,
            ' "2" not bonded and "0" unknown. For any other value, unknown is set only when LAVS
            ' export is off; with export on, no button is set here.
            lsWaarde2 = gsObjectHecht(j, i)
            optBronHechtgebondenOnbekend.Checked = False
            If lsWaarde2 = "1" Then
                optBronHechtgebondenHechtgebonden.Checked = True
            Else
                If lsWaarde2 = "2" Then
                    optBronHechtgebondenNietHechtgebonden.Checked = True
                Else
                    If lsWaarde2 = "0" Then
                        optBronHechtgebondenOnbekend.Checked = True
                    Else
                        If gsLAVSExportFlag = "1" Then
                        Else
                            optBronHechtgebondenOnbekend.Checked = True
                        End If
                    End If
                End If
            End If

            ' The stored risk class holds up to two codes separated by "#", one for each of the
            ' two risk class combos.
            lsWaarde1 = gsRisicoklasse(j, i)
            lsWaarde2 = gsRisicoklasseVoettekst(j, i)

            ' Both risk class combos get the same three fixed choices on every call, and whatever
            ' they held before is dropped.
            For k As Integer = 1 To 2
                'Fill combo
                Dim cmbBronRisIndex As ComboBox
                If k = 1 Then
                    cmbBronRisIndex = cmbBronRisicoklasse
                Else
                    cmbBronRisIndex = cmbBronRisicoklasse2
                End If

                With cmbBronRisIndex.Items
                    .Clear()
                    .Add("1")
                    .Add("2")
                    .Add("2A")
                End With
            Next
            ' The texts are cleared first, so an empty or unrecognised code leaves the combo
            ' blank.
            cmbBronRisicoklasse.Text = ""
            cmbBronRisicoklasse2.Text = ""

            ' After "#" is replaced by "|", field 1 feeds the first combo and field 2 the second.
            ' Codes 1 to 3 show as themselves and code 4 as "2A", so "4#1" gives "2A" and "1".
            lsWaarde3 = gsRALVORIAGeneral.GetField(lsWaarde1.Replace("#", "|"), 1)
            lsWaarde4 = gsRALVORIAGeneral.GetField(lsWaarde1.Replace("#", "|"), 2)
            If lsWaarde3 = "1" Then
                cmbBronRisicoklasse.Text = "1"
            Else
                If lsWaarde3 = "2" Then
                    cmbBronRisicoklasse.Text = "2"
                Else
                    If lsWaarde3 = "3" Then
                        cmbBronRisicoklasse.Text = "3"
                    Else
                        If lsWaarde3 = "4" Then
                            cmbBronRisicoklasse.Text = "2A"
                        End If
                    End If
                End If
            End If
            If lsWaarde4 = "1" Then
                cmbBronRisicoklasse2.Text = "1"
            Else
                If lsWaarde4 = "2" Then
                    cmbBronRisicoklasse2.Text = "2"
                Else
                    If lsWaarde4 = "3" Then
                        cmbBronRisicoklasse2.Text = "3"
                    Else
                        If lsWaarde4 = "4" Then
                            cmbBronRisicoklasse2.Text = "2A"
                        End If
                    End If
                End If
            End If
            txtRisicoklasseToelichting.Text = gsObjectRisicoKlasseToel(j, i)
            ' Each "##" in the stored proposal for the area to be cordoned off becomes a line
            ' break.
            txtBronAfTeBakenenGebied.Text = gsObjectVoorstelAfTeBakenenGebied(j, i).Replace("##", vbCrLf)
            ' Both options are cleared first; "1" then picks inside removal, "2" outside removal,
            ' and any other value leaves neither checked.
            optRisicoBinnensanering.Checked = False
            optRisicoBuitensanering.Checked = False
            If gsObjectRisicoKlasseBinnenBuitenSanering(j, i) = "1" Then
                optRisicoBinnensanering.Checked = True
            Else
                If gsObjectRisicoKlasseBinnenBuitenSanering(j, i) = "2" Then
                    optRisicoBuitensanering.Checked = True
                End If
            End If

            ' The urgency list is read from SANURG.DAT in the central directory when Dir$ finds it
            ' there, and otherwise from the local config directory. If opening fails, the error
            ' label sets ff_error to 1 and the three built-in entries are listed instead.
            With cmbSaneringsurgentie
                .Items.Clear()
                Dim lsSanUrgFil As String
                lsSanUrgFil = Dir$(gsDirConfigCentraal & "SANURG.DAT")
                ' FreeFile supplies an unused file number, and ff_error is reset so that only a
                ' failure of this open is seen by the check below.
                FF = FreeFile()
                ff_error = 0
                On Error GoTo vulingLaden_error
                If lsSanUrgFil <> "" Then
                    FileOpen(FF, gsDirConfigCentraal & "SANURG.DAT", OpenMode.Input)
                Else
                    FileOpen(FF, ProperPath(gsDirConfig) & "SANURG.DAT", OpenMode.Input)
                End If
                ' Error handling is switched off right after the open, so errors past this point
                ' are no longer marked in ff_error.
                On Error GoTo 0

                If (ff_error = 0) Then
                    On Error Resume Next
                    ' Lines are trimmed and blank ones skipped, and read errors are skipped under
                    ' Resume Next, so a bad line does not stop the list.
                    Do While Not EOF(FF)
                        lsWaarde1 = LineInput(FF)
                        If Trim(lsWaarde1) <> "" Then
                            .Items.Add(Trim(lsWaarde1))
                        End If
                    Loop
                    FileClose(FF)
                    On Error GoTo 0
                Else
                    .Items.Add("Saneringsurgentie, ruimte direct sluiten")
                    .Items.Add("Geen urgentie, wel NEN 2990 onderzoek")
                    .Items.Add("Geen direct risico")
                End If
                cmbSaneringsurgentie.Text = gsObjectSaneringsUrgentie(j, i)
            End With
            txtSaneringsurgentieTekst.Text = gsObjectSaneringsUrgentieTekst(j, i)

            'Vul gegevens Potentiele risicovolle situatie

            lsWaarde1 = gsObjectPotentieelRisico(j, i)
            If lsWaarde1 = "1" Then
                optPotentieelRisicovolJa.Checked = True
            Else
                optPotentieelRisicovolNee.Checked = True
            End If

            ' The measure list is built in two passes: the configured measures are loaded from
            ' file first, then each stored measure is matched against them.
            lsWaarde1 = gsObjectPotentieelRisicoAanbevelingen(j, i)
            With lstPotentieelRisicovolMaatregelen.Items
                .Clear()

                ' The file is read only when it exists in the central or local directory;
                ' CheckCfgMap turns the bare name into the path that is opened.
                If File.Exists(gsDirConfigCentraal & "PotentieelRisicovolMaatregelen.DAT") = True _
                    Or File.Exists(gsDirConfig & "PotentieelRisicovolMaatregelen.DAT") = True Then
                    ff_error = 0
                    FF = FreeFile()
                    On Error GoTo vulingLaden_error
                    FileOpen(FF, CheckCfgMap("PotentieelRisicovolMaatregelen.DAT"), OpenMode.Input)
                    Do While Not EOF(FF)
                        lsWaarde2 = ""
                        On Error Resume Next
                        ' Each line is read under Resume Next. Because lsWaarde2 is emptied first,
                        ' a read error leaves it empty and nothing is added for that line.
                        lsWaarde2 = LineInput(FF)
                        On Error GoTo 0
                        If lsWaarde2 <> "" Then
                            .Add(lsWaarde2)
                        End If
                    Loop
                    On Error Resume Next
                    FileClose(FF)
                    On Error GoTo 0
                End If
            End With
            ' The stored "##" separators become "|", and GetField walks the fields from 1 upward.
            ' Each measure is compared trimmed and case-insensitively with the list entries: the
            ' first match is selected, and a measure not in the list is appended and selected.
            ' "Afzetten##Ventileren" against a list holding "afzetten " selects that entry and
            ' adds "Ventileren". The loop stops at the first empty field, so nothing after an
            ' empty field is read.
            If lsWaarde1 <> "" Then
                lsWaarde1 = lsWaarde1.Replace("##", "|")
                Dim liMaatregel As Integer
                liMaatregel = 0
                Do
                    liMaatregel = liMaatregel + 1
                    lsWaarde2 = GetField(lsWaarde1, liMaatregel)
                    If lsWaarde2 = "" Then
                        Exit Do
                    End If
                    Dim liLfd As Integer
                    Dim lbItemAlreadyPresent As Boolean = False
                    If lstPotentieelRisicovolMaatregelen.Items.Count > 0 Then
                        For liLfd = 1 To lstPotentieelRisicovolMaatregelen.Items.Count
                            If lstPotentieelRisicovolMaatregelen.Items(liLfd - 1).ToString.ToLower.Trim = lsWaarde2.ToLower.Trim Then
                                lstPotentieelRisicovolMaatregelen.SelectedIndices.Add(liLfd - 1)
                                lbItemAlreadyPresent = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not lbItemAlreadyPresent Then
                        lstPotentieelRisicovolMaatregelen.Items.Add(lsWaarde2)
                        lstPotentieelRisicovolMaatregelen.SelectedIndices.Add(lstPotentieelRisicovolMaatregelen.Items.Count - 1)
                    End If

                Loop
            End If

            ' Both removal method combos get the same list. For each one, VerwijderMethode.dat is
            ' used when present, otherwise TypeSanering.DAT, otherwise three built-in methods, so
            ' the chosen file is read once per combo.
            For k As Integer = 1 To 2
                Dim cmbBronVerwijMeth As ComboBox
                If k = 1 Then
                    cmbBronVerwijMeth = cmbBronVerwijdermethode
                ElseIf k = 2 Then
                    cmbBronVerwijMeth = cmbBronVerwijdermethode2
                End If
                With cmbBronVerwijMeth.Items
                    .Clear()

                    If File.Exists(gsDirConfigCentraal & "VerwijderMethode.dat") = True _
                        Or File.Exists(gsDirConfig & "VerwijderMethode.dat") = True Then
                        ff_error = 0
                        FF = FreeFile()
                        On Error GoTo vulingLaden_error
                        FileOpen(FF, CheckCfgMap("VerwijderMethode.dat"), OpenMode.Input)
                        Do While Not EOF(FF)
                            lsWaarde2 = ""
                            On Error Resume Next
                            lsWaarde2 = LineInput(FF)
                            On Error GoTo 0
                            If lsWaarde2 <> "" Then
                                .Add(lsWaarde2)
                            End If
                        Loop
                        On Error Resume Next
                        FileClose(FF)
                        On Error GoTo 0
                    Else
                        If File.Exists(gsDirConfigCentraal & "TypeSanering.DAT") = True _
                        Or File.Exists(gsDirConfig & "TypeSanering.DAT") = True Then

                            FF = FreeFile()
                            ff_error = 0
                            On Error GoTo vulingLaden_error
                            FileOpen(FF, CheckCfgMap("TypeSanering.DAT"), OpenMode.Input)
                            On Error Resume Next
                            If (ff_error = 0) Then
                                On Error Resume Next
                                Do While Not EOF(FF)
                                    lsWaarde1 = LineInput(FF)
                                    If Trim(lsWaarde1) <> "" Then
                                        .Add(Trim(lsWaarde1))
                                    End If
                                Loop
                                FileClose(FF)
                                On Error GoTo 0
                            End If
                        Else
                            .Add("Containment")
                            .Add("Openlucht")
                            .Add("Glovebag")
                        End If

                    End If
                    ' Field k of the stored value, with "#" as separator, goes to combo k.
                    ' "Containment#Glovebag" puts Containment in the first combo and Glovebag in
                    ' the second.
                    cmbBronVerwijMeth.Text = gsRALVORIAGeneral.GetField(gsObjectVerwijderingsmethode(j, i).Replace("#", "|"), k)
                End With
            Next

            ' FillComboLijst reloads the reachability and fixing lists from their .DAT files;
            ' their texts were set further up.
            FillComboLijst(cmbBronBereikbaarheid, "BEREIK.DAT", False, False)
            FillComboLijst(cmbBronBevestiging, "BEVEST.DAT", False, False)

            ' Surface structure and condition use the plan's own file only when the plan names one
            ' and that file exists centrally; otherwise the default name is passed on.
            lsWaarde1 = "OppervlakteStructuur.dat"
            If giInvestigationPlanSelected > -1 Then
                If gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile <> "" Then
                    lsAwaarde = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile
                    If File.Exists(gsDirConfigCentraal & lsAwaarde) Then
                        lsWaarde1 = lsAwaarde
                    End If
                End If
            End If

            FillComboLijst(cmbBronOppervlakteStructuur, lsWaarde1, False, True)

            lsWaarde1 = "OppervlakteConditie.dat"
            If giInvestigationPlanSelected > -1 Then
                If gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile <> "" Then
                    lsAwaarde = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile
                    If File.Exists(gsDirConfigCentraal & lsAwaarde) Then
                        lsWaarde1 = lsAwaarde
                    End If
                End If
            End If
            FillComboLijst(cmbBronConditieOppervlakte, lsWaarde1, False, True)


            ' The asbestos type list is built from the plan's file or TypeAsbest.DAT, read from
            ' whichever config directory holds it.
            With cmbBronTypeAsbest.Items
                .Clear()

                Dim lsTypeAsbestFile As String = "TypeAsbest.DAT"

                If giInvestigationPlanSelected > -1 Then
                    If gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile <> "" Then
                        lsWaarde1 = gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile
                        If File.Exists(gsDirConfigCentraal & lsWaarde1) Then
                            lsTypeAsbestFile = lsWaarde1
                        End If
                    End If
                End If
                If File.Exists(gsDirConfigCentraal & lsTypeAsbestFile) = True _
                    Or File.Exists(gsDirConfig & lsTypeAsbestFile) = True Then
                    ff_error = 0
                    FF = FreeFile()
                    On Error GoTo vulingLaden_error
                    FileOpen(FF, CheckCfgMap(lsTypeAsbestFile), OpenMode.Input)
                    ' Each line is split into fields. Field 1 is the item shown, and field 4, when
                    ' present, is stored as help text under that item in GSAsbestTypeMessagesDict.
                    ' The dictionary is emptied first, so only texts from the current file remain.
                    Dim lsHelpMessagesSoortAsbest As String = ""
                    GSAsbestTypeMessagesDict.Clear()
                    Do While Not EOF(FF)
                        lsWaarde2 = ""
                        On Error Resume Next
                        lsWaarde2 = LineInput(FF)
                        On Error GoTo 0
                        If lsWaarde2 <> "" Then
                            .Add(gsRALVORIAGeneral.GetField(lsWaarde2, 1))
                            lsHelpMessagesSoortAsbest = gsRALVORIAGeneral.GetField(lsWaarde2, 4)
                            If Not String.IsNullOrEmpty(lsHelpMessagesSoortAsbest) Then
                                ' When field 1 repeats among lines that carry a help text in
                                ' field 4, the later line's help text replaces the earlier one.
                                GSAsbestTypeMessagesDict(gsRALVORIAGeneral.GetField(lsWaarde2, 1)) = lsHelpMessagesSoortAsbest
                            End If
                        End If
                    Loop
                    On Error Resume Next
                    FileClose(FF)
                    On Error GoTo 0
                Else
                    ' Without a type file, seven built-in types are listed, and every non-empty
                    ' line of TYPEASB.DAT, when found, is appended as a whole line.
                    .Add("Spuitasbest")
                    .Add("Asbestkoord")
                    .Add("Asbesthoudend stucwerk")
                    .Add("Brandwerende platen")
                    .Add("Asbestkarton")
                    .Add("Asbestcement producten")
                    .Add("Asbestcement golfplaten")

                    If File.Exists(gsDirConfigCentraal & "TYPEASB.DAT") = True _
                        Or File.Exists(gsDirConfig & "TYPEASB.DAT") = True Then

                        ff_error = 0
                        FF = FreeFile()
                        On Error GoTo vulingLaden_error
                        FileOpen(FF, CheckCfgMap("TYPEASB.DAT"), OpenMode.Input)
                        Do While Not EOF(FF)
                            lsWaarde2 = ""
                            On Error Resume Next
                            lsWaarde2 = LineInput(FF)
                            On Error GoTo 0
                            If lsWaarde2 <> "" Then
                                .Add(lsWaarde2)
                            End If
                        Loop
                        On Error Resume Next
                        FileClose(FF)
                        On Error GoTo 0
                    End If
                End If
                ' The stored type is assigned only after the list has been rebuilt.
                cmbBronTypeAsbest.Text = gsObjectTypeAsbest(j, i)
            End With

            ' An empty stored count defaults to "1".
            txtBronHoevNumAantal.Text = gsObjectHoeveelheidAantal(j, i)
            If txtBronHoevNumAantal.Text = "" Then
                txtBronHoevNumAantal.Text = "1"
            End If
            txtBronHoevNumHoeveelheid.Text = gsObjectHoeveelheidGetal(j, i)
            ' The amount is passed through CorrigeerDecimaal, and when the result ends with
            ' CHIDigit a "0" is appended, so the shown amount never ends on that character.
            txtBronHoevNumHoeveelheid.Text = gsRALVORIAAlgemeen.CorrigeerDecimaal(txtBronHoevNumHoeveelheid.Text)
            If txtBronHoevNumHoeveelheid.Text.EndsWith(gsRALVORIAAlgemeen.CHIDigit) Then
                txtBronHoevNumHoeveelheid.Text &= "0"
            End If
            cmbBronHoevNumEenheid.Text = gsObjectHoeveelheidEenheid(j, i).Replace("Â", "")
            lblBronHoevOudeWaarde.Text = ""

            ' A stored old area value is shown with the TEKST(3133) caption in front; otherwise
            ' the label stays empty.
            If gsObjectOppAsbest(j, i) <> "" Then
                lblBronHoevOudeWaarde.Text = TEKST(3133) & " " & gsObjectOppAsbest(j, i)
            End If

            ' Method codes "1" to "3" choose list entries 0 to 2. Any other stored value falls
            ' back to lsDefaultMeetmethodeHoeveelheid with the same mapping, and if that is not 1
            ' to 3 either, entry 1 is used. The combo must already hold at least three items,
            ' since Items(2) is read directly.
            lsWaarde1 = gsObjectHoeveelheidMethode(j, i)
            Select Case lsWaarde1
                Case "1"
                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(0).ToString
                Case "2"
                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                Case "3"
                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(2).ToString
                Case Else
                    lsWaarde1 = gsRALVORIAAlgemeen.lsDefaultMeetmethodeHoeveelheid
                    Select Case lsWaarde1
                        Case "1"
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(0).ToString
                        Case "2"
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                        Case "3"
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(2).ToString
                        Case Else
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                    End Select
            End Select

            ' The follow-up approach list is loaded only from VervolgAanpak.dat. With no file, the
            ' list stays empty and only the stored text is shown.
            With cmbAanpakVervolg
                .Items.Clear()

                If File.Exists(gsDirConfigCentraal & "VervolgAanpak.dat") = True _
                    Or File.Exists(gsDirConfig & "VervolgAanpak.dat") = True Then
                    ff_error = 0
                    FF = FreeFile()
                    On Error GoTo vulingLaden_error
                    FileOpen(FF, CheckCfgMap("VervolgAanpak.dat"), OpenMode.Input)
                    Do While Not EOF(FF)
                        lsWaarde2 = ""
                        On Error Resume Next
                        lsWaarde2 = LineInput(FF)
                        On Error GoTo 0
                        If lsWaarde2 <> "" Then
                            .Items.Add(lsWaarde2)
                        End If
                    Loop
                    On Error Resume Next
                    FileClose(FF)
                    On Error GoTo 0
                End If
                cmbAanpakVervolg.Text = gsObjectVervolgAanpak(j, i)

            End With

            'Inladen van omschrijving
            txtBeschrijving.Text = gsObjectOmschrijving(j, i)
            txtOpmerkingen.Text = gsObjectOpmerkingConclusie(j, i)
            lblBronIndexAlgemeen.Text = gsObjectIndex(j, i)
            ' Photos are filled with -1 as argument, and samples and analyses are loaded for the
            ' same (j, i) as the fields above.
            FillFotosBron(-1)

            FillMonstersEnAnalyses(j, i)

            ' Only in a complex investigation with an address shown is the address-level "5|"
            ' record for this source looked up and applied.
            If gbComplex And gsShowBronForAddress <> "" Then
                Dim liNr5Record = -1
                ' The search key is "5|", field 13 of the address's 3-record and this source's
                ' index, each followed by "|", so an index "12" cannot match a record for "123".
                ' gs5Records is scanned from 1 to giNr5Records, the first match wins, and -1 means
                ' no record was found.
                Dim lsFindText = "5|" & gsRALVORIAGeneral.GetField(gs3Records(gsShowBronForAddress), 13) & "|" & lblBronIndexAlgemeen.Text & "|"
                If giNr5Records > 0 Then
                    For lfd = 1 To giNr5Records
                        If gs5Records(lfd).StartsWith(lsFindText) Then
                            liNr5Record = lfd
                            Exit For
                        End If
                    Next
                End If

                ' When gbComplexBasisBronnen is "1", fields are moved to the extra tab page before
                ' the address values are filled in below.
                If gbComplexBasisBronnen = "1" Then
                    ComplexMoveFieldsToExtraTabpage("SETTOEXTRATABBLAD")
                End If

                ' Without an address record, the setting ComplexBasisbronToewijzenBijEersteKlik
                ' decides what happens. With "1" the per-source values just loaded are kept;
                ' anything else resets quantity, reach, fixing and inspector and puts today's date
                ' in the execution field.
                If liNr5Record = -1 Then
                    If gsRALVORIAAlgemeen.ComplexBasisbronToewijzenBijEersteKlik = "1" Then
                        ' Dan toewijzen bij eerste klik
                    Else

                        'Waarden standaard vullen bij complexonderzoek
                        txtBronHoevNumAantal.Text = ""
                        If txtBronHoevNumAantal.Text = "" Then
                            txtBronHoevNumAantal.Text = "1"
                        End If
                        txtBronHoevNumHoeveelheid.Text = ""
                        cmbBronHoevNumEenheid.Text = ""
                        lsWaarde1 = gsRALVORIAAlgemeen.lsDefaultMeetmethodeHoeveelheid
                        Select Case lsWaarde1
                            Case "1"
                                cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(0).ToString
                            Case "2"
                                cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                            Case "3"
                                cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(2).ToString
                            Case Else
                                cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                        End Select
                        cmbBronBereikbaarheid.Text = ""
                        cmbBronBevestiging.Text = ""
                        cmbBronUitvoerendInspecteur.Text = ""
                        ' Today's date is turned into text, checked by ValidateDate against
                        ' gsDateFormat, and assigned through CDate under Resume Next, so a failed
                        ' conversion leaves the execution date as it was.
                        lsWaarde1 = Now.Date
                        If lsWaarde1 <> "" Then
                            gsRALVORIAGeneral.ValidateDate(lsWaarde1, gsDateFormat)
                        End If
                        On Error Resume Next
                        If lsWaarde1 <> "" Then
                            txtBronUitvoering.Text = CDate(lsWaarde1)
                        End If
                        On Error GoTo 0

                        ' With gsExtraVeldenPerAdres set to "1", the surface fields, both risk
                        ' class combos, the inside/outside choice and the risk explanation are
                        ' cleared as well.
                        If gsExtraVeldenPerAdres = "1" Then
                            cmbBronOppervlakteStructuur.Text = ""
                            cmbBronConditieOppervlakte.Text = ""
                            ' Risicoklasse volgens BRL SIKB 6000-24
                            cmbBronRisicoklasse.Text = ""
                            cmbBronRisicoklasse2.Text = ""
                            optRisicoBinnensanering.Checked = False
                            optRisicoBuitensanering.Checked = False
                            txtRisicoklasseToelichting.Text = ""
                        End If

                    End If
                Else
                    'default wanneer er een waarde in 5 staat.
                    txtBronHoevNumAantal.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 28)
                    ' The address record supplies field 28 count, 26 amount, 27 unit, 72 method,
                    ' 13 reach, 14 fixing, 6 inspector and 7 date. With extra fields per address
                    ' it also supplies 18 and 19 for the surface, 29 for the risk class, 74 for
                    ' the explanation and 54 for inside or outside removal. An empty count still
                    ' becomes "1".
                    If txtBronHoevNumAantal.Text = "" Then
                        txtBronHoevNumAantal.Text = "1"
                    End If
                    txtBronHoevNumHoeveelheid.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 26)
                    txtBronHoevNumHoeveelheid.Text = gsRALVORIAAlgemeen.CorrigeerDecimaal(txtBronHoevNumHoeveelheid.Text)
                    If txtBronHoevNumHoeveelheid.Text.EndsWith(gsRALVORIAAlgemeen.CHIDigit) Then
                        txtBronHoevNumHoeveelheid.Text &= "0"
                    End If
                    cmbBronHoevNumEenheid.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 27).Replace("Â", "")
                    lsWaarde1 = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 72)
                    Select Case lsWaarde1
                        Case "1"
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(0).ToString
                        Case "2"
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                        Case "3"
                            cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(2).ToString
                        Case Else
                            lsWaarde1 = gsRALVORIAAlgemeen.lsDefaultMeetmethodeHoeveelheid
                            Select Case lsWaarde1
                                Case "1"
                                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(0).ToString
                                Case "2"
                                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                                Case "3"
                                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(2).ToString
                                Case Else
                                    cmbBronHoeveelheidMethode.Text = cmbBronHoeveelheidMethode.Items(1).ToString
                            End Select
                    End Select

                    cmbBronBereikbaarheid.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 13)
                    cmbBronBevestiging.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 14)
                    cmbBronUitvoerendInspecteur.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 6)
                    cmbBronUitvoerendInspecteur.Text = cmbBronUitvoerendInspecteur.Text.Replace("#", ", ")

                    ' The address date is checked by VALDATES, which also receives lsWaarde2 and
                    ' lbWaarde1. It is lsWaarde2 that is then converted with CDate, under Resume
                    ' Next, so a failed conversion leaves the field unchanged.
                    lsWaarde1 = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 7)
                    If lsWaarde1 <> "" Then
                        gsRALVORIAAlgemeen.VALDATES(lsWaarde1, lsWaarde2, lbWaarde1, gsDateFormat)
                    End If
                    On Error Resume Next
                    If lsWaarde1 <> "" Then
                        txtBronUitvoering.Text = CDate(lsWaarde2)
                    End If
                    On Error GoTo 0

                    If gsExtraVeldenPerAdres = "1" Then
                        cmbBronOppervlakteStructuur.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 18)
                        cmbBronConditieOppervlakte.Text = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 19)
                        ' The BRL class is recomputed from the combo texts, so the surface values
                        ' just taken from the address record count, together with the type and
                        ' kind shown on the form.
                        If gsFlagRisicobeoordelingBRL = "1" Then
                            ' Risicoklasse berekenen volgens BRL SIKB 6000-24
                            lcFontColor = Color.Black
                            lbBoldFont = False
                            Dim lsTypeAsbestFile As String = "TypeAsbest.DAT"
                            Dim lsSoortAsbestFile As String = "SoortAsbest.dat"
                            Dim lsOppStructuurFile As String = "OppervlakteStructuur.dat"
                            Dim lsOppConditieFile As String = "OppervlakteConditie.dat"

                            If giInvestigationPlanSelected > -1 Then
                                lsWaarde3 = gsInvestigationPlan(giInvestigationPlanSelected).TypeAsbestFile
                                If File.Exists(gsDirConfigCentraal & lsWaarde3) Then
                                    lsTypeAsbestFile = lsWaarde3
                                End If
                                lsWaarde3 = gsInvestigationPlan(giInvestigationPlanSelected).SoortAsbestFile
                                If File.Exists(gsDirConfigCentraal & lsWaarde3) Then
                                    lsSoortAsbestFile = lsWaarde3
                                End If
                                lsWaarde3 = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteStructuurFile
                                If File.Exists(gsDirConfigCentraal & lsWaarde3) Then
                                    lsOppStructuurFile = lsWaarde3
                                End If
                                lsWaarde3 = gsInvestigationPlan(giInvestigationPlanSelected).OppervlakteConditieFile
                                If File.Exists(gsDirConfigCentraal & lsWaarde3) Then
                                    lsOppConditieFile = lsWaarde3
                                End If
                            End If
                            lblRisicobeoordelingBRL.Text = gsRALVORIAAsbestos.StelRisicoklasseIn("", lcFontColor, lbBoldFont, gsFlagRisicobeoordelingBRL, IniFileShowHideRapportage, cmbBronTypeAsbest.Text, cmbBronSoortAsbest.Text, cmbBronOppervlakteStructuur.Text, cmbBronConditieOppervlakte.Text, gsDirConfigCentraal, gsDirConfig, lsTypeAsbestFile, lsSoortAsbestFile, lsOppStructuurFile, lsOppConditieFile, circRisicobeoordeling, lbRisicobeoordelingPunten)
                            lblRisicobeoordelingBRL.ForeColor = lcFontColor
                            If lbBoldFont = True Then
                                lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, FontStyle.Bold)
                            Else
                                lblRisicobeoordelingBRL.Font = New System.Drawing.Font(lblRisicobeoordelingBRL.Font.FontFamily, lblRisicobeoordelingBRL.Font.Size, FontStyle.Regular)
                            End If
                        End If

                        lsWaarde1 = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 29)
                        lsWaarde2 = gsRALVORIAGeneral.GetField(gs5Records(liNr5Record), 30)

                        cmbBronRisicoklasse.Text = ""
                        cmbBronRisicoklasse2.Text = ""

                        ' The mapping is the same as for the per-source risk class: codes 1 to 3
                        ' show as themselves, 4 as "2A", and anything else leaves the combo blank.
                        lsWaarde3 = gsRALVORIAGeneral.GetField(lsWaarde1.Replace("#", "|"), 1)
                        lsWaarde4 = gsRALVORIAGeneral.GetField(lsWaarde1.Replace("#", "|"), 2)
                        If lsWaarde3 = "1" Then
                            cmbBronRisicoklasse.Text = "1"
                        Else
                            If lsWaarde3 = "2" Then
                                cmbBronRisicoklasse.Text = "2"
                            Else
                                If lsWaarde3 = "3" Then
                                    cmbBronRisicoklasse.Text = "3"
                                Else
                                    If lsWaarde3 = "4" Then
                                        cmbBronRisicoklasse.Text = "2A"
                                    End If
                                End If
                            End If
                        End If
                        If lsWaarde4 = "1" Then
                            cmbBronRisicoklasse2.Text = "1"
                        Else
                            If lsWaarde4 = "2" Then
                                cmbBronRisicoklasse2.Text = "2"
                            Else
                                If lsWaarde4 = "3" Then
                                    cmbBronRisicoklasse2.Text = "3"
                                Else
                                    If lsWaarde4 = "4" Then
                                        cmbBronRisicoklasse2.Text = "2A"
                                    End If
                                End If
                            End If
                        End If
                        ' Each "##" in the address explanation becomes a line break.
                        txtRisicoklasseToelichting.Text = GetField(gs5Records(liNr5Record), 74).Replace("##", vbCrLf)
                        lsWaarde1 = GetField(gs5Records(liNr5Record), 55)
                        lsWaarde1 = GetField(gs5Records(liNr5Record), 54)
                        ' Field 54 decides the option: "1" picks inside removal, "2" outside
                        ' removal, and any other value leaves both unchecked.
                        optRisicoBinnensanering.Checked = False
                        optRisicoBuitensanering.Checked = False
                        If lsWaarde1 = "1" Then
                            optRisicoBinnensanering.Checked = True
                        Else
                            If lsWaarde1 = "2" Then
                                optRisicoBuitensanering.Checked = True
                            End If
                        End If
                    End If

                End If
            Else
                ' This is reached when the source is not shown for an address. In a complex
                ' investigation with gbComplexBasisBronnen "1" and no address set, the fields are
                ' put back in their original location, undoing the move to the extra tab page.
                If (gbComplex And gbComplexBasisBronnen = "1" And Not gsShowBronForAddress <> "") Then
                    ComplexMoveFieldsToExtraTabpage("SETONORIGINALLOCATION")
                End If
            End If

            ' The tree index of the loaded source is kept in lblBronTreeviewIndex.
            lblBronTreeviewIndex.Text = lsTreeIndex

            ' The flag is cleared only on this path; when the index is rejected, it is not touched
            ' at all.
            gbNietReageren = False
        End If
        ' The tab page is shown again whether or not anything was filled.
        TabPageBronnen.Show()
        Application.DoEvents()
        ' Exit Sub keeps normal flow from running into the error label below.
        Exit Sub
' Shared handler for every file open made under On Error GoTo vulingLaden_error. It marks the
' failure in ff_error and resumes at the statement after the one that failed, which is why each
' read is guarded by an ff_error check or a File.Exists test.
vulingLaden_error:
        ff_error = 1
        Resume Next

    End Sub

#End Region

#End Region

End Class

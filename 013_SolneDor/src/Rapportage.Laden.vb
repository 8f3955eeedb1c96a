' Prepares the Rapportage form when it loads. It sizes the window from the smallest screen and
' centres it on a chosen screen. It fills tabs, labels, options, tooltips and menu items with
' numbered texts from TEKST, or from SetText with TEKSTEN and gsShowTranslationNumbers. Some texts
' change with the NEN2991 project flag and with whether the selected investigation plan is marked
' Pre2017. For complex projects it rebuilds two status context menus from gsRALVORIAAlgemeen
' lists. Global flags, the show/hide ini and the lab definitions decide which menus and buttons
' are visible, and the form is maximized last, so the computed bounds become its restore bounds.
Imports System.Windows.Forms
Imports MelleRia
Imports RALVORIA.Applications
Imports RALVORIA.Smart
Imports System.Drawing
Imports RALVORIA.General
Imports RALVORIA.Email
Imports RALVORIA.APEXReporter
Imports System.Text
Imports System.Runtime.InteropServices


Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Initialiseren en laden"

#Region "Loadform"
    ''' <summary>
    ''' Runs on the form's Load event and reads shared state from Opstarten and other globals. It
    ''' also writes two of them: gbOpenenEersteKeer and GSLabdefinitions. Dump trace entries mark
    ''' its start, two points in the middle (A and B) and its exit, so a data dump shows how far
    ''' loading got.
    ''' </summary>
    Private Sub Inspectie_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Opstarten.frmHoofdmenu.Icon
        ' Trace output is written only when gbMakeDataDump is True, as with the Trace A, Trace B
        ' and Exit markers further down.
        If Opstarten.gbMakeDataDump = True Then Opstarten.ToDump("Inspectie_Load Start")
        Me.Text = Opstarten.gsSoftwareNaam & " - " & TEKST(191) & " " & Opstarten.gsVersie
        Me.MinimumSize = New System.Drawing.Size(850, 500)

        Dim gbScreen As Rectangle
        ' The index from StartUpPositionFormGetIndex selects one entry of Screen.AllScreens, so it
        ' must lie between 0 and the screen count minus one, or this line throws.
        gbScreen = Screen.AllScreens(Opstarten.gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me)).Bounds
        Dim formWidth As Single
        Dim formHeight As Single
        Dim s As System.Drawing.Size
        ' The size comes from the smallest screen, not from the target screen. This keeps the form
        ' within every monitor's bounds. For example, a smallest screen of 1920x1080 gives
        ' 1536x864 after the 0.8 factor.
        s = Opstarten.gsRALVORIAGeneral.StartUpPositionFormGetSmallestScreen
        Dim Factor As Single = 0.8
        formWidth = s.Width * Factor
        formHeight = s.Height * Factor

        ' Width and Height are integers, so the Single values are converted on assignment, and any
        ' fraction from the 0.8 factor is rounded.
        Me.Width = formWidth
        Me.Height = formHeight
        ' Centres the form on the chosen screen. For example, bounds at X=1920 with Width 2560 and
        ' formWidth 1536 give X = 1920 + (2560 - 1536) / 2 = 2432. The same arithmetic on Y and
        ' Height gives the vertical position.
        Me.Location = New Point(gbScreen.X + ((gbScreen.Width - formWidth) / 2), gbScreen.Y + ((gbScreen.Height - formHeight) / 2))

        ' These three captions are fixed Dutch strings and do not go through the numbered text
        ' lookup.
        Me.TabPageBronnen.Text = "Gegevens bron"
        Me.lblBronNaam.Text = "Naam bron:"
        Me.lblBronOmschrijving.Text = "Omschrijving bron"

        Me.tabpageBronConclusie2.Text = TEKST(4419)
        Me.tabpageBronConclusie1.Text = TEKST(4420)
        Me.lblBronCodeOverzicht.Text = TEKST(3864)
        Me.tabpageEigenformulier.Text = TEKST(2230)
        Me.mnValideerInvoerConformShowHideRapportage.Text = TEKST(2912)
        Me.tstrpValideerInvoerConformShowHide.ToolTipText = Me.mnValideerInvoerConformShowHideRapportage.Text


        Me.tabpageVeldwerk.Text = TEKST(3798)
        ' SetText receives the text number, the TEKSTEN entry and the gsShowTranslationNumbers
        ' flag, while plain labels elsewhere use TEKST(n) alone.
        Me.lblStraatnaam.Text = Opstarten.gsRALVORIAGeneral.SetText(3820, TEKSTEN(3820), gsShowTranslationNumbers)
        Me.lblNumber.Text = Opstarten.gsRALVORIAGeneral.SetText(3821, TEKSTEN(3821), gsShowTranslationNumbers)
        Me.lblNumberLetter.Text = Opstarten.gsRALVORIAGeneral.SetText(3822, TEKSTEN(3822), gsShowTranslationNumbers)
        Me.lblNumberAddition.Text = Opstarten.gsRALVORIAGeneral.SetText(3823, TEKSTEN(3823), gsShowTranslationNumbers)
        Me.lblGemeentenaam.Text = Opstarten.gsRALVORIAGeneral.SetText(2916, TEKSTEN(2916), gsShowTranslationNumbers)
        ' Shares text 2763 with lblOpdrachtgeverPostcodePlaats further down.
        Me.lblPostcodePlaats.Text = TEKST(2763)
        Me.lblTechVerantwoordelijke1.Text = Opstarten.gsRALVORIAGeneral.SetText(3824, TEKSTEN(3824), gsShowTranslationNumbers)

        Me.lblWerkplanVoldoet.Text = TEKST(3832)
        ' The yes/no options of several questions reuse texts 3828 and 3829, here and in the Arbo
        ' and Vooronderzoek groups.
        Me.optWerkplanVoldoetJa.Text = TEKST(3828)
        Me.optWerkplanVoldoetNee.Text = TEKST(3829)
        Me.lblWerkplanVoldoetToel.Text = TEKST(3833)

        Me.lblArboMiddelenVoldoen.Text = TEKST(3834)
        Me.optArboMiddelenVoldoenJa.Text = TEKST(3828)
        Me.optArboMiddelenVoldoenNee.Text = TEKST(3829)
        Me.lblArboMiddelenVoldoenToel.Text = TEKST(3835)

        Me.tabpageComplex.Text = Opstarten.gsRALVORIAGeneral.SetText(3806, TEKSTEN(3806), gsShowTranslationNumbers)
        Me.lblComplexName.Text = Opstarten.gsRALVORIAGeneral.SetText(3807, TEKSTEN(3807), gsShowTranslationNumbers)
        Me.lblComplexCode1.Text = Opstarten.gsRALVORIAGeneral.SetText(3859, TEKSTEN(3859), gsShowTranslationNumbers)
        Me.lblComplexAddressDescription.Text = Opstarten.gsRALVORIAGeneral.SetText(3808, TEKSTEN(3808), gsShowTranslationNumbers)
        Me.lblComplexZip.Text = Opstarten.gsRALVORIAGeneral.SetText(3816, TEKSTEN(3816), gsShowTranslationNumbers)
        Me.lblComplexPlace.Text = Opstarten.gsRALVORIAGeneral.SetText(3817, TEKSTEN(3817), gsShowTranslationNumbers)
        Me.lblComplexDescription.Text = Opstarten.gsRALVORIAGeneral.SetText(3809, TEKSTEN(3809), gsShowTranslationNumbers)
        Me.lblComplexAddresses.Text = Opstarten.gsRALVORIAGeneral.SetText(3810, TEKSTEN(3810), gsShowTranslationNumbers)
        Me.tabpageComplexInventory.Text = Opstarten.gsRALVORIAGeneral.SetText(3811, TEKSTEN(3811), gsShowTranslationNumbers)
        Me.lblRuimteCode.Text = TEKST(3861)

        Me.ctxmenuDeleteBronOfAddress.Text = Opstarten.gsRALVORIAGeneral.SetText(3857, TEKSTEN(3857), gsShowTranslationNumbers)
        Me.lblBronPerAdresAdres.Text = Opstarten.gsRALVORIAGeneral.SetText(3855, TEKSTEN(3855), gsShowTranslationNumbers)
        Me.lblBronPerAdresBron.Text = Opstarten.gsRALVORIAGeneral.SetText(3856, TEKSTEN(3856), gsShowTranslationNumbers)

        '09.5
        Me.tabpageExportMilestones.Text = TEKST(4008)
        Me.lblMileStones.Text = TEKST(4009)
        Me.mnMijlpalenExport.Text = TEKST(4025)
        '11.8
        Me.lblOppervlakteLocatie.Text = TEKST(2294)
        Me.lblOppervlakteBebouwd.Text = TEKST(2295)
        Me.lblBestandInventarisatiegegevens.Text = TEKST(2413)
        Me.lblTypeRapportage.Text = TEKST(2414)
        Me.lblUitgevoerdeInventarisaties.Text = Opstarten.gsRALVORIAGeneral.SetText(3880, TEKSTEN(3880), gsShowTranslationNumbers)
        Me.lblOnderzoekOpzet.Text = Opstarten.gsRALVORIAGeneral.SetText(3805, TEKSTEN(3805), gsShowTranslationNumbers)
        Me.lblGUIDLabel.Text = Opstarten.gsRALVORIAGeneral.SetText(4144, TEKSTEN(4144), gsShowTranslationNumbers)
        Me.lblEindrapport.Text = "Document/Rapport:"

        ' A single local ToolTip serves all three buttons. Two of the tips are fixed Dutch strings
        ' and do not come from TEKST.
        Dim ToolTip1 As New ToolTip()
        ToolTip1.SetToolTip(Me.btnGUIDPrintQRSticker, TEKST(4153))
        ToolTip1.SetToolTip(Me.btnEindrapportSelecteer, "Selecteer de PDF van het eindrapport")
        ToolTip1.SetToolTip(Me.btnEindrapportUpload, "Plaats het eindrapport op de website")

        ' giInvestigationPlanSelected is -1 when no plan is selected. AndAlso short-circuits, so
        ' gsInvestigationPlan is never indexed with -1. With no plan, or a plan whose Pre2017 is
        ' anything but "1", the label gets text 3187.
        If Opstarten.giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(Opstarten.giInvestigationPlanSelected).Pre2017 = "1" Then
            Me.lblVolledigheid.Text = TEKST(2416)
        Else
            Me.lblVolledigheid.Text = TEKST(3187)
        End If

        Me.lblInspectieDatum0.Text = TEKST(2417)
        Me.lblInspectieUitgevoerdDoor0.Text = TEKST(2418)
        Me.lblKorteOmschrijvingProject.Text = TEKST(2419)
        Me.lblOrdernummer.Text = TEKST(2420)
        Me.lblSTARTDATE.Text = TEKST(2421)
        Me.lblREPDATE.Text = TEKST(2422)
        Me.lblAutorisatie.Text = TEKST(2423)
        Me.lblVervaldatumRapport.Text = TEKST(2424)
        Me.lblRapportVersienummer.Text = TEKST(2425)
        Me.lblRapportStatus.Text = TEKST(2426)
        Me.lblRapportReferentienummer.Text = TEKST(2427)
        Me.lblTweedeLezer.Text = TEKST(3175)
        '13.0
        Me.lblGebruikersAdres.Text = TEKST(4062)
        Me.lblGebruikersPlaats.Text = TEKST(4263)
        Me.lblEerderUitgevoerdOnderzoekSamenvatting.Text = TEKST(4064)
        Me.lblBouwwerk.Text = TEKST(4262)

        'Algemene gegevens
        If gsProjectNEN2991 = "1" Then
            Me.lblKenmBronnaam.Text = TEKST(4046)
            Me.lblKenmBronnummer.Text = TEKST(4045)
            Me.lblKenmOmschrBron.Text = TEKST(4047)
        Else
            Me.lblKenmBronnaam.Text = TEKST(2429)
            Me.lblKenmBronnummer.Text = TEKST(2430)
            Me.lblKenmOmschrBron.Text = TEKST(2431)
        End If

        Me.lblKenmFunctie.Text = TEKST(2432)
        Me.lblBronVerdieping.Text = TEKST(3223)
        Me.lblBronHoeveelheid.Text = TEKST(3887)
        Me.lblBronHoeveelheidMethode.Text = TEKST(3955)
        Me.lblBronUitvoering.Text = TEKST(2433)
        Me.lblBronUitvoerendInspecteur.Text = TEKST(3924)

        Me.lblKenmDestructief.Text = TEKST(2435)
        Me.lblKenmSoortAsb.Text = TEKST(2438)
        '13.0
        Me.lblBronBereikbaarheid.Text = TEKST(2439)
        Me.lblBronBevestiging.Text = TEKST(2440)
        Me.lblBronOppervlakteStructuur.Text = TEKST(2442)
        Me.lblBronConditieOppervlakte.Text = TEKST(2443)
        Me.lblBronHechtgebondenheid.Text = TEKST(2441)
        Me.optBronHechtgebondenHechtgebonden.Text = TEKST(651)
        Me.optBronHechtgebondenNietHechtgebonden.Text = TEKST(652)
        Me.optBronHechtgebondenOnbekend.Text = TEKST(653)
        Me.lblKenmTechnInst.Text = TEKST(2444)

        Me.lblKenmBouwjaar.Text = TEKST(2445)
        Me.lblComplexcode.Text = TEKST(2449)
        '13.0
        If gsProjectNEN2991 = "1" Then
            Me.lblMogelijkAanwezigeToepassingen.Text = TEKST(4071)
            Me.lblLocatieOmschrijving.Text = TEKST(4069)
            Me.lblProjectFunctie.Text = TEKST(4070)
        Else
            Me.lblMogelijkAanwezigeToepassingen.Text = TEKST(243)
            Me.lblLocatieOmschrijving.Text = TEKST(3923)
            Me.lblProjectFunctie.Text = TEKST(666)
        End If
        '13.0
        Me.lblRisicobeoordelingBRLLabel.Text = TEKST(4276)
        ' Same Pre2017 test as above: a pre-2017 plan gets texts 2754/2755, and no plan or a newer
        ' plan gets 3839/3840.
        If Opstarten.giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(Opstarten.giInvestigationPlanSelected).Pre2017 = "1" Then
            Me.lblOmvang.Text = TEKST(2754)
            Me.lblOmvangKort.Text = TEKST(2755)
        Else
            Me.lblOmvang.Text = TEKST(3839)
            Me.lblOmvangKort.Text = TEKST(3840)
        End If

        Me.lblOmvangToelichting.Text = TEKST(3841)
        Me.lblOmvangNamelijk.Text = TEKST(3922)

        Me.lblRisicoBeoordeling.Text = TEKST(2756)
        '13.0
        Me.lblOnderwerkInventarisatie.Text = TEKST(550)
        Me.lblOpmerkingOnderwerp.Text = TEKST(549)

        Me.lblGeschiktVoorDoel.Text = TEKST(2757)
        ' Text 2757 from the line above stays only for a selected Pre2017 plan. OrElse keeps the
        ' array from being indexed when no plan is selected (index -1), and in that case 3878
        ' replaces it.
        If Opstarten.giInvestigationPlanSelected = -1 OrElse gsInvestigationPlan(Opstarten.giInvestigationPlanSelected).Pre2017 <> "1" Then Me.lblGeschiktVoorDoel.Text = TEKST(3878)
        Me.lblDoelRapportToelichting.Text = TEKST(3825)
        Me.lblToekomstigGebruik.Text = TEKST(3909)

        Me.lblOpdrachtOmschrijving.Text = TEKST(2752)
        Me.lblOpdrachtDestructiefWerkToegestaan.Text = TEKST(3159)
        Me.optOpdrachtDestructiefWerkToegestaanJa.Text = TEKST(3160)
        Me.optOpdrachtDestructiefWerkToegestaanNee.Text = TEKST(3161)
        Me.lblAanleiding.Text = TEKST(2753)
        Me.lblDoelvanhetOnderzoek.Text = TEKST(3188)
        Me.lblProjectOmschrijving.Text = TEKST(2758)

        Me.lblOverzichtItems.Text = TEKST(2759)
        Me.lblOverzichtItemsNiet.Text = TEKST(2760)

        Me.lblOpdrachtgeverNaam.Text = TEKST(2761)
        Me.lblOpdrachtgeverAdres.Text = TEKST(2762)
        Me.lblOpdrachtgeverPostcodePlaats.Text = TEKST(2763)
        Me.lblOpdrachtgeverContactpersoon.Text = TEKST(2764)
        Me.lblOpdrachtgeverTelefoon.Text = TEKST(2765)
        Me.lblOpdrachtgeverEmail.Text = TEKST(2766)
        Me.lblOpdrachtgeverKlantnummer.Text = TEKST(2767)

        Me.lblEigenaarNaam.Text = TEKST(2768)
        Me.lblEigenaarAdres.Text = TEKST(2769)
        Me.lblEigenaarPostcodePlaats.Text = TEKST(2770)
        Me.lblEigenaarTelefoon.Text = TEKST(2771)
        Me.lblEigenaarEmail.Text = TEKST(2772)

        Me.lblDirectievoerder.Text = TEKST(2773)
        Me.lblProjectbegeleiding.Text = TEKST(2774)

        Me.lblAsbestverwijderingsbedrijf.Text = TEKST(2775)
        Me.lblVrijgavelabo.Text = TEKST(2776)

        Me.lblAsbestinventarisatieDerdepartij.Text = TEKST(2777)
        Me.lblAsbestinventarisatieDerdepartijAscertcode.Text = TEKST(2778)

        Me.lblFactuurNaam.Text = TEKST(2779)
        Me.lblFactuurAdres.Text = TEKST(2780)
        Me.lblFactuurPostcodePlaats.Text = TEKST(2781)
        Me.lblFactuurContactpersoon.Text = TEKST(2782)
        Me.lblFactuurNummer.Text = TEKST(2783)
        Me.lblFactuurDebiteurnummer.Text = TEKST(2784)
        Me.lblFactuurPrijzen.Text = TEKST(2785)
        Me.lblFactuurTotaalPrijsExcl.Text = TEKST(2786)
        Me.toolstripExportSnelstart.ToolTipText = TEKST(3603)
        If gbMakeDataDump = True Then Opstarten.ToDump("Inspectie_Load Trace A")
        Me.btnBeantwoordAlleVragenMetDefaultAntwoord.Text = TEKST(2877)
        ' The caption is set even though the button is hidden here, so it is ready if other code
        ' makes it visible.
        Me.btnBeantwoordAlleVragenMetDefaultAntwoord.Visible = False

        Me.lblConclusionSummary.Text = TEKST(3396)
        Me.lblBeperkingen.Text = TEKST(3030)
        Me.optRisicoBinnensanering.Text = TEKST(3031)
        Me.optRisicoBuitensanering.Text = TEKST(3032)
        Me.lblBronHoev1.Text = TEKST(636)
        Me.lblBronHoev.Text = TEKST(637)
        Me.lblBronTypeAsbest.Text = TEKST(642)
        Me.lblBronRisicoklasse.Text = TEKST(4345)
        Me.btnBronRisicoKlasseSmartBepalen.Text = TEKST(4417)
        Me.btnBronRisicoKlasseSmartGetPDF.Text = TEKST(4418)
        Me.tstrpBronRisicoKlasseSmartGetPDFAll.ToolTipText = TEKST(4346)
        Me.lblBronVerwijdermethode.Text = TEKST(3035)
        Me.lblRisicoBinnenBuiten.Text = TEKST(4400)
        Me.lblBronVerwijdermethode2.Text = TEKST(4401)
        Me.lblBronRisicoklasse2.Text = TEKST(4402)
        Me.lblAanpakVervolg.Text = TEKST(3036)
        Me.lblAfwOnregelm.Text = TEKST(4212)
        Me.lblMotOnvol.Text = TEKST(82)
        Me.lblAdviesType0Onderzoek.Text = TEKST(97)
        Me.lblAdviesType0Onderzoek2.Text = TEKST(3237)
        Me.lblAdviesTypeBOnderzoek.Text = TEKST(101)
        Me.lblAdviesTypeBOnderzoek2.Text = TEKST(100)
        Me.lblAanvullendOnderzoek.Text = TEKST(3152)
        Me.lblAanvullendOnderzoek2.Text = TEKST(3153)
        Me.lblAanvullendeConlcusiesEnAanbevelingen.Text = TEKST(4211)
        Me.lblDestructiefWerkUitgevoerd.Text = TEKST(3162)
        Me.lblDestructiefWerkUitgevoerd1.Text = TEKST(3163)
        ' The "no/yes" texts 3177 and 3178 are reused for the toplaag inspection options just
        ' below.
        Me.optDestructiefWerkUitgevoerdNee.Text = TEKST(3177)
        Me.optDestructiefWerkUitgevoerdJa.Text = TEKST(3178)
        Me.lblToplaagInspectie.Text = TEKST(3176)
        Me.optToplaagInspectieNee.Text = TEKST(3177)
        Me.optToplaagInspectieJa.Text = TEKST(3178)
        Me.lblBronAfTeBakenenGebied.Text = TEKST(3949)
        Me.mnLAVSMain.Text = TEKST(3057)
        Me.tabpageLAVSKoppeling.Text = TEKST(3129)
        Me.mnLAVSAccepteren.Text = TEKST(3058)
        Me.mnLAVSExport.Text = TEKST(3088)
        Me.mnLAVSSluiten.Text = TEKST(3079)
        Me.lblLAVSZaaknummer.Text = TEKST(3042)
        Me.lblLAVSStatus.Text = TEKST(3045)
        Me.lblLAVSCommunicatie.Text = TEKST(3046)
        Me.lblLAVSRapportdocument.Text = TEKST(3089)
        Me.btnLAVSCommunicatieVerwijder.Text = TEKST(3103)
        Me.btnLAVSCommunicatieBekijken.Text = TEKST(3104)
        Me.btnLAVSCommunicatieStatus.Text = TEKST(3112)
        Me.lblLAVSProjectnummer.Text = TEKST(4178)
        Me.lblLAVSActiveringscode.Text = TEKST(4179)
        ' This caption takes TEKSTEN(4185) directly, without going through TEKST or SetText like
        ' its neighbours.
        Me.lblLAVSOpnemenInComplex.Text = TEKSTEN(4185)
        Me.chkLAVSOpnemenInComplex.Text = TEKST(4206)
        Me.mnExportAPEX.Text = "Exporteer en verzend APEX"
        Me.mnExportAPEX.Visible = False
        ' The APEX export menu stays hidden unless gsFlagAPEX is "1" or "2". Both comparisons are
        ' evaluated because Or does not short-circuit, which is harmless for plain string
        ' compares.
        If gsFlagAPEX = "1" Or gsFlagAPEX = "2" Then
            Me.mnExportAPEX.Visible = True
        End If
        Me.optVolledigheidOnvolledig.Text = TEKST(3238)
        Me.optVolledigheidVolledig.Text = TEKST(3239)
        Me.optVolledigheidOnvolledigNietToegankelijkeRuimtes.Text = TEKST(3240)
        Me.optVolledigheidAanvullingOp.Text = TEKST(3241)

        If gbMakeDataDump = True Then Opstarten.ToDump("Inspectie_Load Trace B")

        ' Both export items start hidden. Only the complex branch below can show them again, each
        ' under its own flag, so non-complex projects never see them.
        Me.ExporteerMatrixToolStripMenuItem.Visible = False
        Me.ExporteerNaarExcelToolStripMenuItem.Visible = False
        If gbComplex Then
            Dim ctxComplexStatusAdressen As System.Windows.Forms.ContextMenuStrip
            ctxComplexStatusAdressen = Me.ctxComplexStatusAdressen
            ' Clearing first keeps items from piling up if this code runs again on the same menu.
            ctxComplexStatusAdressen.Items.Clear()
            ' The menu is filled only when the status list has entries and
            ' StatusAdresComplexActive is "1". Otherwise it stays empty after the Clear.
            If gsRALVORIAAlgemeen.StatusAdresComplex.Count > 0 Then
                If gsRALVORIAAlgemeen.StatusAdresComplexActive = "1" Then
                    With gsRALVORIAAlgemeen
                        ' Each status becomes one item with a 1-based number. Chr(124) is the "|"
                        ' separator. For i = 0 the Name is "StatusAdres|1" and the Tag is
                        ' "StatusAdres|1|" followed by that status's Color. Every item is wired to
                        ' the same click handler, so the handler can tell items apart only through
                        ' these fields.
                        For i As Integer = 0 To .StatusAdresComplex.Count - 1
                            Dim mnuIt = New ToolStripMenuItem()
                            mnuIt.Name = "StatusAdres" & Chr(124) & (i + 1).ToString
                            mnuIt.Tag = "StatusAdres" & Chr(124) & (i + 1).ToString & Chr(124) & .StatusAdresComplex(i).Color
                            mnuIt.Text = .StatusAdresComplex(i).Name
                            AddHandler mnuIt.Click, AddressOf mnuCplxStatAdressenItem_Clicked
                            ctxComplexStatusAdressen.Items.Add(mnuIt)
                        Next
                    End With
                    ' After the listed statuses, a final item numbered 0 with colour "0,0,0" is
                    ' appended. Its caption is TEKST(4270).
                    If ctxComplexStatusAdressen.Items.Count > 0 Then
                        Dim Kleur As String = "0,0,0"
                        Dim mnuIt = New ToolStripMenuItem()
                        mnuIt.Name = "StatusAdres" & Chr(124) & "0"
                        mnuIt.Tag = "StatusAdres" & Chr(124) & "0" & Chr(124) & Kleur
                        mnuIt.Text = TEKST(4270)
                        AddHandler mnuIt.Click, AddressOf mnuCplxStatAdressenItem_Clicked
                        ctxComplexStatusAdressen.Items.Add(mnuIt)
                    End If
                End If
            End If
            ' Only the local variable is released. The menu itself stays on the form with its new
            ' items.
            ctxComplexStatusAdressen = Nothing
            ' Same construction as the address menu, but for rooms/sources: it uses the
            ' StatusRuimteBron lists and active flag, its own click handler, and TEKST(4271) for
            ' the closing item numbered 0.
            Dim ctxComplexStatusRuimteBron As System.Windows.Forms.ContextMenuStrip
            ctxComplexStatusRuimteBron = Me.ctxComplexStatusRuimteBron
            ctxComplexStatusRuimteBron.Items.Clear()
            If gsRALVORIAAlgemeen.StatusRuimteBronComplex.Count > 0 Then
                If gsRALVORIAAlgemeen.StatusRuimteBronComplexActive = "1" Then
                    With gsRALVORIAAlgemeen
                        For i As Integer = 0 To .StatusRuimteBronComplex.Count - 1
                            Dim mnuIt = New ToolStripMenuItem()
                            mnuIt.Name = "StatusRuimteBron" & Chr(124) & (i + 1).ToString
                            ' For i = 0 this gives Name "StatusRuimteBron|1" and a Tag ending in
                            ' that status's Color.
                            mnuIt.Tag = "StatusRuimteBron" & Chr(124) & (i + 1).ToString & Chr(124) & .StatusRuimteBronComplex(i).Color
                            mnuIt.Text = .StatusRuimteBronComplex(i).Name
                            AddHandler mnuIt.Click, AddressOf mnuCplxStatRuimteBronItem_Clicked
                            ctxComplexStatusRuimteBron.Items.Add(mnuIt)
                        Next
                    End With
                    If ctxComplexStatusRuimteBron.Items.Count > 0 Then
                        Dim Kleur As String = "0,0,0"
                        Dim mnuIt = New ToolStripMenuItem()
                        mnuIt.Name = "StatusRuimteBron" & Chr(124) & "0"
                        mnuIt.Tag = "StatusRuimteBron" & Chr(124) & "0" & Chr(124) & Kleur
                        mnuIt.Text = TEKST(4271)
                        AddHandler mnuIt.Click, AddressOf mnuCplxStatRuimteBronItem_Clicked
                        ctxComplexStatusRuimteBron.Items.Add(mnuIt)
                    End If
                End If
            End If
            ctxComplexStatusRuimteBron = Nothing
            ' The matrix export and Excel export items become visible only for complex projects
            ' and only when their own flags are "1".
            If gsFlagComplexmatrixExport = "1" Then
                Me.ExporteerMatrixToolStripMenuItem.Visible = True
            End If
            If gsFlagApexReport = "1" Then
                Me.ExporteerNaarExcelToolStripMenuItem.Visible = True
            End If

        End If

        Me.lblSaneringsUrgentie.Text = TEKST(3154)
        Me.lblSaneringsUrgentieTekst.Text = TEKST(3155)
        Me.lblPotentieelRisicovol.Text = TEKST(3183)
        Me.lblPotentieelRisicovolMaatregelen.Text = TEKST(3184)
        Me.optPotentieelRisicovolNee.Text = TEKST(3185)
        Me.optPotentieelRisicovolJa.Text = TEKST(3186)

        Me.tabpageDigInformatiedragers.Text = TEKST(3217)
        Me.tabpageValidatiemetingen.Text = TEKST(3218)
        Me.lblDigInformatiedragers.Text = TEKST(3219)
        Me.lblValidatieMetingen.Text = TEKST(3220)
        Me.lblRuimteVerdieping.Text = TEKST(3222)

        '09.5
        Me.lblRuimteVisueleWaarnemingen.Text = TEKST(4030)
        Me.lblRuimteVisueleWaarnemingenPotRisico.Text = TEKST(4086)
        Me.optRuimteVisueleWaarnemingenPotRisicoNee.Text = TEKST(4087)
        Me.optRuimteVisueleWaarnemingenPotRisicoJa.Text = TEKST(4088)
        Me.lblRuimteMinimumMonsters.Text = TEKST(4252)
        Me.lblRuimteMinimumMonstersLucht.Text = TEKST(4253)
        Me.lblRuimteMinimumMonstersKleef.Text = TEKST(4254)
        Me.lblSituatieschetsPDFs.Text = TEKST(3983)
        Me.optSituatieschetsPDF.Text = TEKST(3984)
        ' The situation sketch and cadastral map options share text 3984, and their two labels
        ' share 3983.
        Me.optKadasterkaartPDF.Text = TEKST(3984)
        Me.lblKadasterkaartPDFs.Text = TEKST(3983)
        Me.tabpageSituatieschets.Text = TEKST(4090)
        Me.lblSituatieschetsHeader.Text = TEKST(4091)
        Me.tabpageKadastraleKaarten.Text = TEKST(3226)
        Me.lblKadasterkaartHeader.Text = TEKST(3225)
        Me.lblRuimteBarcode.Text = TEKST(3279)
        Me.lblAsbestVermoedBevestigd.Text = TEKST(3319)

        Me.lblOpnemenLAVSExport.Text = TEKST(3412)

        Me.lblVooronderzoekVoldoet.Text = TEKST(3827)
        Me.optVooronderzoekVoldoetJa.Text = TEKST(3828)
        Me.optVooronderzoekVoldoetNee.Text = TEKST(3829)
        Me.lblVooronderzoekVoldoetToel.Text = TEKST(3830)
        Me.lblBeschrijving.Text = TEKST(4205)
        Me.lblOpmerkingen.Text = TEKST(4204)

        ' The ini lookup passes "1" as its last argument. When the result is "1", the exclusions
        ' tab and separator get texts 3904/3905; any other value gives 3906/3907.
        If Opstarten.IniFileShowHideRapportage.GetString("UitsluitingBeperkingBuitenToepassingsGebiedOptie", "Show", "1") = "1" Then
            Me.tabpageUitsluitingenEnBeperkingen.Text = TEKST(3904)
            Me.lblBeperkingenSep.Text = TEKST(3905)
        Else
            Me.tabpageUitsluitingenEnBeperkingen.Text = TEKST(3906)
            Me.lblBeperkingenSep.Text = TEKST(3907)
        End If

        ' The Project menu is hidden by default. Convert and convert-address appear only for a
        ' selected Pre2017 plan, and convert-complex stays hidden on every path here.
        Me.mnProject.Text = "Project"
        Me.mnProject.Visible = False
        Me.mnProjectConverteer.Text = Opstarten.gsRALVORIAGeneral.SetText(3872, TEKSTEN(3872), gsShowTranslationNumbers)
        Me.mnProjectConverteerAdres.Text = Opstarten.gsRALVORIAGeneral.SetText(3873, TEKSTEN(3873), gsShowTranslationNumbers)
        Me.mnProjectConverteerComplex.Text = Opstarten.gsRALVORIAGeneral.SetText(3874, TEKSTEN(3874), gsShowTranslationNumbers)
        Me.mnProjectConverteer.Visible = False
        Me.mnProjectConverteerAdres.Visible = False
        Me.mnProjectConverteerComplex.Visible = False
        ' Same AndAlso guard as before, so no plan selected (-1) leaves all project menu items
        ' hidden.
        If Opstarten.giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(Opstarten.giInvestigationPlanSelected).Pre2017 = "1" Then
            Me.mnProject.Visible = True
            Me.mnProjectConverteer.Visible = True
            Me.mnProjectConverteerAdres.Visible = True
        End If

        Me.btnReadCertificatePDF.Visible = False
        ' The lab definitions are read into the shared GSLabdefinitions field before the test. The
        ' certificate PDF button is shown only when HasCommunicationMethode4 returns True for
        ' them.
        GSLabdefinitions = modtools.GetLabIni
        If HasCommunicationMethode4(GSLabdefinitions) Then
            Me.btnReadCertificatePDF.Visible = True
        End If

        ' Clears the first-opening flag once the captions and menus above are in place.
        gbOpenenEersteKeer = False

        ' Dropping onto the room tab is enabled only when this ini lookup yields "1". The call
        ' passes "0" as its last argument.
        If Opstarten.IniFileShowHideRapportage.GetString("RuimteFotoAfbeelding", "Show", "0") = "1" Then
            Me.TabPageRuimte.AllowDrop = True
        End If

        ' The wizard button starts hidden and is shown only when gsFlagCompletionWizard is "1" and
        ' at least one step from ReadStepsConfig has ConditionMet 0 or 1.
        Me.tstrpMnCompletionWizard.Visible = False
        If gsFlagCompletionWizard = "1" Then
            Dim hasTasks As Boolean = False
            Dim lSteps As List(Of CompletionWizardSteps) = ReadStepsConfig()
            For Each lStep As CompletionWizardSteps In lSteps
                ' The loop does not stop at the first match, so every matching step writes its own
                ' dump line. This ToDump call is not gated by gbMakeDataDump.
                If lStep.ConditionMet = 1 Or lStep.ConditionMet = 0 Then
                    hasTasks = True
                    Opstarten.ToDump("Completionwizard taskassigned = True")
                End If
            Next
            If hasTasks Then Me.tstrpMnCompletionWizard.Visible = True
        End If

        ' For reports from the cloud, the local ASB file selection controls and their label are
        ' hidden.
        If Opstarten.gbrapportagesFromCloud Then
            Me.tstrpMnSaveDB.Visible = False
            Me.btnSelecteerASBBestand.Visible = False
            Me.txtASBbestand.Visible = False
            Me.lblBestandInventarisatiegegevens.Visible = False

        End If
        ' The save-database button's visibility is finally decided here by gsSelectmode alone,
        ' after the cloud branch above has run.
        If gsSelectmode Then
            Me.tstrpMnSaveDB.Visible = True
        Else
            Me.tstrpMnSaveDB.Visible = False
        End If

        ' The form is maximized after its size and location were set. Those values become the
        ' bounds it returns to when restored.
        Me.WindowState = FormWindowState.Maximized

        ' Last trace marker; if it is missing from a dump, loading stopped somewhere after Trace
        ' B.
        If Opstarten.gbMakeDataDump = True Then Opstarten.ToDump("Inspectie_Load Exit")
    End Sub

#End Region

#End Region
End Class

' Builds, fills and shows the inspection report window for the project that is open, and returns
' whether the user closed it with OK. It first waits until the user-defined forms have been read.
' It then re-reads the laboratory analysis results when needed, asking the user to link each
' unknown sample name to a location, and checks the laboratory login ini for a lab that has
' detection switched on. Next it creates a new Rapportage in the shared frmInspectie, sizes it to
' the screen, lays out its tabs and controls from a few base widths, and fills lists from config
' .DAT files and own variables from the project's .VBL file. FillProjectgegevens, the show/hide
' and translation settings, FillTreeview and CheckAndConvertRK3ToRK2A then run in that order,
' before the form is shown modally with the main menu hidden. State is passed almost entirely
' through shared globals, and file-read failures are signalled only through iFoutcode.
Imports System.IO
Imports System.Net.Mail
Imports System.Text.Encoding
Imports System.Windows.Forms.ScrollBars
Imports RALVORIA.APEXReporter
Imports RALVORIA.Smart.SMARTFunction
Imports RALVORIA.Email
Imports RALVORIA.PDF2ALXML
Imports SolneDor.Algemeen
Imports RALVORIA.Asbestos
Imports RALVORIA.General
Imports SolneDor.Opstarten
Imports Microsoft.VisualBasic
Imports IxdeRa
Imports RALVORIA.Applications.General

Partial Public Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the report dialog closes with DialogResult.OK. It reads and writes
    ''' many shared globals, among them project paths, the analysis arrays, frmInspectie and
    ''' gbNietReageren. It hides frmHoofdmenu for as long as the modal dialog is open and shows it
    ''' again afterwards, so it must run on the UI thread while frmHoofdmenu exists.
    ''' </summary>
    Public Function FillInspectieForm() As Boolean

        'Fill the inspectie form with data from the opened project and make the form 
        'visible.

        'Get information from form Opstarten and Inventarisatie-aanpassen, fill them into
        'Inspectie-aanpassen

        Dim iFoutcode As Integer
        Dim sString As String
        Dim iCount As Integer
        Dim iTMP1 As Integer
        Dim iTMP2 As Integer
        Dim iHorStepForExtCtrls As Integer
        ' Horizontal gap in pixels between a text box and the standard-text button after it.
        ' Together with iStepForExtCtrls (2) it also enters the width formula for the Bron
        ' conclusion text boxes further down.
        iHorStepForExtCtrls = 5
        Dim iStepForExtCtrls As Integer
        iStepForExtCtrls = 2

        If gbMakeDataDump Then ToDump("FillInspectieForm START")

        ' Make the progress form
        Dim frmVoortgang As New Voortgang
        ' The progress window is only shown when gsVoortgangOpenenProject is "1". Every later
        ' AddVoortgang call is wrapped in the same test, so with any other value the window object
        ' exists but never appears. The short Sleep after each step gives the window time to
        ' repaint.
        If gsVoortgangOpenenProject = "1" Then
            With frmVoortgang
                .lblVoortganghead.Text = TEKST(2868)
                .lblVoortgang.Text = ""
                .Text = TEKST(4203)
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .TopMost = False
                .BringToFront()
                .Show()
            End With
        End If

        ' Raised here and kept True while the controls are populated. It is cleared only after the
        ' tree view has been filled, just before the dialog is shown.
        gbNietReageren = True

        ' PATCH 16-02-2004

        ' Make sure that the standard fileds are read first
        'Check first if the UF3=1 RK3 data is read in earlier
        'If not, then read them now

        If Not gbFlagEigenFormulierenIngelezen Then
            If gsVoortgangOpenenProject = "1" Then
                AddVoortgang(TEKST(3408), frmVoortgang) ' Ingelezen
                Threading.Thread.Sleep(50)
            End If
            ' Busy-waits for the shared flag that marks the user-defined forms as read. DoEvents
            ' keeps the message queue pumping so the UI keeps running, and the flag is checked
            ' again every 100 ms. There is no timeout: the method does not continue until the flag
            ' turns True.
            Do
                If gbFlagEigenFormulierenIngelezen Then Exit Do
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
        End If

        'End PATCH 16-06-2004 ******************************************************

        If gsVoortgangOpenenProject = "1" Then
            AddVoortgang(TEKST(2869), frmVoortgang) ' lgemeen
            Threading.Thread.Sleep(50)
        End If

        Dim aTMP As AnalyseResultaten

        ' gbAnalyseresultatenIngelezen is cleared here and set again only when analysis samples
        ' are found below.
        gbOpenenEersteKeer = True
        gbAnalyseresultatenIngelezen = False
        Dim sTMP As String
        Dim sNaamBestandWeg As String
        ' Analysis results are read when none have been loaded yet (giNrAnalyseProjecten is 0) or
        ' when a new results file name is pending in gsAnalysesNaamBestand.
        If giNrAnalyseProjecten = 0 Or gsAnalysesNaamBestand <> "" Then

            If gsAnalysesNaamBestand <> "" Then
                ' Keeps only the file-name part. For "D:\lab\result.xml", LastIndexOf("\") is 6,
                ' so the substring starts at 7 and yields "result.xml". A name without a backslash
                ' gives -1 + 1 = 0 and is kept whole.
                sNaamBestandWeg = gsAnalysesNaamBestand.Substring(gsAnalysesNaamBestand.LastIndexOf("\") + 1)
                If gsAnalysesNaamBestand.ToLower <> gsDirProjectAktueel & sNaamBestandWeg Then
                    ' The pending file is copied into the current project directory under the same
                    ' name. It never overwrites an existing copy and is only copied if the source
                    ' still exists. Clearing gsAnalysesNaamBestand afterwards stops the same file
                    ' from being handled again on the next call.
                    If Not File.Exists(gsDirProjectAktueel & sNaamBestandWeg) Then
                        If File.Exists(gsAnalysesNaamBestand) Then File.Copy(gsAnalysesNaamBestand, gsDirProjectAktueel & sNaamBestandWeg)
                    End If
                End If
                gsAnalysesNaamBestand = ""
            End If

            'Lees analyseresultaten van het laboratorium in en zet de gegevens in de procesvariabelen
            aTMP = New AnalyseResultaten
            ' The counts and arrays passed in here are what the code below reads. Of them, only
            ' giNrAnalyseMonsters and gsAnalyseMonsters are used further in this method.
            sTMP = aTMP.LeesAnalyseresultatenAll(gsSoftwareNaam, gsDirProjectAktueel, gsProjnaam, gsDirConfigCentraal, gsDirConfig, giNrAnalyseProjecten, gsAnalyseProjecten, giNrAnalyseMonsters, gsAnalyseMonsters, giNrAnalyseResultaten, gsAnalyseResultaten)

            If giNrAnalyseMonsters > 0 Then 'Als er monsters zijn gevonden dan de monstercodes lezen in SORTLIST de codes van de monsters opslaan
                ' The known sample codes come back as one '|'-separated string. An empty string or
                ' a lone "|" means there are none, and both the list fill and the matching below
                ' are skipped.
                sTMP = BepaalMonstersInString()
                If sTMP <> "" And sTMP <> "|" Then 'Vul de lijst in de listbox
                    frmHoofdmenu.SORTLST.Items.Clear() ' Eerst lijst leeg maken.
                    ' iCount is raised before the first GetField, so reading starts at field 2 and
                    ' field 1 is never used. The loop stops at the first empty field, so an empty
                    ' field in the middle cuts the list short.
                    iCount = 1
                    Do
                        iCount = iCount + 1 ' Verder naar het volgende veld
                        sString = GetField(sTMP, iCount) ' Haal dit veld op.
                        If sString = "" Then Exit Do ' Als het leeg is dan exit.
                        frmHoofdmenu.SORTLST.Items.Add(sString) ' Tussentijds zetten in de listbox.
                    Loop

                    '--------------------------------------------------------------------------------------------------------------------------------------
                    'kijken of aan alle lijnen een analysemonster is toegekend
                    'eerst bekijken of er vaste monsternamen zijn gebruikt, zo niet (nodig bij opnieuw inlezen)
                    'kijken of de benoemde analysemonsters volledig zijn.
                    Dim bFlagAlreadyNaamMatch As Boolean
                    ' Each analysis sample whose name is not among the known codes is resolved,
                    ' either from the link table or by asking the user. Its AnlMons is then
                    ' overwritten with the chosen code.
                    For iCount = 1 To giNrAnalyseMonsters
                        bFlagAlreadyNaamMatch = False
                        sString = gsAnalyseMonsters(iCount).AnlMons
                        ' Whole-name, case-insensitive test. Wrapping the name in '|' on both
                        ' sides means "M1" matches "|m1|" but not "|m10|". This relies on the
                        ' string having a separator before the first code and after the last.
                        If sTMP.ToLower.IndexOf("|" & sString.ToLower & "|") < 0 Then 'als de naam niet vast in de lijst zit
                            bFlagAlreadyNaamMatch = False
                            ' The link table of analysis names to taken-sample codes is 1-based
                            ' with giNrKoppelAnalysemonstersGenomenmonsters entries. The first
                            ' exact, case-sensitive name match supplies the code, and the search
                            ' stops there.
                            If giNrKoppelAnalysemonstersGenomenmonsters > 0 Then
                                ' algemene lijst is leeg of code is niet in de lijst (te kijken of nu juiste code is toegewezen)
                                For iTMP1 = 1 To giNrKoppelAnalysemonstersGenomenmonsters
                                    If gsKoppelAnalysemonstersGenomenmonsters(iTMP1).AnalyseMonsterNaam = sString Then
                                        gsAnalyseMonsters(iCount).AnlMons = gsKoppelAnalysemonstersGenomenmonsters(iTMP1).Monstercode
                                        bFlagAlreadyNaamMatch = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'is niet aangetroffen in lijst -> toevoegen

                            If Not bFlagAlreadyNaamMatch Then
                                ' No link exists, so the user picks a location. The name goes in
                                ' through TOEGEWEZENBOORLOCATIE with LOCMODE "ANALYSENAAM" and
                                ' DEFLOC 0, and the code chosen in GetLoc is read back from the
                                ' same variable. The progress window is closed first under Resume
                                ' Next, so from here on frmVoortgang is Nothing.
                                TOEGEWEZENBOORLOCATIE = sString
                                LOCMODE = "ANALYSENAAM"
                                DEFLOC = 0
                                Cursor.Current = Cursors.Default
                                On Error Resume Next
                                frmVoortgang.Close()
                                frmVoortgang.Dispose()
                                frmVoortgang = Nothing
                                On Error GoTo 0
                                Dim FrmGetLoc As New GetLoc
                                FrmGetLoc.ShowDialog()
                                FrmGetLoc.Dispose()
                                FrmGetLoc = Nothing
                                ' The wait cursor is restored and DoEvents lets the screen repaint
                                ' after the modal dialog before the next sample is handled.
                                Cursor.Current = Cursors.WaitCursor
                                Application.DoEvents()

                                ' The new link goes in at index count after ReDim Preserve grows
                                ' the array to that upper bound, so the table stays 1-based with
                                ' element 0 unused. Because the link is stored, a later re-read in
                                ' this session finds the name in the table and does not ask again.
                                giNrKoppelAnalysemonstersGenomenmonsters = giNrKoppelAnalysemonstersGenomenmonsters + 1
                                ReDim Preserve gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters)
                                gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters).Monstercode = TOEGEWEZENBOORLOCATIE
                                gsKoppelAnalysemonstersGenomenmonsters(giNrKoppelAnalysemonstersGenomenmonsters).AnalyseMonsterNaam = sString
                                gsAnalyseMonsters(iCount).AnlMons = TOEGEWEZENBOORLOCATIE 'ACHTER LOCAATIE ZIT EEN |>1 indien meerdere monsters op 1 meetpunt
                                ' Cleared so the next unmatched name does not start from this
                                ' sample's code.
                                TOEGEWEZENBOORLOCATIE = ""
                            End If
                        End If
                    Next
                End If
                ' Set only when at least one analysis sample exists; with zero samples the flag
                ' stays False.
                gbAnalyseresultatenIngelezen = True
            End If

        End If

        'Laborotorium communicatie
        Dim sLaboratoriumLogin As String = ""
        gbDetectLaboratoria = False

        ' The login ini in the local config directory wins. The central config directory is only
        ' tried when no local file exists.
        If File.Exists(gsDirConfig & "LaboratoriumLogin.ini") Then sLaboratoriumLogin = gsDirConfig & "LaboratoriumLogin.ini"
        If sLaboratoriumLogin = "" And File.Exists(gsDirConfigCentraal & "LaboratoriumLogin.ini") Then sLaboratoriumLogin = gsDirConfigCentraal & "LaboratoriumLogin.ini"

        If sLaboratoriumLogin <> "" Then
            'Laboratorium communicatie is geactiveerd in de config
            'Haal de laboratorium gegevens op
            Dim oLabLogin As New RALVORIA.General.iniFile(sLaboratoriumLogin)

            'Loop door de labs en kijk welke laboratoria actief zijn.
            iTMP1 = 0
            ' Sections are probed as Laboratorium1, Laboratorium2 and so on until one has no Naam,
            ' so the numbering must be continuous. The scan stops at the first lab with
            ' DetectLaboratorium "1". Example: Laboratorium1 with "0" and Laboratorium2 with "1"
            ' sets gbDetectLaboratoria True at the second section, and any Laboratorium3 is never
            ' read.
            Do
                iTMP1 += 1
                sTMP = oLabLogin.GetString("Laboratorium" & iTMP1.ToString, "Naam", "")
                If sTMP = "" Then Exit Do
                If gbMakeDataDump Then ToDump("FillInspectieForm Laboratorium " & iTMP1.ToString & " :" & sTMP)
                If oLabLogin.GetString("Laboratorium" & iTMP1.ToString, "DetectLaboratorium", "0") = "1" Then
                    gbDetectLaboratoria = True
                    Exit Do
                End If
            Loop
        End If

        ' Applied after the ini scan, so a fibre-count project always ends with detection switched
        ' off, whatever the ini says.
        If gsFlagFibrecount = "1" Then gbDetectLaboratoria = False 'Fibrecount mag geen publicaties 

        ' Stored in the shared frmInspectie. FillProjectgegevens and FillTreeview are later called
        ' on this instance, and it is disposed and set to Nothing at the end of this method.
        frmInspectie = New Rapportage

        With frmInspectie
            If gsVoortgangOpenenProject = "1" Then
                AddVoortgang(TEKST(2869), frmVoortgang) ' Algemeen
                Threading.Thread.Sleep(50)
            End If

            'Bepaal de grootte van het scherm en zet die in de variabele theScreen
            Dim theScreen As Rectangle

            ' The report is placed at the top-left corner of the screen whose index is returned
            ' for frmHoofdmenu. Manual start position keeps Windows Forms from repositioning it.
            Dim intStartPositionScreen As Integer = gsRALVORIAGeneral.StartUpPositionFormGetIndex(frmHoofdmenu)
            theScreen = Screen.AllScreens(intStartPositionScreen).Bounds


            .StartPosition = FormStartPosition.Manual
            .Location = theScreen.Location

            If gbMakeDataDump Then ToDump("theScreen  width=" & theScreen.Width & "  Height=" & theScreen.Height)
            If gbMakeDataDump Then ToDump("Screen.PrimaryScreen.WorkingArea  width=" & Screen.PrimaryScreen.WorkingArea.Width & "  Height=" & Screen.PrimaryScreen.WorkingArea.Height)
            If gbMakeDataDump Then ToDump("frmHoofdmenu  width=" & frmHoofdmenu.Width & "  Height=" & frmHoofdmenu.Height)
            If gbMakeDataDump Then ToDump("frmLRS width=" & .Width & "  Height=" & .Height)
            .WindowState = FormWindowState.Normal

            ' The default size is 1200 x 700, shrunk to the screen size minus 20 on any axis where
            ' the screen is smaller. Example: a 1024 x 768 screen gives Width 1004 and Height 700.
            .Width = 1200
            .Height = 700

            If theScreen.Width < 1200 Then .Width = theScreen.Width - 20
            If theScreen.Height < 700 Then .Height = theScreen.Height - 20

            ' max hoogte tabs in treeproject
            With .treeProject
                .Left = 5
                .Top = 5
                ' At the default form height of 700 the tree is 565 tall. The all-side anchor
                ' keeps it sized when the form is resized.
                .Height = frmInspectie.Height - 135
                ' ClientSize: Mono's SplitterPanel answers Width 0 while the form is not shown yet.
                .Width = frmInspectie.SplitContainer1.Panel1.ClientSize.Width - 10
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With

            ' afstellen controls in de tabcontrol
            Dim iHeight As Integer
            Dim iFotoboxTop As Integer
            ' iHeight is the shared height for most tab controls: 700 - 171 = 529 at the default
            ' size. iFotoboxTop, 45 px above the save button, becomes the height of the
            ' conclusion, own-forms and field-work tabs so they stay clear of the buttons.
            iHeight = frmInspectie.Height - 171
            iFotoboxTop = frmInspectie.btnOpslaan.Top - 45
            ' Each tab control is moved into the right split panel at (5, 42), 20 px narrower than
            ' the panel's client area, and anchored on all sides so it follows the window.
            ' TabComplex, tabEigenFormulieren and tabVeldwerk start hidden.
            .SplitContainer1.Panel2.Controls.Add(.tabInlezenInventarisatieGegevens)
            With .tabInlezenInventarisatieGegevens
                .Left = 5
                .Top = 42
                .Height = iHeight
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With
            .SplitContainer1.Panel2.Controls.Add(.tabMonsters)
            With .tabMonsters
                .Left = 5
                .Top = 42
                .Height = iHeight
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With

            .SplitContainer1.Panel2.Controls.Add(.tabEigenVariabelen)
            With .tabEigenVariabelen
                .Left = 5
                .Top = 42
                .Height = iHeight
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With

            .SplitContainer1.Panel2.Controls.Add(.tabProjectgegevens)
            With .tabProjectgegevens
                .Left = 5
                .Top = 42
                .Height = iHeight
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With

            .SplitContainer1.Panel2.Controls.Add(.TabComplex)
            With .TabComplex
                .Left = 5
                .Top = 42
                .Height = iHeight
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .Visible = False
            End With

            'Conclusie Tab
            .lstConclLoc.Width = .tabConclusiesSub.Width - 300
            .lstConclLoc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            .txtConclLoc.Width = .tabConclusiesSub.Width - 300
            .txtConclLoc.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right


            .btnStandaardtekstenConclusieAanvullend.Left = .txtConclLoc.Left + .txtConclLoc.Width + 2
            .btnStandaardtekstenConclusieAanvullend.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' Anchoring is switched off while the sub tab is placed at (0, 0) and made 10 px
            ' narrower and 40 px lower than TabConclusie. It is then anchored on all four sides.
            With .tabConclusiesSub
                .Anchor = AnchorStyles.None
                .Left = 0
                .Top = 0
                .Height = frmInspectie.TabConclusie.Height - 40
                .Width = frmInspectie.TabConclusie.Width - 10
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With

            .SplitContainer1.Panel2.Controls.Add(.TabConclusie)
            With .TabConclusie
                .Left = 5
                .Top = 42
                .Height = iFotoboxTop
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20

                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With
            ' Bijlagen Tab
            .SplitContainer1.Panel2.Controls.Add(.tabBijlagen)
            With .tabBijlagen
                .Left = 5
                .Top = 42
                .Height = iHeight
                .Width = frmInspectie.SplitContainer1.Panel2.ClientSize.Width - 20
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End With
            .SplitContainer1.Panel2.Controls.Add(.tabEigenFormulieren)
            With .tabEigenFormulieren
                .Left = 5
                .Top = 42
                .Height = iFotoboxTop
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                ' These two tabs copy the width of tabProjectgegevens set above, so they must be
                ' sized after it.
                .Width = frmInspectie.tabProjectgegevens.Width
                .Visible = False
            End With

            .SplitContainer1.Panel2.Controls.Add(.tabVeldwerk)
            With .tabVeldwerk
                .Left = 5
                .Top = 42
                .Height = iFotoboxTop
                .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                .Width = frmInspectie.tabProjectgegevens.Width
                .Visible = False
            End With
            ' Example: with gsBTWStandaard "21" the labels read "BTW 21%:" and "Prijs incl. 21%
            ' BTW:".
            .lblFactuurBTW.Text = "BTW " & gsBTWStandaard & "%:"
            .lblFactuurInclBTW.Text = "Prijs incl. " & gsBTWStandaard & "% BTW:"

            ' Vul de lijst van combobox CMBTYPERAPPORTAGE
            With .cmbTypeRapportage
                .Items.Clear() ' Begin, veld leegmaken
                ' TOZ is read from index 1 to NTOZ, so entry 0 is never shown.
                For iCount = 1 To NTOZ
                    .Items.Add(TOZ(iCount))
                Next
            End With

            'CmbRisicobeoordeling () Vul de lijst van CmbRisicobeoordeling in
            With .cmbRisicobeoordeling
                .Items.Clear() ' Begin, veld leegmaken
                ' Two fixed item lists are chosen by gsProjectNEN2991: five items when it is "1",
                ' three otherwise, each starting with an empty entry. In both cases the
                ' TEKST(4266) item is appended when NVTRisicoBeoordeling is "1". The items are
                ' positional, so the same index means a different choice in the two modes.
                If gsProjectNEN2991 = "1" Then
                    .Items.Add("")
                    .Items.Add("Risicobeoordeling potentiele en actuele blootstelling")
                    .Items.Add("Risicobeoordeling alleen potentiele blootstelling")
                    .Items.Add("Risicobeoordeling alleen actuele blootstelling")
                    .Items.Add("Risicobeoordeling t.b.v. beheersplan")
                    If gsRALVORIAAlgemeen.NVTRisicoBeoordeling = "1" Then
                        .Items.Add(TEKST(4266))
                    End If
                Else
                    .Items.Add("")
                    .Items.Add("Risicobeoordeling ten behoeve van sloop en verbouw (SMA-rt)")
                    .Items.Add("Risicobeoordeling in gebruiksfase (NEN 2991:2005)")
                    If gsRALVORIAAlgemeen.NVTRisicoBeoordeling = "1" Then
                        .Items.Add(TEKST(4266))
                    End If
                End If

            End With

            'Vul de lijsten van lstDoelRapport en lstOmvang
            gsRALVORIAAsbestos.DoelRapportLoadListbox(.lstDoelRapport, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, False)
            gsRALVORIAAsbestos.OmvangLoadListbox(.lstOmvang, giInvestigationPlanSelected, giNrInvestigationPlans, gsInvestigationPlan, False)

            ' For cloud reports, each record's standard conclusion text is looked up in
            ' STDCONCLIST and stored as a zero-based index, one record further on. Example: if
            ' record 1's text equals STDCONCLIST(3), STDCONC(2) becomes "2". With several equal
            ' entries the last match wins, and with none STDCONC is left as it was.
            If gbrapportagesFromCloud Then
                For iCount = 1 To giNrRecord1
                    For iTMP2 = 1 To STDCONCLIST.Length - 1
                        If STDCONCLIST(iTMP2) = gsConClusionStandardText(iCount) Then
                            STDCONC(iCount + 1) = CStr(iTMP2 - 1)
                        End If
                    Next
                Next
            End If

            ' Both lists hold STDCONCLIST(1..NSCL) in the same order, so item k in either list is
            ' STDCONCLIST(k + 1). This matches the zero-based index stored above.
            With .lstConclLoc
                .Items.Clear() ' Begin, veld leegmaken
                For iCount = 1 To NSCL
                    .Items.Add(STDCONCLIST(iCount))
                Next
            End With

            With .txtRuimteConclusieStandaard
                .Items.Clear() ' Begin, veld leegmaken
                For iCount = 1 To NSCL
                    .Items.Add(STDCONCLIST(iCount))
                Next
            End With

            'Vul de aanleiding combo
            With .cmbAanleiding.Items
                .Clear()

                ' Default suggestion file. An investigation plan can name its own, which is used
                ' only if it exists in the central config directory.
                Dim sAanleidingFile As String = "AANLEIDING.DAT"

                ' -1 means no investigation plan is selected; AndAlso keeps gsInvestigationPlan
                ' from being indexed in that case.
                If giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(giInvestigationPlanSelected).AanleidingFile <> "" Then
                    sString = gsInvestigationPlan(giInvestigationPlanSelected).AanleidingFile
                    If File.Exists(gsDirConfigCentraal & sString) Then
                        sAanleidingFile = sString
                    End If
                End If

                ' Suggestions are read only when the file exists centrally or locally; the path
                ' actually opened comes from CheckCfgMap.
                If File.Exists(gsDirConfigCentraal & sAanleidingFile) Or File.Exists(gsDirConfig & sAanleidingFile) Then
                    iFoutcode = 0
                    iTMP1 = FreeFile()
                    ' If FileOpen fails, the error label sets iFoutcode to 1 and resumes at the
                    ' next statement, so the method does not stop. Each LineInput runs under
                    ' Resume Next, and the On Error GoTo 0 after it leaves the following
                    ' statements without the label. Empty lines are not added.
                    On Error GoTo foutbestandsvoorstellen

                    FileOpen(iTMP1, CheckCfgMap(sAanleidingFile), OpenMode.Input)
                    Do Until EOF(iTMP1)
                        sString = ""
                        On Error Resume Next : sString = LineInput(iTMP1) : On Error GoTo 0
                        If sString <> "" Then .Add(sString)
                    Loop
                    On Error Resume Next : FileClose(iTMP1) : On Error GoTo 0

                End If
            End With

            'Vul de lijst
            With .lstDoelvanhetOnderzoek.Items
                .Clear()

                ' Same read pattern as the suggestion file above, here filling the list of
                ' investigation goals.
                If File.Exists(gsDirConfigCentraal & "DOELVANHETONDERZOEK.DAT") Or File.Exists(gsDirConfig & "DOELVANHETONDERZOEK.DAT") Then
                    iFoutcode = 0
                    iTMP1 = FreeFile()
                    On Error GoTo foutbestandsvoorstellen

                    FileOpen(iTMP1, CheckCfgMap("DOELVANHETONDERZOEK.DAT"), OpenMode.Input)
                    Do Until EOF(iTMP1)
                        sString = ""
                        On Error Resume Next : sString = LineInput(iTMP1) : On Error GoTo 0
                        If sString <> "" Then .Add(sString)
                    Loop
                    On Error Resume Next : FileClose(iTMP1) : On Error GoTo 0

                End If
            End With

            ' Set the hights of the textboxes
            Dim thbegin As Short = 425
            Dim thHV As Short = 550
            Dim thExt As Short = 395
            Dim thbroad As Short = 670
            .txtASBbestand.Width = thbegin - 10
            .btnSelecteerASBBestand.Left = .txtASBbestand.Left + .txtASBbestand.Width + 5


            .cmbTypeRapportage.Width = thHV
            .lblInspectieTypeInventarisaties.Width = thHV
            .lblOnderzoekOpzet1.Width = thHV
            .lblGUIDLabel.Left = .lblInspectieUitgevoerdDoor0.Left
            .lblGUIDLabel.Width = .lblInspectieTypeInventarisaties.Width
            .lblGUID.Left = .txtInspectieUitgevoerdDoor.Left
            ' The GUID label and the final-report box end at the right edge of
            ' txtInspectieUitgevoerdDoor, leaving room for one or two buttons with 1 px gaps.
            ' Example: a box width of 550 and 30 px buttons give lblGUID 519 and txtEindrapport
            ' 488, with the upload button right after the select button. These use the box width
            ' from before it is set to thHV below.
            .lblGUID.Width = .txtInspectieUitgevoerdDoor.Width - (.btnGUIDPrintQRSticker.Width + 1) * 1
            .btnGUIDPrintQRSticker.Left = .lblGUID.Left + .lblGUID.Width + 1

            .lblEindrapport.Left = .lblGUIDLabel.Left
            .lblEindrapport.Width = .lblInspectieTypeInventarisaties.Width
            .txtEindrapport.Left = .txtInspectieUitgevoerdDoor.Left
            .txtEindrapport.Width = .txtInspectieUitgevoerdDoor.Width - (.btnEindrapportSelecteer.Width + 1) * 2
            .btnEindrapportSelecteer.Left = .txtEindrapport.Left + .txtEindrapport.Width + 1
            .btnEindrapportUpload.Left = .btnEindrapportSelecteer.Left + .btnEindrapportSelecteer.Width + 1

            .lblInspectieDatum.Width = thHV
            ' Also copies the width of txtInspectieUitgevoerdDoor from before that box is set to
            ' thHV on the following lines.
            .txtInspectieDatum.Width = .txtInspectieUitgevoerdDoor.Width

            .txtInspectieUitgevoerdDoor.Width = thHV
            .txtKorteOmschrijvingProject.Width = thHV
            .txtOrdernummer.Width = thHV
            .txtOGEnummer.Width = thHV
            .STARTDATETXT.Width = thHV
            .REPDATETXT.Width = thHV
            .txtAutorisatie.Width = thHV
            .txtVervaldatumRapport.Width = thHV
            .txtRapportVersienummer.Width = thHV
            .cmbRapportStatus.Width = thHV
            .txtRapportReferentienummer.Width = thHV
            .cmbTweedeLezer.Width = thHV

            ' The LAVS fields are sized only when that export is enabled. thHV + 201 - 110 makes
            ' the communication list 641 px wide.
            If gsLAVSExportFlag = "1" Then
                .txtLAVSZaaknummerProject.Width = thHV
                .lstLAVSCommunicatie.Width = thHV + 201 - 110
                .txtLAVSRapportdocument.Width = thHV - 110
                .txtLAVSProjectnummer.Width = thHV
                .txtLAVSActiveringscode.Width = thHV
                .chkLAVSOpnemenInComplex.Width = thHV
            End If

            'Als er milestones zijn
            If gsFlagMileStones = "1" Then
                .lstviewMileStones.Width = .tabInlezenInventarisatieGegevens.Width - 40
            End If

            .lstOmvang.Width = thHV - 10
            .txtOmvangToelichting.Width = thHV - 60
            ' The standard-text buttons sit iHorStepForExtCtrls (5) px to the right of their 490
            ' px text boxes (thHV - 60).
            .btnStandaardTekstenOmvangToelichting.Left = .txtOmvangToelichting.Left + .txtOmvangToelichting.Width + iHorStepForExtCtrls
            .txtOmvangNamelijk.Width = thHV - 10
            .txtOmvangKort.Width = thHV - 10

            .cmbRisicobeoordeling.Width = thHV - 10
            .cmbOnderwerp.Width = thHV - 10
            .txtOnderwerpOpmerking.Width = thHV - 10
            .lstDoelRapport.Width = thHV - 10
            .txtDoelRapportToelichting.Width = thHV - 60
            .btnStandaardTekstenDoelRapportToelichting.Left = .txtDoelRapportToelichting.Left + .txtDoelRapportToelichting.Width + iHorStepForExtCtrls
            .PROJOMSCHTXT.Width = thHV - 10
            .cmbAanleiding.Width = thHV - 10

            .txtDoelvanhetOnderzoek.Width = thHV - 10
            .lstDoelvanhetOnderzoek.Width = thHV - 10

            .txtOpdrachtomschrijving.Width = thHV - 60
            .btnStandaardTekstenOmschrijvingOpdracht.Left = .txtOpdrachtomschrijving.Left + .txtOpdrachtomschrijving.Width + iHorStepForExtCtrls

            .lstOverzichtItems.Width = thHV - 50

            ' The overview add and delete buttons use a fixed Left of 735, not one derived from
            ' the 500 px lists (thHV - 50).
            .cmdOverzichtitemsAdd.Left = 735

            .cmdOverzichtitemsDel.Left = 735
            .lstOverzichtItemsNiet.Width = thHV - 50
            .cmdOverzichtitemsNietAdd.Left = 735
            .cmdOverzichtitemsNietDel.Left = 735

            'foto Ruimte
            .flowpanelRuimte.Left = 20
            .flowpanelRuimte.Width = 808
            .btnRuimteSelectFoto.Top = .flowpanelRuimte.Top + .flowpanelRuimte.Height + 10

            .lstDeskresearchbron.Width = thHV - 50
            ' The edit and delete buttons share the add button's Left, 5 px right of the list.
            .btnDeskresearchbronAdd.Left = .lstDeskresearchbron.Left + .lstDeskresearchbron.Width + 5
            .btnDeskresearchbronEdit.Left = .btnDeskresearchbronAdd.Left
            .btnDeskresearchbronDelete.Left = .btnDeskresearchbronAdd.Left

            .btnDeskresearchbronEdit.Width = 44
            .btnDeskresearchbronEdit.Height = 44
            .lstDeskresearchbron.Height = 194


            .txtSamenvattingVooronderzoek.Width = thHV - 50
            .btnStandaardTekstenSamenvattingVooronderzoek.Left = .txtSamenvattingVooronderzoek.Left + .txtSamenvattingVooronderzoek.Width + 5

            .txtVooronderzoekVoldoetToel.Width = thHV - 50
            .btnStandaardTekstenVooronderzoekVoldoetToel.Left = .txtVooronderzoekVoldoetToel.Left + .txtVooronderzoekVoldoetToel.Width + 5


            .txtLocatieStreet.Width = thHV
            ' Makes the house-number box end exactly where the street box ends. Example: street at
            ' Left 228 and Width 550, number box at Left 600, gives a width of 178, ending at 778
            ' like the street box.
            .txtNumberAddition.Width = .txtLocatieStreet.Width - (.txtNumberAddition.Left - .txtLocatieStreet.Left)
            .txtLocatiePlaats.Width = 412
            .txtLocatieEmail.Width = .txtLocatiePlaats.Width
            .txtGemeente.Width = thHV
            .txtComplexcode.Width = thHV
            .pnlInGebruik.Width = thHV
            .txtKadastraleGegevens.Width = thHV
            .txtRecenteSanering.Width = thHV
            .txtBouwwerkOverige.Width = thHV - 180
            .txtGebruikers.Width = thHV
            .lstEerderUitgevoerdOnderzoek.Width = thHV - 65
            .btnEerderUitgevoerdOnderzoek.Left = .lstEerderUitgevoerdOnderzoek.Left + .lstEerderUitgevoerdOnderzoek.Width + 5
            .txtGebruikersAdres.Width = thHV
            .txtGebruikersPostcode.Width = 180
            ' Postcode (180) plus a 7 px gap plus place (thHV - 187 = 363) adds up to 550, so the
            ' pair is exactly as wide as the address box.
            .txtGebruikersPlaats.Left = .txtGebruikersPostcode.Left + .txtGebruikersPostcode.Width + 7
            .txtGebruikersPlaats.Width = thHV - 187
            .txtEerderUitgevoerdOnderzoekSamenvatting.Width = thHV - 80
            .btnStandaardTekstenEerderUitgevoerdOnderzoekSamenvatting.Left = .txtEerderUitgevoerdOnderzoekSamenvatting.Left + .txtEerderUitgevoerdOnderzoekSamenvatting.Width + 20


            .lblLijnOpdrachtgever.Width = thHV + 210
            .lineEigenaarKop.Width = thHV + 210
            .txtOpdrachtgeverNaam.Width = thbegin 'NAAM
            .btnKISOpdrachgever.Left = thbroad 'KISOpdrachgever
            .txtOpdrachtgeverAdres.Width = thHV 'ADRES
            .txtOpdrachtgeverPlaats.Width = thHV 'PLAATS
            .txtOpdrachtgeverContactpersoonAchternaam.Width = 373 'CONTACTPERS
            .txtOpdrachtgeverKlantnummer.Width = thHV 'KLANTNUMMER
            .txtOpdrachtgeverTelefoon.Width = thHV 'TELEFOON
            .txtOpdrachtgeverEmail.Width = thHV 'EMAIL

            .txtEigenaarNaam.Width = thbegin 'ZNAAM
            .btnKISEigenaar.Left = thbroad 'KISEigenaar
            .txtEigenaarAdres.Width = thHV 'ZADRES
            .txtEigenaarPlaats.Width = 463 'ZPLAATS
            .txtEigenaarTelefoon.Width = thHV 'ZTEL
            .txtEigenaarEmail.Width = thHV 'ZEMAIL


            ' The complex fields all take the current width of txtComplexName. The description box
            ' is 60 px shorter to leave room for its standard-text button.
            iTMP1 = .txtComplexName.Width
            .txtComplexName.Width = iTMP1

            .txtComplexCode1.Width = iTMP1
            ' formulier overzicht
            .txtComplexAddressDescription.Width = iTMP1
            .txtComplexZip.Width = iTMP1
            .txtComplexPlace.Width = iTMP1
            .txtComplexDescription.Width = iTMP1 - 60
            .btnStandaardTekstenComplexDescription.Left = .txtComplexDescription.Left + .txtComplexDescription.Width + 5

            .lstComplexAddresses.Left = 12
            ' The address list starts at 12 and ends where txtComplexName ends, minus the edit
            ' button and a 5 px gap, so the button's right edge lines up with the name box. Its
            ' height fills the complex tab page to 10 px from the bottom.
            .lstComplexAddresses.Width = .txtComplexName.Left + iTMP1 - 12 - .btnComplexAddressesEdit.Width - 5
            .btnComplexAddressesEdit.Left = .lstComplexAddresses.Left + .lstComplexAddresses.Width + 5
            .lstComplexAddresses.Height = .tabpageComplex.Height - .lstComplexAddresses.Top - 10

            .lblLijnFactuurAdressering.Width = thHV + 210
            .txtFactuurNaam.Width = thbegin 'ZNAAM
            .btnKISFactuur.Left = thbroad 'KISEigenaar
            .txtFactuurAdres.Width = thHV 'ZADRES
            .txtFactuurPostcodePlaats.Width = thHV 'ZADRES
            .txtFactuurContactpersoonAchternaam.Width = 373
            .lblLijnFactuurFactuur.Width = thHV + 210
            .txtFactuurNummer.Width = thbegin 'FACTNR
            .txtFactuurDebiteurnummer.Width = thHV 'DEB
            .txtFactuurReferentie.Width = thHV 'REF
            .lstFactuurPrijzen.Width = thbegin 'REF
            .btnFactuurPrijzenAdd.Left = thbroad 'REF
            .btnFactuurPrijzenDelete.Left = thbroad 'REF
            .btnFactuurPrijzenCalculate.Left = thbroad 'REF
            .txtFactuurTotaalPrijsExcl.Width = thHV 'PREXBTW
            .txtFactuurBTW.Width = thbegin 'BTW
            .chkBTWVerlegd.Left = thbroad 'BTW
            .txtFactuurTotaalPrijsIncl.Width = thHV 'PRINBTW

            .txtBouwgeschiedenis.Width = thHV - 50
            .txtLocatieOmschrijving.Width = thHV - 50
            .txtToekomstigGebruik.Width = thHV - 50
            .txtMogelijkAanwezigeToepassingen.Width = thHV - 50
            .txtBouwjaar.Width = thHV
            .cmbProjectTechnischeRuimte.Width = thHV
            .cmbProjectKelder.Width = thHV
            .txtProjectFunctie.Width = thHV
            .cmbProjectZolder.Width = thHV
            .txtBouwlagen.Width = thHV
            .btnStandaardTekstenBouwgeschiedenis.Left = .txtBouwgeschiedenis.Left + .txtBouwgeschiedenis.Width + 5

            .btnStandaardTekstenLocatieomschrijving.Left = .btnStandaardTekstenBouwgeschiedenis.Left
            .btnStandaardTekstenToekomstiggebruik.Left = .btnStandaardTekstenBouwgeschiedenis.Left
            .btnStandaardTekstenMogelijkAanwezigeToepassingen.Left = .btnStandaardTekstenBouwgeschiedenis.Left


            .lblLijnGegevensDerdePartij.Width = thHV + 210
            .txtDirectievoerder.Width = thHV
            .txtProjectbegeleiding.Width = thHV
            .txtAsbestverwijderingsbedrijf.Width = thHV
            .txtVrijgavelabo.Width = thHV
            .txtAsbestinventarisatieDerdepartij.Width = thHV
            .txtAsbestinventarisatieDerdepartijAscertcode.Width = thHV

            ' The conclusion text boxes copy txtConclLoc's width and anchor so they resize
            ' together, and their standard-text buttons share one Left 2 px to the right.
            .txtAfwOnregelm.Width = .txtConclLoc.Width
            .txtAfwOnregelm.Anchor = .txtConclLoc.Anchor

            .txtMotOnvol.Width = .txtConclLoc.Width
            .txtMotOnvol.Anchor = .txtConclLoc.Anchor

            .txtBeperkingen.Width = .txtConclLoc.Width
            .txtBeperkingen.Anchor = .txtConclLoc.Anchor

            .txtRed0Onderzoek.Width = .txtConclLoc.Width
            .txtRed0Onderzoek.Anchor = .txtConclLoc.Anchor

            .txtConclusionSummary.Width = .txtConclLoc.Width
            .btnStandaardtekstenConclusionSummary.Left = .txtConclusionSummary.Left + .txtConclusionSummary.Width + 2
            .btnStandaardtekstenConclusionSummary.Top = .txtConclusionSummary.Top + 2

            .txtToelBonderzoek.Width = .txtConclLoc.Width
            .txtRed0Onderzoek.Width = .txtConclLoc.Width
            .btnHelpConclusieStandaard.Left = .txtAfwOnregelm.Left + .txtAfwOnregelm.Width + 2
            .btnStandaardtekstenAfwijkingenenBijzonderheden.Left = .btnHelpConclusieStandaard.Left


            .btnStandaardtekstenMotiveringOnvolledig.Left = .btnHelpConclusieStandaard.Left
            .btnStandaardtekstenBReden.Left = .btnHelpConclusieStandaard.Left
            .btnStandaardteksten0Reden.Left = .btnHelpConclusieStandaard.Left
            .btnStandaardTekstenBeperkingen.Left = .btnHelpConclusieStandaard.Left


            .txtAanvullendOnderzoek.Width = .txtConclLoc.Width
            .txtAanvullendLuchtonderzoek.Width = .txtConclLoc.Width
            .txtGevaarlijkeSituaties.Width = .txtConclLoc.Width
            .txtAdviesKorteTermijn.Width = .txtConclLoc.Width
            .txtAdviesLangereTermijn.Width = .txtConclLoc.Width
            .btnStandaardtekstenAanvullendOnderzoek.Left = .txtAanvullendOnderzoek.Left + .txtAanvullendOnderzoek.Width + 2
            .btnStandaardtekstenAanvullendLuchtonderzoek.Left = .btnStandaardtekstenAanvullendOnderzoek.Left
            .btnStandaardtekstenGevaarlijkeSituaties.Left = .btnStandaardtekstenAanvullendOnderzoek.Left
            .btnStandaardtekstenAdviesKorteTermijn.Left = .btnStandaardtekstenAanvullendOnderzoek.Left
            .btnStandaardtekstenAdviesLangereTermijn.Left = .btnStandaardtekstenAanvullendOnderzoek.Left

            .txtDestructiefWerkUitgevoerd.Width = .txtConclLoc.Width
            .btnStandaardtekstenDestructiefWerkUitgevoerdAlgemeen.Left = .btnStandaardtekstenAanvullendOnderzoek.Left
            .btnStandaardtekstenDestructiefWerkUitgevoerdAlgemeen.Top = .txtDestructiefWerkUitgevoerd.Top + 2

            ' This box is as wide as the text column plus the standard-text button column and its
            ' 2 px gap.
            .txtKeramischWol.Width = .txtConclLoc.Width + .btnStandaardtekstenConclusieAanvullend.Width + 2

            .btnBeperkingenSepEdit.Width = 60
            .btnBeperkingenSepEdit.Height = 60
            ' The list fills the tab page from its Left to the 60 px edit button and a margin. The
            ' anchors let both follow the page when it resizes.
            .lstBeperkingenSep.Width = .tabpageUitsluitingenEnBeperkingen.Width - .lstBeperkingenSep.Left - .btnBeperkingenSepEdit.Width - 10
            .lstBeperkingenSep.Height = .tabpageUitsluitingenEnBeperkingen.Height - 10
            .lstBeperkingenSep.Top = 8
            .lstBeperkingenSep.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            .btnBeperkingenSepEdit.Left = .lstBeperkingenSep.Left + .lstBeperkingenSep.Width + 5
            .btnBeperkingenSepEdit.Anchor = AnchorStyles.Top Or AnchorStyles.Right

            .flowpanelProject.Left = 20
            .flowpanelProject.Width = 808
            .btnProjectSelectFoto.Top = .flowpanelProject.Top + .flowpanelProject.Height + 10
            .btnProjectSelectFoto.Left = thbroad - 20

            .btnRuimteSelectFoto.Left = thbroad - 20

            'Inventarisatietab

            .flowpanelProject.Left = 20
            .flowpanelProject.Width = 808
            .btnProjectSelectFoto.Top = .flowpanelProject.Top + .flowpanelProject.Height + 10

            ' The analysis overview is 50 px narrower and 120 px lower than the samples page. The
            ' details button and label sit 10 px below it: the button right-aligned 30 px from the
            ' page edge, the label stopping 40 px before the button.
            .lstAnalyseopdrachten.Width = .tabpageMonsters.Width - 50

            .lstvAnalyseresultatenOverzicht.Width = .tabpageMonsters.Width - 50
            .lstvAnalyseresultatenOverzicht.Height = .tabpageMonsters.Height - 120
            .lstvAnalyseresultatenOverzicht.Left = 25
            .btnAnalyseresultatenToonAanvullendeInformatie.Top = .lstvAnalyseresultatenOverzicht.Top + .lstvAnalyseresultatenOverzicht.Height + 10
            .btnAnalyseresultatenToonAanvullendeInformatie.Left = .tabpageMonsters.Width - .btnAnalyseresultatenToonAanvullendeInformatie.Width - 30
            .btnAnalyseresultatenToonAanvullendeInformatie.BringToFront()
            .lblAnalyseresultatenToonAanvullendeInformatie.Height = 70
            .lblAnalyseresultatenToonAanvullendeInformatie.Left = .lstvAnalyseresultatenOverzicht.Left
            .lblAnalyseresultatenToonAanvullendeInformatie.Width = .tabpageMonsters.Width - 30 - .btnAnalyseresultatenToonAanvullendeInformatie.Width - 40
            .lblAnalyseresultatenToonAanvullendeInformatie.Top = .lstvAnalyseresultatenOverzicht.Top + .lstvAnalyseresultatenOverzicht.Height + 10
            .lblAnalyseresultatenToonAanvullendeInformatie.Text = ""

            ' The file list leaves 230 px on the right, where the lab-check, read, delete,
            ' re-read-all and certificate buttons share one Left, 14 px after the list.
            .lstvAnalyseresultatenBestanden.Width = .tabpageMonsters.Width - 230
            .cmdAnalyseresultatenCheckLabo.Left = .lstvAnalyseresultatenBestanden.Left + .lstvAnalyseresultatenBestanden.Width + 14
            .ANLCMD.Left = .cmdAnalyseresultatenCheckLabo.Left
            .ANLVERWIJDERCMD.Left = .cmdAnalyseresultatenCheckLabo.Left
            .btnAnalyseresultatenAllesopnieuwinlezen.Left = .cmdAnalyseresultatenCheckLabo.Left
            .btnReadCertificatePDF.Left = .cmdAnalyseresultatenCheckLabo.Left

            .txtRuimteNaam.Width = thHV
            .txtRuimteCode.Width = thHV
            .txtRuimteOmschrijving.Width = thHV
            .txtRuimteDatumUitvoering.Width = thHV
            .cmbRuimteUitvoerendInspecteur.Width = thHV
            .txtRuimteAfmetingen.Width = thHV
            .cmbRuimteVerdieping.Width = thHV
            .txtRuimteBarcode.Width = thHV


            .txtRuimteConclusieStandaard.Width = thHV - 30
            .txtRuimteConclusieTekst.Width = thHV - 30
            .btnHelpRuimteConclusieStandaard.Left = .txtRuimteConclusieStandaard.Left + .txtRuimteConclusieStandaard.Width + 5
            .btnStandaardtekstenRuimteConclusie.Left = .btnHelpRuimteConclusieStandaard.Left
            .txtRuimteVisueleWaarnemingen.Width = thHV - 30
            .btnStandaardtekstenRuimteVisueleWaarnemingen.Left = .btnHelpRuimteConclusieStandaard.Left

            .flowpanelRuimte.Left = 20
            .flowpanelRuimte.Width = 808
            .btnRuimteSelectFoto.Top = .flowpanelRuimte.Top + .flowpanelRuimte.Height + 10


            .lstFormulier.Width = 785
            .lstFormulier.Height = .tabpageEigenformulier.Height - 50

            .cmbTechVerantwoordelijke1.Width = thHV
            .txtWerkplanVoldoetToel.Width = thHV - 60
            .btnStandaardTekstenWerkplanVoldoetToel.Left = .txtWerkplanVoldoetToel.Left + .txtWerkplanVoldoetToel.Width + 10
            .txtArboMiddelenVoldoenToel.Width = thHV - 60
            .btnStandaardTekstenArboMiddelenVoldoenToel.Left = .txtArboMiddelenVoldoenToel.Left + .txtArboMiddelenVoldoenToel.Width + 10

            'Laad de lijst met inspecteurs
            With .cmbTechVerantwoordelijke1.Items
                .Clear()
                iFoutcode = 0

                ' The inspector file is read in one go. If opening fails, the error label sets
                ' iFoutcode to 1 and the combo stays empty.
                iTMP1 = FreeFile()
                On Error GoTo foutbestandsvoorstellen
                Dim myAsbestIniStream As New FileStream(CheckCfgMap("INSPECTEURS.DAT"), FileMode.Open, FileAccess.Read)
                Dim sr As New StreamReader(myAsbestIniStream, System.Text.Encoding.Default)
                Dim sInspectors() As String = Split(sr.ReadToEnd, vbCrLf)
                sr.Close()
                myAsbestIniStream.Close()
                On Error GoTo 0

                If iFoutcode = 0 Then
                    If sInspectors.Length > 0 Then

                        ' Lines are split on CR LF. Blank lines are skipped, and only
                        ' GetField(line, 1) of each line is shown.
                        For iTMP1 = 0 To sInspectors.Length - 1
                            If Trim(sInspectors(iTMP1)) <> "" Then .Add(GetField(sInspectors(iTMP1), 1))
                        Next
                    End If
                End If

            End With

            .txtBronNaam.Width = thHV
            .txtBronNaam1.Width = thHV
            .txtBronNaam2.Width = thHV
            .txtBronCodeOverzicht.Width = thHV
            .txtBronnummer.Width = thHV
            .txtBronnummer1.Width = thHV
            .txtBronnummer2.Width = thHV
            .txtBronOmschrijving.Width = thHV
            .txtBronUitvoering.Width = thHV
            .cmbBronUitvoerendInspecteur.Width = thHV
            .cmbBronSoortAsbest.Width = thHV
            .txtDestructiefWerken.Width = thHV
            .lblBronTechnischeInstallatie.Width = thbegin
            .lblBronBouwjaar.Width = thbegin
            .lblMeerIndirectAsbestVermoed.Width = thHV
            .chkTypeBAdviesAanvullendOnderzoek.Width = thHV
            .lblBronInspecteerbaar.Width = thHV
            .chkBronInspecteerbaarAdviesTypeA.Width = thHV

            ' -228 = LEFT
            ' -11 = KANT AFS VAN RECHTERRAND
            .txtBronAfTeBakenenGebied.Width = .tabpageBronConclusie2.Width - 228 - .btnStandaardtekstenBronAfTeBakenenGebied.Width - iHorStepForExtCtrls - iStepForExtCtrls - 11
            .txtBronAfTeBakenenGebied.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .btnStandaardtekstenBronAfTeBakenenGebied.Left = .txtBronAfTeBakenenGebied.Left + .txtBronAfTeBakenenGebied.Width + iHorStepForExtCtrls
            .btnStandaardtekstenBronAfTeBakenenGebied.Anchor = AnchorStyles.Top Or AnchorStyles.Right

            ' The risk-class and remediation-urgency explanations reuse this width, anchor and
            ' button column, so the three rows line up.
            .txtRisicoklasseToelichting.Width = .txtBronAfTeBakenenGebied.Width
            .txtRisicoklasseToelichting.Anchor = .txtBronAfTeBakenenGebied.Anchor
            .btnStandaardtekstenBronRisicoklasseToelichting.Left = .btnStandaardtekstenBronAfTeBakenenGebied.Left
            .btnStandaardtekstenBronRisicoklasseToelichting.Anchor = .btnStandaardtekstenBronAfTeBakenenGebied.Anchor

            .txtBronHoevNumAantal.Width = 51
            .txtBronHoevNumHoeveelheid.Width = 51
            .cmbBronHoevNumEenheid.Width = 140
            .cmbBronHoeveelheidMethode.Width = 160
            .lblBronHoevOudeWaarde.Left = .cmbBronHoevNumEenheid.Left + .cmbBronHoevNumEenheid.Width + 3
            ' The old-value label starts 3 px after the unit combo, and its width is thHV - 40
            ' minus its offset from txtSaneringsurgentieTekst's Left.
            .lblBronHoevOudeWaarde.Width = thHV - 40 - (.lblBronHoevOudeWaarde.Left - .txtSaneringsurgentieTekst.Left)

            ' The combos on this page run from their own Left to iStepForExtCtrls (2) px before
            ' the page edge. They are anchored left and right so they stretch together.
            .cmbBronTypeAsbest.Width = .tabpageBronConclusie2.Width - .cmbBronTypeAsbest.Left - iStepForExtCtrls
            .cmbBronTypeAsbest.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .cmbBronBereikbaarheid.Width = .cmbBronTypeAsbest.Width
            .cmbBronBereikbaarheid.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .cmbBronBevestiging.Width = .cmbBronTypeAsbest.Width
            .cmbBronBevestiging.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .cmbBronConditieOppervlakte.Width = .cmbBronTypeAsbest.Width
            .cmbBronConditieOppervlakte.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .pnlBronHechtgebondenheid.Width = .cmbBronTypeAsbest.Width
            .pnlBronHechtgebondenheid.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .lblRisicobeoordelingBRL.Width = .cmbBronTypeAsbest.Width
            .lblRisicobeoordelingBRL.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .cmbBronOppervlakteStructuur.Width = .cmbBronTypeAsbest.Width
            .cmbBronOppervlakteStructuur.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            ' The risk-class combo is right-aligned 2 px from the page edge, with its label 2 px
            ' to its left. The removal-method combo fills the space up to 5 px before that label,
            ' and the second pair copies these positions.
            .cmbBronRisicoklasse.Left = .tabpageBronConclusie2.Width - .cmbBronRisicoklasse.Width - iStepForExtCtrls
            .lblBronRisicoklasse.Left = .cmbBronRisicoklasse.Left - .lblBronRisicoklasse.Width - 2
            .cmbBronRisicoklasse.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .lblBronRisicoklasse.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .cmbBronVerwijdermethode.Width = .lblBronRisicoklasse.Left - .cmbBronVerwijdermethode.Left - 5
            .cmbBronVerwijdermethode.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            .cmbBronRisicoklasse2.Left = .cmbBronRisicoklasse.Left
            .lblBronRisicoklasse2.Left = .lblBronRisicoklasse.Left
            .cmbBronRisicoklasse2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .lblBronRisicoklasse2.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .cmbBronVerwijdermethode2.Width = .cmbBronVerwijdermethode.Width
            .cmbBronVerwijdermethode2.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right



            .cmbAanpakVervolg.Width = .cmbBronTypeAsbest.Width
            .cmbAanpakVervolg.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .cmbSaneringsurgentie.Width = .cmbBronTypeAsbest.Width
            .cmbSaneringsurgentie.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .txtSaneringsurgentieTekst.Width = .txtBronAfTeBakenenGebied.Width
            .txtSaneringsurgentieTekst.Anchor = .txtBronAfTeBakenenGebied.Anchor
            .btnStandaardtekstenBronSaneringsurgentieToelichting.Left = .btnStandaardtekstenBronAfTeBakenenGebied.Left
            .btnStandaardtekstenBronSaneringsurgentieToelichting.Anchor = .btnStandaardtekstenBronAfTeBakenenGebied.Anchor


            .lstPotentieelRisicovolMaatregelen.Width = .cmbBronTypeAsbest.Width
            .lstPotentieelRisicovolMaatregelen.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            ' Same right-aligned pattern as the conclusion page: the description box leaves room
            ' for its standard-text button plus a 5 px gap, and the remarks box and its button
            ' copy it.
            .txtBeschrijving.Width = .tabpageBronConclusie1.Width - .txtBeschrijving.Left - .btnStandaardtekstenBronBeschrijvingObject.Width - iHorStepForExtCtrls
            .txtBeschrijving.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .btnStandaardtekstenBronBeschrijvingObject.Left = .txtBeschrijving.Left + .txtBeschrijving.Width + iHorStepForExtCtrls
            .btnStandaardtekstenBronBeschrijvingObject.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .txtOpmerkingen.Width = .txtBeschrijving.Width
            .txtOpmerkingen.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .btnStandaardtekstenBronOpmerking.Left = .btnStandaardtekstenBronBeschrijvingObject.Left
            .btnStandaardtekstenBronOpmerking.Anchor = AnchorStyles.Top Or AnchorStyles.Right


            ' Same layout as the analysis overview on the samples tab, here 40 px narrower than
            ' the page and at Left 14.
            .lstvMonstersEnAnalyses.Width = .tabpageBronMonstersEnAnalyses.Width - 40
            .lstvMonstersEnAnalyses.Height = .tabpageBronMonstersEnAnalyses.Height - 120
            .lstvMonstersEnAnalyses.Left = 14
            .btnMonsterToonAanvullendeInformatie.Top = .lstvMonstersEnAnalyses.Top + .lstvMonstersEnAnalyses.Height + 10
            .btnMonsterToonAanvullendeInformatie.Left = .tabpageBronMonstersEnAnalyses.Width - .btnMonsterToonAanvullendeInformatie.Width - 30
            .btnMonsterToonAanvullendeInformatie.BringToFront()
            .lblMonsterToonAanvullendeInformatie.Height = 70
            .lblMonsterToonAanvullendeInformatie.Left = .lstvMonstersEnAnalyses.Left
            .lblMonsterToonAanvullendeInformatie.Width = .tabpageBronMonstersEnAnalyses.Width - 30 - .btnMonsterToonAanvullendeInformatie.Width - 40
            .lblMonsterToonAanvullendeInformatie.Top = .lstvMonstersEnAnalyses.Top + .lstvMonstersEnAnalyses.Height + 10
            .lblMonsterToonAanvullendeInformatie.Text = ""

            'foto
            .flowpanelBron.Left = 20
            ' The sub tabs' display area: Mono sizes a page only once it is shown, and does not stretch the AutoSize panel after.
            .flowpanelBron.Width = .tabBronnenSub.DisplayRectangle.Width - 40
            .flowpanelBron.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ' The photo select button sits 10 px under the panel, right-aligned 40 px inside the
            ' panel width.
            .btnBronSelectFoto.Top = .flowpanelBron.Top + .flowpanelBron.Height + 10
            .btnBronSelectFoto.Left = .flowpanelBron.Width - .btnBronSelectFoto.Width - 40
            .btnBronSelectFoto.Anchor = AnchorStyles.Top Or AnchorStyles.Right

            ' Tekeningen Tab
            .lblSituatieschetsPaginas.Left = 20
            .lblSituatieschetsPaginas.Top = 130
            .NBLANCOTXT.Top = 128
            .lblSituatieschetsPaginas.Visible = False
            .NBLANCOTXT.Left = 228
            .NBLANCOTXT.Visible = False
            .NBLANCOTXT.Width = thHV
            .lblSituatieschetsPDFs.Left = 20
            .lblSituatieschetsPDFs.Top = 130
            .lstSituatieschetsPDFs.Top = 128
            .btnSituatieschetsPDFAdd.Top = 128
            .lblSituatieschetsPDFs.Visible = False
            .lstSituatieschetsPDFs.Left = 228
            .lstSituatieschetsPDFs.Visible = False
            .lstSituatieschetsPDFs.Width = thHV - 90
            .lstSituatieschetsPDFsShadow.Visible = False
            .btnSituatieschetsPDFAdd.Left = .lstSituatieschetsPDFs.Left + .lstSituatieschetsPDFs.Width + 5
            .btnSituatieschetsPDFAdd.Visible = False
            .btnSituatieschetsPDFDelete.Left = .btnSituatieschetsPDFAdd.Left
            .btnSituatieschetsPDFDelete.Top = .btnSituatieschetsPDFAdd.Top + 40
            .btnSituatieschetsPDFDelete.Visible = False
            .btnSituatieschetsPDFUp.Left = .btnSituatieschetsPDFAdd.Left
            .btnSituatieschetsPDFUp.Top = .btnSituatieschetsPDFAdd.Top + 80
            .btnSituatieschetsPDFUp.Visible = False
            .btnSituatieschetsPDFDown.Left = .btnSituatieschetsPDFAdd.Left
            .btnSituatieschetsPDFDown.Top = .btnSituatieschetsPDFAdd.Top + 120
            .btnSituatieschetsPDFDown.Visible = False
            .btnSituatieschetsPDFShow.Left = .btnSituatieschetsPDFAdd.Left
            .btnSituatieschetsPDFShow.Top = .btnSituatieschetsPDFAdd.Top + 160
            .btnSituatieschetsPDFShow.Visible = False
            .btnTekeningenProjectOpenJHT.Left = .btnSituatieschetsPDFAdd.Left
            .btnTekeningenProjectOpenJHT.Top = .btnSituatieschetsPDFShow.Top + .btnSituatieschetsPDFShow.Height + 5
            .btnTekeningenProjectOpenJHT.Visible = False

            'Situatieschets
            .btnTekeningenProjectGraphicsMarker.Visible = False


            ' This check runs only without the plus flag but with the marker flag. The sub flag
            ' starts at "1" and drops to "0" as soon as a sketch or cadastral drawing is found
            ' marked "(GM+)", after TEKST(4133) is shown.
            If Not gsFlagMarkerPlus = "1" Then
                If gsFlagMarker = "1" Then
                    gsFlagMarkerSub = "1"
                    'Doorloop alle situatieschetsen
                    If giSituatieschetsNrPDF > 0 Then
                        For iTMP1 = 1 To giSituatieschetsNrPDF
                            sString = gsSituatieschetsPDF(iTMP1)
                            ' The drawing data for each PDF is looked for beside it, under the
                            ' same name with extension GDT. Example: "C:\p\schets.pdf" becomes
                            ' "C:\p\schets.GDT". Names without a dot, or whose last dot is the
                            ' first character, are skipped.
                            If sString.LastIndexOf(".") > 0 Then
                                'Haal de bestandsnaam op
                                sString = sString.Substring(0, sString.LastIndexOf(".")) & ".GDT"
                                If File.Exists(sString) Then
                                    'Als er een GDT bestaat dan kijken of deze Markerplus bevat
                                    'Lezen GDT bestand.
                                    Dim stream As FileStream
                                    Dim reader As StreamReader

                                    Dim aSituatieschetsGDT() As String

                                    ' Openen bestand.
                                    On Error Resume Next
                                    stream = New FileStream(sString, FileMode.Open)
                                    reader = New StreamReader(stream, System.Text.Encoding.Default)
                                    aSituatieschetsGDT = Split(reader.ReadToEnd(), vbCrLf)
                                    reader.Close()
                                    stream.Close() ' Sluit het bestand.
                                    On Error GoTo 0

                                    'Lees de inhoud in de Array

                                    If Not IsNothing(aSituatieschetsGDT) AndAlso aSituatieschetsGDT.Length > 0 Then
                                        For iTMP2 = 0 To aSituatieschetsGDT.Length - 1
                                            ' Only the first line starting with "0|" is examined,
                                            ' since both branches leave the loop. Its second field
                                            ' must contain "(GM+)" after the start; IndexOf
                                            ' returning 0 does not count.
                                            If aSituatieschetsGDT(iTMP2).StartsWith("0|") Then
                                                'De eerste regel

                                                If gsRALVORIAGeneral.GetField(aSituatieschetsGDT(iTMP2), 2).IndexOf("(GM+)") > 0 Then
                                                    MsgBox(TEKST(4133), MsgBoxStyle.Information, gsSoftwareNaam)
                                                    gsFlagMarkerSub = "0"
                                                    Exit For
                                                Else
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If

                                End If
                            End If
                            ' Once a marked drawing is found, no further sketches are checked and
                            ' the cadastral maps below are skipped.
                            If gsFlagMarkerSub = "0" Then Exit For
                        Next
                    End If

                    'Doorloop alle kadastekaarten
                    If gsFlagMarkerSub = "1" Then
                        ' Same test as for the situation sketches, here on the cadastral map PDFs.
                        If giKadasterkaartNrPDF > 0 Then
                            For iTMP1 = 1 To giKadasterkaartNrPDF
                                sString = gsKadasterkaartPDF(iTMP1)
                                If sString.LastIndexOf(".") > 0 Then
                                    'Haal de bestandsnaam op
                                    sString = sString.Substring(0, sString.LastIndexOf(".")) & ".GDT"
                                    If File.Exists(sString) Then
                                        'Als er een GDT bestaat dan kijken of deze Markerplus bevat
                                        'Lezen GDT bestand.
                                        Dim stream As FileStream
                                        Dim reader As StreamReader

                                        Dim aSituatieschetsGDT() As String

                                        ' Openen bestand.
                                        On Error Resume Next
                                        stream = New FileStream(sString, FileMode.Open)
                                        reader = New StreamReader(stream, System.Text.Encoding.Default)
                                        aSituatieschetsGDT = Split(reader.ReadToEnd(), vbCrLf)
                                        reader.Close()
                                        stream.Close() ' Sluit het bestand.
                                        On Error GoTo 0

                                        'Lees de inhoud in de Array

                                        If Not IsNothing(aSituatieschetsGDT) AndAlso aSituatieschetsGDT.Length > 0 Then
                                            For iTMP2 = 0 To aSituatieschetsGDT.Length - 1
                                                If aSituatieschetsGDT(iTMP2).StartsWith("0|") Then
                                                    'De eerste regel

                                                    If gsRALVORIAGeneral.GetField(aSituatieschetsGDT(iTMP2), 2).IndexOf("(GM+)") > 0 Then
                                                        MsgBox(TEKST(4133), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, gsSoftwareNaam)
                                                        gsFlagMarkerSub = "0"
                                                        Exit For
                                                    Else
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If

                                    End If
                                End If
                                If gsFlagMarkerSub = "0" Then Exit For
                            Next
                        End If

                    End If
                End If
            End If

            'zet knop op de Situatieschets tab plaats
            If gsFlagMarkerSub = "1" OrElse gsFlagMarkerPlus = "1" Then
                .btnTekeningenProjectGraphicsMarker.Left = .btnTekeningenProjectOpenJHT.Left
                .btnTekeningenProjectGraphicsMarker.Top = .btnTekeningenProjectOpenJHT.Top + .btnTekeningenProjectOpenJHT.Height + 5
                If gsFlagMarkerPlus = "1" Then
                    ' With the plus flag, the button gets the standalone image from the form's
                    ' ImageList.
                    .btnTekeningenProjectGraphicsMarker.BackgroundImage = .ImageList1.Images("GraphicsMarkerPlus Standalone.png")
                End If

                .btnTekeningenProjectGraphicsMarker.Visible = True

                .lstSituatieschetsPDFs.Height = .btnTekeningenProjectGraphicsMarker.Top - .lstSituatieschetsPDFs.Top + .btnTekeningenProjectGraphicsMarker.Height + 5

            Else
                .lstSituatieschetsPDFs.Height = .btnTekeningenProjectOpenJHT.Top - .lstSituatieschetsPDFs.Top + .btnTekeningenProjectOpenJHT.Height + 5
            End If

            .lblSituatieschetsHeader.Visible = False
            .lblSituatieschetsHeaderLine.Visible = False
            .lblSituatieschetsHeaderLine.Width = thHV + 210
            ' Same hidden, stacked layout as the sketch controls, for the cadastral map PDFs; the
            ' graphics button is decided by the same flags.
            .lblKadasterkaartPaginas.Left = 20
            .lblKadasterkaartPaginas.Top = 130
            .txtKadasterNBLANCO.Top = 128
            .lblKadasterkaartPaginas.Visible = False
            .txtKadasterNBLANCO.Left = 228
            .txtKadasterNBLANCO.Visible = False
            .txtKadasterNBLANCO.Width = thHV
            .lblKadasterkaartPDFs.Left = 20
            .lblKadasterkaartPDFs.Top = 130
            .lstKadasterkaartPDFs.Top = 128
            .btnKadasterkaartPDFAdd.Top = 128
            .lblKadasterkaartPDFs.Visible = False
            .lstKadasterkaartPDFs.Left = 228
            .lstKadasterkaartPDFs.Visible = False
            .lstKadasterkaartPDFs.Width = thHV - 90
            .lstKadasterkaartPDFsShadow.Visible = False
            .btnKadasterkaartPDFAdd.Left = .lstSituatieschetsPDFs.Left + .lstKadasterkaartPDFs.Width + 5
            .btnKadasterkaartPDFAdd.Visible = False
            .btnKadasterkaartPDFDelete.Left = .btnKadasterkaartPDFAdd.Left
            .btnKadasterkaartPDFDelete.Top = .btnKadasterkaartPDFAdd.Top + 40
            .btnKadasterkaartPDFDelete.Visible = False
            .btnKadasterkaartPDFUp.Left = .btnKadasterkaartPDFAdd.Left
            .btnKadasterkaartPDFUp.Top = .btnKadasterkaartPDFAdd.Top + 80
            .btnKadasterkaartPDFUp.Visible = False
            .btnKadasterkaartPDFDown.Left = .btnKadasterkaartPDFAdd.Left
            .btnKadasterkaartPDFDown.Top = .btnKadasterkaartPDFAdd.Top + 120
            .btnKadasterkaartPDFDown.Visible = False
            .btnKadasterkaartPDFShow.Left = .btnKadasterkaartPDFAdd.Left
            .btnKadasterkaartPDFShow.Top = .btnKadasterkaartPDFAdd.Top + 160
            .btnKadasterkaartPDFShow.Visible = False
            .btnKadasterkaartPDFShowJHT.Left = .btnKadasterkaartPDFAdd.Left
            .btnKadasterkaartPDFShowJHT.Top = .btnKadasterkaartPDFShow.Top + .btnKadasterkaartPDFShow.Height + 5
            .btnKadasterkaartPDFShowJHT.Visible = False


            'Kadastekaart
            .btnKadasterkaartPDFShowGraphicsMarker.Visible = False


            If gsFlagMarkerSub = "1" OrElse gsFlagMarkerPlus = "1" Then
                'parallel aan btnJHT (JHTEKENKNOP)
                .btnKadasterkaartPDFShowGraphicsMarker.Left = .btnKadasterkaartPDFAdd.Left
                .btnKadasterkaartPDFShowGraphicsMarker.Top = .btnKadasterkaartPDFShowJHT.Top + .btnKadasterkaartPDFShowJHT.Height + 5
                If gsFlagMarkerPlus = "1" Then
                    .btnKadasterkaartPDFShowGraphicsMarker.BackgroundImage = .ImageList1.Images("GraphicsMarkerPlus Standalone.png")
                End If

                .btnKadasterkaartPDFShowGraphicsMarker.Visible = True

                .lstKadasterkaartPDFs.Height = .btnKadasterkaartPDFShowGraphicsMarker.Top - .lstKadasterkaartPDFs.Top + .btnKadasterkaartPDFShowGraphicsMarker.Height + 5

            Else
                .lstKadasterkaartPDFs.Height = .btnKadasterkaartPDFShowJHT.Top - .lstKadasterkaartPDFs.Top + .btnKadasterkaartPDFShowJHT.Height + 5
            End If

            .lblKadasterkaartHeader.Visible = False
            .lblKadasterkaartHeaderLine.Visible = False
            .lblKadasterkaartHeaderLine.Width = thHV + 210
            'bijlagen
            .lblAnalyseresultatenBijlagePaginas.Left = 20
            .lblAnalyseresultatenBijlagePaginas.Top = 140
            .lblAnalyseresultatenBijlagePaginas.Visible = False
            .txtAnalyseresultatenBlanco.Left = 228
            .txtAnalyseresultatenBlanco.Top = 138
            .txtAnalyseresultatenBlanco.Visible = False
            .txtAnalyseresultatenBlanco.Width = thHV
            .lblAnalyseresultatenBijlagePDFs.Left = 20
            .lblAnalyseresultatenBijlagePDFs.Top = 140
            .lblAnalyseresultatenBijlagePDFs.Visible = False
            .lstAnalyseresultatenBijlagePDFs.Left = 228
            .lstAnalyseresultatenBijlagePDFs.Top = 138
            .lstAnalyseresultatenBijlagePDFs.Visible = False
            .lstAnalyseresultatenBijlagePDFs.Width = thHV - 90
            .btnAnalyseresultatenBijlagePDFAdd.Left = .lstAnalyseresultatenBijlagePDFs.Left + .lstAnalyseresultatenBijlagePDFs.Width + 5
            .btnAnalyseresultatenBijlagePDFAdd.Top = 138
            .btnAnalyseresultatenBijlagePDFAdd.Visible = False
            .btnAnalyseresultatenBijlagePDFDelete.Left = .btnAnalyseresultatenBijlagePDFAdd.Left
            .btnAnalyseresultatenBijlagePDFDelete.Top = .btnAnalyseresultatenBijlagePDFAdd.Top + 40
            .btnAnalyseresultatenBijlagePDFDelete.Visible = False
            .btnAnalyseresultatenBijlagePDFUp.Left = .btnAnalyseresultatenBijlagePDFAdd.Left
            .btnAnalyseresultatenBijlagePDFUp.Top = .btnAnalyseresultatenBijlagePDFAdd.Top + 80
            .btnAnalyseresultatenBijlagePDFUp.Visible = False
            .btnAnalyseresultatenBijlagePDFDown.Left = .btnAnalyseresultatenBijlagePDFAdd.Left
            .btnAnalyseresultatenBijlagePDFDown.Top = .btnAnalyseresultatenBijlagePDFAdd.Top + 120
            .btnAnalyseresultatenBijlagePDFDown.Visible = False
            .btnAnalyseresultatenBijlagePDFShow.Left = .btnAnalyseresultatenBijlagePDFAdd.Left
            .btnAnalyseresultatenBijlagePDFShow.Top = .btnAnalyseresultatenBijlagePDFAdd.Top + 160
            .btnAnalyseresultatenBijlagePDFShow.Visible = False
            .lblAnalyseresultatenBijlageHeader.Visible = False
            .lblAnalyseresultatenBijlageHeaderLine.Visible = False
            .lblAnalyseresultatenBijlageHeaderLine.Width = thHV + 210

            .lblSMARTBijlagePaginas.Left = 20
            .lblSMARTBijlagePaginas.Top = 140
            .lblSMARTBijlagePaginas.Visible = False
            .txtSmartBlanco.Left = 228
            .txtSmartBlanco.Top = 138
            .txtSmartBlanco.Visible = False
            .txtSmartBlanco.Width = thHV
            .lblSMARTBijlagePDFs.Left = 20
            .lblSMARTBijlagePDFs.Top = 140
            .lblSMARTBijlagePDFs.Visible = False
            .lstSMARTBijlagePDFs.Left = 228
            .lstSMARTBijlagePDFs.Top = 138
            .lstSMARTBijlagePDFs.Visible = False
            .lstSMARTBijlagePDFs.Width = thHV - 90
            .btnSMARTBijlagePDFAdd.Left = .lstSMARTBijlagePDFs.Left + .lstSMARTBijlagePDFs.Width + 5
            .btnSMARTBijlagePDFAdd.Top = 138
            .btnSMARTBijlagePDFAdd.Visible = False
            .btnSMARTBijlagePDFDelete.Left = .btnSMARTBijlagePDFAdd.Left
            .btnSMARTBijlagePDFDelete.Top = .btnSMARTBijlagePDFAdd.Top + 40
            .btnSMARTBijlagePDFDelete.Visible = False
            .btnSMARTBijlagePDFUp.Left = .btnSMARTBijlagePDFAdd.Left
            .btnSMARTBijlagePDFUp.Top = .btnSMARTBijlagePDFAdd.Top + 80
            .btnSMARTBijlagePDFUp.Visible = False
            .btnSMARTBijlagePDFDown.Left = .btnSMARTBijlagePDFAdd.Left
            .btnSMARTBijlagePDFDown.Top = .btnSMARTBijlagePDFAdd.Top + 120
            .btnSMARTBijlagePDFDown.Visible = False
            .btnSMARTBijlagePDFShow.Left = .btnSMARTBijlagePDFAdd.Left
            .btnSMARTBijlagePDFShow.Top = .btnSMARTBijlagePDFAdd.Top + 160
            .btnSMARTBijlagePDFShow.Visible = False
            .lblSMARTBijlageHeader.Visible = False
            .lblSMARTBijlageHeaderLine.Visible = False
            .lblSMARTBijlageHeaderLine.Width = thHV + 210

            ' The own-variables list is thHV wide and its text boxes 110 px narrower, with the
            ' edit button 5 px after the multi-line box.
            .OWNVLST.Width = thHV
            .txtEigenvariabelenMulti.Width = thHV - 110
            .txtEigenvariabelen1Line.Width = thHV - 110
            .lblEigenvariabelen3.Width = thHV
            .btnEigenvariabelenEdit.Left = .txtEigenvariabelenMulti.Left + .txtEigenvariabelenMulti.Width + 5

            .lblLineEigenvariabelen.Width = thHV + 210
        End With

        ' Inventarisatie-aanpassen invullen
        If gsVoortgangOpenenProject = "1" Then
            AddVoortgang(TEKST(2870), frmVoortgang) ' Inventarisatie-aanpassen invullen
            Threading.Thread.Sleep(50)
        End If

        With frmInspectie

            'Vul de lijst van combobox cmbTechnischeRuimte
            FillComboLijst(.cmbProjectTechnischeRuimte, "TechnischeRuimte.dat", False, False)

            'Vul de lijst van combo CMBKELDER
            FillComboLijst(.cmbProjectKelder, "Kelder.dat", False, False)

            'Vul de lijst van combo CMBZOLDER
            FillComboLijst(.cmbProjectZolder, "Zolder.dat", False, False)
            FillComboLijst(.cmbRapportStatus, "RapportStatus.dat", False, False)

            'for bron form
            'combo
            FillComboLijst(.cmbBronHoevNumEenheid, "HoeveelheidEenheid.dat", False, False)
            With .cmbBronHoeveelheidMethode.Items
                .Clear()
                ' The quantity-method combo offers three fixed texts, so its index stands for one
                ' of them in this order.
                .Add(TEKST(3952))
                .Add(TEKST(3953))
                .Add(TEKST(3954))

            End With
            FillComboLijst(.cmbTweedeLezer, "TweedeLezer.dat", False, False)
        End With

        With frmInspectie
            '   'Vul de fase
            With .tstrpCmbFase.Items
                .Clear()

                ' Phases go into the toolstrip combo with the same read pattern and error label as
                ' the other .DAT lists.
                If File.Exists(gsDirConfigCentraal & "Fases.DAT") Or File.Exists(gsDirConfig & "Fases.DAT") Then
                    iFoutcode = 0
                    iTMP1 = FreeFile()
                    On Error GoTo foutbestandsvoorstellen
                    FileOpen(iTMP1, CheckCfgMap("Fases.DAT"), OpenMode.Input)
                    Do Until EOF(iTMP1)
                        sString = ""
                        On Error Resume Next : sString = LineInput(iTMP1) : On Error GoTo 0
                        If sString <> "" Then .Add(sString)
                    Loop
                    On Error Resume Next : FileClose(iTMP1) : On Error GoTo 0
                End If
            End With
        End With

        ' Eigenvariabelen uitlezen
        NVARSTORED = 0
        ' The .VBL file sits beside the project file: the last four characters of gsAPRFilenaam
        ' are replaced, so "C:\p\proj.apr" gives "C:\p\proj.VBL". A path shorter than four
        ' characters makes Substring throw.
        If File.Exists(gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL") Then
            iFoutcode = 0
            iTMP1 = FreeFile()
            On Error GoTo foutbestandsvoorstellen
            FileOpen(iTMP1, gsAPRFilenaam.Substring(0, gsAPRFilenaam.Length - 4) & ".VBL", OpenMode.Input)
            On Error GoTo 0
            ' Reading happens only when the open succeeded. The Resume Next set below covers every
            ' read and the FileClose.
            If iFoutcode = 0 Then
                NVARSTORED = 0
                On Error Resume Next
                ' Each variable is a name line, a text line, and then value lines up to a line
                ' equal to DLIM or the end of the file. Value lines are trimmed and joined with
                ' CRLF.
                Do Until EOF(iTMP1)
                    NVARSTORED = NVARSTORED + 1
                    VBLENAME(NVARSTORED) = LineInput(iTMP1)
                    VBLETEXT(NVARSTORED) = LineInput(iTMP1)
                    ' The text may carry a row count after the marker "#|$#|". Example:
                    ' "Omschrijving#|$#|3" gives VBLENrRows "3" (read from position 13 + 5 = 18)
                    ' and VBLETEXT "Omschrijving" (the first 12 characters).
                    If InStr(VBLETEXT(NVARSTORED), "#|$#|") > 0 Then
                        VBLENrRows(NVARSTORED) = Mid(VBLETEXT(NVARSTORED), InStr(VBLETEXT(NVARSTORED), "#|$#|") + 5)
                        VBLETEXT(NVARSTORED) = Strings.Left(VBLETEXT(NVARSTORED), InStr(VBLETEXT(NVARSTORED), "#|$#|") - 1)
                    End If
                    VBLEVAL(NVARSTORED) = ""
                    Do
                        If EOF(iTMP1) Then Exit Do
                        sString = Trim(LineInput(iTMP1))
                        If sString = DLIM Then
                            Exit Do
                        Else
                            If VBLEVAL(NVARSTORED) = "" Then
                                VBLEVAL(NVARSTORED) = sString
                            Else
                                VBLEVAL(NVARSTORED) = VBLEVAL(NVARSTORED) & CRLF & sString
                            End If
                        End If
                    Loop
                Loop
                On Error Resume Next
                FileClose(iTMP1)
                On Error GoTo 0
            End If
        End If
        If gsVoortgangOpenenProject = "1" Then
            AddVoortgang(TEKST(2871), frmVoortgang) ' Inspectie-aanpassen invullen
            Threading.Thread.Sleep(50)
        End If

        '*****************************************************************************************************************************************************************************
        'Nu de pagina Projectgegevens lezen in de aangepaste LRS formulier
        gsMsgRetourAlgemeen = ""

        ' Receives the progress window, which is Nothing if the location dialog was shown earlier.
        frmInspectie.FillProjectgegevens(frmVoortgang)

        'De bronnen mogen allen per adress ingevuld worden, dus niet alleen het aanmaken van een nieuwe.
        'Zo kan de situtie op kamer 101 ingevuld worden naast de situatie op kamer 102.
        'Bij een enkel adress als basis bron is dit niet wenselijk.
        'Dit is vastgelegd in de config ComplexBasisBronnen

        frmInspectie.tabpageBronPerAddress.AllowDrop = False

        ' For a complex without base sources, the inspector, execution, quantity, accessibility,
        ' fixing and photo controls move from the characteristics page to the per-address page, so
        ' they are filled in per address. In Windows Forms, adding a control to another Controls
        ' collection takes it out of its previous parent.
        If gbComplex And gbComplexBasisBronnen <> "1" Then
            With frmInspectie
                'Maak de labels anders
                .tabpageBronPerAddress.Text = ""

                'Sloop en verwijder onderdeel
                .tabpageBronPerAddress.Controls.Add(.lblBronUitvoerendInspecteur)
                .tabpageBronPerAddress.Controls.Add(.cmbBronUitvoerendInspecteur)
                .tabpageBronPerAddress.Controls.Add(.lblBronUitvoering)
                .tabpageBronPerAddress.Controls.Add(.txtBronUitvoering)
                .tabpageBronKenmerken.Controls.Remove(.lblBronUitvoerendInspecteur)
                .tabpageBronKenmerken.Controls.Remove(.cmbBronUitvoerendInspecteur)
                .tabpageBronKenmerken.Controls.Remove(.lblBronUitvoering)
                .tabpageBronKenmerken.Controls.Remove(.txtBronUitvoering)

                'Alleen Hoeveelheid,  hoeveelheid methode, bereikbaarheid en bevestiging
                .tabpageBronPerAddress.Controls.Add(.lblBronHoev)
                .tabpageBronPerAddress.Controls.Add(.lblBronHoev1)
                .tabpageBronPerAddress.Controls.Add(.lblBronHoevOudeWaarde)
                .tabpageBronPerAddress.Controls.Add(.txtBronHoevNumAantal)
                .tabpageBronPerAddress.Controls.Add(.txtBronHoevNumHoeveelheid)
                .tabpageBronPerAddress.Controls.Add(.cmbBronHoevNumEenheid)
                .tabpageBronPerAddress.Controls.Add(.cmbBronHoeveelheidMethode)
                .tabpageBronPerAddress.Controls.Add(.lblBronHoeveelheidMethode)

                ' Brought to the front so the method combo and its label are not covered by the
                ' other controls moved onto this page.
                .cmbBronHoeveelheidMethode.BringToFront()
                .lblBronHoeveelheidMethode.BringToFront()

                .tabpageBronPerAddress.Controls.Add(.lblBronBereikbaarheid)
                .tabpageBronPerAddress.Controls.Add(.cmbBronBereikbaarheid)
                .tabpageBronPerAddress.Controls.Add(.lblBronBevestiging)
                .tabpageBronPerAddress.Controls.Add(.cmbBronBevestiging)

                .tabpageBronKenmerken.Controls.Remove(.lblBronHoev)
                .tabpageBronKenmerken.Controls.Remove(.lblBronHoev1)
                .tabpageBronKenmerken.Controls.Remove(.txtBronHoevNumAantal)
                .tabpageBronKenmerken.Controls.Remove(.txtBronHoevNumHoeveelheid)
                .tabpageBronKenmerken.Controls.Remove(.cmbBronHoevNumEenheid)
                .tabpageBronKenmerken.Controls.Remove(.cmbBronHoeveelheidMethode)
                .tabpageBronKenmerken.Controls.Remove(.lblBronHoeveelheidMethode)
                .tabpageBronKenmerken.Controls.Remove(.lblBronBereikbaarheid)
                .tabpageBronKenmerken.Controls.Remove(.cmbBronBereikbaarheid)
                .tabpageBronKenmerken.Controls.Remove(.lblBronBevestiging)
                .tabpageBronKenmerken.Controls.Remove(.cmbBronBevestiging)

                'Foto toevoegen
                .tabpageBronPerAddress.Controls.Add(.lblBronAfbeelding)
                .tabpageBronPerAddress.Controls.Add(.flowpanelBron)
                .tabpageBronPerAddress.AllowDrop = True
                .tabpageBronPerAddress.Controls.Add(.btnBronMaakFoto)
                .tabpageBronPerAddress.Controls.Add(.btnBronSelectFoto)

                .tabpageBronKenmerken.Controls.Remove(.lblBronAfbeelding)
                .tabpageBronKenmerken.Controls.Remove(.flowpanelBron)
                .tabpageBronKenmerken.Controls.Remove(.btnBronMaakFoto)
                .tabpageBronKenmerken.Controls.Remove(.btnBronSelectFoto)

            End With

        End If

        If gsVoortgangOpenenProject = "1" Then
            AddVoortgang(TEKST(4098), frmVoortgang) ' De pagina Projectgegevens wordt gelezen... 
            Threading.Thread.Sleep(50)
        End If

        'Bepaal de te bekijken velden van de rapportage
        'Lees de ini file in.

        IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & "ShowHideRapportage.ini")
        If giInvestigationPlanSelected > -1 AndAlso Not IsNothing(gsInvestigationPlan(giInvestigationPlanSelected)) Then
            If gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage <> "" Then
                'Controleer of de config file bestaat
                If File.Exists(gsDirConfigCentraal & gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage) Then
                    IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & gsInvestigationPlan(giInvestigationPlanSelected).ShowHideRapportage)
                End If
            End If
        End If
        gsRALVORIAAlgemeen.ShowHideRapportageIni = IniFileShowHideRapportage

        ShowHide.SetControls("")

        ' Same selection for the translation table: the default name, unless the plan names an
        ' existing central file. LAADTEKST runs only after the name is set, and receives
        ' iFoutcode.
        gsTranslationTable = "TaldaTo_Asbest_Rapportage_translation.dat"
        If giInvestigationPlanSelected > -1 AndAlso Not IsNothing(gsInvestigationPlan(giInvestigationPlanSelected)) Then
            If gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAP <> "" Then
                'Controleer of de config file bestaat
                If File.Exists(gsDirConfigCentraal & gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAP) Then
                    gsTranslationTable = gsInvestigationPlan(giInvestigationPlanSelected).TranslationRAP
                End If
            End If
        End If
        LAADTEKST(iFoutcode)

        If gsVoortgangOpenenProject = "1" Then
            AddVoortgang(TEKST(2872), frmVoortgang) ' Klaar met het invullen van de velden
            Threading.Thread.Sleep(50)
        End If

        ' Stores the project directory in the ini as the last attachment folder.
        IniFileAsbestIni.WriteString("Directories", "LastRapportBijlage", gsDirProjectAktueel)

        gbNietReageren = True

        frmInspectie.tabpageNAWGegevens.Text = "Klant en opdrachtgever"

        'vul de treeview en de rest
        frmInspectie.FillTreeview()

        If gsVoortgangOpenenProject = "1" Then
            AddVoortgang(TEKST(2873), frmVoortgang) 'Klant en opdrachtgever
            Threading.Thread.Sleep(50)
        End If

        With frmInspectie
            .lblProjectName.Text = "Project: " & gsProjnaam
            ' The sources page is removed from TabConclusie after the tree view has been filled.
            .TabConclusie.TabPages.Remove(.TabPageBronnen)
        End With

        ' Events are allowed again before the dialog is shown. The progress window is closed under
        ' Resume Next because frmVoortgang may already be Nothing.
        gbNietReageren = False
        On Error Resume Next
        frmVoortgang.Close()
        frmVoortgang.Dispose()
        frmVoortgang = Nothing
        On Error GoTo 0

        ' gsMsgRetourAlgemeen holds '|'-separated fields: message, extra text, log id, a number in
        ' field 4 passed through CInt, and field 5. A field 5 of "1" shows a message box; anything
        ' else only logs. A non-numeric field 4 makes CInt throw.
        If gsMsgRetourAlgemeen <> "" Then
            If GetField(gsMsgRetourAlgemeen, 5) = "1" Then
                'Toon de messagebox en maak hiermee het log file aan
                'gsMsgRetourFormulier = Melding | extratekst tijdens melding | log id |1= verstuur log,2=verstuur screenshot | verstuurtoshownmessagebox |defaultbutton
                gsRALVORIAAlgemeen.MeldError(GetField(gsMsgRetourAlgemeen, 1), GetField(gsMsgRetourAlgemeen, 2), True, GetField(gsMsgRetourAlgemeen, 3), CInt(GetField(gsMsgRetourAlgemeen, 4)), -1, True)
            Else
                'Het zelfde, maar zonder messagebox tonen
                gsRALVORIAAlgemeen.MeldError(GetField(gsMsgRetourAlgemeen, 1), GetField(gsMsgRetourAlgemeen, 2), False, GetField(gsMsgRetourAlgemeen, 3), CInt(GetField(gsMsgRetourAlgemeen, 4)), -1, True)

            End If
        End If

        ' The conversion runs on the filled form before it is shown.
        CheckAndConvertRK3ToRK2A(frmInspectie)

        If gbMakeDataDump Then ToDump("FillInspectieForm Verberg hoofdformulier")
        ' The main menu is hidden while the report runs modally, and shown again whatever the
        ' result.
        frmHoofdmenu.Hide() 'Toon de gevulde velden van de rapportage
        If gbMakeDataDump Then ToDump("FillInspectieForm Toon scherm")
        frmInspectie.ShowDialog()
        If gbMakeDataDump Then ToDump("FillInspectieForm Toon scherm uit")

        ' Only OK counts as success; Cancel or closing the window returns False.
        If frmInspectie.DialogResult = Windows.Forms.DialogResult.OK Then
            FillInspectieForm = True
        Else
            FillInspectieForm = False
        End If

        frmHoofdmenu.Show()
        ' The shared form reference is released so the next call builds a fresh form.
        frmInspectie.Dispose()
        frmInspectie = Nothing
        Exit Function
' Shared error label for every On Error GoTo above. It flags the failure in iFoutcode and resumes
' at the statement after the one that failed, so each file read is checked through iFoutcode
' rather than by catching exceptions.
foutbestandsvoorstellen:
        iFoutcode = 1
        Resume Next
    End Function
End Class

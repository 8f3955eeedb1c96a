' Shared state and helper routines for the asbestos-inventory screens. Public fields hold paths,
' mode flags, fonts, record arrays and the translation table that the forms and helpers read. Two
' layout routines stack the controls of the complex-address and project-drawing forms from top to
' bottom and color the required fields by mode. Validation routines test pipe-separated records
' against show/hide ini settings. Other routines write investigation-plan sections into
' OnderzoeksOpzet.ini, call the camera library, convert a PDF to JPG pages with Ghostscript and
' add them as drawing records, and update or delete rows in a Jet database.
' LoadTextRALVORIAAsbestos must fill the translation table before any routine that reads message
' texts by index.
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing
Imports System.Threading
Imports System.Data
Imports System.Text
Imports RALVORIA.General
Imports System.Reflection.Assembly
Imports System
Imports MelleRia
Imports RALVORIA.TreeView
Imports System.Data.OleDb

Module Module1

    Public WrongDecimalDigit As String
    Public DecimalDigit As String
    ''' <summary>
    ''' Shared helper object used throughout this module for text lookup (SetText), field access in
    ''' pipe-separated records (GetField), logging (ToLog), path normalising and reading the
    ''' translation file. Every routine below dereferences it, so it must be assigned before any of
    ''' them is called.
    ''' </summary>
    Public gsRALVORIAGeneral As RALVORIA.General.RALVORIA_General_Functions
    Public gsRALVORIAApplications As RALVORIA.Applications.RALVORIA_Applications_Functions
    Public gsButtonFotosNietTonen As String
    Public gIcon As Icon
    ''' <summary>
    ''' A non-empty value switches on the ToLog calls inside the PDF conversion. The string itself
    ''' is not read by this module, only compared with "".
    ''' </summary>
    Public gsLogFile As String = ""
    ''' <summary>
    ''' Record arrays paired with the giNr…Records counters in the region below.
    ''' CheckValidationBronOK reads a 10-record array from index 1 up to its count, and the add
    ''' routine for drawings fills from index 1 the same way, so slot 0 is not used in that layout.
    ''' </summary>
    Public gs3Records() As String
    Public gs5Records() As String
    Public gs6Records() As String
    Public gs10Records() As String
    Public gsShowKeyboardDynamically As String = "0"
    ''' <summary>
    ''' Passed as the third argument to every SetText call in this module except the drawing-type
    ''' fallback, which passes a literal "0".
    ''' </summary>
    Public gsShowTranslationNumbers As String = "0"
    Public gbCameraAvailable As Boolean
    Public gsSoftwarename As String = ""
    ''' <summary>
    ''' Converted drawing pages are copied into this folder by appending their file name directly,
    ''' so the value must end with a path separator.
    ''' </summary>
    Public gsDirProject As String = ""
    ''' <summary>
    ''' Used as the prefix of converted drawing file names, as in P1_floor_1.JPG for a project P1.
    ''' </summary>
    Public gsProjnaam As String = ""
    Public gsDirUitwisselmapFotos As String = ""
    Public gsDirTabTipKeyboard As String = "0"
    Public gbNietReageren As Boolean = False
    ''' <summary>
    ''' True selects the work-preparation background color and the VerplWVB requirement key. False
    ''' selects the inventory color and the VerplINV key, and allows the alternative inventory
    ''' fonts.
    ''' </summary>
    Public gbModusVoorbereiding As Boolean
    ''' <summary>
    ''' Takes effect only when gbModusVoorbereiding is False. The layout routines then assign the
    ''' treeview font and the inventory text font below to their form controls.
    ''' </summary>
    Public gbSetAlternativeFontInventarisatie As Boolean
    Public gfFontInventarisatieTreeview As Font
    Public gfFontInventarisatie As Font
    Public gfFontInventarisatieCheckboxesOptions As Font
    Public gsRALVORIAAlgemeen As Algemeen
    ''' <summary>
    ''' Text table indexed by message number, filled by LoadTextRALVORIAAsbestos with indexes 0 to
    ''' 5000. Callers pass both the number and the entry to SetText.
    ''' </summary>
    Public gsTranslationRALVORIAAsbestos() As String
    Public IniFileAsbestIni As iniFile
    ''' <summary>
    ''' Read by ValidateControlsComplexAddresses for the "Show" value and the per-mode required flag
    ''' of each form section.
    ''' </summary>
    Public IniFileShowHideSettings As iniFile
    ''' <summary>
    ''' Ini and data file names are appended to it directly (OnderzoeksOpzet.ini, ShowHide.ini,
    ''' ConfigAlgemeen.ini, DrawingsType.dat), so it must end with a separator.
    ''' </summary>
    Public gsDirConfigCentral As String
    Public gvHiddenForm As HiddenForm
    Public gdStartTimerUitwisselmapFotos As Date
    Public gsDrawingsProject() As String
    ''' <summary>
    ''' Source folder for the Ghostscript files gswin32.exe, gsdll32.dll and gsdll32.lib, which are
    ''' appended to it directly.
    ''' </summary>
    Public gsDirProgram As String
    Public gsFlagNEN2991 As String
    ''' <summary>
    ''' Gate for ToDump: while False, ToDump returns at once and writes nothing.
    ''' </summary>
    Public gbMakeDataDump As Boolean

#Region "ComplexAdress"

    ''' <summary>
    ''' Element counts for the record arrays above. Each is the highest used index when records are
    ''' appended the way ProjectDrawingsAddRecordSub appends them.
    ''' </summary>
    Public giNr3Records As Integer = 0
    Public giNr5Records As Integer = 0
    Public giNr6Records As Integer = 0
    Public giNr10Records As Integer = 0
    Public gbActivated As Boolean = False
    Public gbChangeOverview As Boolean = False
    Public gformComplexAddresses As ComplexAddresses = Nothing

    Public gsFlagMarker As String = "0"
    Public gsFlagMarkerPlus As String = "0"
    Public gsStartTimerUitwisselmapFotosModus As String = ""

    Public gformProjectDrawings As ProjectDrawings = Nothing
    Public giNrDrawingsProject As Integer = 0
    Public gcColorButtonNoAsbestos As Color = Color.FromArgb(0, 192, 192)
    Public gcColorButtonNoAsbestosNotComplete As Color = Color.FromArgb(202, 236, 244)
    Public gcColorButtonAsbestos As Color = Color.FromArgb(255, 0, 0)
    Public gcColorButtonAsbestosNotComplete As Color = Color.FromArgb(255, 149, 149)
    Public giParentFormScreenIndex As Integer = 0

    ''' <summary>
    ''' Lays out the address tab of the complex-address form in three stages: background colors for
    ''' required fields, optional inventory fonts, then a top-down stack of rows. Each row puts its
    ''' label at liTop, its text box one or two pixels higher, and moves liTop to label top plus box
    ''' height plus 7. For example, street at 10 with a 20-pixel box gives the next row 37. Type
    ''' "CD" hides the postcode and house-number rows and shows the extra description row. Any other
    ''' Type shows the address rows and hides that description.
    ''' </summary>
    Public Sub SetControlsComplexAddresses(ByRef lvForm As ComplexAddresses, ByRef Type As String)

        Dim lcColor As Color
        ' Required fields are recolored only when the color setting of the current mode is not
        ' "geen", compared case-insensitively. With "geen", the boxes keep their designer color.
        If (gbModusVoorbereiding And gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding.ToLower <> "geen") Or (Not gbModusVoorbereiding And gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie.ToLower <> "geen") Then
            If gbModusVoorbereiding Then
                ' The fallback color is set first. If the configured string cannot be converted to
                ' the Integer that Color.FromArgb expects, On Error Resume Next skips the
                ' assignment and the fallback stays. The exact string "16777215" is then replaced
                ' by Color.White.
                lcColor = Color.FromArgb(-10281)
                On Error Resume Next
                lcColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding)
                On Error GoTo 0
                If gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding = "16777215" Then lcColor = Color.White
            Else
                ' Same fallback, conversion and white mapping as the work-preparation branch, but
                ' driven by the inventory setting.
                lcColor = Color.FromArgb(-10281)
                On Error Resume Next
                lcColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie)
                On Error GoTo 0
                If gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie = "16777215" Then lcColor = Color.White
            End If
            lvForm.txtStreet.BackColor = lcColor
            lvForm.txtNumber.BackColor = lcColor
            lvForm.txtPostcode.BackColor = lcColor
            ' The place box is colored only for non-"CD" types. For "CD" its visibility is handed
            ' to the settings call for ComplexComplexdeelPlaats further down.
            If Type = "CD" Then
            Else
                lvForm.txtPlace.BackColor = lcColor
            End If
            lvForm.txtDescriptionShort.BackColor = lcColor
        End If

        ' Only the treeview and the listed text boxes get the alternative fonts. Controls not
        ' listed here, such as txtPlace and txtDescriptionCD, keep their current font.
        If Not gbModusVoorbereiding And gbSetAlternativeFontInventarisatie Then
            'gfFontInventarisatieTreeview te gebruiken voor lvForm.treeOverzicht
            lvForm.treeOverzicht.Font = gfFontInventarisatieTreeview
            lvForm.txtExplanation.Font = gfFontInventarisatie
            lvForm.txtPostcode.Font = gfFontInventarisatie
            lvForm.txtNumber.Font = gfFontInventarisatie
            lvForm.txtNumberAddition.Font = gfFontInventarisatie
            lvForm.txtNumberLetter.Font = gfFontInventarisatie
            lvForm.txtStreet.Font = gfFontInventarisatie
            lvForm.txtDescriptionShort.Font = gfFontInventarisatie
            lvForm.txtSubComplexName.Font = gfFontInventarisatie
        End If

        ' Scrolling back to the origin first means the Top values set below are measured from the
        ' top of the tab page, not from a scrolled position.
        lvForm.tabpageAddress.AutoScrollPosition = New Point(0, 0)

        Dim liTop As Integer = 10
        lvForm.lblStreet.Top = liTop
        lvForm.txtStreet.Top = liTop - 1
        ' The street row always comes first. Its height decides where the house-number row
        ' (non-"CD") or the place row ("CD") starts.
        liTop = lvForm.lblStreet.Top + lvForm.txtStreet.Height + 7

        ' "CD" records have no postcode, house number, letter or addition, so those rows are
        ' hidden and not repositioned. They keep their old Top, which does not matter while they
        ' are invisible.
        If Type = "CD" Then
            lvForm.lblPostcode.Visible = False
            lvForm.txtPostcode.Visible = False
            lvForm.lblNumber.Visible = False
            lvForm.txtNumber.Visible = False
            lvForm.lblNumberLetter.Visible = False
            lvForm.txtNumberLetter.Visible = False
            lvForm.lblNumberAddition.Visible = False
            lvForm.txtNumberAddition.Visible = False
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ComplexComplexdeelPlaats", "1", -99999, lvForm.lblPlace, lvForm.txtPlace)
        Else
            ' Number, letter and addition share one row, so all three get the same liTop. Only the
            ' number box height moves liTop on.
            lvForm.lblNumber.Top = liTop
            lvForm.txtNumber.Top = liTop - 2
            lvForm.lblNumberLetter.Top = liTop
            lvForm.txtNumberLetter.Top = liTop - 2
            lvForm.lblNumberAddition.Top = liTop
            lvForm.txtNumberAddition.Top = liTop - 2

            liTop = lvForm.lblNumber.Top + lvForm.txtNumber.Height + 7

            lvForm.lblPostcode.Visible = True
            lvForm.txtPostcode.Visible = True
            ' The postcode row goes below the number row. The visibility flags are set again for
            ' this type because an earlier "CD" layout of the same form may have hidden them.
            lvForm.lblPostcode.Top = liTop
            lvForm.txtPostcode.Top = liTop - 2
            liTop = lvForm.lblPostcode.Top + lvForm.txtPostcode.Height + 7
            lvForm.lblNumber.Visible = True
            lvForm.txtNumber.Visible = True
            lvForm.lblNumberLetter.Visible = True
            lvForm.txtNumberLetter.Visible = True
            lvForm.lblNumberAddition.Visible = True
            lvForm.txtNumberAddition.Visible = True
        End If
        ' The place row is placed for both types. For "CD" its visibility was decided by the
        ' settings call above, but its position is still set here.
        lvForm.lblPlace.Top = liTop
        lvForm.txtPlace.Top = liTop - 1
        liTop = lvForm.lblPlace.Top + lvForm.txtPlace.Height + 7

        If Type = "CD" Then
            lvForm.lblDescriptionCD.Visible = True
            lvForm.txtDescriptionCD.Visible = True
            lvForm.btnStandaardtekstenDescriptionCD.Visible = True
            ' The button for standard texts is aligned with the label, not with the text box. It
            ' appears only together with the "CD" description.
            lvForm.lblDescriptionCD.Top = liTop
            lvForm.txtDescriptionCD.Top = liTop - 2
            lvForm.btnStandaardtekstenDescriptionCD.Top = liTop

            liTop = lvForm.lblDescriptionCD.Top + lvForm.txtDescriptionCD.Height + 7

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ComplexComplexdeelOmschrijving", "1", -99999, lvForm.lblDescriptionCD, lvForm.txtDescriptionCD)
        Else
            lvForm.lblDescriptionCD.Visible = False
            lvForm.txtDescriptionCD.Visible = False
            lvForm.btnStandaardtekstenDescriptionCD.Visible = False
        End If
        ' The short-description row follows the place row, or the "CD" description when shown. Its
        ' box is among the fields colored as required.
        lvForm.lblDescriptionShort.Top = liTop
        lvForm.txtDescriptionShort.Top = liTop - 1
        liTop = lvForm.lblDescriptionShort.Top + lvForm.txtDescriptionShort.Height + 7

        ' The explanation row is positioned by SetControlsAlgemeen from liTop, together with its
        ' label, box and standard-text button, depending on the ComplexAdresToelichting settings.
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ComplexAdresToelichting", "1", liTop, lvForm.lblExplanation, lvForm.txtExplanation, lvForm.btnStandaardtekstenDescription)

        Dim liTemp As Integer = liTop

        ' The photo settings call passes -99999 where the other calls pass a position, and passes
        ' no controls. The photo label, buttons and panel are therefore placed here at liTop as it
        ' stands after the explanation call.
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ComplexAdressFoto", "1", -99999)

        liTop = liTemp
        lvForm.lblPicture.Top = liTop
        lvForm.btnMaakFotoComplexAddress.Top = liTop
        lvForm.btnSelectFotoComplexAddress.Top = liTop
        ' The photo panel starts below the camera button, so a taller button pushes the panel
        ' down.
        liTop = lvForm.lblPicture.Top + lvForm.btnMaakFotoComplexAddress.Height + 7
        lvForm.flowpanelFotoComplexAddress.Top = liTop

        ' The street label doubles as a name label: "CD" shows text 3 and other types show text 4.
        ' Both are taken from the translation table.
        If Type = "CD" Then
            lvForm.lblStreet.Text = gsRALVORIAGeneral.SetText(3, gsTranslationRALVORIAAsbestos(3), gsShowTranslationNumbers)
        Else
            lvForm.lblStreet.Text = gsRALVORIAGeneral.SetText(4, gsTranslationRALVORIAAsbestos(4), gsShowTranslationNumbers)
        End If

    End Sub

    Public Function LoadTextRALVORIAAsbestos(ConfigFolder As String) As Boolean


        ' The upper bound 5000 gives slots 0 to 5000. ReDim discards any table loaded earlier, so
        ' a second call starts again from these defaults before the file is read. Indexes not
        ' assigned below stay Nothing unless the translation file supplies them. Several messages
        ' contain the literal token [CRLF], which is stored as plain text here.
        Dim RALVORIAAsbest = 5000

        ReDim gsTranslationRALVORIAAsbestos(RALVORIAAsbest)

        gsTranslationRALVORIAAsbestos(1) = "Module is niet geactiveerd"
        gsTranslationRALVORIAAsbestos(2) = "Complex"
        gsTranslationRALVORIAAsbestos(3) = "Naam:"
        gsTranslationRALVORIAAsbestos(4) = "Straatnaam:"
        gsTranslationRALVORIAAsbestos(5) = "Adressen en subcomplexen voor Complex"
        gsTranslationRALVORIAAsbestos(6) = "Postcode:"
        gsTranslationRALVORIAAsbestos(7) = "Huisnummer:"
        gsTranslationRALVORIAAsbestos(8) = "Letter:"
        gsTranslationRALVORIAAsbestos(9) = "Toevoeging:"
        gsTranslationRALVORIAAsbestos(10) = "Plaats:"
        gsTranslationRALVORIAAsbestos(11) = "Toelichting:"
        gsTranslationRALVORIAAsbestos(12) = "Afbeeldingen:"
        gsTranslationRALVORIAAsbestos(13) = "Foto"
        gsTranslationRALVORIAAsbestos(14) = "Selecteer"
        gsTranslationRALVORIAAsbestos(15) = "Omschrijving:"
        gsTranslationRALVORIAAsbestos(17) = "Annuleren"
        gsTranslationRALVORIAAsbestos(18) = "Toevoegen Adres"
        gsTranslationRALVORIAAsbestos(19) = "Toevoegen complexdeel"
        gsTranslationRALVORIAAsbestos(20) = "Toevoegen Subcomplex"
        gsTranslationRALVORIAAsbestos(21) = "Straat, plaats en huisnummer moeten ingevoerd zijn voor een adres!"
        gsTranslationRALVORIAAsbestos(22) = "Korte code moet ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(23) = "Naam en plaats moeten ingevoerd zijn voor een complexdeel!"
        gsTranslationRALVORIAAsbestos(24) = "Postcode moet ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(25) = "Toelichting moet ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(26) = "Complexdeel"
        gsTranslationRALVORIAAsbestos(27) = "Adres"
        gsTranslationRALVORIAAsbestos(28) = "Naam van subcomplex moet verplicht ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(29) = "Subcomplex mag niet verwijderd worden als er adressen of complexdelen aan gekoppeld zijn!"
        gsTranslationRALVORIAAsbestos(30) = "Het laatste Subcomplex mag niet verwijderd worden!"
        gsTranslationRALVORIAAsbestos(31) = "Item:"
        gsTranslationRALVORIAAsbestos(32) = "Toelichting adres/complexdeel voor Complex"
        gsTranslationRALVORIAAsbestos(33) = "Aanvullende omschrijving complexdeel"
        gsTranslationRALVORIAAsbestos(34) = "Weet u zeker dat u het geselecteerde item"
        gsTranslationRALVORIAAsbestos(35) = "wilt verwijderen en alle data verloren laten gaan?"
        gsTranslationRALVORIAAsbestos(36) = "Plaats voor complexdeel moet ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(37) = "Omchrijving voor complexdeel moet ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(38) = "Het INI-bestand voor de onderzoeksopzet 'OnderzoeksOpzet.ini' bestaat niet of is niet correct! Neem contact op met de helpdesk om het probleem op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(39) = "Opslaan"
        gsTranslationRALVORIAAsbestos(40) = "De ID's in 'ONDERZOEKSOPZET.INI' zijn niet uniek![CRLF][CRLF]Neem contact op met uw beheerder om het probleem op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(41) = "Er mist een onderzoekopzet met als type 'PRE2017TYPEA'! Wilt u deze automatisch aan laten maken?"
        gsTranslationRALVORIAAsbestos(42) = "Er mist een onderzoekopzet met als type 'PRE2017TYPEB'! Wilt u deze automatisch aan laten maken?"
        gsTranslationRALVORIAAsbestos(43) = "Voor een of meer van de onderzoekopzetten in 'ONDERZOEKSOPZET.INI' mist de unieke code![CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(44) = "Voor een of meer van de onderzoekopzetten in 'ONDERZOEKSOPZET.INI' mist de omschrijving, korte omschrijving of tekst voor het overzicht![CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(45) = "Voor een of meer van de onderzoekopzetten in 'ONDERZOEKSOPZET.INI' mist de norm![CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(46) = "In de configuratie van de onderzoekopzetten in 'ONDERZOEKSOPZET.INI' mist een opzet voor Adres gebaseerde inventarisaties![CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(47) = "In de configuratie van de onderzoekopzetten in 'ONDERZOEKSOPZET.INI' mist een opzet voor Complex gebaseerde inventarisaties![CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(48) = "De omschrijvingen ('Description') in 'ONDERZOEKSOPZET.INI' zijn niet uniek![CRLF][CRLF]Neem contact op met uw beheerder om het probleem op te lossen en probeer opnieuw"""
        gsTranslationRALVORIAAsbestos(49) = "In de configuratie van de onderzoekopzetten zijn voor de sleutel 'ShowHide' bestandnamen gebruikt die niet zijn toegestaan. Deze bestanden moeten beginnen met 'ShowHide_' en eindigen met '.ini'[CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(50) = "In de configuratie van de onderzoekopzetten zijn voor de sleutel 'ShowHideRapportage' bestandnamen gebruikt die niet zijn toegestaan. Deze bestanden moeten beginnen met 'ShowHideRapportage_' en eindigen met '.ini'[CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(51) = "Een geconfigureerd ShowHide bestand uit de configuratie van de onderzoekopzetten bestaat niet![CRLF][CRLF]Betreft:"
        gsTranslationRALVORIAAsbestos(52) = "Sluiten en selecteren"
        gsTranslationRALVORIAAsbestos(53) = "Item toevoegen"
        gsTranslationRALVORIAAsbestos(54) = "Item verwijderen"
        gsTranslationRALVORIAAsbestos(55) = "Standaard opzet voor Complexen"
        gsTranslationRALVORIAAsbestos(56) = "Complex"
        gsTranslationRALVORIAAsbestos(57) = "Opzet complex"
        gsTranslationRALVORIAAsbestos(58) = "Standaard opzet voor Adressen"
        gsTranslationRALVORIAAsbestos(59) = "Opzet voor individuele adressen"
        gsTranslationRALVORIAAsbestos(60) = "Opzet adres"
        gsTranslationRALVORIAAsbestos(61) = "Een geconfigureerd ShowHideRapportage bestand uit de configuratie van de onderzoekopzetten bestaat niet![CRLF][CRLF]Betreft:"
        gsTranslationRALVORIAAsbestos(62) = "Voor een of meer van de onderzoekopzetten in 'ONDERZOEKSOPZET.INI' is niet aangegeven waarvoor het gebruikt moet worden![CRLF][CRLF]Neem contact op met uw systeembeheerder om dit op te lossen en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(63) = "Naam:"

        gsTranslationRALVORIAAsbestos(68) = "Volledig BRL5052"
        gsTranslationRALVORIAAsbestos(69) = "Direct waarneembaar (Type A)"
        gsTranslationRALVORIAAsbestos(70) = "Niet direct waarneembaar (Type B)"
        gsTranslationRALVORIAAsbestos(71) = "Risicobeoordeling (Type 0)"
        gsTranslationRALVORIAAsbestos(72) = "Globaal BRL5052"
        gsTranslationRALVORIAAsbestos(73) = "Gericht op gebruik gebouw (Type G)"

        gsTranslationRALVORIAAsbestos(83) = "Opnemen in rapport"
        gsTranslationRALVORIAAsbestos(84) = "Gebruik als projectfoto"
        gsTranslationRALVORIAAsbestos(85) = "E"
        gsTranslationRALVORIAAsbestos(86) = "X"
        gsTranslationRALVORIAAsbestos(94) = "Maak foto voor item"
        gsTranslationRALVORIAAsbestos(95) = "Foto voor item"
        gsTranslationRALVORIAAsbestos(100) = "Grafische bestanden"
        gsTranslationRALVORIAAsbestos(259) = "Weet u zeker dat u het wijzigen van de data wilt annuleren en de gegevens terug wilt zetten naar de oude situatie?"
        gsTranslationRALVORIAAsbestos(300) = "Tekeningen"
        gsTranslationRALVORIAAsbestos(301) = "Tekeningen voor project"
        gsTranslationRALVORIAAsbestos(302) = "Naam tekening:"
        gsTranslationRALVORIAAsbestos(303) = "Document:"
        gsTranslationRALVORIAAsbestos(304) = "Code:"
        gsTranslationRALVORIAAsbestos(305) = "Toelichting:"
        gsTranslationRALVORIAAsbestos(306) = "Verwijderen"
        gsTranslationRALVORIAAsbestos(307) = "Opslaan"
        gsTranslationRALVORIAAsbestos(308) = "Annuleren"
        gsTranslationRALVORIAAsbestos(309) = "Toevoegen"
        gsTranslationRALVORIAAsbestos(310) = "Sluiten en verwerken"
        gsTranslationRALVORIAAsbestos(311) = "Item toevoegen"
        gsTranslationRALVORIAAsbestos(312) = "Item verwijderen"
        gsTranslationRALVORIAAsbestos(313) = "Naam/omschrijving van de tekening moet ingevoerd zijn!"
        gsTranslationRALVORIAAsbestos(314) = "Document met grafische afbeelding moet geselecteerd zijn!"
        gsTranslationRALVORIAAsbestos(315) = "Weet u zeker dat u het geselecteerde item"
        gsTranslationRALVORIAAsbestos(316) = "wilt verwijderen en alle data verloren laten gaan?"
        gsTranslationRALVORIAAsbestos(317) = "Toelichting voor tekening"
        gsTranslationRALVORIAAsbestos(318) = "Selecteer grafisch bestand of PDF voor deze tekening"
        gsTranslationRALVORIAAsbestos(319) = "PDF documenten"
        gsTranslationRALVORIAAsbestos(320) = "Grafische bestanden"
        gsTranslationRALVORIAAsbestos(321) = "PDF en grafische bestanden"
        gsTranslationRALVORIAAsbestos(322) = "Selecteer bestand"
        gsTranslationRALVORIAAsbestos(323) = "Document kan niet getoond worden:"
        gsTranslationRALVORIAAsbestos(324) = "Bestand bestaat niet!"
        gsTranslationRALVORIAAsbestos(325) = "Markeren is alleen mogelijk met grafische bestanden!"
        gsTranslationRALVORIAAsbestos(326) = "Voeg een tekening toe door een foto te maken"
        gsTranslationRALVORIAAsbestos(327) = "Selecteer bestaand document om als tekening te gebruiken"
        gsTranslationRALVORIAAsbestos(328) = "Voeg een lege tekening toe"
        gsTranslationRALVORIAAsbestos(329) = "Bekijk de afbeelding"
        gsTranslationRALVORIAAsbestos(330) = "Teken op de afbeelding in Graphics Marker"
        gsTranslationRALVORIAAsbestos(331) = "Er is al een bestand toegewezen aan dit item! Wilt u het vervangen door een lege tekening?"
        gsTranslationRALVORIAAsbestos(332) = "Om een lege tekening toe te kunnen voegen, moet de naam van het item zijn ingevoerd"
        gsTranslationRALVORIAAsbestos(333) = "Er gaat wat fout bij het aanmaken van een nieuwe, lege tekening![CRLF][CRLF]Oorzaak:"
        gsTranslationRALVORIAAsbestos(334) = "Fout(en) tijdens het converteren van PDF bestanden naar grafische bestanden. Afbeeldingen zullen niet of slechts gedeeltelijk beschikbaar zijn[CRLF][CRLF]Melding:"
        gsTranslationRALVORIAAsbestos(335) = "Tekening"
        gsTranslationRALVORIAAsbestos(336) = "Situatieschets"
        gsTranslationRALVORIAAsbestos(337) = "Kadastrale kaart"
        gsTranslationRALVORIAAsbestos(338) = "Type tekening:"
        gsTranslationRALVORIAAsbestos(350) = "Risicocategorie niet te bepalen omdat bepaalde gegevens niet zijn ingevuld[CRLF][CRLF]Betreft:"
        gsTranslationRALVORIAAsbestos(351) = "Risicocategorie niet te bepalen omdat bepaalde configuratiebestanden niet correct zijn ingericht[CRLF][CRLF]Betreft:"
        gsTranslationRALVORIAAsbestos(352) = "Risicocategorie niet te bepalen omdat de ingevoerde term niet is opgenomen in de configuratie[CRLF][CRLF]Betreft:"
        gsTranslationRALVORIAAsbestos(353) = "Punten:"
        gsTranslationRALVORIAAsbestos(354) = "Risicocategorie"
        gsTranslationRALVORIAAsbestos(355) = "Asbestverwijdering direct noodzakelijk"
        gsTranslationRALVORIAAsbestos(356) = "Geen directe maatregelen noodzakelijk"
        gsTranslationRALVORIAAsbestos(357) = "Asbestverwijdering noodzakelijk - concentratiemeting uitvoeren conform referentiebepaling"
        gsTranslationRALVORIAAsbestos(358) = "Asbesttype:"
        gsTranslationRALVORIAAsbestos(359) = "Asbestsoort:"
        gsTranslationRALVORIAAsbestos(360) = "Structuur:"
        gsTranslationRALVORIAAsbestos(361) = "Conditie:"
        gsTranslationRALVORIAAsbestos(362) = ">"
        gsTranslationRALVORIAAsbestos(363) = "groep"
        gsTranslationRALVORIAAsbestos(364) = "punten"
        gsTranslationRALVORIAAsbestos(365) = "groep niet bekend"
        gsTranslationRALVORIAAsbestos(366) = "De risicoklasse is niet vast te stellen als gevolg van een fout!"
        gsTranslationRALVORIAAsbestos(367) = "Gegevens niet ingevuld voor"
        gsTranslationRALVORIAAsbestos(368) = "Configuratie onjuist voor"
        gsTranslationRALVORIAAsbestos(369) = "Ingevoerde term zit niet in configuratie. Betreft:"
        gsTranslationRALVORIAAsbestos(370) = "Risicocategorie 1: Asbestverwijdering direct noodzakelijk"
        gsTranslationRALVORIAAsbestos(371) = "Risicocategorie 3: Geen directe maatregelen noodzakelijk"
        gsTranslationRALVORIAAsbestos(372) = "Risicocategorie 2: Asbestverwijdering noodzakelijk - concentratiemeting"
        gsTranslationRALVORIAAsbestos(373) = "De risicoklasse is niet vast te stellen als gevolg van een fout!"
        gsTranslationRALVORIAAsbestos(374) = "punten"
        gsTranslationRALVORIAAsbestos(375) = "'Type asbest'"
        gsTranslationRALVORIAAsbestos(376) = "'Soort asbest'"
        gsTranslationRALVORIAAsbestos(377) = "'Oppervlaktestructuur'"
        gsTranslationRALVORIAAsbestos(378) = "'Oppervlakteconditie'"


        gsTranslationRALVORIAAsbestos(380) = "Details risicobeoordeling BRL"
        gsTranslationRALVORIAAsbestos(381) = "I. Type asbesthoudend materiaal"
        gsTranslationRALVORIAAsbestos(382) = "n.b."
        gsTranslationRALVORIAAsbestos(383) = "n.b."
        gsTranslationRALVORIAAsbestos(384) = "II. Asbestsoort"
        gsTranslationRALVORIAAsbestos(385) = "III. Oppervlaktestructuur"
        gsTranslationRALVORIAAsbestos(386) = "IV. Conditie van het oppervlak"
        gsTranslationRALVORIAAsbestos(387) = "Som van de beoordeling"
        gsTranslationRALVORIAAsbestos(388) = "Conclusie:"

        gsTranslationRALVORIAAsbestos(400) = "De alternatieve locatie voor opslag van gearchiveerde projecten is niet geconfigureerd of niet beschikbaar! Archiveren niet mogelijk[CRLF][CRLF]Controleer de instellingen in ConfigOpslaglocaties.ini, pas aan en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(401) = "Er ontstaat een fout bij het kopiëren van de projectfolder naar de alternatieve locatie voor opslag! Archiveren niet mogelijk. Melding:"
        gsTranslationRALVORIAAsbestos(402) = "Er is wat fout gegaan bij het kopiëren van de projectfolder naar de alternatieve locatie! De bestandsgroottes komen niet overeen! Archiveren niet mogelijk"
        gsTranslationRALVORIAAsbestos(403) = "Er is wat fout gegaan bij het wijzigen van het projectbestand! Archiveren niet mogelijk. Melding:"
        gsTranslationRALVORIAAsbestos(404) = "Er is wat fout gegaan bij het wegschrijven van het bijgewerkte projectbestand! Archiveren niet mogelijk. Melding:"
        gsTranslationRALVORIAAsbestos(405) = "Er is wat fout gegaan bij het verwijderen van de oude projectfolder! Archiveren niet mogelijk. Melding:"
        gsTranslationRALVORIAAsbestos(406) = "Projecten archiveren:"
        gsTranslationRALVORIAAsbestos(407) = "Verplaats datafolder (even geduld aub)"
        gsTranslationRALVORIAAsbestos(408) = "Wijzigingen verwerken"
        gsTranslationRALVORIAAsbestos(409) = "Overzicht bijwerken"
        gsTranslationRALVORIAAsbestos(410) = "Gereed"
        gsTranslationRALVORIAAsbestos(411) = "De geconfigureerde alternatieve locatie voor opslag van gearchiveerde projecten is gelijk aan de actuele projectlocatie. Dit is niet mogelijk, archiveren niet mogelijk[CRLF][CRLF]Controleer de instellingen in ConfigOpslaglocaties.ini, pas aan en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(412) = "Projecten verplaatsen:"
        gsTranslationRALVORIAAsbestos(413) = "De locatie voor het verplaatsen van de projectmappen is niet correct of niet beschikbaar! Verplaatsen niet mogelijk[CRLF][CRLF]Kies een andere map of controleer uw rechten en probeer opnieuw"
        gsTranslationRALVORIAAsbestos(414) = "Er ontstaat een fout bij het verplaatsen van de projectfolder naar de nieuwe locatie voor opslag! Verplaatsen niet mogelijk. Melding:"
        gsTranslationRALVORIAAsbestos(415) = "Er is wat fout gegaan bij het verplaatsen van de projectfolder naar de nieuwe locatie voor opslag! De bestandsgroottes komen niet overeen! Verplaatsen niet mogelijk"
        gsTranslationRALVORIAAsbestos(416) = "Er is wat fout gegaan bij het verplaatsen van de projectfolder naar de nieuwe locatie voor opslag! Verplaatsen niet mogelijk. Melding:"
        gsTranslationRALVORIAAsbestos(417) = "De gekozen locatie om naar toe te verplaatsen is gelijk aan de actuele projectlocatie"

        gsTranslationRALVORIAAsbestos(430) = "Details Project"
        gsTranslationRALVORIAAsbestos(431) = "Betreft"
        gsTranslationRALVORIAAsbestos(432) = "Gegevens"

        gsTranslationRALVORIAAsbestos(440) = "Fout bij hernoemen van een backupbestand! Verwijderen afgebroken[CRLF][CRLF]Betreft:"

        gsTranslationRALVORIAAsbestos(508) = "Verwijderen"

        gsTranslationRALVORIAAsbestos(2897) = "Inslepen van (een aantal van) de bestanden is niet mogelijk![CRLF][CRLF]U kunt alleen JPG, PNG, BMP of een ander formaat grafische bestanden als fotobestand inslepen! De overige bestanden worden niet toegevoegd."
        gsTranslationRALVORIAAsbestos(2903) = "[CRLF][CRLF]Betreft de volgende bestanden:[CRLF]"
        gsTranslationRALVORIAAsbestos(2904) = "Eén of meer bestanden kon niet verplaatst worden naar de projectfolder van de inventarisatie, ze worden niet in de inventarisatie opgenomen.[CRLF][CRLF]Betreft:[CRLF]"

        gsTranslationRALVORIAAsbestos(3023) = "Weet u zeker dat u deze foto wilt verwijderen?"
        gsTranslationRALVORIAAsbestos(3028) = "M"
        gsTranslationRALVORIAAsbestos(3600) = "De benodigde DLL voor het maken van foto's is niet beschikbaar of kan niet aangesproken worden![CRLF][CRLF]Neem contact op met uw helpdesk om de bestanden te verkrijgen"
        gsTranslationRALVORIAAsbestos(3601) = "Maken van een foto is mislukt!"

        gsTranslationRALVORIAAsbestos(4272) = "Status:"


        ' Returns True only when ReadWriteTranslationTable reports OK for "RALVORIA Asbestos
        ' translation.dat" in ConfigFolder. The defaults above are passed in as the starting
        ' table.
        If gsRALVORIAGeneral.ReadWriteTranslationTable(ConfigFolder, "RALVORIA Asbestos translation.dat", gsTranslationRALVORIAAsbestos).Result <> RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region

    ''' <summary>
    ''' Runs one camera session and reports the outcome as a string. The result is "OK" when
    ''' ShowCamera returns "OK". It is "Error1" when the session fails, after InfoErrorPicture is
    ''' shown. "Error2" to "Error4" cover the three failed initialization results, each with its own
    ''' message box. The target directory and file name, the central config path, the form's icon,
    ''' the parent form and the single-shot flag are handed to the camera object before ShowCamera
    ''' is called.
    ''' </summary>
    Public Function MakeFotoCallCameraApp(lsFileDir As String, lsFileNaam As String, Form As Form, InfoErrorPicture As String, SingleShot As Boolean) As String
        Dim ReturnValue As String
        Dim initresult As RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum
        Dim RALVORIACamera As New RALVORIA.Camera.RALVORIA_Camera_Functions("CAMERA_LICENSE_KEY", initresult)
        If initresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.OK Then

            RALVORIACamera.PhotoFilePath = lsFileDir
            RALVORIACamera.PhotoFileName = lsFileNaam
            RALVORIACamera.ConfigPath = gsDirConfigCentral
            RALVORIACamera.icon = Form.Icon
            RALVORIACamera.Parent = Form
            RALVORIACamera.SingleShot = SingleShot
            Dim ls As String = RALVORIACamera.ShowCamera()
            If ls = "OK" Then
                ReturnValue = "OK"
            Else
                MsgBox(InfoErrorPicture, MsgBoxStyle.Exclamation, gsSoftwarename)
                ReturnValue = "Error1"
            End If
        ElseIf initresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.NOK_NoActiveLicense Then
            MsgBox("RALVORIA.Camera.dll is not activated or wrong activation code", MsgBoxStyle.Exclamation, gsSoftwarename)
            ReturnValue = "Error2"
        ElseIf initresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.NOK_InitializeCamera Then
            MsgBox("RALVORIA.Camera.dll is allready active", MsgBoxStyle.Exclamation, gsSoftwarename)
            ReturnValue = "Error3"
        ElseIf initresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.NOK Then
            MsgBox("RALVORIA.Camera.dll throws an unknown error", MsgBoxStyle.Exclamation, gsSoftwarename)
            ReturnValue = "Error4"
        End If
        ' The camera object is released and pending window messages are processed before
        ' returning. Any exception at that point is ignored so the status string is still
        ' returned.
        Try
            RALVORIACamera = Nothing
            Application.DoEvents()
        Catch ex As Exception
        End Try

        Return ReturnValue

    End Function

    ''' <summary>
    ''' Checks one pipe-separated record and stops at the first missing required field, showing that
    ''' field's message and returning False. Mode "AD" requires field 7. Mode "CD" requires fields 8
    ''' and 9 when their ShowHide sections are shown and marked required. Every mode checks field 10
    ''' the same way. Because the checks run in order, the user sees one message per call, and
    ''' fixing it can reveal the next.
    ''' </summary>
    Public Function ValidateControlsComplexAddresses(ByVal lsRecord As String, ByVal Mode As String, ByVal FotosVoorComplexAddress As ListBox) As Boolean

        Dim ValidateComplexAddresses As Boolean = False
        ' Report mode takes precedence over the mode flag. The key is VerplRap in report mode,
        ' otherwise VerplWVB in work preparation and VerplINV in inventory.
        Dim ls As String = "VerplWVB"

        If gsRALVORIAAlgemeen.IsyriLinrAsbestRapportage Then
            ls = "VerplRap"
        Else
            If Not gbModusVoorbereiding Then ls = "VerplINV"
        End If

        If Mode = "AD" Then
            ' For addresses the postcode field is checked unconditionally, without consulting the
            ' show/hide settings.
            If gsRALVORIAGeneral.GetField(lsRecord, 7) = "" Then
                MsgBox(gsRALVORIAGeneral.SetText(24, gsTranslationRALVORIAAsbestos(24), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                Return False
            End If
        End If

        If Mode = "CD" Then
            ' A field counts as required only when its Show value is not "0" and its mode key is
            ' "1". Both lookups default to "1", so a missing section makes the field required. For
            ' example, Show=1 with VerplINV=0 skips the check in inventory mode.
            If IniFileShowHideSettings.GetString("ComplexComplexdeelPlaats", "Show", "1") <> "0" Then
                If IniFileShowHideSettings.GetString("ComplexComplexdeelPlaats", ls, "1") = "1" Then
                    If gsRALVORIAGeneral.GetField(lsRecord, 8) = "" Then
                        MsgBox(gsRALVORIAGeneral.SetText(36, gsTranslationRALVORIAAsbestos(36), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                        Return False
                    End If
                End If
            End If
        End If

        If Mode = "CD" Then
            ' Same two-step rule as for the place field, applied to the
            ' ComplexComplexdeelOmschrijving section and field 9.
            If IniFileShowHideSettings.GetString("ComplexComplexdeelOmschrijving", "Show", "1") <> "0" Then
                If IniFileShowHideSettings.GetString("ComplexComplexdeelOmschrijving", ls, "1") = "1" Then
                    If gsRALVORIAGeneral.GetField(lsRecord, 9) = "" Then
                        MsgBox(gsRALVORIAGeneral.SetText(37, gsTranslationRALVORIAAsbestos(37), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                        Return False
                    End If
                End If
            End If
        End If

        ' The explanation check runs for every Mode, not only "AD" and "CD".
        If IniFileShowHideSettings.GetString("ComplexAdresToelichting", "Show", "1") <> "0" Then
            If IniFileShowHideSettings.GetString("ComplexAdresToelichting", ls, "1") = "1" Then
                If gsRALVORIAGeneral.GetField(lsRecord, 10) = "" Then
                    MsgBox(gsRALVORIAGeneral.SetText(25, gsTranslationRALVORIAAsbestos(25), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
                    Return False
                End If
            End If
        End If

        If IniFileShowHideSettings.GetString("ComplexAdressFoto", ls, "1") = "1" Or IniFileShowHideSettings.GetString("ComplexAdressFoto", ls, "1") = "2" Then
            Dim liNrFotos = 0
            If FotosVoorComplexAddress.Items.Count > 0 Then
                For liTeller As Integer = 1 To FotosVoorComplexAddress.Items.Count
                    liNrFotos += 1
                Next
            End If
            If gsRALVORIAGeneral.GetField(lsRecord, 10) = "" Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes a complete plan section for a pre-2017 investigation type into OnderzoeksOpzet.ini.
    ''' It also derives two per-type show/hide files from the generic ShowHide.ini and
    ''' ShowHideRapportage.ini. Addition names the derived files, so "TypeA" gives
    ''' ShowHide_TypeA.ini and ShowHideRapportage_TypeA.ini. The section is marked Pre2017=1 and
    ''' Default=1, is used for neither addresses nor complexes, and repeats Description as
    ''' description, short description and overview.
    ''' </summary>
    Public Sub InvestigationPlansCreatePre2017Section(SectionName As String, Addition As String, Description As String, Type As String, lsID As String)

        Dim ls1 As String
        Dim ls2 As String
        Dim ls3 As String
        Dim lsDefZichtbaarheid As String
        Dim x1 As Integer = 0
        Dim iniOnderzoeksOpzet As New iniFile(gsDirConfigCentral & "OnderzoeksOpzet.ini")

        With iniOnderzoeksOpzet

            ' lsID is written as given. The plan checks behind messages 40 and 43 expect IDs to be
            ' present and unique, so the caller must supply one that is not in use.
            .WriteString(SectionName, "UniqueID", lsID)
            .WriteString(SectionName, "Type", Type)
            .WriteString(SectionName, "Description", Description)
            .WriteString(SectionName, "ShortDescription", Description)
            .WriteString(SectionName, "Overview", Description)
            .WriteString(SectionName, "Pre2017", "1")
            .WriteString(SectionName, "UseForAddress", "0")
            .WriteString(SectionName, "UseForComplex", "0")
            .WriteString(SectionName, "Norm", "SC540:2011")
            .WriteString(SectionName, "Default", "1")

            ' ShowHide file
            'ShowHide = ShowHide_TypeA.ini
            'ShowHideRapportage = ShowHideRapportage_<onderzoek>.ini

            'First for the ShowHide files for different inventory types (TypeA, TypeB and Combined)
            If System.IO.File.Exists(gsDirConfigCentral & "ShowHide.ini") Then
                ' The copy overwrites an existing derived file and has to come before the writes
                ' below. Copying afterwards would replace the per-type adjustments with the
                ' generic settings.
                File.Copy(gsDirConfigCentral & "ShowHide.ini", gsDirConfigCentral & "ShowHide_" & Addition & ".ini", True)
            End If

            ' The section stores only the file name, which is resolved against gsDirConfigCentral
            ' just as the copy above is.
            .WriteString(SectionName, "ShowHide", "ShowHide_" + Addition + ".ini")

            'Change the ShowHide_<ADDITION>.ini as needed
            Dim iniShowHide As New iniFile(gsDirConfigCentral & "ShowHide_" & Addition & ".ini")

            ' Fixed overrides for the work-preparation and inventory modes: BronRisicoKlasse3
            ' stays visible but optional. The other five sections are hidden and not required.
            iniShowHide.WriteString("BronRisicoKlasse3", "Show", "1")
            iniShowHide.WriteString("BronRisicoKlasse3", "VerplWvb", "0")
            iniShowHide.WriteString("BronRisicoKlasse3", "VerplInv", "0")

            iniShowHide.WriteString("TechnischVerantwoordelijke", "Show", "0")
            iniShowHide.WriteString("TechnischVerantwoordelijke", "VerplWvb", "0")
            iniShowHide.WriteString("TechnischVerantwoordelijke", "VerplInv", "0")

            iniShowHide.WriteString("DoelRapportToelichting", "Show", "0")
            iniShowHide.WriteString("DoelRapportToelichting", "VerplWvb", "0")
            iniShowHide.WriteString("DoelRapportToelichting", "VerplInv", "0")

            iniShowHide.WriteString("VooronderzoekVoldoet", "Show", "0")
            iniShowHide.WriteString("VooronderzoekVoldoet", "VerplWvb", "0")
            iniShowHide.WriteString("VooronderzoekVoldoet", "VerplInv", "0")

            iniShowHide.WriteString("ConformWerkplan", "Show", "0")
            iniShowHide.WriteString("ConformWerkplan", "VerplWvb", "0")
            iniShowHide.WriteString("ConformWerkplan", "VerplInv", "0")

            iniShowHide.WriteString("VeiligheidsmiddelenVoldoet", "Show", "0")
            iniShowHide.WriteString("VeiligheidsmiddelenVoldoet", "VerplWvb", "0")
            iniShowHide.WriteString("VeiligheidsmiddelenVoldoet", "VerplInv", "0")

            'Second for the ShowHideRappportage files for different inventory types (TypeA, TypeB and Combined)
            If System.IO.File.Exists(gsDirConfigCentral & "ShowHideRapportage.ini") Then
                ' Same copy-then-adjust order as for ShowHide.ini, this time for the report
                ' settings file.
                File.Copy(gsDirConfigCentral & "ShowHideRapportage.ini", gsDirConfigCentral & "ShowHideRapportage_" & Addition & ".ini", True)
            End If

            .WriteString(SectionName, "ShowHideRapportage", "ShowHideRapportage_" + Addition + ".ini")

            'Change the ShowHideRapportage_<ADDITION>.ini as needed
            Dim iniShowHideRapportage As New iniFile(gsDirConfigCentral & "ShowHideRapportage_" & Addition & ".ini")

            ' The report file uses only the VerplRap key. It hides the same five sections plus
            ' OmvangOnderzoekToelichting, and keeps BronRisicoKlasse3 visible and optional.
            iniShowHideRapportage.WriteString("BronRisicoKlasse3", "Show", "1")
            iniShowHideRapportage.WriteString("BronRisicoKlasse3", "VerplRap", "0")

            iniShowHideRapportage.WriteString("TechnischVerantwoordelijke", "Show", "0")
            iniShowHideRapportage.WriteString("TechnischVerantwoordelijke", "VerplRap", "0")

            iniShowHideRapportage.WriteString("DoelRapportToelichting", "Show", "0")
            iniShowHideRapportage.WriteString("DoelRapportToelichting", "VerplRap", "0")

            iniShowHideRapportage.WriteString("VooronderzoekVoldoet", "Show", "0")
            iniShowHideRapportage.WriteString("VooronderzoekVoldoet", "VerplRap", "0")

            iniShowHideRapportage.WriteString("ConformWerkplan", "Show", "0")
            iniShowHideRapportage.WriteString("ConformWerkplan", "VerplRap", "0")

            iniShowHideRapportage.WriteString("VeiligheidsmiddelenVoldoet", "Show", "0")
            iniShowHideRapportage.WriteString("VeiligheidsmiddelenVoldoet", "VerplRap", "0")

            iniShowHideRapportage.WriteString("OmvangOnderzoekToelichting", "Show", "0")
            iniShowHideRapportage.WriteString("OmvangOnderzoekToelichting", "VerplRap", "0")

            ' The Veldwerk entry under ShowTab is set to "0" for the report settings of this plan
            ' type.
            iniShowHideRapportage.WriteString("ShowTab", "Veldwerk", "0")

        End With

    End Sub

    ''' <summary>
    ''' Writes the default current-norm plan section for complexes or addresses into
    ''' OnderzoeksOpzet.ini. Description is matched case-insensitively against "complex" and
    ''' "address". That choice selects texts 55–57 or 58–60 and which of UseForComplex and
    ''' UseForAddress is "1"; both branches set Default to "1". Type is written empty and Pre2017
    ''' "0". No show/hide files are derived, unlike the pre-2017 variant.
    ''' </summary>
    Public Sub InvestigationPlansCreateSection(SectionName As String, Addition As String, Description As String, lsID As String)

        Dim ls1 As String
        Dim ls2 As String
        Dim ls3 As String
        Dim lsOverview As String
        Dim lsDescription As String
        Dim lsSoort As String
        Dim lsDefZichtbaarheidComplex As String
        Dim lsDefZichtbaarheidAddress As String
        Dim lsShowHideRapportageComplex As String
        Dim lsShowHideRapportageAddress As String
        Dim lsUseForComplex As String
        Dim lsUseForAddress As String
        Dim lsDefault As String
        Dim x1 As Integer = 0
        Dim iniOnderzoeksOpzet As New iniFile(gsDirConfigCentral & "OnderzoeksOpzet.ini")

        With iniOnderzoeksOpzet

            If Description.ToLower = "complex" Then
                lsDescription = gsRALVORIAGeneral.SetText(55, gsTranslationRALVORIAAsbestos(55), gsShowTranslationNumbers)
                lsOverview = gsRALVORIAGeneral.SetText(56, gsTranslationRALVORIAAsbestos(56), gsShowTranslationNumbers)
                lsSoort = gsRALVORIAGeneral.SetText(57, gsTranslationRALVORIAAsbestos(57), gsShowTranslationNumbers)
                lsUseForAddress = "0"
                lsUseForComplex = "1"
                lsDefault = "1"
            ElseIf Description.ToLower = "address" Then
                lsDescription = gsRALVORIAGeneral.SetText(58, gsTranslationRALVORIAAsbestos(58), gsShowTranslationNumbers)
                lsOverview = gsRALVORIAGeneral.SetText(59, gsTranslationRALVORIAAsbestos(59), gsShowTranslationNumbers)
                lsSoort = gsRALVORIAGeneral.SetText(60, gsTranslationRALVORIAAsbestos(60), gsShowTranslationNumbers)
                lsUseForAddress = "1"
                lsUseForComplex = "0"
                lsDefault = "1"
            End If

            ' The local names cross over here: lsOverview (text 56 or 59) goes to ShortDescription
            ' and lsSoort (text 57 or 60) goes to Overview.
            .WriteString(SectionName, "UniqueID", lsID)
            .WriteString(SectionName, "Type", "")
            .WriteString(SectionName, "Description", lsDescription)
            .WriteString(SectionName, "ShortDescription", lsOverview)
            .WriteString(SectionName, "Overview", lsSoort)
            .WriteString(SectionName, "Pre2017", "0")
            .WriteString(SectionName, "UseForAddress", lsUseForAddress)
            .WriteString(SectionName, "UseForComplex", lsUseForComplex)
            .WriteString(SectionName, "Norm", "Werkveldspecifiek certificatieschema voor de Procescertificaten Asbestinventarisatie en Asbestverwijdering, zoals opgenomen in bijlage XIIIa van de Arbeidsomstandighedenregeling")
            .WriteString(SectionName, "Default", lsDefault)

        End With

    End Sub

    ''' <summary>
    ''' Lays out the drawing tab of the project-drawings form. It applies the same mode-dependent
    ''' coloring and font rules as SetControlsComplexAddresses, here to the name and document boxes.
    ''' Rows are then stacked downward from 20, each advancing by the control height plus 7, with 5
    ''' extra pixels added between the groups.
    ''' </summary>
    Public Sub SetControlsProjectDrawings(ByRef lvForm As ProjectDrawings)

        Dim lcColor As Color
        If (gbModusVoorbereiding And gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding.ToLower <> "geen") Or (Not gbModusVoorbereiding And gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie.ToLower <> "geen") Then

            If gbModusVoorbereiding Then
                ' Fallback color, tolerant conversion and the "16777215" mapping to white work
                ' exactly as in the address layout.
                lcColor = Color.FromArgb(-10281)
                On Error Resume Next
                lcColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding)
                On Error GoTo 0
                If gsRALVORIAAlgemeen.lsBackcolorVerplichtWerkvoorbereiding = "16777215" Then lcColor = Color.White
            Else
                lcColor = Color.FromArgb(-10281)
                On Error Resume Next
                lcColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie)
                On Error GoTo 0
                If gsRALVORIAAlgemeen.lsBackcolorVerplichtInventarisatie = "16777215" Then lcColor = Color.White
            End If

            lvForm.txtName.BackColor = lcColor
            lvForm.txtDocument.BackColor = lcColor

        End If

        ' In inventory mode with the alternative flag set, the treeview gets its own font and the
        ' text boxes and type combo box get the shared inventory font.
        If Not gbModusVoorbereiding And gbSetAlternativeFontInventarisatie Then
            lvForm.treeOverzicht.Font = gfFontInventarisatieTreeview
            lvForm.txtExplanation.Font = gfFontInventarisatie
            lvForm.txtName.Font = gfFontInventarisatie
            lvForm.txtDocument.Font = gfFontInventarisatie
            lvForm.txtCode.Font = gfFontInventarisatie
            lvForm.txtExplanation.Font = gfFontInventarisatie
            lvForm.cmbTypeDrawing.Font = gfFontInventarisatie
        End If

        ' The scroll position is reset first so the Top values below are measured from the top of
        ' the tab page.
        lvForm.tabpageAddress.AutoScrollPosition = New Point(0, 0)

        Dim liTop As Integer = 20

        lvForm.lblName.Top = liTop
        lvForm.txtName.Top = liTop - 1

        ' Example with a 20-pixel name box: 20 + 20 + 7 = 47, and the extra 5 gives 52 for the
        ' document row.
        liTop = lvForm.lblName.Top + lvForm.txtName.Height + 7
        liTop = liTop + 5

        ' When the buttons are taller than the document box, the buttons define the row height and
        ' the label and box are centered on them. Example: liTop 52, button 30 and box 20 give
        ' label 57, box 55 and next liTop 89, which becomes 94 after the extra 5. An odd height
        ' difference produces a half pixel that is rounded when stored in the Integer Top.
        If lvForm.btnTakePicture.Height > lvForm.txtDocument.Height Then

            lvForm.btnTakePicture.Top = liTop
            lvForm.btnSelectDocumentProjectDrawing.Top = liTop
            lvForm.btnEmptyDocumentProjectDrawing.Top = liTop
            lvForm.btnOpenDocument.Top = liTop
            lvForm.btnEditRALVORIAMarker.Top = liTop

            lvForm.lblDocument.Top = (liTop + ((lvForm.btnTakePicture.Height - lvForm.txtDocument.Height) / 2))
            lvForm.txtDocument.Top = lvForm.lblDocument.Top - 2
            liTop = lvForm.btnTakePicture.Top + lvForm.btnTakePicture.Height + 7

        Else

            ' Otherwise the document label and box are not moved, and liTop continues below the
            ' label's current position.
            liTop = lvForm.lblDocument.Top + lvForm.txtDocument.Height + 7

        End If

        liTop = liTop + 5

        ' liTop is handed to each settings call with 5 added in between. Each call shows or hides
        ' its label, control and, for the explanation, the standard-text button, depending on the
        ' named section.
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectDrawingsType", "1", liTop, lvForm.lblTypeDrawing, lvForm.cmbTypeDrawing)

        liTop = liTop + 5

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectDrawingsCode", "1", liTop, lvForm.lblCode, lvForm.txtCode)

        liTop = liTop + 5

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectDrawingsExplanation", "1", liTop, lvForm.lblExplanation, lvForm.txtExplanation, lvForm.btnStandaardtekstenDescription)

    End Sub

    ''' <summary>
    ''' Converts one PDF into JPG page images and adds each page to the drawing list. The work
    ''' happens in a new timestamped temp folder, which receives the Ghostscript files from
    ''' gsDirProgram and a copy of the PDF named after Repeat. Each output page is copied into
    ''' gsDirProject under a unique name, added through ProjectDrawingsAddRecordSub, and listed in
    ''' Listbox when one is given. Setup failures append the file and message to PDFConversieError
    ''' and return False. A failed page is appended there too, but the remaining pages are still
    ''' processed.
    ''' </summary>
    Public Function ProjectDrawingsConvertPDFToGraphicsSub(ByRef giNrTekeningenProject As Integer, ByRef gsTekeningenProject() As String, ByVal FileToProcess As String, ByRef PDFConversieError As String, ByVal Repeat As Integer, ByRef Listbox As ListBox) As Boolean

#Region "Locaal werken in een Temp-map"
        'Writing Settings

        'om ghostscript te kunnen gebruiken, moeten de volgende files in de projectfolder worden geplaatst:
        'gswin32.exe
        'gsdll32.dll
        'gsdll32.lib

        'Anders doet ie zn werk niet!!!!

        Dim sResult As Boolean = True
        Dim sFileName As String
        Dim sNewFileName As String
        Dim sExtension As String
        Dim Curdir1 As String = ""
        Dim lsWerkmap As String = ""
        Dim lsInstalledFilesDirectory As String
        Dim TekeningenProjectOld As String
        Dim FotosProjectOld As String

        ' The folder name is the current time to the hundredth of a second (yyyyMMddHHmmssff)
        ' under the user's temp path. It ends with a backslash so file names can be appended
        ' directly.
        lsWerkmap = gsRALVORIAGeneral.ProperPath(Path.GetTempPath) & Format(Now(), "yyyyMMddHHmmssff") & "\"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("lsWerkmap=" & lsWerkmap)
        Try
            ' If the folder cannot be created, nothing else is done. The error text is prefixed
            ' with FileToProcess so several failed PDFs can share one error string.
            Directory.CreateDirectory(lsWerkmap)
        Catch ex As Exception
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
            PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
            Return False
        End Try

        If sResult Then
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Correct aangemaakt")
            lsInstalledFilesDirectory = gsDirProgram
            Try
                ' Files missing from gsDirProgram are skipped without an error. The conversion
                ' continues only if gswin32.exe ended up in the work folder; otherwise the
                ' function falls through to the cleanup and returns True without adding pages.
                If File.Exists(lsInstalledFilesDirectory & "gswin32.exe") Then File.Copy(lsInstalledFilesDirectory & "gswin32.exe", lsWerkmap & "gswin32.exe")
                If File.Exists(lsInstalledFilesDirectory & "gsdll32.dll") Then FileCopy(lsInstalledFilesDirectory & "gsdll32.dll", lsWerkmap & "gsdll32.dll")
                If File.Exists(lsInstalledFilesDirectory & "gsdll32.lib") Then FileCopy(lsInstalledFilesDirectory & "gsdll32.lib", lsWerkmap & "gsdll32.lib")
            Catch ex As Exception
                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
                PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
                Return False
            End Try

            If sResult Then

                If File.Exists(lsWerkmap & "gswin32.exe") Then

                    If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Plaatsen gelukt!")
                    'oude diskdrive en path bewaren zodat deze na dit process weer kunnen worden teruggezet
                    Curdir1 = CurDir()
                    Try
                        ' ChDrive takes the first character of the temp path, so it runs only
                        ' when the temp path starts with a drive letter; a path without one keeps
                        ' the current drive.
                        If Mid(lsWerkmap, 2, 1) = ":" Then ChDrive(UCase(Left(lsWerkmap, 1)) & ":")
                        ' The current directory is switched to the work folder because the
                        ' Ghostscript arguments below refer to the input PDF and the output
                        ' pattern by bare file name.
                        ChDir(lsWerkmap)
                    Catch ex As Exception
                        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
                        PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
                        Return False
                    End Try

                    If sResult Then
                        'PDF in wekmap kopiëren
                        Dim lsResolution As String = "450"
                        Dim iniFileAlgemeen As New iniFile(gsDirConfigCentral & "ConfigAlgemeen.ini")
                        ' GetInteger falls back to 450 when the key is missing. The value is
                        ' placed after Ghostscript's -r switch, which sets the rendering
                        ' resolution in dots per inch.
                        lsResolution = iniFileAlgemeen.GetInteger("ProjectDrawing", "PDFConversionResolution", 450)
                        Try
                            ' The PDF is copied under the name "<Repeat>.pdf", so Repeat 3 gives
                            ' 3.pdf. The same number appears in the output names below.
                            File.Copy(FileToProcess, lsWerkmap & Repeat & ".pdf")
                        Catch ex As Exception
                            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
                            PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
                            Return False
                        End Try
                        If sResult Then
                            If File.Exists(lsWerkmap & Repeat & ".pdf") Then
                                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("PDF correct naar werkmap verplaatst=" & lsWerkmap & Repeat & ".pdf")
                                Dim lsCommand As String = ""
                                ' With lsFlagPDF at "0", the jpeg device is chosen and the outputs
                                ' get a .JPG extension. Example for Repeat 3 and resolution 450:
                                ' -dBATCH -dNOPAUSE -sDEVICE=jpeg -r450
                                ' -sOUTPUTFILE=JPGOUT_03_%03d.JPG 3.pdf. Ghostscript replaces %03d
                                ' with the page number, giving JPGOUT_03_001.JPG,
                                ' JPGOUT_03_002.JPG and so on, while -dBATCH and -dNOPAUSE make it
                                ' exit without prompting.
                                Dim lsFlagPDF As String = "0"
                                If lsFlagPDF = "1" Then
                                    lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=png256 -r" & lsResolution & " "
                                ElseIf lsFlagPDF = "2" Then
                                    lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=png16m -r" & lsResolution & " "
                                ElseIf lsFlagPDF = "3" Then
                                    lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=pdfwrite -r" & lsResolution & " "
                                Else
                                    lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=jpeg -r" & lsResolution & " "
                                End If
                                If lsFlagPDF = "3" Then
                                    lsCommand = lsCommand & "-sOUTPUTFILE=JPGOUT_" & Format(Repeat, "00") & "_%03d.PDF "
                                Else
                                    lsCommand = lsCommand & "-sOUTPUTFILE=JPGOUT_" & Format(Repeat, "00") & "_%03d.JPG "
                                End If
                                lsCommand = lsCommand & Repeat & ".pdf"
                                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("lsCommand=" & lsCommand)
                                Try
                                    ' UseShellExecute must be False for .NET to allow
                                    ' RedirectStandardOutput. Ghostscript is started directly from
                                    ' the work-folder copy.
                                    Dim startInfo As New ProcessStartInfo(lsWerkmap & "gswin32.exe", lsCommand)
                                    startInfo.RedirectStandardOutput = True
                                    startInfo.WindowStyle = ProcessWindowStyle.Normal
                                    startInfo.UseShellExecute = False
                                    Dim myProcess As Process = Process.Start(startInfo)

                                    ' Its progress output is read to the end, so a full pipe cannot stop it.
                                    ' WaitForExit blocks the calling thread until Ghostscript has
                                    ' finished all pages. No timeout is set.
                                    myProcess.StandardOutput.ReadToEnd()
                                    myProcess.WaitForExit()

                                Catch ex As Exception
                                    If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
                                    PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
                                    Return False
                                End Try
                                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Aanmaken afgerond")
                                If sResult Then
                                    Dim getDir As New DirectoryInfo(lsWerkmap)
                                    Dim theFile As FileInfo() = getDir.GetFiles("O_" & gsProjnaam & "_*.XML", SearchOption.TopDirectoryOnly)
                                    ' Output pages are found by the JPGOUT_ prefix with the
                                    ' two-digit Repeat. The page counter in the new names follows
                                    ' the order of this array.
                                    If lsFlagPDF = "3" Then
                                        theFile = getDir.GetFiles("JPGOUT_" & Format(Repeat, "00") & "_*.PDF*", SearchOption.TopDirectoryOnly)
                                    Else
                                        theFile = getDir.GetFiles("JPGOUT_" & Format(Repeat, "00") & "_*.JPG*", SearchOption.TopDirectoryOnly)
                                    End If
                                    ' When Ghostscript produced no pages, no drawings are added
                                    ' and nothing is appended to PDFConversieError.
                                    If theFile.Length > 0 Then
                                        sFileName = FileToProcess
                                        ' The file name is cut off after the last backslash or slash, so
                                        ' "C:\plans\floor.pdf" becomes "floor.pdf" before the
                                        ' extension is removed.
                                        If sFileName.LastIndexOfAny({"\"c, "/"c}) > 0 Then
                                            sFileName = sFileName.Substring(sFileName.LastIndexOfAny({"\"c, "/"c}) + 1)
                                        End If
                                        ' A name ending in ".jpeg" loses five characters and any
                                        ' other name loses four, so "floor.pdf" becomes "floor".
                                        If sFileName.ToLower.EndsWith(".jpeg".ToLower) Then
                                            sFileName = sFileName.Substring(0, sFileName.Length - 5)
                                        Else
                                            sFileName = sFileName.Substring(0, sFileName.Length - 4)
                                        End If

                                        For f = 0 To theFile.Length - 1
                                            Try
                                                System.Threading.Thread.Sleep(100)
                                                sExtension = theFile(f).FullName
                                                ' The new name combines the project name, the source
                                                ' name and a page counter. Its extension is the last
                                                ' three characters of the output path, here JPG.
                                                ' Example: project P1, floor.pdf, first page gives
                                                ' P1_floor_1.JPG. If that already exists in
                                                ' gsDirProject, h advances to P1_floor_2.JPG and so
                                                ' on, and the drawing title takes the same counter
                                                ' (floor_1 or floor_2).
                                                sNewFileName = gsProjnaam & "_" & sFileName & "_" & f + 1 & "." & sExtension.Substring(sExtension.Length - 3)
                                                Dim h As Integer = f + 1
                                                Do While File.Exists(gsDirProject & sNewFileName)
                                                    h = h + 1
                                                    sNewFileName = gsProjnaam & "_" & sFileName & "_" & h & "." & sExtension.Substring(sExtension.Length - 3)
                                                Loop
                                                Try
                                                    'kopieren naar project en toevoegen aan gsTekeningenProject
                                                    File.Copy(theFile(f).FullName, gsDirProject & sNewFileName)
                                                    ' An empty UniqueID makes
                                                    ' ProjectDrawingsAddRecordSub stamp a new one from
                                                    ' the current time, so each page gets its own
                                                    ' record. Copy and record are inside the same Try,
                                                    ' so a failed copy adds no record.
                                                    ProjectDrawingsAddRecordSub(giNrTekeningenProject, gsTekeningenProject, sFileName & "_" & h, sNewFileName, "")
                                                    If Not IsNothing(Listbox) Then
                                                        ' The list box is optional; passing Nothing still
                                                        ' records the pages in gsTekeningenProject.
                                                        Listbox.Items.Add(sFileName & "_" & h)
                                                    End If
                                                Catch ex As Exception
                                                    If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
                                                    PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
                                                End Try
                                            Catch ex As Exception
                                                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error=" & ex.Message)
                                                PDFConversieError = PDFConversieError & FileToProcess & " Error=" & ex.Message
                                            End Try
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Cleanup removes every file returned by Dir and then the folder itself. Any failure here
        ' is ignored, which leaves the folder in the temp path.
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Verwijder map")
        Try
            Dim lsFile As String
            'eerst alle files verwijderen
            lsFile = Dir(lsWerkmap & "*.*", FileAttribute.Normal)
            Do Until lsFile = ""
                Kill(lsWerkmap & lsFile)
                lsFile = Dir()
            Loop
            'daarna de folder zelf
            RmDir(lsWerkmap)
        Catch ex As Exception
        End Try

        ' The directory is restored only when the work folder was entered. ChDrive uses just the
        ' first letter of its argument, so the whole saved path followed by ":" still selects the
        ' saved drive.
        If Curdir1 <> "" Then
            Try
                'de diskdrive en path weer terugzetten naar de orginele
                If Mid(Curdir1, 2, 1) = ":" Then ChDrive(UCase(Curdir1) & ":")
                ChDir(Curdir1)
            Catch ex As Exception
            End Try
        End If
        ' Reaching this point returns True. Page-level failures are reported only through
        ' PDFConversieError, which callers have to inspect separately.
        Return sResult

#End Region

    End Function

    ''' <summary>
    ''' Appends one drawing record and raises the count. The record format is
    ''' 54|Title|Filename|||UniqueID|Type|, with two empty fields between the file name and the ID.
    ''' UniqueID is ByRef, so a blank one is replaced with a timestamp that the caller also
    ''' receives. The array grows by one slot per call. With count 3, the count becomes 4, the array
    ''' is resized to upper bound 4 keeping its entries, and the record lands at index 4; index 0
    ''' stays unused.
    ''' </summary>
    Public Sub ProjectDrawingsAddRecordSub(ByRef giNrTekeningenProject As Integer, ByRef gsTekeningenProject() As String, Title As String, Filename As String, ByRef UniqueID As String)

        If IsNothing(UniqueID) OrElse UniqueID.Trim = "" Then
            UniqueID = Format(Now, "yyyyMMddHHmmssff")
        End If
        Dim lsTekeningenProject As String = "54|" & Title & "|" & Filename & "|||" & UniqueID & "|"
        Dim lsType As String = ""
        ' The type is field 1 of the first line in DrawingsType.dat whose field 2 is "1". Lines
        ' are split on CR+LF and read with the system default encoding. Read errors are
        ' suppressed, which leaves saItems1 as Nothing so the default type below is used.
        If File.Exists(gsDirConfigCentral & "DrawingsType.dat") Then

            On Error Resume Next
            Dim fs1 As New FileStream(gsDirConfigCentral & "DrawingsType.dat", FileMode.Open, FileAccess.Read)
            Dim sr1 As New StreamReader(fs1, Encoding.Default)
            Dim saItems1() As String
            saItems1 = Split(sr1.ReadToEnd(), vbCrLf)
            sr1.Close()
            fs1.Close()
            On Error GoTo 0

            If Not IsNothing(saItems1) Then
                If saItems1.Length > 0 Then
                    For i As Integer = 0 To saItems1.Length - 1
                        If Not IsNothing(saItems1(i)) Then
                            If saItems1(i).Trim <> "" Then
                                If gsRALVORIAGeneral.GetField(saItems1(i), 2) = "1" Then
                                    lsType = gsRALVORIAGeneral.GetField(saItems1(i), 1)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If

        End If
        ' The fallback is text 336. SetText gets "0" here instead of gsShowTranslationNumbers.
        If lsType = "" Then
            lsType = gsRALVORIAGeneral.SetText(336, gsTranslationRALVORIAAsbestos(336), "0") '"Situatieschets"
        End If
        lsTekeningenProject = lsTekeningenProject & lsType & "|"
        giNrTekeningenProject += 1
        ReDim Preserve gsTekeningenProject(giNrTekeningenProject)
        gsTekeningenProject(giNrTekeningenProject) = lsTekeningenProject

    End Sub

    ''' <summary>
    ''' Returns False at the first missing required element of a source record (a 5-record), checked
    ''' in a fixed order. Fields 26 and 27 come first (BronHoeveelheidMateriaal). Fields 13
    ''' (BronBereikbaarheid) and 14 (BronBevestiging) follow, except in report mode. The required
    ''' photo count comes last. Modus is the ShowHide key of the current mode, such as VerplWvb,
    ''' VerplInv or VerplRap, and is passed on to CheckRequired.
    ''' </summary>
    Public Function CheckValidationBronOK(ls5Record As String, BronIndex As String, iniShowHide As iniFile, Modus As String, Nr10Records As Integer, ls10Records As String()) As Boolean

        ' The "YY" default makes CheckRequired skip the Show test, so fields 26 and 27 are
        ' required whenever the mode key says so, even if the section is hidden. The String result
        ' is converted to Boolean here: "0" is False and "1" is True.
        If CheckRequired("BronHoeveelheidMateriaal", "YY", iniShowHide, Modus) Then
            If gsRALVORIAGeneral.GetField(ls5Record, 26) = "" OrElse gsRALVORIAGeneral.GetField(ls5Record, 27) = "" Then
                Return False
            End If
        End If
        ' The comparison is case-insensitive, so "VERPLRAP" also skips the two checks below.
        If Modus.ToLower <> "Verplrap".ToLower Then
            If CheckRequired("BronBereikbaarheid", "1", iniShowHide, Modus) Then
                If gsRALVORIAGeneral.GetField(ls5Record, 13) = "" Then
                    Return False
                End If
            End If
            If CheckRequired("BronBevestiging", "1", iniShowHide, Modus) Then
                If gsRALVORIAGeneral.GetField(ls5Record, 14) = "" Then
                    Return False
                End If
            End If
        End If

        Dim liNrFotos = 0
        Dim lsTemp As String = "" '= iniShowHide.GetString("Bron", "Show", "") probeert 0 en 1 te herkennen en om te zetten in boolean! Dat is niet gewenst!
        ' The photo key holds "0" for no photo, "1" for at least one, or a number N for at least
        ' N. An empty value counts as "0". A non-numeric value or a number below 1 becomes a
        ' requirement of one. For example, "3" needs three matching photo records and "x" needs
        ' one.
        lsTemp = iniShowHide.GetString("BronFotoAfbeelding", Modus, "0")
        If lsTemp = "" Then lsTemp = "0"
        If lsTemp <> "0" And lsTemp <> "1" Then
            Try
                liNrFotos = CInt(lsTemp)
            Catch ex As Exception
            End Try
            If liNrFotos < 1 Then liNrFotos = 1
        End If

        If lsTemp <> "" And lsTemp <> "0" Then

            Dim FoundFotos As Boolean = False
            Dim liNrFotosFound As Integer = 0
            ' A photo record matches when it starts with "10|", BronIndex and "|", and its field
            ' 10 equals field 2 of the source record. ls10Records is read from index 1 to
            ' Nr10Records, and counting stops once the required number is reached.
            If Nr10Records > 0 Then
                For i As Integer = 1 To Nr10Records
                    If ls10Records(i).StartsWith("10|" & BronIndex & "|") Then
                        If gsRALVORIAGeneral.GetField(ls10Records(i), 10) = gsRALVORIAGeneral.GetField(ls5Record, 2) Then
                            liNrFotosFound = liNrFotosFound + 1
                            If lsTemp = "1" OrElse lsTemp = "0" OrElse liNrFotosFound >= liNrFotos Then
                                FoundFotos = True
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
            If Not FoundFotos Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns a ShowHide section's required flag for one mode as a string, or "0" when the section
    ''' is hidden. Visibility means Show, read with lsDefZichtbaarheid as its default, equals "1". A
    ''' default of "-99999" or one beginning with "YY" skips that test. The mode key is then
    ''' returned with default "0". Examples: Show=0 gives "0"; Show=1 with VerplINV=1 gives "1"; a
    ''' missing section with default "1" and no mode key gives "0".
    ''' </summary>
    Public Function CheckRequired(lsSection As String, lsDefZichtbaarheid As String, iniShowHide As iniFile, Modus As String) As String
        If lsDefZichtbaarheid.StartsWith("YY") Then
        Else
            If Not (iniShowHide.GetString(lsSection, "Show", lsDefZichtbaarheid) = "1" Or lsDefZichtbaarheid = "-99999") Then
                Return "0"
            End If
        End If
        Dim lsTemp As String = iniShowHide.GetString(lsSection, Modus, "0")
        Return lsTemp
    End Function

    ''' <summary>
    ''' Loads the rows Query selects from the Jet database at lsDbSource. For each row with a
    ''' non-null ID it sets Archief to "1" for ARCHIVE or "0" for DEARCHIVE. It sets ArchiefFolder
    ''' unless LocationArchiveFolder is "NONE", and writes LocationFolder into the column named by
    ''' FieldNameLocation. The changes are then saved through the adapter. OleDbCommandBuilder
    ''' derives the update command from the SELECT, so Query must read one table and include its key
    ''' column.
    ''' </summary>
    Public Function ChangeRecordOfProjectDatabase(ByVal lsDbSource As String, ByVal Query As String, lsCheck As String, LocationArchiveFolder As String, LocationFolder As String, FieldNameLocation As String) As RALVORIA_Asbestos_Functions.ResultStructure_General

        Dim lsResult As RALVORIA_Asbestos_Functions.ResultStructure_General

        lsResult.Code = RALVORIA_Asbestos_Functions.ResultCode_General.OK
        lsResult.Message = ""

        Dim Command As New OleDb.OleDbCommand(Query)
        Dim dataSet As New DataSet
        Dim dataAdapter As New OleDb.OleDbDataAdapter
        Dim oConnection As New OleDb.OleDbConnection
        ' The Jet 4.0 OLE DB provider is used for the database file, with the default Admin user.
        oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDbSource
        Dim iResult As Integer
        SyncLock oConnection
            ' dbOpenConnection does not return until Open succeeds, so this call can wait as long
            ' as the database stays unavailable.
            dbOpenConnection(lsDbSource, oConnection)

            Command.CommandType = CommandType.Text
            Command.Connection = oConnection
            dataAdapter.SelectCommand = Command
            Dim cbCommandBuilder As New OleDbCommandBuilder(dataAdapter)
            Try
                ' A failing SELECT, or a failure while editing the rows, exits the function before
                ' anything is saved.
                dataAdapter.Fill(dataSet)
            Catch ex As Exception
                Exit Function
            End Try

            If dataSet.Tables.Count = 0 Then
            Else
                Try
                    If dataSet.Tables(0).Rows.Count > 0 Then
                        For i As Integer = 0 To dataSet.Tables(0).Rows.Count - 1
                            Dim dataRow As System.Data.DataRow = dataSet.Tables(0).Rows(i)
                            If Not Microsoft.VisualBasic.Information.IsDBNull(dataRow("ID")) Then

                                Dim lsTemp As String
                                If lsCheck = "ARCHIVE" Then
                                    lsTemp = "1"
                                End If
                                If lsCheck = "DEARCHIVE" Then
                                    lsTemp = "0"
                                End If
                                dataRow("Archief") = lsTemp

                                If LocationArchiveFolder <> "NONE" Then
                                    dataRow("ArchiefFolder") = LocationArchiveFolder
                                End If
                                dataRow(FieldNameLocation) = LocationFolder

                            End If
                        Next
                    End If
                Catch ex As Exception
                    Exit Function
                End Try
                Try
                    ' Update errors are swallowed, so the returned Code is OK whether or not the
                    ' rows were written.
                    dataAdapter.Update(dataSet)
                Catch
                End Try
            End If
            dataSet.Dispose()
            oConnection.Close()
            Command.Dispose()
            dataAdapter.Dispose()
        End SyncLock

        Return lsResult

    End Function

    ''' <summary>
    ''' Runs Query against the Jet database by passing it to dataAdapter.Fill, which executes the
    ''' statement even when it returns no rows. An error is logged with the ArchiveDeleteProject
    ''' prefix and otherwise ignored. Afterwards the cursor is reset to the default and pending
    ''' window messages are processed.
    ''' </summary>
    Public Function DeleteRecordOfProjectDatabase(ByVal lsDbSource As String, ByVal Query As String) As RALVORIA_Asbestos_Functions.ResultStructure_General

        Dim lsResult As RALVORIA_Asbestos_Functions.ResultStructure_General

        lsResult.Code = RALVORIA_Asbestos_Functions.ResultCode_General.OK
        lsResult.Message = ""

        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject DeleteRecordOfProjectDatabase START")
        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject lsDbSource=" & lsDbSource)
        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject lsDbSource=" & Query)

        Dim Command As New OleDb.OleDbCommand(Query)
        Dim dataSet As New DataSet
        Dim dataAdapter As New OleDb.OleDbDataAdapter
        Dim oConnection As New OleDb.OleDbConnection
        oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDbSource
        Dim iResult As Integer
        SyncLock oConnection
            dbOpenConnection(lsDbSource, oConnection)

            Command.CommandType = CommandType.Text
            Command.Connection = oConnection
            dataAdapter.SelectCommand = Command
            Dim cbCommandBuilder As New OleDbCommandBuilder(dataAdapter)
            Try
                ' Fill both executes the statement and reads any rows it returns. The DataSet is
                ' discarded immediately afterwards.
                dataAdapter.Fill(dataSet)
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("ArchiveDeleteProject Error = " & ex.Message.ToString)
            End Try
            dataSet.Dispose()

            oConnection.Close()
            Command.Dispose()
            dataAdapter.Dispose()
        End SyncLock

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        gsRALVORIAGeneral.ToLog("ArchiveDeleteProject DeleteRecordOfProjectDatabase Einde")

    End Function

    ''' <summary>
    ''' Keeps calling Open on the given connection until it succeeds, then returns a result with
    ''' Code OK. The loop has no exit other than a successful Open.
    ''' </summary>
    Public Function dbOpenConnection(ByVal lsSource As String, ByRef oConnection As OleDb.OleDbConnection) As RALVORIA_Asbestos_Functions.ResultStructure_General

        Dim lsResult As RALVORIA_Asbestos_Functions.ResultStructure_General

        lsResult.Code = RALVORIA_Asbestos_Functions.ResultCode_General.OK
        lsResult.Message = ""

        Dim bOpen As Boolean = False
        Dim bShowMessage As Boolean = False
        Dim dateInfoConfictMessage As Date = Now()

        While Not bOpen
            ' Seconds is the seconds component of the elapsed TimeSpan. Once it exceeds 5,
            ' bShowMessage stays True for the rest of the loop.
            If Not bShowMessage And DateTime.Now.Subtract(dateInfoConfictMessage).Seconds > 5 Then
                bShowMessage = True
            End If
            Try
                ' An exception, for example while the database file is in use, is caught, and the
                ' loop tries again.
                oConnection.Open()
                bOpen = True
            Catch ex As Exception
                Dim liTemp As Integer = 0
            End Try

            ' After the first few seconds, each further attempt is followed by ten 500 ms sleeps
            ' with DoEvents, about five seconds, which keeps the window responsive. Before that
            ' point the attempts repeat without any pause.
            If bShowMessage Then
                For i As Integer = 1 To 10
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Next
            End If
        End While

        Return lsResult

    End Function

    ''' <summary>
    ''' Fout melding naar een txt-bestand
    ''' </summary>
    ''' <param name="lsTekst">Tekst voor in de txt-file.</param>
    ''' <remarks></remarks>
    Public Sub ToDump(ByVal lsTekst)

        ' Does nothing unless gbMakeDataDump is set. Otherwise it appends one line, "<current
        ' time>: <text>", to gsDirConfig & gsNameLogFile, and suppresses any file error so the
        ' line is simply lost.
        If Not gbMakeDataDump Then Exit Sub

        On Error Resume Next

        Dim fnum As Integer
        ' FreeFile returns a file number that is not in use, so the append does not collide with
        ' other files opened through the VB file functions.
        fnum = FreeFile()

        FileOpen(fnum, gsDirConfig & gsNameLogFile, OpenMode.Append, , )
        PrintLine(fnum, Now.ToString & ": " & lsTekst)
        FileClose(fnum)
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Returns its argument unchanged.
    ''' </summary>
    Public Function tst(ByVal i As String) As String
        Return (i)
    End Function

    ''' <summary>
    ''' ToDump joins these two fields directly, so gsDirConfig needs a trailing separator and
    ''' gsNameLogFile only the file name.
    ''' </summary>
    Public gsDirConfig As String
    Public gsNameLogFile As String

End Module

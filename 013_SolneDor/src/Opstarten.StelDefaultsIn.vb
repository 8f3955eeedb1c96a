''' <summary>
''' Declares the program-wide globals and constants, and StelDefaultsIn gives them their starting
''' values. It picks the product name from the cloud flag, shortens the application version and sets
''' font and language defaults. It also sets control-character strings, a 22-entry character table
''' in TABOO and the paired English/Dutch name tables UKTEXT and NLTEXT. Until StelDefaultsIn runs,
''' the non-constant fields hold the language defaults (Nothing, False or 0). Several constants
''' declared here also serve as fixed slot indexes in the name tables, so their values tie the two
''' together.
''' </summary>
Module Opstarten
    Public gsDirConfig As String
    Public IniFileAsbestIni As iniFile
    ''' <summary>
    ''' Besides its own meaning, the value 50 is used in StelDefaultsIn as an index into UKTEXT and
    ''' NLTEXT. Changing it moves the ".ColumnWidth" pair to another slot and leaves slot 50 without
    ''' its entry.
    ''' </summary>
    Public Const MAXNVARSTORED As Integer = 50
    Public gsSoftwareNaam As String
    Public gsVersie As String
    ''' <summary>
    ''' Keeps Application.ProductVersion exactly as read, while gsVersie holds the shortened form
    ''' built in StelDefaultsIn.
    ''' </summary>
    Public gsVersieFull As String
    Public gbNietReageren As Boolean
    ''' <summary>
    ''' The value 60 also places the ".NextColumn" pair at slot 60 of UKTEXT and NLTEXT, so changing
    ''' it shifts that entry.
    ''' </summary>
    Public Const FTPTIMEOUT As Integer = 60
    Public gsFont As String
    Public gsngSize As Single
    Public gvStyle As System.Drawing.FontStyle
    ''' <summary>
    ''' These strings are Nothing until StelDefaultsIn runs. CR, LF, HT and ESC then each hold one
    ''' control character, and CRLF holds the two-character pair.
    ''' </summary>
    Public CRLF, SEPARATOR, TAALOPER, TAALREPT, CR, LF, ESC, HT, DLIM, SUBMODE, TABOPMAAK As String
    Public DISPFONT, PRINTFONT, FONTDEF, PROJEXT As String
    Public MMMODE, ANTMODE, NVER, NONT As Short
    Public SCRIPTOPT As Boolean
    ''' <summary>
    ''' Sets both the length of SEPARATOR (80 dashes) and the slot of the "[EditClear" pair in
    ''' UKTEXT and NLTEXT.
    ''' </summary>
    Public Const MAXPAUSES As Integer = 80
    Public WAIT, DDEFLAG, ANLOADED, COPYPROT As Boolean
    Public ZINTAFMSG As Boolean
    ''' <summary>
    ''' &amp;H20 is 32 and &amp;H40 is 64. In the shown code they are used only as the table indexes
    ''' for "[LineUp" (32) and ".LeftBorder" (64).
    ''' </summary>
    Private Const NORMAL_PRIORITY_CLASS As Integer = &H20
    Private Const IDLE_PRIORITY_CLASS As Integer = &H40

    ''' <summary>
    ''' Fills the global defaults. Three things must be set beforehand: gbModusCloud (it picks the
    ''' product name), gsRALVORIAAlgemeen (its members are assigned, so Nothing here throws a
    ''' NullReferenceException) and gsDirConfig (the ini path is built from it).
    ''' </summary>
    Public Sub StelDefaultsIn()
        ' The cloud flag only changes the product name here. That name is also handed on to
        ' gsRALVORIAAlgemeen.
        If gbModusCloud Then
            gsSoftwareNaam = "TaldaTo Asbest Cloud Rapportage 2014 Plus"
        Else
            gsSoftwareNaam = "TaldaTo Asbest Rapportage"
        End If
        gsRALVORIAAlgemeen.Activation = "YOUR_ACTIVATION_KEY"
        gsRALVORIAAlgemeen.SoftwareNaam = gsSoftwareNaam
        ' Both fields start from the same ProductVersion string. Only gsVersie is then trimmed.
        gsVersie = Application.ProductVersion
        gsVersieFull = Application.ProductVersion
        If gsVersie.EndsWith(".0") Then
            gsVersie = gsVersie.Substring(0, gsVersie.Length - 2)
        End If
        If gsVersie.EndsWith(".0") Then
            gsVersie = gsVersie.Substring(0, gsVersie.Length - 2)
        End If
        Dim Versie As String() = Split(gsVersie, ".")
        gsVersie = ""
        For Idx As Integer = 0 To Versie.Length - 1
            If Idx >= 3 Then Exit For
            If gsVersie <> "" Then gsVersie += "."
            gsVersie += Versie(Idx)
        Next

        gsFont = "Tahoma"
        gsngSize = 10

        gvStyle = System.Drawing.FontStyle.Regular

        gbNietReageren = False
        ' The file name is appended to gsDirConfig with no separator added, so gsDirConfig must
        ' already end in a path separator. Otherwise the name is glued onto the last folder name.
        IniFileAsbestIni = New iniFile(gsDirConfig & "Asbestrp.ini")

        TAALOPER = "NL"
        TAALREPT = "NL"
        SCRIPTOPT = True
        CRLF = ControlChars.CrLf
        CR = ControlChars.Cr
        LF = ControlChars.Lf
        HT = ControlChars.Tab
        ' Chr(27) is the ASCII escape character.
        ESC = Chr(27)
        WAIT = True
        ReageerUnload = True

        ' TABOO is filled at indexes 1 through 22 with accented letters, fraction, plus-minus,
        ' degree and superscript signs, and the two square brackets. Index 0 is not written here,
        ' and the array must reach at least index 22.
        TABOO(1) = "é"
        TABOO(2) = "ü"
        TABOO(3) = "ä"
        TABOO(4) = "ë"
        TABOO(5) = "ï"
        TABOO(6) = "ö"
        TABOO(7) = "ó"
        TABOO(8) = "â"
        TABOO(9) = "è"
        TABOO(10) = "Ö"
        TABOO(11) = "Ü"
        TABOO(12) = "½"
        TABOO(13) = "¼"
        TABOO(14) = "É"
        TABOO(15) = "Ä"
        TABOO(16) = "ô"
        TABOO(17) = "ò"
        TABOO(18) = "±"
        TABOO(19) = "°"
        TABOO(20) = "²"
        TABOO(21) = "["
        TABOO(22) = "]"

        ANLOADED = False
        DDEFLAG = True
        MMMODE = 2
        COPYPROT = True
        TABOPMAAK = "KLINKER"
        SUBMODE = "NORMAL"
        ZINTAFMSG = False

        ANTMODE = 0
        NVER = 0
        NONT = 0
        ' A fixed literal of alternating "=" and "-". SEPARATOR below is instead built by a loop
        ' whose length follows MAXPAUSES.
        DLIM = "=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-"
        DISPFONT = "Courier New"
        PRINTFONT = "Courier New"
        FONTDEF = "Times New Roman"
        PROJEXT = "APR"
        ' SEPARATOR starts empty and gains one dash per pass from 1 to MAXPAUSES, giving 80
        ' dashes. Raising MAXPAUSES lengthens it.
        SEPARATOR = ""
        For V As Integer = 1 To MAXPAUSES
            SEPARATOR &= "-"
        Next

        ' UKTEXT and NLTEXT are parallel: the same index holds the English and the Dutch spelling
        ' of one name. Entries begin with "[" (for example "[Bold"/"[Vet"), with "." (for example
        ' ".Name"/".Naam") or with no prefix (for example "Heading 1"/"Kop 1"). The highest index
        ' written is 124, so both arrays need an upper bound of at least 124 or the assignment
        ' throws IndexOutOfRangeException.
        UKTEXT(1) = "[Bold"
        NLTEXT(1) = "[Vet"
        UKTEXT(2) = "[EditBookmark"
        NLTEXT(2) = "[BladwBewerken"
        UKTEXT(3) = "[FormatBordersAndShading"
        NLTEXT(3) = "[OpmRandenArcering"
        UKTEXT(4) = "[FormatFont"
        NLTEXT(4) = "[OpmaakLettertype"
        UKTEXT(5) = "[FormatParagraph"
        NLTEXT(5) = "[OpmaakAlinea"
        UKTEXT(6) = "[InsertFile"
        NLTEXT(6) = "[InvoegenBestand"
        UKTEXT(7) = "[InsertFrame"
        NLTEXT(7) = "[InvoegenFrame"
        UKTEXT(8) = "[InsertPicture"
        NLTEXT(8) = "[InvoegenFiguur"
        UKTEXT(9) = "[InsertTableOfContents"
        NLTEXT(9) = "[InvoegenInhopg"
        UKTEXT(10) = "[ParaDown"
        NLTEXT(10) = "[AlineaOmlaag"
        UKTEXT(11) = "[TableColumnWidth"
        NLTEXT(11) = "[TabelKolombreedte"
        UKTEXT(12) = "[TableDeleteCells"
        NLTEXT(12) = "[TabelCellenVerwijderen"
        UKTEXT(13) = "[TableInsertTable"
        NLTEXT(13) = "[TabelTabelInvoeg"
        UKTEXT(14) = "[TableSelectColumn"
        NLTEXT(14) = "[TabelKolomSelecteren"
        UKTEXT(15) = "[TableSelectRow"
        NLTEXT(15) = "[TabelRijSelecteren"
        UKTEXT(16) = "[TableSelectTable"
        NLTEXT(16) = "[TabelSelecteren"
        UKTEXT(17) = "[TableSplit"
        NLTEXT(17) = "[TabelSplitsen"
        UKTEXT(18) = "[ToolsOptionsView"
        NLTEXT(18) = "[ExtraOptiesWeergave"
        UKTEXT(19) = "[ViewPage"
        NLTEXT(19) = "[BeeldPagina"
        UKTEXT(20) = "[ViewRuler"
        NLTEXT(20) = "[BeeldLiniaal"
        UKTEXT(21) = "[ViewToolbars"
        NLTEXT(21) = "[BeeldWerkbalken"
        UKTEXT(22) = "[Insert"
        NLTEXT(22) = "[Invoegen"
        UKTEXT(23) = "[Style"
        NLTEXT(23) = "[Opmaakprofiel"
        UKTEXT(24) = "[LineDown"
        NLTEXT(24) = "[RegelOmlaag"
        UKTEXT(25) = "[FontSize"
        NLTEXT(25) = "[Lettergrootte"
        UKTEXT(26) = "[TableHeadings"
        NLTEXT(26) = "[TabelKoppen"
        UKTEXT(27) = "[CharRight"
        NLTEXT(27) = "[TekenRechts"
        UKTEXT(28) = "[EndOfRow"
        NLTEXT(28) = "[EindeVanRij"
        UKTEXT(29) = "[StartOfRow"
        NLTEXT(29) = "[BeginVanRij"
        UKTEXT(30) = "[TableMergeCells"
        NLTEXT(30) = "[TabelCellenSamenvoeg"
        UKTEXT(31) = "[NextCell"
        NLTEXT(31) = "[volgendeCel"
        ' NORMAL_PRIORITY_CLASS is 32, so this pair fills slot 32 between the entries at 31 and
        ' 33.
        UKTEXT(NORMAL_PRIORITY_CLASS) = "[LineUp"
        NLTEXT(NORMAL_PRIORITY_CLASS) = "[RegelOmhoog"
        UKTEXT(33) = "[TableRowHeight"
        NLTEXT(33) = "[TabelRijhoogte"
        UKTEXT(34) = ".Before"
        NLTEXT(34) = ".Voor"
        UKTEXT(35) = ".After"
        NLTEXT(35) = ".Na"
        UKTEXT(36) = ".LineSpacing"
        NLTEXT(36) = ".Regelafstand"
        UKTEXT(37) = ".Name"
        NLTEXT(37) = ".Naam"
        UKTEXT(38) = ".GoTo"
        NLTEXT(38) = ".GaNaar"
        UKTEXT(39) = ".Add"
        NLTEXT(39) = ".Toevoegen"
        UKTEXT(40) = ".Shading"
        NLTEXT(40) = ".Arcering"
        UKTEXT(41) = ".Points"
        NLTEXT(41) = ".Punten"
        UKTEXT(42) = ".KeepWithNext"
        NLTEXT(42) = ".BijvolgendeHouden"
        UKTEXT(43) = ".Alignment"
        NLTEXT(43) = ".Uitlijning"
        UKTEXT(44) = ".LinkToFile"
        NLTEXT(44) = ".AanBestandKoppelen"
        UKTEXT(45) = ".Outline"
        NLTEXT(45) = ".Overzicht"
        UKTEXT(46) = ".From"
        NLTEXT(46) = ".Van"
        UKTEXT(47) = ".To"
        NLTEXT(47) = ".TM"
        UKTEXT(48) = ".RightAlignPageNumbers"
        NLTEXT(48) = ".PagNummersRechtsUitlijnen"
        UKTEXT(49) = ".Replace"
        NLTEXT(49) = ".Vervangen"
        ' MAXNVARSTORED is 50, so this pair lands in slot 50 between 49 and 51.
        UKTEXT(MAXNVARSTORED) = ".ColumnWidth"
        NLTEXT(MAXNVARSTORED) = ".KolomBreedte"
        UKTEXT(51) = ".ShiftCells"
        NLTEXT(51) = ".CellenVerplaatsen"
        UKTEXT(52) = ".NumColumns"
        NLTEXT(52) = ".AantalKolommen"
        UKTEXT(53) = ".NumRows"
        NLTEXT(53) = ".AantalRijen"
        UKTEXT(54) = ".Statusbar"
        NLTEXT(54) = ".Statusbalk"
        UKTEXT(55) = ".Hscroll"
        NLTEXT(55) = ".Hschuiven"
        UKTEXT(56) = ".Vscroll"
        NLTEXT(56) = ".Vschuiven"
        UKTEXT(57) = ".Toolbar"
        NLTEXT(57) = ".Werkbalk"
        UKTEXT(58) = ".Hide"
        NLTEXT(58) = ".Verbergen"
        UKTEXT(59) = ".Show"
        NLTEXT(59) = ".Weergeven"
        ' FTPTIMEOUT is 60, placing this pair in slot 60.
        UKTEXT(FTPTIMEOUT) = ".NextColumn"
        NLTEXT(FTPTIMEOUT) = ".volgendeKolom"
        UKTEXT(61) = ".ApplyTo"
        NLTEXT(61) = ".ToepassenOp"
        UKTEXT(62) = ".TopBorder"
        NLTEXT(62) = ".Bovenrand"
        UKTEXT(63) = ".BottomBorder"
        NLTEXT(63) = ".Onderrand"
        ' IDLE_PRIORITY_CLASS is 64, placing this pair in slot 64 between 63 and 65.
        UKTEXT(IDLE_PRIORITY_CLASS) = ".LeftBorder"
        NLTEXT(IDLE_PRIORITY_CLASS) = ".Linkerrand"
        UKTEXT(65) = ".RightBorder"
        NLTEXT(65) = ".Rechterrand"
        UKTEXT(66) = ".HorizBorder"
        NLTEXT(66) = ".HorizRand"
        UKTEXT(67) = ".VertBorder"
        NLTEXT(67) = ".Vertrand"
        UKTEXT(68) = ".Bold"
        NLTEXT(68) = ".Vet"
        UKTEXT(69) = ".Italic"
        NLTEXT(69) = ".Cursief"
        ' Entries 70 to 74 carry no prefix. Slots 70 and 74 both hold "Standaard" on the Dutch
        ' side, so a Dutch value does not identify a single index.
        UKTEXT(70) = "Standard"
        NLTEXT(70) = "Standaard"
        UKTEXT(71) = "Formatting"
        NLTEXT(71) = "Opmaak"
        UKTEXT(72) = "Heading 1"
        NLTEXT(72) = "Kop 1"
        UKTEXT(73) = "Heading 2"
        NLTEXT(73) = "Kop 2"
        UKTEXT(74) = "Normal"
        NLTEXT(74) = "Standaard"
        UKTEXT(75) = ".SpaceBetweenCols"
        NLTEXT(75) = ".RuimteTussenKol"
        UKTEXT(76) = "[LeftPara"
        NLTEXT(76) = "[LinksAlinea"
        UKTEXT(77) = "CharLeft"
        NLTEXT(77) = "TekenLinks"
        UKTEXT(78) = "[Font"
        NLTEXT(78) = "[Lettertype"
        UKTEXT(79) = "[EditSelectAll"
        NLTEXT(79) = "[BewerkenAllesSelecteren"
        ' MAXPAUSES is 80, so this pair fills slot 80 after 79.
        UKTEXT(MAXPAUSES) = "[EditClear"
        NLTEXT(MAXPAUSES) = "[BewerkenWissen"
        UKTEXT(81) = "[ViewHeader"
        NLTEXT(81) = "[BeeldKoptekst"
        UKTEXT(82) = "[GotoHeaderFooter"
        NLTEXT(82) = "[GaNaarKoptVoett"
        UKTEXT(83) = "[CloseViewHeaderFooter"
        NLTEXT(83) = "[BeeldKoptVoettSluiten"
        UKTEXT(84) = "[StartOfDocument"
        NLTEXT(84) = "[BeginVanDocument"
        UKTEXT(85) = "[FormatPicture"
        NLTEXT(85) = "[OpmaakFiguur"
        UKTEXT(86) = ".CropBottom"
        NLTEXT(86) = ".OnderBijsnijden"
        UKTEXT(87) = "[EditPaste"
        NLTEXT(87) = "[BewerkenPlakken"
        UKTEXT(88) = ".Font"
        NLTEXT(88) = ".Lettertype"
        UKTEXT(89) = "[ToolsCustomizeKeyboard"
        NLTEXT(89) = "[ExtraAanpassenToetsenbord"
        UKTEXT(90) = ".KeyCode"
        NLTEXT(90) = ".Toetscode"
        UKTEXT(91) = ".Category"
        NLTEXT(91) = ".Categorie"
        UKTEXT(93) = ".CommandValue"
        NLTEXT(93) = ".Opdrachtwaarde"
        UKTEXT(94) = "[ToolsMacro"
        NLTEXT(94) = "[ExtraMacro"
        UKTEXT(95) = ".Run"
        NLTEXT(95) = ".Starten"
        UKTEXT(96) = ".Description"
        NLTEXT(96) = ".Beschrijving"
        UKTEXT(97) = ".NewName"
        NLTEXT(97) = ".Nieuwenaam"
        UKTEXT(98) = "[FormatBulletDefault"
        NLTEXT(98) = "[OpmOpsTekenStandaard"
        UKTEXT(99) = "[FormatBulletsAndNumbering"
        NLTEXT(99) = "[OpmOpsommingstNummering"
        UKTEXT(100) = ".Preset"
        NLTEXT(100) = ".VoorafIngesteld"
        UKTEXT(101) = "[FormatNumberDefault"
        NLTEXT(101) = "[OpmNummerStandaard"
        UKTEXT(102) = "[InsertSymbol"
        NLTEXT(102) = "[InvoegenSymbool"
        UKTEXT(103) = ".CharNum"
        NLTEXT(103) = ".TekenNum"
        UKTEXT(104) = "[CenterPara"
        NLTEXT(104) = "[CentrerenAlinea"
        UKTEXT(105) = "[BorderLineStyle"
        NLTEXT(105) = "[LijntypeRand"
        UKTEXT(106) = "[BorderInside"
        NLTEXT(106) = "[BinnenRand"
        UKTEXT(107) = "[BorderOutside"
        NLTEXT(107) = "[Kader"
        UKTEXT(108) = "[BorderBottom"
        NLTEXT(108) = "[Onderrand"
        UKTEXT(109) = "[BorderRight"
        NLTEXT(109) = "[Rechterrand"
        UKTEXT(110) = "[BorderLeft"
        NLTEXT(110) = "[Linkerrand"
        UKTEXT(111) = ".AllowRowSplit"
        NLTEXT(111) = ".SplitsenRijToegestaan"
        UKTEXT(112) = "[BorderTop"
        NLTEXT(112) = "[Bovenrand"
        UKTEXT(113) = "[EndOfLine"
        NLTEXT(113) = "[EindeVanRegel"
        UKTEXT(114) = "[FormatTabs"
        NLTEXT(114) = "[OpmaakTabs"
        UKTEXT(115) = ".Position"
        NLTEXT(115) = ".Positie"
        UKTEXT(116) = ".Align"
        NLTEXT(116) = ".Uitlijnen"
        UKTEXT(117) = ".Set"
        NLTEXT(117) = ".Instellen"
        UKTEXT(118) = ".ClearAll"
        NLTEXT(118) = ".AllesWissen"
        UKTEXT(119) = ".InitialColWidth"
        NLTEXT(119) = ".OorsprKolombreedte"
        UKTEXT(120) = "[ViewNormal"
        NLTEXT(120) = "[BeeldNormaal"
        UKTEXT(121) = "[TableInsertRow"
        NLTEXT(121) = "[TabelRijenInvoeg"
        UKTEXT(122) = "[Italic"
        NLTEXT(122) = "[Cursief"
        UKTEXT(123) = "[FileSave"
        NLTEXT(123) = "[BestandOpslaan"
        ' "Heading 3" sits at the last and highest index, 124, rather than next to the other
        ' headings at 72 and 73.
        UKTEXT(124) = "Heading 3"
        NLTEXT(124) = "Kop 3"

    End Sub
End Module

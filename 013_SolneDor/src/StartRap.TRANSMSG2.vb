' Shows one of the numbered user messages 100 to 199 in Dutch or English through a single routine,
' TRANSMSG2. A caller passes a message number and up to three values that are spliced into the
' text. The routine finds the branch for that number, beeps, and then shows a modal message box in
' the language set by the shared setting TAALOPER. It returns nothing and changes no state, so the
' caller decides what happens after the user closes the box. The messages cover missing or
' malformed report fields, list-size limits, licence and usage notices, import notes and errors
' found while reading record files.
Imports System.ComponentModel
Imports System.IO
Imports RALVORIA.AsbestProjectenDB
Imports RALVORIA.EmailFuncties
Imports GAR = MelleRia.Reader
Imports GF = MelleRia.OSBasis
Imports GLV = MelleRia.LevAnalyse
Imports GMF = MelleRia.MiscFunctions
Imports GPR = MelleRia.Profiles
Imports GSB = MelleRia.StartBasis
Imports GZF = MelleRia.ZoekFuncties
Imports LabCode.LaboratoriumCommunicatieDetect
Imports LabCode.LaboratoriumCommunicatie
Imports LVS = BRABEVIO.RALVORIA_LabAnalyseVarScherm
Imports LVSMG = BRABEVIO.RALVORIA_LabAnalyseVarScherm_MinGeg
Imports SB = MelleRia.StartBasis
Imports System.Type
Imports RALVORIA.GeneralFuncties
Imports System.Data.OleDb

Partial Module StartRap
    ''' <summary>
    ''' NMSG selects the message. Only the numbers whose text includes MSGP1, MSGP2 or MSGP3 read
    ''' them, so callers may pass empty strings for the rest. The parameters have no As clause, so
    ''' they are Object. Callers should pass text, because + between a string and a numeric value
    ''' makes Visual Basic attempt numeric addition instead of joining the two.
    ''' </summary>
    Sub TRANSMSG2(NMSG, MSGP1, MSGP2, MSGP3)

        ' The ElseIf chain stops at the first number that matches, so each call shows at most one
        ' box. A number outside 100 to 199 matches no branch and produces neither a beep nor a
        ' box.
        If NMSG = 100 Then
            ' Every branch beeps before it tests the language. When TAALOPER is neither "NL" nor
            ' "UK", the user hears the beep but no box appears.
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 100 to 118 report a required report field that was left empty or has
                ' the wrong form. Each text names the field and takes no parameters.
                MsgBox("'Historisch gebruik en eigendomsoverdrachten' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                ' Each English branch mirrors its Dutch neighbour in style and caption. A new
                ' message needs both texts added together, or users of one language get only the
                ' beep.
                MsgBox("'Previous usage and transfers of ownership' must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 101 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Huidig gebruik moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Current usage must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 102 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Omgeving moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Surroundings must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 103 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Omschrijving calamiteit moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The description of any calamities must be provided.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 104 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 104 to 106 are satisfied by either choice: one or more standard items
                ' from a list, or text in the matching supplementary field. The message therefore
                ' tells the user that both were empty.
                MsgBox("Eén of meer standaard ophogingsmaterialen of het veld 'Ophogingsmateriaal (aanvulling)' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Either one or more standard heightening materials or additional heightening materials must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 105 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Eén of meer standaard verhardingsmaterialen of het veld 'Verhardingsmateriaal (aanvulling)' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Either one or more standard metalling materials or additional metalling materials must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 106 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Eén of meer standaard leidingen en kabels of het veld 'Leidingen en kabels (aanvulling)' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Either one or more standard mains and cables or additional mains and cables must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 107 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Projectnummer moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Project number must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 108 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Rapportdatum moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Reporting date must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 109 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Opdrachtgever moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The name of the customer must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 110 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 110 to 113 cover the strict cadastral forms, a letter for the section
                ' and a number for the number. Messages 139, 140, 143 and 144 further down accept
                ' blanks and lists instead.
                MsgBox("Kadastraal sectie moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadastral section must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 111 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Kadastraal nummer moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadastral number must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 112 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Kadastraal sectie moet een letter zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadastral section must be a letter.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 113 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Kadastraal nummer moet nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadastral number must be a number.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 114 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Eigenaar moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Owner must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 115 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 115 to 118 each name one attribute of the same base document: its
                ' author, date, place of origin and reference.
                MsgBox("Naam opsteller van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The name of the author of the 'Basis document inventarising investigation' must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 116 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Datum van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The date of the 'Basis document inventarising investigation' must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 117 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Plaats opstelling van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The town/city of origin of the 'Basis document inventarising investigation' must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 118 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Rapportreferentie van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The reference to the 'Basis document inventarising investigation' must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 119 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 is the label placed between single quotes. With TAALOPER = "UK" and MSGP1
                ' = "B1", the box reads: The number of analyses for 'B1' must be specified.
                MsgBox("Aantal analyses moet aangegeven worden voor '" + MSGP1 + "'.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of analyses for '" + MSGP1 + "' must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 120 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 120 and 121 concern groundwater extraction data: 120 asks for the
                ' source of the data, and 121 asks for at least one extraction point.
                MsgBox("Bron van grondwateronttrekking gegevens moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The source of the ground water extraction data must be provided.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 121 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Minstens één grondwater onttrekkingspunt moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("At least one ground water extraction point must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 122 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 122 accepts either soil composition or the geohydrological situation,
                ' while 123 asks for the geohydrological situation alone.
                MsgBox("Bodemsamenstelling en/of Geohydrologische situatie moet(en) ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Soil composition and/or Geohydrological situation must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 123 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geohydrologische situatie moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Geohydrological situation must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 124 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 124 and 125 ask for a bore hole file and a general soil structure text
                ' respectively.
                MsgBox("TNO boring (bestand) moet gedefinieerd worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("'TNO' bore hole (file) must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 125 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Globale bodemopbouw moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("General soil structure must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 126 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 126 to 132 all take MSGP1 as the name of the item that lacks a value.
                ' It is inserted with a space on each side and without quotes.
                MsgBox("Zuurgraad voor " + MSGP1 + " moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The acidity for " + MSGP1 + " must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 127 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geleidbaarheid voor " + MSGP1 + " moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The conductivity for " + MSGP1 + " must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 128 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Grondwaterstand voor " + MSGP1 + " moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The ground water level for " + MSGP1 + " must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 129 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Filter stelling voor " + MSGP1 + " moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The filter setting for " + MSGP1 + " must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 130 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 130 and 131 state the expected date layout as day, month and two-digit
                ' year. The Dutch text writes it as 'dd/mm/jj' and the English text as 'dd/mm/yy'.
                MsgBox("Plaatsingsdatum voor " + MSGP1 + " moet 'dd/mm/jj' zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The drilling date for " + MSGP1 + " must be 'dd/mm/yy'.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 131 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bemonsteringsdatum voor " + MSGP1 + " moet 'dd/mm/jj' zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The sampling date for " + MSGP1 + " must be 'dd/mm/yy'.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 132 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Temperatuur voor " + MSGP1 + " moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The temperature for " + MSGP1 + " must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 133 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 133 requires at least one pair of organic matter and clay percentages,
                ' the same pair that messages 171 to 180 deal with during import.
                MsgBox("Minstens een Organische stof- en lutumpercentage moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("At least one organic matter and clay percentage must be given.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 134 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 134 accepts either a standard conclusion or a supplementary one, while
                ' 135 asks for the general conclusions and recommendations text.
                MsgBox("Er moet tenminste een standaardconclusie of een aanvullende conclusie aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Standard conclusions and recommendations must be given.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 135 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Conclusies en aanbevelingen algemeen moeten aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("General conclusions and recommendations must be given.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 136 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 136 checks a count rather than presence: the number of blank pages must
                ' be greater than zero.
                MsgBox("Aantal blanco pagina's moet >0 zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of blank pages must be >0.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 137 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 137 and 138 form a pair in which MSGP1 names the attachment. Message
                ' 137 is for when no graphics file is given, and 138 is for when the given file
                ' cannot be opened.
                MsgBox("Grafisch bestand voor bijlage " + MSGP1 + " moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The graphics file for attachment " + MSGP1 + " must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 138 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Grafisch bestand voor bijlage " + MSGP1 + " kan niet geopend worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The graphics file for attachment " + MSGP1 + " cannot be opened.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 139 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 139 allows a blank section and 143 allows a blank number, unlike the
                ' strict 112 and 113.
                MsgBox("Kadastraal sectie moet of blanco of een letter zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadestral section must be blank or a letter.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 140 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 140 and 144 describe the widest accepted forms: blank, '?', a single
                ' value, or several values joined by commas and 'en'/'and'. Message 144 also
                ' allows a '(Ged.)' suffix, with or without a space before it.
                MsgBox("Kadastrale sectie moet blanco, '?', één of twee letter(s) (bijv. 'A' of 'AB'), één letter en één cijfer (bijv. 'A4' of 'K5') of een reeks verschillende kadastrale secties (bijv. 'A en B' of 'AA, B4 en CC') zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadestral section must be blank, '?', one or two letters (e.g. 'A' or 'AB') or a series of different cadastral sections (e.g. 'A and B' or 'AA, BB and CC').", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 141 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 141 and 142 accept either a blank or a number for the two area fields
                ' in square metres.
                MsgBox("Oppervlakte bebouwd (m2) moet of blanco of een nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Built-up area (m2) must be blank or a number.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 142 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Oppervlakte (m2) moet of blanco of een nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Area (m2) must be blank or a number.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 143 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Kadastraal nummer moet of blanco of een nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Cadestral number must be blank or a number.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 144 Then
            Beep()
            If TAALOPER = "NL" Then
                ' txt is declared inside each If branch, so its scope is that branch alone and the
                ' same name can be declared again in the UK branch. The two assignments join into
                ' one message before the box is shown.
                Dim txt As String
                txt = "Kadastraal nummer moet blanco, '?', een nummer of een reeks nummers (bijv. '1234 en 5678' of '1234, 5678 en 6348') zijn."
                txt = txt + " Nummers mogen ook gevolgd worden met de tekst '(Ged.)', bijv. '1234(Ged.)' of '6136 (Ged.)'."
                MsgBox(txt, MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "Cadestralnumber must be blank, '?', a number or a series of numbers (e.g. '1234 and 5678' or '1234, 5678 and 6348')."
                txt = txt + " Numbers may also be followed by the text '(Ged.)', e.g. '1234(Ged.)' or '6136 (Ged.)'."
                MsgBox(txt, MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 145 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 145 uses gsSoftwareNaam both inside the text and as the caption. MSGP1
                ' is quoted as the configuration folder that the text says came from the startup
                ' line.
                MsgBox("De configuratiedirectory '" + MSGP1 + "' van " + gsSoftwareNaam + " die is aangegeven via de opstartregel is niet correct." + CRLF + CRLF +
                       "U dient de snelkoppeling van het programma te wijzigen." + CRLF + CRLF +
                       "Na de verwijzing naar de executable van het programma dient een correcte verwijzing naar de configuratiemap te staan. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            ElseIf TAALOPER = "UK" Then
                ' The UK branch shows a fixed two-language line with a combined caption and does
                ' not include MSGP1.
                MsgBox(gsSoftwareNaam + " configuratie directory niet gevonden/The Asbest Report configuration directory was not found", MsgBoxStyle.Exclamation, "Fout/Error")
            End If
        ElseIf NMSG = 146 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 146 to 150 share one pattern: MSGP1 is the file that was read, and
                ' MSGP2 is how many entries were kept because the file held more than the maximum.
                ' With MSGP1 = "bron.txt" and MSGP2 = "50", the Dutch text ends with: in bestand
                ' bron.txt > maximum - eerste 50 gebruikt.
                MsgBox("Aantal Standaardbronnen in bestand " + MSGP1 + " > maximum - eerste " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of standard sources in file " + MSGP1 + " > maximum - first " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 147 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aantal Standaard verontreinigend stoffen in bestand " + MSGP1 + " > maximum - eerste " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of standard pollutants in file " + MSGP1 + " > maximum - first " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 148 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aantal Standaard Ophogingsmaterialen in bestand " + MSGP1 + " > maximum - eerste " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of standard heightening materials in file " + MSGP1 + " > maximum - first " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 149 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aantal Standaard Verhardingsmaterialen in bestand " + MSGP1 + " > maximum - eerste " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of standard metalling materials in file " + MSGP1 + " > maximum - first " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 150 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aantal Standaard leidingen en kabels in bestand " + MSGP1 + " > maximum - eerste " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The number of standard mains and cables in file " + MSGP1 + " > maximum - first " + MSGP2 + " gebruikt", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 151 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 151 to 153 give no style or caption, so MsgBox shows a plain OK box
                ' titled with the application name. MSGP1 is the maximum that was exceeded.
                MsgBox("Meer dan maximum van " + MSGP1 + " types onderzoek.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("More than the maximum of " + MSGP1 + " types of investigation.")
            End If
        ElseIf NMSG = 152 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Meer dan maximum van " + MSGP1 + " extra codes voor grafische boorstaten.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("More than the maximum of " + MSGP1 + " extra codes for graphical drilling logs.")
            End If
        ElseIf NMSG = 153 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Meer dan maximum van " + MSGP1 + " standaardconclusies.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("More than the maximum of " + MSGP1 + " standard conclusions.")
            End If
        ElseIf NMSG = 154 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 names the project that does not exist yet. The Dutch text builds the
                ' program name from gsSoftwareNaam, whereas the English text has the name written
                ' in. Changing gsSoftwareNaam therefore alters only the Dutch message, and the
                ' same holds for 162 to 164 and 186.
                MsgBox("Project " + MSGP1 + " bestaat nog niet - m.g.v. " + gsSoftwareNaam + " dit eerst aanmaken en alle risico locaties definieren voordat u opnieuw in BoorManager de '" + gsSoftwareNaam + "' knop gebruikt.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Project " + MSGP1 + " does not yet exist - please create this first using Asbest Report and define all risk lokations before you use the 'Asbest Report' button in BoorManager again.")
            End If
        ElseIf NMSG = 155 Then
            Beep()
            If TAALOPER = "NL" Then
                Dim txt As String
                ' Messages 155 to 158 use the caption "Mededeling"/"Message" instead of an error
                ' caption. Each names the button the user must press first: company, author,
                ' computer or laboratory details.
                txt = "Eerst op 'Bedrijf' klikken om Bedrijfsinformatie in te voeren"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "Click first on 'Company' to define company-specific information"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Message")
            End If
        ElseIf NMSG = 156 Then
            Beep()
            If TAALOPER = "NL" Then
                Dim txt As String
                txt = "Eerst op 'Auteur' klikken om Auteursinformatie in te voeren"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "Click first on 'Author' to define author-specific information"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Message")
            End If
        ElseIf NMSG = 157 Then
            Beep()
            If TAALOPER = "NL" Then
                Dim txt As String
                txt = "Eerst op 'Computer' klikken om Computerinformatie in te voeren"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "Click first on 'Computer' to define computer-specific information"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Message")
            End If
        ElseIf NMSG = 158 Then
            Beep()
            If TAALOPER = "NL" Then
                Dim txt As String
                txt = "Eerst op 'Laboratorium' klikken om Labinformatie in te voeren"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "Click first on 'Laboratory' to define lab-specific information"
                MsgBox(txt, MsgBoxStyle.Exclamation, "Message")
            End If
        ElseIf NMSG = 159 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 159 to 161 take no parameters and do not show the project name.
                MsgBox("Project bestaat al", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Project already exists", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 160 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Project naam ongeldig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Project name invalid", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 161 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geen Project geselecteerd", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("No project selected", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 162 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 162 and 163 show MSGP1 as the status code returned by the licence
                ' check. They differ only in the drive named in the text.
                MsgBox(gsSoftwareNaam + " licentie kon niet gevonden worden op default schijf (VerProt status code = " + MSGP1 + ")")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Asbest Report licence could not be found on default disk (VerProt status code = " + MSGP1 + ")")
            End If
        ElseIf NMSG = 163 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox(gsSoftwareNaam + " licentie kon niet gevonden worden op A: schijf (VerProt status code = " + MSGP1 + ")")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Asbest Report licence could not be found on A: disk (VerProt status code = " + MSGP1 + ")")
            End If
        ElseIf NMSG = 164 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 164 to 169 direct the user to contact details that are written into
                ' each string. Changing them means editing every Dutch and English text
                ' separately.
                MsgBox(gsSoftwareNaam + " is niet volledig geinstalleerd! Bel RALVORIA (012 3456789)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Asbest Report is not correctly installed! Phone RALVORIA (012 3456789)")
            End If
        ElseIf NMSG = 165 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Dit programma is geblokkeerd. Bel RALVORIA voor verlenging (012 3456789).")
            ElseIf TAALOPER = "UK" Then
                MsgBox("This program is disabled. Phone RALVORIA for an extension (012 3456789).")
            End If
        ElseIf NMSG = 166 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 166 and 167 warn before the program is blocked. Message 166 is for the
                ' last session, and 167 gives MSGP1 as the number of sessions left.
                MsgBox("Hierna wordt dit programma geblokkeerd. Bel RALVORIA voor verlenging (012 3456789).")
            ElseIf TAALOPER = "UK" Then
                MsgBox("After this session the program will be disabled. Phone RALVORIA for an extension (012 3456789).")
            End If
        ElseIf NMSG = 167 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Hierna is dit programma is nog " + MSGP1 + " keer te gebruiken. Bel RALVORIA voor verlenging (012 3456789).")
            ElseIf TAALOPER = "UK" Then
                MsgBox("After this session the program will be disabled after " + MSGP1 + " sessions. Phone RALVORIA for an extension (012 3456789).")
            End If
        ElseIf NMSG = 168 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Fout tijdens datum controle. Bel RALVORIA (012 3456789).")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Error during date validation. Phone RALVORIA (012 3456789).")
            End If
        ElseIf NMSG = 169 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 169 shows MSGP1 as an error code from the user-limit check. Message 170
                ' reports that the maximum number of users has been reached.
                MsgBox("NetLimit fout - code " + MSGP1 + "! - Bel RALVORIA (012 3456789)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("NetLimit error - code " + MSGP1 + "! - Phone RALVORIA (012 3456789)")
            End If
        ElseIf NMSG = 170 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Maximum aantal gebruikers is bereikt.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Maximum number of users has been reached.")
            End If
        ElseIf NMSG = 171 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 171, 176, 177 and 179 announce that clay and organic matter percentages
                ' will be taken over from an imported file. They differ only in the file type they
                ' name.
                MsgBox("Lutum- en organische stofpercentages zullen overgenomen worden van het EXCEL bestand")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Clay and organic matter percentages will be inherited from the EXCEL spreadsheet")
            End If
        ElseIf NMSG = 172 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Onbekend versie van EXCEL")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Unknown version of EXCEL")
            End If
        ElseIf NMSG = 173 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Str(100) yields " 100", with a leading space reserved for the sign, and Trim
                ' removes that space, so the text ends with 'toegestane 100.'. The limit shown is
                ' the literal 100, not a parameter, so the number in this text changes only by
                ' editing this line.
                MsgBox("Tabel met analytische gegevens te groot. " + "Het aantal verschillende analysenamen is meer dan de toegestane " + Trim(Str(100)) + "." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation)
            ElseIf TAALOPER = "UK" Then
                ' The UK branch shows a shorter text with the default style and caption.
                MsgBox("Table with analytical results is too big")
            End If
        ElseIf NMSG = 174 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 names the item whose percentages differ from those kept from an earlier
                ' session. The text tells the user that the new values are dropped and how to
                ' clear the old ones.
                MsgBox("Andere lutum- en organische stof percentages voor " + MSGP1 + " zijn al bekend van een vorige sessie - nieuwe waarden worden genegeerd. Indien de nieuwe waarden de juiste zijn dan dient u de oude waarden eerst te wissen in het 'Gegevens over analyseresultaten' scherm.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Different clay and organic matter percentages for " + MSGP1 + " are present from a previous session - the new values will be ignored. If the new values are the correct ones then please delete the old ones using the 'Data concerning analytical results' screen.")
            End If
        ElseIf NMSG = 175 Then
            Beep()
            If TAALOPER = "NL" Then
                ' The Dutch branch trims MSGP1 and the English branch does not. With MSGP1 = "
                ' 20", the Dutch text shows '(20)' and the English text shows '( 20)'.
                MsgBox("Maximum aantal lutum/organische stof percentages (" + Trim(MSGP1) + ") bereikt." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation)
            ElseIf TAALOPER = "UK" Then
                MsgBox("Maximum number of clay/organic matter percentages (" + MSGP1 + ") already reached")
            End If
        ElseIf NMSG = 176 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Lutum- en organische stofpercentages zullen overgenomen worden van het QUATTRO bestand")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Clay and organic matter percentages will be inherited from the QUATTRO spreadsheet")
            End If
        ElseIf NMSG = 177 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Lutum- en organische stofpercentages zullen overgenomen worden van het PAIS bestand")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Clay and organic matter percentages will be inherited from the PAIS file")
            End If
        ElseIf NMSG = 178 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 is the limit on the number of substances in the analysis table, printed
                ' after 'Meer dan'/'More than'.
                MsgBox("Meer dan " + MSGP1 + " stoffen in analysetabel")
            ElseIf TAALOPER = "UK" Then
                MsgBox("More than " + MSGP1 + " materials in analytical table")
            End If
        ElseIf NMSG = 179 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Lutum- en organische stofpercentages zullen overgenomen worden van het BIOCOM bestand")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Clay and organic matter percentages will be inherited from the BIOCOM file")
            End If
        ElseIf NMSG = 180 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 names the item that still lacks clay and organic matter percentages.
                MsgBox("Lutum- en organische stof percentages voor " + MSGP1 + " moeten aangegeven worden.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Clay and organic matter percentages for " + MSGP1 + " must be supplied.")
            End If
        ElseIf NMSG = 181 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 181 is a notice rather than an error. It tells the user that a large
                ' spreadsheet will be read in several passes without further action on their part.
                MsgBox("De grootte van de spreadsheet maakt het nodig om het in te lezen in meerdere QUATTRO sessies. Dit wordt nu automatisch voor u gedaan.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The large size of the spreadsheet maakt makes it necessary to read it in multiple QUATTRO sessions. This will now be done for you automatically.")
            End If
        ElseIf NMSG = 182 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 182 and 183 concern drilling logs. Message 183 gives MSGP1 as the
                ' maximum count of sample numbers, shown after '>'.
                MsgBox("Boorstaten te groot")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Drilling logs too big")
            End If
        ElseIf NMSG = 183 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Te veel (>" + MSGP1 + ") monsternummers in boorstaten")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Too many (>" + MSGP1 + ") sample numbers in drilling logs")
            End If
        ElseIf NMSG = 184 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 184 sets the exclamation style but no caption, so the title is the
                ' application name.
                MsgBox("Fout met printer (off-line, geen papier enz.)", MsgBoxStyle.Exclamation)
            ElseIf TAALOPER = "UK" Then
                MsgBox("Printer needs attention (off-line, no paper etc.)", MsgBoxStyle.Exclamation)
            End If
        ElseIf NMSG = 185 Then
            Beep()
            If TAALOPER = "NL" Then
                Dim txt As String
                ' The four pieces are joined with +. Each piece carries its own leading or
                ' trailing space, so words at the joins stay apart.
                txt = "De tekst van een of meer tabel veld is te groot voor de"
                txt = txt + " interne rapport generator en is afgekapt. Gebruik"
                txt = txt + " Word- of WordPerfect for Windows om deze beperking"
                txt = txt + " te voorkomen."
                MsgBox(txt, MsgBoxStyle.Exclamation)
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "The text in one or more table fields is too long for the "
                txt = txt + " internal report generator and has been truncated. "
                txt = txt + " Use Word- or WordPerfect for Windows to avoid this "
                txt = txt + " limitation."
                MsgBox(txt, MsgBoxStyle.Exclamation)
            End If
        ElseIf NMSG = 186 Then
            Beep()
            If TAALOPER = "NL" Then
                Dim txt As String
                ' Message 186 is advice rather than an error, which is why it uses the Information
                ' style. MSGP1 is the standard font the table layout is based on, and MSGP2 is the
                ' font the user picked instead.
                txt = gsSoftwareNaam + " genereert standaard kolombreedtes en scheidingslijnen "
                txt = txt + "voor tabellen gebaseerd op het standaard lettertype "
                txt = txt + "(" + MSGP1 + "). Dit garandeerd een goede layout. "
                txt = txt + "U heeft een ander lettertype gekozen (" + MSGP2 + ") "
                txt = txt + "welke de bovengenoemde layout kan verstoren."
                MsgBox(txt, MsgBoxStyle.Information)
            ElseIf TAALOPER = "UK" Then
                Dim txt As String
                txt = "Asbest Report generates standard column widths and separating lines "
                txt = txt + "for tables based on the standard font "
                txt = txt + "(" + MSGP1 + "). This guarantees an acceptable layout. "
                txt = txt + "You have chosen a different font (" + MSGP2 + ") "
                txt = txt + "that could disturb the afore mentioned layout."
                MsgBox(txt, MsgBoxStyle.Information)
            End If
        ElseIf NMSG = 187 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 187 to 193 and 195 report a bad record in a file. MSGP1 is the file
                ' name, MSGP2 the record number and, where used, MSGP3 a limit or record type.
                ' With MSGP1 = "conc.txt", MSGP2 = "12" and MSGP3 = "8", the English text is: File
                ' 'conc.txt': Record 12 is invalid (>8 fields).
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (>" + MSGP3 + " rubrieken)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (>" + MSGP3 + " fields)")
            End If
        ElseIf NMSG = 188 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 188 rejects a second INHOUD record in the same file.
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (INHOUD is al aanwezig)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (INHOUD is already present)")
            End If
        ElseIf NMSG = 189 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Here MSGP3 is a record type name, not a number. The text requires a
                ' 'CONCLUSIESPERLOCATIE' record to come before it, so record order within the file
                ' matters.
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " - voordat u een " + MSGP3 + " regel gebruikt dient u een 'CONCLUSIESPERLOCATIE' regel te gebruiken.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " - before you use a " + MSGP3 + " record, a 'CONCLUSIESPERLOCATIE' record must be used.")
            End If
        ElseIf NMSG = 190 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 190 is shown when a record refers to a variable that has not been
                ' defined.
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (variabele niet gedefinieerd)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (variable not defined)")
            End If
        ElseIf NMSG = 191 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (verkeerde aantal rubrieken)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (incorrect number of fields)")
            End If
        ElseIf NMSG = 192 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 192 rejects an INPUTBOX record that repeats a question or variable id
                ' already seen.
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (duplicaat vraag of variabele id bij INPUTBOX commando)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (duplicate question or variable id in INPUTBOX command)")
            End If
        ElseIf NMSG = 193 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 193 ties the variable limit MSGP3 to a particular record. Message 194
                ' reports the same kind of limit with MSGP1 only and no file position.
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (meer dan maximum van " + MSGP3 + " door gebruiker gedefinieerde variabelen)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (more than the maximum of " + MSGP3 + " user-defineable variables)")
            End If
        ElseIf NMSG = 194 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Meer dan " + MSGP1 + " variabelen in gebruik")
            ElseIf TAALOPER = "UK" Then
                MsgBox("More than " + MSGP1 + " variables in use")
            End If
        ElseIf NMSG = 195 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 195 covers a record whose type code is not recognised.
                MsgBox("Bestand '" + MSGP1 + "': Regel " + MSGP2 + " is ongeldig (ongeldige record type code)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File '" + MSGP1 + "': Record " + MSGP2 + " is invalid (invalid record type code)")
            End If
        ElseIf NMSG = 196 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Message 196 prints MSGP1 without quotes, unlike the record messages above it.
                MsgBox("Bestand " + MSGP1 + " kan niet geopend worden.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File " + MSGP1 + " cannot be opened.")
            End If
        ElseIf NMSG = 197 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Rapport te groot voor interne tekstverwerker", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Report to long for internal word processor", MsgBoxStyle.Exclamation, "Fout")
            End If
        ElseIf NMSG = 198 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 198 and 199 report record errors without a file name. MSGP1 is the
                ' record number and, in 198, MSGP2 is the field limit.
                MsgBox("Regel " + MSGP1 + " is ongeldig (>" + MSGP2 + " rubrieken)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Record " + MSGP1 + " is invalid (>" + MSGP2 + " fields)")
            End If
        ElseIf NMSG = 199 Then
            Beep()
            If TAALOPER = "NL" Then
                ' The text states that only one record of type '10' is allowed, so a further one
                ' is reported by its record number in MSGP1.
                MsgBox("Regel " + MSGP1 + " is ongeldig (slechts een '10' regel is toegestaan)")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Record " + MSGP1 + " is invalid (only one '10' record is allowed)")
            End If
        End If
    End Sub


End Module

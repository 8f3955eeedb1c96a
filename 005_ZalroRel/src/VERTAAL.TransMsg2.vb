' Builds the text, dialog style and title for a message box from a numeric message code, in Dutch
' or English depending on the shared TAALOPER setting. TRANSMSG2 covers codes 100 through 199. It
' first resets its result to empty text, an OK-only style and an empty title. It then walks one
' ElseIf chain until the code matches and fills all three fields from that branch's language case,
' splicing in up to three caller-supplied strings for the codes whose wording needs them. The
' function only builds values: it shows no dialog and writes no shared state, so it can be called
' in any order and any number of times.
Partial Module VERTAAL

   ''' <summary>
   ''' Returns a ResultMessage whose three fields describe one dialog. NMSG selects the message.
   ''' MSGP1, MSGP2 and MSGP3 are pasted into the text only by the codes that use them and are
   ''' ignored by every other code, so callers may pass empty strings there. All four parameters are
   ''' ByRef, but none is assigned in this function, so the caller's variables come back unchanged.
   ''' Because the &amp; operator treats a Nothing string as empty, a missing argument leaves a gap
   ''' in the sentence instead of raising an error.
   ''' </summary>
   Function TRANSMSG2(ByRef NMSG As Integer, ByRef MSGP1 As String, ByRef MSGP2 As String, ByRef MSGP3 As String) As ResultMessage
      ' Scratch buffer used only by the branches that assemble a long text in several steps: codes
      ' 144, 155 to 158, 185 and 186. Every other branch writes MessageText directly and never
      ' reads S, so its unassigned starting value is never seen.
      Dim S As String
      ' The fields are set directly on the function's return variable. This works only because
      ' ResultMessage is a value type; a class-typed return variable would start as Nothing and
      ' the first assignment would fail. The reset makes an unmatched code, or a language other
      ' than NL and UK, return empty strings rather than Nothing.
      TRANSMSG2.MessageText = ""
      ' MsgBoxStyle.OkOnly has the value 0, so this default shows a single OK button and no icon.
      ' Branches that want the warning icon add MsgBoxStyle.Exclamation (48), which gives 0 + 48 =
      ' 48 as the combined style value.
      TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
      ' No error is raised for an unknown code. An empty MessageText together with an empty Header
      ' is the only sign that no branch matched, so a caller that shows the result blindly would
      ' get a blank dialog.
      TRANSMSG2.Header = ""
      ' The codes are tested one after another from 100 upward, so each code has exactly one
      ' branch, and code 199 is reached only after every earlier test fails. Inside each branch
      ' the Dutch case comes first and the English case second, and each case sets text, style and
      ' title together, so none of the three keeps its reset value once a case runs.
      If NMSG = 100 Then
         ' TAALOPER is compared with =. Under the default binary Option Compare, only the exact
         ' upper-case values "NL" and "UK" select a language; lower case, padding or Nothing fall
         ' through both tests and leave the reset values. Under Option Compare Text, lower-case
         ' values would also match.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "'Historisch gebruik en eigendomsoverdrachten' moet ingevuld worden."
            ' Every required-field message from code 100 to 118 uses this pairing: one OK button
            ' with the warning icon, and the title "Fout" in Dutch or "Error" in English. None of
            ' them takes a parameter, so MSGP1 to MSGP3 are ignored for these codes.
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "'Previous usage and transfers of ownership' must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 101 Then
         ' Codes 101 to 103 follow the same fixed pattern as 100: a single sentence saying that
         ' one input must be filled in, with no caller text inserted.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Huidig gebruik moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Current usage must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 102 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Omgeving moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Surroundings must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 103 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Omschrijving calamiteit moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The description of any calamities must be provided."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 104 Then
         ' Codes 104, 105 and 106 say that either one or more standard entries or the matching
         ' supplementary free-text field must be given. The wording states that either one is
         ' enough; this function only words the rule and does not check which one was supplied.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Eén of meer standaard ophogingsmaterialen of het veld 'Ophogingsmateriaal (aanvulling)' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Either one or more standard heightening materials or additional heightening materials must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 105 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Eén of meer standaard verhardingsmaterialen of het veld 'Verhardingsmateriaal (aanvulling)' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Either one or more standard metalling materials or additional metalling materials must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 106 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Eén of meer standaard leidingen en kabels of het veld 'Leidingen en kabels (aanvulling)' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Either one or more standard mains and cables or additional mains and cables must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 107 Then
         ' Codes 107 to 109 report missing header data for a report. These are plain fixed
         ' sentences, so the Dutch and English texts can be changed independently without
         ' affecting any caller arguments.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Projectnummer moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Project number must be supplied."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 108 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Rapportdatum moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Reporting date must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 109 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Opdrachtgever moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The name of the customer must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 110 Then
         ' Codes 110 and 111 report a missing cadastral section or number. Codes 112 and 113
         ' report a wrong format for the same two values. Codes 139, 140, 143 and 144 further down
         ' state looser versions of these format rules, where a blank value is also allowed.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastraal sectie moet aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadastral section must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 111 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastraal nummer moet aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadastral number must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 112 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastraal sectie moet een letter zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadastral section must be a letter."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 113 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastraal nummer moet nummer zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadastral number must be a number."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 114 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Eigenaar moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Owner must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 115 Then
         ' Codes 115 to 118 each name one missing detail of the same source document: author,
         ' date, place and report reference. The document title is quoted inside the text in both
         ' languages.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Naam opsteller van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The name of the author of the 'Basis document inventarising investigation' must be supplied."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 116 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Datum van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The date of the 'Basis document inventarising investigation' must be supplied."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 117 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Plaats opstelling van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The town/city of origin of the 'Basis document inventarising investigation' must be supplied."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 118 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Rapportreferentie van 'Basisdocument inventariserend bodemonderzoek' moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The reference to the 'Basis document inventarising investigation' must be supplied."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 119 Then
         ' This is the first branch that inserts a caller value. MSGP1 goes inside single quotes.
         ' For example, with MSGP1 = "Zinc" and TAALOPER = "UK", the text becomes "The number of
         ' analyses for 'Zinc' must be specified." The Dutch sentence puts the name at the end, so
         ' the two languages build the text in a different order.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Aantal analyses moet aangegeven worden voor '" & MSGP1 & "'."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of analyses for '" & MSGP1 & "' must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 120 Then
         ' Codes 120 and 121 concern groundwater extraction data. 120 asks for the data source,
         ' and 121 asks for at least one extraction point. Both are fixed texts with the warning
         ' icon.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bron van grondwateronttrekking gegevens moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The source of the ground water extraction data must be provided."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 121 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Minstens één grondwater onttrekkingspunt moet aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "At least one ground water extraction point must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 122 Then
         ' Code 122 accepts either of two inputs ("and/or"), while code 123 asks for only the
         ' second of them. Both use the standard error title and warning icon.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bodemsamenstelling en/of Geohydrologische situatie moet(en) ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Soil composition and/or Geohydrological situation must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 123 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Geohydrologische situatie moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Geohydrological situation must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 124 Then
         ' Code 124 reports that a bore-hole file is not defined, and code 125 that the general
         ' soil structure is missing. Neither takes a parameter.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "TNO boring (bestand) moet gedefinieerd worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "'TNO' bore hole (file) must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 125 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Globale bodemopbouw moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "General soil structure must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 126 Then
         ' Codes 126 to 132 share one shape: MSGP1 names the item the missing value belongs to and
         ' is inserted without quotes. For example, MSGP1 = "P3" in English gives "The acidity for
         ' P3 must be specified." An empty MSGP1 leaves two spaces between "for" and "must".
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Zuurgraad voor " & MSGP1 & " moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The acidity for " & MSGP1 & " must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 127 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Geleidbaarheid voor " & MSGP1 & " moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The conductivity for " & MSGP1 & " must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 128 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Grondwaterstand voor " & MSGP1 & " moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The ground water level for " & MSGP1 & " must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 129 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Filter stelling voor " & MSGP1 & " moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The filter setting for " & MSGP1 & " must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 130 Then
         ' Codes 130 and 131 describe a required date layout rather than a missing value. The
         ' pattern is written as 'dd/mm/jj' in Dutch and 'dd/mm/yy' in English. Only the message
         ' text differs; no date is parsed or validated here.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Plaatsingsdatum voor " & MSGP1 & " moet 'dd/mm/jj' zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The drilling date for " & MSGP1 & " must be 'dd/mm/yy'."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 131 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bemonsteringsdatum voor " & MSGP1 & " moet 'dd/mm/jj' zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The sampling date for " & MSGP1 & " must be 'dd/mm/yy'."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 132 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Temperatuur voor " & MSGP1 & " moet ingevuld worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The temperature for " & MSGP1 & " must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 133 Then
         ' Code 133 asks for at least one pair of organic-matter and clay percentages. Code 134
         ' accepts either a standard or an additional conclusion in its Dutch wording, and code
         ' 135 asks for general conclusions.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Minstens een Organische stof- en lutumpercentage moet aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "At least one organic matter and clay percentage must be given."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 134 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Er moet tenminste een standaardconclusie of een aanvullende conclusie aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Standard conclusions and recommendations must be given."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 135 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Conclusies en aanbevelingen algemeen moeten aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "General conclusions and recommendations must be given."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 136 Then
         ' The limit of zero is written into the text itself, not taken from a parameter. A change
         ' to the allowed minimum therefore means editing both language strings here.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Aantal blanco pagina's moet >0 zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of blank pages must be >0."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 137 Then
         ' Codes 137 and 138 take the attachment identifier in MSGP1. 137 reports that no graphics
         ' file was chosen, and 138 reports that the chosen file could not be opened. Both use the
         ' error title and warning icon.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Grafisch bestand voor bijlage " & MSGP1 & " moet aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The graphics file for attachment " & MSGP1 & " must be specified."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 138 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Grafisch bestand voor bijlage " & MSGP1 & " kan niet geopend worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The graphics file for attachment " & MSGP1 & " cannot be opened."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 139 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastraal sectie moet of blanco of een letter zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadestral section must be blank or a letter."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 140 Then
         ' The accepted forms of a cadastral section are listed in the message as examples. This
         ' function only words the rule and never tests a section value, so a change to the
         ' accepted forms must be matched here in both languages by hand.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastrale sectie moet blanco, '?', één of twee letter(s) (bijv. 'A' of 'AB'), één letter en één cijfer (bijv. 'A4' of 'K5') of een reeks verschillende kadastrale secties (bijv. 'A en B' of 'AA, B4 en CC') zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadestral section must be blank, '?', one or two letters (e.g. 'A' or 'AB') or a series of different cadastral sections (e.g. 'A and B' or 'AA, BB and CC')."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 141 Then
         ' Codes 141, 142 and 143 each allow an input to be blank or a number, and say so with the
         ' same sentence shape: one fixed sentence per language, with no parameters.
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Oppervlakte bebouwd (m2) moet of blanco of een nummer zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Built-up area (m2) must be blank or a number."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 142 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Oppervlakte (m2) moet of blanco of een nummer zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Area (m2) must be blank or a number."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 143 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Kadastraal nummer moet of blanco of een nummer zijn."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Cadestral number must be blank or a number."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 144 Then
         If TAALOPER = "NL" Then
            ' The Dutch text for code 144 is built in two steps. The second piece starts with a
            ' space, so the sentences stay separated when S & is used to join them. The finished
            ' string is then copied into MessageText.
            S = "Kadastraal nummer moet blanco, '?', een nummer of een reeks nummers (bijv. '1234 en 5678' of '1234, 5678 en 6348') zijn."
            S = S & " Nummers mogen ook gevolgd worden met de tekst '(Ged.)', bijv. '1234(Ged.)' of '6136 (Ged.)'."
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            ' The English text repeats the two-step build, keeping the same literal '(Ged.)'
            ' suffix examples as the Dutch version.
            S = "Cadestralnumber must be blank, '?', a number or a series of numbers (e.g. '1234 and 5678' or '1234, 5678 and 6348')."
            S = S & " Numbers may also be followed by the text '(Ged.)', e.g. '1234(Ged.)' or '6136 (Ged.)'."
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 145 Then
         If TAALOPER = "NL" Then
            ' Code 145 reports a bad configuration directory. MSGP1 is the directory, shown in
            ' single quotes, and gsSoftwareNaam is inserted as the program name. vbCrLf & vbCrLf
            ' ends a line and adds an empty one, so the text appears as separate paragraphs.
            TRANSMSG2.MessageText = "De configuratiedirectory '" & MSGP1 & "' van " & gsSoftwareNaam & " die is aangegeven via de opstartregel is niet correct." & vbCrLf & vbCrLf & "U dient de snelkoppeling van het programma te wijzigen." & vbCrLf & vbCrLf & "Na de verwijzing naar de executable van het programma dient een correcte verwijzing naar de configuratiemap te staan. Pas dit aan en probeer opnieuw."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            ' This is the only code whose title is the program name held in gsSoftwareNaam instead
            ' of a fixed word such as "Fout". If gsSoftwareNaam is empty at that point, the dialog
            ' has no title.
            TRANSMSG2.Header = gsSoftwareNaam
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Configuration Directory '" & MSGP1 & "' of " & gsSoftwareNaam & " wich is used in the startupline is not correct." & vbCrLf & vbCrLf & "You have to change the link to the program." & vbCrLf & vbCrLf & "Change this and start again."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = gsSoftwareNaam
         End If
      ElseIf NMSG = 146 Then
         If TAALOPER = "NL" Then
            ' Codes 146 to 150 report that a file lists more standard entries than allowed. MSGP1
            ' is the file name and MSGP2 is the number of entries used. For example, MSGP1 =
            ' "bron.txt" and MSGP2 = "50" in English give "The number of standard sources in file
            ' bron.txt > maximum - first 50 used".
            TRANSMSG2.MessageText = "Aantal Standaardbronnen in bestand " & MSGP1 & " > maximum - eerste " & MSGP2 & " gebruikt"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of standard sources in file " & MSGP1 & " > maximum - first " & MSGP2 & " used"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 147 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Aantal Standaard verontreinigend stoffen in bestand " & MSGP1 & " > maximum - eerste " & MSGP2 & " gebruikt"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of standard pollutants in file " & MSGP1 & " > maximum - first " & MSGP2 & " used"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 148 Then
         If TAALOPER = "NL" Then
            ' Codes 148 to 150 reuse the wording of 146 and 147 with a different kind of standard
            ' entry, so all five must keep MSGP1 as the file and MSGP2 as the count.
            TRANSMSG2.MessageText = "Aantal Standaard Ophogingsmaterialen in bestand " & MSGP1 & " > maximum - eerste " & MSGP2 & " gebruikt"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of standard heightening materials in file " & MSGP1 & " > maximum - first " & MSGP2 & " used"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 149 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Aantal Standaard Verhardingsmaterialen in bestand " & MSGP1 & " > maximum - eerste " & MSGP2 & " gebruikt"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of standard metalling materials in file " & MSGP1 & " > maximum - first " & MSGP2 & " used"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 150 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Aantal Standaard leidingen en kabels in bestand " & MSGP1 & " > maximum - eerste " & MSGP2 & " gebruikt"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The number of standard mains and cables in file " & MSGP1 & " > maximum - first " & MSGP2 & " used"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 151 Then
         If TAALOPER = "NL" Then
            ' Codes 151 to 153 are notices rather than errors. They use a plain OK button without
            ' an icon and the title "Melding" or "Message". MSGP1 is the maximum count, inserted
            ' as text, so the caller converts the number before calling.
            TRANSMSG2.MessageText = "Meer dan maximum van " & MSGP1 & " types onderzoek."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "More than the maximum of " & MSGP1 & " types of investigation."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 152 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Meer dan maximum van " & MSGP1 & " extra codes voor grafische boorstaten."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "More than the maximum of " & MSGP1 & " extra codes for graphical drilling logs."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 153 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Meer dan maximum van " & MSGP1 & " standaardconclusies."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "More than the maximum of " & MSGP1 & " standard conclusions."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 154 Then
         If TAALOPER = "NL" Then
            ' Code 154 inserts MSGP1 as the project identifier. The Dutch text also inserts
            ' gsSoftwareNaam twice, once as the tool that creates the project and once as the
            ' label of a button.
            TRANSMSG2.MessageText = "Project " & MSGP1 & " bestaat nog niet - m.g.v. " & gsSoftwareNaam & " dit eerst aanmaken en alle risico locaties definieren voordat u opnieuw in BoorManager de '" & gsSoftwareNaam & "' knop gebruikt."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Project " & MSGP1 & " does not yet exist - please create this first using Asbest Report and define all risk lokations before you use the 'Asbest Report' button in BoorManager again."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 155 Then
         If TAALOPER = "NL" Then
            ' Codes 155 to 158 each tell the user which button to click first. They build the text
            ' in S and then copy it across. Their Dutch title is "Mededeling", which appears in no
            ' other branch; the English title is "Message".
            S = "Eerst op 'Bedrijf' klikken om Bedrijfsinformatie in te voeren"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Mededeling"
         ElseIf TAALOPER = "UK" Then
            S = "Click first on 'Company' to define company-specific information"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 156 Then
         If TAALOPER = "NL" Then
            ' Each of codes 156 to 158 names a different button in quotes. The button captions
            ' inside the quotes must match the labels the user sees, which this function cannot
            ' check.
            S = "Eerst op 'Auteur' klikken om Auteursinformatie in te voeren"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Mededeling"
         ElseIf TAALOPER = "UK" Then
            S = "Click first on 'Author' to define author-specific information"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 157 Then
         If TAALOPER = "NL" Then
            S = "Eerst op 'Computer' klikken om Computerinformatie in te voeren"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Mededeling"
         ElseIf TAALOPER = "UK" Then
            S = "Click first on 'Computer' to define computer-specific information"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 158 Then
         If TAALOPER = "NL" Then
            S = "Eerst op 'Laboratorium' klikken om Labinformatie in te voeren"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Mededeling"
         ElseIf TAALOPER = "UK" Then
            S = "Click first on 'Laboratory' to define lab-specific information"
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 159 Then
         If TAALOPER = "NL" Then
            ' Codes 159, 160 and 161 are short fixed project errors: already exists, invalid name
            ' and nothing selected. They use the error title and warning icon, and no parameters.
            TRANSMSG2.MessageText = "Project bestaat al"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Project already exists"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 160 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Project naam ongeldig"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Project name invalid"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 161 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Geen Project geselecteerd"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "No project selected"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 162 Then
         If TAALOPER = "NL" Then
            ' Codes 162 and 163 report that a licence was not found. MSGP1 is a status code
            ' inserted in parentheses after "=", so callers must pass it already converted to
            ' text.
            TRANSMSG2.MessageText = gsSoftwareNaam & " licentie kon niet gevonden worden op default schijf (VerProt status code = " & MSGP1 & ")"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Asbest Report licence could not be found on default disk (VerProt status code = " & MSGP1 & ")"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 163 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = gsSoftwareNaam & " licentie kon niet gevonden worden op A: schijf (VerProt status code = " & MSGP1 & ")"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Asbest Report licence could not be found on A: disk (VerProt status code = " & MSGP1 & ")"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 164 Then
         If TAALOPER = "NL" Then
            ' Codes 164 to 170 are licence and usage notices with a plain OK button and the
            ' "Melding" or "Message" title. Only 167 and 169 insert a caller value: 167 uses MSGP1
            ' as the number of sessions left, and 169 uses MSGP1 as an error code.
            TRANSMSG2.MessageText = gsSoftwareNaam & " is niet volledig geinstalleerd! Bel RALVORIA (0123 456789)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Asbest Report is not correctly installed! Phone RALVORIA (0123 456789)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 165 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Dit programma is geblokkeerd. Bel RALVORIA voor verlenging (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "This program is disabled. Phone RALVORIA for an extension (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 166 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Hierna wordt dit programma geblokkeerd. Bel RALVORIA voor verlenging (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "After this session the program will be disabled. Phone RALVORIA for an extension (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 167 Then
         If TAALOPER = "NL" Then
            ' For code 167, MSGP1 is the remaining count inserted in the middle of the sentence.
            ' For example, MSGP1 = "3" gives a Dutch text ending in "nog 3 keer te gebruiken".
            TRANSMSG2.MessageText = "Hierna is dit programma is nog " & MSGP1 & " keer te gebruiken. Bel RALVORIA voor verlenging (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "After this session the program will be disabled after " & MSGP1 & " sessions. Phone RALVORIA for an extension (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 168 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Fout tijdens datum controle. Bel RALVORIA (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Error during date validation. Phone RALVORIA (0123 456789)."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 169 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "NetLimit fout - code " & MSGP1 & "! - Bel RALVORIA (0123 456789)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "NetLimit error - code " & MSGP1 & "! - Phone RALVORIA (0123 456789)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 170 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Maximum aantal gebruikers is bereikt."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Maximum number of users has been reached."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 171 Then
         If TAALOPER = "NL" Then
            ' Codes 171, 176, 177 and 179 are the same notice: clay and organic-matter percentages
            ' will be taken from an imported file. Only the source-type word differs between them,
            ' and they use the plain OK button.
            TRANSMSG2.MessageText = "Lutum- en organische stofpercentages zullen overgenomen worden van het EXCEL bestand"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Clay and organic matter percentages will be inherited from the EXCEL spreadsheet"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 172 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Onbekend versie van EXCEL"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Unknown version of EXCEL"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 173 Then
         If TAALOPER = "NL" Then
            ' The limit is written as Trim(Str(100)). Str(100) returns " 100" with a leading space
            ' for the sign, and Trim strips it, so the text reads "allowed 100." The number is
            ' fixed here and is not taken from MSGP1.
            TRANSMSG2.MessageText = "Tabel met analytische gegevens te groot. Het aantal verschillende analysenamen is meer dan de toegestane " & Trim(Str(100)) & "." & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Table with analytical results is too big"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 174 Then
         If TAALOPER = "NL" Then
            ' Code 174 inserts MSGP1 as the item whose earlier percentages are kept. The text
            ' tells the user that new values are ignored and which screen removes the old ones;
            ' this function only words that behaviour.
            TRANSMSG2.MessageText = "Andere lutum- en organische stof percentages voor " & MSGP1 & " zijn al bekend van een vorige sessie - nieuwe waarden worden genegeerd. Indien de nieuwe waarden de juiste zijn dan dient u de oude waarden eerst te wissen in het 'Gegevens over analyseresultaten' scherm."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Different clay and organic matter percentages for " & MSGP1 & " are present from a previous session - the new values will be ignored. If the new values are the correct ones then please delete the old ones using the 'Data concerning analytical results' screen."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 175 Then
         If TAALOPER = "NL" Then
            ' Trim(MSGP1) removes leading and trailing spaces, such as the one Str() puts before a
            ' positive number, so the count sits tight inside the parentheses.
            TRANSMSG2.MessageText = "Maximum aantal lutum/organische stof percentages (" & Trim(MSGP1) & ") bereikt." & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Maximum number of clay/organic matter percentages (" & MSGP1 & ") already reached"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 176 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Lutum- en organische stofpercentages zullen overgenomen worden van het QUATTRO bestand"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Clay and organic matter percentages will be inherited from the QUATTRO spreadsheet"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 177 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Lutum- en organische stofpercentages zullen overgenomen worden van het PAIS bestand"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Clay and organic matter percentages will be inherited from the PAIS file"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 178 Then
         If TAALOPER = "NL" Then
            ' Codes 178 and 183 insert MSGP1 as a limit. In 183 the value appears after ">", so
            ' MSGP1 = "200" gives "Too many (>200) sample numbers in drilling logs".
            TRANSMSG2.MessageText = "Meer dan " & MSGP1 & " stoffen in analysetabel"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "More than " & MSGP1 & " materials in analytical table"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 179 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Lutum- en organische stofpercentages zullen overgenomen worden van het BIOCOM bestand"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Clay and organic matter percentages will be inherited from the BIOCOM file"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 180 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Lutum- en organische stof percentages voor " & MSGP1 & " moeten aangegeven worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Clay and organic matter percentages for " & MSGP1 & " must be supplied."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 181 Then
         If TAALOPER = "NL" Then
            ' Code 181 is an information notice with no parameter, and code 182 a short size
            ' notice. Both use a plain OK button and the notice title.
            TRANSMSG2.MessageText = "De grootte van de spreadsheet maakt het nodig om het in te lezen in meerdere QUATTRO sessies. Dit wordt nu automatisch voor u gedaan."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "The large size of the spreadsheet maakt makes it necessary to read it in multiple QUATTRO sessions. This will now be done for you automatically."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 182 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Boorstaten te groot"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Drilling logs too big"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 183 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Te veel (>" & MSGP1 & ") monsternummers in boorstaten"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Too many (>" & MSGP1 & ") sample numbers in drilling logs"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 184 Then
         If TAALOPER = "NL" Then
            ' Code 184 is a notice about the printer, but it carries the warning icon, unlike most
            ' other "Melding" or "Message" branches.
            TRANSMSG2.MessageText = "Fout met printer (off-line, geen papier enz.)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Printer needs attention (off-line, no paper etc.)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 185 Then
         If TAALOPER = "NL" Then
            ' The Dutch text for code 185 is assembled from four pieces. Each later piece begins
            ' with a space so the words do not run together when joined.
            S = "De tekst van een of meer tabel veld is te groot voor de"
            S = S & " interne rapport generator en is afgekapt. Gebruik"
            S = S & " Word- of WordPerfect for Windows om deze beperking"
            S = S & " te voorkomen."
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            ' The English pieces for code 185 mirror the Dutch build step by step, and the
            ' finished S becomes MessageText.
            S = "The text in one or more table fields is too long for the "
            S = S & " internal report generator and has been truncated. "
            S = S & " Use Word- or WordPerfect for Windows to avoid this "
            S = S & " limitation."
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 186 Then
         If TAALOPER = "NL" Then
            ' Code 186 takes two font names: MSGP1 is the standard font and MSGP2 the font the
            ' user chose. Each is wrapped in parentheses. For example, MSGP1 = "Arial" and MSGP2 =
            ' "Courier" give "(Arial)" and "(Courier" followed by ") that could disturb" in the
            ' English text.
            S = gsSoftwareNaam & " genereert standaard kolombreedtes en scheidingslijnen "
            S = S & "voor tabellen gebaseerd op het standaard lettertype "
            S = S & "(" & MSGP1 & "). Dit garandeerd een goede layout. "
            S = S & "U heeft een ander lettertype gekozen (" & MSGP2
            S = S & ") welke de bovengenoemde layout kan verstoren."
            TRANSMSG2.MessageText = S
            ' This is the only branch that uses MsgBoxStyle.Information (64), so the dialog shows
            ' the information icon instead of a warning; 0 + 64 = 64.
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Information
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            S = "Asbest Report generates standard column widths and separating lines "
            S = S & "for tables based on the standard font "
            S = S & "(" & MSGP1 & "). This guarantees an acceptable layout. "
            S = S & "You have chosen a different font (" & MSGP2
            S = S & ") that could disturb the afore mentioned layout."
            TRANSMSG2.MessageText = S
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Information
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 187 Then
         If TAALOPER = "NL" Then
            ' Codes 187 to 193 and 195 report a bad record in a file. MSGP1 is the file name in
            ' single quotes, MSGP2 the record number and, where used, MSGP3 a limit or record
            ' type. For example, "x.txt", "12" and "8" give "File 'x.txt': Record 12 is invalid
            ' (>8 fields)".
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (>" & MSGP3 & " rubrieken)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (>" & MSGP3 & " fields)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 188 Then
         If TAALOPER = "NL" Then
            ' Code 188 uses only MSGP1 and MSGP2. Its reason is fixed text naming the keyword that
            ' is already present, so MSGP3 is ignored here.
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (INHOUD is al aanwezig)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (INHOUD is already present)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 189 Then
         If TAALOPER = "NL" Then
            ' In code 189, MSGP3 is the type of record that was used too early. It is inserted
            ' bare between "a" and "record". The required preceding keyword is fixed text in both
            ' languages.
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " - voordat u een " & MSGP3 & " regel gebruikt dient u een 'CONCLUSIESPERLOCATIE' regel te gebruiken."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " - before you use a " & MSGP3 & " record, a 'CONCLUSIESPERLOCATIE' record must be used."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 190 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (variabele niet gedefinieerd)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (variable not defined)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 191 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (verkeerde aantal rubrieken)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (incorrect number of fields)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 192 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (duplicaat vraag of variabele id bij INPUTBOX commando)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (duplicate question or variable id in INPUTBOX command)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 193 Then
         If TAALOPER = "NL" Then
            ' Code 193 uses all three parameters: the file, the record and the maximum number of
            ' user-defined variables, which is inserted after "maximum of".
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (meer dan maximum van " & MSGP3 & " door gebruiker gedefinieerde variabelen)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (more than the maximum of " & MSGP3 & " user-defineable variables)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 194 Then
         If TAALOPER = "NL" Then
            ' Code 194 is not tied to a file. MSGP1 is the variable limit, inserted after "More
            ' than".
            TRANSMSG2.MessageText = "Meer dan " & MSGP1 & " variabelen in gebruik"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "More than " & MSGP1 & " variables in use"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 195 Then
         If TAALOPER = "NL" Then
            TRANSMSG2.MessageText = "Bestand '" & MSGP1 & "': Regel " & MSGP2 & " is ongeldig (ongeldige record type code)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File '" & MSGP1 & "': Record " & MSGP2 & " is invalid (invalid record type code)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 196 Then
         If TAALOPER = "NL" Then
            ' Code 196 inserts the file name without quotes, unlike codes 187 to 195, so a name
            ' containing spaces reads as part of the sentence.
            TRANSMSG2.MessageText = "Bestand " & MSGP1 & " kan niet geopend worden."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "File " & MSGP1 & " cannot be opened."
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 197 Then
         If TAALOPER = "NL" Then
            ' Code 197 is an error with the warning icon and the "Fout" or "Error" title. It has
            ' no parameters.
            TRANSMSG2.MessageText = "Rapport te groot voor interne tekstverwerker"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Fout"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Report to long for internal word processor"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            TRANSMSG2.Header = "Error"
         End If
      ElseIf NMSG = 198 Then
         If TAALOPER = "NL" Then
            ' Codes 198 and 199 report a bad record without naming a file, so the parameters shift
            ' left: MSGP1 is the record number and MSGP2 the field limit. For example, "12" and
            ' "8" give "Record 12 is invalid (>8 fields)", which differs from code 187, where the
            ' same values sit in MSGP2 and MSGP3.
            TRANSMSG2.MessageText = "Regel " & MSGP1 & " is ongeldig (>" & MSGP2 & " rubrieken)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Record " & MSGP1 & " is invalid (>" & MSGP2 & " fields)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      ElseIf NMSG = 199 Then
         If TAALOPER = "NL" Then
            ' Code 199 names the record type '10' as fixed text and inserts only MSGP1 as the
            ' record number. After this branch the chain ends, so any code above 199 keeps the
            ' reset values.
            TRANSMSG2.MessageText = "Regel " & MSGP1 & " is ongeldig (slechts een '10' regel is toegestaan)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Melding"
         ElseIf TAALOPER = "UK" Then
            TRANSMSG2.MessageText = "Record " & MSGP1 & " is invalid (only one '10' record is allowed)"
            TRANSMSG2.MessageType = MsgBoxStyle.OkOnly
            TRANSMSG2.Header = "Message"
         End If
      End If
   End Function


End Module

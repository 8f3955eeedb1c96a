' Turns a numeric message code from 339 to 383 and the current interface language into a
' ready-to-show message box description: its text, its caption and its icon and button style.
' TRANSMSG4 is a pure lookup with one branch per code, and each branch holds a Dutch ("NL") and an
' English ("UK") variant, chosen by comparing TAALOPER. Up to three caller-supplied strings are
' spliced into the text. Nothing is displayed here; the caller gets a ResultMessage back and
' decides how to show it. TAALOPER and gsSoftwareNaam are declared outside this function and are
' only read, never written, so calls can be made in any order and repeated freely.
Imports ZalroRel.Global1

Partial Module VERTAAL
    ''' <summary>
    ''' NMSG selects the branch and MSGP1 to MSGP3 are inserted into the text for the codes that use
    ''' them; several codes ignore all three. None of the four parameters is assigned anywhere in
    ''' the body, so the caller's variables come back unchanged even though they are passed ByRef. A
    ''' code outside 339 to 383, or a language value other than "NL" or "UK", returns the defaults
    ''' set at the top.
    ''' </summary>
    Public Function TRANSMSG4(ByRef NMSG As Integer,
                             ByRef MSGP1 As String,
                             ByRef MSGP2 As String,
                             ByRef MSGP3 As String) As ZalroRel.VERTAAL.ResultMessage
        ' The result is filled field by field: Header becomes the window caption, MessageText the
        ' body and MessageType the MsgBoxStyle flags for icon and buttons.
        Dim ResultChoice As ResultMessage
        ' These defaults are what the caller receives when no branch below matches. Header and
        ' MessageText stay empty strings rather than Nothing, so the caller can concatenate or
        ' compare them without a null check.
        ResultChoice.Header = ""
        ResultChoice.MessageText = ""
        ' ApplicationModal has the numeric value 0, the same as OkOnly, so the fallback style
        ' means a plain OK button with no icon.
        ResultChoice.MessageType = MsgBoxStyle.ApplicationModal

        ' This is a single If/ElseIf chain on NMSG, so at most one branch runs per call. Every
        ' code from 339 to 383 inclusive has a branch, and any other value falls through to the
        ' Return unchanged.
        If NMSG = 339 Then
            ' The language test uses exact string equality against "NL" and "UK" only. When
            ' TAALOPER holds anything else, the matched branch assigns nothing, and the result is
            ' the same as for an unknown code.
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Naam bedrijf dat inventarisaties uitvoert moet ingevuld worden."
                ' MsgBoxStyle flags combine by addition because they occupy separate bit ranges:
                ' Exclamation (48) + OkOnly (0) = 48, which gives a warning icon and a single OK
                ' button. Every branch except 382 uses this value.
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Name of the drilling company must be supplied."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 340 Then
            If TAALOPER = "NL" Then
                ' Chr(13) + Chr(10) is a carriage return plus a line feed, so the text breaks onto
                ' a second line after the part that names the missing sources. MSGP1 names the
                ' second source that is absent besides the fixed KISINT.DAT name; for example,
                ' MSGP1 = "extern bestand" yields "...KISINT.DAT als de extern bestand zijn niet
                ' aanwezig." followed by the second line.
                ResultChoice.MessageText = "Zowel de interne KIS-database KISINT.DAT als de " + MSGP1 + " zijn niet aanwezig." + Chr(13) + Chr(10) + "Geen raadpleging Klant InformatieSysteem mogelijk."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Even the internal CIS-database KISINT.DAT and the " + MSGP1 + " haven't been available." + Chr(13) + Chr(10) + "No consulting Client Information System possible."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 341 Then
            If TAALOPER = "NL" Then
                ' Code 341 takes no parameters, so its text is the same on every call.
                ResultChoice.MessageText = "Interne KIS-database KISINT.DAT wordt voorbereid om snelheid te verhogen."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Internal CIS-database KISINT.DAT will be prepared for speeding up access."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            End If

        ElseIf NMSG = 342 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the directory path read from KISCFG.DAT and is shown between
                ' parentheses, so the user can see exactly which path failed.
                ResultChoice.MessageText = "De in het bestand KISCFG.DAT opgegeven directory voor de database(s) (" + MSGP1 + ") bestaat niet, optie niet beschikbaar. Pas het bestand aan."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "The selected directory from data file KISCFG.DAT (" + MSGP1 + ") doesn't exists, option isen't available. Change the settings in the file."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            End If
        ElseIf NMSG = 343 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is appended at the very end with no closing punctuation, so whatever the
                ' caller passes, such as an identifier, ends the sentence.
                ResultChoice.MessageText = "Geen NAW gegevens beschikbaar voor " + MSGP1
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "No 'NAW' information available for " + MSGP1
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            End If
        ElseIf NMSG = 344 Then
            If TAALOPER = "NL" Then
                ' Codes 344 to 347 are required-field messages that take no parameters. In each of
                ' them the "UK" branch sets a fixed literal string instead of a translated
                ' sentence.
                ResultChoice.MessageText = "Afbakening van locatie voor vooronderzoek moet ingevuld worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxx."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 345 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Toekomstig gebruik van de onderzoekslocatie moet ingevuld worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxx."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 346 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Financiele situatie m.b.t. onderzoekslocatie moet ingevuld worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxx."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 347 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Afbakening van locatie voor het bodemonderzoek moet ingevuld worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxx."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 348 Then
            If TAALOPER = "NL" Then
                ' Code 348 is a plain required-field message; both language variants are fixed
                ' text.
                ResultChoice.MessageText = "Kadastrale gemeente moet aangegeven worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Cadastral parish must be specified."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 349 Then
            If TAALOPER = "NL" Then
                ' Code 349 refers the user to another screen by its displayed name in quotes; the
                ' text takes no parameters.
                ResultChoice.MessageText = "Door het veranderen van het aantal analyses dienen de koppelingen van de analyses aan de monsters in het scherm 'Monsterinformatie' gecontroleerd en eventueel aangepast te worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "By changing the number of analysis you may need to check and adjust the links between the analysis and samples in the screen 'Composite' ground samples."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 350 Then
            If TAALOPER = "NL" Then
                ' Codes 350 and 351 are fixed required-field texts in both languages.
                ResultChoice.MessageText = "Beoogde toekomstige gebruik moet ingevuld worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Surroundings must be specified."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 351 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Financiele situatie moet beschreven worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Financial situation must be described."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 352 Then
            If TAALOPER = "NL" Then
                ' Code 352 carries no detail about which part of the search filter was rejected;
                ' the caller has to show that some other way if it is needed.
                ResultChoice.MessageText = "Ingevoerde zoekfilter is niet geldig"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Search argument is wrong"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 353 Then
            If TAALOPER = "NL" Then
                ' Code 353 is about a project file that is no longer in the directory; no file
                ' name is passed, so the message stays generic.
                ResultChoice.MessageText = "Het door u geselecteerde project is niet (meer) aanwezig in deze directory. Mogelijk is het gearchiveerd of verwijderd. U dient het bestand terug te plaatsen voordat u het opnieuw kunt bewerken."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "The selected file doesn't exist in this directory. It is possibly archived or deleted. You have to put it back before it can be opened."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 354 Then
            If TAALOPER = "NL" Then
                ' Two consecutive CR LF pairs produce an empty line, which separates the rule from
                ' the instruction "fill in the field and try again".
                ResultChoice.MessageText = "Indien voor een deellocatie geen boringen, peilbuizen, grond- en grondwateranalyses worden uitgevoerd, moet dit verplicht beargumenteerd worden." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Vul het veld in en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "XXXXXXXXXXXXXXXXXXXXXX"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 355 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Het is verplicht om tenminste een standaardconclusie te selecteren of een aanvullende conclusie in te voeren."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 356 Then
            If TAALOPER = "NL" Then
                ' Code 356 reports a script execution problem without naming the script. Compare
                ' code 365, which passes the script file name in MSGP3.
                ResultChoice.MessageText = "Er zijn problemen met het uitvoeren van het standaardscript. Neem zonodig contact op met de Helpdesk."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "XXXXXXXXXXXXXXX"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 357 Then
            If TAALOPER = "NL" Then
                ' The limit in the Dutch text is built in: Str(CShort(20)) returns " 20", because
                ' Str reserves a leading position for the sign of a non-negative number, and that
                ' string is inserted as is.
                ResultChoice.MessageText = "Het aantal trajecten voor één of meerdere boringen/peilbuizen is groter dan het maximaal toegestane aantal " + Str(CShort(20)) + ". " + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ' The English variant takes the limit from MSGP1 instead, so the caller must pass
                ' it as text for this language. For example, MSGP1 = "20" gives "Too many (>20)
                ' sample numbers in drilling logs", while the Dutch branch ignores MSGP1 entirely.
                ResultChoice.MessageText = "Too many (>" + MSGP1 + ") sample numbers in drilling logs"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 358 Then
            If TAALOPER = "NL" Then
                ' This is the same construction as code 357, with the limit 400 built in through
                ' Str, which again yields a leading space before the digits.
                ResultChoice.MessageText = "Het aantal geselecteerde items in de lijst met humusachtige bestanddelen is groter dan het maximaal toegestane aantal " + Str(CShort(400)) + "." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ' As with 357, only the English text depends on MSGP1 for the limit, and it is
                ' wrapped as "(>" + MSGP1 + ")".
                ResultChoice.MessageText = "Too many (>" + MSGP1 + ") selected items in the list of humus-like components"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 359 Then
            If TAALOPER = "NL" Then
                ' Here the number is passed through Trim after Str. Str(343.0R) gives " 343",
                ' because a Double with no fractional part is formatted without decimals, and Trim
                ' removes the sign space, so the text reads "...de toegestane 343." with exactly
                ' one space.
                ResultChoice.MessageText = "Tabel met analytische gegevens te groot. Het aantal monsters is meer dan de toegestane " + Trim(Str(343.0R)) + "." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Table with analytical results is too big"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 360 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Er moet verplicht tenminste 1 gebruiksvorm geselecteerd worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "At least 1 usage form must be selected."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 361 Then
            If TAALOPER = "NL" Then
                ' gsSoftwareNaam is the program name read from outside this function. It is
                ' inserted in the middle of the sentence in both languages, so the same wording
                ' serves whatever value it holds at call time.
                ResultChoice.MessageText = "Het type onderzoek uit " + gsSoftwareNaam + " moet verplicht gekoppeld worden aan een van de statussen uit Nazca."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "The type of investigation from " + gsSoftwareNaam + " must be linked to one of the statuses from Nazca."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 362 Then
            If TAALOPER = "NL" Then
                ' Codes 362 and 363 are the two sides of one rule: 362 is for a description that
                ' was filled in while an unsuspected hypothesis is chosen, and 363 is for a
                ' description left empty while a suspected hypothesis is chosen. Each ends with a
                ' blank line and the matching instruction.
                ResultChoice.MessageText = "Omschrijving voor 'Overige terrein' of 'Gehele terrein' moet achterwege blijven bij hypothese 'Onverdacht' of 'Grootschalig onverdacht'." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Maak het veld leeg en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Description for 'Other site' or 'Entire site' must be left empty with hypothesis 'Unsuspected' or 'Large-scale unsuspected'." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Clear the field and try again."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 363 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Omschrijving voor 'Overige terrein' of 'Gehele terrein' moet ingevuld zijn als er een verdachte hypothese is geselecteerd." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Vul het veld in en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Description for 'Other site' or 'Entire site' must be filled in when a suspected hypothesis is selected." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Fill in the field and try again."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 364 Then
            If TAALOPER = "NL" Then
                ' This builds three paragraphs separated by blank lines (the double CR LF pairs):
                ' the problem, the required correction, and a note about the BST file.
                ' gsSoftwareNaam is spliced into the first paragraph.
                ResultChoice.MessageText = "Het aantal peilbuizen is kleiner dan het aantal uit te voeren grondwateranalyses. Dit is in " + gsSoftwareNaam + " niet mogelijk." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Zorg dat het aantal analyses minder of gelijk is aan het aantal peilbuizen en probeer opnieuw." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Let op: hou er rekening mee dat voor elke peilbuis die wordt aangegeven een corresponderend exemplaar in het BST-bestand aanwezig is!"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "The number of monitoring wells is smaller than the number of groundwater analyses to be performed. This is not possible in " + gsSoftwareNaam + "." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Make sure the number of analyses is less than or equal to the number of monitoring wells and try again." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Note: make sure that every monitoring well given has a corresponding entry in the BST file!"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 365 Then
            If TAALOPER = "NL" Then
                ' Code 365 is the only code that uses all three parameters. MSGP3 (the script
                ' file) and MSGP1 (the thing being created) are lowercased with LCase, while MSGP2
                ' (the offending command) is shown exactly as given. For example, MSGP3 =
                ' "RAPPORT.SCR", MSGP2 = "BOORSTATEN" and MSGP1 = "Offerte" give "...'rapport.scr'
                ' ... 'BOORSTATEN' ... een offerte." The ten forbidden commands after it are
                ' literal text with one "- " line each, not a list checked by this code.
                ResultChoice.MessageText = "In het gebruikte scriptbestand '" + LCase(MSGP3) + "' is het scriptcommando '" + MSGP2 + "' aanwezig. Dit scriptcommando is echter niet toegestaan in een script dat gebruikt wordt bij het aanmaken van een " + LCase(MSGP1) + ". Kies een ander type onderzoek of pas zonodig het scriptbestand aan en probeer opnieuw." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "De volgende scriptcommandos zijn niet toegestaan:" + Chr(13) + Chr(10) + "- ANALYSERESULTATEN" + Chr(13) + Chr(10) + "- BOORSTATEN" + Chr(13) + Chr(10) + "- BOORSTATENBORINGEN" + Chr(13) + Chr(10) + "- CONCLUSIESPERLOCATIE" + Chr(13) + Chr(10) + "- MENGMONSTERTABEL" + Chr(13) + Chr(10) + "- OVERSCHRIJDINGENTABEL" + Chr(13) + Chr(10) + "- VELDMETINGENTABEL" + Chr(13) + Chr(10) + "- VERONTREINIGINGENPERMONSTER" + Chr(13) + Chr(10) + "- VERRICHTEWERKZAAMHEDENTABEL" + Chr(13) + Chr(10) + "- ZINTUIGLIJKEWAARNEMINGENTABEL"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ' The English branch repeats the same ten command names in the same order, so any
                ' change to that list has to be made in both branches to keep them in step.
                ResultChoice.MessageText = "The script file used '" + LCase(MSGP3) + "' contains the script command '" + MSGP2 + "'. This script command is not allowed in a script used when creating a " + LCase(MSGP1) + ". Choose another type of investigation or adjust the script file if necessary and try again." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "The following script commands are not allowed:" + Chr(13) + Chr(10) + "- ANALYSERESULTATEN" + Chr(13) + Chr(10) + "- BOORSTATEN" + Chr(13) + Chr(10) + "- BOORSTATENBORINGEN" + Chr(13) + Chr(10) + "- CONCLUSIESPERLOCATIE" + Chr(13) + Chr(10) + "- MENGMONSTERTABEL" + Chr(13) + Chr(10) + "- OVERSCHRIJDINGENTABEL" + Chr(13) + Chr(10) + "- VELDMETINGENTABEL" + Chr(13) + Chr(10) + "- VERONTREINIGINGENPERMONSTER" + Chr(13) + Chr(10) + "- VERRICHTEWERKZAAMHEDENTABEL" + Chr(13) + Chr(10) + "- ZINTUIGLIJKEWAARNEMINGENTABEL"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 366 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the first sample that could not be given a name; the text tells the
                ' user that it and every later sample were skipped and that the ASB file has to be
                ' changed.
                ResultChoice.MessageText = "Het huidige project kent geen 'vrije' monsternamen meer." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Het behandelde monster '" + MSGP1 + "' en volgende kunnen daardoor niet toegewezen worden. Pas het ASB-bestand aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "The current project has no 'free' sample names left." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "The sample '" + MSGP1 + "' and the following ones can therefore not be assigned. Change the ASB file and try again."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 367 Then
            If TAALOPER = "NL" Then
                ' In codes 367 to 370 both language branches use gsSoftwareNaam as the caption
                ' instead of a fixed "Fout" or "Error" word.
                ResultChoice.MessageText = "Indien is aangegeven dat recent een sanering heeft plaatsgevonden, moet dit verplicht beargumenteerd worden."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "If a recent remediation has been indicated, a reason for it must be given."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 368 Then
            If TAALOPER = "NL" Then
                ' The configuration file name CONFIG.DAT is literal text in both variants,
                ' followed by a single line break before the instruction.
                ResultChoice.MessageText = "Export naar Word voor Windows niet mogelijk omdat geen directory is gedefinieerd in CONFIG.DAT." + Chr(13) + Chr(10) + "Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Export to Word for Windows is not possible because no directory is defined in CONFIG.DAT." + Chr(13) + Chr(10) + "Change this and try again."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 369 Then
            If TAALOPER = "NL" Then
                ' Code 369 is a fixed required-field text with no parameters.
                ResultChoice.MessageText = "Bouwgeschiedenis van de locatie moet ingevuld zijn."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Construction history of the location must be filled in."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 370 Then
            If TAALOPER = "NL" Then
                ' Code 370 is a generic required-field message: MSGP1 is the field label and comes
                ' first. For example, MSGP1 = "Locatie" gives "Locatie moet ingevuld zijn." in
                ' Dutch and "Locatie must be filled in." in English, because the label itself is
                ' not translated here.
                ResultChoice.MessageText = MSGP1 + " moet ingevuld zijn."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = MSGP1 + " must be filled in."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 371 Then
            If TAALOPER = "NL" Then
                ' The Dutch text lists two alternative causes around an "of" line: MSGP1 is the
                ' file missing from the configuration directory, and MSGP2 is the copy destination
                ' that may be locked. The English branch below uses MSGP1 only.
                ResultChoice.MessageText = "Bestand '" + MSGP1 + "' niet aanwezig in configuratiedirectory." + Chr(13) + Chr(10) + "of" + Chr(13) + Chr(10) + "De te kopieren bestemming '" + MSGP2 + "' is in gebruik (bijvoorbeeld door Word)." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Controleer dit en probeer opnieuw. Neem eventueel contact op met de Helpdesk."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "File '" + MSGP1 + "' isen't available in configuration directory. File is obliged." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Put file or contact the Helpdesk"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 372 Then
            If TAALOPER = "NL" Then
                ' The Dutch text of code 372 names the unavailable file through MSGP1 and takes no
                ' other parameters.
                ResultChoice.MessageText = "Bestand '" + MSGP1 + "' is niet beschikbaar. Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "File '" + MSGP1 + "' isen't available in configuration directory. File is obliged." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Put file or contact the Helpdesk"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 373 Then
            If TAALOPER = "NL" Then
                ' Codes 373 and 374 both take the photo file name in MSGP1. Code 373 is for an
                ' empty room or object name, and code 374 is for a room or source name already
                ' used by another photo, which enforces one photo per room or source.
                ResultChoice.MessageText = "Ruimte/objectnaam voor bestand '" + MSGP1 + "' mag niet leeg zijn. Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Room/object name for file '" + MSGP1 + "' must not be empty. Change this and try again."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 374 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Ruimte/bronnaam voor bestand '" + MSGP1 + "' is al in gebruik voor een vorige foto. Slechts 1 foto per ruimte of bron toegestaan. Pas dit aan en probeer opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Room/source name for file '" + MSGP1 + "' is already in use for a previous photo. Only 1 photo per room or source allowed. Change this and try again."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = "Error"
            End If
        ElseIf NMSG = 375 Then
            If TAALOPER = "NL" Then
                ' Codes 375 and 376 are fixed required-field texts, and both languages use
                ' gsSoftwareNaam as the caption.
                ResultChoice.MessageText = "Beschrijving van de locatie moet ingevuld zijn."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Description of the location must be filled in."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 376 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Gegevens voor kostenraming moeten ingevoerd zijn."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "Data for the cost estimate must be entered."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 377 Then
            If TAALOPER = "NL" Then
                ' Codes 377 to 379 cover three separate rejections of a requested new line number:
                ' not correct, equal to the current number, and higher than the total line count.
                ' None of them takes parameters.
                ResultChoice.MessageText = "Regelnummer voor nieuwe positie niet correct."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 378 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Regelnummer voor nieuwe positie is gelijk aan bestaande regelnummer."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 379 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Regelnummer voor nieuwe positie is hoger dan totaal aantal regels. Dit is niet toegestaan."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 380 Then
            If TAALOPER = "NL" Then
                ' In Dutch, code 380 passes MSGP1 through as the whole message body, so the caller
                ' composes the full text. An empty MSGP1 produces an empty body under the
                ' program-name caption.
                ResultChoice.MessageText = MSGP1
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 381 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the photo file that could not be opened; the text says that this file
                ' is left out of the import wizard.
                ResultChoice.MessageText = "Fotobestand '" + MSGP1 + "' kan niet geopend worden! Niet meegenomen in importeer wizard."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 382 Then
            If TAALOPER = "NL" Then
                ResultChoice.MessageText = "Er zijn geen (geldige) fotobestanden voor import geselecteerd."
                ' Code 382 is the only code that uses Information (64) + OkOnly (0) = 64, which
                ' gives an information icon instead of the warning icon used everywhere else.
                ResultChoice.MessageType = MsgBoxStyle.Information + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Information + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        ElseIf NMSG = 383 Then
            If TAALOPER = "NL" Then
                ' Code 383 asks the user to assign every photo to 'Project', 'Algemeen', a room or
                ' an object before leaving the screen again; it takes no parameters.
                ResultChoice.MessageText = "Elke foto moet verplicht toegewezen worden aan de term 'Project', de term 'Algemeen', een ruimte of een object!" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Pas dit aan en verlaat het scherm opnieuw."
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            ElseIf TAALOPER = "UK" Then
                ResultChoice.MessageText = "xxxxxxxxxxxxxxxxxxx"
                ResultChoice.MessageType = MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly
                ResultChoice.Header = gsSoftwareNaam
            End If
        End If

        ' The structure is returned as it stands after at most one branch. When nothing matched,
        ' it still carries the empty caption, the empty text and style 0 set at the top.
        Return ResultChoice
    End Function

End Module

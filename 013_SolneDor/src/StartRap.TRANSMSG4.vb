' Shows the numbered warning and error messages 339 to 383 in Dutch or English. TRANSMSG4 is the
' only method. The caller passes a message number and up to three parameters, which some messages
' insert into their text. The ElseIf chain picks the branch for that number, beeps, and then reads
' Opstarten.TAALOPER to choose the Dutch ("NL") or English ("UK") text, which it shows in a modal
' MsgBox. The only shared state is three Opstarten members, all read and never changed: TAALOPER
' for the language, CRLF for line breaks and gsSoftwareNaam as a title or as part of the text.
Partial Module StartRap

    ''' <summary>
    ''' The parameters have no declared type, so they are Object and bound at run time. Only some
    ''' branches read MSGP1 to MSGP3 (for example 340, 342, 365, 366, 370 to 374, 380 and 381), so
    ''' callers of other numbers can pass any value. Each MsgBox here has only an OK button, and its
    ''' result is thrown away. The call therefore gives the caller nothing back; it only informs the
    ''' user and returns once the box is closed.
    ''' </summary>
    Public Sub TRANSMSG4(NMSG, MSGP1, MSGP2, MSGP3)
        ' The tests run from top to bottom, and at most one branch matches. A number outside 339
        ' to 383, or one with a fraction such as 339.5, matches nothing, so the method returns
        ' silently without even a beep.
        If NMSG = 339 Then
            ' Each branch beeps before it checks the language. If TAALOPER is neither "NL" nor
            ' "UK", the user hears the beep but sees no message.
            Beep()
            ' Only the exact values "NL" and "UK" are handled, and every branch repeats this same
            ' two-way choice. A new language must be added to each branch separately, or its users
            ' will get only the beep.
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Naam bedrijf dat inventarisaties uitvoert moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Name of the drilling company must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 340 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP1 goes into the middle of the sentence, after the fixed database name, and
                ' CRLF breaks the text into two lines. Pass text here: with a late-bound operand,
                ' + tries numeric addition when that operand holds a number, instead of joining
                ' strings.
                MsgBox("Zowel de interne KIS-database KISINT.DAT als de " + MSGP1 + " zijn niet aanwezig." + Opstarten.CRLF + "Geen raadpleging Klant InformatieSysteem mogelijk.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Even the internal CIS-database KISINT.DAT and the " + MSGP1 + " haven't been available." + Opstarten.CRLF + "No consulting Client Information System possible.", MsgBoxStyle.Exclamation, "Fout")
            End If
        ElseIf NMSG = 341 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Because MsgBox is modal, this notice holds up the calling code until the user
                ' presses OK. Whatever work it announces therefore starts only after the box is
                ' closed.
                MsgBox("Interne KIS-database KISINT.DAT wordt voorbereid om snelheid te verhogen.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Internal CIS-database KISINT.DAT will be prepared for speeding up access.", MsgBoxStyle.Exclamation, "Fout")
            End If
        ElseIf NMSG = 342 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP1 is the directory path and is shown inside parentheses. The text tells the
                ' user to edit KISCFG.DAT, so the path shown should be the one read from that
                ' file.
                MsgBox("De in het bestand KISCFG.DAT opgegeven directory voor de database(s) (" + MSGP1 + ") bestaat niet, optie niet beschikbaar. Pas het bestand aan.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The selected directory from data file KISCFG.DAT (" + MSGP1 + ") doesn't exists, option isen't available. Change the settings in the file.", MsgBoxStyle.Exclamation, "Fout")
            End If
        ElseIf NMSG = 343 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP1 is the item that has no NAW data, and it is added at the end of the text
                ' without any punctuation after it.
                MsgBox("Geen NAW gegevens beschikbaar voor " + MSGP1, MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("No 'NAW' information available for " + MSGP1, MsgBoxStyle.Exclamation, "Fout")
            End If
        ElseIf NMSG = 344 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Messages 344 to 351 are checks for required fields that share one pattern: each
                ' names a field that must not be empty, with no parameters.
                MsgBox("Afbakening van locatie voor vooronderzoek moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxx.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 345 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Toekomstig gebruik van de onderzoekslocatie moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxx.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 346 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Financiele situatie m.b.t. onderzoekslocatie moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxx.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 347 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Afbakening van locatie voor het bodemonderzoek moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxx.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 348 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' The text is fixed, so the caller decides on its own when the cadastral field
                ' counts as missing.
                MsgBox("Kadastrale gemeente moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Cadastral parish must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 349 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Door het veranderen van het aantal analyses dienen de koppelingen van de analyses aan de monsters in het scherm 'Monsterinformatie' gecontroleerd en eventueel aangepast te worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("By changing the number of analysis you may need to control the ........ between the analysis and samples in the screen 'Composite' ground samples. Do you want to keep the new values?", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 350 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Beoogde toekomstige gebruik moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Surroundings must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 351 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Financiele situatie moet beschreven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Financial situation must be described.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 352 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 352 reports a search filter that is not valid. The text gives no
                ' details, so the caller must keep any reason it wants to report.
                MsgBox("Ingevoerde zoekfilter is niet geldig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Search argument is wrong", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 353 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 353 covers a project that is gone from its directory. The text tells the
                ' user to restore the file before opening it again.
                MsgBox("Het door u geselecteerde project is niet (meer) aanwezig in deze directory. Mogelijk is het gearchiveerd of verwijderd. U dient het bestand terug te plaatsen voordat u het opnieuw kunt bewerken.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The selected file doesn't exist in this directory. It is possibly archived or deleted. You have to put it back before it can be opened.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 354 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Two CRLFs in a row leave a blank line, which separates the rule from the
                ' instruction to fill in the field. Several later messages use the same layout.
                MsgBox("Indien voor een deellocatie geen boringen, peilbuizen, grond- en grondwateranalyses worden uitgevoerd, moet dit verplicht beargumenteerd worden." + Opstarten.CRLF + Opstarten.CRLF + "Vul het veld in en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("XXXXXXXXXXXXXXXXXXXXXX", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 355 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 355 asks for at least one standard conclusion or one extra conclusion.
                ' It takes no parameters, so the caller does the counting.
                MsgBox("Het is verplicht om tenminste een standaardconclusie te selecteren of een aanvullende conclusie in te voeren.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxxxxx", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 356 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Er zijn problemen met het uitvoeren van het standaardscript. Neem zonodig contact op met de Helpdesk.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("XXXXXXXXXXXXXXX", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 357 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' The NL limit is the literal 20. Str(20) returns " 20", with a leading space kept
                ' for the sign. No title is given, so MsgBox uses the application title. The UK
                ' text on the next branch takes the limit from MSGP1 instead.
                MsgBox("Het aantal trajecten voor één of meerdere boringen/peilbuizen is groter dan het maximaal toegestane aantal " + Str(20) + ". " + Opstarten.CRLF + Opstarten.CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Too many (>" + MSGP1 + ") sample numbers in drilling logs")
            End If
        ElseIf NMSG = 358 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Both languages build the limit in with Str(400), which again adds a leading
                ' space. Both texts must be changed by hand if the limit ever changes.
                MsgBox("Het aantal geselecteerde items in de lijst met humusachtige bestanddelen is groter dan het maximaal toegestane aantal " + Str(400) + "." + Opstarten.CRLF + Opstarten.CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The number of selected items in the list of humus-like components is greater than the maximum allowed number " + Str(400) + "." + Opstarten.CRLF + Opstarten.CRLF + "Change this and try again.", MsgBoxStyle.Exclamation)
            End If
        ElseIf NMSG = 359 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Str(78.0) gives " 78", since a whole Double is shown without decimals. Trim then
                ' removes the sign space, so the sentence ends "...toegestane 78." with no extra
                ' gap.
                MsgBox("Tabel met analytische gegevens te groot. Het aantal monsters is meer dan de toegestane " + Trim(Str(78.0)) + "." + Opstarten.CRLF + Opstarten.CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Table with analytical results is too big")
            End If
        ElseIf NMSG = 360 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 360 requires at least one type of use, and both languages use the
                ' Exclamation icon with the default application title.
                MsgBox("Er moet verplicht tenminste 1 gebruiksvorm geselecteerd worden.", MsgBoxStyle.Exclamation)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("At least 1 type of use must be selected.", MsgBoxStyle.Exclamation)
            End If
        ElseIf NMSG = 361 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' The program name comes from Opstarten.gsSoftwareNaam, so this text follows
                ' whatever name that value holds at run time.
                MsgBox("Het type onderzoek uit " + Opstarten.gsSoftwareNaam + " moet verplicht gekoppeld worden aan een van de statussen uit Nazca.", MsgBoxStyle.Exclamation)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The type of investigation from " + Opstarten.gsSoftwareNaam + " must be linked to one of the statuses from Nazca.", MsgBoxStyle.Exclamation)
            End If
        ElseIf NMSG = 362 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Messages 362 and 363 state the two sides of one rule. The site description must
                ' be empty for an unsuspected hypothesis and filled in for a suspected one. The
                ' caller shows the one that matches the condition it found.
                MsgBox("Omschrijving voor 'Overige terrein' of 'Gehele terrein' moet achterwege blijven bij hypothese 'Onverdacht' of 'Grootschalig onverdacht'." + Opstarten.CRLF + Opstarten.CRLF + "Maak het veld leeg en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Description for 'Other site' or 'Entire site' must be left empty with hypothesis 'Unsuspected' or 'Large-scale unsuspected'." + Opstarten.CRLF + Opstarten.CRLF + "Clear the field and try again.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 363 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Omschrijving voor 'Overige terrein' of 'Gehele terrein' moet ingevuld zijn als er een verdachte hypothese is geselecteerd." + Opstarten.CRLF + Opstarten.CRLF + "Vul het veld in en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Description for 'Other site' or 'Entire site' must be filled in when a suspected hypothesis is selected." + Opstarten.CRLF + Opstarten.CRLF + "Fill in the field and try again.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 364 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Three paragraphs are joined with double CRLFs, and gsSoftwareNaam is inserted
                ' mid-sentence. The last paragraph reminds the user that each monitoring well
                ' needs a matching entry in the BST file.
                MsgBox("Het aantal peilbuizen is kleiner dan het aantal uit te voeren grondwateranalyses. Dit is in " + Opstarten.gsSoftwareNaam + " niet mogelijk." + Opstarten.CRLF + Opstarten.CRLF + "Zorg dat het aantal analyses minder of gelijk is aan het aantal peilbuizen en probeer opnieuw." + Opstarten.CRLF + Opstarten.CRLF + "Let op: hou er rekening mee dat voor elke peilbuis die wordt aangegeven een corresponderend exemplaar in het BST-bestand aanwezig is!", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The number of monitoring wells is smaller than the number of groundwater analyses to be performed. This is not possible in " + Opstarten.gsSoftwareNaam + "." + Opstarten.CRLF + Opstarten.CRLF + "Make sure the number of analyses is less than or equal to the number of monitoring wells and try again." + Opstarten.CRLF + Opstarten.CRLF + "Note: make sure that every monitoring well given has a corresponding entry in the BST file!", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 365 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP3, the script file, and MSGP1, the type of investigation, are both
                ' lowercased; MSGP2, the command, is shown as given. For example, "RAPPORT.SCR",
                ' "BOORSTATEN" and "Vooronderzoek" become 'rapport.scr', 'BOORSTATEN' and "een
                ' vooronderzoek". The ten forbidden commands are fixed text here and on the UK
                ' branch, so both lists must be edited together.
                MsgBox("In het gebruikte scriptbestand '" + LCase(MSGP3) + "' is het scriptcommando '" + MSGP2 + "' aanwezig. Dit scriptcommando is echter niet toegestaan in een script dat gebruikt wordt bij het aanmaken van een " + LCase(MSGP1) + ". Kies een ander type onderzoek of pas zonodig het scriptbestand aan en probeer opnieuw." + Opstarten.CRLF + Opstarten.CRLF + "De volgende scriptcommandos zijn niet toegestaan:" + Opstarten.CRLF + "- ANALYSERESULTATEN" + Opstarten.CRLF + "- BOORSTATEN" + Opstarten.CRLF + "- BOORSTATENBORINGEN" + Opstarten.CRLF + "- CONCLUSIESPERLOCATIE" + Opstarten.CRLF + "- MENGMONSTERTABEL" + Opstarten.CRLF + "- OVERSCHRIJDINGENTABEL" + Opstarten.CRLF + "- VELDMETINGENTABEL" + Opstarten.CRLF + "- VERONTREINIGINGENPERMONSTER" + Opstarten.CRLF + "- VERRICHTEWERKZAAMHEDENTABEL" + Opstarten.CRLF + "- ZINTUIGLIJKEWAARNEMINGENTABEL", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The script file used '" + LCase(MSGP3) + "' contains the script command '" + MSGP2 + "'. This script command is not allowed in a script used when creating a " + LCase(MSGP1) + ". Choose another type of investigation or adjust the script file if necessary and try again." + Opstarten.CRLF + Opstarten.CRLF + "The following script commands are not allowed:" + Opstarten.CRLF + "- ANALYSERESULTATEN" + Opstarten.CRLF + "- BOORSTATEN" + Opstarten.CRLF + "- BOORSTATENBORINGEN" + Opstarten.CRLF + "- CONCLUSIESPERLOCATIE" + Opstarten.CRLF + "- MENGMONSTERTABEL" + Opstarten.CRLF + "- OVERSCHRIJDINGENTABEL" + Opstarten.CRLF + "- VELDMETINGENTABEL" + Opstarten.CRLF + "- VERONTREINIGINGENPERMONSTER" + Opstarten.CRLF + "- VERRICHTEWERKZAAMHEDENTABEL" + Opstarten.CRLF + "- ZINTUIGLIJKEWAARNEMINGENTABEL", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 366 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP1 is the first sample that could not get a name. The text says that this
                ' sample and every one after it were left unassigned.
                MsgBox("Het huidige project kent geen 'vrije' monsternamen meer." + Opstarten.CRLF + Opstarten.CRLF + "Het behandelde monster '" + MSGP1 + "' en volgende kunnen daardoor niet toegewezen worden. Pas het ASB-bestand aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("The current project has no 'free' sample names left." + Opstarten.CRLF + Opstarten.CRLF + "The sample '" + MSGP1 + "' and the following ones can therefore not be assigned. Change the ASB file and try again.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 367 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' From message 367 on, most branches use gsSoftwareNaam as the title instead of
                ' "Fout" or "Error". Keep this in mind when adding messages, so titles stay the
                ' same within a group.
                MsgBox("Indien is aangegeven dat recent een sanering heeft plaatsgevonden, moet dit verplicht beargumenteerd worden.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("If a recent remediation has been indicated, a reason for it must be given.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            End If
        ElseIf NMSG = 368 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 368 names CONFIG.DAT as the place where the export directory must be
                ' set. It also uses the program name as the box title.
                MsgBox("Export naar Word voor Windows niet mogelijk omdat geen directory is gedefinieerd in CONFIG.DAT." + Opstarten.CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Export to Word for Windows is not possible because no directory is defined in CONFIG.DAT." + Opstarten.CRLF + "Change this and try again.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            End If
        ElseIf NMSG = 369 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Bouwgeschiedenis van de locatie moet ingevuld zijn.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Construction history of the location must be filled in.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            End If
        ElseIf NMSG = 370 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 370 is a general required-field message. MSGP1 is the field label and
                ' starts the sentence. For example, "Opdrachtgever" becomes "Opdrachtgever moet
                ' ingevuld zijn.", and the UK text ends with "must be filled in." instead.
                MsgBox(MSGP1 + " moet ingevuld zijn.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox(MSGP1 + " must be filled in.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            End If
        ElseIf NMSG = 371 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Here & forces MSGP1 (the missing file) and MSGP2 (the copy target) to be joined
                ' as strings, whatever their run-time type. In the mixed expression + binds
                ' tighter than &, but all operands are strings, so the result is the same plain
                ' concatenation.
                MsgBox("Bestand '" & MSGP1 & "' niet aanwezig in configuratiedirectory." + Opstarten.CRLF + "of" + Opstarten.CRLF + "De te kopieren bestemming '" & MSGP2 & "' is in gebruik (bijvoorbeeld door Word)." & Opstarten.CRLF & Opstarten.CRLF & "Controleer dit en probeer opnieuw. Neem eventueel contact op met de Helpdesk.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("File '" & MSGP1 & "' isen't available in configuration directory. File is obliged." & Opstarten.CRLF & Opstarten.CRLF & "Put file or contact the Helpdesk", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 372 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP1 is the file name, shown inside single quotes, so the user can see which
                ' file is not available.
                MsgBox("Bestand '" & MSGP1 & "' is niet beschikbaar. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("File '" & MSGP1 & "' isen't available in configuration directory. File is obliged." & Opstarten.CRLF & Opstarten.CRLF & "Put file or contact the Helpdesk", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 373 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 373 rejects an empty room or object name for the photo file named in
                ' MSGP1.
                MsgBox("Ruimte/objectnaam voor bestand '" & MSGP1 & "' mag niet leeg zijn. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Room/object name for file '" & MSGP1 & "' must not be empty. Change this and try again.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 374 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 374 enforces one photo per room or source. The caller must find the
                ' duplicate name, and MSGP1 names the file that caused the clash.
                MsgBox("Ruimte/bronnaam voor bestand '" & MSGP1 & "' is al in gebruik voor een vorige foto. Slechts 1 foto per ruimte of bron toegestaan. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Room/source name for file '" & MSGP1 & "' is already in use for a previous photo. Only 1 photo per room or source allowed. Change this and try again.", MsgBoxStyle.Exclamation, "Error")
            End If
        ElseIf NMSG = 375 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Beschrijving van de locatie moet ingevuld zijn.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Description of the location must be filled in.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            End If
        ElseIf NMSG = 376 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 376 reports missing data for the cost estimate. It takes no parameters,
                ' so the caller decides which fields count.
                MsgBox("Gegevens voor kostenraming moeten ingevoerd zijn.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("Data for the cost estimate must be entered.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            End If
        ElseIf NMSG = 377 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Messages 377 to 379 are three separate checks on a row's new position: a number
                ' that is not valid, one equal to the current row, and one higher than the number
                ' of rows.
                MsgBox("Regelnummer voor nieuwe positie niet correct.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        ElseIf NMSG = 378 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Regelnummer voor nieuwe positie is gelijk aan bestaande regelnummer.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        ElseIf NMSG = 379 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                MsgBox("Regelnummer voor nieuwe positie is hoger dan totaal aantal regels. Dit is niet toegestaan.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        ElseIf NMSG = 380 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 380 shows MSGP1 as the whole text. Callers can use it to show any
                ' message they build themselves, with the usual beep, icon and title.
                MsgBox(MSGP1, MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        ElseIf NMSG = 381 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' MSGP1 is the photo file that could not be opened. The text tells the user that
                ' the import wizard skips this file.
                MsgBox("Fotobestand '" & MSGP1 & "' kan niet geopend worden! Niet meegenomen in importeer wizard.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        ElseIf NMSG = 382 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Unlike the other branches, this one uses the Information icon. The beep still
                ' plays first.
                MsgBox("Er zijn geen (geldige) fotobestanden voor import geselecteerd.", MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        ElseIf NMSG = 383 Then
            Beep()
            If Opstarten.TAALOPER = "NL" Then
                ' Message 383 requires each photo to be assigned to 'Project', 'Algemeen', a room
                ' or an object. The text asks the user to fix this and then leave the screen
                ' again.
                MsgBox("Elke foto moet verplicht toegewezen worden aan de term 'Project', de term 'Algemeen', een ruimte of een object!" + Opstarten.CRLF + Opstarten.CRLF + "Pas dit aan en verlaat het scherm opnieuw.", MsgBoxStyle.Exclamation, Opstarten.gsSoftwareNaam)
            ElseIf Opstarten.TAALOPER = "UK" Then
                MsgBox("xxxxxxxxxxxxxxxxxxx")
            End If
        End If
    End Sub
End Module

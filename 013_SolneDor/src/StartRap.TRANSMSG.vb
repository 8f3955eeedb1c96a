' Turns a message number into a beep and a modal message box in Dutch or English. The boxes cover
' validation errors, warnings and notices. TRANSMSG is the single entry point. It first sends
' numbers of 100 and up to TRANSMSG2, TRANSMSG3 or TRANSMSG4, then walks an ElseIf chain of the
' single numbers 1 to 99. The language comes from TAALOPER, which is read afresh on every call
' rather than passed in, so it must be set before the call. The last three arguments, MSGP1 to
' MSGP3, are placed into the text of a few messages and ignored by the rest, and the button the
' user presses is never returned to the caller.
Imports SolneDor.Opstarten

Partial Module StartRap

    ''' <summary>
    ''' Shows the message for number NMSG with a beep. The text is in Dutch when TAALOPER is "NL"
    ''' and in English when it is "UK". Numbers from 100 up go to TRANSMSG2, TRANSMSG3 or TRANSMSG4,
    ''' which receive all four arguments unchanged. The parameters have no declared type, so they
    ''' are Object, and every comparison and "+" below is resolved at run time. Only the whole
    ''' numbers 1 to 99 are handled here. Zero, negative numbers and fractions such as 1.5 match no
    ''' branch, so the call returns with no beep and no box.
    ''' </summary>
    Public Sub TRANSMSG(ByVal NMSG, ByVal MSGP1, ByVal MSGP2, ByVal MSGP3)
        ' The range tests must stay in descending order. If ">= 100" were tested first, 250 and
        ' 350 would both go to TRANSMSG2. Each range is open upward, so every number from 300 on
        ' reaches TRANSMSG4.
        If NMSG >= 300 Then
            ' ":" puts the call and the Return on one line. Every message at or above 300 is
            ' handled entirely by TRANSMSG4.
            TRANSMSG4(NMSG, MSGP1, MSGP2, MSGP3) : Return
        ElseIf NMSG >= 200 Then
            ' Only 200 to 299 arrive here, because 300 and up were taken by the test above.
            TRANSMSG3(NMSG, MSGP1, MSGP2, MSGP3) : Return
        ElseIf NMSG >= 100 Then
            ' Only 100 to 199 arrive here. Everything below 100 is matched against the single
            ' numbers that follow.
            TRANSMSG2(NMSG, MSGP1, MSGP2, MSGP3) : Return
        ElseIf NMSG = 1 Then
            ' Every branch from here on beeps before it tests the language. A TAALOPER other than
            ' "NL" or "UK" therefore still beeps but shows no box.
            Beep()
            ' TAALOPER is read on each call instead of being passed in, so changing it between two
            ' calls switches the language of the next box. Both tests compare the whole string, so
            ' a value such as "NL " with a trailing space matches neither and only the beep is
            ' heard.
            If TAALOPER = "NL" Then
                ' MsgBox is modal, so the caller continues only after the user closes the box.
                ' Branches that pass MsgBoxStyle.Exclamation with "Fout" or "Error" show the
                ' warning icon under that title. Branches that pass only the text show no icon and
                ' use the default caption.
                MsgBox("Organische stofpercentage moet een percentage zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                ' Message 5 is the clay counterpart of this organic-matter rule, and message 4 is
                ' the variant that also allows a blank field.
                MsgBox("Percentage organic matter must be a percentage.", MsgBoxStyle.Exclamation, "Error")
            End If
            ' Every branch from 1 to 99 ends with Return right after its language test, so a call
            ' shows at most one box. A new branch should keep the same Beep, language test and
            ' Return shape so it behaves like its neighbours.
            Return
        ElseIf NMSG = 2 Then
            ' Message 2 is the optional form of the clay rule, where a blank is allowed. Message 5
            ' is the strict form that demands a percentage.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Lutumpercentage moet of blanco of een percentage zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Percentage clay must be blank or a percentage.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 3 Then
            Beep()
            ' Message 3 is the only one here that uses all three extra arguments: first the
            ' maximum count, then the clay and organic matter percentages, in that order in both
            ' languages.
            If TAALOPER = "NL" Then
                ' MSGP1, MSGP2 and MSGP3 are joined with "+", which only concatenates when both
                ' sides are strings. Because the operands are Object, a numeric argument makes VB
                ' attempt an addition with the text, and the call fails with an
                ' InvalidCastException. Callers therefore pass these values already converted to
                ' strings. This box passes no style or title, so it shows only an OK button under
                ' the default caption.
                MsgBox("Meer dan maximum van " _
                + MSGP1 + " (meng)monsters voor Lutum=" + MSGP2 + "% / Organische stof= " _
                + MSGP3 + "%")
            ElseIf TAALOPER = "UK" Then
                ' The English text places the same three arguments in the same order, so a caller
                ' supplies one set of values whichever language is active.
                MsgBox("More than the maximum of " _
                    + MSGP1 + " composite samples for Clay= " + MSGP2 + "% / Organic Matter= " _
                    + MSGP3 + "%")
            End If
            Return
        ElseIf NMSG = 4 Then
            ' Message 4 is the organic-matter rule that also accepts a blank, the counterpart of
            ' the strict message 1.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Organische stofpercentage moet of blanco of een percentage zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Percentage organic matter must be blank or a percentage.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 5 Then
            ' Message 5 is the strict clay rule, paired with message 2, which also accepts a
            ' blank.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Lutumpercentage moet een percentage zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Clay percentage must be a percentage.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 6 Then
            ' Message 6 takes no argument, so the box cannot say which entry already exists.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestaat al", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Already exists", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 7 Then
            ' Message 7 reports a reached limit whose value the caller passes in MSGP1. Message 47
            ' states the same without a number, and message 35 does so for ranges.
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 is the limit shown to the user. It must be a string so that "+"
                ' concatenates, as in message 3.
                MsgBox("Maximum aantal (" + MSGP1 + ") al bereikt")
            ElseIf TAALOPER = "UK" Then
                ' Same string rule for MSGP1 as in the Dutch text.
                MsgBox("Maximum number (" + MSGP1 + ") already reached")
            End If
            Return
        ElseIf NMSG = 8 Then
            ' Message 8 reports an empty list and gives no further detail, such as which list is
            ' meant.
            Beep()
            If TAALOPER = "NL" Then
                ' This box and the other text-only boxes (messages 3, 7, 8, 10, 22, 48, 49, 54,
                ' 55, 60, 64, 82) show no icon and use the default caption.
                MsgBox("Lijst is leeg")
            ElseIf TAALOPER = "UK" Then
                MsgBox("List is empty")
            End If
            Return
        ElseIf NMSG = 9 Then
            ' Message 9 names two fields at once, name and title, so one box covers either of them
            ' being empty.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Naam en titel moeten ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Name and title must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 10 Then
            ' According to its text, message 10 allows a blank extension and rejects only an entry
            ' that is not a number.
            Beep()
            If TAALOPER = "NL" Then
                ' Text only, so no icon and the default caption, unlike the neighbouring "Fout"
                ' boxes.
                MsgBox("Telefoon toestel moet of blanco of een nummer zijn.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Telephone extension must be blank or a number.")
            End If
            Return
        ElseIf NMSG = 11 Then
            ' Message 11 concerns the company name alone. The contact-person fields have their own
            ' messages, 86 to 88.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bedrijfsnaam moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Company name must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 12 Then
            ' Messages 12 to 14 describe the P.O. Box rules. Message 12 asks for a number when a
            ' postal code for the box is given, 13 asks for a number outright, and 14 asks for
            ' postal code and town once a box is given.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Postbus moet nummer zijn als postbus postcode ingevuld is.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("P.O. Box must be a number if its Postal Code has been supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 13 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Postbus moet nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("P.O. Box must be a number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 14 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Postbus postcode en plaats moeten ingevuld worden als postbus ingevuld is.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("P.O. Box Postal Code and Town/City must be supplied if the P.O. Box is given.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 15 Then
            ' Messages 15 and 16 cover the street address. Message 83 asks for street name and
            ' number together.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Straatnaam moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Street name must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 16 Then
            ' Message 16 asks for the postal code and town of the address, as message 14 does for
            ' the P.O. Box address.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Postcode en plaats moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("P.O. Box and Town/City must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 17 Then
            ' Messages 17 to 19 are the phone checks: 17 for the telephone, 18 for a required fax
            ' and 19 for a fax that may be blank.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Telefoon moet telefoonnummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Telephone must be a telephone number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 18 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Faxnummer moet telefoon nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Fax number must be a telephone number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 19 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Faxnummer moet telefoon nummer of blanco zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Fax number must be a telephone number or blank.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 20 Then
            ' According to its text, message 20 allows a blank or a count above zero, so an entry
            ' of 0 or -1 is the kind of value it rejects.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aantal blanco pagina's moet of blanco of >0 zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Number of blank pages must be blank or >0.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 21 Then
            ' Message 21 allows a blank file name. Messages 40, 41 and 46 report a missing or
            ' invalid file name and offer no blank option.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand naam moet of blanco of een bestaande bestand zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File name must be blank or an existing file.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 22 Then
            ' Message 22 also states the consequence: the composite sample is not registered.
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 is placed as the location and MSGP2 as the composite sample. Both must be
                ' strings, for the same reason as in message 3.
                MsgBox("Locatie " + MSGP1 + " voor mengmonster " + MSGP2 + " is niet bekend - mengmonster niet geregistreerd")
            ElseIf TAALOPER = "UK" Then
                ' Same argument order and string rule as the Dutch text.
                MsgBox("Location " + MSGP1 + " for composite sample " + MSGP2 + " is not known - composite sample not registered")
            End If
            Return
        ElseIf NMSG = 23 Then
            Beep()
            If TAALOPER = "NL" Then
                ' This branch is a caution rather than a rejection, so it uses the title
                ' "Waarschuwing" instead of "Fout". According to its text, changing the number of
                ' bore-holes later wipes the sensory observations and ground water levels already
                ' typed.
                MsgBox("Let op! Zorg dat alle boringen en/of peilbuizen juist gedefinieerd " _
                + "zijn voordat u monster nummering, zintuiglijke afwijkingen en " _
                + "grondwaterstanden vastlegd. " _
                + "Als u later dit aantal alsnog veranderd dan worden " _
                + "alle tot dusver ingetypte zintuiglijke afwijkingen en " _
                + "grondwaterstanden gewist.", MsgBoxStyle.Exclamation, "Waarschuwing")
            ElseIf TAALOPER = "UK" Then
                ' The English caution uses the title "Warning" and keeps the same line breaks in
                ' the source only. The joined pieces rely on their trailing spaces.
                MsgBox("Caution! Ensure that all bore-holes and/or sampling " _
                + "tubes are correctly defined before you modify sample " _
                + "numbering, sensory observations and ground water " _
                + "levels. If you change this number later then " _
                + "all previously typed sensory observations and " _
                + "ground water levels will be deleted.", MsgBoxStyle.Exclamation, "Warning")
            End If
            Return
        ElseIf NMSG = 24 Then
            ' Messages 24, 25 and 31 share one Dutch pattern for acidity, conductivity and
            ' temperature: one, two or three numbers separated by ';', or 'n.b.'.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Zuurgraad moet één, twee of drie nummers gescheiden door ';' zijn of 'n.b.'.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Acidity must be a number or 'n.b.'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 25 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geleidbaarheid moet één, twee of drie nummers gescheiden door ';' zijn of 'n.b.'.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Conductivity must be one, two or three numbers seperated by ';' or 'n.b.'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 26 Then
            ' Message 26 is the plain numeric check for a ground water level.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Grondwaterstand moet een nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Ground water level must be a number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 27 Then
            ' According to its text, message 27 expects the filter setting as two numbers joined
            ' by a hyphen, in the form 'nn-nn'.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Filterstelling moet 'nn-nn' zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Filter setting must be 'nn-nn'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 28 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 28 to 30 cover the two dates. Message 30 is the one shown when both
                ' dates are valid but the sampling date comes first.
                MsgBox("Plaatsingsdatum ongeldig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Drilling date is invalid", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 29 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bemonsteringsdatum ongeldig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Sampling date is invalid", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 30 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bemonsteringsdatum valt voor plaatsingsdatum (!!!)", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Sampling date falls before drilling date (!!!)", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 31 Then
            ' Message 31 follows the same Dutch pattern as messages 24 and 25, applied to
            ' temperature.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Temperatuur moet één, twee of drie nummers gescheiden door ';' zijn of 'n.b.'.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Temperature must be a number or 'n.b.'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 32 Then
            ' Message 32 is a general rejection of a blank field and names no field, so the user
            ' must tell from the screen which entry is meant.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Blanco niet toegestaan", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Blank not allowed", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 33 Then
            ' Messages 33 and 34 go together on ranges. Message 33 gives the 'nnn-nnn' form and
            ' message 34 the limit, where both depths must stay below 1000. The largest allowed
            ' depth, 999, fits in the three digits of 'nnn'.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Traject moet 'nnn-nnn' zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Range must be 'nnn-nnn'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 34 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Beide dieptes moeten <1000 zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Both depths must be <1000.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 35 Then
            ' Message 35 is the range-specific form of the limit message. Message 47 is the
            ' general form, and message 7 is the form that shows the number.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Maximum aantaal trajecten al aanwezig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Maximum number of ranges already present", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 36 Then
            ' Messages 36 and 37 report an action with nothing to act on: no selection, or nothing
            ' to delete. Message 69 does the same for a change.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Niets geselecteerd", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Nothing selected", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 37 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Niets te wissen", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Nothing to delete", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 38 Then
            ' Messages 38 and 39 concern the 'TNO' files. Messages 45 and 46 repeat the same pair
            ' for files in general.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geen TNO bestanden aanwezig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("No 'TNO' files found", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 39 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("TNO bestand naam ongeldig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("'TNO' file name invalid", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 40 Then
            ' Messages 40 and 41 are the general file-choice checks: nothing was chosen, or the
            ' name given is not valid.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geen bestand geselecteerd", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("No file selected", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 41 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Ongeldige bestandnaam", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Invalid file name", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 42 Then
            ' Message 42 says only that the soil composition field is invalid. Message 66 is the
            ' one shown for an empty composition.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bodemsamenstelling veld niet geldig.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Invalid soil composition field.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 43 Then
            ' Messages 43 and 44 are the two extraction fields, volume and depth. Each is required
            ' on its own, so each has its own number.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Onttrekking moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Volume of extraction must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 44 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Onttrekkingsdiepte moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Extraction depth must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 45 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geen informatie-bestanden aanwezig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("No files found", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 46 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestandsnaam ongeldig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File name invalid", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 47 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Maximum aantal al aanwezig", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Maximum number already present", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 48 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Text only, so no icon and the default caption. The English and Dutch wording are
                ' the same here.
                MsgBox("Root directory niet toegestaan als Project Directory")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Root directory not allowed as Project Directory")
            End If
            Return
        ElseIf NMSG = 49 Then
            ' Message 49 is a bare notice with no icon or title, and it does not say what is
            ' unavailable.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Niet beschikbaar")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Not available")
            End If
            Return
        ElseIf NMSG = 50 Then
            ' Messages 50 to 53 come in two pairs, one for the analytical results file and one for
            ' the drilling data file. In each pair the first message asks for the file to be named
            ' and the second reports that it cannot be opened.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand met analyseresultaten moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File with analytical results must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 51 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand met analyseresultaten kan niet geopend worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File with analytical results cannot be opened.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 52 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand voor boorstaten moet aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File with drilling data must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 53 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand voor boorstaten kan niet geopend worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File with drilling data cannot be opened.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 54 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 comes first in the text and names the entry found in both lists. It must
                ' be a string, as in message 3.
                MsgBox(MSGP1 + " komt voor in zowel de mengmonster lijst als de grondmonster/peilbuis lijst")
            ElseIf TAALOPER = "UK" Then
                MsgBox(MSGP1 + " appears in the composite sample list as well as the bore-hole/sampling tube list")
            End If
            Return
        ElseIf NMSG = 55 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 is the maximum number of peilbuizen and must be a string, as in message 3.
                MsgBox("Meer dan maximum van " + MSGP1 + " peilbuizen")
            ElseIf TAALOPER = "UK" Then
                MsgBox("More that the maximum of " + MSGP1 + " peilbuizen")
            End If
            Return
        ElseIf NMSG = 56 Then
            ' Messages 56 and 57 ask for the conclusions and recommendations: 56 for the typed
            ' text and 57 for the standard ones.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Conclusies en aanbevelingen moeten ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Conclusions and recommendations must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 57 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Standaardconclusies en aanbevelingen moeten aangegeven worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Standard conclusions and recommendations must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 58 Then
            Beep()
            If TAALOPER = "NL" Then
                ' SMSG is declared inside this If branch, so the UK branch below can declare its
                ' own SMSG without a clash. The pieces are joined with no separator, so each piece
                ' keeps its own trailing space to keep the words apart.
                Dim SMSG As String
                SMSG = "Printer kan niet gebruikt worden "
                SMSG = SMSG + "- selecteer s.v.p. in het Configuratie Scherm (Control "
                SMSG = SMSG + "Panel) een printer die gekoppeld is aan een 'LPT' of "
                SMSG = SMSG + "'COM' poort."
                ' Exclamation is passed with no title, so this warning shows the icon under the
                ' default caption, unlike the boxes titled "Fout".
                MsgBox(SMSG, MsgBoxStyle.Exclamation)
            ElseIf TAALOPER = "UK" Then
                ' This SMSG is separate from the Dutch one. Its pieces also carry their own
                ' spaces, because the joins add none.
                Dim SMSG As String
                SMSG = "Printer cannot be used "
                SMSG = SMSG + "- please select a printer that is coupled wuth an "
                SMSG = SMSG + "'LPT' or 'COM' port by using the Windows Control Panel."
                ' The English box uses the same icon with no title, matching the Dutch branch.
                MsgBox(SMSG, MsgBoxStyle.Exclamation)
            End If
            Return
        ElseIf NMSG = 59 Then
            ' Message 59 is the only printer message that names the printer, which the caller
            ' passes in MSGP1.
            Beep()
            If TAALOPER = "NL" Then
                Dim SMSG As String
                ' MSGP1 is the printer name, shown between single quotes. It must be a string for
                ' the same reason as in message 3. The next piece starts with a space so the two
                ' sentences stay apart.
                SMSG = "Printer '" + MSGP1 + "' is nog niet ondersteund"
                SMSG = SMSG + " - s.v.p. met de hand de printer in 80 karakter mode zetten."
                ' This box uses the same icon-without-title style as message 58.
                MsgBox(SMSG, MsgBoxStyle.Exclamation)
            ElseIf TAALOPER = "UK" Then
                Dim SMSG As String
                ' Same rule for MSGP1 as in the Dutch text. Each piece here also supplies its own
                ' leading or trailing space.
                SMSG = "Printer '" + MSGP1 + "' is not currently supported"
                SMSG = SMSG + " - please manually put printer in the "
                SMSG = SMSG + "mode to accept 80 character lines."
                MsgBox(SMSG, MsgBoxStyle.Exclamation)
            End If
            Return
        ElseIf NMSG = 60 Then
            ' Message 60 is a text-only box for a file that will not open. Messages 51 and 53 are
            ' titled messages for specific files.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Bestand kan niet geopend worden.")
            ElseIf TAALOPER = "UK" Then
                MsgBox("File cannot be opened")
            End If
            Return
        ElseIf NMSG = 61 Then
            Beep()
            If TAALOPER = "NL" Then
                ' The style values are added as numbers: Critical 16, OkCancel 1 and Question 32
                ' give 49. The icon part, 16 + 32 = 48, equals the value of Exclamation, so the
                ' box shows the exclamation icon with OK and Cancel buttons.
                MsgBox("Geldigheid bestand t.o.v. tekstverwerker kan niet bevestigd worden", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Waarschuwing")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The validity of this file w.r.t. the word processor cannot be verified", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Warning")
            End If
            Return
        ElseIf NMSG = 62 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 62 and 63 repeat message 61 for EXCEL and QUATTRO with the same summed
                ' styles, so any change to the buttons or icon belongs in all three.
                MsgBox("Geldigheid bestand t.o.v. EXCEL kan niet bevestigd worden", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Waarschuwing")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The validity of this file w.r.t. EXCEL cannot be verified", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Warning")
            End If
            Return
        ElseIf NMSG = 63 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Geldigheid bestand t.o.v. QUATTRO kan niet bevestigd worden", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Waarschuwing")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The validity of this file w.r.t. QUATTRO cannot be verified", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Warning")
            End If
            Return
        ElseIf NMSG = 64 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Text only, so no icon and the default caption.
                MsgBox("Klik eerst op een locatie")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Please click on a location first")
            End If
            Return
        ElseIf NMSG = 65 Then
            ' Message 65 accepts a blank depth range. Message 72 is the form in which a blank is
            ' not allowed.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Dieptespan moet of blanco of 'nn-nn' zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Depth range must be blank or 'nnn-nnn'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 66 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Samenstelling moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Composition must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 67 Then
            ' Message 67 asks for a number below 100, so the largest whole number it allows is 99,
            ' two digits.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Moet nummer<100 zijn", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Must be a number <100", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 68 Then
            ' According to its text, message 68 rejects an entry that is already the name of a
            ' sample or tube.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Dit is een monster of peilbuis naam", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("This is the name of a bore-hole or sampling tube", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 69 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Niets te veranderen", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Nothing to change", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 70 Then
            ' Message 70 requires the laboratory name. Like most checks here it uses the warning
            ' icon under "Fout" or "Error".
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Laboratoriumnaam noet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Name of the laboratormust be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 71 Then
            ' Message 71 is the titled form of the location choice. Message 64 asks the user to
            ' click a location, with no icon.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Locatie moet geselecteerd worden", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Location must be selected", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 72 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Dieptespan moet 'nn-nn' zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Depth range must be 'nnn-nnn'.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 73 Then
            ' Message 73 accepts a blank price, and message 95 requires one.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Prijs moet of blanco of een nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Price must be blank or a number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 74 Then
            ' Messages 74, 76 and 77 concern pollutants. Message 74 needs at least one. Messages
            ' 76 and 77 form a pair in which the activity or location description and the
            ' pollutant choice each demand the other.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Minstens één verontreinigende stof moet geselecteerd worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("At least one pollutant must be selected.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 75 Then
            Beep()
            If TAALOPER = "NL" Then
                ' The Dutch text adds a second paragraph through CRLF. The English text is a
                ' single sentence.
                MsgBox("Omschrijving voor deellocatie moet ingevuld zijn." + CRLF + CRLF + "Vul het veld in en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The description of the activity/location must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 76 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Omschrijving activiteit/locatie moet ingevuld worden als één of meer verontreinigende stoffen geselecteerd zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The description of the activity/location must be supplied if one or more pollutants are selected.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 77 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Één of meer verontreinigende stoffen moeten geselecteerd worden als omschrijving activiteit/locatie ingevuld is.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("One or more pollutants must be selected if the description of the activity/location is given.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 78 Then
            ' Message 78 compares two counts: according to its text, the total number of
            ' bore-holes is fewer than the number that reach 200 cm.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aantal boringen < Aantal boringen tot 200 cm-mv'.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Total number of drill holes < Number to 200 cm deep.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 79 Then
            Beep()
            If TAALOPER = "NL" Then
                ' Str puts a leading space before a positive number, which Trim removes. For
                ' example, Str(265) gives " 265", and Trim turns it into "265", so no double space
                ' appears after "aantal".
                MsgBox("Er zijn in totaal meer boringen en peilbuizen voorzien dan het toegestane aantal " + Trim(Str(265)) + "." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                ' The English text states only that there are too many samples. It carries no
                ' limit and no second paragraph.
                MsgBox("Too many samples.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 80 Then
            ' Message 80 asks for a number without a sign, such as 12 rather than -12 or +12.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Moet nummer zonder teken zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Must be an unsigned number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 81 Then
            ' Message 81 names the protected item through MSGP1 and keeps the titled warning
            ' style, unlike message 82, which is text only.
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 is shown between single quotes as the item that may not be deleted. It
                ' must be a string, as in message 3.
                MsgBox("'" + MSGP1 + "' mag niet gewist worden", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("'" + MSGP1 + "' may not be deleted", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 82 Then
            Beep()
            If TAALOPER = "NL" Then
                ' MSGP1 names what could not be read and opens the sentence. It must be a string,
                ' as in message 3.
                MsgBox(MSGP1 + " kan niet gelezen worden")
            ElseIf TAALOPER = "UK" Then
                MsgBox(MSGP1 + " cannot re read")
            End If
            Return
        ElseIf NMSG = 83 Then
            ' Messages 83 to 90 form the address and contact checks. They cover, in order: street
            ' and number, town, parish, then the title, initials and surname of the contact, then
            ' the customer's postal address and the customer's postal code with town.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Straatnaam en nummer moeten ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("House number and street name must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 84 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Plaatsnaam moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Town/city must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 85 Then
            Beep()
            ' Message 85 uses "Parish" in English for the Dutch "Gemeente".
            If TAALOPER = "NL" Then
                MsgBox("Gemeente moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Parish must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 86 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Titel contactpersoon moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The title of the contact person must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 87 Then
            Beep()
            ' Message 87 concerns the initials only. Title and surname are messages 86 and 88.
            If TAALOPER = "NL" Then
                MsgBox("Voorletter(s) contactpersoon moet(en) ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The initial letters of the contact person must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 88 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Achternaam contactpersoon moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The surname of the contact person must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 89 Then
            Beep()
            ' Messages 89 and 90 concern the customer rather than the contact person.
            If TAALOPER = "NL" Then
                MsgBox("Postadres klant moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox(" The postal address of the customer must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 90 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Postcode en plaatsnaam klant moeten ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The postal code and name of the town/city of the client must be supplied.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 91 Then
            ' Messages 91 to 93 take no argument, so each unsupported word processor and language
            ' pair has its own number.
            Beep()
            If TAALOPER = "NL" Then
                ' Messages 91 to 93 carry the title "Mededeling" or "Message" instead of "Fout",
                ' because they report an unsupported option rather than bad input.
                MsgBox("'Word for Windows (Engels)' nog niet ondersteund", MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                MsgBox("'Word for Windows (English)' is not yet supported", MsgBoxStyle.Exclamation, "Message")
            End If
            Return
        ElseIf NMSG = 92 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("'Word for Windows (Nederlands)' nog niet ondersteund", MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                MsgBox("'Word for Windows (Dutch)' is not yet supported", MsgBoxStyle.Exclamation, "Message")
            End If
            Return
        ElseIf NMSG = 93 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("'WordPerfect for Windows (Engels)' nog niet ondersteund", MsgBoxStyle.Exclamation, "Mededeling")
            ElseIf TAALOPER = "UK" Then
                MsgBox("'WordPerfect for Windows (English)' is not yet supported", MsgBoxStyle.Exclamation, "Message")
            End If
            Return
        ElseIf NMSG = 94 Then
            ' Messages 94 to 99 cover the site and investigation fields: area, price, type and
            ' motive of the investigation, preliminary-study source and site description.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Oppervlakte (m2) moet nummer zijn.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Area (m2) must be a number.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 95 Then
            Beep()
            ' Message 95 is the strict price check, the required form of message 73.
            If TAALOPER = "NL" Then
                MsgBox("Prijs moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("Price must be given.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 96 Then
            Beep()
            ' Messages 96 and 97 ask for the type and the motive of the investigation, each as its
            ' own required field.
            If TAALOPER = "NL" Then
                MsgBox("Type onderzoek moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The type of investigation must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 97 Then
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Aanleiding onderzoek moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The motive for the investigation must be specified.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 98 Then
            Beep()
            ' Message 98 needs at least one preliminary-study source, in the same "at least one"
            ' form as message 74 uses for pollutants.
            If TAALOPER = "NL" Then
                MsgBox("Tenminste één bron van vooronderzoeksgegevens moet geselecteerd worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("At least one source of preliminary study data must be given.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        ElseIf NMSG = 99 Then
            ' Message 99 is the highest number this chain handles. A branch for 100 added below it
            ' would never be reached, because the test at the top sends 100 and up to TRANSMSG2
            ' first.
            Beep()
            If TAALOPER = "NL" Then
                MsgBox("Omschrijving terrein moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
            ElseIf TAALOPER = "UK" Then
                MsgBox("The description of the site must be provided.", MsgBoxStyle.Exclamation, "Error")
            End If
            Return
        End If
    End Sub
End Module

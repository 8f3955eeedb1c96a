' Turns a numeric message code into a beep and a modal message box in Dutch or English, chosen by
' the shared TAALOPER setting. TRANSMSG3 runs one ElseIf chain over codes 200 to 271 and stops at
' the first match, so each call shows at most one box. Up to three caller values are pasted into
' the text, and only 224 and 266 to 269 read the third. Nothing is returned, so callers cannot
' learn how the box was closed and must decide for themselves whether to stop after the message.
Partial Module StartRap
  ''' <summary>
  ''' NMSG and the three text values are Object, so the code tests and the string joins are resolved
  ''' at run time. A branch ignores any parameter it does not use, so callers can pass anything
  ''' there. A code with no branch, such as 199, 258, 259 or 272, fails every test, and the sub ends
  ''' with no beep and no box.
  ''' </summary>
  Sub TRANSMSG3(ByVal NMSG As Object, ByVal MSGP1 As Object, ByVal MSGP2 As Object, ByVal MSGP3 As Object)
    ' Every branch calls Beep before it tests the language. A TAALOPER other than "NL" or "UK"
    ' therefore still beeps but shows no box.
    If NMSG = 200 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the record number and MSGP2 the limit. With MSGP1 = "12" and MSGP2 = "5", the
        ' UK text reads "Record 12 is invalid (more than 5 ground sort codes)". With Object
        ' operands, + only concatenates when both sides are strings. A numeric argument makes VB
        ' attempt a numeric addition, so pass text to branches that join with +.
        MsgBox("Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " grondsoortcodes)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (more than " + MSGP2 + " ground sort codes)")
      End If
      ' Exit Sub returns at once. The ElseIf chain would also end after this branch without it, as
      ' happens for 270 and 271.
      Exit Sub
    ElseIf NMSG = 201 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 201 to 203 use the same template as 200 and differ only in the kind of code named. MSGP1
        ' is again the record number and MSGP2 the limit.
        MsgBox("Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " geursoortcodes)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (more than " + MSGP2 + " smell sort codes)")
      End If
      Exit Sub
    ElseIf NMSG = 202 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " kleursoortcodes)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (more than " + MSGP2 + " colour sort codes)")
      End If
      Exit Sub
    ElseIf NMSG = 203 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " toevoegingssoortcodes)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (more than " + MSGP2 + " addition sort codes)")
      End If
      Exit Sub
    ElseIf NMSG = 204 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the maximum number of bore holes, and no record number is shown.
        MsgBox("Meer dan " + MSGP1 + " boorpunten")
      ElseIf TAALOPER = "UK" Then
        MsgBox("More than " + MSGP1 + " bore-holes")
      End If
      Exit Sub
    ElseIf NMSG = 205 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the bore-hole number. The text reports that no date was taken, but dropping the
        ' date is done by the caller, not here.
        MsgBox("Waarschuwing - meerdere datums voor boorpuntnummer " + MSGP1 + " - geen datum overgenomen")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Warning - multiple dates given for drill hole number " + MSGP1 + " - no date retrieved")
      End If
      Exit Sub
    ElseIf NMSG = 206 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 206 and 207 take only the record number in MSGP1 and state the reason in fixed text.
        MsgBox("Regel " + MSGP1 + " is ongeldig (verkeerde aantal rubrieken)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (incorrect number of fields)")
      End If
      Exit Sub
    ElseIf NMSG = 207 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Regel " + MSGP1 + " is ongeldig (ongeldige record type code)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (invalid record type code)")
      End If
      Exit Sub
    ElseIf NMSG = 208 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 208 and 209 read no parameters, so the text is the same on every call.
        MsgBox("Precies een '10' regel moet aanwezig zijn")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Precisely one '10' record must be present")
      End If
      Exit Sub
    ElseIf NMSG = 209 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Minstens een '31', '32', '33', '34', '41', '42' of '43' regel moet aanwezig zijn")
      ElseIf TAALOPER = "UK" Then
        MsgBox("At least one '31', '32', '33', '34', '41', '42' of '43' record must be present")
      End If
      Exit Sub
    ElseIf NMSG = 210 Then
      Beep()
      If TAALOPER = "NL" Then
        ' + binds tighter than &, so the text is built as (prefix + MSGP1 + middle) &
        ' gsSoftwareNaam & rest. Only the Dutch branch reads gsSoftwareNaam, and the English text
        ' names the program literally, so changing gsSoftwareNaam alters only the Dutch message.
        MsgBox("Geen 'Tussentabel' bestand gevonden voor '" + MSGP1 + "' - gebruik de '" & gsSoftwareNaam & " export' knop in JESS/BBS om zo'n bestand te maken")
      ElseIf TAALOPER = "UK" Then
        MsgBox("No 'intermediate table' file found for '" + MSGP1 + "' - use the 'Asbest Report export' button in JESS/BBS to make such a file")
      End If
      Exit Sub
    ElseIf NMSG = 211 Then
      Beep()
      If TAALOPER = "NL" Then
        ' From here on, many boxes pass MsgBoxStyle.Exclamation and a title, "Fout" or "Error".
        ' Branches without those arguments show a plain OK box with the application's default
        ' title.
        MsgBox("Aantal Zintuiglijke Afwijkingen > maximum (" + MSGP1 + ")", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The number of sensory observations > maximum (" + MSGP1 + ")", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 212 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the maximum that was exceeded. It is placed inside the parentheses at the end.
        MsgBox("Aantal Standaard Zintuiglijke Afwijkingen > maximum (" + MSGP1 + ")", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The number of standaard sensory observations > maximum (" + MSGP1 + ")", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 213 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 213 and 214 take only the limit in MSGP1 and use the plain box without icon or title.
        MsgBox("Meer dan het maximum van " + MSGP1 + " verschillende zintuigelijke waarnemingen")
      ElseIf TAALOPER = "UK" Then
        MsgBox("More than the maximum of " + MSGP1 + " different sensory observations")
      End If
      Exit Sub
    ElseIf NMSG = 214 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Meer dan het maximum van " + MSGP1 + " Standaard Zintuigelijke Afwijkingen")
      ElseIf TAALOPER = "UK" Then
        MsgBox("More than the maximum of " + MSGP1 + " Standard sensory observations")
      End If
      Exit Sub
    ElseIf NMSG = 215 Then
      Beep()
      If TAALOPER = "NL" Then
        ' Same record-and-limit pattern as 200: MSGP1 is the record, MSGP2 the maximum number of
        ' parameter codes.
        MsgBox("Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " analyse parameter codes)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (more than " + MSGP2 + " analysis parameter codes)")
      End If
      Exit Sub
    ElseIf NMSG = 216 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 216 and 217 show only the record number and name the bad percentage in fixed text.
        MsgBox("Regel " + MSGP1 + " is ongeldig (ongeldig lutumpercentage)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (invalid clay percentage)")
      End If
      Exit Sub
    ElseIf NMSG = 217 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Regel " + MSGP1 + " is ongeldig (ongeldig organische stofpercentage)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " is invalid (invalid organic matter percentage)")
      End If
      Exit Sub
    ElseIf NMSG = 218 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The text states the rule about field 17. The check itself happens in the caller before
        ' it raises this code.
        MsgBox("Minstens een '41', '42' of '43' regel met een gemeten waarde in rubriek 17 moet aanwezig zijn")
      ElseIf TAALOPER = "UK" Then
        MsgBox("At least one '41', '42' of '43' record with a measured value in field 17 must be present")
      End If
      Exit Sub
    ElseIf NMSG = 219 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 219 and 221 read no parameters and do not say what the limit is.
        MsgBox("Te veel monsters")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Too many samples")
      End If
      Exit Sub
    ElseIf NMSG = 220 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Minstens een '21' regel moet aanwezig zijn")
      ElseIf TAALOPER = "UK" Then
        MsgBox("At least one '21' record must be present")
      End If
      Exit Sub
    ElseIf NMSG = 221 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Te veel verbindingen")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Too many compounds")
      End If
      Exit Sub
    ElseIf NMSG = 222 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 222 is an informational notice, yet it beeps the same as the error codes.
        MsgBox("Lutum- en organische stofpercentages zullen overgenomen worden van het JESS/BBS bestand")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Clay and organic matter percentages will be inherited from the 'JESS/BBS' file")
      End If
      Exit Sub
    ElseIf NMSG = 223 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Een of meer lutum- of organische stofpercentages in JESS/BBS bestand is blanco")
      ElseIf TAALOPER = "UK" Then
        MsgBox("One or more clay or organic matter percentages in the JESS/BBS file is blank")
      End If
      Exit Sub
    ElseIf NMSG = 224 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the sample limit, MSGP2 the clay percentage and MSGP3 the organic matter
        ' percentage. With "10", "5" and "2", the UK text reads "More than the maximum of 10
        ' (composite) samples for Clay=5% / Organic matter= 2%".
        MsgBox("Meer dan maximum van " + MSGP1 + " (meng)monsters voor Lutum=" + MSGP2 + "% / Organische stof= " + MSGP3 + "%")
      ElseIf TAALOPER = "UK" Then
        MsgBox("More than the maximum of " + MSGP1 + " (composite) samples for Clay=" + MSGP2 + "% / Organic matter= " + MSGP3 + "%")
      End If
      Exit Sub
    ElseIf NMSG = 225 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the compound name and MSGP2 a directory to which "\VERBAUX.DAT" is appended.
        ' MSGP2 = "C:\Data" shows "C:\Data\VERBAUX.DAT", so pass the directory without a trailing
        ' backslash to avoid a doubled one. The Dutch text inserts gsSoftwareNaam twice.
        MsgBox(gsSoftwareNaam & " heeft geen toetsingswaarden voor '" + MSGP1 + "'. Als dit voorkomt in de " & gsSoftwareNaam & " toetsingstabel maar onder een andere naam dan kunt u het toevoegen in het " + MSGP2 + "\VERBAUX.DAT bestand en opnieuw proberen. Anders moet u de analytische resultaten (en ook toetsingswaarden) inlezen vanuit een andere bron (PAIS, BIOCOM, EXCEL of QUATTRO).")
      ElseIf TAALOPER = "UK" Then
        MsgBox(gsSoftwareNaam & " does not have any test values for '" + MSGP1 + "'. If they are present in the Asbest Report test value table but under another name then you can add it to the " + MSGP2 + "\VERBAUX.DAT file and try again. Otherwise you must read the analytical results (and also the test values) from another source (PAIS, BIOCOM, EXCEL or QUATTRO).")
      End If
      Exit Sub
    ElseIf NMSG = 226 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Maximum aantal mengmonsters overschreden")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Maximum number of composite samples exceded")
      End If
      Exit Sub
    ElseIf NMSG = 227 Then
      Beep()
      If TAALOPER = "NL" Then
        ' Fixed text with no parameters. The Dutch version takes the program name from
        ' gsSoftwareNaam, and the English one spells it out.
        MsgBox("Het oude configuratie bestand wordt bewaard als CONFIG.OUD. Neem contact op met uw " & gsSoftwareNaam & " beheerder om CONFIG.DAT aan te passen voor WordPerfect NL (indien beschikbaar)")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The old configuration file has been saved as CONFIG.OUD. Please contact your Asbest Report administrator to have CONFIG.DAT adapted if WordPerfect NL is available.")
      End If
      Exit Sub
    ElseIf NMSG = 228 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Neem contact op met uw " & gsSoftwareNaam & " beheerder om het CONFIG.DAT bestand aan te passen")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Please ask your Asbest Report administrator to adapt the CONFIG.DAT file")
      End If
      Exit Sub
    ElseIf NMSG = 229 Then
      Beep()
      If TAALOPER = "NL" Then
        ' Only the Dutch branch passes MsgBoxStyle.Exclamation, so the two languages show
        ' different icons for this code.
        MsgBox("Het " & gsSoftwareNaam & " configuratie bestand CONFIG.DAT is niet geldig - neem contact op met uw " & gsSoftwareNaam & " beheerder", MsgBoxStyle.Exclamation)
      ElseIf TAALOPER = "UK" Then
        MsgBox("The Asbest Report configuration file CONFIG.DAT is not valid - please contact your Asbest Report administrator")
      End If
      Exit Sub
    ElseIf NMSG = 230 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is shown inside single quotes as the rejected value.
        MsgBox("'" + MSGP1 + "' niet toegestaan", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("'" + MSGP1 + "' not allowed", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 231 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the maximum number of distinct project names.
        MsgBox("Meer dan " + MSGP1 + " verschillende projectnamen in analyse resultaten bestand")
      ElseIf TAALOPER = "UK" Then
        MsgBox("More than " + MSGP1 + " different project names in analytical results file")
      End If
      Exit Sub
    ElseIf NMSG = 232 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the clay percentage and MSGP2 the organic matter percentage. With "5" and "2",
        ' the UK text reads "There are no samples present with 5% clay and 2% organic matter."
        MsgBox("Er zijn momenteel geen monsters aangegeven met " + MSGP1 + "% lutum en " + MSGP2 + "% organische stof. Verwijder deze combinatie of koppel hieraan een monster.")
      ElseIf TAALOPER = "UK" Then
        MsgBox("There are no samples present with " + MSGP1 + "% clay and " + MSGP2 + "% organic matter. Please delete this combination or assign it to a sample.")
      End If
      Exit Sub
    ElseIf NMSG = 233 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 233 to 236 read no parameters and all use the exclamation icon with the error title.
        MsgBox("Tenminste twee bestanden moeten geselecteerd zijn voor samenvoegen.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("At least two files must be selected when concatenating files.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 234 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Ongeldige bestandsnaam voor nieuwe bestand.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Invalid file name for new file.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 235 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Geen projectnaam gekozen voor scannen van bestanden.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("No project name selected to scan files on.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 236 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Er zijn geen bestanden aanwezig in de lijst 'Beschikbare bestanden'.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("No files available in list 'Usable files'.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 237 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the file name. The text says a summary follows, and showing that summary is
        ' left to the caller.
        MsgBox("Het geselecteerde bestand '" + MSGP1 + "' is te lang om de inhoud volledig te kunnen tonen. Een samenvatting van de inhoud wordt getoond.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The selected file '" + MSGP1 + "' is too long to display completely. A summary of the file will be displayed.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 238 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Het scherm dient in de 'Werkelijk'-mode te staan voordat u de 'OK'-button kunt toetsen.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The screen has to be in 'Real'-mode before the 'OK'-button can be pressed", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 239 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The Dutch text has a second paragraph saying the background check is skipped, separated
        ' by CRLF twice. The English text is a single sentence.
        MsgBox("Bestand met achtergrondwaarden bestaat niet of kan niet geopend worden." + CRLF + CRLF + "Toetsing op achtergrondwaarden vindt niet plaats.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("file with background values can't be openend or doesn't exist.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 240 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The Dutch text again says the check is skipped, and the English one does not.
        MsgBox("Inhoud van bestand met achtergrondwaarden is onjuist. Toetsing vindt niet plaats.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Incorrect information in file with background values", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 241 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Ongeldige bestandsnaam.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        ' The English text here matches the English text of 234, while the Dutch texts differ.
        MsgBox("Invalid file name for new file.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 242 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Geen enkele waarde ingevoerd! Bestand wordt niet opgeslagen.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("No valid value entered. File haven't been saved.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 243 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Ongeldige waarde ingevoerd.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("No valid value entered.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 244 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Inhoud van geselecteerde bestand met achtergrondwaarden is onjuist.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Incorrect information in selected file with background values", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 245 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 245 to 247 describe rules linking the A and B bore-hole entries. The Dutch texts add a
        ' retry instruction after a blank line.
        MsgBox("Er moet een aantal voor 'Boringen (A)' ingevuld zijn als er een aantal voor 'Boringen (B)' is ingevuld." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Number of bore holes (A) must be entered when number of bore holes (B) has been entered", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 246 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Diepte van de boringen moet ingevuld zijn." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Depth of bore holes must be entered", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 247 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("De diepte ingevuld voor 'Boringen (B)' moet groter zijn dan de diepte ingevuld voor 'Boringen (A)'." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Depth of bore holes (B) must be greater then depth of bore holes (A)", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 248 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the maximum number of standard hypotheses.
        MsgBox("Meer dan maximum van " + MSGP1 + " standaardhypotheses.")
      ElseIf TAALOPER = "UK" Then
        MsgBox("More than the maximum of " + MSGP1 + " standard hypothesis.")
      End If
      Exit Sub
    ElseIf NMSG = 249 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 249 and 250 state opposite rules: no pollutants for unsuspected hypotheses, and at least
        ' one for suspect sub-locations.
        MsgBox("Bij onderzoekshypothesen 'Onverdacht' en 'Grootschalig onverdacht' mogen geen verdachte stoffen geselecteerd zijn." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("No pollutants may be selected if the hypothesis 'Unsuspected' or 'Grootschalig unsuspected' is given.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 250 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Bij onderzoekshypothesen voor verdachte deellocaties moet tenminste één verdachte stof geselecteerd zijn voor grond of grondwater." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("One or more pollutants must be selected if the hypothesis of suspect locations is given.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 251 Then
      Beep()
      If TAALOPER = "NL" Then
        ' This branch joins MSGP1 with &, which turns any value into text, so a number is accepted
        ' here, unlike the + branches.
        MsgBox("Hypothese voor deellocatie '" & MSGP1 & "' moet geselecteerd worden.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Hypothesis of sub location '" & MSGP1 & "' must be selected.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 252 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The Dutch text upper-cases MSGP1 with UCase, and the English text shows it unchanged.
        MsgBox("Minstens één verdachte stof moet geselecteerd zijn voor " & UCase(MSGP1) & " als er analyses op verdachte stoffen zijn ingevoerd." + CRLF + CRLF + "Pas dit aan en probeer opnieuw.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("At least one pollutant must be selected for " & MSGP1 & " when analysis possible pollutants have been selected.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 253 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Doel onderzoek moet ingevuld worden.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The objective for the investigation must be specified.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 254 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Geen item uit de lijst met geselecteerde vooronderzoeksbronnen aangeklikt.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Nothing selected from list of selected pre study sources", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 255 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the maximum size of the list, placed in the middle of the sentence.
        MsgBox("Er kunnen geen items aan de verzamellijst worden toegevoegd, aangezien het maximum van " + MSGP1 + " is bereikt", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("It is not allowed to select another pre study source, because the maximum number of " + MSGP1 + " items has been reached", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 256 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The Dutch text gives the expected form: six digits, optionally with a dot or comma at
        ' position 4, such as "123456" or "123.456".
        MsgBox("Y-Coördinaat is foutief ingevoerd. Moet een 6 cijferig getal zijn, eventueel met een . of , op positie 4.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("xxxxxxxxxxxxxxxxxxxxx", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 257 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The X value may have five or six digits, with the separator at position 3 or 4 to match,
        ' such as "12.345" or "123.456".
        MsgBox("X-coördinaat is foutief ingevoerd. Moet een 5 of 6 cijferig getal zijn, eventueel met een . of , op positie 3 c.q. 4.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("xxxxxxxxxxxxxxxxxxxxx", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 260 Then
      Beep()
      If TAALOPER = "NL" Then
        ' The parameters are used in reverse order: MSGP2 is the existing code and MSGP1 the new
        ' one. With MSGP1 = "M01a" and MSGP2 = "M01", the UK text says "Sample code 'M01' already
        ' exists" and ends "New sample code is 'M01a'".
        MsgBox("Monstercode '" + MSGP2 + "' bestaat al. De monstercode wordt aangepast om de analyseresultaten niet verloren te laten gaan. De nieuwe code is '" + MSGP1 + "'", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Sample code '" + MSGP2 + "' already exists. Sample code will be chanced to protect for losing data. New sample code is '" + MSGP1 + "'", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 261 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the line number in ASBESTTO.LST. The pipe-count rule in the text is checked by
        ' the caller.
        MsgBox("Regel " + MSGP1 + " in ASBESTTO.LST is onjuist. Elke regel moet 0 of tenminste 3 pipetekens '|' bevatten", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Record " + MSGP1 + " from ASBESTTO.LST is invalid. Each row needs 0 or at least 3 pipe signs '|'", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 262 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the name of the required file, joined with &, and the instruction follows after
        ' a blank line.
        MsgBox("Bestand '" & MSGP1 & "' niet aanwezig in configuratiedirectory. Bestand is verplicht." & CRLF & CRLF & "Plaats bestand of neem contact op met de Helpdesk.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("File '" & MSGP1 & "' isen't available in configuration directory. File is obliged." & CRLF & CRLF & "Put file or contact the Helpdesk", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 263 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the settings file and MSGP2 the project directory read from it. Only the Dutch
        ' text says the program folder is used as the project folder for now.
        MsgBox("Projectdirectory '" & MSGP2 & "' in bestand " & MSGP1 & " bestaat niet of is momenteel niet beschikbaar." & CRLF & CRLF & "De programmamap wordt tijdelijk toegewezen als projectmap. Controleer de instellingen via de button 'Computer' en voer de benodigde wijzigingen door. Neem zonodig contact op met de helpdesk.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Project directory '" & MSGP2 & "' in file " & MSGP1 & " does not exist or isen't available at this moment." & CRLF & CRLF & "Change it or contact the Helpdesk.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 264 Then
      Beep()
      If TAALOPER = "NL" Then
        ' Here MSGP1 is the directory and MSGP2 the name of the text processor, the reverse of the
        ' roles in 263.
        MsgBox("Directory '" & MSGP1 & "' voor tekstverwerker " & MSGP2 & " bestaat niet of is momenteel niet beschikbaar." & CRLF & CRLF & "Wijzig dit (bijvoorbeeld in CONFIG.DAT) of neem contact op met de Helpdesk.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("Directory '" & MSGP1 & "' for textprocessor " & MSGP2 & " does not exist or isen't available at this moment." & CRLF & CRLF & "Change it (for example in CONFIG.DAT) or contact the Helpdesk.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 265 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 265 reads no parameters and does not name the missing project.
        MsgBox("Het door u geselecteerde project is niet (meer) aanwezig in deze directory. Mogelijk is het gearchiveerd of verwijderd. U dient het bestand terug te plaatsen voordat u het opnieuw kunt bewerken.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The selected file doesn't exist in this directory. It is possibly archived or deleted. You have to put it back before it can be opened.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 266 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 266 to 269 share one pattern: MSGP1 is the actual count, MSGP2 the sub-location and
        ' MSGP3 the planned count. With "3", "noord" and "5", the Dutch text shows "(3) voor
        ' deellocatie 'NOORD'" and "(5)". The English text keeps "noord" in lower case.
        MsgBox("Het aantal werkelijk uitgevoerde GRONDanalyses (" & MSGP1 & ") voor deellocatie '" & UCase(MSGP2) & "' is kleiner dan het door u aangegeven aantal analyses (" & MSGP3 & ") in het scherm 'Potentiele verontreinigingen'." + CRLF + CRLF + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The number of ground analysis (" & MSGP1 & ") for part of the location '" & MSGP2 & "' is lesser then you had planned (" & MSGP3 & ") in de form 'Potential pollutants'. Change it now.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 267 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 267 is the same soil message as 266, but for more analyses than planned.
        MsgBox("Het aantal werkelijk uitgevoerde GRONDanalyses (" & MSGP1 & ") voor deellocatie '" & UCase(MSGP2) & "' is groter dan het door u aangegeven aantal analyses (" & MSGP3 & ") in het scherm 'Potentiele verontreinigingen'." + CRLF + CRLF + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The number of ground analysis (" & MSGP1 & ") for part of the location '" & MSGP2 & "' is greater then you had planned (" & MSGP3 & ") in de form 'Potential pollutants'. Change it now.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 268 Then
      Beep()
      If TAALOPER = "NL" Then
        ' 268 and 269 repeat 266 and 267 for groundwater analyses.
        MsgBox("Het aantal werkelijk uitgevoerde GRONDWATERanalyses (" & MSGP1 & ") voor deellocatie '" & UCase(MSGP2) & "' is kleiner dan het door u aangegeven aantal analyses (" & MSGP3 & ") in het scherm 'Potentiele verontreinigingen'." + CRLF + CRLF + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The number of groundwater analysis (" & MSGP1 & ") for part of the location '" & MSGP2 & "' is lesser then you had planned (" & MSGP3 & ") in de form 'Potential pollutants'. Change it now.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 269 Then
      Beep()
      If TAALOPER = "NL" Then
        MsgBox("Het aantal werkelijk uitgevoerde GRONDWATERanalyses (" & MSGP1 & ") voor deellocatie '" & UCase(MSGP2) & "' is groter dan het door u aangegeven aantal analyses (" & MSGP3 & ") in het scherm 'Potentiele verontreinigingen'." + CRLF + CRLF + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("The number of groundwater analysis (" & MSGP1 & ") for part of the location '" & MSGP2 & "' is greater then you had planned (" & MSGP3 & ") in de form 'Potential pollutants'. Change it now.", MsgBoxStyle.Exclamation, "Error")
      End If
      Exit Sub
    ElseIf NMSG = 270 Then
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP2 is the changed well code and MSGP1 the original code it is set back to, so the
        ' original may appear more than once in the output.
        MsgBox("De aangepaste peilbuiscode '" + MSGP2 + "' wordt teruggezet op de oorspronkelijke code '" + MSGP1 + "'. In de uitvoer komt deze code dus 2 of meerdere malen voor.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("xxxxxxxxxxxxxxxxxx", MsgBoxStyle.Exclamation, "Error")
      End If
    ElseIf NMSG = 271 Then
      ' 271 is the last code handled, and it reaches End Sub without Exit Sub, which has the same
      ' effect.
      Beep()
      If TAALOPER = "NL" Then
        ' MSGP1 is the sub-location whose area must be filled in.
        MsgBox("Oppervlakte voor deellocatie '" + MSGP1 + "' moet ingevuld zijn.", MsgBoxStyle.Exclamation, "Fout")
      ElseIf TAALOPER = "UK" Then
        MsgBox("xxxxxxxxxxxxxxxxxx", MsgBoxStyle.Exclamation, "Error")
      End If
    End If
  End Sub
End Module

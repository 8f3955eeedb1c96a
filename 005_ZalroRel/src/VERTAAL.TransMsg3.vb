' Turns a numeric message code from 200 to 271 and up to three text parameters into the title,
' body text and MsgBoxStyle of a dialog, in Dutch or English. TRANSMSG3 reads the value TAALOPER,
' which it never sets, and one ElseIf branch per code picks the "NL" or "UK" wording. The
' parameters are spliced into fixed sentence templates by position, so each code fixes what MSGP1,
' MSGP2 and MSGP3 must hold. gsSoftwareNaam and gsNameAsbestTO are read at call time. Nothing is
' shown to the user here: the caller gets a ResultMessage and decides how to display it.
Partial Module VERTAAL

    ''' <summary>
    ''' A collection of messages
    ''' </summary>
    ''' <param name="NMSG">Message number</param>
    ''' <param name="MSGP1">Parameter 1 (optional)</param>
    ''' <param name="MSGP2">Parameter 2 (optional)</param>
    ''' <param name="MSGP3">Parameter 3 (optional)</param>
    ''' <returns>A ResultMessage struct</returns>
    Public Function TRANSMSG3(ByRef NMSG As Integer, Optional ByRef MSGP1 As String = "", Optional ByRef MSGP2 As String = "", Optional ByRef MSGP3 As String = "") As ResultMessage
        ' The fields are assigned without New, which works because ResultMessage is a value type.
        ' If it were a class, the next line would fail on a null reference.
        Dim oResult As ResultMessage
        ' The three defaults are what the caller gets back for any code without a branch, such as
        ' 258 or 272. They are also returned when TAALOPER is neither "NL" nor "UK". Without them,
        ' a structure's string fields would come back as Nothing instead of empty strings.
        oResult.Header = ""
        oResult.MessageText = ""
        ' OkOnly has the value 0 in MsgBoxStyle, so the default dialog has a single OK button and
        ' no icon.
        oResult.MessageType = MsgBoxStyle.OkOnly
        ' The codes are tested one after another in ascending order. Each branch tests a different
        ' number, so at most one branch runs, and it overwrites all three defaults only if the
        ' language check inside it also matches.
        If NMSG = 200 Then
            ' Only the exact values "NL" and "UK" are handled. Any other value of TAALOPER leaves
            ' the defaults, so an unknown language yields an empty message rather than falling
            ' back to one of the two.
            If TAALOPER = "NL" Then
                ' MSGP1 is the record (line) number and MSGP2 is the limit. For example, MSGP1
                ' "12" and MSGP2 "5" give "Regel 12 is ongeldig (meer dan 5 grondsoortcodes)".
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " grondsoortcodes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                ' With TAALOPER "UK" and the same inputs "12" and "5", this builds "Record 12 is
                ' invalid (more than 5 ground sort codes)". The parameters are inserted as given,
                ' with no formatting or trimming.
                oResult.MessageText = "Record " + MSGP1 + " is invalid (more than " + MSGP2 + " ground sort codes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If

        ElseIf NMSG = 201 Then
            ' Codes 201, 202 and 203 repeat the template of code 200 with a different kind of
            ' code. MSGP1 is again the record number and MSGP2 the limit, so callers can share one
            ' call pattern across these four codes.
            If TAALOPER = "NL" Then
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " geursoortcodes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (more than " + MSGP2 + " smell sort codes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If

        ElseIf NMSG = 202 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " kleursoortcodes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (more than " + MSGP2 + " colour sort codes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If

        ElseIf NMSG = 203 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " toevoegingssoortcodes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (more than " + MSGP2 + " addition sort codes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If

        ElseIf NMSG = 204 Then
            If TAALOPER = "NL" Then
                ' Only MSGP1 is used here; it holds the maximum count of bore holes. MSGP2 and
                ' MSGP3 are ignored for this code.
                oResult.MessageText = "Meer dan " + MSGP1 + " boorpunten"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "More than " + MSGP1 + " bore-holes"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 205 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the bore hole number for which conflicting dates were found. The text
                ' states that no date was taken over, but the function only builds the message and
                ' changes no data.
                oResult.MessageText = "Waarschuwing - meerdere datums voor boorpuntnummer " + MSGP1 + " - geen datum overgenomen"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Warning - multiple dates given for drill hole number " + MSGP1 + " - no date retrieved"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 206 Then
            If TAALOPER = "NL" Then
                ' Code 206 takes only the record number in MSGP1. The text does not include the
                ' expected field count, so the caller must give that detail some other way if it
                ' is needed.
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (verkeerde aantal rubrieken)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (incorrect number of fields)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 207 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (ongeldige record type code)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (invalid record type code)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 208 Then
            If TAALOPER = "NL" Then
                ' The record type codes in quotes, here '10', are fixed in the text, so codes 208,
                ' 209 and 220 need no parameters.
                oResult.MessageText = "Precies een '10' regel moet aanwezig zijn"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Precisely one '10' record must be present"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 209 Then
            If TAALOPER = "NL" Then
                ' The NL and UK texts both list the same seven record types. In the UK sentence
                ' the Dutch word "of" is used between the last two items.
                oResult.MessageText = "Minstens een '31', '32', '33', '34', '41', '42' of '43' regel moet aanwezig zijn"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "At least one '31', '32', '33', '34', '41', '42' of '43' record must be present"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 210 Then
            If TAALOPER = "NL" Then
                ' The NL text inserts gsSoftwareNaam into the button name. The UK text at the next
                ' branch has the name written literally, so changing gsSoftwareNaam only changes
                ' the Dutch wording. MSGP1 is the item for which no intermediate table file was
                ' found.
                oResult.MessageText = "Geen 'Tussentabel' bestand gevonden voor '" + MSGP1 + "' - gebruik de '" + gsSoftwareNaam + " export' knop in JESS/BBS om zo'n bestand te maken"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "No 'intermediate table' file found for '" + MSGP1 + "' - use the 'Asbest Report export' button in JESS/BBS to make such a file"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 211 Then
            If TAALOPER = "NL" Then
                ' Codes 211 and 212 use Exclamation (value 48) with an "Fout"/"Error" header.
                ' Because the OkOnly bit is 0, the dialog still has only an OK button, now with a
                ' warning icon. MSGP1 is the maximum that was exceeded.
                oResult.MessageText = "Aantal Zintuiglijke Afwijkingen > maximum (" + MSGP1 + ")"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The number of sensory observations > maximum (" + MSGP1 + ")"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 212 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Aantal Standaard Zintuiglijke Afwijkingen > maximum (" + MSGP1 + ")"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The number of standaard sensory observations > maximum (" + MSGP1 + ")"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 213 Then
            If TAALOPER = "NL" Then
                ' Codes 213 and 214 report a maximum in MSGP1 like 211 and 212, but keep OkOnly
                ' and the "Melding"/"Message" header. Which style a caller gets depends only on
                ' the code it passes, not on how serious the problem is.
                oResult.MessageText = "Meer dan het maximum van " + MSGP1 + " verschillende zintuigelijke waarnemingen"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "More than the maximum of " + MSGP1 + " different sensory observations"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 214 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Meer dan het maximum van " + MSGP1 + " Standaard Zintuigelijke Afwijkingen"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "More than the maximum of " + MSGP1 + " Standard sensory observations"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 215 Then
            If TAALOPER = "NL" Then
                ' Same record-number-then-limit order as codes 200 to 203: MSGP1 is the record and
                ' MSGP2 the maximum number of analysis parameter codes.
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (meer dan " + MSGP2 + " analyse parameter codes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (more than " + MSGP2 + " analysis parameter codes)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 216 Then
            If TAALOPER = "NL" Then
                ' Codes 216 and 217 take only the record number. The percentage that was rejected
                ' is not part of the text.
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (ongeldig lutumpercentage)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (invalid clay percentage)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 217 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Regel " + MSGP1 + " is ongeldig (ongeldig organische stofpercentage)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " is invalid (invalid organic matter percentage)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 218 Then
            If TAALOPER = "NL" Then
                ' Field number 17 is fixed in the text for both languages. If the record layout
                ' changes, both strings must be edited together.
                oResult.MessageText = "Minstens een '41', '42' of '43' regel met een gemeten waarde in rubriek 17 moet aanwezig zijn"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "At least one '41', '42' of '43' record with a measured value in field 17 must be present"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 219 Then
            If TAALOPER = "NL" Then
                ' Codes 219 and 221 take no parameters, so the user sees no limit or count. Any
                ' MSGP values passed are ignored.
                oResult.MessageText = "Te veel monsters"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Too many samples"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 220 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Minstens een '21' regel moet aanwezig zijn"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "At least one '21' record must be present"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 221 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Te veel verbindingen"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Too many compounds"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 222 Then
            If TAALOPER = "NL" Then
                ' This is a plain notice with no parameters. It only describes what the program
                ' will do; the function itself does not copy any percentages.
                oResult.MessageText = "Lutum- en organische stofpercentages zullen overgenomen worden van het JESS/BBS bestand"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Clay and organic matter percentages will be inherited from the 'JESS/BBS' file"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 223 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Een of meer lutum- of organische stofpercentages in JESS/BBS bestand is blanco"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "One or more clay or organic matter percentages in the JESS/BBS file is blank"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 224 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the maximum number of samples, MSGP2 the clay percentage and MSGP3 the
                ' organic matter percentage. A "%" sign follows each percentage, so callers must
                ' pass bare numbers: "10", "25" and "3" give "…van 10 (meng)monsters voor
                ' Lutum=25% / Organische stof= 3%".
                oResult.MessageText = "Meer dan maximum van " + MSGP1 + " (meng)monsters voor Lutum=" + MSGP2 + "% / Organische stof= " + MSGP3 + "%"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "More than the maximum of " + MSGP1 + " (composite) samples for Clay=" + MSGP2 + "% / Organic matter= " + MSGP3 + "%"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 225 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the compound name and MSGP2 a directory. "\VERBAUX.DAT" is appended to
                ' MSGP2 directly, so MSGP2 must not end in a backslash: "CFG" becomes
                ' "CFG\VERBAUX.DAT", but "CFG\" would give a doubled separator.
                oResult.MessageText = gsSoftwareNaam + " heeft geen toetsingswaarden voor '" + MSGP1 + "'. Als dit voorkomt in de " + gsSoftwareNaam + " toetsingstabel maar onder een andere naam dan kunt u het toevoegen in het " + MSGP2 + "\VERBAUX.DAT bestand en opnieuw proberen. Anders moet u de analytische resultaten (en ook toetsingswaarden) inlezen vanuit een andere bron (PAIS, BIOCOM, EXCEL of QUATTRO)."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                ' Both + and & join strings here, because every operand is a String. The product
                ' name inside the sentence is written literally, while gsSoftwareNaam is used only
                ' at the start of the sentence.
                oResult.MessageText = gsSoftwareNaam + " does not have any test values for '" + MSGP1 + "'. If they are present in the Asbest Report test value table but under another name then you can add it to the " + MSGP2 & "\VERBAUX.DAT file and try again. Otherwise you must read the analytical results (and also the test values) from another source (PAIS, BIOCOM, EXCEL or QUATTRO)."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 226 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Maximum aantal mengmonsters overschreden"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Maximum number of composite samples exceded"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 227 Then
            If TAALOPER = "NL" Then
                ' Both the NL and UK texts name CONFIG.OUD and CONFIG.DAT literally. If those file
                ' names change elsewhere, these strings must be updated by hand.
                oResult.MessageText = "Het oude configuratie bestand wordt bewaard als CONFIG.OUD. Neem contact op met uw " + gsSoftwareNaam + " beheerder om CONFIG.DAT aan te passen voor WordPerfect NL (indien beschikbaar)"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The old configuration file has been saved as CONFIG.OUD. Please contact your Asbest Report administrator to have CONFIG.DAT adapted if WordPerfect NL is available."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 228 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Neem contact op met uw " + gsSoftwareNaam + " beheerder om het CONFIG.DAT bestand aan te passen"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Please ask your Asbest Report administrator to adapt the CONFIG.DAT file"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 229 Then
            If TAALOPER = "NL" Then
                ' The NL text uses gsSoftwareNaam twice, while the UK branch writes the name
                ' literally. This code pairs the Exclamation icon with the neutral
                ' "Melding"/"Message" header, because the header and the style are set
                ' independently in each branch.
                oResult.MessageText = "Het " + gsSoftwareNaam + " configuratie bestand CONFIG.DAT is niet geldig - neem contact op met uw " + gsSoftwareNaam + " beheerder"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The Asbest Report configuration file CONFIG.DAT is not valid - please contact your Asbest Report administrator"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 230 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is wrapped in single quotes in both languages. An empty MSGP1, which is
                ' the default when it is omitted, produces "'' niet toegestaan" / "'' not
                ' allowed".
                oResult.MessageText = "'" + MSGP1 + "' niet toegestaan"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "'" + MSGP1 + "' not allowed"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 231 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the maximum number of distinct project names allowed in an analytical
                ' results file.
                oResult.MessageText = "Meer dan " + MSGP1 + " verschillende projectnamen in analyse resultaten bestand"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "More than " + MSGP1 + " different project names in analytical results file"
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 232 Then
            If TAALOPER = "NL" Then
                ' Note the parameter order differs from code 224. Here MSGP1 is the clay
                ' percentage and MSGP2 the organic matter percentage, each followed by "%" in the
                ' text.
                oResult.MessageText = "Er zijn momenteel geen monsters aangegeven met " + MSGP1 + "% lutum en " + MSGP2 + "% organische stof. Verwijder deze combinatie of koppel hieraan een monster."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "There are no samples present with " + MSGP1 + "% clay and " + MSGP2 + "% organic matter. Please delete this combination or assign it to a sample."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 233 Then
            If TAALOPER = "NL" Then
                ' Codes 233 to 238 describe form input problems and take no parameters, except
                ' code 237, which takes a file name. All of them use the Exclamation style with
                ' the "Fout"/"Error" header.
                oResult.MessageText = "Tenminste twee bestanden moeten geselecteerd zijn voor samenvoegen."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "At least two files must be selected when concatenating files."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 234 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Ongeldige bestandsnaam voor nieuwe bestand."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Invalid file name for new file."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 235 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Geen projectnaam gekozen voor scannen van bestanden."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "No project name selected to scan files on."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 236 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Er zijn geen bestanden aanwezig in de lijst 'Beschikbare bestanden'."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "No files available in list 'Usable files'."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 237 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the name of the selected file, shown in quotes. The text says a summary
                ' will be displayed, but this function does not decide or produce that summary.
                oResult.MessageText = "Het geselecteerde bestand '" + MSGP1 + "' is te lang om de inhoud volledig te kunnen tonen. Een samenvatting van de inhoud wordt getoond."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The selected file '" + MSGP1 + "' is too long to display completely. A summary of the file will be displayed."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 238 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Het scherm dient in de 'Werkelijk'-mode te staan voordat u de 'OK'-button kunt toetsen."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The screen has to be in 'Real'-mode before the 'OK'-button can be pressed"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 239 Then
            If TAALOPER = "NL" Then
                ' Two vbCrLf in a row put an empty line between the two sentences of the dialog.
                ' The UK branch carries only the first sentence, so English users are not told
                ' that the check against background values is skipped.
                oResult.MessageText = "Bestand met achtergrondwaarden bestaat niet of kan niet geopend worden." + vbCrLf + vbCrLf + "Toetsing op achtergrondwaarden vindt niet plaats."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "file with background values can't be openend or doesn't exist."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 240 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Inhoud van bestand met achtergrondwaarden is onjuist. Toetsing vindt niet plaats."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Incorrect information in file with background values"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 241 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Ongeldige bestandsnaam."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                ' Code 241 gives the same English text as code 234, although the Dutch texts of
                ' the two codes differ.
                oResult.MessageText = "Invalid file name for new file."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 242 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Geen enkele waarde ingevoerd! Bestand wordt niet opgeslagen."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "No valid value entered. File haven't been saved."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 243 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Ongeldige waarde ingevoerd."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "No valid value entered."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 244 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Inhoud van geselecteerde bestand met achtergrondwaarden is onjuist."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Incorrect information in selected file with background values"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 245 Then
            If TAALOPER = "NL" Then
                ' In Dutch, codes 245, 246 and 247 add an empty line and an instruction to correct
                ' the input and try again. The English texts stop after the first sentence.
                oResult.MessageText = "Er moet een aantal voor 'Boringen (A)' ingevuld zijn als er een aantal voor 'Boringen (B)' is ingevuld." + vbCrLf + vbCrLf + "Pas dit aan en probeer opnieuw."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Number of bore holes (A) must be entered when number of bore holes (B) has been entered"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 246 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Diepte van de boringen moet ingevuld zijn." + vbCrLf + vbCrLf + "Pas dit aan en probeer opnieuw."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Depth of bore holes must be entered"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 247 Then
            If TAALOPER = "NL" Then
                ' The rule stated here is that the depth for bore holes (B) must be greater than
                ' for (A). The comparison itself happens in the caller; this branch only supplies
                ' the wording.
                oResult.MessageText = "De diepte ingevuld voor 'Boringen (B)' moet groter zijn dan de diepte ingevuld voor 'Boringen (A)'." + vbCrLf + vbCrLf + "Pas dit aan en probeer opnieuw."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Depth of bore holes (B) must be greater then depth of bore holes (A)"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 248 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the maximum number of standard hypotheses, and this code keeps OkOnly
                ' rather than Exclamation.
                oResult.MessageText = "Meer dan maximum van " + MSGP1 + " standaardhypotheses."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Melding"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "More than the maximum of " + MSGP1 + " standard hypothesis."
                oResult.MessageType = MsgBoxStyle.OkOnly
                oResult.Header = "Message"
            End If
        ElseIf NMSG = 249 Then
            If TAALOPER = "NL" Then
                ' The hypothesis names are quoted in the text. The English version keeps one Dutch
                ' word in its second name, so translating it would change what English users see.
                oResult.MessageText = "Bij onderzoekshypothesen 'Onverdacht' en 'Grootschalig onverdacht' mogen geen verdachte stoffen geselecteerd zijn." + vbCrLf + vbCrLf + "Pas dit aan en probeer opnieuw."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "No pollutants may be selected if the hypothesis 'Unsuspected' or 'Grootschalig unsuspected' is given."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 250 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Bij onderzoekshypothesen voor verdachte deellocaties moet tenminste één verdachte stof geselecteerd zijn voor grond of grondwater." + vbCrLf + vbCrLf + "Pas dit aan en probeer opnieuw."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "One or more pollutants must be selected if the hypothesis of suspect locations is given."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 251 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the name of the sub location whose hypothesis is missing.
                oResult.MessageText = "Hypothese voor deellocatie '" + MSGP1 + "' moet geselecteerd worden."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Hypothesis of sub location '" + MSGP1 + "' must be selected."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 252 Then
            If TAALOPER = "NL" Then
                ' Only the NL text passes MSGP1 through UCase, so "grond" is shown as "GROND". The
                ' UK text at the next branch inserts MSGP1 unchanged.
                oResult.MessageText = "Minstens één verdachte stof moet geselecteerd zijn voor " + UCase(MSGP1) + " als er analyses op verdachte stoffen zijn ingevoerd." + vbCrLf + vbCrLf + "Pas dit aan en probeer opnieuw."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "At least one pollutant must be selected for " + MSGP1 + " when analysis possible pollutants have been selected."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 253 Then
            If TAALOPER = "NL" Then
                ' Codes 253 and 254 take no parameters; they tell the user that a required field
                ' or list selection is empty.
                oResult.MessageText = "Doel onderzoek moet ingevuld worden."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The objective for the investigation must be specified."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 254 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Geen item uit de lijst met geselecteerde vooronderzoeksbronnen aangeklikt."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Nothing selected from list of selected pre study sources"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 255 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the maximum number of items in the list. It appears after "maximum van"
                ' in Dutch and before "items" in English.
                oResult.MessageText = "Er kunnen geen items aan de verzamellijst worden toegevoegd, aangezien het maximum van " + MSGP1 + " is bereikt"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "It is not allowed to select another pre study source, because the maximum number of " + MSGP1 + " items has been reached"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 256 Then
            If TAALOPER = "NL" Then
                ' The Dutch text describes the expected format: six digits, optionally with "." or
                ' "," as the fourth character. The function does not check any coordinate itself.
                oResult.MessageText = "Y-Coördinaat is foutief ingevoerd. Moet een 6 cijferig getal zijn, eventueel met een . of , op positie 4."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "xxxxxxxxxxxxxxxxxxxxx"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 257 Then
            If TAALOPER = "NL" Then
                ' For the X coordinate, five or six digits are accepted, with the separator at
                ' position 3 or 4 respectively, as stated in the text.
                oResult.MessageText = "X-coördinaat is foutief ingevoerd. Moet een 5 of 6 cijferig getal zijn, eventueel met een . of , op positie 3 c.q. 4."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "xxxxxxxxxxxxxxxxxxxxx"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 260 Then
            If TAALOPER = "NL" Then
                ' The parameters are in reverse order here: MSGP2 is the existing sample code and
                ' MSGP1 is the new code. A caller that passes them in reading order would show the
                ' two codes swapped.
                oResult.MessageText = "Monstercode '" + MSGP2 + "' bestaat al. De monstercode wordt aangepast om de analyseresultaten niet verloren te laten gaan. De nieuwe code is '" + MSGP1 + "'"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Sample code '" + MSGP2 + "' already exists. Sample code will be chanced to protect for losing data. New sample code is '" + MSGP1 + "'"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 261 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the line number and gsNameAsbestTO the file name, read from the shared
                ' value at call time. The rule quoted, zero or at least three '|' characters per
                ' line, is only described here and enforced elsewhere.
                oResult.MessageText = "Regel " + MSGP1 + " in " + gsNameAsbestTO + " is onjuist. Elke regel moet 0 of tenminste 3 pipetekens '|' bevatten"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Record " + MSGP1 + " from " + gsNameAsbestTO + " is invalid. Each row needs 0 or at least 3 pipe signs '|'"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 262 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the name of the required file that is missing from the configuration
                ' directory.
                oResult.MessageText = "Bestand '" + MSGP1 + "' niet aanwezig in configuratiedirectory. Bestand is verplicht." + vbCrLf + vbCrLf + "Plaats bestand of neem contact op met de Helpdesk."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "File '" + MSGP1 + "' isen't available in configuration directory. File is obliged." + vbCrLf + vbCrLf + "Put file or contact the Helpdesk"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 263 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the file that holds the setting and MSGP2 the project directory it
                ' names. Only the Dutch text says that the program folder is used as the project
                ' folder for now.
                oResult.MessageText = "Projectdirectory '" + MSGP2 + "' in bestand " + MSGP1 + " bestaat niet of is momenteel niet beschikbaar." + vbCrLf + vbCrLf + "De programmamap wordt tijdelijk toegewezen als projectmap. Controleer de instellingen via de button 'Computer' en voer de benodigde wijzigingen door. Neem zonodig contact op met de helpdesk."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Project directory '" + MSGP2 + "' in file " + MSGP1 + " does not exist or isen't available at this moment." + vbCrLf + vbCrLf + "Change it or contact the Helpdesk."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 264 Then
            If TAALOPER = "NL" Then
                ' Here MSGP1 is the directory and MSGP2 the word processor name, the reverse of
                ' code 263, where the directory is in MSGP2.
                oResult.MessageText = "Directory '" + MSGP1 + "' voor tekstverwerker " + MSGP2 + " bestaat niet of is momenteel niet beschikbaar." + vbCrLf + vbCrLf + "Wijzig dit (bijvoorbeeld in CONFIG.DAT) of neem contact op met de Helpdesk."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "Directory '" + MSGP1 + "' for textprocessor " + MSGP2 + " does not exist or isen't available at this moment." + vbCrLf + vbCrLf + "Change it (for example in CONFIG.DAT) or contact the Helpdesk."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 265 Then
            If TAALOPER = "NL" Then
                ' This code takes no parameters, so the text does not name the project file that
                ' is missing.
                oResult.MessageText = "Het door u geselecteerde project is niet (meer) aanwezig in deze directory. Mogelijk is het gearchiveerd of verwijderd. U dient het bestand terug te plaatsen voordat u het opnieuw kunt bewerken."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The selected file doesn't exist in this directory. It is possibly archived or deleted. You have to put it back before it can be opened."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 266 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the number of analyses actually carried out, MSGP2 the sub location
                ' (upper-cased only in Dutch) and MSGP3 the number planned. Code 266 is for fewer
                ' than planned and 267 for more; the caller must choose the code that matches the
                ' comparison.
                oResult.MessageText = "Het aantal werkelijk uitgevoerde GRONDanalyses (" + MSGP1 + ") voor deellocatie '" + UCase(MSGP2) + "' is kleiner dan het door u aangegeven aantal analyses (" + MSGP3 + ") in het scherm 'Potentiele verontreinigingen'." + vbCrLf + vbCrLf + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The number of ground analysis (" + MSGP1 + ") for part of the location '" + MSGP2 + "' is lesser then you had planned (" + MSGP3 + ") in de form 'Potential pollutants'. Change it now."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 267 Then
            If TAALOPER = "NL" Then
                ' Codes 268 and 269 repeat 266 and 267 for groundwater instead of soil, with the
                ' same meaning and order of MSGP1 to MSGP3.
                oResult.MessageText = "Het aantal werkelijk uitgevoerde GRONDanalyses (" + MSGP1 + ") voor deellocatie '" + UCase(MSGP2) + "' is groter dan het door u aangegeven aantal analyses (" + MSGP3 + ") in het scherm 'Potentiele verontreinigingen'." + vbCrLf + vbCrLf + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The number of ground analysis (" + MSGP1 + ") for part of the location '" + MSGP2 + "' is greater then you had planned (" + MSGP3 + ") in de form 'Potential pollutants'. Change it now."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 268 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Het aantal werkelijk uitgevoerde GRONDWATERanalyses (" + MSGP1 + ") voor deellocatie '" + UCase(MSGP2) + "' is kleiner dan het door u aangegeven aantal analyses (" + MSGP3 + ") in het scherm 'Potentiele verontreinigingen'." + vbCrLf + vbCrLf + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The number of groundwater analysis (" + MSGP1 + ") for part of the location '" + MSGP2 + "' is lesser then you had planned (" + MSGP3 + ") in de form 'Potential pollutants'. Change it now."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 269 Then
            If TAALOPER = "NL" Then
                oResult.MessageText = "Het aantal werkelijk uitgevoerde GRONDWATERanalyses (" + MSGP1 + ") voor deellocatie '" + UCase(MSGP2) + "' is groter dan het door u aangegeven aantal analyses (" + MSGP3 + ") in het scherm 'Potentiele verontreinigingen'." + vbCrLf + vbCrLf + "Wijzig dit door de aantallen aan te passen in het scherm 'Potentiele verontreinigingen'."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "The number of groundwater analysis (" + MSGP1 + ") for part of the location '" + MSGP2 + "' is greater then you had planned (" + MSGP3 + ") in de form 'Potential pollutants'. Change it now."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 270 Then
            If TAALOPER = "NL" Then
                ' MSGP2 is the changed monitoring well code and MSGP1 the original code it is
                ' reset to. The text warns that the code may then appear more than once in the
                ' output.
                oResult.MessageText = "De aangepaste peilbuiscode '" + MSGP2 + "' wordt teruggezet op de oorspronkelijke code '" + MSGP1 + "'. In de uitvoer komt deze code dus 2 of meerdere malen voor."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "xxxxxxxxxxxxxxxxxx"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If
        ElseIf NMSG = 271 Then
            If TAALOPER = "NL" Then
                ' MSGP1 is the sub location whose surface area was not filled in.
                oResult.MessageText = "Oppervlakte voor deellocatie '" + MSGP1 + "' moet ingevuld zijn."
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Fout"
            ElseIf TAALOPER = "UK" Then
                oResult.MessageText = "xxxxxxxxxxxxxxxxxx"
                oResult.MessageType = MsgBoxStyle.Exclamation
                oResult.Header = "Error"
            End If

        End If

        ' A code or language with no matching branch returns the defaults set at the start: empty
        ' Header and MessageText with OkOnly. A caller that shows the result without checking
        ' would then display an empty dialog.
        Return oResult
    End Function

End Module

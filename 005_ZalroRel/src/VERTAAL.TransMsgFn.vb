' Turns a numeric message code and up to two caller-supplied text fragments into a Dutch or
' English dialog, then returns the result of showing it. TRANSMSGFN reads the operator language
' from Global1.TAALOPER and picks the sentence for the code. It splices the fragments into that
' sentence and passes the text, the button and icon flags and an optional title to
' Algemeen.SetgsMessage. Callers act on the returned Integer, so the button set chosen for each
' code (Yes/No or OK/Cancel) is part of the contract with them. No dialog appears unless the
' language code already holds NL or UK.
Partial Module VERTAAL

    ''' <summary>
    ''' Returns whatever Algemeen.SetgsMessage returns for the chosen dialog, or 0 when nothing
    ''' matches. The parameters are ByRef, but none is assigned here, so the caller's variables are
    ''' left as they were. MSGP1 and MSGP2 are inserted as they are, so any number formatting they
    ''' need must already be done by the caller.
    ''' </summary>
    Public Function TRANSMSGFN(ByRef NMSG As Integer, ByRef MSGP1 As String, ByRef MSGP2 As String, ByRef MSGP3 As String) As Integer
        ' Fallback result. It is returned only when NMSG is not one of the handled codes (1 to 25
        ' and 30 to 35) or TAALOPER is neither NL nor UK, because every matching branch returns
        ' directly. A 0 is what the caller gets when no dialog was shown.
        Dim RV As Integer = 0

        ' Codes are tested in order as one ElseIf chain. Each code branch then tests the language
        ' with no Else, so an unknown language for a known code also ends at the final Return. For
        ' a delete confirmation, MSGP1 names the item: MSGP1 = "boring B1" gives "...u boring B1
        ' wilt wissen?". The flags vbQuestion + vbYesNo add up to 32 + 4 = 36, a question icon
        ' with Yes and No buttons.
        If NMSG = 1 Then
            ' The comparison is against the exact strings NL and UK, so any other value, including
            ' an unset one, skips both branches.
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Bent u zeker dat u " & MSGP1 & " wilt wissen?", vbQuestion + vbYesNo, "Bevestiging gevraagd")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Are you sure that you want to delete " & MSGP1 & "?", vbQuestion + vbYesNo, "Confirmation required")
            End If
        ElseIf NMSG = 2 Then
            ' This code takes no fragments. Its title argument is Nothing, as in every code except
            ' 1, 6, 7, 8, 9, 30 and 31, which pass an explicit title.
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Wilt u de lutum- en organische stof percentages bekijken en eventueel wijzigen i.p.v. het rapport te maken?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Would you like to view the clay and organic matter percentages and, if required, change them instead of producing the report?", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 3 Then
            If Global1.TAALOPER = "NL" Then
                ' MSGP1 is the sample identifier found in the analytical results. The dialog asks
                ' whether to add it as a composite sample. The flags combine two icon constants
                ' with Yes/No: 32 + 16 + 4 = 52.
                Return Algemeen.SetgsMessage(MSGP1 & " komt voor in analyseresultaten maar is niet bekend als deelmonster, mengmonster, grondmonster of peilbuis. Toevoegen als mengmonster?", vbQuestion + vbCritical + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage(MSGP1 & " appears in the analytical results but is not known as a layer sample, composite sample, ground sample or sampling tube. Add as a composite sample?", vbQuestion + vbCritical + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 4 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Lutum- en organische stof percentages voor " & MSGP1 & " moeten aangegeven worden. Neem 'standaard bodem' waarden over?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Clay and organic matter percentages for " & MSGP1 & " must be supplied. Assume 'standard soil' values?", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 5 Then
            If Global1.TAALOPER = "NL" Then
                ' The Dutch text takes the program name from Global1.gsSoftwareNaam, while the
                ' English text has a name written into the string. Changing that global therefore
                ' only affects the NL dialog.
                Return Algemeen.SetgsMessage("Script bestand " & MSGP1 & " kon niet gelezen worden - wilt u de " & Global1.gsSoftwareNaam & " standaard rapport vorm gebruiken?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Script file " & MSGP1 & " could not be read - would you like to use the Asbest Report standard report form?", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 6 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Bent u zeker dat u dit item wilt wissen?", vbQuestion + vbYesNo, "Bevestiging gevraagd")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Are you sure that you want to delete this?", vbQuestion + vbYesNo, "Confirmation required")
            End If
        ElseIf NMSG = 7 Then
            If Global1.TAALOPER = "NL" Then
                ' This uses vbOKCancel (1) instead of Yes/No, so callers must compare the result
                ' with the OK/Cancel outcomes rather than Yes/No. Codes 10, 11 and 12 use the same
                ' button set.
                Return Algemeen.SetgsMessage("Let op! Als u het aantal boringen en/of peilbuizen wijzigt zoals u dit zojuist heeft gedaan dan worden alle tot dusver ingetypte monster nummering, zintuiglijke afwijkingen en grondwaterstanden gewist!", vbCritical + vbQuestion + vbOKCancel, "Waarschuwing")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Caution! If you change the number of drill-holes and/or sampling tubes as you just did then all typed in sample numbers, sensory observations and ground water levels will be deleted!", vbCritical + vbQuestion + vbOKCancel, "Warning")
            End If
        ElseIf NMSG = 8 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Bent u zeker dat u " & MSGP1 & " wilt overschrijven?", vbQuestion + vbYesNo, "Bevestiging gevraagd")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Are you sure that you want to overwrite " & MSGP1 & "?", vbQuestion + vbYesNo, "Confirmation required")
            End If
        ElseIf NMSG = 9 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Wilt u de boring/peilbuisgegevens overnemen van de boorstaten?", vbQuestion + vbYesNo, "Bevestiging gevraagd")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Do you want to take over the drill-hole and sampling tube data from the drilling logs?", vbQuestion + vbYesNo, "Confirmation required")
            End If
        ElseIf NMSG = 10 Then
            If Global1.TAALOPER = "NL" Then
                ' Codes 10 and 11 share the same opening sentence and differ only in the outcome.
                ' Code 10 says the matching samples follow the change, and code 11 says they are
                ' reset to '?'.
                Return Algemeen.SetgsMessage("Een of meer monsters hebben deze combinatie van lutum- en organische stof percentages. Door op 'OK' te klikken, veranderen die mee", vbCritical + vbQuestion + vbOKCancel, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("One or more samples has this combination of clay and organic matter percentages. By clicking on 'OK', these will change accordingly", vbCritical + vbQuestion + vbOKCancel, Nothing)
            End If
        ElseIf NMSG = 11 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Een of meer monsters hebben deze combinatie van lutum- en organische stof percentages. Door op 'OK' te klikken, worden die teruggezet naar '?'", vbCritical + vbQuestion + vbOKCancel, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("One or more samples has this combination of clay and organic matter percentages. By clicking on 'OK', these will change back to '?'", vbCritical + vbQuestion + vbOKCancel, Nothing)
            End If
        ElseIf NMSG = 12 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Fout met printer (off-line, geen papier enz.)", vbCritical + vbQuestion + vbOKCancel, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Printer needs attention (off-line, no paper etc.)", vbCritical + vbQuestion + vbOKCancel, Nothing)
            End If
        ElseIf NMSG = 13 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Wilt u lutum- en organische stofpercentages overnemen van het " & MSGP1 & " bestand?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Would you like to take over the clay and organic matter percentages from the " & MSGP1 & " file?", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 14 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Wilt u de locaties toevoegen aan de JESS/VLD bestand?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Do you want to add the locations to the JESS/VLD file?", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 15 Then
            If Global1.TAALOPER = "NL" Then
                ' Codes 15 to 19 pass vbYesNo alone (4), so these dialogs get Yes and No buttons
                ' with no icon flag added.
                Return Algemeen.SetgsMessage("Het " & Global1.gsSoftwareNaam & " configuratie bestand CONFIG.DAT is niet meer geldig - wilt u dit bestand automatisch laten aanpassen?", vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("The Asbest Report configuration file CONFIG.DAT is no longer valid - would you like this automatically updated?", vbYesNo, Nothing)
            End If
        ElseIf NMSG = 16 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Bestand " & MSGP1 & " bestaat al - overschrijven?", vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("File " & MSGP1 & " already exists - overwrite?", vbYesNo, Nothing)
            End If
        ElseIf NMSG = 17 Then
            If Global1.TAALOPER = "NL" Then
                ' MSGP1 and MSGP2 are two project names, and the template wraps each in single
                ' quotes. For example, MSGP1 = A and MSGP2 = B produce "...projectnaam 'A' bij
                ' 'B'?". Code 18 asks the same question for samples instead of bore-holes.
                Return Algemeen.SetgsMessage("Behoren boringen van projectnaam '" & MSGP1 & "' bij '" & MSGP2 & "'?", vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Do bore-holes from project name '" & MSGP1 & "' belong to '" & MSGP2 & "'?", vbYesNo, Nothing)
            End If
        ElseIf NMSG = 18 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Behoren monsters van projectnaam '" & MSGP1 & "' bij '" & MSGP2 & "'?", vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Do samples from project name '" & MSGP1 & "' belong to '" & MSGP2 & "'?", vbYesNo, Nothing)
            End If
        ElseIf NMSG = 19 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("ANL-bestanden scannen op projectnaam '" & MSGP1 & "'?", vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Scan ANL files by project name '" & MSGP1 & "'?", vbYesNo, Nothing)
            End If
        ElseIf NMSG = 20 Then
            If Global1.TAALOPER = "NL" Then
                ' MSGP1 is the sample the analysis is already assigned to. The question asks
                ' whether to assign it to the current sample anyway, with the same 52 flag value
                ' in both languages.
                Return Algemeen.SetgsMessage("Deze analyse is al toegewezen aan monster " & MSGP1 & ". Wilt u het toch toewijzen?", vbQuestion + vbYesNo + vbCritical, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("This analyse had been pointed to sample " & MSGP1 & ". Do you want to point it to this sample?", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 21 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Door het veranderen van het aantal analyses dienen de koppelingen van de analyses aan de monsters in het scherm 'Monsterinformatie' gecontroleerd en eventueel aangepast te worden. Wilt u de nieuw ingevoerde waarden gebruiken?", vbQuestion + vbYesNo + vbCritical, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("By changing the number of analysis you may need to control the ........ between the analysis and samples in the screen 'Composite' ground samples. Do you want to keep the new values?", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 22 Then
            If Global1.TAALOPER = "NL" Then
                ' vbNewLine splits the prompt into a statement line and a question line.
                Return Algemeen.SetgsMessage("Voor één of meer van de grondmonsters is geen beschrijving ingevoerd." & vbNewLine & "Wilt u het genereren van een rapport toch vervolgen?", vbQuestion + vbYesNo + vbCritical, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("One or more ground samples don't have a description." & vbNewLine & "Would you still like to generate a document?", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 23 Then
            If Global1.TAALOPER = "NL" Then
                ' MSGP1 is the summed area of the sub-locations and MSGP2 is the entered total.
                ' The template follows each with a literal m² unit, so callers pass bare numbers
                ' already formatted as text. For example, 120 and 100 read "(120 m²) is groter dan
                ' de totaaloppervlakte (100 m²)".
                Return Algemeen.SetgsMessage("De som van de oppervlakten van de deellocaties (" & MSGP1 & " m²) is groter dan de totaaloppervlakte (" & MSGP2 & " m²) die u heeft ingevoerd. Wilt u dit aanpassen en de som van de oppervlakten overnemen?", vbQuestion + vbYesNo + vbCritical, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("xxxxxxxxxxxxxxxxxxxxxxxxx", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 24 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Wilt u het aangemaakt project direct opstarten in " & Global1.gsSoftwareNaam & " voor verdere verwerking?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("xxxxxxxxxxxxxxxxxxxxxxxxx", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 25 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Wilt u de opmerkingen uit het opmerkingenveld afdrukken?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("xxxxxxxxxxxxxxxxxxxxxxxxx", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 30 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Voor deze bron is al informatie ingevoerd, dat verloren gaat als u dit item verwijderd uit de lijst." & vbNewLine & "Bent u zeker dat u dit item wilt wissen?", vbQuestion + vbYesNo, "Bevestiging gevraagd")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Are you sure you want to delete this?", vbQuestion + vbYesNo, "Confirmation required")
            End If
        ElseIf NMSG = 31 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Voor deze bron is al informatie ingevoerd, dat verloren gaat als u de informatie opnieuw laat samenstellen." & vbNewLine & "Bent u zeker dat u opnieuw wilt samenstellen?", vbQuestion + vbYesNo, "Bevestiging gevraagd")
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("Are you sure you want to create the information again? Old information will be lost!", vbQuestion + vbYesNo, "Confirmation required")
            End If
        ElseIf NMSG = 32 Then
            If Global1.TAALOPER = "NL" Then
                ' The two languages list the same three flags in a different order. Because the
                ' constants are added, both give 16 + 32 + 4 = 52.
                Return Algemeen.SetgsMessage("Het aantal geplande peilbuizen is ongelijk aan het aantal uit te voeren grondwateranalyses. Dit moet gelijk zijn. Aantal aanpassen?", vbCritical + vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("The number of planned sampling tubes differs from the number of ground water analyses to be carried out. These must be equal. Adjust the number?", vbQuestion + vbYesNo + vbCritical, Nothing)
            End If
        ElseIf NMSG = 33 Then
            If Global1.TAALOPER = "NL" Then
                ' Besides the program name, the NL text inserts starten.gsNameAsbestTO, a value
                ' held in another module. The dialog shows whatever that value holds when this
                ' code is raised.
                Return Algemeen.SetgsMessage("Ingevoerd type onderzoek niet bekend in " & starten.gsNameAsbestTO & ". Wilt u de " & Global1.gsSoftwareNaam & " standaard-opmaak gebruiken?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("xxxxxxxxxxxxxxxxxxxxxx", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 34 Then
            If Global1.TAALOPER = "NL" Then
                Return Algemeen.SetgsMessage("Zowel voor Word voor Windows Engelstalig als Nederlandstalig zijn instellingen opgenomen in CONFIG.DAT." & vbNewLine & "Wilt u nu de nederlandse versie gebruiken?", vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("xxxxxxxxxxxxxxxxxxxxxx", vbQuestion + vbYesNo, Nothing)
            End If
        ElseIf NMSG = 35 Then
            If Global1.TAALOPER = "NL" Then
                ' MSGP1 is the absent or incorrect file name and MSGP2 is the configuration folder
                ' taken from the start-up command. The program name appears three times, and two
                ' vbNewLine pairs put a blank line between each of the three paragraphs.
                Return Algemeen.SetgsMessage("Het bestand " & MSGP1 & " is niet aanwezig in de configuratiedirectory die is aangegeven in het opstartcommando van " & Global1.gsSoftwareNaam & " of is niet correct." & vbNewLine & vbNewLine & "Mogelijk is de configuratiemap (" & MSGP2 & ") verkeerd aangegeven, maar het kan zijn dat dit het eerste gebruik van " & Global1.gsSoftwareNaam & " is." & vbNewLine & vbNewLine & "Bij het eerste gebruik van " & Global1.gsSoftwareNaam & " kunt u nu de configuratie aanmaken. Wilt u dit nu doen?", vbCritical + vbQuestion + vbYesNo, Nothing)
            ElseIf Global1.TAALOPER = "UK" Then
                Return Algemeen.SetgsMessage("xxxxxxxxxxxxxxxxxxxxxx", vbQuestion + vbYesNo, Nothing)
            End If
        End If

        ' This is reached only when no branch above returned, meaning an unhandled code or
        ' language. RV is never changed, so the result here is 0.
        Return RV

    End Function


End Module

''' <summary>
''' Provides shared helpers: building 20-character identifiers from registration numbers, a numbered
''' table of user-facing Dutch texts, pipe-delimited field extraction, append-only logging, and
''' mapping certificate configuration strings to .NET X509 store settings. LAADTEKSTLAVS must run
''' before TEKSTLAVS, because it fills the module-level TEKSTENLAVS array that TEKSTLAVS reads;
''' before that, lookups return an empty string. LAADTEKSTLAVS sets built-in defaults, then applies
''' numbered overrides from a translation file in the given configuration folder, then writes the
''' merged table back to that file. The other routines keep no state of their own.
''' </summary>
Module Algemeen
	''' <summary>
	''' Holds the text table, indexed 0 to 150 once loaded and kept for the life of the process.
	''' LAADTEKSTLAVS is its only writer and TEKSTLAVS its reader. Slots without a default stay
	''' Nothing unless the translation file supplies them.
	''' </summary>
	Private TEKSTENLAVS() As String
    ''' <summary>
    ''' Returns "" for empty input, and the string "FALSE" when the length is wrong or lsType is not
    ''' "1" to "4". Otherwise it returns "0000000" plus the type digit, then the value, then zeros
    ''' padding to 20 characters. For example, type "3" with "12345678" gives
    ''' "00000003123456780000". Only the length is checked, so non-digit characters pass through
    ''' unchanged.
    ''' </summary>
    Public Function MaakOIN(ByVal lsWaardeIn As String, ByVal lsType As String) As Object
        If lsWaardeIn = "" Then
            MaakOIN = ""

        Else
            Select Case lsType
                Case "1" 'Rsin
                    ' The 8-character prefix, 9 characters of input and 3 padding zeros keep the
                    ' result at 20 characters.
                    If lsWaardeIn.Length() <> 9 Then
                        MaakOIN = "FALSE"
                    Else
                        MaakOIN = "00000001" & lsWaardeIn & "000"
                    End If
                Case "2" 'Fi-nummer
                    If lsWaardeIn.Length() <> 9 Then
                        MaakOIN = "FALSE"
                    Else
                        MaakOIN = "00000002" & lsWaardeIn & "000"
                    End If
                Case "3" 'Kvk-nummer
                    ' This type takes eight characters, so four padding zeros are needed to reach
                    ' the same 20-character total.
                    If lsWaardeIn.Length() <> 8 Then
                        MaakOIN = "FALSE"
                    Else
                        MaakOIN = "00000003" & lsWaardeIn & "0000"
                    End If
                Case "4" 'ziekenfonds
                    If lsWaardeIn.Length() <> 9 Then
                        MaakOIN = "FALSE"
                    Else
                        MaakOIN = "00000004" & lsWaardeIn & "000"
                    End If
                Case Else
                    MaakOIN = "FALSE"
            End Select
        End If
    End Function
	''' <summary>
	''' Runs in three stages: defaults, overrides from the file, then write-back. lsConfig is joined
	''' directly to the file name, so it must end with a path separator.
	''' </summary>
	Public Sub LAADTEKSTLAVS(ByRef IERR As Integer, ByVal lsConfig As String)
		' Subroutine bij zowel intern (exe) als extern (dll) 06-09-2017
		'   Vaste teksten voor testen op internen
		Dim lsTemp As String
		Dim lsBegin As String
		Dim lbOk As Boolean
		Dim lFileIn As System.IO.FileStream
		Dim lStreamTextIn As IO.StreamReader
		Dim lFileOut As System.IO.FileStream
		Dim lStreamTextOut As IO.StreamWriter
		Dim lliT As Integer
        ' Highest text number. ReDim with this bound gives 151 slots (0 to 150). Once an array of
        ' five or more slots exists, the guard below returns at once, so edits to the file take
        ' effect only in a new process.
        Dim liTermen As Integer = 150

		'De teksten met nummers 1 t/m 150 worden daarna ingelezen vanuit de file BRABEVIO_translation.dat in de configuratiemap van de gebruiker.
        'Aanpassingen in deze tekst file worden dus automatisch ingelezen.

		'N.B. de getallen 1 t/m 9 worden bij het wegschrijven naar de file voorgezet naar 0001 t/m 0009.

		If IsNothing(TEKSTENLAVS) OrElse TEKSTENLAVS.Length < 5 Then
			'   Dimensioneren array TEKSTENLAVS
			ReDim TEKSTENLAVS(liTermen)
		Else
			'   Vaste teksten zijn al geladen en hoeven niet opnieuw gevuld te worden
			Exit Sub
		End If


		'   Standaard foutbericht
		TEKSTENLAVS(1) = "[CRLF][CRLF]Pas uw configuratie voor de LAVS export aan en probeer opnieuw."

		'   Diverse foutberichten
		TEKSTENLAVS(2) = "Het ingevoerde RSIN- of FI-nummer voldoet niet! Deze moet een waarde hebben en 9 karakters lang zijn."
		' [CRLF] markers are stored literally, both here and in the file. TEKSTLAVS turns them
		' into line breaks only when a text is looked up.
		TEKSTENLAVS(3) = "Het ingevoerde nummer van uw Logius beheerder voldoet niet! Deze moet een waarde hebben en 9 karakters lang zijn."
		TEKSTENLAVS(4) = "Het ingevoerde KVK nummer voldoet niet! Deze moet een waarde hebben en 8 karakters lang zijn."
		TEKSTENLAVS(5) = "De ingevoerde bedrijfsgegevens leveren een onjuiste ID conform OIN formaat op!"
		TEKSTENLAVS(6) = "De ingevoerde bedrijfsgegevens leveren een onjuiste SUB ID conform OIN formaat op!"
		TEKSTENLAVS(7) = "Er is geen Gebruikersnaam bekend! Deze informatie is verplicht om berichten te kunnen verzenden."
		TEKSTENLAVS(8) = "Er is geen Organisatienaam bekend! Deze informatie is verplicht om berichten te kunnen verzenden."
		TEKSTENLAVS(9) = "Er is geen naam voor de Applicatie bekend!"

		TEKSTENLAVS(10) = "Het is niet mogelijk om een beveiligde SSL/TLS kanaal op te zetten voor de communicatie omdat de certificaten niet op elkaar zijn afgestemd! Neem contact op met de Helpdesk van LAVS voor meer informatie."
		TEKSTENLAVS(11) = "Export niet mogelijk![CRLF][CRLF]Het benodigde configuratiebestand"
		TEKSTENLAVS(12) = "is niet aanwezig in de centrale configuratiemap."
		TEKSTENLAVS(13) = "Selecteer LAVS alternatief voor invoer"

		TEKSTENLAVS(14) = "De door u ingevoerde waarde"
		TEKSTENLAVS(15) = "is niet bekend als waarde voor LAVS![CRLF]Selecteer een van de onderstaande alternatieven die door LAVS worden[CRLF]ondersteund en klik OK om verder te gaan"
		TEKSTENLAVS(16) = "OK"
		TEKSTENLAVS(17) = "Annuleren"
		TEKSTENLAVS(18) = "Keuze opslaan voor later gebruik"
		TEKSTENLAVS(19) = "U moet verplicht een keuze maken!"
		TEKSTENLAVS(20) = "Let op! Door dit scherm zonder selectie te verlaten wordt de export afgebroken! Wilt u het scherm toch verlaten?"


		'   Buttens, Labels en Formcaptions algemeen
		TEKSTENLAVS(22) = "Bericht voorbereiden"
		TEKSTENLAVS(23) = "Status van het bericht:"

		'   Tekstverwijzingen artikelgroepen
		TEKSTENLAVS(24) = "Inventarisatie accepteren in LAVS"

        '   Foutberichten
        TEKSTENLAVS(51) = "Deze opdracht heeft in LAVS al de status"
        TEKSTENLAVS(52) = "[CRLF][CRLF]Status blijft ongewijzigd."
        TEKSTENLAVS(53) = "Er is geen opdracht gevonden in LAVS met dit zaaknummer!"
        TEKSTENLAVS(54) = "Er is geen zaaknummer opgegeven! Zaaknummer is verplicht voor het uitvoeren van een handeling op een opdracht."
        TEKSTENLAVS(55) = "Eén of meerdere verplichte informatie-eenheden ontbreken in de inventarisatie! Het bericht kan niet uitgevoerd worden."
        TEKSTENLAVS(56) = "[CRLF][CRLF]Betreft:"
        TEKSTENLAVS(57) = "De ingevoerde KVK-, RSIN- of FI-nummers voor de configuratie van uw bedrijf en/of vestiging leiden niet tot een correcte OIN identificatie! Het bericht kan niet uitgevoerd worden."
        TEKSTENLAVS(58) = "De ingevoerde KVK-, RSIN- of FI-nummers voor de configuratie van uw bedrijf en/of vestiging zijn niet bekend als geldige inventariseerder in LAVS! Het bericht kan niet uitgevoerd worden."
        TEKSTENLAVS(59) = "Er is een onbekend retour antwoord ontvangen! Bericht is waarschijnlijk niet correct verwerkt. Neem contact op met de Helpdesk voor meer informatie."
        TEKSTENLAVS(60) = "[CRLF][CRLF]Melding:"
        TEKSTENLAVS(61) = "[CRLF][CRLF]Neem contact op met de LAVS Helpdesk om dit probleem op te lossen"
        TEKSTENLAVS(62) = "Deze opdracht is niet aan u toegewezen voor uitvoering![CRLF][CRLF]Verzoek uw opdrachtgever om aanpassing in LAVS en probeer later opnieuw."
        TEKSTENLAVS(63) = "Deze opdracht heeft in LAVS nog de status 'Geidentificeerd'. U kunt deze niet aannemen voordat het is verstrekt.[CRLF][CRLF]Zorg dat de opdracht wordt verstrekt in LAVS en probeer opnieuw"
        TEKSTENLAVS(64) = "Het bericht is verzonden aan LAVS, maar de status 'NIETSUCCESVOLVERWERKT' wordt geretourneerd! Bericht niet correct verwerkt in LAVS"
        TEKSTENLAVS(65) = "Het bericht is verzonden aan LAVS, maar er is geen BerichtReferenceID retour ontvangen! Bericht is mogelijk niet correct verwerkt in LAVS"
        TEKSTENLAVS(66) = "De ingevoerde contactpersoon voor de melding"
        TEKSTENLAVS(67) = "is niet bekend als geldig contactpersoon in LAVS! Het bericht kan niet uitgevoerd worden.[CRLF][CRLF]Pas dit aan in LAVS.INI en probeer opnieuw."

        TEKSTENLAVS(68) = "Datum inventarisatie verplaatst"

        TEKSTENLAVS(69) = "Bericht indienen"
        TEKSTENLAVS(70) = "Resultaat verwerken"

        TEKSTENLAVS(71) = "Status bericht controleren"
        TEKSTENLAVS(72) = "Status bericht verwerken"

        TEKSTENLAVS(73) = "Er bestaat al een actieve melding"
        TEKSTENLAVS(74) = "Ongeldige actie, is al bekend"
        TEKSTENLAVS(75) = "Onbekende ZaakID"
        TEKSTENLAVS(76) = "Geen zaakID opgegeven"
        TEKSTENLAVS(77) = "Verplichte waarde ontbreekt"
        TEKSTENLAVS(78) = "Ongeldige waarde voor bedrijf ID"
        TEKSTENLAVS(79) = "Organisatie is geen geldige inventariseerder"
        TEKSTENLAVS(80) = "Geen ReferenceID ontvangen"
        TEKSTENLAVS(81) = "Niet succesvol verwerkt door LAVS"
        TEKSTENLAVS(82) = "Status nog op verwerken of ontvangen"
        TEKSTENLAVS(83) = "Opdracht niet toegewezen"
        TEKSTENLAVS(84) = "Contactpersoon bestaan niet"
        TEKSTENLAVS(85) = "Certificaat onjuist"
        TEKSTENLAVS(86) = "Onbekende fout"

        TEKSTENLAVS(87) = "Gebruik module niet toegestaan"
        TEKSTENLAVS(88) = "Status is al bekend"
        TEKSTENLAVS(89) = "Er is geen project gevonden in LAVS met dit projectnummer!"

        '   Configuratie algemeen instellingen scherm
        TEKSTENLAVS(97) = "De ingevoerde vestigingsID van uw bedrijf vormt geen correcte ID! Controleer de lengte, deze moet 12 karakters zijn. Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(98) = "De ingevoerde vestigingsID van uw bedrijf vormt geen toegestaan OIN nummer! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(99) = "Het ingevoerde KVK-nummer van uw bedrijf vormt geen toegestaan OIN nummer! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(100) = "Het KVK-nummer van uw bedrijf moet ingevuld zijn om uit te kunnen wisselen met LAVS! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(101) = "U moet een naam voor uw organisatie invoeren tbv de wisselwerking met LAVS! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(102) = "U moet een naam voor uw organisatie invoeren tbv de wisselwerking met LAVS! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(103) = "U moet de naam of term opgeven op basis waarvan het certificaat in uw certificaat store gevonden kan worden! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(104) = "U moet een naam voor de gebruiker aangeven tbv de wisselwerking met LAVS! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(105) = "U moet een naam van de contactpersoon voor het doen van meldingen aan de CI via LAVS invoeren! Pas dit aan en probeer opnieuw"
        TEKSTENLAVS(106) = "Configuratie LAVS wisselwerking"
        TEKSTENLAVS(107) = "OK"
        TEKSTENLAVS(108) = "Annuleren"
        TEKSTENLAVS(109) = "Algemeen"
        TEKSTENLAVS(110) = "Gebruiker"
        TEKSTENLAVS(111) = "Bedrijfsgegevens"
        TEKSTENLAVS(112) = "KVK-nummer:"
        TEKSTENLAVS(113) = "ID Vestiging:"
        TEKSTENLAVS(114) = "Voer optioneel de vestigingsID van uw bedrijf in"
        TEKSTENLAVS(115) = "Naam organisatie:"
        TEKSTENLAVS(116) = "Certificaatgegevens"
        TEKSTENLAVS(117) = "Locatie certificaat:"
        TEKSTENLAVS(118) = "Certificaat opslag:"
        TEKSTENLAVS(119) = "Zoeken op basis van:"
        TEKSTENLAVS(120) = "Naam certificaat:"
        TEKSTENLAVS(121) = "Gegevens gebruiker"
        TEKSTENLAVS(122) = "Gebruikersnaam:"
        TEKSTENLAVS(123) = "Gegevens melding"
        TEKSTENLAVS(124) = "Contactpersoon:"

        TEKSTENLAVS(125) = "De gegevens van het laboratorium zijn niet bekend als laboratorium in LAVS! Het bericht kan niet uitgevoerd worden.[CRLF][CRLF]Pas de configuratie van uw laboratorium(s) via Asbest Werkvoorbereiding aan en probeer opnieuw"
        TEKSTENLAVS(126) = "Gegevens laboratorium niet correct geconfigureerd"
        TEKSTENLAVS(127) = "Het ingevoerde opdrachtnummer is een ongeldig opdrachttype voor het aannemen van een inventarisatie opdracht![CRLF][CRLF]De opdracht is niet aangenomen."
        TEKSTENLAVS(128) = "Ongeldig opdrachttype"

        TEKSTENLAVS(129) = "Het certificaat kan niet gevonden worden met gebruik van de volgende gegevens."
        TEKSTENLAVS(130) = "- Locatie:"
        TEKSTENLAVS(131) = "- Store:"
        TEKSTENLAVS(132) = "- Zoeken in:"
        TEKSTENLAVS(133) = "- Zoeken naar:"
        TEKSTENLAVS(134) = "Pas de configuratie aan en zorg dat het juiste certificaat beschikbaar is en probeer opnieuw."

        TEKSTENLAVS(135) = "Het LAVS systeem heeft een onbekend resultaat retour gestuurd voor de uitgevoerde actie! Bericht is waarschijnlijk niet correct verwerkt. Neem contact op met de Helpdesk voor meer informatie."

        ' Numbers with no default, such as 21, 25 to 50 and 141 to 150, remain Nothing unless the
        ' translation file provides them.
        TEKSTENLAVS(140) = "Toepassen voor alle individuele typen"


        ' If the folder is missing, only the defaults are loaded and nothing is read from or
        ' written to disk.
        If System.IO.Directory.Exists(lsConfig) = False Then
            Exit Sub
        End If

        ' The translation file is optional. Without it, the defaults are written out as a new file
        ' below.
        If System.IO.File.Exists(lsConfig & "BRABEVIO_translation.dat") Then
            '   Teksten uit de vertaalfile inlezen
            lbOk = True
            Try
                ' If opening fails, lbOk becomes False and the override stage is skipped, leaving
                ' the defaults in place.
                lFileIn = New System.IO.FileStream(lsConfig & "BRABEVIO_translation.dat", IO.FileMode.Open)
                ' Reading and writing both use Encoding.Default, so texts round-trip through the
                ' file in the same code page.
                lStreamTextIn = New System.IO.StreamReader(lFileIn, System.Text.Encoding.Default)
            Catch ex As Exception
                lbOk = False
            End Try
            If lbOk Then
                Try
                    ' Peek returns -1 at end of stream. A read error ends the loop through the
                    ' outer Catch, and overrides already applied stay in the table.
                    Do While lStreamTextIn.Peek() > -1
                        lsTemp = Trim(lStreamTextIn.ReadLine())
                        ' Blank lines and lines starting with an apostrophe are ignored. The
                        ' write-back below emits neither, so comments added by hand disappear
                        ' after the next load.
                        If lsTemp = "" Or Left(lsTemp, 1) = "'" Then
                            '   Lege regel of opmerking, niets aan doen
                        Else
                            '   Nummer en tekst scheiden, delimiter is =
                            Try
                                Dim tellerpositie As Integer
                                Dim textID As Integer

                                ' Splits only at the first "=", so "0012=a=b" stores "a=b" in slot
                                ' 12. A line without "=" gives 0 here; Left with length -1 then
                                ' throws and the inner Catch skips the line.
                                tellerpositie = InStr(lsTemp, "=")

                                lsBegin = Left(lsTemp, tellerpositie - 1)

                                lsTemp = Mid(lsTemp, tellerpositie + 1)

                                ' CInt accepts the zero-padded form, so "0005" becomes 5. A
                                ' non-numeric prefix throws and the line is skipped.
                                textID = CInt(lsBegin)

                                ' Only the upper bound is compared. A negative number makes the
                                ' array access throw, and that line is skipped like other invalid
                                ' ones.
                                If textID <= liTermen Then

                                    TEKSTENLAVS(CInt(lsBegin)) = lsTemp

                                End If
                            Catch ex As Exception
                                '   Ongeldige regel, wordt overgeslagen
                            End Try
                        End If
                    Loop
                Catch ex As Exception
                End Try
            End If
            ' Closing the reader also closes lFileIn. If the open failed, lStreamTextIn is Nothing
            ' and the resulting exception is swallowed.
            Try
                lStreamTextIn.Close()
            Catch ex As Exception
            End Try
        End If

        ' Reset here because the read stage may have left lbOk False.
        lbOk = True
        Try
            ' FileMode.Create creates or truncates the file, so it is rebuilt from the merged
            ' table on each first load.
            lFileOut = New System.IO.FileStream(lsConfig & "BRABEVIO_translation.dat", IO.FileMode.Create)
            lStreamTextOut = New System.IO.StreamWriter(lFileOut, System.Text.Encoding.Default)
        Catch ex As Exception
            lbOk = False
        End Try
        If lbOk Then
            Try
                ' Writes each non-blank slot from 1 to 150 as a four-digit number, "=", and the
                ' raw text with [CRLF] intact; slot 7 becomes "0007=...". Slot 0 and blank slots
                ' are not written.
                For lliT = 1 To UBound(TEKSTENLAVS)
                    If Trim(TEKSTENLAVS(lliT)) <> "" Then
                        lsBegin = CStr(lliT)
                        Do While Len(lsBegin) < 4
                            lsBegin = "0" & lsBegin
                        Loop
                        lStreamTextOut.WriteLine(lsBegin & "=" & TEKSTENLAVS(lliT))
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        ' Also reached when creation failed; the Nothing writer then throws and the Catch ignores
        ' it. Closing flushes the buffered lines to the file.
        Try
            lStreamTextOut.Close()
        Catch ex As Exception
        End Try
    End Sub
	''' <summary>
	''' Returns text TEKSTID with each [CRLF] marker replaced by Environment.NewLine. An index
	''' outside 0 to 150, or a table not yet loaded by LAADTEKSTLAVS, throws inside the Try and
	''' yields "". A slot with no text yields Nothing.
	''' </summary>
	Public Function TEKSTLAVS(ByVal TEKSTID As Integer) As String
		'   Routine bij zowel intern (exe) als extern (dll) 25-08-2017

        Dim lsTemp As String
        Dim liPos As Integer


        '*********************************
        Dim lsConfig As String = "0"
        '*********************************

        If lsConfig = "1" Then
            '   Testteksten tonen
            TEKSTLAVS = CStr(TEKSTID)
        Else
            ' Starts empty so that a failed lookup returns "" rather than an undefined value.
            lsTemp = ""
			Try
				lsTemp = TEKSTENLAVS(TEKSTID)
			Catch ex As Exception
			End Try
			' Replaces one marker per pass, searching again from the start each time. "[CRLF]" is
			' six characters, hence liPos + 6; for "A[CRLF]B", liPos is 2, giving "A", NewLine,
			' "B".
			Do
				'   Zoeken of in woorden [CRLF] staat, als dat zo is vervangen door een regelovergang
				liPos = InStr(lsTemp, "[CRLF]")
				If liPos > 0 Then
					lsTemp = Left(lsTemp, liPos - 1) & System.Environment.NewLine() & Mid(lsTemp, liPos + 6)
				Else
					Exit Do
				End If
			Loop
			TEKSTLAVS = lsTemp
		End If
	End Function
	''' <summary>
	''' Returns the trimmed liField-th "|"-separated part, counting from 1. liField is a String
	''' converted to a number implicitly, so GetField("a | b", "2") yields "b". Field 0, a field
	''' past the last part, or a non-numeric liField throws inside the Try and gives "".
	''' </summary>
	Public Function GetField(ByVal lsTemp As String, ByVal liField As String) As String
		'   Routine bij zowel intern (exe) als extern (dll) 25-08-2017
		Dim lsDelimiter As String
		Dim lasDeel() As String

		lsDelimiter = "|"
		lasDeel = Split(lsTemp, lsDelimiter)
		Try
			GetField = Trim(lasDeel(liField - 1))
		Catch ex As Exception
			GetField = ""
		End Try
	End Function
	''' <summary>
	''' Appends one line, "timestamp: text", to lsDatadumpfile. An empty path turns logging off.
	''' Now.ToString follows the current culture, so the timestamp format varies by machine
	''' settings.
	''' </summary>
	Public Sub ToDump(ByVal lsTekst As String, ByVal lsDatadumpfile As String)
		'   Routine in DLL zowel als EXE 25-08-2017
		If lsDatadumpfile = "" Then
			Exit Sub
		End If
		' Errors from the file calls are not passed to the caller. If FileOpen fails, the
		' following print and close fail silently as well.
		On Error Resume Next
		Dim hFile As Integer
		' FreeFile supplies an unused file number, and FileClose releases it, so repeated calls do
		' not use up numbers.
		hFile = FreeFile()
		FileOpen(hFile, lsDatadumpfile, OpenMode.Append)
		PrintLine(hFile, Now.ToString & ": " & lsTekst)
		FileClose(hFile)
		On Error GoTo 0
	End Sub
    ''' <summary>
    ''' Returns three configuration strings as StoreLocation, StoreName and X509FindType through the
    ''' ByRef parameters. Each string may be a numeric code or the enum member name, compared with
    ''' spaces removed and case ignored; anything else keeps the default set first. For example,
    ''' "Local Machine" becomes "localmachine" and selects LocalMachine. Because Or evaluates both
    ''' operands, a Nothing argument reaches Replace and throws NullReferenceException.
    ''' </summary>
    Public Sub SetCertificate(ByRef pLocation As System.Security.Cryptography.X509Certificates.StoreLocation,
                              ByRef pStore As System.Security.Cryptography.X509Certificates.StoreName,
                              ByRef pFindType As System.Security.Cryptography.X509Certificates.X509FindType,
                              ByVal pCertificateStorelocation As String, ByVal pCertificateStoreName As String,
                              ByVal pCertificateFindTypeSubjectName As String)
        'Omzetten van de certificaat configuratie instellingen in de variabelen waarvoor de API webservices de waarden verwacht

        'Locatie waar het Windows Systeem Certificaat geplaatst is
        pLocation = System.Security.Cryptography.X509Certificates.StoreLocation.CurrentUser
        ' Only "2" or a name matching "localmachine" moves away from CurrentUser.
        If pCertificateStorelocation = "2" Or
                pCertificateStorelocation.Replace(" ", "").ToLower() = "localmachine" Then pLocation = System.Security.Cryptography.X509Certificates.StoreLocation.LocalMachine

        'Naam van de onderliggende opslag plaats waar het Windows Systeem Certificaat geplaatst is
        pStore = System.Security.Cryptography.X509Certificates.StoreName.TrustedPublisher
        ' Codes 2 to 8 select the stores below. "1", "TrustedPublisher" or any unmatched value
        ' keeps TrustedPublisher.
        If pCertificateStoreName = "2" Or
           pCertificateStoreName.Replace(" ", "").ToLower() = "AddressBook".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.AddressBook
        ElseIf pCertificateStoreName = "3" Or
               pCertificateStoreName.Replace(" ", "").ToLower() = "AuthRoot".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.AuthRoot
        ElseIf pCertificateStoreName = "4" Or
               pCertificateStoreName.Replace(" ", "").ToLower() = "CertificateAuthority".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.CertificateAuthority
        ElseIf pCertificateStoreName = "5" Or
               pCertificateStoreName.Replace(" ", "").ToLower() = "Disallowed".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.Disallowed
        ElseIf pCertificateStoreName = "6" Or
               pCertificateStoreName.Replace(" ", "").ToLower() = "My".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.My
        ElseIf pCertificateStoreName = "7" Or
               pCertificateStoreName.Replace(" ", "").ToLower() = "Root".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.Root
        ElseIf pCertificateStoreName = "8" Or
               pCertificateStoreName.Replace(" ", "").ToLower() = "TrustedPeople".ToLower() Then
            pStore = System.Security.Cryptography.X509Certificates.StoreName.TrustedPeople
        End If

        'Zoekcriteria in de Windows systeem certificaat store
        pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindBySubjectName
        ' Codes 2 to 11 select the find types below. "1" keeps FindBySubjectName, as do any
        ' X509FindType names not listed, such as FindByThumbprint.
        If pCertificateFindTypeSubjectName = "2" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByApplicationPolicy".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByApplicationPolicy
        ElseIf pCertificateFindTypeSubjectName = "3" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByCertificatePolicy".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByCertificatePolicy
        ElseIf pCertificateFindTypeSubjectName = "4" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByExtension".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByExtension
        ElseIf pCertificateFindTypeSubjectName = "5" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByIssuerDistinguishedName".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByIssuerDistinguishedName
        ElseIf pCertificateFindTypeSubjectName = "6" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByIssuerName".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByIssuerName
        ElseIf pCertificateFindTypeSubjectName = "7" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByKeyUsage".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByKeyUsage
        ElseIf pCertificateFindTypeSubjectName = "8" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindBySerialNumber".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindBySerialNumber
        ElseIf pCertificateFindTypeSubjectName = "9" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindBySubjectDistinguishedName".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindBySubjectDistinguishedName
        ElseIf pCertificateFindTypeSubjectName = "10" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindBySubjectKeyIdentifier".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindBySubjectKeyIdentifier
        ElseIf pCertificateFindTypeSubjectName = "11" Or
               pCertificateFindTypeSubjectName.Replace(" ", "").ToLower() = "FindByTemplateName".ToLower() Then
            pFindType = System.Security.Cryptography.X509Certificates.X509FindType.FindByTemplateName
        End If
    End Sub
End Module

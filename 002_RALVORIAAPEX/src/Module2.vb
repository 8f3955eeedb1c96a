' Loads the Dutch message texts for the APEX export and turns rows of an APEX data set into
' pipe-delimited numbered records: 29 and 62 for previous inventories and their results, 30, 27
' and 11 for desk research, and 13, 53 and 16 for limitations, inventory details and extra
' questions. LoadTextAPEX fills gsTranslationAPEX with defaults and then hands it to
' gRALVORIAGeneralDll.ReadWriteTranslationTable with a .Tra file name. Each Get function opens
' named tables in the DataSet through OpenTable, keeps the rows whose parent id matches the id
' passed in, and appends records to ByRef arrays whose counters the caller owns. The arrays grow
' one slot at a time with ReDim Preserve, and index 0 stays unused. Values are read with
' GetDataField and written by field number with SetField, and CR-LF pairs inside text become "##".
' Get11RecordDeskResearch and Get53Record write into the same caller-held ls53Record, fields 2–3
' and 4–12 respectively.
Imports RALVORIA_ApeX_Functions
Imports RALVORIA_CommProc_Functions
Imports RALVORIA_General_Functions
Imports RALVORIA_Main_Functions
Imports System
Imports System.Data
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' The module keeps no state of its own. It reads and writes the shared globals gsTranslationAPEX,
''' gRALVORIAGeneralDll and gsNameFieldInventory_Id, and every result goes back through ByRef
''' parameters.
''' </summary>
Module Module2


    ''' <summary>
    ''' Fills gsTranslationAPEX with built-in Dutch defaults, then passes the array with the config
    ''' folder to ReadWriteTranslationTable for "RALVORIA_APEX.Tra". Returns False when that call
    ''' reports a non-zero code.
    ''' </summary>
    Public Function LoadTextAPEX(ConfigFolder As String) As Boolean

        ' Highest index of the translation table. ReDim with 3000 gives indices 0 to 3000, which
        ' is 3001 slots, so the highest key used below (2952) fits.
        Dim liTableMaxNr As Integer
        ' Despite its "ls" prefix this is an Integer. It holds the code from the translation-table
        ' call, and 0 counts as success.
        Dim lsErrorcode As Integer
        Dim lbOK As Boolean


        ' Any key above this number would raise IndexOutOfRangeException on assignment, so raise
        ' it before adding higher-numbered texts.
        liTableMaxNr = 3000

        ' ReDim without Preserve discards earlier contents, so each call starts from an empty
        ' table. Indices with no default below (0, 77–87, 93–99 and so on) are Nothing at this
        ' point.
        ReDim gsTranslationAPEX(liTableMaxNr)


        'bericht 2:
        gsTranslationAPEX(1) = "[CRLF][CRLF]Pas uw configuratie voor de LAVS export aan en probeer opnieuw."

        'APEX translations
        gsTranslationAPEX(2) = "Het ingevoerde RSIN- of FI-nummer voldoet niet! Deze moet een waarde hebben en 9 karakters lang zijn."
        ' A text's number is its key, so moving a text to another index changes what any lookup by
        ' that index returns. The literal "[CRLF]" markers stay as plain text here, because
        ' nothing in this function turns them into line breaks.
        gsTranslationAPEX(3) = "Het ingevoerde nummer van uw Logius beheerder voldoet niet! Deze moet een waarde hebben en 9 karakters lang zijn."
        gsTranslationAPEX(4) = "Het ingevoerde KVK nummer voldoet niet! Deze moet een waarde hebben en 8 karakters lang zijn."
        gsTranslationAPEX(5) = "De ingevoerde bedrijfsgegevens leveren een onjuiste ID conform OIN formaat op!"
        gsTranslationAPEX(6) = "De ingevoerde bedrijfsgegevens leveren een onjuiste SUB ID conform OIN formaat op!"
        gsTranslationAPEX(7) = "Er is geen Gebruikersnaam bekend! Deze informatie is verplicht om berichten te kunnen verzenden."
        gsTranslationAPEX(8) = "Er is geen Organisatienaam bekend! Deze informatie is verplicht om berichten te kunnen verzenden."
        gsTranslationAPEX(9) = "Er is geen naam voor de Applicatie bekend!"
        gsTranslationAPEX(10) = "Het is niet mogelijk om een beveiligde SSL/TLS kanaal op te zetten voor de communicatie omdat de certificaten niet op elkaar zijn afgestemd! Neem contact op met de Helpdesk van LAVS voor meer informatie."
        ' Several texts, such as 11 and 12, 14 and 15, or 23 and 24, are sentence fragments rather
        ' than complete messages.
        gsTranslationAPEX(11) = "Export niet mogelijk![CRLF][CRLF]Het benodigde configuratiebestand"
        gsTranslationAPEX(12) = "is niet aanwezig in de centrale configuratiemap."
        gsTranslationAPEX(13) = "Selecteer LAVS alternatief voor invoer"
        gsTranslationAPEX(14) = "De door u ingevoerde waarde"
        gsTranslationAPEX(15) = "is niet bekend als waarde voor LAVS![CRLF]Selecteer een van de onderstaande alternatieven die door LAVS worden[CRLF]ondersteund en klik OK om verder te gaan"
        gsTranslationAPEX(16) = "OK"
        gsTranslationAPEX(17) = "Annuleren"
        gsTranslationAPEX(18) = "Keuze opslaan voor later gebruik"
        gsTranslationAPEX(19) = "U moet verplicht een keuze maken!"
        gsTranslationAPEX(20) = "Let op! Door dit scherm zonder selectie te verlaten wordt de export afgebroken! Wilt u het scherm toch verlaten?"
        gsTranslationAPEX(21) = "Het databestand"
        gsTranslationAPEX(22) = "kan niet geopend worden.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(23) = "De verplichte tabel"
        gsTranslationAPEX(24) = "is niet aanwezig in de database. Formaat van de aangeleverde data voldoet niet.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(25) = "De tabel"
        gsTranslationAPEX(26) = "bevat geen enkele record. Dit is verplicht voor het correct kunnen converteren. Formaat van de aangeleverde data voldoet niet. Conversie wordt afgebroken"
        gsTranslationAPEX(27) = "Het is niet mogelijk om de datarow uit te lezen uit de tabel"
        gsTranslationAPEX(28) = ". Conversie wordt afgebroken"
        gsTranslationAPEX(29) = "Projectcode is niet gedefinieerd in de database. Dit veld is verplicht om de conversie aan te kunnen maken.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(30) = "Het schemabestand"
        gsTranslationAPEX(31) = "kan niet geopend worden.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(32) = "is niet correct! Neem contact op met de RALVORIA helpdesk voor een correcte versie.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(33) = "Projectcode voor inventarisatie is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(34) = "Korte omschrijving voor inventarisatie is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(35) = "De verplichte tabel"
        gsTranslationAPEX(36) = "kan niet worden aangemaakt, geopend of is niet correct aanwezig in de definitie. Controleer beschikbaarheid en validiteit bestanden en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(37) = "XSD definitiebestand niet beschikbaar of niet correct gedefinieerd. Corrigeer dit en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(38) = "Naam van het aan te maken XML bestand is niet correct gedefinieerd. Corrigeer dit en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(39) = "Het bestaande XML exportbestand moet vervangen worden, maar kan niet verwijderd worden. Controleer en corrigeer de beschikbaarheid en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(40) = "Het XML exportbestand kan met de aangegeven karakteristieken niet worden aangemaakt. Geef een andere pad en/of naam en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(41) = "Het XML exportbestand waaraan data moet worden toegevoegd kan met de aangegeven karakteristieken niet worden geopend. Geef een andere pad en/of naam en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(42) = "Het is niet mogelijk om een datarow in te lezen uit of aan te maken in de tabel"
        gsTranslationAPEX(43) = ".[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(44) = "Adres van onderzoekslocatie is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(45) = "Plaats van onderzoekslocatie is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(46) = "Naam van de eigenaar van de onderzoekslocatie is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(47) = "Type inventarisatie is niet ingevoerd of de data is niet weg te schrijven! Dit veld is verplicht. Conversie wordt afgebroken"
        gsTranslationAPEX(48) = "Naam van de opdrachtgever van de inventarisatie is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(49) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor eerder uitgevoerde onderzoeken![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(50) = "Titel voor het eerder uitgevoerde onderzoek is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(51) = "Er kan geen backup gemaakt worden van het bestaande XML exportbestand! Controleer en corrigeer de beschikbaarheid en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(52) = "voldoet niet aan het format van het XSD schema bestand! Data kan niet toegevoegd worden.[CRLF][CRLF]Wilt u de export vervolgen en een nieuw XML bestand aanmaken?"
        gsTranslationAPEX(53) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor Deskresearch![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(54) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor bronnen van deskresearch![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(55) = "Titel voor de deskresearchbron is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(56) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor interviews![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(57) = "Titel voor een interview is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(58) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor foto's/documenten![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(59) = "Bestandsnaam voor een foto of document is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(60) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor uitsluitingen/beperkingen![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(61) = "Titel voor de uitsluiting of beperking is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(62) = "Naam van een of meer van de Ruimten is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(63) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor ruimten![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(64) = "ID van de ruimte in de tabel is niet te bepalen![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(65) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor bronnen![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(66) = "Naam van een of meer van de bronnen is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(67) = "Bronnummer voor een of meer van de bronnen is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(68) = "Naam en/of bronnummer van een of meer van de bronnen is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(69) = "Monstercode van een of meer van de monsters is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(70) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor monsters![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(71) = "Naam van een of meer van de analyseresultaten is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(72) = "Het is niet mogelijk om een koppeling aan te maken in de koppeltabel voor analyses![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(73) = "Het is niet mogelijk om een record aan te maken in de 'Location' tabel![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(74) = "Het is niet mogelijk om een record aan te maken in de 'Inventory' tabel![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(75) = "Het is niet mogelijk om een record aan te maken in de 'Source' tabel![CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(76) = "Zaaknummer voor LAVS koppeling is niet ingevoerd! Dit veld is verplicht. Conversie wordt afgebroken"

        ' Block 88–92 holds general conversion failure texts; indices 77–87 between the two blocks
        ' get no default.
        gsTranslationAPEX(88) = "Record kan niet worden toegevoegd aan tabel"
        gsTranslationAPEX(89) = "Conversie wordt afgebroken. Reden:"
        gsTranslationAPEX(90) = "kan niet geopend worden doordat het niet voldoet een de XSD definitie. Conversie wordt afgebroken"
        gsTranslationAPEX(91) = "Adres en woonplaats zijn niet correct gedefinieerd in de database. Deze velden zijn verplicht om de conversie aan te kunnen maken. Conversie wordt afgebroken"
        gsTranslationAPEX(92) = "ID voor record is niet ingevoerd! Dit veld is verplicht. Conversie wordt afgebroken. Betreft veld in tabel:"

        ' Block 100–103 holds communication and conversion errors.
        gsTranslationAPEX(100) = "Voortgang communicatie"
        gsTranslationAPEX(101) = "Fout: bijlagebestand niet te verplaatsen"
        gsTranslationAPEX(102) = "Fout: tijdelijke folder niet te verwijderen"
        gsTranslationAPEX(103) = "Fout tijdens conversie van ontvangen XML opdracht"

        ' Block 110–117 holds data-file and XML-file conversion texts; 112 begins with two
        ' line-break markers, so it reads as a suffix.
        gsTranslationAPEX(110) = "Bestand dat geconverteerd moet worden is niet beschikbaar of niet correct gedefinieerd. Corrigeer dit en probeer opnieuw.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(111) = "Databestand kan niet geopend worden"
        gsTranslationAPEX(112) = "[CRLF][CRLF]Error:"
        gsTranslationAPEX(113) = "Er is geen data in het databestand om te verwerken. Conversie wordt afgebroken"
        gsTranslationAPEX(114) = "De structuur van het databestand is niet correct! Er ontbreekt een 0-record. Conversie wordt afgebroken"
        gsTranslationAPEX(115) = "visueel monster van"
        gsTranslationAPEX(116) = "De XML file"
        gsTranslationAPEX(117) = "kan niet aangemaakt worden! Conversie wordt afgebroken"

        'RALVORIA:Communication
        gsTranslationAPEX(1033) = "Upload"
        ' Texts 1033–1052 cover upload, download and sync status.
        gsTranslationAPEX(1034) = "Upload voltooid"

        gsTranslationAPEX(1035) = "Verbindings fout!"
        gsTranslationAPEX(1036) = "Verbinden met server"
        gsTranslationAPEX(1037) = "Downloading"
        gsTranslationAPEX(1038) = "Bestanden uitpakken"
        gsTranslationAPEX(1039) = "In Sync"
        gsTranslationAPEX(1040) = "Geweigerd"
        gsTranslationAPEX(1041) = "Gebuffered"
        gsTranslationAPEX(1042) = "Draadloze communicatie"
        gsTranslationAPEX(1043) = "Verzenden"
        gsTranslationAPEX(1044) = "Bestanden inpakken"
        gsTranslationAPEX(1045) = "Wis inspectieronde"
        gsTranslationAPEX(1046) = "Kan bestanden niet uitpakken"
        gsTranslationAPEX(1047) = "Overdracht voltooid"
        gsTranslationAPEX(1048) = "Inspecteur:"
        gsTranslationAPEX(1049) = "Fout bij openen reader"
        gsTranslationAPEX(1050) = "Type tag:"
        gsTranslationAPEX(1051) = "Verzenden deel"
        gsTranslationAPEX(1052) = "Er is wat fout gegaan bij het verzenden van de resultaten! Controleer de verbindingen en probeer opnieuw."
        ' Texts 1651 and 1652 sit in this block although their numbers are far above it; only the
        ' index matters, not where the assignment appears.
        gsTranslationAPEX(1651) = "ZIP-file uitpakken"
        gsTranslationAPEX(1652) = "kb verwerkt"

        'RALVORIACommunication_Monos
        gsTranslationAPEX(1102) = "Start uitwisselen"
        ' Texts 1102–1144 cover the server exchange dialog: connecting, sending, receiving,
        ' timeouts and rejection.
        gsTranslationAPEX(1103) = "Communicatie starten met RALVORIA Server"
        gsTranslationAPEX(1104) = "Time out bij maken verbinding"
        gsTranslationAPEX(1105) = "Time out bij het maken van de verbinding. Communicatie vindt niet plaats."
        gsTranslationAPEX(1106) = "Communicatie geaccepteerd"
        gsTranslationAPEX(1107) = "Databestanden voorbereiden"
        gsTranslationAPEX(1108) = "Er gaat wat fout bij het aanmaken van het ZIP bestand! Probeer opnieuw."
        gsTranslationAPEX(1109) = "Fout bij aanmaken zip bestand"
        gsTranslationAPEX(1110) = "Uitwisselen niet correct!"
        gsTranslationAPEX(1111) = "Uitwisselen gereed"
        gsTranslationAPEX(1112) = "Eindigen"

        ' Texts 1113–1136 are project selection and transfer captions; 1116 repeats the wording of
        ' 100 under a separate key.
        gsTranslationAPEX(1113) = "Selecteer projecten"
        gsTranslationAPEX(1114) = "Verzend projecten"
        gsTranslationAPEX(1115) = "Beschikbare projecten"
        gsTranslationAPEX(1116) = "Voortgang communicatie"
        gsTranslationAPEX(1117) = "Geen projecten te verzenden"
        gsTranslationAPEX(1118) = "Bestanden verzenden"
        gsTranslationAPEX(1119) = "Time out bij verzenden"
        gsTranslationAPEX(1120) = "Time out bij het verzenden van bestanden. Communicatie vindt niet plaats."
        gsTranslationAPEX(1121) = "Verzenden voltooid!"
        gsTranslationAPEX(1122) = "Bestanden ontvangen"
        gsTranslationAPEX(1123) = "Time out bij ontvangen gegevens"
        gsTranslationAPEX(1124) = "Time out bij het ontvangen van bestanden. Communicatie vindt niet plaats."
        gsTranslationAPEX(1125) = "Ontvangen voltooid!"
        gsTranslationAPEX(1126) = "Het ontvangen van de bestanden is niet correct verlopen!"
        gsTranslationAPEX(1127) = "Fout tijdens ontvangen van bestanden!"
        gsTranslationAPEX(1128) = "Niet geaccepteerd:"
        gsTranslationAPEX(1129) = "U bent als gebruiker"
        gsTranslationAPEX(1130) = "niet geaccepteerd door RALVORIA Server! Neem contact op met de beheerder van RALVORIA Server.[CRLF][CRLF]Communicatie wordt beeindigd."
        gsTranslationAPEX(1131) = "Geen gegevens ontvangen"
        gsTranslationAPEX(1132) = "Verwerk ontvangen gegevens"
        gsTranslationAPEX(1133) = "Geen data om te ontvangen"
        gsTranslationAPEX(1134) = "Eind"
        gsTranslationAPEX(1135) = "Backup database"
        gsTranslationAPEX(1136) = "projecten"

        ' Texts 1138 and 1139 have the same wording as 2027 and 2028, but each key is looked up on
        ' its own.
        gsTranslationAPEX(1137) = "Het is niet mogelijk om een verbinding aan te maken met de server! Oorzaak:"
        gsTranslationAPEX(1138) = "Geen internetverbinding beschikbaar"
        gsTranslationAPEX(1139) = "Er is geen verbinding te maken met RALVORIA Server omdat er geen internetverbinding beschikbaar is"
        gsTranslationAPEX(1140) = "Update configuratie ontvangen en verwerkt"
        gsTranslationAPEX(1141) = "Update 'Updater' verwerkt"
        gsTranslationAPEX(1142) = "Reden:"
        gsTranslationAPEX(1143) = "Geen toegang tot DLL door onjuiste activatie"
        gsTranslationAPEX(1144) = "Even geduld a.u.b. Dit kan enkele seconden duren"

        ' Texts 2023–2034 describe connection failures; 2024 and 2025 are fragments that leave
        ' room for an address and a port.
        gsTranslationAPEX(2023) = "Geen verbinding te maken met server"
        gsTranslationAPEX(2024) = "Er is geen verbinding te maken met RALVORIA Server via IP-adres"
        gsTranslationAPEX(2025) = "op poort"
        gsTranslationAPEX(2026) = "[CRLF][CRLF]Controleer de toegang tot internet en uw dataverbinding en probeer opnieuw"
        gsTranslationAPEX(2027) = "Geen internetverbinding beschikbaar"
        gsTranslationAPEX(2028) = "Er is geen verbinding te maken met RALVORIA Server omdat er geen internetverbinding beschikbaar is"
        gsTranslationAPEX(2029) = "Verzenden onderbroken"
        gsTranslationAPEX(2030) = "Tijdens het verzenden van de resultaten naar kantoor is de verbinding weggevallen! De communicatie is daardoor gestopt. Probeer later opnieuw te communiceren. Overweeg het verzenden per project!"
        gsTranslationAPEX(2031) = "Verzoek tot communicatie niet geaccepteerd"
        gsTranslationAPEX(2032) = "Het verzoek tot het uitvoeren van communicatie is niet geaccepteerd. Mogelijk is er geen verbinding of is de server offline of actief. Probeer later opnieuw te communiceren"
        gsTranslationAPEX(2033) = "Ontvangen gegevens onderbroken"
        gsTranslationAPEX(2034) = "Tijdens het ontvangen van gegevens van kantoor is de verbinding weggevallen! De communicatie is daardoor gestopt. Probeer later opnieuw te communiceren"

        ' Texts 2040–2048 cover the APEX order import progress.
        gsTranslationAPEX(2040) = "Start importeren APEX opdrachten"
        gsTranslationAPEX(2041) = "Geen APEX opdrachten aanwezig voor import"
        gsTranslationAPEX(2042) = "Importeren afgerond"
        gsTranslationAPEX(2043) = "Verwerk te importeren projecten"
        gsTranslationAPEX(2044) = "Conversie uitvoeren (even geduld aub, dit kan even duren)"
        gsTranslationAPEX(2045) = "Conversie gereed"
        gsTranslationAPEX(2046) = "Fout tijdens conversie:"
        gsTranslationAPEX(2047) = "Verwerken"
        gsTranslationAPEX(2048) = "Voortgang import"

        ' Text 2408 ends with "Betreft:", so it is a prefix for further text.
        gsTranslationAPEX(2408) = "Communicatie is momenteel niet mogelijk![CRLF][CRLF]Het bestand voor het uitwisselen van de gegevens is niet te verwijderen uit de communicatie map! Mogelijk is het gelocked of om een andere reden niet te benaderen. Neem contact op met de helpdesk om dit probleem op te lossen.[CRLF][CRLF]Betreft:"

        ' Texts 2926–2929 are for the dialog that picks which existing inventories are replaced by
        ' received ones.
        gsTranslationAPEX(2926) = "Selecteer de te vervangen inspecties"
        gsTranslationAPEX(2927) = "In de onderstaande lijst staan de ontvangen inventarisaties die ook al aanwezig zijn op deze computer. Selecteer aub in de lijst de inventarisaties die nu vervangen mogen worden door gegevens die ontvangen zijn van kantoor.[CRLF]Selecteert u een inventarisatie, dan gaat de versie op deze computer hierbij dus verloren!"
        gsTranslationAPEX(2928) = "OK"
        gsTranslationAPEX(2929) = "niet vervangen"

        'Complex
        gsTranslationAPEX(2950) = "Het is niet mogelijk om een record aan te maken in de 'Complex' tabel![CRLF][CRLF]Conversie wordt afgebroken"
        ' Texts 2950–2952 are the highest keys set and stay below the 3000 limit.
        gsTranslationAPEX(2951) = "Naam van een SubComplex is niet ingevoerd! Dit veld is verplicht.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationAPEX(2952) = "Het is niet mogelijk om een record aan te maken in de 'SubComplex' tabel![CRLF][CRLF]Conversie wordt afgebroken"


        ' The call receives the config folder, the file name and the array filled above. Because
        ' arrays are reference types, the call can change entries in place. The Result of its
        ' return value is taken as the code.
        lsErrorcode = gRALVORIAGeneralDll.ReadWriteTranslationTable(ConfigFolder, "RALVORIA_APEX.Tra", gsTranslationAPEX).Result
        ' Any non-zero code makes the function return False; the array keeps whatever state the
        ' call left it in.
        If lsErrorcode <> 0 Then
            Return False
        End If

        ' Reached only when the code is 0.
        Return True


    End Function


    ''' <summary>
    ''' For the location lsIDLocation, appends one 29 record per previous inventory with a distinct
    ''' non-blank ReportTitle, and one 62 record per result row of that inventory. The counters and
    ''' arrays are ByRef and are added to, so the caller starts them at 0 or at an earlier count.
    ''' For example, with liNr29Records = 2 on entry, the first new record goes to index 3. The
    ''' function returns lsError only when PreviousInventory cannot be opened.
    ''' </summary>
    Public Function Get29RecordPrevOnderzoek(lsIDLocation As String, ByRef liNr29Records As Integer, ByRef ls29Records() As String, ByRef liNr62Records As Integer, ByRef ls62Records() As String, ByVal dsData As DataSet, ByRef lsError As CreateASBFileFromApexXML_Result) As CreateASBFileFromApexXML_Result


        ' Table of previous inventories; the source of the 29 records.
        Dim dtTable29 As DataTable
        ' Table of previous inventory results; the source of the 62 records. It may stay Nothing.
        Dim dtTable62 As DataTable
        ' Current row. The outer and inner loops both reuse it, and each iteration reloads it
        ' before use.
        Dim drRowData As DataRow
        Dim lsIDDossier As String
        Dim lsNaam As String
        ' Despite its "ls" prefix this is a Boolean. It is reused for both the ShowInReport and
        ' the UpdateOfExistingReport flags.
        Dim lsShowInReport As Boolean
        Dim lsFlagText As String
        Dim lbOK As Boolean
        ' Key written to field 12 of a 29 record and field 8 of each of its 62 records, so the two
        ' are linked by the same text.
        Dim lsUniqueIndex As String
        ' -1 means the inventory id could not be read; in that case no 62 records are produced for
        ' that row.
        Dim liPreviousInventory_Id As Integer
        Dim lsNaam62 As String
        Dim lsIDDossier62 As String


        ' The checks below read both dtTable29 and drRowData after this call, and do no work if
        ' either is Nothing.
        lbOK = OpenTable(dsData, dtTable29, "PreviousInventory", "0", drRowData, 0, lsError)
        ' Only a failure to open this first table stops the function.
        If lbOK = False Then
            Return lsError
        End If

        ' A failure here is ignored on purpose by the code: 29 records are still written, just
        ' without any 62 records, since dtTable62 is checked before use.
        lbOK = OpenTable(dsData, dtTable62, "PreviousInventoryResults", "0", drRowData, 0, lsError)
        If lbOK = False Then
            'niet verdere actie
        End If

        ' An empty table or a missing first row leaves the arrays and counters unchanged.
        If IsNothing(dtTable29) = False AndAlso IsNothing(drRowData) = False AndAlso dtTable29.Rows.Count > 0 Then
            ' Pipe-delimited list of lower-cased titles already emitted. It starts as "|", so
            ' "Rapport A" becomes "|rapport a|", and a later "RAPPORT A" is then found and
            ' skipped.
            Dim sAlreadyExist As String = "|"

            ' The loop is 1-based, so the row index is liNr - 1.
            For liNr = 1 To dtTable29.Rows.Count
                drRowData = dtTable29.Rows(liNr - 1)

                ' Location_Id is compared as text, so "07" and "7" do not match.
                lsIDDossier = gRALVORIAGeneralDll.GetDataField("Location_Id", drRowData)
                lsNaam = gRALVORIAGeneralDll.GetDataField("ReportTitle", drRowData)

                ' Rows of other locations and rows with a blank or whitespace-only title produce
                ' no record.
                If lsIDDossier = lsIDLocation AndAlso lsNaam.Trim <> "" Then

                    ' do not combine monsters
                    If sAlreadyExist.ToLower.IndexOf("|" & lsNaam.ToLower & "|") < 0 Then
                        ' The title is added in lower case, so the duplicate test ignores case;
                        ' the first row with a title wins.
                        sAlreadyExist = sAlreadyExist & lsNaam.ToLower & "|"
                        ' The counter is raised before ReDim Preserve, so the new record sits at
                        ' index liNr29Records and slot 0 is never filled.
                        liNr29Records = liNr29Records + 1
                        ReDim Preserve ls29Records(liNr29Records)
                        ' Field 1 is the record type "29"; the SetField calls below fill fields 2
                        ' to 13 by number.
                        ls29Records(liNr29Records) = "29|"

                        'Uitvoerend
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 2, gRALVORIAGeneralDll.GetDataField("PerformedBy", drRowData).Replace(vbCrLf, "##"))

                        'SCA code
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 3, gRALVORIAGeneralDll.GetDataField("SCACode", drRowData).Replace(vbCrLf, "##"))

                        'DIA
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 4, gRALVORIAGeneralDll.GetDataField("DIA", drRowData).Replace(vbCrLf, "##"))

                        'DIA code
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 5, gRALVORIAGeneralDll.GetDataField("DIACode", drRowData).Replace(vbCrLf, "##"))

                        'rapportnummer
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 6, gRALVORIAGeneralDll.GetDataField("ReportNumber", drRowData).Replace(vbCrLf, "##"))

                        'datum van uitgifte
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 7, gRALVORIAGeneralDll.GetDataField("ReleaseDate", drRowData).Replace(vbCrLf, "##"))

                        'toelichting
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 8, gRALVORIAGeneralDll.GetDataField("Explanation", drRowData).Replace(vbCrLf, "##"))

                        'titel
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 9, gRALVORIAGeneralDll.GetDataField("ReportTitle", drRowData).Replace(vbCrLf, "##"))

                        'tonen in rapport
                        lsFlagText = gRALVORIAGeneralDll.GetDataField("ShowInReport", drRowData)
                        ' Field 10 is "0" unless the ShowInReport text converts to True.
                        lsShowInReport = String.IsNullOrWhiteSpace(lsFlagText) = False AndAlso CBool(lsFlagText)
                        ' lsShowInReport is a Boolean, so VB converts the field text on
                        ' assignment. "True" and "False" in any case and numeric text convert; an
                        ' empty field counts as False, and any other text throws
                        ' InvalidCastException and there is no Try around it.
                        If lsShowInReport = False Then
                            ' Field 10: "0" hides the report.
                            gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 10, "0")
                        Else
                            ' Field 10: "1" shows it.
                            gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 10, "1")
                        End If

                        'update van bestaand rapport
                        lsFlagText = gRALVORIAGeneralDll.GetDataField("UpdateOfExistingReport", drRowData)
                        ' The same conversion and the same exception behaviour apply to
                        ' UpdateOfExistingReport, reusing lsShowInReport.
                        lsShowInReport = String.IsNullOrWhiteSpace(lsFlagText) = False AndAlso CBool(lsFlagText)
                        ' Field 11 is "1" only when the flag converts to True; an empty field
                        ' gives "0".
                        If lsShowInReport = True Then
                            gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 11, "1")
                        Else
                            gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 11, "0")
                        End If

                        'unieke key
                        liPreviousInventory_Id = -1
                        ' Reset for each record, so a failed read never carries the previous
                        ' record's id or key over.
                        lsUniqueIndex = ""
                        ' The Catch swallows any failure, so a bad id leaves -1 and an empty key,
                        ' and the record is still written.
                        Try
                            ' Assigning the field to an Integer converts it implicitly; text that
                            ' is not a number throws here, and lsUniqueIndex then stays "".
                            liPreviousInventory_Id = gRALVORIAGeneralDll.GetDataField("PreviousInventory_id", drRowData)
                            ' The key is a 14-digit local timestamp, an underscore, and the id,
                            ' for example the stamp followed by "_42". Records built in the same
                            ' second differ only by their id.
                            lsUniqueIndex = Format(Now(), "yyyyMMddHHmmss").ToString & "_" & liPreviousInventory_Id.ToString
                        Catch ex As Exception
                            'Ophalen lukt niet

                        End Try
                        ' Field 12 is the link key, or "" when the id could not be read.
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 12, lsUniqueIndex)

                        'type
                        gRALVORIAGeneralDll.SetField(ls29Records(liNr29Records), 13, gRALVORIAGeneralDll.GetDataField("Type", drRowData).Replace(vbCrLf, "##"))

                        'resultaten:
                        If liPreviousInventory_Id > -1 Then
                            ' 62 records need both a known inventory id and a loaded results
                            ' table; otherwise this inventory gets none.
                            If IsNothing(dtTable62) = False AndAlso dtTable62.Rows.Count > 0 Then
                                ' Every result row is scanned for every 29 record, so the work
                                ' grows with the product of the two row counts.
                                For liNrMon62 = 1 To dtTable62.Rows.Count
                                    drRowData = dtTable62.Rows(liNrMon62 - 1)

                                    ' The parent id is read as text and compared with
                                    ' liPreviousInventory_Id.ToString, so "42" matches id 42 but
                                    ' "042" does not.
                                    lsIDDossier62 = gRALVORIAGeneralDll.GetDataField("PreviousInventory_Id", drRowData)
                                    lsNaam62 = gRALVORIAGeneralDll.GetDataField("Description", drRowData)

                                    ' Result rows with a blank Description are skipped; unlike 29
                                    ' records, there is no duplicate check here.
                                    If lsIDDossier62 = liPreviousInventory_Id.ToString AndAlso lsNaam62.Trim <> "" Then

                                        ' The same growth pattern as for 29 records: the counter
                                        ' rises first, and index 0 stays unused.
                                        liNr62Records = liNr62Records + 1
                                        ReDim Preserve ls62Records(liNr62Records)
                                        ' Field 1 is "62". Field 8 receives lsUniqueIndex from the
                                        ' parent 29 record, and field 10 passes RiskClass through
                                        ' ValidateRiskClassToNumbers before CR-LF pairs become
                                        ' "##".
                                        ls62Records(liNr62Records) = "62|"

                                        'Beschrijving
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 2, gRALVORIAGeneralDll.GetDataField("Description", drRowData).Replace(vbCrLf, "##"))

                                        'materiaal
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 3, gRALVORIAGeneralDll.GetDataField("Material", drRowData).Replace(vbCrLf, "##"))

                                        'resultaten
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 4, gRALVORIAGeneralDll.GetDataField("Results", drRowData).Replace(vbCrLf, "##"))

                                        'mate van ter inzageligging
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 5, gRALVORIAGeneralDll.GetDataField("DegreeOfAdherence", drRowData).Replace(vbCrLf, "##"))

                                        'oppervlakte van de ter inzage liggende locatie
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 6, gRALVORIAGeneralDll.GetDataField("AreaOfInspectedSite", drRowData).Replace(vbCrLf, "##"))

                                        'opmerkingen en toelichting
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 7, gRALVORIAGeneralDll.GetDataField("Remarks", drRowData).Replace(vbCrLf, "##"))

                                        'koppeling naar exctie generator
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 8, lsUniqueIndex)

                                        'soort hechting
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 9, gRALVORIAGeneralDll.GetDataField("TypeOfAttaching", drRowData).Replace(vbCrLf, "##"))

                                        'toetsingsklasse
                                        gRALVORIAGeneralDll.SetField(ls62Records(liNr62Records), 10, ValidateRiskClassToNumbers(gRALVORIAGeneralDll.GetDataField("RiskClass", drRowData)).Replace(vbCrLf, "##"))

                                      End If

                                Next

                            End If

                        End If

                    End If

                End If

            Next

        End If

    End Function


    ''' <summary>
    ''' For inventory lsIDInventory, builds the 30 record (summary plus desk research id) and the 27
    ''' checklist record, fills fields 2–3 of the caller's ls53Record, and appends 11 records for
    ''' the sources and interviews of that desk research. If several Deskresearch rows match, each
    ''' one overwrites ls30Record, ls27Record and those 53 fields, so the last match wins, while 11
    ''' records keep accumulating. It returns lsError when any of its three tables cannot be opened;
    ''' records already written stay in place.
    ''' </summary>
    Public Function Get11RecordDeskResearch(lsIDInventory As String, ByRef ls30Record As String, ByRef ls27Record As String,
                                            ByRef liNr11Records As Integer, ByRef ls11Records() As String, ByRef ls53Record As String,
                                            dsData As DataSet, ByRef lsError As CreateASBFileFromApexXML_Result) As CreateASBFileFromApexXML_Result


        ' Deskresearch table; the rows matched on the inventory id.
        Dim dtTable11 As DataTable
        ' Reused first for DeskresearchSource and then for Interview.
        Dim dtTableCheckList As DataTable
        Dim drRowData As DataRow
        Dim lsNaam As String
        ' Reused: first the inventory id of a Deskresearch row, then the Deskresearch_id of a
        ' child row.
        Dim lsIDInventory11 As String
        Dim lsTemp As String
        ' Deskresearch_id of the matched row. It goes to field 3 of the 30 record, and children
        ' are matched against it.
        Dim lsIDDeskResearch As String

        Dim lbOK As Boolean

        ' A failure to open Deskresearch returns at once with nothing written.
        lbOK = OpenTable(dsData, dtTable11, "Deskresearch", "0", drRowData, 0, lsError)
        If lbOK = False Then
            Return lsError
        End If

        ' With no rows, the ByRef records and counters are left exactly as the caller passed them.
        If IsNothing(dtTable11) = False AndAlso IsNothing(drRowData) = False AndAlso dtTable11.Rows.Count > 0 Then

            ' The loop is 1-based over 0-based rows.
            For liNr = 1 To dtTable11.Rows.Count
                drRowData = dtTable11.Rows(liNr - 1)
                ' The inventory id column name comes from the global gsNameFieldInventory_Id.
                lsIDInventory11 = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowData)
                lsNaam = gRALVORIAGeneralDll.GetDataField("Summary", drRowData)

                ' Text comparison with the requested inventory id; there is no blank-title filter
                ' at this level.
                If lsIDInventory11 = lsIDInventory Then

                    ' Puntrecord voor documented researches
                    ls30Record = "30|"
                    'projectomschrijving
                    ls30Record = ls30Record & gRALVORIAGeneralDll.GetDataField("Summary", drRowData).Replace(vbCrLf, "##") & "|"  'ProjectOmschrbeschrijving"
                    'onderzoek volledig?
                    lsTemp = gRALVORIAGeneralDll.GetDataField("IsComplete", drRowData)
                    ' Only "false" in any case gives "0"; an empty field or any other text gives
                    ' "1". The value becomes field 2 of ls53Record.
                    If lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    Else
                        lsTemp = "1"
                    End If
                    ' ls53Record is the caller's record, and Get53Record fills its fields 4 to 12.
                    gRALVORIAGeneralDll.SetField(ls53Record, 2, lsTemp)
                    ' -Onderzoek compleet? - toelichting            
                    gRALVORIAGeneralDll.SetField(ls53Record, 3, gRALVORIAGeneralDll.GetDataField("IsCompleteDescription", drRowData).Replace(vbCrLf, "##"))


                    ' Record checklist
                    ls27Record = "27|"
                    '-Welke documenten zijn gecontroleerd
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistCheckDocuments", drRowData)
                    ' The checklist flags map to three states: blank gives "", "true" gives "1",
                    ' "false" gives "0", and other text is copied as read. IsNothing is tested
                    ' first so that Trim is never called on Nothing.
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Field 2 of the 27 record; "27|" itself is field 1.
                    ls27Record = ls27Record & lsTemp & "|" ' "Documenten_Checklist"

                    '-Welke info is nog niet gecontroleerd
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistCheckOther", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Field 3, followed by the free texts in fields 4 and 5.
                    ls27Record = ls27Record & lsTemp & "|" '"Niet_uitgevoerd_Checklist"
                    'toelichting nog te controleren
                    ls27Record = ls27Record & gRALVORIAGeneralDll.GetDataField("ChecklistCheckOtherText", drRowData).Replace(vbCrLf, "##") & "|"  '"Toelichting_Checklist"
                    ' mogelijk bestaande bronnen
                    ls27Record = ls27Record & gRALVORIAGeneralDll.GetDataField("ChecklistPossiblyExistingSources", drRowData).Replace(vbCrLf, "##") & "|" '"Niet_uitgevoerd_Checklist_2"
                    'eerder onderzoek
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistPreviousInventoryDone", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Field 6 holds the previous-inventory flag.
                    ls27Record = ls27Record & lsTemp & "|" '"Niet_uitgevoerd_Checklist_3"

                    'info
                    ls27Record = ls27Record & "|" '"Niet_beschikbaar_Checklist_1"
                    ' Fields 7 to 12 are always empty, but they keep the positions of the later
                    ' fields; dropping one would shift fields 13 to 21.
                    ls27Record = ls27Record & "|" '"Niet_beschikbaar_Checklist_2"
                    ls27Record = ls27Record & "|" '"Niet_verkregen_Checklist_1"
                    ls27Record = ls27Record & "|" '"Niet_verkregen_Checklist_2"
                    ls27Record = ls27Record & "|" '"Niet_verkregen_Checklist_3"
                    ls27Record = ls27Record & "|" '"Verkregen_gegevens_Checklist"
                    '-Welke documenten zijn opgevraagd
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistCadasterPlan", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Field 13.
                    ls27Record = ls27Record & lsTemp & "|" '"Opgevraagde_Documenten_Uitgevoerd"
                    ' FloorPlan uses Else instead of ElseIf, so a blank or any text other than
                    ' "true" gives "0". Field 14 is therefore never empty, unlike its neighbours.
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistFloorPlan", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    Else
                        lsTemp = "0"
                    End If
                    ' Field 14.
                    ls27Record = ls27Record & lsTemp & "|" '"Opgevraagde_Documenten_Uitgevoerd_2"
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistReports", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Field 15.
                    ls27Record = ls27Record & lsTemp & "|" '"Opgevraagde_Documenten_Uitgevoerd_3"
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistPhotos", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Field 16.
                    ls27Record = ls27Record & lsTemp & "|" '"Opgevraagde_Documenten_Uitgevoerd_4"
                    ' -wel of niet gesproken met ...
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistInterviewResidents", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ' Fields 17 to 21 are the five interview flags, in this order; the record ends
                    ' with a trailing "|".
                    ls27Record = ls27Record & lsTemp & "|" '"Interview_Geinterviewde_Uitgevoerd"
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistInterviewUsers", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ls27Record = ls27Record & lsTemp & "|" '"Interview_Geinterviewde_Uitgevoerd_2"
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistInterviewContractor", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ls27Record = ls27Record & lsTemp & "|" '"Interview_Geinterviewde_Uitgevoerd_3"
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistInterviewTechnicalservice", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ls27Record = ls27Record & lsTemp & "|" '"Interview_Geinterviewde_Uitgevoerd_4"
                    lsTemp = gRALVORIAGeneralDll.GetDataField("ChecklistInterviewOther", drRowData)
                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                        lsTemp = ""
                    End If
                    If lsTemp.ToString.ToLower = "true" Then
                        lsTemp = "1"
                    ElseIf lsTemp.ToString.ToLower = "false" Then
                        lsTemp = "0"
                    End If
                    ls27Record = ls27Record & lsTemp & "|" '"Interview_Geinterviewde_Uitgevoerd_5"

                    ' Record locaties onderzoek unieke id voor latere koppeling
                    lsIDDeskResearch = gRALVORIAGeneralDll.GetDataField("Deskresearch_id", drRowData)
                    gRALVORIAGeneralDll.SetField(ls30Record, 3, lsIDDeskResearch)


                    ' Bronnen
                    lbOK = OpenTable(dsData, dtTableCheckList, "DeskresearchSource", "0", drRowData, 0, lsError)
                    If lbOK = False Then
                        Return lsError
                    End If
                    ' drRowData now points into this child table; the outer loop reloads it on its
                    ' next pass.
                    If IsNothing(dtTableCheckList) = False AndAlso IsNothing(drRowData) = False AndAlso dtTableCheckList.Rows.Count > 0 Then
                        ' The duplicate list is kept separately for sources and for interviews,
                        ' and is rebuilt for each desk research row. A source and an interview
                        ' with the same title both become 11 records.
                        Dim sAlreadyExist As String = "|"

                        For liNrMon = 1 To dtTableCheckList.Rows.Count
                            drRowData = dtTableCheckList.Rows(liNrMon - 1)

                            ' Children are matched on Deskresearch_id against lsIDDeskResearch,
                            ' not on the inventory id.
                            lsIDInventory11 = gRALVORIAGeneralDll.GetDataField("Deskresearch_id", drRowData)
                            lsNaam = gRALVORIAGeneralDll.GetDataField("Title", drRowData)

                            ' Children with a blank Title are skipped.
                            If lsIDInventory11 = lsIDDeskResearch AndAlso lsNaam.Trim <> "" Then

                                ' do not combine monsters
                                If sAlreadyExist.ToLower.IndexOf("|" & lsNaam.ToLower & "|") < 0 Then
                                    ' Titles are stored in lower case, so a second source whose
                                    ' title differs only in case is dropped.
                                    sAlreadyExist = sAlreadyExist & lsNaam.ToLower & "|"
                                    ' Sources and interviews share ls11Records and liNr11Records,
                                    ' so interviews follow the sources in the same array.
                                    liNr11Records = liNr11Records + 1
                                    ReDim Preserve ls11Records(liNr11Records)
                                    ls11Records(liNr11Records) = "11|"

                                    'titel
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 2, gRALVORIAGeneralDll.GetDataField("Title", drRowData).Replace(vbCrLf, "##") & "")  '"VermeldingCursus"
                                    'datum van vermelding
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("DateOfRecording", drRowData).Replace(vbCrLf, "##")
                                    ' A date-time text with a midnight time such as "d-M-yyyy
                                    ' 0:00:00" keeps only its date part; any other time of day is
                                    ' kept.
                                    lsTemp = lsTemp.Replace(" 0:00:00", "").Trim
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 3, lsTemp) ' "DatumVermelding"

                                    'type
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("TypeOfDeskresearch", drRowData)
                                    ' A blank type defaults to "Documenten" for sources;
                                    ' interviews use "Interview" instead.
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        lsTemp = "Documenten"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 4, lsTemp) ' "SoortGeleverd"
                                    'Document 
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 5, gRALVORIAGeneralDll.GetDataField("Document", drRowData).Replace(vbCrLf, "##"))
                                    'in rapport
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("ShowInReport", drRowData)
                                    ' A blank ShowInReport counts as "true", so only an explicit
                                    ' "false" gives "0" in field 6.
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        lsTemp = "true"
                                    End If
                                    If lsTemp.ToString.ToLower = "false" Then
                                        lsTemp = "0"
                                    Else
                                        lsTemp = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 6, lsTemp) ' "IndNr"
                                    'Conclusie/toelichting
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 7, gRALVORIAGeneralDll.GetDataField("ConclusionRemarks", drRowData).Replace(vbCrLf, "##"))

                                    'type index
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("TypeOfDeskresearchIndex", drRowData) '"VermeldingsNr"
                                    ' A blank index defaults to "10" for sources, while interviews
                                    ' default to "5".
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        lsTemp = "10"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 8, lsTemp)

                                    'datum wijziging
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("DateSaved", drRowData)
                                    ' A blank DateSaved becomes the current time via Now.ToString,
                                    ' which follows the machine's current culture, so its format
                                    ' varies by system settings.
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        lsTemp = Now.ToString
                                    End If
                                    ' Fields 10, 12, 13, 15 and 16 are left empty for sources;
                                    ' interviews fill 12, 13 and 16 from the person's data.
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 9, lsTemp) ' "DatumToestemming"
                                    ' -welke gegevens verwijderen?
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 10, "")
                                    'Plaats vermelding
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 11, gRALVORIAGeneralDll.GetDataField("RecordingPlace", drRowData).Replace(vbCrLf, "##")) ' "Plaats_vermelding"
                                    'Functie
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 12, "")
                                    'Organisatie Telefoonnummer
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 13, "") '"Organisatie_Telefoonnummer"
                                    'Bron van de gegevens
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 14, gRALVORIAGeneralDll.GetDataField("SourceOfData", drRowData).Replace(vbCrLf, "##")) ' "Bron_van_de_gegevens"
                                    'Plaats van bewaring
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 15, "")
                                    'Naam persoon van vermelding
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 16, "")
                                    'Is vermelding betrouwbaar?
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("Validated", drRowData)
                                    ' Only "true" gives "1"; a blank or any other text gives "0".
                                    ' That is the opposite default from ShowInReport.
                                    If lsTemp.ToString.ToLower = "true" Then
                                        lsTemp = "1"
                                    Else
                                        lsTemp = "0"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 17, lsTemp)
                                    'Jaar van vermelding
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 18, gRALVORIAGeneralDll.GetDataField("Year", drRowData).Replace(vbCrLf, "##"))
                                 End If
                            End If
                        Next
                    End If

                    ' interviews
                    lbOK = OpenTable(dsData, dtTableCheckList, "Interview", "0", drRowData, 0, lsError)
                    ' The interview table is opened in the same way; a failure returns lsError
                    ' after the source records have been appended.
                    If lbOK = False Then
                        Return lsError
                    End If
                    ' The guard, loop and title check repeat the source handling for interview
                    ' rows.
                    If IsNothing(dtTableCheckList) = False AndAlso IsNothing(drRowData) = False AndAlso dtTableCheckList.Rows.Count > 0 Then
                        ' A fresh duplicate list, separate from the one used for sources.
                        Dim sAlreadyExist As String = "|"

                        For liNrMon = 1 To dtTableCheckList.Rows.Count
                            drRowData = dtTableCheckList.Rows(liNrMon - 1)

                            lsIDInventory11 = gRALVORIAGeneralDll.GetDataField("Deskresearch_id", drRowData)
                            lsNaam = gRALVORIAGeneralDll.GetDataField("Title", drRowData)

                            ' Interviews are also linked through Deskresearch_id.
                            If lsIDInventory11 = lsIDDeskResearch AndAlso lsNaam.Trim <> "" Then

                                ' do not combine monsters
                                If sAlreadyExist.ToLower.IndexOf("|" & lsNaam.ToLower & "|") < 0 Then
                                    sAlreadyExist = sAlreadyExist & lsNaam.ToLower & "|"
                                    ' Interviews continue the shared 11 numbering after the
                                    ' sources.
                                    liNr11Records = liNr11Records + 1
                                    ReDim Preserve ls11Records(liNr11Records)
                                    ls11Records(liNr11Records) = "11|"

                                    'titel
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 2, gRALVORIAGeneralDll.GetDataField("Title", drRowData).Replace(vbCrLf, "##") & "")  '"VermeldingCursus"
                                    'datum van vermelding
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("DateOfRecording", drRowData).Replace(vbCrLf, "##")
                                    ' The same midnight-time stripping as for sources.
                                    lsTemp = lsTemp.Replace(" 0:00:00", "").Trim
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 3, lsTemp) ' "DatumVermelding"

                                    'type
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("TypeOfDeskresearch", drRowData)
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        ' Interviews default to the type "Interview".
                                        lsTemp = "Interview"
                                    End If
                                    ' Field 5 (the document) is always empty for interviews.
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 4, lsTemp) ' "SoortGeleverd"

                                    'Document / verslag
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 5, "")
                                    'in rapport
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("ShowInReport", drRowData)
                                    ' The same ShowInReport rule: blank or anything but "false"
                                    ' gives "1".
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        lsTemp = "true"
                                    End If
                                    If lsTemp.ToString.ToLower = "false" Then
                                        lsTemp = "0"
                                    Else
                                        lsTemp = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 6, lsTemp) ' "IndNr"
                                    'Conclusie/toelichting
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 7, gRALVORIAGeneralDll.GetDataField("ConclusionRemarks", drRowData).Replace(vbCrLf, "##"))

                                    'type index
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("TypeOfDeskresearchIndex", drRowData) '"VermeldingsNr"
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        ' Interviews default the index to "5".
                                        lsTemp = "5"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 8, lsTemp)

                                    'datum wijziging
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("DateSaved", drRowData)
                                    If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                                        ' The same culture-dependent fallback to the current time.
                                        lsTemp = Now.ToString
                                    End If
                                    ' For interviews, fields 12, 13 and 16 carry FunctionOfPerson,
                                    ' Phone and Name, while field 14 stays empty; this is the
                                    ' reverse of the sources.
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 9, lsTemp) ' "DatumToestemming"
                                    ' -welke gegevens verwijderen?
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 10, "")
                                    'Plaats vermelding
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 11, gRALVORIAGeneralDll.GetDataField("RecordingPlace", drRowData).Replace(vbCrLf, "##")) ' "Plaats_vermelding"
                                    'Functie
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 12, gRALVORIAGeneralDll.GetDataField("FunctionOfPerson", drRowData).Replace(vbCrLf, "##"))
                                    'Organisatie Telefoonnummer
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 13, gRALVORIAGeneralDll.GetDataField("Phone", drRowData).Replace(vbCrLf, "##")) ' "Organisatie_Telefoonnummer"
                                    'Bron van de gegevens
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 14, "") '"Bron_van_de_gegevens"
                                    'Plaats van bewaring
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 15, "") ' "Plaats_van_bewaring"
                                    'Naam persoon van vermelding
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 16, gRALVORIAGeneralDll.GetDataField("Name", drRowData).Replace(vbCrLf, "##")) ' "Persoon_van_vermelding"
                                    'Is vermelding betrouwbaar?
                                    lsTemp = gRALVORIAGeneralDll.GetDataField("Validated", drRowData)
                                    ' Only "true" marks the interview as validated.
                                    If lsTemp.ToString.ToLower = "true" Then
                                        lsTemp = "1"
                                    Else
                                        lsTemp = "0"
                                    End If
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 17, lsTemp)
                                    'Jaar van vermelding
                                    gRALVORIAGeneralDll.SetField(ls11Records(liNr11Records), 18, gRALVORIAGeneralDll.GetDataField("Year", drRowData).Replace(vbCrLf, "##"))
                                 End If
                            End If
                        Next
                    End If
                End If
            Next

        End If

    End Function


    ''' <summary>
    ''' For inventory lsIDInventory, appends one 13 record for each Limitation, Exclusion and
    ''' SuspectedMaterials row that has a non-blank Title, in that table order and with no duplicate
    ''' check. When the caller reports a photo table, each record also triggers ApexImportPhotos
    ''' with the record's key. A failure to open any of the three tables returns lsError, and
    ''' records from tables already processed stay.
    ''' </summary>
    Public Function Get13RecordLimitationExclusionData(lsIDInventory As String, ByRef liNr13Records As Integer, ByRef ls13Records() As String, dsData As DataSet, lbTablePhotoAvailable As Boolean, dtTablePhoto As DataTable, ByRef liNr19Records As Integer, ByRef ls19Records() As String, ByRef liNrProjectfoto As Integer, ByRef lsError As CreateASBFileFromApexXML_Result) As CreateASBFileFromApexXML_Result


        Dim dtTable13 As DataTable
        Dim drRowData As DataRow
        Dim lsNaam As String
        Dim lsIDDossier As String
        ' Type code written to field 3: "1", "0" or "3".
        Dim lsType As String
        Dim lsTable As String
        Dim lsField As String
        Dim lsTemp As String
        Dim lsUniqueIndex As String
        ' Name of the row's own id column. It is read for field 10 and also passed to
        ' ApexImportPhotos.
        Dim lsType19 As String
        Dim lbOK As Boolean


        ' Pass 1 is Limitation with type "1", pass 3 is SuspectedMaterials with type "3", and the
        ' Else branch is pass 2, Exclusion with type "0".
        For liLoop = 1 To 3
            If liLoop = 1 Then
                lsTable = "Limitation"
                lsField = gsNameFieldInventory_Id
                lsType = "1"
                lsType19 = "Limitation_Id"
            ElseIf liLoop = 3 Then
                lsTable = "SuspectedMaterials"
                lsField = gsNameFieldInventory_Id
                lsType = "3"
                lsType19 = "SuspectedMaterials_Id"
            Else
                lsTable = "Exclusion"
                lsField = gsNameFieldInventory_Id
                lsType = "0"
                lsType19 = "Exclusion_Id"
            End If
          
            ' Each pass reopens its own table into dtTable13 and drRowData.
            lbOK = OpenTable(dsData, dtTable13, lsTable, "0", drRowData, 0, lsError)
            If lbOK = False Then
                Return lsError
            End If

            ' A table with no rows is simply skipped, and the loop moves on to the next pass.
            If IsNothing(dtTable13) = False AndAlso IsNothing(drRowData) = False AndAlso dtTable13.Rows.Count > 0 Then
                For liNr = 1 To dtTable13.Rows.Count
                    drRowData = dtTable13.Rows(liNr - 1)
                    ' Parent ids are compared as text with lsIDInventory.
                    lsIDDossier = gRALVORIAGeneralDll.GetDataField(lsField, drRowData)
                    lsNaam = gRALVORIAGeneralDll.GetDataField("Title", drRowData)

                    ' Rows of other inventories and rows with a blank Title produce no record.
                    If lsIDDossier = lsIDInventory AndAlso lsNaam.Trim <> "" Then
                        ' Counter first, then ReDim Preserve, so records sit from index 1; the
                        ' counter runs on across all three tables.
                        liNr13Records = liNr13Records + 1
                        ReDim Preserve ls13Records(liNr13Records)
                        ls13Records(liNr13Records) = "13|"

                        'titel
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 4, gRALVORIAGeneralDll.GetDataField("Title", drRowData).Replace(vbCrLf, "##"))
                        'Voorstudie of aanvullende/gevalideerde onderzoek
                        'C = 1
                        'VB = 0
                        'PE = 3
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 2, "ALGEMEEN")
                        ' Field 2 is always "ALGEMEEN", and field 3 is the type code chosen by the
                        ' pass.
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 3, lsType)
                        'Materiaal
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 5, gRALVORIAGeneralDll.GetDataField("Material", drRowData).Replace(vbCrLf, "##"))
                        'Beschrijving
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 6, gRALVORIAGeneralDll.GetDataField("Description", drRowData).Replace(vbCrLf, "##"))
                        'aanvullende onderzoek type
                        lsTemp = gRALVORIAGeneralDll.GetDataField("AdditionalResearchTypeA", drRowData)
                        ' lsNaam no longer holds the title here: it takes TypeB, and later
                        ' AdditionalResearch.
                        lsNaam = gRALVORIAGeneralDll.GetDataField("AdditionalResearchTypeB", drRowData)
                        ' Both flags "true" gives "2", only A gives "0", only B gives "1", and
                        ' neither gives "". And evaluates both sides, and ToLower makes the test
                        ' case-insensitive.
                        If lsTemp.ToString.ToLower = "true" And lsNaam.ToString.ToLower = "true" Then
                            lsTemp = "2"
                        ElseIf lsTemp.ToString.ToLower = "true" Then
                            lsTemp = "0"
                        ElseIf lsNaam.ToString.ToLower = "true" Then
                            lsTemp = "1"
                        Else
                            lsTemp = ""
                        End If
                        ' type aanvullende research is soms ingevuld
                        lsNaam = gRALVORIAGeneralDll.GetDataField("AdditionalResearch", drRowData)
                        ' A non-empty AdditionalResearch replaces the flag result. For example, A
                        ' "true" (which would give "0") with AdditionalResearch "1" writes "1".
                        ' Whitespace-only text also counts as non-empty, because there is no Trim.
                        If lsNaam <> "" Then
                            lsTemp = lsNaam
                        End If
                        ' Field 7 is the additional research type; field 8 is always empty.
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 7, lsTemp)
                        'type vervangen materiaal
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 8, "")

                        'unieke key
                        lsTemp = gRALVORIAGeneralDll.GetDataField("UniqueIndex", drRowData)
                        ' A stored UniqueIndex is used as is, when there is one.
                        If IsNothing(lsTemp) = True OrElse lsTemp.Trim = "" Then
                            ' The fallback is a 14-digit timestamp, "_" and the running 13
                            ' counter, so two records made in the same second still get different
                            ' keys.
                            lsTemp = Format(Now(), "yyyyMMddHHmmss").ToString & "_" & liNr13Records
                        End If
                        ' Field 9 is the key, and lsTemp keeps it for the photo call below.
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 9, lsTemp)

                        'lokaal id
                        lsIDDossier = gRALVORIAGeneralDll.GetDataField(lsType19, drRowData)
                        ' lsIDDossier is reused for the row's own id from the lsType19 column, for
                        ' example Limitation_Id in pass 1, and it becomes field 10.
                        gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 10, lsIDDossier)
                        'start ontwikkeling project foto's
                        If lbTablePhotoAvailable = True Then
                            ' Passes the id column name, the id, the "19|" record prefix, the key
                            ' from field 9, the photo table, the 19 counter and array, the project
                            ' photo counter and "-1".
                            ApexImportPhotos(lsType19, lsIDDossier, "19|", lsTemp, dtTablePhoto, liNr19Records, ls19Records, liNrProjectfoto, "-1")
                        End If
                    End If
                Next
            End If
        Next

    End Function


    ''' <summary>
    ''' Fills fields 4 to 12 of the caller's ls53Record from the inventory row;
    ''' Get11RecordDeskResearch fills fields 2 and 3. When drRowInventory is Nothing, the record is
    ''' left untouched. No table is opened, and dsData and lsError are not used.
    ''' </summary>
    Public Function Get53Record(drRowInventory As DataRow, ByRef ls53Record As String, dsData As DataSet, ByRef lsError As CreateASBFileFromApexXML_Result) As CreateASBFileFromApexXML_Result


        Dim dtTable53 As DataTable
        Dim drRowData As DataRow
        Dim lsTemp As String
        Dim lbOK As Boolean

        ' The row is checked before any field is read; nothing is written for a missing row.
        If IsNothing(drRowInventory) = False Then

            ' Record locaties onderzoek unieke id voor latere koppeling
            ' -Persoon bedrijf met PGS aanwezig
            lsTemp = gRALVORIAGeneralDll.GetDataField("PersonalSafetyEquipmentAvailable", drRowInventory)
            ' Only "false" gives "0"; a blank or any other text gives "1", so missing data reads
            ' as equipment present.
            If lsTemp.ToString.ToLower = "false" Then
                lsTemp = "0"
            Else
                lsTemp = "1"
            End If
            ' Field 4 is the flag, and field 5 its description with CR-LF pairs turned into "##".
            gRALVORIAGeneralDll.SetField(ls53Record, 4, lsTemp)
            ' toelichting aanwezigheid PGS
            gRALVORIAGeneralDll.SetField(ls53Record, 5, gRALVORIAGeneralDll.GetDataField("PersonalSafetyEquipmentAvailableDescription", drRowInventory).Replace(vbCrLf, "##"))

            '- Werkplan in accordance?
            lsTemp = gRALVORIAGeneralDll.GetDataField("WorkPlanInAccordance", drRowInventory)
            ' The same rule: only an explicit "false" gives "0".
            If lsTemp.ToString.ToLower = "false" Then
                lsTemp = "0"
            Else
                lsTemp = "1"
            End If
            ' Field 6 is the work-plan flag and field 7 its description. Fields 8 and 12
            ' (TechnicalResponsible and ResearchScale) are copied without CR-LF replacement,
            ' unlike fields 9 to 11.
            gRALVORIAGeneralDll.SetField(ls53Record, 6, lsTemp)
            '-Toelichting Werkplan in accordance?
            gRALVORIAGeneralDll.SetField(ls53Record, 7, gRALVORIAGeneralDll.GetDataField("WorkPlanInAccordanceDescription", drRowInventory).Replace(vbCrLf, "##"))
            ' - Technisch Verantwoordelijk persoon
            gRALVORIAGeneralDll.SetField(ls53Record, 8, gRALVORIAGeneralDll.GetDataField("TechnicalResponsible", drRowInventory))
            '- Toelichting Het doel van het onderzoek
            gRALVORIAGeneralDll.SetField(ls53Record, 9, gRALVORIAGeneralDll.GetDataField("PurposeOfReportDescription", drRowInventory).Replace(vbCrLf, "##"))
            '- Toelichting onderzoek schaal
            gRALVORIAGeneralDll.SetField(ls53Record, 10, gRALVORIAGeneralDll.GetDataField("ResearchScaleDescription", drRowInventory).Replace(vbCrLf, "##"))
            ' - Naamswijze van de onderzoekschaal
            gRALVORIAGeneralDll.SetField(ls53Record, 11, gRALVORIAGeneralDll.GetDataField("ResearchScaleNamely", drRowInventory).Replace(vbCrLf, "##"))
            ' indicatie welke onderzoek schaal gehanteerd is
            gRALVORIAGeneralDll.SetField(ls53Record, 12, gRALVORIAGeneralDll.GetDataField("ResearchScale", drRowInventory))


        End If


    End Function

    ''' <summary>
    ''' Appends one 16 record for each AnswerExtraQuestions row of inventory lsIDInventory whose
    ''' Question is not blank. There is no duplicate check. The caller's counter and array are added
    ''' to, starting at index counter+1. It returns lsError only when the table cannot be opened.
    ''' </summary>
    Public Function Get16RecordExtraQuestions(lsIDInventory As String, ByRef liNr16Records As Integer, ByRef ls16Records() As String, dsData As DataSet, ByRef lsError As CreateASBFileFromApexXML_Result) As CreateASBFileFromApexXML_Result


        Dim dtTable16 As DataTable
        Dim drRowData As DataRow
        Dim lsIDDossier As String
        Dim lsTitle As String
        Dim lbOK As Boolean

        ' A failure to open the table returns at once, with nothing appended.
        lbOK = OpenTable(dsData, dtTable16, "AnswerExtraQuestions", "0", drRowData, 0, lsError)
        If lbOK = False Then
            Return lsError
        End If

        ' An empty table, or no first row, leaves the counter and array unchanged.
        If IsNothing(dtTable16) = False AndAlso IsNothing(drRowData) = False AndAlso dtTable16.Rows.Count > 0 Then
            ' The loop is 1-based over 0-based rows.
            For liNrMon = 1 To dtTable16.Rows.Count
                drRowData = dtTable16.Rows(liNrMon - 1)
                ' The inventory id column name comes from gsNameFieldInventory_Id and is compared
                ' as text.
                lsIDDossier = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowData)
                lsTitle = gRALVORIAGeneralDll.GetDataField("Question", drRowData)

                ' Rows with a blank or whitespace-only Question are skipped even when they have an
                ' answer.
                If lsIDDossier = lsIDInventory AndAlso lsTitle.Trim <> "" Then
                    ' The counter rises before ReDim Preserve, so index 0 stays unused.
                    liNr16Records = liNr16Records + 1
                    ReDim Preserve ls16Records(liNr16Records)
                    ' Field 1 is "16". Fields 2 to 8 follow, and only the Question (field 6) and
                    ' DescriptionOfLocation (field 8) get CR-LF pairs turned into "##"; the others
                    ' are copied as read.
                    ls16Records(liNr16Records) = "16|"

                    'Variabele
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 2, gRALVORIAGeneralDll.GetDataField("NameOfVariable", drRowData))
                    'Antwoord
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 3, gRALVORIAGeneralDll.GetDataField("Answer", drRowData))
                    ' Additionele onderzoek
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 4, gRALVORIAGeneralDll.GetDataField("AdditionalResearch", drRowData))
                    'Vragen gekoppeld aan checklist (Ja = 1 )
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 5, gRALVORIAGeneralDll.GetDataField("TypeOfQuestion", drRowData))
                    'Vraagstelling
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 6, gRALVORIAGeneralDll.GetDataField("Question", drRowData).Replace(vbCrLf, "##"))
                    'Beschikbaar
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 7, gRALVORIAGeneralDll.GetDataField("Available", drRowData))
                    'Indien nee omschrijving locatie
                    gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 8, gRALVORIAGeneralDll.GetDataField("DescriptionOfLocation", drRowData).Replace(vbCrLf, "##"))

                End If
            Next
        End If

    End Function

End Module

' Builds the shared string table TEKSTEN of Dutch interface and report texts, keyed by fixed
' numeric index, and lets a translation file named by the caller override any entry. LAADTEKST
' assigns the built-in defaults first, then picks a folder for the file, creates the file from
' those defaults if it is missing there, reads it back so each 'nnnn=text' line replaces the
' matching entry, and finally rewrites the file from the merged table. The numeric index is the
' only link between a default here and a line in the file, so the number given to a text must stay
' stable once files exist. IERR carries file-open failures back to the caller through a single
' error handler at the end of the method.
Partial Module VERTAAL

    ''' <summary>
    ''' Rebuilds TEKSTEN from scratch on every call, because the ReDim without Preserve discards
    ''' earlier contents; a second call with a different file name replaces the table rather than
    ''' merging into it. IERR is ByRef and is cleared before each of up to three file opens, so on
    ''' return it reflects only the last one, the rewrite: 0 when it opened, 1 when it failed. A
    ''' failed create or read leaves no trace in IERR once the rewrite opens.
    ''' </summary>
    Public Sub LAADTEKST(ByRef IERR As Short, TranslationTableName As String)

        ' Reused for two jobs: the zero-padded key while writing, and each raw file line (later
        ' cut down to its text part) while reading.
        Dim s As String
        ' index drives both write loops; i receives the key parsed from each file line and is
        ' declared Integer so it can hold the out-of-range sentinel iMax + 1.
        Dim index, i As Integer
        ' File number from FreeFile, reused for the create, read and rewrite opens; each open gets
        ' a fresh number after the previous file is closed.
        Dim f As Short
        ' Upper bound of the table and of accepted keys; a file line such as '2001=...' is read
        ' but ignored, so it never reaches TEKSTEN and disappears on rewrite.
        Dim iMax As Short = 2000

        ' Gives 2001 slots, 0 to 2000, all initially Nothing. Only the indices assigned below get
        ' defaults; gaps such as 2, 3 or 18 to 27 stay Nothing and are skipped by the write loops,
        ' because Trim of Nothing yields an empty string in the VB runtime.
        ReDim TEKSTEN(iMax)

        ' Index 1 holds an empty string, so it fails the non-blank test and is never written to
        ' the file; a '0001=...' line in an existing file would still set it on reading.
        TEKSTEN(1) = "" 'Leeg

        ' The trailing comments give the English meaning only; the Dutch string is the value
        ' stored in the table and written to the file.
        TEKSTEN(4) = "voor" 'for
        TEKSTEN(5) = "en" 'and
        TEKSTEN(6) = "OK" 'OK
        TEKSTEN(7) = "Annuleren" 'Cancel
        TEKSTEN(8) = "Ja" 'Yes
        TEKSTEN(9) = "Nee" 'No

        TEKSTEN(10) = "Selecteer de locatie en de naam van het bestand" 'Specify location and name for the file
        TEKSTEN(11) = "Inventarisatiebestanden" 'Data files
        TEKSTEN(12) = "Tekstbestand" 'Text files
        TEKSTEN(13) = "Exportbestand" 'Export files

        ' Values may be long and may contain commas, periods or '=' signs, since the reader keeps
        ' everything from the sixth character on; this paragraph comes back intact from its
        ' '0014=' line.
        TEKSTEN(14) = "Als asbestinventarisatiebureau kunnen wij niet garanderen dat de grenswaarde tijdens het verwijderen van het materiaal niet overschreden zal worden. Indien de wens bestaat om deze bron daadwerkelijk onder risicoklasse 1 te laten vallen, is een brongerichte risico-inventarisatie en -evaluatie met representatieve metingen noodzakelijk." ' Text advice high risk,NL
        TEKSTEN(15) = "Mevrouw" 'Mrs,NL
        TEKSTEN(16) = "Mejuffrouw" 'Miss,NL
        TEKSTEN(17) = "De heer" 'Mr,NL

        ' Keys 28 to 41 pair a sentence form starting with 'Een' with a shorter heading form of
        ' the same inventory type; each form is its own key, so a translation file can change one
        ' without touching the other.
        TEKSTEN(28) = "Ter verduidelijking, de in deze rapportage gepresenteerde resultaten hebben GEEN betrekking op"
        TEKSTEN(29) = "De uitgevoerde werkzaamheden bestonden uit"
        TEKSTEN(30) = "Een inventarisatie direct waarneembare asbest (Type A)"
        TEKSTEN(31) = "Inventarisatie direct waarneembare asbest (Type A)"
        TEKSTEN(32) = "Een inventarisatie niet-direct waarneembare asbest (Type B)"
        TEKSTEN(33) = "Inventarisatie niet-direct waarneembare asbest (Type B)"
        TEKSTEN(34) = "Een risicobeoordeling (Type 0)"
        TEKSTEN(35) = "Risicobeoordeling (Type 0)"
        TEKSTEN(36) = "Een globale asbestinventarisatie BRL5052"
        TEKSTEN(37) = "Globale asbestinventarisatie BRL5052"
        TEKSTEN(38) = "Een volledige asbestinventarisatie BRL5052"
        TEKSTEN(39) = "Volledige asbestinventarisatie BRL5052"
        TEKSTEN(40) = "Een inventarisatie gericht op het gebruik van het gebouw (Type G)"
        TEKSTEN(41) = "Inventarisatie gericht op gebruik gebouw (Type G)"

        ' The captions at 58 to 63 name the same inventory types as 35 to 41 in shorter wording,
        ' but they are separate keys and must be translated separately.
        TEKSTEN(50) = "Type rapportage en gegevens Inventarisatie" ' Type of reporting and inventory details
        TEKSTEN(51) = "Inventarisatiegegevens uit database veldwerk inlezen" ' Read data from fieldwork 
        TEKSTEN(52) = "Gegevens uit ASB-bestand inlezen" ' Read from ASB file
        TEKSTEN(53) = "Informatie project" ' Project information
        TEKSTEN(54) = "Type rapportage:" ' Report type
        TEKSTEN(55) = "Korte omschrijving project:" ' Short project description
        TEKSTEN(56) = "Overige informatie inventarisatie:" ' Other inventory information
        TEKSTEN(57) = "Uitgevoerde inventarisatietypen:" ' The applicable inventory types
        TEKSTEN(58) = "Volledig BRL5052"
        TEKSTEN(59) = "Direct waarneembaar (Type A)"
        TEKSTEN(60) = "Niet direct waarneembaar (Type B)"
        TEKSTEN(61) = "Risicobeoordeling (Type 0)"
        TEKSTEN(62) = "Globaal BRL5052"
        TEKSTEN(63) = "Gericht op gebruik gebouw (Type G)"

        ' Keys 65, 66 and 67 read as consecutive fragments of one message; because each is
        ' overridden on its own, a translation file has to keep the three fragments consistent
        ' with each other.
        TEKSTEN(65) = "Er is al een waarde voor" ' There is already input
        ' The [CRLF] markers are stored as literal text and are not expanded here. Each value must
        ' stay on one physical line because the file is read one line per entry: a real line break
        ' inside a value would be written as two lines, and the second would be dropped on reading
        ' unless its first four characters happened to convert to a number.
        TEKSTEN(66) = "ingevoerd voor dit project![CRLF][CRLF]Wilt u de bestaande informatie vervangen door de tekst uit de aanvullende categorie" ' input for this project!^  Do you wish to replace the existing information with the text from the supplementary category
        TEKSTEN(67) = "van het ASB-bestand?" ' in the ASB file?
        TEKSTEN(68) = "projectspecifieke beperkingen tijdens het uitvoeren van het onderzoek"
        TEKSTEN(69) = "de locatie-omschrijving"
        TEKSTEN(70) = "de bouwgeschiedenis"
        TEKSTEN(71) = "afwijkingen en onregelmatigheden tijdens het onderzoek"
        TEKSTEN(72) = "motivering over het al dan niet onvolledig zijn van het onderzoek"
        TEKSTEN(73) = "redenering voor het aanvullend uitvoeren van een 0-inventarisatie"
        TEKSTEN(74) = "Bevestig vermoeden aanwezigheid Asbest via dubbelklikken in kolom 'Bev.'."
        TEKSTEN(75) = "Bekijk en wijzig overige gegevens door te dubbelklikken op de bron"

        TEKSTEN(76) = "Algemeen"
        TEKSTEN(77) = "Per Ruimte"
        TEKSTEN(78) = "Conclusie"
        TEKSTEN(79) = "Algemene informatie conclusie"
        TEKSTEN(80) = "Uitgevoerde inventarisaties:"
        TEKSTEN(81) = "Afwijkingen en onregelmatigheden:"
        TEKSTEN(82) = "Motivering onvolledig onderzoek:"
        TEKSTEN(83) = "Redenering 0-onderzoek:"
        TEKSTEN(84) = "bronnen voor:"
        TEKSTEN(85) = "Formuleer conclusies voor ruimte:"

        TEKSTEN(86) = "Algemene conclusie inventarisatie"
        TEKSTEN(87) = "Standaard conclusie en aanbeveling:"
        TEKSTEN(88) = "Selecteer de standaard algemene conclusie en aanbeveling in de lijst. Deze komt met een alinea tekst in het rapport te staan"
        TEKSTEN(89) = "Aanvullende conclusie && aanbev.:"
        TEKSTEN(90) = "Voer tekstueel de aanvullende algemene conclusie in over de inventarisatie"

        TEKSTEN(91) = "Samenvatting welke typen inventarisaties voor dit onderzoek zijn uitgevoerd"
        TEKSTEN(92) = "Beschrijf, indien van toepassing, de afwijkingen en onregelmatigheden die tijdens de inventarisatie zijn waargenomen"
        TEKSTEN(93) = "Geef, indien van toepassing, een motivering voor het onvolledig zijn van de inventarisatie"
        TEKSTEN(94) = "Geef, indien van toepassing, een redenering waarom een Type 0-onderzoek uitgevoerd moet gaan worden"
        TEKSTEN(95) = "De volgende tekst wordt in het rapport getoond voor de geselecteerde standaardconclusie:[CRLF]"
        TEKSTEN(96) = "Toon de tekst die in het rapport wordt getoond voor de geselecteerde standaardconclusie"

        ' Keys 97 to 108 are each a single entry; repeating phrases such as 'Type 0' or 'Type B'
        ' across several keys means a wording change has to be made in every key that carries it.
        TEKSTEN(97) = "Advies Type  0 onderzoek:"
        TEKSTEN(98) = "Geef het advies om een Type 0 onderzoek uit te gaan voeren als vervolg op dit onderzoek"
        TEKSTEN(99) = "Geen advies om een Type 0 onderzoek uit te voeren"
        TEKSTEN(100) = "Toelichting Type B-onderzoek:"
        TEKSTEN(101) = "Advies Type B-onderzoek:"
        TEKSTEN(102) = "Geef, indien van toepassing, een toelichting bij het uitvoeren van een Type B-onderzoek"
        TEKSTEN(103) = "Geef het advies om een Type B onderzoek uit te gaan voeren als vervolg op dit onderzoek"
        TEKSTEN(104) = "Geen advies om een Type B onderzoek uit te voeren"
        TEKSTEN(105) = "Voor de volgende bronnen is tijdens de inspectie aangegeven dat er een vermoeden bestaat voor de aanwezigheid van meer indirect waarneembaar asbest. De vergunningverlener verplicht in de sloopvergunning tot de aanvullende inventarisatie (Type B).[CRLF]"
        TEKSTEN(106) = ">"
        TEKSTEN(107) = "Open een groot editor scherm voor het aanpassen van deze tekst"
        TEKSTEN(108) = "Wijzigen"

        'Conclusions and recommendations  (General)
        TEKSTEN(109) = "Aanvullende conclusie en aanbevelingen algemeen"
        TEKSTEN(110) = "Toelichting advies uitvoeren Type B-onderzoek"
        TEKSTEN(111) = "Beredenering advies uitvoering Type 0-onderzoek"
        TEKSTEN(112) = "Afwijkingen en onregelmatigheden onderzoek"
        TEKSTEN(113) = "Motivering onvolledig onderzoek"
        TEKSTEN(114) = "Niet van toepassing, onderzoek betreft een Type B-onderzoek"
        TEKSTEN(115) = "Niet van toepassing, onderzoek betreft een Type 0-onderzoek"

        'Conclusions and recommendations  (per space)
        TEKSTEN(116) = "Beschrijving van de bron"
        TEKSTEN(117) = "Opmerkingen voor bron"
        TEKSTEN(118) = "Selecteer een standaardtekst voor het invoerveld"
        TEKSTEN(119) = "Standaard conclusie en aanbeveling:"
        TEKSTEN(120) = "Selecteer de standaard conclusie en aanbeveling voor de ruimte in de lijst. Deze komt met een alinea tekst in het rapport te staan"
        TEKSTEN(121) = "Aanvullende conclusie && aanbev.:"
        TEKSTEN(122) = "Voer tekstueel de aanvullende algemene conclusie in voor de ruimte"
        TEKSTEN(123) = "Toelichting risicoklasse (demontage, sloop, reden selectie enz.)"
        TEKSTEN(124) = "Beschrijving onderzoekslocatie"
        TEKSTEN(125) = "Beschrijving Bouwgeschiedenis"
        TEKSTEN(126) = "Projectspecifieke beperkingen"
        'Language range conclusions and recommendations start 150

        '150 t/m 154 zijn gebruikt voor standaard conclusies, maar kunnen overgekopieerd worden naar nieuwe codes voor het gebruik in de nieuwe opzet
        'Aangepast naar nieuwe opzet en SMA
        TEKSTEN(150) = "Geadviseerd wordt om een Type 0 inventarisatie uit te voeren voor dit onderzoeksobject."
        TEKSTEN(151) = "Er is geen aanleiding om een Type 0 inventarisatie uit te voeren voor dit onderzoeksobject."
        TEKSTEN(152) = "Geadviseerd wordt om een Type B inventarisatie uit te voeren, waarbij alle indirect waarneembare asbest nader wordt geinventariseerd."
        TEKSTEN(153) = "Er is geen aanleiding om een Type B inventarisatie uit te voeren."


        ' 155/156 and 157/158 are plural and singular pairs of the same sentence, each half a
        ' separate key, so singular and plural can be translated differently.
        TEKSTEN(154) = "Voor dit project zijn geen bronnen van toepassing die tijdens het maken van het inventarisatieplan niet zijn voorzien."
        TEKSTEN(155) = "De bronnen"
        TEKSTEN(156) = "zijn niet voorzien tijdens het maken van het inventarisatieplan."
        TEKSTEN(157) = "De bron"
        TEKSTEN(158) = "is niet voorzien tijdens het maken van het inventarisatieplan."
        TEKSTEN(160) = "Indirect waarneembaar asbest vermoed:"


        'Buttons
        TEKSTEN(204) = "Type 0 aanmaken"
        TEKSTEN(205) = "Maak een basis Inspectiebestand (ASB) Type 0 aan voor het uitvoeren van een vervolg inventarisatie"
        TEKSTEN(206) = "Type B aanmaken"
        TEKSTEN(207) = "Maak een basis Inspectiebestand (ASB) Type B aan voor het uitvoeren van een vervolg inventarisatie"

        'Language range inventory results per space start 250

        TEKSTEN(250) = "Gegevens van bron"
        ' Index 251 has no default and is absent from a freshly created file, yet any key up to
        ' 2000 is accepted on reading, so a '0251=' line would still fill it.
        TEKSTEN(252) = "Afbreken"
        ' 253 and 275 repeat the 'Ja' of index 8 but are independent keys: overriding 0008 in the
        ' file leaves these two unchanged, and the same holds for every other repeated word in the
        ' table.
        TEKSTEN(253) = "Ja"
        TEKSTEN(254) = "Nee"
        TEKSTEN(255) = "Asbest vermoed?:"
        TEKSTEN(256) = "Vermoed wordt dat de bron asbest betreft"
        TEKSTEN(257) = "Vermoeden asbest bevestigd?:"
        TEKSTEN(258) = "Ja, het vermoeden van asbest kan bevestigend worden beantwoord"
        TEKSTEN(259) = "Nee, het vermoeden van asbest kan niet worden bevestigd"
        TEKSTEN(260) = "Type B-onderzoek van toepassing?:"
        TEKSTEN(261) = "Er wordt voor deze bron (meer) indirect waarneembaar asbest vermoed; Type B-onderzoek wordt geadviseerd"
        TEKSTEN(262) = "Er wordt voor deze bron niet (meer) indirect waarneembaar asbest vermoed"
        TEKSTEN(263) = "Score:"
        TEKSTEN(264) = "Score van een eventuele risicoinventarisatie Type 0 onderzoek"
        TEKSTEN(265) = "Risicoklasse:"
        TEKSTEN(266) = "Geldende risicoklasse"
        TEKSTEN(267) = "Geef aan of de voorgestelde voettekst uit de VOAM richtlijn geplaatst moet worden in de rapportage voor Risicoklasse 2"
        TEKSTEN(268) = "Bron onvoorzien?:"
        TEKSTEN(269) = "Ja, de bron is tijdens het maken van het inventarisatieplan niet voorzien"
        TEKSTEN(270) = "Nee, de bron is tijdens het maken van het inventarisatieplan al verwacht"
        TEKSTEN(271) = "Beschrijving bron:"
        TEKSTEN(272) = "Geef een beschrijving van de bron"
        TEKSTEN(273) = "Opmerking:"
        TEKSTEN(274) = "Geef opmerkingen met betrekking tot de bron"
        TEKSTEN(275) = "Ja"
        TEKSTEN(276) = "Bron onvoorzien:"
        TEKSTEN(277) = "Het is verplicht om tenminste een standaardconclusie te selecteren of een aanvullende conclusie in te voeren. Voer dit uit voor"
        TEKSTEN(278) = "Toelichting demontage Risicoklasse:"
        TEKSTEN(279) = "Geef toelichting op de demontage en keuze van de Risicoklasse"

        'Report results: Headers and inventory data
        TEKSTEN(280) = "Datum:" 'Date
        ' The colon at the end of labels 280 to 288 is part of the stored value, so a replacement
        ' text in the file must supply its own colon if one is wanted.
        TEKSTEN(281) = "Auteur:" 'Author
        TEKSTEN(282) = "Telefoon:" 'Telephone
        TEKSTEN(283) = "Opdrachtgever:" 'Client
        TEKSTEN(284) = "Projectnummer:" 'Project number
        TEKSTEN(285) = "Adres:" 'Address
        TEKSTEN(286) = "Uitgevoerd door:" 'Executed by
        TEKSTEN(287) = "Interne autorisatie:" 'Internal authorization
        TEKSTEN(288) = "Certificaatnummer:" 'Certificate number

        'Report results: per space (summary)
        TEKSTEN(290) = "Ruimte"
        TEKSTEN(291) = "Bron"
        TEKSTEN(292) = "Risico-klasse"
        TEKSTEN(293) = "Toelichting"
        TEKSTEN(294) = "Er is geen enkele bron waarvoor de aanwezigheid van Asbest bevestigd is."
        TEKSTEN(295) = "Type:"
        TEKSTEN(296) = "Bevestiging:"
        TEKSTEN(297) = "Soort:"
        TEKSTEN(298) = "Type sanering:"

        'Report results: summary conclusions
        TEKSTEN(299) = "Adres/Complexdeel"
        TEKSTEN(300) = "Adres/Complexdeel:"
        TEKSTEN(305) = "1. Asbestinventarisatie Type A" ' A-Inventory
        TEKSTEN(306) = "Naam inventarisatiebureau"
        TEKSTEN(307) = "SCA-code"
        TEKSTEN(308) = "Rapportnummer" ' report number
        TEKSTEN(309) = "Vrijgave datum" ' Release date

        TEKSTEN(310) = "2. Asbestinventarisatie Type B" ' B-Inventory
        TEKSTEN(311) = "3. Asbestinventarisatie van onvoorzien asbest"

        TEKSTEN(312) = "Omschrijving onvoorzien asbest"

        TEKSTEN(313) = "Omschrijving"
        TEKSTEN(314) = "Plaats"
        TEKSTEN(315) = "Hoeveelheid"
        TEKSTEN(316) = "Asbestverwijderingsbedrijf"
        TEKSTEN(317) = "Naam"
        TEKSTEN(318) = "Handtekening"
        TEKSTEN(319) = "Verzonden naar"
        TEKSTEN(320) = "Door (naam)"
        TEKSTEN(321) = "Datum"
        TEKSTEN(322) = "Paraaf"

        'Report results: per space when no asbest
        TEKSTEN(325) = "Voor geen van de geïnventariseerde bronnen is de aanwezigheid van asbest bevestigd."
        TEKSTEN(326) = "De aanwezigheid van asbest is bevestigd voor de bron"
        TEKSTEN(327) = "De aanwezigheid van asbest is bevestigd voor de bronnen"
        TEKSTEN(328) = "Tevens is voor"
        ' Sequences such as ^u, ^-, ^b, {TAB}, +~ and [SPACE] are kept verbatim in the table and
        ' in the file; this routine does not interpret any of them.
        TEKSTEN(329) = "bron de aanwezigheid van asbest ^uniet^u bevestigd."
        TEKSTEN(330) = "bronnen de aanwezigheid van asbest ^uniet^u bevestigd."
        TEKSTEN(331) = "Voor de overige bronnen is geen risicoklasse aangegeven"

        'Report results: per space when asbest
        TEKSTEN(332) = "Risicoklasse"
        TEKSTEN(333) = "Voor geen enkele bron van deze ruimte is een Risicoklasse aangegeven."
        TEKSTEN(334) = "Met betrekking tot de risicoklassen zijn de volgende gegevens van toepassing voor deze ruimte:"

        'LISTCONSTANTS
        TEKSTEN(350) = "Nee"

        'INITLISTCONSTANTS
        TEKSTEN(351) = "Nee"


        'Language range report results per source start here
        TEKSTEN(400) = "Type sanering:"
        TEKSTEN(401) = "Kies type sanering uit lijst of voer het handmatig in"
        TEKSTEN(402) = "Opmerkingen"
        ' '+~' inside a value is plain text here; since the value stays on one line, the Mid(s, 6)
        ' read-back restores it exactly.
        TEKSTEN(403) = "Bron+~Nr."
        TEKSTEN(404) = "Ruimte"
        TEKSTEN(405) = "Bron"
        TEKSTEN(406) = "Type asbest"
        TEKSTEN(407) = "Soort asbest"
        TEKSTEN(408) = "Hecht."
        TEKSTEN(409) = "Monster"
        TEKSTEN(410) = "Hoeveel^-heid"
        TEKSTEN(411) = "Bevesti^-ging"
        TEKSTEN(412) = "Opper^-vlakte^-structuur"
        TEKSTEN(413) = "Opper^-vlakte^-conditie"
        TEKSTEN(414) = "Foto"
        TEKSTEN(415) = "Risico^-Klasse"
        TEKSTEN(416) = "Sanerings^-type"
        TEKSTEN(417) = "mate van hechtgebondenheid. H: hechtgebonden, N: niet- of losgebonden, O: onbekend."
        TEKSTEN(418) = "monstercode en type monster. (m): materiaalmonster, (l): luchtmonster, (k): kleefmonster, (v): veegmonster, (vm): visueel, (o): overig."
        TEKSTEN(419) = "niet van toepassing voor dit type inventarisatie."
        TEKSTEN(420) = "Er is geen enkele bron waarvoor de aanwezigheid van Asbest bevestigd is."
        TEKSTEN(421) = "n.b."
        TEKSTEN(422) = "n.v.t."
        TEKSTEN(423) = "Ca."
        TEKSTEN(424) = "Verwijde^-rings^-methode"
        TEKSTEN(425) = "Destruc^-tief werken"
        TEKSTEN(426) = "Reden destructief werken"
        TEKSTEN(427) = "Technische installatie"
        TEKSTEN(428) = "Bouwjaar"
        TEKSTEN(429) = "Element-+~nummer"
        TEKSTEN(430) = "Aanvullend onderzoek Type B?"
        TEKSTEN(431) = "Asbest"
        TEKSTEN(432) = "Hecht- gebonden"
        TEKSTEN(433) = "Analyse^-resultaat"
        TEKSTEN(434) = "Bereik^-baar^-heid"
        TEKSTEN(435) = "Geen analyseresultaten beschikbaar"
        TEKSTEN(436) = "n.v.t."
        'Language (range 200-999) replaced and moved from old text file:
        TEKSTEN(437) = "Nr."

        TEKSTEN(438) = "Resultaat"
        TEKSTEN(439) = "."


        TEKSTEN(440) = "De"
        TEKSTEN(441) = "[SPACE]in de"
        TEKSTEN(442) = ", risicoklasse"

        ' [EMPTY] is a non-blank string, so unlike the empty default at index 1 it passes the Trim
        ' test and is written to the file, for example as '0443=[EMPTY]'.
        TEKSTEN(443) = "[EMPTY]"

        TEKSTEN(444) = "binnen^-sanering"
        TEKSTEN(445) = "buiten^-sanering"
        TEKSTEN(446) = "binnen- en buiten^-sanering"

        TEKSTEN(447) = "Geen asbest"
        TEKSTEN(448) = "Aanbeveling vervolg"
        TEKSTEN(449) = "[EMPTY]"

        TEKSTEN(450) = "In de volgende tabel is een overzicht gepresenteerd van de genomen asbestmonsters, monstertypen en omschrijvingen:~"
        TEKSTEN(451) = "Naam ruimte"
        TEKSTEN(452) = "Bron"
        TEKSTEN(453) = "Monster"
        TEKSTEN(454) = "Type"
        TEKSTEN(455) = "Risico-+~Klasse"
        TEKSTEN(456) = "Omschrijving"
        TEKSTEN(457) = "Foto"

        TEKSTEN(458) = "M"
        TEKSTEN(459) = "L"
        TEKSTEN(460) = "K"
        TEKSTEN(461) = "V"
        TEKSTEN(462) = "n.v.t."
        TEKSTEN(463) = "Niet asbesthoudend."
        TEKSTEN(464) = "M: materiaalmonster, L: luchtmonster, K: kleefmonster, V: veegmonster, A: visueel, O: overig."
        TEKSTEN(465) = "Er zijn tijdens de inventarisatie geen monsters genomen."
        TEKSTEN(466) = "-"
        TEKSTEN(467) = "Asbest"
        TEKSTEN(468) = "Geen asbest"


        TEKSTEN(469) = "Resultaat"
        TEKSTEN(470) = "Bron nr."
        TEKSTEN(471) = "Type materiaal"
        TEKSTEN(472) = "Analyse^-resultaat"
        TEKSTEN(473) = "Geen analyseresultaten bekend"
        TEKSTEN(474) = "Geen analyseresultaten beschikbaar"
        TEKSTEN(475) = "Hechtgebonden"
        TEKSTEN(476) = "Niet hechtgebonden"
        TEKSTEN(477) = "Onbekend"
        TEKSTEN(478) = "Analyserapportnummer"
        TEKSTEN(479) = "-"
        TEKSTEN(480) = "Toelichting saneringsurgentie"
        TEKSTEN(481) = "Saneringsurgentie:"

        ' Same word as 350 but a separate key, so each can be overridden independently in the
        ' file.
        TEKSTEN(482) = "Opmerking"
        TEKSTEN(483) = "Hecht^-ge^-bonden"
        TEKSTEN(484) = "Datum"
        TEKSTEN(485) = "Barcode"
        TEKSTEN(486) = "Verpakkingsmateriaal"

        TEKSTEN(487) = "Bemonsterd volume"

        TEKSTEN(488) = "Ri^-si^-co^-klas^-se"
        TEKSTEN(489) = "Toe^-lich^-ting"

        'For moved/deleted text: see translationv1.xls

        TEKSTEN(490) = "/niet asbesthoudend"
        TEKSTEN(491) = "n.v.t."
        TEKSTEN(492) = "Niet asbesthoudend"
        TEKSTEN(493) = "Type asbest"


        TEKSTEN(498) = "namelijk:"
        TEKSTEN(499) = "namelijk:"
        TEKSTEN(500) = "Gehele gebouw of object"
        TEKSTEN(501) = "Gedeelte van gebouw of object"
        ' The {%} braces are literal characters; nothing in this routine escapes or unescapes
        ' them, and 633 holds a plain '%' that is likewise stored as given.
        TEKSTEN(502) = "Representatieve steekproef (bijvoorbeeld bij flatgebouwen, 10{%} voor vergunning)"
        TEKSTEN(503) = "Aanvulling op representatieve steekproef"
        TEKSTEN(504) = "Onvoorzien aanwezig asbest"
        TEKSTEN(505) = "Gehele bouwwerk of gehele object"
        TEKSTEN(506) = "Gedeelte van bouwwerk of gedeelte van object"
        TEKSTEN(507) = "Bouwwerk of object en het gebied rondom bouwwerk of object"
        TEKSTEN(508) = "Uitsluitend het gebied rondom bouwwerk of object"
        TEKSTEN(509) = "~{TAB}{TAB}namelijk:"
        TEKSTEN(510) = "Risicobeoordeling ten behoeve van sloop en verbouw (SMA-rt)"
        TEKSTEN(511) = "Risicobeoordeling in gebruiksfase (NEN 2991:2005)"
        TEKSTEN(512) = "Destructief onderzoek toegestaan"
        TEKSTEN(513) = "Destructief onderzoek niet toegestaan"
        TEKSTEN(514) = "Risicobeoordeling t.b.v. beheersplan (NEN 2991:2015)"
        TEKSTEN(515) = "Risicobeoordeling t.b.v. renovatie of verbouw (SMA-rt)"
        TEKSTEN(516) = "Potentieel blootstelling: inkaderen, historische besmetting en inschatting aan blootstelling, asbest in gesedimenteerde stof"
        TEKSTEN(517) = "Actuele blootstelling: luchtmetingen"
        TEKSTEN(521) = "Voor het verwijderen van uitsluitend in dit rapport onder type A geïnventariseerde asbesthoudende materialen"
        TEKSTEN(522) = "Voor het aansluitend uitvoeren van een Type B onderzoek ter verificatie van de lijst van redelijk vermoedelijke aanwezig asbest in het daaraan voorafgaande Type A onderzoek"
        TEKSTEN(523) = "Voor het vaststellen van de gebruiksintegriteit van het gehele gebouw met een asbestinventarisatierapport Type-G"
        TEKSTEN(524) = "Voor de renovatie van een in de inleiding nader gespecificeerd deel van het onderzochte bouwwerk"
        TEKSTEN(525) = "Voor de renovatie van het gehele bouwwerk"
        TEKSTEN(526) = "Voor de sloop van het gehele bouwwerk"
        TEKSTEN(530) = "Destructief werken nodig"
        TEKSTEN(531) = "Niet geschikt voor asbestverwijdering, risicobeoordeling noodzakelijk"
        TEKSTEN(532) = "Voor uitsluitend het verwijderen van het in dit rapport genoemde asbesthoudende materiaal"
        TEKSTEN(533) = "Voor renovatie zonder de bouwkundige integriteit aan te tasten"
        TEKSTEN(534) = "Voor volledige renovatie of totaalsloop"

        TEKSTEN(540) = "n.v.t."
        TEKSTEN(560) = "Materiaal"
        TEKSTEN(561) = "Hoedanigheid"

        'Language range Report asbestos related measures start here
        TEKSTEN(600) = "Bron"
        TEKSTEN(601) = "Bronnummer"
        TEKSTEN(602) = "ASBESTVRIJ"
        TEKSTEN(603) = "ASBESTHOUDEND"
        TEKSTEN(604) = "Geen asbestbesmetting vastgesteld"
        TEKSTEN(605) = "Asbestbesmetting vastgesteld"
        TEKSTEN(606) = "Locatie"
        TEKSTEN(607) = "Materiaal"
        TEKSTEN(608) = "Hoedanigheid"
        TEKSTEN(609) = "Asbestsoort(en)"
        TEKSTEN(610) = "Monsternummer"
        TEKSTEN(611) = "Analyseresultaten"
        TEKSTEN(612) = "Geen analyseresultaten beschikbaar"
        TEKSTEN(613) = "Certificaatnummer"
        TEKSTEN(614) = "Hoeveelheid"
        TEKSTEN(615) = "Bevestigingsmethode"
        TEKSTEN(616) = "Binding"
        TEKSTEN(617) = "Verwijderingsmethode"
        TEKSTEN(618) = "Risicoklasse"
        TEKSTEN(619) = "Bereikbaarheid"
        TEKSTEN(620) = "Conclusies en/of aanbevelingen"
        TEKSTEN(621) = "Foto"
        TEKSTEN(622) = "Percentages ({%})"
        TEKSTEN(623) = "Hechtgebonden"
        TEKSTEN(624) = "Niet-hechtgebonden"
        TEKSTEN(625) = "Onbekend"
        TEKSTEN(626) = "1. Vindplaats"
        TEKSTEN(627) = "Gebouw(deel)"
        TEKSTEN(628) = "2. Specificaties toepassing"
        TEKSTEN(629) = "Beschadiging"
        TEKSTEN(630) = "3. Maatregelen en acties"
        TEKSTEN(631) = "Voorwaarden"
        TEKSTEN(632) = "Zie SMA-rt uitdraaien bijlage 5"
        TEKSTEN(633) = "Vervolg aanpak"
        ' A leading marker or space survives the round trip because Trim is used only for the
        ' blank test, never on the stored value; a value made only of spaces, however, counts as
        ' blank and is left out of the file.
        TEKSTEN(634) = "Destructieve handelingen:"
        TEKSTEN(635) = "Urgentie:"
        TEKSTEN(636) = "Functie:"
        TEKSTEN(637) = "Technische installatie:"
        TEKSTEN(638) = "Bouwjaar:"
        TEKSTEN(639) = "Betreft:" 'Regarding
        TEKSTEN(640) = "Volgens Intechnium Handboek Asbest:"
        TEKSTEN(641) = "Asbesthoudend"
        TEKSTEN(642) = "Niet asbesthoudend"
        TEKSTEN(643) = "Onderzoeksobject"
        TEKSTEN(644) = "te"
        TEKSTEN(645) = "Oppervlaktestructuur"
        TEKSTEN(646) = "n.v.t."
        TEKSTEN(647) = "n.b."
        TEKSTEN(648) = "[EMPTY]" 'Empty
        TEKSTEN(649) = "-"
        'Biblio
        TEKSTEN(650) = "Titel"
        TEKSTEN(651) = "Datum"
        TEKSTEN(652) = "Type"
        TEKSTEN(653) = "Document"
        TEKSTEN(654) = "Informatie"
        TEKSTEN(655) = "Locatie opname"
        TEKSTEN(656) = "Functie"
        TEKSTEN(657) = "Tele^-foon"
        TEKSTEN(658) = "Naam"
        TEKSTEN(659) = "Her^-komst"
        TEKSTEN(660) = "Nr."
        TEKSTEN(661) = "Geva^-li^-deerd"
        TEKSTEN(662) = "J"
        TEKSTEN(663) = "N"
        TEKSTEN(664) = "."
        TEKSTEN(665) = "Jaar"
        TEKSTEN(666) = "n.v.t."

        'Reference: 
        TEKSTEN(700) = "Titel"
        TEKSTEN(701) = "Opsteller"
        TEKSTEN(702) = "Ascert-code"
        TEKSTEN(703) = "Kenmerk"
        TEKSTEN(704) = "Datum"
        TEKSTEN(705) = "DIA"
        TEKSTEN(706) = "DIA SCA-code"
        TEKSTEN(707) = "Toelichting"
        TEKSTEN(708) = "Nvt"
        TEKSTEN(709) = "Actua^-li^-sa^-tie"
        TEKSTEN(710) = "Type in^-ven^-ta^-ri^-sa^-tie"

        TEKSTEN(750) = "Ruimte"
        TEKSTEN(751) = "Omschrijving"
        TEKSTEN(752) = "DIA"
        TEKSTEN(753) = "Datum"
        TEKSTEN(754) = "Afmeting"
        TEKSTEN(755) = "Aantal ruimten"
        TEKSTEN(756) = "Vermoeden asbest"
        TEKSTEN(757) = "Bijzondere omstandigheden"
        TEKSTEN(758) = "Foto"
        TEKSTEN(759) = "Opmerkingen"
        TEKSTEN(760) = "Conclusie en aanbeveling"

        TEKSTEN(761) = "Bronnen"
        TEKSTEN(762) = "Visuele waarnemingen"
        TEKSTEN(763) = "Potentieel risico"

        TEKSTEN(780) = "en"
        TEKSTEN(781) = "betreffen analyseresultaten van"
        TEKSTEN(782) = "zie resultaten"
        TEKSTEN(783) = "geen"

        TEKSTEN(800) = "[EMPTY]"
        TEKSTEN(801) = "[EMPTY]"

        TEKSTEN(830) = "Nr."
        TEKSTEN(831) = "Adres/Complexdeel"

        TEKSTEN(860) = "Naam"
        TEKSTEN(861) = "Saneringsmethodiek"
        TEKSTEN(862) = "binnen^-sanering"
        TEKSTEN(863) = "buiten^-sanering"
        TEKSTEN(864) = "binnen- en buiten^-sanering"
        TEKSTEN(865) = "Geen asbest"
        TEKSTEN(866) = "Visueel gelijk aan"
        TEKSTEN(867) = "Omschrijving bron"
        TEKSTEN(868) = "Verdieping"
        TEKSTEN(869) = "Barcode bron"
        TEKSTEN(870) = "Barcode ruimte"
        TEKSTEN(871) = "Resultaat constructiedeel"
        TEKSTEN(872) = "Asbest residu?"
        TEKSTEN(873) = "Sanering akkoord"
        TEKSTEN(874) = "Toelichting sane^-ring"
        TEKSTEN(875) = "Risicopunten BRL 5052"
        TEKSTEN(876) = "Resultaat aangelegen delen"
        TEKSTEN(877) = "Resultaat ondergelegen oppervlak"
        TEKSTEN(878) = "Adres/complexdeel:"
        TEKSTEN(879) = "Ruimte afmetingen"
        TEKSTEN(880) = "Hoofdgroep" 'Maingroup
        TEKSTEN(881) = "Aspekt"
        TEKSTEN(882) = "Voorstel af te bakenen gebied of ruimte voor sanering"
        TEKSTEN(883) = "[EMPTY]" 'Not included
        TEKSTEN(884) = "[EMPTY]" 'Not inventoried
        TEKSTEN(885) = "Methode bepaling hoeveelheid:"
        TEKSTEN(886) = "[EMPTY]" 'Status
        TEKSTEN(887) = "Visuele waarnemingen"
        TEKSTEN(888) = "Status"
        TEKSTEN(889) = "[EMPTY]"

        ' The three score bands appear in several wordings at 890-892, 896-898, 1389-1391 and
        ' 1410-1412; each set is separate, so editing one set in the file does not change the
        ' others.
        TEKSTEN(890) = "<15, Categorie 3, Geen directe maatregelen noodzakelijk"
        TEKSTEN(891) = "15-20, Categorie 2, Asbestverwijdering noodzakelijk - Concentratiemeting uitvoeren conform referentiebepaling"
        TEKSTEN(892) = ">20, Categorie 1, Asbestverwijdering dringend noodzakelijk"
        TEKSTEN(893) = "n.b."
        TEKSTEN(894) = "n.b."
        TEKSTEN(895) = "[EMPTY]"

        TEKSTEN(896) = ">20 Categorie 1"
        TEKSTEN(897) = "15-20 Categorie 2"
        TEKSTEN(898) = "<15 Categorie 3"
        TEKSTEN(899) = "niet bekend"
        TEKSTEN(900) = "Toelichting risicoklasse"
        TEKSTEN(901) = "[EMPTY]"
        TEKSTEN(902) = "[EMPTY]"

        'Files; Open pdf document
        TEKSTEN(920) = "Zoeken in"
        TEKSTEN(921) = "Zoeken naar"
        TEKSTEN(922) = "Bestandsnaam:"
        TEKSTEN(923) = "Bestandstypen:"
        TEKSTEN(924) = "Annuleren"
        TEKSTEN(925) = "Open"
        TEKSTEN(926) = "Selecteer map"
        TEKSTEN(927) = "Opslaan"

        'ASB interface
        TEKSTEN(928) = "Type 0"
        TEKSTEN(929) = "Type B"
        TEKSTEN(930) = "Te exporteren ASB-bestand kan niet aangemaakt![CRLF][CRLF]Export wordt afgebroken."
        TEKSTEN(931) = "Er is geen enkele ruimte opgenomen in het geëxporteerde inventarisatiebestand voor het Type B onderzoek, omdat voor geen enkele bron (meer) indirect waarneembaar asbest wordt vermoed. Alleen algemene gegevens zijn opgenomen."
        TEKSTEN(932) = "Type: M: materiaalmonster, L: luchtmonster, K: kleefmonster, V: veegmonster, VM(X): visueel waargenomen" ' KM: kit(of verf)monster, PA: puntanalyse, BC: berekende concentratie, NMV: nu monster van verhogingen en VM(X): visueel waargenomen, omvang

        TEKSTEN(940) = "Na onderzoek van het genomen monster" 'After lab analyses of sample taken
        TEKSTEN(941) = "Na onderzoek van de genomen monsters" 'After lab analyses of samples taken
        TEKSTEN(942) = "asbesthoudend" 'asbestos containing
        TEKSTEN(943) = "niet asbesthoudend" 'non-asbestos containing
        TEKSTEN(944) = "is."
        TEKSTEN(945) = "zijn."
        TEKSTEN(946) = "is gebleken dat deze"
        TEKSTEN(947) = "Op basis van kennis en ervaring is vastgesteld dat"
        TEKSTEN(948) = "De toepassing"
        TEKSTEN(949) = "De toepassingen"
        TEKSTEN(950) = "is niet bemonsterd, maar wordt als"
        TEKSTEN(951) = "zijn niet bemonsterd, maar worden als"
        TEKSTEN(952) = "gekenmerkt."

        TEKSTEN(978) = "Adres/Complexdeel"
        TEKSTEN(979) = "Risico^-Klasse Toelichting"
        TEKSTEN(980) = "Saneringsurgentie" ' Sanering urgency
        TEKSTEN(981) = "Omschrijving bron"
        TEKSTEN(982) = "Sanering: binnen of buiten" ' asbestos removal from outside or from inside
        TEKSTEN(983) = "Analyse ID" ' Analysis 
        TEKSTEN(984) = "Reden niet bemonsterd" ' Reason not sampled
        TEKSTEN(985) = "Bron" 'Source
        TEKSTEN(986) = "Potentieel risicovol" ' Potentially risky
        TEKSTEN(987) = "Aanbevolen vervolgmaatregelen" ' Recommended follow-up measures
        TEKSTEN(988) = "Ja"
        TEKSTEN(989) = "Nee"
        TEKSTEN(990) = "Onb."
        TEKSTEN(991) = "Verdieping"
        TEKSTEN(992) = "Barcode bron"
        TEKSTEN(993) = "Barcode ruimte"
        TEKSTEN(994) = "Resultaat constructiedeel" 'Result construction part
        TEKSTEN(995) = "Asbest residu?" 'Asbest residual?
        TEKSTEN(996) = "Sanering akkoord" 'Sanering accoord
        TEKSTEN(997) = "Toelichting sane^-ring" 'Toelichting sanering
        TEKSTEN(998) = "Risicopunten BRL 5052"
        TEKSTEN(999) = "Foto bron" 'Photo source

        TEKSTEN(1000) = "Binnen" ' Inside
        TEKSTEN(1001) = "Buiten" 'Outside
        TEKSTEN(1002) = "Voorstel af te bakenen gebied voor sanering" 'Indicative area for remove
        TEKSTEN(1003) = "[EMPTY]" 'Not included
        TEKSTEN(1004) = "[EMPTY]" 'Not inventoried

        TEKSTEN(1005) = "Methode hoeveelheid" ' quantification method
        TEKSTEN(1006) = "[EMPTY]" 'Status
        TEKSTEN(1007) = "Visuele waarnemingen" 'Visual estimation
        TEKSTEN(1008) = "Status"
        TEKSTEN(1009) = "[EMPTY]" 'Empty

        TEKSTEN(1010) = "Omschrijving"
        TEKSTEN(1011) = "Aantal"
        TEKSTEN(1012) = "Prijs per eenheid" 'price
        TEKSTEN(1013) = "Bedrag" 'Amount
        TEKSTEN(1014) = "Subtotaal"
        TEKSTEN(1015) = "BTW 21%"
        TEKSTEN(1016) = "Verlegd"
        TEKSTEN(1017) = "Totaal incl. BTW"
        TEKSTEN(1018) = "^bTotaal te voldoen^b"

        TEKSTEN(1019) = "Anders namelijk:"
        TEKSTEN(1020) = "Code of naam"
        TEKSTEN(1021) = "Jaar"
        TEKSTEN(1022) = "Omschrijving digitale informatie"
        TEKSTEN(1023) = "Code rapport"
        TEKSTEN(1024) = "Datum uitvoering"
        TEKSTEN(1025) = "Uitgevoerd door"
        TEKSTEN(1026) = "Document"
        TEKSTEN(1027) = "Toelichting"

        TEKSTEN(1040) = "Object"
        TEKSTEN(1041) = "Bouwwerk"
        TEKSTEN(1042) = "Bouwkundige eenheid"
        TEKSTEN(1043) = "Deel van een bouwkundige eenheid"
        'Monster language range 1050-1100
        TEKSTEN(1050) = "Plaats van bemonstering"
        TEKSTEN(1051) = "Start bemonstering"
        TEKSTEN(1052) = "Einde bemonstering"
        TEKSTEN(1053) = "Starttijd"
        TEKSTEN(1054) = "Tijdstip einde"
        TEKSTEN(1055) = "Bemonsteringsduur"
        TEKSTEN(1056) = "Te ondernemen actie"
        TEKSTEN(1057) = "Geen analyseresultaten beschikbaar"
        TEKSTEN(1058) = "Niet bekend"
        TEKSTEN(1059) = "Geen verhoogde waarden"
        TEKSTEN(1060) = "Maatregelen"
        TEKSTEN(1061) = "Analyse 1"
        TEKSTEN(1062) = "Analyse 2"
        TEKSTEN(1063) = "n.v.t."
        TEKSTEN(1064) = "Plaats"
        TEKSTEN(1065) = "Opmerking"
        TEKSTEN(1066) = "Pomp^-nummer"
        TEKSTEN(1067) = "Instrument"
        TEKSTEN(1068) = "Filtertype"
        TEKSTEN(1069) = "Toegepast debiet in liter/min (beginstand)"
        TEKSTEN(1070) = "-"
        TEKSTEN(1071) = "De gebruikte documenten tijdens de sanering zijn ^bniet^b akkoord."
        TEKSTEN(1072) = "De gebruikte documenten tijdens de sanering zijn akkoord bevonden."
        TEKSTEN(1073) = "De genomen veiligheidsmaatregelen tijdens de sanering zijn ^bonvoldoende^b."
        TEKSTEN(1074) = "De genomen veiligheidsmaatregelen tijdens de sanering zijn voldoende."
        TEKSTEN(1075) = "De sanering in totaliteit is ^bniet^b correct uitgevoerd."
        TEKSTEN(1076) = "De sanering in totaliteit is correct uitgevoerd."
        TEKSTEN(1077) = "V"
        TEKSTEN(1078) = "-"
        TEKSTEN(1079) = "V"
        TEKSTEN(1080) = "-"
        TEKSTEN(1081) = "V"
        TEKSTEN(1082) = "-"
        TEKSTEN(1083) = "V en -"
        TEKSTEN(1084) = "V en -"
        TEKSTEN(1085) = "V en -"
        TEKSTEN(1086) = "Het gesaneerde gebied is nog niet vrijgegeven door de DTA-er."
        TEKSTEN(1087) = "Het gesaneerde gebied is al vrijgegeven door de DTA-er."
        TEKSTEN(1088) = "Er is geen afschrift van de sloopmelding aanwezig op de locatie."
        TEKSTEN(1089) = "Er is een afschrift van de sloopmelding aanwezig op de locatie."
        'Controlelijst einde sanering
        TEKSTEN(1100) = "Bron"
        TEKSTEN(1101) = "Locatie / bouwdeel"
        TEKSTEN(1102) = "Materiaal"
        TEKSTEN(1103) = "Asbest^-soort (gew%)"
        TEKSTEN(1104) = "Hecht^-gebonden"
        TEKSTEN(1105) = "Omvang"
        TEKSTEN(1106) = "Opmerk^-ingen"
        TEKSTEN(1107) = "Ja"
        TEKSTEN(1108) = "Nee"
        TEKSTEN(1109) = "Ja+^=1+^="
        TEKSTEN(1110) = "Inspectie randvoorwaarden"
        TEKSTEN(1111) = "Resultaten visuele inspectie"
        TEKSTEN(1112) = "Locatie / Bouwdeel"
        TEKSTEN(1113) = "Aanwezig"
        TEKSTEN(1114) = "Resul^-taat"
        TEKSTEN(1115) = "Voldoende belichting:"
        TEKSTEN(1116) = "Verpakt afval of losse obstakels aanwezig:"
        TEKSTEN(1117) = "Folie of de ondergrond aanwezig:"
        TEKSTEN(1118) = "Is de ruimte droog:"
        TEKSTEN(1119) = "Is de ruimte stofvrij:"
        TEKSTEN(1120) = "Is er te verwijderen asbesthoudend materiaal aanwezig:"
        TEKSTEN(1121) = "Zijn er oppervlakten gefixeerd:"
        TEKSTEN(1122) = "Constructiedelen (dak, wanden etc):"
        TEKSTEN(1123) = "Kabelgoten doorvoering:"
        TEKSTEN(1124) = "Ventilatiekanalen:"
        TEKSTEN(1125) = "Buizen:"
        TEKSTEN(1126) = "Verwarmingselementen:"
        TEKSTEN(1127) = "Kozijnen:"
        TEKSTEN(1128) = "Plinten:"
        TEKSTEN(1129) = "Vloer:"
        TEKSTEN(1130) = "Machines, installaties:"
        TEKSTEN(1131) = "Overige, nl:"
        TEKSTEN(1132) = "Deco-unit, stellingmateriaal, trappen, steigers, hoogwerker, gereedschappen en hulpmiddelen, evt. achtergebleven inboedel:"
        TEKSTEN(1133) = "Transit-route (route waarlangs het asbest is afgevoerd):"
        TEKSTEN(1134) = "Opmerkingen"
        ' This long value packs several legend lines into one entry using {TAB} and +~ sequences;
        ' it is written and read back as a single line without change.
        TEKSTEN(1135) = "1{TAB}= afval en losse obstakels zijn verplaatsbaar en zorgen niet voor een visuele beperking;+~V{TAB}= direct in orde;+~V(2){TAB}= in orde na één aanvullende schoonmaak;+~A{TAB}= afgekeurd vanwege het aantreffen van asbestrestanten, gehele ruimte reinigen."
        TEKSTEN(1136) = "V"
        TEKSTEN(1137) = "V(2)"
        TEKSTEN(1138) = "A"
        TEKSTEN(1139) = "[EMPTY]"
        TEKSTEN(1140) = "belichting"
        TEKSTEN(1141) = "verpakt afval"
        TEKSTEN(1142) = "folie"
        TEKSTEN(1143) = "ruimte droog"
        TEKSTEN(1144) = "ruimte stofvrij"
        TEKSTEN(1145) = "materiaal aanwezig"
        TEKSTEN(1146) = "oppervlakten gefixeerd"
        TEKSTEN(1147) = "deco unit enz"
        TEKSTEN(1148) = "transit-route"
        TEKSTEN(1149) = "1{TAB}= afval en losse obstakels zijn verplaatsbaar en zorgen niet voor een visuele beperking;+~2{TAB}= zie bijlage 'waarnemingsformulier' bijgevoegd bij dit rapport."
        TEKSTEN(1150) = "V{TAB}= direct in orde;+~V(2){TAB}= in orde na één aanvullende schoonmaak;+~A{TAB}= afgekeurd vanwege het aantreffen van asbestrestanten, gehele ruimte reinigen."
        TEKSTEN(1151) = "Aantal segmenten:"
        TEKSTEN(1152) = "Is het inspectiegebied groter dan 250m+^=2+^="
        TEKSTEN(1153) = "Ja+^=2+^="
        TEKSTEN(1154) = "Werkplan in overeenstemming met het te inspecteren object:"
        TEKSTEN(1155) = "Sloopmelding aanwezig:"

        TEKSTEN(1156) = "Resultaat aangelegen delen" 'Ranging
        TEKSTEN(1157) = "Resultaat ondergelegen oppervlak" 'Underlying result

        TEKSTEN(1158) = "V"
        TEKSTEN(1159) = "-"
        TEKSTEN(1160) = "V"
        TEKSTEN(1161) = "-"
        TEKSTEN(1162) = "V"
        TEKSTEN(1163) = "-"
        TEKSTEN(1164) = "Decontaminatie unit aanwezig:"

        TEKSTEN(1165) = "Nee"
        TEKSTEN(1166) = "Ja"
        TEKSTEN(1167) = "Nee"
        TEKSTEN(1168) = "Ja"
        TEKSTEN(1169) = "SC530 certificaat aanwezig:"
        TEKSTEN(1170) = "DTA-er aanwezig:"
        TEKSTEN(1171) = "Werkgebied ingesteld en gemarkeerd:"


        TEKSTEN(1172) = "In orde"
        TEKSTEN(1173) = "Niet in orde"

        'End of cleaning conclusion
        TEKSTEN(1180) = "Nr."
        TEKSTEN(1181) = "Asbesthoudende toepassing"
        TEKSTEN(1182) = "Rk"
        TEKSTEN(1183) = "Rk:{TAB}1 (bi): risicoklasse 1 (binnensanering){TAB}1 (bu): risicoklasse 1 (buitensanering)"
        TEKSTEN(1184) = "{TAB}2 (bi): risicoklasse 2 (binnensanering){TAB}2 (bu): risicoklasse 2 (buitensanering)"
        TEKSTEN(1185) = "{TAB}3 (bi): risicoklasse 3 (binnensanering)"

        TEKSTEN(1186) = "bi"
        TEKSTEN(1187) = "bu"
        TEKSTEN(1188) = "bi/bu"
        TEKSTEN(1189) = "Niet-asbesthoudende"
        TEKSTEN(1190) = "Asbesthoudende"
        TEKSTEN(1191) = "bron"
        TEKSTEN(1192) = "bron"
        TEKSTEN(1193) = "binnensanering"
        TEKSTEN(1194) = "buitensanering"
        TEKSTEN(1195) = "binnen-/buitensanering"
        'RAM-tables
        TEKSTEN(1200) = "Uitsluiting"
        TEKSTEN(1201) = "Beperking"
        TEKSTEN(1202) = "Buiten toepassingsgebied"
        TEKSTEN(1203) = "ca."
        TEKSTEN(1204) = "[EMPTY]"
        TEKSTEN(1205) = "n.v.t."
        TEKSTEN(1206) = "[EMPTY]"
        TEKSTEN(1207) = "[EMPTY]"
        TEKSTEN(1208) = "[EMPTY]"
        TEKSTEN(1209) = "[EMPTY]"
        TEKSTEN(1210) = "[EMPTY]"
        TEKSTEN(1211) = "[EMPTY]"
        TEKSTEN(1212) = "("
        TEKSTEN(1213) = ")"
        TEKSTEN(1214) = "Opmerkingen:"
        TEKSTEN(1215) = "Geen"
        TEKSTEN(1216) = "Opmerkingen:"
        TEKSTEN(1217) = "Geen"
        'Translations connected to listvalues
        TEKSTEN(1218) = "Opm"
        TEKSTEN(1219) = "Opm"
        TEKSTEN(1220) = "[SPACE]{|}"
        'Translations for summary materiaal 
        TEKSTEN(1221) = "Totaal"
        TEKSTEN(1222) = "per adres:"
        TEKSTEN(1223) = "Totaal"
        TEKSTEN(1224) = "per adres:"
        ' Runs of [EMPTY] such as 1225 to 1234 are all written to the file because the marker is
        ' non-blank, so every one of these keys appears there and can be given a different text.
        TEKSTEN(1225) = "[EMPTY]"
        TEKSTEN(1226) = "[EMPTY]"
        TEKSTEN(1227) = "[EMPTY]"
        TEKSTEN(1228) = "[EMPTY]"
        TEKSTEN(1229) = "[EMPTY]"
        TEKSTEN(1230) = "[EMPTY]"
        TEKSTEN(1231) = "[EMPTY]"
        TEKSTEN(1232) = "[EMPTY]"
        TEKSTEN(1233) = "[EMPTY]"
        TEKSTEN(1234) = "[EMPTY]"
        TEKSTEN(1235) = "niet ingevuld"
        TEKSTEN(1236) = "niet ingevuld"
        TEKSTEN(1237) = "niet ingevuld"
        TEKSTEN(1238) = "niet ingevuld"
        TEKSTEN(1239) = "niet aangegeven"
        TEKSTEN(1240) = "[EMPTY]"
        TEKSTEN(1241) = "[EMPTY]"
        TEKSTEN(1242) = "[EMPTY]"
        TEKSTEN(1243) = "[EMPTY]"
        TEKSTEN(1244) = "[EMPTY]"
        TEKSTEN(1245) = "[EMPTY]"
        TEKSTEN(1246) = "[EMPTY]"
        TEKSTEN(1247) = "[EMPTY]"
        TEKSTEN(1248) = "[EMPTY]"
        TEKSTEN(1249) = "[EMPTY]"
        TEKSTEN(1250) = "[EMPTY]"
        TEKSTEN(1251) = "[EMPTY]"
        TEKSTEN(1252) = "niet aangegeven"
        TEKSTEN(1253) = "niet ingevuld"
        TEKSTEN(1254) = "niet ingevuld"
        TEKSTEN(1255) = "niet ingevuld"
        TEKSTEN(1256) = "niet ingevuld"
        TEKSTEN(1257) = "niet aangegeven"
        TEKSTEN(1258) = "[EMPTY]"
        TEKSTEN(1259) = "niet aangegeven"
        TEKSTEN(1260) = "[EMPTY]"
        TEKSTEN(1261) = "[EMPTY]"
        TEKSTEN(1262) = "Er zijn geen asbestverdachte en/of asbesthoudende materialen aangetroffen"
        TEKSTEN(1263) = "[EMPTY]"
        TEKSTEN(1280) = "niet aangegeven"
        TEKSTEN(1291) = "niet aangegeven"
        'Translations for methode bepaling
        TEKSTEN(1300) = "Methode bepaling hoeveelheid:"
        TEKSTEN(1301) = "Berekend"
        TEKSTEN(1302) = "Gemeten"
        TEKSTEN(1303) = "Geschat"
        'Beperkingen
        TEKSTEN(1310) = "Over deze bronnen is dus geen of in beperkte mate een oordeel te vellen."
        TEKSTEN(1311) = "Er zijn geen beperkingen geweest voor het inspecteren van de bronnen."
        TEKSTEN(1312) = "Inspectie alleen mogelijk door destructief te werken, hetgeen de kwaliteit van het gebouw aantast."
        TEKSTEN(1313) = "Inspectie van de onderstaande object(en) werd beperkt door de opdrachtgever/gebruiker."
        ' 1316 and 1317 both hold 'minuten' under separate keys, so a translation can distinguish
        ' them even though the defaults match.
        TEKSTEN(1314) = "uur"
        TEKSTEN(1315) = "en"
        TEKSTEN(1316) = "minuten"
        TEKSTEN(1317) = "minuten"
        TEKSTEN(1318) = "Inventarisatierapport"
        TEKSTEN(1319) = "Bevesti^-ging"
        TEKSTEN(1320) = "Risico^-klasse"
        TEKSTEN(1321) = "Minimaal aantal te nemen luchtmonsters"
        TEKSTEN(1322) = "Minimaal aantal te nemen stofmonsters"
        TEKSTEN(1323) = "Daadwerkelijk aantal luchtmonsters"
        TEKSTEN(1324) = "Daadwerkelijk aantal stofmonsters"
        TEKSTEN(1325) = "Totaal"
        'Translations for luchtmonster
        TEKSTEN(1330) = "Toegepast debiet in liter/min (eindstand)"
        TEKSTEN(1331) = "Niet bekend (1)"
        TEKSTEN(1332) = "Niet bekend (2)"
        TEKSTEN(1333) = "Geen luchtmonster"
        TEKSTEN(1334) = "Geen analyses"
        TEKSTEN(1335) = "Niet bekend (3)"
        TEKSTEN(1336) = "Niet bekend (4)"
        TEKSTEN(1337) = "Resultaat (B.I.)"
        TEKSTEN(1338) = "Interpretatie B.I."
        'Translations for inventarisatie matrix per object
        TEKSTEN(1350) = "Status in matrix"

        'Translations for visual estimation list
        TEKSTEN(1360) = "Ruimte" 'Space
        TEKSTEN(1361) = "Bronnummer" 'Source number
        TEKSTEN(1362) = "Toepassing" 'Application
        TEKSTEN(1363) = "Oppervlakte asbesthoudend materiaal" 'Surface asbest containing material    
        TEKSTEN(1364) = "Risicoklasse" 'Risk class
        TEKSTEN(1365) = "Type asbesthoudend materiaal" 'Type asbest containing material
        TEKSTEN(1366) = "Score"
        TEKSTEN(1367) = "Niet bekend" 'Not known
        TEKSTEN(1368) = "Andere asbesthoudende product:"
        TEKSTEN(1369) = "Spuitasbest, Asbestkoord" 'Asbest spraying, asbest rope
        TEKSTEN(1370) = "Asbesthoudend stucwerk, Brandwerende platen, Asbestkarton"
        TEKSTEN(1371) = "Asbestcement producten (zoals plaat, riolering/stand leiding, leidingschacht)"
        TEKSTEN(1372) = "Asbestcement golfplaten"
        TEKSTEN(1373) = "Asbestsoort" 'Asbest type
        TEKSTEN(1374) = "Amfibool (crocidoliet, amosiet, anthophylliet, tremoliet, actinoliet)" 'Amphiboliet (crocodolite, amosite, anthophyllite, tremolite, actinolite)
        TEKSTEN(1375) = "Serpentijn (Chrysotiel)" 'Serpentine (Chrysotile)
        TEKSTEN(1376) = "Oppervlaktestructuur" 'Surface structure
        TEKSTEN(1377) = "Open vezelstructuur"
        TEKSTEN(1378) = "Gesloten vezelstructuur, maar niet volledig afgeschermd"
        TEKSTEN(1379) = "Afgeschermd dicht oppervlak door niet asbesthoudend constructie-onderdeel van gebouw"
        TEKSTEN(1380) = "Conditie van het oppervlak" 'Surface condition
        TEKSTEN(1381) = "Sterk beschadigd (breukvlakken, putjes, gaten) of sterk verweerd"
        TEKSTEN(1382) = "Licht beschadigd of verweerd"
        TEKSTEN(1383) = "Geen beschadigingen" '(No damages) 
        TEKSTEN(1384) = "Som van de beoordeling" 'Total of the assessment
        TEKSTEN(1385) = "Risicocategorie" 'Risk category
        TEKSTEN(1386) = "Er is voor deze bron geen eindoordeel te geven omdat informatie voor één of meerdere rubrieken ontbreekt"
        TEKSTEN(1387) = "Niet bekend" ' Not known
        TEKSTEN(1388) = "Niet bekend" ' Not known
        TEKSTEN(1389) = "<15[CRLF]Categorie 3" 'Category 3
        TEKSTEN(1390) = "15-20[CRLF]Categorie 2" 'Category 2
        TEKSTEN(1391) = ">20[CRLF]Categorie 1" 'Category 1
        TEKSTEN(1392) = "Geen directe maatregelen noodzakelijk" 'No direct actions required
        TEKSTEN(1393) = "Asbestverwijdering noodzakelijk - Concentratiemeting uitvoeren conform referentiebepaling" ' Asbest removal required - Concentration measurement according to reference determination
        TEKSTEN(1394) = "Asbestverwijdering dringend noodzakelijk" 'Asbest removal urgent required
        TEKSTEN(1395) = "Er is geen risicobeoordeling uitgevoerd voor deze inventarisatie.[CRLF]" 'No risk assessment for this investigations
        TEKSTEN(1396) = "INSPECTIEFORMULIER 'VEREENVOUDIGDE BEPALINGSMETHODE' " 'Inspection form "Simplified determination method
        TEKSTEN(1397) = "Adres"

        'Category Asbest measurement inspections
        TEKSTEN(1410) = "<15, Categorie 3"
        TEKSTEN(1411) = "15-20, Categorie 2"
        TEKSTEN(1412) = ">20, Categorie 1"
        TEKSTEN(1413) = "Niet bekend"
        TEKSTEN(1414) = "Niet bekend"
        TEKSTEN(1415) = "[EMPTY]"

        'RAM article 34
        TEKSTEN(1500) = "DIA"
        TEKSTEN(1501) = "Tijd asbest^-houdend (min)"
        TEKSTEN(1502) = "Tijd niet-asbesthoudend (min)"
        TEKSTEN(1503) = "Tijd totaal (min)"
        TEKSTEN(1504) = "Aantal monsters asbesthoudend"
        TEKSTEN(1505) = "Aantal monsters niet-asbesthoudend"
        TEKSTEN(1506) = "Aantal monsters totaal"
        TEKSTEN(1507) = "uur,"
        TEKSTEN(1508) = "minuten"

        ' Pipeline materials and cover types
        TEKSTEN(1530) = "of"
        ' Keys 1530 to 1538 all default to 'of' but remain nine independent entries in the table
        ' and the file.
        TEKSTEN(1531) = "of"
        TEKSTEN(1532) = "of"
        TEKSTEN(1533) = "of"
        TEKSTEN(1534) = "of"
        TEKSTEN(1535) = "of"

        ' Additional investigation
        TEKSTEN(1536) = "of"
        TEKSTEN(1537) = "of"
        TEKSTEN(1538) = "of"
        TEKSTEN(1550) = "Projectnummer lab."
        TEKSTEN(1551) = "Beschadiging"
        TEKSTEN(1552) = "Verwering"
        TEKSTEN(1553) = "Projectnummer laboratorium"
        TEKSTEN(1554) = "N.v.t."
        TEKSTEN(1555) = "asbesthoudend:"
        TEKSTEN(1556) = "asbestvrij:"

        ' 1557 is the highest default key; everything up to iMax = 2000 is still accepted from the
        ' file, leaving room for texts that exist only in the translation file.
        TEKSTEN(1557) = "Analyseresultaten"

        ' Holds the folder used for creating, reading and rewriting the file; the name is appended
        ' directly to it in every step below.
        Dim sDirTranslationTables As String = ""

        ' Does Translationfile (e.g. VerTaalV2.txt) exist in local C:\RALVORIA standard local? If not:
        If Dir(CFDIR & "\" & TranslationTableName) = "" Then 'e.g. CFDIR=..\RALVORIA\VerTaalV2.txt)

            ' Does Translationfile (e.g. VerTaal.txt) exist in central config dir?
            If Dir(gsDirConfigCentraal & TranslationTableName) <> "" Then
                ' Reached when the file is missing from CFDIR but present in the central
                ' configuration folder, which then becomes the folder for all later steps.
                sDirTranslationTables = ProperPath(gsDirConfigCentraal)
            Else
                ' Reached when the file is in neither folder; the central folder is still chosen,
                ' so the creation step below makes the file there rather than in CFDIR.
                sDirTranslationTables = ProperPath(gsDirConfigCentraal)
            End If
        Else
            ' A copy in CFDIR takes precedence over the central folder, so the local file is the
            ' one read and then rewritten, and the central copy is left untouched.
            sDirTranslationTables = ProperPath(CFDIR)

        End If

        ' Creates the file from the built-in defaults only when it is missing at the chosen
        ' folder; an existing file is not touched here. Creating it first gives the read step
        ' below a file to open and writes out every non-blank default as an editable template.
        If Dir(sDirTranslationTables & TranslationTableName) = "" Then
            ' IERR is cleared so the handler at L0 can flag a failed open: On Error GoTo L0 sends
            ' any error to L0, which sets IERR = 1 and resumes with the statement after the
            ' failing one.
            IERR = 0
            On Error GoTo L0
            ' FreeFile hands out a file number not currently in use; it must be fetched before
            ' every FileOpen because each earlier number is released by FileClose.
            f = FreeFile()
            ' OpenMode.Output creates the file, or empties it if it exists.
            FileOpen(f, sDirTranslationTables & TranslationTableName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            ' Turns the handler off so an error while writing is raised to the caller instead of
            ' being folded into IERR.
            On Error GoTo 0
            ' When the open failed nothing is written, and the read step below will then most
            ' likely fail too and keep the defaults.
            If IERR = 0 Then
                ' Walks keys 1 to 2000 in ascending order, so the file is sorted by key; slot 0 is
                ' never written.
                For index = 1 To UBound(TEKSTEN)
                    ' Unset slots and blank or whitespace-only values are skipped, so the file
                    ' lists only entries with visible content.
                    If Trim(TEKSTEN(index)) <> "" Then
                        ' Converts the Integer key to text and zero-fills it to four digits: 7
                        ' becomes '0007', 250 becomes '0250', 1557 stays as is. The fixed width is
                        ' what lets the reader split the key with Left(s, 4) and the text with
                        ' Mid(s, 6).
                        s = index
                        While Len(s) < 4
                            s = "0" & s
                        End While
                        ' One entry per line in the form key, '=', value; for example
                        ' '0007=Annuleren'.
                        PrintLine(f, s & "=" & TEKSTEN(index))
                    End If
                Next index
            End If
            ' Closes the file number after the write loop, and is also reached when the open
            ' failed.
            FileClose(f)
        End If

        ' Read step: runs every call, whether the file was just created or already existed.
        IERR = 0
        On Error GoTo L0
        f = FreeFile()
        ' Opened read-only and shared so others may also open it; if the file still does not exist
        ' or cannot be opened, IERR becomes 1 and TEKSTEN keeps the built-in defaults unchanged.
        FileOpen(f, sDirTranslationTables & TranslationTableName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        If IERR = 0 Then
            ' Resume Next covers the whole loop, so a malformed line costs only that line: a
            ' failed conversion or an out-of-range key skips it and reading continues with the
            ' next line.
            On Error Resume Next
            While Not EOF(f)
                s = LineInput(f)
                ' Empty lines and lines starting with an apostrophe are treated as spacing or
                ' comments and skipped. And does not short-circuit, but Left of an empty string
                ' returns an empty string, so the second test is harmless.
                If s <> "" And Left(s, 1) <> "'" Then
                    ' Sentinel value: if CShort below raises, Resume Next leaves i at 2001, which
                    ' fails the i <= iMax test. Without this reset i would still hold the previous
                    ' line's key and this line's text would overwrite that entry.
                    i = iMax + 1
                    ' Only the first four characters form the key: '0007=Cancel' gives 7, while an
                    ' unpadded '12=abc' gives '12=a', which fails to convert, so the line is
                    ' skipped. '-001' converts to -1 and the array assignment then raises, which
                    ' is skipped as well.
                    i = CShort(Left(s, 4))
                    ' Mid from position 6 drops the four digits and the character at position 5
                    ' without checking that it is '=': '0007=Cancel' leaves 'Cancel', and '0007='
                    ' or a shorter line leaves an empty text.
                    s = Mid(s, 6)
                    ' File values override defaults; keys not in the file keep their built-in
                    ' text, so defaults added to this routine still take effect with older files.
                    ' Key 0 can be set here but is never written back.
                    If i <= iMax Then TEKSTEN(i) = s
                End If
            End While
            ' Ends the Resume Next region before closing, so a failure in FileClose is raised
            ' rather than ignored.
            On Error GoTo 0
            FileClose(f)
        End If
        ' Rewrite step: runs every call, even after a failed read, and regenerates the file from
        ' the merged table.
        IERR = 0
        On Error GoTo L0
        f = FreeFile()
        ' Output empties the file first: comment lines, unparsable lines, keys above 2000, key 0
        ' and entries whose merged text is blank are not carried over. An entry blanked in the
        ' file, such as '0007=', is dropped here, so its default comes back on the next call.
        FileOpen(f, sDirTranslationTables & TranslationTableName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        On Error GoTo 0
        ' If this open fails, IERR is still 1 on return and the file is left as it was, but
        ' TEKSTEN already holds the merged texts.
        If IERR = 0 Then
            ' Same format and ordering as the creation loop, so a file created earlier and a
            ' rewritten file differ only in the values overridden from the file.
            For index = 1 To UBound(TEKSTEN)
                If Trim(TEKSTEN(index)) <> "" Then
                    s = index
                    While Len(s) < 4
                        s = "0" & s
                    End While
                    PrintLine(f, s & "=" & TEKSTEN(index))
                End If
            Next index
        End If
        ' Also runs when the rewrite open failed, since the close sits outside the IERR test.
        FileClose(f)
        ' Keeps normal flow from falling into the error handler below.
        Exit Sub
L0:
        ' Shared by all three open attempts; setting IERR here is the only way a failure is
        ' reported to the caller.
        IERR = 1
        ' Continues with the statement after the failing call, which in each open block is On
        ' Error GoTo 0; the code after it then skips the file work because IERR is 1.
        Resume Next
    End Sub


End Module

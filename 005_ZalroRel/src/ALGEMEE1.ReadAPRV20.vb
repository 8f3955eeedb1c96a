Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports RALVORIA.Asbestos ' Importeer de Asbestos DLL
Imports System.IO

Partial Module ALGEMEE1

	''' <summary>
	''' Reads the project export strictly in order, one field per line, so every read here must
	''' match the writer line for line. A line equal to DLIM either ends a multi-line text or marks
	''' a block of optional newer fields. Reading past the end of the file closes the file and
	''' passes the error on to the caller.
	''' </summary>
	Sub READAPRV20()

		Dim I, J, K As Object
		Dim M As String
		Dim O As Object
		Dim P As Integer
		Dim Q As Object
		Dim R As Object
		Dim NRECORD2 As Object
		Dim nErr As Object
		Dim TMPSTR As String
		Dim FNR As Object

		FNR = FreeFile()
		FileOpen(FNR, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
		On Error GoTo readfail

		TMPSTR = LineInput(FNR) 'Type v/h project
		TMPSTR = LineInput(FNR) 'Projectnummer
		PROJAPP = LineInput(FNR)
		' A suffix ending in "." goes before the stem and any other suffix goes after it. For
		' example, "A." and "123" give "A.123", while "123" and "B" give "123B".
		If Len(PROJAPP) > 0 Then
			If Right(PROJAPP, 1) = "." Then
				gsProjNum = PROJAPP & PROJSTEM
			Else
				gsProjNum = PROJSTEM & PROJAPP
			End If
		Else
			gsProjNum = PROJSTEM
		End If
		STARTDATE = LineInput(FNR)
		gsRepdate = LineInput(FNR)
		gsAutorisatie = LineInput(FNR)

		gsOpdrachtgever = LineInput(FNR)
		gsLokatieAdres = LineInput(FNR)
		gsPlaatsnaam = LineInput(FNR)
		gsGemeente = LineInput(FNR)
		gsXCoordAlg = LineInput(FNR)
		gsYCoordAlg = LineInput(FNR)
		gsOppervlak = LineInput(FNR)
		' 2016-1 NAI/Verkenning Asbest, let op dat daar extra velden zijn!!!
		TMPSTR = LineInput(FNR)
		' Pattern used throughout: if this line is DLIM, the newer fields follow. Otherwise the
		' file is older and the line just read already holds the next field, so no line is
		' skipped.
		If TMPSTR = DLIM Then
			gsOmvangInspectie = LineInput(FNR)
			gsRisicoBeoordeling = LineInput(FNR)
			gsOppervlakBebouwd = LineInput(FNR)
		Else
			gsOppervlakBebouwd = TMPSTR
		End If

		gsEigenaar = LineInput(FNR)
		' Both values share one line, split by "#####". For example, "Jansen#####Verkoop" gives
		' owner "Jansen" and purpose "Verkoop". The + 5 skips the marker.
		If InStr(gsEigenaar, "#####") > 0 Then
			gsDoelRapport = Mid(gsEigenaar, InStr(gsEigenaar, "#####") + 5)
			gsEigenaar = Left(gsEigenaar, InStr(gsEigenaar, "#####") - 1)
		End If

		gsKlantBedNaam = LineInput(FNR)
		gsContTitle = LineInput(FNR)
		gsContFore = LineInput(FNR)
		gsContLast = LineInput(FNR)
		gsKlantAdres = LineInput(FNR)
		' Further address lines follow until a DLIM line, joined with vbCrLf. Every loop of this
		' form reads the same way.
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsKlantAdres = gsKlantAdres & vbCrLf & TMPSTR
		Loop
		gsKlantPostcode = LineInput(FNR)
		gsKlantNummer = LineInput(FNR)
		gsKlantAfdeling = LineInput(FNR)

		'2018-2 we gebruiken sindskort op klantniveau geen factuuradresseggeen
		'facturadres meer meer lege factuurvelden meegeven, voor compatibiliteit.

		TMPSTR = LineInput(FNR)
		If TMPSTR = DLIM Then
			gsFactuurBedNaam = LineInput(FNR)
			gsFactuurContTitle = LineInput(FNR)
			gsFactuurContFore = LineInput(FNR)
			gsFactuurContLast = LineInput(FNR)
			gsFactuurAdres = LineInput(FNR)
			Do
				TMPSTR = LineInput(FNR)
				If TMPSTR = DLIM Then Exit Do
				gsFactuurAdres = gsFactuurAdres & vbCrLf & TMPSTR
			Loop
			gsFactuurPostcode = LineInput(FNR)
			gsFactuurNummer = LineInput(FNR)
			gsFactuurDebNummer = LineInput(FNR)
			gsFactuurPrijsExBTW = LineInput(FNR)
			gsFactuurPrijsExBTWTotaal = LineInput(FNR)
			gsFactuurBTW = LineInput(FNR)
			gsFactuurPrijsInBTW = LineInput(FNR)
			' 2016-1 Wens klant export aanpassen.
			gsTelefoon = LineInput(FNR)
		Else
			' 2016-1 Wens klant export aanpassen.
			gsTelefoon = TMPSTR
		End If
		gsFax = LineInput(FNR)
		gsKlantRp = LineInput(FNR)
		gsKlantLand = LineInput(FNR)
		TYPEONDERZOEK = LineInput(FNR)
		gsNaamAsbestBestand = LineInput(FNR)
		gsAnalysesNaamBestand = LineInput(FNR)
		' 20161025: eerder stond hier een check op bestand bestaat.
		' dat is nu verplaatst naar ASBESTRAPPORT_INVENTARISATIE, checkAnalyseMonsters, waar de analysemonsters sowieso worden ingelezen.
		' hier in deze code worden eerder niet alle nodige velden gevuld zodat latere fout dan ontstaat.
		' einde 20161025
		If Trim(gsAnalysesNaamBestand) <> "" Then
			nErr = 0
			' Only the FileOpen is guarded. On failure INITERR sets nErr to 1, and Resume Next
			' continues with the following line, so the check below sees the result.
			On Error GoTo INITERR

			R = FreeFile()
			FileOpen(R, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
			On Error GoTo readfail

			' The first attempt uses the name as stored. The second prefixes gsDirProject by plain
			' concatenation, so that folder must end with a path separator. Q keeps the stored
			' name for the message.
			If nErr = 1 Then 'File does not exist, add full directory path and try again
				Q = gsAnalysesNaamBestand
				gsAnalysesNaamBestand = gsDirProject & gsAnalysesNaamBestand
				nErr = 0

				On Error GoTo INITERR
				R = FreeFile()
				FileOpen(R, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
				On Error GoTo readfail
				If nErr = 1 Then 'tried twice, leave it up to the inspector to add the correct file through the GUI
					' gebruikersinvoer in scherm voor rapportgegevens toelaten.
					Call SetgsMessage("Het analyseresultatenbestand '" + Q + "' dat is opgeslagen in de projectdatabase is niet beschikbaar of het pad ontbreekt. Selecteer het bestand opnieuw via het scherm 'Gegevens over analyseresultaten'. De bestandsnaam wordt leeggemaakt.", MsgBoxStyle.Exclamation, Nothing)
					gsAnalysesNaamBestand = ""
				Else
					' The analysis file is opened only to prove it exists. On success
					' gsAnalysesNaamBestand keeps the prefixed full path.
					FileClose(R)
				End If
			Else
				FileClose(R)
			End If

		End If
		gsFoto = LineInput(FNR)
		gsOpmerkingen = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsOpmerkingen = gsOpmerkingen & vbCrLf & TMPSTR
		Loop
		gsLocatieOmschrijving = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsLocatieOmschrijving = gsLocatieOmschrijving & vbCrLf & TMPSTR
		Loop
		gsBouwGeschiedenis = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsBouwGeschiedenis = gsBouwGeschiedenis & vbCrLf & TMPSTR
		Loop
		gsAfwijkingen = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsAfwijkingen = gsAfwijkingen & vbCrLf & TMPSTR
		Loop
		gsOnvolledigOnderzoek = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsOnvolledigOnderzoek = gsOnvolledigOnderzoek & vbCrLf & TMPSTR
		Loop
		gs0Onderzoek = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gs0Onderzoek = gs0Onderzoek & vbCrLf & TMPSTR
		Loop
		gs0OnderzoekAdvies = LineInput(FNR)
		gsToelBOnderzoek = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsToelBOnderzoek = gsToelBOnderzoek & vbCrLf & TMPSTR
		Loop
		gsBOnderzoekAdvies = LineInput(FNR)
		gsRecenteSanering = LineInput(FNR)
		gsRecenteSaneringText = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsRecenteSaneringText = gsRecenteSaneringText & vbCrLf & TMPSTR
		Loop
		CONCLOC(1) = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			CONCLOC(1) = CONCLOC(1) & vbCrLf & TMPSTR
		Loop
		' Input reads a single delimited value, unlike LineInput, which takes a whole line.
		Input(FNR, STDCONC(1))
		'Geef veld gsSituatieschetsMode vanuit project een eerste keer waarde, maar afpakken met het oog op ouder bestandsformaat
		' 2019-1 Vanaf 2019-1 wordt de waarde van gsSituatieschetsMode weer gesplitst in een sleutel naar de tekeninstructies voor
		' het genereren van de situatieschetsen en in Gisnr.
		' Gisnr is voor de toekomst de sleutel naar de situatieschets zelf.
		Input(FNR, P)

		' From 2019-1 the value packs two numbers: the first digit is the sketch mode and the rest
		' is the inspection number. For example, 312 gives mode 3 and giInspectie 12. Values below
		' 10 come from older projects and hold only the mode.
		If P >= 10 Then
			O = Trim(Str(P))
			gsSituatieschetsMode = Val(Left(O, 1))
			giInspectie = Val(Mid(O, 2))
		Else ' oude projecten met Mode waarden 0 tm 5
			gsSituatieschetsMode = P
			giInspectie = 0
		End If

		' This line is read only to move past it; the value is not used.
		O = LineInput(FNR)
		Input(FNR, gsSituatieschetsNrEmptyPages)
		Input(FNR, giNrFotos)
		If giNrFotos > 0 Then
			' The arrays are sized to the count and filled from index 1, so index 0 stays unused.
			ReDim gsFotoBestand(giNrFotos)
			ReDim gsFotoLegenda(giNrFotos)
			ReDim gsFotoRuimte(giNrFotos)
			For K = 1 To giNrFotos
				gsFotoBestand(K) = LineInput(FNR)
				gsFotoLegenda(K) = LineInput(FNR)
				gsFotoRuimte(K) = LineInput(FNR)
			Next
		End If
		gsRamingSubtotaal = LineInput(FNR)
		gsRamingOnvoorzien = LineInput(FNR)
		TMPSTR = LineInput(FNR)
		' Newer files carry the PDF lists and modes here. In older files this line is already
		' gsRamingTotaal.
		If TMPSTR = DLIM Then
			Input(FNR, giSituatieschetsNrPDF)
			If giSituatieschetsNrPDF > 0 Then
				ReDim gsSituatieschetsPDF(giSituatieschetsNrPDF)
				For K = 1 To giSituatieschetsNrPDF
					gsSituatieschetsPDF(K) = LineInput(FNR)
				Next K
			End If
			Input(FNR, giAnalyseresultatenNrPDF)
			If giAnalyseresultatenNrPDF > 0 Then
				ReDim gsAnalyseresultatenPDF(giAnalyseresultatenNrPDF)
				For K = 1 To giAnalyseresultatenNrPDF
					gsAnalyseresultatenPDF(K) = LineInput(FNR)
				Next K
			End If
			Input(FNR, giAnalyseresultatenMode)
			gsAnalyseresultatenNrEmptyPages = LineInput(FNR)
			Input(FNR, giSMARTNrPDF)
			If giSMARTNrPDF > 0 Then
				ReDim gsSMARTPDF(giSMARTNrPDF)
				For K = 1 To giSMARTNrPDF
					gsSMARTPDF(K) = LineInput(FNR)
				Next K
			End If
			Input(FNR, giSMARTMode)
			gsSMARTNrEmptyPages = LineInput(FNR)
			gsRamingTotaal = LineInput(FNR)
		Else
			gsRamingTotaal = TMPSTR
		End If
		gsRamingHflEuro = LineInput(FNR)
		' The value from the file is always replaced by "2". The line must still be read to keep
		' the position.
		gsRamingHflEuro = "2"
		Input(FNR, giAantalRaming)
		If giAantalRaming > 0 Then
			ReDim gsRamingNaam(giAantalRaming)
			ReDim gsRamingObject(giAantalRaming)
			ReDim gsRamingBeschrijving(giAantalRaming)
			ReDim gsRamingAantal(giAantalRaming)
			ReDim gsRamingEenheid(giAantalRaming)
			ReDim gsRamingPrijsStuk(giAantalRaming)
			ReDim gsRamingPrijsTotaal(giAantalRaming)
			For K = 1 To giAantalRaming
				gsRamingNaam(K) = LineInput(FNR)
				gsRamingObject(K) = LineInput(FNR)
				gsRamingBeschrijving(K) = LineInput(FNR)
				gsRamingAantal(K) = LineInput(FNR)
				gsRamingEenheid(K) = LineInput(FNR)
				gsRamingPrijsStuk(K) = LineInput(FNR)
				gsRamingPrijsTotaal(K) = LineInput(FNR)
			Next
		End If
		Input(FNR, giNrBronnen)
		If giNrBronnen > 0 Then
			ReDim gsBronnenResearch(giNrBronnen)
			For K = 1 To giNrBronnen
				gsBronnenResearch(K) = LineInput(FNR)
			Next
		End If
		Input(FNR, giNrItemsAandacht)
		If giNrItemsAandacht > 0 Then
			ReDim gsItemsAandacht(giNrItemsAandacht)
			For K = 1 To giNrItemsAandacht
				gsItemsAandacht(K) = LineInput(FNR)
			Next
		End If
		Input(FNR, giNrItemsAandachtNiet)
		If giNrItemsAandachtNiet > 0 Then
			ReDim gsItemsAandachtNiet(giNrItemsAandachtNiet)
			For K = 1 To giNrItemsAandachtNiet
				gsItemsAandachtNiet(K) = LineInput(FNR)
			Next
		End If

		'2019-2
		'Gegevens over deze rapportage
		TMPSTR = LineInput(FNR) 'Kalenderveld

		'2019-2
		'Algemene omschrijving
		'Aantal regels omschrijving
		gsProjectOmschrijving = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsProjectOmschrijving = gsProjectOmschrijving & vbCrLf & TMPSTR
		Loop

		'2020-2
		'nieuw veldje in eigen wachtrwg, maar laag op prioriteltenlijst, dus alvast
		'een lijn voorzien bij de export, zodat we voor de huidig gemaakte projecten
		'onthouden dat dit veldje een placeholder is. Het animo ervor bleef vervolgens
		'bij niemand.

		TMPSTR = LineInput(FNR) 'header standaardtekst algemene omschrijving
		If TMPSTR = DLIM Then
			gsProjectOmschrijvingKort = LineInput(FNR)
			gsTypenInventarisatieUitgevoerd = LineInput(FNR)
		Else
			gsTypenInventarisatieUitgevoerd = TMPSTR
		End If

		'2019-1
		'User input scherm Details inventarisatie
		'2020-2
		'opname locatie omschrijving
		gsLokatieAdres = LineInput(FNR)
		Do
			TMPSTR = LineInput(FNR)
			If TMPSTR = DLIM Then Exit Do
			gsLokatieAdres = gsLokatieAdres & vbCrLf & TMPSTR
		Loop
		gsPostcodeLokatie = LineInput(FNR)
		gsPlaatsnaam = LineInput(FNR)
		TMPSTR = LineInput(FNR)
		If TMPSTR = DLIM Then
			gsAanvullendeRubrieken = LineInput(FNR)
			gsNaamInspecteurs = LineInput(FNR)
		Else
			gsNaamInspecteurs = TMPSTR
		End If

		TMPSTR = LineInput(FNR)
		If TMPSTR = DLIM Then
			gsOnderwerpInspectie = LineInput(FNR)
			gsOnderwerpInspectieAnders = LineInput(FNR)
			' nog niet in scherm Details inventarisatie!!! wel in gebruik voor generatie Standaardtekst
			gsOnderwerpInspectieOpmerking = LineInput(FNR)
			gsDatumInspectie = LineInput(FNR)
		Else
			gsDatumInspectie = TMPSTR
		End If
		TMPSTR = LineInput(FNR)
		If TMPSTR = DLIM Then
			gsInventarisatieVolledig = LineInput(FNR)
			' This replaces the gsOpdrachtgever read near the start of the file.
			gsOpdrachtgever = LineInput(FNR)
		Else
			gsOpdrachtgever = TMPSTR
		End If

		'2019-2
		TMPSTR = LineInput(FNR)
		If TMPSTR = DLIM Then
			gsMethodeRisicopunten = LineInput(FNR)
			gsProjectSpecifiekeBeperkingen = LineInput(FNR)
			Do
				TMPSTR = LineInput(FNR)
				If TMPSTR = DLIM Then Exit Do
				' nog niet in scherm Details inventarisatie!!! wel in gebruik voor generatie Standaardtekst
				gsProjectSpecifiekeBeperkingen = gsProjectSpecifiekeBeperkingen & vbCrLf & TMPSTR
			Loop
			' This consumes the line after the restrictions block, so both branches leave TMPSTR
			' holding one consumed line and the next read starts at the record count.
			TMPSTR = LineInput(FNR)
		Else
			'oude export lijntje, maar dit wordt stuk aan stuk
			'opgesplitst bij latere import
			TMPSTR = TMPSTR
		End If
		'2020-1:
		'afvalstromen
		'dit is een mechanisme om de export van info in bepaalde situaties uit te
		'schakelen. V.w.b. de nieuwe import van info waarbij het bij deze situaies
		'blijft zoals het is, vermenigvuldig
		Input(FNR, giNrRecord1) '= import naam nieuwe kolommen, bij import oude kolommen
		RedimVariabelenRecord1()
		NRECORD2 = 0
		If giNrRecord1 > 0 Then
			For I = 1 To giNrRecord1
				' The record header line is skipped.
				TMPSTR = LineInput(FNR)
				gsRuimteNaam(I) = LineInput(FNR)
				gsRuimteOmschrijving(I) = LineInput(FNR)
				Do
					TMPSTR = LineInput(FNR)
					If TMPSTR = DLIM Then Exit Do
					gsRuimteOmschrijving(I) = gsRuimteOmschrijving(I) & vbCrLf & TMPSTR
				Loop
				gsRuimteNaamInspecteur(I) = LineInput(FNR)
				gsRuimteDatumInspectie(I) = LineInput(FNR)
				gsRuimteAfmeting(I) = LineInput(FNR)
				gsRuimteFoto(I) = LineInput(FNR)
				gsRuimteOpmerkingen(I) = LineInput(FNR)
				Do
					TMPSTR = LineInput(FNR)
					If TMPSTR = DLIM Then Exit Do
					gsRuimteOpmerkingen(I) = gsRuimteOpmerkingen(I) & vbCrLf & TMPSTR
				Loop
				CONCLOC(I + 1) = LineInput(FNR)
				Do
					TMPSTR = LineInput(FNR)
					If TMPSTR = DLIM Then Exit Do
					CONCLOC(I + 1) = CONCLOC(I + 1) & vbCrLf & TMPSTR
				Loop
				Input(FNR, STDCONC(I + 1))
				'nieuwe kolomveldjes vanaf 2022-1

				TMPSTR = LineInput(FNR)
				If TMPSTR = DLIM Then
					gsRuimteInvloedBuitenaf(I) = LineInput(FNR)
					gsRuimtePlaatsProduct(I) = LineInput(FNR)
					gsRuimteGebruikRuimte(I) = LineInput(FNR)
					Input(FNR, giNrRecord2(I))
				Else
					' In older files the line just read is the object count itself.
					giNrRecord2(I) = TMPSTR
				End If
				' In projecten waar in de initialisatiefase nog geen objectgegevens zijn toegevoegd zetten we nrec = 0
				If giNrRecord2(I) > NRECORD2 Then
					NRECORD2 = giNrRecord2(I)
					RedimVariabelenRecord2(NRECORD2)
				End If
				If giNrRecord2(I) > 0 Then
					For J = 1 To giNrRecord2(I)
						TMPSTR = LineInput(FNR)
						gsObjectNaam(I, J) = LineInput(FNR)

						'nieuw veldje v.a. 2020-2
						gsObjectOmschrijving(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectOmschrijving(I, J) = gsObjectOmschrijving(I, J) & vbCrLf & TMPSTR
						Loop
						gsObjectHoofdgroep(I, J) = LineInput(FNR)
						gsObjectAspect(I, J) = LineInput(FNR)

						'nieuwe kolomveldjes vanaf 2022-1
						'2021-2
						'wijziging tav invloed buitenlucht
						TMPSTR = LineInput(FNR)
						If TMPSTR = DLIM Then
							gsObjectInvloedBuitenaf(I, J) = LineInput(FNR)
							gsObjectPlaatsProduct(I, J) = LineInput(FNR)
							gsObjectGebruikRuimte(I, J) = LineInput(FNR)
							'nieuwe kolomveldjes vanaf 2023-2
							TMPSTR = LineInput(FNR)
							' Fields added in 2023-2 are nested behind a second DLIM. In both
							' older layouts the line just read is the inspector name.
							If TMPSTR = DLIM Then
								gsObjectTypeSanering(I, J) = LineInput(FNR)
								gsObjectNaamInspecteur(I, J) = LineInput(FNR)
								'einde nieuwe kokomvelden
							Else
								gsObjectNaamInspecteur(I, J) = TMPSTR
							End If
						Else
							gsObjectNaamInspecteur(I, J) = TMPSTR
						End If

						gsObjectDatumInspectie(I, J) = LineInput(FNR)
						gsObjectOppAsbest(I, J) = LineInput(FNR)
						gsObjectInspecteerbaarheid(I, J) = LineInput(FNR)
						gsObjectRedenNietInspecteerbaar(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectRedenNietInspecteerbaar(I, J) = gsObjectRedenNietInspecteerbaar(I, J) & vbCrLf & TMPSTR
						Loop
						' This line is read and not kept.
						TMPSTR = LineInput(FNR)
						gsObjectVermoedenAsbest(I, J) = LineInput(FNR)
						gsObjectBereikbaarheid(I, J) = LineInput(FNR)
						gsObjectBevestiging(I, J) = LineInput(FNR)
						gsObjectRisicoOordeel(I, J) = LineInput(FNR)

						'2018-2
						TMPSTR = LineInput(FNR)
						If TMPSTR = DLIM Then
							gsRisicoklasse(I, J) = LineInput(FNR)
							gsRisicoklasseVoettekst(I, J) = LineInput(FNR)
							gsObjectTypeAsbest(I, J) = LineInput(FNR)
						Else
							' Older files have no risk class, so it is cleared, and the line read
							' is the asbestos type.
							gsRisicoklasse(I, J) = ""
							gsRisicoklasseVoettekst(I, J) = ""
							gsObjectTypeAsbest(I, J) = TMPSTR
						End If

						gsObjectSoortAsbest(I, J) = LineInput(FNR)

						'2018-2
						TMPSTR = LineInput(FNR)

						If TMPSTR = DLIM Then
							gsObjectSaneringsUrgentie(I, J) = LineInput(FNR)
							gsObjectSaneringsUrgentieTekst(I, J) = LineInput(FNR)
							Do
								TMPSTR = LineInput(FNR)
								If TMPSTR = DLIM Then Exit Do
								gsObjectSaneringsUrgentieTekst(I, J) = gsObjectSaneringsUrgentieTekst(I, J) & vbCrLf & TMPSTR
							Loop
							gsObjectOppStructuur(I, J) = LineInput(FNR)
						Else
							' Older files have no urgency fields, so the line read is the surface
							' structure.
							gsObjectSaneringsUrgentie(I, J) = ""
							gsObjectSaneringsUrgentieTekst(I, J) = ""
							gsObjectOppStructuur(I, J) = TMPSTR
						End If


						gsObjectOppConditie(I, J) = LineInput(FNR)
						gsObjectVerwijderingsmethode(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectVerwijderingsmethode(I, J) = gsObjectVerwijderingsmethode(I, J) & vbCrLf & TMPSTR
						Loop
						gsObjectTypeMonsters(I, J) = LineInput(FNR)
						gsObjectOmschrijvingMonsters(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectOmschrijvingMonsters(I, J) = gsObjectOmschrijvingMonsters(I, J) & vbCrLf & TMPSTR
						Loop
						gsObjectMonstergeanalyseerd(I, J) = LineInput(FNR)
						gsObjectFoto(I, J) = LineInput(FNR)
						gsObjectOpmerkingen(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectOpmerkingen(I, J) = gsObjectOpmerkingen(I, J) & vbCrLf & TMPSTR
						Loop
						gsObjectHecht(I, J) = LineInput(FNR)
						M = LineInput(FNR)
						gsObjectBevestigingVermoedenAsbest(I, J) = LineInput(FNR)
						' An empty value or "0" is treated as "1".
						If gsObjectBevestigingVermoedenAsbest(I, J) = "" Or gsObjectBevestigingVermoedenAsbest(I, J) = "0" Then
							gsObjectBevestigingVermoedenAsbest(I, J) = "1"
						End If
						gsObjectOpmerkingConclusie(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectOpmerkingConclusie(I, J) = gsObjectOpmerkingConclusie(I, J) & vbCrLf & TMPSTR
						Loop

						gsObjectOnvoorzien(I, J) = LineInput(FNR)

						gsObjectRisicoKlasseToel(I, J) = LineInput(FNR)
						Do
							TMPSTR = LineInput(FNR)
							If TMPSTR = DLIM Then Exit Do
							gsObjectRisicoKlasseToel(I, J) = gsObjectRisicoKlasseToel(I, J) & vbCrLf & TMPSTR
						Loop
					Next
				End If
			Next
		End If

		' The file is closed before printing, so PRINTAPR works only from the data loaded above.
		FileClose(FNR)
		On Error GoTo 0

		PRINTAPR()

		' Stops normal flow from running into the error handler below.
		Exit Sub

' Reached only through On Error GoTo INITERR.
INITERR:
		nErr = 1
		Resume Next

readfail:
		Dim readErr As Exception = Err.GetException()
		FileClose(FNR)
		Throw readErr

	End Sub

End Module

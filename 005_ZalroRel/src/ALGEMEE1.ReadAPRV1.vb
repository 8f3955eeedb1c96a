Partial Module ALGEMEE1
	
	
	''' <summary>
	''' Reads the project file into the shared fields in its fixed line order, checks the analysis
	''' file, resets the risk fields and prints the overview.
	''' </summary>
	Public Sub READAPRV1()
		
		'----------------------------------------------------------------------------------------------------------------
		'   Datum    :  6 juni 1999
		'   Doel     :  Inladen van matrixgegeven voor overzichtsrapport asbest APR
		'   In       :  'ASBLSS_DAP.DAT' gegevensmatrix
		'               'ASBLSS_PROJ.DAT' Projectbestand
		'----------------------------------------------------------------------------------------------------------------
		
		Dim inp As Object
		Dim A As Object
		Dim dum As String
		Dim Ln As Object
		Dim idum As Object
		Dim XD As Object
		Dim h As Object
		Dim arg2 As Object
		Dim rn As Object
		Dim Wd As Object
		Dim temp As Object
		Dim fln As Object
		Dim pi As Object
		Dim Fc As Object
		Dim n As Object
		Dim iE As Object
		Dim cc As Object
		Dim icy As Object
		Dim iNof As Object
		Dim Wh As Object
		Dim icx As Object
		Dim mxr As Object
		Dim kol As Object
		Dim hs As Object
		Dim ky As Object
		Dim Q As Object
		Dim GWD As Object
		Dim Ltr As Object
		Dim inpdum As String
		Dim giMODE As Integer ' Scherm mode
		Dim FLAG As Object
		
		hs = FreeFile
		'UPGRADE_WARNING: FileOpen-object waarde blijft op andere locatie bewaard. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD2B3-1E57-4CB5-9F33-4AB2FCBE8ED2"'
		FileOpen(hs, PROJECT, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
		On Error GoTo L1
		' The first two lines of the project file are skipped.
		dum = LineInput(hs)
		dum = LineInput(hs)
		PROJAPP = LineInput(hs)
		If Len(PROJAPP) > 0 Then
			' A trailing dot marks PROJAPP as a prefix. With PROJSTEM "123", "A." gives "A.123"
			' and "B" gives "123B".
			If Right(PROJAPP, 1) = "." Then
				gsProjNum = PROJAPP & PROJSTEM
			Else
				gsProjNum = PROJSTEM & PROJAPP
			End If
		Else
			gsProjNum = PROJSTEM
		End If
		STARTDATE = LineInput(hs)
		gsRepdate = LineInput(hs)
		gsOpdrachtgever = LineInput(hs)
		gsLokatieAdres = LineInput(hs)
		gsPlaatsnaam = LineInput(hs)
		gsGemeente = LineInput(hs)
		gsXCoordAlg = LineInput(hs)
		gsYCoordAlg = LineInput(hs)
		gsOppervlak = LineInput(hs)
		gsOppervlakBebouwd = LineInput(hs)
		gsEigenaar = LineInput(hs)
		gsKlantBedNaam = LineInput(hs)
		gsContTitle = LineInput(hs)
		gsContFore = LineInput(hs)
		gsContLast = LineInput(hs)
		gsKlantAdres = LineInput(hs)
		' Multi-line fields continue until a line equal to DLIM. If DLIM is missing, reading runs
		' past the end of the file and raises an error to the caller.
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			gsKlantAdres = gsKlantAdres & vbCrLf & dum
		Loop 
		gsKlantPostcode = LineInput(hs)
		gsKlantNummer = LineInput(hs)
		gsKlantAfdeling = LineInput(hs)
		gsTelefoon = LineInput(hs)
		gsFax = LineInput(hs)
		gsKlantRp = LineInput(hs)
		gsKlantLand = LineInput(hs)
		TYPEONDERZOEK = LineInput(hs)
		gsNaamAsbestBestand = LineInput(hs)
		gsAnalysesNaamBestand = LineInput(hs)
		' A blank name skips the check entirely and keeps the blank value.
		If Trim(gsAnalysesNaamBestand) <> "" Then
			FLAG = 0
			' Errors from this open go to L0. On Error GoTo L1 right after it restores the read's error
			' handling for the rest of the read.
			On Error GoTo L0
			cc = FreeFile
			'UPGRADE_WARNING: FileOpen-object waarde blijft op andere locatie bewaard. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD2B3-1E57-4CB5-9F33-4AB2FCBE8ED2"'
			FileOpen(cc, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
			On Error GoTo L1
			If FLAG = 1 Then
				' arg2 keeps the name as stored, so the message shows that name and not the one
				' with the project folder in front.
				arg2 = gsAnalysesNaamBestand
				' Second attempt prefixes gsDirProject, for names stored without a folder. If this
				' also fails, the name is cleared.
				gsAnalysesNaamBestand = gsDirProject & gsAnalysesNaamBestand
				FLAG = 0
				On Error GoTo L0
				cc = FreeFile
				'UPGRADE_WARNING: FileOpen-object waarde blijft op andere locatie bewaard. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD2B3-1E57-4CB5-9F33-4AB2FCBE8ED2"'
				FileOpen(cc, gsAnalysesNaamBestand, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
				On Error GoTo L1
				If FLAG = 1 Then
					Call SetgsMessage("Het analyseresultatenbestand '" + arg2 + "' dat is opgeslagen in de projectdatabase is niet beschikbaar of het pad ontbreekt. Selecteer het bestand opnieuw via het scherm 'Gegevens over analyseresultaten'. De bestandsnaam wordt leeggemaakt.", MsgBoxStyle.Exclamation, Nothing)
					gsAnalysesNaamBestand = ""
				Else
					'UPGRADE_WARNING: Close werd opgewaardeerd naar FileSystem.FileClose. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED5EF3-D08F-4FCF-A13D-48587DB1A2CD"'
					FileClose(cc)
				End If
			Else
				'UPGRADE_WARNING: Close werd opgewaardeerd naar FileSystem.FileClose. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED5EF3-D08F-4FCF-A13D-48587DB1A2CD"'
				FileClose(cc)
			End If
		End If
		gsFoto = LineInput(hs)
		gsOpmerkingen = LineInput(hs)
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			gsOpmerkingen = gsOpmerkingen & vbCrLf & dum
		Loop 
		gsBouwGeschiedenis = LineInput(hs)
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			gsBouwGeschiedenis = gsBouwGeschiedenis & vbCrLf & dum
		Loop 
		gsRecenteSanering = LineInput(hs)
		gsRecenteSaneringText = LineInput(hs)
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			gsRecenteSaneringText = gsRecenteSaneringText & vbCrLf & dum
		Loop 
		CONCLOC(1) = LineInput(hs)
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			CONCLOC(1) = CONCLOC(1) & vbCrLf & dum
		Loop 
		'UPGRADE_WARNING: Input werd opgewaardeerd naar STDCONC(). Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Input(hs, STDCONC(1))
		'UPGRADE_WARNING: Input werd opgewaardeerd naar giMODE. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Input(hs, giMODE)
		' Two or more digits pack two settings: the first digit is the sketch mode and the rest is
		' the inspection number. For example, 23 gives mode 2 and inspection 3. A value below 10
		' is the mode alone, with inspection 0.
		If giMODE >= 10 Then
			' Str puts a leading space before a positive number; Trim removes it so that Left
			' takes the first digit.
			A = Trim(Str(giMODE))
			gsSituatieschetsMode = Val(Left(A, 1))
			giInspectie = Val(Mid(A, 2))
		Else
			gsSituatieschetsMode = giMODE
			giInspectie = 0
		End If
		
		' Line is read and discarded so the following reads stay aligned with the fixed file
		' layout.
		A = LineInput(hs)
		' 20120926 gsSituatieschetsNrEmptyPages weer toegevoegd
		'UPGRADE_WARNING: Input werd opgewaardeerd naar gsSituatieschetsNrEmptyPages. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Input(hs, gsSituatieschetsNrEmptyPages)
		
		'UPGRADE_WARNING: Input werd opgewaardeerd naar giNrFotos. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Input(hs, giNrFotos)
		If giNrFotos > 0 Then
			' Indices run from 1 to giNrFotos; element 0 stays unused. With zero photos the arrays
			' are not resized.
			ReDim gsFotoBestand(giNrFotos)
			ReDim gsFotoLegenda(giNrFotos)
			ReDim gsFotoRuimte(giNrFotos)
			For idum = 1 To giNrFotos
				gsFotoBestand(idum) = LineInput(hs)
				gsFotoLegenda(idum) = LineInput(hs)
				gsFotoRuimte(idum) = LineInput(hs)
			Next idum
		End If
		
		dum = LineInput(hs)
		gsProjectOmschrijving = LineInput(hs)
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			gsProjectOmschrijving = gsProjectOmschrijving & vbCrLf & dum
		Loop 
		gsTypenInventarisatieUitgevoerd = LineInput(hs)
		' Overwrites the location address read near the top. The same happens to gsPlaatsnaam and
		' gsOpdrachtgever below, so the values from this later section win.
		gsLokatieAdres = LineInput(hs)
		Do 
			dum = LineInput(hs)
			If dum = DLIM Then Exit Do
			gsLokatieAdres = gsLokatieAdres & vbCrLf & dum
		Loop 
		gsPostcodeLokatie = LineInput(hs)
		gsPlaatsnaam = LineInput(hs)
		gsNaamInspecteurs = LineInput(hs)
		gsDatumInspectie = LineInput(hs)
		gsOpdrachtgever = LineInput(hs)
		dum = LineInput(hs)
		'UPGRADE_WARNING: Input werd opgewaardeerd naar giNrRecord1. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		Input(hs, giNrRecord1)
		' Room arrays are sized after giNrRecord1 is known and before any room is read.
		RedimVariabelenRecord1()
		GWD = 0
		If giNrRecord1 > 0 Then
			For rn = 1 To giNrRecord1
				dum = LineInput(hs)
				gsRuimteNaam(rn) = LineInput(hs)
				gsRuimteOmschrijving(rn) = LineInput(hs)
				Do 
					dum = LineInput(hs)
					If dum = DLIM Then Exit Do
					gsRuimteOmschrijving(rn) = gsRuimteOmschrijving(rn) & vbCrLf & dum
				Loop 
				gsRuimteNaamInspecteur(rn) = LineInput(hs)
				gsRuimteDatumInspectie(rn) = LineInput(hs)
				gsRuimteAfmeting(rn) = LineInput(hs)
				gsRuimteFoto(rn) = LineInput(hs)
				gsRuimteOpmerkingen(rn) = LineInput(hs)
				Do 
					dum = LineInput(hs)
					If dum = DLIM Then Exit Do
					gsRuimteOpmerkingen(rn) = gsRuimteOpmerkingen(rn) & vbCrLf & dum
				Loop 
				' CONCLOC and STDCONC use index 1 for the project, set earlier, so room rn is
				' stored at rn + 1.
				CONCLOC(rn + 1) = LineInput(hs)
				Do 
					dum = LineInput(hs)
					If dum = DLIM Then Exit Do
					CONCLOC(rn + 1) = CONCLOC(rn + 1) & vbCrLf & dum
				Loop 
				'UPGRADE_WARNING: Input werd opgewaardeerd naar STDCONC(rn + 1). Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				Input(hs, STDCONC(rn + 1))
				'UPGRADE_WARNING: Input werd opgewaardeerd naar giNrRecord2(rn). Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				Input(hs, giNrRecord2(rn))
				' GWD is the largest object count seen so far. The object arrays are
				' re-dimensioned only when this room has more objects than every earlier room, and
				' before any of its objects are stored.
				If giNrRecord2(rn) > GWD Then
					GWD = giNrRecord2(rn)
					'UPGRADE_WARNING: Couldn't resolve default property of object GWD. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					RedimVariabelenRecord2(GWD)
				End If
				If giNrRecord2(rn) > 0 Then
					For Wd = 1 To giNrRecord2(rn)
						dum = LineInput(hs)
						gsObjectNaam(rn, Wd) = LineInput(hs)
						gsObjectOmschrijving(rn, Wd) = LineInput(hs)
						Do 
							dum = LineInput(hs)
							If dum = DLIM Then Exit Do
							gsObjectOmschrijving(rn, Wd) = gsObjectOmschrijving(rn, Wd) & vbCrLf & dum
						Loop 
						gsObjectHoofdgroep(rn, Wd) = LineInput(hs)
						gsObjectAspect(rn, Wd) = LineInput(hs)
						gsObjectNaamInspecteur(rn, Wd) = LineInput(hs)
						gsObjectDatumInspectie(rn, Wd) = LineInput(hs)
						gsObjectOppAsbest(rn, Wd) = LineInput(hs)
						gsObjectInspecteerbaarheid(rn, Wd) = LineInput(hs)
						gsObjectRedenNietInspecteerbaar(rn, Wd) = LineInput(hs)
						Do 
							dum = LineInput(hs)
							If dum = DLIM Then Exit Do
							gsObjectRedenNietInspecteerbaar(rn, Wd) = gsObjectRedenNietInspecteerbaar(rn, Wd) & vbCrLf & dum
						Loop 
						dum = LineInput(hs)
						gsObjectVermoedenAsbest(rn, Wd) = LineInput(hs)
						gsObjectBereikbaarheid(rn, Wd) = LineInput(hs)
						gsObjectBevestiging(rn, Wd) = LineInput(hs)
						gsObjectRisicoOordeel(rn, Wd) = LineInput(hs)
						gsObjectTypeAsbest(rn, Wd) = LineInput(hs)
						gsObjectSoortAsbest(rn, Wd) = LineInput(hs)
						gsObjectOppStructuur(rn, Wd) = LineInput(hs)
						gsObjectOppConditie(rn, Wd) = LineInput(hs)
						gsObjectVerwijderingsmethode(rn, Wd) = LineInput(hs)
						Do 
							dum = LineInput(hs)
							If dum = DLIM Then Exit Do
							gsObjectVerwijderingsmethode(rn, Wd) = gsObjectVerwijderingsmethode(rn, Wd) & vbCrLf & dum
						Loop 
						gsObjectTypeMonsters(rn, Wd) = LineInput(hs)
						gsObjectOmschrijvingMonsters(rn, Wd) = LineInput(hs)
						Do 
							dum = LineInput(hs)
							If dum = DLIM Then Exit Do
							gsObjectOmschrijvingMonsters(rn, Wd) = gsObjectOmschrijvingMonsters(rn, Wd) & vbCrLf & dum
						Loop 
						gsObjectMonstergeanalyseerd(rn, Wd) = LineInput(hs)
						gsObjectFoto(rn, Wd) = LineInput(hs)
						gsObjectOpmerkingen(rn, Wd) = LineInput(hs)
						Do 
							dum = LineInput(hs)
							If dum = DLIM Then Exit Do
							gsObjectOpmerkingen(rn, Wd) = gsObjectOpmerkingen(rn, Wd) & vbCrLf & dum
						Loop 
						gsObjectHecht(rn, Wd) = LineInput(hs)
					Next Wd
				End If
			Next rn
		End If
		'UPGRADE_WARNING: Close werd opgewaardeerd naar FileSystem.FileClose. Klik hier voor meer informatie. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED5EF3-D08F-4FCF-A13D-48587DB1A2CD"'
		FileClose(hs)
		On Error GoTo 0
		' Runs after the file is closed, so the risk fields below always start from these fixed
		' values whatever the file held.
		gsMethodeRisicopunten = "1998"
		If giNrRecord1 > 0 Then
			For rn = 1 To giNrRecord1
				gsRuimteInvloedBuitenaf(rn) = ""
				gsRuimtePlaatsProduct(rn) = ""
				gsRuimteGebruikRuimte(rn) = ""
				If giNrRecord2(rn) > 0 Then
					For Wd = 1 To giNrRecord2(rn)
						' Eight-character value, set for every object; the other two fields are
						' left empty.
						gsObjectInvloedBuitenaf(rn, Wd) = "00000000"
						gsObjectPlaatsProduct(rn, Wd) = ""
						gsObjectGebruikRuimte(rn, Wd) = ""
					Next Wd
				End If
			Next rn
		End If
		gsProjectSpecifiekeBeperkingen = ""
		Call PRINTAPR()
		' Leaves before L0, so the handler is reached only through an error jump.
		Exit Sub
' Error target for the two open attempts only. A failed FileOpen sets FLAG to 1 and resumes on the
' line after it, so the caller sees the failure through FLAG and no error is raised.
L0: 
		FLAG = 1
		Resume Next
' Error target for the rest of the read: closes the project file and passes the error on.
L1:
		Dim ex As Exception = Err.GetException()
		FileClose(hs)
		Throw ex
	End Sub

End Module

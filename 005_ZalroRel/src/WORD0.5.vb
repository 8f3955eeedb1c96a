Imports Microsoft.Office.Interop

Partial Module WORD0

    Private SUBSCTNUM As Integer

    ''' <summary>
    ''' Splits one script line into RUBRIEK(1) to RUBRIEK(n) and returns n. Only text that ends in
    ''' a "|" is a field, so "KOP|A|B" gives 2 fields. RUBRIEK(1), the key, is trimmed and
    ''' upper-cased. Returns MAXFLD + 1 when the line holds more than MAXFLD fields.
    ''' </summary>
    Private Function SplitScriptRegel(ByVal R1 As String, ByRef RUBRIEK() As String, ByVal MAXFLD As Integer) As Integer
        Dim ISEP, ISP1, ISP2 As Integer
        ISP1 = 1
        Do
            ISP2 = InStr(ISP1, R1, "|", CompareMethod.Binary)
            If ISP2 < ISP1 Then Exit Do
            If ISEP = MAXFLD Then Return MAXFLD + 1
            ISEP = ISEP + 1
            RUBRIEK(ISEP) = Mid$(R1, ISP1, ISP2 - ISP1)
            ISP1 = ISP2 + 1
        Loop
        RUBRIEK(1) = UCase(Trim(RUBRIEK(1)))
        Return ISEP
    End Function

    ''' <summary>
    ''' Checks a "|"-separated script file. IPASS 4 checks each line's key against RECCODE and
    ''' RECCODEUK and its number of fields against REQRUB; IPASS 3 validates the data each key
    ''' needs with VALIDEERSCRCOMS. IERR on return: 0 ok, 1 more than MAXFLD fields or a failed
    ''' validation, 2 unknown key or unsupported pass, 3 more fields than REQRUB allows, 4 the
    ''' script could not be opened. Blank lines and lines starting with "'" are skipped.
    ''' </summary>
    Public Sub WWSCRIPT(ByVal IPASS As Integer, ByVal SCRFILE As String, ByRef IERR As Integer, ByVal WAIT As Boolean)
        Const MAXLEN As Integer = 400
        Const MAXFLD As Integer = 50
        Static CRDMSG(MAXFLD + 1) As String
        Dim R1 As String
        Dim ISEP As Integer
        Dim IRGKEY As Integer
        Dim FNR As Integer

        IERR = 0
        FNR = FreeFile()
        On Error GoTo L2
        FileOpen(FNR, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        If IERR <> 0 Then
            Call TRANSMSG(196, SCRFILE, "", "")
            IERR = 4
            Exit Sub
        End If

        Do While Not EOF(FNR)
            R1 = Trim(LineInput(FNR))
            IRGKEY = IRGKEY + 1
            If R1 = "" Or Left$(R1, 1) = "'" Then Continue Do

            ISEP = SplitScriptRegel(R1, CRDMSG, MAXFLD)
            If ISEP > MAXFLD And IPASS <> 3 Then
                Call TRANSMSG(187, SCRFILE, Str(IRGKEY), Str(MAXFLD))
                IERR = 1
                FileClose(FNR)
                Exit Sub
            End If

            If IPASS = 3 Then
                For Iy As Integer = 1 To MAXLEN
                    If (CRDMSG(1) = RECCODE(Iy) Or CRDMSG(1) = RECCODEUK(Iy)) And ISEP <= REQRUB(Iy) Then
                        For Iz As Integer = ISEP + 1 To REQRUB(Iy)
                            CRDMSG(Iz) = ""
                        Next
                        VALIDEERSCRCOMS(Iy, RECCODE, RECCODEUK, REQRUB, CRDMSG, IERR)
                        If IERR = 1 Then
                            FileClose(FNR)
                            Exit Sub
                        End If
                    End If
                Next
            ElseIf IPASS = 4 Then
                Dim lbFound As Boolean = False
                For Iy As Integer = 1 To MAXLEN
                    If CRDMSG(1) = RECCODE(Iy) Or CRDMSG(1) = RECCODEUK(Iy) Then
                        If ISEP > REQRUB(Iy) Then
                            Call TRANSMSG(191, SCRFILE, Str(IRGKEY) & " (" & RECCODE(Iy) & ")", "")
                            IERR = 3
                            FileClose(FNR)
                            Exit Sub
                        End If
                        lbFound = True
                        Exit For
                    End If
                Next
                If Not lbFound Then
                    Call TRANSMSG(195, SCRFILE, Str(IRGKEY) & " (" & R1 & ")", "")
                    IERR = 2
                    FileClose(FNR)
                    Exit Sub
                End If
            Else
                Call TRANSMSG(195, SCRFILE, Str(IRGKEY), "")
                IERR = 2
                FileClose(FNR)
                Exit Sub
            End If
        Loop
        FileClose(FNR)
        System.Windows.Forms.Application.DoEvents()
        Exit Sub
L2:
        IERR = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the report: opens a new Word document, carries out each line of the checked script
    ''' SCRFILE in order and saves the document under the name from the command line, or else as
    ''' the project stem with ".docx" in the project folder. IFout is 1 when the script cannot be
    ''' read or Word fails.
    ''' </summary>
    Public Sub WWGO(ByRef IFout As Integer, ByRef WAIT As Boolean)
        Dim RUBRIEK(51) As String
        Dim R1, lsDoc As String
        Dim ISEP, FNR As Integer

        IFout = 0
        HSNUM = 0 : SCTNUM = 0 : SUBSCTNUM = 0
        objWdApp = New Word.Application
        objWdDoc = objWdApp.Documents.Add()

        FNR = FreeFile()
        FileOpen(FNR, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Do While Not EOF(FNR)
            R1 = Trim(LineInput(FNR))
            If R1 = "" Or Left$(R1, 1) = "'" Then Continue Do
            Array.Clear(RUBRIEK, 0, RUBRIEK.Length)
            ISEP = SplitScriptRegel(R1, RUBRIEK, 50)
            For Iy As Integer = 1 To 400
                If RUBRIEK(1) = RECCODE(Iy) Or (RUBRIEK(1) <> "" And RUBRIEK(1) = RECCODEUK(Iy)) Then
                    For Iz As Integer = 0 To RUBRIEK.Length - 1
                        If RUBRIEK(Iz) Is Nothing Then RUBRIEK(Iz) = ""
                    Next
                    If gbMakeDataDump Then ToDump("WWGO " & R1)
                    WWREGEL(RECCODE(Iy), RUBRIEK)
                    Exit For
                End If
            Next
        Loop
        FileClose(FNR)

        lsDoc = gsDocNameFromCommandline
        If Trim(lsDoc) = "" Then lsDoc = ProperPath(gsDirProject) & PROJSTEM & ".docx"
        If gbSaveAsPDF Then lsDoc = IO.Path.ChangeExtension(lsDoc, ".pdf")
        objWdDoc.SaveAs2(lsDoc, If(gbSaveAsPDF, 17, 16))
        objWdDoc.Close()
        objWdApp.Quit()
        objWdDoc = Nothing
        objWdApp = Nothing
    End Sub

    ''' <summary>
    ''' Carries out one script line. Simple keys write a project value with PlaatsSimple:
    ''' RUBRIEK(2) "1" adds a line break and RUBRIEK(3) is the text used when the value is empty.
    ''' Other keys call the routine that writes that part; a key with no routine writes nothing.
    ''' </summary>
    Private Sub WWREGEL(ByVal lsKey As String, ByRef RUBRIEK() As String)
        Select Case lsKey
            Case "TEKST"
                PLAATSTEKSTALGEMEEN(RUBRIEK(2), "", "1", WAIT)
            Case "PAGINA"
                LKE("[InsertPageBreak]")
            Case "ALINEA", "REGEL"
                LKE("[InsertPara]")
            Case "HOOFDSTUK", "SECTIE", "SUBSECTIE"
                OPMAAKKOPJESWW("1", If(lsKey = "HOOFDSTUK", "1", If(lsKey = "SECTIE", "2", "3")), HSNUM, SCTNUM, SUBSCTNUM)
                OUTSTR(Trim(RUBRIEK(2)) & "~", WAIT)
                LKE("[Style ""Normal""]")
            Case "VET"
                LKE("[Bold " & If(Trim(RUBRIEK(2)) = "0", "0", "1") & "]")
            Case "LOCATIE" : PlaatsSimple(gsLokatieAdres, RUBRIEK)
            Case "PLAATSNAAM" : PlaatsSimple(gsPlaatsnaam, RUBRIEK)
            Case "GEMEENTE" : PlaatsSimple(gsGemeente, RUBRIEK)
            Case "AUTEUR" : PlaatsSimple(gsAuteur, RUBRIEK)
            Case "REPORTDATE" : PlaatsSimple(gsRepdate, RUBRIEK)
            Case "DATUMUITVOERING" : PlaatsSimple(STARTDATE, RUBRIEK)
            Case "DATUMVANDAAG" : PlaatsSimple(Format(Now, "dd-MM-yyyy"), RUBRIEK)
            Case "KLANTNAAM" : PlaatsSimple(gsKlantBedNaam, RUBRIEK)
            Case "KLANTADRES" : PlaatsSimple(gsKlantAdres, RUBRIEK)
            Case "KLANTPOSTCODE" : PlaatsSimple(gsKlantPostcode, RUBRIEK)
            Case "CONTACTPERSOON" : PlaatsSimple(Trim(gsContTitle & " " & gsContFore & " " & gsContLast), RUBRIEK)
            Case "PROJECTNUMMER" : PlaatsSimple(gsProjNum, RUBRIEK)
            Case "PROJECTOMSCHRIJVING" : PlaatsSimple(gsProjectOmschrijving, RUBRIEK)
            Case "OPDRACHTGEVER" : PlaatsSimple(gsOpdrachtgever, RUBRIEK)
            Case "EIGENAAR" : PlaatsSimple(gsEigenaar, RUBRIEK)
            Case "TYPEONDERZOEK" : PlaatsSimple(TYPEONDERZOEK, RUBRIEK)
            Case "OPPERVLAKTE" : PlaatsSimple(gsOppervlak, RUBRIEK)
            Case "OPPERVLAKTEBEBOUWD" : PlaatsSimple(gsOppervlakBebouwd, RUBRIEK)
            Case "BESCHRIJVINGLOCATIE" : PlaatsSimple(gsLocatieOmschrijving, RUBRIEK)
            Case "BOUWGESCHIEDENIS" : PlaatsSimple(gsBouwGeschiedenis, RUBRIEK)
            Case "AFWIJKINGEN" : PlaatsSimple(gsAfwijkingen, RUBRIEK)
            Case "ONVOLLEDIGONDERZOEK" : PlaatsSimple(gsOnvolledigOnderzoek, RUBRIEK)
            Case "OPMERKINGEN" : OpmerkingenWW(RUBRIEK(2), RUBRIEK(3), RUBRIEK(4), WAIT)
            Case "DOELRAPPORT" : DoelRapportWW(RUBRIEK, WAIT)
            Case "DOELRAPPORTTABEL" : DoelRapportTabelWW(RUBRIEK, WAIT)
            Case "OMVANGONDERZOEK" : OmvangOnderzoekWW(RUBRIEK, WAIT)
            Case "OMVANGONDERZOEKTABEL" : OmvangOnderzoekTabelWW(RUBRIEK, WAIT)
            Case "RISICOBEOORDELING" : RisicoBeoordelingWW(RUBRIEK, WAIT)
            Case "VERVOLGAANPAK" : VervolgAanpakWW(RUBRIEK)
            Case "TYPEINVENTARISATIETABEL" : TypeInventarisatieVlgsNormWW(RUBRIEK, WAIT)
            Case "TYPE0ONDERZOEKADVIESTABEL" : Type0OnderzoekAdviesTabel(RUBRIEK, WAIT)
            Case "TYPEBONDERZOEKFOTOBIJLAGE" : TYPEBONDERZOEKFOTOBIJLAGE(RUBRIEK, WAIT)
            Case "DESKRESEARCHBIJLAGEFORMULIER" : DeskresearchBijlageFormulierWW(RUBRIEK, WAIT)
            Case "DESKRESEARCHBRONNEN" : DeskresearchBronnenWW(RUBRIEK, WAIT)
            Case "DESKRESEARCHBRONNENTABEL" : DeskresearchBronnenTabelWW(RUBRIEK, WAIT)
            Case "EERDERUITGEVOERDONDERZOEKTABEL" : EerderUitgevoerdOnderzoekTabelWW(RUBRIEK, WAIT)
            Case "FACTUURPRIJZENTABEL" : FactuurPrijzenTabelWW(RUBRIEK, WAIT)
            Case "DOELVANHETONDERZOEK" : DoelVanHetOnderzoekTabelWW(RUBRIEK, WAIT)
            Case "DIGITALEINFORMATIEDRAGERS" : DigitaleInformatieDragersTabelWW(RUBRIEK, WAIT)
            Case "VALIDATIEMETINGEN" : ValidatieMetingenTabelWW(RUBRIEK, SUBSCTNUM, WAIT)
            Case "GENOMENMONSTERSRESULTAATTEKST" : GenomenAsbestMonstersResultaatTextueel(RUBRIEK, WAIT)
            Case "LABNAAM" : LaboNaamWW(RUBRIEK, WAIT)
            Case "XCOORDINAAT" : PlaatsSimple(gsXCoordAlg, RUBRIEK)
            Case "YCOORDINAAT" : PlaatsSimple(gsYCoordAlg, RUBRIEK)
            Case "FACTUURNUMMER" : PlaatsSimple(gsFactuurNummer, RUBRIEK)
            Case "FACTUURPRIJSTOTAALEXCLBTW" : PlaatsSimpleBedrag(gsFactuurPrijsExBTWTotaal, RUBRIEK)
            Case "FACTUURPRIJSTOTAALINCLBTW" : PlaatsSimpleBedrag(gsFactuurPrijsInBTW, RUBRIEK)
            Case "FACTUURBTW" : PlaatsSimpleBedrag(gsFactuurBTW, RUBRIEK)
            Case "RISICOKLASSENAANTAL" : RisicoKlassenAantalWW(RUBRIEK)
            Case "UITSLUITINGENENBEPERKINGENTABEL" : UitsluitingenEnBeperkingenTabelWW(RUBRIEK)
            Case "ONDERZOCHTERUIMTENTABEL" : OnderzochteRuimtenTabelWW("", RUBRIEK)
            Case "FOTOPROJECT" : FotoProjectWW("", RUBRIEK, WAIT)
            Case "FOTOPROJECTALL" : FotoProjectWW("ALL", RUBRIEK, WAIT)
            Case "MACRO" : LKE("[ToolsMacro .Name=""" & Trim(RUBRIEK(2)) & """, .Run]")
        End Select
    End Sub

End Module

' Builds the exposure-registration parts of a generated document from one input file. READAPRV25
' must run first: it loads every line of the file named by ObjAprName into the shared list
' gsBLOData, and every other public routine reads only that list. Records whose Getfield position
' 1 is "1" supply the title, the begin and end dates and TYPEONDERZOEK. Records whose position 1
' is "2" carry one inspector name each, plus numeric values that CalculateData sums per inspector.
' The routines send text through OUTSTR and bracketed command strings through LKE, steered by the
' RUBRIEK settings array.
Imports ZalroRel.ALGEMEE1

Module modBlootstelling
    ''' <summary>
    ''' Holds one inspector's totals for the table. Positions 77 to 82 of that inspector's type "2"
    ''' records are summed into it. Because it is a Structure, a copy taken from a list must be
    ''' written back for a change to stay.
    ''' </summary>
    Private Structure BlootstellingRegistratie_struct
        Public Inspecteur As String
        ''' <summary>
        ''' Sum of Getfield position 77; table column 2 shows it, formatted by GetFormatedMinutes.
        ''' </summary>
        Public AsbestHoudendTijdTotaal As Integer
        ''' <summary>
        ''' Sum of position 78, shown in column 3.
        ''' </summary>
        Public NietAsbestHoudendTijdTotaal As Integer
        ''' <summary>
        ''' Sum of position 79, shown in column 4. It is read from the record, not computed from the
        ''' two fields above.
        ''' </summary>
        Public TijdTotaal As Integer
        ''' <summary>
        ''' Sums of positions 80, 81 and 82 fill this and the next two fields, shown unformatted in
        ''' columns 5, 6 and 7.
        ''' </summary>
        Public AsbestHoudendAantalMonstersTotaal As Integer
        Public NietAsbestHoudendAantalMonstersTotaal As Integer
        Public AantalMonstersTotaal As Integer
    End Structure
    ''' <summary>
    ''' Replaces gsBLOData with a fresh list on each call, so data from an earlier file does not
    ''' carry over. The StreamReader is opened by path, so a missing file raises an exception before
    ''' the list is filled.
    ''' </summary>
    Public Sub READAPRV25()

        Dim LeesRegel As String

        'gsBLOData hoofdlijst initialisatie
        gsBLOData = New List(Of String)

        ' The Using block closes the reader even if Getfield throws while reading.
        Using rGegevens As New IO.StreamReader(ObjAprName)
            LeesRegel = rGegevens.ReadLine()

            ' ReadLine returns Nothing only at end of file, so empty lines are kept and reading
            ' continues past them.
            Do Until LeesRegel Is Nothing
                ' Every line is stored, including lines of unknown type. Filtering by record type
                ' happens later, in each consumer.
                gsBLOData.Add(LeesRegel)
                '-------------------------------------------------------
                IF (Getfield(LeesRegel, 1) = "1") THEN
                    ' There is no Exit Do, so when several type "1" records exist, TYPEONDERZOEK
                    ' keeps position 5 of the last one.
                    TYPEONDERZOEK = Getfield(LeesRegel, 5)
                END IF
                LeesRegel = rGegevens.ReadLine()
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Writes position 2 of the first type "1" record, with RUBRIEK(4) in front and RUBRIEK(5)
    ''' behind, each joined by one space. With no such record, only the prefix and suffix (if any)
    ''' are written.
    ''' </summary>
    Public Sub BlootstellingsRegiestratieTitelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim TEK As String = ""

        For Each vasbestlijst As String In gsBLOData
            ' Exit For makes the first type "1" record win here. READAPRV25 lets the last one win
            ' for TYPEONDERZOEK.
            If Getfield(vasbestlijst, 1) = "1" Then
                TEK = Getfield(vasbestlijst, 2)
                Exit For
            End If
        Next

        If Not String.IsNullOrEmpty(RUBRIEK(4)) Then TEK = RUBRIEK(4) & " " & TEK
        If Not String.IsNullOrEmpty(RUBRIEK(5)) Then TEK = TEK & " " & RUBRIEK(5)
        Call OUTSTR(TEK, WAIT)
        '-------------------------------------------------------------------------------
        IF (TRIM(RUBRIEK(2)) = "1") THEN
            Dim tpen As String = "~"
            Call OUTSTR(tpen, WAIT)
        END IF
    End Sub
    ''' <summary>
    ''' Lists each inspector once, in the order of first appearance among the type "2" records. The
    ''' names go through SetFormatTextWithPipeForMessage and then PlaatsSimple, with RUBRIEK passed
    ''' on.
    ''' </summary>
    Public Sub BlootstellingsRegiestratieInspecteursWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)


        Dim InspecteurNamenLijst As New List(Of String)
        Dim InspecteurNaam = ""
        Dim datalijst As New List(Of BlootstellingRegistratie_struct)
        'laden van de namen lijst
        For Each vasbestlijst As String In gsBLOData
            If Getfield(vasbestlijst, 1) = "2" Then
                InspecteurNaam = Getfield(vasbestlijst, 2)
                ' Contains compares exactly, so names differing only in case or spacing count as
                ' different inspectors.
                If Not InspecteurNamenLijst.Contains(InspecteurNaam) Then InspecteurNamenLijst.Add(InspecteurNaam)
            End If
        Next

        ' Example: names A and B give "|A|B|". Every name is enclosed by pipes before formatting.
        Dim Teks As String = "|"
        For Each naam As String In InspecteurNamenLijst
            Teks = Teks & naam & "|"
        Next

        Dim nText As String = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(Teks, "")


        'list toevoegen
        If (nText <> "" And RUBRIEK(4) <> "") Then nText = RUBRIEK(4) & " " & nText
        If (nText <> "" And RUBRIEK(5) <> "") Then nText = nText & " " & RUBRIEK(5)

        'raplace vervangen teken naar spatie/witruimte
        nText = Replace(nText, "[SPACE]", " ")

        PlaatsSimple(nText, RUBRIEK)
        '-------------------------------------------------------------------------------

    End Sub
    ''' <summary>
    ''' Writes the per-inspector table. RUBRIEK(2) is intro text, (3) spacing, (4) font size, (5)
    ''' width choice, (6) column visibility, (7) macro name, (8) empty-table text, (10) column order
    ''' and (11) time unit. First the visible columns and their widths are chosen. Then the
    ''' emptiness rule decides between plain text and a table. A table gets a header row, then one
    ''' row per inspector, in the column order of the picklist.
    ''' </summary>
    Public Sub BlootstellingsRegiestratietabelWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        '-------------------------------------------------------------------------------
        Dim FONT As String = ""
        Dim Spacer As String = ""
        Dim LETTERTYPEGROOTTE As Short
        Dim AANTRIJ As Short
        Dim i1, i2 As String
        Dim Mogelijkheid As String
        Dim q0() As String
        Dim p2 As String
        Dim p4 As String
        Dim BREEDTE0 As Double
        Dim BREEDTE2 As Double
        Dim BREEDTE3 As Double
        Dim BREEDTE4 As Double
        Dim BREEDTE5 As Double
        Dim BREEDTE6 As Double
        Dim BREEDTE7 As Double
        Dim BREEDTE8 As Double
        Dim BREEDTE9 As Double
        Dim BREEDTET As String = ""
        Dim STAGE As Short
        Dim BREEDTES As Double
        Dim LOOPTAB As Boolean
        Dim TEKS As String
        Dim FIRSTLOOP As Boolean
        Dim inleiding As String
        Dim TABTEKS1 As String
        Dim TABBREEDTE1 As String

        Dim iDim As Integer
        Dim iMergeRows As Integer = 0

        '-----------------------------------------------------------------------------
        iMergeRows = 0
        REDIM q0(iMergeRows)


        ' Data has one entry per distinct inspector. Its count is the starting row count, before
        ' the note rows are added below.
        Dim Data As List(Of BlootstellingRegistratie_struct) = CalculateData(RUBRIEK)


        Dim NROFROW As Short
        Dim Alfa1, Alfa2 As String
        NROFROW = Data.Count
        '--------------------------------------------------------------------------------
        inleiding = RUBRIEK(2)
        Alfa2 = RUBRIEK(3)
        Alfa1 = RUBRIEK(4)
        p2 = RUBRIEK(5)
        TABBREEDTE1 = RUBRIEK(7)
        TABTEKS1 = RUBRIEK(8)
        p4 = RUBRIEK(9)
        '-----------------------------------------------------------------------------------
        If RUBRIEK(11) = "" Or RUBRIEK(11) = "0" Then
            BREEDTET = "minutes"
        Else
            BREEDTET = "hours"
        End If


        '-------------------------------------------------------------------------------
        'BEPAAL LETTERTYPEGROOTTE
        If Alfa1 = "" Then
            LETTERTYPEGROOTTE = 10
        Else
            If VALSAFE(Alfa1) < 4 Or VALSAFE(Alfa1) > 13 Then
                LETTERTYPEGROOTTE = 10
            Else
                LETTERTYPEGROOTTE = VALSAFE(Alfa1)
            End If
        End If
        '-------------------------------------------------------------------------------
        'BEPAAL REGELAFSTAND
        If TRIM(Alfa2) = "" Then
            i1 = "1"
            i2 = "1"
        Else
            If VALSAFE(Alfa2) < 0 Or VALSAFE(Alfa2) > 9 Then
                i1 = "1"
                i2 = "1"
            Else
                i1 = TRIM(Str(VALSAFE(Alfa2)))
                i2 = TRIM(Str(VALSAFE(Alfa2)))
            End If
        End If

        Dim NutzeArbeiderBreedte As Double
        ' Total table width in centimetres: 25 when RUBRIEK(5) is "1", otherwise 16.3. The column
        ' widths below are shares of it.
        If (p2 = "1") Then
            NutzeArbeiderBreedte = 25
        Else
            NutzeArbeiderBreedte = 16.3
        End If

        Dim picklistIndex As Boolean = True
        ' Normalises a user-given column order. Example: "#3##1" becomes "|3||1", then "|3|1",
        ' then "3|1", and finally "3|1|". The order written there becomes the column order. The
        ' index rebuild below is skipped.
        If Not RUBRIEK(10) = "" Then
            picklistIndex = False
            RUBRIEK(10) = Replace(RUBRIEK(10), "#", "|") '--15032011 to support #
            ' Replacing "||" in one pass can leave new pairs behind, such as when "|||" becomes
            ' "||". The loop repeats until none remain.
            Do 'Verwijder double pipes
                RUBRIEK(10) = Replace(RUBRIEK(10), "||", "|")
            Loop Until InStr(RUBRIEK(10), "||") = 0
            If Left(RUBRIEK(10), 1) = "|" Then RUBRIEK(10) = Mid(RUBRIEK(10), 2)     'Eest streep wegnemen
            If Right(RUBRIEK(10), 1) <> "|" Then RUBRIEK(10) = RUBRIEK(10) & "|"    'Laaste streep toevoegen
        End If


        'STAP 1 In de nutzevoorwaarden wordt bepaald welke columns worden getoond.
        'Deze volgorde wordt bepaald in RUBRIEK(10)
        Dim strpicklist As String = RUBRIEK(10)
        'Bepaal welke columns worden getoond rekeninghoudend met de nutzevorwaarden
        Dim col1getoond As String = SetOptionToShowExt((RUBRIEK(6)), 1, "1", strpicklist)
        Dim col2getoond As String = SetOptionToShowExt((RUBRIEK(6)), 2, "1", strpicklist)
        Dim col3getoond As String = SetOptionToShowExt((RUBRIEK(6)), 3, "0", strpicklist)
        Dim col4getoond As String = SetOptionToShowExt((RUBRIEK(6)), 4, "1", strpicklist)
        Dim col5getoond As String = SetOptionToShowExt((RUBRIEK(6)), 5, "0", strpicklist)
        Dim col6getoond As String = SetOptionToShowExt((RUBRIEK(6)), 6, "0", strpicklist)
        Dim col7getoond As String = SetOptionToShowExt((RUBRIEK(6)), 7, "1", strpicklist)

        '--SET WAARDE FOR INSPECEUR COULMN(s), WANNER WAARDEELIJST GEKOZEN IS
        Dim sNaamColumnAantal As String = "0"


        ' Reached only when RUBRIEK(10) was empty. It rebuilds strpicklist in ascending order,
        ' keeping only the digits 1 to 7 found as whole pipe-delimited entries. Example: "4|1|"
        ' becomes "|4|1|", which gives "1|4|". The leading pipe lets the first entry match the
        ' "|n|" pattern.
        If picklistIndex = True Then
            'Index waarden
            Dim Teks1 = ""
            strpicklist = "|" + strpicklist 'voorafgaande pipe om het uitlezen te vereenvoudigen.
            If (InStr(strpicklist, "|" & "1" & "|") > 0) Then
                Teks1 = Teks1 & "1" & "|"
            End If
            If (InStr(strpicklist, "|" & "2" & "|") > 0) Then
                Teks1 = Teks1 & "2" & "|"
            End If
            If (InStr(strpicklist, "|" & "3" & "|") > 0) Then
                Teks1 = Teks1 & "3" & "|"
            End If
            If (InStr(strpicklist, "|" & "4" & "|") > 0) Then
                Teks1 = Teks1 & "4" & "|"
            End If
            If (InStr(strpicklist, "|" & "5" & "|") > 0) Then
                Teks1 = Teks1 & "5" & "|"
            End If
            If (InStr(strpicklist, "|" & "6" & "|") > 0) Then
                Teks1 = Teks1 & "6" & "|"
            End If
            If (InStr(strpicklist, "|" & "7" & "|") > 0) Then
                Teks1 = Teks1 & "7" & "|"
            End If
            strpicklist = Teks1
        End If

        ' Every visible column has weight 1, so BREEDTE0 ends up as the number of visible columns.
        ' Columns 1 and 2 count unless their flag is "0". Columns 3 to 7 count only when their
        ' flag is "1".
        Dim SPACE1 As Short = 1
        Dim SPACE2 As Short = 1
        Dim SPACE3 As Short = 1
        Dim SPACE4 As Short = 1
        Dim SPACE5 As Short = 1
        Dim SPACE6 As Short = 1
        Dim SPACE7 As Short = 1
        Dim SPACE8 As Double = 1

        If (sNaamColumnAantal = "2") Or (sNaamColumnAantal = "3") Then
            SPACE8 = 0.5
        End If

        BREEDTE0 = 0
        If Not (col1getoond = "0") Then BREEDTE0 = BREEDTE0 + SPACE1
        If Not (col2getoond = "0") Then BREEDTE0 = BREEDTE0 + SPACE2
        If col3getoond = "1" Then BREEDTE0 = BREEDTE0 + SPACE3
        If col4getoond = "1" Then BREEDTE0 = BREEDTE0 + SPACE4
        If col5getoond = "1" Then BREEDTE0 = BREEDTE0 + SPACE5
        If col6getoond = "1" Then BREEDTE0 = BREEDTE0 + SPACE6
        If col7getoond = "1" Then BREEDTE0 = BREEDTE0 + SPACE7
        If Not (sNaamColumnAantal = "0") Then BREEDTE0 = BREEDTE0 + SPACE8

        BREEDTE2 = 0
        BREEDTE3 = 0
        BREEDTE4 = 0
        BREEDTE5 = 0
        BREEDTE6 = 0
        BREEDTE7 = 0
        BREEDTE8 = 0
        BREEDTE9 = 0

        ' Each visible column gets total width / count, rounded by Format to one decimal and
        ' converted back to Double. Example: 16.3 over 3 columns is 5.433, giving 5.4 each.
        If Not (col1getoond = "0") Then
            BREEDTE2 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE1, "0.0")
        End If
        If Not (col2getoond = "0") Then
            BREEDTE3 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE2, "0.0")
        End If
        If col3getoond = "1" Then
            BREEDTE4 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE3, "0.0")
        End If
        If col4getoond = "1" Then
            BREEDTE5 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE4, "0.0")
        End If
        If col5getoond = "1" Then
            BREEDTE6 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE5, "0.0")
        End If
        If col6getoond = "1" Then
            BREEDTE7 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE6, "0.0")
        End If
        If col7getoond = "1" Then
            BREEDTE8 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE7, "0.0")
        End If
        If Not (sNaamColumnAantal = "0") Then
            BREEDTE9 = Format((NutzeArbeiderBreedte / BREEDTE0) * SPACE8, "0.0")
        End If

        ' The rounding remainder is the total width minus the rounded widths. Example: 16.3 - 3 ×
        ' 5.4 gives 0.1.
        BREEDTES = BREEDTE2 + BREEDTE3 + BREEDTE4 + BREEDTE5 + BREEDTE6 + BREEDTE7 + BREEDTE8
        BREEDTES = Format((NutzeArbeiderBreedte - BREEDTES), "0.0")

        'FOUTCORRECTIE VAN 1
        If Not (BREEDTES = 0) Then
            If BREEDTES > 0 And BREEDTE2 > 0 Then
                BREEDTE2 = BREEDTE2 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE3 > 0 Then
                BREEDTE3 = BREEDTE3 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE4 > 0 Then
                BREEDTE4 = BREEDTE4 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE5 > 0 Then
                BREEDTE5 = BREEDTE5 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE6 > 0 Then
                BREEDTE6 = BREEDTE6 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE7 > 0 Then
                BREEDTE7 = BREEDTE7 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE8 > 0 Then
                BREEDTE8 = BREEDTE8 + BREEDTES
                BREEDTES = 0
            End If
            If Not (BREEDTES = 0) And BREEDTE9 > 0 Then
                BREEDTE9 = BREEDTE9 + BREEDTES
                BREEDTES = 0
            End If

        End If

        '-----------------------------------------------------------------------------
        'CREEREN VAN GEGEVENSLIJN IN TABEL
        For STAGE = 1 To giNrNotitiesAfspraken

            ' Each note record in gsNotitiesAfspraken with a non-empty position 2 adds one row.
            ' The emptiness test and the table size below include these rows.
            LOOPTAB = True
            TEKS = Getfield(gsNotitiesAfspraken(STAGE), 2)
            If TEKS = "" Then LOOPTAB = False
            'FOUTCOPRECTIE VAN 2
            If LOOPTAB = True Then
                NROFROW = NROFROW + 1
            End If
        Next STAGE

        '----------------------------------------------------------------------
        If NROFROW < 1 And Not TABTEKS1 = "X" And Not UCase(Left(TABTEKS1, 7)) = "[TABEL]" Then
            If Not Trim(TABTEKS1) = "" Then
                Call OUTSTR(TABTEKS1, WAIT)
                Call OUTSTR("~", WAIT)
            End If
        Else
            ' An empty table can still be forced with "X" or "[TABEL]". That gives one row. Text
            ' after "[TABEL]" replaces the intro, so "[TABEL]abc" gives "abc". The marker "XSETX"
            ' then requests the filler cell after the data loop.
            If NROFROW < 1 And (TABTEKS1 = "X" Or UCase(Left(TABTEKS1, 7)) = "[TABEL]") Then
                NROFROW = 1
                If UCase(Left(TABTEKS1, 7)) = "[TABEL]" Then If Len(TABTEKS1) > 7 Then inleiding = Mid(TABTEKS1, 8)
                TABTEKS1 = "XSETX"
            End If
            'INLEIDING TOEVOEGEN
            If Not Trim(inleiding) = "" Then
                Call PlaatsInleidingNietvantoepassingZinWW(inleiding, "", WAIT)
            End If

            '----------------------------------------------------------------------
            AANTRIJ = 0
            If Not (col1getoond = "0") Then
                AANTRIJ = AANTRIJ + 1
            End If
            If Not (col2getoond = "0") Then
                AANTRIJ = AANTRIJ + 1
            End If
            If col3getoond = "1" Then
                AANTRIJ = AANTRIJ + 1
            End If
            If col4getoond = "1" Then
                AANTRIJ = AANTRIJ + 1
            End If
            If col5getoond = "1" Then
                AANTRIJ = AANTRIJ + 1
            End If
            If col6getoond = "1" Then
                AANTRIJ = AANTRIJ + 1
            End If
            If col7getoond = "1" Then
                AANTRIJ = AANTRIJ + 1
            End If
            If Not (sNaamColumnAantal = "0") Then
                AANTRIJ = AANTRIJ + 1
            End If
            NROFROW = NROFROW + 1

            '-----------------------------------------------
            If (sNaamColumnAantal = "2") Or (sNaamColumnAantal = "3") Then
                NROFROW = NROFROW + 1
            End If
            ' The table is requested with AANTRIJ columns and NROFROW rows. The later writes then
            ' fill exactly that grid cell by cell, so both counts must match what is written.
            Call LKE("[TableInsertTable .NumColumns=" & Str(AANTRIJ) & ", .NumRows=" & Str(NROFROW) & "]")
            Call LKE("[TableSelectTable]")
            If FONT <> "" Then
                Call LKE("[FormatFont .Points=" & Chr(34) & Str(LETTERTYPEGROOTTE) & Chr(34) & ", .Font=" & Chr(34) & FONT & Chr(34) & "]")
            Else
                Call LKE("[FormatFont .Points=" & Chr(34) & Str(LETTERTYPEGROOTTE) & Chr(34) & "]")
            End If
            'Paragraaf spatieafstand wordt verwerkt in tabel
            Call LKE("[FormatParagraph .Before=" & Chr(34) & i1 & " pt" & Chr(34) & ", .After=" & Chr(34) & i2 & " pt" & Chr(34) & ", .LineSpacingRule = 0, .LineSpacing = " & Chr(34) & Chr(34) & "]") 'LineSpacingRule = 0 betekent spatieafstad =enkel
            Call LKE("[TableRowHeight .AllowRowSplit = 0]")
            ' KeepWithNext is set for the whole table here. It is cleared on the last row further
            ' down, so the table keeps together without binding to the text after it.
            Call LKE("[FormatParagraph .KeepWithNext=1]") 'Om de tabel niet op te splitsen
            ' After the table is selected, the cursor steps back and the first row is selected.
            ' Bold and the top and bottom borders then apply to the header row only.
            Call LKE("[CharLeft 1]")
            Call LKE("[TableSelectRow]")
            Call LKE("[Bold 1]") 'Deze regel om de eerste regel te vet
            Call LKE("[BorderTop 1]")
            Call LKE("[BorderBottom 1]")           'Deze twee regels voor het begrenzen van de eerste regel
            Call OUTSTR("%{HOME}", WAIT)
            FIRSTLOOP = True
            BREEDTES = 0
            'Titelbalk van de tabel maken
            Do
                BREEDTES = BREEDTES + 1
                Mogelijkheid = Getfield(strpicklist, BREEDTES)
                If (Mogelijkheid = "") Then Exit Do
                'TITELBALK VAN DE TABEL MAKEN
                Select Case Mogelijkheid
                    Case "1"
                        If Not (col1getoond = "0") Then
                            If FIRSTLOOP = False Then Call DoTab()
                            FIRSTLOOP = False
                            ' Column widths are set only in this header pass, while the cursor is
                            ' in that column. Column 1 stays left-aligned, and the other columns
                            ' are right-aligned with [rightpara].
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE2 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call OUTSTR(TEKST(1500), WAIT)
                        End If
                    Case "2"
                        If Not (col2getoond = "0") Then
                            If FIRSTLOOP = False Then Call DoTab() '1
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE3 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call LKE("[rightpara]") '20000824
                            Call OUTSTR(TEKST(1501), WAIT) '20000824
                        End If
                    Case "3"
                        If col3getoond = "1" Then
                            If FIRSTLOOP = False Then Call DoTab() '1
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE4 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call LKE("[rightpara]") '20000824
                            Call OUTSTR(TEKST(1502), WAIT)
                        End If
                    Case "4"
                        If col4getoond = "1" Then
                            If FIRSTLOOP = False Then Call DoTab() '1
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE5 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call LKE("[rightpara]") '20000824
                            Call OUTSTR(TEKST(1503), WAIT)
                        End If
                    Case "5"
                        If col5getoond = "1" Then
                            If FIRSTLOOP = False Then Call DoTab()
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE6 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call LKE("[rightpara]") '20000824
                            Call OUTSTR(TEKST(1504), WAIT)
                        End If
                    Case "6"
                        If col6getoond = "1" Then
                            If FIRSTLOOP = False Then Call DoTab()
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE7 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call LKE("[rightpara]") '20000824
                            Call OUTSTR(TEKST(1505), WAIT)
                        End If
                    Case "7"
                        If col7getoond = "1" Then
                            If FIRSTLOOP = False Then Call DoTab()
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE8 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            Call LKE("[rightpara]") '20000824
                            Call OUTSTR(TEKST(1506), WAIT)
                        End If
                    ' Entry "994" can only come from a user-given order, because the index rebuild
                    ' keeps just 1 to 7. It adds a column only when sNaamColumnAantal is not "0".
                    Case "994"
                        If (sNaamColumnAantal = "0") Then
                        Else
                            If FIRSTLOOP = False Then Call DoTab()
                            FIRSTLOOP = False
                            Call LKE("[TableColumnWidth .ColumnWidth=" & Chr(34) & BREEDTE9 & " cm" & Chr(34) & ", .SpaceBetweenCols=" & Chr(34) & Spacer & Chr(34) & "]") ' andere manier om tabbreedte aan te passen 20000824
                            If (sNaamColumnAantal = "2") Or (sNaamColumnAantal = "3") Then
                                Call OUTSTR(TEKST(1219), WAIT)
                            Else
                                Call OUTSTR(TEKST(654), WAIT)
                            End If
                        End If
                End Select
            Loop
            '------------------------------------------------------------------------
            'Gegevenslijnen van de tabel maken
            For Each FOUNDROW As BlootstellingRegistratie_struct In Data

                LOOPTAB = True
                If LOOPTAB = True Then
                    '-----------------------------------------------------------------------
                    'CREEREN VAN GEGEVENSLIJN IN TABEL
                    BREEDTES = 0
                    ' The position walk restarts at 1 for every row, so the cells follow the same
                    ' picklist order as the headings.
                    Do
                        BREEDTES = BREEDTES + 1
                        Mogelijkheid = Getfield(strpicklist, BREEDTES)
                        If (Mogelijkheid = "") Then Exit Do
                        Select Case Mogelijkheid
                            Case "1"
                                If Not (col1getoond = "0") Then
                                    Call DoTab()
                                    Call OUTSTR(FOUNDROW.Inspecteur, WAIT)
                                End If
                            Case "2"
                                If Not (col2getoond = "0") Then
                                    Call DoTab()
                                    Call LKE("[rightpara]")
                                    ' Columns 2 to 4 hold times and go through GetFormatedMinutes
                                    ' with the unit chosen from RUBRIEK(11). Columns 5 to 7 hold
                                    ' counts, passed to OUTSTR as integers.
                                    TEKS = GetFormatedMinutes(FOUNDROW.AsbestHoudendTijdTotaal, BREEDTET)
                                    Call OUTSTR(TEKS, WAIT)
                                End If
                            Case "3"
                                If Not (col3getoond = "0") Then
                                    Call DoTab()
                                    Call LKE("[rightpara]")
                                    TEKS = GetFormatedMinutes(FOUNDROW.NietAsbestHoudendTijdTotaal, BREEDTET)
                                    Call OUTSTR(TEKS, WAIT)
                                End If
                            Case "4"
                                If Not (col4getoond = "0") Then
                                    Call DoTab()
                                    Call LKE("[rightpara]")
                                    TEKS = GetFormatedMinutes(FOUNDROW.TijdTotaal, BREEDTET)
                                    Call OUTSTR(TEKS, WAIT)
                                End If
                            Case "5"
                                If Not (col5getoond = "0") Then
                                    Call DoTab()
                                    Call LKE("[rightpara]")
                                    Call OUTSTR(FOUNDROW.AsbestHoudendAantalMonstersTotaal, WAIT)
                                End If
                            Case "6"
                                If Not (col6getoond = "0") Then
                                    Call DoTab()
                                    Call LKE("[rightpara]")
                                    Call OUTSTR(FOUNDROW.NietAsbestHoudendAantalMonstersTotaal, WAIT)
                                End If
                            Case "7"
                                If Not (col7getoond = "0") Then
                                    Call DoTab()
                                    Call LKE("[rightpara]")
                                    Call OUTSTR(FOUNDROW.AantalMonstersTotaal, WAIT)
                                End If
                        End Select
                    Loop
                End If
            Next

            ' For a forced empty table, fills the one reserved row with TEKST(666) in the first
            ' cell after the header.
            If TABTEKS1 = "XSETX" Then
                Call DoTab()
                Call OUTSTR(TEKST(666), WAIT)
                If (sNaamColumnAantal = "2") Or (sNaamColumnAantal = "3") Then
                    Call LKE("[TableSelectRow]") 'cursor ondraaien
                    Call OUTSTR("%{END}", WAIT)
                End If
            End If

            'De rest van de tabel kan evt. enkel tekst bevatten, die dan ook mee onderop de titelbalk komt. DIT ALSOOK VOOR NAAM COLUMN ALS EVT AANTAL > 0
            If (sNaamColumnAantal = "2") Or (sNaamColumnAantal = "3") Then
                Call DoTab()
                Call OUTSTR("%{HOME}", WAIT)
                Call LKE("[TableSelectRow]")
                Call LKE("[FormatParagraph .KeepWithNext=0]")
                If TABBREEDTE1 = "" Then
                    Call LKE("[BorderTop 1]")
                    Call LKE("[BorderBottom 1]")           'Deze twee regels voor het begrenzen van de eerste regel
                End If
                Call LKE("[EditClear]") 'Dit is de gedetecteerde lijn die leeg moet worden gemaakt
                If (sNaamColumnAantal = "2") Then
                    '1. De cursor staat nu in de eerste cell van de titelbalk te wachten op invoer.
                    Call OUTSTR("%{HOME}", WAIT)
                    Call OUTSTR(TEKST(1216), WAIT)
                    Call DoTab()
                Else
                    '1. We zien dat de titelbalk met meerdere cells is uitgebreid door het gebruik van TAB in de vorige rubriek
                    '-zodat we eerst de cursor op de 1e cell van de titelbalk laten staan.
                    Call OUTSTR("%{HOME}", WAIT)
                    '2. De volgende stap is alle cells van de titelbalk samenvoegen tot 1 cell
                    Call LKE("[TableSelectRow]")
                    Call LKE("[TableMergeCells]")  'Meervoudige rijen samenvoegen
                    '3. De aangepaste titelbalk vullen dewlke is teruggegaan naar 1 cell
                    Call OUTSTR("%{HOME}", WAIT)
                    Call OUTSTR(TEKST(1216), WAIT)
                End If
                If iMergeRows > 0 Then
                    For iDim = 1 To iMergeRows
                        If iDim > 1 Or (sNaamColumnAantal = "3") Then Call OUTSTR("~", WAIT)
                        Call LKE("[FormatParagraph .LeftIndent=" & Chr(34) & "0.5 cm" & Chr(34) & " .firstindent=" & Chr(34) & "-0.5 cm" & Chr(34) & "]")
                        Call LKE("[FormatTabs .Position = " & Chr(34) & "0.5 cm" & Chr(34) & ", .Align = 0, .Set]")
                        Call OUTSTR(iDim.ToString() & ".{TAB}" & q0(iDim).Replace(Chr(13) & Chr(10), Chr(13) & Chr(10) & "{TAB}"), WAIT)
                    Next
                    Call LKE("[SelectCell]")
                    Call LKE("[FormatParagraph .LeftIndent=" & Chr(34) & "0.5 cm" & Chr(34) & " .firstindent=" & Chr(34) & "-0.5 cm" & Chr(34) & "]")
                    Call LKE("[FormatTabs .Position = " & Chr(34) & "0.5 cm" & Chr(34) & ", .Align = 0, .Set]")
                Else
                    If sNaamColumnAantal = "3" Then
                        Call OUTSTR(" ", WAIT)
                    End If
                    Call OUTSTR(TEKST(1217), WAIT) 'Rest van regel leegmaken zonder enter.
                End If
            Else
                ' In the usual case, the last row gets a bottom border and KeepWithNext is
                ' cleared. Text after the table is then no longer bound to it.
                Call LKE("[TableSelectRow]")
                Call LKE("[BorderBottom 1]")
                Call LKE("[FormatParagraph .KeepWithNext=0]")
            End If


            'lijn creeren (rij onder elkaar)
            If Not TABBREEDTE1 = "" Then
                Call LKE("[ToolsMacro .Name=" & Chr(34) & TABBREEDTE1 & Chr(34) & ", .Run]")
            End If
            ' Moving to the end of the document and resetting the style to Normal keeps later
            ' output out of the table and its formatting.
            Call LKE("[EndOfDocument]") 'Cursor van het document veilig zetten
            'Uitschakelen van de lijst
            Call LKE("[Style " & Chr(34) & "Normal" & Chr(34) & "]")
        End If
    End Sub
    ''' <summary>
    ''' Sums each inspector's values in two passes. The first pass makes one zeroed entry per
    ''' distinct name, in first-seen order. The second pass adds positions 77 to 82 of every
    ''' matching type "2" record to that entry. The work grows as the number of names times the
    ''' number of lines. Integer.Parse throws on an empty or non-numeric field, and a running total
    ''' above Integer.MaxValue throws too.
    ''' </summary>
    Private Function CalculateData(ByRef RUBRIEK() As String) As List(Of BlootstellingRegistratie_struct)
        'InspecteurNamenLijst
        Dim InspecteurNamenLijst As New List(Of String)
        Dim InspecteurNaam = ""
        Dim datalijst As New List(Of BlootstellingRegistratie_struct)
        Dim index As Integer
        'laden van de namen lijst
        For Each vasbestlijst As String In gsBLOData
            If Getfield(vasbestlijst, 1) = "2" Then
                InspecteurNaam = Getfield(vasbestlijst, 2)
                ' The list of names and datalijst grow together, so every name later searched for
                ' already has an entry.
                If Not InspecteurNamenLijst.Contains(InspecteurNaam) Then
                    InspecteurNamenLijst.Add(InspecteurNaam)
                    Dim roword As New BlootstellingRegistratie_struct
                    roword.Inspecteur = InspecteurNaam
                    datalijst.Add(roword)
                End If
            End If
        Next

        For Each Row As String In InspecteurNamenLijst
            index = GetInspecteurindex(Row, datalijst)
            For Each vasbestlijst As String In gsBLOData
                If Getfield(vasbestlijst, 1) = "2" AndAlso Getfield(vasbestlijst, 2) = Row Then
                    index = GetInspecteurindex(Row, datalijst)
                    ' Item returns a copy of the Structure. The copy is changed and then written
                    ' back at the same index, otherwise the sums would be lost.
                    Dim myRow As BlootstellingRegistratie_struct = datalijst.Item(index)
                    ' Example: two records for one inspector with 30 and 45 at position 79 give a
                    ' TijdTotaal of 75. The other five sums build up in the same way.
                    myRow.TijdTotaal += Integer.Parse(Getfield(vasbestlijst, 79))
                    myRow.AsbestHoudendTijdTotaal += Integer.Parse(Getfield(vasbestlijst, 77))
                    myRow.NietAsbestHoudendTijdTotaal += Integer.Parse(Getfield(vasbestlijst, 78))
                    myRow.AsbestHoudendAantalMonstersTotaal += Integer.Parse(Getfield(vasbestlijst, 80))
                    myRow.NietAsbestHoudendAantalMonstersTotaal += Integer.Parse(Getfield(vasbestlijst, 81))
                    myRow.AantalMonstersTotaal += Integer.Parse(Getfield(vasbestlijst, 82))
                    datalijst.Item(index) = myRow
                End If
            Next
        Next
        Return datalijst
    End Function

    ''' <summary>
    ''' Linear search for the first entry whose name matches exactly. It returns -1 when none does.
    ''' CalculateData only asks for names it has already added.
    ''' </summary>
    Private Function GetInspecteurindex(ByVal inspecteur As String, Data As List(Of BlootstellingRegistratie_struct)) As Integer
        GetInspecteurindex = -1
        For i = 0 To Data.Count - 1
            If Data.Item(i).Inspecteur = inspecteur Then
                GetInspecteurindex = i
                Exit For
            End If

        Next

    End Function

    ''' <summary>
    ''' Writes the begin date from position 3 of the first type "1" record. The value is read as
    ''' eight digits: year (4), month (2) and day (2). A shorter string makes Substring throw. An
    ''' impossible month or day makes the Date constructor throw.
    ''' </summary>
    Public Sub BlootstellingsRegiestratieBegindatumWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim strDate As String = ""
        For Each vasbestlijst As String In gsBLOData
            If Getfield(vasbestlijst, 1) = "1" Then
                strDate = Getfield(vasbestlijst, 3)
                Exit For
            End If
        Next

        Dim TEK As String = ""
        If Not String.IsNullOrEmpty(strDate) Then
            Dim datum As New Date(Integer.Parse(strDate.Substring(0, 4)), Integer.Parse(strDate.Substring(4, 2)), Integer.Parse(strDate.Substring(6, 2)))
            ' format dd-MM-yyyy
            If RUBRIEK(6) = "" Or RUBRIEK(6) = "0" Then
                TEK = datum.ToString("dd-MM-yyyy")
            Else
                TEK = datum.ToString("d MMMM yyyy")
            End If
        End If
        ' RUBRIEK(3) is the fallback text when the record has no date. The prefix and suffix are
        ' added after that choice, so they also surround the fallback.
        If String.IsNullOrEmpty(TEK) And Not String.IsNullOrEmpty(RUBRIEK(3)) Then TEK = RUBRIEK(3)
        If Not String.IsNullOrEmpty(RUBRIEK(4)) Then TEK = RUBRIEK(4) & " " & TEK
        If Not String.IsNullOrEmpty(RUBRIEK(5)) Then TEK = TEK & " " & RUBRIEK(5)
        Call OUTSTR(TEK, WAIT)
        '-------------------------------------------------------------------------------
        IF (TRIM(RUBRIEK(2)) = "1") THEN
            Dim tpen As String = "~"
            Call OUTSTR(tpen, WAIT)
        END IF
    End Sub
    ''' <summary>
    ''' Works like the begin-date routine but reads position 4 of the first type "1" record, with
    ''' the same eight-digit rule, formats and fallback.
    ''' </summary>
    Public Sub BlootstellingsRegiestratieEinddatumWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim strDate As String = ""
        For Each vasbestlijst As String In gsBLOData
            If Getfield(vasbestlijst, 1) = "1" Then
                strDate = Getfield(vasbestlijst, 4)
                Exit For
            End If
        Next

        Dim TEK As String = ""
        If Not String.IsNullOrEmpty(strDate) Then
            Dim datum As New Date(Integer.Parse(strDate.Substring(0, 4)), Integer.Parse(strDate.Substring(4, 2)), Integer.Parse(strDate.Substring(6, 2)))
            ' format dd-MM-yyyy
            If RUBRIEK(6) = "" Or RUBRIEK(6) = "0" Then
                TEK = datum.ToString("dd-MM-yyyy")
            Else
                TEK = datum.ToString("d MMMM yyyy")
            End If

        End If
        If String.IsNullOrEmpty(TEK) And Not String.IsNullOrEmpty(RUBRIEK(3)) Then TEK = RUBRIEK(3)
        If Not String.IsNullOrEmpty(RUBRIEK(4)) Then TEK = RUBRIEK(4) & " " & TEK
        If Not String.IsNullOrEmpty(RUBRIEK(5)) Then TEK = TEK & " " & RUBRIEK(5)
        Call OUTSTR(TEK, WAIT)
        '-------------------------------------------------------------------------------
        IF (TRIM(RUBRIEK(2)) = "1") THEN
            Dim tpen As String = "~"
            Call OUTSTR(tpen, WAIT)
        END IF
    End Sub

    ''' <summary>
    ''' Turns a minute count into table text. "minutes" returns the number unchanged. "hours"
    ''' returns whole hours and the remaining minutes, each followed by its word from TEKST. Any
    ''' other format string returns "".
    ''' </summary>
    Private Function GetFormatedMinutes(ByVal value As Integer, format As String) As String
        'format=hours or minutes
        Dim strReturn As String = ""
        Select Case format
            Case "minutes"
                strReturn = value.ToString()
            Case "hours"
                ' Example: 135 gives Floor(2.25) = 2 hours and 135 - 120 = 15 minutes, so "2
                ' <TEKST(1507)> 15 <TEKST(1508)>". Floor rounds toward negative infinity, so -30
                ' gives -1 hours and 30 minutes.
                Dim hr As Integer = Math.Floor(value / 60)
                Dim min As Integer = value - (hr * 60)
                strReturn = hr.ToString() & " " & TEKST(1507) & " " & min.ToString() & " " & TEKST(1508)
        End Select

        Return strReturn
    End Function

End Module

' Fills the three analysis list views of the report form from shared global tables, and provides
' two lookups over the same data. Each Fill method empties its ListView, re-adds the columns and
' adds one row per source entry. The first two methods also fill a hidden "shadow" list in step
' with the rows, so row n of the view and entry n of the shadow belong together. Samples point to
' their project through IndexKoppelAnalyseprojecten, and results point to their sample through
' IndexKoppelAnalysemonsters. Every global array is read from index 1 up to its count, and
' Algemeen.GetMonsterNamen14Record supplies the sample names and types for each room and source.
Imports RALVORIA.Applications
Imports RALVORIA.General
Imports MelleRia
Imports System.Windows.Forms.ComboBox
Imports System.IO
Imports RALVORIA.Asbestos

Partial Public Class Rapportage
    Inherits Form

    ''' <summary>
    ''' Builds the orders list with one row per 17-record. It then adds one placeholder row for each
    ''' "O_&lt;project&gt;_*.XML" file in the folder whose name no 17-record holds in field 8.
    ''' </summary>
    Sub FillAnalyseOpdrachten()
        Dim s, sRapportNummer, sCertificaatNummer As String
        Dim bIsNew As Boolean
        Dim item As ListViewItem
        Dim lst As ListView

        'Laboratoriumcertificaten inladen die nog niet zijn verwerkt -----
        lstAnalyseopdrachtenShadow.Items.Clear()

        lst = lstAnalyseopdrachten
        With lst
            .ShowItemToolTips = True
            .View = System.Windows.Forms.View.Details

            .Columns.Clear()

            ' Clear removes both the items and the columns, so each call rebuilds the list from
            ' scratch and the columns below are never added twice.
            .Clear()

            .Visible = True

            ' Widths are percentages of the list's current width and add up to 95%; for a width of
            ' 800 this gives 96, 120, 240, 184 and 120 pixels.
            Dim NewSize As Integer = CInt(.Width * (12 / 100))
            .Columns.Add("Datum", NewSize)
            NewSize = CInt(.Width * (15 / 100))
            .Columns.Add("ID", NewSize)
            NewSize = CInt(.Width * (30 / 100))
            .Columns.Add("Status", NewSize)
            NewSize = CInt(.Width * (23 / 100))
            .Columns.Add("Monsters", NewSize)
            NewSize = CInt(.Width * (15 / 100))
            .Columns.Add("Laboratorium", NewSize)

            Dim MaxColumns As Integer = 4
            ' Header has MaxColumns + 1 = 5 slots, one per column, and is reused for every row, so
            ' it is blanked before each row is filled.
            Dim Header(MaxColumns) As String
            If giNr17Records > 0 Then
                For iRecord As Integer = 1 To giNr17Records
                    For j As Integer = 0 To MaxColumns
                        Header(j) = ""
                    Next

                    ' Fields 2, 4, 3, 6 and 10 of the record go to Datum, ID, Status, Monsters and
                    ' Laboratorium, so column order differs from field order. Because a starts at
                    ' -1, the first increment writes column 0.
                    Dim a As Integer = -1

                    'Datum
                    s = AlgemeenGebruiktAsbestSoftware.GetField(gs17Records(iRecord), 2)

                    a = a + 1
                    Header(a) = s

                    'ID
                    s = AlgemeenGebruiktAsbestSoftware.GetField(gs17Records(iRecord), 4)

                    a = a + 1
                    Header(a) = s

                    'Status
                    s = AlgemeenGebruiktAsbestSoftware.GetField(gs17Records(iRecord), 3)

                    a = a + 1
                    Header(a) = s

                    'Monsters
                    s = AlgemeenGebruiktAsbestSoftware.GetField(gs17Records(iRecord), 6)

                    a = a + 1
                    Header(a) = s

                    'Laboratorium
                    s = AlgemeenGebruiktAsbestSoftware.GetField(gs17Records(iRecord), 10)

                    a = a + 1
                    Header(a) = s

                    item = New ListViewItem(Header)
                    .Items.Add(item)
                    ' The shadow entry is the whole 17-record at the same position as the visible
                    ' row, so the row's other fields stay reachable by index.
                    lstAnalyseopdrachtenShadow.Items.Add(gs17Records(iRecord))
                Next
            End If

            'Directory with analyseresults which were sent
            Dim sDirName As String = System.IO.Path.GetDirectoryName(gsDirProjectAktueel)
            ' GetDirectoryName drops the last component of gsDirProjectAktueel, so the files are
            ' searched in its parent folder, and TopDirectoryOnly leaves subfolders out.
            Dim di As New IO.DirectoryInfo(sDirName)
            Dim aryFi As IO.FileInfo() = di.GetFiles("O_" & gsProjnaam & "_" & "*.XML", _
                                                     System.IO.SearchOption.TopDirectoryOnly)

            If aryFi.Length > 0 Then
                For k As Integer = 0 To aryFi.Length - 1
                    s = aryFi(k).Name
                    bIsNew = True

                    If giNr17Records > 0 Then
                        For iRecord As Integer = 1 To giNr17Records
                            ' A file whose name (ignoring case) is in field 8 of any 17-record
                            ' already has a row from the first loop, so it gets no placeholder;
                            ' the search stops at the first match.
                            If AlgemeenGebruiktAsbestSoftware.GetField(gs17Records(iRecord), 8).ToLower = s.ToLower Then
                                bIsNew = False
                                Exit For
                            End If
                        Next
                    End If

                    If bIsNew Then
                        For j As Integer = 0 To MaxColumns
                            Header(j) = ""
                        Next

                        Dim a As Integer = -1

                        'Datum
                        a = a + 1
                        Header(a) = "n.b."

                        'Rapportnummer
                        sRapportNummer = s
                        ' The report number is taken from the file name. "O_Proj_12345_A.XML"
                        ' becomes "Proj_12345_A.XML", then "12345_A.XML" after the first
                        ' underscore, then "12345" before the next one. "O_Proj_12345.XML" has no
                        ' further underscore and ends as "12345.XML".
                        sRapportNummer = sRapportNummer.Substring(2)
                        If sRapportNummer.IndexOf("_") > -1 Then
                            sRapportNummer = sRapportNummer.Substring(sRapportNummer.IndexOf("_") + 1)
                        End If

                        If sRapportNummer.IndexOf("_") > -1 Then
                            sRapportNummer = sRapportNummer.Substring(0, sRapportNummer.IndexOf("_"))
                        End If

                        a = a + 1
                        Header(a) = sRapportNummer

                        'Status
                        s = "Geen gegevens bekend"

                        a = a + 1
                        Header(a) = s

                        'Monsters
                        s = "n.b."

                        a = a + 1
                        Header(a) = s

                        'Laboratorium
                        s = "n.b."

                        a = a + 1
                        Header(a) = s

                        item = New ListViewItem(Header)
                        .Items.Add(item)
                        ' "Onbekend" in the shadow marks a row that comes from a file alone, with
                        ' no 17-record behind it.
                        lstAnalyseopdrachtenShadow.Items.Add("Onbekend")
                    End If
                Next k
            End If

            lstAnalyseopdrachten.Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Lists one row per analysis project in gsAnalyseProjecten. Each row also shows the distinct
    ''' sample names and sample certificate numbers of the samples linked to that project. The
    ''' shadow holds the project's index as text.
    ''' </summary>
    Sub FillResultatenBestandenAnalyses()
        Dim s, sLabCode, sRapportNaam, sRapportNummer As String
        Dim bIsNew As Boolean
        Dim item As ListViewItem
        Dim lst As ListView

        lstAnalyseresultatenBestandenShadow.Items.Clear()

        lst = lstvAnalyseresultatenBestanden
        With lst
            .ShowItemToolTips = True
            .View = System.Windows.Forms.View.Details

            .Columns.Clear()

            .Clear()

            .Visible = True
            ' On first opening the columns get fixed pixel widths. Otherwise they are percentages
            ' of the current width, 13 + 17 + 5 × 12 = 90% in all.
            If gbOpenenEersteKeer Then
                .Columns.Add("ID", 75)
                .Columns.Add("Certificaatnummer", 125)
                .Columns.Add("Datum", 100)
                .Columns.Add("Monsters", 125)
                .Columns.Add("Certificaat", 125)
                .Columns.Add("Status", 75)
                .Columns.Add("Bestand", 125)
            Else
                Dim NewSize As Integer = CInt(.Width * (13 / 100))
                .Columns.Add("ID", NewSize)

                NewSize = CInt(.Width * (17 / 100))
                .Columns.Add("Certificaatnummer", NewSize)

                NewSize = CInt(.Width * (12 / 100))
                .Columns.Add("Datum", NewSize)

                NewSize = CInt(.Width * (12 / 100))
                .Columns.Add("Monsters", NewSize)

                NewSize = CInt(.Width * (12 / 100))
                .Columns.Add("Certificaat", NewSize)

                NewSize = CInt(.Width * (12 / 100))
                .Columns.Add("Status", NewSize)

                NewSize = CInt(.Width * (12 / 100))
                .Columns.Add("Bestand", NewSize)
            End If

            Dim MaxColumns As Integer = 6
            Dim Header(MaxColumns) As String
            If giNrAnalyseProjecten > 0 Then
                For i As Integer = 1 To giNrAnalyseProjecten
                    For j As Integer = 0 To MaxColumns
                        Header(j) = ""
                    Next

                    Dim a As Integer = -1

                    'ID
                    s = gsAnalyseProjecten(i).IDOpdracht
                    a = a + 1
                    Header(a) = s

                    'Certificaatnummer
                    s = gsAnalyseProjecten(i).Certificaatnummer
                    a = a + 1
                    Header(a) = s

                    'Certificaatdatum
                    s = gsAnalyseProjecten(i).CertificaatDatum
                    a = a + 1
                    Header(a) = s

                    ' s1 and s2 are pipe-delimited sets that start with "|", so a value is already
                    ' present when "|value|" occurs. The check ignores case and keeps the first
                    ' spelling, so samples "M1", "m1", "M2" give "|M1|M2|".
                    Dim s1 As String = "|"
                    Dim s2 As String = "|"
                    If giNrAnalyseMonsters > 0 Then
                        For y As Integer = 1 To giNrAnalyseMonsters
                            If gsAnalyseMonsters(y).IndexKoppelAnalyseprojecten = gsAnalyseProjecten(i).Index Then
                                'Monsters
                                If s1.ToLower.IndexOf("|" & gsAnalyseMonsters(y).AnlMons.ToLower & "|") < 0 Then
                                    s1 = s1 & gsAnalyseMonsters(y).AnlMons & "|"
                                End If
                                'Certificaatnummer
                                If s2.ToLower.IndexOf("|" & gsAnalyseMonsters(y).AnlMonsCertificaatNummer.ToLower & "|") < 0 Then
                                    s2 = s2 & gsAnalyseMonsters(y).AnlMonsCertificaatNummer & "|"
                                End If
                            End If
                        Next
                    End If

                    ' With no linked samples the set is still just "|", and it is emptied before
                    ' formatting so the cell stays blank.
                    If s1 = "|" Then s1 = ""
                    s1 = Algemeen.OpmaakPipe(s1)
                    a = a + 1
                    ' The Monsters column gets the sample names (s1), and the next column,
                    ' Certificaat, gets the distinct sample certificate numbers (s2).
                    Header(a) = s1

                    If s2 = "|" Then s2 = ""
                    s2 = Algemeen.OpmaakPipe(s2)
                    a = a + 1
                    Header(a) = s2

                    'Status
                    s = gsAnalyseProjecten(i).Status
                    a = a + 1
                    Header(a) = s

                    'Bestandsnaam
                    s = gsAnalyseProjecten(i).Bestandsnaam
                    a = a + 1
                    Header(a) = s

                    item = New ListViewItem(Header)
                    .Items.Add(item)
                    ' The shadow keeps the 1-based index into gsAnalyseProjecten, not the row's
                    ' contents.
                    lstAnalyseresultatenBestandenShadow.Items.Add(i.ToString)
                Next
            End If

            lstvAnalyseresultatenBestanden.Visible = True
        End With
    End Sub

    ''' <summary>
    ''' Builds the results overview with one row per analysis result, grouped under its sample. Pass
    ''' 1 shows each analysis sample itself. Pass 2, skipped when gsToonAnalyseResultatenVoorVM is
    ''' "0", repeats the results for each visual sample whose type "5#&lt;code&gt;" refers to that
    ''' analysis sample. Samples without linked results produce no rows.
    ''' </summary>
    Sub FillAnalyseresultatenOverzicht()
        Dim s, sMonsterdatum, sMonsterWijze As String
        Dim bIsNew As Boolean
        Dim iCurrent, iStart, iEind As Integer
        Dim bFullLine, bFirstTime As Boolean
        Dim arrs As String()
        Dim i, ii, iii, iv, v As Integer
        Dim c As Integer
        Dim sMonstercode As String = ""
        Dim sMonsterNaam As String = ""
        Dim item As ListViewItem
        Dim lst As ListView

        ' The detail labels and their button are reset along with the list, because the rebuilt
        ' list has no selected row.
        lstvAnalyseresultatenOverzicht.Items.Clear()
        lblAnalyseresultatenToonAanvullendeInformatie.Text = ""
        lblAnalyseresultatenToonAanvullendeInformatieMonster.Text = ""
        btnAnalyseresultatenToonAanvullendeInformatie.Enabled = False

        lst = lstvAnalyseresultatenOverzicht
        With lst
            .ShowItemToolTips = True
            .View = System.Windows.Forms.View.Details

            .Columns.Clear()

            .Clear()

            .Visible = True

            If gbOpenenEersteKeer Then
                .Columns.Add("Monstercode", 125)
                .Columns.Add("Certificaat", 125)
                .Columns.Add("Materiaal", 125)
                .Columns.Add("Bron", 125)
                .Columns.Add("Analyse", 250)
                .Columns.Add("Resultaat", 200)
            Else
                Dim NewSize As Integer = CInt(.Width * (13 / 100))
                .Columns.Add("Monstercode", NewSize)

                NewSize = CInt(.Width * (13 / 100))
                .Columns.Add("Certificaat", NewSize)

                NewSize = CInt(.Width * (13 / 100))
                .Columns.Add("Materiaal", NewSize)

                NewSize = CInt(.Width * (13 / 100))
                .Columns.Add("Bron", NewSize)

                NewSize = CInt(.Width * (25 / 100))
                .Columns.Add("Analyse", NewSize)

                NewSize = CInt(.Width * (20 / 100))
                .Columns.Add("Resultaat", NewSize)
            End If

            Dim MaxColumns As Integer = 5
            Dim Header(MaxColumns) As String

            Dim bIsProjectnaamGevuld As Boolean = False
            For v = 1 To 2
                If v = 2 And gsToonAnalyseResultatenVoorVM = "0" Then
                    Exit For
                End If
                If giNrAnalyseMonsters > 0 Then
                    For i = 1 To giNrAnalyseMonsters
                        bFirstTime = True

                        'Fill arrs met AnlMonsID
                        ii = 1
                        ' arrs(1) is the analysis sample's own name, and arrs(2..ii) collect the
                        ' names of visual samples that refer to it; arrs(0) is not used. The array
                        ' is rebuilt for each sample in both passes.
                        ReDim arrs(ii)
                        arrs(ii) = gsAnalyseMonsters(i).AnlMons

                        Dim s1 As String = "|"
                        For iii = 1 To Algemeen.giNrRecord1
                            For iv = 1 To Algemeen.giNrRecord2(iii)
                                sMonstercode = ""
                                sMonsterNaam = ""
                                ' For source iv of room iii, s receives the sample names and
                                ' sMonstercode their types, with one field per sample in the same
                                ' order.
                                s = Algemeen.GetMonsterNamen14Record(iii, iv, sMonstercode, sMonsterNaam, True)

                                Dim sBronmonsterIDs As String = ""
                                If sMonstercode.IndexOf("5#") > -1 Then
                                    Dim a As Integer = 0
                                    ' After ";" becomes "|" and a trailing "|" is added, field a
                                    ' of the types and field a of the names describe the same
                                    ' sample. A type "5#<code>" matching this analysis sample
                                    ' therefore adds name field a to arrs. The scan ends at the
                                    ' first empty type field.
                                    s = s.Replace(";", "|")
                                    sMonstercode = sMonstercode & "|"
                                    Do
                                        a = a + 1
                                        Dim b As String = GetField(sMonstercode, a)
                                        If b = "" Then
                                            Exit Do
                                        Else
                                            If b.ToLower = "5#" & gsAnalyseMonsters(i).AnlMons.ToLower Then
                                                If GetField(s, a) <> "" Then
                                                    ii = ii + 1
                                                    ReDim Preserve arrs(ii)
                                                    arrs(ii) = GetField(s, a)
                                                End If
                                            End If
                                        End If
                                    Loop
                                End If
                            Next
                        Next

                        'Loop through arrs
                        If v = 1 Then
                            ' Pass 1 runs j from 1 to 1, the analysis sample itself. Pass 2 runs j
                            ' from 2 to ii and only when at least one visual sample was found (ii
                            ' > 1).
                            iStart = 1
                            iEind = 1
                            bFullLine = True
                        Else
                            iStart = 2
                            iEind = ii
                            bFullLine = False
                            If ii > 1 Then bFullLine = True
                        End If
                        If bFullLine Then
                            For j As Integer = iStart To iEind
                                'Toon algemene gegevens (datum en type)
                                bIsNew = True

                                'Toon monstergegevens die betrekking hebben op het monster of het AnlMons gekoppeld aan het monster
                                If giNrAnalyseResultaten > 0 Then
                                    ' Every result linked to sample i gives one row for each j.
                                    ' bIsNew lets only the first of them fill the sample columns,
                                    ' so later results sit under it with those columns blank.
                                    For iRecord As Integer = 1 To giNrAnalyseResultaten
                                        If gsAnalyseResultaten(iRecord).IndexKoppelAnalysemonsters = gsAnalyseMonsters(i).Index Then
                                            If bIsNew Then
                                                ' In pass 2 a red bold "Visueel monster" caption
                                                ' row, with only its first column filled, comes
                                                ' before the first result of each visual sample.
                                                If v = 2 Then
                                                    For j2 As Integer = 0 To MaxColumns
                                                        Header(j2) = ""
                                                    Next
                                                    '1. Monstertype
                                                    c = 0

                                                    Header(c) = "Visueel monster"
                                                    item = New ListViewItem(Header)
                                                    item.UseItemStyleForSubItems = False
                                                    item.SubItems(0).Font = New Font(gsRALVORIAAlgemeen.DefaultFontFamily, 9, FontStyle.Bold)
                                                    item.SubItems(0).ForeColor = Color.Red
                                                    .Items.Add(item)
                                                    bIsProjectnaamGevuld = True
                                                End If

                                                For j2 As Integer = 0 To MaxColumns
                                                    Header(j2) = ""
                                                Next
                                                '1. Monstercode
                                                c = 0
                                                Header(c) = arrs(j)

                                                '2. Certificaatnummer
                                                c = c + 1
                                                ' The certificate column is worked out by
                                                ' AnalyseCertificaat from the sample's project and
                                                ' the sample's own numbers.
                                                Header(c) = AnalyseCertificaat(i)

                                                '3. Monstersoort tonen, of het AnlMons als dit niet het eerste record van het monster is
                                                c = c + 1
                                                ' A visual sample row shows TEKST(2402) followed by
                                                ' the analysis sample's name instead of the sample
                                                ' type, which only the analysis sample's own row
                                                ' shows.
                                                If j > 1 Then
                                                    Header(c) = TEKST(2402) & " " & gsAnalyseMonsters(i).AnlMons
                                                Else
                                                    Header(c) = gsAnalyseMonsters(i).Monstersoort
                                                End If

                                                '4. Bron
                                                s1 = "|"
                                                For iii = 1 To Algemeen.giNrRecord1
                                                    For iv = 1 To Algemeen.giNrRecord2(iii)
                                                        sMonstercode = ""
                                                        sMonsterNaam = ""
                                                        s = Algemeen.GetMonsterNamen14Record(iii, iv, sMonstercode, sMonsterNaam, True)

                                                        Dim sBronmonsterIDs As String = ""
                                                        If sMonstercode.IndexOf("5#") > -1 Then
                                                            Dim a As Integer = 0
                                                            Do
                                                                a = a + 1
                                                                Dim sWaarde As String = GetField(sMonstercode, a)
                                                                If sWaarde = "" Then
                                                                    Exit Do
                                                                Else
                                                                    ' Each type field containing "#" contributes the
                                                                    ' text after the first "#", so "5#A12" adds "A12|".
                                                                    If sWaarde.IndexOf("#") > -1 Then
                                                                        sBronmonsterIDs = sBronmonsterIDs & sWaarde.Substring(sWaarde.IndexOf("#") + 1) & "|"
                                                                    End If
                                                                End If
                                                            Loop
                                                        End If

                                                        If s <> "" Then
                                                            ' Wrapping the names in "|" lets a name in the first
                                                            ' or last field also match the "|name|" lookup.
                                                            s = "|" & s.Replace(";", "|") & "|"
                                                            If s.ToLower.IndexOf("|" & gsAnalyseMonsters(i).AnlMons.ToLower & "|") > -1 Then
                                                                s1 = s1 & gsObjectNaam(iii, iv) & " (" & gsRuimteNaam(iii) & ")" & "|"
                                                            End If
                                                        End If

                                                        If sBronmonsterIDs <> "" Then
                                                            ' The leading pipe lets the first ID match the
                                                            ' "|id|" lookup. The trailing pipe was added when
                                                            ' each ID was taken.
                                                            sBronmonsterIDs = "|" & sBronmonsterIDs.Replace(";", "|")
                                                            If sBronmonsterIDs.ToLower.IndexOf("|" & gsAnalyseMonsters(i).AnlMons.ToLower & "|") > -1 Then
                                                                ' The four checks stop a source from being listed
                                                                ' twice. If "Kozijn" in room "Keuken" holds the
                                                                ' sample and also refers to it, only "Kozijn
                                                                ' (Keuken)" is kept.
                                                                If s1.ToLower.IndexOf("|" & gsObjectNaam(iii, iv).ToLower & " (" & gsRuimteNaam(iii).ToLower & ")" & "|") = -1 _
                                                                And s1.ToLower.IndexOf("|" & (gsObjectNaam(iii, iv) & " (VM, " & gsRuimteNaam(iii)).ToLower & ")" & "|") = -1 _
                                                                And s1.ToLower.IndexOf("|" & gsObjectNaam(iii, iv).ToLower & "|") = -1 _
                                                                And s1.ToLower.IndexOf("|" & (gsObjectNaam(iii, iv) & " (VM)").ToLower & "|") = -1 Then
                                                                    s1 = s1 & gsObjectNaam(iii, iv) & " (VM, " & gsRuimteNaam(iii) & ")" & "|"
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                Next

                                                s1 = Algemeen.OpmaakPipe(s1)
                                                c = c + 1
                                                Header(c) = s1


                                            Else
                                                ' For later results of the same sample the first
                                                ' four columns stay blank. c ends at 3 in both
                                                ' branches, so the analysis name goes to column 4
                                                ' and the value to column 5.
                                                For j2 As Integer = 0 To MaxColumns
                                                    Header(j2) = ""
                                                Next
                                                c = 0
                                                Header(c) = ""
                                                c = c + 1
                                                Header(c) = ""
                                                c = c + 1
                                                Header(c) = ""
                                                c = c + 1
                                                Header(c) = ""
                                            End If

                                            '5. Analysenaam
                                            Dim c1 As Integer = c + 1
                                            Header(c1) = gsAnalyseResultaten(iRecord).AnalyseNaam

                                            '6. Resultaat
                                            Dim c2 As Integer = c1 + 1
                                            Header(c2) = gsAnalyseResultaten(iRecord).Meetwaarde

                                            item = New ListViewItem(Header)
                                            ' Without turning off UseItemStyleForSubItems, the
                                            ' per-column fonts and colours set below would be
                                            ' ignored in favour of the item's style.
                                            item.UseItemStyleForSubItems = False
                                            ' Only columns 0 to 4 get an explicit 11-point font,
                                            ' with the sample code in bold; the result column
                                            ' keeps the list's default font.
                                            item.SubItems(0).Font = New Font(gsRALVORIAAlgemeen.DefaultFontFamily, 11, FontStyle.Bold)
                                            item.SubItems(1).Font = New Font(gsRALVORIAAlgemeen.DefaultFontFamily, 11, FontStyle.Regular)
                                            item.SubItems(2).Font = New Font(gsRALVORIAAlgemeen.DefaultFontFamily, 11, FontStyle.Regular)
                                            item.SubItems(3).Font = New Font(gsRALVORIAAlgemeen.DefaultFontFamily, 11, FontStyle.Regular)
                                            item.SubItems(4).Font = New Font(gsRALVORIAAlgemeen.DefaultFontFamily, 11, FontStyle.Regular)

                                            .Items.Add(item)

                                            bIsNew = False
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
            Next v
        End With
    End Sub

    ''' <summary>
    ''' The certificate of analysis sample i (an index in gsAnalyseMonsters) as the results overview
    ''' shows it.
    ''' </summary>
    Function AnalyseCertificaat(ByVal i As Integer) As String
        ' The project part is the first non-empty value of Certificaatnummer, RapportNummer and
        ' RapportNummer2 of the project whose Index matches the sample's
        ' IndexKoppelAnalyseprojecten.
        Dim lsCertificaat As String = ""
        If giNrAnalyseProjecten > 0 Then
            For ic As Integer = 1 To giNrAnalyseProjecten
                If gsAnalyseProjecten(ic).Index = gsAnalyseMonsters(i).IndexKoppelAnalyseprojecten Then
                    If IsNothing(gsAnalyseProjecten(ic).Certificaatnummer) = False AndAlso gsAnalyseProjecten(ic).Certificaatnummer <> "" Then
                        lsCertificaat = gsAnalyseProjecten(ic).Certificaatnummer
                    ElseIf IsNothing(gsAnalyseProjecten(ic).RapportNummer) = False AndAlso gsAnalyseProjecten(ic).RapportNummer <> "" Then
                        lsCertificaat = gsAnalyseProjecten(ic).RapportNummer
                    ElseIf IsNothing(gsAnalyseProjecten(ic).RapportNummer2) = False AndAlso gsAnalyseProjecten(ic).RapportNummer2 <> "" Then
                        lsCertificaat = gsAnalyseProjecten(ic).RapportNummer2
                    End If
                    ' The search ends at the first project with a matching Index, even when all
                    ' three of its numbers are empty, so a later project with the same Index is
                    ' never used.
                    Exit For
                End If
            Next
        End If

        ' The sample's own certificate number is appended after a "/", or its lab ID when it has
        ' no certificate number. Project "C-1" with lab ID "L7" gives "C-1/L7". No matching
        ' project and sample certificate "X" give "X".
        If gsAnalyseMonsters(i).AnlMonsCertificaatNummer = "" AndAlso gsAnalyseMonsters(i).idAnlMonsLaboratorium <> "" Then
            If lsCertificaat <> "" Then lsCertificaat &= "/"
            lsCertificaat &= gsAnalyseMonsters(i).idAnlMonsLaboratorium
        ElseIf gsAnalyseMonsters(i).AnlMonsCertificaatNummer <> "" Then
            If lsCertificaat <> "" Then lsCertificaat &= "/"
            lsCertificaat &= gsAnalyseMonsters(i).AnlMonsCertificaatNummer
        End If
        Return lsCertificaat
    End Function

    ''' <summary>
    ''' The samples of the source (room j, source i), its 14-records, joined with the lab results as
    ''' FillAnalyseresultatenOverzicht joins them: an analysis sample of the sample's own name, or
    ''' the one a visual sample ("5#code") refers to unless gsToonAnalyseResultatenVoorVM is "0".
    ''' One record "sample|type|analysis sample|result" (indexes in gsAnalyseMonsters and
    ''' gsAnalyseResultaten) for each result, and one with result 0 for a sample without results
    ''' (and analysis sample 0 for a sample that has none).
    ''' </summary>
    Function MonstersMetAnalyseresultaten(ByVal j As Integer, ByVal i As Integer) As List(Of String)
        Dim lsTypen As String = "", lsOmschrijvingen As String = ""
        ' Unformatted, the names and types both start with "|", so sample a is field a + 1 of each.
        Dim lsMonsters As String = Algemeen.GetMonsterNamen14Record(j, i, lsTypen, lsOmschrijvingen, False)
        Dim lsRegels As New List(Of String)
        Dim a As Integer = 1
        Do
            a += 1
            Dim lsMonster As String = GetField(lsMonsters, a)
            ' The names are read field by field until the first empty one, so an empty name ends
            ' the list of samples.
            If lsMonster = "" Then Exit Do
            Dim lsType As String = GetField(lsTypen, a)
            ' This default record, "name|type|0|0", is kept when no analysis sample matches.
            Dim lsRegel As String = lsMonster & "|" & lsType & "|0|0"
            For k As Integer = 1 To giNrAnalyseMonsters
                ' All analysis samples are checked, not just the first match. A match is by equal
                ' name (ignoring case) or, when visual results are shown, by a type of "5#" plus
                ' the analysis sample's name.
                If gsAnalyseMonsters(k).AnlMons.ToLower = lsMonster.ToLower OrElse (gsToonAnalyseResultatenVoorVM <> "0" AndAlso lsType.ToLower = "5#" & gsAnalyseMonsters(k).AnlMons.ToLower) Then
                    lsRegel = lsMonster & "|" & lsType & "|" & k & "|0"
                    For r As Integer = 1 To giNrAnalyseResultaten
                        If gsAnalyseResultaten(r).IndexKoppelAnalysemonsters = gsAnalyseMonsters(k).Index Then
                            ' Each linked result adds its own record and clears lsRegel. Sample
                            ' "M1" of type T matched to k = 3 with results 5 and 9 gives
                            ' "M1|T|3|5" and "M1|T|3|9", with no extra "M1|T|3|0".
                            lsRegels.Add(lsMonster & "|" & lsType & "|" & k & "|" & r)
                            lsRegel = ""
                        End If
                    Next
                End If
            Next
            ' If a later matching analysis sample without results sets lsRegel again after an
            ' earlier one had results, that "|k|0" record is added as well.
            If lsRegel <> "" Then lsRegels.Add(lsRegel)
        Loop
        Return lsRegels
    End Function
End Class

' Builds a Word document through two output calls: LKE sends bracketed Word commands such as
' style, font, bookmark and table settings, while OUTSTR sends text at the cursor. OPMAAKKOPJESWW
' switches heading styles and character formatting on and off, and keeps the chapter, section and
' subsection counters that number the headings. WWINH1 marks where the table of contents goes with
' the bookmark inhoud, and WWINH2 later returns there to insert it, so WWINH1 must run first.
' PaginaOrientatie sets the page size, PRSTDCW writes one standard text, VervangBijzonderWord
' escapes a special character, and WWPROJTAB writes the project details table.
Option Strict Off
Option Explicit On
Imports RALVORIA_General.General
Partial Module WORD0
    ''' <summary>
    ''' AANUIT "1" opens a formatting mode chosen by OPMAAK and any other value closes it, so calls
    ''' come in pairs around the formatted text. Codes 1 to 3 are heading levels that also advance
    ''' the caller's ByRef counters HSNUM, SCTNUM and SUBSCTNUM and write the number followed by a
    ''' tab. Codes 4 to 10 are combinations of bold, italic and underline. An unknown code sets bold
    ''' on when opening and bold off when closing.
    ''' </summary>
    Public Sub OPMAAKKOPJESWW(ByRef AANUIT As String, ByRef OPMAAK As String, ByRef HSNUM As Integer, ByRef SCTNUM As Integer, ByRef SUBSCTNUM As Integer)
        Dim lssopmaak As String
        If AANUIT = "1" Then
            If OPMAAK = "1" Then
                HSNUM = HSNUM + 1
                ' A new chapter restarts section and subsection numbering; the table counter is
                ' reset only when gsTabelNummeringZonderHoofdstuk is not "1".
                SCTNUM = 0
                If gsTabelNummeringZonderHoofdstuk <> "1" Then
                    liTabelnummersVolgnummer = 0
                End If
                SUBSCTNUM = 0
                lssopmaak = "[Style ""Heading 1""]"
                LKE(lssopmaak)
                ' Str$ puts a leading space before positive numbers and Trim$ removes it, so
                ' chapter 3 is written as "3" followed by a tab.
                OUTSTR(Trim$(Str$(HSNUM)) & vbTab, WAIT)
            ElseIf OPMAAK = "2" Then
                SCTNUM = SCTNUM + 1
                SUBSCTNUM = 0
                lssopmaak = "[Style ""Heading 2""]"
                LKE(lssopmaak)
                ' With HSNUM 2 and SCTNUM just raised to 4 this writes "2.4" and a tab; the
                ' chapter counter is not touched.
                OUTSTR(Trim$(Str$(HSNUM)) & "." & Trim$(Str$(SCTNUM)) & vbTab, WAIT)
            ElseIf OPMAAK = "3" Then
                ' The subsection counter is reset only by a heading 1 or heading 2 call, never
                ' here.
                SUBSCTNUM = SUBSCTNUM + 1
                lssopmaak = "[Style ""Heading 3""]"
                LKE(lssopmaak)
                OUTSTR(Trim$(Str$(HSNUM)) & "." & Trim$(Str$(SCTNUM)) & "." & Trim$(Str$(SUBSCTNUM)) & vbTab, WAIT)
            ElseIf OPMAAK = "4" Then
                lssopmaak = "[Bold 1]"
                LKE(lssopmaak)
                lssopmaak = "[Italic 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "5" Then
                lssopmaak = "[Bold 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "6" Then
                lssopmaak = "[Italic 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "7" Then
                lssopmaak = "[Underline 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "8" Then
                lssopmaak = "[Bold 1]"
                LKE(lssopmaak)
                lssopmaak = "[Italic 1]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "9" Then
                lssopmaak = "[Bold 1]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "10" Then
                lssopmaak = "[Italic 1]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 1]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "11" Then
                ' Code 11 is handled only when opening, where it clears all three attributes;
                ' closing with code 11 falls into the Else branch below and clears only bold.
                lssopmaak = "[Italic 0]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 0]"
                LKE(lssopmaak)
                lssopmaak = "[Bold 0]"
                LKE(lssopmaak)
            Else
                lssopmaak = "[Bold 1]"
                LKE(lssopmaak)
            End If
        Else
            ' Closing any heading level restores the Normal style; the counters keep their values
            ' so the next heading continues from them.
            If OPMAAK = "1" Then
                lssopmaak = "[Style ""Normal""]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "2" Then
                lssopmaak = "[Style ""Normal""]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "3" Then
                lssopmaak = "[Style ""Normal""]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "4" Then
                lssopmaak = "[Bold 0]"
                LKE(lssopmaak)
                lssopmaak = "[Italic 0]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "5" Then
                lssopmaak = "[Bold 0]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "6" Then
                lssopmaak = "[Italic 0]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "7" Then
                lssopmaak = "[Underline 0]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "8" Then
                lssopmaak = "[Bold 0]"
                LKE(lssopmaak)
                lssopmaak = "[Italic 0]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 0]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "9" Then
                lssopmaak = "[Bold 0]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 0]"
                LKE(lssopmaak)
            ElseIf OPMAAK = "10" Then
                lssopmaak = "[Italic 0]"
                LKE(lssopmaak)
                lssopmaak = "[Underline 0]"
                LKE(lssopmaak)
            Else
                lssopmaak = "[Bold 0]"
                LKE(lssopmaak)
            End If
        End If
    End Sub

    ''' <summary>
    ''' lsChange "1" gives A4 landscape and any other value gives A4 portrait; the sizes are written
    ''' with a comma as decimal separator inside the command text.
    ''' </summary>
    Sub PaginaOrientatie(ByRef lsChange As String, ByRef WAIT As Boolean)
        Dim lsScript As String

        If lsChange = "1" Then 'landscape
            lsScript = "[FilePageSetup .PageWidth = ""29,7 cm"", .PageHeight = ""21 cm"", .Orientation = 1, .ApplyPropsTo = 0]"
            LKE(lsScript)
        Else 'portrait
            lsScript = "[FilePageSetup .PageWidth = ""21 cm"", .PageHeight = ""29,7 cm"", .Orientation = 0, .ApplyPropsTo = 0]"
            LKE(lsScript)
        End If

    End Sub

    ''' <summary>
    ''' The text is found through two levels of indexing: STDCONC maps ISTDC to a position, and the
    ''' STDCONCPARA entry one past that position holds the text. The text is written followed by a
    ''' single "~"; an empty entry skips both scans and writes only the "~".
    ''' </summary>
    Public Sub PRSTDCW(ByRef ISTDC As Integer)
        Dim I As Integer
        Dim S As String
        Dim E As String
        Dim P As Integer
        S = STDCONCPARA(STDCONC(ISTDC) + 1)
        If S = "" Then GoTo PRSTDCW1
        P = 1
        Do
            I = InStr(P, S, "+~")
            If I < 1 Then Exit Do

            E = ""
            If I > 1 Then E = E & Left(S, I - 1)
            E = E & "+~"
            If I < Len(S) - 1 Then E = E & Mid(S, I + 2)
            S = E
            P = I + 2
        Loop

        P = 1
        Do
            ' The second pass does the same for a single "~", which also finds the tilde of each
            ' "+~"; P = I + 1 steps one character past each match.
            I = InStr(P, S, "~")
            If I < 1 Then Exit Do

            E = ""
            If I > 1 Then E = E & Left(S, I - 1)
            E = E & "~"
            If I < Len(S) Then E = E & Mid(S, I + 1)
            S = E
            P = I + 1
        Loop

PRSTDCW1:
        OUTSTR(S, WAIT)
        OUTSTR("~", WAIT)
    End Sub

    ''' <summary>
    ''' Wraps every occurrence of lsBijzKar in braces, so "a%b" with "%" becomes "a{%}b". The
    ''' comparison takes one character at a time, so only a one-character lsBijzKar can match. When
    ''' the character is absent, lsTekst is left exactly as passed; otherwise it is replaced by the
    ''' trimmed, escaped text.
    ''' </summary>
    Public Sub VervangBijzonderWord(ByRef lsTekst As String, ByRef lsBijzKar As String)
        Dim s As String
        Dim hi As Short

        'Controleer of lsBijzkar in de lstekst voorkomt
        hi = InStr(Trim(lsTekst), lsBijzKar)
        If hi > 0 Then
            'Voeg aan de bijzondere kar een extra bijzondere kar toe
            s = ""
            For hi = 1 To Len(Trim(lsTekst))
                If Mid(Trim(lsTekst), hi, 1) = lsBijzKar Then
                    s = s & "{" & lsBijzKar & "}"
                Else
                    s = s & Mid(Trim(lsTekst), hi, 1)
                End If
            Next hi
            lsTekst = Trim(s)
        End If
    End Sub

    ''' <summary>
    ''' With lsKop "0" no title is written and only the bookmark is set. Otherwise the title, or
    ''' "Inhoudsopgave" when lsKopTekst is blank, is written between two identical "^b^i" sequences,
    ''' in a paragraph kept with the next one.
    ''' </summary>
    Public Sub WWINH1(ByRef lsKop As String, ByRef lsKopTekst As String)
        Dim lsFunc As String

        If lsKop <> "0" Then
            lsFunc = "[FormatParagraph .KeepWithNext=1]"
            LKE(lsFunc)
            lsFunc = "^b^i"
            OUTSTR(lsFunc, WAIT)
            If Trim(lsKopTekst) <> "" Then
                lsFunc = Trim(lsKopTekst) & "~"
                OUTSTR(lsFunc, WAIT)
            Else
                lsFunc = "Inhoudsopgave" & "~"
                OUTSTR(lsFunc, WAIT)
            End If
            lsFunc = "^b^i"
            OUTSTR(lsFunc, WAIT)
        End If
        ' The bookmark inhoud is always added at the current position. WWINH2 jumps back to it to
        ' insert the contents.
        lsFunc = "[EditBookmark .Name=""inhoud"", .Add]"
        LKE(lsFunc)

    End Sub

    ''' <summary>
    ''' Returns to the bookmark inhoud and inserts a table of contents over outline levels 1 to 3,
    ''' the levels OPMAAKKOPJESWW applies as Heading 1 to 3, replacing any contents table already
    ''' there. Rubriek4 adds the profieloptie setting to the command. DoEvents after each command
    ''' lets pending window messages be processed before the code continues.
    ''' </summary>
    Sub WWINH2(ByRef Rubriek4 As Boolean)
        Dim lsFunc As String

        lsFunc = "[EditBookmark .Name=""inhoud"", .Goto]"
        LKE(lsFunc)
        System.Windows.Forms.Application.DoEvents()

        If Rubriek4 Then
            lsFunc = "[InsertTableOfContents .Outline = 1, .From = 1, .To = 3, .RightAlignPageNumbers = 1, .Replace=1 .profieloptie=1 ]"
        Else
            lsFunc = "[InsertTableOfContents .Outline = 1, .From = 1, .To = 3, .RightAlignPageNumbers = 1, .Replace=1]"
        End If

        LKE(lsFunc)
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Writes a project information table with a label column and a value column, plus an empty
    ''' leading column when lsKolom0 gives a positive width. Rows are filled in a fixed order: date,
    ''' client, contact address, project number, own company, author, phone and, optionally,
    ''' authorisation. lsKolom0 and lsKolom1 are ByRef and come back rewritten as width texts such
    ''' as "2 cm".
    ''' </summary>
    Public Sub WWPROJTAB(ByRef lsFontSize As String, ByRef lsVoorNa As String, ByRef lsKolom0 As String, ByRef lsKolom1 As String, ByRef lsAutorisatie As String, ByRef WAIT As Boolean)
        Dim lsFunc As String
        Dim lsKolom2 As String
        Dim lsKol4Oud As Integer
        Dim lsKol4 As Integer
        Dim lsBefore As String
        Dim lsAfter As String
        Const lsTabSpace As String = "0.3 cm"
        Dim lsFontHoogte As Integer

        If (lsFontSize = "") Then
            'geen tekst
            lsFontHoogte = 10
        Else
            ' Val of non-numeric text gives 0, which is below 8, so both unreadable and
            ' out-of-range sizes fall back to 10 points; "11" is used as is.
            If (((Val(lsFontSize) < 8) Or (Val(lsFontSize) > 12))) Then
                'Geen juiste waarden
                lsFontHoogte = 10
            Else
                lsFontHoogte = Val(lsFontSize)
            End If
        End If

        If (Trim(lsVoorNa) = "") Then
            'geen tekst
            lsBefore = "4"
            lsAfter = "4"
        Else
            ' One value sets both the space before and the space after. "6" gives 6 points for
            ' both, while an empty, negative or above-12 value gives 4 points.
            If (((Val(lsVoorNa) < 0) Or (Val(lsVoorNa) > 12))) Then
                'Geen juiste waarden
                lsBefore = "4"
                lsAfter = "4"
            Else
                lsBefore = Trim(Str(Val(lsVoorNa)))
                lsAfter = Trim(Str(Val(lsVoorNa)))
            End If
        End If


        lsKol4Oud = 0
        ' Converting lsKolom0 to Integer may fail on non-numeric text; Resume Next skips the
        ' failed assignment, so lsKol4Oud stays 0. Zero or a negative value means no leading
        ' column.
        On Error Resume Next
        lsKol4Oud = lsKolom0
        On Error GoTo 0
        If (lsKol4Oud <= 0) Then
            lsKolom0 = ""
        Else
            lsKolom0 = lsKol4Oud & " cm"
        End If


        ' Same conversion for the label column. When it fails or is not positive, the label column
        ' becomes 4 cm while lsKol4 stays 0.
        lsKol4 = 0
        On Error Resume Next
        lsKol4 = lsKolom1
        On Error GoTo 0
        If (lsKol4 <= 0) Then
            lsKolom1 = "4 cm"
        Else
            lsKolom1 = lsKol4 & " cm"
        End If

        ' The value column gets what remains of 16.5 cm; with lsKolom0 "2" and lsKolom1 "5" this
        ' is 16.5 − 5 − 2 = 9.5, followed by " cm". Subtraction binds tighter than &, so the unit
        ' is appended to the result.
        lsKolom2 = 16.5 - lsKol4 - lsKol4Oud & " cm"

        ' The column count uses the same test as every later width command, so in each row of a
        ' three-column table the empty first cell is skipped by the extra DoTab.
        If lsKolom0 <> "" Then
            lsFunc = "[TableInsertTable .NumColumns=3, .NumRows=1]"
            LKE(lsFunc)
        Else
            lsFunc = "[TableInsertTable .NumColumns=2, .NumRows=1]"
            LKE(lsFunc)
        End If
        ' Font, spacing and the no-split row rule are applied to the whole table while it is
        ' selected, before any text goes in.
        lsFunc = "[TableSelectTable]"
        LKE(lsFunc)
        lsFunc = "[FormatFont .Points=""" & Str(lsFontHoogte) & """]"
        LKE(lsFunc)
        lsFunc = "[FormatParagraph .Before=""" & lsBefore & " pt"", .After=""" & lsAfter & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]"
        LKE(lsFunc)

        lsFunc = "[TableRowHeight .AllowRowSplit = 0]"
        LKE(lsFunc)

        lsFunc = "[Bold 0]"
        LKE(lsFunc)
        lsFunc = "%{HOME}"
        OUTSTR(lsFunc, WAIT)
        ' In each row the cursor moves cell by cell. When the leading column exists, its width is
        ' set and DoTab passes it empty. The label column width is set before the label and the
        ' value column width before the value.
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If
        lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom1 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
        LKE(lsFunc)
        lsFunc = VERTAAL.TEKST(280)
        OUTSTR(lsFunc, WAIT)
        DoTab()
        lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom2 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
        LKE(lsFunc)
        OUTSTR(gsRepdate, WAIT)
        DoTab()
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If
        lsFunc = VERTAAL.TEKST(283)
        OUTSTR(lsFunc, WAIT)
        DoTab()
        lsFunc = Trim(gsOpdrachtgever)
        OUTSTR(lsFunc, WAIT)

        DoTab()
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If

        OUTSTR(VERTAAL.TRANSOUT(285), WAIT)
        DoTab()
        Dim lsKlant As String
        lsKlant = ""
        If Trim(gsKlantBedNaam) <> "" Then
            lsKlant = lsKlant & Trim(gsKlantBedNaam) & ", "
        End If
        ' The client block is the optional company name with a comma, then title, first and last
        ' name, then address and postcode, joined with the "+~" marker that PRSTDCW also scans
        ' for.
        lsKlant = lsKlant & Trim(gsContTitle) & " " & Trim(gsContFore) & " " & Trim(gsContLast) & "+~"
        lsKlant = lsKlant & Trim(gsKlantAdres) & "+~"
        lsKlant = lsKlant & Trim(gsKlantPostcode)
        OUTSTR(lsKlant, WAIT)

        '2 tabs unutzen, Fill verplaatsen
        DoTab()
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If
        'projectnummer
        lsFunc = VERTAAL.TEKST(284)
        OUTSTR(lsFunc, WAIT)
        DoTab()
        lsFunc = Trim(gsProjNum)
        OUTSTR(lsFunc, WAIT)
        '2 tabs Link met stichting
        DoTab()
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If
        OUTSTR(VERTAAL.TEKST(286), WAIT)
        DoTab()
        'Adres eigen Bedrijf

        lsKlant = gsNaamMijnBedrijf & "+~" & gsAdresMijnBedrijf & "+~" & gsPostcodeMijnBedrijf

        ' The certificate line, with label 288, is added only when a certificate number is set.
        If Trim(gsCertificaatNummer) <> "" Then
            lsKlant = lsKlant & "+~" & VERTAAL.TEKST(288) & " " & Trim(gsCertificaatNummer)
        End If
        OUTSTR(lsKlant, WAIT)
        '2 tabs onzin
        'auteur
        DoTab()
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If
        OUTSTR(VERTAAL.TEKST(281), WAIT)
        DoTab()
        OUTSTR(gsAuteur, WAIT)
        DoTab()
        If lsKolom0 <> "" Then
            lsFunc = "[TableColumnWidth .ColumnWidth=""" & lsKolom0 & """, .SpaceBetweenCols=""" & lsTabSpace & """]"
            LKE(lsFunc)
            DoTab()
        End If
        OUTSTR(VERTAAL.TEKST(282), WAIT)
        DoTab()
        OUTSTR(gsTelefoonMijnBedrijf, WAIT)

        ' lsAutorisatie "0" leaves out the authorisation row. "2" writes gsAutorisatie; any other
        ' value writes what VERTAAL.TRANSDATENOW puts into lsKlant, which is reused here as a
        ' buffer. In this row the leading cell is passed without resetting its width.
        If lsAutorisatie <> "0" Then
            DoTab()
            If lsKolom0 <> "" Then
                DoTab()
            End If
            OUTSTR(VERTAAL.TEKST(287), WAIT)
            DoTab()

            If lsAutorisatie = "2" Then
                OUTSTR(gsAutorisatie, WAIT)
            Else
                Call VERTAAL.TRANSDATENOW(lsKlant)
                OUTSTR(lsKlant, WAIT)
            End If
        End If

        ' After the last cell, the cursor moves down a line and then to the end of the document,
        ' with pauses from PAUSES between the steps. The Normal style is then restored so
        ' following text is not formatted like the table.
        PAUSE((PAUSES(1)))
        lsFunc = "[LineDown 1]"
        LKE(lsFunc)
        PAUSE((PAUSES(2)))
        lsFunc = "[EndOfDocument]"
        LKE(lsFunc)

        lsFunc = "[Style ""Normal""]"
        LKE(lsFunc)

    End Sub

End Module

' Writes report sections into a word processor. LKE sends bracketed commands, and OUTSTR sends
' text and key sequences such as "%{HOME}" and "~"; when TEXTVERW is "3", OUTSTRS is used instead.
' RisicoBeoordelingTabelWW builds a two-row table of risk-assessment choices and calls SetSymbolWW
' to mark each row. The other two routines write a sentence chosen from the global object records
' or from the packed gsAanvullendeRubrieken string. The risk choices are read from the globals
' gsRisicoBeoordeling and gsProjectNEN2991.
Option Strict Off
Option Explicit On

Imports ZalroRel.ALGEMEE1
Imports ZalroRel.CLIENT
Imports ZalroRel.REPORT
Imports ZalroRel.Global1
Imports ZalroRel.Global3
Imports ZalroRel.Global4
Imports ZalroRel.Global5

Partial Module WORD2
    ''' <summary>
    ''' RUBRIEK is read at indexes 2 to 13, so it needs at least 14 elements. The indexes hold: 2
    ''' font size, 3 paragraph spacing, 4 symbol size, 5 symbol font, 6 and 7 marked and unmarked
    ''' characters, 8 font, 9 and 10 row texts, 11 macro name, 12 and 13 text markers.
    ''' </summary>
    Public Sub RisicoBeoordelingTabelWW(ByRef RUBRIEK() As String,
                                        ByRef WAIT As Boolean)
        Dim aantalKolommen As Short
        Dim aantalRijen As Short
        Dim CAR As Short
        Dim spatieTweeKolommen As String
        Dim lettertype As String

        Dim UITVAL As String
        Dim lsKolomBreedte1 As String
        Dim lsKolomBreedte2 As String
        Dim liFontSize As Short
        Dim lsTemp As String
        Dim PROB1 As String

        Dim symboolFont As String
        Dim alineaMinimaal As String
        Dim symboolvorm As String
        Dim symboolAan As String
        Dim symboolUit As String

        Dim lsRisicoBeoordeling As String

        lettertype = RUBRIEK(8) ' hoofdlettertype
        lsTemp = RUBRIEK(2) ' hoofdfontgrootte
        lsKolomBreedte1 = "0.95 cm"
        lsKolomBreedte2 = "15.35 cm"

        If lsTemp = "" Then
            liFontSize = 12
        Else
            ' Sizes outside 6 to 20 fall back to 12. For example, "4" gives 12 and "14" gives 14;
            ' a non-numeric value gives Val 0 and so also 12.
            If Val(lsTemp) < 6 Or Val(lsTemp) > 20 Then liFontSize = 12 Else liFontSize = CType(Val(lsTemp), Short)
        End If

        alineaMinimaal = RUBRIEK(3)
        ' CAR is preset to -1 so that a value that fails to convert to Short leaves -1, and the
        ' default below applies. For example, "abc" or "40" give "1", while "6" gives "6".
        CAR = -1
        On Error Resume Next
        CAR = alineaMinimaal
        On Error GoTo 0
        alineaMinimaal = "1"
        If CAR >= 0 And CAR <= 30 Then alineaMinimaal = CStr(CAR)

        symboolvorm = RUBRIEK(4)
        CAR = -1
        On Error Resume Next
        CAR = symboolvorm
        On Error GoTo 0
        symboolvorm = "12"
        ' Symbol sizes outside 1 to 30, or unconvertible ones, become "12".
        If CAR >= 1 And CAR <= 30 Then symboolvorm = CStr(CAR)

        symboolFont = RUBRIEK(5)
        If symboolFont = "" Then symboolFont = "Wingdings 2"

        symboolAan = RUBRIEK(6)
        CAR = -1
        On Error Resume Next
        CAR = symboolAan
        On Error GoTo 0
        symboolAan = "84"
        ' Only a positive character number is kept; "0", a negative number or text give "84".
        If CAR > 0 Then symboolAan = CStr(CAR)

        symboolUit = RUBRIEK(7)
        ' "-1" is kept unchanged so that SetSymbolWW inserts nothing for an unmarked row.
        If symboolUit <> "-1" Then
            CAR = -1
            On Error Resume Next
            CAR = symboolUit
            On Error GoTo 0
            symboolUit = "163"
            If CAR > 0 Then symboolUit = CStr(CAR)
        End If

        aantalKolommen = 2
        aantalRijen = 2
        spatieTweeKolommen = "0.3 cm"

        ' Str adds a leading space to positive numbers, so the command reads ".NumColumns= 2".
        LKE("[TableInsertTable .NumColumns=" & Str(aantalKolommen) _
            & ", .NumRows=" & Str(aantalRijen) & "]")
        LKE("[TableSelectTable]")

        LKE("[FormatFont .Points=""" & Str(liFontSize) & """]")
        If lettertype <> "" Then LKE("[FormatFont .Font=""" & lettertype & """]")
        LKE("[FormatParagraph .Before=""" & alineaMinimaal & " pt"", .After=""" & alineaMinimaal & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]")

        LKE("[TableRowHeight .AllowRowSplit = 0]")
        LKE("[Bold 0]")
        LKE("[FormatParagraph .KeepWithNext=1]")

        OUTSTR("%{HOME}", WAIT)

        ' The two width commands are split by DoTab, so the first width is set from the starting
        ' cell and the second after one tab into the next column.
        LKE("[TableColumnWidth .ColumnWidth=""" & lsKolomBreedte1 & """, .SpaceBetweenCols=""" _
            & spatieTweeKolommen & """]")
        DoTab()

        LKE("[TableColumnWidth .ColumnWidth=""" & lsKolomBreedte2 & """, .SpaceBetweenCols=""" _
            & spatieTweeKolommen & """]")

        LKE("[TableSelectRow]")
        OUTSTR("%{HOME}", WAIT)

        ' A value of "0" is treated like an empty assessment, so it marks neither row.
        lsRisicoBeoordeling = Trim(gsRisicoBeoordeling)
        If lsRisicoBeoordeling = "0" Then lsRisicoBeoordeling = ""

        ' In NEN 2991 projects, assessments "1" to "3" mark the first row; in other projects only
        ' "1" does. For example, "3" marks the first row with NEN 2991 but no row without it.
        PROB1 = "0"
        If gsProjectNEN2991 = "1" Then
            If lsRisicoBeoordeling = "1" Or lsRisicoBeoordeling = "2" _
                Or lsRisicoBeoordeling = "3" Then
                PROB1 = "1"
            End If
        Else
            If lsRisicoBeoordeling = "1" Then
                PROB1 = "1"
            End If
        End If

        ' Text markers are used only when both RUBRIEK(12) and RUBRIEK(13) are filled. If only one
        ' is filled, symbols are used instead.
        If RUBRIEK(12) <> "" And RUBRIEK(13) <> "" Then
            If PROB1 = "1" Then
                OUTSTR(RUBRIEK(12), WAIT)
            Else
                OUTSTR(RUBRIEK(13), WAIT)
            End If
        Else
            SetSymbolWW(PROB1, symboolvorm, symboolFont, symboolAan, symboolUit)
        End If

        DoTab()

        If RUBRIEK(9) <> "" Then
            OUTSTR(RUBRIEK(9), WAIT)
        Else
            ' With no label in RUBRIEK(9), the label comes from TEKST(510).
            UITVAL = TEKST(510)
            OUTSTR(UITVAL, WAIT)
        End If

        DoTab()


        ' The second row is marked by "4" in NEN 2991 projects and by "2" otherwise. Other values
        ' leave both rows unmarked.
        PROB1 = "0"
        If gsProjectNEN2991 = "1" Then
            If lsRisicoBeoordeling = "4" Then
                PROB1 = "1"
            End If
        Else
            If lsRisicoBeoordeling = "2" Then
                PROB1 = "1"
            End If
        End If

        If RUBRIEK(12) <> "" And RUBRIEK(13) <> "" Then
            If PROB1 = "1" Then
                OUTSTR(RUBRIEK(12), WAIT)
            Else
                OUTSTR(RUBRIEK(13), WAIT)
            End If
        Else
            SetSymbolWW(PROB1, symboolvorm, symboolFont, symboolAan, symboolUit)
        End If

        DoTab()

        If RUBRIEK(10) <> "" Then
            OUTSTR(RUBRIEK(10), WAIT)
        Else
            UITVAL = TEKST(511)
            OUTSTR(UITVAL, WAIT)
        End If

        LKE("[TableSelectRow]")
        ' Keep-with-next was set on the whole table. Clearing it on the last row keeps the rows
        ' together without binding the table to the paragraph after it.
        LKE("[FormatParagraph .KeepWithNext=0]")

        ' The optional macro named in RUBRIEK(11) runs while the last row is still selected.
        If RUBRIEK(11) <> "" Then LKE("[ToolsMacro .Name=""" & RUBRIEK(11) _
                & """, .Run]")
        PAUSE(PAUSES(5))
        ' The cursor leaves the table, moves to the document end and returns to the Normal style,
        ' so later text is written after the table.
        LKE("[LineDown 1]") ' onder tabel
        LKE("[EndOfDocument]")
        PAUSE(PAUSES(6))
        LKE("[Style ""Normal""]")

    End Sub

    ''' <summary>
    ''' Sets the symbol font and size, then inserts the marked character when lsModus is "1",
    ''' otherwise the unmarked one. Times New Roman 12 is restored only after an insert. With
    ''' lsSymbolKarUit "-1" and lsModus not "1", nothing is inserted and the symbol font and size
    ''' stay in effect.
    ''' </summary>
    Public Sub SetSymbolWW(ByRef lsModus As String,
                             ByRef lsSymbolFontSize As String,
                             ByRef lsSymbolFont As String,
                             ByRef lsSymbolKarAan As String,
                             ByRef lsSymbolKarUit As String)

        LKE("[FormatFont .Points=""" & lsSymbolFontSize & """]")
        LKE("[FormatFont .Font=""" & lsSymbolFont & """]")

        If lsModus = "1" Then

            LKE("[InsertSymbol .Font = """ & lsSymbolFont & """, .CharNum = """ _
            & lsSymbolKarAan & """]")
            LKE("[FormatFont .Font=""Times New Roman""]")
            LKE("[FormatFont .Points=""12""]")
        Else
            If lsSymbolKarUit <> "-1" Then
                LKE("[InsertSymbol .Font = """ & lsSymbolFont & """, .CharNum = """ _
                    & lsSymbolKarUit & """]")
                LKE("[FormatFont .Font=""Times New Roman""]")
                LKE("[FormatFont .Points=""12""]")
            End If

        End If

    End Sub
    ''' <summary>
    ''' Writes one of two sentences: one if any object record meets the modus test, the other if
    ''' none does. "X" blanks a text, and an empty text gets a default. Because the parameters are
    ''' ByRef, the caller's strings are changed too.
    ''' </summary>
    Public Sub NietInspecteerbareObjectenZin(ByRef lsModus As String,
                                             ByRef lsTekstIndienNiet As String,
                                             ByRef lsTekstAllesInspecteerbaar As String,
                                             ByRef lsEnter As String,
                                             ByRef WAIT As Boolean)
        ' modus moet 1 zijn bij bronnenlijst 2 bij beperkingen 3 bij asbestlijst

        If Trim(lsTekstIndienNiet) = "X" Then
            lsTekstIndienNiet = ""
        Else
            If Trim(lsTekstIndienNiet) = "" Then
                If lsModus = "1" Then
                    lsTekstIndienNiet = "Tijdens deze inventarisatie waren er bronnen niet inspecteerbaar."
                Else
                    If lsModus = "2" Then
                        lsTekstIndienNiet = "Tijdens deze inventarisatie waren er bronnen slechts gedeeltelijk inspecteerbaar."
                    Else
                        ' Every modus other than "1" or "2", including "3", gets the combined
                        ' "niet of slechts gedeeltelijk" sentence.
                        lsTekstIndienNiet = "Tijdens deze inventarisatie waren er bronnen niet of slechts gedeeltelijk inspecteerbaar."
                    End If
                End If
            End If
        End If

        If Trim(lsTekstAllesInspecteerbaar) = "X" Then
            lsTekstAllesInspecteerbaar = ""
        Else
            If Trim(lsTekstAllesInspecteerbaar) = "" Then
                lsTekstAllesInspecteerbaar = "Tijdens deze inventarisatie waren alle bronnen inspecteerbaar."
            End If
        End If

        Dim lsIndienNietInsp As Boolean = False

        Dim j, k As Short
        ' The loops scan every record j and its giNrRecord2(j) sub-records and only ever set the
        ' flag to True. If giNrRecord1 is 0, the "all inspectable" text is written.
        For j = 1 To giNrRecord1

            For k = 1 To giNrRecord2(j)

                If lsModus = "1" Then ' bronnenlijst
                    If gsObjectInspecteerbaarheid(j, k) = "2" Then lsIndienNietInsp = True
                ElseIf lsModus = "2" Then  ' beperkingen
                    If gsObjectInspecteerbaarheid(j, k) = "3" Then lsIndienNietInsp = True
                ElseIf lsModus = "3" Then  ' Asbestlijst
                    If gsObjectVermoedenAsbest(j, k) = "1" Then lsIndienNietInsp = True
                Else
                    ' With any other modus, an object counts if asbestos is suspected or its
                    ' inspectability is anything other than "0" or "1".
                    If gsObjectVermoedenAsbest(j, k) = "1" Or
                        (gsObjectInspecteerbaarheid(j, k) <> "0" _
                        And gsObjectInspecteerbaarheid(j, k) <> "1") _
                        Then lsIndienNietInsp = True
                End If

            Next k

        Next j


        If TEXTVERW = "3" Then ' Rich Text
            If lsIndienNietInsp Then
                OUTSTRS(lsTekstIndienNiet)
            Else
                OUTSTRS(lsTekstAllesInspecteerbaar)
            End If
            ' In Rich Text mode the line break follows even an empty sentence; in the other branch
            ' "~" is sent only after non-empty text.
            If lsEnter <> "0" Then OUTSTRS(vbCrLf)
        Else
            If lsIndienNietInsp Then
                OUTSTR(lsTekstIndienNiet, WAIT)
                If lsEnter <> "0" And lsTekstIndienNiet <> "" Then OUTSTR("~", WAIT)
            Else
                OUTSTR(lsTekstAllesInspecteerbaar, WAIT)
                If lsEnter <> "0" And lsTekstAllesInspecteerbaar <> "" Then OUTSTR("~", WAIT)
            End If
        End If

    End Sub


    ''' <summary>
    ''' gsAanvullendeRubrieken is read as text before the first "#", followed by name#sentence
    ''' pairs, and names are matched without regard to case. For example, "x#Dak#Zin A#Gevel#Zin B"
    ''' with lsRubriek "gevel" skips the Dak pair and yields "Zin B".
    ''' </summary>
    Public Sub AanvullendeInformatieInspec(ByRef lsRubriek As String, ByRef lsEnter As String, ByRef lsAlternatief As String, ByRef WAIT As Boolean)

        If Trim(lsRubriek) = "" Then Exit Sub

        ' The trim is written back to the caller's lsAlternatief because it is passed ByRef.
        lsAlternatief = Trim(lsAlternatief)

        Dim lsZin, lsAanvullendeRubrieken, lsTemp1, lsTemp2 As String
        Dim liPos As Short
        lsAanvullendeRubrieken = gsAanvullendeRubrieken
        liPos = InStr(lsAanvullendeRubrieken, "#")
        lsZin = ""
        If liPos > 0 Then
            ' voor de eerste blok
            lsAanvullendeRubrieken = Mid(lsAanvullendeRubrieken, liPos + 1)
            Do
                liPos = InStr(lsAanvullendeRubrieken, "#")
                If liPos > 0 Then
                    lsTemp1 = Left(lsAanvullendeRubrieken, liPos - 1)
                    lsAanvullendeRubrieken = Mid(lsAanvullendeRubrieken, liPos + 1)
                    liPos = InStr(lsAanvullendeRubrieken, "#")
                    If liPos > 0 Then
                        lsTemp2 = Left(lsAanvullendeRubrieken, liPos - 1)
                        lsAanvullendeRubrieken = Mid(lsAanvullendeRubrieken, liPos + 1)
                    Else
                        ' The last sentence has no trailing "#", so the remainder is taken whole
                        ' and the loop ends after this comparison.
                        lsTemp2 = lsAanvullendeRubrieken
                        lsAanvullendeRubrieken = ""
                    End If
                    If UCase(Trim(lsTemp1)) = UCase(Trim(lsRubriek)) Then
                        lsZin = Trim(lsTemp2)
                        Exit Do
                    Else
                        ' The loop stops once the string is used up; a name with no "#" after it
                        ' also stops the loop, through the Else branch.
                        If Trim(lsAanvullendeRubrieken) = "" Then Exit Do
                    End If
                Else
                    'geen blok gevonden
                    Exit Do
                End If
            Loop
        Else
            ' geen aanvullende informatie
        End If

        If TEXTVERW = "3" Then ' Rich Text
            If Trim(lsZin) <> "" Then
                OUTSTRS(lsZin)
            Else
                If Trim(lsAlternatief) <> "" Then
                    OUTSTRS(lsAlternatief)
                Else
                    ' With neither a sentence nor an alternative, nothing is written. lsEnter is
                    ' set to "0" in the caller as well, so no line break follows.
                    lsEnter = "0"
                End If
            End If
            If lsEnter <> "0" Then OUTSTRS(vbCrLf)
        Else
            If Trim(lsZin) <> "" Then
                OUTSTR(lsZin, WAIT)
            Else
                If Trim(lsAlternatief) <> "" Then
                    OUTSTR(lsAlternatief, WAIT)
                Else
                    lsEnter = "0"
                End If
            End If
            If lsEnter = "0" Then
            ElseIf lsEnter = "2" Then
                ' lsEnter "2" sends "+~" instead of "~"; any value other than "0" or "2" sends
                ' "~".
                OUTSTR("+~", WAIT)
            Else
                OUTSTR("~", WAIT)
            End If
        End If


    End Sub

End Module

' Writes checklist blocks into a word-processing document. Formatting commands go through LKE,
' text and keystrokes go through OUTSTR, and SetSymbolWW draws a checked or unchecked symbol in
' front of each option. OmvangOnderzoekWW writes the scope-of-inspection options. It uses either a
' configurable list file, when the global scope string starts with "F=", or seven fixed text
' entries switched on by a seven-character mask. RisicoBeoordelingWW writes the risk
' classification options and picks one of two layouts from gsProjectNEN2991. Both methods read
' RUBRIEK slots 3 to 9 the same way, with defaults for blank or out-of-range values. Both end with
' a switch back to the Normal style unless RUBRIEK(8) is "0".
Imports System.IO
Partial Module WORD2


    '    OMVANG INSPECTIE BIJ WERKZAAMHEDEN
    '    OmvangOnderzoekWW(RUBRIEK, WAIT)
    '    RUBRIEK		:	array van gegevens
    '    WAIT		:	True-false	wachten op return (Breakpoint)
    Public Sub OmvangOnderzoekWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim fz As String
        Dim z As String
        Dim lTemp As Short


        Dim EerdereRUBRIEK As String
        Dim letter As String
        Dim fz1 As String
        Dim Bredeletters As String
        Dim Bredelijnen As String


        'Tekstgrootte instellen
        EerdereRUBRIEK = RUBRIEK(7)
        ' lTemp is set to -1 before each conversion. A failed CShort, swallowed by On Error Resume
        ' Next, then leaves a value outside the accepted range, so the default applies. For
        ' example, "abc" leaves -1 and "45" is above 30; both give 1 pt of paragraph spacing.
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(EerdereRUBRIEK)
        On Error GoTo 0
        ' The default is written first and only overwritten when the parsed number passes the
        ' range check. This is why the original string is not kept.
        EerdereRUBRIEK = "1"
        If lTemp >= 0 And lTemp <= 30 Then
            EerdereRUBRIEK = CStr(lTemp)
        End If

        ' RUBRIEK(4) is the size handed to SetSymbolWW. Values from 1 to 30 are accepted and
        ' anything else becomes 12.
        fz = RUBRIEK(4)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(fz)
        On Error GoTo 0
        fz = "12"
        If lTemp >= 1 And lTemp <= 30 Then
            fz = CStr(lTemp)
        End If

        letter = RUBRIEK(3)
        If letter = "" Then
            letter = "Wingdings 2"
        End If

        ' RUBRIEK(5) and RUBRIEK(6) are the two numeric values passed to SetSymbolWW after the
        ' font. Any positive Short is kept; zero, negative, blank or non-numeric input falls back
        ' to 84 and 163.
        Bredeletters = RUBRIEK(5)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(Bredeletters)
        On Error GoTo 0
        Bredeletters = "84"
        If lTemp > 0 Then
            Bredeletters = CStr(lTemp)
        End If

        Bredelijnen = RUBRIEK(6)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(Bredelijnen)
        On Error GoTo 0
        Bredelijnen = "163"
        If lTemp > 0 Then
            Bredelijnen = CStr(lTemp)
        End If


        Dim lettergrootte As String
        lettergrootte = ""
        ' RUBRIEK(9) may hold a decimal, so it goes through CorrigeerDecimaal and CDbl before
        ' CShort rounds it. Only 6 to 19 is kept: 12.4 becomes 12, 19.6 rounds to 20 and is
        ' dropped. An empty result means no FormatFont command is sent for any option.
        lTemp = -1
        On Error Resume Next
        If RUBRIEK(9) <> "" Then
            lTemp = CShort(CDbl(CorrigeerDecimaal(RUBRIEK(9))))
        End If
        On Error GoTo 0
        If lTemp > 5 And lTemp < 20 Then
            lettergrootte = CStr(lTemp)
        End If

        ' Omvang_Onderzoek is a seven-character on/off mask; position n enables the fixed option
        ' that tests index n-1. A mask starting with seven zeros counts as not given and falls
        ' back to the plan default. That default is "1111111" (all seven) for Pre2017 plans and
        ' "1100011" (options 1, 2, 6 and 7) otherwise. A shorter mask enables the missing
        ' positions, because Mid returns an empty string, which is not "0".
        Dim Omvang_Onderzoek As String
        Omvang_Onderzoek = ""
        If RUBRIEK(10) <> "" Then
            Omvang_Onderzoek = RUBRIEK(10) 'optional
        End If
        If Left(Omvang_Onderzoek, 7) = "0000000" Then
            Omvang_Onderzoek = "" 'optional
        End If
        If Omvang_Onderzoek = "" Then
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                Omvang_Onderzoek = "1111111" 'default volledig
            Else
                Omvang_Onderzoek = "1100011" 'default volledig
            End If
        End If

        ' Turns the scope string into a pipe-delimited list so the InStr tests below match whole
        ' indexes. For example, "0#3" becomes "|0#3", then "|0|3", then "|0|3|". An "F=" value
        ' gets no leading pipe, but its # separators are still replaced and a trailing pipe is
        ' added.
        Dim Omvang As String
        Omvang = Trim(gsOmvangInspectie)
        If Not Omvang.ToUpper.StartsWith("F=") Then
            If Omvang <> "" Then
                Omvang = "|" & Omvang & ""
            End If
        End If
        Omvang = Omvang.Replace("#", "|")
        If Omvang <> "" Then
            If Right(Omvang, 1) <> "|" Then
                Omvang = Omvang & "|"
            End If
        End If


        Dim config_F_file As String
        Dim fstream As System.IO.FileStream
        Dim streamreader As System.IO.StreamReader
        Dim lines() As String
        Dim i As Integer
        Dim j As String
        Dim k As String

        ' Paragraph spacing before and after uses the RUBRIEK(7) value. RUBRIEK(2)="9" gives one
        ' tab stop with a 0.6 cm hanging indent; otherwise two tab stops are set, at 0.6 and 1.2
        ' cm.
        z = "[FormatParagraph .Before=""" & EerdereRUBRIEK & " pt"", .After=""" & EerdereRUBRIEK & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]" : Call LKE(z)
        If RUBRIEK(2) = "9" Then
            z = "[FormatTabs .Position = ""0.6 cm"", .Align = 0, .Set]" : Call LKE(z)
            z = "[FormatParagraph .LeftIndent=""0.6 cm"", .FirstIndent=""-0.6 cm""]" : Call LKE(z)
        Else
            z = "[FormatTabs .Position = ""0.6 cm"", .Align = 0, .Set]" : Call LKE(z)
            z = "[FormatTabs .Position = ""1.2 cm"", .Align = 0, .Set]" : Call LKE(z)
        End If


        ' The list file is Reikwijdte.DAT in the central config directory unless the selected plan
        ' names its own file. A missing plan file is created by copying the default, with copy
        ' errors ignored. The plan file is used only if it exists afterwards.
        config_F_file = "Reikwijdte.DAT"
        If gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile <> "" Then
            fz1 = gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile
            If Not file.Exists(gsDirConfigCentraal & fz1) Then
                On Error Resume Next
                file.Copy(gsDirConfigCentraal & config_F_file, gsDirConfigCentraal & fz1)
                On Error GoTo 0
            End If
            If file.Exists(gsDirConfigCentraal & fz1) Then
                config_F_file = fz1
            End If
        End If

        ' The list branch needs both the "F=" prefix and an existing file. If the file is missing,
        ' control falls into the fixed seven-option branch, whose pipe tests then run against the
        ' "F=" string.
        If Omvang.ToUpper.StartsWith("F=") AndAlso file.Exists(gsDirConfigCentraal & config_F_file) Then
            On Error Resume Next
            ' Open and read errors are swallowed. If reading fails, lines stays Nothing and no
            ' option is written. FileShare.ReadWrite allows the read while another process holds
            ' the file open for writing.
            fstream = New System.IO.FileStream(gsDirConfigCentraal & config_F_file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            streamreader = New System.IO.StreamReader(fstream, System.Text.Encoding.Default)
            lines = Split(streamreader.ReadToEnd(), vbCrLf)
            streamreader.Close()
            fstream.Close()
            On Error GoTo 0
            If Not IsNothing(lines) Then
                If lines.Length > 0 Then
                    Dim teller As Integer = 0
                    ' Each line whose first field is non-empty becomes one option. Its label is
                    ' field 3, or field 1 when field 3 is blank. j turns "1" when any field after
                    ' "F=" equals field 1 of the line, compared case-insensitively; the scan stops
                    ' at the first empty field.
                    For i = 0 To lines.Length - 1
                        If gsRALVORIAGeneral.GetField(lines(i), 1) <> "" Then
                            Dim tekst As String = gsRALVORIAGeneral.GetField(lines(i), 3)
                            If tekst = "" Then
                                tekst = gsRALVORIAGeneral.GetField(lines(i), 1)
                            End If
                            j = "0"

                            k = Omvang.Substring(2)
                            Dim y As Integer = 0
                            Do
                                y = y + 1
                                Dim x As String = gsRALVORIAGeneral.GetField(k, y)
                                If x = "" Then
                                    Exit Do
                                End If
                                If x.ToLower = gsRALVORIAGeneral.GetField(lines(i), 1).ToLower Then
                                    j = "1"
                                    Dim fz2 As String = gsRALVORIAGeneral.GetField(lines(i), 1).ToLower
                                    ' This condition reduces to the lower-cased key being
                                    ' "gedeelte van bouwwerk of object" or starting with "gedeelte
                                    ' van bouwkundige" or "gespecificeerd deel". Only for those
                                    ' keys is the free text gsReikwijdteOnderzoekNamelijk appended
                                    ' to the label and the scan ended early. Other matches keep
                                    ' scanning, but j stays "1".
                                    If Not IsNothing(fz2) AndAlso fz2.Trim <> "" AndAlso (Not (fz2.Trim.ToLower <> "Gedeelte van bouwwerk of object".ToLower _
                                       AndAlso Not fz2.Trim.StartsWith("Gedeelte van bouwkundige".ToLower)) _
                                    OrElse fz2.Trim.StartsWith("Gespecificeerd deel".ToLower)) Then
                                        If Not IsNothing(gsReikwijdteOnderzoekNamelijk) AndAlso gsReikwijdteOnderzoekNamelijk.Trim <> "" AndAlso j = "1" Then
                                            tekst = tekst & " " & gsReikwijdteOnderzoekNamelijk
                                        End If
                                        Exit Do
                                    End If
                                End If
                            Loop

                            ' teller counts written options so that the "~" separator goes before
                            ' every option except the first. Lines skipped for an empty first
                            ' field do not count.
                            teller = teller + 1
                            If teller > 1 Then
                                z = "~" : Call OUTSTR(z, WAIT)
                            End If
                            ' Each option follows the same order: symbol, optional font size, tab,
                            ' label.
                            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                            If lettergrootte <> "" Then
                                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                            End If
                            z = "^{TAB}" : Call OUTSTR(z, WAIT)
                            Call OUTSTR(tekst, WAIT)
                        End If
                    Next
                End If
            End If
        Else


            ' In the fixed branch, each block is shown when its mask character is not "0" and
            ' checked when Omvang contains its index between pipes. Block 1 is never preceded by
            ' "~", while blocks 2 to 7 always are, so a mask starting with "0" makes the output
            ' begin with a separator. For example, mask "1100011" with Omvang "|1|" writes four
            ' options with only the second checked.
            If Mid(Omvang_Onderzoek, 1, 1) <> "0" Then
                j = "0"
                If InStr(Omvang, "|0|") > 0 Then j = "1"

                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                ' Pre2017 plans use text entries 500 and 501 for the first two options; other
                ' plans use 505 and 506.
                If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                    z = TEKST(500) : Call OUTSTR(z, WAIT) 'bouwkundig en 
                Else
                    z = TEKST(505) : Call OUTSTR(z, WAIT) 'constructief onderdeel
                End If
            End If

            If Mid(Omvang_Onderzoek, 2, 1) <> "0" Then
                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If InStr(Omvang, "|1|") > 0 Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                    z = TEKST(501) : Call OUTSTR(z, WAIT) 'installaties 
                Else
                    z = TEKST(506) : Call OUTSTR(z, WAIT) 'installatie...
                End If
                ' The free text is added after TEKST(509) only when this option is checked and the
                ' text is not blank. Otherwise RUBRIEK(11)="1" still appends TEKST(509) on its
                ' own.
                If Not IsNothing(gsReikwijdteOnderzoekNamelijk) AndAlso gsReikwijdteOnderzoekNamelijk.Trim <> "" AndAlso j = "1" Then
                    z = " " & TEKST(509) & " " & gsReikwijdteOnderzoekNamelijk : Call OUTSTR(z, WAIT)
                Else
                    If RUBRIEK(11) = "1" Then
                        z = " " & TEKST(509) : Call OUTSTR(z, WAIT)
                    End If
                End If
            End If

            If Mid(Omvang_Onderzoek, 3, 1) <> "0" Then
                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If InStr(Omvang, "|2|") > 0 Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(502) : Call OUTSTR(z, WAIT) 'vaste inrichting of ruimte(gedeelte) met inricht.
            End If

            If Mid(Omvang_Onderzoek, 4, 1) <> "0" Then
                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If InStr(Omvang, "|3|") > 0 Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(503) : Call OUTSTR(z, WAIT)
            End If


            If Mid(Omvang_Onderzoek, 5, 1) <> "0" Then
                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If InStr(Omvang, "|4|") > 0 Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(504) : Call OUTSTR(z, WAIT)
            End If

            If Mid(Omvang_Onderzoek, 6, 1) <> "0" Then
                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If InStr(Omvang, "|5|") > 0 Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(507) : Call OUTSTR(z, WAIT)
            End If

            If Mid(Omvang_Onderzoek, 7, 1) <> "0" Then
                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If InStr(Omvang, "|6|") > 0 Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(508) : Call OUTSTR(z, WAIT)
            End If
        End If


        ' Any value other than "0", including an empty string, closes the block with a separator
        ' and restores the Normal style.
        If RUBRIEK(8) <> "0" Then
            z = "~" : Call OUTSTR(z, WAIT)
            z = "[Style ""Normal""]" : Call LKE(z)
        End If


    End Sub


    '    RISICO BEOORDELING
    '    RisicoBeoordelingWW(RUBRIEK, WAIT)
    '    RUBRIEK		:	array van gegevens
    '    WAIT		:	True-false	wachten op return (Breakpoint)
    Sub RisicoBeoordelingWW(ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim z As String
        Dim lTemp As Short


        Dim a2 As String
        Dim new_aantal_kolommen As Short

        ' Val returns 0 for blank or non-numeric text, which falls outside 6 to 20. So "", "abc"
        ' and "25" all give 12, while "8.9" gives 9 because CShort rounds.
        a2 = RUBRIEK(2)
        If a2 = "" Then
            new_aantal_kolommen = 12 'Standaard
        Else
            If Val(a2) < 6 Or Val(a2) > 20 Then
                new_aantal_kolommen = 12
            Else
                new_aantal_kolommen = CShort(Val(a2))
            End If
        End If

        Dim EerdereRUBRIEK As String
        Dim letter As String
        Dim Bredeletters As String
        Dim Bredelijnen As String


        'Tekstgrootte instellen
        EerdereRUBRIEK = RUBRIEK(7)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(EerdereRUBRIEK)
        On Error GoTo 0
        EerdereRUBRIEK = "1"
        If lTemp >= 0 And lTemp <= 30 Then
            EerdereRUBRIEK = CStr(lTemp)
        End If

        Dim fz As String
        fz = RUBRIEK(4)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(fz)
        On Error GoTo 0
        fz = "12"
        If lTemp >= 1 And lTemp <= 30 Then
            fz = CStr(lTemp)
        End If

        letter = RUBRIEK(3)
        If letter = "" Then
            letter = "Wingdings 2"
        End If

        Bredeletters = RUBRIEK(5)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(Bredeletters)
        On Error GoTo 0
        Bredeletters = "84"
        If lTemp > 0 Then
            Bredeletters = CStr(lTemp)
        End If

        Bredelijnen = RUBRIEK(6)
        lTemp = -1
        On Error Resume Next
        lTemp = CShort(Bredelijnen)
        On Error GoTo 0
        Bredelijnen = "163"
        If lTemp > 0 Then
            Bredelijnen = CStr(lTemp)
        End If


        Dim lettergrootte As String
        lettergrootte = ""
        lTemp = -1
        On Error Resume Next
        If RUBRIEK(9) <> "" Then
            lTemp = CShort(CDbl(CorrigeerDecimaal(RUBRIEK(9))))
        End If
        On Error GoTo 0
        If lTemp > 5 And lTemp < 20 Then
            lettergrootte = CStr(lTemp)
        End If

        Dim Risicoclassificatie As String
        ' A stored "0" is treated as no choice, so no risk option is checked; any other unknown
        ' value also leaves every option unchecked.
        Risicoclassificatie = Trim(gsRisicoBeoordeling)
        If Risicoclassificatie = "0" Then Risicoclassificatie = ""

        Dim j As String

        ' Unlike OmvangOnderzoekWW, there is no hanging-indent variant here; two tab stops are
        ' always set.
        z = "[FormatParagraph .Before=""" & EerdereRUBRIEK & " pt"", .After=""" & EerdereRUBRIEK & " pt"", .LineSpacingRule = 0, .LineSpacing = """"]" : Call LKE(z)
        z = "[FormatTabs .Position = ""0.6 cm"", .Align = 0, .Set]" : Call LKE(z)
        z = "[FormatTabs .Position = ""1.2 cm"", .Align = 0, .Set]" : Call LKE(z)

        ' NEN2991 layout: 515 is checked for class 1, 2 or 3, and 514 for class 4. Sub-options 516
        ' (classes 1 and 2) and 517 (classes 1 and 3) get an extra tab before the symbol to indent
        ' them. For example, class 2 checks 515 and 516 only.
        If gsProjectNEN2991 = "1" Then

            j = "0"
            If Risicoclassificatie = "1" Or Risicoclassificatie = "2" Or Risicoclassificatie = "3" Then j = "1"
            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
            If lettergrootte <> "" Then
                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
            End If
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            z = TEKST(515) : Call OUTSTR(z, WAIT)
            z = "~" : Call OUTSTR(z, WAIT)

            j = "0"
            If Risicoclassificatie = "1" Or Risicoclassificatie = "2" Then j = "1"
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
            If lettergrootte <> "" Then
                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
            End If
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            z = TEKST(516) : Call OUTSTR(z, WAIT)

            z = "~" : Call OUTSTR(z, WAIT)
            j = "0"
            If Risicoclassificatie = "1" Or Risicoclassificatie = "3" Then j = "1"
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
            If lettergrootte <> "" Then
                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
            End If
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            z = TEKST(517) : Call OUTSTR(z, WAIT)

            z = "~" : Call OUTSTR(z, WAIT)
            j = "0"
            If Risicoclassificatie = "4" Then j = "1"
            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
            If lettergrootte <> "" Then
                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
            End If
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            z = TEKST(514) : Call OUTSTR(z, WAIT)

        Else

            ' Other projects show 510, checked for class 1, and 511, checked for class 2. Classes
            ' 3 and 4 leave both unchecked.
            j = "0"
            If Risicoclassificatie = "1" Then j = "1"
            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
            If lettergrootte <> "" Then
                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
            End If
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            z = TEKST(510) : Call OUTSTR(z, WAIT)

            z = "~" : Call OUTSTR(z, WAIT)
            j = "0"
            If Risicoclassificatie = "2" Then j = "1"
            Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
            If lettergrootte <> "" Then
                z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
            End If
            z = "^{TAB}" : Call OUTSTR(z, WAIT)
            z = TEKST(511) : Call OUTSTR(z, WAIT)

            ' With RUBRIEK(10)="1", a pair of opposite options follows. They are driven by
            ' gsOpdrachtDestructiefWerkenToegestaan, which replaces the risk value in the reused
            ' variable. 512 is checked for "1", and 513 for any other value, including empty, so
            ' exactly one of the two is checked.
            If RUBRIEK(10) = "1" Then
                Risicoclassificatie = Trim(gsOpdrachtDestructiefWerkenToegestaan)

                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If Risicoclassificatie = "1" Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(512) : Call OUTSTR(z, WAIT)

                z = "~" : Call OUTSTR(z, WAIT)
                j = "0"
                If Risicoclassificatie <> "1" Then j = "1"
                Call SetSymbolWW(j, fz, letter, Bredeletters, Bredelijnen)
                If lettergrootte <> "" Then
                    z = "[FormatFont .Points=""" & lettergrootte & """]" : Call LKE(z)
                End If
                z = "^{TAB}" : Call OUTSTR(z, WAIT)
                z = TEKST(513) : Call OUTSTR(z, WAIT)
            End If

        End If


        ' Same closing step as in OmvangOnderzoekWW. It runs for an empty RUBRIEK(8) as well,
        ' since only "0" suppresses it.
        If RUBRIEK(8) <> "0" Then
            z = "~" : Call OUTSTR(z, WAIT)
            z = "[Style ""Normal""]" : Call LKE(z)
        End If


    End Sub


End Module

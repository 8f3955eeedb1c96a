' Turns a sample's analysis results into an interpretation text plus cell and text colours read
' from an ini file chosen by sample type, and works out a one-character show state for a column
' position against a sort string. The interpretation function relies on ShowAnalyseresultaten1 to
' fill the result records and the flag that selects between default keys. It then points the
' shared IniFunctions.IniFile at the chosen ini and restores it afterwards. The option function
' reads one character of a display string and may append the position to the caller's sort string.
Imports RALVORIA.Asbestos
Partial Module WORD1


    ''' <summary>
    ''' Returns the text and passes the colours back by reference. Modus "2" switches every key to
    ''' its Kolom2 variant. The outputs start empty, so any missing ini key yields "".
    ''' </summary>
    Public Function GenomenAsbestMonstersInterpretatie(liLooper As Integer, liLooper2 As Integer, Modus As String, lsMonstercodes As String, ByRef lsCellTextColor As String, ByRef lsCellColor As String) As String
        Dim liRecordNumber2 As Integer
        Dim bstrRecord As String
        lsCellTextColor = ""
        lsCellColor = ""
        GenomenAsbestMonstersInterpretatie = ""


        ' With no analysis results, the ini is never read and translated text 1057 is returned.
        If Global5.giNrAnalyseResultaten > 0 Then
            Dim lbMonsterStoft As Boolean
            Dim liSoortMonster As Integer
            Dim lsArray As String = ""
            ' Fills lbMonsterStoft and lsArray, a record list that is read below with GetField.
            Call ShowAnalyseresultaten1(liLooper, liLooper2, "7", "0", lsMonstercodes, lbMonsterStoft, liSoortMonster, "2", "0", "0", lsArray, "0", False, "0")
            Dim lsMonsterType14 As String
            Dim lsMonsterFileName1 As String = ""
            lsMonsterType14 = GetMonsterTypen14Record(lsMonstercodes)
            ' Padding with pipes stops "1" from matching "11". The checks run in sequence, so the
            ' last matching type wins: "1|4" picks the Veegmonsters file. Type 5 also matches when
            ' it is followed by "#".
            If InStr("|" & lsMonsterType14 & "|", "|1|") > 0 Then lsMonsterFileName1 = "Interpretatie_Materiaalmonsters.ini"
            If InStr("|" & lsMonsterType14 & "|", "|2|") > 0 Then lsMonsterFileName1 = "Interpretatie_Luchtmonsters.ini"
            If InStr("|" & lsMonsterType14 & "|", "|3|") > 0 Then lsMonsterFileName1 = "Interpretatie_Kleefmonsters.ini"
            If InStr("|" & lsMonsterType14 & "|", "|4|") > 0 Then lsMonsterFileName1 = "Interpretatie_Veegmonsters.ini"
            If InStr("|" & lsMonsterType14 & "|", "|5|") > 0 Or InStr("|" & lsMonsterType14 & "#", "|5#") > 0 Then lsMonsterFileName1 = "Interpretatie_Visueelmonsters.ini"
            ' If the ini file is missing, translated text 1058 is returned and the colours stay
            ' empty.
            If file.Exists(ProperPath(gsDirConfigCentraal) & lsMonsterFileName1) = False Then
                GenomenAsbestMonstersInterpretatie = VERTAAL.TEKST(1058)
            Else
                Dim lsIniFileOld As String
                ' GetAppSetting reads from this shared IniFile, so the old value is saved and put
                ' back after the lookups. Otherwise later reads elsewhere would hit the
                ' interpretation ini.
                lsIniFileOld = IniFunctions.IniFile
                IniFunctions.IniFile = ProperPath(gsDirConfigCentraal) & lsMonsterFileName1


                ' When the flag is not set, only the General defaults apply and the Interpretation
                ' section is never read.
                If lbMonsterStoft = False Then
                    If Modus = "2" Then
                        GenomenAsbestMonstersInterpretatie = IniFunctions.GetAppSetting("General", "GeenOverschrijdingKolom2", "")
                        lsCellColor = IniFunctions.GetAppSetting("General", "GeenOverschrijdingColumnColorKolom2", "")
                        lsCellTextColor = IniFunctions.GetAppSetting("General", "GeenOverschrijdingTextColorKolom2", "")
                    Else
                        GenomenAsbestMonstersInterpretatie = IniFunctions.GetAppSetting("General", "GeenOverschrijding", "")
                        lsCellColor = IniFunctions.GetAppSetting("General", "GeenOverschrijdingColumnColor", "")
                        lsCellTextColor = IniFunctions.GetAppSetting("General", "GeenOverschrijdingTextColor", "")
                    End If
                Else
                    If Modus = "2" Then
                        GenomenAsbestMonstersInterpretatie = IniFunctions.GetAppSetting("General", "OverschrijdingDefaultKolom2", "")
                        lsCellColor = IniFunctions.GetAppSetting("General", "OverschrijdingDefaultColumnColorKolom2", "")
                        lsCellTextColor = IniFunctions.GetAppSetting("General", "OverschrijdingDefaultTextColorKolom2", "")
                    Else
                        GenomenAsbestMonstersInterpretatie = IniFunctions.GetAppSetting("General", "OverschrijdingDefault", "")
                        lsCellColor = IniFunctions.GetAppSetting("General", "OverschrijdingDefaultColumnColor", "")
                        lsCellTextColor = IniFunctions.GetAppSetting("General", "OverschrijdingDefaultTextColor", "")
                    End If

                    ' liCount numbers the Value_n rules from 1. The loop ends at the first missing
                    ' Value_n, so the rules must be numbered without gaps.
                    Dim liCount As Integer
10:                 liCount = liCount + 1
                    Dim lsValue As String
                    lsValue = IniFunctions.GetAppSetting("Interpretation", "Value_" & liCount.ToString, "")
                    If lsValue = "" Then GoTo 110

                    Dim lsText As String
                    lsText = IniFunctions.GetAppSetting("Interpretation", "Text_" & liCount.ToString, "")
                    ' In Modus "2", TextKolom2_n replaces Text_n. If that key is missing, a match
                    ' sets the text to "".
                    If Modus = "2" Then lsText = IniFunctions.GetAppSetting("Interpretation", "TextKolom2_" & liCount.ToString, "")
                    ' The record scan restarts at record 1 for each rule. It moves on to the next
                    ' rule at the first empty record.
                    liRecordNumber2 = 0
20:                 liRecordNumber2 = liRecordNumber2 + 1

                    bstrRecord = GetField(lsArray, liRecordNumber2)
                    If bstrRecord = "" Then GoTo 30

                    Dim lsCode, lsCode2 As String
                    ' The code is the record's first field, with "#" treated as a separator:
                    ' "AMO#12" gives "AMO".
                    lsCode = GetField(bstrRecord.Replace("#", "|"), 1)
                    lsCode2 = GetField(bstrRecord.Replace("#", "|"), 1)

                    ' The comparison ignores case. Rules are tried in ini order, and the first one
                    ' matching any record replaces the defaults. If Value_1 matches nothing and
                    ' Value_2 matches, Text_2 is used.
                    If lsCode.ToUpper = lsValue.ToUpper Then
                        GenomenAsbestMonstersInterpretatie = lsText
                        If Modus = "2" Then
                            lsCellColor = IniFunctions.GetAppSetting("Interpretation", "ColumnColorKolom2_" & liCount.ToString, "")
                            lsCellTextColor = IniFunctions.GetAppSetting("Interpretation", "TextColorKolom2_" & liCount.ToString, "")
                        Else
                            lsCellColor = IniFunctions.GetAppSetting("Interpretation", "ColumnColor_" & liCount.ToString, "")
                            lsCellTextColor = IniFunctions.GetAppSetting("Interpretation", "TextColor_" & liCount.ToString, "")
                        End If
                        GoTo 110
                    End If

                    GoTo 20


30:                 GoTo 10

110:


                End If

                IniFunctions.IniFile = lsIniFileOld
            End If


        Else
            GenomenAsbestMonstersInterpretatie = VERTAAL.TEKST(1057)
        End If
        ' Applies to every result, including the translated messages.
        GenomenAsbestMonstersInterpretatie = GenomenAsbestMonstersInterpretatie.Replace("[CRLF]", "+~")


    End Function

    ''' <summary>
    ''' Returns the show state of column liPos. lsSorteer may be extended for the caller.
    ''' </summary>
    Public Function SetOptionToShowExt(ByRef lsTeTonen As String, ByRef liPos As Short, ByRef lsDefault As String, ByRef lsSorteer As String) As String

        Dim lsCommando As String
        SetOptionToShowExt = lsDefault
        lsCommando = ""
        Try
            ' Mid raises an error for liPos below 1; the error is caught and the command stays
            ' empty. A position past the end also gives "".
            lsCommando = Mid(lsTeTonen, liPos, 1)
        Catch ex As Exception


        End Try

        ' lsDefault fills in an empty command only when it is not "0".
        If lsCommando = "" And lsDefault <> "0" Then lsCommando = lsDefault
        ' Only 0-9 and a-d are accepted, uppercased. Any other character leaves lsDefault as the
        ' result but still reaches the sort handling below.
        If lsCommando = "1" Or lsCommando = "0" Or lsCommando = "2" Or lsCommando = "3" Or lsCommando = "4" Or lsCommando = "5" Or lsCommando = "6" Or lsCommando = "7" Or lsCommando = "8" Or lsCommando = "9" Or lsCommando.ToLower = "a" Or lsCommando.ToLower = "b" Or lsCommando.ToLower = "c" Or lsCommando.ToLower = "d" Then SetOptionToShowExt = lsCommando.ToUpper


        If lsCommando = "0" Then
            ' A column set to "0" is forced to "1" when it appears as "|pos|" in the sort string.
            If InStr("|" & lsSorteer, "|" & liPos & "|") > 0 Then SetOptionToShowExt = "1"
        ElseIf lsCommando = "0" Or lsCommando = "" Then
            ' An empty command keeps lsDefault and leaves lsSorteer unchanged.
            GoTo 100
        Else

            'Als sorteren actief is moet toonstaat van geselecteerde kolom gelijk blijven.
            If InStr("|" & lsSorteer, "|" & liPos & "|") = 0 And InStr("|" & lsSorteer, "~" & liPos & "|") = 0 And InStr("|" & lsSorteer, "~" & liPos & "~") = 0 And InStr("|" & lsSorteer, "|" & liPos & "~") = 0 Then lsSorteer = lsSorteer & liPos & "|"
            ' A position not present in any form has just been appended as "pos|". A position
            ' found only after "~" returns "0". With lsSorteer "5~7|", liPos 7 finds "~7|" but
            ' neither "|7|" nor "|7~", so it gets "0", while liPos 5 keeps its command.
            If (InStr("|" & lsSorteer, "~" & liPos & "|") > 0 Or InStr("|" & lsSorteer, "~" & liPos & "~") > 0) Then
                If InStr("|" & lsSorteer, "|" & liPos & "|") > 0 Or InStr("|" & lsSorteer, "|" & liPos & "~") > 0 Then
                Else
                    SetOptionToShowExt = "0"
                End If
            End If

        End If


100:


    End Function


End Module

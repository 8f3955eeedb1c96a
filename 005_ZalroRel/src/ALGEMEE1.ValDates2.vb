' Repairs stray line feeds in a file, reads line-based fields from a file opened by number, and
' checks and normalizes a typed date against the machine's short date format. RepairAPRLFerror
' works on raw bytes and keeps the unrepaired file beside the repaired one. The GetFileCont
' readers use LineInput on a file number the caller has opened, and they swallow read and
' conversion errors, so a missing or bad line yields an empty string or zero. ValDates2 first
' learns the local separator, field order and padding from a known date, then rebuilds the input
' in that shape and confirms it with DateValue.
Imports System.IO

Partial Module ALGEMEE1

    ''' <summary>
    ''' The file is rewritten only when at least one byte was replaced. Any exception is swallowed
    ''' and is logged only when gbMakeDataDump is set.
    ''' </summary>
    Public Sub RepairAPRLFerror(Filename As String)
        Dim sString As String
        If gbMakeDataDump = True Then
            sString = "RepairAPRLFerror started"
            ToDump(sString)
        End If

        Try
            Dim fs = System.IO.File.ReadAllBytes(Filename)
            Dim btHeader As Integer
            Dim aProt As Boolean = False
            btHeader = fs.Length

            ' The loop stops at length minus 3 so that i + 2 is the last byte, and files shorter
            ' than four bytes are left untouched.
            For i As Integer = 1 To btHeader - 3

                ' An LF that directly precedes a CR LF pair and is not itself preceded by CR
                ' becomes a space, e.g. bytes 41 0A 0D 0A become 41 20 0D 0A.
                If fs(i - 1) <> Asc(Chr(13)) And fs(i) = Asc(Chr(10)) And fs(i + 1) = Asc(Chr(13)) And fs(i + 2) = Asc(Chr(10)) Then
                    aProt = True
                    fs(i) = Asc(Chr(32))
                End If

            Next

            If aProt = True Then
                If gbMakeDataDump = True Then
                    sString = "RepairAPRLFerror LF found"
                    ToDump(sString)
                End If
                ' An older backup is deleted first because File.Move fails when the target exists.
                ' After the move, the original bytes live under the -LFerror name and the repaired
                ' array is written under the original name.
                If System.IO.File.Exists(Filename & "-LFerror") Then
                    System.IO.File.Delete(Filename & "-LFerror")
                    If gbMakeDataDump = True Then
                        sString = "RepairAPRLFerror existing '-LFerror' file deleted"
                        ToDump(sString)
                    End If
                End If

                System.IO.File.Move(Filename, Filename & "-LFerror")
                If gbMakeDataDump = True Then
                    sString = "RepairAPRLFerror '-LFerror' file created"
                    ToDump(sString)
                End If
                System.IO.File.WriteAllBytes(Filename, fs)
            End If
        Catch ex As Exception
            If gbMakeDataDump = True Then
                sString = "RepairAPRLFerror error: " & ex.Message
                ToDump(sString)
            End If
        End Try
        If gbMakeDataDump = True Then
            sString = "RepairAPRLFerror finished"
            ToDump(sString)
        End If
    End Sub


    ''' <summary>
    ''' A failed first read, such as at end of file, leaves lsVariabel empty. With lbMulti, later
    ''' lines are appended with line breaks until a line equals DLIM or a read fails, and that
    ''' stopping line is not added.
    ''' </summary>
    Public Sub GetFileCont(ByRef liFilenumber As Short, ByRef lsVariabel As String, Optional ByRef lbMulti As Boolean = False)

        Dim lsString As String = ""

        On Error Resume Next
        lsString = LineInput(liFilenumber)
        On Error GoTo 0

        lsVariabel = lsString
        If lbMulti Then
            Do
                ' The marker survives only when LineInput fails, which is how end of file ends the
                ' loop.
                lsString = "XXXXXYYYYYZZZZZ"
                On Error Resume Next
                lsString = LineInput(liFilenumber)
                On Error GoTo 0

                If lsString = DLIM Or lsString = "XXXXXYYYYYZZZZZ" Then
                    Exit Do
                End If

                lsVariabel = lsVariabel & vbNewLine & lsString
            Loop
        End If


    End Sub

    ''' <summary>
    ''' Returns 0 for an empty or unreadable line. Otherwise the trimmed text is converted
    ''' implicitly to Short, and a conversion error is ignored, so the 0 set first remains.
    ''' </summary>
    Public Sub GetFileContInt(ByRef liFilenumber As Short, ByRef lsVariabel As Short)

        lsVariabel = 0
        Dim lsString As String = ""

        On Error Resume Next
        lsString = LineInput(liFilenumber)
        On Error GoTo 0

        If lsString = "" Then Exit Sub

        On Error Resume Next
        lsVariabel = Trim(lsString)
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Works like GetFileContInt but yields an Integer, so values beyond the Short range are kept.
    ''' </summary>
    Public Sub GetFileContLong(ByRef liFilenumber As Short, ByRef lsVariabel As Integer)

        lsVariabel = 0
        Dim lsString As String = ""

        On Error Resume Next
        lsString = LineInput(liFilenumber)
        On Error GoTo 0

        If lsString = "" Then Exit Sub

        On Error Resume Next
        lsVariabel = Trim(lsString)
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' On failure, Correct becomes False and ControleDatumUit is not touched. On success,
    ''' ControleDatumUit holds the date rebuilt in the local short date shape.
    ''' </summary>
    Public Sub ValDates2(ByRef ControleDatum As String,
                         ByRef ControleDatumUit As String,
                         ByRef Correct As Boolean)

        Dim iReply, i As Object
        Dim sGebied As String = ""
        Dim DP As String = ""
        Dim PosDag, PosMaand, PosJaar As Integer
        Dim CJaar, CMaand, CDag, DatumN As Object
        Dim x, Pos1, Pos2, D2 As Object
        Dim Dum, DatumTekst, Temp1, Temp2, Temp3 As Object
        Dim Sep1, Sep2 As Integer
        Dim sGeldig As String = ""
        Dim sMaand As String = ""
        Dim sDag As String = ""
        Dim sJaar As String = ""
        Dim sJaarTemp As String
        Dim iDagen As Short
        Dim Msge As String

        Correct = True

        ' Formatting a known date through the current culture shows the separator, the year width,
        ' the day and month padding, and the field order. The first non-digit character is taken
        ' as the separator.
        D2 = DateValue("Feb 5 99")
        For i = 1 To Len(D2)
            If (Mid(D2, i, 1) < "0" Or Mid(D2, i, 1) > "9") Then
                DP = Mid(D2, i, 1)
                Exit For
            End If
        Next

        ' CJaar, CDag and CMaand become "1" when the culture writes a four-digit year, a padded
        ' day or a padded month. x, Pos1 and Pos2 are where each field starts.
        CJaar = "0"
        x = InStr(D2, "1999")
        If x > 0 Then
            CJaar = "1"
        Else
            x = InStr(D2, "99")
        End If

        CDag = "0"
        Pos1 = InStr(D2, "05")
        If Pos1 > 0 Then
            CDag = "1"
        Else
            Pos1 = InStr(D2, "5")
        End If

        CMaand = "0"
        Pos2 = InStr(D2, "02")
        If Pos2 > 0 Then
            CMaand = "1"
        Else
            Pos2 = InStr(D2, "2")
        End If

        ' The Select Case blocks below read the resulting positions as 1, 2 or 3, meaning the
        ' first, second or third separated field.
        WijsPosDag(PosDag, Pos1, x, Pos2)
        WijsPosDag(PosMaand, Pos2, Pos1, x)
        WijsPosDag(PosJaar, x, Pos1, Pos2)

        'the control date may arrive in a different format
        'change date separator into the right character
        Dum = ControleDatum

        VervangDatumTekst(Dum, DP)

        ValSeperator(Dum, sGeldig, DP, Sep1, Sep2)

        ' If the separators are rejected, every non-digit is replaced by the local separator and
        ' the check runs once more, e.g. 5.2.99 becomes 5-2-99 under a '-' culture.
        If Not CBool(sGeldig) Then
            DatumTekst = ""
            For i = 1 To Len(Dum)
                If (Mid(Dum, i, 1) < "0" Or Mid(Dum, i, 1) > "9") Then
                    DatumTekst = DatumTekst + DP
                Else
                    DatumTekst = DatumTekst + Mid(Dum, i, 1)
                End If
            Next

            Dum = DatumTekst

            ValSeperator(Dum, sGeldig, DP, Sep1, Sep2)
            If Not CBool(sGeldig) Then
                Msge = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " & CStr(Today) & "."
                GoTo jumpjump
            End If
        End If

        ' Sep1 and Sep2 are the separator positions. For 12-3-88 they are 3 and 5, giving the
        ' fields 12, 3 and 88.
        Temp1 = Mid(Dum, 1, Sep1 - 1)
        Temp2 = Mid(Dum, Sep1 + 1, (Sep2 - Sep1) - 1)
        Temp3 = Mid(Dum, Sep2 + 1)
        Select Case PosDag
            Case 1
                sDag = Temp1
            Case 2
                sDag = Temp2
            Case 3
                sDag = Temp3
        End Select

        ' An empty field defaults to "01". A day gains a leading zero in a padding culture and
        ' loses one in a non-padding culture, so "07" becomes "7".
        If sDag = "" Then sDag = "01"
        If CDag = "1" And Len(sDag) < 2 Then
            sDag = "0" & sDag
        Else
            If CDag = "0" And Len(sDag) = 2 Then
                If Mid(sDag, 1, 1) = "0" Then sDag = Mid(sDag, 2, 1)
            End If
        End If

        Select Case PosMaand
            Case 1
                sMaand = Temp1
            Case 2
                sMaand = Temp2
            Case 3
                sMaand = Temp3
        End Select
        ' Months follow the same padding rule, driven by CMaand.
        If sMaand = "" Then sMaand = "01"
        If CMaand = "1" And Len(sMaand) < 2 Then
            sMaand = "0" & sMaand
        Else
            If CMaand = "0" And Len(sMaand) = 2 Then
                If Mid(sMaand, 1, 1) = "0" Then sMaand = Mid(sMaand, 2, 1)
            End If
        End If

        Select Case PosJaar
            Case 1
                sJaar = Temp1
            Case 2
                sJaar = Temp2
            Case 3
                sJaar = Temp3
        End Select
        ' With a four-digit culture year, two-digit years pivot at 50, so "49" becomes "2049" and
        ' "50" becomes "1950". In a two-digit culture, a four-digit year keeps its last two
        ' digits.
        If sJaar = "" Then sJaar = "01"
        If Len(sJaar) = 1 Then sJaar = "0" & sJaar
        If CJaar = "1" And Len(sJaar) < 4 Then
            On Error Resume Next
            If CDbl(sJaar) < 50 Then
                sJaar = "20" & sJaar
            Else
                sJaar = "19" & sJaar
            End If
            On Error GoTo 0
        Else
            If CJaar = "0" And Len(sJaar) = 4 Then
                sJaar = Mid(sJaar, 3, 2)
            End If
        End If

        Dim foutdatum As Object = 0
        ' These CDbl calls only test that each field is numeric. A failure sets foutdatum through
        ' jumpjump1 and then continues.
        On Error GoTo jumpjump1

        DatumN = CDbl(sDag)
        DatumN = CDbl(sMaand)
        DatumN = CDbl(sJaar)
        On Error GoTo 0
        If foutdatum = 1 Then
            Msge = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " & CStr(Today) & "."
        Else
            ' Unknown months get 31 days here and are rejected by the month range check below.
            Select Case CDbl(sMaand)
                Case 1, 3, 5, 7, 8, 10, 12
                    iDagen = 31
                Case 4, 6, 9, 11
                    iDagen = 30
                Case 2
                    ' February applies the Gregorian leap rule to the full year, widening
                    ' two-digit years with the same pivot: 2000 gives 29 days and 1900 gives 28.
                    sJaarTemp = sJaar
                    If Len(sJaarTemp) = 2 Then
                        If CDbl(sJaarTemp) < 50 Then
                            sJaarTemp = "20" & sJaarTemp
                        Else
                            sJaarTemp = "19" & sJaarTemp
                        End If
                    End If
                    Dim dJaar As Double = CDbl(sJaarTemp)
                    If dJaar Mod 4 = 0 And (dJaar Mod 100 <> 0 Or dJaar Mod 400 = 0) Then
                        iDagen = 29
                    Else
                        iDagen = 28
                    End If
                Case Else
                    iDagen = 31
            End Select

            ' The day is checked before the month, so a bad day in a bad month gets the day
            ' message.
            If CDbl(sDag) < 1 Or CDbl(sDag) > iDagen Then
                Msge = "Ingevoerde datum is niet correct. Dag van de maand is groter dan het toegestane voor deze maand (" & iDagen & "). Datumopmaak: " & CStr(Today) & "."
            Else
                If CDbl(sMaand) < 1 Or CDbl(sMaand) > 12 Then
                    Msge = "Ingevoerde datum is niet correct. Maand van het jaar is groter dan 12 of kleiner dan 1. Datumopmaak: " & CStr(Today) & "."
                Else

                    ' The normalized values go back into their field slots and are joined with the
                    ' local separator, and DateValue then makes the final check.
                    WijsTempToe(PosDag, sDag, Temp1, Temp2, Temp3)
                    WijsTempToe(PosMaand, sMaand, Temp1, Temp2, Temp3)
                    WijsTempToe(PosJaar, sJaar, Temp1, Temp2, Temp3)
                    Dum = Temp1 & DP & Temp2 & DP & Temp3

                    foutdatum = 0
                    On Error GoTo jumpjump1

                    DatumN = DateValue(Dum)
                    On Error GoTo 0
                    If foutdatum = 1 Then
                        Msge = "Ingevoerde datum is niet correct. Juiste opmaak moet bijvoorbeeld zijn: " & CStr(Today) & "."
                    Else
                        ControleDatumUit = Dum
                        Exit Sub
                    End If

                End If
            End If
        End If

' Every failure path falls through to here and clears Correct.
jumpjump:
        iReply = False
        If iReply = True Then
            SetgsMessage(Msge, MsgBoxStyle.Exclamation, sGebied)
        End If

        Correct = False
        Exit Sub

' This label is reachable only through On Error GoTo, because the Exit Sub above blocks normal
' flow.
jumpjump1:
        foutdatum = 1
        Resume Next

    End Sub
End Module

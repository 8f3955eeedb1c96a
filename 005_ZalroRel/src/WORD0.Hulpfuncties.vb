' Helpers that write text and Word commands to the output through OUTSTR and LKE. PlaatsSimple and
' PlaatsSimpleBedrag write a value, or a fallback from RUBRIEK, followed by an optional "~".
' WWSEPInspec draws a separator line and may reset paragraph spacing. SetField rewrites one entry
' in a "|"-separated string.
Imports Microsoft.Win32
Imports RALVORIA_General.General

Partial Module WORD0


    Public Sub PlaatsSimple(ByRef lsTekst As String, ByRef RUBRIEK() As String)
        Dim lsEindTekst As String


        lsEindTekst = Trim(lsTekst)
        ' RUBRIEK(3) is used only when the trimmed text is empty; if both are empty, nothing is
        ' written, including the "~".
        If lsEindTekst = "" And Trim(RUBRIEK(3)) <> "" Then
            lsEindTekst = Trim(RUBRIEK(3))
        End If
        If lsEindTekst <> "" Then

            OUTSTR(lsEindTekst, WAIT)

            If Trim(RUBRIEK(2)) = "1" Then OUTSTR("~", WAIT)

        End If

    End Sub

    Public Sub PlaatsSimpleBedrag(ByRef lsTekst As String, ByRef RUBRIEK() As String)
        Dim lsEindTekst As String

        lsEindTekst = Trim(lsTekst)
        ' The RUBRIEK(4) prefix applies only to non-empty text, so "5" with prefix "X" becomes "X
        ' 5", while the RUBRIEK(3) fallback stays unprefixed.
        If lsEindTekst <> "" And Trim(RUBRIEK(4)) <> "" Then lsEindTekst = Trim(RUBRIEK(4)) & " " & lsEindTekst
        If lsEindTekst = "" And Trim(RUBRIEK(3)) <> "" Then
            lsEindTekst = Trim(RUBRIEK(3))
        End If
        If lsEindTekst <> "" Then

            OUTSTR(lsEindTekst, WAIT)

            If Trim(RUBRIEK(2)) = "1" Then OUTSTR("~", WAIT)

        End If

    End Sub

    Public Sub WWSEPInspec(ByRef liLijnen As Short, ByRef liBeforeWisselen As Short)
        Dim lsTekst As String

        ' Spacing is set to 0 pt before the separator and to 1 pt after it only when
        ' liBeforeWisselen is -1.
        If liBeforeWisselen = -1 Then
            lsTekst = "[FormatParagraph .Before = ""0 pt"", .After = ""0 pt""]"
            LKE(lsTekst)
        End If

        ' The separator is liLijnen copies of Chr(190), printed in the Symbol font, and is stored
        ' in the shared SEPARATOR.
        SEPARATOR = New String(Chr(190), liLijnen)

        lsTekst = "[Font ""Symbol""]"
        LKE(lsTekst)
        OUTSTR(SEPARATOR, WAIT)

        OUTSTR("~", WAIT)

        lsTekst = "[Font ""Times New Roman""]"
        LKE(lsTekst)
        If liBeforeWisselen = -1 Then
            lsTekst = "[FormatParagraph .Before = ""1 pt"", .After = ""1 pt""]"
            LKE(lsTekst)
        End If

    End Sub

    Public Sub DoTab()
        Dim lsTekst As String

        lsTekst = "[NextCell]"
        LKE(lsTekst)

    End Sub
    Public Function CheckFileAanwezig(ByRef lsPath As String, ByRef lsFile As String) As String
        Dim lsFormFile As String = ""

        ' Errors from Dir are suppressed, so a bad path leaves lsFormFile empty and the function
        ' returns "".
        On Error Resume Next
        lsFormFile = Dir(ProperPath(lsPath) & lsFile)
        On Error GoTo 0
        If lsFormFile <> "" Then
            lsFormFile = ProperPath(lsPath) & lsFile
        End If
        CheckFileAanwezig = Trim(lsFormFile)

    End Function

    Public Sub SetField(ByRef lsVerander As String, ByVal liField As Short, ByVal lsWaarde As String)

        Dim lsString As String, liIn As Short, liTel As Short
        Dim liLastField As Short = 0
        Dim lsField(liLastField) As String

        lsString = Trim(lsVerander)

        ' Fields are stored from index 1, and index 0 only holds the current piece. A trailing "|"
        ' adds no empty field, so "a|b|" yields two fields.
        Do
            liTel = InStr(lsString, "|")
            If liTel > 0 Then
                lsField(0) = Mid(lsString, 1, liTel - 1)
                lsString = Mid(lsString, liTel + 1)
            Else
                lsField(0) = Trim(lsString)
                lsString = ""
            End If
            liLastField += 1
            ReDim Preserve lsField(liLastField)
            lsField(liLastField) = lsField(0)
            If lsString = "" Then Exit Do
        Loop

        ' Setting a field beyond the end pads with empty entries: "a|b" with field 4 set to "x"
        ' gives "a|b||x|".
        If liField > liLastField Then ReDim Preserve lsField(liField)
        If liField > liLastField Then liLastField = liField
        lsField(liField) = lsWaarde

        lsString = ""
        ' Every field, including the last, is followed by "|".
        For liIn = 1 To liLastField
            lsString &= lsField(liIn) & "|"
        Next liIn

        lsVerander = lsString
    End Sub

End Module

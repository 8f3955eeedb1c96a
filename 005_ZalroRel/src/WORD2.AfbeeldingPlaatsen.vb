' Inserts a picture file into the document by sending LKE command strings, taking its settings
' from the RUBRIEK array: entries 3 and 4 give width and height in cm, entry 5 gives alignment or
' left indent, entry 6 gives the trailing output, and entry 7 gives text to output when there is
' no file. Sizes are validated and passed to CalculeerFotoMaten before the picture is inserted,
' and the picture is then selected so it can be resized and indented.
Imports RALVORIA.QaA
Partial Module WORD2
    Public Sub AfbeeldingInvoegenSub(Mode As String, lsFileToShow As String, RUBRIEK() As String, WAIT As Boolean)
        ' Without a file, only the fallback text in RUBRIEK(7) is output, if there is any.
        If lsFileToShow = "" Then
            If RUBRIEK(7) <> "" Then OUTSTR(RUBRIEK(7), WAIT)
            Exit Sub
        End If
        Dim AANTAL As Integer
        Dim PHOTOWIDTH As String = RUBRIEK(3)
        Dim PHOTOHEIGHT As String = RUBRIEK(4)
        If PHOTOWIDTH <> "" Then
            AANTAL = -1
            Try
                ' CInt rounds, so 12.6 becomes 13 and 0.4 becomes 0, which the range check then
                ' rejects; values of 60 or more and text that fails to parse also clear the width.
                AANTAL = CInt(CDbl(CorrigeerDecimaal(PHOTOWIDTH)))
                If AANTAL > 0 And AANTAL < 60 Then
                    PHOTOWIDTH = AANTAL.ToString
                Else
                    PHOTOWIDTH = ""
                End If
            Catch ex As Exception
                PHOTOWIDTH = ""
            End Try
        End If
        If PHOTOHEIGHT <> "" Then
            AANTAL = -1
            Try
                AANTAL = CInt(CDbl(CorrigeerDecimaal(PHOTOHEIGHT)))
                If AANTAL > 0 And AANTAL < 60 Then
                    PHOTOHEIGHT = AANTAL.ToString
                Else
                    PHOTOHEIGHT = ""
                End If
            Catch ex As Exception
                PHOTOHEIGHT = ""
            End Try
        End If
        ' Called when at least one dimension survived validation.
        If PHOTOWIDTH <> "" Or PHOTOHEIGHT <> "" Then
            CalculeerFotoMaten(PHOTOWIDTH, PHOTOHEIGHT, lsFileToShow, WORD1.CalculatePhotoProperties_Orientation.None)
        End If
        Dim LeftPara As String = RUBRIEK(5)
        ' Alignment words emit a paragraph command and clear LeftPara, so no indent is applied or
        ' reset later.
        If LeftPara.ToLower = "center" OrElse LeftPara.ToLower = "centreren" Then
            LKE("[CenterPara]")
            LeftPara = ""
        ElseIf LeftPara.ToLower = "right" OrElse LeftPara.ToLower = "rechts" OrElse LeftPara.ToLower = "uitlijnenrechts" OrElse LeftPara.ToLower = "rechtsuitlijnen" Then
            LKE("[RightPara]")
            LeftPara = ""
        ElseIf LeftPara <> "" Then
            AANTAL = -1
            Try
                AANTAL = CInt(CDbl(CorrigeerDecimaal(LeftPara)))
                LeftPara = AANTAL.ToString
            Catch ex As Exception
                LeftPara = ""
            End Try
        End If
        ' The empty Catch ignores failures while inserting or formatting, so the trailing output
        ' below still runs.
        Try
            LKE("[InsertPicture .Name = " & Chr(34) & lsFileToShow & Chr(34) & ", .LinkToFile = " & Chr(34) & "0" & Chr(34) & "]")
            PAUSE(PAUSES(47))
            If PHOTOWIDTH <> "" And PHOTOHEIGHT <> "" Then
                ' Steps one character left with selection to select the picture just inserted;
                ' CharRight afterwards moves past it again.
                LKE("[CharLeft 1, 1]")
                LKE("[FormatPicture .SetSize = 1, .SizeX = " & Chr(34) & PHOTOWIDTH & " cm" & Chr(34) & ", .SizeY = " & Chr(34) & PHOTOHEIGHT & " cm" & Chr(34) & "]")
                If LeftPara <> "" Then
                    LKE("[FormatParagraph .Leftindent = " & Chr(34) & LeftPara & " cm" & Chr(34) & "]")
                End If
                PAUSE(PAUSES(47))
                LKE("[CharRight 1]")
            End If
        Catch ex As Exception
        End Try
        ' A value of "1" outputs "~" and "2" outputs "+~"; in either case a left indent set above
        ' is reset to 0 cm.
        If RUBRIEK(6) = "1" Then
            OUTSTR("~", WAIT)
            If LeftPara <> "" Then
                LKE("[FormatParagraph .Leftindent = " & Chr(34) & "0 cm" & Chr(34) & "]")
            End If
        ElseIf RUBRIEK(6) = "2" Then
            OUTSTR("+~", WAIT)
            If LeftPara <> "" Then
                LKE("[FormatParagraph .Leftindent = " & Chr(34) & "0 cm" & Chr(34) & "]")
            End If
        End If
    End Sub
End Module

Public Module General
    '***************************************************************
    '*      Naam           : General                                 *
    '*          Gemaakt op     : 26 Juni 2000                        *
    '***************************************************************
    '*          Doel           : Algemene functies                  *
    '***************************************************************

    Public gbInsertPictureError As Boolean = False
    Dim lsError As String
    Dim lsTemp As String

    ''' <summary>
    ''' Trims the path and ensures it ends in a backslash, e.g. " C:\Data " gives "C:\Data\". Blank
    ''' input returns "".
    ''' </summary>
    Public Function ProperPath(ByVal Path As String) As String

        Dim lsTemp As String

        lsTemp = Trim(Path)

        On Error Resume Next

        If lsTemp <> "" Then

            lsTemp = Left(lsTemp, 1) & Replace(lsTemp, "\\", "\", 2, -1, CompareMethod.Text)

            If Right(lsTemp, 1) <> "\" Then lsTemp = lsTemp & "\"


        End If

        On Error GoTo 0

        ProperPath = lsTemp

    End Function
    ''' <summary>
    ''' Returns item liField (counting from 1) of bar-separated text, trimmed, e.g. GetField("a |
    ''' b|c", "2") gives "b". A number below 1 or beyond the last item returns "".
    ''' </summary>
    Public Function GetField(ByVal lsTemp As String, ByVal liField As String) As String

        Dim w As Short
        Dim lsFase As String
        Dim liCounter As Integer
        Dim lsTemp1 As String

        lsTemp = Trim(lsTemp)
        liCounter = 0
        lsTemp1 = ""

        Do
            w = InStr(lsTemp, "|")
            liCounter = liCounter + 1
            If w > 0 Then
                lsFase = Mid(lsTemp, 1, w - 1)
                lsTemp = Mid(lsTemp, w + 1)
            Else
                lsFase = Trim(lsTemp)
                lsTemp = ""
            End If
            If liCounter = liField Then
                lsTemp1 = Trim(lsFase)

                Exit Do

            ElseIf Trim(lsTemp) = "" Then

                Exit Do

            End If

        Loop

        GetField = lsTemp1

    End Function
    ''' <summary>
    ''' Splits at the first "/" only: "A / B/C" gives "A" and "B/C". Without a slash the whole text
    ''' goes untrimmed into lsNiveau1 and lsNiveau2 stays "".
    ''' </summary>
    Public Sub BepaalNiveauRuimteNaam(ByRef lsNiveau1 As Object, ByRef lsNiveau2 As Object, ByRef lsWerk As Object)

        Dim w As Short

        lsNiveau1 = ""
        lsNiveau2 = ""

        w = InStr(lsWerk, "/")

        If w > 0 Then
            lsNiveau1 = Trim(Mid(lsWerk, 1, w - 1))
            lsNiveau2 = Trim(Mid(lsWerk, w + 1))

        Else
            lsNiveau1 = lsWerk

        End If

    End Sub
    Public Sub KiesDirectory(ByRef lsCaption As String, ByRef lsTekstLabel As String, ByRef lsBasisDir As String, ByRef lsBasisNaam As String, ByRef lsResultaat As String)

        ''*****************************************************************
        'Doel : Het kiezen van de dir
        'Input   lsCaption - Tekst op de gecommuniceert wordt  (in de titel)
        '        lsTekstLabel  - Tekst die boven de listview wordt geplaatst
        '        lsBasisDir - De uitgangsdirectory
        '        lsbasisnaam - De Naam van de basis directory
        ''     lsResultaat = de directory die is gekozen

        On Error Resume Next
        ' The base name "xxxxx" marks the base as not clickable and is then cleared.
        If lsBasisNaam = "xxxxx" Then
            NietAanklikbaar = True
            lsBasisNaam = ""
        Else
            NietAanklikbaar = False
        End If
        ' Lets pending window messages run before gsSelectedDir is read.
        System.Windows.Forms.Application.DoEvents()
        lsResultaat = gsSelectedDir

    End Sub

    ''' <summary>
    ''' Lower-cases the first character of the trimmed text, e.g. " Kamer " gives "kamer". TEKST is
    ''' ByRef, so the caller's variable changes too.
    ''' </summary>
    Public Function LinksKlein(ByRef TEKST As String) As String

        If TEKST <> "" Then
            TEKST = LCase(Left(Trim(TEKST), 1)) + Mid(Trim(TEKST), 2)
        End If

        LinksKlein = TEKST

    End Function

    ''' <summary>
    ''' Sends one WordBasic command, such as "[Insert ""text""]", to the Word document of this run.
    ''' A picture that Word cannot insert sets gbInsertPictureError; other failures are logged.
    ''' </summary>
    Public Sub LKE(ByVal lsCommand As String)
        If objWdApp Is Nothing Then Exit Sub
        Try
            objWdApp.LinkExecute(lsCommand)
        Catch ex As Exception
            If InStr(UCase(lsCommand), "[INSERTPICTURE") = 1 Then gbInsertPictureError = True
            If gbMakeDataDump Then ToDump("LKE " & lsCommand & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Field numbers in the "3|" (location) and "5|" (source per location) records.
    ''' </summary>
    Public Enum FieldName
        _3_BronNummer = 13
        _5_BronNummer = 2
        _5_ObjectIndex = 3
        _5_Typemateriaal = 5
        _5_insp = 6
        _5_datum = 7
        _5_Bereikbaarheid = 13
        _5_BezichtigingBemonstering = 14
        _5_Structuur = 18
        _5_Conditie = 19
        _5_Hoeveelheid = 26
        _5_Eenheid = 27
        _5_Risicoklasse = 29
        _5_RisicoklasseVoettekst = 30
        _5_RisicoklasseBinnenBuitensanering = 54
        _5_Hoeveelheidmethode = 72
        _5_RisicoklasseToel = 74
    End Enum

End Module

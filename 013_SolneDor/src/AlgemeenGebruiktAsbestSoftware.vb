' Shared helpers for a Windows Forms program: a modal prompt, a folder write test, config path
' lookup, numbered text lookup with placeholder expansion, access to "|"-separated record fields,
' path normalising, a key-based character shift applied in blocks, keystroke filtering for numeric
' text boxes, and selection and checking of an ASB data file. Much of the code reads module-level
' state held in Opstarten and elsewhere, such as the shared input form and its return value, the
' config folders, the text table, the software name and the dump flag. CheckDir builds its test
' path with ProperPath, and SelectAndCheckASBBestand passes every line through CheckDecrypt before
' testing record types.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Security.Cryptography.DESCryptoServiceProvider
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Module AlgemeenGebruiktAsbestSoftware

    ''' <summary>
    ''' Switches to the default cursor so a busy cursor does not show over the dialog, then shows
    ''' the shared form modally. The result is read from Opstarten.gsRetourInputBox after the dialog
    ''' closes, not from txtAnswer, so it is whatever value that field holds at that moment.
    ''' </summary>
    Public Function RALVORIAInputbox(ByVal lsTitle As String, ByVal lsQuestion As String, ByVal lsDefault As String) As String
        Dim crsDefault As Cursor

        crsDefault = Cursor.Current
        Cursor.Current = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        Dim frm As Inputb = Opstarten.frmInputbox

        frm.Text = Trim(lsTitle)
        frm.lblQuestion.Text = Trim(lsQuestion)
        frm.txtAnswer.Text = Trim(lsDefault)
        frm.TopMost = True
        frm.ShowDialog()
        frm.Hide()
        ' Only the local reference is cleared; the form instance stays held by
        ' Opstarten.frmInputbox.
        frm = Nothing

        Cursor.Current = crsDefault
        System.Windows.Forms.Application.DoEvents()

        RALVORIAInputbox = Opstarten.gsRetourInputBox

    End Function
    ''' <summary>
    ''' Tests write access by creating TEMP.TXT in the folder. An error in FileOpen jumps to
    ''' Foutoplossing, which sets ierr and resumes at the next line, so the check below sees the
    ''' failure and shows the message instead.
    ''' </summary>
    Public Function CheckDir(ByVal lsDirectory As String) As Boolean
        Dim ierr As Integer = 0
        Dim liTest As Integer
        On Error GoTo Foutoplossing
        liTest = FreeFile
        FileOpen(liTest, ProperPath(lsDirectory) & "TEMP.TXT", OpenMode.Output)
        ' Turns the handler off so later errors are not routed to Foutoplossing.
        On Error GoTo 0
        If ierr = 0 Then
            FileClose(liTest)
            ' A failed delete is ignored and the result stays True.
            On Error Resume Next
            File.Delete(ProperPath(lsDirectory) & "TEMP.TXT")
            On Error GoTo 0
            CheckDir = True
        Else
            MsgBox("Het is u niet toegestaan om bestanden weg te schrijven in de geselecteerde map '" & lsDirectory & "'!" & vbCrLf & vbCrLf & "Dit is nodig voor een correcte werking van het programma. Kies een andere map of controleer uw rechten voor de gekozen map en probeer opnieuw.", MsgBoxStyle.Information, Opstarten.gsSoftwareNaam)
            CheckDir = False
        End If
        Exit Function

Foutoplossing:
        ierr = 1
        Resume Next

    End Function
    ''' <summary>
    ''' Lookup order: a name containing ":\" is used as given; otherwise the local config folder if
    ''' the file exists there, then the central folder if the file exists there, then the central
    ''' folder if only the folder exists, else the local folder. Example: "x.cfg" found in neither
    ''' folder, but the central folder exists, gives gsDirConfigCentraal &amp; "x.cfg". Both folders
    ''' are joined directly, so they must end with a separator.
    ''' </summary>
    Public Function CheckCfgMap(ByVal lsFile As String) As String
        If InStr(lsFile, ":\") > 0 Then
            CheckCfgMap = lsFile
        ElseIf File.Exists(Opstarten.gsDirConfig & lsFile) Then
            CheckCfgMap = Opstarten.gsDirConfig & lsFile
        ElseIf File.Exists(Opstarten.gsDirConfigCentraal & lsFile) Then
            CheckCfgMap = Opstarten.gsDirConfigCentraal & lsFile
        ElseIf Directory.Exists(Opstarten.gsDirConfigCentraal) Then
            CheckCfgMap = Opstarten.gsDirConfigCentraal & lsFile
        Else
            CheckCfgMap = Opstarten.gsDirConfig & lsFile
        End If
    End Function
    Public Function TEKST(ByVal TEKSTID As Integer) As String
        ' In this mode the number itself is returned, converted to a string, so screens show text
        ' numbers instead of text.
        If Opstarten.gbTranslationShowNumbers Then
            TEKST = TEKSTID
            Exit Function
        End If
        TEKST = Opstarten.TEKSTEN(TEKSTID)
        ' "[EMPTY]" in any letter case stands for an empty text.
        If UCase(TEKST) = "[EMPTY]" Then
            TEKST = ""
        Else
            'FIND AND REPLACE [CRLF] CHARACTER
            Dim fnd As Integer
            Do
                fnd = InStr(TEKST, "[CRLF]")
                If fnd > 0 Then
                    ' Skips the 6-character marker. Example: "A[CRLF]B" gives fnd=2, Left yields
                    ' "A" and Mid from 8 yields "B".
                    TEKST = Left(TEKST, fnd - 1) & Environment.NewLine & Mid(TEKST, fnd + 6)
                Else
                    Exit Do
                End If
            Loop
            Do
                fnd = InStr(TEKST, "[SPACE]")
                If fnd > 0 Then
                    ' Same as above, but [SPACE] is 7 characters long.
                    TEKST = Left(TEKST, fnd - 1) & " " & Mid(TEKST, fnd + 7)
                Else
                    Exit Do
                End If
            Loop
        End If
    End Function
    ''' <summary>
    ''' Field numbers are 1-based and the field is trimmed. Example: GetField("0|abc |x", 2) returns
    ''' "abc". A number beyond the field count returns ""; field 0 throws on index -1 and also
    ''' returns "".
    ''' </summary>
    Public Function GetField(ByVal lsTemp As String, ByVal liField As String) As String
        Dim lsStrPart As String
        Dim Strarray() As String
        Strarray = Split(lsTemp, "|")
        If Strarray.Count < liField Then
            GetField = ""
        Else
            Try
                lsStrPart = Strarray(liField - 1)
                lsStrPart = Trim(lsStrPart)

                GetField = lsStrPart
            Catch ex As Exception
                GetField = ""
            End Try
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the record with "|" after every field, dropping one trailing empty element so a
    ''' record ending in "|" gains no extra separator. Example: "a|b|", field 2, "x" gives "a|x|".
    ''' Growing: "a|", field 4, "v" gives "a|||v|". Any exception leaves the record unchanged.
    ''' </summary>
    Public Sub SetField(ByRef lsRecord As String, ByVal liField As String, ByVal lsValue As String)
        Dim Strarray() As String
        Strarray = Split(lsRecord, "|")
        If Strarray.Length < liField Then
            ReDim Preserve Strarray(liField)
        End If
        Try
            Strarray(liField - 1) = lsValue
            Dim lsRecordNew As String = ""
            Dim liCount As Integer = Strarray.Length
            If liCount > 1 AndAlso Strarray(liCount - 1) = "" Then liCount = liCount - 1
            For i As Integer = 1 To liCount
                lsRecordNew = lsRecordNew & Strarray(i - 1) & "|"
            Next
            If lsRecordNew <> "" Then lsRecord = lsRecordNew
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Keeps the first character, then collapses "\\" to "\" from position 2 on, so a leading "\\"
    ''' share prefix survives. Example: " C:\data\\sub " becomes "C:\data\sub\". An empty or blank
    ''' path returns "" with no separator added.
    ''' </summary>
    Public Function ProperPath(ByVal sPath As String) As String
        Dim lsTemp As String
        lsTemp = Trim(sPath)
        If lsTemp <> "" Then
            lsTemp = Left(lsTemp, 1) & Replace(lsTemp, "\\", "\", 2, -1, CompareMethod.Text)
            If Right(lsTemp, 1) <> "\" Then
                lsTemp = lsTemp & "\"
            End If
        End If
        ProperPath = lsTemp
    End Function
    ''' <summary>
    ''' With lsFunction "1" the text is returned unchanged. Any other value sends the text to
    ''' KEYWORD1 in blocks of 100 characters, so each block restarts at the key's first character.
    ''' Example: 250 characters are processed as 100, 100 and 50.
    ''' </summary>
    Public Function KEYWORD(ByVal lsSleutel As String, ByVal lsTekstIn As String, ByVal lsFunction As String)
        Dim lsVersleuteld As String = ""
        Dim lsStreng As String
        Dim lsFirst As String
        If lsFunction = "1" Then
            KEYWORD = lsTekstIn
        Else
            Do
                If Len(lsTekstIn) > 100 Then
                    lsVersleuteld = lsVersleuteld & KEYWORD1(lsSleutel, Mid(lsTekstIn, 1, 100), lsFunction)
                    lsTekstIn = Mid(lsTekstIn, 101)
                Else
                    lsVersleuteld = lsVersleuteld & KEYWORD1(lsSleutel, lsTekstIn, lsFunction)
                    Exit Do
                End If
            Loop
            KEYWORD = lsVersleuteld
        End If
    End Function
    ''' <summary>
    ''' Repeats the key to at least 128 characters, then shifts each character code by the key code
    ''' at the same position. Mode 1 adds and wraps above 254 by subtracting 223; any other mode
    ''' subtracts and wraps below 32 by adding 223. Example: 200+100=300 becomes 77, and 77-100=-23
    ''' becomes 200 again.
    ''' </summary>
    Public Function KEYWORD1(ByVal lsSleutel As String, ByVal STRING1 As String, ByVal lsFunction As String)
        Dim lsTerugbringgingsString As String = ""
        Dim checksum As Integer
        Dim lsKar As Object
        Dim OrigArray(), PasswordsArray(), NewArray() As Object

        Dim lsSleutelTemp As String = ""
        If Len(lsSleutel) >= 128 Then
            lsSleutelTemp = lsSleutel
        Else
            ' The division yields a Double that is rounded to Integer. Example: a 10-character key
            ' gives 12.8, rounded to 13, plus 1, so 14 copies make 140 characters.
            Dim liAfmeting As Integer = (128 / Len(lsSleutel)) + 1 'LENGTE
            For x = 1 To liAfmeting
                lsSleutelTemp = lsSleutelTemp & lsSleutel
            Next
        End If
        ReDim OrigArray(Len(lsSleutelTemp))
        ReDim PasswordsArray(Len(STRING1))
        ReDim NewArray(Len(STRING1))
        For i = 1 To Len(lsSleutelTemp)
            lsKar = Mid(lsSleutelTemp, i, 1)
            OrigArray(i) = Asc(lsKar)
        Next
        For i = 1 To Len(STRING1)
            lsKar = Mid(STRING1, i, 1)
            PasswordsArray(i) = Asc(lsKar)
        Next
        If lsFunction = 1 Then
            For i = 1 To Len(STRING1)
                checksum = PasswordsArray(i) + OrigArray(i)
                If checksum > 254 Then checksum = checksum - 254 + 31
                NewArray(i) = Chr(checksum)
            Next
        Else
            For i = 1 To Len(STRING1)
                checksum = PasswordsArray(i) - OrigArray(i)
                If checksum < 32 Then checksum = checksum + 254 - 31
                NewArray(i) = Chr(checksum)
            Next
        End If
        lsTerugbringgingsString = ""
        For i = 1 To Len(STRING1)
            lsTerugbringgingsString = lsTerugbringgingsString & NewArray(i)
        Next
        KEYWORD1 = lsTerugbringgingsString
    End Function
    ''' <summary>
    ''' Meant for a KeyPress handler; setting e.Handled drops the key. Backspace and digits always
    ''' pass. Enter passes only with lbEnter, and "-" only with lbNegatief, at any position.
    ''' </summary>
    Public Sub ValideerGetalVeld(ByRef e As System.Windows.Forms.KeyPressEventArgs, ByVal lbNegatief As Boolean, ByVal lbDecimaal As Short, ByVal lbEnter As Boolean, ByVal lsTekst As String)
        ' Name:         ValideerGetalVeld
        ' Date Change:  23/01/03
        ' Purpose:      Allleen getallen toestaan in een textbox
        '               http://codeguru.earthweb.com/visualbasic/useful/ValNumInTextbox/index.shtml
        Select Case e.KeyChar
            Case Chr(Keys.Back)                             'Backspace altijd toestaan
                'Niets
            Case Chr(Keys.D0) To Chr(Keys.D9)             'Getallen toestaan
                'Niets
            Case Chr(Keys.Enter)                            'Enter opvanngen
                If Not lbEnter Then
                    e.Handled = True
                End If
            Case "-"                                        'Negatief toestaan
                If Not lbNegatief Then
                    e.Handled = True
                End If
            Case ",", "."                                   'Decimaal aangeven
                ' Handled is set here but the checks below still run; they can only set it again.
                If lbDecimaal = 0 Then               'Helemaal niet toestaan
                    e.Handled = True
                ElseIf lbDecimaal = 2 Then           'Alleen bij HET lsAANTAL_DECIMALEN
                    Exit Sub
                End If
                If e.KeyChar = "," And gsRALVORIAAlgemeen.CHIDigit <> "," Then
                    e.Handled = True
                End If
                If e.KeyChar = "." And gsRALVORIAAlgemeen.CHIDigit <> "." Then
                    e.Handled = True
                End If
                If Not e.Handled Then
                    ' lsTekst should be the current box text. Example: CHIDigit "," and text "3,5"
                    ' reject a second comma.
                    If InStr(lsTekst, gsRALVORIAAlgemeen.CHIDigit) > 0 Then
                        e.Handled = True
                    End If
                End If
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or "-1" on cancel, when the file cannot be read, or when no line
    ''' starts with "0|". Sets giAlgOpt to 1 on entry.
    ''' </summary>
    Public Function SelectAndCheckASBBestand(ByVal lsDefaultFile As String, ByVal lsDefaultDir As String) As String
        If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Start")
        Dim lsLine As String
        giAlgOpt = 1
        SelectAndCheckASBBestand = ""
        Dim strBestand1 As String
        Dim ereNr As Integer
        Dim Fnr1 As Integer
        With New OpenFileDialog()
            .Title = "Selecteer ASB-bestand"
            .InitialDirectory = lsDefaultDir
            .FileName = lsDefaultFile
            .CheckFileExists = True
            .Multiselect = False
            .RestoreDirectory = True
            .Filter = "ASB-bestanden|*.ASB"
            If .ShowDialog() = DialogResult.OK Then
                strBestand1 = .FileName
            Else
                SelectAndCheckASBBestand = "-1"
                Exit Function
            End If
        End With
        If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Controleer " & strBestand1)
        ereNr = 0
        ereNr = 0
        Fnr1 = FreeFile()
        Dim AllLines() As String
        Dim istream1 As IO.FileStream
        Dim sreader1 As IO.StreamReader
        Dim bsucces As Boolean = True

        Try    'control reading file
            istream1 = New IO.FileStream(strBestand1, IO.FileMode.Open)
            sreader1 = New IO.StreamReader(istream1, System.Text.Encoding.Default)
            ' Reads the whole file in the system default encoding and splits it on CRLF.
            AllLines = Split(sreader1.ReadToEnd(), vbCrLf)
            sreader1.Close()
            istream1.Close()
        Catch ex As Exception
            If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Controleer Fout=" & ex.Message)
            ereNr = 1
        End Try
        If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Controleer IERR=" & ereNr)
        If ereNr = 1 Then
            If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Einde A")
            MsgBox("Geselecteerde Asbest inventarisatie databestand kan niet geopend worden! inlezen niet mogelijk.", vbInformation, gsSoftwareNaam)
            Return "-1"
        End If

        'TEST OP STRUCTURE
        'DECRYPTIE NODIG, EN DAN CHECK OP AANTAL VELDEN
        Dim lbRecord0 As Boolean = True
        If AllLines.Count = 0 Then
            lbRecord0 = False
        Else
            Dim lbRecord0FOUND As Boolean = False
            Dim lbRecord1FOUND As Boolean = False
            Dim lbRecord2FOUND As Boolean = False
            ' Only the "0|" record decides the result; the "1|" and "2|" flags just let the loop
            ' stop early once all three are seen.
            For l = 0 To AllLines.Count - 1
                lsLine = CheckDecrypt(AllLines(l))
                If lsLine.StartsWith("0|") Then lbRecord0FOUND = True
                If lsLine.StartsWith("1|") Then lbRecord1FOUND = True
                If lsLine.StartsWith("2|") Then lbRecord2FOUND = True
                If lbRecord0FOUND And lbRecord1FOUND And lbRecord2FOUND Then Exit For
            Next
            If Not lbRecord0FOUND Then lbRecord0 = False
        End If
        If Not lbRecord0 Then
            If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Einde B")
            MsgBox("Het gekozen databestand van de asbest inventarisatie is niet compleet omdat bepaalde records ontbreken. Het bestand kan niet verwerkt worden.", vbInformation, gsSoftwareNaam)
            Return "-1"
        End If
        If gbMakeDataDump Then Call ToDump("SelectAndCheckASBBestand Einde lsFilenaam=" & strBestand1)
        Return strBestand1
    End Function

End Module

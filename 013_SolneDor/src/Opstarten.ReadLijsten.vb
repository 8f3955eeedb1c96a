' Loads startup configuration lists from the config folders into module-level arrays, and adds
' helpers for archive date stamps, photo file placement, camera detection, show/hide settings, a
' multiline input dialog, filling combo boxes from list files and loading two external libraries.
' ReadLijsten reads each list in a fixed sequence. It finds a file through CheckCfgMap, reads the
' whole file, splits it on CRLF and parses the lines into 1-based arrays whose counters start at
' 0. Read errors are only flagged through ErrorOccured, so a missing optional file leaves its
' defaults in place. The other helpers are independent, but several depend on shared globals such
' as gsDirProjectAktueel, gsDirConfig and gsRetourInputBox.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports RALVORIA.General
Imports MelleRia
Imports DalneRia
Imports IxdeRa
Imports RALVORIA.Applications
Imports RALVORIA.Reporting
Imports WinFormAnimation
Imports System.ComponentModel
Imports AForge.Video.DirectShow

Imports System.Text
Partial Module Opstarten


    Public Sub ReadLijsten()


        ' Each list gets a ToDump marker, so a data dump shows which file was being read if
        ' startup stops partway.
        Call ToDump("ReadLijsten START")
        ' S1 is declared as String but holds the position returned by InStr; Option Strict Off
        ' lets it convert implicitly in both directions.
        Dim ReadString, S1 As String
        Dim I, ErrorOccured As Integer
        Dim iPause As Short

        'Lees de lijst ASBESTPS.DAT
        Call ToDump("ReadLijsten ASBESTPS.DAT")
        ' PAUSES is zeroed first, so any slot not named in ASBESTPS.DAT keeps 0.
        For I = 1 To MAXPAUSES
            PAUSES(I) = 0
        Next I
        ErrorOccured = 0
        ReadString = ""
        I = FreeFile()
        ' If the open or read fails, the handler sets ErrorOccured = 1 and resumes at the next
        ' statement, so the parse block below is skipped and the sub continues with the next list.
        On Error GoTo ReadFileProblems1
        Dim fs As New FileStream(CheckCfgMap("ASBESTPS.DAT"), FileMode.Open)
        Dim reader As New StreamReader(fs, System.Text.Encoding.Default)
        Dim vbCrLf_string = reader.ReadToEnd.Split({vbCrLf}, StringSplitOptions.None)
        reader.Close()
        fs.Close()
        On Error GoTo 0
        If ErrorOccured = 0 Then
            If vbCrLf_string.Length > 0 Then
                For I = 0 To vbCrLf_string.Length - 1
                    ' Each line is trimmed and cut at its first space, so anything after the
                    ' "index,value" pair is ignored. For example, "3,12 text" becomes "3,12", S1 =
                    ' 2, iPause = 3 and PAUSES(3) = 12.
                    ReadString = VB.Trim(vbCrLf_string(I))
                    S1 = InStr(1, ReadString, " ")
                    If S1 > 0 Then
                        ReadString = Left(ReadString, S1 - 1)
                    End If
                    S1 = InStr(1, ReadString, ",")
                    iPause = -1
                    'Comma als splitter
                    On Error Resume Next
                    iPause = CShort(Left(ReadString, S1 - 1))
                    If iPause > 0 Then
                        PAUSES(iPause) = CShort(VB.Trim(VB.Right(ReadString, Len(ReadString) - S1)))
                    End If
                    On Error GoTo 0
                Next I
            End If
        End If

        Call ToDump("ReadLijsten ASBESTTO.LST")
        ' ASBESTTO.LST is mandatory. If it is in neither the central nor the local config folder,
        ' the user is told and End stops the whole application.
        If Not System.IO.File.Exists(gsDirConfigCentraal & "ASBESTTO.LST") And Not System.IO.File.Exists(gsDirConfig & "ASBESTTO.LST") Then
            MsgBox("Bestand 'ASBESTTO.LST' niet aanwezig in configuratiedirectory. Bestand is verplicht." & CRLF & CRLF & "Plaats bestand of neem contact op met de Helpdesk.", MsgBoxStyle.Information, gsSoftwareNaam)
            End
        End If
        ' Slot 0 of the five parallel arrays is left unused. NTOZ is both the count and the
        ' highest valid index, and all five arrays are kept the same size.
        NTOZ = 0
        ReDim TOZ(NTOZ)
        ReDim TOZREPSCR(NTOZ)
        ReDim TOZOFFSCR(NTOZ)
        ReDim TOZCOVSCR(NTOZ)
        ReDim TOZVOORSCR(NTOZ)
        ErrorOccured = 0
        ReadString = ""
        I = FreeFile()
        On Error GoTo ReadFileProblems1
        fs = New FileStream(CheckCfgMap("ASBESTTO.LST"), FileMode.Open)
        reader = New StreamReader(fs, System.Text.Encoding.Default)
        vbCrLf_string = reader.ReadToEnd.Split({vbCrLf}, StringSplitOptions.None)
        reader.Close()
        fs.Close()
        On Error GoTo 0
        If ErrorOccured = 0 Then
            If vbCrLf_string.Length > 0 Then
                For I = 0 To vbCrLf_string.Length - 1
                    ReadString = Trim(vbCrLf_string(I))
                    ' Every line read adds one entry, and fields 1 to 5 of the line fill the same
                    ' index in the five arrays.
                    NTOZ = NTOZ + 1
                    ReDim Preserve TOZ(NTOZ)
                    ReDim Preserve TOZREPSCR(NTOZ)
                    ReDim Preserve TOZOFFSCR(NTOZ)
                    ReDim Preserve TOZCOVSCR(NTOZ)
                    ReDim Preserve TOZVOORSCR(NTOZ)
                    TOZ(NTOZ) = GetField(ReadString, 1)
                    TOZREPSCR(NTOZ) = GetField(ReadString, 2)
                    TOZOFFSCR(NTOZ) = GetField(ReadString, 3)
                    TOZCOVSCR(NTOZ) = GetField(ReadString, 4)
                    TOZVOORSCR(NTOZ) = GetField(ReadString, 5)
                Next I
            End If
        End If


        'Lees de lijst met standaard opmerkingen/conclusies ASBESTSC.LST
        Call ToDump("ReadLijsten ASBESTSC.LST")
        ErrorOccured = 0
        ReadString = ""
        I = FreeFile()
        On Error GoTo ReadFileProblems1
        fs = New FileStream(CheckCfgMap("ASBESTSC.LST"), FileMode.Open)
        reader = New StreamReader(fs, System.Text.Encoding.Default)
        vbCrLf_string = reader.ReadToEnd.Split({vbCrLf}, StringSplitOptions.None)
        reader.Close()
        fs.Close()
        On Error GoTo 0

        ' STDCONCLIST holds the heading lines and STDCONCPARA the matching paragraphs, both
        ' 1-based and counted by NSCL.
        NSCL = 0
        ReDim STDCONCLIST(NSCL)
        ReDim STDCONCPARA(NSCL)
        If ErrorOccured = 0 Then
            If vbCrLf_string.Length > 0 Then
                For I = 0 To vbCrLf_string.Length - 1
                    ReadString = Trim(vbCrLf_string(I))
                    ' A blank line where a heading is expected ends the list.
                    If ReadString = "" Then
                        Exit For
                    End If
                    NSCL = NSCL + 1
                    ReDim Preserve STDCONCLIST(NSCL)
                    ReDim Preserve STDCONCPARA(NSCL)
                    STDCONCLIST(NSCL) = vbCrLf_string(I)
                    I = I + 1
                    STDCONCPARA(NSCL) = ""
                    STDCONCPARA(NSCL) = vbCrLf_string(I)

                    ' Paragraph lines are joined with CRLF until a line exactly equal to DLIM. For
                    ' example, "Title", "a", "b", DLIM gives heading "Title" and paragraph "a"
                    ' CRLF "b".
                    Do
                        I = I + 1
                        If vbCrLf_string(I) = DLIM Then
                            Exit Do
                        End If
                        STDCONCPARA(NSCL) = STDCONCPARA(NSCL) & vbCrLf & vbCrLf_string(I)
                    Loop
                Next I
            End If
        End If

        'Lees de lijst ASBESTOP.DAT
        Call ToDump("ReadLijsten ASBESTOP.DAT")
        Dim NOP As Integer
        ' giTusOpslaan is sized to indices 0..15 and zeroed, so ASBESTOP.DAT can only set indices
        ' 1 to 15. A larger index raises an error that Resume Next absorbs.
        NOP = 15
        ReDim giTusOpslaan(NOP)
        For I = 1 To NOP
            giTusOpslaan(I) = 0
        Next I

        ErrorOccured = 0
        ReadString = ""
        I = FreeFile()
        On Error GoTo ReadFileProblems1
        fs = New FileStream(CheckCfgMap("ASBESTOP.DAT"), FileMode.Open)
        reader = New StreamReader(fs, System.Text.Encoding.Default)
        vbCrLf_string = reader.ReadToEnd.Split({vbCrLf}, StringSplitOptions.None)
        reader.Close()
        fs.Close()
        On Error GoTo 0
        If ErrorOccured = 0 Then
            If vbCrLf_string.Length > 0 Then
                For I = 0 To vbCrLf_string.Length - 1
                    ReadString = Trim(vbCrLf_string(I))
                    ' Same "index,value" format as ASBESTPS.DAT, except that blank lines are
                    ' skipped explicitly.
                    If Not ReadString = "" Then
                        S1 = InStr(1, ReadString, " ")
                        If S1 > 0 Then
                            ReadString = Left(ReadString, S1 - 1)
                        End If
                        S1 = InStr(1, ReadString, ",")
                        iPause = -1
                        'Comma als splitter
                        On Error Resume Next
                        iPause = CShort(Left(ReadString, S1 - 1))
                        If iPause > 0 Then
                            giTusOpslaan(iPause) = CShort(VB.Trim(VB.Right(ReadString, Len(ReadString) - S1)))
                        End If
                        On Error GoTo 0
                    End If
                Next I
            End If
        End If
        Call ToDump("ReadLijsten DeskresearchItemsType.ini")
        liNrTypeDeskresearchItems = 0
        ReDim lsTypeDeskresearchItems(liNrTypeDeskresearchItems)
        Dim loIniFile As iniFile

        ' When the ini file exists in neither config folder, 13 built-in item types are created
        ' and written to the central folder. The read block below then loads them the same way as
        ' an existing file.
        If Not System.IO.File.Exists(gsDirConfig & "DeskresearchItemsType.ini") And Not System.IO.File.Exists(gsDirConfigCentraal & "DeskresearchItemsType.ini") Then
            liNrTypeDeskresearchItems = 13
            ReDim lsTypeDeskresearchItems(liNrTypeDeskresearchItems)

            lsTypeDeskresearchItems(1).Omschrijving = "Overig"
            lsTypeDeskresearchItems(1).Type = "0|Overig"
            lsTypeDeskresearchItems(2).Omschrijving = "Interview bewoners"
            lsTypeDeskresearchItems(2).Type = "1|Interview bewoners"
            lsTypeDeskresearchItems(3).Omschrijving = "Interview gebruikers van het gebouw"
            lsTypeDeskresearchItems(3).Type = "2|Interview gebruikers"
            lsTypeDeskresearchItems(4).Omschrijving = "Interview aannemers"
            lsTypeDeskresearchItems(4).Type = "3|Interview aannemers"
            lsTypeDeskresearchItems(5).Omschrijving = "Interview technische dienst van het gebouw"
            lsTypeDeskresearchItems(5).Type = "4|Interview technische dienst"
            lsTypeDeskresearchItems(6).Omschrijving = "Interview overige"
            lsTypeDeskresearchItems(6).Type = "5|Interview overige"
            ' Items 6 and 7 share the type "5|Interview overige", so two descriptions map to one
            ' type code.
            lsTypeDeskresearchItems(7).Omschrijving = "Interview"
            lsTypeDeskresearchItems(7).Type = "5|Interview overige"

            lsTypeDeskresearchItems(8).Omschrijving = "Situatieschets"
            lsTypeDeskresearchItems(8).Type = "6|Situatieschets"
            lsTypeDeskresearchItems(9).Omschrijving = "Kadastrale tekening"
            lsTypeDeskresearchItems(9).Type = "7|Kadastrale tekening"
            lsTypeDeskresearchItems(10).Omschrijving = "Rapportages"
            lsTypeDeskresearchItems(10).Type = "8|Rapportages"
            lsTypeDeskresearchItems(11).Omschrijving = "Foto's"
            lsTypeDeskresearchItems(11).Type = "9|Foto's"
            lsTypeDeskresearchItems(12).Omschrijving = "Documenten"
            lsTypeDeskresearchItems(12).Type = "10|Documenten"
            lsTypeDeskresearchItems(13).Omschrijving = "Documenten SMA-rt"
            lsTypeDeskresearchItems(13).Type = "11|Documenten SMA-rt"

            loIniFile = New iniFile(gsDirConfigCentraal & "DeskresearchItemsType.ini")

            ' Lowercase i is the same variable as I, because VB identifiers are case-insensitive.
            For i = 1 To 13
                loIniFile.WriteString("Item" & i.ToString, "Omschrijving", lsTypeDeskresearchItems(i).Omschrijving)
                loIniFile.WriteString("Item" & i.ToString, "Type", lsTypeDeskresearchItems(i).Type)
            Next
            ' The defaults are read back below like a file that was there already.
            liNrTypeDeskresearchItems = 0

        End If
        Call ToDump("ReadLijsten DeskresearchItemsType.ini B")
        If System.IO.File.Exists(gsDirConfig & "DeskresearchItemsType.ini") Or System.IO.File.Exists(gsDirConfigCentraal & "DeskresearchItemsType.ini") Then
            ' The central copy wins over the local one when both exist.
            If System.IO.File.Exists(gsDirConfigCentraal & "DeskresearchItemsType.ini") Then
                loIniFile = New iniFile(gsDirConfigCentraal & "DeskresearchItemsType.ini")
            Else
                loIniFile = New iniFile(gsDirConfig & "DeskresearchItemsType.ini")
            End If
            Dim liI As Integer
            Dim lsW As String
            liI = 0
            ' Sections Item1, Item2 and so on are read until an Omschrijving comes back empty, so
            ' numbering must be gap-free; a missing ItemN hides every later item.
            Do
                liI = liI + 1
                lsW = loIniFile.GetAppSetting("Item" & liI.ToString, "Omschrijving", "")
                If lsW = "" Then
                    Exit Do
                End If

                liNrTypeDeskresearchItems = liNrTypeDeskresearchItems + 1
                ReDim Preserve lsTypeDeskresearchItems(liNrTypeDeskresearchItems)
                lsTypeDeskresearchItems(liNrTypeDeskresearchItems).Omschrijving = lsW
                lsW = loIniFile.GetAppSetting("Item" & liI.ToString, "Type", "")
                ' Only the part before "|" is kept as the type. For example, "5|Interview overige"
                ' is stored as "5", so the in-memory Type differs from the default text written
                ' above.
                If lsW.IndexOf("|") > -1 Then
                    lsW = lsW.Substring(0, lsW.IndexOf("|"))
                End If
                lsTypeDeskresearchItems(liNrTypeDeskresearchItems).Type = lsW

            Loop
        End If
        Call ToDump("ReadLijsten Einde")

        ' Exit Sub keeps normal flow from falling into the error label.
        Exit Sub

        '------------------------------------------------------------------------------
        ' ERROR HANDLER
        '------------------------------------------------------------------------------
ReadFileProblems1:
        ErrorOccured = 1
        ' Resume Next continues right after the failing statement; the callers test ErrorOccured
        ' to skip parsing.
        Resume Next

    End Sub


    ''' <summary>
    ''' Builds today's date as yyyyMMdd text, padding month and day to two digits. For example,
    ''' month 3 and day 5 give "03" and "05" after the four-digit year.
    ''' </summary>
    Public Function ArchiveDate() As String

        Dim ret, S As String
        Dim d1 As Date = Now().Date
        ret = Year(d1).ToString
        If Len(ret) = 1 Then
            ret = "200" & ret
        End If
        If Len(ret) = 2 Then
            ret = "20" & ret
        End If
        S = Month(d1).ToString
        Do While Len(S) < 2
            S = "0" & S
        Loop
        ret = ret & S
        S = Microsoft.VisualBasic.Day(d1).ToString
        Do While Len(S) < 2
            S = "0" & S
        Loop
        ret = ret & S
        Return ret

    End Function

    ''' <summary>
    ''' Returns a file name relative to gsDirProjectAktueel, copying the file into that folder when
    ''' needed; the result is a bare name, not a path.
    ''' </summary>
    Public Function CheckFileAvailable(ByVal lsFile As String) As String
        Dim loFILE_info As FileInfo

        If System.IO.File.Exists(lsFile) Then

            loFILE_info = New FileInfo(lsFile)
            ' The folder check adds a trailing "\" and compares case-insensitively, so it only
            ' matches if gsDirProjectAktueel ends with "\".
            If (loFILE_info.DirectoryName & "\").ToLower <> gsDirProjectAktueel.ToLower Then
                Dim liI As Integer
                liI = 1

                Dim lsRet As String
                ' The copy gets the first free name gsProjnaam_PHOTO_n.jpg, counting n up from 1.
                ' For example, if _PHOTO_1 and _PHOTO_2 exist, the copy becomes _PHOTO_3.jpg, and
                ' the extension is always .jpg whatever the source was.
                lsRet = gsProjnaam & "_PHOTO_" & liI & ".jpg"
                Do While System.IO.File.Exists(gsDirProjectAktueel & lsRet)
                    liI = liI + 1
                    lsRet = gsProjnaam & "_PHOTO_" & liI.ToString & ".jpg"
                Loop

                System.IO.File.Copy(lsFile, gsDirProjectAktueel & lsRet)
                Return lsRet
            Else
                Return loFILE_info.Name
            End If
        Else
            ' A path that does not exist as given is treated as a name inside the project folder.
            ' It is returned unchanged if found there, otherwise "" signals that no file is
            ' available.
            If System.IO.File.Exists(gsDirProjectAktueel & lsFile) Then
                Return lsFile
            Else
                Return ""
            End If

        End If

    End Function

    Public Function IsCameraAvailable() As Boolean

        'controleer of er camera aanwezig is. Deze wordt namelijk niet altijd gedetecteerd terwijl de stream wel via ip ondersteund wordt
        Dim llCamsAanwezig As Integer
        ' -1 stands for a failed enumeration; both that and a count of 0 return False.
        llCamsAanwezig = -1
        Try
            ' Counts DirectShow video input devices; any exception during enumeration is
            ' swallowed.
            Dim _connectedCameras = New Global.AForge.Video.DirectShow.FilterInfoCollection(Global.AForge.Video.DirectShow.FilterCategory.VideoInputDevice)
            llCamsAanwezig = _connectedCameras.Count
        Catch ex As Exception
        End Try
        If llCamsAanwezig > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CheckSetControls(ByVal lsModus As String, lsSection As String, lsDefault As String) As Boolean

        ' Only the "Show" mode reads the setting, and only an exact "1" in key "Show" of the given
        ' section yields True. lsDefault applies when the key is missing, and every other mode
        ' returns False.
        If lsModus = "Show" Then
            If IniFileShowHideRapportage.GetString(lsSection, "Show", lsDefault) = "1" Then
                Return True
            Else
                Return False
            End If


        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Shows the InputbMultiline form modally and returns the answer through the global
    ''' gsRetourInputBox, not through the form's controls, so the form must set that global before
    ''' it closes.
    ''' </summary>
    Public Function RALVORIAInputboxMultiline(ByVal lsTitle As String, ByVal lsQuestion As String, ByVal lsDefault As String, Optional ByVal lsModusToegestandeInvoer As String = "", Optional ByVal liMaxLength As Integer = -1) As String
        Dim mouse_cursor_bureauinvoer As System.Windows.Forms.Cursor
        ' The current cursor, for example a wait cursor, is saved and swapped for the default one
        ' while the dialog is open, then restored afterwards; DoEvents lets the change repaint.
        mouse_cursor_bureauinvoer = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        System.Windows.Forms.Application.DoEvents()

        Dim frmIn As New InputbMultiline
        With frmIn
            .lblAlleenGetallen.Text = ""
            ' lblAlleenGetallen serves as a flag to the form: its text is "1" only when
            ' lsModusToegestandeInvoer is "1".
            If lsModusToegestandeInvoer = "1" Then
                .lblAlleenGetallen.Text = "1"
            End If

            ' Without a positive liMaxLength the text box allows 32767 characters.
            .txtAnswer.MaxLength = 32767
            If liMaxLength > 0 Then
                .txtAnswer.MaxLength = liMaxLength
            End If
            .Label1.Visible = False
            .Text = Trim(lsTitle)
            .lblQuestion.Text = Trim(lsQuestion)
            .txtAnswer.Text = Trim(lsDefault)
            .TopMost = True
            .ShowDialog()
            .Hide()
            .Dispose()
        End With
        System.Windows.Forms.Cursor.Current = mouse_cursor_bureauinvoer
        System.Windows.Forms.Application.DoEvents()
        Return gsRetourInputBox
    End Function
    ''' <summary>
    ''' Fills a combo box with the non-blank lines of a list file that exists in the central or
    ''' local config folder. It can keep only each line's first field, strips every "Â" character
    ''' and, with lbCheckPrijs, drops lines that do not pass the price check.
    ''' </summary>
    Public Sub FillComboLijst(ByRef lsCombo As System.Windows.Forms.ComboBox, ByVal lsKeuzelijst As String, Optional ByVal lbCheckPrijs As Boolean = False, Optional ByVal GetFirstField As Boolean = False)
        Dim ErrorOccured, handle, Loop1 As Integer
        Dim strLine As String
        Dim llOnderkant As Integer
        With lsCombo.Items
            .Clear()

            If System.IO.File.Exists(gsDirConfigCentraal & lsKeuzelijst) Or System.IO.File.Exists(gsDirConfig & lsKeuzelijst) Then
                ErrorOccured = 0
                handle = FreeFile()
                On Error GoTo ReadFileProblemsCombo
                FileOpen(handle, CheckCfgMap(lsKeuzelijst), OpenMode.Input)
                Do While Not (EOF(handle))
                    strLine = ""
                    ' A failing line read leaves strLine empty, so that line is ignored instead of
                    ' aborting the fill.
                    On Error Resume Next
                    strLine = LineInput(handle)
                    On Error GoTo 0

                    If strLine <> "" Then
                        If GetFirstField Then
                            strLine = gsRALVORIAGeneral.GetField(strLine, 1)
                        End If
                        If strLine.IndexOf("Â") > -1 Then
                            strLine = strLine.Replace("Â", "")
                        End If
                        ' Price check: every character must be a digit, or the CHIDigit character,
                        ' after WrongDigit has been replaced by it. CHIDigit may appear only once
                        ' and not first. If CHIDigit were ",", then "12,50" would be kept while
                        ' ",50", "1,2,3" and "12a" would be dropped.
                        If lbCheckPrijs Then

                            llOnderkant = 0
                            For Loop1 = 1 To strLine.Length
                                If Not strLine = "" Then
                                    strLine = strLine.Replace(gsRALVORIAAlgemeen.WrongDigit, gsRALVORIAAlgemeen.CHIDigit)
                                End If
                                Dim S As String = strLine.Substring(Loop1 - 1, 1)
                                If Not IsNumeric(S) Then
                                    Dim llOK As Boolean = False
                                    If S = gsRALVORIAAlgemeen.WrongDigit Then
                                        S = gsRALVORIAAlgemeen.CHIDigit
                                    End If
                                    If S = gsRALVORIAAlgemeen.CHIDigit Then
                                        llOK = True
                                        If Loop1 = 1 Then
                                            llOK = False
                                        End If
                                        llOnderkant = llOnderkant + 1
                                        If llOnderkant > 1 Then
                                            llOK = False
                                        End If
                                    End If
                                    If Not llOK Then
                                        strLine = ""
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        If Not strLine = "" Then
                            .Add(strLine)
                        End If
                    End If
                Loop
                ' Closing is guarded by Resume Next, so a close failure does not reach the error
                ' handler.
                On Error Resume Next
                FileClose(handle)
                On Error GoTo 0
            End If

        End With

        Exit Sub
        '------------------------------------------------------------------------------
        ' ERROR HANDLER
        '------------------------------------------------------------------------------
ReadFileProblemsCombo:
        ErrorOccured = 1
        Resume Next

    End Sub

    ''' <summary>
    ''' True means only that creating the library instance raised no exception; the lbError value
    ''' from the constructor is not examined.
    ''' </summary>
    Public Function LoadInstanceAPEXDLL() As Boolean
        Dim ret As Boolean
        Try
            LoadInstanceAPEXDLLSub()
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    Public Sub LoadInstanceAPEXDLLSub()

        Dim lbError As Boolean
        ' The instance is created for its side effects and is not stored anywhere.
        Dim loApexDLL As New RALVORIA.APEX.RALVORIA_ApeX_Functions("YOUR-LIBRARY-LICENSE-KEY", lbError, gsDirConfig, RALVORIA.APEX.RALVORIA_ApeX_Functions.TypeOfASBProject.Asbest)
        ' With data dumping enabled, the library's log goes to a fixed file in the local config
        ' folder.
        If gbMakeDataDump Then
            loApexDLL.LogFile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"

        End If

    End Sub
    ''' <summary>
    ''' Same pattern as LoadInstanceAPEXDLL: any exception from creating the reporting library gives
    ''' False.
    ''' </summary>
    Public Function LoadInstanceReportingLibrary() As Boolean
        Dim ret As Boolean
        Try
            LoadInstanceReportingLibrarySub()
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    Public Sub LoadInstanceReportingLibrarySub()

        Dim lbError As Boolean
        ' The central config folder is passed here, unlike the APEX library, which gets the local
        ' one.
        Dim loReportingLibrary As New RALVORIA.Reporting.RALVORIA_Reporting_Functions("YOUR-LIBRARY-LICENSE-KEY", lbError, gsDirConfigCentraal)
    End Sub

End Module

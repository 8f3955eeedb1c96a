Imports System.Security.Cryptography
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Public Class RALVORIA_General_Functions


#Region "Public parameters - properties"

    Public gsTranslationTexts As String()

#End Region

#Region "Public variables"

    ''' <summary>
    ''' Copied once in the constructor; later changes to DecimalDigit or WrongDecimalDigit are not
    ''' reflected here.
    ''' </summary>
    Public CHIDigit As String
    Public WrongDigit As String

#End Region

#Region "Enums and Structures"

    Enum CheckCommandline_ResultCode
        OK = 0
        NOTACTIVATED
        UpdateCouldNotExecuted
    End Enum
    Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum
    Enum DragAndDropProcessFile_ResultCode
        OK = 0
        NOTOK
        NoFileName
        NoProjectFolder
        FileNotExist
        NotActivated
    End Enum

    ''' <summary>
    ''' Bit flags, all powers of two, that may be combined with Or.
    ''' </summary>
    Public Enum GetThumbnailOfDocument_ThumbnailOptions As Integer
        None = 0
        BiggerSizeOk = 1
        InMemoryOnly = 2
        IconOnly = 4
        ThumbnailOnly = 8
        InCacheOnly = 16
    End Enum
    ''' <summary>
    ''' Callers compare Result with 0 for OK, and the later members follow in declaration order, so
    ''' reordering changes their meaning.
    ''' </summary>
    Enum ReadWriteTranslationTable_ResultCode
        OK = 0
        NOTOK
        NOTACTIVATED
        ConfigurationFolderNotDefinedOrDoesNotExist
        NameOfTranslationTableNotDefined
        NoTextDefined
    End Enum
    Enum RestartApplication_ResultCode
        OK = 0
        NOTACTIVATED
        UpdaterNotAvailable
        ErrorRestartingApplication
    End Enum
    Enum ShowFormStandardTextLargeTextbox_ResultCode
        OK = 0
        NOTACTIVATED
        NoSoftwareName
        Changed
        NoConfigurationFolder
        ConfigurationFolderDoesNotExist
        NoPatternStandardTextFiles
    End Enum
    Enum ShowPictureSelectionScreen_ResultCode
        OK = 0
        NotActivated
        NoPictureData
        ErrorCreatingPanels
        NoPicturesCanBeAddedAsAnswer
        InvalidPictureData
    End Enum
    Structure ReadWriteTranslationTable_Result
        Dim Result As ReadWriteTranslationTable_ResultCode
        Dim Message As String
    End Structure
#Region "SHOWPICTURESELECTIONSCREEN"
    ''' <summary>
    ''' Arrays of this structure are read 1-based by ShowPicturesSelectionScreen, and element 0 is
    ''' ignored.
    ''' </summary>
    Structure ShowPictureSelectionScreen_DataStructure
        Dim Description As String
        Dim Code As String
        Dim PicData As Byte()
        Dim PicDataRaw As String
        Dim FileName As String
    End Structure
    Structure ShowPictureSelectionScreen_ErrorStructure
        Dim Code As ShowPictureSelectionScreen_ResultCode
        Dim Message As String
    End Structure
#End Region
    ''' <summary>
    ''' One custom form read by ReadOwnForms. DefaultSets, DefaultSetsVraagOmVervangenAlIngevulde
    ''' and Data are 1-based, with element 0 unused. NrDefaultSets and nrData hold the last used
    ''' index.
    ''' </summary>
    Public Structure StandaardFormulier

        '--------------------------------------------
        ' Variables from the iniFiles
        '--------------------------------------------
        Dim Volgnummer As Integer
        Dim Naam As String
        Dim NaamLang As String
        Dim NaamFile As String
        Dim NEN2991 As String
        '--------------------------------------------
        ' Layout grid
        '--------------------------------------------
        Dim OpmaakVraag As Integer
        Dim OpmaakAanwezig As Integer
        Dim OpmaakLocatie As Integer
        Dim OpmaakAntwoord As Integer
        Dim OpmaakNaderOnderzoek As Integer
        '--------------------------------------------
        ' Layout Formulier
        '--------------------------------------------
        Dim LabelVraag As String
        Dim lblAanwezig As String
        Dim lblVoorkomenIn As String
        Dim lblAntwoord As String
        Dim lblAanvullendOnderzoek As String
        Dim ToonButtonDirectInvullenDefaultAntwoorden As String
        '--------------------------------------------
        ' Categorien
        '--------------------------------------------
        Dim Categorien As String
        '--------------------------------------------
        ' Unieke code
        '--------------------------------------------
        Dim UniekeCode As String
        '--------------------------------------------
        ' Defaultsets
        '--------------------------------------------
        Dim NrDefaultSets As Integer
        Dim DefaultSets As String()
        Dim DefaultSetsVraagOmVervangenAlIngevulde As String()
        '--------------------------------------------
        ' Data Nr records and data|
        '--------------------------------------------
        Dim nrData As Integer
        ''' <summary>
        ''' One pipe record per question, in the field order built by ReadOwnForms.
        ''' </summary>
        Dim Data As String()

    End Structure

#End Region

#Region "Properties of this class"

    ''' <summary>
    ''' Writes an opening line to test that the file can be appended to. If that fails, gsLogFile is
    ''' cleared and ToLog writes nothing.
    ''' </summary>
    Public Overridable WriteOnly Property LogFile() As String
        Set(ByVal value As String)

            Dim liFile As Integer
            Dim lsFile As String

            lsFile = value

            Try
                liFile = FreeFile()
                FileOpen(liFile, lsFile, OpenMode.Append)
                PrintLine(liFile, Now.ToString() & ": " & "Open RALVORIA.General.Dll")
                FileClose(liFile)

                ' Set only after the test write succeeded.
                gsLogFile = value
            Catch ex As Exception
                gsLogFile = ""
            End Try

        End Set
    End Property

    ''' <summary>
    ''' "0" makes DragAndDropDetermineFilename copy files unchanged; any other value, including none
    ''' set, goes through CopyAndResize.
    ''' </summary>
    Public Overridable WriteOnly Property FotoFormaat() As String
        Set(ByVal value As String)
            gsFotoFileSize = value
        End Set
    End Property

    Public WriteOnly Property SoftwareName() As String
        Set(ByVal value As String)
            lsSoftwarename = value
        End Set
    End Property

    Public Overridable ReadOnly Property GetDecimalDigit() As String
        Get
            Return (DecimalDigit)
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Clears activation before checking, so a wrong code turns off an instance that was activated
    ''' earlier. The comparison is exact and case-sensitive.
    ''' </summary>
    Sub SetActivationCode(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)
        gbActivated = False
        ResultActivation = False
        If ActivationCode = "YUWBCQ029JFNRT712SD" Then
            gbActivated = True
            ResultActivation = True
        End If
    End Sub

    ''' <summary>
    ''' The decimal digits are determined whether or not the code matches.
    ''' </summary>
    Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)
        gbActivated = False
        ResultActivation = False
        If ActivationCode = "YUWBCQ029JFNRT712SD" Then
            gbActivated = True
            ResultActivation = True
        End If
        ' Must run before the two copies below, which read its results.
        DetermineDecimalDigit()
        CHIDigit = DecimalDigit
        WrongDigit = WrongDecimalDigit
    End Sub

#End Region

#Region "Functions and subroutines extracted from the manual"

    ''' <summary>
    ''' Compares trimmed and ignoring case: " abc " matches "ABC". Nothing entries in the list are
    ''' skipped. A Nothing ActivationCode counts as "" and only matches an entry that trims to
    ''' empty.
    ''' </summary>
    Public Overridable Function ValidateActivationCodes(ByVal ActivationCode As String, ByVal AllowedActivationCodes As String()) As Boolean

        Dim Count As Integer

        ValidateActivationCodes = False

        If Not gbActivated Then Exit Function

        ' AllowedActivationCode moet wel gezet zijn
        If IsNothing(AllowedActivationCodes) Then Exit Function
        If Not AllowedActivationCodes.Count > 0 Then Exit Function

        ' ActivationCode moet wel gezet zijn als parameter
        If IsNothing(ActivationCode) Then ActivationCode = ""

        For Count = 1 To AllowedActivationCodes.Count
            If Not IsNothing(AllowedActivationCodes(Count - 1)) Then
                If ActivationCode.ToLower.Trim = AllowedActivationCodes(Count - 1).ToLower.Trim Then Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Runs in three stages. If the file is missing, it is first written from the defaults. The
    ''' file is then read, and each "nnnn=text" line overwrites the entry with that number. Finally
    ''' the merged table is written back, so defaults added later appear in the file. The array is
    ''' changed in place through ByRef. Entries that are Nothing or blank are never written.
    ''' </summary>
    Public Overridable Function ReadWriteTranslationTable(ByVal ConfigFolder As String, _
                                              ByVal TranslationTable As String, _
                                              ByRef gsTranslationTexts As String()) As ReadWriteTranslationTable_Result

        Dim ch_Regel, ch_TextNr As String
        Dim li_Add, li_Loc, li_TextNr As Integer
        Dim ResultOK As Boolean

        Dim ResultReadWrite As ReadWriteTranslationTable_Result
        ResultReadWrite.Result = ReadWriteTranslationTable_ResultCode.OK
        ResultReadWrite.Message = ""

        If Not gbActivated Then
            ResultReadWrite.Result = ReadWriteTranslationTable_ResultCode.NOTACTIVATED
            Return ResultReadWrite
        End If

        ConfigFolder = ProperPath(ConfigFolder)

        ' Controleer configuratie map
        If IsNothing(ConfigFolder) OrElse ConfigFolder = "" OrElse Not Directory.Exists(ConfigFolder) Then
            ResultReadWrite.Result = ReadWriteTranslationTable_ResultCode.ConfigurationFolderNotDefinedOrDoesNotExist
            Return ResultReadWrite
        End If

        ' Controleer naam ini file
        If IsNothing(TranslationTable) OrElse TranslationTable = "" Then
            ResultReadWrite.Result = ReadWriteTranslationTable_ResultCode.NameOfTranslationTableNotDefined
            Return ResultReadWrite
        End If

        ' Controleer of gsTranslationTexts gevuld is
        If IsNothing(gsTranslationTexts) OrElse Not gsTranslationTexts.Length > 0 Then
            ResultReadWrite.Result = ReadWriteTranslationTable_ResultCode.NoTextDefined
            Return ResultReadWrite
        End If

        If Not File.Exists(ConfigFolder & TranslationTable) Then
            ' Schrijf het bestand
            Try
                ResultOK = False
                For li_Add = 0 To gsTranslationTexts.Length - 1
                    If Not IsNothing(gsTranslationTexts(li_Add)) Then
                        If Not Trim(gsTranslationTexts(li_Add)) = "" Then
                            ResultOK = True : Exit For
                        End If
                    End If
                Next
                If ResultOK = True Then
                    Dim fStream As New FileStream(ConfigFolder & TranslationTable, FileMode.Create)
                    Dim sWriter As New StreamWriter(fStream, System.Text.Encoding.Default)

                    For li_Add = 0 To gsTranslationTexts.Length - 1
                        If Not IsNothing(gsTranslationTexts(li_Add)) Then
                            If Not Trim(gsTranslationTexts(li_Add)) = "" Then
                                ' Numbers are padded to four digits: index 7 is written as
                                ' "0007=...". Indexes of 10000 and up are written unpadded.
                                ch_TextNr = CStr(li_Add)
                                Do Until Len(ch_TextNr) >= 4
                                    ch_TextNr = "0" & ch_TextNr
                                Loop
                                sWriter.WriteLine(ch_TextNr & "=" & gsTranslationTexts(li_Add))
                            End If
                        End If
                    Next
                    sWriter.Close()
                End If
            Catch : End Try
        End If

        If File.Exists(ConfigFolder & TranslationTable) Then
            Try
                Dim fStream As New FileStream(ConfigFolder & TranslationTable, FileMode.Open, FileAccess.Read)
                Dim sReader As New StreamReader(fStream, System.Text.Encoding.Default)
                Dim lsArray() As String
                ' Lines end in CRLF (Windows) or LF (what StreamWriter.WriteLine writes elsewhere).
                lsArray = sReader.ReadToEnd.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                sReader.Close()

                If Not IsNothing(lsArray) Then
                    If lsArray.Length > 0 Then
                        For li_Add = 0 To lsArray.Length - 1
                            ch_Regel = lsArray(li_Add).Trim
                            If Not IsNothing(ch_Regel) Then
                                If Not ch_Regel = "" Then
                                    ' Lines starting with an apostrophe are comments and are not
                                    ' read.
                                    If Not Left(ch_Regel, 1) = "'" Then
                                        Try
                                            li_Loc = InStr(ch_Regel, "=")
                                            If li_Loc > 0 Then
                                                ' The key is the text before the first "=". A
                                                ' non-numeric key makes CInt throw, and the inner
                                                ' Try skips only that line. The value keeps
                                                ' everything after the first "=", so a text may
                                                ' itself contain "=".
                                                li_TextNr = CInt(Left(ch_Regel, li_Loc - 1))
                                                ch_Regel = Mid(ch_Regel, li_Loc + 1)
                                                If li_TextNr <= gsTranslationTexts.Length Then
                                                    gsTranslationTexts(li_TextNr) = ch_Regel
                                                End If
                                            End If
                                        Catch : End Try
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

            Catch ex As Exception
                ResultReadWrite.Result = ReadWriteTranslationTable_ResultCode.NOTOK
                ResultReadWrite.Message = ex.Message
                Return ResultReadWrite
            End Try
        End If

        ' The final rewrite truncates the file (FileMode.Create). Comment lines and numbers not in
        ' the array are dropped, and write errors are ignored with the result left OK.
        Try

            ResultOK = False
            For li_Add = 0 To gsTranslationTexts.Length - 1
                If Not IsNothing(gsTranslationTexts(li_Add)) Then
                    If Not Trim(gsTranslationTexts(li_Add)) = "" Then
                        ResultOK = True : Exit For
                    End If
                End If
            Next
            If ResultOK = True Then
                Dim fStream As New FileStream(ConfigFolder & TranslationTable, FileMode.Create)
                Dim sWriter As New StreamWriter(fStream, System.Text.Encoding.Default)


                ' The "[Text]" header has no "=", so the reader passes over it as a line without a
                ' key.
                sWriter.WriteLine("[Text]")
                For li_Add = 0 To gsTranslationTexts.Length - 1
                    ' Trim of Nothing gives an empty string here, so Nothing entries are skipped
                    ' without the IsNothing test used above.
                    If Not Trim(gsTranslationTexts(li_Add)) = "" Then
                        ch_TextNr = CStr(li_Add)
                        Do Until Len(ch_TextNr) >= 4
                            ch_TextNr = "0" & ch_TextNr
                        Loop
                        sWriter.WriteLine(ch_TextNr & "=" & gsTranslationTexts(li_Add))
                    End If
                Next
                sWriter.Close()
            End If
        Catch : End Try

        Return ResultReadWrite

    End Function

    ''' <summary>
    ''' Hands a document or folder to the shell: Process.Start(Document), or Process.Start(Program,
    ''' Document) when a program is named. Mono starts no opener for an existing file, so there it
    ''' goes to xdg-open (xdg-utils), with "/" for "\".
    ''' </summary>
    Public Sub OpenWithShell(ByVal Document As String, Optional ByVal Program As String = "")
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            Process.Start("xdg-open", """" & Document.Replace("\", "/") & """")
        ElseIf Program <> "" Then
            Process.Start(Program, Document)
        Else
            Process.Start(Document)
        End If
    End Sub

    ''' <summary>
    ''' Trims the path and ensures a trailing backslash, so callers can build paths by
    ''' concatenation. Nothing or blank input gives "". When not activated the input is returned as
    ''' is, not even trimmed.
    ''' </summary>
    Public Overridable Function ProperPath(ByVal Path As String) As String

        If Not gbActivated Then
            Return Path
        End If

        If IsNothing(Path) Then Return ""
        ProperPath = Path.Trim

        Try
            If Not ProperPath = "" Then
                ' 31-07-2013
                ProperPath = Left(ProperPath, 1) & Replace(ProperPath, "\\", "\", 2, -1, vbTextCompare)
                If Not Right(ProperPath, 1) = "\" Then ProperPath = ProperPath & "\"
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns the trimmed text after the first "=": "Name = Foo" gives "Foo". There is no value
    ''' when "=" is missing or is the first character.
    ''' </summary>
    Public Overridable Function GetIniKeyValue(ByVal IniKey As String) As String

        GetIniKeyValue = ""

        If Not gbActivated Then Exit Function

        Try
            If Not IsNothing(IniKey) Then
                If IniKey.IndexOf("=") > 0 Then
                    GetIniKeyValue = IniKey.Substring(IniKey.IndexOf("=") + 1).Trim
                End If
            End If
        Catch ex As Exception : End Try

    End Function

    ''' <summary>
    ''' Returns field Field (1-based) of a pipe record, trimmed; out-of-range fields give "". A
    ''' trailing "|" adds an empty last field: in "a| b |c|", field 2 is "b" and field 4 is "".
    ''' </summary>
    Public Overridable Function GetField(ByVal Record As String, ByVal Field As String) As String

        If Not gbActivated Then Return ""

        If IsNothing(Record) Then Return ""

        Dim lsDataArray() As String
        lsDataArray = Split(Record, "|")

        If lsDataArray.Count < Field Then Return ""

        Try
            Return (lsDataArray(Field - 1).Trim)
        Catch : End Try

        Return ""

    End Function

    ''' <summary>
    ''' Returns -1 for an inactive library, a missing field or a non-numeric value, so a stored -1
    ''' cannot be told apart from failure.
    ''' </summary>
    Public Overridable Function GetFieldInteger(ByVal Record As String, ByVal Field As String) As Integer

        If Not gbActivated Then Return -1

        If IsNothing(Record) Then Return -1

        Dim lsDataArray() As String
        lsDataArray = Split(Record, "|")

        Try
            Return (CInt(lsDataArray(Field - 1).Trim))
        Catch : End Try

        Return -1

    End Function

    ''' <summary>
    ''' Replaces field Field (1-based) of a pipe record, padding with empty fields when the record
    ''' is shorter. Pipes are removed from Value so it cannot split the record. A Nothing Record or
    ''' Value, or a Field below 1, clears the record to "". Writing an empty value into the last
    ''' field drops that field: SetField("a|b", 2, "") gives "a|".
    ''' </summary>
    Public Overridable Sub SetField(ByRef Record As String, ByVal Field As Integer, ByVal Value As String)

        If Not gbActivated Then Exit Sub

        If IsNothing(Record) OrElse IsNothing(Value) OrElse IsNothing(Field) Then
            Record = ""
            Exit Sub
        End If

        If Field < 1 Then
            Record = ""
            Exit Sub
        End If

        Value = Value.Replace("|", "")

        Dim lsDataArray() As String
        lsDataArray = Split(Record, "|")

        ' ReDim Preserve to upper bound Field leaves Field + 1 elements. The extra empty element
        ' is dropped when rebuilding. Example: SetField("a|b|", 4, "x") gives "a|b||x|".
        If lsDataArray.Length < Field Then ReDim Preserve lsDataArray(Field)

        Try
            lsDataArray(Field - 1) = Value
            Dim lsRecord As String = ""
            Dim liRecord As Integer
            For liRecord = 1 To lsDataArray.Length()
                ' The last element is kept only when non-empty, and every kept element is followed
                ' by "|". So SetField("a|b|", 1, "x") gives "x|b|".
                If liRecord < lsDataArray.Length Or (liRecord = lsDataArray.Length And Not lsDataArray(liRecord - 1) = "") Then
                    lsRecord = lsRecord & lsDataArray(liRecord - 1) & "|"
                End If
            Next

            Record = lsRecord
        Catch : End Try

    End Sub

    ''' <summary>
    ''' Today as yyyyMMdd, with month and day padded to two digits: month 3 becomes "03".
    ''' </summary>
    Public Overridable Function ArchiveDate() As String

        If Not gbActivated Then Return ""

        Dim ch_uitvoer As String
        Dim ch_dag, ch_maand, ch_jaar As String
        Dim da_datum As Date

        da_datum = Now().Date
        ch_jaar = Year(da_datum).ToString
        If Len(ch_jaar) = 1 Then ch_jaar = "200" & ch_jaar
        If Len(ch_jaar) = 2 Then ch_jaar = "20" & ch_jaar
        ch_maand = Month(da_datum).ToString
        Do Until Len(ch_maand) >= 2
            ch_maand = "0" & ch_maand
        Loop
        ch_uitvoer = ch_jaar & ch_maand
        ch_dag = DateAndTime.Day(da_datum).ToString
        Do Until Len(ch_dag) >= 2
            ch_dag = "0" & ch_dag
        Loop
        ch_uitvoer = ch_uitvoer & ch_dag
        ArchiveDate = ch_uitvoer

    End Function

    ''' <summary>
    ''' Pipes are always removed so the value fits in one field of a pipe record. "#" is also
    ''' removed except for the columns riskclass, NameInspector and TypeOfRemediation, matched
    ''' ignoring case. A missing column gives "" and is logged when logging is on.
    ''' </summary>
    Public Overridable Function GetDataField(ByVal Field As String, ByVal drRow As DataRow) As String

        If Not gbActivated Then Return ""

        GetDataField = ""

        Try
            GetDataField = drRow(Field).ToString
            If IsNothing(GetDataField) Then GetDataField = ""
            GetDataField = GetDataField.Replace("|", "")
            If Not (Field.ToLower = "riskclass" Or Field.ToLower = "NameInspector".ToLower Or Field.ToLower = "TypeOfRemediation".ToLower) Then GetDataField = GetDataField.Replace("#", "")


        Catch ex As Exception
            If Not gsLogFile = "" Then
                ToLog("GetDataField error field: " & Field & " " & ex.Message)
            End If
        End Try


    End Function

    <Obsolete("Do not use this sub anymore! In future releases this function/sub will be removed!" & _
              "It was replaced by direct calls to iniFiles")> _
    Public Function GetFromIniF(ByVal IniFilePersonal As iniFile, ByVal Section As String, ByVal Key As String, ByVal DefVal As String) As String
        Return (IniFilePersonal.GetString(Section, Key, DefVal))
    End Function

    ''' <summary>
    ''' Replaces only the last occurrence of WrongDecimalDigit. If that is "," and DecimalDigit is
    ''' ".", then "1,234,5" becomes "1,234.5".
    ''' </summary>
    Public Overridable Function CheckAndChangeDecimalSeparator(ByVal Value As String) As String

        If Not gbActivated Then Return ""

        If IsNothing(Value) Then Return ""
        CheckAndChangeDecimalSeparator = Value

        Dim liLoc As Integer = 0
        Dim lsValue As String

        ' An error here leaves liLoc at 0, and the value is returned unchanged.
        On Error Resume Next
        liLoc = InStrRev(Value, WrongDecimalDigit)
        On Error GoTo 0

        If liLoc > 0 Then
            lsValue = Mid(Value, 1, liLoc - 1) & DecimalDigit
            If liLoc < Len(Value) Then
                lsValue = lsValue & Mid(Value, liLoc + 1)
            End If
            Value = lsValue
        End If

        CheckAndChangeDecimalSeparator = Value
    End Function

    ''' <summary>
    ''' "[empty]" (trimmed, any case) gives "". "[CRLF]" becomes a line break and "[SPACE]" a space;
    ''' these two markers are case-sensitive. With ShowTranslationNumbers "1" the number is returned
    ''' instead of the text. A Nothing TextValue gives "" even in that mode, because it is checked
    ''' first.
    ''' </summary>
    Public Overridable Function SetText(ByVal TextID As Integer, ByVal TextValue As String, _
                            Optional ByVal ShowTranslationNumbers As String = "0") As String

        If IsNothing(TextValue) Then Return ""
        If Not IsNothing(ShowTranslationNumbers) AndAlso ShowTranslationNumbers = "1" Then Return (TextID.ToString)

        Dim lsFound As String = ""

        Try
            lsFound = TextValue
        Catch ex As Exception : End Try

        If IsNothing(lsFound) Then lsFound = ""

        If lsFound.Trim.ToLower = "[empty]" Then Return ""

        Dim Loc As Integer
        ' Replaces left to right until none remain. The replacement text never contains the
        ' marker, so the loop ends.
        Do While True
            Loc = InStr(lsFound, "[CRLF]")
            If Loc > 0 Then
                lsFound = Left(lsFound, Loc - 1) & _
                    System.Environment.NewLine & _
                    Mid(lsFound, Loc + 6)
            Else
                Exit Do
            End If
        Loop

        Do While True
            Loc = InStr(lsFound, "[SPACE]")
            If Loc > 0 Then
                lsFound = Left(lsFound, Loc - 1) & _
                    " " & _
                    Mid(lsFound, Loc + 7)
            Else
                Exit Do
            End If
        Loop

        Return (lsFound)

    End Function

    ''' <summary>
    ''' Edits Text in a large textbox. "##" in Text is shown as line breaks. Only when the dialog
    ''' reports "CHANGE" does Text receive the textbox content, with real CRLF line breaks rather
    ''' than "##", and Changed is returned. Text must not be Nothing, because Replace on it is not
    ''' guarded.
    ''' </summary>
    Public Overridable Function ShowFormStandardTextLargeTextbox(ByVal SoftwareName As String, _
                                                     ByVal Icon As System.Drawing.Icon, _
                                                     ByVal ConfigurationFolder As String, _
                                                     ByVal ShowKeyboardDynamically As String, _
                                                     ByVal DirTabTipKeyboard As String, _
                                                     ByRef Text As String, _
                                                     ByRef PatternStandardTextFiles As String, _
                                                     Optional ByVal FontLabels As Font = Nothing, _
                                                     Optional ByVal FontTextbox As Font = Nothing, _
                                                     Optional ByRef IniFilePersonal As iniFile = Nothing) As ShowFormStandardTextLargeTextbox_ResultCode

        If Not gbActivated Then
            Return ShowFormStandardTextLargeTextbox_ResultCode.NOTACTIVATED
        End If

        If IsNothing(SoftwareName) OrElse SoftwareName.Trim = "" Then Return ShowFormStandardTextLargeTextbox_ResultCode.NoSoftwareName
        If IsNothing(ConfigurationFolder) OrElse ConfigurationFolder.Trim = "" Then Return ShowFormStandardTextLargeTextbox_ResultCode.NoConfigurationFolder
        If Not System.IO.Directory.Exists(ConfigurationFolder) Then Return ShowFormStandardTextLargeTextbox_ResultCode.ConfigurationFolderDoesNotExist
        If IsNothing(PatternStandardTextFiles) OrElse PatternStandardTextFiles.Trim = "" Then Return ShowFormStandardTextLargeTextbox_ResultCode.NoPatternStandardTextFiles

        If IsNothing(DirTabTipKeyboard) Then DirTabTipKeyboard = ""
        If DirTabTipKeyboard = "" OrElse (Not System.IO.Directory.Exists(DirTabTipKeyboard)) Then DirTabTipKeyboard = ""
        ' The on-screen keyboard is only offered when its folder exists; otherwise the setting
        ' becomes "0".
        If IsNothing(ShowKeyboardDynamically) OrElse DirTabTipKeyboard = "" Then ShowKeyboardDynamically = "0"

        Dim InputFormStandardLargeTextbox As New InputFormStandardTextLargeTextbox

        With InputFormStandardLargeTextbox
            .SoftwareName = SoftwareName
            .ConfigurationFolder = ConfigurationFolder
            If Not IsNothing(Icon) Then
                Try
                    .Icon = Icon
                Catch ex As Exception : End Try
            End If
            .ShowKeyboardDynamically = ShowKeyboardDynamically
            .DirTabTipKeyboard = DirTabTipKeyboard

            With .txtInput
                .Width = InputFormStandardLargeTextbox.splitMain.Width - 20
                .Height = 250
                .Left = 10
                .Top = 5
            End With
            With .filDefaultTextFiles
                .Width = InputFormStandardLargeTextbox.txtInput.Width
                .Height = 164
                .Left = 10
                .Top = 45
            End With
            With .splitMain
                .SplitterDistance = 262
                .Panel1MinSize = 50
                .Panel2MinSize = 100
                .SplitterWidth = 5
                Dim liSplitter As Integer = 262
                If Not IsNothing(IniFilePersonal) Then
                    Try
                        liSplitter = CInt(IniFilePersonal.GetString("Last", "InvoerGrootSplitter", "262"))
                        ' The stored splitter position is accepted only between 50 and the height
                        ' minus 100, matching Panel1MinSize and Panel2MinSize. Otherwise the
                        ' default 262 is used.
                        If liSplitter < 50 Or liSplitter > (.Height - 100) Then liSplitter = 262
                        .SplitterDistance = liSplitter
                    Catch ex As Exception : End Try
                End If
            End With
            .lblDefaultTextFiles.Enabled = False
            .filDefaultTextFiles.Enabled = False
            Try
                ' GetDirectoryName only keeps the folder itself when the path ends with a
                ' backslash. "C:\Cfg\" gives "C:\Cfg", but "C:\Cfg" gives "C:\", so the files
                ' would be searched for in the parent folder.
                Dim lsDir As String = Path.GetDirectoryName(ConfigurationFolder)
                Dim dirInfo As New DirectoryInfo(lsDir)
                Dim liFotoNr As Integer
                ' PatternStandardTextFiles is an extension without the dot: "txt" searches for
                ' *.txt. The list shows file names only.
                Dim FilesToAttach As FileInfo() = dirInfo.GetFiles("*." & PatternStandardTextFiles, SearchOption.TopDirectoryOnly)
                With .filDefaultTextFiles
                    .Items.Clear()
                    If FilesToAttach.Length > 0 Then
                        For liFotoNr = 1 To FilesToAttach.Length
                            .Items.Add(FilesToAttach(liFotoNr - 1).Name)
                        Next
                    End If
                End With
                If .filDefaultTextFiles.Items.Count > 0 Then
                    .lblDefaultTextFiles.Enabled = True
                    .filDefaultTextFiles.Enabled = True
                End If
            Catch ex As Exception : End Try

            .txtInput.Text = Text.Replace("##", vbCrLf)
            .txtInput.SelectionStart = 0
            .txtInput.SelectionLength = 0

            If Not IsNothing(FontLabels) Then .lblDefaultTextFiles.Font = FontLabels
            If Not IsNothing(FontTextbox) Then
                .filDefaultTextFiles.Font = FontTextbox
                .txtInput.Font = FontTextbox
            End If

            .ShowDialog()

            Dim lbChange As Boolean = False

            If .GetResult = "CHANGE" Then
                lbChange = True
            End If

            If lbChange Then
                Text = .txtInput.Text
            End If

            ' The splitter position is saved even when the dialog was cancelled.
            If Not IsNothing(IniFilePersonal) Then IniFilePersonal.WriteString("Last", "InvoerGrootSplitter", .splitMain.SplitterDistance.ToString)

            If lbChange Then Return ShowFormStandardTextLargeTextbox_ResultCode.Changed
        End With
        Return ShowFormStandardTextLargeTextbox_ResultCode.OK

    End Function

    ''' <summary>
    ''' Closes the on-screen keyboard only for setting "1", not "2", by posting SC_CLOSE to its
    ''' window. PostMessage does not wait for the window to act.
    ''' </summary>
    Public Overridable Sub HideKeyboard(ByVal ShowKeyboardDynamicly As String, _
                             ByVal DoNotReact As Boolean)

        If Not gbActivated Then Exit Sub

        If ShowKeyboardDynamicly = "1" And Not DoNotReact Then

            Try
                ' Handle of the on-screen keyboard window, class = "IPTip_Main_Window"
                Dim lnOskWindow As New IntPtr(0)

                lnOskWindow = FindWindow("IPTip_Main_Window", vbNullString)
                ' Send the message.
                Call PostMessage(lnOskWindow, WM_SYSCOMMAND, SC_CLOSE, 0)

            Catch ex As Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Runs for settings "1" and "2" without an activation check. DirTabTipKeyboard needs a
    ''' trailing backslash because the exe name is appended directly. A launch failure is ignored.
    ''' </summary>
    Public Overridable Sub ShowKeyboard(ByVal ShowKeyboardDynamically As String, _
                            ByVal DoNotReact As Boolean, _
                            ByVal DirTabTipKeyboard As String)

        If (ShowKeyboardDynamically = "1" Or ShowKeyboardDynamically = "2") And _
            Not DoNotReact Then
            Try
                Process.Start(DirTabTipKeyboard & "TabTip.exe")
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Copies a dropped file into the project folder under an unused name and returns that name,
    ''' without folder, in lsFileReturn. Trailing "_thumb" parts are removed, optionally the last
    ''' "_" part too, and the project code is prefixed. Example: "C:\in\Room_1200_thumb_thumb.jpg"
    ''' with lbRemoveDateTime and code "P7" becomes "P7_Room.jpg".
    ''' </summary>
    Public Overridable Function DragAndDropProcessFile(ByVal lsFile As String, _
                                           ByVal lsDirProject As String, _
                                           ByVal lbRemoveDateTime As Boolean, _
                                           ByRef lsFileReturn As String, _
                                           Optional ByVal lsProjectcode As String = "") As DragAndDropProcessFile_ResultCode

        If Not gbActivated Then Return DragAndDropProcessFile_ResultCode.NotActivated

        If IsNothing(lsFile) OrElse lsFile.Trim = "" Then Return DragAndDropProcessFile_ResultCode.NoFileName
        If IsNothing(lsDirProject) OrElse lsDirProject.Trim = "" Then Return DragAndDropProcessFile_ResultCode.NoProjectFolder
        If IsNothing(lbRemoveDateTime) Then lbRemoveDateTime = False
        If IsNothing(lsProjectcode) Then lsProjectcode = ""

        lsDirProject = ProperPath(lsDirProject)

        If Not File.Exists(lsFile) Then Return DragAndDropProcessFile_ResultCode.FileNotExist

        ' lsFileReturn is only cleared after the early checks. Those early returns leave the
        ' caller's value as it was.
        lsFileReturn = ""

        Dim lsDirFile As String = ""
        Dim lsFileName As String = ""
        Dim lsFileNameExtension As String = ""
        Dim lsFileName_Extra As String = ""
        Dim liExtraNummer, liNummer2 As Integer
        Dim lsExtraNummer As String

        Try
            lsFileName = lsFile.Substring(lsFile.LastIndexOf("\") + 1)
            ' A name without "." makes Substring throw. The extension then stays empty and the
            ' result is NOTOK.
            lsFileName = lsFileName.Substring(0, lsFileName.LastIndexOf("."))
            Do While True
                If lsFileName.ToLower.EndsWith("_thumb") Then
                    Try
                        lsFileName = lsFileName.Substring(0, lsFileName.Length - 6)
                    Catch ex As Exception
                        Exit Do
                    End Try
                Else
                    Exit Do
                End If
            Loop
            If lbRemoveDateTime Then
                Try
                    ' Without "_" in the name, Substring throws and the name is kept as it is.
                    lsFileName = lsFileName.Substring(0, lsFileName.LastIndexOf("_"))
                Catch ex As Exception : End Try
            End If
            lsFileNameExtension = lsFile.Substring(lsFile.LastIndexOf(".") + 1)
            lsDirFile = ProperPath(lsFile.Substring(0, lsFile.LastIndexOf("\")))
        Catch ex As Exception : End Try

        ' 20-02-2013
        If Not lsProjectcode = "" Then
            If Not lsFileName.StartsWith(lsProjectcode & "_") Then
                lsFileName = lsProjectcode & "_" & lsFileName
            End If
        End If

        If Not lsFileName = "" And Not lsFileNameExtension = "" Then
            ' The folders are compared ignoring case. A file already in the project folder is not
            ' copied; its own name is returned.
            If lsDirFile.ToLower = lsDirProject.ToLower Then
                lsFileReturn = lsFile.Substring(lsFile.LastIndexOf("\") + 1)
                Return DragAndDropProcessFile_ResultCode.OK
            End If

            ' Prepare new filename
            If File.Exists(lsDirProject & lsFileName & "." & lsFileNameExtension) Then
                liExtraNummer = Asc("`")
                liNummer2 = Asc("`")
                lsExtraNummer = ""
                Do While True
                    liExtraNummer = liExtraNummer + 1
                    lsFileName_Extra = lsExtraNummer & Chr(liExtraNummer)
                    ' Past "z" the first letter advances and the second restarts at "a": after "z"
                    ' comes "aa", after "az" comes "ba".
                    If liExtraNummer > Asc("z") Then
                        liNummer2 = liNummer2 + 1
                        lsExtraNummer = Chr(liNummer2)
                        liExtraNummer = Asc("a")
                        lsFileName_Extra = lsExtraNummer & Chr(liExtraNummer)
                    End If
                    If Not File.Exists(lsDirProject & lsFileName & lsFileName_Extra & "." & lsFileNameExtension) Then
                        lsFileName = lsFileName & lsFileName_Extra
                        Exit Do
                    End If
                Loop
            End If
        Else
            Return DragAndDropProcessFile_ResultCode.NOTOK
        End If
        lsFileName = lsFileName & "." & lsFileNameExtension
        Try
            ' Any copy failure gives NOTOK with lsFileReturn left empty.
            File.Copy(lsFile, lsDirProject & lsFileName, True)
            lsFileReturn = lsFileName
            Return DragAndDropProcessFile_ResultCode.OK
        Catch ex As Exception : End Try

        Return DragAndDropProcessFile_ResultCode.NOTOK

    End Function

#Region "Drag and Drop from outlook"

    ''' <summary>
    ''' Handles a drop from Outlook. File names come from the dropped FileGroupDescriptor, but the
    ''' contents come from the current Outlook selection, so the dragged items must still be
    ''' selected. Each saved temp file is appended to FilesToDo. Returns "OK", "NOFILES",
    ''' "STRINGBUILDERNOTPROCESSED", "ERRORA" or "NOTACTIVATED".
    ''' </summary>
    Public Function DragDropHandleFileGroupDescriptor(ByVal e As System.Windows.Forms.DragEventArgs, _
                                                      ByRef NrFilesToDo As Integer, _
                                                      ByRef FilesToDo() As String, _
                                                      ByRef Doorgaan As Boolean) As String

        If Not gbActivated Then Return "NOTACTIVATED"

        Dim liNrFiles As Integer = 0

        Dim fileNames() As System.Text.StringBuilder

        Try
            ' Obtain the formatted filenames of the attached descriptors
            Dim ms As System.IO.Stream = e.Data.GetData("FileGroupDescriptor")
            Dim fileGroupDescriptor(ms.Length) As Byte
            ms.Read(fileGroupDescriptor, 0, ms.Length)
            ' Only the first byte of the 4-byte count is read, so the count is right for up to 255
            ' files.
            liNrFiles = fileGroupDescriptor(0)

            ' fileNames is 1-based like the descriptor loop, and element 0 stays Nothing.
            ReDim fileNames(liNrFiles)

            For liFile As Integer = 1 To liNrFiles
                fileNames(liFile) = New System.Text.StringBuilder("")
                ' FileGroupDescriptor data is a 4-byte item count followed by one 332-byte
                ' FILEDESCRIPTORA per file, with the ANSI name at offset 72 inside each. File n's
                ' name therefore starts at 4 + 72 + (n - 1) * 332: 76 for the first, 408 for the
                ' second. Each name ends at the first zero byte.
                Dim i As Integer = 76 + ((liFile - 1) * 332)
                Do While fileGroupDescriptor(i) <> 0
                    fileNames(liFile).Append(Convert.ToChar(fileGroupDescriptor(i)))
                    i += 1
                Loop
            Next liFile
            ms.Close()
        Catch
            Return "STRINGBUILDERNOTPROCESSED"
        End Try

        If liNrFiles < 1 Then Return "NOFILES"

        If Not gsLogFile = "" Then
            ToLog("liNrFiles=" & liNrFiles.ToString)
            For liFile As Integer = 1 To liNrFiles
                ToLog("fileName " & liFile & "=" & fileNames(liFile).ToString)
            Next
        End If

        ' Get contents of each attachment
        Try
            Dim melding As Outlook.MailItem
            Dim oOutlook As Outlook.Application = CreateObject("Outlook.Application")
            For Each melding In oOutlook.ActiveExplorer.Selection
                ' If the first dropped name ends in ".msg" (case-sensitive), whole mails were
                ' dragged and each selected mail is saved as a .msg named after its subject.
                ' Otherwise only attachments whose names match a dropped name, ignoring case, are
                ' saved.
                If fileNames(1).ToString.EndsWith(".msg") Then
                    Dim Filename As String = melding.Subject.ToString.Trim.Replace(":", "")
                    Dim lsNotAllowed As String = "\/:*?""<>|"

' Each pass removes one forbidden file-name character and restarts the scan until none remain.
' Colons are already removed above.
Melding_Onderwerp_Fout:
                    For liNotAllowed As Integer = 1 To Len(lsNotAllowed)
                        Dim Loc As Integer = InStr(1, Filename, Mid(lsNotAllowed, liNotAllowed, 1), vbBinaryCompare)
                        If Loc > 0 Then
                            Filename = Mid(Filename, 1, Loc - 1) & _
                                Mid(Filename, Loc + 1)
                            GoTo Melding_Onderwerp_Fout
                        End If
                    Next

                    Filename = ProperPath(Path.GetTempPath) & Filename & ".msg"
                    Try
                        melding.SaveAs(Filename)
                        If File.Exists(Filename) Then
                            NrFilesToDo = NrFilesToDo + 1
                            ' FilesToDo is 1-based, with NrFilesToDo as the last index. Preserve
                            ' keeps entries the caller already had. Doorgaan is only ever set to
                            ' True here, never reset.
                            ReDim Preserve FilesToDo(NrFilesToDo)
                            FilesToDo(NrFilesToDo) = Filename
                            Doorgaan = True
                        End If
                    Catch
                    End Try
                Else
                    If melding.Attachments.Count > 0 Then
                        For Each meldingItem As Outlook.Attachment In melding.Attachments
                            Dim lbOK As Boolean = False
                            For liFile As Integer = 1 To liNrFiles
                                If fileNames(liFile).ToString.ToLower = meldingItem.FileName.ToString.ToLower Then
                                    lbOK = True : Exit For
                                End If
                            Next
                            If lbOK Then
                                Try
                                    Dim lsTempDir As String = ProperPath(Path.GetTempPath)
                                    Dim lsAttachmentFile As String = lsTempDir & Path.GetFileName(meldingItem.FileName)
                                    ' Path.GetFileName drops any folder part of the attachment
                                    ' name. The attachment is saved only when its resolved folder
                                    ' equals the temp folder, compared ignoring case.
                                    If String.Equals(ProperPath(Path.GetDirectoryName(Path.GetFullPath(lsAttachmentFile))), _
                                                     ProperPath(Path.GetFullPath(lsTempDir)), _
                                                     StringComparison.OrdinalIgnoreCase) Then
                                        meldingItem.SaveAsFile(lsAttachmentFile)
                                        If File.Exists(lsAttachmentFile) Then
                                            NrFilesToDo = NrFilesToDo + 1
                                            ReDim Preserve FilesToDo(NrFilesToDo)
                                            FilesToDo(NrFilesToDo) = lsAttachmentFile
                                            Doorgaan = True
                                        End If
                                    End If
                                Catch
                                End Try
                            End If
                        Next
                    End If
                End If
            Next
        Catch
            Return "ERRORA"
        End Try
        Return "OK"

    End Function

#End Region

    ''' <summary>
    ''' For a ".jht" name, looks for an image with the same base name in the order .jpg, .jpeg,
    ''' .bmp, .png, each in DirProject and as given. Returns the first found, without DirProject, or
    ''' the original name. Other names are returned unchanged. DirProject must end with a backslash.
    ''' </summary>
    Public Overridable Function FileNameJHT2JPG(ByVal Filename As String, ByVal DirProject As String) As String

        FileNameJHT2JPG = Filename

        If Not gbActivated Then Return ""

        If IsNothing(Filename) OrElse Filename.Trim = "" Then Return ""

        If Not FileNameJHT2JPG.ToLower.EndsWith(".jht") Then Return (Filename)
        FileNameJHT2JPG = FileNameJHT2JPG.Substring(0, FileNameJHT2JPG.Length - 4)
        If File.Exists(DirProject & FileNameJHT2JPG & ".jpg") OrElse File.Exists(FileNameJHT2JPG & ".jpg") Then
            FileNameJHT2JPG = FileNameJHT2JPG & ".jpg"
        ElseIf File.Exists(DirProject & FileNameJHT2JPG & ".jpeg") OrElse File.Exists(FileNameJHT2JPG & ".jpeg") Then
            FileNameJHT2JPG = FileNameJHT2JPG & ".jpeg"
        ElseIf File.Exists(DirProject & FileNameJHT2JPG & ".bmp") OrElse File.Exists(FileNameJHT2JPG & ".bmp") Then
            FileNameJHT2JPG = FileNameJHT2JPG & ".bmp"
        ElseIf File.Exists(DirProject & FileNameJHT2JPG & ".png") OrElse File.Exists(FileNameJHT2JPG & ".png") Then
            FileNameJHT2JPG = FileNameJHT2JPG & ".png"
        Else
            FileNameJHT2JPG = Filename
        End If

    End Function

    ''' <summary>
    ''' Returns the ".jht" name when such a file exists in DirProject or as given. Names without a
    ''' ".", or whose only "." is the first character, are returned unchanged.
    ''' </summary>
    Public Overridable Function FileNameJPG2JHT(ByVal FileName As String, ByVal DirProject As String) As String

        If Not gbActivated Then Return ""

        If IsNothing(FileName) OrElse FileName.Trim = "" Then Return ""

        If FileName.ToLower.EndsWith(".jht") Then Return (FileName)

        If IsNothing(DirProject) Then DirProject = ""
        If FileName.LastIndexOf(".") < 1 Then Return (FileName)

        If File.Exists(DirProject & FileName.Substring(0, FileName.LastIndexOf(".")) & ".jht") OrElse _
           File.Exists(FileName.Substring(0, FileName.LastIndexOf(".")) & ".jht") Then
            Return (FileName.Substring(0, FileName.LastIndexOf(".")) & ".jht")
        End If
        Return (FileName)

    End Function

    ''' <summary>
    ''' PictureData is read at indexes 1 to NrPictures, so it needs at least NrPictures + 1
    ''' elements, and element 0 is ignored. Returns the chosen entry's Description, not its Code, in
    ''' SelectedPicture. Logging starts before the activation check because ToLog only depends on
    ''' the log file.
    ''' </summary>
    Public Overridable Function ShowPicturesSelectionScreen(ByVal NrPictures As Integer, _
                                                ByVal PictureData As ShowPictureSelectionScreen_DataStructure(), _
                                                ByVal DefaultPicture As String, _
                                                ByRef SelectedPicture As String, _
                                                ByVal FormTitle As String, _
                                                ByVal Icon As System.Drawing.Icon, _
                                                ByVal BackColorSelected As Color, _
                                                ByVal Modus As String, _
                                                ByVal ConfigurationFolder As String, _
                                                Optional ByVal ThumbWidth As Integer = 225, _
                                                Optional ByVal FontLabels As System.Drawing.Font = Nothing _
                                               ) _
                                               As ShowPictureSelectionScreen_ErrorStructure

        ' ThumbWidth = 225, _
        ' FontLabels = New Font("Microsoft Sans Serif", 15), _

        Dim liHeightImage As Integer = 150


        Const lsthisModule = "ShowPicturesSelectionScreen"
        ToLog(lsthisModule & " Start")

        ' sub modules vars
        Dim liCounter As Integer
        Dim pnlPicture As Panel
        Dim pb As PictureBox
        Dim lb As Label
        Dim lbFilename As Label
        Dim liHeightLabels As Integer
        Dim liLabelHeight As Integer
        Dim liHeight As Integer
        Dim lsSelectedPicture As String

        Dim errResult As New ShowPictureSelectionScreen_ErrorStructure
        errResult.Code = ShowPictureSelectionScreen_ResultCode.OK
        errResult.Message = ""
        SelectedPicture = ""

        If Not gbActivated Then
            errResult.Code = ShowPictureSelectionScreen_ResultCode.NotActivated
            ToLog(lsthisModule & " Exit NotActivated")
            Return (errResult)
        End If

        If IsNothing(NrPictures) OrElse Not NrPictures > 0 Then
            errResult.Code = ShowPictureSelectionScreen_ResultCode.NoPictureData
            ToLog(lsthisModule & " Exit NoPictureData")
            Return (errResult)
        End If

        If IsNothing(PictureData) Then
            errResult.Code = ShowPictureSelectionScreen_ResultCode.InvalidPictureData
            errResult.Message = "Picturedata is nothing"
            ToLog(lsthisModule & " Exit InvalidPictureData A")
            Return (errResult)
        End If

        Dim liNr As Integer
        ' Every entry needs a Description and PicData. A Nothing Code is replaced by "", and the
        ' array is shared with the caller, so the caller sees that change.
        For liNr = 1 To NrPictures
            If IsNothing(PictureData(liNr).Description) OrElse _
                PictureData(liNr).Description = "" Then
                errResult.Code = ShowPictureSelectionScreen_ResultCode.InvalidPictureData
                errResult.Message = "Description not set for " & liNr.ToString
                ToLog(lsthisModule & " Exit InvalidPictureData B: " & errResult.Message)
                Return (errResult)
            End If
            If IsNothing(PictureData(liNr).PicData) Then
                errResult.Code = ShowPictureSelectionScreen_ResultCode.InvalidPictureData
                errResult.Message = "PicData not set for " & liNr.ToString
                ToLog(lsthisModule & " Exit InvalidPictureData C: " & errResult.Message)
                Return (errResult)
            End If
            If IsNothing(PictureData(liNr).Code) Then PictureData(liNr).Code = ""
        Next

        If IsNothing(DefaultPicture) Then DefaultPicture = ""

        ' Widths below 50, or wider than the primary screen minus 200, fall back to 225. Example:
        ' on a 1280-wide screen, 1200 exceeds 1080 and becomes 225.
        If IsNothing(ThumbWidth) OrElse ThumbWidth < 50 Then ThumbWidth = 225
        Dim screenRes As Rectangle = Screen.PrimaryScreen.Bounds
        If ThumbWidth > (screenRes.Width - 200) Then ThumbWidth = 225
        If IsNothing(FontLabels) Then FontLabels = New Font("Microsoft Sans Serif", 15)
        If FontLabels.Size > 50 Then FontLabels = New Font("Microsoft Sans Serif", 15)
        If IsNothing(BackColorSelected) OrElse BackColorSelected = Color.Empty Then BackColorSelected = SystemColors.GradientInactiveCaption

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim ShowForm As New PicturesSelectionScreen
        ShowForm.UseWaitCursor = True
        ShowForm.Cursor = Cursors.WaitCursor


        ' Get max height of labels
        liHeightLabels = 23
        Try
            Dim li As Integer
            For li = 1 To NrPictures
                Dim g As Graphics
                g = ShowForm.CreateGraphics()
                liLabelHeight = CInt(Math.Ceiling(g.MeasureString(PictureData(li).Description, FontLabels, ThumbWidth).Height))
                g.Dispose()
                If liLabelHeight > liHeightLabels Then liHeightLabels = liLabelHeight
            Next
        Catch ex As Exception
            ToLog(lsthisModule & " Error getting height labels: " & ex.Message)
        End Try

        ' Determine max height images
        Dim liHeights() As Integer
        ReDim liHeights(NrPictures)
        Try
            Dim li As Integer
            Dim liHeightsize As SizeF
            For li = 1 To NrPictures
                pb = New PictureBox
                With pb
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    .Image = Image.FromStream(New System.IO.MemoryStream(PictureData(li).PicData))

                    ' 30-03-2013
                    liHeights(li) = (CInt(.Height / (.Width / ThumbWidth)))
                    .Image.Dispose()
                End With
                pb.Dispose()
                Dim g As Graphics
                g = ShowForm.CreateGraphics()
                liHeightsize = g.MeasureString(PictureData(li).Description, FontLabels, ThumbWidth)
                g.Dispose()
                liLabelHeight = CInt(Math.Ceiling(liHeightsize.Height))
                If liLabelHeight > liHeightLabels Then liHeightLabels = liLabelHeight
                If (liHeights(li) + liLabelHeight) > liHeight Then liHeight = liHeights(li) + liLabelHeight
            Next
        Catch ex As Exception
            ToLog(lsthisModule & " Error getting height: " & ex.Message)
        End Try

        ' Show default data
        With ShowForm
            .FormTitle = FormTitle
            .Modus = Modus
            .ConfigurationFolder = ConfigurationFolder
            If Not IsNothing(Icon) Then
                Try
                    .Icon = Icon
                Catch ex As Exception : End Try
            End If

            .BackColorSelectedPicture = BackColorSelected

            ' Create flowpanels
            liCounter = 0
            Try
                With .flowpanelPictures
                    .Controls.Clear()
                    .BorderStyle = BorderStyle.None
                    .BackColor = Color.Transparent
                    For i As Integer = 1 To NrPictures

                        Try
                            pb = New PictureBox
                            Dim g As Graphics
                            Dim szLabel As SizeF
                            With pb
                                .Visible = False
                                .SizeMode = PictureBoxSizeMode.AutoSize
                                .Image = Image.FromStream(New System.IO.MemoryStream(PictureData(i).PicData))
                                liHeightImage = liHeights(i)
                                .SizeMode = PictureBoxSizeMode.StretchImage
                                .Height = liHeightImage
                                .Width = ThumbWidth
                                ' (ThumbWidth + 6 - ThumbWidth) / 2 is always 3, so every picture
                                ' starts 3 pixels from the panel's left edge.
                                .Location = New Point((ThumbWidth + 6 - ThumbWidth) / 2, 3)
                                ' Each control name carries its panel name and the 1-based data
                                ' index as pipe fields. The panel is named panel_i, where i is the
                                ' same index.
                                .Name = "Pic_" & CStr(i) & "|panel_" & CStr(i) & "|" & CStr(i)
                                .Visible = True
                                AddHandler pb.Click, AddressOf ShowForm.PictureBoxClick_Click
                            End With
                            lb = New Label
                            With lb
                                .Visible = False
                                .Font = FontLabels
                                .Text = PictureData(i).Description
                                .Left = 3
                                .Width = ThumbWidth
                                .Top = pb.Top + pb.Height + 4
                                g = ShowForm.CreateGraphics()
                                liLabelHeight = CInt(Math.Ceiling(g.MeasureString(PictureData(i).Description, FontLabels, ThumbWidth).Height))
                                .Height = liLabelHeight + 8
                                .TextAlign = ContentAlignment.TopCenter
                                .Name = "Label" & CStr(i) & "|panel_" & CStr(i) & "|" & CStr(i)
                                .Visible = True
                                .BackColor = Color.Transparent
                                AddHandler lb.Click, AddressOf ShowForm.LabelClick_Click
                            End With
                            lbFilename = New Label
                            With lbFilename
                                .Visible = False
                                .Text = PictureData(i).FileName
                                .Left = 3
                                ' The file-name label is never made visible. It only carries the
                                ' entry's FileName inside the panel.
                                .Width = 3
                                .Top = 3
                                .Name = "LabelFilename" & CStr(i) & "|panel_" & CStr(i) & "|" & CStr(i)
                            End With
                            g = ShowForm.CreateGraphics()
                            szLabel = g.MeasureString(PictureData(i).Description, FontLabels, ThumbWidth)
                            liHeightLabels = CInt(Math.Ceiling(szLabel.Height))
                            pnlPicture = New Panel
                            With pnlPicture
                                .Height = (liHeight + 20)

                                ' 30-03-2013
                                .Width = ThumbWidth + 9

                                .Location = New Point(3, 3)
                                .BorderStyle = BorderStyle.FixedSingle
                                .Name = "panel_" & CStr(i)
                                AddHandler pnlPicture.Click, AddressOf ShowForm.PanelClick_Click
                            End With
                            pnlPicture.Controls.Add(pb)
                            pnlPicture.Controls.Add(lb)
                            pnlPicture.Controls.Add(lbFilename)
                            .Controls.Add(pnlPicture)

                            ' A panel that fails is logged and skipped. liCounter only counts
                            ' successes, and names keep the data index, so indexes can have gaps.
                            liCounter = liCounter + 1
                        Catch ex As Exception
                            ToLog(lsthisModule & " Error creating picture panel " & CStr(i) & " " & ex.Message)
                        End Try
                    Next
                End With
            Catch ex As Exception
                errResult.Code = ShowPictureSelectionScreen_ResultCode.ErrorCreatingPanels
                errResult.Message = ex.Message
                ToLog(lsthisModule & " Error ErrorCreatingPanels: " & errResult.Message)
                Return (errResult)
            End Try

            If liCounter < 1 Then
                errResult.Code = ShowPictureSelectionScreen_ResultCode.NoPicturesCanBeAddedAsAnswer
                ToLog(lsthisModule & " Error NoPicturesCanBeAddedAsAnswer")
                Return (errResult)
            End If

            ' Set default selected picture
            If Not DefaultPicture = "" Then
                Try
                    For i As Integer = 1 To NrPictures
                        If PictureData(i).Description = DefaultPicture Then
                            ShowForm.SetBackColorSelectedPicture("panel_" & CStr(i), i.ToString)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    ToLog(lsthisModule & " Error setting default picture")
                End Try
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ' The dialog is sized to the primary screen minus 100 pixels each way.
            .Width = screenRes.Width - 100
            .Height = screenRes.Height - 100
            ShowForm.UseWaitCursor = False
            ShowForm.Cursor = Cursors.Default

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ToLog(lsthisModule & " ShowDialog = OK")
                Try
                    lsSelectedPicture = .lblLastSelected.Text
                    ToLog(lsthisModule & " Selected picture=" & lsSelectedPicture)
                    If lsSelectedPicture.LastIndexOf("_") > 0 Then
                        Dim liIndex As Integer = -1
                        Try
                            ' The text after the last "_" is taken as the data index: "panel_4"
                            ' selects PictureData(4). A non-numeric tail leaves the index at -1
                            ' and SelectedPicture stays "".
                            liIndex = CInt(lsSelectedPicture.Substring(lsSelectedPicture.LastIndexOf("_") + 1))
                        Catch ex As Exception : End Try
                        ToLog(lsthisModule & " Index of selected picture=" & liIndex)
                        If liIndex > -1 Then
                            SelectedPicture = PictureData(liIndex).Description
                            ToLog(lsthisModule & " SelectedPicture= " & SelectedPicture)
                        End If
                    End If
                Catch ex As Exception
                    ToLog(lsthisModule & " Error determing selected picture")
                End Try
            End If

        End With

        Try
            ShowForm.Dispose()
            ShowForm = Nothing
        Catch ex As Exception
            ToLog(lsthisModule & " Error Dispose: " & ex.Message)
        End Try

        ToLog(lsthisModule & " Exit")

        Return (errResult)

    End Function

    ''' <summary>
    ''' Shows grey centered text over a picture box through a transparent child label. The label
    ''' stays invisible, so the caller decides when to show it. Returns False, with label text
    ''' "#####DONT SHOW", when the text cannot be shown at 5 points or more.
    ''' </summary>
    Public Overridable Function SetBackGroundTextPictureBox(ByVal Text As String, _
                                                ByRef Label As System.Windows.Forms.Label, _
                                                ByRef PictureBox As System.Windows.Forms.PictureBox, _
                                                ByVal Form As Windows.Forms.Form) As Boolean

        Dim lsFontSize As Integer = 15

        If IsNothing(Text) OrElse IsNothing(Label) OrElse IsNothing(PictureBox) OrElse IsNothing(Form) Then Return (False)


        Try
            Label.Text = "#####DONT SHOW"
            Label.Visible = False
        Catch ex As Exception
            Return (False)
        End Try

        Dim lfFont As Font
        Dim liHeigthText As Integer

        Try
            With Label
                .Parent = PictureBox
                .Visible = False
                .BackColor = System.Drawing.Color.Transparent
                .Width = PictureBox.Width
                .Height = PictureBox.Height
                .TextAlign = ContentAlignment.MiddleCenter
                .BringToFront()
                .ForeColor = System.Drawing.Color.Gray
                .Text = Text
                .Location = New System.Drawing.Point(0, 0)

                Dim g As Graphics
                Dim szText As SizeF
                g = Form.CreateGraphics()

                ' Determine max font size to show text
                lfFont = New Font("", CSng(lsFontSize))
                ' Tries sizes from 50 down and takes the first whose wrapped height is below the
                ' picture height, then uses 3 points less when that size is above 4. Example: a
                ' first fit at 20 gives 17. A first fit at 4 stays 4 and fails the check below. If
                ' nothing fits, the loop ends at size 1.
                For i As Integer = 50 To 1 Step -1
                    lfFont = New Font("", CSng(i))
                    lsFontSize = i
                    szText = g.MeasureString(Text, lfFont, PictureBox.Width)
                    liHeigthText = CInt(Math.Ceiling(szText.Height))
                    If liHeigthText < PictureBox.Height Then
                        lsFontSize = i
                        If i > 4 Then
                            lsFontSize = lsFontSize - 3
                            lfFont = New Font("", CSng(i - 3))
                        End If
                        Exit For
                    End If
                Next

                .Font = lfFont

                If lsFontSize < 5 Then
                    Label.Text = "#####DONT SHOW"
                    Return (False)
                End If

            End With
        Catch ex As Exception
            Label.Text = "#####DONT SHOW"
            Return (False)
        End Try

        Return (True)

    End Function

    ''' <summary>
    ''' Appends one timestamped line, opening and closing the file on each call. Errors are ignored
    ''' so logging never stops the caller.
    ''' </summary>
    Public Overridable Sub ToLog(ByVal Value As String)

        ' Do nothing if logging is not desired
        If gsLogFile = "" Then Exit Sub

        On Error Resume Next

        Dim liFile As Integer
        liFile = FreeFile()
        FileOpen(liFile, gsLogFile, OpenMode.Append)
        PrintLine(liFile, Now.ToString() & ": " & Value)
        FileClose(liFile)

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Removes "|" and "#" from a TextBox or ComboBox and moves the cursor to the end. Both
    ''' characters act as separators in the pipe records and "#" lists built here. A sender that is
    ''' not a TextBox fails the first cast and is tried as a ComboBox.
    ''' </summary>
    Public Overridable Sub CheckPipeAndHashInText(ByRef sender As Object)

        Dim lb_Gedaan As Boolean = False

        If IsNothing(sender) Then Exit Sub

        Dim ct_TextBox As System.Windows.Forms.TextBox = Nothing

        Try
            ct_TextBox = CType(sender, System.Windows.Forms.TextBox)
            Dim ls_Text As String = ct_TextBox.Text
            If ls_Text.IndexOf("|") > -1 Or ls_Text.IndexOf("#") > -1 Then
                Try
                    ls_Text = ls_Text.Replace("|", "")
                    ls_Text = ls_Text.Replace("#", "")
                    ct_TextBox.Text = ls_Text
                    ct_TextBox.SelectionStart = ct_TextBox.Text.Length
                Catch ex As Exception : End Try
            End If
            lb_Gedaan = True
        Catch ex As Exception : End Try

        If Not lb_Gedaan Then
            Dim ct_ComboBox As System.Windows.Forms.ComboBox = Nothing
            Try
                ct_ComboBox = CType(sender, System.Windows.Forms.ComboBox)
                Dim ls_Text As String = ct_ComboBox.Text
                If ls_Text.IndexOf("|") > -1 Or ls_Text.IndexOf("#") > -1 Then
                    Try
                        ls_Text = ls_Text.Replace("|", "")
                        ls_Text = ls_Text.Replace("#", "")
                        ct_ComboBox.Text = ls_Text
                        ct_ComboBox.SelectionStart = ct_ComboBox.Text.Length
                    Catch ex As Exception : End Try
                End If
                lb_Gedaan = True
            Catch ex As Exception : End Try
        End If

    End Sub

    ''' <summary>
    ''' Blocks typed "|" and "#". Text that arrives without key presses, such as a paste, is not
    ''' filtered here.
    ''' </summary>
    Public Overridable Sub CheckPipeAndHashInCharacters(ByRef e As System.Windows.Forms.KeyPressEventArgs)

        If e.KeyChar = "|" Or e.KeyChar = "#" Then
            e.Handled = True
        End If

    End Sub

    Public Overridable Function TEST(ByRef lsRetrun As String) As String

        lsRetrun = Now.ToString
        MsgBox(lsRetrun)
        Return "Hallo 3"

    End Function

#Region "Showforms with default options"
    ''' <summary>
    ''' Modal About dialog. Nothing texts are shown as empty, and the cursor is restored afterwards.
    ''' Returns True whenever activated.
    ''' </summary>
    Public Overridable Function ShowAboutForm(ByVal FormTitle As String, _
                                  ByVal HeaderText As String, _
                                  ByVal InfoText1 As String, _
                                  ByVal InfoText2 As String, _
                                  ByVal OKButtonText As String, _
                                  ByVal Icon As System.Drawing.Icon) As Boolean

        If Not gbActivated Then Return (False)

        Dim CursorPrevious As System.Windows.Forms.Cursor
        CursorPrevious = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Application.DoEvents()

        Dim ShowForm As New About

        With ShowForm
            If IsNothing(FormTitle) Then FormTitle = ""
            If IsNothing(HeaderText) Then HeaderText = ""
            If IsNothing(InfoText1) Then InfoText1 = ""
            If IsNothing(InfoText2) Then InfoText2 = ""
            If IsNothing(OKButtonText) Then OKButtonText = ""

            Try
                .Icon = Icon
            Catch ex As Exception : End Try

            .Text = FormTitle
            .lblTitle.Text = HeaderText
            .lblAdres.Text = InfoText1
            .Label1.Text = InfoText2
            .btnOK.Text = OKButtonText

            .BringToFront()
            .ShowDialog()
        End With

        Try
            ShowForm.Dispose()
            ShowForm.Close()
        Catch ex As Exception : End Try
        ShowForm = Nothing

        System.Windows.Forms.Cursor.Current = CursorPrevious
        Application.DoEvents()

        Return (True)

    End Function

    Public Overridable Function InputBoxSelectionList(ByVal Selections As String(), _
                                                 ByVal DefaultValue As String, _
                                                 ByVal Title As String, _
                                                 ByVal Prompt As String, _
                                                 Optional ByVal ShowKeyboardDynamically As String = "0", _
                                                 Optional ByVal DirTabTipKeyboard As String = "", _
                                                 Optional ByVal OnlySelection As Boolean = True, _
                                                 Optional ByVal FontCombobox As System.Drawing.Font = Nothing, _
                                                 Optional ByRef FormParent As Windows.Forms.Form = Nothing _
                                                 ) As String

        If Not gbActivated Then Return ("")

        ' With OnlySelection and fewer than two entries no dialog is shown, and the single
        ' non-empty entry or "" is returned. A Nothing list still shows the dialog, with no
        ' entries.
        If OnlySelection AndAlso Not IsNothing(Selections) AndAlso Selections.Length < 2 Then
            If Selections.Length > 0 AndAlso Not IsNothing(Selections(0)) AndAlso Not Selections(0) = "" Then
                Return Selections(0)
            Else
                Return ""
            End If
        End If


        Dim CursorPrevious As System.Windows.Forms.Cursor
        CursorPrevious = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Application.DoEvents()
        Dim frmSelectionlist As New InputboxSelectionlist
        Dim ResultSelectionlist As String = ""

        With frmSelectionlist
            .Text = Title
            .lblQuestion.Text = Prompt
            .OnlySelection = OnlySelection
            .ShowKeyboardDynamically = ShowKeyboardDynamically
            .DirTabTipKeyboard = DirTabTipKeyboard

            If Not IsNothing(FontCombobox) Then
                Try
                    .cmbAnswer.Font = FontCombobox
                Catch ex As Exception : End Try
            End If

            With .cmbAnswer.Items
                .Clear()
                If Not IsNothing(Selections) Then
                    For li As Integer = 0 To Selections.Length - 1
                        If Not IsNothing(Selections(li)) AndAlso Not Selections(li).Trim = "" Then
                            .Add(Selections(li))
                        End If
                    Next
                End If
            End With
            .cmbAnswer.Text = ""

            If Not IsNothing(DefaultValue) AndAlso Not DefaultValue = "" Then
                Try
                    .cmbAnswer.Text = DefaultValue
                Catch ex As Exception : End Try
            End If

            .BringToFront()
            If Not IsNothing(FormParent) Then
                .StartPosition = Windows.Forms.FormStartPosition.CenterParent
                .ShowDialog(FormParent)
            Else
                .ShowDialog()
            End If
            ' The result is the combo text whichever way the dialog closed, so cancelling returns
            ' the default value.
            ResultSelectionlist = .cmbAnswer.Text
        End With

        frmSelectionlist.Dispose()
        frmSelectionlist = Nothing

        System.Windows.Forms.Cursor.Current = CursorPrevious
        Application.DoEvents()

        Return ResultSelectionlist
    End Function

    ''' <summary>
    ''' Returns Nothing on Cancel. Checkbox mode lists field 1 of each entry, all pre-checked, with
    ''' AltijdGeselecteerdItem first; that item is left out of the result. If nothing is checked,
    ''' the result has one Nothing element.
    ''' </summary>
    Public Overridable Function InputBoxSelectionListMulti(ByVal Selections As String(), _
                                                   ByVal SelectionsDefault As String(), _
                                                   ByVal Title As String, _
                                                   ByVal Prompt As String, _
                                                   ByVal CheckboxList As String, _
                                                   Optional ByVal FontCombobox As System.Drawing.Font = Nothing, _
                                                   Optional ByRef FormParent As Windows.Forms.Form = Nothing, _
                                                   Optional ByVal AltijdGeselecteerdItem As String = "" _
                                                  ) As String()

        If Not gbActivated Then Return Nothing

        Dim CursorPrevious As System.Windows.Forms.Cursor
        CursorPrevious = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Application.DoEvents()
        Dim frmSelectionlist As New InputboxSelectionlistMulti
        Dim ResultSelectionlist() As String

        With frmSelectionlist
            .Text = Title
            .lblQuestion.Text = Prompt
            .lblAltijdGeselecteerd.Text = AltijdGeselecteerdItem

            Dim ResultDialog As System.Windows.Forms.DialogResult

            If Not IsNothing(FontCombobox) Then
                Try
                    .lstSelections.Font = FontCombobox
                    .lstSelectionsCheckbox.Font = FontCombobox
                Catch ex As Exception : End Try
            End If
            If CheckboxList = "1" Then
                With .lstSelectionsCheckbox.Items
                    .Clear()
                    If Not frmSelectionlist.lblAltijdGeselecteerd.Text = "" Then
                        .Add(frmSelectionlist.lblAltijdGeselecteerd.Text)
                    End If
                    If Not IsNothing(Selections) Then
                        For li As Integer = 0 To Selections.Length - 1
                            If Not IsNothing(Selections(li)) AndAlso Not Selections(li).Trim = "" Then
                                .Add(GetField(Selections(li), 1))
                            End If
                        Next
                    End If
                End With
                With .lstSelectionsCheckbox
                    If .Items.Count > 0 Then
                        For i As Integer = 0 To .Items.Count - 1
                            .SetItemChecked(i, True)
                        Next
                    End If
                End With
                .lstSelectionsCheckbox.Width = .lstSelections.Width
                .lstSelectionsCheckbox.Height = .lstSelections.Height
                .lstSelectionsCheckbox.Left = .lstSelections.Left
                .lstSelectionsCheckbox.Top = .lstSelections.Top
                .lstSelectionsCheckbox.Visible = True
                .chkSelectAll.Checked = True
                .chkSelectAll.Visible = True
                .lstSelections.Visible = False
            Else
                With .lstSelections.Items
                    .Clear()
                    If Not IsNothing(Selections) Then
                        For li As Integer = 0 To Selections.Length - 1
                            If Not IsNothing(Selections(li)) AndAlso Not Selections(li).Trim = "" Then
                                .Add(GetField(Selections(li), 1))
                            End If
                        Next
                    End If
                End With
            End If

            .BringToFront()
            If Not IsNothing(FormParent) Then
                .StartPosition = Windows.Forms.FormStartPosition.CenterParent
                ResultDialog = .ShowDialog(FormParent)
            Else
                ResultDialog = .ShowDialog()
            End If

            If ResultDialog = Windows.Forms.DialogResult.Cancel Then
                ResultSelectionlist = Nothing
            Else
                If CheckboxList = "1" Then
                    Dim liSelected As Integer = -1
                    ReDim ResultSelectionlist(0)
                    For li As Integer = 0 To .lstSelectionsCheckbox.CheckedItems.Count - 1
                        If Not .lblAltijdGeselecteerd.Text = "" Then
                            If .lblAltijdGeselecteerd.Text.ToLower = .lstSelectionsCheckbox.CheckedItems(li).ToString.ToLower Then Continue For
                        End If
                        liSelected = liSelected + 1
                        ReDim Preserve ResultSelectionlist(liSelected)
                        ResultSelectionlist(liSelected) = .lstSelectionsCheckbox.CheckedItems(li).ToString
                    Next
                Else
                    ' No selection gives ReDim to -1, an empty array.
                    ReDim ResultSelectionlist(.lstSelections.SelectedItems.Count - 1)
                    Dim liSelected As Integer = -1
                    For li As Integer = 0 To .lstSelections.SelectedItems.Count - 1
                        liSelected = liSelected + 1
                        ' List indexes are mapped straight back to Selections, and the whole
                        ' record is returned, not field 1. So Selections must not hold Nothing or
                        ' blank entries in this mode.
                        ResultSelectionlist(liSelected) = Selections(.lstSelections.SelectedIndices(li)).ToString
                    Next
                End If
            End If
        End With

        frmSelectionlist.Dispose()
        frmSelectionlist = Nothing

        System.Windows.Forms.Cursor.Current = CursorPrevious
        Application.DoEvents()

        Return ResultSelectionlist
    End Function

    ''' <summary>
    ''' GeenPipeHash "0" allows "|" and "#"; any other value blocks them. The result is the textbox
    ''' text however the dialog closed.
    ''' </summary>
    Public Overridable Function InputBox(ByVal DefaultValue As String, _
                             ByVal Title As String, _
                             ByVal Prompt As String, _
                             Optional ByVal ShowKeyboardDynamically As String = "0", _
                             Optional ByVal DirTabTipKeyboard As String = "", _
                             Optional ByVal FontTextbox As System.Drawing.Font = Nothing, _
                             Optional ByVal GeenPipeHash As String = "1" _
                            ) As String

        If Not gbActivated Then Return ("")

        Dim CursorPrevious As System.Windows.Forms.Cursor
        CursorPrevious = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Application.DoEvents()
        Dim frmInputbox As New Inputbox
        Dim ResultInputbox As String = ""

        With frmInputbox
            .lblGeenPipeHash.Text = "1"
            If GeenPipeHash = "0" Then
                .lblGeenPipeHash.Text = "0"
            End If

            .Text = Title
            .lblQuestion.Text = Prompt
            .ShowKeyboardDynamically = ShowKeyboardDynamically
            .DirTabTipKeyboard = DirTabTipKeyboard

            If Not IsNothing(FontTextbox) Then
                Try
                    .txtAnswer.Font = FontTextbox
                Catch ex As Exception : End Try
            End If

            .txtAnswer.Text = ""
            If Not IsNothing(DefaultValue) AndAlso Not DefaultValue = "" Then
                Try
                    .txtAnswer.Text = DefaultValue
                Catch ex As Exception : End Try
            End If

            .BringToFront()
            .ShowDialog()
            ResultInputbox = .txtAnswer.Text
        End With

        frmInputbox.Dispose()
        frmInputbox = Nothing

        System.Windows.Forms.Cursor.Current = CursorPrevious
        Application.DoEvents()

        Return ResultInputbox
    End Function


#End Region

    ''' <summary>
    ''' Adds field 1 of each line, skipping empty ones and removing every "Â". When the library is
    ''' not activated, GetField returns "", so the combo stays empty.
    ''' </summary>
    Public Overridable Sub FillComboBoxSelectionsFromFile(ByRef Combo As System.Windows.Forms.ComboBox, _
                                              ByVal SelectionFile As String, _
                                              ByVal DirConfigCentraal As String, _
                                              ByVal DirConfig As String)

        With Combo.Items
            .Clear()

            ' Fill combo with those items

            If File.Exists(DirConfigCentraal & SelectionFile) Or _
                File.Exists(DirConfig & SelectionFile) Then
                Dim li_Error As Integer = 0
                Dim liBestand As Integer = FreeFile()
                Dim lsRegel As String

                On Error GoTo ErrorFileOpen
                FileOpen(liBestand, CheckCfgMap(SelectionFile, DirConfigCentraal, DirConfig), OpenMode.Input)
                While Not EOF(liBestand)
                    lsRegel = ""
                    On Error Resume Next
                    lsRegel = LineInput(liBestand)
                    lsRegel = GetField(lsRegel, 1)
                    On Error GoTo 0
                    If Not lsRegel = "" Then
                        If lsRegel.IndexOf("Â") > -1 Then
                            lsRegel = lsRegel.Replace("Â", "")
                        End If
                        .Add(lsRegel)
                    End If
                End While
                On Error Resume Next
                FileClose(liBestand)
                On Error GoTo 0
                GoTo EndOfFunction
ErrorFileOpen:
                li_Error = 1
                Resume Next
            End If
EndOfFunction:
        End With

    End Sub

    ''' <summary>
    ''' A path containing ":\" is used as is. Otherwise the local folder wins over the central one.
    ''' If neither has the file, the central path is returned when that folder exists, else the
    ''' local path. Both folders need a trailing backslash.
    ''' </summary>
    Public Overridable Function CheckCfgMap(ByVal FileName As String, _
                                ByVal DirConfigCentral As String, _
                                ByVal DirConfig As String) As String

        If InStr(FileName, ":\") > 0 Then Return (FileName)
        If File.Exists(DirConfig & FileName) Then Return (DirConfig & FileName)
        If File.Exists(DirConfigCentral & FileName) Then Return (DirConfigCentral & FileName)
        If Directory.Exists(DirConfigCentral) Then
            Return (DirConfigCentral & FileName)
        Else
            Return (DirConfig & FileName)
        End If

    End Function

#Region "Drag and drop from website"
    ''' <summary>
    ''' Saves text dropped from a browser as an .html file in DirProject and appends it to
    ''' FilesToDo. The Html data format is used when present, and plain text otherwise. Returns True
    ''' or False inside an Object. sender must have a name member, read late-bound.
    ''' </summary>
    Public Overridable Function DragAndDropCreateHTMLFile(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.DragEventArgs, _
                                              ByRef NrFilesToDo As Integer, _
                                              ByRef FilesToDo As String(), _
                                              ByVal DirProject As String, _
                                              ByRef FileTemp As String, _
                                              ByVal BaseNameFile As String, _
                                              ByVal MsgCannotBeCreated As String) As Object

        Dim lsSender As String = sender.name.ToString

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        DragAndDropCreateHTMLFile = False
        Dim ls_Paste As String = ""
        Try
            Dim lb_Fout As Boolean = False
            Try
                For Each item As String In e.Data.GetData(DataFormats.Html)
                    ls_Paste = ls_Paste & item
                Next
                ' 3-7-2013
                Try
                    ' IndexOf is case-sensitive, so "<HTML" is not found. Without an "<html" tag,
                    ' Substring(-1) throws and the inner Try keeps the whole pasted text, header
                    ' lines included.
                    Dim lo As Long = ls_Paste.IndexOf("<html")
                    ' 09-03-2015
                    ls_Paste = ls_Paste.Substring(lo)
                    lo = ls_Paste.LastIndexOf("</html>")
                    ls_Paste = ls_Paste.Substring(0, lo) & "</html>"
                    If ls_Paste.ToLower.StartsWith("version:") AndAlso ls_Paste.IndexOf(vbCrLf) > -1 Then
                        ls_Paste = ls_Paste.Substring(ls_Paste.IndexOf(vbCrLf) + 2).Trim
                    End If
                    If ls_Paste.ToLower.StartsWith("StartHTML:".ToLower) AndAlso ls_Paste.IndexOf(vbCrLf) > -1 Then
                        ls_Paste = ls_Paste.Substring(ls_Paste.IndexOf(vbCrLf) + 2).Trim
                    End If
                    If ls_Paste.ToLower.StartsWith("EndHTML:".ToLower) AndAlso ls_Paste.IndexOf(vbCrLf) > -1 Then
                        ls_Paste = ls_Paste.Substring(ls_Paste.IndexOf(vbCrLf) + 2).Trim
                    End If
                    If ls_Paste.ToLower.StartsWith("StartFragment:".ToLower) AndAlso ls_Paste.IndexOf(vbCrLf) > -1 Then
                        ls_Paste = ls_Paste.Substring(ls_Paste.IndexOf(vbCrLf) + 2).Trim
                    End If
                    If ls_Paste.ToLower.StartsWith("EndFragment:".ToLower) AndAlso ls_Paste.IndexOf(vbCrLf) > -1 Then
                        ls_Paste = ls_Paste.Substring(ls_Paste.IndexOf(vbCrLf) + 2).Trim
                    End If
                    If ls_Paste.ToLower.StartsWith("SourceURL:".ToLower) AndAlso ls_Paste.IndexOf(vbCrLf) > -1 Then
                        ls_Paste = ls_Paste.Substring(ls_Paste.IndexOf(vbCrLf) + 2).Trim
                    End If
                    If ls_Paste.ToLower.StartsWith(vbCrLf) Then
                        ls_Paste = ls_Paste.Substring(2).Trim
                    End If
                Catch ex As Exception : End Try
            Catch ex As Exception
                lb_Fout = True
            End Try
            ' When the Html format is absent, GetData returns Nothing and the For Each throws,
            ' which switches to the plain-text format.
            If lb_Fout Then
                ' 24-12-2012 Check if the text is an URL-link
                For Each item As String In e.Data.GetData(DataFormats.Text)
                    ls_Paste = ls_Paste & item
                Next
            End If
            If ls_Paste.Trim = "" Then
                MsgBox(MsgCannotBeCreated, MsgBoxStyle.Information, lsSoftwarename)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Return (False)
            End If
            ' Names follow BaseNameFile_yyyyMMddHHmmss.html. Two drops in the same second get the
            ' same name, and the older file is made writable and deleted first. DirProject must
            ' end with a backslash.
            FileTemp = DirProject & BaseNameFile & "_" & Format(Now, "yyyyMMddHHmmss").ToString & ".html"
            If File.Exists(FileTemp) Then
                Try
                    File.SetAttributes(FileTemp, FileAttributes.Normal)
                    File.Delete(FileTemp)
                Catch ex As Exception : End Try
            End If
            Dim fStream As New FileStream(FileTemp, FileMode.Create)
            Dim sWriter As New StreamWriter(fStream, System.Text.Encoding.Default)

            sWriter.WriteLine(ls_Paste)
            sWriter.Close()

            NrFilesToDo = NrFilesToDo + 1
            ReDim Preserve FilesToDo(NrFilesToDo)
            FilesToDo(NrFilesToDo) = FileTemp
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Return (True)
        Catch ex As Exception
            MsgBox(MsgCannotBeCreated, MsgBoxStyle.Information, lsSoftwarename)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Works like DragAndDropProcessFile, with these differences: "jpeg" becomes "jpg", technique
    ''' "2" numbers duplicates with "_1", "_2" and so on, and the file may be resized instead of
    ''' copied. The result is the new name. On failure it is "XXXX|" followed by the name, so field
    ''' 1 of the result is "XXXX".
    ''' </summary>
    Public Overridable Function DragAndDropDetermineFilename(ByVal FileName As String, _
                                                 ByVal DirProjectActual As String, _
                                                 ByVal RemoveDateTime As Boolean, _
                                                 Optional ByVal Projectcode As String = "", _
                                                 Optional ByVal MakeNewNameTechnique As String = "1") As String

        Dim lsFileName As String = ""
        Dim lsFileNameExtension As String = ""
        Dim lsDirFile As String = ""
        Dim lsFileName_Extra As String = ""
        Dim liExtraNummer, liNummer2 As Integer
        Dim lsExtraNummer As String


        Try
            lsFileName = FileName.Substring(FileName.LastIndexOf("\") + 1)
            lsFileName = lsFileName.Substring(0, lsFileName.LastIndexOf("."))
            Do While True
                If lsFileName.ToLower.EndsWith("_thumb") Then
                    Try
                        lsFileName = lsFileName.Substring(0, lsFileName.Length - 6)
                    Catch ex As Exception
                        Exit Do
                    End Try
                Else
                    Exit Do
                End If
            Loop
            If RemoveDateTime Then
                Try
                    lsFileName = lsFileName.Substring(0, lsFileName.LastIndexOf("_"))
                Catch ex As Exception : End Try
            End If
            lsFileNameExtension = FileName.Substring(FileName.LastIndexOf(".") + 1)
            lsDirFile = ProperPath(FileName.Substring(0, FileName.LastIndexOf("\")))
        Catch ex As Exception : End Try

        ' 20-02-2013
        If Not Projectcode = "" Then
            If Not lsFileName.StartsWith(Projectcode & "_") Then
                lsFileName = Projectcode & "_" & lsFileName
            End If
        End If
        ' Only lowercase "jpeg" is changed. The bytes are copied unchanged; only the name's
        ' extension differs.
        If lsFileNameExtension = "jpeg" Then lsFileNameExtension = "jpg"
        If Not lsFileName = "" And Not lsFileNameExtension = "" AndAlso Not IsNothing(DirProjectActual) Then

            ' Path already correct?
            If lsDirFile.ToLower = DirProjectActual.ToLower Then
                Return FileName.Substring(FileName.LastIndexOf("\") + 1)
            End If

            ' Prepare new filename
            If File.Exists(DirProjectActual & lsFileName & "." & lsFileNameExtension) Then
                If MakeNewNameTechnique = "2" Then
                    Dim liCounter As Integer = 0
                    Do While True
                        liCounter = liCounter + 1
                        ' Example: with "Room.jpg" present, "Room_1.jpg" is tried, then
                        ' "Room_2.jpg".
                        If Not File.Exists(DirProjectActual & lsFileName & "_" & liCounter.ToString & "." & lsFileNameExtension) Then
                            lsFileName = lsFileName & "_" & liCounter.ToString
                            Exit Do
                        End If
                    Loop
                Else
                    liExtraNummer = Asc("`")
                    liNummer2 = Asc("`")
                    lsExtraNummer = ""
                    Do While True
                        liExtraNummer = liExtraNummer + 1
                        lsFileName_Extra = lsExtraNummer & Chr(liExtraNummer)
                        If liExtraNummer > Asc("z") Then
                            liNummer2 = liNummer2 + 1
                            lsExtraNummer = Chr(liNummer2)
                            liExtraNummer = Asc("a")
                            lsFileName_Extra = lsExtraNummer & Chr(liExtraNummer)
                        End If
                        If Not File.Exists(DirProjectActual & lsFileName & lsFileName_Extra & "." & lsFileNameExtension) Then
                            lsFileName = lsFileName & lsFileName_Extra
                            Exit Do
                        End If
                    Loop
                End If
            End If
        Else
            Return "XXXX|" & lsFileName
        End If

        lsFileName = lsFileName & "." & lsFileNameExtension
        Try
            ' Only the exact value "0" copies unchanged. An unset gsFotoFileSize compares as "" in
            ' VB and so goes through CopyAndResize.
            If gsFotoFileSize = "0" Then
                File.Copy(FileName, DirProjectActual & lsFileName, True)
            Else
                CopyAndResize(FileName, DirProjectActual & lsFileName, False)
            End If
            Return lsFileName
        Catch ex As Exception : End Try

        Return "XXXX|" & lsFileName

    End Function

#End Region
    ''' <summary>
    ''' Font sizes are compared exactly, so fractional sizes such as 12.5, and sizes below 12, get
    ''' 22. Sizes above 24 get 48.
    ''' </summary>
    Public Overridable Function GetHeightDatagridRowFontSize(ByVal lfFontSize As Font) As Integer
        GetHeightDatagridRowFontSize = 22
        If lfFontSize.Size = 12 Then
            GetHeightDatagridRowFontSize = 24
        ElseIf lfFontSize.Size = 13 Then
            GetHeightDatagridRowFontSize = 27
        ElseIf lfFontSize.Size = 14 Then
            GetHeightDatagridRowFontSize = 28
        ElseIf lfFontSize.Size = 15 Then
            GetHeightDatagridRowFontSize = 30
        ElseIf lfFontSize.Size = 16 Then
            GetHeightDatagridRowFontSize = 31
        ElseIf lfFontSize.Size = 17 Then
            GetHeightDatagridRowFontSize = 33
        ElseIf lfFontSize.Size = 18 Then
            GetHeightDatagridRowFontSize = 34
        ElseIf lfFontSize.Size = 19 Then
            GetHeightDatagridRowFontSize = 35
        ElseIf lfFontSize.Size = 20 Then
            GetHeightDatagridRowFontSize = 36
        ElseIf lfFontSize.Size = 21 Then
            GetHeightDatagridRowFontSize = 38
        ElseIf lfFontSize.Size = 22 Then
            GetHeightDatagridRowFontSize = 41
        ElseIf lfFontSize.Size = 23 Then
            GetHeightDatagridRowFontSize = 43
        ElseIf lfFontSize.Size = 24 Then
            GetHeightDatagridRowFontSize = 44
        ElseIf lfFontSize.Size > 24 Then
            GetHeightDatagridRowFontSize = 48
        End If

    End Function

    ''' <summary>
    ''' "RETUPD=" means an earlier restart after an update failed; it shows a message and returns
    ''' UpdateCouldNotExecuted. "-NR" turns on translation numbers and "-VB" sets ModusPrepare. Each
    ''' flag is removed with one following character, and "-NR" must come first. Example: "-NR -VB
    ''' file" becomes "-VB file" and then "file". Commandline must not be Nothing.
    ''' </summary>
    Public Overridable Function CheckCommandline(ByRef Commandline As String, _
                                     ByVal SoftwareName As String, _
                                     Optional ByRef ShowTranslationNumbers As String = "0", _
                                     Optional ByRef ModusPrepare As Boolean = False _
                                    ) As CheckCommandline_ResultCode

        If Not gbActivated Then Return (CheckCommandline_ResultCode.NOTACTIVATED)

        If Commandline.StartsWith("RETUPD=") Then
            MsgBox("There is a problem when automatically restarting the program after an update! Try to start the program the usual way", MsgBoxStyle.Exclamation, SoftwareName)
            Return (CheckCommandline_ResultCode.UpdateCouldNotExecuted)
        End If

        ' With a Nothing ShowTranslationNumbers, "-NR" stays in the command line, so a following
        ' "-VB" is not recognised.
        If Not IsNothing(ShowTranslationNumbers) Then
            ShowTranslationNumbers = "0"
            If Commandline.StartsWith("-NR") Then
                ShowTranslationNumbers = "1"
                Commandline = Mid(Commandline, 5).Trim
            End If
        End If

        ModusPrepare = False
        If Commandline.StartsWith("-VB") Then
            ModusPrepare = True
            Commandline = Mid(Commandline, 5).Trim
        End If

        Return (CheckCommandline_ResultCode.OK)

    End Function

    Public Overridable Sub SetVersionNumberApplication(ByVal ApplicationProductVersion As String, _
                                           ByRef Version As String, ByRef VersionFull As String)

        If Not gbActivated Then Exit Sub
        If IsNothing(ApplicationProductVersion) OrElse ApplicationProductVersion.Trim = "" Then Exit Sub

        Dim lsVersion As String = ApplicationProductVersion
        Dim lsVersionFull As String = ApplicationProductVersion

        If lsVersion.EndsWith(".0") Then
            lsVersion = lsVersion.Substring(0, lsVersion.Length - 2)
        End If
        If lsVersion.EndsWith(".0") Then
            lsVersion = lsVersion.Substring(0, lsVersion.Length - 2)
        End If

        Dim lsArray() As String = Split(lsVersion, ".")
        lsVersion = ""
        For i As Integer = 0 To lsArray.Length - 1
            If i >= 3 Then
                Exit For
            End If
            If Not lsVersion = "" Then
                lsVersion = lsVersion & "."
            End If
            lsVersion = lsVersion & lsArray(i)
        Next

        Version = lsVersion
        VersionFull = lsVersionFull

    End Sub

    Public Overridable Function GetDateFormat() As String
        Dim lsDate As String
        Dim lbCorrect As Boolean

        If Not gbActivated Then Return ("")

        GetDateFormat = ""

        Try
            VALDATES(Now.Date, lsDate, lbCorrect, GetDateFormat)
            ToLog("gsDateFormat=" & GetDateFormat)
        Catch ex As Exception : End Try

    End Function


    ''' <summary>
    ''' Text after the last space is dropped, so a trailing time part is ignored. Returns
    ''' "NOCORRECTDATE", "ERROR|" with the message, or the checked date, optionally in DateFormat.
    ''' If formatting fails, the input is returned.
    ''' </summary>
    Public Overridable Function ValidateDate(ByVal DateToValidate As String, _
                                 Optional ByVal DateFormat As String = Nothing _
                                            ) As String
        Dim correct_ind As Boolean


        If Not gbActivated Then Return ("")

        ValidateDate = ""
        Dim ReturnValue As String = ""
        Dim ch_uitvoer As String = ""

        Try

            If DateToValidate.LastIndexOf(" ") > -1 Then
                DateToValidate = DateToValidate.Substring(0, DateToValidate.LastIndexOf(" "))
            End If
            VALDATES(DateToValidate, ReturnValue, correct_ind, ch_uitvoer)
            If Not correct_ind Then
                Return ("NOCORRECTDATE")
            End If

            If Not IsNothing(DateFormat) Then
                Try
                    ReturnValue = Format(CDate(ReturnValue), DateFormat)
                Catch ex As Exception
                End Try
                If IsNothing(ReturnValue) OrElse ReturnValue = "" Then ReturnValue = DateToValidate
            End If

        Catch ex As Exception
            Return ("ERROR|" & ex.Message)
        End Try

        If IsNothing(ReturnValue) OrElse ReturnValue = "" Then ReturnValue = DateToValidate
        Return (ReturnValue)

    End Function

#Region "Encryption "

    ''' <summary>
    ''' The key and IV must be set before EncryptStream. The result is Base64, and exceptions are
    ''' not caught.
    ''' </summary>
    Public Overridable Function EncryptText(ByVal TextToEncrypt As String, _
                                ByVal EncryptionKey As String _
                               ) As String

        Dim bytesToEncrypt() As Byte
        bytesToEncrypt = ConvertStringToBytes(TextToEncrypt)
        Dim fsIn As New MemoryStream(bytesToEncrypt)

        InitializeKeyAndIV(EncryptionKey)

        Dim fsEncrypted As MemoryStream
        fsEncrypted = EncryptStream(fsIn)
        Return Convert.ToBase64String(fsEncrypted.ToArray)

    End Function

    ''' <summary>
    ''' Invalid Base64 returns "ERROR". Decryption errors are not caught.
    ''' </summary>
    Public Overridable Function DecryptText(ByVal TextToDecrypt As String, _
                                ByVal EncryptionKey As String _
                               ) As String

        InitializeKeyAndIV(EncryptionKey)

        Dim bytesDecrypted() As Byte
        Try
            bytesDecrypted = Convert.FromBase64String(TextToDecrypt)
        Catch ex As Exception
            Return ("ERROR")
        End Try
        Dim fsIn As New MemoryStream(bytesDecrypted)
        Dim fsDecrypted As MemoryStream
        fsDecrypted = DecryptStream(fsIn)
        Dim ch_Text As String
        ' GetBuffer returns the whole backing array, which can be longer than the decrypted data.
        ' The extra bytes decode as NUL characters, and the loop below drops every NUL, including
        ' any that were in the original text.
        ch_Text = ConvertBytesToString(fsDecrypted.GetBuffer)
        ' Only return the correct characters
        Dim ch_out As String = ""
        If ch_Text.Length > 0 Then
            For i As Integer = 0 To ch_Text.Length - 1
                If Asc(ch_Text.Substring(i, 1)) > 0 Then
                    ch_out = ch_out & ch_Text.Substring(i, 1)
                End If
            Next
        End If
        Return ch_out
    End Function

    ''' <summary>
    ''' Encrypts or decrypts a whole file in 4096-byte chunks with RijndaelManaged, using the key
    ''' and IV from InitializeKeyAndIVWithKeys. Returns False on any exception.
    ''' </summary>
    Public Overridable Function EncryptOrDecryptFile(ByVal strInputFile As String, _
                                         ByVal strOutputFile As String, _
                                         ByVal Direction As CryptoAction, _
                                         ByVal EncryptionKey As String _
                                        ) As Boolean
        Dim bKey As Byte()
        Dim bIV As Byte()
        Dim csCryptoStream As CryptoStream
        Dim fsInput As FileStream = Nothing
        Dim fsOutput As FileStream = Nothing

        Try
            InitializeKeyAndIVWithKeys(EncryptionKey, bKey, bIV)
            fsInput = New FileStream(strInputFile, FileMode.Open, FileAccess.Read)
            fsOutput = New FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write)

            ' OpenOrCreate does not truncate. Without SetLength(0), a shorter output would keep
            ' the old file's trailing bytes.
            fsOutput.SetLength(0)
            Dim bytesBuffer(4096) As Byte
            Dim lngBytesProcessed As Long = 0
            Dim lngFileLength As Long = fsInput.Length
            Dim intBytesInCurrentBlock As Integer
            Dim cspRijndael As New RijndaelManaged

            Select Case Direction
                Case CryptoAction.ActionEncrypt
                    csCryptoStream = _
                        New CryptoStream(fsOutput, _
                        cspRijndael.CreateEncryptor(bKey, bIV), _
                        CryptoStreamMode.Write)
                    Exit Select
                Case CryptoAction.ActionDecrypt
                    csCryptoStream = _
                        New CryptoStream(fsOutput, _
                        cspRijndael.CreateDecryptor(bKey, bIV), _
                        CryptoStreamMode.Write)
                    Exit Select
            End Select

            While lngBytesProcessed < lngFileLength
                intBytesInCurrentBlock = fsInput.Read(bytesBuffer, 0, 4096)
                csCryptoStream.Write(bytesBuffer, 0, intBytesInCurrentBlock)
                lngBytesProcessed = lngBytesProcessed + CLng(intBytesInCurrentBlock)
            End While

            ' Closing the CryptoStream writes the final padded block, so it must run before
            ' fsOutput is closed. With a wrong key the padding check throws here, the method
            ' returns False, and the output file may hold partial data.
            csCryptoStream.Close()
            fsInput.Close()
            fsOutput.Close()
        Catch
            If Not IsNothing(fsInput) Then fsInput.Close()
            If Not IsNothing(fsOutput) Then fsOutput.Close()
            Return (False)
        End Try
        Return (True)

    End Function

#End Region


#Region "Restart Software"

    ''' <summary>
    ''' Starts the updater with one pipe-separated argument: "RESTART", the program path, "1", an
    ''' empty field, the program folder, the command line, then a closing "|". Commandline must not
    ''' contain "|", or it would split into more fields. The first updater name is preferred, and
    ''' the second is tried only if the first is absent. The running application is not closed here.
    ''' </summary>
    Public Function RestartApplication(ByVal DirProgram As String, _
                                       ByVal FileNameToRestart As String, _
                                       ByVal Commandline As String _
                                      ) As RestartApplication_ResultCode

        If Not gbActivated Then Return RestartApplication_ResultCode.NOTACTIVATED

        ' Controle op beschikbaarheid updater
        Dim lsFileUpdater As String = ""
        lsFileUpdater = "RALVORIA Updater.exe"
        If Not File.Exists(DirProgram & lsFileUpdater) Then
            lsFileUpdater = "RALVORIA UpdaterDT.exe"
        End If
        If Not File.Exists(DirProgram & lsFileUpdater) Then Return (RestartApplication_ResultCode.UpdaterNotAvailable)

        Try
            Process.Start( _
            DirProgram & lsFileUpdater, _
            "RESTART|" & DirProgram & FileNameToRestart & "|1|" & _
            "|" & DirProgram & "|" & Commandline & "|")
        Catch ex As Exception
            Return (RestartApplication_ResultCode.ErrorRestartingApplication)
        End Try

        Return (RestartApplication_ResultCode.OK)

    End Function

#End Region


    ''' <summary>
    ''' Loads the library's own texts 1 to 30 into a 51-element array and merges them with the fixed
    ''' translation file in ConfigurationFolder. Returns False, the function's default, unless the
    ''' table result is OK.
    ''' </summary>
    Public Function LoadTranslationText(ByVal ConfigurationFolder As String) As Boolean

        ' return is: True all ok
        '            is false reading/writing translationtable file failed

        Dim liMaxTranslations As Integer = 50

        ReDim gsTranslationTexts(liMaxTranslations)
        gsTranslationTexts(1) = "Filter for text:"
        gsTranslationTexts(2) = "In column:"
        gsTranslationTexts(3) = "Options:"
        gsTranslationTexts(4) = "Set filter"
        gsTranslationTexts(5) = "Close"
        gsTranslationTexts(6) = "Apply filter"
        gsTranslationTexts(7) = "equal to"
        gsTranslationTexts(8) = "unequal to"
        gsTranslationTexts(9) = "contains the text"
        gsTranslationTexts(10) = "does not contain the text"
        gsTranslationTexts(11) = "Reset filter"
        gsTranslationTexts(12) = "is not the text"
        gsTranslationTexts(13) = "is text"
        gsTranslationTexts(14) = "does not contain the text"
        gsTranslationTexts(15) = "contains the text"
        gsTranslationTexts(16) = "Stop filter"
        gsTranslationTexts(17) = "Remove last filter"
        gsTranslationTexts(18) = "Remove all filters"
        gsTranslationTexts(19) = "and"
        gsTranslationTexts(20) = "Filter: no filter applied to overview"
        gsTranslationTexts(21) = "Filter:"
        gsTranslationTexts(22) = "Are you sure to remove all filters?"
        ' Frontofficeapplications
        gsTranslationTexts(23) = "And"
        gsTranslationTexts(24) = "Or"
        gsTranslationTexts(25) = "Relation to previous:"
        gsTranslationTexts(26) = "or"
        ' Texts 27, 29 and 30 default to Dutch. The [CRLF] marker is expanded by SetText, and
        ' ReadOwnForms uses texts 29 and 30 as short labels.
        gsTranslationTexts(27) = "Het te tonen document is niet beschikbaar of kan niet getoond worden. Controleer de beschikbaarheid en probeer opnieuw.[CRLF][CRLF]Betreft:"
        gsTranslationTexts(28) = "en"
        gsTranslationTexts(29) = "Opmerking:"
        gsTranslationTexts(30) = "Toelichting:"

        ' Read and write translationtable file
        If ReadWriteTranslationTable(ConfigurationFolder, "RALVORIA General translation.dat", gsTranslationTexts).Result = ReadWriteTranslationTable_ResultCode.OK Then
        Else
            Exit Function
        End If

        LoadTranslationText = True

    End Function


    ''' <summary>
    ''' Creates the folder if missing, then checks write access by creating and deleting TEMP.TXT in
    ''' it. An existing TEMP.TXT there is overwritten and removed. Returns "OK",
    ''' "DOESNOTEXISTANDCANNOTBECREATED" or "COULDNOTWRITETO".
    ''' </summary>
    Public Function CheckDirectory(ByVal DirectoryToCheck As String) As String

        ' Check for write permission / existence of working directories
        Dim liFoutnummer As Integer = 0
        If Not Directory.Exists(DirectoryToCheck) Then
            On Error Resume Next
            Directory.CreateDirectory(DirectoryToCheck)
            On Error GoTo 0
        End If
        If Not Directory.Exists(DirectoryToCheck) Then
            Return ("DOESNOTEXISTANDCANNOTBECREATED")
        End If
        Dim FN As Integer
        On Error GoTo CheckDirectory_Error
        FN = FreeFile()
        FileOpen(FN, ProperPath(DirectoryToCheck) & "TEMP.TXT", OpenMode.Output)
        On Error GoTo 0
        If liFoutnummer = 0 Then
            FileClose(FN)
            On Error Resume Next
            File.Delete(ProperPath(DirectoryToCheck) & "TEMP.TXT")
            On Error GoTo 0
        Else
            Return ("COULDNOTWRITETO")
        End If
        Return ("OK")

' A failing FileOpen lands here, records the error and resumes at the line after FileOpen, which
' then returns COULDNOTWRITETO.
CheckDirectory_Error:
        liFoutnummer = 1
        Resume Next

    End Function

    ''' <summary>
    ''' Shared, so it uses no instance state and has no activation check. DeleteObject runs in
    ''' Finally, releasing the handle even when conversion throws.
    ''' </summary>
    Public Shared Function GetThumbnailOfDocument(ByVal fileName As String, ByVal width As Integer, ByVal height As Integer, ByVal options As GetThumbnailOfDocument_ThumbnailOptions) As System.Drawing.Bitmap
        Dim hBitmap As IntPtr = CreateThumbNailOfDocuments.GetHBitmap(System.IO.Path.GetFullPath(fileName), width, height, options)
        Try
            Return CreateThumbNailOfDocuments.GetBitmapFromHBitmap(hBitmap)
        Finally
            CreateThumbNailOfDocuments.DeleteObject(hBitmap)
        End Try
    End Function

    ''' <summary>
    ''' Joins pipe items for a message, with the last pair joined by TextToUseForAnd ("en" when
    ''' empty): "|a|b|c|" gives "a, b en c", and "|a|" gives "a".
    ''' </summary>
    Public Function SetFormatTextWithPipeForMessage(ByVal TextToEdit As String, _
                                                    ByVal TextToUseForAnd As String) As String

        If TextToEdit.StartsWith("|") Then TextToEdit = TextToEdit.Substring(1)
        If TextToEdit.EndsWith("|") Then TextToEdit = TextToEdit.Substring(0, TextToEdit.Length - 1)
        If TextToEdit.LastIndexOf("|") > -1 Then
            If IsNothing(TextToUseForAnd) OrElse TextToUseForAnd.Trim = "" Then TextToUseForAnd = "en"
            TextToEdit = TextToEdit.Substring(0, TextToEdit.LastIndexOf("|")) & _
                         " " & TextToUseForAnd & " " & _
                         TextToEdit.Substring(TextToEdit.LastIndexOf("|") + 1)
        End If
        TextToEdit = TextToEdit.Replace("|", ", ")
        Return (TextToEdit)

    End Function

#Region "Verify XML file against XSD file"
    'Get Every Error And Warning In The XML File
    Public Function ValidateXmlToXSD(ByVal XmlFile As String, ByVal XsdFile As String) As String()

        Dim thisXmlDocument As New System.Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities.
        thisXmlDocument.XmlResolver = Nothing
        Try
            thisXmlDocument.Load(XmlFile)
        Catch ex As Exception
            ' Both failure paths return two elements, with element 0 Nothing and the message at
            ' index 1.
            Dim ls(1) As String
            ls(1) = ex.Message
            Return (ls)
        End Try

        'The Add() Function Takes Two Parameters. The Namespace Of The Schema (Declared In The XsD 
        'File. The Name And Path Of The .XSD File.
        thisXmlDocument.Schemas.Add(Nothing, XsdFile)

        'Set Up Validation Event
        Dim validationHandler = New XmlValidationErrorBuilder()

        'Create Event For Validation
        Try
            thisXmlDocument.Validate(AddressOf validationHandler.ValidationEventHandler)
        Catch ex As Exception
            Dim ls(1) As String
            ls(1) = ex.Message
            Return (ls)
        End Try


        Return (validationHandler.GetErrors)
    End Function


#End Region


#Region "Method to determine color"
    ''' <summary>
    ''' Accepts "r,g,b", "r;g;b" or "r|g|b". Result is True only when all three parse and FromArgb
    ''' accepts them. A missing part or a value above 255 throws and leaves Result False and the
    ''' default Color.
    ''' </summary>
    Public Function GetColor(ByVal RGB As String, ByRef Result As Boolean) As System.Drawing.Color

        GetColor = Nothing
        Result = False

        Dim ls_Color As String = Replace(RGB, ";", "|")
        ls_Color = Replace(ls_Color, ",", "|")

        Dim r, g, b As Integer
        r = -1 : b = -1 : g = -1
        Try
            r = CInt(GetField(ls_Color, 1))
            g = CInt(GetField(ls_Color, 2))
            b = CInt(GetField(ls_Color, 3))
            If r > -1 And g > -1 And b > -1 Then
                GetColor = Color.FromArgb(r, g, b)
                Result = True
            End If
        Catch ex As Exception
        End Try


    End Function

#End Region

#Region "Functions for PicturesSelectionScreen"

    ''' <summary>
    ''' Selection exists only as panel back colour. Resetting gives each panel the flow panel's
    ''' colour, and non-panel controls are skipped.
    ''' </summary>
    Public Sub FlowLayoutPanelResetSelectedItems(ByRef flowPanel As FlowLayoutPanel)

        For i As Integer = 0 To flowPanel.Controls.Count - 1
            Dim pnl As System.Windows.Forms.Panel = Nothing
            Try
                pnl = CType(flowPanel.Controls(i), Panel)
                pnl.BackColor = flowPanel.BackColor
            Catch ex As Exception : End Try
        Next

    End Sub


    ''' <summary>
    ''' Positions are 0-based indexes into flowPanel.Controls, not the 1-based data index in the
    ''' panel names. ReDim to -1 yields an empty array when nothing is selected.
    ''' </summary>
    Public Sub FlowLayoutPanelGetSelectedItems(ByVal flowPanel As FlowLayoutPanel, _
                                               ByRef SelectedIndices As Integer(), _
                                               ByVal BackColorSelectedPanel As Color)

        Dim SelectedIndex As Integer = -1

        ReDim SelectedIndices(-1)

        For i As Integer = 0 To flowPanel.Controls.Count - 1
            Dim pnl As System.Windows.Forms.Panel = Nothing
            Try
                pnl = CType(flowPanel.Controls(i), Panel)
                If pnl.BackColor = BackColorSelectedPanel Then
                    SelectedIndex = SelectedIndex + 1
                    ReDim Preserve SelectedIndices(SelectedIndex)
                    SelectedIndices(SelectedIndex) = i
                End If
            Catch ex As Exception : End Try
        Next

    End Sub

    ''' <summary>
    ''' Supports range selection. Returns the first other panel that already has the selection
    ''' colour, or -1 if there is none. SelectedPanelNowIndex receives the clicked panel's position.
    ''' When both exist they are ordered so SelectedPanelNowIndex is the lower: previous 7 and
    ''' clicked 2 give 2 and 7, and so do previous 2 and clicked 7.
    ''' </summary>
    Public Function FlowLayoutPanelGetSelectedItemsDuringSelection(ByRef flowPanel As FlowLayoutPanel, _
                                                                   ByVal SelectedPanelNow As String, _
                                                                   ByRef SelectedPanelNowIndex As Integer, _
                                                                   ByVal BackColorSelectedPanel As Color) As Integer

        ' Determine index currently selected panel
        SelectedPanelNowIndex = -1
        For i As Integer = 0 To flowPanel.Controls.Count - 1
            Dim pnl As System.Windows.Forms.Panel = Nothing
            Try
                pnl = CType(flowPanel.Controls(i), Panel)
                If pnl.Name.ToString = SelectedPanelNow Then
                    SelectedPanelNowIndex = i : Exit For
                End If
            Catch ex As Exception : End Try
        Next

        FlowLayoutPanelGetSelectedItemsDuringSelection = -1

        ' Is there already a selected panel?
        For i As Integer = 0 To flowPanel.Controls.Count - 1
            Dim pnl As System.Windows.Forms.Panel = Nothing
            Try
                pnl = CType(flowPanel.Controls(i), Panel)
                If pnl.BackColor = BackColorSelectedPanel Then
                    If Not SelectedPanelNowIndex = i Then
                        FlowLayoutPanelGetSelectedItemsDuringSelection = i : Exit For
                    End If
                End If
            Catch ex As Exception : End Try
        Next

        ' Determine from and to
        If Not FlowLayoutPanelGetSelectedItemsDuringSelection = -1 AndAlso Not SelectedPanelNowIndex = -1 Then
            If SelectedPanelNowIndex > FlowLayoutPanelGetSelectedItemsDuringSelection Then
                Dim liHulp As Integer = SelectedPanelNowIndex
                SelectedPanelNowIndex = FlowLayoutPanelGetSelectedItemsDuringSelection
                FlowLayoutPanelGetSelectedItemsDuringSelection = liHulp
            End If
        End If

    End Function

    ''' <summary>
    ''' Selects the inclusive range, swapping the ends if reversed. Indexes past the control count
    ''' throw inside the Try and are skipped.
    ''' </summary>
    Public Sub FlowLayoutPanelSelectRangeOfItems(ByRef flowPanel As FlowLayoutPanel, _
                                                 ByVal SelectedPanelFrom As Integer, _
                                                 ByVal SelectedPanelTo As Integer, _
                                                 ByVal BackColorSelectedPanel As Color)

        If SelectedPanelFrom > SelectedPanelTo Then
            Dim liHulp As Integer = SelectedPanelFrom
            SelectedPanelFrom = SelectedPanelTo
            SelectedPanelTo = liHulp
        End If

        For i As Integer = SelectedPanelFrom To SelectedPanelTo
            Dim pnl As System.Windows.Forms.Panel = Nothing
            Try
                pnl = CType(flowPanel.Controls(i), Panel)
                pnl.BackColor = BackColorSelectedPanel
            Catch ex As Exception : End Try
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Reads every EigenFormulier_*.INI in the folder into FormulierData, 1-based, with
    ''' NrFormulierData as the last index and element 0 unused. A form is dropped when General/Name
    ''' is empty, when its Show flag for the current mode is "0", or when it ends up with no
    ''' questions. When the folder is empty or missing the sub exits before resetting anything, so
    ''' the caller's previous values remain.
    ''' </summary>
    Public Sub ReadOwnForms(ByVal DirConfigCentraal As String, ByRef NrFormulierData As Integer, _
                            ByRef FormulierData As StandaardFormulier(), ByVal ModusVoorbereiding As Boolean, _
                            Optional ByVal ListOfOwnForms As String = "")

        If DirConfigCentraal = "" OrElse Not Directory.Exists(DirConfigCentraal) Then Exit Sub

        NrFormulierData = 0

        Dim lsData As String
        Dim ch_sleutelnaam As String

        Dim lb_toon As Boolean = True

        ReDim FormulierData(NrFormulierData)

        If Not gbActivated Then Exit Sub

        ' List entries may be separated by "#" or "|". The list is wrapped in pipes so each name
        ' is matched whole, with or without ".ini" and ignoring case. Example:
        ' "EigenFormulier_A#EigenFormulier_B.ini" becomes
        ' "|EigenFormulier_A|EigenFormulier_B.ini|".
        If Not ListOfOwnForms = "" Then
            ListOfOwnForms = ListOfOwnForms.Replace("#", "|")
            If Not ListOfOwnForms.StartsWith("|") Then ListOfOwnForms = "|" & ListOfOwnForms
            If Not ListOfOwnForms.EndsWith("|") Then ListOfOwnForms = ListOfOwnForms & "|"
        End If

        ' As in the standard-text dialog, DirConfigCentraal needs a trailing backslash or
        ' GetDirectoryName returns its parent and the forms are searched for there.
        Dim lsDir As String = Path.GetDirectoryName(DirConfigCentraal)
        Dim dirInfo As New DirectoryInfo(lsDir)
        Dim liFotoNr As Integer
        Dim FilesToAttach As FileInfo() = dirInfo.GetFiles("EigenFormulier_*.INI", SearchOption.TopDirectoryOnly)

        If FilesToAttach.Length > 0 Then

            For liFotoNr = 1 To FilesToAttach.Length
                lb_toon = True
                If Not ListOfOwnForms = "" Then
                    lb_toon = False
                    lsData = FilesToAttach(liFotoNr - 1).Name
                    If Not lsData = "" AndAlso lsData.ToLower.EndsWith(".ini") Then lsData = lsData.Substring(0, lsData.Length - 4)
                    If ListOfOwnForms.ToLower.IndexOf("|" & lsData.ToLower & "|") > -1 Or _
                        ListOfOwnForms.ToLower.IndexOf("|" & FilesToAttach(liFotoNr - 1).Name.ToLower & "|") > -1 Then
                        lb_toon = True
                    End If
                End If
                If lb_toon Then
                    lsData = FilesToAttach(liFotoNr - 1).Name
                    lsData = lsData.Substring(lsData.IndexOf("_") + 1)
                    Dim IniFileWithStandardForms As New iniFile(FilesToAttach(liFotoNr - 1).FullName)
                    Dim sectionname As String = IniFileWithStandardForms.GetString("General", "Name", "")
                    Dim lsShowForm As String = "1"
                    If ModusVoorbereiding Then
                        lsShowForm = IniFileWithStandardForms.GetString("General", "ShowWvb", "1")
                    Else
                        lsShowForm = IniFileWithStandardForms.GetString("General", "ShowInv", "1")
                    End If
                    ' ShowWvb decides in preparation mode and ShowInv otherwise. Both default to
                    ' "1", so a form is shown unless its flag is "0".
                    If Not sectionname = "" And Not lsShowForm = "0" Then

                        sectionname = sectionname.Replace("|", " ")
                        NrFormulierData = NrFormulierData + 1
                        ReDim Preserve FormulierData(NrFormulierData)
                        FormulierData(NrFormulierData).Volgnummer = NrFormulierData
                        FormulierData(NrFormulierData).Naam = sectionname

                        ' Naam / Type formulier
                        FormulierData(NrFormulierData).NaamLang = IniFileWithStandardForms.GetString("General", "NameLong", "").Replace("|", " ")
                        If FormulierData(NrFormulierData).NaamLang = "" Then FormulierData(NrFormulierData).NaamLang = sectionname


                        FormulierData(NrFormulierData).NaamFile = FilesToAttach(liFotoNr - 1).Name

                        FormulierData(NrFormulierData).NEN2991 = "0"
                        If IniFileWithStandardForms.GetString("General", "NEN2991", "0") = "1" Then
                            FormulierData(NrFormulierData).NEN2991 = "1"
                        End If



                        Dim liValue As Integer = -1
                        On Error Resume Next
                        liValue = CInt(IniFileWithStandardForms.GetString("LayoutGrid", _
                                                                   "Vraag", "30"))
                        ' A value of -1 is stored as 0.
                        If liValue = -1 Then liValue = 0
                        FormulierData(NrFormulierData).OpmaakVraag = liValue
                        liValue = -1
                        liValue = CInt(IniFileWithStandardForms.GetString("LayoutGrid", _
                                                                   "Aanwezig", "0"))
                        If liValue = -1 Then liValue = 0
                        FormulierData(NrFormulierData).OpmaakAanwezig = liValue
                        liValue = -1
                        liValue = CInt(IniFileWithStandardForms.GetString("LayoutGrid", _
                                                                   "Locatie", "0"))
                        If liValue = -1 Then liValue = 0
                        FormulierData(NrFormulierData).OpmaakLocatie = liValue
                        liValue = -1
                        liValue = CInt(IniFileWithStandardForms.GetString("LayoutGrid", _
                                                                   "Antwoord", "50"))
                        If liValue = -1 Then liValue = 0
                        FormulierData(NrFormulierData).OpmaakAntwoord = liValue
                        liValue = -1
                        liValue = CInt(IniFileWithStandardForms.GetString("LayoutGrid", _
                                                                   "NaderOnderzoek", "17"))
                        If liValue = -1 Then liValue = 0
                        FormulierData(NrFormulierData).OpmaakNaderOnderzoek = liValue
                        lsData = IniFileWithStandardForms.GetString("LayoutGrid", "ToonButtonDirectInvullenDefaultAntwoorden", "0")
                        FormulierData(NrFormulierData).ToonButtonDirectInvullenDefaultAntwoorden = lsData

                        On Error Resume Next
                        FormulierData(NrFormulierData).LabelVraag = IniFileWithStandardForms.GetString("LayoutFormulier", "LabelVraag", "")
                        FormulierData(NrFormulierData).lblAanwezig = IniFileWithStandardForms.GetString("LayoutFormulier", "LabelAanwezig", "")
                        FormulierData(NrFormulierData).lblVoorkomenIn = IniFileWithStandardForms.GetString("LayoutFormulier", "LabelVoorkomenIn", "")
                        FormulierData(NrFormulierData).lblAntwoord = IniFileWithStandardForms.GetString("LayoutFormulier", "LabelAntwoord", "")
                        FormulierData(NrFormulierData).lblAanvullendOnderzoek = IniFileWithStandardForms.GetString("LayoutFormulier", "LabelAanvullendOnderzoek", "")

                        ' Defaultsets
                        FormulierData(NrFormulierData).NrDefaultSets = 0
                        ReDim FormulierData(NrFormulierData).DefaultSets(FormulierData(NrFormulierData).NrDefaultSets)
                        ReDim FormulierData(NrFormulierData).DefaultSetsVraagOmVervangenAlIngevulde(FormulierData(NrFormulierData).NrDefaultSets)
                        Dim liTeller As Integer = 0
                        Do
                            liTeller = liTeller + 1
                            lsData = IniFileWithStandardForms.GetString("DefaultSets", "Set" & liTeller.ToString, "")
                            If IsNothing(lsData) OrElse lsData.Trim = "" Then Exit Do
                            FormulierData(NrFormulierData).NrDefaultSets = FormulierData(NrFormulierData).NrDefaultSets + 1
                            ReDim Preserve FormulierData(NrFormulierData).DefaultSets(FormulierData(NrFormulierData).NrDefaultSets)
                            FormulierData(NrFormulierData).DefaultSets(FormulierData(NrFormulierData).NrDefaultSets) = lsData
                            ReDim Preserve FormulierData(NrFormulierData).DefaultSetsVraagOmVervangenAlIngevulde(FormulierData(NrFormulierData).NrDefaultSets)
                            FormulierData(NrFormulierData).DefaultSetsVraagOmVervangenAlIngevulde(FormulierData(NrFormulierData).NrDefaultSets) = _
                                IniFileWithStandardForms.GetString("DefaultSets", "Set" & liTeller.ToString & "VraagOmVervangenAlIngevulde", "0")

                        Loop
                        ' A single default set counts as none. NrDefaultSets drops back to 0, so
                        ' questions then store the plain Default value instead of a "#" list. The
                        ' arrays still hold element 1.
                        If FormulierData(NrFormulierData).NrDefaultSets = 1 Then FormulierData(NrFormulierData).NrDefaultSets = 0

                        ' 21-06-2013
                        ' Categorieen
                        FormulierData(NrFormulierData).nrData = 0
                        Dim lsCategorieen As String = IniFileWithStandardForms.GetString("Categorien", "Categorie1", "")
                        If Not String.IsNullOrEmpty(lsCategorieen) Then
                            ' Categorien becomes "Vragen zonder Categorie|" followed by
                            ' Categorie1, Categorie2 and so on, each ending in "|", up to the
                            ' first missing key. Questions without a Categorie key store "0" in
                            ' their categorie field.
                            Dim CategorieenReturn As String = "Vragen zonder Categorie" & "|" & lsCategorieen & "|"

                            Dim liNrCategorie As Integer = 2
                            Dim lsCategorie As String = IniFileWithStandardForms.GetString("Categorien", "Categorie" & liNrCategorie.ToString, "")
                            Do Until lsCategorie = ""
                                CategorieenReturn = CategorieenReturn & lsCategorie & "|"
                                liNrCategorie = liNrCategorie + 1
                                lsCategorie = IniFileWithStandardForms.GetString("Categorien", "Categorie" & liNrCategorie.ToString, "")
                            Loop
                            FormulierData(NrFormulierData).Categorien = CategorieenReturn
                        Else
                            FormulierData(NrFormulierData).Categorien = ""
                        End If

                        ' Unieke code
                        FormulierData(NrFormulierData).UniekeCode = IniFileWithStandardForms.GetString("General", "UniekeCode", "")


                        ' Questions are read from sections Vraag1, Vraag2 and so on. The loop ends
                        ' at the first section without a Vraag text, so a gap in the numbering
                        ' hides every later question. A question without a Variabele is skipped
                        ' but does not end the loop. Each kept question becomes one pipe record
                        ' with 23 fields in this fixed order: Vraag, Variabele, Type, Keuzes,
                        ' VraagAanvullendOnderzoek, VraagVoorkomenIn, VraagVoorkomenInKeuzes,
                        ' VraagAanwezig, VerplWvb, VerplInv, VerplRap, defaults, Categorie,
                        ' VraagLang, ToonOpmerkingen, LabelOpmerkingen, MultiSelect,
                        ' ToonToelichtingen, LabelToelichtingen, StandaardTekstenOpmerkingen,
                        ' StandaardTekstenToelichtingen, InformatieToelichtingen,
                        ' InformatieOpmerkingen. Inserting a field shifts every later position.
                        Dim liVraag As Integer = 0
                        Do Until 1 = 2
                            liVraag = liVraag + 1
                            ' Pipes in Vraag and Variabele become spaces so they cannot split the
                            ' record. Values appended later without that Replace (Categorie,
                            ' VraagLang, the labels, the standard texts and the Informatie keys)
                            ' must not contain "|", or every following field shifts.
                            lsData = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Vraag", "").Replace("|", " ")
                            ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Variabele", "").Replace("|", " ")
                            If lsData = "" Then Exit Do
                            If Not ch_sleutelnaam = "" Then
                                lsData = lsData & "|"
                                lsData = lsData & ch_sleutelnaam & "|"
                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Type", "1")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "2" And Not ch_sleutelnaam = "3" Then
                                    ch_sleutelnaam = "1"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"
                                lsData = lsData & IniFileWithStandardForms.GetStringFull("Vraag" & CStr(liVraag), "Keuzes", "").Replace("|", " ") & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VraagAanvullendOnderzoek", "1")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "1"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VraagVoorkomenIn", "0")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"
                                lsData = lsData & IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VraagVoorkomenInKeuzes", "").Replace("|", " ") & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VraagAanwezig", "0")
                                If Not ch_sleutelnaam = "2" And Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"
                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VerplWvb", "0")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"
                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VerplInv", "0")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"
                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "VerplRap", "0")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"
                                ' 09-03-2015
                                ch_sleutelnaam = ""
                                Dim lsDefault As String = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Default", "")
                                If lsDefault = "" Then
                                    lsDefault = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Default1", "")
                                End If
                                ' With more than one default set, the defaults field holds one
                                ' value per set, each followed by "#". A missing DefaultN falls
                                ' back to Default (for set 1 only) and then to lsDefault. Example:
                                ' two sets, Default1 "Ja", no Default2 and no Default gives
                                ' "Ja#Ja#".
                                If FormulierData(NrFormulierData).NrDefaultSets > 1 Then
                                    For li_DEF As Integer = 1 To FormulierData(NrFormulierData).NrDefaultSets
                                        Dim lsDEF As String = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Default" & li_DEF.ToString, "")
                                        If li_DEF = 1 AndAlso lsDEF = "" Then
                                            lsDEF = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Default", "")
                                        End If
                                        If lsDEF = "" Then
                                            lsDEF = lsDefault
                                        End If
                                        ch_sleutelnaam = ch_sleutelnaam & lsDEF & "#"
                                    Next
                                Else
                                    ch_sleutelnaam = lsDefault
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"

                                ' 21-06-2013 categorieen
                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "Categorie", "")
                                If Not String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    lsData = lsData & ch_sleutelnaam & "|"
                                Else
                                    lsData = lsData & "0|"
                                End If

                                ch_sleutelnaam = IniFileWithStandardForms.GetStringFull("Vraag" & CStr(liVraag), "VraagLang", "")
                                If Not String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    lsData = lsData & ch_sleutelnaam & "|"
                                Else
                                    lsData = lsData & "|"
                                End If

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "ToonOpmerkingen", "0")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "LabelOpmerkingen", "")
                                ' 09-03-2015
                                Dim lsTextOpmerking As String = ""
                                If String.IsNullOrEmpty(ch_sleutelnaam) Then ch_sleutelnaam = ""
                                ' Long labels are shortened. A label over 25 characters that is
                                ' wider than 350 pixels in 11.25-point Microsoft Sans Serif is
                                ' replaced by translation text 29. The original text, without a
                                ' trailing colon, is put in front of InformatieOpmerkingen. The
                                ' length test avoids measuring short labels.
                                If Not ch_sleutelnaam = "" AndAlso ch_sleutelnaam.Length > 25 Then
                                    On Error Resume Next
                                    ' The form is only used to get a Graphics for measuring and is
                                    ' never shown.
                                    Dim Title As New System.Windows.Forms.Form()

                                    Dim formGraphics As System.Drawing.Graphics
                                    formGraphics = Title.CreateGraphics()
                                    Dim mySize As SizeF = formGraphics.MeasureString(ch_sleutelnaam, New Font("Microsoft Sans Serif", 11.25!))
                                    If mySize.Width > 350 Then
                                        lsTextOpmerking = ch_sleutelnaam
                                        If lsTextOpmerking.EndsWith(":") Then
                                            lsTextOpmerking = lsTextOpmerking.Substring(0, lsTextOpmerking.Length - 1)
                                        End If
                                        ' Reads gsTranslationTexts(29), so LoadTranslationText
                                        ' should have run before ReadOwnForms.
                                        ch_sleutelnaam = SetText(29, gsTranslationTexts(29), "0")
                                    End If
                                    formGraphics.Dispose()
                                    Title.Dispose()
                                    On Error GoTo 0
                                End If
                                If Not String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    lsData = lsData & ch_sleutelnaam & "|"
                                Else
                                    lsData = lsData & "|"
                                End If

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "MultiSelect", "1")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "1"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "ToonToelichtingen", "0")
                                If Not ch_sleutelnaam = "1" And Not ch_sleutelnaam = "0" Then
                                    ch_sleutelnaam = "0"
                                End If
                                lsData = lsData & ch_sleutelnaam & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "LabelToelichtingen", "")
                                ' 09-03-2015
                                Dim lsTextToelichtingen As String = ""
                                If String.IsNullOrEmpty(ch_sleutelnaam) Then ch_sleutelnaam = ""
                                ' Same shortening as for LabelOpmerkingen, using translation text
                                ' 30. The original text goes in front of InformatieToelichtingen.
                                If Not ch_sleutelnaam = "" AndAlso ch_sleutelnaam.Length > 25 Then
                                    On Error Resume Next
                                    Dim Title As New System.Windows.Forms.Form()

                                    Dim formGraphics As System.Drawing.Graphics
                                    formGraphics = Title.CreateGraphics()
                                    Dim mySize As SizeF = formGraphics.MeasureString(ch_sleutelnaam, New Font("Microsoft Sans Serif", 11.25!))
                                    If mySize.Width > 350 Then
                                        lsTextToelichtingen = ch_sleutelnaam
                                        If lsTextToelichtingen.EndsWith(":") Then
                                            lsTextToelichtingen = lsTextToelichtingen.Substring(0, lsTextToelichtingen.Length - 1)
                                        End If
                                        ch_sleutelnaam = SetText(30, gsTranslationTexts(30), "0")
                                    End If
                                    formGraphics.Dispose()
                                    Title.Dispose()
                                    On Error GoTo 0
                                End If
                                If Not String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    lsData = lsData & ch_sleutelnaam & "|"
                                Else
                                    lsData = lsData & "|"
                                End If

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "StandaardTekstenOpmerkingen", "")
                                lsData = lsData & ch_sleutelnaam & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "StandaardTekstenToelichtingen", "")
                                lsData = lsData & ch_sleutelnaam & "|"

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "InformatieToelichtingen", "")
                                ' 09-03-2015
                                If String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    ch_sleutelnaam = ""
                                End If
                                If Not lsTextToelichtingen = "" Then
                                    If Not ch_sleutelnaam = "" Then
                                        ch_sleutelnaam = lsTextToelichtingen & vbCrLf & ch_sleutelnaam
                                    Else
                                        ch_sleutelnaam = lsTextToelichtingen
                                    End If
                                End If
                                If Not String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    lsData = lsData & ch_sleutelnaam & "|"
                                Else
                                    lsData = lsData & "|"
                                End If

                                ch_sleutelnaam = IniFileWithStandardForms.GetString("Vraag" & CStr(liVraag), "InformatieOpmerkingen", "")
                                ' 09-03-2015
                                If String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    ch_sleutelnaam = ""
                                End If
                                If Not lsTextOpmerking = "" Then
                                    If Not ch_sleutelnaam = "" Then
                                        ch_sleutelnaam = lsTextOpmerking & vbCrLf & ch_sleutelnaam
                                    Else
                                        ch_sleutelnaam = lsTextOpmerking
                                    End If
                                End If
                                If Not String.IsNullOrEmpty(ch_sleutelnaam) Then
                                    lsData = lsData & ch_sleutelnaam & "|"
                                Else
                                    lsData = lsData & "|"
                                End If

                                FormulierData(NrFormulierData).nrData = FormulierData(NrFormulierData).nrData + 1
                                ReDim Preserve FormulierData(NrFormulierData).Data(FormulierData(NrFormulierData).nrData)
                                FormulierData(NrFormulierData).Data(FormulierData(NrFormulierData).nrData) = lsData

                            End If
                        Loop

                        ' A form without questions is removed again by lowering the count and
                        ' shrinking the array.
                        If FormulierData(NrFormulierData).nrData = 0 Then
                            NrFormulierData = NrFormulierData - 1
                            ReDim Preserve FormulierData(NrFormulierData)
                        End If

                    End If
                End If

            Next

        End If

    End Sub

#Region "Start Form"


    ''' <summary>
    ''' Places the form at the top-left of the saved screen. A stored index beyond the current
    ''' screen count, or a non-numeric one, falls back to the first entry of Screen.AllScreens.
    ''' </summary>
    Public Sub StartUpPositionFormSet(ByRef lsForm As Form, ByVal NameOfForm As String, ByRef Inifile As String)

        If Not gbActivated Then Exit Sub

        Dim IniFileWithStandardForms As New iniFile(Inifile)
        ' Read last size of screen
        Dim lihulp As Integer = 0
        Try
            lihulp = IniFileWithStandardForms.GetString("PositionScreens", NameOfForm, "0")
        Catch ex As Exception : End Try
        If lihulp > (Screen.AllScreens.Count - 1) Then lihulp = 0

        Dim screen_var As Screen = Screen.AllScreens(lihulp)
        With lsForm
            .StartPosition = FormStartPosition.Manual
            .Location = screen_var.Bounds.Location
        End With
        IniFileWithStandardForms = Nothing

    End Sub

    ''' <summary>
    ''' Screen.FromControl gives the screen holding the largest part of the form, matched here by
    ''' DeviceName.
    ''' </summary>
    Public Sub StartUpPositionFormSave(ByRef lsForm As Form, ByVal NameOfForm As String, ByRef Inifile As String)

        If Not gbActivated Then Exit Sub

        Dim liScreen As Integer = 0
        For i As Integer = 0 To Screen.AllScreens.Length - 1
            If Screen.AllScreens(i).DeviceName.ToString = Screen.FromControl(lsForm).DeviceName.ToString Then
                liScreen = i : Exit For
            End If
        Next
        Dim IniFileWithStandardForms As New iniFile(Inifile)
        ' Save current screen index
        IniFileWithStandardForms.WriteString("PositionScreens", NameOfForm, liScreen.ToString)
        IniFileWithStandardForms = Nothing
    End Sub

    Public Function StartUpPositionFormGetIndex(ByVal lsForm As Form) As Integer
        If Not gbActivated Then Return (0)

        Dim liScreen As Integer = 0
        For i As Integer = 0 To Screen.AllScreens.Length - 1
            If Screen.AllScreens(i).DeviceName.ToString = Screen.FromControl(lsForm).DeviceName.ToString Then
                liScreen = i : Exit For
            End If
        Next

        Return liScreen

    End Function

    ''' <summary>
    ''' The stored index is returned without checking it against the current screens.
    ''' </summary>
    Public Function StartUpPositionFormGetIndexFromIni(ByVal NameOfForm As String, ByVal iniFile As String) As Integer
        If Not gbActivated Then Return (0)

        Dim IniFileWithStandardForms As New iniFile(iniFile)
        ' Read last screen index
        Dim Index As Integer = 0
        Try
            Index = IniFileWithStandardForms.GetString("PositionScreens", NameOfForm, "0")
        Catch ex As Exception : End Try
        Return (Index)

    End Function


    ''' <summary>
    ''' Smallest width and smallest height are taken separately and may come from different screens:
    ''' 1920 x 1080 with 1280 x 1200 gives 1280 x 1080.
    ''' </summary>
    Public Function StartUpPositionFormGetSmallestScreen() As Size

        Dim liSize As Size = Nothing

        Dim liWidth As Integer = 999999
        Dim liHeight As Integer = 999999
        For i As Integer = 0 To Screen.AllScreens.Length - 1
            If Screen.AllScreens(i).Bounds.Width < liWidth Then liWidth = Screen.AllScreens(i).Bounds.Width
            If Screen.AllScreens(i).Bounds.Height < liHeight Then liHeight = Screen.AllScreens(i).Bounds.Height
        Next

        liSize.Width = liWidth
        liSize.Height = liHeight

        Return (liSize)

    End Function

#End Region

#Region "Create Calendarfile iCal in Nederlandse Windows"
    ''' <summary>
    ''' Writes &lt;CalendarFileName&gt;.ics in the temp folder. On success CalendarFileName is
    ''' replaced by the full path and "OK" is returned; otherwise the result is a Dutch error text.
    ''' The begin and end text is parsed with the current culture.
    ''' </summary>
    Public Function CreateIcalCalendarFile(ByRef CalendarFileName As String, _
                                           ByVal BeginDate As String, _
                                           ByVal EndDate As String, _
                                           ByVal Location As String, _
                                           ByVal Summary As String, _
                                           ByVal Description As String, _
                                           ByVal ReminderMinute As String _
                                          ) As String

        Dim sBuilder As New System.Text.StringBuilder()

        ' T and Z are not .NET format specifiers, so they are written literally. Together with
        ' ToUniversalTime this gives the iCalendar UTC form, for example 20240101T090000Z.
        Dim FORMAT_STR As String = "yyyyMMddTHHmmssZ"

        If Not gbActivated Then Return ("Bibliotheek niet geactiveerd")


        ' 05-11-2013

        Dim nowTest As String = ""
        Dim da_begindatum As DateTime = Nothing
        Dim da_einddatum As DateTime = Nothing

        Try
            Dim daNow As DateTime = System.DateTime.Now
            daNow = daNow.ToUniversalTime()
            nowTest = daNow.ToString(FORMAT_STR)
            da_begindatum = Convert.ToDateTime(BeginDate)
            da_einddatum = Convert.ToDateTime(EndDate)
        Catch ex As Exception
            Return "Fout in datums: " & ex.Message
        End Try
        If nowTest = "" OrElse IsNothing(da_begindatum) OrElse IsNothing(da_einddatum) Then Return "Fout in datums"

        Try
            Dim fStream As New FileStream(Path.GetTempPath & CalendarFileName & ".ics", FileMode.Create)
            Dim sWriter As New StreamWriter(fStream, System.Text.Encoding.Default)

            sWriter.WriteLine("BEGIN:VCALENDAR")
            sWriter.WriteLine("PRODID:-//Compnay Inc//Product Application//EN")
            sWriter.WriteLine("VERSION:2.0")
            sWriter.WriteLine("METHOD:PUBLISH")
            sWriter.WriteLine("BEGIN:VEVENT")
            sWriter.WriteLine("DTSTART:" & da_begindatum.ToUniversalTime().ToString(FORMAT_STR))
            sWriter.WriteLine("DTEND:" & da_einddatum.ToUniversalTime().ToString(FORMAT_STR))
            sWriter.WriteLine("DTSTAMP:" & nowTest)
            sWriter.WriteLine("UID:" & Guid.NewGuid.ToString())
            sWriter.WriteLine("CREATED:" & nowTest)
            ' "\n" is the iCalendar escape for a line break, so it is written as the two
            ' characters backslash and n.
            Description = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 3.2//EN"">\n<HTML>\n<HEAD>\n<META NAME=""Generator"" " & _
                          "CONTENT=""MS Exchange Server verion 08.00.0681.000"">\n" & _
                          "<TITLE></TITLE>\n</HEAD>\n<BODY>\n<!-- Converted from text/rtf format -->\n\n" & _
                          "<P DIR=LTR><SPAN LANG=""nl""><FONT SIZE=2 FACE=""Arial"">" & Description
            Description = Description & "</FONT></SPAN></P>\n\n</BODY>\n</HTML>"
            sWriter.WriteLine("X-ALT-DESC;FMTTYPE=text/html:" & Description)
            sWriter.WriteLine("LAST-MODIFIED:" & nowTest)
            sWriter.WriteLine("LOCATION:" & Location)
            sWriter.WriteLine("SEQUENCE:0")
            sWriter.WriteLine("STATUS:CONFIRMED")
            sWriter.WriteLine("SUMMARY:" & Summary)
            sWriter.WriteLine("TRANSP:OPAQUE")
            ' 29-08-2013
            ' Check afstaan herinnering
            If Not String.IsNullOrEmpty(ReminderMinute) AndAlso Not ReminderMinute = "0" Then
                sWriter.WriteLine("BEGIN:VALARM")
                sWriter.WriteLine("ACTION:DISPLAY")
                sWriter.WriteLine("DESCRIPTION:REMINDER")
                sWriter.WriteLine("TRIGGER:-PT" & ReminderMinute & "M")
                sWriter.WriteLine("END:VALARM")
            End If
            sWriter.WriteLine("END:VEVENT")
            sWriter.WriteLine("END:VCALENDAR")

            sWriter.Close()
        Catch ex As Exception
            Return "Fout bij aanmaken kalenderbestand: " & ex.Message
        End Try


        CalendarFileName = Path.GetTempPath & CalendarFileName & ".ics"

        Return ("OK")

    End Function

#End Region

#Region "Set antwoord schatting bemonsterd volume luchtmonsters"

    ''' <summary>
    ''' Estimated sample volume: the average of start and end flow times the minutes sampled,
    ''' rounded to one decimal and labelled "liter", so flows must be in litres per minute. Example:
    ''' 2.0 and 3.0 over 90 minutes gives 2.5 x 90 = 225. TekstOnbekend stays when a flow is 0 or
    ''' less, the end is before the start, or the result is 0.
    ''' </summary>
    Public Sub SetBemonsterdVolumeLuchtmonsters(ByRef LabelAntwoord As Label, _
                                                ByVal StartDebiet As Decimal, _
                                                ByVal EindDebiet As Decimal, _
                                                ByVal StartTijd As DateTime, _
                                                ByVal EindTijd As DateTime, _
                                                ByVal TekstOnbekend As String _
                                               )

        LabelAntwoord.Text = TekstOnbekend
        If StartDebiet <= 0 Or EindDebiet <= 0 Then Exit Sub

        Dim liSampleTime As Double = -1

        Try
            ' Both times are cut to whole minutes before subtracting. The first DateDiff is the
            ' fallback if the truncation throws.
            Dim da_START As Date = New Date(StartTijd.Year, StartTijd.Month, StartTijd.Day, StartTijd.Hour, StartTijd.Minute, 0)
            Dim da_EIND As Date = New Date(EindTijd.Year, EindTijd.Month, EindTijd.Day, EindTijd.Hour, EindTijd.Minute, 0)
            liSampleTime = DateDiff(DateInterval.Minute, StartTijd, EindTijd)
            liSampleTime = DateDiff(DateInterval.Minute, da_START, da_EIND)
        Catch ex As Exception : End Try

        If liSampleTime < 0 Then Exit Sub

        Dim DebietMonster As Double = -1

        Try
            DebietMonster = (EindDebiet + StartDebiet) / 2
            DebietMonster = DebietMonster * liSampleTime
            DebietMonster = CDbl(Format(DebietMonster, "0.0"))
        Catch ex As Exception : End Try

        If DebietMonster > 0 Then
            Try
                LabelAntwoord.Text = DebietMonster & " liter"
            Catch ex As Exception : End Try
        End If

    End Sub

#End Region

    'Gets the size of a folder passed to it (DirPath) in bytes.
    'The second parameter determines if the size reported 
    'back includes the size of any sub-folders in the passed
    'folder. 

    Public Function GetFolderSize(ByVal DirPath As String, _
                                  Optional ByVal IncludeSubFolders As Boolean = True) As Long

        Dim DirInfo As New DirectoryInfo(DirPath)
        Dim fiFile As FileInfo
        Dim SubDirInfo As DirectoryInfo
        Dim TempSize As Long

        ' An error, such as access denied, ends the count for this folder; the partial sum is
        ' returned and the parent keeps adding.
        Try
            For Each fiFile In DirInfo.GetFiles
                TempSize = TempSize + fiFile.Length
            Next

            If IncludeSubFolders Then
                For Each SubDirInfo In DirInfo.GetDirectories
                    TempSize = TempSize + GetFolderSize(SubDirInfo.FullName, True)
                Next
            End If
        Catch ex As Exception : End Try

        Return TempSize
    End Function

#End Region

End Class

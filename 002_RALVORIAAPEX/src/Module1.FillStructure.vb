' Reads a bar-delimited text project file into the caller's ApeX data structures, and reshapes
' that result for the 2.0 layout. FillStructureFromASBFile checks activation and the file, splits
' the text into CRLF-separated lines, and finds each record by its leading number and bar, such as
' "0|" or "13|". One-off records fill the project, location, owner, inventory, order, client, desk
' research and verification structures. Repeating records are appended to 1-based arrays whose
' element 0 stays unused. Photo lines are collected first and later matched by key through
' APEXAddPhotoRecord, which also receives the additional-files list shared by every such call.
' FillStructureFromASBFileV20 calls the first function and, only when it succeeds, moves the
' location and inventory into the 2.0 shapes.
Imports System.IO
Imports System.Text
Partial Module Module1
    Public Function FillStructureFromASBFile(ByVal FileToConvert As String,
                                            ByVal TypeOfDataStorage As RALVORIA_ApeX_Functions.TypeOfDataStorage,
                                            ByVal ProjectFolder As String,
                                            ByRef lsAPRDataProject As RALVORIA_ApeX_Functions.APRDataStructure_Project,
                                            ByRef lsAPRDataLocation As RALVORIA_ApeX_Functions.APRDataStructure_Location,
                                            ByRef lsAPRDataOwner As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData,
                                            ByRef NrPreviousInventories As Integer,
                                            ByRef lsAPRDataPrevInventories() As RALVORIA_ApeX_Functions.APRDataStructure_PreviousInventory,
                                            ByRef lsAPRDataInventory As RALVORIA_ApeX_Functions.APRDataStructure_Inventory,
                                            ByRef lsAPRDataOrder As RALVORIA_ApeX_Functions.APRDataStructure_OrderInformation,
                                            ByRef lsAPRDataClient As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData,
                                            ByRef APRDataDeskresearch As RALVORIA_ApeX_Functions.APRDataStructure_Deskresearch,
                                            ByRef NrDeskResearchSources As Integer,
                                            ByRef APRDataDeskResearchSources() As RALVORIA_ApeX_Functions.APRDataStructure_DeskResearchSources,
                                            ByRef NrInterviews As Integer,
                                            ByRef APRDataInterviews() As RALVORIA_ApeX_Functions.APRDataStructure_Interviews,
                                            ByRef liNrSubLocation As Integer,
                                            ByRef lsAPRDataSubLocation() As RALVORIA_ApeX_Functions.APRDataStructure_SubLocation,
                                            ByRef lsAPRDataVerificationofRemoval As RALVORIA_ApeX_Functions.APRDataStructure_VerificationOfRemoval,
                                            ByRef lsAPRDataComplex As RALVORIA_ApeX_Functions.APRDataStructure_Complex,
                                            ByVal liNrAPRDataSubComplex As Integer,
                                            ByVal lsAPRDataSubComplex() As RALVORIA_ApeX_Functions.APRDataStructure_SubComplex,
                                            Optional ByRef li_NrOfTotalAdditionalFiles As Integer = 0,
                                            Optional ByRef ls_AdditionalFilesInfo() As String = Nothing) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        ' The value returned on every path. Its code is set to OK before any check. Each of the
        ' five early exits below overwrites the code, and message where one applies, before
        ' leaving. Because nothing after the last of those exits touches it again, a run that
        ' reaches the end always returns OK, even when optional records are missing from the file.
        Dim lsCreateApexXMLFromDataFileResult As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        ' Serves only as the index of the inner scans over the whole file: the "62|" results
        ' inside each previous inventory and the "63|"/"64|" checklist lines inside each source.
        ' The resets to 0 before the larger loops have no effect on those scans, because each For
        ' statement sets its own start value.
        Dim li_InsertChecklist As Integer
        Dim lb_result As Boolean
        Dim ls_FieldData As String
        Dim ls_record62 As String
        Dim ls_record63 As String
        Dim ls_record64 As String
        Dim ls_record4 As String
        Dim ls_record28 As String
        Dim ls_record29 As String
        Dim ls_ID As String
        ' The upper bound starts at the caller's count, so the additional-file list is 1-based
        ' like the other lists.
        If IsNothing(ls_AdditionalFilesInfo) Then ReDim ls_AdditionalFilesInfo(li_NrOfTotalAdditionalFiles)
        Dim ls_ApexCheckResult As String
        ' A scratch flag reused for several unrelated decisions. It first filters "29|" records,
        ' then records whether any desk research is present, then filters "11|" and "13|" records.
        ' Each use sets it to False before testing, so it carries no meaning from one section into
        ' the next.
        Dim lb_ReadInventory As Boolean
        ' Set when the "63|" line of the current source has been read; paired with lb_pordinfo2
        ' for the "64|" line. Together they let the checklist scan stop once one line of each kind
        ' has been seen.
        Dim lb_pordinfo1 As Boolean
        Dim lb_pordinfo2 As Boolean

        ' Walks ls_record14 from 1 to li_NrSamples to match sample lines to the current source. ri
        ' walks the lines that follow a "1|" sublocation line to pick up its "2|" sources.
        Dim lir As Integer
        Dim ri As Integer
        Dim ls_IDSamplesheet As String
        ' Counts the "14|" lines collected into ls_record14, so it always equals that array's
        ' upper bound. The loop over samples is skipped when it is 0.
        Dim li_NrSamples As Integer = 0

        Dim ls_record1 As String
        Dim ls_record10() As String
        Dim ls_record14() As String
        Dim ls_record18() As String
        Dim ls_record19() As String
        Dim ls_record53 As String

        ' Has two jobs. While the file is opened it is a failure flag, set to 1 in the Catch.
        ' After that it is the index of every scan over lsFileData, including the outer
        ' sublocation loop, whose current position ri starts from.
        Dim li_FileNumber As Integer
        Dim lsError As String
        Dim ls_ProjectName As String
        Dim li_Pos As Integer
        ' These three counters equal the upper bounds of ls_record10, ls_record19 and ls_record18.
        ' They are handed to APEXAddPhotoRecord together with those arrays, so a count and its
        ' array must stay in step.
        Dim li_NrPhoto As Integer = 0
        Dim li_NrPhotoSamplesheet As Integer = 0
        Dim li_NrPhotoLAVS As Integer = 0

        ' Logging happens only when a log file name has been configured. The same guard is used on
        ' each log call below.
        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("FillStructureFromASBFileSub Start (RALVORIA.APEX.DLL)")
        'Default settings
        lsCreateApexXMLFromDataFileResult.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK
        lsCreateApexXMLFromDataFileResult.Message = ""

        ' Activation is checked before anything about the file. In the not-activated case only the
        ' code is set and the message stays empty, so callers that show Message get no text for
        ' this failure.
        If gbActivation = False Then
            lsCreateApexXMLFromDataFileResult.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NotActivated
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(1143, gsTranslationAPEX(1143), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("FillStructureFromASBFileSub Error C Activation not correct")
            FillStructureFromASBFile = lsCreateApexXMLFromDataFileResult
            Exit Function
        Else
            ' OrElse stops at the first true test, so Trim is never called on Nothing. A null,
            ' blank or missing path all give FileToConvertNotSet, the same code for each of the
            ' three cases.
            If (IsNothing(FileToConvert) = True OrElse FileToConvert.Trim = "") OrElse Not File.Exists(FileToConvert) Then
                lsCreateApexXMLFromDataFileResult.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.FileToConvertNotSet
                lsCreateApexXMLFromDataFileResult.Message = gRALVORIAGeneralDll.SetText(110, gsTranslationAPEX(110), gsShowTranslationNumbers)
                If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(110, gsTranslationAPEX(110), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("FillStructureFromASBFileSub Error D " + gRALVORIAGeneralDll.SetText(110, gsTranslationAPEX(110), gsShowTranslationNumbers))
                FillStructureFromASBFile = lsCreateApexXMLFromDataFileResult
                Exit Function
            End If
        End If

        'START Load Apex *******************************************************
        Dim lsApex As New RALVORIA_ApeX_Functions("YOUR-APEX-LICENSE-KEY", lb_result, gsDirConfig, gsModeProjectTypeApex)
        'END Load Apex *********************************************************

        'Try To Open Project file ************************************************
        li_FileNumber = 0
        ' lsError keeps the text of the first exception from opening or reading. It is appended to
        ' the translated message shown to the user and stored in the result.
        lsError = ""
        Dim readerFi As StreamReader
        Dim filestreamFi As FileStream
        Dim lsFileData() As String
        Try
            ' FileMode.Open requires the file to exist. Only read access is asked for, and other
            ' processes may keep the file open, so a read-only file can still be read.
            filestreamFi = New FileStream(FileToConvert, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' The bytes are decoded with Encoding.Default, the platform's default encoding, not
            ' with a byte order mark or a fixed encoding. A file written in a different code page
            ' will have its non-ASCII characters read differently.
            readerFi = New StreamReader(filestreamFi, Encoding.Default)

            ' Lines are split on CR+LF only. A file that uses bare LF line ends comes back as one
            ' element and is rejected below as containing no data. A bare CR or LF inside a line
            ' stays part of that line.
            lsFileData = Split(readerFi.ReadToEnd, vbCrLf)
            readerFi.Close()
            filestreamFi.Close()

        Catch ex As Exception
            ' Only a flag here: 1 marks that opening or reading failed. It is checked right after
            ' the Try block and then reused as a loop index.
            li_FileNumber = 1
            If lsError = "" Then lsError = ex.Message
        End Try
        If li_FileNumber = 1 Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(111, gsTranslationAPEX(111), gsShowTranslationNumbers) + gRALVORIAGeneralDll.SetText(112, gsTranslationAPEX(112), gsShowTranslationNumbers) + " " + lsError, MsgBoxStyle.Information, gsSoftwareName)
            lsCreateApexXMLFromDataFileResult.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.FileCannotBeOpened
            lsCreateApexXMLFromDataFileResult.Message = gRALVORIAGeneralDll.SetText(111, gsTranslationAPEX(111), gsShowTranslationNumbers) + gRALVORIAGeneralDll.SetText(112, gsTranslationAPEX(112), gsShowTranslationNumbers) + " " + lsError
            FillStructureFromASBFile = lsCreateApexXMLFromDataFileResult
            Exit Function
        End If
        ' One element means the text held no CR+LF at all. An empty file gives the single element
        ' "" and a one-line file "0|x" gives {"0|x"}; both are reported as FileContainsNoData.
        ' "0|x" followed by CR+LF gives {"0|x", ""} and passes.
        If lsFileData.Length <= 1 Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(113, gsTranslationAPEX(113), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsCreateApexXMLFromDataFileResult.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.FileContainsNoData
            lsCreateApexXMLFromDataFileResult.Message = gRALVORIAGeneralDll.SetText(113, gsTranslationAPEX(113), gsShowTranslationNumbers)
            FillStructureFromASBFile = lsCreateApexXMLFromDataFileResult
            Exit Function
        End If

        'GET RECORDS
        ReDim ls_record10(0)
        ' Every "10|" line is copied in file order into a 1-based array that grows by one per
        ' match, leaving element 0 empty. With three such lines, li_NrPhoto ends at 3 and
        ' ls_record10(1..3) hold them. These lines are later matched by prefix for the inventory,
        ' sublocations and sources.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("10|") Then
                li_NrPhoto = li_NrPhoto + 1
                ReDim Preserve ls_record10(li_NrPhoto)
                ls_record10(li_NrPhoto) = lsFileData(li_FileNumber)
            End If
        Next

        ReDim ls_record19(0)
        ' Same collection for "19|" lines. They are later matched against the "13|" limitation,
        ' exclusion and suspected-material records by the key in field 9 of those records.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("19|") Then
                li_NrPhotoSamplesheet = li_NrPhotoSamplesheet + 1
                ReDim Preserve ls_record19(li_NrPhotoSamplesheet)
                ls_record19(li_NrPhotoSamplesheet) = lsFileData(li_FileNumber)
            End If
        Next

        ReDim ls_record18(0)
        ' Same collection for "18|" lines. They are matched against the "14|" samples by the key
        ' in field 19 of each sample line.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("18|") Then
                li_NrPhotoLAVS = li_NrPhotoLAVS + 1
                ReDim Preserve ls_record18(li_NrPhotoLAVS)
                ls_record18(li_NrPhotoLAVS) = lsFileData(li_FileNumber)
            End If
        Next

        ReDim ls_record14(0)
        ' Same collection for "14|" sample lines. Each source later scans this array for lines
        ' whose field 2 equals the source's field 38.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("14|") Then
                li_NrSamples = li_NrSamples + 1
                ReDim Preserve ls_record14(li_NrSamples)
                ls_record14(li_NrSamples) = lsFileData(li_FileNumber)
            End If
        Next

        ' There is no Exit For here, so when the file holds several "53|" lines the last one wins.
        ' The desk research section later looks up "53|" again and takes the first one instead.
        ls_record53 = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("53|") Then
                ls_record53 = lsFileData(li_FileNumber)
            End If
        Next

        ls_record1 = ""
        ' The first "0|" line is the main record; later "0|" lines are ignored. The prefix
        ' includes the bar, so lines such as "01|" do not match. Most project, location and
        ' inventory fields below are read from this one line.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("0|") Then
                ls_record1 = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        ' A file without a "0|" line is rejected here. This is the last early exit: every
        ' assignment to the caller's structures comes after it, so a failed call leaves them as
        ' they were, apart from the additional-files array created when it was Nothing.
        If IsNothing(ls_record1) = True OrElse ls_record1.Trim = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(114, gsTranslationAPEX(114), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsCreateApexXMLFromDataFileResult.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.FileNo0Record
            lsCreateApexXMLFromDataFileResult.Message = gRALVORIAGeneralDll.SetText(114, gsTranslationAPEX(114), gsShowTranslationNumbers)
            FillStructureFromASBFile = lsCreateApexXMLFromDataFileResult
            Exit Function
        End If

        'START Save Project Data
        ls_ProjectName = FileToConvert
        ' The project code is the file name without folder or extension. For example,
        ' "C:\data\P123.asb" becomes "P123.asb" and then "P123". Both tests require the separator
        ' at an index above 0, so a name like ".asb", whose only dot is at index 0, keeps its dot.
        If Not IsNothing(ls_ProjectName) AndAlso ls_ProjectName.LastIndexOf("\") > 0 Then
            ls_ProjectName = ls_ProjectName.Substring(ls_ProjectName.LastIndexOf("\") + 1)
        End If
        If Not IsNothing(ls_ProjectName) AndAlso ls_ProjectName.LastIndexOf(".") > 0 Then
            ls_ProjectName = ls_ProjectName.Substring(0, ls_ProjectName.LastIndexOf("."))
        End If
        '*************************************** Project Code
        lsAPRDataProject.ID = "0"
        lsAPRDataProject.ProjectCode = ls_ProjectName
        ' Here and in most assignments below, a field is copied only when it is non-empty. An
        ' empty field leaves whatever value the caller's structure already held, instead of
        ' clearing it.
        If gRALVORIAGeneralDll.GetField(ls_record1, 2) <> "" Then lsAPRDataProject.ShortDescription = gRALVORIAGeneralDll.GetField(ls_record1, 2)

        '**************************************** Location
        lsAPRDataLocation.ID = "0"
        If gRALVORIAGeneralDll.GetField(ls_record1, 4) <> "" Then lsAPRDataLocation.LocationAddress = gRALVORIAGeneralDll.GetField(ls_record1, 4)
        If gRALVORIAGeneralDll.GetField(ls_record1, 5) <> "" Then lsAPRDataLocation.LocationZIPCode = gRALVORIAGeneralDll.GetField(ls_record1, 5)
        If gRALVORIAGeneralDll.GetField(ls_record1, 6) <> "" Then lsAPRDataLocation.LocationTown = gRALVORIAGeneralDll.GetField(ls_record1, 6)
        If gRALVORIAGeneralDll.GetField(ls_record1, 36) <> "" Then lsAPRDataLocation.LocationUser = gRALVORIAGeneralDll.GetField(ls_record1, 36)


        If gRALVORIAGeneralDll.GetField(ls_record1, 5) <> "" Then lsAPRDataLocation.LocationZIPCode = gRALVORIAGeneralDll.GetField(ls_record1, 5)

        If gRALVORIAGeneralDll.GetField(ls_record1, 41) <> "" Then lsAPRDataLocation.LocationMunicipality = gRALVORIAGeneralDll.GetField(ls_record1, 41)

        If gRALVORIAGeneralDll.GetField(ls_record1, 38) <> "" Then lsAPRDataLocation.Complexcode = gRALVORIAGeneralDll.GetField(ls_record1, 38)
        If gRALVORIAGeneralDll.GetField(ls_record1, 34) <> "" Then lsAPRDataLocation.Surface = gRALVORIAGeneralDll.GetField(ls_record1, 34)
        If gRALVORIAGeneralDll.GetField(ls_record1, 35) <> "" Then lsAPRDataLocation.SurfaceBuilt = gRALVORIAGeneralDll.GetField(ls_record1, 35)
        If gRALVORIAGeneralDll.GetField(ls_record1, 23) <> "" Then lsAPRDataLocation.YearOfConstruction = gRALVORIAGeneralDll.GetField(ls_record1, 23)
        If gRALVORIAGeneralDll.GetField(ls_record1, 24) <> "" Then lsAPRDataLocation.FunctionLocation = gRALVORIAGeneralDll.GetField(ls_record1, 24)
        If gRALVORIAGeneralDll.GetField(ls_record1, 25) <> "" Then lsAPRDataLocation.TechnicalRoom = gRALVORIAGeneralDll.GetField(ls_record1, 25)
        If gRALVORIAGeneralDll.GetField(ls_record1, 26) <> "" Then lsAPRDataLocation.Cellar = gRALVORIAGeneralDll.GetField(ls_record1, 26)
        If gRALVORIAGeneralDll.GetField(ls_record1, 27) <> "" Then lsAPRDataLocation.TypeOfObject = gRALVORIAGeneralDll.GetField(ls_record1, 27)
        If gRALVORIAGeneralDll.GetField(ls_record1, 31) <> "" Then lsAPRDataLocation.Ceiling = gRALVORIAGeneralDll.GetField(ls_record1, 31)

        If gRALVORIAGeneralDll.GetField(ls_record1, 32) <> "" Then lsAPRDataLocation.numberOfFloors = gRALVORIAGeneralDll.GetField(ls_record1, 32)
        If gRALVORIAGeneralDll.GetField(ls_record1, 33) <> "" Then lsAPRDataLocation.CadastralData = gRALVORIAGeneralDll.GetField(ls_record1, 33)
        ls_FieldData = ""
        ' Single records such as "22|" are found by the first matching line only; later duplicates
        ' are ignored. In free-text fields "##" marks a line break and is turned into CR+LF. For
        ' example, "line1##line2" becomes two lines.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("22|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataLocation.DescriptionLocation = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("23|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataLocation.BuildingHistory = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("61|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        ' Only an explicit "0" in field 4 of the "61|" record gives False. An empty field,
        ' including the case where the file has no "61|" line, leaves LocationInUse True.
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) = "0" Then
            lsAPRDataLocation.LocationInUse = False
        Else
            lsAPRDataLocation.LocationInUse = True
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataLocation.LocationPhone = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then lsAPRDataLocation.LocationEmail = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
        ' BuildingType starts as field 5 of the "61|" record. When the seventh character (index 6)
        ' of that field is "1" and field 6 is non-empty, field 6 is appended. For example,
        ' "0000001" with field 6 "X" gives "0000001X". ls_record28 is only a string buffer here.
        ls_record28 = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Length > 0 AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Substring(6, 1) = "1" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then
            ls_record28 = ls_record28 + gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
        End If
        If ls_record28 <> "" Then lsAPRDataLocation.BuildingType = ls_record28

        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' The first "28|" line, if any, gives the future-use text. "##" becomes CR+LF as in
            ' the other free-text fields.
            If lsFileData(li_FileNumber).StartsWith("28|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataLocation.FutureUse = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)

        '***********************************Owner
        lsAPRDataOwner.ID = "0"
        ' The owner gets fixed IDs. Its name, address, town and contact data come from the first
        ' "52|" line, with "##" converted in every field.
        lsAPRDataOwner.IDOrg = ""

        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("52|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataOwner.Name = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then lsAPRDataOwner.Address = gRALVORIAGeneralDll.GetField(ls_FieldData, 3).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then lsAPRDataOwner.ZIPCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 4).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then lsAPRDataOwner.Town = gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Replace("##", vbCrLf)

        If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then lsAPRDataOwner.Phone = gRALVORIAGeneralDll.GetField(ls_FieldData, 9).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then lsAPRDataOwner.Email = gRALVORIAGeneralDll.GetField(ls_FieldData, 10).Replace("##", vbCrLf)

        '********************************Assignment

        lsAPRDataOwner.ContactPerson = Nothing
        ' Together with ContactPerson on the line above, every owner contact field, the client
        ' number and the department are set to Nothing. Values the caller passed in are discarded,
        ' because no record in this file supplies them for the owner.
        lsAPRDataOwner.ContactPerson_SirMadam = Nothing
        lsAPRDataOwner.ContactPerson_Initials = Nothing
        lsAPRDataOwner.ContactPerson_Lastname = Nothing
        lsAPRDataOwner.ContactPerson_Phone = Nothing
        lsAPRDataOwner.ContactPerson_Email = Nothing
        lsAPRDataOwner.ClientNumber = Nothing
        lsAPRDataOwner.Department = Nothing

        li_InsertChecklist = 0
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' Each "29|" line is a previous inventory. For DataStorage every one is kept. For any
            ' other storage type, lines whose field 10 is "0" are skipped, so only inventories
            ' marked for the report are written out.
            If lsFileData(li_FileNumber).StartsWith("29|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                lb_ReadInventory = False
                If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                    lb_ReadInventory = True
                Else
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "0" Then lb_ReadInventory = True
                End If
                If lb_ReadInventory = True Then
                    ' The count and array grow from whatever the caller passed in; neither is
                    ' reset here. Callers must pass 0 and an empty array to get only this file's
                    ' inventories. The new entry's ID is its 1-based position.
                    NrPreviousInventories = NrPreviousInventories + 1
                    ReDim Preserve lsAPRDataPrevInventories(NrPreviousInventories)
                    With lsAPRDataPrevInventories(NrPreviousInventories)
                        .IDOrg = ""
                        .ID = NrPreviousInventories.ToString
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .ReportTitle = gRALVORIAGeneralDll.GetField(ls_FieldData, 9).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .ReportNumber = gRALVORIAGeneralDll.GetField(ls_FieldData, 6).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .PerformedBy = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .SCACode = gRALVORIAGeneralDll.GetField(ls_FieldData, 3).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .DIA = gRALVORIAGeneralDll.GetField(ls_FieldData, 4).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .DIACode = gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .ReleaseDate = gRALVORIAGeneralDll.GetField(ls_FieldData, 7).Replace("##", vbCrLf)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .Explanation = gRALVORIAGeneralDll.GetField(ls_FieldData, 8).Replace("##", vbCrLf)
                        ' The two flags read different defaults. ShowInReport is False only for
                        ' "0", so an empty field means True. UpdateOfExistingReport is True only
                        ' for "1", so an empty field means False.
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) = "0" Then
                            .ShowInReport = False
                        Else
                            .ShowInReport = True
                        End If
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) = "1" Then
                            .UpdateOfExistingReport = True
                        Else
                            .UpdateOfExistingReport = False
                        End If
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) <> "" Then .Type = gRALVORIAGeneralDll.GetField(ls_FieldData, 13).Replace("##", vbCrLf)
                        ' Field 12 of the "29|" line is the key that ties it to its results. Every
                        ' "62|" line whose field 8 equals that key becomes a result of this
                        ' inventory. The whole file is rescanned for each kept "29|" line.
                        ls_ApexCheckResult = gRALVORIAGeneralDll.GetField(ls_FieldData, 12)
                        .NrResultsOfPreviousInventory = 0
                        ReDim .ResultsOfPreviousInventory(0)
                        For li_InsertChecklist = 0 To lsFileData.Length - 1
                            If lsFileData(li_InsertChecklist).StartsWith("62|") Then
                                ls_record62 = lsFileData(li_InsertChecklist)
                                If gRALVORIAGeneralDll.GetField(ls_record62, 8) = ls_ApexCheckResult Then
                                    .NrResultsOfPreviousInventory += 1
                                    ReDim Preserve .ResultsOfPreviousInventory(.NrResultsOfPreviousInventory)
                                    With .ResultsOfPreviousInventory(.NrResultsOfPreviousInventory)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 2) <> "" Then .Description = gRALVORIAGeneralDll.GetField(ls_record62, 2)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 3) <> "" Then .Material = gRALVORIAGeneralDll.GetField(ls_record62, 3)
                                        ls_record4 = gRALVORIAGeneralDll.GetField(ls_record62, 4)
                                        ' One trailing "##" is dropped before the rest become line
                                        ' breaks, so the results text does not end with an empty
                                        ' line. For example, "A##B##" becomes "A##B" and then "A",
                                        ' CR+LF, "B".
                                        If ls_record4.EndsWith("##") Then
                                            ls_record4 = ls_record4.Substring(0, ls_record4.Length - 2)
                                        End If
                                        .Results = ls_record4.Replace("##", vbCrLf)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 5) <> "" Then .DegreeOfAdherence = gRALVORIAGeneralDll.GetField(ls_record62, 5)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 6) <> "" Then .AreaOfInspectedSite = gRALVORIAGeneralDll.GetField(ls_record62, 6)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 7) <> "" Then .Remarks = gRALVORIAGeneralDll.GetField(ls_record62, 7).Replace("##", vbCrLf)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 9) <> "" Then .TypeOfAttaching = gRALVORIAGeneralDll.GetField(ls_record62, 9)
                                        If gRALVORIAGeneralDll.GetField(ls_record62, 10) <> "" Then .RiskClass = gRALVORIAGeneralDll.GetField(ls_record62, 10)
                                    End With
                                End If
                            End If
                        Next
                    End With
                End If
            End If
        Next

        '*******************************************************Inventory

        ls_record4 = ""
        ' TypeOfInventory is built from the first two characters of field 3 of the "0|" line. The
        ' first character gives "A" for 2, "B" for 3 or "G" for 4, and a second character "1"
        ' appends "0". So "31" gives "B0" and "2" gives "A". "11" gives just "0".
        If Mid(gRALVORIAGeneralDll.GetField(ls_record1, 3), 1, 1) = "2" Then
            ls_record4 = ls_record4 & "A"
        End If
        If Mid(gRALVORIAGeneralDll.GetField(ls_record1, 3), 1, 1) = "3" Then
            ls_record4 = ls_record4 & "B"
        End If
        If Mid(gRALVORIAGeneralDll.GetField(ls_record1, 3), 1, 1) = "4" Then
            ls_record4 = ls_record4 & "G"
        End If
        If Mid(gRALVORIAGeneralDll.GetField(ls_record1, 3), 2, 1) = "1" Then
            ls_record4 = ls_record4 & "0"
        End If
        ' The "A" default applies only when no letter and no "0" was produced and the project mode
        ' is Inventory. In the "11" example, the "0" already present blocks it.
        If ls_record4 = "" And gsModeProjectTypeApex = RALVORIA_ApeX_Functions.TypeOfASBProject.Inventory Then ls_record4 = "A"
        If ls_record4 <> "" Then lsAPRDataInventory.TypeOfInventory = ls_record4
        lsAPRDataInventory.ID = "0"
        ' All these fields come from the "53|" line chosen earlier, the last one in the file. When
        ' the file has none, each field is empty, so the descriptions stay unchanged. Both yes/no
        ' flags become True, because only "0" gives False.
        If gRALVORIAGeneralDll.GetField(ls_record53, 8) <> "" Then lsAPRDataInventory.TechnicalResponsible = gRALVORIAGeneralDll.GetField(ls_record53, 8)
        If gRALVORIAGeneralDll.GetField(ls_record53, 6) = "0" Then
            lsAPRDataInventory.WorkPlanInAccordance = False
        Else
            lsAPRDataInventory.WorkPlanInAccordance = True
        End If
        If gRALVORIAGeneralDll.GetField(ls_record53, 7) <> "" Then lsAPRDataInventory.WorkPlanInAccordanceDescription = gRALVORIAGeneralDll.GetField(ls_record53, 7).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_record53, 4) = "0" Then
            lsAPRDataInventory.PersonalSafetyEquipmentAvailable = False
        Else
            lsAPRDataInventory.PersonalSafetyEquipmentAvailable = True
        End If
        If gRALVORIAGeneralDll.GetField(ls_record53, 5) <> "" Then lsAPRDataInventory.PersonalSafetyEquipmentAvailableDescription = gRALVORIAGeneralDll.GetField(ls_record53, 5).Replace("##", vbCrLf)

        ls_record4 = ""
        li_Pos = -1
        Try
            ' Field 13 is converted to Integer implicitly. Text that does not convert, including
            ' an empty field, throws and is swallowed, so li_Pos stays -1 and no subject is set.
            li_Pos = gRALVORIAGeneralDll.GetField(ls_record1, 13)
        Catch ex As Exception

        End Try
        ' Codes 1 to 4 map to fixed Dutch texts. Code 9 prefixes the free text in field 14; for
        ' example, 9 with "shed" gives "Anders nl: shed". Any other number leaves
        ' SubjectOfInventory as the caller had it.
        If li_Pos = 1 Then
            ls_record4 = "Object"
        ElseIf li_Pos = 2 Then
            ls_record4 = "Bouwwerk"
        ElseIf li_Pos = 3 Then
            ls_record4 = "Bouwkundige eenheid"
        ElseIf li_Pos = 4 Then
            ls_record4 = "Deel van een bouwkundige eenheid"
        ElseIf li_Pos = 9 Then
            ls_record4 = "Anders nl: " + gRALVORIAGeneralDll.GetField(ls_record1, 14)
        End If

        If ls_record4 <> "" Then lsAPRDataInventory.SubjectOfInventory = ls_record4
        If gRALVORIAGeneralDll.GetField(ls_record1, 15) <> "" Then lsAPRDataInventory.RemarksSubjectOfInventory = gRALVORIAGeneralDll.GetField(ls_record1, 15).Replace("##", vbCrLf)


        ls_record4 = ""
        If Not gRALVORIAGeneralDll.GetField(ls_record1, 22) = "" Then ls_record4 = gRALVORIAGeneralDll.GetField(ls_record1, 22)
        If ls_record4 <> "" Then lsAPRDataInventory.PurposeOfReport = ls_record4

        If gRALVORIAGeneralDll.GetField(ls_record53, 9) <> "" Then lsAPRDataInventory.PurposeOfReportDescription = gRALVORIAGeneralDll.GetField(ls_record53, 9).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_record1, 29) <> "" Then lsAPRDataInventory.ReasonForInventory = gRALVORIAGeneralDll.GetField(ls_record1, 29)
        If gRALVORIAGeneralDll.GetField(ls_record1, 18) <> "" Then lsAPRDataInventory.ProjectPhase = gRALVORIAGeneralDll.GetField(ls_record1, 18)
        ' This and the similar flags below are True only for "1". Anything else, including an
        ' empty field, sets False, so these flags always overwrite the caller's value.
        If gRALVORIAGeneralDll.GetField(ls_record1, 45) = "1" Then
            lsAPRDataInventory.DestructiveWorkAllowed = True
        Else
            lsAPRDataInventory.DestructiveWorkAllowed = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_record1, 46) = "1" Then
            lsAPRDataInventory.SurfaceInspection = True
        Else
            lsAPRDataInventory.SurfaceInspection = False
        End If
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' The "61|" line is looked up again, as ls_FieldData has been reused since the
            ' location section. Its fields 7 to 10 fill the notification texts.
            If lsFileData(li_FileNumber).StartsWith("61|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then lsAPRDataInventory.NotificationCIObject = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then lsAPRDataInventory.NotificationCIOther = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then lsAPRDataInventory.NotificationCIConditionsOfAccess = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then lsAPRDataInventory.NotificationCICalamities = gRALVORIAGeneralDll.GetField(ls_FieldData, 10)
        If gRALVORIAGeneralDll.GetField(ls_record1, 42) = "1" Then
            lsAPRDataInventory.NotificationCIPrepared = True
        Else
            lsAPRDataInventory.NotificationCIPrepared = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_record1, 28) = "1" Then
            lsAPRDataInventory.PreparedByEnriaImport = True
        Else
            lsAPRDataInventory.PreparedByEnriaImport = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_record1, 21) <> "" Then lsAPRDataInventory.LimitedPurposeSublocationDescription = gRALVORIAGeneralDll.GetField(ls_record1, 21).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_record1, 20) = "1" Then
            lsAPRDataInventory.LimitedPurposeSublocationIndex = True
        Else
            lsAPRDataInventory.LimitedPurposeSublocationIndex = False
        End If
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("31|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "1" Then
            lsAPRDataInventory.DestructiveWorkDone = True
        Else
            lsAPRDataInventory.DestructiveWorkDone = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.DestructiveWorkRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)

        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("21|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.ProjectSpecificRestrictions = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("24|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.DiscrepanciesAndIrregularities = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("25|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.MotivationIncompleteInventory = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("26|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.ExplanationAdviceType0Inventory = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ' A three-way field: "1" and "0" set the flag, and any other value, including empty,
        ' leaves it as it was. Many flags in the verification and source sections follow the same
        ' pattern.
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "1" Then
            lsAPRDataInventory.AdviceType0Inventory = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "0" Then
            lsAPRDataInventory.AdviceType0Inventory = False
        End If
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("80|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        ' The first "80|" line gives the data-file location. General remarks come from field 11 of
        ' the "0|" line.
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.LocationOfDataFile = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
        If gRALVORIAGeneralDll.GetField(ls_record1, 11) <> "" Then lsAPRDataInventory.GeneralRemarks = gRALVORIAGeneralDll.GetField(ls_record1, 11).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("60|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        ' Planning dates and times from the first "60|" line are copied as text without parsing.
        ' Only the inspectors field has "##" converted to line breaks.
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataInventory.PlanningStartDate = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then lsAPRDataInventory.PlanningStartTime = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then lsAPRDataInventory.PlanningEndDate = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then lsAPRDataInventory.PlanningEndTime = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then lsAPRDataInventory.PlanningInspectors = gRALVORIAGeneralDll.GetField(ls_FieldData, 6).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then lsAPRDataInventory.PlanningCalamiteit = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
        lsAPRDataInventory.NrPhoto = 0
        lsAPRDataInventory.PhotoInfo = Nothing
        ' Inventory-level photos are the "10|" lines whose key is 0, found through the prefix
        ' "10|0|". The photo count and list are cleared first so the call starts a fresh list. The
        ' shared additional-files count and array are passed along so the call can add to them.
        Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                       li_NrPhoto,
                                       ls_record10,
                                       "10|0|",
                                       lsAPRDataInventory.NrPhoto,
                                       lsAPRDataInventory.PhotoInfo,
                                       lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
        ' The inventory gets an empty documents list; this reader never adds documents.
        lsAPRDataInventory.NrDocuments = 0
        ReDim lsAPRDataInventory.DocumentsInfo(lsAPRDataInventory.NrDocuments)

        '
        '**************************Order
        lsAPRDataOrder.ID = "0"
        ' Order data comes straight from the "0|" line: the description from field 30 with "##"
        ' converted, and the number from field 68.
        If gRALVORIAGeneralDll.GetField(ls_record1, 30) <> "" Then lsAPRDataOrder.OrderDescription = gRALVORIAGeneralDll.GetField(ls_record1, 30).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_record1, 68) <> "" Then lsAPRDataOrder.OrderNumber = gRALVORIAGeneralDll.GetField(ls_record1, 68)
        '********************************Client
        ls_FieldData = ""
        ' The client is split across two records. Its name comes from field 9 of the "0|" line,
        ' and its address, contact and details from the first "51|" line.
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("51|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_record1, 9) <> "" Then lsAPRDataClient.Name = gRALVORIAGeneralDll.GetField(ls_record1, 9)
        lsAPRDataClient.ID = "0"

        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then lsAPRDataClient.Address = gRALVORIAGeneralDll.GetField(ls_FieldData, 3).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then lsAPRDataClient.ZIPCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 4).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then lsAPRDataClient.Town = gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then lsAPRDataClient.Phone = gRALVORIAGeneralDll.GetField(ls_FieldData, 9).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then lsAPRDataClient.Email = gRALVORIAGeneralDll.GetField(ls_FieldData, 10).Replace("##", vbCrLf)
        ' The contact name is built from the back: last name, then initials, then salutation, each
        ' joined with a space. For example, "Mr", "A." and "B" give "Mr A. B". With only field 7
        ' empty this gives "Mr B". With only field 8 empty it gives "Mr A. " with a trailing
        ' space.
        ls_record4 = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then ls_record4 = gRALVORIAGeneralDll.GetField(ls_FieldData, 7) + " " + ls_record4
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then ls_record4 = gRALVORIAGeneralDll.GetField(ls_FieldData, 6) + " " + ls_record4
        If ls_record4 <> "" Then lsAPRDataClient.ContactPerson = ls_record4
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then lsAPRDataClient.ContactPerson_SirMadam = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then lsAPRDataClient.ContactPerson_Initials = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then lsAPRDataClient.ContactPerson_Lastname = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("30|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next

        ' Decides whether there is any desk research to write. Three sources are tried in order: a
        ' non-blank summary in field 2 of the "30|" line, then any flag or text in the "27|"
        ' checklist line, and then the "11|" lines below. The first test that succeeds sets
        ' lb_ReadInventory.
        lb_ReadInventory = False
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Trim <> "" Then
            lb_ReadInventory = True
        End If
        If lb_ReadInventory = False Then
            ls_FieldData = ""
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("27|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    Exit For
                End If
            Next
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) = "1" Then lb_ReadInventory = True
            ' Fields 3 and 5 count when they hold any text. The other checklist fields count only
            ' when they are "1".
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 14) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 15) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 16) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 19) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 20) = "1" Then lb_ReadInventory = True
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 21) = "1" Then lb_ReadInventory = True
        End If
        '**************************************************************************Deskresearch & Interview
        ls_FieldData = ""
        ' The "30|" line is read again, because the checklist lookup above may have replaced
        ' ls_FieldData with the "27|" line. The summary below must come from "30|".
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("30|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next

        If lb_ReadInventory = False Then
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("11|") Then
                    ' An "11|" line counts as desk research when it has a title and either is
                    ' shown in the report, meaning field 6 is not "0", or the storage type is
                    ' DataStorage.
                    If gRALVORIAGeneralDll.GetField(lsFileData(li_FileNumber), 2) <> "" AndAlso (gRALVORIAGeneralDll.GetField(lsFileData(li_FileNumber), 6) <> "0" Or TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage) Then
                        lb_ReadInventory = True
                        Exit For
                    End If
                End If
            Next
        End If
        If lb_ReadInventory = True Then
            APRDataDeskresearch.ID = "0"
            ' The structure is filled only when desk research was found. Without it, every desk
            ' research field keeps the caller's value.
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then APRDataDeskresearch.Summary = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)

            ' Here the first "53|" line is used, whereas the inventory section used the last one;
            ' both agree when the file has a single "53|" line. Any value other than "0" gives
            ' IsComplete True.
            ls_FieldData = ""
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("53|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    Exit For
                End If
            Next
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) = "0" Then
                APRDataDeskresearch.IsComplete = False
            Else
                APRDataDeskresearch.IsComplete = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then APRDataDeskresearch.IsCompleteDescription = gRALVORIAGeneralDll.GetField(ls_FieldData, 3).Replace("##", vbCrLf)
            '
            ls_FieldData = ""
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("27|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    Exit For
                End If
            Next
            ' Checklist flags are only ever set to True. A field other than "1" leaves the
            ' caller's value, so a caller must pass them False to get False.
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) = "1" Then
                APRDataDeskresearch.ChecklistCheckDocuments = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "1" Then
                APRDataDeskresearch.ChecklistCheckOther = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then APRDataDeskresearch.ChecklistCheckOtherText = gRALVORIAGeneralDll.GetField(ls_FieldData, 4).Replace("##", vbCrLf)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then APRDataDeskresearch.ChecklistPossiblyExistingSources = gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Replace("##", vbCrLf)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) = "1" Then
                APRDataDeskresearch.ChecklistPreviousInventoryDone = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) = "1" Then
                APRDataDeskresearch.ChecklistCadasterPlan = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 14) = "1" Then
                APRDataDeskresearch.ChecklistFloorPlan = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 15) = "1" Then
                APRDataDeskresearch.ChecklistReports = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 16) = "1" Then
                APRDataDeskresearch.ChecklistPhotos = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "1" Then
                APRDataDeskresearch.ChecklistInterviewResidents = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) = "1" Then
                APRDataDeskresearch.ChecklistInterviewUsers = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 19) = "1" Then
                APRDataDeskresearch.ChecklistInterviewContractor = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 20) = "1" Then
                APRDataDeskresearch.ChecklistInterviewTechnicalservice = True
            End If
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 21) = "1" Then
                APRDataDeskresearch.ChecklistInterviewOther = True
            End If
        End If
        '
        li_InsertChecklist = 0
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' First pass over "11|" lines: collect desk research sources. The filter matches the
            ' detection above, with one exception: for DataStorage every titled line is kept;
            ' otherwise field 6 must also not be "0".
            If lsFileData(li_FileNumber).StartsWith("11|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                lb_ReadInventory = False
                If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lb_ReadInventory = True
                Else
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "0" Then lb_ReadInventory = True
                End If
                If lb_ReadInventory = True Then
                    lb_ReadInventory = False
                    ' Field 8 splits "11|" lines into two lists. Values "1" to "5" are interviews,
                    ' taken in the next pass. Any other value, including empty, makes a desk
                    ' research source, so each line lands in exactly one list.
                    If Not (gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "1" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "2" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "3" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "4" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "5") Then
                        ' The source count grows from the caller's value, and each ID is its
                        ' 1-based position in the array.
                        NrDeskResearchSources = NrDeskResearchSources + 1
                        ReDim Preserve APRDataDeskResearchSources(NrDeskResearchSources)
                        With APRDataDeskResearchSources(NrDeskResearchSources)
                            .ID = NrDeskResearchSources.ToString
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .Title = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .DateOfRecording = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .TypeOfDeskresearch = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .Document = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) = "0" Then
                                .ShowInReport = False
                            Else
                                .ShowInReport = True
                            End If
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .ConclusionRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .TypeOfDeskresearchIndex = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .DateSaved = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) <> "" Then .RecordingPlace = gRALVORIAGeneralDll.GetField(ls_FieldData, 11)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 14) <> "" Then .SourceOfData = gRALVORIAGeneralDll.GetField(ls_FieldData, 14)
                            ' Validated starts False, so only an explicit "1" makes it True. An
                            ' empty or unknown field 17 therefore also ends up False.
                            .Validated = False
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "1" Then
                                .Validated = True
                            ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "0" Then
                                .Validated = False
                            End If
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) <> "" Then .Year = gRALVORIAGeneralDll.GetField(ls_FieldData, 18)
                            If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                                If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) = "0" Then
                                    .ShowInReport = False
                                Else
                                    .ShowInReport = True
                                End If
                            Else
                                ' For storage types other than DataStorage, the source's document,
                                ' when the file exists, is added to the shared additional-files
                                ' list. The path is ProjectFolder followed directly by field 5.
                                ' ProjectFolder must end with a separator: "C:\p\" plus "doc.pdf"
                                ' works, but "C:\p" gives "C:\pdoc.pdf".
                                If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then
                                    If File.Exists(ProjectFolder + gRALVORIAGeneralDll.GetField(ls_FieldData, 5)) Then
                                        li_NrOfTotalAdditionalFiles = li_NrOfTotalAdditionalFiles + 1
                                        ReDim Preserve ls_AdditionalFilesInfo(li_NrOfTotalAdditionalFiles)
                                        ls_AdditionalFilesInfo(li_NrOfTotalAdditionalFiles) = ProjectFolder + gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                                    End If
                                End If
                            End If
                        End With
                    End If
                End If
            End If
        Next
        li_InsertChecklist = 0
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' Second pass over the same "11|" lines with the same filter: those with field 8
            ' between "1" and "5" become interviews. Their name, function and phone come from
            ' fields 16, 12 and 13.
            If lsFileData(li_FileNumber).StartsWith("11|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                lb_ReadInventory = False
                If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lb_ReadInventory = True
                Else
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "0" Then lb_ReadInventory = True
                End If
                If lb_ReadInventory = True Then
                    lb_ReadInventory = False
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "1" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "2" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "3" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "4" Or
                    gRALVORIAGeneralDll.GetField(ls_FieldData, 8) = "5" Then
                        ' Interviews append to the caller's NrInterviews and array in the same way
                        ' as the other lists, with 1-based IDs.
                        NrInterviews = NrInterviews + 1
                        ReDim Preserve APRDataInterviews(NrInterviews)
                        With APRDataInterviews(NrInterviews)
                            .ID = NrInterviews.ToString
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .Title = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .DateOfRecording = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .TypeOfDeskresearch = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) = "0" Then
                                .ShowInReport = False
                            Else
                                .ShowInReport = True
                            End If
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .ConclusionRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .TypeOfDeskresearchIndex = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .DateSaved = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) <> "" Then .RecordingPlace = gRALVORIAGeneralDll.GetField(ls_FieldData, 11)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 16) <> "" Then .Name = gRALVORIAGeneralDll.GetField(ls_FieldData, 16)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 12) <> "" Then .FunctionOfPerson = gRALVORIAGeneralDll.GetField(ls_FieldData, 12)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) <> "" Then .Phone = gRALVORIAGeneralDll.GetField(ls_FieldData, 13)
                            .Validated = False
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "1" Then
                                .Validated = True
                            ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "0" Then
                                .Validated = False
                            End If
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) <> "" Then .Year = gRALVORIAGeneralDll.GetField(ls_FieldData, 18)
                        End With
                    End If
                End If
            End If
        Next

        '**************************************************************************
        li_InsertChecklist = 0
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' "13|" lines are read three times and split by field 3. "1" or empty means a
            ' limitation, "0" an exclusion and "3" a suspected material. A line with any other
            ' value in field 3 is in none of the three lists.
            If lsFileData(li_FileNumber).StartsWith("13|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                lb_ReadInventory = False
                If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "1" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "" Then lb_ReadInventory = True
                If lb_ReadInventory = True Then
                    ' Limitations append to the counts already in lsAPRDataInventory, which this
                    ' function does not reset. This differs from notes, extra questions and
                    ' analysis orders, whose counts are reset to 0 below.
                    lsAPRDataInventory.NrLimitations = lsAPRDataInventory.NrLimitations + 1
                    ReDim Preserve lsAPRDataInventory.Limitations(lsAPRDataInventory.NrLimitations)
                    With lsAPRDataInventory.Limitations(lsAPRDataInventory.NrLimitations)
                        .ID = lsAPRDataInventory.NrLimitations.ToString
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .Title = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .Material = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .Description = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                        ' Field 7 sets the two research flags. "0" gives TypeA True and TypeB
                        ' False, "1" gives TypeA False and TypeB True, and "2" gives both True.
                        ' Any other non-empty text is stored as AdditionalResearch and leaves both
                        ' flags unchanged. An empty field changes nothing.
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "0" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "2" Then .AdditionalResearchTypeA = True
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "1" Then .AdditionalResearchTypeA = False
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "1" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "2" Then .AdditionalResearchTypeB = True
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "0" Then .AdditionalResearchTypeB = False
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "0" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "1" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "2" Then .AdditionalResearch = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                        ' UniqueIndex is kept only for DataStorage. Field 9 is read in every mode,
                        ' though, as the key for this record's photos.
                        If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .UniqueIndex = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                        End If
                        ls_IDSamplesheet = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                        .NrPhoto = 0
                        .PhotoInfo = Nothing
                        ' Photos for this record are the "19|" lines whose key equals field 9,
                        ' found through the prefix "19|" + key + "|". The bar after the key stops
                        ' key 1 from also matching key 12.
                        Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                                       li_NrPhotoSamplesheet,
                                                       ls_record19,
                                                       "19|" + ls_IDSamplesheet + "|",
                                                       .NrPhoto,
                                                       .PhotoInfo,
                                                       lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
                    End With
                End If
            End If
        Next
        li_InsertChecklist = 0
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("13|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                lb_ReadInventory = False
                ' Second pass: lines whose field 3 is exactly "0" become exclusions, filled field
                ' by field like the limitations above.
                If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "0" Then lb_ReadInventory = True
                If lb_ReadInventory = True Then
                    lsAPRDataInventory.NrExclusions = lsAPRDataInventory.NrExclusions + 1
                    ReDim Preserve lsAPRDataInventory.Exclusions(lsAPRDataInventory.NrExclusions)
                    With lsAPRDataInventory.Exclusions(lsAPRDataInventory.NrExclusions)
                        .ID = lsAPRDataInventory.NrExclusions.ToString

                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .Title = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .Material = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .Description = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "0" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "2" Then .AdditionalResearchTypeA = True
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "1" Then .AdditionalResearchTypeA = False
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "1" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "2" Then .AdditionalResearchTypeB = True
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "0" Then .AdditionalResearchTypeB = False
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "0" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "1" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "2" Then .AdditionalResearch = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                        If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .UniqueIndex = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                        End If
                        ls_IDSamplesheet = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                        .NrPhoto = 0
                        .PhotoInfo = Nothing
                        Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                                       li_NrPhotoSamplesheet,
                                                       ls_record19,
                                                       "19|" + ls_IDSamplesheet + "|",
                                                       .NrPhoto,
                                                       .PhotoInfo,
                                                       lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
                    End With
                End If
            End If
        Next
        li_InsertChecklist = 0
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("13|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                lb_ReadInventory = False
                ' Third pass: lines whose field 3 is "3" become suspected materials, with the same
                ' field layout and photo lookup.
                If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "3" Then lb_ReadInventory = True
                If lb_ReadInventory = True Then
                    lsAPRDataInventory.NrSuspectedMaterials = lsAPRDataInventory.NrSuspectedMaterials + 1
                    ReDim Preserve lsAPRDataInventory.SuspectedMaterials(lsAPRDataInventory.NrSuspectedMaterials)
                    With lsAPRDataInventory.SuspectedMaterials(lsAPRDataInventory.NrSuspectedMaterials)
                        .ID = lsAPRDataInventory.NrSuspectedMaterials.ToString
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .Title = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .Material = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .Description = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "0" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "2" Then .AdditionalResearchTypeA = True
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "1" Then .AdditionalResearchTypeA = False
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "1" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "2" Then .AdditionalResearchTypeB = True
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) = "0" Then .AdditionalResearchTypeB = False
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "0" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "1" AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "2" Then .AdditionalResearch = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                        If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .UniqueIndex = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                        End If
                        ls_IDSamplesheet = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
                        .NrPhoto = 0
                        .PhotoInfo = Nothing
                        Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                                       li_NrPhotoSamplesheet,
                                                       ls_record19,
                                                       "19|" + ls_IDSamplesheet + "|",
                                                       .NrPhoto,
                                                       .PhotoInfo,
                                                       lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
                    End With
                End If
            End If
        Next
        '****************************************************************************LAVS
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' LAVS data comes from the first "40|" line. The case number is uppercased and
            ' trimmed, so " ab12 " becomes "AB12".
            If lsFileData(li_FileNumber).StartsWith("40|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        With lsAPRDataInventory.LAVS
            .ID = "0"
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .CaseNumber = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).ToUpper.Trim
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .DateOfAcceptance = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .DateOfNotificationCI = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .DateOfExport = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .DateOfEndDelivery = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .Status = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
            If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .Report = gRALVORIAGeneralDll.GetField(ls_FieldData, 9)
            ' The message list is rebuilt from scratch: every "41|" line in the file is appended
            ' in order, with 1-based IDs.
            .NrLAVSMessages = 0
            ReDim .LAVSMessages(.NrLAVSMessages)
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("41|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    .NrLAVSMessages = .NrLAVSMessages + 1
                    ReDim Preserve .LAVSMessages(.NrLAVSMessages)
                    .LAVSMessages(.NrLAVSMessages).ID = .NrLAVSMessages.ToString
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .LAVSMessages(.NrLAVSMessages).Action = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .LAVSMessages(.NrLAVSMessages).Result = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .LAVSMessages(.NrLAVSMessages).ResultOfMessage = gRALVORIAGeneralDll.GetField(ls_FieldData, 4).Replace(vbCrLf, "##")
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .LAVSMessages(.NrLAVSMessages).Status = gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Replace(vbCrLf, "##")
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .LAVSMessages(.NrLAVSMessages).IDOfMessage = gRALVORIAGeneralDll.GetField(ls_FieldData, 6).Replace(vbCrLf, "##")
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .LAVSMessages(.NrLAVSMessages).DateSent = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .LAVSMessages(.NrLAVSMessages).IDOfNotification = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then .LAVSMessages(.NrLAVSMessages).ActionDescription = gRALVORIAGeneralDll.GetField(ls_FieldData, 9).Replace(vbCrLf, "##")
                End If
            Next
        End With
        '
        lsAPRDataInventory.NrNotesAndAppointments = 0
        ' Notes and appointments, extra-question answers and analysis orders are read only for
        ' DataStorage. Each count is reset to 0 first, so in other modes the lists end up counted
        ' as empty.
        If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
            ls_FieldData = ""
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("12|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    ' A "12|" line whose field 2 is empty is skipped, and so are "16|" and "17|"
                    ' lines below with an empty field 2. Skipped lines do not use up an ID.
                    If IsNothing(gRALVORIAGeneralDll.GetField(ls_FieldData, 2)) = False AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then
                        lsAPRDataInventory.NrNotesAndAppointments = lsAPRDataInventory.NrNotesAndAppointments + 1
                        ReDim Preserve lsAPRDataInventory.NotesAndAppointments(lsAPRDataInventory.NrNotesAndAppointments)
                        With lsAPRDataInventory.NotesAndAppointments(lsAPRDataInventory.NrNotesAndAppointments)
                            .ID = lsAPRDataInventory.NrNotesAndAppointments.ToString
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .Title = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .DateAdded = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .Document = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .Remark = gRALVORIAGeneralDll.GetField(ls_FieldData, 5).Replace("##", vbCrLf)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .DateSaved = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                        End With
                    End If
                End If
            Next
        End If
        '
        lsAPRDataInventory.NrAnswerExtraQuestions = 0
        If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
            ls_FieldData = ""
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("16|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    If IsNothing(gRALVORIAGeneralDll.GetField(ls_FieldData, 2)) = False AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then
                        lsAPRDataInventory.NrAnswerExtraQuestions = lsAPRDataInventory.NrAnswerExtraQuestions + 1
                        ReDim Preserve lsAPRDataInventory.AnswerExtraQuestions(lsAPRDataInventory.NrAnswerExtraQuestions)
                        With lsAPRDataInventory.AnswerExtraQuestions(lsAPRDataInventory.NrAnswerExtraQuestions)
                            .ID = lsAPRDataInventory.NrAnswerExtraQuestions.ToString
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .NameOfVariable = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .Answer = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .AdditionalResearch = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .TypeOfQuestion = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .Question = gRALVORIAGeneralDll.GetField(ls_FieldData, 6).Replace("##", vbCrLf)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .Available = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .DescriptionOfLocation = gRALVORIAGeneralDll.GetField(ls_FieldData, 8).Replace("##", vbCrLf)
                        End With
                    End If
                End If
            Next
        End If

        '
        lsAPRDataInventory.NrAnalysisOrders = 0
        If TypeOfDataStorage = RALVORIA_ApeX_Functions.TypeOfDataStorage.DataStorage Then
            ls_FieldData = ""
            For li_FileNumber = 0 To lsFileData.Length - 1
                If lsFileData(li_FileNumber).StartsWith("17|") Then
                    ls_FieldData = lsFileData(li_FileNumber)
                    If IsNothing(gRALVORIAGeneralDll.GetField(ls_FieldData, 2)) = False AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then
                        lsAPRDataInventory.NrAnalysisOrders = lsAPRDataInventory.NrAnalysisOrders + 1
                        ReDim Preserve lsAPRDataInventory.AnalysisOrders(lsAPRDataInventory.NrAnalysisOrders)
                        With lsAPRDataInventory.AnalysisOrders(lsAPRDataInventory.NrAnalysisOrders)
                            ' Unlike the other lists, every analysis order gets the ID "0", not
                            ' its position.
                            .ID = "0"
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .DateOrder = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .Status = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .IDOrder = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .ClientCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .SamplesInOrder = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .IDSamplesInOrder = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                            ' The file name is set only when field 8 is present. When field 9 is
                            ' also present, it is passed through ProperPath and put in front of
                            ' field 8; otherwise field 8 is used alone.
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then
                                If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) <> "" Then
                                    .FileName = gRALVORIAGeneralDll.ProperPath(gRALVORIAGeneralDll.GetField(ls_FieldData, 9)) + gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
                                Else
                                    .FileName = gRALVORIAGeneralDll.GetField(ls_FieldData, 8)
                                End If
                            End If
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then .Laboratory = gRALVORIAGeneralDll.GetField(ls_FieldData, 10)
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) = "1" Then
                                .Sent = True
                            ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 11) = "0" Then
                                .Sent = False
                            End If
                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 12) <> "" Then .SamplesInOrderRaw = gRALVORIAGeneralDll.GetField(ls_FieldData, 12)
                        End With
                    End If
                End If
            Next
        End If
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' Verification of removal reads the first "35|" line. Text fields are copied when
            ' present, and each yes/no field follows the three-way rule: "1" or "0" sets it,
            ' anything else keeps the caller's value.
            If lsFileData(li_FileNumber).StartsWith("35|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataVerificationofRemoval.DateStart = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then lsAPRDataVerificationofRemoval.DateEnd = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then lsAPRDataVerificationofRemoval.TimeStart = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then lsAPRDataVerificationofRemoval.TimeEnd = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then lsAPRDataVerificationofRemoval.remediationCompany = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then lsAPRDataVerificationofRemoval.remediationHandbookCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) = "1" Then
            lsAPRDataVerificationofRemoval.DocumentsApproved = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 9) = "0" Then
            lsAPRDataVerificationofRemoval.DocumentsApproved = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then lsAPRDataVerificationofRemoval.remediationCompanyAddress = gRALVORIAGeneralDll.GetField(ls_FieldData, 10)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) <> "" Then lsAPRDataVerificationofRemoval.remediationCompanyTown = gRALVORIAGeneralDll.GetField(ls_FieldData, 11)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 12) <> "" Then lsAPRDataVerificationofRemoval.remediationCompanyContact = gRALVORIAGeneralDll.GetField(ls_FieldData, 12)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) <> "" Then lsAPRDataVerificationofRemoval.remediationRiskclass = gRALVORIAGeneralDll.GetField(ls_FieldData, 13)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 14) <> "" Then lsAPRDataVerificationofRemoval.Weather = gRALVORIAGeneralDll.GetField(ls_FieldData, 14).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 15) = "1" Then
            lsAPRDataVerificationofRemoval.SiteReleasedByDTA = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 15) = "0" Then
            lsAPRDataVerificationofRemoval.SiteReleasedByDTA = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 16) = "1" Then
            lsAPRDataVerificationofRemoval.DemolitionNotificationAvailable = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 16) = "0" Then
            lsAPRDataVerificationofRemoval.DemolitionNotificationAvailable = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "1" Then
            lsAPRDataVerificationofRemoval.DecontaminationUnit = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "0" Then
            lsAPRDataVerificationofRemoval.DecontaminationUnit = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) = "1" Then
            lsAPRDataVerificationofRemoval.Marks = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 18) = "0" Then
            lsAPRDataVerificationofRemoval.Marks = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 19) = "1" Then
            lsAPRDataVerificationofRemoval.StorageOfWaste = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 19) = "0" Then
            lsAPRDataVerificationofRemoval.StorageOfWaste = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 20) <> "" Then lsAPRDataVerificationofRemoval.AreaInspectedSite = gRALVORIAGeneralDll.GetField(ls_FieldData, 20)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 21) = "1" Then
            lsAPRDataVerificationofRemoval.WorkPlanInAccordanceEC = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 21) = "0" Then
            lsAPRDataVerificationofRemoval.WorkPlanInAccordanceEC = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 22) <> "" Then lsAPRDataVerificationofRemoval.WeatherTemperature = gRALVORIAGeneralDll.GetField(ls_FieldData, 22)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 23) <> "" Then lsAPRDataVerificationofRemoval.RemediationSituation = gRALVORIAGeneralDll.GetField(ls_FieldData, 23)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 24) <> "" Then lsAPRDataVerificationofRemoval.RemediationNotInspectedItems = gRALVORIAGeneralDll.GetField(ls_FieldData, 24)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 25) = "0" Then
            lsAPRDataVerificationofRemoval.RemediationCompanySC530Certificate = False
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 25) = "1" Then
            lsAPRDataVerificationofRemoval.RemediationCompanySC530Certificate = True
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 26) = "0" Then
            lsAPRDataVerificationofRemoval.RemediationDTAOnSite = False
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 26) = "1" Then
            lsAPRDataVerificationofRemoval.RemediationDTAOnSite = True
        End If
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' Three single records finish the verification: "37|" gives document remarks, "36|"
            ' the explanation, and "38|" the conclusion and safety flags, again with three-way
            ' flags.
            If lsFileData(li_FileNumber).StartsWith("37|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataVerificationofRemoval.DocumentsRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("36|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataVerificationofRemoval.RemediationExplanation = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)
        ls_FieldData = ""
        For li_FileNumber = 0 To lsFileData.Length - 1
            If lsFileData(li_FileNumber).StartsWith("38|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                Exit For
            End If
        Next
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) = "1" Then
            lsAPRDataVerificationofRemoval.remediationOK = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 5) = "0" Then
            lsAPRDataVerificationofRemoval.remediationOK = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then lsAPRDataVerificationofRemoval.remediationHandbookRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 6).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then lsAPRDataVerificationofRemoval.remediationEndConclusion = gRALVORIAGeneralDll.GetField(ls_FieldData, 4).Replace("##", vbCrLf)
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "1" Then
            lsAPRDataVerificationofRemoval.SafetyPrecautionsOK = True
        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "0" Then
            lsAPRDataVerificationofRemoval.SafetyPrecautionsOK = False
        End If
        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then lsAPRDataVerificationofRemoval.SafetyPrecautionsRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 2).Replace("##", vbCrLf)

        '
        liNrSubLocation = 0
        ' The sublocation list, unlike the other lists, is reset to empty here, so any
        ' sublocations the caller passed in are discarded.
        ReDim lsAPRDataSubLocation(liNrSubLocation)
        For li_FileNumber = 0 To lsFileData.Length - 1
            ' Each "1|" line with a non-empty field 2 is a sublocation. The prefix includes the
            ' bar, so "10|", "11|" and "13|" lines are not taken for sublocations.
            If lsFileData(li_FileNumber).StartsWith("1|") Then
                ls_FieldData = lsFileData(li_FileNumber)
                If IsNothing(gRALVORIAGeneralDll.GetField(ls_FieldData, 2)) = False AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then
                    liNrSubLocation = liNrSubLocation + 1
                    ReDim Preserve lsAPRDataSubLocation(liNrSubLocation)
                    With lsAPRDataSubLocation(liNrSubLocation)
                        .ID = liNrSubLocation.ToString
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .Name = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .Description = gRALVORIAGeneralDll.GetField(ls_FieldData, 3)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 30) <> "" Then .ShortCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 30)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .SurfaceArea = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 23) <> "" Then .Remarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 23)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 25) <> "" Then .Floor = gRALVORIAGeneralDll.GetField(ls_FieldData, 25)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then .NumberOfRooms = gRALVORIAGeneralDll.GetField(ls_FieldData, 10)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 12) <> "" Then .SpecialCircumstances = gRALVORIAGeneralDll.GetField(ls_FieldData, 12)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) <> "" Then .SuspectedPresenceOfAsbestos = gRALVORIAGeneralDll.GetField(ls_FieldData, 11)
                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 29) <> "" Then .Barcode = gRALVORIAGeneralDll.GetField(ls_FieldData, 29)
                        ' Sublocation photos are the "10|" lines whose key equals field 6 of the
                        ' "1|" line. The call adds them to the sublocation's own photo list.
                        Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                                       li_NrPhoto,
                                                       ls_record10,
                                                       "10|" + gRALVORIAGeneralDll.GetField(ls_FieldData, 6) + "|",
                                                       .NrPhoto,
                                                       .PhotoInfo,
                                                       lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
                        '*************************Source
                        .NrSources = 0
                        ReDim .Sources(.NrSources)
                        ' Sources are the "2|" lines directly after their "1|" line. The scan
                        ' stops at the first line of any other type. For example, in "1|A", "2|x",
                        ' "2|y", "1|B", "2|z", A gets x and y and B gets z. A "2|" line after
                        ' another record type is never read. A "2|" line with an empty field 2 is
                        ' skipped without ending the scan.
                        For ri = li_FileNumber + 1 To lsFileData.Length - 1
                            If Not lsFileData(ri).StartsWith("2|") Then Exit For
                            ls_FieldData = lsFileData(ri)
                            If IsNothing(gRALVORIAGeneralDll.GetField(ls_FieldData, 2)) = False AndAlso gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then
                                .NrSources = .NrSources + 1

                                ' The source ID is its 1-based position within its own
                                ' sublocation, so IDs restart at 1 for each sublocation.
                                ls_ID = .NrSources.ToString
                                ReDim Preserve .Sources(.NrSources)
                                With .Sources(.NrSources)
                                    .ID = ls_ID
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) <> "" Then .Name = gRALVORIAGeneralDll.GetField(ls_FieldData, 2)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 41) <> "" Then .SourceNumber = gRALVORIAGeneralDll.GetField(ls_FieldData, 41)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) <> "" Then .Description = gRALVORIAGeneralDll.GetField(ls_FieldData, 3).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 70) <> "" Then .ShortCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 70)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 48) <> "" Then .FunctionOfSource = gRALVORIAGeneralDll.GetField(ls_FieldData, 48)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 49) = "1" Then
                                        .ConcernsTechnicalInstallation = True
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 49) = "0" Then
                                        .ConcernsTechnicalInstallation = False
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 50) <> "" Then .YearOfConstruction = gRALVORIAGeneralDll.GetField(ls_FieldData, 50)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 59) <> "" Then .Floor = gRALVORIAGeneralDll.GetField(ls_FieldData, 59)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .InspectionDate = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .NameInspector = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .MainGroup = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 5) <> "" Then .Aspect = gRALVORIAGeneralDll.GetField(ls_FieldData, 5)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 63) <> "" Then .Barcode = gRALVORIAGeneralDll.GetField(ls_FieldData, 63)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 12) = "1" Then
                                        .MoreAsbestosExpected = True
                                    Else
                                        .MoreAsbestosExpected = False
                                    End If
                                    ' Inspectable is always set: "2" and "3" are kept and every
                                    ' other value, including empty, becomes "1".
                                    ' QuantityMethodOfDetermining and DegreeOfAdherence below
                                    ' follow the same shape, with defaults "2" and "0".
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) = "2" Then
                                        .Inspectable = "2"
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 9) = "3" Then
                                        .Inspectable = "3"
                                    Else
                                        .Inspectable = "1"
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then .ReasonNotInspectable = gRALVORIAGeneralDll.GetField(ls_FieldData, 10).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 45) = "1" Then
                                        .WorkedDestructive = True
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 45) = "0" Or gRALVORIAGeneralDll.GetField(ls_FieldData, 46) <> "" Then
                                        .WorkedDestructive = False
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 46) <> "" Then .WorkedDestructiveRemarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 46).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 35) = "1" Then
                                        .AdditionalInventoryTypeB = True
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 35) = "0" Then
                                        .AdditionalInventoryTypeB = False
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 36) = "1" Then
                                        .AdditionalInventoryTypeA = True
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 36) = "0" Then
                                        .AdditionalInventoryTypeA = False
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 37) <> "" Then .MoreAsbestosExpectedReason = gRALVORIAGeneralDll.GetField(ls_FieldData, 37).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 28) <> "" Then .QuantityNumber = gRALVORIAGeneralDll.GetField(ls_FieldData, 28)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 26) <> "" Then .QuantityValue = gRALVORIAGeneralDll.GetField(ls_FieldData, 26)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 27) <> "" Then .QuantityDimension = gRALVORIAGeneralDll.GetField(ls_FieldData, 27)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 72) = "1" Then
                                        .QuantityMethodOfDetermining = "1"
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 72) = "3" Then
                                        .QuantityMethodOfDetermining = "3"
                                    Else
                                        .QuantityMethodOfDetermining = "2"
                                    End If
                                    ' These two fields are copied without the empty check, so an
                                    ' empty field clears them.
                                    .StatusInComplex = gRALVORIAGeneralDll.GetField(ls_FieldData, 73)
                                    .WaardeGebruiktVoorBRLRisicobeoordeling = gRALVORIAGeneralDll.GetField(ls_FieldData, 75)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 16) <> "" Then .TypeOfAsbestos = gRALVORIAGeneralDll.GetField(ls_FieldData, 16)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) <> "" Then .KindOfAsbestos = gRALVORIAGeneralDll.GetField(ls_FieldData, 17)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) <> "" Then .Reachability = gRALVORIAGeneralDll.GetField(ls_FieldData, 13)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 25) = "1" Then
                                        .DegreeOfAdherence = "1"
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 25) = "2" Then
                                        .DegreeOfAdherence = "2"
                                    Else
                                        .DegreeOfAdherence = "0"
                                    End If

                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 14) <> "" Then .TypeOfAttaching = gRALVORIAGeneralDll.GetField(ls_FieldData, 14)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) <> "" Then .SurfaceStructure = gRALVORIAGeneralDll.GetField(ls_FieldData, 18)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 19) <> "" Then .SurfaceCondition = gRALVORIAGeneralDll.GetField(ls_FieldData, 19)
                                    ' Only "0" gives False, so an empty field 51 marks the source
                                    ' as containing asbestos.
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 51) = "0" Then .ContainingAsbestos = False Else .ContainingAsbestos = True
                                    ls_record29 = gRALVORIAGeneralDll.GetField(ls_FieldData, 29)
                                    ' Every "4" in field 29 is replaced with "2A" before it is
                                    ' stored. So "4" gives "2A", while "14" gives "12A". An empty
                                    ' field stores an empty risk class.
                                    ls_record29 = ls_record29.Replace("4", "2A")
                                    .RiskClass = ls_record29
                                    ' CBool accepts numbers and "True"/"False" text: "0" gives
                                    ' False and "1" gives True. Other non-empty text, such as "x",
                                    ' throws InvalidCastException, and nothing in this function
                                    ' catches it.
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 30) <> "" Then .RiskClassFooterText = CBool(gRALVORIAGeneralDll.GetField(ls_FieldData, 30))
                                    ' "1" gives Inside and "2" gives Outside; any other value
                                    ' leaves the caller's text.
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 54) = "1" Then
                                        .InsideOutsideRemediation = "Inside"
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 54) = "2" Then
                                        .InsideOutsideRemediation = "Outside"
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 55) = "1" Then
                                        .Intechnium = True 'only relevant for a inventory_technicalservices
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 20) <> "" Then .TypeOfRemediation = gRALVORIAGeneralDll.GetField(ls_FieldData, 20)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 47) <> "" Then .ContinuationApproach = gRALVORIAGeneralDll.GetField(ls_FieldData, 47).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 32) <> "" Then .RemediationUrgency = gRALVORIAGeneralDll.GetField(ls_FieldData, 32)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 33) <> "" Then .RemediationUrgencyRemark = gRALVORIAGeneralDll.GetField(ls_FieldData, 33).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 57) = "1" Then
                                        .RiskAssessment = True
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 57) = "0" Then
                                        .RiskAssessment = False
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 58) <> "" Then .ProposalApproach = gRALVORIAGeneralDll.GetField(ls_FieldData, 58).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 24) <> "" Then .RemarksConclusion = gRALVORIAGeneralDll.GetField(ls_FieldData, 24).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 56) <> "" Then .ReasonNoSampling = gRALVORIAGeneralDll.GetField(ls_FieldData, 56).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 39) <> "" Then .EnriaBuildingSourceID = gRALVORIAGeneralDll.GetField(ls_FieldData, 39)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 40) <> "" Then .EnriaSourceID = gRALVORIAGeneralDll.GetField(ls_FieldData, 40)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 43) <> "" Then .EnriaSublocationOfSample = gRALVORIAGeneralDll.GetField(ls_FieldData, 43)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 44) <> "" Then .EnriaLocationOfSampleInSublocation = gRALVORIAGeneralDll.GetField(ls_FieldData, 44)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 52) <> "" Then .DateTimeStamp = gRALVORIAGeneralDll.GetField(ls_FieldData, 52)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 53) <> "" Then .PseudoNumber = gRALVORIAGeneralDll.GetField(ls_FieldData, 53)
                                    ' A one-line If with Else If. "0" gives False, "1" gives True,
                                    ' and any other value leaves the field unchanged. The same
                                    ' form is used for fields 66, 68 and 69 below.
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 64) = "0" Then .RemediationAsbestosRemovedCompletely = False Else If gRALVORIAGeneralDll.GetField(ls_FieldData, 64) = "1" Then .RemediationAsbestosRemovedCompletely = True
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 65) = "1" Then
                                        .RemediationResidue = True
                                    ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 65) = "0" Then
                                        .RemediationResidue = False
                                    End If
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 66) = "0" Then .RemediationOK = False Else If gRALVORIAGeneralDll.GetField(ls_FieldData, 66) = "1" Then .RemediationOK = True
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 67) <> "" Then .RemediationExplanation = gRALVORIAGeneralDll.GetField(ls_FieldData, 67).Replace("##", vbCrLf)
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 68) = "0" Then .RemediationAdjacentPartsOK = False Else If gRALVORIAGeneralDll.GetField(ls_FieldData, 68) = "1" Then .RemediationAdjacentPartsOK = True
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 69) = "0" Then .RemediationUnderlyingPartsOK = False Else If gRALVORIAGeneralDll.GetField(ls_FieldData, 69) = "1" Then .RemediationUnderlyingPartsOK = True
                                    If gRALVORIAGeneralDll.GetField(ls_FieldData, 71) <> "" Then .ProposalDemarcationArea = gRALVORIAGeneralDll.GetField(ls_FieldData, 71).Replace("##", vbCrLf)
                                    ' Field 38 is this source's key. It links the source to its
                                    ' "63|" and "64|" checklist lines, its "10|" photos and its
                                    ' "14|" samples. The prefix includes the bar after the key, so
                                    ' key 1 does not match "63|12|".
                                    ls_IDSamplesheet = gRALVORIAGeneralDll.GetField(ls_FieldData, 38)
                                    lb_pordinfo1 = False
                                    lb_pordinfo2 = False
                                    For li_InsertChecklist = 0 To lsFileData.Length - 1
                                        ' The checklist scan covers the whole file and stops once
                                        ' one "63|" and one "64|" line have both been seen. If a
                                        ' second line of one kind appears before the first of the
                                        ' other, the later one overwrites the values read from the
                                        ' earlier one.
                                        If lsFileData(li_InsertChecklist).StartsWith("63|" + ls_IDSamplesheet + "|") Then
                                            ls_record63 = lsFileData(li_InsertChecklist)
                                            .SufficientLighting = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 3), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 4) <> "" Then .SufficientLightingRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 4).Replace("##", vbCrLf)
                                            .PackagedWasteOrLooseObstaclesExist = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 5), False)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 6) <> "" Then .PackagedWasteOrLooseObstaclesExistRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 6).Replace("##", vbCrLf)
                                            .SoilCoveredWithFoil = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 7), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 8) <> "" Then .SoilCoveredWithFoilRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 8).Replace("##", vbCrLf)
                                            .SpaceDry = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 9), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 10) <> "" Then .SpaceDryRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 10).Replace("##", vbCrLf)
                                            .SpaceFreeOfDust = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 11), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 12) <> "" Then .SpaceFreeOfDustRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 12).Replace("##", vbCrLf)
                                            .StillAnyAsbestosContainingMaterialPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 13), False)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 14) <> "" Then .StillAnyAsbestosContainingMaterialPresentRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 14).Replace("##", vbCrLf)
                                            .SurfacesFixated = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record63, 15), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record63, 16) <> "" Then .SurfacesFixatedRemarks = gRALVORIAGeneralDll.GetField(ls_record63, 16).Replace("##", vbCrLf)
                                            lb_pordinfo1 = True
                                        End If
                                        If lsFileData(li_InsertChecklist).StartsWith("64|" + ls_IDSamplesheet + "|") Then
                                            ls_record64 = lsFileData(li_InsertChecklist)
                                            .ConstructionPartsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 3), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 5) <> "" Then .ConstructionPartsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 5).Replace("##", vbCrLf)
                                            ' Each result field is copied unless it is exactly
                                            ' "0", so an empty result also overwrites the caller's
                                            ' value with empty text.
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 4) <> "0" Then .ConstructionPartsResult = gRALVORIAGeneralDll.GetField(ls_record64, 4)
                                            .CableDuctsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 6), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 8) <> "" Then .CableDuctsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 8).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 7) <> "0" Then .CableDuctsResult = gRALVORIAGeneralDll.GetField(ls_record64, 7)
                                            .VentilationDuctsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 9), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 11) <> "" Then .VentilationDuctsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 11).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 10) <> "0" Then .VentilationDuctsResult = gRALVORIAGeneralDll.GetField(ls_record64, 10)
                                            .PipesPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 12), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 14) <> "" Then .PipesRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 14).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 13) <> "0" Then .PipesResult = gRALVORIAGeneralDll.GetField(ls_record64, 13)
                                            .HeatingElementsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 15), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 17) <> "" Then .HeatingElementsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 17).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 16) <> "0" Then .HeatingElementsResult = gRALVORIAGeneralDll.GetField(ls_record64, 16)
                                            .WindowFramesPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 18), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 20) <> "" Then .WindowFramesRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 20).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 19) <> "0" Then .WindowFramesResult = gRALVORIAGeneralDll.GetField(ls_record64, 19)
                                            .BaseboardsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 21), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 23) <> "" Then .BaseboardsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 23).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 22) <> "0" Then .BaseboardsResult = gRALVORIAGeneralDll.GetField(ls_record64, 22)
                                            .FloorsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 24), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 26) <> "" Then .FloorsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 26).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 25) <> "0" Then .FloorsResult = gRALVORIAGeneralDll.GetField(ls_record64, 25)
                                            .MachinesAndInstallationsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 27), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 29) <> "" Then .MachinesAndInstallationsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 29).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 28) <> "0" Then .MachinesAndInstallationsResult = gRALVORIAGeneralDll.GetField(ls_record64, 28)
                                            .OtherItemsPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 30), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 32) <> "" Then .OtherItemsRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 32).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 31) <> "0" Then .OtherItemsResult = gRALVORIAGeneralDll.GetField(ls_record64, 31)
                                            .DecoUnitsEtcPresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 33), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 35) <> "" Then .DecoUnitsEtcRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 35).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 34) <> "0" Then .DecoUnitsEtcResult = gRALVORIAGeneralDll.GetField(ls_record64, 34)
                                            .TransitRoutePresent = SetBoolean(gRALVORIAGeneralDll.GetField(ls_record64, 36), True)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 38) <> "" Then .TransitRouteRemarks = gRALVORIAGeneralDll.GetField(ls_record64, 38).Replace("##", vbCrLf)
                                            If gRALVORIAGeneralDll.GetField(ls_record64, 37) <> "0" Then .TransitRouteResult = gRALVORIAGeneralDll.GetField(ls_record64, 37)
                                            lb_pordinfo2 = True
                                        End If
                                        If lb_pordinfo1 = True And lb_pordinfo2 = True Then Exit For
                                    Next
                                    ' Source photos are the "10|" lines keyed by field 38. This
                                    ' call comes after the checklist scan but still reads field 38
                                    ' from ls_FieldData, which holds the source line until the
                                    ' sample loop.
                                    Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                                                   li_NrPhoto,
                                                                   ls_record10,
                                                                   "10|" + gRALVORIAGeneralDll.GetField(ls_FieldData, 38) + "|",
                                                                   .NrPhoto,
                                                                   .PhotoInfo,
                                                                   lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
                                    '****************Samples
                                    .NrSamples = 0
                                    ReDim .Samples(.NrSamples)
                                    ' Samples are the collected "14|" lines whose field 2 equals
                                    ' this source's key. Lines with an empty sample code in field
                                    ' 4 are skipped, and IDs count from 1 per source.
                                    ls_IDSamplesheet = gRALVORIAGeneralDll.GetField(ls_FieldData, 38)
                                    If li_NrSamples > 0 Then
                                        For lir = 1 To li_NrSamples
                                            ' From here on ls_FieldData holds a sample line, not
                                            ' the source line. Source fields needed after this
                                            ' loop must be read before it or reloaded from
                                            ' lsFileData(ri).
                                            ls_FieldData = ls_record14(lir)
                                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 2) = ls_IDSamplesheet Then
                                                If gRALVORIAGeneralDll.GetField(ls_FieldData, 4).ToString <> "" Then
                                                    .NrSamples = .NrSamples + 1
                                                    ls_ID = .NrSamples.ToString
                                                    ReDim Preserve .Samples(.NrSamples)
                                                    With .Samples(.NrSamples)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 4) <> "" Then .SampleCode = gRALVORIAGeneralDll.GetField(ls_FieldData, 4)
                                                        .ID = ls_ID
                                                        ls_record4 = ""
                                                        ' The sample type is the code in field 3 when it is
                                                        ' 1 to 5. For 5, a colon and the reference sample
                                                        ' from field 10 are appended: field 10 "S3" gives
                                                        ' "5:S3". With any other code, Type keeps the
                                                        ' caller's value.
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "5" Then
                                                            ls_record4 = ls_record4 + "5" + ":" + gRALVORIAGeneralDll.GetField(ls_FieldData, 10)
                                                            If gRALVORIAGeneralDll.GetField(ls_FieldData, 10) <> "" Then .ReferenceSample = gRALVORIAGeneralDll.GetField(ls_FieldData, 10)
                                                        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "1" Then
                                                            ls_record4 = ls_record4 + "1"
                                                        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "2" Then
                                                            ls_record4 = ls_record4 + "2"
                                                        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "3" Then
                                                            ls_record4 = ls_record4 + "3"
                                                        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 3) = "4" Then
                                                            ls_record4 = ls_record4 + "4"
                                                        End If
                                                        If ls_record4 <> "" Then .Type = ls_record4
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 6) <> "" Then .PositionSampleInSubLocation = gRALVORIAGeneralDll.GetField(ls_FieldData, 6)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 7) <> "" Then .DescriptionMaterial = gRALVORIAGeneralDll.GetField(ls_FieldData, 7)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 8) <> "" Then .Remarks = gRALVORIAGeneralDll.GetField(ls_FieldData, 8).Replace("##", vbCrLf)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 13) <> "" Then .DateSample = gRALVORIAGeneralDll.GetField(ls_FieldData, 13)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 14) <> "" Then .Time = gRALVORIAGeneralDll.GetField(ls_FieldData, 14)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 15) <> "" Then .BarcodePacking = gRALVORIAGeneralDll.GetField(ls_FieldData, 15)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 16) <> "" Then .PackingMaterial = gRALVORIAGeneralDll.GetField(ls_FieldData, 16)
                                                        ' ActiveMetering is only ever set to True; a field
                                                        ' other than "1" leaves the caller's value.
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 17) = "1" Then .ActiveMetering = True
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 18) <> "" Then .SampleVolume = gRALVORIAGeneralDll.GetField(ls_FieldData, 18)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 9) = "1" Then
                                                            .DegreeOfAdherence = "1"
                                                        ElseIf gRALVORIAGeneralDll.GetField(ls_FieldData, 9) = "2" Then
                                                            .DegreeOfAdherence = "2"
                                                        Else
                                                            .DegreeOfAdherence = "0"
                                                        End If
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 11) <> "" Then .EnriaSampleID = gRALVORIAGeneralDll.GetField(ls_FieldData, 11)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 12) <> "" Then .EnriaSubLocationOfSample = gRALVORIAGeneralDll.GetField(ls_FieldData, 12)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 20) <> "" Then .DateTimeStamp = gRALVORIAGeneralDll.GetField(ls_FieldData, 20)
                                                        If gRALVORIAGeneralDll.GetField(ls_FieldData, 21) <> "" Then .PseudoNumber = gRALVORIAGeneralDll.GetField(ls_FieldData, 21)
                                                        .NrAnalyses = 0
                                                        ReDim .Analysis(.NrAnalyses)
                                                        ' Sample photos come from the separate "18|" list
                                                        ' and are keyed by field 19 of the sample line, not
                                                        ' by the sample code.
                                                        Call lsApex.APEXAddPhotoRecord(TypeOfDataStorage,
                                                                                       li_NrPhotoLAVS,
                                                                                       ls_record18,
                                                                                       "18|" + gRALVORIAGeneralDll.GetField(ls_FieldData, 19) + "|",
                                                                                       .NrPhoto,
                                                                                       .PhotoInfo,
                                                                                       lsApex, li_NrOfTotalAdditionalFiles, ls_AdditionalFilesInfo, ProjectFolder, "")
                                                    End With
                                                End If
                                            End If
                                        Next
                                    End If
                                End With
                            End If
                        Next

                        'END Subsublocation ****
                    End With
                End If
            End If
        Next
        ' Reached only after all sections have run, so the result still holds the OK code set at
        ' the start.
        FillStructureFromASBFile = lsCreateApexXMLFromDataFileResult
    End Function

    ''' <summary>
    ''' The 2.0 reader. It reads the file as FillStructureFromASBFile does, appending the attached
    ''' files to DocumentsData, and then shapes the result for the 2.0 writer: the one location of
    ''' the file becomes element 0 of the location array and carries the inventory, every
    ''' sublocation belongs to location 1, a single "General" sub complex is what IDSubComplex 0
    ''' points at, and the project takes its status and status code from StatusInfo.
    ''' </summary>
    Public Function FillStructureFromASBFileV20(ByVal FileToConvert As String,
                                            ByVal TypeOfDataStorage As RALVORIA_ApeX_Functions.TypeOfDataStorage,
                                            ByVal ProjectFolder As String,
                                            ByRef lsAPRDataProject As RALVORIA_ApeX_Functions.APRDataStructure_Project,
                                            ByRef lsAPRDataLocation() As RALVORIA_ApeX_Functions.APRDataStructure_Location,
                                            ByRef lsAPRDataOwner As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData,
                                            ByRef NrPreviousInventories As Integer,
                                            ByRef lsAPRDataPrevInventories() As RALVORIA_ApeX_Functions.APRDataStructure_PreviousInventory,
                                            ByRef lsAPRDataInventory As RALVORIA_ApeX_Functions.APRDataStructure_Inventory,
                                            ByRef lsAPRDataOrder As RALVORIA_ApeX_Functions.APRDataStructure_OrderInformation,
                                            ByRef lsAPRDataClient As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData,
                                            ByRef APRDataDeskresearch As RALVORIA_ApeX_Functions.APRDataStructure_Deskresearch,
                                            ByRef NrDeskResearchSources As Integer,
                                            ByRef APRDataDeskResearchSources() As RALVORIA_ApeX_Functions.APRDataStructure_DeskResearchSources,
                                            ByRef NrInterviews As Integer,
                                            ByRef APRDataInterviews() As RALVORIA_ApeX_Functions.APRDataStructure_Interviews,
                                            ByRef liNrSubLocation As Integer,
                                            ByRef lsAPRDataSubLocation() As RALVORIA_ApeX_Functions.APRDataStructure_SubLocation,
                                            ByRef lsAPRDataVerificationofRemoval As RALVORIA_ApeX_Functions.APRDataStructure_VerificationOfRemoval,
                                            ByRef lsAPRDataComplex As RALVORIA_ApeX_Functions.APRDataStructure_Complex,
                                            ByRef lsAPRDataSubComplex() As RALVORIA_ApeX_Functions.APRDataStructure_SubComplex,
                                            ByVal StatusInfo As RALVORIA.Applications.RALVORIA_Applications_Functions.APEXExportStatusInfo,
                                            ByRef liNrDocumentsData As Integer,
                                            ByRef DocumentsData() As String) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        ' Takes the single location that the older reader fills. It is copied into element 0 of
        ' the location array only after the call succeeds.
        Dim lsLocation As RALVORIA_ApeX_Functions.APRDataStructure_Location
        ' DocumentsData and its count take the place of the additional-files list, so every
        ' attached file the reader finds is appended there. Passing 0 for the sub complex count
        ' has no effect, since the reshaping below replaces the sub complex array anyway.
        Dim lsResult = FillStructureFromASBFile(FileToConvert, TypeOfDataStorage, ProjectFolder,
                                                lsAPRDataProject, lsLocation, lsAPRDataOwner,
                                                NrPreviousInventories, lsAPRDataPrevInventories,
                                                lsAPRDataInventory, lsAPRDataOrder,
                                                lsAPRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                                NrInterviews, APRDataInterviews,
                                                liNrSubLocation, lsAPRDataSubLocation, lsAPRDataVerificationofRemoval,
                                                lsAPRDataComplex, 0, lsAPRDataSubComplex, liNrDocumentsData, DocumentsData)
        ' A failed read returns at once with its code and message. lsAPRDataLocation and the other
        ' outputs set below are then left as the caller passed them.
        If CInt(lsResult.Code) <> 0 Then Return lsResult

        lsAPRDataProject.Status = StatusInfo.Status
        lsAPRDataProject.StatusCode = StatusInfo.StatusCode
        lsAPRDataComplex.ID = "0"
        ' Any sub complexes the caller passed are discarded; element 0 is the only one that exists
        ' afterwards.
        ReDim lsAPRDataSubComplex(0)
        lsAPRDataSubComplex(0).ID = "0"
        lsAPRDataSubComplex(0).Name = "General"
        ' The inventory is attached to the location only after the reader has filled it. Moving
        ' this line above the call would attach an unfilled inventory.
        lsLocation.DataInventory = lsAPRDataInventory
        ReDim lsAPRDataLocation(0)
        lsAPRDataLocation(0) = lsLocation
        ' All sublocations read from the file are assigned to location 1. When the file has none,
        ' liNrSubLocation is 0 and the loop does not run.
        For liSub As Integer = 1 To liNrSubLocation
            lsAPRDataSubLocation(liSub).LocationNumber = 1
        Next
        Return lsResult
    End Function

End Module

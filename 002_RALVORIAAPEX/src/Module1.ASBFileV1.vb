' Reads an exported XML file into a DataSet, walks its tables in a fixed order and builds
' pipe-delimited text records, then writes them all to one output file in the save directory. One
' header record, started as "0|" in lsRecord, gathers fields from the Project, Location,
' inventory, Order, Client and LAVS tables. Every other table feeds its own record string or
' 1-based record array. The Module2 helpers and the photo and sample importers receive further
' arrays and counters, and the write step prints these too. Nothing is written until every stage
' has run, and a failed table lookup ends the run early with loApexReturn.
Imports System.Globalization
Imports System.IO
Imports RALVORIA.General.RALVORIAGeneralDll
Imports RALVORIA_ApeX_Functions
Imports System.Xml

Partial Module Module1


    ''' <summary>
    ''' Converts one exported XML file into a single pipe-delimited record file named after the
    ''' project code. liCountFile is advanced once per progress step and is visible to the caller.
    ''' The result code is OK unless a check below returns early or the file cannot be written.
    ''' </summary>
    Public Function CreateASBFileFromApexXmlSubV1(ByVal lsFileToConvert As String, ByVal lsASBExtension As String, ByVal lsPathToSave As String, ByVal myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct, ByRef liCountFile As Integer, ByRef frmTcpVoortgang As TcpVoortgang) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result

        ' Holds every table parsed from the XML. Each later stage looks up its table in this one
        ' DataSet through OpenTable, so the whole file is parsed once, up front, and then only
        ' read from memory.
        Dim ldsXML As DataSet
        Dim ldtOrderHeader As DataTable
        ' drOrderHeader is reused as the current row of whichever table was opened last. OpenTable
        ' sets it and the loops below reassign it row by row, so its value only means something
        ' right after the table it came from.
        Dim drOrderHeader As DataRow

        Dim ldtLocation As DataTable

        Dim ldtTableSample As DataTable
        Dim ldtTablePhoto As DataTable

        Dim ldtSource As DataTable

        ' Once the Source table is opened further down, drPhoto holds the current row of the
        ' Source table, not the Photo table. It is a separate variable so that drOrderHeader can
        ' keep the sublocation row during the nested loop.
        Dim drPhoto As DataRow
        ' Used only to read VersionXSD from the first row of the root APEX table.
        Dim ldrOrderHeader As DataRow

        Dim lsLocationId As String
        Dim lsProjectCode As String
        Dim lsApex_id As String
        Dim lsID As String
        Dim lsInventoryCode As String
        Dim lsInventorySubject As String
        Dim lsInventory_id As String
        Dim lsSource_Id As String
        Dim lsSublocation_Id As String
        ' lsFieldValue and lsInventorySubject are scratch strings reused by most stages for
        ' whatever value is being tested, mapped or matched. Read them only right after they are
        ' assigned, because the next stage overwrites them.
        Dim lsFieldValue As String
        Dim lsRecord As String

        ' aanpassing 74
        Dim lsFileName As String
        Dim lsPathName As String
        ' Each counter pairs with the array that follows it. The arrays are 1-based and slot 0
        ' stays unused. The counter is both the last filled index and the number of lines the
        ' write step prints from that array.
        Dim liCounterPhoto As Integer = 0
        Dim lsPhotoArray() As String

        Dim liCounterPhotoSample As Integer = 0

        Dim liCounterSample As Integer = 0
        Dim lsSampleArray() As String

        Dim liCounterMeas1 As Integer = 0
        Dim lsMeas1Array() As String

        Dim liCounterMeas2 As Integer = 0
        Dim lsMeas2Array() As String

        ' aanpassing 74 end

        Dim loApexReturn As CreateASBFileFromApexXML_Result
        ' Starts as OK. The early-return paths and a failed file open replace the code, and the
        ' caller reads Code and Message from the returned structure.
        loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.OK
        loApexReturn.Message = ""
        Dim lsFile As String
        Dim loFilestream As FileStream

        Dim lXmlReader As XmlTextReader
        Dim lbHasSample As Boolean

        Dim lsReportNumbercode As String

        ' Single-line records for the less common record types. Each one holds its leading type
        ' number once built, and it is written only if it is still set and non-empty when the file
        ' is produced. Several stay Nothing when their source data is absent.
        Dim lsRecord21 As String
        Dim lsRecord24 As String
        Dim lsRecord25 As String
        Dim lsRecord26 As String
        Dim lsRecord28 As String
        Dim lsRecord31 As String
        Dim lsRecord55 As String
        Dim lsRecord60 As String
        Dim lsRecord75 As String
        Dim lsRecord80 As String
        Dim lsRecord90 As String

        ' Nothing is read or written unless the program is activated. The caller then gets
        ' NotActivated and, when gbShowMessage is set, a translated message box.
        If Not gbActivation Then
            loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.NotActivated
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(1143, gsTranslationAPEX(1143), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            Return loApexReturn
        End If

        ' An empty save path falls back to the global directory for received files. The chosen
        ' path is later passed through ProperPath before the project code and extension are
        ' appended to it.
        If lsPathToSave = "" Then
            lsPathToSave = gsDirReceivedFilesBeforeProcessing
        End If

        lsFile = lsFileToConvert

        Try
            ' lsFile is used only in the error messages below and keeps the part after the last
            ' backslash. With no backslash, LastIndexOf gives -1, so Substring starts at 0 and
            ' keeps the whole string.
            lsFile = lsFileToConvert.Substring(lsFileToConvert.LastIndexOf("\") + 1)
        Catch ex As Exception

        End Try

        ' Open het XML-bestand
        Try
            ' The file is opened read-only. If it cannot be opened, the function returns
            ' XMLCouldNotBeOpened with the exception text in Message, before any DataSet work is
            ' done.
            loFilestream = New FileStream(lsFileToConvert, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) + " '" + lsFile + "' " + gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), vbInformation + MsgBoxStyle.OkOnly, gsSoftwareName)
            End If
            loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            loApexReturn.Message = ex.Message
            Return loApexReturn
        End Try

        ' Lees het XML-bestand
        ldsXML = New DataSet
        ldsXML.Locale = CultureInfo.CurrentCulture
        lXmlReader = New XmlTextReader(loFilestream)
        ' With XmlResolver set to Nothing, the reader does not fetch external DTDs or entities, so
        ' ReadXml only sees what is inside this file.
        lXmlReader.XmlResolver = Nothing

        Try
            ' ReadXml infers tables and columns from the XML structure itself. A parse error also
            ' returns XMLCouldNotBeOpened, but with an empty Message, unlike the open failure
            ' above.
            ldsXML.ReadXml(lXmlReader)
        Catch ex As Exception
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) + " '" + lsFile + "' " + gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            End If
            loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            loApexReturn.Message = ""
            Return loApexReturn
        Finally
            ' The Finally block closes the reader and the stream on both success and failure, so
            ' the file is released before any further work is done.
            lXmlReader.Close()
            loFilestream.Close()
        End Try

        ' EndLoadData is called late-bound on each table. A table that throws is skipped silently
        ' and the loop continues.
        For Each loTable As Object In ldsXML.Tables
            Try
                loTable.EndLoadData()
            Catch ex As Exception

            End Try
        Next

        ' lbHasSample is set from the Photo table, not the Sample table. It becomes True only when
        ' Photo has rows and a current row, and it is the flag that gates every ApexImportPhotos
        ' call below.
        lbHasSample = False

        ' ReDim with a zero counter leaves a single unused slot at index 0. This matches the rule
        ' that entries live at indexes 1 up to the counter.
        ReDim lsPhotoArray(liCounterPhoto)
        ReDim lsMeas1Array(liCounterMeas1)
        ReDim lsMeas2Array(liCounterMeas2)

        ' On every OpenTable failure the function returns loApexReturn as it stands after the
        ' call, without writing any output. The same pattern recurs for each table below.
        If Not OpenTable(ldsXML, ldtTablePhoto, "Photo", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If

        If Not IsNothing(ldtTablePhoto) AndAlso Not IsNothing(drOrderHeader) Then
            If ldtTablePhoto.Rows.Count > 0 Then lbHasSample = True
        End If

        ldtTableSample = Nothing

        ReDim lsSampleArray(liCounterSample)

        If Not OpenTable(ldsXML, ldtTableSample, "Sample", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If

        ' hasSample is the Sample-table counterpart of lbHasSample. It only decides whether
        ' ApexImportSamples runs for each source.
        Dim hasSample As Boolean = False

        If Not IsNothing(ldtTableSample) AndAlso Not IsNothing(drOrderHeader) Then
            If ldtTableSample.Rows.Count > 0 Then hasSample = True
        End If

        ' This is progress step 1 of 21. When a progress object is present, a run that reaches the
        ' write step advances liCountFile 12 times at fixed points, plus exactly 9 times for the
        ' sublocation stage whatever the sublocation count. The total is therefore known in
        ' advance.
        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If

        ' The root APEX table holds the schema version in its first row. The whole read sits in
        ' one Try, so a missing table, a missing row, a non-numeric value or a Short overflow all
        ' leave xsdVersion at 1.
        ldtOrderHeader = ldsXML.Tables("APEX")
        ldrOrderHeader = Nothing

        Dim xsdVersion As Short = 1
        Try
            ldrOrderHeader = ldtOrderHeader.Rows(0)
            Dim dataValue As String = gRALVORIAGeneralDll.GetDataField("VersionXSD", ldrOrderHeader)
            ' Fix truncates toward zero after the separator check, so a VersionXSD of "2.0" and
            ' one of "2.7" both give 2. Only exactly 2 changes the address check further down.
            xsdVersion = Fix(CDbl(gRALVORIAGeneralDll.CheckAndChangeDecimalSeparator(dataValue)))
        Catch ex As Exception

        End Try


        ' lsRecord starts as the type 0 header. Later stages keep setting its fields by index: the
        ' inventory row, Order, Client, LAVS and the final counts. For that reason it is printed
        ' only at the very end.
        lsProjectCode = ""
        lsRecord = "0|"

        If Not OpenTable(ldsXML, ldtLocation, "Project", "1", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If

        ' The project code becomes the output file name. A missing or empty value stops the run
        ' with NoProjectCodeField and, when a log file is configured, writes a log line as well.
        lsProjectCode = gRALVORIAGeneralDll.GetDataField("Projectcode", drOrderHeader)

        If IsNothing(lsProjectCode) OrElse lsProjectCode = "" Then

            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(29, gsTranslationAPEX(29), gsShowTranslationNumbers), vbInformation + MsgBoxStyle.OkOnly, gsSoftwareName)

            loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.NoProjectCodeField
            loApexReturn.Message = ""

            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " + CStr(CInt(loApexReturn.Code)) + " " + loApexReturn.Message)
            Return loApexReturn
        End If

        ' Free-text values pass through Replace(vbNewLine, "##"). A multi-line value then stays on
        ' the one output line that PrintLine writes for each record.
        gRALVORIAGeneralDll.SetField(lsRecord, 2, gRALVORIAGeneralDll.GetDataField("ShortDescription", drOrderHeader).Replace(vbNewLine, "##"))
        ' APEX ID
        gRALVORIAGeneralDll.SetField(lsRecord, 49, gRALVORIAGeneralDll.GetDataField("ID", drOrderHeader).Replace(vbNewLine, "##"))
        ' Unlike the fields around it, APEX_id is copied as is, without the newline replacement.
        gRALVORIAGeneralDll.SetField(lsRecord, 50, gRALVORIAGeneralDll.GetDataField("APEX_id", drOrderHeader))

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        'now for every location
        ' aanpassing 65/74

        If Not OpenTable(ldsXML, ldtLocation, "Location", "1", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If

        ' These ids from the Location row fill header fields 47, 53 and 54. lsLocationId is also
        ' the key for the location photos, for the previous-research helper and for matching Owner
        ' rows.
        lsLocationId = gRALVORIAGeneralDll.GetDataField("Location_Id", drOrderHeader)
        lsApex_id = gRALVORIAGeneralDll.GetDataField("APEX_Id", drOrderHeader)
        lsID = gRALVORIAGeneralDll.GetDataField("ID", drOrderHeader)

        ' Schema version 2 checks StreetName for presence, while other versions check Address. In
        ' both cases Town must also be non-empty, otherwise the run ends with NoAddressTown before
        ' any further fields are read.
        If xsdVersion = 2 Then
            lsFieldValue = gRALVORIAGeneralDll.GetDataField("StreetName", drOrderHeader)
            lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Town", drOrderHeader)
        Else
            lsFieldValue = gRALVORIAGeneralDll.GetDataField("Address", drOrderHeader)
            lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Town", drOrderHeader)
        End If

        If IsNothing(lsFieldValue) OrElse lsFieldValue = "" OrElse
            IsNothing(lsInventorySubject) OrElse lsInventorySubject = "" Then

            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(91, gsTranslationAPEX(91), gsShowTranslationNumbers), vbInformation + MsgBoxStyle.OkOnly, gsSoftwareName)

            loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.NoAddressTown
            loApexReturn.Message = ""

            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " + CStr(CInt(loApexReturn.Code)) + " " + loApexReturn.Message)

            Return loApexReturn

        End If

        ' address 4-6
        gRALVORIAGeneralDll.SetField(lsRecord, 4, gRALVORIAGeneralDll.GetDataField("Address", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 5, gRALVORIAGeneralDll.GetDataField("ZIPCode", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 6, gRALVORIAGeneralDll.GetDataField("Town", drOrderHeader).Replace(vbNewLine, "##"))
        ' Fields 7, 8, 10 and 16 are set to empty and 17 to a fixed value, rather than taken from
        ' the XML.
        gRALVORIAGeneralDll.SetField(lsRecord, 7, "")
        gRALVORIAGeneralDll.SetField(lsRecord, 8, "")

        gRALVORIAGeneralDll.SetField(lsRecord, 10, "")

        gRALVORIAGeneralDll.SetField(lsRecord, 16, "")
        gRALVORIAGeneralDll.SetField(lsRecord, 17, "3")

        ' aanpassing 74 ignore records 20 and 21 new
        gRALVORIAGeneralDll.SetField(lsRecord, 20, "")
        ' Fields 20 and 21 are cleared here and receive their values later from the inventory row,
        ' which every run that reaches the write step has passed.
        gRALVORIAGeneralDll.SetField(lsRecord, 21, "")

        gRALVORIAGeneralDll.SetField(lsRecord, 23, gRALVORIAGeneralDll.GetDataField("YearOfConstruction", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 24, gRALVORIAGeneralDll.GetDataField("Function", drOrderHeader).Replace(vbNewLine, "##"))

        '25 TechnicalRoom bool
        gRALVORIAGeneralDll.SetField(lsRecord, 25, gRALVORIAGeneralDll.GetDataField("TechnicalRoom", drOrderHeader).Replace(vbNewLine, "##"))

        '26 Cellar bool
        gRALVORIAGeneralDll.SetField(lsRecord, 26, gRALVORIAGeneralDll.GetDataField("Cellar", drOrderHeader).Replace(vbNewLine, "##"))


        gRALVORIAGeneralDll.SetField(lsRecord, 27, gRALVORIAGeneralDll.GetDataField("TypeOfObject", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 31, gRALVORIAGeneralDll.GetDataField("Ceiling", drOrderHeader).Replace(vbNewLine, "##"))


        gRALVORIAGeneralDll.SetField(lsRecord, 32, gRALVORIAGeneralDll.GetDataField("NumberOfFloors", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 33, gRALVORIAGeneralDll.GetDataField("CadastralData", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 34, gRALVORIAGeneralDll.GetDataField("Surface", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 35, gRALVORIAGeneralDll.GetDataField("SurfaceBuilt", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord, 36, gRALVORIAGeneralDll.GetDataField("User", drOrderHeader).Replace(vbNewLine, "##"))

        ' aanpassing 74
        gRALVORIAGeneralDll.SetField(lsRecord, 38, gRALVORIAGeneralDll.GetDataField("ComplexCode", drOrderHeader).Replace(vbNewLine, "##"))

        ' nieuw
        gRALVORIAGeneralDll.SetField(lsRecord, 39, "0")

        ' rebuild
        gRALVORIAGeneralDll.SetField(lsRecord, 40, "0")

        ' municipality
        gRALVORIAGeneralDll.SetField(lsRecord, 41, gRALVORIAGeneralDll.GetDataField("Municipality", drOrderHeader).Replace(vbNewLine, "##"))

        ' Fields 42 and 43 get defaults here. Field 42 is replaced later by the
        ' NotificationCIPrepared flag from the inventory row.
        gRALVORIAGeneralDll.SetField(lsRecord, 42, "0")
        gRALVORIAGeneralDll.SetField(lsRecord, 43, "3")

        ' aanpassing 90
        lsRecord75 = "61|"

        ' lsRecord75 holds the record that starts with 61. It gets the location contact fields
        ' here and the four notification texts from the inventory row later, and it is printed
        ' among the single records near the end.
        gRALVORIAGeneralDll.SetField(lsRecord75, 2, gRALVORIAGeneralDll.GetDataField("LocationPhone", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord75, 3, gRALVORIAGeneralDll.GetDataField("LocationEmail", drOrderHeader).Replace(vbNewLine, "##"))
        ' LocationInUse defaults to in use. Only the text "false", in any case, gives 0; an empty
        ' or missing value gives 1.
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("LocationInUse", drOrderHeader)
        If lsFieldValue.ToString.ToLower = "false" Then
            lsFieldValue = "0"
        Else
            lsFieldValue = "1"
        End If
        gRALVORIAGeneralDll.SetField(lsRecord75, 4, lsFieldValue)

        ' aanpassing 74
        lsFieldValue = ""
        lsInventorySubject = ""
        Dim lsBuildingType As String
        ' BuildingType is split at a fixed width of 7 characters. For "ABCDEFGHIJ", field 5 gets
        ' "ABCDEFG" and field 6 gets "HIJ". A value of 7 or fewer characters goes whole into field
        ' 5 and field 6 stays empty.
        lsBuildingType = gRALVORIAGeneralDll.GetDataField("BuildingType", drOrderHeader)

        If lsBuildingType <> "" Then
            If lsBuildingType.Length > 7 Then
                lsInventorySubject = lsBuildingType.Substring(7)
                lsFieldValue = lsBuildingType.Substring(0, 7)
            Else
                lsFieldValue = lsBuildingType
            End If
        End If

        gRALVORIAGeneralDll.SetField(lsRecord75, 5, lsFieldValue)
        gRALVORIAGeneralDll.SetField(lsRecord75, 6, lsInventorySubject)

        ' Records 22, 23 and 28 are built by joining the type number, the text and a closing pipe,
        ' instead of using SetField. Because the prefix is always there, they are never empty and
        ' are always printed.
        lsRecord80 = "22|"

        lsRecord80 = lsRecord80 + gRALVORIAGeneralDll.GetDataField("DescriptionLocation", drOrderHeader).Replace(vbNewLine, "##") + "|"

        lsRecord90 = "23|"

        lsRecord90 = lsRecord90 + gRALVORIAGeneralDll.GetDataField("BuildingHistory", drOrderHeader).Replace(vbNewLine, "##") + "|"

        lsRecord28 = "28|"

        lsRecord28 = lsRecord28 + gRALVORIAGeneralDll.GetDataField("FutureUse", drOrderHeader).Replace(vbNewLine, "##") + "|"

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If

        ' The inventory table name and its id column come from the globals gsNameInventoryTable
        ' and gsNameFieldInventory_Id. lsInventoryCode, read here, is the key on which
        ' sublocations, clients, notes, analysis orders, LAVS cases, verification rows and the
        ' Module2 helpers are filtered.
        If Not OpenTable(ldsXML, ldtLocation, gsNameInventoryTable, "1", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        lsInventoryCode = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
        lsReportNumbercode = gRALVORIAGeneralDll.GetDataField("APEX_Id", drOrderHeader)
        lsInventory_id = gRALVORIAGeneralDll.GetDataField("ID", drOrderHeader)
        gRALVORIAGeneralDll.SetField(lsRecord75, 7, gRALVORIAGeneralDll.GetDataField("NotificationCIObject", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord75, 8, gRALVORIAGeneralDll.GetDataField("NotificationCIOther", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord75, 9, gRALVORIAGeneralDll.GetDataField("NotificationCIConditionsOfAccess", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord75, 10, gRALVORIAGeneralDll.GetDataField("NotificationCICalamities", drOrderHeader).Replace(vbNewLine, "##"))
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("TypeOfInventory", drOrderHeader)
        ' TypeOfInventory is mapped case-insensitively through UCase. For example, "b0" becomes
        ' "310" and "G" becomes "400". An empty or unknown value falls back to "200".
        Select Case UCase(lsFieldValue)
            Case "A"
                lsFieldValue = "200"
            Case "A0"
                lsFieldValue = "210"
            Case "B"
                lsFieldValue = "300"
            Case "B0"
                lsFieldValue = "310"
            Case "G"
                lsFieldValue = "400"
            Case "G0"
                lsFieldValue = "410"
            Case Else
                lsFieldValue = "200"
        End Select
        gRALVORIAGeneralDll.SetField(lsRecord, 3, lsFieldValue)
        gRALVORIAGeneralDll.SetField(lsRecord, 11, gRALVORIAGeneralDll.GetDataField("GeneralRemarks", drOrderHeader).Replace(vbNewLine, "##"))
        ' SubjectOfInventory is compared with four fixed texts, ignoring case, or checked for the
        ' prefix "Anders nl:". For "Anders nl: loods", field 13 gets "9" and field 14 gets
        ' "loods". Any other text is written unchanged to field 13 and field 14 stays empty.
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("SubjectOfInventory", drOrderHeader)
        lsInventorySubject = ""
        If lsFieldValue.ToLower = "Object".ToLower Then
            lsFieldValue = "1"

        ElseIf lsFieldValue.ToLower = "Bouwwerk".ToLower Then
            lsFieldValue = "2"

        ElseIf lsFieldValue.ToLower = "Bouwkundige eenheid".ToLower Then
            lsFieldValue = "3"

        ElseIf lsFieldValue.ToLower = "Deel van een bouwkundige eenheid".ToLower Then
            lsFieldValue = "4"

        ElseIf lsFieldValue.ToLower.StartsWith("Anders nl:".ToLower) Then
            lsInventorySubject = lsFieldValue.Substring("Anders nl:".Length).Trim()
            lsFieldValue = "9"
        End If
        gRALVORIAGeneralDll.SetField(lsRecord, 13, lsFieldValue)
        gRALVORIAGeneralDll.SetField(lsRecord, 14, lsInventorySubject)

        gRALVORIAGeneralDll.SetField(lsRecord, 15, gRALVORIAGeneralDll.GetDataField("RemarksSubjectOfInventory", drOrderHeader).Replace(vbNewLine, "##"))

        gRALVORIAGeneralDll.SetField(lsRecord, 18, gRALVORIAGeneralDll.GetDataField("ProjectPhase", drOrderHeader).Replace(vbNewLine, "##"))

        ' 45 destructive boolval integer
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("DestructiveWorkAllowed", drOrderHeader)
        ' Flags tested against "true" default to 0: empty, missing or any other text writes 0. The
        ' flags further down that are tested against "false" default the other way, to 1.
        If lsFieldValue.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsRecord, 45, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsRecord, 45, "0")
        End If

        ' 46 surface boolval integer
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("SurfaceInspection", drOrderHeader)
        If lsFieldValue.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsRecord, 46, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsRecord, 46, "0")
        End If

        ' 42 NotificationCIPrepared boolval integer
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("NotificationCIPrepared", drOrderHeader)
        If lsFieldValue.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsRecord, 42, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsRecord, 42, "0")
        End If

        ' 28 PreparedByEnriaImport boolval integer
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("PreparedByEnriaImport", drOrderHeader)
        If lsFieldValue.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsRecord, 28, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsRecord, 28, "0")
        End If

        ' 21 LimitedPurposeSublocationDescription
        gRALVORIAGeneralDll.SetField(lsRecord, 21, gRALVORIAGeneralDll.GetDataField("LimitedPurposeSublocationDescription", drOrderHeader).Replace(vbNewLine, "##"))

        ' 20 LimitedPurposeSublocationIndex
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("LimitedPurposeSublocationIndex", drOrderHeader)
        If lsFieldValue.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsRecord, 20, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsRecord, 20, "0")
        End If

        ' PurposeOfReport is read straight from the row instead of through GetDataField. A missing
        ' column throws, the exception is caught, and the value stays empty. Pipes become "#" so
        ' the value cannot split the field, and newlines are not replaced here.
        lsInventorySubject = ""
        Try
            lsInventorySubject = drOrderHeader.Item("PurposeOfReport").ToString
        Catch ex As Exception

        End Try
        lsInventorySubject = lsInventorySubject.Replace("|", "#")
        gRALVORIAGeneralDll.SetField(lsRecord, 22, lsInventorySubject)

        '29 ReasonForInventory
        gRALVORIAGeneralDll.SetField(lsRecord, 29, gRALVORIAGeneralDll.GetDataField("ReasonForInventory", drOrderHeader).Replace(vbNewLine, "##"))

        ' lsRecord21, lsRecord24, lsRecord25, lsRecord26 and lsRecord31 follow the same
        ' concatenation pattern as records 22 and 28. Record 26 and record 31 append a 1/0 flag as
        ' a second field after their text.
        lsRecord21 = "21|"

        lsRecord21 = lsRecord21 + gRALVORIAGeneralDll.GetDataField("ProjectSpecificRestrictions", drOrderHeader).Replace(vbNewLine, "##") + "|"

        lsRecord24 = "24|"

        lsRecord24 = lsRecord24 + gRALVORIAGeneralDll.GetDataField("DiscrepanciesAndIrregularities", drOrderHeader).Replace(vbNewLine, "##") + "|"

        lsRecord25 = "25|"

        lsRecord25 = lsRecord25 + gRALVORIAGeneralDll.GetDataField("MotivationIncompleteInventory", drOrderHeader).Replace(vbNewLine, "##") + "|"

        lsRecord26 = "26|"

        lsRecord26 = lsRecord26 + gRALVORIAGeneralDll.GetDataField("ExplanationAdviceType0Inventory", drOrderHeader).Replace(vbNewLine, "##") + "|"

        ' The advice flag goes into the second field of record 26. Only "true" gives 1, and an
        ' empty value gives 0.
        lsFieldValue = gRALVORIAGeneralDll.GetDataField("AdviceType0Inventory", drOrderHeader).Replace(vbNewLine, "##")


        If lsFieldValue.ToString.ToLower = "true" Then
            lsRecord26 = lsRecord26 + "1|"
        Else
            lsRecord26 = lsRecord26 + "0|"
        End If

        lsRecord31 = "31|"

        lsRecord31 = lsRecord31 + gRALVORIAGeneralDll.GetDataField("DestructiveWorkRemarks", drOrderHeader).Replace(vbNewLine, "##") + "|"

        lsFieldValue = gRALVORIAGeneralDll.GetDataField("DestructiveWorkDone", drOrderHeader)
        If lsFieldValue.ToString.ToLower = "true" Then
            lsRecord31 = lsRecord31 + "1|"
        Else
            lsRecord31 = lsRecord31 + "0|"
        End If


        ' Record 60 takes the planning dates, times and calamity value as they come from the XML,
        ' without reformatting. Only the inspector list gets the newline replacement.
        lsRecord60 = "60|"

        gRALVORIAGeneralDll.SetField(lsRecord60, 2, gRALVORIAGeneralDll.GetDataField("PlanningStartDate", drOrderHeader))
        gRALVORIAGeneralDll.SetField(lsRecord60, 3, gRALVORIAGeneralDll.GetDataField("PlanningStartTime", drOrderHeader))
        gRALVORIAGeneralDll.SetField(lsRecord60, 4, gRALVORIAGeneralDll.GetDataField("PlanningEndDate", drOrderHeader))
        gRALVORIAGeneralDll.SetField(lsRecord60, 5, gRALVORIAGeneralDll.GetDataField("PlanningEndTime", drOrderHeader))
        gRALVORIAGeneralDll.SetField(lsRecord60, 6, gRALVORIAGeneralDll.GetDataField("PlanningInspectors", drOrderHeader).Replace(vbNewLine, "##"))
        gRALVORIAGeneralDll.SetField(lsRecord60, 7, gRALVORIAGeneralDll.GetDataField("PlanningCalamity", drOrderHeader)) 'Boolean, dus moet 1 of 0 opgeleverd worden

        ' lsRecord55 is reset to Nothing and only becomes a type 80 record when LocationOfDataFile
        ' has a value. A file without that value writes no such line.
        lsRecord55 = Nothing
        If gRALVORIAGeneralDll.GetDataField("LocationOfDataFile", drOrderHeader).Replace(vbNewLine, "##") <> "" Then
            lsRecord55 = "80|"
            gRALVORIAGeneralDll.SetField(lsRecord55, 2, gRALVORIAGeneralDll.GetDataField("LocationOfDataFile", drOrderHeader).Replace(vbNewLine, "##"))
        End If

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If

        ' The Order table is optional. When it has a current row, that row alone supplies header
        ' fields 30 and 68. Without one, those fields keep whatever they held.
        If Not OpenTable(ldsXML, ldtLocation, "Order", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) And Not IsNothing(drOrderHeader) Then
            'only 1 row in datatable
            gRALVORIAGeneralDll.SetField(lsRecord, 30, gRALVORIAGeneralDll.GetDataField("OrderDescription", drOrderHeader).Replace(vbNewLine, "##"))
            gRALVORIAGeneralDll.SetField(lsRecord, 68, gRALVORIAGeneralDll.GetDataField("OrderNumber", drOrderHeader))
        End If

        ' 47 Location_id
        gRALVORIAGeneralDll.SetField(lsRecord, 47, lsLocationId)


        ' aanpassing 74
        gRALVORIAGeneralDll.SetField(lsRecord, 48, lsInventoryCode)
        ' Together with fields 49 and 50 from the Project row, fields 47 to 54 hold the ids
        ' collected from the Location and inventory rows, linking the header back to the XML
        ' records.
        gRALVORIAGeneralDll.SetField(lsRecord, 51, lsReportNumbercode)
        gRALVORIAGeneralDll.SetField(lsRecord, 52, lsInventory_id)

        gRALVORIAGeneralDll.SetField(lsRecord, 53, lsApex_id)
        gRALVORIAGeneralDll.SetField(lsRecord, 54, lsID)

        ' Location and inventory photos pass "0" as the fourth argument, where the sublocation and
        ' source calls pass their lsRecord63 position. ApexImportPhotos receives lsPhotoArray and
        ' liCounterPhoto, and the write step prints that array from index 1 to liCounterPhoto.
        If lbHasSample Then ApexImportPhotos("Location_id", lsLocationId, "10|", "0", ldtTablePhoto, liCounterPhoto, lsPhotoArray, liCounterPhotoSample, "-1")
        If lbHasSample Then ApexImportPhotos(gsNameFieldInventory_Id, lsInventoryCode, "10|", "0", ldtTablePhoto, liCounterPhoto, lsPhotoArray, liCounterPhotoSample, "-1")

        ' lsRecord63 receives sublocation lines (type 1) and source lines (type 2) in one
        ' sequence. Each record's position in the array is also written into the record itself,
        ' and the 63 and 64 lines point back to a source by that position.
        Dim liCount63 As Integer = 0
        Dim lsRecord63(liCount63) As String

        Dim liCount64 As Integer = 0
        Dim lsRecord64(liCount64) As String

        Dim liCount65 As Integer = 0
        Dim lsRecord65(liCount65) As String

        If Not OpenTable(ldsXML, ldtLocation, "SubLocation", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        ' The Source table's current row goes into drPhoto so that drOrderHeader can keep pointing
        ' at the sublocation row during the nested source loop.
        If Not OpenTable(ldsXML, ldtSource, "Source", "0", drPhoto, 0, loApexReturn) Then
            Return loApexReturn
        End If

        Dim bHasSource As Boolean = False
        If Not IsNothing(ldtSource) AndAlso Not IsNothing(drPhoto) Then
            If ldtSource.Rows.Count > 0 Then bHasSource = True
        End If

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If


        ' liCountSubloc counts only matching sublocations and drives the progress bar. The first 9
        ' each add one step, and the padding after the loop brings the stage up to 9 steps.
        Dim liCountSubloc As Integer = 0
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then
            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
                ' aanpassing 74
                lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader)
                ' A sublocation is used only if it belongs to this inventory and has a non-blank
                ' Name. Rows from other inventories in the same file are skipped.
                If lsFieldValue = lsInventoryCode AndAlso lsInventorySubject.Trim <> "" Then
                    liCountSubloc += 1
                    If liCountSubloc <= 9 Then
                        If Not IsNothing(myVoortGang) Then

                            liCountFile += 1
                            myVoortGang.Visible = True
                            myVoortGang.ProgressBarValue = liCountFile

                            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

                        End If
                    End If

                    ' The array grows by one with ReDim Preserve before each record, keeping slot
                    ' 0 unused. The new position goes into field 6 of the sublocation line.
                    liCount63 += 1
                    ReDim Preserve lsRecord63(liCount63)
                    lsRecord63(liCount63) = "1|"
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 2, gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 3, gRALVORIAGeneralDll.GetDataField("Description", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 4, "")
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 5, "")
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 6, liCount63.ToString)
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 7, gRALVORIAGeneralDll.GetDataField("SurfaceArea", drOrderHeader).Replace(vbNewLine, "##"))
                    ' aanpassing 74
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 8, gRALVORIAGeneralDll.GetDataField("EnriaBuildingID", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 9, gRALVORIAGeneralDll.GetDataField("EnriaBuildingSubID", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 10, gRALVORIAGeneralDll.GetDataField("EnriaNumberOfSubLocationsInBuilding", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 11, gRALVORIAGeneralDll.GetDataField("EnriaAsbestosExpected", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 12, gRALVORIAGeneralDll.GetDataField("EnriaSpecialCircumstances", drOrderHeader).Replace(vbNewLine, "##"))
                    ' aanpassing 74
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 23, gRALVORIAGeneralDll.GetDataField("Remarks", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 25, gRALVORIAGeneralDll.GetDataField("floor", drOrderHeader).Replace(vbNewLine, "##"))

                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 29, gRALVORIAGeneralDll.GetDataField("Barcode", drOrderHeader).Replace(vbNewLine, "##"))
                    ' SubLocation_id is stored in field 26 and is the key that links photos and
                    ' sources to this sublocation.
                    lsSublocation_Id = gRALVORIAGeneralDll.GetDataField("SubLocation_id", drOrderHeader)
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 26, lsSublocation_Id)
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 27, gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 28, gRALVORIAGeneralDll.GetDataField("ID", drOrderHeader))

                    ' Sublocation photos pass this sublocation's lsRecord63 position as their
                    ' parent index.
                    If lbHasSample Then ApexImportPhotos("Sublocation_id", lsSublocation_Id, "10|", liCount63.ToString, ldtTablePhoto, liCounterPhoto, lsPhotoArray, liCounterPhotoSample, "-1")

                    If bHasSource Then
                        ' Every sublocation scans the whole Source table. A source is kept only if
                        ' its SubLocation_Id equals this sublocation's id and both Name and
                        ' SourceNumber are non-blank.
                        For iSource As Integer = 1 To ldtSource.Rows.Count
                            drPhoto = ldtSource.Rows(iSource - 1)
                            lsFieldValue = gRALVORIAGeneralDll.GetDataField("SubLocation_Id", drPhoto)
                            lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Name", drPhoto)
                            lsPathName = gRALVORIAGeneralDll.GetDataField("SourceNumber", drPhoto)
                            ' aanpassing 74
                            If lsFieldValue = lsSublocation_Id AndAlso lsInventorySubject.Trim <> "" AndAlso lsPathName.Trim <> "" Then

                                ' A source line follows its sublocation directly in lsRecord63.
                                ' For example, sublocation A with two sources and sublocation B
                                ' with one source give positions 1 (A), 2 and 3 (A's sources), 4
                                ' (B) and 5 (B's source).
                                liCount63 += 1

                                ReDim Preserve lsRecord63(liCount63)
                                lsRecord63(liCount63) = "2|"
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 2, gRALVORIAGeneralDll.GetDataField("Name", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 41, gRALVORIAGeneralDll.GetDataField("SourceNumber", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 3, gRALVORIAGeneralDll.GetDataField("Description", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 4, gRALVORIAGeneralDll.GetDataField("MainGroup", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 5, gRALVORIAGeneralDll.GetDataField("Aspect", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 6, gRALVORIAGeneralDll.GetDataField("NameInspector", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 7, gRALVORIAGeneralDll.GetDataField("InspectionDate", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 8, "") ' extra veld

                                ' Inspectable passes "2" and "3" through and maps everything else,
                                ' including empty, to "1".
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("Inspectable", drPhoto)
                                If lsFieldValue = "2" Then
                                    lsFieldValue = "2"
                                ElseIf lsFieldValue = "3" Then
                                    lsFieldValue = "3"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 9, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 10, gRALVORIAGeneralDll.GetDataField("ReasonNotInspectable", drPhoto).Replace(vbNewLine, "##"))

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 11, "") ' extra veld
                                ' MoreAsbestosExpected writes 1 for "true" and 2 otherwise, not
                                ' the 1/0 pair most flags use.
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("MoreAsbestosExpected", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = "2"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 12, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 13, gRALVORIAGeneralDll.GetDataField("Reachability", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 14, gRALVORIAGeneralDll.GetDataField("TypeOfAttaching", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 15, "") ' extra veld
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 16, gRALVORIAGeneralDll.GetDataField("TypeOfAsbestos", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 17, gRALVORIAGeneralDll.GetDataField("KindOfAsbestos", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 18, gRALVORIAGeneralDll.GetDataField("SurfaceStructure", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 19, gRALVORIAGeneralDll.GetDataField("SurfaceCondition", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 20, gRALVORIAGeneralDll.GetDataField("TypeOfRemediation", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 21, "") ' extra veld
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 22, "") ' extra veld
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 23, "") ' extra veld
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 24, gRALVORIAGeneralDll.GetDataField("RemarksConclusion", drPhoto).Replace(vbNewLine, "##"))

                                ' DegreeOfAdherence keeps only "1" or "2". Any other value,
                                ' including empty, becomes "0".
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("DegreeOfAdherence", drPhoto)
                                If lsFieldValue = "1" Then
                                    lsFieldValue = "1"
                                ElseIf lsFieldValue = "2" Then
                                    lsFieldValue = "2"
                                Else
                                    lsFieldValue = "0"
                                End If

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 25, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 26, gRALVORIAGeneralDll.GetDataField("QuantityValue", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 27, gRALVORIAGeneralDll.GetDataField("QuantityDimension", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 28, gRALVORIAGeneralDll.GetDataField("QuantityNumber", drPhoto).Replace(vbNewLine, "##"))

                                ' RiskClass is converted by ValidateRiskClassToNumbers before it
                                ' is stored. The footer flag after it follows the true-gives-1,
                                ' otherwise-0 rule.
                                lsFieldValue = ValidateRiskClassToNumbers(gRALVORIAGeneralDll.GetDataField("RiskClass", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 29, lsFieldValue)
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RiskClassFooterText", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = "0"
                                End If

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 30, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 31, "") ' DTAInspectionRemark
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 32, gRALVORIAGeneralDll.GetDataField("RemediationUrgency", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 33, gRALVORIAGeneralDll.GetDataField("RemediationUrgencyRemark", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 34, "") ' DemolitionPlan extra veld

                                ' 35 additional inventory checkbox typeB
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("AdditionalInventoryTypeB", drPhoto)
                                ' The checkbox flags in fields 35, 36, 45, 49 and 57 write "1" for
                                ' "true" and an empty field otherwise, rather than 0.
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = ""
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 35, lsFieldValue)

                                ' 36 additional inventory checkbox typeA
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("AdditionalInventoryTypeA", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = ""
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 36, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 37, gRALVORIAGeneralDll.GetDataField("MoreAsbestosExpectedReason", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 38, liCount63.ToString)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 39, gRALVORIAGeneralDll.GetDataField("EnriaBuildingSourceID", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 40, gRALVORIAGeneralDll.GetDataField("EnriaSourceID", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 42, liCount63.ToString) ' SourceNumber
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 43, gRALVORIAGeneralDll.GetDataField("EnriaSubLocationOfSample", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 44, gRALVORIAGeneralDll.GetDataField("EnriaLocationOfSampleInSubLocation", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("WorkedDestructive", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = ""
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 45, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 46, gRALVORIAGeneralDll.GetDataField("WorkedDestructiveRemarks", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 47, gRALVORIAGeneralDll.GetDataField("ContinuationApproach", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 48, gRALVORIAGeneralDll.GetDataField("FunctionOfSource", drPhoto).Replace(vbNewLine, "##"))
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("ConcernsTechnicalInstallation", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = ""
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 49, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 50, gRALVORIAGeneralDll.GetDataField("YearOfConstruction", drPhoto).Replace(vbNewLine, "##"))
                                ' ContainingAsbestos defaults to 1. Only "false" gives 0, so an
                                ' empty or missing value writes 1.
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("ContainingAsbestos", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 51, lsFieldValue)
                                ' Field 52 first receives the current local time as 14 digits,
                                ' from year down to seconds. DateTimeStamp from the XML is set for
                                ' the same index further down.
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 52, Format(Now, "yyyyMMddHHmmss").ToString)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 53, "") ' extra veld
                                ' InsideOutsideRemediation accepts either words or digits.
                                ' "inside" or "1" gives 1, and "outside" or "2" gives 2, with the
                                ' words matched ignoring case. Anything else leaves the field
                                ' empty.
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("InsideOutsideRemediation", drPhoto)
                                If lsFieldValue.ToLower = "inside" Or lsFieldValue = "1" Then
                                    lsFieldValue = "1"
                                ElseIf lsFieldValue.ToLower = "outside" Or lsFieldValue = "2" Then
                                    lsFieldValue = "2"
                                Else
                                    lsFieldValue = ""
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 54, lsFieldValue)

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("Intechnium", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = "0"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 55, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 56, gRALVORIAGeneralDll.GetDataField("ReasonNoSampling", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RiskAssessment", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = ""
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 57, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 58, gRALVORIAGeneralDll.GetDataField("ProposalApproach", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 59, gRALVORIAGeneralDll.GetDataField("Floor", drPhoto).Replace(vbNewLine, "##"))

                                ' Source_id is kept because it is the key for this source's photos
                                ' and samples at the end of the loop body. Both importers pass the
                                ' source's lsRecord63 position as parent, the same number that
                                ' opens its 63 and 64 lines. Samples are imported only when
                                ' hasSample is set, and liCounterSample later becomes header field
                                ' 37.
                                lsSource_Id = gRALVORIAGeneralDll.GetDataField("Source_id", drPhoto)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 60, lsSource_Id)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 61, gRALVORIAGeneralDll.GetDataField("Sublocation_id", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 62, gRALVORIAGeneralDll.GetDataField("ID", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 63, gRALVORIAGeneralDll.GetDataField("Barcode", drPhoto).Replace(vbNewLine, "##"))

                                ' Fields 39, 40, 43, 44, 52 and 53 were also set above. These
                                ' later calls, made without the newline replacement, come last for
                                ' each of those indexes.
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 39, gRALVORIAGeneralDll.GetDataField("EnriaBuildingSourceID", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 40, gRALVORIAGeneralDll.GetDataField("EnriaSourceID", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 43, gRALVORIAGeneralDll.GetDataField("EnriaSublocationOfSample", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 44, gRALVORIAGeneralDll.GetDataField("EnriaLocationOfSampleInSublocation", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 52, gRALVORIAGeneralDll.GetDataField("DateTimeStamp", drPhoto))
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 53, gRALVORIAGeneralDll.GetDataField("PseudoNumber", drPhoto))


                                ' The remediation flags in fields 64, 66, 68 and 69 default to 1
                                ' unless the value is "false". RemediationResidue in field 65
                                ' defaults to 0 unless the value is "true".
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RemediationAsbestosRemovedCompletely", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 64, lsFieldValue)


                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RemediationResidue", drPhoto)
                                If lsFieldValue.ToLower = "true" Then
                                    lsFieldValue = "1"
                                Else
                                    lsFieldValue = "0"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 65, lsFieldValue)

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RemediationOK", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 66, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 67, gRALVORIAGeneralDll.GetDataField("RemediationExplanation", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RemediationAdjacentPartsOK", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 68, lsFieldValue)

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("RemediationUnderlyingPartsOK", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 69, lsFieldValue)
                                ' aanpassing 74

                                gRALVORIAGeneralDll.SetField(lsRecord63(liCount63), 71, gRALVORIAGeneralDll.GetDataField("ProposalDemarcationArea", drPhoto).Replace(vbNewLine, "##"))

                                ' Each source also gets one line in lsRecord64 and one in
                                ' lsRecord65. Their second field is the source's lsRecord63
                                ' position, so their data fields start at 3. In the example above,
                                ' lsRecord64 holds lines starting "63|2|", "63|3|" and "63|5|".
                                liCount64 += 1

                                ReDim Preserve lsRecord64(liCount64)
                                lsRecord64(liCount64) = "63|" + liCount63.ToString + "|"

                                ' All condition flags in this record default to 1: only "false"
                                ' writes 0. Each flag is followed by its remarks text, in pairs
                                ' from field 3 to field 16.
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("SufficientLighting", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If

                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 3, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 4, gRALVORIAGeneralDll.GetDataField("SufficientLightingRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("PackagedWasteOrLooseObstaclesExist", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 5, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 6, gRALVORIAGeneralDll.GetDataField("PackagedWasteOrLooseObstaclesExistRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("SoilCoveredWithFoil", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 7, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 8, gRALVORIAGeneralDll.GetDataField("SoilCoveredWithFoilRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("SpaceDry", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 9, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 10, gRALVORIAGeneralDll.GetDataField("SpaceDryRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("SpaceFreeOfDust", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 11, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 12, gRALVORIAGeneralDll.GetDataField("SpaceFreeOfDustRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("StillAnyAsbestosContainingMaterialPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 13, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 14, gRALVORIAGeneralDll.GetDataField("StillAnyAsbestosContainingMaterialPresentRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("SurfacesFixated", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 15, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord64(liCount64), 16, gRALVORIAGeneralDll.GetDataField("SurfacesFixatedRemarks", drPhoto).Replace(vbNewLine, "##"))

                                liCount65 += 1

                                ReDim Preserve lsRecord65(liCount65)
                                ' Each checklist item fills three consecutive fields: the present
                                ' flag, which defaults to 1 unless "false", then the result, then
                                ' the remarks. The items run from construction parts in fields 3
                                ' to 5 up to transit route in fields 36 to 38.
                                lsRecord65(liCount65) = "64|" + liCount63.ToString + "|"


                                ' aanpassing 74
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("ConstructionPartsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 3, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 4, gRALVORIAGeneralDll.GetDataField("ConstructionPartsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 5, gRALVORIAGeneralDll.GetDataField("ConstructionPartsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("CableDuctsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 6, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 7, gRALVORIAGeneralDll.GetDataField("CableDuctsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 8, gRALVORIAGeneralDll.GetDataField("CableDuctsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("VentilationDuctsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 9, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 10, gRALVORIAGeneralDll.GetDataField("VentilationDuctsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 11, gRALVORIAGeneralDll.GetDataField("VentilationDuctsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("PipesPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 12, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 13, gRALVORIAGeneralDll.GetDataField("PipesResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 14, gRALVORIAGeneralDll.GetDataField("PipesRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("HeatingElementsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 15, lsFieldValue)

                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 16, gRALVORIAGeneralDll.GetDataField("HeatingElementsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 17, gRALVORIAGeneralDll.GetDataField("HeatingElementsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("WindowFramesPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 18, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 19, gRALVORIAGeneralDll.GetDataField("WindowFramesResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 20, gRALVORIAGeneralDll.GetDataField("WindowFramesRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("BaseboardsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 21, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 22, gRALVORIAGeneralDll.GetDataField("BaseboardsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 23, gRALVORIAGeneralDll.GetDataField("BaseboardsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("FloorsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 24, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 25, gRALVORIAGeneralDll.GetDataField("FloorsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 26, gRALVORIAGeneralDll.GetDataField("FloorsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("MachinesAndInstallationsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 27, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 28, gRALVORIAGeneralDll.GetDataField("MachinesAndInstallationsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 29, gRALVORIAGeneralDll.GetDataField("MachinesAndInstallationsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("OtherItemsPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 30, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 31, gRALVORIAGeneralDll.GetDataField("OtherItemsResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 32, gRALVORIAGeneralDll.GetDataField("OtherItemsRemarks", drPhoto).Replace(vbNewLine, "##"))

                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("DecoUnitsEtcPresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 33, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 34, gRALVORIAGeneralDll.GetDataField("DecoUnitsEtcResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 35, gRALVORIAGeneralDll.GetDataField("DecoUnitsEtcRemarks", drPhoto).Replace(vbNewLine, "##"))
                                lsFieldValue = gRALVORIAGeneralDll.GetDataField("TransitRoutePresent", drPhoto)
                                If lsFieldValue.ToLower = "false" Then
                                    lsFieldValue = "0"
                                Else
                                    lsFieldValue = "1"
                                End If
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 36, lsFieldValue)
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 37, gRALVORIAGeneralDll.GetDataField("TransitRouteResult", drPhoto).Replace(vbNewLine, "##"))
                                gRALVORIAGeneralDll.SetField(lsRecord65(liCount65), 38, gRALVORIAGeneralDll.GetDataField("TransitRouteRemarks", drPhoto).Replace(vbNewLine, "##"))

                                ' Photo

                                If lbHasSample Then ApexImportPhotos("Source_id", lsSource_Id, "10|", liCount63.ToString, ldtTablePhoto, liCounterPhoto, lsPhotoArray, liCounterPhotoSample, "-1")

                                ' sample
                                If hasSample Then ApexImportSamples("Source_id", lsSource_Id, liCount63.ToString, ldtTableSample, liCounterSample, lsSampleArray, lbHasSample, ldtTablePhoto, liCounterMeas1, lsMeas1Array)
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' This brings the progress count up to 9 steps for the sublocation stage. With 3 matching
        ' sublocations the loop added 3 and this adds 6. With none it adds all 9. With 10 or more,
        ' the loop already added exactly 9 and this block is skipped.
        If liCountSubloc <= 9 Then
            If Not IsNothing(myVoortGang) Then

                liCountFile = liCountFile + 9 - liCountSubloc
                myVoortGang.Visible = True
                myVoortGang.ProgressBarValue = liCountFile

                UpdateVoortgang(myVoortGang, frmTcpVoortgang)

            End If

        End If


        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        ' Only one type 51 record exists. Each matching client row rebuilds lsRecord50 and sets
        ' header field 9 again, so the last client of this inventory wins. With no client,
        ' lsRecord50 stays empty and is not printed.
        Dim lsRecord50 As String = ""
        ' aanpassing 74       51 kopie van 02 (eigenaar gegevens= client)
        If Not OpenTable(ldsXML, ldtLocation, "Client", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If

        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then

            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
                lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader)


                ' Clients are matched on the inventory code and need a non-blank Name.
                If lsFieldValue = lsInventoryCode AndAlso lsInventorySubject.Trim <> "" Then

                    'only clients with same inventory code

                    lsRecord50 = "51|"

                    gRALVORIAGeneralDll.SetField(lsRecord50, 2, gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord50, 3, gRALVORIAGeneralDll.GetDataField("Address", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord50, 4, gRALVORIAGeneralDll.GetDataField("ZIPCode", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord50, 5, gRALVORIAGeneralDll.GetDataField("Town", drOrderHeader).Replace(vbNewLine, "##"))


                    ' When ContactPerson_LastName is present, salutation, initials and last name
                    ' fill fields 6 to 8. Otherwise fields 6 and 7 stay empty and the single
                    ' ContactPerson text goes into field 8.
                    If gRALVORIAGeneralDll.GetDataField("ContactPerson_LastName", drOrderHeader) <> "" Then

                        gRALVORIAGeneralDll.SetField(lsRecord50, 6, gRALVORIAGeneralDll.GetDataField("ContactPerson_SirMadam", drOrderHeader))
                        gRALVORIAGeneralDll.SetField(lsRecord50, 7, gRALVORIAGeneralDll.GetDataField("ContactPerson_Initials", drOrderHeader))
                        gRALVORIAGeneralDll.SetField(lsRecord50, 8, gRALVORIAGeneralDll.GetDataField("ContactPerson_Lastname", drOrderHeader))
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord50, 6, "")
                        gRALVORIAGeneralDll.SetField(lsRecord50, 7, "")
                        gRALVORIAGeneralDll.SetField(lsRecord50, 8, gRALVORIAGeneralDll.GetDataField("ContactPerson", drOrderHeader).Replace(vbNewLine, "##"))
                    End If

                    gRALVORIAGeneralDll.SetField(lsRecord50, 9, gRALVORIAGeneralDll.GetDataField("ContactPerson_Phone", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord50, 10, gRALVORIAGeneralDll.GetDataField("ContactPerson_Email", drOrderHeader).Replace(vbNewLine, "##"))
                    ' om eigenaar/klant in location onderzoeksterrein te laten zien als client
                    gRALVORIAGeneralDll.SetField(lsRecord, 9, gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader).Replace(vbNewLine, "##"))
                End If
            Next
        End If

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If

        Dim liCount10 As Integer = 0
        Dim lsRecord10(liCount10) As String
        Dim liCount17 As Integer = 0
        Dim lsRecord17(liCount17) As String

        ' Get29RecordPrevOnderzoek fills lsRecord10 and lsRecord17 with their counters for this
        ' location. If the Code it returns is not OK, this function returns its own loApexReturn,
        ' which the helper also received.
        If Module2.Get29RecordPrevOnderzoek(lsLocationId, liCount10, lsRecord10, liCount17, lsRecord17, ldsXML, loApexReturn).Code <> CreateASBFileFromApexXml_ResultCode.OK Then
            Return loApexReturn
        End If


        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        ' As with clients, a single string holds the owner, so only the last match survives.
        Dim lsRecord52 As String = ""
        If Not OpenTable(ldsXML, ldtLocation, "Owner", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then

            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField("Location_Id", drOrderHeader)
                lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader)
                ' Owners are matched on the location id, not the inventory code. Contact fields 6
                ' to 8 of the type 52 record are always empty.
                If lsFieldValue = lsLocationId AndAlso lsInventorySubject.Trim <> "" Then
                    'only owners with same locationcode
                    lsRecord52 = "52|"
                    gRALVORIAGeneralDll.SetField(lsRecord52, 2, gRALVORIAGeneralDll.GetDataField("Name", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord52, 3, gRALVORIAGeneralDll.GetDataField("Address", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord52, 4, gRALVORIAGeneralDll.GetDataField("ZIPCode", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord52, 5, gRALVORIAGeneralDll.GetDataField("Town", drOrderHeader).Replace(vbNewLine, "##"))

                    gRALVORIAGeneralDll.SetField(lsRecord52, 6, "")
                    gRALVORIAGeneralDll.SetField(lsRecord52, 7, "")
                    gRALVORIAGeneralDll.SetField(lsRecord52, 8, "")

                    gRALVORIAGeneralDll.SetField(lsRecord52, 9, gRALVORIAGeneralDll.GetDataField("Phone", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord52, 10, gRALVORIAGeneralDll.GetDataField("Email", drOrderHeader).Replace(vbNewLine, "##"))

                End If

            Next
        End If

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        ' aanpassing 65/74
        Dim liCount12 As Integer = 0
        Dim lsRecord12(liCount12) As String
        Dim lsRecord56 As String = ""
        Dim lsRecord57 As String = ""
        Dim lsRecord58 As String = "53|"

        ' Get11RecordDeskResearch receives lsRecord56, lsRecord57 and lsRecord12 with its counter.
        ' The write step prints 56 and 57 only when they are non-empty, and lsRecord12 from index
        ' 1 to liCount12.
        If Module2.Get11RecordDeskResearch(lsInventoryCode, lsRecord56, lsRecord57, liCount12, lsRecord12, lsRecord58, ldsXML, loApexReturn).Code <> CreateASBFileFromApexXml_ResultCode.OK Then
            Return loApexReturn
        End If

        Dim liCountNotes As Integer = 0
        Dim lsRecordNotes(liCountNotes) As String

        If Not OpenTable(ldsXML, ldtLocation, "NotesAndAppointments", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then
            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
                lsInventorySubject = gRALVORIAGeneralDll.GetDataField("Title", drOrderHeader)
                ' A note is kept only if it belongs to this inventory and has a non-blank Title.
                ' Each match becomes its own type 12 line with the title, dates, document and
                ' remark.
                If lsFieldValue = lsInventoryCode AndAlso lsInventorySubject.Trim <> "" Then
                    liCountNotes += 1
                    ReDim Preserve lsRecordNotes(liCountNotes)
                    lsRecordNotes(liCountNotes) = "12|"
                    gRALVORIAGeneralDll.SetField(lsRecordNotes(liCountNotes), 2, gRALVORIAGeneralDll.GetDataField("Title", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecordNotes(liCountNotes), 3, gRALVORIAGeneralDll.GetDataField("DateAdded", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecordNotes(liCountNotes), 4, gRALVORIAGeneralDll.GetDataField("Document", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecordNotes(liCountNotes), 5, gRALVORIAGeneralDll.GetDataField("Remark", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecordNotes(liCountNotes), 6, gRALVORIAGeneralDll.GetDataField("DateSaved", drOrderHeader).Replace(vbNewLine, "##"))
                End If
            Next
        End If

        ' aanpassing 74

        'RECORD 70
        Dim liCount70 As Integer = 0
        Dim lsRecord70(liCount70) As String

        ' Get13RecordLimitationExclusionData fills lsRecord70 for this inventory. It is also given
        ' the photo table, the same liCounterPhotoSample the photo imports used, and lsMeas2Array,
        ' which is printed right after lsMeas1Array.
        If Module2.Get13RecordLimitationExclusionData(lsInventoryCode, liCount70, lsRecord70, ldsXML, lbHasSample, ldtTablePhoto, liCounterMeas2, lsMeas2Array, liCounterPhotoSample, loApexReturn).Code <> CreateASBFileFromApexXml_ResultCode.OK Then
            Return loApexReturn
        End If

        'RECORD 73 extra vragen
        Dim liCount73 As Integer = 0
        Dim lsRecord73(liCount73) As String

        ' Get16RecordExtraQuestions fills lsRecord73 for this inventory. Its lines are printed
        ' right after the samples.
        If Module2.Get16RecordExtraQuestions(lsInventoryCode, liCount73, lsRecord73, ldsXML, loApexReturn).Code <> CreateASBFileFromApexXml_ResultCode.OK Then
            Return loApexReturn
        End If

        Dim liCountAnalysis As Integer = 0
        Dim lsRecordAnalysis(liCountAnalysis) As String

        If Not OpenTable(ldsXML, ldtLocation, "AnalysisOrders", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then

            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
                lsInventorySubject = gRALVORIAGeneralDll.GetDataField("DateOrder", drOrderHeader)
                ' An analysis order is kept only if it belongs to this inventory and has a
                ' non-blank DateOrder. Each match becomes a type 17 line in lsRecordAnalysis,
                ' printed separately from the type 17 lines in lsRecord17.
                If lsFieldValue = lsInventoryCode AndAlso lsInventorySubject.Trim <> "" Then

                    liCountAnalysis += 1
                    ReDim Preserve lsRecordAnalysis(liCountAnalysis)
                    lsRecordAnalysis(liCountAnalysis) = "17|"

                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 2, gRALVORIAGeneralDll.GetDataField("DateOrder", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 3, gRALVORIAGeneralDll.GetDataField("Status", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 4, gRALVORIAGeneralDll.GetDataField("IDOrder", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 5, gRALVORIAGeneralDll.GetDataField("ClientCode", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 6, gRALVORIAGeneralDll.GetDataField("SamplesInOrder", drOrderHeader))

                    Dim lsDataField As String = ""
                    Try
                        ' IDSamplesInOrder is read straight from the row, so a missing column only
                        ' leaves the field empty. Pipes are removed so the list cannot shift the
                        ' fields after it.
                        lsDataField = drOrderHeader.Item("IDSamplesInOrder").ToString
                        If IsNothing(lsDataField) Then lsDataField = ""
                        lsDataField = lsDataField.Replace("|", "") ' Should be sorted by the EnriaID + SampleNumber
                    Catch ex As Exception

                    End Try

                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 7, lsDataField)

                    ' aanpassing 65/74
                    lsFileName = gRALVORIAGeneralDll.GetDataField("FileName", drOrderHeader)
                    lsPathName = ""
                    ' FileName is split at the last backslash. "C:\lab\order.pdf" gives field 8
                    ' "order.pdf" and field 9 the ProperPath form of "C:\lab". Without a
                    ' backslash, the whole text is the file name and field 9 is empty.
                    If lsFileName.LastIndexOf("\") > -1 Then
                        lsPathName = gRALVORIAGeneralDll.ProperPath(lsFileName.Substring(0, lsFileName.LastIndexOf("\")))
                        lsFileName = lsFileName.Substring(lsFileName.LastIndexOf("\") + 1)
                    End If

                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 8, lsFileName) 'org
                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 9, lsPathName) 'org
                    '  aanpassing 74
                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 10, gRALVORIAGeneralDll.GetDataField("Laboratory", drOrderHeader))
                    ' Sent follows the true-gives-1 rule, so an empty value writes 0.
                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("Sent", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 11, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 11, "0")
                    End If

                    lsDataField = ""
                    Try
                        lsDataField = drOrderHeader.Item("SamplesInOrderRaw").ToString
                        If IsNothing(lsDataField) Then lsDataField = ""
                        lsDataField = lsDataField.Replace("|", "") ' Should be sorted by the EnriaID + SampleNumber
                    Catch ex As Exception

                    End Try

                    gRALVORIAGeneralDll.SetField(lsRecordAnalysis(liCountAnalysis), 12, lsDataField)

                End If
            Next

        End If

        ' Two progress steps follow each other with no work between them. Both count toward the
        ' fixed total of 21.
        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If
        ' aanpassing GAPE-31
        Dim liCount41 As Integer = 0
        Dim lsRecord41(liCount41) As String

        Dim lsRecord40 As String
        Dim lsLAVSId As String

        ' Only one LAVS case is kept. Each matching row rebuilds lsRecord40, sets header field 44
        ' and updates lsLAVSId, so the last case of this inventory decides which messages are
        ' collected below.
        If Not OpenTable(ldsXML, ldtLocation, "LAVS", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then

            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
                lsInventorySubject = gRALVORIAGeneralDll.GetDataField("CaseNumber", drOrderHeader)

                If lsFieldValue = lsInventoryCode AndAlso lsInventorySubject.Trim <> "" Then
                    lsRecord40 = "40|"
                    gRALVORIAGeneralDll.SetField(lsRecord40, 2, gRALVORIAGeneralDll.GetDataField("CaseNumber", drOrderHeader).Replace(vbNewLine, "##"))

                    ' The case number is stored both in the type 40 record and in header field 44.
                    gRALVORIAGeneralDll.SetField(lsRecord, 44, gRALVORIAGeneralDll.GetDataField("CaseNumber", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord40, 3, "") ' field ReasonForEcI no longer present in new xsd
                    gRALVORIAGeneralDll.SetField(lsRecord40, 4, gRALVORIAGeneralDll.GetDataField("Status", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord40, 5, gRALVORIAGeneralDll.GetDataField("DateOfAcceptance", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord40, 6, gRALVORIAGeneralDll.GetDataField("DateOfNotificationCI", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord40, 7, gRALVORIAGeneralDll.GetDataField("DateOfExport", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord40, 8, gRALVORIAGeneralDll.GetDataField("DateOfEndDelivery", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord40, 9, gRALVORIAGeneralDll.GetDataField("Report", drOrderHeader))
                    lsLAVSId = gRALVORIAGeneralDll.GetDataField("LAVS_id", drOrderHeader)
                    gRALVORIAGeneralDll.SetField(lsRecord40, 10, lsLAVSId)
                End If

            Next

        End If

        If Not OpenTable(ldsXML, ldtLocation, "LAVSMessages", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then

            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField("LAVS_id", drOrderHeader)

                ' Messages are matched on the LAVS id of the chosen case and need a non-blank id.
                ' Every match becomes its own type 41 line.
                If lsFieldValue = lsLAVSId AndAlso lsFieldValue.Trim <> "" Then
                    liCount41 += 1

                    ReDim Preserve lsRecord41(liCount41)
                    lsRecord41(liCount41) = "41|"

                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 2, gRALVORIAGeneralDll.GetDataField("Action", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 3, gRALVORIAGeneralDll.GetDataField("Result", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 4, gRALVORIAGeneralDll.GetDataField("ResultOfMessage", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 5, gRALVORIAGeneralDll.GetDataField("Status", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 6, gRALVORIAGeneralDll.GetDataField("IDOfMessage", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 7, gRALVORIAGeneralDll.GetDataField("DateSent", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 8, gRALVORIAGeneralDll.GetDataField("IDOfNotification", drOrderHeader).Replace(vbNewLine, "##"))
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 9, gRALVORIAGeneralDll.GetDataField("ActionDescription", drOrderHeader))

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("LAVSMessages_id", drOrderHeader)
                    gRALVORIAGeneralDll.SetField(lsRecord41(liCount41), 10, lsFieldValue)

                End If


            Next

        End If


        Dim lsRecord35 As String = ""
        Dim lsRecord36 As String = ""
        Dim lsRecord37 As String = ""
        Dim lsRecord38 As String = ""

        If Not OpenTable(ldsXML, ldtLocation, "VerificationOfRemoval", "0", drOrderHeader, 0, loApexReturn) Then
            Return loApexReturn
        End If
        If Not IsNothing(ldtLocation) AndAlso Not IsNothing(drOrderHeader) AndAlso ldtLocation.Rows.Count > 0 Then
            For i As Integer = 1 To ldtLocation.Rows.Count
                drOrderHeader = ldtLocation.Rows(i - 1)
                lsFieldValue = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drOrderHeader)
                ' A verification row counts only if it belongs to this inventory and at least one
                ' of DateStart, DateEnd, TimeStart, TimeEnd or RemediationCompany is filled.
                ' lsRecord35 is rebuilt for every match, while lsRecord36, lsRecord37 and
                ' lsRecord38 are reassigned only when their own conditions hold for that row.
                If lsFieldValue = lsInventoryCode AndAlso (gRALVORIAGeneralDll.GetDataField("DateStart", drOrderHeader) <> "" Or gRALVORIAGeneralDll.GetDataField("DateEnd", drOrderHeader) <> "" _
        Or gRALVORIAGeneralDll.GetDataField("TimeStart", drOrderHeader) <> "" Or gRALVORIAGeneralDll.GetDataField("TimeEnd", drOrderHeader) <> "" Or gRALVORIAGeneralDll.GetDataField("RemediationCompany", drOrderHeader) <> "") Then
                    lsRecord35 = "35|"
                    gRALVORIAGeneralDll.SetField(lsRecord35, 2, gRALVORIAGeneralDll.GetDataField("DateStart", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 3, gRALVORIAGeneralDll.GetDataField("DateEnd", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 4, gRALVORIAGeneralDll.GetDataField("TimeStart", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 5, gRALVORIAGeneralDll.GetDataField("TimeEnd", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 6, gRALVORIAGeneralDll.GetDataField("RemediationCompany", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 7, gRALVORIAGeneralDll.GetDataField("RemediationHandbookCode", drOrderHeader))

                    ' The flags in fields 9, 15 to 19 and 21 default to 0 unless the value is
                    ' "true". Fields 25 and 26 further down default to 1 unless the value is
                    ' "false".
                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("DocumentsApproved", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 9, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 9, "0")
                    End If

                    gRALVORIAGeneralDll.SetField(lsRecord35, 10, gRALVORIAGeneralDll.GetDataField("RemediationCompanyAddress", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 11, gRALVORIAGeneralDll.GetDataField("RemediationCompanyTown", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 12, gRALVORIAGeneralDll.GetDataField("RemediationCompanyContact", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 13, gRALVORIAGeneralDll.GetDataField("RemediationRiskclass", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 14, gRALVORIAGeneralDll.GetDataField("Weather", drOrderHeader))

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("SiteReleasedByDTA", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 15, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 15, "0")
                    End If

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("DemolitionNotificationAvailable", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 16, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 16, "0")
                    End If

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("DecontaminationUnit", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 17, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 17, "0")
                    End If

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("Marks", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 18, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 18, "0")
                    End If

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("StorageOfWaste", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 19, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 19, "0")
                    End If

                    gRALVORIAGeneralDll.SetField(lsRecord35, 20, gRALVORIAGeneralDll.GetDataField("AreaInspectedSite", drOrderHeader))

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("WorkPlanInAccordance", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "true" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 21, "1")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 21, "0")
                    End If

                    gRALVORIAGeneralDll.SetField(lsRecord35, 22, gRALVORIAGeneralDll.GetDataField("WeatherTemperature", drOrderHeader))
                    gRALVORIAGeneralDll.SetField(lsRecord35, 23, gRALVORIAGeneralDll.GetDataField("RemediationSituation", drOrderHeader))

                    gRALVORIAGeneralDll.SetField(lsRecord35, 24, gRALVORIAGeneralDll.GetDataField("RemediationNotInspectedItems", drOrderHeader).Replace(vbNewLine, "#"))

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("SC530Certificate", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "false" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 25, "0")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 25, "1")
                    End If


                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("DTAOnSiteDuringInspection", drOrderHeader)
                    If lsFieldValue.ToString.ToLower = "false" Then
                        gRALVORIAGeneralDll.SetField(lsRecord35, 26, "0")
                    Else
                        gRALVORIAGeneralDll.SetField(lsRecord35, 26, "1")
                    End If

                    ' Records 36 and 37 are created only when their text is non-empty. Otherwise
                    ' they keep their empty start value and are not printed.
                    If gRALVORIAGeneralDll.GetDataField("RemediationExplanation", drOrderHeader) <> "" Then
                        lsRecord36 = "36|"
                        gRALVORIAGeneralDll.SetField(lsRecord36, 2, gRALVORIAGeneralDll.GetDataField("RemediationExplanation", drOrderHeader).Replace(vbNewLine, "##"))

                    End If

                    If gRALVORIAGeneralDll.GetDataField("DocumentsRemarks", drOrderHeader) <> "" Then
                        lsRecord37 = "37|"
                        gRALVORIAGeneralDll.SetField(lsRecord37, 2, gRALVORIAGeneralDll.GetDataField("DocumentsRemarks", drOrderHeader).Replace(vbNewLine, "##"))
                    End If

                    ' Record 38 is built when any of its remark texts is present, or when
                    ' SafetyPrecautionsOK or RemediationOK is anything but "true". An empty
                    ' SafetyPrecautionsOK therefore produces the record, and its field 3 is then
                    ' 1, because only "false" writes 0.
                    If gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsRemarks", drOrderHeader) <> "" Or gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsOK", drOrderHeader).ToLower <> "true" Or gRALVORIAGeneralDll.GetDataField("RemediationEndConclusion", drOrderHeader) <> "" Or gRALVORIAGeneralDll.GetDataField("RemediationOK", drOrderHeader).ToLower <> "true" Or gRALVORIAGeneralDll.GetDataField("RemediationHandbookRemarks", drOrderHeader) <> "" Then
                        lsRecord38 = "38|"
                        gRALVORIAGeneralDll.SetField(lsRecord38, 2, gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsRemarks", drOrderHeader).Replace(vbNewLine, "##"))
                        lsFieldValue = gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsOK", drOrderHeader)
                        If lsFieldValue.ToString.ToLower = "false" Then
                            gRALVORIAGeneralDll.SetField(lsRecord38, 3, "0")
                        Else
                            gRALVORIAGeneralDll.SetField(lsRecord38, 3, "1")
                        End If
                        gRALVORIAGeneralDll.SetField(lsRecord38, 4, gRALVORIAGeneralDll.GetDataField("RemediationEndConclusion", drOrderHeader).Replace(vbNewLine, "##"))
                        lsFieldValue = gRALVORIAGeneralDll.GetDataField("RemediationOK", drOrderHeader)
                        If lsFieldValue.ToString.ToLower = "false" Then
                            gRALVORIAGeneralDll.SetField(lsRecord38, 5, "0")
                        Else
                            gRALVORIAGeneralDll.SetField(lsRecord38, 5, "1")
                        End If
                        gRALVORIAGeneralDll.SetField(lsRecord38, 6, gRALVORIAGeneralDll.GetDataField("RemediationHandbookRemarks", drOrderHeader).Replace(vbNewLine, "##"))
                    End If

                    lsFieldValue = gRALVORIAGeneralDll.GetDataField("VerificationOfRemoval", drOrderHeader)
                    ' Field 8 is filled last, from the VerificationOfRemoval column of the same
                    ' row.
                    gRALVORIAGeneralDll.SetField(lsRecord35, 8, lsFieldValue)

                End If

            Next
        End If

        ' Header field 19 holds the total number of sublocation and source lines, and field 37 the
        ' sample count. Both are set only after the stages that add to them have run.
        gRALVORIAGeneralDll.SetField(lsRecord, 19, liCount63.ToString)

        gRALVORIAGeneralDll.SetField(lsRecord, 37, liCounterSample.ToString)

        If Not IsNothing(myVoortGang) Then

            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile

            UpdateVoortgang(myVoortGang, frmTcpVoortgang)

        End If

        ' FreeFile returns the next unused file number, which FileOpen, PrintLine and FileClose
        ' then share.
        Dim liFreeFile As Integer
        Dim hasError As Integer
        liFreeFile = FreeFile()
        hasError = 0

        Try
            ' The target path is resolved with GetFullPath and must start with the resolved save
            ' directory, ignoring case, before the file is opened. A project code such as "..\x"
            ' that resolves outside that directory sets hasError, and so does any exception during
            ' the check or the open.
            Dim lsBaseDir As String = Path.GetFullPath(Path.Combine(gRALVORIAGeneralDll.ProperPath(lsPathToSave), "."))
            If Not lsBaseDir.EndsWith(Path.DirectorySeparatorChar.ToString) Then lsBaseDir += Path.DirectorySeparatorChar.ToString
            Dim lsTargetFile As String = Path.GetFullPath(gRALVORIAGeneralDll.ProperPath(lsPathToSave) + lsProjectCode + "." + lsASBExtension)
            If lsTargetFile.StartsWith(lsBaseDir, StringComparison.OrdinalIgnoreCase) Then
                ' OpenMode.Output creates the file, or replaces an existing file with the same
                ' project code and extension.
                FileOpen(liFreeFile, gRALVORIAGeneralDll.ProperPath(lsPathToSave) + lsProjectCode + "." + lsASBExtension, OpenMode.Output, OpenAccess.Write)
            Else
                hasError = 1
            End If

        Catch ex As Exception
            hasError = 1
        End Try
        ' A failed open changes only the code. No message is shown, Message keeps its value, and
        ' no line is written.
        If hasError = 1 Then loApexReturn.Code = CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated

        If hasError = 0 Then

            ' The header is written first, then lsRecord63, photos, desk research lines, notes,
            ' limitation lines, samples, extra questions, analysis orders and the two measurement
            ' arrays. After those come the single records and the remaining arrays. Each array is
            ' printed from index 1 up to its counter.
            PrintLine(liFreeFile, lsRecord)

            If liCount63 > 0 Then
                For i As Integer = 1 To liCount63
                    PrintLine(liFreeFile, lsRecord63(i))
                Next
            End If

            If liCounterPhoto > 0 Then
                For i As Integer = 1 To liCounterPhoto
                    PrintLine(liFreeFile, lsPhotoArray(i))
                Next
            End If

            If liCount12 > 0 Then
                For i As Integer = 1 To liCount12
                    PrintLine(liFreeFile, lsRecord12(i))
                Next
            End If

            If liCountNotes > 0 Then
                For i As Integer = 1 To liCountNotes
                    PrintLine(liFreeFile, lsRecordNotes(i))
                Next
            End If

            If liCount70 > 0 Then
                For i As Integer = 1 To liCount70
                    PrintLine(liFreeFile, lsRecord70(i))
                Next
            End If

            If liCounterSample > 0 Then
                For i As Integer = 1 To liCounterSample
                    PrintLine(liFreeFile, lsSampleArray(i))
                Next
            End If

            If liCount73 > 0 Then
                For i As Integer = 1 To liCount73
                    PrintLine(liFreeFile, lsRecord73(i))
                Next
            End If

            If liCountAnalysis > 0 Then
                For i As Integer = 1 To liCountAnalysis
                    PrintLine(liFreeFile, lsRecordAnalysis(i))
                Next
            End If

            If liCounterMeas1 > 0 Then
                For i As Integer = 1 To liCounterMeas1
                    PrintLine(liFreeFile, lsMeas1Array(i))
                Next
            End If

            If liCounterMeas2 > 0 Then
                For i As Integer = 1 To liCounterMeas2
                    PrintLine(liFreeFile, lsMeas2Array(i))
                Next
            End If

            ' Single records are printed only when set and non-empty, so their Nothing or "" start
            ' values skip records whose data was absent.
            If Not IsNothing(lsRecord21) AndAlso lsRecord21 <> "" Then PrintLine(liFreeFile, lsRecord21)
            If Not IsNothing(lsRecord80) AndAlso lsRecord80 <> "" Then PrintLine(liFreeFile, lsRecord80)
            If Not IsNothing(lsRecord90) AndAlso lsRecord90 <> "" Then PrintLine(liFreeFile, lsRecord90)
            If Not IsNothing(lsRecord24) AndAlso lsRecord24 <> "" Then PrintLine(liFreeFile, lsRecord24)
            If Not IsNothing(lsRecord25) AndAlso lsRecord25 <> "" Then PrintLine(liFreeFile, lsRecord25)
            If Not IsNothing(lsRecord26) AndAlso lsRecord26 <> "" Then PrintLine(liFreeFile, lsRecord26)
            If Not IsNothing(lsRecord57) AndAlso lsRecord57 <> "" Then PrintLine(liFreeFile, lsRecord57)
            If Not IsNothing(lsRecord28) AndAlso lsRecord28 <> "" Then PrintLine(liFreeFile, lsRecord28)

            ' Helper-filled arrays are also checked entry by entry, so an empty slot within the
            ' counted range produces no blank line.
            If liCount10 > 0 Then
                For i As Integer = 1 To liCount10
                    If Not IsNothing(lsRecord10(i)) AndAlso lsRecord10(i) <> "" Then
                        PrintLine(liFreeFile, lsRecord10(i))
                    End If
                Next
            End If

            If Not IsNothing(lsRecord56) AndAlso lsRecord56 <> "" Then PrintLine(liFreeFile, lsRecord56)
            If Not IsNothing(lsRecord31) AndAlso lsRecord31 <> "" Then PrintLine(liFreeFile, lsRecord31)
            If Not IsNothing(lsRecord35) AndAlso lsRecord35 <> "" Then PrintLine(liFreeFile, lsRecord35)
            If Not IsNothing(lsRecord36) AndAlso lsRecord36 <> "" Then PrintLine(liFreeFile, lsRecord36)
            If Not IsNothing(lsRecord37) AndAlso lsRecord37 <> "" Then PrintLine(liFreeFile, lsRecord37)
            If Not IsNothing(lsRecord38) AndAlso lsRecord38 <> "" Then PrintLine(liFreeFile, lsRecord38)
            If Not IsNothing(lsRecord40) AndAlso lsRecord40 <> "" Then PrintLine(liFreeFile, lsRecord40)

            If liCount41 > 0 Then
                For i As Integer = 1 To liCount41
                    If Not IsNothing(lsRecord41(i)) AndAlso lsRecord41(i) <> "" Then
                        PrintLine(liFreeFile, lsRecord41(i))
                    End If
                Next
            End If

            If Not IsNothing(lsRecord50) AndAlso lsRecord50 <> "" Then PrintLine(liFreeFile, lsRecord50)
            If Not IsNothing(lsRecord52) AndAlso lsRecord52 <> "" Then PrintLine(liFreeFile, lsRecord52)
            If Not IsNothing(lsRecord60) AndAlso lsRecord60 <> "" Then PrintLine(liFreeFile, lsRecord60)
            If Not IsNothing(lsRecord75) AndAlso lsRecord75 <> "" Then PrintLine(liFreeFile, lsRecord75)

            If liCount17 > 0 Then
                For i As Integer = 1 To liCount17
                    If Not IsNothing(lsRecord17(i)) AndAlso lsRecord17(i) <> "" Then
                        PrintLine(liFreeFile, lsRecord17(i))
                    End If
                Next
            End If

            ' The type 63 and 64 lines for the sources come near the end, after the lsRecord63
            ' block holding the source lines they refer to.
            If liCount64 > 0 Then
                For i As Integer = 1 To liCount64
                    If Not IsNothing(lsRecord64(i)) AndAlso lsRecord64(i) <> "" Then
                        PrintLine(liFreeFile, lsRecord64(i))
                    End If
                Next
            End If

            If liCount65 > 0 Then
                For i As Integer = 1 To liCount65
                    If Not IsNothing(lsRecord65(i)) AndAlso lsRecord65(i) <> "" Then
                        PrintLine(liFreeFile, lsRecord65(i))
                    End If
                Next
            End If

            ' When present, the type 80 record for LocationOfDataFile is the last line of the
            ' file.
            If Not IsNothing(lsRecord55) AndAlso lsRecord55 <> "" Then PrintLine(liFreeFile, lsRecord55)

            ' The writes are not inside a Try, so an exception from PrintLine leaves this function
            ' before FileClose is reached.
            FileClose(liFreeFile)

        End If

        ' On success the code is still OK and Message is empty. The result carries no file path.
        Return loApexReturn

    End Function

End Module

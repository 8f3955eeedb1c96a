' Converts one inventory XML export into a pipe-separated text file named after its project code,
' and reports failures through the returned result code. The XML is loaded into an in-memory
' DataSet. Named sublocations are grouped by Name and their sources are attached to each group.
' Each table is then read in turn into record strings whose first position holds a leading number,
' and helper calls fill further record arrays through the counters and arrays passed to them.
' Nothing is written until every record is built, because the header line printed first only gets
' some of its positions (client name, LAVS case number, line and sample counts) near the end.
Imports RALVORIA.Applications.General.RALVORIA_General
Imports RALVORIA.Applications.ApeX.Module_APeX
Imports RALVORIA.General.General
Imports System.IO
Imports System.Math
Imports System.Guid
Imports System.Globalization
Imports System.Xml

Partial Module ModuleV20
    ''' <summary>
    ''' Every check that stops the run sets a failure code on myReturn and returns at once, so a
    ''' rejected input never produces a partial file. An empty lsPathToSave falls back to
    ''' gsDirReceivedFilesBeforeProcessing, and the output name is the project code plus
    ''' lsASBExtension. When myVoortGang is given, liCountFile rises by 21 on a run that reaches the
    ''' write step: twelve single steps plus exactly nine for the sublocation phase. The total
    ''' therefore does not depend on how many sublocations the file holds.
    ''' </summary>
    Public Function CreateASBFileFromApexXmlSubV2(lsFileToConvert As String, lsASBExtension As String, lsPathToSave As String, myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct, ByRef liCountFile As Integer, ByRef frmTcpVoortgang As TcpVoortgang) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        Dim myReturn As New RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK
        myReturn.Message = ""
        ' Without activation the conversion stops before the input file is touched and returns
        ' NotActivated. The message box appears only when gbShowMessage is set, and every message
        ' in this method follows that same switch.
        If gbActivation = False Then
            myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.NotActivated
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(1143, gsTranslationAPEX(1143), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            Return myReturn
        End If
        '
        ' If lsPathToSave not given, take the default "received before processing" folder
        '
        If lsPathToSave = "" Then lsPathToSave = gsDirReceivedFilesBeforeProcessing
        '
        Dim lsNameConvertedFile As String = lsFileToConvert
        ' Keeps only the part after the last backslash, for use in messages; "in\job.xml" gives
        ' "job.xml". A path without a backslash makes LastIndexOf return -1, so Substring(0)
        ' returns it whole. The Try only matters when lsFileToConvert is Nothing, and then the
        ' name stays as it was passed.
        Try
            lsNameConvertedFile = lsFileToConvert.Substring(lsFileToConvert.LastIndexOf("\") + 1)
        Catch ex As Exception
            ' do nothing
        End Try
        Dim myFil As System.IO.FileStream
        Try
            ' The file is opened read-only but with FileShare.ReadWrite, so it can be read while
            ' another process still has it open for writing. Any failure to open it, such as a
            ' missing file or a denied path, returns XMLCouldNotBeOpened with the exception text
            ' in Message.
            myFil = New System.IO.FileStream(lsFileToConvert, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Catch ex As Exception
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & lsNameConvertedFile & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            myReturn.Message = ex.Message
            Return myReturn
        End Try
        Dim myDataSetFromXml As DataSet = New DataSet
        ' The DataSet takes the current culture as its locale, which governs culture-dependent
        ' string comparison and sorting inside its tables.
        myDataSetFromXml.Locale = Globalization.CultureInfo.CurrentCulture
        Dim myXmlReader As XmlTextReader = New XmlTextReader(myFil)
        ' With no resolver set, the reader does not fetch external DTDs or entities that the
        ' document refers to. Everything the DataSet receives comes from the file itself.
        myXmlReader.XmlResolver = Nothing
        Try
            ' Without a schema, ReadXml infers tables and columns from the elements present. A
            ' table or column absent from this particular file therefore simply does not exist in
            ' the DataSet, which is why the code after each OpenTable tests for Nothing. A parse
            ' failure gives the same code as an open failure, but with an empty Message.
            myDataSetFromXml.ReadXml(myXmlReader)
        Catch ex As Exception
            ' Error when reading xml
            If gbShowMessage = True Then
                MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & lsNameConvertedFile & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            End If
            myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            myReturn.Message = ""
            Return myReturn
        Finally
            ' The Finally runs both after a successful read and after the Return in the Catch, so
            ' the reader and the file are closed in every case. From here on all work uses the
            ' in-memory DataSet, and the input file is no longer held.
            myXmlReader.Close()
            myFil.Close()
        End Try
        ' EndLoadData is called on each inferred table and any exception from it is swallowed, so
        ' a table that complains here does not stop the conversion.
        For Each item In myDataSetFromXml.Tables
            Try
                item.EndLoadData()
            Catch

            End Try
        Next
        ' Controle if there are photo's and files
        Dim lbPhotoFileInTable As Boolean = False
        ' Arrays in this method follow one pattern. Each is declared with upper bound 0 while its
        ' counter is 0, grown with ReDim Preserve to the new count, and filled from index 1. Slot
        ' 0 is never written, and every writer at the end loops 1 To count, so a counter of 0
        ' prints nothing. In this method the photo, sample-photo and location-room arrays declared
        ' here change only through the helper calls further down.
        Dim liNumberOfPhotoFile As Integer = 0
        Dim laPhotoFile(liNumberOfPhotoFile) As String
        Dim lmPhotoFileKeyType As Integer = 0
        Dim liNumberOfSamplePhotoFile As Integer = 0
        Dim laSamplePhotoFile(liNumberOfSamplePhotoFile) As String
        Dim liNumberOfLocationRoom As Integer = 0
        Dim laLocationRoom(liNumberOfLocationRoom) As String
        '
        ' Read table Photo
        '
        Dim drPhotoTable As DataTable
        Dim drPhoto As DataRow
        ' OpenTable signals a problem that must stop the run by returning False after it has set
        ' myReturn, so the caller just returns that object. The code after each call still tests
        ' the table and the row for Nothing before using them, because an optional table may be
        ' absent from the file.
        If OpenTable(myDataSetFromXml, drPhotoTable, "Photo", "0", drPhoto, 0, myReturn) = False Then
            Return myReturn
        End If
        ' Photos count as present only when a table and a first row came back and the table has at
        ' least one row. This flag gates every ApexImportPhotos call below, and the photo table is
        ' also handed to the complex, sample and limitation helpers.
        If IsNothing(drPhotoTable) = False And IsNothing(drPhoto) = False Then
            If drPhotoTable.Rows.Count > 0 Then
                lbPhotoFileInTable = True
            End If
        End If
        '
        ' Controle if there are samples
        '
        Dim lbSampleFileInTable As Boolean = False
        Dim drSampleTable As DataTable = Nothing
        Dim drSample As DataRow
        Dim liNumberofSampleFile As Integer = 0
        Dim laSampleFile(liNumberofSampleFile) As String
        ' The same pattern applies to samples. lbSampleFileInTable gates ApexImportSamples, which
        ' is called once for each source line that is written later on.
        If OpenTable(myDataSetFromXml, drSampleTable, "Sample", "0", drSample, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(drSampleTable) = False And IsNothing(drSample) = False Then
            If drSampleTable.Rows.Count > 0 Then
                lbSampleFileInTable = True
            End If
        End If
        '
        If IsNothing(myVoortGang) = False Then
            ' This progress step recurs between phases. Each one raises the caller's liCountFile
            ' by one, makes the progress display visible and pushes the value through
            ' UpdateVoortgang together with frmTcpVoortgang. The counter is ByRef, so the caller
            ' keeps the advanced value.
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        '
        ' Controle version Apex XSD
        '
        Dim myTable As DataTable = myDataSetFromXml.Tables("APEX")
        Dim myDataRow As DataRow = Nothing
        Dim iVersionXML As Short = 1
        Try
            myDataRow = myTable.Rows.Item(0)
            Dim sVersionXSD As String = gRALVORIAGeneralDll.GetDataField("VersionXSD", myDataRow)
            ' Only the whole part counts, so 2.4 and 2.6 both give 2.
            iVersionXML = Fix(CDbl(gRALVORIAGeneralDll.CheckAndChangeDecimalSeparator(sVersionXSD)))
        Catch
            ' nothing
        End Try
        '
        ' Read Complex
        '
        Dim lbIsComplex As Boolean = False
        Dim dsTable As DataTable
        Dim drRow As DataRow
        ' Complex is opened as a required table, and its IsComplex field chooses between the
        ' complex and the single-location layout for the rest of the method. When the table or the
        ' field is missing, the run stops with RequiredTableMissing and, if a log file is
        ' configured, writes a log line.
        If OpenTable(myDataSetFromXml, dsTable, "Complex", "1", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        Dim lsIsComplex As String = gRALVORIAGeneralDll.GetDataField("IsComplex", drRow)
        If IsNothing(dsTable) = True Or IsNothing(lsIsComplex) = True Then
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(29, gsTranslationAPEX(29), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.RequiredTableMissing
            myReturn.Message = "Table 'Complex' is missing"
            ' Log
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & myReturn.Code & " " & myReturn.Message)
            End If
            Return myReturn
        End If
        ' Only the text "true", in any letter case, turns complex mode on. Values such as "1" or
        ' "yes" leave it off.
        If lsIsComplex.ToLower = "true" Then lbIsComplex = True
        '
        ' Get the source(zaak)
        '
        Dim liSource, liAddress As Integer
        Dim drAddress As DataRow
        Dim drSource As DataRow
        Dim dsTableSource As DataTable
        Dim dsTableAddress As DataTable
        Dim lbContainsSource As Boolean = False
        ' loSources collects the named Source rows in slots 1 to liSource. ReDim to bound 0 keeps
        ' slot 0 empty, so the indexes match the counter.
        Dim loSources(0) As DataRow
        Dim lsNameAddressField As String
        Dim lsSample As String
        Dim lsAddress As String
        Dim lsTypeOfSourceAndVerificationOfRemoval As String
        liSource = 0
        ReDim loSources(liSource)
        If OpenTable(myDataSetFromXml, dsTableSource, "Source", "0", drSource, 0, myReturn) = False Then
            Return myReturn
        End If
        ' lbContainsSource becomes True as soon as the Source table has rows, even if every row
        ' has a blank Name. The attaching step below therefore also requires liSource > 0.
        If Not IsNothing(dsTableSource) And Not IsNothing(drSource) Then
            If dsTableSource.Rows.Count > 0 Then
                lbContainsSource = True
                Dim liRowCount As Integer = dsTableSource.Rows.Count
                For liSourceRow = 1 To liRowCount
                    drSource = dsTableSource.Rows.Item(liSourceRow - 1)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drSource)
                    ' Rows whose Name is empty or only spaces are left out of loSources, so they
                    ' can never be attached to a sublocation or written as a source line.
                    If IsNothing(lsNameAddressField) = False And lsNameAddressField.Trim <> "" Then
                        liSource = liSource + 1
                        ReDim Preserve loSources(liSource)
                        loSources(liSource) = drSource
                    End If
                Next
            End If
        End If
        '
        ' Make a structure with all sublocations in a location with its sources
        ' In general the structure will be as follows:
        ' liAddress = Number of location
        ' Address (Address(liAddress) ) is the field with Name of the address ("Tapijtweg")
        ' SubLocation (SubLocation(liAddress)) is the row number of the original sublocation
        ' Sources (Source(liAddress)) is the row number of the origional source
        '
        If OpenTable(myDataSetFromXml, dsTableAddress, "SubLocation", "0", drAddress, 0, myReturn) = False Then
            Return myReturn
        End If
        '
        ' Some versions have a StreetName Field to indicate the address
        ' V2 still has the address field (but not to be used)
        '
        Dim liNumberOfAddress As Integer = 0
        ' SubLocationConversionArray holds one entry per distinct sublocation Name, compared
        ' without regard to case, and each entry keeps the first row with that name.
        ' laSubLocationInArray, at the same index, collects as a pipe list the SubLocation_ID of
        ' every row sharing that name. Example: rows 5 "Hal", 7 "Kelder" and 9 "hal" give entry 1
        ' = row 5 with "|5|9|" and entry 2 = row 7 with "|7|".
        Dim SubLocationConversionArray(liNumberOfAddress) As SubLocationConversion
        Dim laSubLocationInArray(liNumberOfAddress) As String
        Dim lbAddressFound As Boolean
        If Not IsNothing(dsTableAddress) And Not IsNothing(drAddress) Then
            If dsTableAddress.Rows.Count > 0 Then
                For Address = 1 To dsTableAddress.Rows.Count
                    drAddress = dsTableAddress.Rows.Item(Address - 1)
                    Dim lsSubLocationID As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drAddress)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drAddress)
                    '
                    ' Check if address already in array SubLocationConercionArray
                    '
                    lbAddressFound = True
                    ' lbAddressFound starts True and is set False when an earlier entry already
                    ' has this name, so True means a new entry is added below. The first row
                    ' always creates an entry, because the search is skipped while
                    ' liNumberOfAddress is 0.
                    If liNumberOfAddress > 0 Then
                        For t = 1 To liNumberOfAddress
                            lsSample = gRALVORIAGeneralDll.GetDataField("Name", SubLocationConversionArray(t).drRowSublocation)
                            '
                            ' removed StreetName
                            '
                            If lsNameAddressField.ToLower = lsSample.ToLower Then
                                lbAddressFound = False
                                '
                                ' Add to array laSubLocationInArray
                                '
                                lsSample = gRALVORIAGeneralDll.GetDataField("SubLocation_ID", drAddress)
                                ' A matching row only adds its SubLocation_ID to the existing
                                ' entry's list and then stops searching. Its own Name, Description
                                ' and other columns are never used for a sublocation line, but its
                                ' sources still attach through the id list.
                                laSubLocationInArray(t) &= lsSample & "|"
                                Exit For
                            End If
                        Next
                    End If
                    '
                    ' Add to array if not yet exists
                    '
                    If lbAddressFound = True Then
                        liNumberOfAddress += 1
                        ' A new entry starts with nrSources 0, and its drRowSources and SourcesID
                        ' arrays are sized to bound 0. They follow the same rule as the other
                        ' arrays: slot 0 stays unused and sources go from index 1.
                        ReDim Preserve SubLocationConversionArray(liNumberOfAddress)
                        SubLocationConversionArray(liNumberOfAddress).drRowSublocation = drAddress
                        SubLocationConversionArray(liNumberOfAddress).nrSources = 0
                        ReDim SubLocationConversionArray(liNumberOfAddress).drRowSources(SubLocationConversionArray(liNumberOfAddress).nrSources)
                        ReDim SubLocationConversionArray(liNumberOfAddress).SourcesID(SubLocationConversionArray(liNumberOfAddress).nrSources)
                        '
                        ' Add to array laSubLocationInArray
                        '
                        ReDim Preserve laSubLocationInArray(liNumberOfAddress)
                        lsSample = gRALVORIAGeneralDll.GetDataField("SubLocation_ID", drAddress)
                        ' The list starts with a leading and a trailing pipe, so later ids can be
                        ' appended with a trailing pipe alone.
                        laSubLocationInArray(liNumberOfAddress) = "|" & lsSample & "|"
                    End If
                Next
            End If
        End If
        If liNumberOfAddress > 0 Then
            ' Sources are attached only when at least one named Source row exists. Otherwise every
            ' entry keeps nrSources 0, and the sublocation lines are written without any source
            ' lines.
            If lbContainsSource = True And liSource > 0 Then
                For Address = 1 To liNumberOfAddress
                    lsAddress = laSubLocationInArray(Address)
                    ' The leading pipe is removed so that GetField position 1 holds the first id.
                    ' The Do loop then asks for positions 1, 2, 3 and so on, and stops at the
                    ' first empty result. With "5|9|" it visits ids 5 and 9 and stops at position
                    ' 3.
                    If lsAddress.StartsWith("|") = True Then lsAddress = lsAddress.Substring(1)
                    liAddress = 0
                    ' lsSubLocationIDInSource is reset for each entry. It records, wrapped in
                    ' pipes, the source Names already attached, so a Name already attached from
                    ' any id in the same group is skipped. Example: if ids 5 and 9 each have a
                    ' source named "D1", the entry gets one "D1" source, taken from id 5 because
                    ' id 5 is visited first. The Name check ignores case, while the SubLocation_Id
                    ' match above is exact.
                    Dim lsSubLocationIDInSource As String = "|"
                    Do
                        liAddress += 1
                        lsTypeOfSourceAndVerificationOfRemoval = gRALVORIAGeneralDll.GetField(lsAddress, liAddress)
                        If lsTypeOfSourceAndVerificationOfRemoval = "" Then Exit Do
                        For Source = 1 To liSource
                            lsSample = GetData(loSources(Source), "SubLocation_Id", "")
                            If lsSample = lsTypeOfSourceAndVerificationOfRemoval Then
                                lsSample = GetData(loSources(Source), "Name", "")
                                If lsSubLocationIDInSource.ToLower.IndexOf("|" & lsSample.ToLower & "|") < 0 Then
                                    SubLocationConversionArray(Address).nrSources += 1
                                    ' drRowSources and SourcesID grow together, so index n in both
                                    ' refers to the same source. SourcesID is filled in the
                                    ' numbering pass further down.
                                    ReDim Preserve SubLocationConversionArray(Address).drRowSources(SubLocationConversionArray(Address).nrSources)
                                    ReDim Preserve SubLocationConversionArray(Address).SourcesID(SubLocationConversionArray(Address).nrSources)
                                    SubLocationConversionArray(Address).drRowSources(SubLocationConversionArray(Address).nrSources) = loSources(Source)
                                    lsSubLocationIDInSource &= lsSample & "|"
                                End If
                            End If
                        Next
                    Loop
                Next
            End If
        End If
        '
        ' get descriptionof the source
        '
        Dim lsProjectCode As String = ""
        ' The header line starts with 0 in position 1 and is filled piece by piece through the
        ' whole method. It is printed first, but it can only be written after the Client, Order,
        ' LAVS and count positions have been set near the end.
        lsTypeOfSourceAndVerificationOfRemoval = "0|"
        '
        ' Read table Project (new version XSD)
        '
        Dim drProjectTable As DataTable
        Dim drProject As DataRow
        drProjectTable = Nothing
        drProject = Nothing
        ' Project is opened as a required table. Its Projectcode becomes the output file name, so
        ' a missing or empty code stops the run with NoProjectCodeField before any location data
        ' is read.
        If OpenTable(myDataSetFromXml, drProjectTable, "Project", "1", drProject, 0, myReturn) = False Then
            Return myReturn
        End If
        lsProjectCode = gRALVORIAGeneralDll.GetDataField("Projectcode", drProject)
        If IsNothing(lsProjectCode) = True Or lsProjectCode = "" Then
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(29, gsTranslationAPEX(29), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.NoProjectCodeField
            myReturn.Message = ""
            ' Log
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & myReturn.Code & " " & myReturn.Message)
            End If
            Return myReturn
        End If
        ' Every free-text value passes through Replace(vbCrLf, "##"). Each record is written with
        ' a single PrintLine, so this keeps a multi-line value inside one output line.
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 2, gRALVORIAGeneralDll.GetDataField("ShortDescription", drProject).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 49, gRALVORIAGeneralDll.GetDataField("ID", drProject).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 50, gRALVORIAGeneralDll.GetDataField("APEX_id", drProject))

        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        '
        ' Read Table(Location)
        ' An location can have more then on sublocation
        ' In the ASB file new primary key LocationId (id)
        '
        If OpenTable(myDataSetFromXml, dsTable, "Location", "1", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        ' dsTable and drRow are reused by every later OpenTable call. The Location table and row
        ' are therefore kept in lMainTable and lLocation for the 61 record and for
        ' Get13RecordLimitationExclusionDataV2.
        Dim lMainTable As DataTable = dsTable
        Dim lLocation As DataRow = drRow
        Dim lsLocationId As String = gRALVORIAGeneralDll.GetDataField("Location_Id", drRow)
        Dim lsLocationAPEXId As String = gRALVORIAGeneralDll.GetDataField("APEX_Id", drRow)
        Dim lsLocationRecordId As String = gRALVORIAGeneralDll.GetDataField("ID", drRow)
        Dim lsStreet As String
        Dim lsTown As String
        ' Only version 2 validates StreetName; any other version validates the Address column
        ' instead.
        If iVersionXML = 2 Then
            lsStreet = gRALVORIAGeneralDll.GetDataField("StreetName", drRow)
            lsTown = gRALVORIAGeneralDll.GetDataField("Town", drRow)
        Else
            lsStreet = gRALVORIAGeneralDll.GetDataField("Address", drRow)
            lsTown = gRALVORIAGeneralDll.GetDataField("Town", drRow)
        End If
        ' A street value and a town are both required, also in complex mode, and either one being
        ' empty stops the run with NoAddressTown. The check uses the column chosen above, while
        ' position 4 below reads StreetName in every version.
        If IsNothing(lsStreet) = True Or lsStreet = "" Or IsNothing(lsTown) = True Or lsTown = "" Then
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(91, gsTranslationAPEX(91), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.NoAddressTown
            myReturn.Message = ""
            ' Log
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & myReturn.Code & " " & myReturn.Message)
            End If
            Return myReturn
        End If
        '
        ' get streetname
        '
        If lbIsComplex = True Then
            ' no address when complex
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 4, "")
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 5, "")
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 6, "")
        Else
            ' In single-location mode, positions 4, 5 and 6 take street, postal code and town from
            ' the Location row. In complex mode they stay empty.
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 4, gRALVORIAGeneralDll.GetDataField("StreetName", drRow).Replace(vbCrLf, "##"))
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 5, gRALVORIAGeneralDll.GetDataField("ZIPCode", drRow).Replace(vbCrLf, "##"))
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 6, gRALVORIAGeneralDll.GetDataField("Town", drRow).Replace(vbCrLf, "##"))
        End If
        ' Positions 7, 8, 10, 16, 20 and 21 are cleared, and 17, 39, 40, 42 and 43 receive fixed
        ' values. Positions 20, 21 and 42 are written again from the inventory row in both
        ' branches further down, so the values written for them here never reach the file.
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 7, "")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 8, "")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 10, "")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 16, "")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 17, "3")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 20, "")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 21, "")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 23, gRALVORIAGeneralDll.GetDataField("YearOfConstruction", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 24, gRALVORIAGeneralDll.GetDataField("Function", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 25, gRALVORIAGeneralDll.GetDataField("TechnicalRoom", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 26, gRALVORIAGeneralDll.GetDataField("Cellar", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 27, gRALVORIAGeneralDll.GetDataField("TypeOfObject", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 31, gRALVORIAGeneralDll.GetDataField("Ceiling", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 32, gRALVORIAGeneralDll.GetDataField("NumberOfFloors", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 33, gRALVORIAGeneralDll.GetDataField("CadastralData", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 34, gRALVORIAGeneralDll.GetDataField("Surface", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 35, gRALVORIAGeneralDll.GetDataField("SurfaceBuilt", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 36, gRALVORIAGeneralDll.GetDataField("User", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 38, gRALVORIAGeneralDll.GetDataField("ComplexCode", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 39, "0")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 40, "0")
        '
        ' Town in first field
        '
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 41, gRALVORIAGeneralDll.GetDataField("Municipality", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 42, "0")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 43, "3")
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 58, gRALVORIAGeneralDll.GetDataField("Number", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 59, gRALVORIAGeneralDll.GetDataField("Letter", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 60, gRALVORIAGeneralDll.GetDataField("Addition", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 63, gRALVORIAGeneralDll.GetDataField("UserAddress", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 64, gRALVORIAGeneralDll.GetDataField("UserAddressZipCode", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 65, gRALVORIAGeneralDll.GetDataField("UserAddressPlace", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 66, gRALVORIAGeneralDll.GetDataField("PreviousInventorySummary", drRow).Replace(vbCrLf, "##"))
        '
        ' Get detail from every sublocation
        '
        Dim liSourceId As Integer = 0
        Dim lsSource As String
        '
        ' V2 De datasets SubLocationConversionArray is al gevuld
        '
        For liAddress = 1 To liNumberOfAddress
            ' Numbers the sources of each group. The counter rises once for each named entry when
            ' sources exist, and once more for each source that has both a Name and a
            ' SourceNumber, and that value is stored in SourcesID at the source's index. Example:
            ' entry 1 with two valid sources takes 1 for itself and stores 2 and 3; entry 2 with
            ' one source takes 4 and stores 5. A source lacking either value gets no number.
            drRow = SubLocationConversionArray(liAddress).drRowSublocation
            Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
            lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drRow)
            If lsNameAddressField.Trim <> "" Then
                If lbContainsSource = True Then
                    liSourceId += 1
                    For source = 1 To SubLocationConversionArray(liAddress).nrSources
                        drSource = SubLocationConversionArray(liAddress).drRowSources(source)

                        lsSublocationId = gRALVORIAGeneralDll.GetDataField("SubLocation_Id", drSource)
                        lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drSource)
                        lsSource = gRALVORIAGeneralDll.GetDataField("SourceNumber", drSource)
                        If lsNameAddressField.Trim <> "" And lsSource.Trim <> "" Then
                            liSourceId += 1
                            SubLocationConversionArray(liAddress).SourcesID(source) = liSourceId
                        End If
                    Next
                End If
            End If
        Next
        '
        ' Get table complex differently, in shared complex part
        '
        Dim lsSubAddressComplex As String
        Dim liNumberOfComplex As Integer = 0
        Dim lasComplexData(liNumberOfComplex) As String
        Dim liNumberOfComplexAddress As Integer = 0
        Dim lasComplexAddressData(liNumberOfComplexAddress) As String
        Dim liNumberOfComplexLocatie As Integer = 0
        Dim lasComplexLocatieData(liNumberOfComplexLocatie) As String
        If lbIsComplex = True Then
            '
            ' V2
            '
            If GetComplexInformation(lsSubAddressComplex, liNumberOfComplex, lasComplexData, liNumberOfComplexAddress, lasComplexAddressData, liNumberOfComplexLocatie, lasComplexLocatieData, myDataSetFromXml, myReturn, SubLocationConversionArray, lbPhotoFileInTable, drPhotoTable, liNumberOfPhotoFile, laPhotoFile, lmPhotoFileKeyType).Code <> 0 Then
                Return myReturn
            End If
        End If
        ' The 61 record mixes Location fields, in positions 2 to 6, with inventory fields, in
        ' positions 7 to 10, which are added once the inventory row has been read. It is printed
        ' near the end of the file.
        Dim lsRecordType As String = "61|"
        gRALVORIAGeneralDll.SetField(lsRecordType, 2, gRALVORIAGeneralDll.GetDataField("LocationPhone", lLocation).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsRecordType, 3, gRALVORIAGeneralDll.GetDataField("LocationEmail", lLocation).Replace(vbCrLf, "##"))

        lsAddress = gRALVORIAGeneralDll.GetDataField("LocationInUse", lLocation)

        ' Only "false", in any case, gives 0; an empty or missing LocationInUse is written as 1.
        If lsAddress.ToString.ToLower = "false" Then
            lsAddress = "0"
        Else
            lsAddress = "1"
        End If
        gRALVORIAGeneralDll.SetField(lsRecordType, 4, lsAddress)
        lsAddress = ""
        lsNameAddressField = ""
        Dim lsBuildingType As String = gRALVORIAGeneralDll.GetDataField("BuildingType", lLocation)
        If lsBuildingType <> "" Then
            ' BuildingType is split at seven characters: the first seven go to position 5 and the
            ' rest to position 6. "ABCDEFGHIJ" gives "ABCDEFG" and "HIJ". A value of seven
            ' characters or fewer fills position 5 and leaves position 6 empty.
            If lsBuildingType.Length > 7 Then
                lsNameAddressField = lsBuildingType.Substring(7)
                lsAddress = lsBuildingType.Substring(0, 7)
            Else
                lsAddress = lsBuildingType
            End If
        End If
        gRALVORIAGeneralDll.SetField(lsRecordType, 5, lsAddress)
        gRALVORIAGeneralDll.SetField(lsRecordType, 6, lsNameAddressField)

        ' Records 22, 23 and 28 here, and 21, 24, 25, 26, 31, 60 and 61 elsewhere, always carry
        ' their leading number. They are never empty, so the writer prints them even when the
        ' source field is blank.
        Dim lsAdvice As String = "22|"
        lsAdvice &= gRALVORIAGeneralDll.GetDataField("DescriptionLocation", lLocation).Replace(vbCrLf, "##")

        Dim lsIncompleteInventory As String = "23|"
        lsIncompleteInventory &= gRALVORIAGeneralDll.GetDataField("BuildingHistory", lLocation).Replace(vbCrLf, "##")
        '
        '20130717
        '
        Dim lsCalamity As String = "28|"
        lsCalamity &= gRALVORIAGeneralDll.GetDataField("FutureUse", lLocation).Replace(vbCrLf, "##")


        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        '
        ' Read inventory for more info
        '
        If OpenTable(myDataSetFromXml, dsTable, gsNameInventoryTable, "1", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        ' The inventory table, named by gsNameInventoryTable, is opened as required, and its row
        ' supplies most of the remaining header positions. lDataRow and lDataTable keep that row
        ' and table for Get53Record and Get13RecordLimitationExclusionDataV2, because the next
        ' OpenTable overwrites drRow and dsTable.
        Dim lDataRow As DataRow = drRow
        Dim lDataTable As DataTable = dsTable
        ' This inventory id is the key for matching Client, NotesAndAppointments, AnalysisOrders,
        ' LAVS, VerificationOfRemoval and Document rows, and for the previous-inventory,
        ' desk-research, limitation and extra-question helpers.
        Dim lsInventoryId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
        Dim lsInventoryAPEXId As String = gRALVORIAGeneralDll.GetDataField("APEX_Id", drRow)
        Dim lsInventoryId2 As String = gRALVORIAGeneralDll.GetDataField("ID", drRow)
        '
        ' add inventory details
        '
        gRALVORIAGeneralDll.SetField(lsRecordType, 7, gRALVORIAGeneralDll.GetDataField("NotificationCIObject", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsRecordType, 8, gRALVORIAGeneralDll.GetDataField("NotificationCIOther", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsRecordType, 9, gRALVORIAGeneralDll.GetDataField("NotificationCIConditionsOfAccess", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsRecordType, 10, gRALVORIAGeneralDll.GetDataField("NotificationCICalamities", drRow).Replace(vbCrLf, "##"))

        lsAddress = gRALVORIAGeneralDll.GetDataField("NEN2991", drRow)
        ' NEN2991 becomes 1 for "true" in any case or for "1", and 0 for everything else,
        ' including an empty field.
        If lsAddress.ToLower = "true" Then
            lsAddress = "1"
        End If
        If lsAddress <> "1" Then lsAddress = "0"
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 62, lsAddress)

        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 67, gRALVORIAGeneralDll.GetDataField("InspectionTimeGeneral", drRow))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 69, gRALVORIAGeneralDll.GetDataField("GUID", drRow))
        '
        ' new From version V2.1.0 February 2023 BL, JS other addresses then main address (see sub 29)
        '
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 70, gRALVORIAGeneralDll.GetDataField("ExtraFieldsComplexAddresses", drRow))

        lsAddress = gRALVORIAGeneralDll.GetDataField("TypeOfInventory", drRow)
        lsAddress = ""
        ' Position 3 of the header is always written empty.
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 3, lsAddress)

        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 11, gRALVORIAGeneralDll.GetDataField("GeneralRemarks", drRow).Replace(vbCrLf, "##"))

        lsAddress = gRALVORIAGeneralDll.GetDataField("SubjectOfInventory", drRow)
        lsNameAddressField = ""
        ' SubjectOfInventory is matched without regard to case against five fixed texts. The four
        ' named kinds map to 1 to 4, and a value starting with "Anders nl:" maps to 9, with the
        ' trimmed rest going to position 14; "Anders nl: garage" gives 9 and "garage". Any other
        ' value, including empty, is written to position 13 unchanged, with position 14 empty.
        If lsAddress.ToLower = "Object".ToLower Then
            lsAddress = "1"
        ElseIf lsAddress.ToLower = "Bouwwerk".ToLower Then
            lsAddress = "2"
        ElseIf lsAddress.ToLower = "Bouwkundige eenheid".ToLower Then
            lsAddress = "3"
        ElseIf lsAddress.ToLower = "Deel van een bouwkundige eenheid".ToLower Then
            lsAddress = "4"
        ElseIf lsAddress.ToLower.StartsWith("Anders nl:".ToLower) = True Then
            lsNameAddressField = lsAddress.Substring("Anders nl:".Length).Trim
            lsAddress = "9"
        End If
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 13, lsAddress)
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 14, lsNameAddressField)

        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 15, gRALVORIAGeneralDll.GetDataField("RemarksSubjectOfInventory", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 18, gRALVORIAGeneralDll.GetDataField("ProjectPhase", drRow).Replace(vbCrLf, "##"))
        lsAddress = gRALVORIAGeneralDll.GetDataField("DestructiveWorkAllowed", drRow)
        ' Boolean fields use two conventions in this method. Here "true" in any case gives 1, and
        ' anything else, empty included, gives 0. Where the test is against "false", as for
        ' LocationInUse, an empty or missing value gives 1 instead. Changing which word is tested
        ' therefore changes the default for blank input.
        If lsAddress.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 45, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 45, "0")
        End If
        lsAddress = gRALVORIAGeneralDll.GetDataField("SurfaceInspection", drRow)
        If lsAddress.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 46, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 46, "0")
        End If

        lsAddress = gRALVORIAGeneralDll.GetDataField("NotificationCIPrepared", drRow)
        If lsAddress.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 42, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 42, "0")
        End If
        ' From version V2.1.0 2021 20211203 new variable PreparedByEnriaImport
        lsAddress = gRALVORIAGeneralDll.GetDataField("PreparedByEnriaImport", drRow)
        If lsAddress.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 28, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 28, "0")
        End If
        ' out of limitation
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 21, gRALVORIAGeneralDll.GetDataField("LimitedPurposeSublocationDescription", drRow).Replace(vbCrLf, "##"))
        ' These writes to positions 20 and 21 replace the empty values set earlier, and only these
        ' values reach the file.
        lsAddress = gRALVORIAGeneralDll.GetDataField("LimitedPurposeSublocationIndex", drRow)
        If lsAddress.ToString.ToLower = "true" Then
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 20, "1")
        Else
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 20, "0")
        End If

        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 56, gRALVORIAGeneralDll.GetDataField("TypeOfInventoryUniqueID", drRow))

        ' When TypeOfInventoryPre2017 is "true", position 57 is left empty. Otherwise it is 1 in
        ' complex mode and 0 for a single location.
        lsAddress = gRALVORIAGeneralDll.GetDataField("TypeOfInventoryPre2017", drRow)
        If lsAddress.ToLower = "true" Then
            lsAddress = ""
        Else
            If lbIsComplex = True Then
                lsAddress = "1"
            Else
                lsAddress = "0"
            End If
        End If
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 57, lsAddress)

        '
        ' DL 4.1.0.7 20180801 Get purpose of inventory out of table inventory 
        '
        lsAddress = ""
        Try
            ' This value is read straight from the row rather than through GetDataField. When the
            ' column does not exist, the indexer throws and the Catch keeps the empty string.
            lsAddress = drRow("PurposeOfReport").ToString
        Catch ex As Exception
            ' nothing
        End Try
        ' A pipe inside the value would split it over several positions of the pipe-separated
        ' line, so each pipe becomes #. Position 22 then holds "F=" plus the value; "a|b" is
        ' written as "F=a#b".
        lsAddress = lsAddress.Replace("|", "#")

        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 22, "F=" & lsAddress)
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 29, gRALVORIAGeneralDll.GetDataField("ReasonForInventory", drRow).Replace(vbCrLf, "##"))
        Dim lsProjectIinformationLimitedPurpose As String = "21|"
        lsProjectIinformationLimitedPurpose &= gRALVORIAGeneralDll.GetDataField("ProjectSpecificRestrictions", drRow).Replace(vbCrLf, "##")

        Dim lsInspectionRestrictions As String = "24|"
        lsInspectionRestrictions &= gRALVORIAGeneralDll.GetDataField("DiscrepanciesAndIrregularities", drRow).Replace(vbCrLf, "##")

        Dim lsInspectionRestrictionsDetailed As String = "25|"
        lsInspectionRestrictionsDetailed &= gRALVORIAGeneralDll.GetDataField("MotivationIncompleteInventory", drRow).Replace(vbCrLf, "##")


        Dim lsAdviceType0 As String = "26|"
        ' Record 26 is built by concatenation rather than SetField: the explanation text, a pipe,
        ' then 1 or 0 for AdviceType0Inventory, then a trailing pipe, e.g. "26|text|1|". Record 31
        ' below uses the same layout with DestructiveWorkDone.
        lsAdviceType0 &= gRALVORIAGeneralDll.GetDataField("ExplanationAdviceType0Inventory", drRow).Replace(vbCrLf, "##") & "|"
        lsAddress = gRALVORIAGeneralDll.GetDataField("AdviceType0Inventory", drRow).Replace(vbCrLf, "##")
        If lsAddress.ToString.ToLower = "true" Then lsAdviceType0 &= "1|" Else lsAdviceType0 &= "0|"

        Dim lsappeARANCEDetail As String = "31|"
        lsappeARANCEDetail &= gRALVORIAGeneralDll.GetDataField("DestructiveWorkRemarks", drRow).Replace(vbCrLf, "##") & "|"
        lsAddress = gRALVORIAGeneralDll.GetDataField("DestructiveWorkDone", drRow)
        If lsAddress.ToString.ToLower = "true" Then lsappeARANCEDetail &= "1|" Else lsappeARANCEDetail &= "0|"

        Dim lsPlanning As String = "60|"
        ' The planning dates, times and calamity value are copied as stored, without the
        ' line-break replacement; only PlanningInspectors is treated as free text.
        gRALVORIAGeneralDll.SetField(lsPlanning, 2, gRALVORIAGeneralDll.GetDataField("PlanningStartDate", drRow))
        gRALVORIAGeneralDll.SetField(lsPlanning, 3, gRALVORIAGeneralDll.GetDataField("PlanningStartTime", drRow))
        gRALVORIAGeneralDll.SetField(lsPlanning, 4, gRALVORIAGeneralDll.GetDataField("PlanningEndDate", drRow))
        gRALVORIAGeneralDll.SetField(lsPlanning, 5, gRALVORIAGeneralDll.GetDataField("PlanningEndTime", drRow))

        gRALVORIAGeneralDll.SetField(lsPlanning, 6, gRALVORIAGeneralDll.GetDataField("PlanningInspectors", drRow).Replace(vbCrLf, "##"))
        gRALVORIAGeneralDll.SetField(lsPlanning, 7, gRALVORIAGeneralDll.GetDataField("PlanningCalamity", drRow))


        ' Record 80 exists only when LocationOfDataFile is non-empty. Otherwise the variable stays
        ' Nothing and the writer skips it.
        Dim lsLocationOfDataFile As String = Nothing
        If gRALVORIAGeneralDll.GetDataField("LocationOfDataFile", drRow).Replace(vbCrLf, "##") <> "" Then
            lsLocationOfDataFile = "80|"
            gRALVORIAGeneralDll.SetField(lsLocationOfDataFile, 2, gRALVORIAGeneralDll.GetDataField("LocationOfDataFile", drRow).Replace(vbCrLf, "##"))
        End If

        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        '
        ' get order description
        '
        ' In versions fron before february 2023 the order descriptin is in NotesAndAppointments
        ' From version V2.1.0 2021
        ' 
        If OpenTable(myDataSetFromXml, dsTable, "Order", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If

        ' The Order table is optional. Without it, positions 30 and 68 of the header are never
        ' set.
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 30, gRALVORIAGeneralDll.GetDataField("OrderDescription", drRow).Replace(vbCrLf, "##"))
            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 68, gRALVORIAGeneralDll.GetDataField("OrderNumber", drRow)) ' new from version v2.1.4
        End If
        '
        ' ApexId en ID's
        '
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 47, lsLocationId)
        ' The Location and inventory identifiers captured earlier are written now into positions
        ' 47, 48 and 51 to 54, since drRow no longer holds either row.
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 48, lsInventoryId)
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 51, lsInventoryAPEXId)
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 52, lsInventoryId2)
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 53, lsLocationAPEXId)
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 54, lsLocationRecordId)


        ' photo niveau
        ' Version 20190819: check for photo's at inventory level
        '
        If lbIsComplex = True Then
            ' Photos at this level depend on the mode. A complex uses Complex_id with the value
            ' "0". A single location collects photos for both its Location_id and its inventory
            ' id. The fourth argument "0" is the value that the sublocation and source photo calls
            ' further down replace with the current line number.
            If lbPhotoFileInTable = True Then
                ApexImportPhotos("Complex_id", "0", "10|", "0", drPhotoTable, liNumberOfPhotoFile, laPhotoFile, lmPhotoFileKeyType, "-1")
            End If
        Else
            If lbPhotoFileInTable = True Then
                ApexImportPhotos("Location_id", lsLocationId, "10|", "0", drPhotoTable, liNumberOfPhotoFile, laPhotoFile, lmPhotoFileKeyType, "-1")
            End If
            If lbPhotoFileInTable = True Then
                ApexImportPhotos(gsNameFieldInventory_Id, lsInventoryId, "10|", "0", drPhotoTable, liNumberOfPhotoFile, laPhotoFile, lmPhotoFileKeyType, "-1")
            End If
        End If


        ' lsSourceLine holds the sublocation lines (leading 1) and source lines (leading 2) in
        ' file order. liSublocation is both their count and the running line number written into
        ' several positions. The 4L and 4M arrays each get one record for every source line.
        Dim liSublocation As Integer = 0
        Dim lsSourceLine(liSublocation) As String
        Dim liNumberOfRepetitiveSublocationPart4L As Integer = 0
        Dim lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L) As String
        Dim liNumberOfRepetitiveSublocationPart4M As Integer = 0
        Dim lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M) As String
        '
        ' for sublocations only
        '
        Dim drTable As DataTable
        ' SubLocation is opened again only to decide whether the sublocation loop runs at all: the
        ' table must exist and have rows. The lines themselves come from the grouped entries built
        ' at the start.
        If OpenTable(myDataSetFromXml, drTable, "SubLocation", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        ' Source is opened again and lbContainsSource is recomputed. It is now True whenever the
        ' Source table has rows, whether or not any of them had a Name.
        If OpenTable(myDataSetFromXml, dsTableSource, "Source", "0", drSource, 0, myReturn) = False Then
            Return myReturn
        End If

        lbContainsSource = False
        If IsNothing(dsTableSource) = False And IsNothing(drSource) = False Then
            If dsTableSource.Rows.Count > 0 Then
                lbContainsSource = True
            End If
        End If


        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If


        ' liSameSublocation counts the sublocation lines written. Only the first nine advance the
        ' progress counter inside the loop, and the step after the loop tops the count up to nine.
        Dim liSameSublocation As Integer = 0
        If IsNothing(drTable) = False And IsNothing(drRow) = False Then
            If drTable.Rows.Count > 0 Then
                ' The loop walks the grouped entries rather than the table rows. Each distinct
                ' Name therefore produces one sublocation line, built from the first row with that
                ' name, followed by the lines of all sources attached to that group.
                For liAddress = 1 To liNumberOfAddress
                    drRow = SubLocationConversionArray(liAddress).drRowSublocation
                    Dim lsSubLocationId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drRow)
                    ' Entries whose first row has a blank Name are skipped entirely, including
                    ' their sources, and do not use up a line number.
                    If lsNameAddressField.Trim <> "" Then
                        liSameSublocation += 1
                        If liSameSublocation <= 9 Then
                            If IsNothing(myVoortGang) = False Then
                                liCountFile += 1
                                myVoortGang.Visible = True
                                myVoortGang.ProgressBarValue = liCountFile
                                Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                            End If
                        End If

                        liSublocation += 1
                        ReDim Preserve lsSourceLine(liSublocation)
                        lsSourceLine(liSublocation) = "1|"
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 2, gRALVORIAGeneralDll.GetDataField("Name", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 3, gRALVORIAGeneralDll.GetDataField("Description", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 4, "")
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 5, "")
                        ' Position 6 holds this line's own number. With two sublocations where the
                        ' first has two sources, the lines are numbered 1, 2 and 3 for the first
                        ' group and 4 for the second sublocation.
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 6, liSublocation.ToString)
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 7, gRALVORIAGeneralDll.GetDataField("SurfaceArea", drRow).Replace(vbCrLf, "##"))
                        ' Enria info
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 8, gRALVORIAGeneralDll.GetDataField("EnriaBuildingID", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 9, gRALVORIAGeneralDll.GetDataField("EnriaBuildingSubID", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 10, gRALVORIAGeneralDll.GetDataField("EnriaNumberOfSubLocationsInBuilding", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 11, gRALVORIAGeneralDll.GetDataField("EnriaAsbestosExpected", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 12, gRALVORIAGeneralDll.GetDataField("EnriaSpecialCircumstances", drRow).Replace(vbCrLf, "##"))


                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 23, gRALVORIAGeneralDll.GetDataField("Remarks", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 25, gRALVORIAGeneralDll.GetDataField("floor", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 29, gRALVORIAGeneralDll.GetDataField("Barcode", drRow).Replace(vbCrLf, "##"))
                        ' The id written to position 26 and used for the photo lookup comes from
                        ' the first row of the group. Photos tied to other rows that were merged
                        ' into this group by name are not collected here.
                        lsSublocationId = gRALVORIAGeneralDll.GetDataField("SubLocation_id", drRow)
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 26, lsSublocationId)
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 27, gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 28, gRALVORIAGeneralDll.GetDataField("ID", drRow))
                        '
                        'From version V2.5.0 2023
                        '
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 31, gRALVORIAGeneralDll.GetDataField("VisualFindings", drRow).Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 32, gRALVORIAGeneralDll.GetDataField("VisualFindingsPotentialRisk", drRow))
                        '
                        ' sublocation photo
                        '

                        If lbPhotoFileInTable = True Then
                            ' Sublocation photos are tagged with this sublocation's line number,
                            ' so they refer to the line just added.
                            ApexImportPhotos("Sublocation_id", lsSublocationId, "10|", liSublocation.ToString, drPhotoTable, liNumberOfPhotoFile, laPhotoFile, lmPhotoFileKeyType, "-1")
                        End If
                        '
                        ' From V4.3.16 also export sources if complex
                        '
                        '
                        ' Version 4.0.14.4
                        ' Moved from Sample(or 4|) level
                        ' source als inspection
                        '
                        If lbContainsSource = True Then
                            Dim lsSublocationId2 As String
                            For source = 1 To SubLocationConversionArray(liAddress).nrSources
                                drSource = SubLocationConversionArray(liAddress).drRowSources(source)

                                lsSublocationId2 = gRALVORIAGeneralDll.GetDataField("SubLocation_Id", drSource)
                                lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drSource)
                                lsSource = gRALVORIAGeneralDll.GetDataField("SourceNumber", drSource)
                                ' A source needs both a non-blank Name and a non-blank
                                ' SourceNumber to get a line. A skipped source produces no 2
                                ' record, no 4L or 4M record, and no photo or sample lookups.
                                If lsNameAddressField.Trim <> "" And lsSource.Trim <> "" Then
                                    liSublocation += 1
                                    ReDim Preserve lsSourceLine(liSublocation)
                                    lsSourceLine(liSublocation) = "2|"
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 2, gRALVORIAGeneralDll.GetDataField("Name", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 41, gRALVORIAGeneralDll.GetDataField("SourceNumber", drSource).Replace(vbCrLf, "##"))
                                    '
                                    ' Samples in sources
                                    '
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 3, gRALVORIAGeneralDll.GetDataField("Description", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 4, gRALVORIAGeneralDll.GetDataField("MainGroup", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 5, gRALVORIAGeneralDll.GetDataField("Aspect", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 6, gRALVORIAGeneralDll.GetDataField("NameInspector", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 7, gRALVORIAGeneralDll.GetDataField("InspectionDate", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 8, "")
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("Inspectable", drSource)
                                    ' Inspectable keeps "2" or "3" as they are; any other value,
                                    ' including empty, becomes 1.
                                    If lsAddress = "2" Then
                                        lsAddress = "2"
                                    ElseIf lsAddress = "3" Then
                                        lsAddress = "3"
                                    Else
                                        lsAddress = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 9, lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 10, gRALVORIAGeneralDll.GetDataField("ReasonNotInspectable", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 11, "")


                                    lsAddress = gRALVORIAGeneralDll.GetDataField("MoreAsbestosExpected", drSource)
                                    ' MoreAsbestosExpected maps to 1 for "true" and to 2 for
                                    ' anything else, not to 0.
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = "2"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 12, lsAddress)

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 13, gRALVORIAGeneralDll.GetDataField("Reachability", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 14, gRALVORIAGeneralDll.GetDataField("TypeOfAttaching", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 15, "")

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 16, gRALVORIAGeneralDll.GetDataField("TypeOfAsbestos", drSource).Replace(vbCrLf, "##"))

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 17, gRALVORIAGeneralDll.GetDataField("KindOfAsbestos", drSource).Replace(vbCrLf, "##"))


                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 18, gRALVORIAGeneralDll.GetDataField("SurfaceStructure", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 19, gRALVORIAGeneralDll.GetDataField("SurfaceCondition", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 20, gRALVORIAGeneralDll.GetDataField("TypeOfRemediation", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 21, "")
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 22, "")
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 23, "")

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 24, gRALVORIAGeneralDll.GetDataField("RemarksConclusion", drSource).Replace(vbCrLf, "##"))
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("DegreeOfAdherence", drSource)
                                    ' DegreeOfAdherence keeps "1" or "2"; anything else, including
                                    ' empty, becomes 0.
                                    If lsAddress = "1" Then
                                        lsAddress = "1"
                                    ElseIf lsAddress = "2" Then
                                        lsAddress = "2"
                                    Else
                                        lsAddress = "0"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 25, lsAddress)

                                    ' V4.2.11 see source
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 26, gRALVORIAGeneralDll.GetDataField("QuantityValue", drSource).Replace(vbCrLf, "##")) ' Quantity estimate
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 27, gRALVORIAGeneralDll.GetDataField("QuantityDimension", drSource).Replace(vbCrLf, "##")) ' Quantity estimate in Sublocation
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 28, gRALVORIAGeneralDll.GetDataField("QuantityNumber", drSource).Replace(vbCrLf, "##")) ' Quantity
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RiskClass", drSource)
                                    ' The raw RiskClass text is passed through
                                    ' ValidateRiskClassToNumbers, and whatever that returns is
                                    ' written to position 29.
                                    lsAddress = ValidateRiskClassToNumbers(lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 29, lsAddress)
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RiskClassFooterText", drSource)
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = "0"
                                    End If

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 30, lsAddress)

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 31, "")
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 32, gRALVORIAGeneralDll.GetDataField("RemediationUrgency", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 33, gRALVORIAGeneralDll.GetDataField("RemediationUrgencyRemark", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 34, "")
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("AdditionalInventoryTypeB", drSource)
                                    ' For AdditionalInventoryTypeB, AdditionalInventoryTypeA,
                                    ' WorkedDestructive, ConcernsTechnicalInstallation and
                                    ' RiskAssessment, a value other than "true" is written as an
                                    ' empty position rather than 0.
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = ""
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 35, lsAddress)
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("AdditionalInventoryTypeA", drSource)
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = ""
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 36, lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 37, gRALVORIAGeneralDll.GetDataField("MoreAsbestosExpectedReason", drSource).Replace(vbCrLf, "##"))


                                    ' With el 20150216 Visual index previours inventory or sample as string
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 38, liSublocation.ToString)
                                    ' U version 20160420 RALVORIA 2.0.0.22 Sublocation number internal
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 39, gRALVORIAGeneralDll.GetDataField("EnriaBuildingSourceID", drSource).Replace(vbCrLf, "##"))
                                    ' Positions 38 and 42 repeat this source line's number.
                                    ' Positions 39, 40, 43 and 44, written here with the
                                    ' line-break replacement, are written again further down
                                    ' without it.
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 40, gRALVORIAGeneralDll.GetDataField("EnriaSourceID", drSource).Replace(vbCrLf, "##"))
                                    ' With el 20150216 Visual index previours inventory or sample as string
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 42, liSublocation.ToString)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 43, gRALVORIAGeneralDll.GetDataField("EnriaSubLocationOfSample", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 44, gRALVORIAGeneralDll.GetDataField("EnriaLocationOfSampleInSubLocation", drSource).Replace(vbCrLf, "##"))

                                    lsAddress = gRALVORIAGeneralDll.GetDataField("WorkedDestructive", drSource)
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = ""
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 45, lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 46, gRALVORIAGeneralDll.GetDataField("WorkedDestructiveRemarks", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 47, gRALVORIAGeneralDll.GetDataField("ContinuationApproach", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 48, gRALVORIAGeneralDll.GetDataField("FunctionOfSource", drSource).Replace(vbCrLf, "##"))
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("ConcernsTechnicalInstallation", drSource)
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = ""
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 49, lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 50, gRALVORIAGeneralDll.GetDataField("YearOfConstruction", drSource).Replace(vbCrLf, "##"))
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("ContainingAsbestos", drSource)
                                    ' ContainingAsbestos uses the false-test: only "false" gives
                                    ' 0, so a missing value is written as 1.
                                    If lsAddress.ToLower = "false" Then
                                        lsAddress = "0"
                                    Else
                                        lsAddress = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 51, lsAddress)
                                    ' Position 52 first gets the current time formatted as
                                    ' yyyyMMddHHmmss, and position 53 is cleared. Both are
                                    ' replaced further down by DateTimeStamp and PseudoNumber from
                                    ' the row, and those later writes happen even when the row
                                    ' values are empty.
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 52, Format(Now(), "yyyyMMddHHmmss").ToString)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 53, "")
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("InsideOutsideRemediation", drSource)
                                    ' InsideOutsideRemediation accepts the words inside and
                                    ' outside in any case, or the digits 1 and 2. Anything else
                                    ' leaves position 54 empty.
                                    If lsAddress.ToLower = "inside" Or lsAddress = "1" Then
                                        lsAddress = "1"
                                    ElseIf lsAddress.ToLower = "outside" Or lsAddress = "2" Then
                                        lsAddress = "2"
                                    Else
                                        lsAddress = ""
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 54, lsAddress)
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("Intechnium", drSource)
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = "0"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 55, lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 56, gRALVORIAGeneralDll.GetDataField("ReasonNoSampling", drSource).Replace(vbCrLf, "##"))
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RiskAssessment", drSource)
                                    If lsAddress.ToLower = "true" Then
                                        lsAddress = "1"
                                    Else
                                        lsAddress = ""
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 57, lsAddress)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 58, gRALVORIAGeneralDll.GetDataField("ProposalApproach", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 59, gRALVORIAGeneralDll.GetDataField("Floor", drSource).Replace(vbCrLf, "##"))

                                    ' lsSource now holds this source's Source_id. In complex mode
                                    ' this is the value ApexImportSamples receives below, because
                                    ' the photo branch that reads it again is skipped.
                                    lsSource = gRALVORIAGeneralDll.GetDataField("Source_id", drSource)

                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 60, lsSource)
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 61, gRALVORIAGeneralDll.GetDataField("Sublocation_id", drSource))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 62, gRALVORIAGeneralDll.GetDataField("ID", drSource))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 63, gRALVORIAGeneralDll.GetDataField("Barcode", drSource).Replace(vbCrLf, "##"))


                                    '
                                    ' From version V 2.6.0 June 2023
                                    '
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 39, gRALVORIAGeneralDll.GetDataField("EnriaBuildingSourceID", drSource))
                                    ' These writes replace positions 39, 40, 43, 44, 52 and 53 set
                                    ' above, so the printed values are the raw row values. For
                                    ' position 52 that means DateTimeStamp rather than the
                                    ' conversion time.
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 40, gRALVORIAGeneralDll.GetDataField("EnriaSourceID", drSource))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 43, gRALVORIAGeneralDll.GetDataField("EnriaSublocationOfSample", drSource))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 44, gRALVORIAGeneralDll.GetDataField("EnriaLocationOfSampleInSublocation", drSource))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 52, gRALVORIAGeneralDll.GetDataField("DateTimeStamp", drSource))
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 53, gRALVORIAGeneralDll.GetDataField("PseudoNumber", drSource))

                                    '
                                    ' RALVORIA4B New fields
                                    '
                                    '
                                    ' Version Alpha 2.5.1.3 per mail van 20240222
                                    '
                                    '
                                    ' new verify of removal 
                                    '
                                    'KO63  RemediationAsbestosRemovedCompletely RALVORIA col 64 updated (63) at PE level (no longer used at KO level) Yes/No
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RemediationAsbestosRemovedCompletely", drSource)
                                    ' RemediationAsbestosRemovedCompletely, RemediationOK,
                                    ' RemediationAdjacentPartsOK and RemediationUnderlyingPartsOK
                                    ' use the false-test and default to 1 when blank.
                                    ' RemediationResidue uses the true-test and defaults to 0.
                                    If lsAddress.ToLower = "false" Then lsAddress = "0" Else lsAddress = "1"
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 64, lsAddress)

                                    'KO64  RemediationResidue RALVORIA col 65 updated by PE only Yes/No
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RemediationResidue", drSource)
                                    If lsAddress.ToLower = "true" Then lsAddress = "1" Else lsAddress = "0"
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 65, lsAddress)

                                    'KO65  RemediationOK RALVORIA col 66 updated by PE only Yes/No
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RemediationOK", drSource)
                                    If lsAddress.ToLower = "false" Then lsAddress = "0" Else lsAddress = "1"
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 66, lsAddress)

                                    'KO66  RemediationExplanation field RALVORIA col 67 updated by PE only Text
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 67, gRALVORIAGeneralDll.GetDataField("RemediationExplanation", drSource).Replace(vbCrLf, "##"))


                                    'KO67  RemediationAdjacentPartsOK RALVORIA col 68 updated by PE only Yes/No
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RemediationAdjacentPartsOK", drSource)
                                    If lsAddress.ToLower = "false" Then lsAddress = "0" Else lsAddress = "1"
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 68, lsAddress)

                                    'KO68  RemediationUnderlyingPartsOK RALVORIA col 69 updated by PE only Yes/No
                                    lsAddress = gRALVORIAGeneralDll.GetDataField("RemediationUnderlyingPartsOK", drSource)
                                    If lsAddress.ToLower = "false" Then lsAddress = "0" Else lsAddress = "1"
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 69, lsAddress)

                                    'KO69  ProposalDemarcationArea RALVORIA col 71 updated by KP only Text
                                    gRALVORIAGeneralDll.SetField(lsSourceLine(liSublocation), 71, gRALVORIAGeneralDll.GetDataField("ProposalDemarcationArea", drSource).Replace(vbCrLf, "##"))

                                    '******Repetitive sublocation part Table 4L
                                    '
                                    '
                                    'KO70, PL_63 Repetitive Sublocation part Table 4L 


                                    '
                                    ' table KO4L
                                    '
                                    liNumberOfRepetitiveSublocationPart4L = liNumberOfRepetitiveSublocationPart4L + 1
                                    ReDim Preserve lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L)
                                    ' Each written source line also gets one 63 record in the 4L
                                    ' array. Its second position is liSublocation, the number of
                                    ' the source line just added, which links the two records.
                                    lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L) = "63|" & liSublocation.ToString & "|"


                                    ' Every 4L and 4M presence flag uses the false-test, so a
                                    ' blank or missing flag is written as 1. Each flag is followed
                                    ' by its remarks in 4L, or by its result and remarks in 4M,
                                    ' with line breaks replaced.
                                    Dim sufficientLighting = gRALVORIAGeneralDll.GetDataField("SufficientLighting", drSource)
                                    If sufficientLighting.ToLower = "false" Then
                                        sufficientLighting = "0"
                                    Else
                                        sufficientLighting = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 3, sufficientLighting)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 4, gRALVORIAGeneralDll.GetDataField("SufficientLightingRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim packagedWasteOrLooseObstaclesExist = gRALVORIAGeneralDll.GetDataField("PackagedWasteOrLooseObstaclesExist", drSource)
                                    If packagedWasteOrLooseObstaclesExist.ToLower = "false" Then
                                        packagedWasteOrLooseObstaclesExist = "0"
                                    Else
                                        packagedWasteOrLooseObstaclesExist = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 5, packagedWasteOrLooseObstaclesExist)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 6, gRALVORIAGeneralDll.GetDataField("PackagedWasteOrLooseObstaclesExistRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim soilCoveredWithFoil = gRALVORIAGeneralDll.GetDataField("SoilCoveredWithFoil", drSource)
                                    If soilCoveredWithFoil.ToLower = "false" Then
                                        soilCoveredWithFoil = "0"
                                    Else
                                        soilCoveredWithFoil = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 7, soilCoveredWithFoil)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 8, gRALVORIAGeneralDll.GetDataField("SoilCoveredWithFoilRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim spaceDry = gRALVORIAGeneralDll.GetDataField("SpaceDry", drSource)
                                    If spaceDry.ToLower = "false" Then
                                        spaceDry = "0"
                                    Else
                                        spaceDry = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 9, spaceDry)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 10, gRALVORIAGeneralDll.GetDataField("SpaceDryRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim spaceFreeOfDust = gRALVORIAGeneralDll.GetDataField("SpaceFreeOfDust", drSource)
                                    If spaceFreeOfDust.ToLower = "false" Then
                                        spaceFreeOfDust = "0"
                                    Else
                                        spaceFreeOfDust = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 11, spaceFreeOfDust)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 12, gRALVORIAGeneralDll.GetDataField("SpaceFreeOfDustRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim stillAnyAsbestosContainingMaterialPresent = gRALVORIAGeneralDll.GetDataField("StillAnyAsbestosContainingMaterialPresent", drSource)
                                    If stillAnyAsbestosContainingMaterialPresent.ToLower = "false" Then
                                        stillAnyAsbestosContainingMaterialPresent = "0"
                                    Else
                                        stillAnyAsbestosContainingMaterialPresent = "1"
                                    End If
                                    '
                                    ' From from version V 2.6.0 June 2023
                                    '
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 13, stillAnyAsbestosContainingMaterialPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 14, gRALVORIAGeneralDll.GetDataField("StillAnyAsbestosContainingMaterialPresentRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim surfacesFixated = gRALVORIAGeneralDll.GetDataField("SurfacesFixated", drSource)
                                    If surfacesFixated.ToLower = "false" Then
                                        surfacesFixated = "0"
                                    Else
                                        surfacesFixated = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 15, surfacesFixated)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4L(liNumberOfRepetitiveSublocationPart4L), 16, gRALVORIAGeneralDll.GetDataField("SurfacesFixatedRemarks", drSource).Replace(vbCrLf, "##"))


                                    '******Repetitive sublocation part Table 4M
                                    '
                                    '
                                    'KO70, PL_64 Repetitive Sublocation part Table 4M
                                    '
                                    liNumberOfRepetitiveSublocationPart4M = liNumberOfRepetitiveSublocationPart4M + 1
                                    ' The 64 record in the 4M array carries the same source line
                                    ' number as the 63 record above. Both arrays therefore stay in
                                    ' step, with one entry per source line.
                                    ReDim Preserve lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M)
                                    lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M) = "64|" & liSublocation.ToString & "|"

                                    Dim constructionPartsPresent = gRALVORIAGeneralDll.GetDataField("ConstructionPartsPresent", drSource)
                                    If constructionPartsPresent.ToLower = "false" Then
                                        constructionPartsPresent = "0"
                                    Else
                                        constructionPartsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 3, constructionPartsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 4, gRALVORIAGeneralDll.GetDataField("ConstructionPartsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 5, gRALVORIAGeneralDll.GetDataField("ConstructionPartsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim cableDuctsPresent = gRALVORIAGeneralDll.GetDataField("CableDuctsPresent", drSource)
                                    If cableDuctsPresent.ToLower = "false" Then
                                        cableDuctsPresent = "0"
                                    Else
                                        cableDuctsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 6, cableDuctsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 7, gRALVORIAGeneralDll.GetDataField("CableDuctsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 8, gRALVORIAGeneralDll.GetDataField("CableDuctsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim ventilationDuctsPresent = gRALVORIAGeneralDll.GetDataField("VentilationDuctsPresent", drSource)
                                    If ventilationDuctsPresent.ToLower = "false" Then
                                        ventilationDuctsPresent = "0"
                                    Else
                                        ventilationDuctsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 9, ventilationDuctsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 10, gRALVORIAGeneralDll.GetDataField("VentilationDuctsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 11, gRALVORIAGeneralDll.GetDataField("VentilationDuctsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim pipesPresent = gRALVORIAGeneralDll.GetDataField("PipesPresent", drSource)
                                    If pipesPresent.ToLower = "false" Then
                                        pipesPresent = "0"
                                    Else
                                        pipesPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 12, pipesPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 13, gRALVORIAGeneralDll.GetDataField("PipesResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 14, gRALVORIAGeneralDll.GetDataField("PipesRemarks", drSource).Replace(vbCrLf, "##"))


                                    Dim heatingElementsPresent = gRALVORIAGeneralDll.GetDataField("HeatingElementsPresent", drSource)
                                    If heatingElementsPresent.ToLower = "false" Then
                                        heatingElementsPresent = "0"
                                    Else
                                        heatingElementsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 15, heatingElementsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 16, gRALVORIAGeneralDll.GetDataField("HeatingElementsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 17, gRALVORIAGeneralDll.GetDataField("HeatingElementsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim windowFramesPresent = gRALVORIAGeneralDll.GetDataField("WindowFramesPresent", drSource)
                                    If windowFramesPresent.ToLower = "false" Then
                                        windowFramesPresent = "0"
                                    Else
                                        windowFramesPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 18, windowFramesPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 19, gRALVORIAGeneralDll.GetDataField("WindowFramesResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 20, gRALVORIAGeneralDll.GetDataField("WindowFramesRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim baseboardsPresent = gRALVORIAGeneralDll.GetDataField("BaseboardsPresent", drSource)
                                    If baseboardsPresent.ToLower = "false" Then
                                        baseboardsPresent = "0"
                                    Else
                                        baseboardsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 21, baseboardsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 22, gRALVORIAGeneralDll.GetDataField("BaseboardsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 23, gRALVORIAGeneralDll.GetDataField("BaseboardsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim floorsPresent = gRALVORIAGeneralDll.GetDataField("FloorsPresent", drSource)
                                    If floorsPresent.ToLower = "false" Then
                                        floorsPresent = "0"
                                    Else
                                        floorsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 24, floorsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 25, gRALVORIAGeneralDll.GetDataField("FloorsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 26, gRALVORIAGeneralDll.GetDataField("FloorsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim machinesAndInstallationsPresent = gRALVORIAGeneralDll.GetDataField("MachinesAndInstallationsPresent", drSource)
                                    If machinesAndInstallationsPresent.ToLower = "false" Then
                                        machinesAndInstallationsPresent = "0"
                                    Else
                                        machinesAndInstallationsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 27, machinesAndInstallationsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 28, gRALVORIAGeneralDll.GetDataField("MachinesAndInstallationsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 29, gRALVORIAGeneralDll.GetDataField("MachinesAndInstallationsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim otherItemsPresent = gRALVORIAGeneralDll.GetDataField("OtherItemsPresent", drSource)
                                    If otherItemsPresent.ToLower = "false" Then
                                        otherItemsPresent = "0"
                                    Else
                                        otherItemsPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 30, otherItemsPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 31, gRALVORIAGeneralDll.GetDataField("OtherItemsResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 32, gRALVORIAGeneralDll.GetDataField("OtherItemsRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim decoUnitsEtcPresent = gRALVORIAGeneralDll.GetDataField("DecoUnitsEtcPresent", drSource)
                                    If decoUnitsEtcPresent.ToLower = "false" Then
                                        decoUnitsEtcPresent = "0"
                                    Else
                                        decoUnitsEtcPresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 33, decoUnitsEtcPresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 34, gRALVORIAGeneralDll.GetDataField("DecoUnitsEtcResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 35, gRALVORIAGeneralDll.GetDataField("DecoUnitsEtcRemarks", drSource).Replace(vbCrLf, "##"))

                                    Dim transitRoutePresent = gRALVORIAGeneralDll.GetDataField("TransitRoutePresent", drSource)
                                    If transitRoutePresent.ToLower = "false" Then
                                        transitRoutePresent = "0"
                                    Else
                                        transitRoutePresent = "1"
                                    End If
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 36, transitRoutePresent)
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 37, gRALVORIAGeneralDll.GetDataField("TransitRouteResult", drSource).Replace(vbCrLf, "##"))
                                    gRALVORIAGeneralDll.SetField(lsRepetitiveSublocationPart4M(liNumberOfRepetitiveSublocationPart4M), 38, gRALVORIAGeneralDll.GetDataField("TransitRouteRemarks", drSource).Replace(vbCrLf, "##"))

                                    If lbIsComplex = True Then
                                        ' No photo level for complex
                                    Else
                                        ' Source photos are tagged with the source line number, in
                                        ' the same way as the sublocation photos above.
                                        lsSource = GetData(SubLocationConversionArray(liAddress).drRowSources(source), "Source_id", "")
                                        liSourceId += 1
                                        '
                                        ' sample photo's
                                        '
                                        If lbPhotoFileInTable = True Then
                                            ApexImportPhotos("Source_id", lsSource, "10|", liSublocation.ToString, drPhotoTable, liNumberOfPhotoFile, laPhotoFile, lmPhotoFileKeyType, "-1")
                                        End If
                                    End If
                                    If lbSampleFileInTable = True Then
                                        ' Samples for this source are collected once per written
                                        ' source line, keyed by Source_id and tagged with the line
                                        ' number. The call also receives the photo table and the
                                        ' sample-photo array, and liNumberofSampleFile, which it
                                        ' advances, later becomes header position 37.
                                        ApexImportSamples("Source_id", lsSource, liSublocation.ToString, drSampleTable, liNumberofSampleFile, laSampleFile, lbPhotoFileInTable, drPhotoTable, liNumberOfSamplePhotoFile, laSamplePhotoFile)
                                    End If

                                End If
                            Next
                        End If
                    End If
                Next
            End If
        End If


        If liSameSublocation <= 9 Then
            If IsNothing(myVoortGang) = False Then
                ' Pads the progress to exactly nine steps for the sublocation phase. Four written
                ' sublocations add 4 in the loop and 5 here. Twelve add 9 in the loop and nothing
                ' here, because the loop stops counting after nine.
                liCountFile += 9 - liSameSublocation
                myVoortGang.Visible = True
                myVoortGang.ProgressBarValue = liCountFile
                Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            End If
        End If

        '
        ' Versie 20160427, order per inventory
        '
        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If


        '
        ' 51 Client 
        '
        Dim lsClientInventory As String = ""
        ' Client rows are matched on the inventory id and need a non-blank Name. When several rows
        ' match, each one overwrites lsClientInventory and header position 9, so the last matching
        ' row wins.
        If OpenTable(myDataSetFromXml, dsTable, "Client", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                For toInv = 1 To liRowCount
                    drRow = dsTable.Rows.Item(toInv - 1)
                    Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drRow)
                    ' VB string comparison treats Nothing and an empty string as equal, so a row
                    ' with an empty inventory id matches an inventory whose id is empty or
                    ' missing.
                    If lsSublocationId = lsInventoryId Then
                        If lsNameAddressField.Trim <> "" Then
                            lsClientInventory = "51|"
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 2, gRALVORIAGeneralDll.GetDataField("Name", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 3, gRALVORIAGeneralDll.GetDataField("Address", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 4, gRALVORIAGeneralDll.GetDataField("ZIPCode", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 5, gRALVORIAGeneralDll.GetDataField("Town", drRow).Replace(vbCrLf, "##"))
                            ' When ContactPerson_LastName is filled, the split contact fields go
                            ' to positions 6 to 8. Otherwise positions 6 and 7 stay empty and the
                            ' single ContactPerson text goes to position 8.
                            If gRALVORIAGeneralDll.GetDataField("ContactPerson_LastName", drRow) <> "" Then
                                gRALVORIAGeneralDll.SetField(lsClientInventory, 6, gRALVORIAGeneralDll.GetDataField("ContactPerson_SirMadam", drRow))
                                gRALVORIAGeneralDll.SetField(lsClientInventory, 7, gRALVORIAGeneralDll.GetDataField("ContactPerson_Initials", drRow))
                                gRALVORIAGeneralDll.SetField(lsClientInventory, 8, gRALVORIAGeneralDll.GetDataField("ContactPerson_Lastname", drRow))
                            Else
                                gRALVORIAGeneralDll.SetField(lsClientInventory, 6, "")
                                gRALVORIAGeneralDll.SetField(lsClientInventory, 7, "")
                                gRALVORIAGeneralDll.SetField(lsClientInventory, 8, gRALVORIAGeneralDll.GetDataField("ContactPerson", drRow).Replace(vbCrLf, "##"))
                            End If
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 9, gRALVORIAGeneralDll.GetDataField("Phone", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 10, gRALVORIAGeneralDll.GetDataField("Email", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsClientInventory, 11, gRALVORIAGeneralDll.GetDataField("ClientNumber", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 9, gRALVORIAGeneralDll.GetDataField("Name", drRow).Replace(vbCrLf, "##"))
                        End If
                    End If
                Next
            End If

        End If

        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        '
        ' 41 Search old report
        '
        Dim liNumberOfRecordPrevOnderzoek As Integer = 0
        Dim lsPreviousInstitutionInventoryType(liNumberOfRecordPrevOnderzoek) As String
        Dim lnNumberOfPreviousDates As Integer = 0
        Dim laPreviousDates(lnNumberOfPreviousDates) As String
        ' Get29RecordPrevOnderzoek fills the previous-inventory records and the previous-date
        ' records for this location. A non-zero Code in its result ends the run with myReturn.
        If Get29RecordPrevOnderzoek(lsLocationId, liNumberOfRecordPrevOnderzoek, lsPreviousInstitutionInventoryType, lnNumberOfPreviousDates, laPreviousDates, myDataSetFromXml, myReturn).Code <> 0 Then
            Return myReturn
        End If

        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        '
        ' owner 52 information
        '
        Dim lsOwner As String = ""
        ' Owner rows are matched on Location_Id, not on the inventory id, and need a non-blank
        ' Name. Positions 6 to 8 are always empty, and again the last matching row wins.
        If OpenTable(myDataSetFromXml, dsTable, "Owner", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                For toInv = 1 To liRowCount
                    drRow = dsTable.Rows.Item(toInv - 1)
                    Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField("Location_Id", drRow)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Name", drRow)
                    If lsSublocationId = lsLocationId Then
                        If lsNameAddressField.Trim <> "" Then
                            lsOwner = "52|"
                            gRALVORIAGeneralDll.SetField(lsOwner, 2, gRALVORIAGeneralDll.GetDataField("Name", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsOwner, 3, gRALVORIAGeneralDll.GetDataField("Address", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsOwner, 4, gRALVORIAGeneralDll.GetDataField("ZIPCode", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsOwner, 5, gRALVORIAGeneralDll.GetDataField("Town", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsOwner, 6, "")
                            gRALVORIAGeneralDll.SetField(lsOwner, 7, "")
                            gRALVORIAGeneralDll.SetField(lsOwner, 8, "")
                            gRALVORIAGeneralDll.SetField(lsOwner, 9, gRALVORIAGeneralDll.GetDataField("Phone", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsOwner, 10, gRALVORIAGeneralDll.GetDataField("Email", drRow).Replace(vbCrLf, "##"))
                        End If
                    End If
                Next
            End If
        End If

        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        '
        ' get desk research
        '
        Dim lnNumberOfDatesOtherInformation As Integer = 0
        Dim laDatesOtherInformation(lnNumberOfDatesOtherInformation) As String
        Dim lsAddedInformation As String = ""
        Dim lsOtherLocationInformation As String = ""
        Dim lsOtherLocationId As String = "53|"
        ' lsOtherLocationId starts as "53|" and is handed first to Get11RecordDeskResearch and
        ' then to Get53Record, which works from lDataRow because drRow no longer points at the
        ' inventory row. Because it starts non-empty, it is written to the file unless a helper
        ' clears it. lsAddedInformation and lsOtherLocationInformation start empty and are written
        ' only when the helper fills them.
        If Get11RecordDeskResearch(lsInventoryId, lsAddedInformation, lsOtherLocationInformation, lnNumberOfDatesOtherInformation, laDatesOtherInformation, lsOtherLocationId, myDataSetFromXml, myReturn).Code <> 0 Then
            Return myReturn
        End If


        '
        ' 92 Additional info inventory
        '
        If Get53Record(lDataRow, lsOtherLocationId, myDataSetFromXml, myReturn).Code <> 0 Then
            Return myReturn
        End If

        '
        ' Notes And Appointments
        ' 15/10/2010: alleen meegeven op level inventory niet op level subzaak
        '
        Dim lsNumberOfNotesAndAppointments As Integer = 0
        Dim laNotesAndAppointments(lsNumberOfNotesAndAppointments) As String
        If OpenTable(myDataSetFromXml, dsTable, "NotesAndAppointments", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                ' NotesAndAppointments rows become 12 records only when they belong to this
                ' inventory and have a non-blank Title. Every such row is kept, in table order.
                For liNotesAndAppointments = 1 To liRowCount
                    drRow = dsTable.Rows.Item(liNotesAndAppointments - 1)
                    Dim lsSublocationInventoryId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("Title", drRow)
                    If lsSublocationInventoryId = lsInventoryId Then
                        If lsNameAddressField.Trim <> "" Then
                            lsNumberOfNotesAndAppointments += 1
                            ReDim Preserve laNotesAndAppointments(lsNumberOfNotesAndAppointments)
                            laNotesAndAppointments(lsNumberOfNotesAndAppointments) = "12|"
                            gRALVORIAGeneralDll.SetField(laNotesAndAppointments(lsNumberOfNotesAndAppointments), 2, gRALVORIAGeneralDll.GetDataField("Title", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laNotesAndAppointments(lsNumberOfNotesAndAppointments), 3, gRALVORIAGeneralDll.GetDataField("DateAdded", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laNotesAndAppointments(lsNumberOfNotesAndAppointments), 4, gRALVORIAGeneralDll.GetDataField("Document", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laNotesAndAppointments(lsNumberOfNotesAndAppointments), 5, gRALVORIAGeneralDll.GetDataField("Remark", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laNotesAndAppointments(lsNumberOfNotesAndAppointments), 6, gRALVORIAGeneralDll.GetDataField("DateSaved", drRow).Replace(vbCrLf, "##"))
                        End If
                    End If
                Next
            End If
        End If

        '
        '
        ' Limitations only at inventory level (sub 13)
        '
        Dim lsLimitations As Integer = 0
        Dim laLimitations(lsLimitations) As String
        ' Limitations are read for the inventory only. The helper also receives the photo table,
        ' the location-room array that only it fills in this method, the complex flag, and both
        ' the inventory and Location tables.
        If Get13RecordLimitationExclusionDataV2(lsInventoryId, lsLimitations, laLimitations, myDataSetFromXml, lbPhotoFileInTable, drPhotoTable, liNumberOfLocationRoom, laLocationRoom, lmPhotoFileKeyType, myReturn, lbIsComplex, lDataTable, lMainTable).Code <> 0 Then
            Return myReturn
        End If
        '
        ' 16 Extra questions
        '
        Dim liExtraQuestions As Integer = 0
        Dim laExtraQuestions(liExtraQuestions) As String
        ' Extra questions come from Get16RecordExtraQuestions for this inventory. A failing Code
        ' ends the run, and the records are written after the sample records.
        If Get16RecordExtraQuestions(lsInventoryId, liExtraQuestions, laExtraQuestions, myDataSetFromXml, myReturn).Code <> 0 Then
            Return myReturn
        End If

        '
        ' get order information
        '
        Dim lAnalysisOrders As Integer = 0
        Dim laAnalysisOrders(lAnalysisOrders) As String
        If OpenTable(myDataSetFromXml, dsTable, "AnalysisOrders", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                For idx = 1 To liRowCount
                    drRow = dsTable.Rows.Item(idx - 1)
                    Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("DateOrder", drRow)
                    If lsSublocationId = lsInventoryId Then
                        ' Analysis orders need this inventory's id and a non-blank DateOrder.
                        ' Every match becomes its own 17 record, in table order.
                        If lsNameAddressField.Trim <> "" Then
                            lAnalysisOrders += 1
                            ReDim Preserve laAnalysisOrders(lAnalysisOrders)
                            laAnalysisOrders(lAnalysisOrders) = "17|"
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 2, gRALVORIAGeneralDll.GetDataField("DateOrder", drRow))
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 3, gRALVORIAGeneralDll.GetDataField("Status", drRow))
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 4, gRALVORIAGeneralDll.GetDataField("IDOrder", drRow))
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 5, gRALVORIAGeneralDll.GetDataField("ClientCode", drRow))
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 6, gRALVORIAGeneralDll.GetDataField("SamplesInOrder", drRow))

                            Dim lsSamplesInOrder As String = ""
                            Try
                                ' IDSamplesInOrder and SamplesInOrderRaw are read through the row
                                ' indexer. A missing column throws and leaves the empty string.
                                ' Pipes are removed so the list cannot spill into the following
                                ' positions.
                                lsSamplesInOrder = drRow.Item("IDSamplesInOrder").ToString
                                If IsNothing(lsSamplesInOrder) = True Then lsSamplesInOrder = ""
                                lsSamplesInOrder = lsSamplesInOrder.Replace("|", "")

                            Catch Exrp As Exception

                            End Try
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 7, lsSamplesInOrder)
                            Dim lsFile As String = (gRALVORIAGeneralDll.GetDataField("FileName", drRow))
                            Dim lsPath As String = ""
                            ' FileName is split at the last backslash: "orders\lab\o1.pdf" puts
                            ' "o1.pdf" in position 8 and ProperPath("orders\lab") in position 9. A
                            ' name without a backslash leaves the path empty.
                            If lsFile.LastIndexOf("\") > -1 Then
                                lsPath = gRALVORIAGeneralDll.ProperPath(lsFile.Substring(0, lsFile.LastIndexOf("\")))
                                lsFile = lsFile.Substring(lsFile.LastIndexOf("\") + 1)
                            End If
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 8, lsFile)
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 9, lsPath)
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 10, gRALVORIAGeneralDll.GetDataField("Laboratory", drRow))

                            lsAddress = gRALVORIAGeneralDll.GetDataField("Sent", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 11, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 11, "0")
                            End If

                            lsSamplesInOrder = ""
                            Try
                                lsSamplesInOrder = drRow.Item("SamplesInOrderRaw").ToString
                                If IsNothing(lsSamplesInOrder) = True Then lsSamplesInOrder = ""
                                lsSamplesInOrder = lsSamplesInOrder.Replace("|", "")

                            Catch Exrp As Exception

                            End Try
                            gRALVORIAGeneralDll.SetField(laAnalysisOrders(lAnalysisOrders), 12, lsSamplesInOrder)
                        End If
                    End If
                Next

            End If
        End If

        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        '
        ' LAVS
        '
        If IsNothing(myVoortGang) = False Then
            ' Two progress steps run back to back here, and both count toward the total of 21.
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        '
        ' 40
        '
        Dim lAnalysisDossiers As Integer = 0
        Dim laAnalysisDossiers(lAnalysisDossiers) As String
        Dim lsLAVS As String = Nothing
        Dim lsLAVSid As String = Nothing
        If OpenTable(myDataSetFromXml, dsTable, "LAVS", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                For idx = 1 To liRowCount
                    drRow = dsTable.Rows.Item(idx - 1)
                    Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
                    lsNameAddressField = gRALVORIAGeneralDll.GetDataField("CaseNumber", drRow)
                    If lsSublocationId = lsInventoryId Then
                        If lsNameAddressField.Trim <> "" Then
                            ' LAVS rows are matched on the inventory id and need a non-blank
                            ' CaseNumber. The last match wins for the 40 record, for header
                            ' position 44 and for lsLAVSid, which selects the status messages
                            ' below.
                            lsLAVS = "40|"
                            gRALVORIAGeneralDll.SetField(lsLAVS, 2, gRALVORIAGeneralDll.GetDataField("CaseNumber", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 44, gRALVORIAGeneralDll.GetDataField("CaseNumber", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsLAVS, 3, "")
                            gRALVORIAGeneralDll.SetField(lsLAVS, 4, gRALVORIAGeneralDll.GetDataField("Status", drRow))
                            gRALVORIAGeneralDll.SetField(lsLAVS, 5, gRALVORIAGeneralDll.GetDataField("DateOfAcceptance", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsLAVS, 6, gRALVORIAGeneralDll.GetDataField("DateOfNotificationCI", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsLAVS, 7, gRALVORIAGeneralDll.GetDataField("DateOfExport", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsLAVS, 8, gRALVORIAGeneralDll.GetDataField("DateOfEndDelivery", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(lsLAVS, 9, gRALVORIAGeneralDll.GetDataField("Report", drRow))

                            lsLAVSid = gRALVORIAGeneralDll.GetDataField("LAVS_id", drRow)
                            gRALVORIAGeneralDll.SetField(lsLAVS, 10, lsLAVSid)
                            '
                            ' Version 2.1.3 February 2020                                  
                            '
                            gRALVORIAGeneralDll.SetField(lsLAVS, 11, gRALVORIAGeneralDll.GetDataField("ProjectCode", drRow)) ' tag type = "LAVSAppointMentFile" Value = "1"/>
                            gRALVORIAGeneralDll.SetField(lsLAVS, 12, gRALVORIAGeneralDll.GetDataField("ActivationCode", drRow)) ' tag type = "LAVSActivationCodeFile" Value = "1"/>
                            lsAddress = gRALVORIAGeneralDll.GetDataField("ExportToComplexModule", drRow) ' tag type = "ExportToComplexModule" Value = "1"/>
                            ' Only the exact text "1" is kept for ExportToComplexModule; "true" or
                            ' any other value becomes 0.
                            If lsAddress <> "1" Then lsAddress = "0"
                            gRALVORIAGeneralDll.SetField(lsLAVS, 13, lsAddress)
                            '
                        End If
                    End If
                Next
            End If
        End If
        ' new LAV status messages
        '
        If OpenTable(myDataSetFromXml, dsTable, "LAVSMessages", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                For idx = 1 To liRowCount
                    drRow = dsTable.Rows.Item(idx - 1)
                    Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField("LAVS_id", drRow)
                    If lsSublocationId = lsLAVSid Then
                        ' Without a matching LAVS row, lsLAVSid is Nothing, and VB compares
                        ' Nothing as equal to an empty LAVS_id. The lsLAVS check stops such rows
                        ' from producing 41 records when there is no 40 record.
                        If Not lsLAVS Is Nothing Then
                            lAnalysisDossiers += 1
                            ReDim Preserve laAnalysisDossiers(lAnalysisDossiers)
                            laAnalysisDossiers(lAnalysisDossiers) = "41|"
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 2, gRALVORIAGeneralDll.GetDataField("Action", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 3, gRALVORIAGeneralDll.GetDataField("Result", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 4, gRALVORIAGeneralDll.GetDataField("ResultOfMessage", drRow))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 5, gRALVORIAGeneralDll.GetDataField("Status", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 6, gRALVORIAGeneralDll.GetDataField("IDOfMessage", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 7, gRALVORIAGeneralDll.GetDataField("DateSent", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 8, gRALVORIAGeneralDll.GetDataField("IDOfNotification", drRow).Replace(vbCrLf, "##"))
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 9, gRALVORIAGeneralDll.GetDataField("ActionDescription", drRow))
                            Dim lsLAVSMessagesId As String = gRALVORIAGeneralDll.GetDataField("LAVSMessages_id", drRow)
                            gRALVORIAGeneralDll.SetField(laAnalysisDossiers(lAnalysisDossiers), 10, lsLAVSMessagesId)
                        End If
                    End If
                Next

            End If
        End If

        Dim lsVerificationOfRemovalDetail As String = ""
        Dim lsPaymentsForProjectCode As String = ""
        Dim lsAccountancyForExtraInventory As String = ""
        Dim lsAccountancyForExtra As String = ""

        If OpenTable(myDataSetFromXml, dsTable, "VerificationOfRemoval", "0", drRow, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(dsTable) = False And IsNothing(drRow) = False Then
            If dsTable.Rows.Count > 0 Then
                Dim liRowCount As Integer = dsTable.Rows.Count
                For idx = 1 To liRowCount
                    drRow = dsTable.Rows.Item(idx - 1)
                    Dim lsSublocationId As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRow)
                    If lsSublocationId = lsInventoryId Then
                        ' A VerificationOfRemoval row for this inventory counts only when at least
                        ' one of its dates, times or RemediationCompany is filled. The last such
                        ' row supplies the 35 record.
                        If gRALVORIAGeneralDll.GetDataField("DateStart", drRow) <> "" Or _
                            gRALVORIAGeneralDll.GetDataField("DateEnd", drRow) <> "" Or _
                            gRALVORIAGeneralDll.GetDataField("TimeStart", drRow) <> "" Or _
                            gRALVORIAGeneralDll.GetDataField("TimeEnd", drRow) <> "" Or _
                            gRALVORIAGeneralDll.GetDataField("RemediationCompany", drRow) <> "" Then

                            lsVerificationOfRemovalDetail = "35|"

                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 2, gRALVORIAGeneralDll.GetDataField("DateStart", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 3, gRALVORIAGeneralDll.GetDataField("DateEnd", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 4, gRALVORIAGeneralDll.GetDataField("TimeStart", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 5, gRALVORIAGeneralDll.GetDataField("TimeEnd", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 6, gRALVORIAGeneralDll.GetDataField("RemediationCompany", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 7, gRALVORIAGeneralDll.GetDataField("RemediationHandbookCode", drRow))
                            lsAddress = gRALVORIAGeneralDll.GetDataField("DocumentsApproved", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 9, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 9, "0")
                            End If
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 10, gRALVORIAGeneralDll.GetDataField("RemediationCompanyAddress", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 11, gRALVORIAGeneralDll.GetDataField("RemediationCompanyTown", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 12, gRALVORIAGeneralDll.GetDataField("RemediationCompanyContact", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 13, gRALVORIAGeneralDll.GetDataField("RemediationRiskclass", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 14, gRALVORIAGeneralDll.GetDataField("Weather", drRow))
                            lsAddress = gRALVORIAGeneralDll.GetDataField("SiteReleasedByDTA", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 15, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 15, "0")
                            End If
                            lsAddress = gRALVORIAGeneralDll.GetDataField("DemolitionNotificationAvailable", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 16, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 16, "0")
                            End If
                            lsAddress = gRALVORIAGeneralDll.GetDataField("DecontaminationUnit", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 17, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 17, "0")
                            End If
                            lsAddress = gRALVORIAGeneralDll.GetDataField("Marks", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 18, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 18, "0")
                            End If
                            lsAddress = gRALVORIAGeneralDll.GetDataField("StorageOfWaste", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 19, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 19, "0")
                            End If
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 20, gRALVORIAGeneralDll.GetDataField("AreaInspectedSite", drRow))
                            lsAddress = gRALVORIAGeneralDll.GetDataField("WorkPlanInAccordance", drRow)
                            If lsAddress.ToString.ToLower = "true" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 21, "1")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 21, "0")
                            End If
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 22, gRALVORIAGeneralDll.GetDataField("WeatherTemperature", drRow))
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 23, gRALVORIAGeneralDll.GetDataField("RemediationSituation", drRow))
                            ' RemediationNotInspectedItems replaces line breaks with a single #
                            ' rather than ##.
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 24, gRALVORIAGeneralDll.GetDataField("RemediationNotInspectedItems", drRow).Replace(vbCrLf, "#"))
                            lsAddress = gRALVORIAGeneralDll.GetDataField("SC530Certificate", drRow)
                            ' SC530Certificate and DTAOnSiteDuringInspection use the false-test,
                            ' so blank means 1. The other flags in this record use the true-test,
                            ' so blank means 0.
                            If lsAddress.ToString.ToLower = "false" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 25, "0")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 25, "1")
                            End If
                            lsAddress = gRALVORIAGeneralDll.GetDataField("DTAOnSiteDuringInspection", drRow)
                            If lsAddress.ToString.ToLower = "false" Then
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 26, "0")
                            Else
                                gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 26, "1")
                            End If

                            If gRALVORIAGeneralDll.GetDataField("RemediationExplanation", drRow) <> "" Then
                                ' Records 36 and 37 are created only when their remark text is
                                ' present. They are not reset per row, so with several qualifying
                                ' rows a value from an earlier row remains when a later row has no
                                ' such remark.
                                lsPaymentsForProjectCode = "36|"
                                gRALVORIAGeneralDll.SetField(lsPaymentsForProjectCode, 2, gRALVORIAGeneralDll.GetDataField("RemediationExplanation", drRow).Replace(vbCrLf, "##"))
                            End If
                            If gRALVORIAGeneralDll.GetDataField("DocumentsRemarks", drRow) <> "" Then
                                lsAccountancyForExtraInventory = "37|"
                                gRALVORIAGeneralDll.SetField(lsAccountancyForExtraInventory, 2, gRALVORIAGeneralDll.GetDataField("DocumentsRemarks", drRow).Replace(vbCrLf, "##"))
                            End If
                            If gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsRemarks", drRow) <> "" Or _
                                gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsOK", drRow).ToLower <> "true" Or _
                                gRALVORIAGeneralDll.GetDataField("RemediationEndConclusion", drRow) <> "" Or _
                                gRALVORIAGeneralDll.GetDataField("RemediationOK", drRow).ToLower <> "true" Or _
                                gRALVORIAGeneralDll.GetDataField("RemediationHandbookRemarks", drRow) <> "" Then
                                ' Record 38 is created when any of its remarks is present or when
                                ' either OK flag is not "true". A blank flag therefore triggers
                                ' the record and, through the false-test, is written as 1.
                                lsAccountancyForExtra = "38|"
                                gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 2, gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsRemarks", drRow).Replace(vbCrLf, "##"))
                                lsAddress = gRALVORIAGeneralDll.GetDataField("SafetyPrecautionsOK", drRow)
                                If lsAddress.ToString.ToLower = "false" Then
                                    gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 3, "0")
                                Else
                                    gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 3, "1")
                                End If
                                gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 4, gRALVORIAGeneralDll.GetDataField("RemediationEndConclusion", drRow).Replace(vbCrLf, "##"))
                                lsAddress = gRALVORIAGeneralDll.GetDataField("RemediationOK", drRow)
                                If lsAddress.ToString.ToLower = "false" Then
                                    gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 5, "0")
                                Else
                                    gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 5, "1")
                                End If
                                gRALVORIAGeneralDll.SetField(lsAccountancyForExtra, 6, gRALVORIAGeneralDll.GetDataField("RemediationHandbookRemarks", drRow).Replace(vbCrLf, "##"))
                            End If
                            lsAddress = gRALVORIAGeneralDll.GetDataField("VerificationOfRemoval", drRow)
                            ' Position 8 of the 35 record is set last, but it still lands in
                            ' position 8, because positions are addressed by number and not by the
                            ' order in which they are written.
                            gRALVORIAGeneralDll.SetField(lsVerificationOfRemovalDetail, 8, lsAddress)

                        End If
                    End If
                Next
            End If
        End If
        '
        ' Get documents
        '
        Dim lbPhotoDocumentInTable As Boolean = False
        Dim drPhotoTable2 As DataTable
        Dim drPhoto2 As DataRow
        If OpenTable(myDataSetFromXml, drPhotoTable2, "Document", "0", drPhoto2, 0, myReturn) = False Then
            Return myReturn
        End If
        If IsNothing(drPhotoTable2) = False And IsNothing(drPhoto2) = False Then
            If drPhotoTable2.Rows.Count > 0 Then
                lbPhotoDocumentInTable = True
            End If
        End If
        Dim liNumberOfDocument As Integer = 0
        Dim laDocument(liNumberOfDocument) As String
        If lbPhotoDocumentInTable = True Then
            ' Documents linked to the inventory id are collected under PROJECTDRAWINGS into
            ' laDocument, which in this method only this call grows.
            ApexImportDocuments(gsNameFieldInventory_Id, lsInventoryId, drPhotoTable2, liNumberOfDocument, laDocument, "PROJECTDRAWINGS", "")
        End If


        ' Position 19 receives the total number of lines in lsSourceLine, sources included: two
        ' sublocations with three written sources give 5.
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 19, liSublocation.ToString)
        ' Position 37 receives the sample count accumulated by the ApexImportSamples calls.
        gRALVORIAGeneralDll.SetField(lsTypeOfSourceAndVerificationOfRemoval, 37, liNumberofSampleFile.ToString)


        If IsNothing(myVoortGang) = False Then
            liCountFile += 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            Call UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' FreeFile supplies an unused file number for the VB file functions FileOpen, PrintLine
        ' and FileClose used below.
        Dim liLocationFile As Integer = FreeFile()
        Dim lnErrorNumber As Integer = 0
        ' The project code becomes the file name. A code containing a character that Windows
        ' forbids in file names means nothing is written at all. A failure to open the file has
        ' the same effect. In both cases no message is shown and myReturn is returned with
        ' FileCouldNotBeCreated.
        If lsProjectCode.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then lnErrorNumber = 1
        If lnErrorNumber = 0 Then
            Try
                ' OpenMode.Output creates the file, or truncates an existing file with the same
                ' project code in the target folder, so converting the same project again replaces
                ' the earlier output. ProperPath is applied to the folder before the name and
                ' extension are appended.
                FileOpen(liLocationFile, gRALVORIAGeneralDll.ProperPath(lsPathToSave) & lsProjectCode & "." & lsASBExtension, OpenMode.Output, OpenAccess.Write)
            Catch ex As Exception
                lnErrorNumber = 1
            End Try
        End If
        ' A failed open or an invalid character in the project code leaves lnErrorNumber at 1, so
        ' the whole write block below is skipped.
        If lnErrorNumber = 1 Then myReturn.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated
        If lnErrorNumber = 0 Then
            ' Write order: the header, then the sublocation and source lines, the complex block,
            ' photos, the remaining arrays and single records, and finally the 4L and 4M records
            ' and record 80. Each array is written from index 1 up to its counter.
            PrintLine(liLocationFile, lsTypeOfSourceAndVerificationOfRemoval)
            '
            ' sublocations and sources
            '
            If liSublocation > 0 Then
                For todo = 1 To liSublocation
                    PrintLine(liLocationFile, lsSourceLine(todo))
                Next
            End If
            '
            ' complex level
            '
            If lbIsComplex = True Then
                ' In complex mode, the complex records are followed by lsSubAddressComplex,
                ' written unconditionally, and then by the complex address and location records.
                If liNumberOfComplex > 0 Then
                    For sources = 1 To liNumberOfComplex
                        PrintLine(liLocationFile, lasComplexData(sources))
                    Next
                End If
                PrintLine(liLocationFile, lsSubAddressComplex)
                If liNumberOfComplexAddress > 0 Then
                    For sources = 1 To liNumberOfComplexAddress
                        PrintLine(liLocationFile, lasComplexAddressData(sources))
                    Next
                End If
                If liNumberOfComplexLocatie > 0 Then
                    For sources = 1 To liNumberOfComplexLocatie
                        PrintLine(liLocationFile, lasComplexLocatieData(sources))
                    Next
                End If

            End If
            ' Photo records from all levels come right after the complex block. This includes
            ' photos collected by the ApexImportPhotos calls and by GetComplexInformation.
            If liNumberOfPhotoFile > 0 Then
                For photo = 1 To liNumberOfPhotoFile
                    PrintLine(liLocationFile, laPhotoFile(photo))
                Next
            End If
            If lnNumberOfDatesOtherInformation > 0 Then
                For i = 1 To lnNumberOfDatesOtherInformation
                    PrintLine(liLocationFile, laDatesOtherInformation(i))
                Next
            End If
            If lsNumberOfNotesAndAppointments > 0 Then
                For i = 1 To lsNumberOfNotesAndAppointments
                    PrintLine(liLocationFile, laNotesAndAppointments(i))
                Next
            End If
            If lsLimitations > 0 Then
                For i = 1 To lsLimitations
                    PrintLine(liLocationFile, laLimitations(i))
                Next
            End If
            ' Sample records follow the limitations. Sample photos go to their own array and are
            ' written after the analysis orders.
            If liNumberofSampleFile > 0 Then
                For i = 1 To liNumberofSampleFile
                    PrintLine(liLocationFile, laSampleFile(i))
                Next
            End If
            '
            ' 16 record extra questions
            '
            If liExtraQuestions > 0 Then
                For i = 1 To liExtraQuestions
                    PrintLine(liLocationFile, laExtraQuestions(i))
                Next
            End If
            If lAnalysisOrders > 0 Then
                For order = 1 To lAnalysisOrders
                    PrintLine(liLocationFile, laAnalysisOrders(order))
                Next
            End If
            If liNumberOfSamplePhotoFile > 0 Then
                For i = 1 To liNumberOfSamplePhotoFile
                    PrintLine(liLocationFile, laSamplePhotoFile(i))
                Next
            End If
            If liNumberOfLocationRoom > 0 Then
                For i = 1 To liNumberOfLocationRoom
                    PrintLine(liLocationFile, laLocationRoom(i))
                Next
            End If
            ' Single records are written only when they are neither Nothing nor empty. Records
            ' that start with a leading number are never empty, so they always appear.
            If Not lsProjectIinformationLimitedPurpose Is Nothing AndAlso lsProjectIinformationLimitedPurpose <> "" Then PrintLine(liLocationFile, lsProjectIinformationLimitedPurpose)
            If Not lsAdvice Is Nothing AndAlso lsAdvice <> "" Then PrintLine(liLocationFile, lsAdvice)
            If Not lsIncompleteInventory Is Nothing AndAlso lsIncompleteInventory <> "" Then PrintLine(liLocationFile, lsIncompleteInventory)
            If Not lsInspectionRestrictions Is Nothing AndAlso lsInspectionRestrictions <> "" Then PrintLine(liLocationFile, lsInspectionRestrictions)
            If Not lsInspectionRestrictionsDetailed Is Nothing AndAlso lsInspectionRestrictionsDetailed <> "" Then PrintLine(liLocationFile, lsInspectionRestrictionsDetailed)
            If Not lsAdviceType0 Is Nothing AndAlso lsAdviceType0 <> "" Then PrintLine(liLocationFile, lsAdviceType0)
            If Not lsOtherLocationInformation Is Nothing AndAlso lsOtherLocationInformation <> "" Then PrintLine(liLocationFile, lsOtherLocationInformation)
            If Not lsCalamity Is Nothing AndAlso lsCalamity <> "" Then PrintLine(liLocationFile, lsCalamity)

            ' From here on each array slot is also checked individually, and an empty or Nothing
            ' entry is skipped instead of printed as a blank line.
            If liNumberOfRecordPrevOnderzoek > 0 Then
                For i = 1 To liNumberOfRecordPrevOnderzoek
                    If Not lsPreviousInstitutionInventoryType(i) Is Nothing AndAlso lsPreviousInstitutionInventoryType(i) <> "" Then PrintLine(liLocationFile, lsPreviousInstitutionInventoryType(i))
                Next
            End If

            If Not lsAddedInformation Is Nothing AndAlso lsAddedInformation <> "" Then PrintLine(liLocationFile, lsAddedInformation)
            If Not lsappeARANCEDetail Is Nothing AndAlso lsappeARANCEDetail <> "" Then PrintLine(liLocationFile, lsappeARANCEDetail)
            If Not lsVerificationOfRemovalDetail Is Nothing AndAlso lsVerificationOfRemovalDetail <> "" Then PrintLine(liLocationFile, lsVerificationOfRemovalDetail)
            If Not lsPaymentsForProjectCode Is Nothing AndAlso lsPaymentsForProjectCode <> "" Then PrintLine(liLocationFile, lsPaymentsForProjectCode)
            If Not lsAccountancyForExtraInventory Is Nothing AndAlso lsAccountancyForExtraInventory <> "" Then PrintLine(liLocationFile, lsAccountancyForExtraInventory)
            If Not lsAccountancyForExtra Is Nothing AndAlso lsAccountancyForExtra <> "" Then PrintLine(liLocationFile, lsAccountancyForExtra)
            If Not lsLAVS Is Nothing AndAlso lsLAVS <> "" Then PrintLine(liLocationFile, lsLAVS)
            If lAnalysisDossiers > 0 Then
                For i = 1 To lAnalysisDossiers
                    If Not laAnalysisDossiers(i) Is Nothing AndAlso laAnalysisDossiers(i) <> "" Then PrintLine(liLocationFile, laAnalysisDossiers(i))
                Next
            End If
            If Not lsClientInventory Is Nothing AndAlso lsClientInventory <> "" Then PrintLine(liLocationFile, lsClientInventory)
            If Not lsOwner Is Nothing AndAlso lsOwner <> "" Then PrintLine(liLocationFile, lsOwner)
            ' lsOtherLocationId is written after the client and owner records.
            If Not lsOtherLocationId Is Nothing AndAlso lsOtherLocationId <> "" Then PrintLine(liLocationFile, lsOtherLocationId)
            If liNumberOfDocument > 0 Then
                For i = 1 To liNumberOfDocument
                    If Not laDocument(i) Is Nothing AndAlso laDocument(i) <> "" Then PrintLine(liLocationFile, laDocument(i))
                Next
            End If
            If Not lsPlanning Is Nothing AndAlso lsPlanning <> "" Then PrintLine(liLocationFile, lsPlanning)
            If Not lsRecordType Is Nothing AndAlso lsRecordType <> "" Then PrintLine(liLocationFile, lsRecordType)
            If lnNumberOfPreviousDates > 0 Then
                For i = 1 To lnNumberOfPreviousDates
                    If Not laPreviousDates(i) Is Nothing AndAlso laPreviousDates(i) <> "" Then PrintLine(liLocationFile, laPreviousDates(i))
                Next
            End If

            ' The 63 and 64 records come last before record 80, each list in source-line order.
            If liNumberOfRepetitiveSublocationPart4L > 0 Then
                For i = 1 To liNumberOfRepetitiveSublocationPart4L
                    If Not lsRepetitiveSublocationPart4L(i) Is Nothing AndAlso lsRepetitiveSublocationPart4L(i) <> "" Then PrintLine(liLocationFile, lsRepetitiveSublocationPart4L(i))
                Next
            End If

            If liNumberOfRepetitiveSublocationPart4M > 0 Then
                For i = 1 To liNumberOfRepetitiveSublocationPart4M
                    If Not lsRepetitiveSublocationPart4M(i) Is Nothing AndAlso lsRepetitiveSublocationPart4M(i) <> "" Then PrintLine(liLocationFile, lsRepetitiveSublocationPart4M(i))
                Next
            End If
            If Not lsLocationOfDataFile Is Nothing AndAlso lsLocationOfDataFile <> "" Then PrintLine(liLocationFile, lsLocationOfDataFile)

            ' FileClose releases the file number; it is reached only when the file was opened.
            FileClose(liLocationFile)
        End If
        ' After a successful write, myReturn carries the code set at the start unless a helper
        ' changed it. When the file could not be created, it carries FileCouldNotBeCreated and
        ' nothing was written.
        Return myReturn

    End Function
End Module

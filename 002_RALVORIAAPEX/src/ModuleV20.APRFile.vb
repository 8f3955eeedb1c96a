Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports RALVORIA.Applications.ReadFunctions
Imports RALVORIA.General
Imports RALVORIA.Applications
Imports System.Runtime.InteropServices

Partial Module ModuleV20

#Region "retour versies"

#Region "CreateAPRFileFromApexXml"

    ''' <summary>
    ''' Converts the XML file named by lsFileToConvert and reports the outcome in the returned
    ''' result, whose Code starts as OK and is changed by the failure branches. liCountFile is
    ''' shared with the caller by reference: each progress step adds to it before UpdateVoortgang
    ''' receives the progress object and frmTcpVoortgang. When a progress object is supplied and the
    ''' run reaches the end, the counter grows by exactly 22, that is 13 single steps plus 9 spread
    ''' over the sublocation section; an early return leaves it at the last step reached.
    ''' </summary>
    Function CreateAPRFileFromApexXmlSubV2(ByVal lsFileToConvert As String, ByVal PathToSave As String, ByVal myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct, ByRef liCountFile As Integer, ByRef frmTcpVoortgang As TcpVoortgang) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        ' Handed to the prepare helper before any other use; from then on it is the DataSet that
        ' every OpenTable and Get…Record call below reads its tables from.
        Dim mydataset As DataSet
        Dim mydataTableProject As DataTable
        Dim mydataTableComplex As DataTable
        Dim mydataTableLocation As DataTable
        Dim mydataTableOwner As DataTable
        Dim mydataTableInventory As DataTable
        Dim mydataTableOrder As DataTable
        Dim mydataTableClient As DataTable
        ' Passed to the prepare helper and afterwards only to the photo and sample helpers
        ' (ApexImportPhotos, ApexImportSamplesV2, Get13RecordLimitationExclusionDataV2,
        ' GetComplexInformation). It is a different variable from mydataTableSources, which
        ' receives the Source table opened further down and is used to build the per-sublocation
        ' source lists.
        Dim mydataTableSouce As DataTable
        ' Filled by OpenTable with the Source table; its rows with a non-blank Name are copied
        ' into listSourcesTable and later spread over the merged sublocations by their
        ' SubLocation_Id.
        Dim mydataTableSources As DataTable
        Dim mydataTableSublocation As DataTable
        Dim mydataTableLAVS As DataTable
        Dim mydataTableThirdParty As DataTable
        Dim mydataTableVerificationOfRemoval As DataTable
        Dim mydataTableDocuments As DataTable
        ' Read only when bCreateTempTable is set, by ApexImportAnalysesData near the end, together
        ' with the sample lines, to produce the two materials lists of the file.
        Dim mydataTableAnalyses As DataTable

        ' Scratch row for the selection loops: each loop walks a table, holds the current row here
        ' and copies it into the table's own row variable only when it matches.
        Dim drRowTemp As DataRow
        Dim drRowProject As DataRow
        Dim drRowComplex As DataRow
        ' The Inventory row supplies the inspection code that the Client, ThirdParties and
        ' VerificationOfRemoval rows are matched on, and it is read for most of the general fields
        ' written to the file.
        Dim drRowInventory As DataRow
        Dim drRowVerificationOfRemoval As DataRow
        Dim drRowOrder As DataRow
        Dim drRowClient As DataRow
        Dim drRowLAVS As DataRow
        Dim drRowLocation As DataRow
        Dim drRowThirdParty As DataRow
        Dim drRowSouce As DataRow
        ' Scratch row for the loop that collects named Source rows into listSourcesTable.
        Dim drRow53 As DataRow
        Dim drRowSubLocation As DataRow
        ' Assigned only inside the Owner loop when a row matches the location; if none matches it
        ' stays Nothing, and the owner fields written later are read from that Nothing row.
        Dim drRowOwner As DataRow


        Dim lsProjectCode As String
        Dim lsInspectionCode As String
        Dim lsCaseNumber As String
        Dim lsApex_Id As String
        Dim lsLAVS_Id As String
        ' Pipe-separated record that starts as 53| just before it is passed to
        ' Get11RecordDeskResearch and Get53Record; near the end its fields 2 to 11 are copied out
        ' one by one in a fixed, non-sequential order.
        Dim lsFieldsWithInfo As String = ""
        ' Location_Id of the chosen Location row; it selects the Owner row, the earlier-research
        ' records of Get29RecordPrevOnderzoek and, for files that are not a complex, the location
        ' photos.
        Dim lsLocation_Id As String
        ' Set only through GetComplexInformation when the inventory is a complex; for other files
        ' the complex section writes a literal empty row in its place.
        Dim lsComplexAdress As String

        ' Photo list in the convention every list here shares: the count starts at 0, slot 0 of
        ' the array stays unused and entries sit at indexes 1 to the count, which is the range
        ' every reading loop uses. ApexImportPhotos and GetComplexInformation receive the pair,
        ' and the list is written after the complex data.
        Dim liAntPhotos As Integer = 0
        Dim listPhotos() As String
        ' Second photo counter passed with the photo list to ApexImportPhotos,
        ' Get13RecordLimitationExclusionDataV2 and GetComplexInformation; no row of the file is
        ' taken from it directly.
        Dim liAntPhotosSource As Integer = 0
        ' Sample lines collected by ApexImportSamplesV2 source by source; the list is written as a
        ' counted block and is also the input ApexImportAnalysesData reads when it builds the
        ' materials lines.
        Dim nrListSub As Integer = 0
        Dim listArraySub() As String
        ' List passed to ApexImportSamplesV2 next to the sample lines and written as its own
        ' counted block after the per-source technical-installation rows.
        Dim nrlistTA As Integer = 0
        Dim listArrayTA() As String
        ' List passed to Get13RecordLimitationExclusionDataV2 and written as a counted block after
        ' the per-source risk-assessment rows.
        Dim nrlistRA As Integer = 0
        Dim listArrayRA() As String

        ' The four flags are handed to the prepare helper and then decide which optional imports
        ' run: photos, documents, samples and, through bCreateTempTable, the analyses data.
        Dim bHavePhotos As Boolean = False
        Dim bHaveDocuments As Boolean = False
        Dim bCreateTempTable As Boolean = False
        Dim bHaveSamples As Boolean = False

        ' Starts as Nothing and is passed to the prepare helper; ApexImportSamplesV2 reads it only
        ' while bHaveSamples is set.
        Dim mydataTableSamples As DataTable = Nothing

        ' Scratch string holding the id read from each candidate row in the selection loops and
        ' the LAVS message loop.
        Dim lsAddress As String
        ' lsKeepdata and lsPlan are reused for every converted field below: lsPlan holds the raw
        ' text read from a row and lsKeepdata the value that is actually written, so each
        ' conversion resets lsKeepdata first or sets it in every branch.
        Dim lsKeepdata As String
        ' Scratch string reused for names and ids in the grouping and Owner loops and later for
        ' the sublocation id passed to the photo import.
        Dim lsSource_Id As String
        ' Source_id of the current source, used as the key for the source photo import and for
        ' ApexImportSamplesV2.
        Dim lsSampleNumber As String
        Dim lsPlan As String

        ' Backfill and monitoring lists follow the count-plus-array convention and are written
        ' near the end as a count followed by that many entries; with a count of 0 only the 0 row
        ' appears.
        Dim nrlistBackfill As Integer = 0
        Dim listArrayBackfill(nrlistBackfill) As String
        Dim nrlistMonitoring As Integer = 0
        Dim listArrayMonitoring(nrlistMonitoring) As String

        ' The result starts as OK with an empty message; the failure branches overwrite Code and
        ' Message, and every return statement in the function hands back this same variable.
        Dim CreateASBFileFromApexXml_Result As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        Dim lsIsComplex As String = ""
        Dim lbIsComplex As Boolean = False
        CreateASBFileFromApexXml_Result.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK
        CreateASBFileFromApexXml_Result.Message = ""

        ' Each list starts with a single slot at index 0 that stays unused, because an add first
        ' raises the count and then ReDim Preserves the array to that count; after two adds the
        ' array has three slots with data at 1 and 2.
        ReDim listPhotos(liAntPhotos)
        ReDim listArrayTA(nrlistTA)
        ReDim listArrayRA(nrlistRA)
        ReDim listArraySub(nrListSub)

        'actueel bezig met staat
        If Not IsNothing(myVoortGang) Then
            ' Progress step 1. Every step follows this pattern: raise the caller's counter, make
            ' the progress display visible, set its bar value and push it to frmTcpVoortgang
            ' through UpdateVoortgang; all steps are skipped when no progress object is given.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        Dim lsAddressLine1 As String

        ' The prepare helper receives the file path, the DataSet variable, the source, sample,
        ' analysis and document tables, the four flags and the result; any code other than OK
        ' stops the conversion before a single table is opened.
        Dim returnCreateAPRASBFileFromApexXmlPrepare As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result = CreateAPRASBFileFromApexXmlPrepare(lsFileToConvert, mydataset, mydataTableSouce, mydataTableSamples, mydataTableAnalyses, bCreateTempTable, mydataTableDocuments, bHaveDocuments, bHavePhotos, bHaveSamples, CreateASBFileFromApexXml_Result)
        If Not returnCreateAPRASBFileFromApexXmlPrepare.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
            Return CreateASBFileFromApexXml_Result
        End If

        'actueel bezig met algemene gegevens
        If Not IsNothing(myVoortGang) Then
            ' Progress step 2, after preparation and before the general data is read.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' The inspection code holds a placeholder until the Inventory row is read; from then on it
        ' is the key that the Client, ThirdParties and VerificationOfRemoval rows and all document
        ' and inventory photo lookups are matched against.
        lsProjectCode = ""
        lsInspectionCode = "0|"
        ' Project is one of four tables opened with 1 as the fourth argument, together with
        ' Complex, Inventory and Location; the other tables below pass 0. A false return from
        ' OpenTable ends the conversion with the result OpenTable was given.
        If Not OpenTable(mydataset, mydataTableProject, "Project", "1", drRowProject, 0, CreateASBFileFromApexXml_Result) Then
            Return CreateASBFileFromApexXml_Result
        Else
            ' The project code becomes the output file name, so a missing or empty value is
            ' refused here: message 29 is shown when gbShowMessage is on, the code becomes
            ' NoProjectCodeField, and a line is logged when a log file is configured.
            lsProjectCode = gRALVORIAGeneralDll.GetDataField("Projectcode", drRowProject)
            If IsNothing(lsProjectCode) OrElse lsProjectCode = "" Then
                If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(29, gsTranslationAPEX(29), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                CreateASBFileFromApexXml_Result.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.NoProjectCodeField
                CreateASBFileFromApexXml_Result.Message = ""
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & CreateASBFileFromApexXml_Result.Code & " " & CreateASBFileFromApexXml_Result.Message)
                Return CreateASBFileFromApexXml_Result
            End If
            ' The Complex table must be present and carry an IsComplex value; if either the table
            ' or the value is Nothing the run stops with RequiredTableMissing and the same message
            ' and log handling as for the project code.
            If Not OpenTable(mydataset, mydataTableComplex, "Complex", "1", drRowComplex, 0, CreateASBFileFromApexXml_Result) Then
                Return CreateASBFileFromApexXml_Result
            Else
                lsIsComplex = gRALVORIAGeneralDll.GetDataField("IsComplex", drRowComplex)
                If IsNothing(mydataTableComplex) OrElse IsNothing(lsIsComplex) Then
                    If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(29, gsTranslationAPEX(29), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    CreateASBFileFromApexXml_Result.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.RequiredTableMissing
                    CreateASBFileFromApexXml_Result.Message = "Table 'Complex' is missing"
                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & CreateASBFileFromApexXml_Result.Code & " " & CreateASBFileFromApexXml_Result.Message)
                    Return CreateASBFileFromApexXml_Result
                End If
                ' Only the text true, in any letter case, marks the file as a complex; an empty or
                ' any other value leaves lbIsComplex False. The flag later chooses between
                ' location and complex photos, changes how sources are numbered and decides what
                ' the complex section near the end contains.
                If lsIsComplex.ToLower = "true" Then lbIsComplex = True
            End If

            ' The Inventory table name and its id field come from the globals gsNameInventoryTable
            ' and gsNameFieldInventory_Id rather than fixed text, and the same id field name is
            ' used to match the side tables.
            If Not OpenTable(mydataset, mydataTableInventory, gsNameInventoryTable, "1", drRowInventory, 0, CreateASBFileFromApexXml_Result) Then
                Return CreateASBFileFromApexXml_Result
            Else
                ' The inventory id read here replaces the placeholder and is the inspection code
                ' used for matching from now on; APEX_Id and ID are read from the same row.
                lsInspectionCode = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowInventory)
                lsApex_Id = gRALVORIAGeneralDll.GetDataField("APEX_Id", drRowInventory)
                lsCaseNumber = gRALVORIAGeneralDll.GetDataField("ID", drRowInventory)

                ' The Order row is not searched; the row OpenTable returns is read later for
                ' OrderNumber and OrderDescription.
                If Not OpenTable(mydataset, mydataTableOrder, "Order", "0", drRowOrder, 0, CreateASBFileFromApexXml_Result) Then
                    Return CreateASBFileFromApexXml_Result
                Else
                    If Not OpenTable(mydataset, mydataTableClient, "Client", "0", drRowClient, 0, CreateASBFileFromApexXml_Result) Then
                        Return CreateASBFileFromApexXml_Result
                    Else
                        ' Picks the first Client row whose inventory id equals the inspection code
                        ' and whose Name is not blank. The loop runs only when OpenTable gave both
                        ' a table with rows and a row; if no row matches, drRowClient keeps the
                        ' row OpenTable returned.
                        If Not IsNothing(mydataTableClient) AndAlso Not IsNothing(drRowClient) AndAlso mydataTableClient.Rows.Count > 0 Then
                            ' The counter runs from 1 to Rows.Count while Rows is indexed from 0,
                            ' hence Rows(li - 1); with three rows the loop reads indexes 0, 1 and
                            ' 2.
                            For li As Integer = 1 To mydataTableClient.Rows.Count
                                drRowTemp = mydataTableClient.Rows(li - 1)
                                lsAddress = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowTemp)
                                lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("Name", drRowTemp)
                                If (lsAddress = lsInspectionCode) AndAlso (lsAddressLine1.Trim <> "") Then
                                    drRowClient = drRowTemp
                                    Exit For
                                End If
                            Next
                        End If
                        If Not OpenTable(mydataset, mydataTableThirdParty, "ThirdParties", "0", drRowThirdParty, 0, CreateASBFileFromApexXml_Result) Then
                            Return CreateASBFileFromApexXml_Result
                        Else
                            ' Same first-match rule as for Client: the ThirdParties row with the
                            ' inspection code and a non-blank Name, otherwise the row OpenTable
                            ' returned.
                            If Not IsNothing(mydataTableThirdParty) AndAlso Not IsNothing(drRowThirdParty) AndAlso mydataTableThirdParty.Rows.Count > 0 Then
                                For li As Integer = 1 To mydataTableThirdParty.Rows.Count
                                    drRowTemp = mydataTableThirdParty.Rows(li - 1)
                                    lsAddress = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowTemp)
                                    lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("Name", drRowTemp)
                                    If (lsAddress = lsInspectionCode) AndAlso (lsAddressLine1.Trim <> "") Then
                                        drRowThirdParty = drRowTemp
                                        Exit For
                                    End If

                                Next
                            End If

                            If Not OpenTable(mydataset, mydataTableLAVS, "LAVS", "0", drRowLAVS, 0, CreateASBFileFromApexXml_Result) Then
                                Return CreateASBFileFromApexXml_Result
                            Else
                                ' Picks the first LAVS row whose CaseNumber is not blank and
                                ' remembers its LAVS_Id for the message loop; unlike the Client
                                ' and ThirdParties loops, the choice rests only on that non-blank
                                ' case number.
                                If Not IsNothing(mydataTableLAVS) AndAlso Not IsNothing(drRowLAVS) AndAlso mydataTableLAVS.Rows.Count > 0 Then
                                    For li As Integer = 1 To mydataTableLAVS.Rows.Count
                                        drRowTemp = mydataTableLAVS.Rows(li - 1)
                                        lsAddress = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowTemp)
                                        lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("CaseNumber", drRowTemp)
                                        If lsAddressLine1.Trim <> "" Then
                                            drRowLAVS = drRowTemp
                                            ' lsLAVS_Id is assigned only here; without a matching
                                            ' row it stays Nothing.
                                            lsLAVS_Id = gRALVORIAGeneralDll.GetDataField("LAVS_Id", drRowLAVS)
                                            Exit For
                                        End If

                                    Next
                                End If


                                ' LAVS messages follow the count-plus-array convention and are
                                ' written after the LAVS dates as a count followed by one record
                                ' per message.
                                Dim nrRecordLAVSMessages As Integer = 0
                                Dim ListArrayLAVSMessages() As String
                                ReDim ListArrayLAVSMessages(nrRecordLAVSMessages)

                                Dim mydataTableLAVSMessages As DataTable
                                Dim drRowLAVSMessages As DataRow
                                If Not OpenTable(mydataset, mydataTableLAVSMessages, "LAVSMessages", "0", drRowLAVSMessages, 0, CreateASBFileFromApexXml_Result) Then
                                    Return CreateASBFileFromApexXml_Result
                                Else
                                    ' Collects every LAVSMessages row whose LAVS_Id equals
                                    ' lsLAVS_Id. When no LAVS row was chosen, lsLAVS_Id is
                                    ' Nothing, and VB string equality treats Nothing like an empty
                                    ' string, so only messages with an empty LAVS_Id would match.
                                    If Not IsNothing(mydataTableLAVSMessages) AndAlso Not IsNothing(drRowLAVSMessages) AndAlso mydataTableLAVSMessages.Rows.Count > 0 Then
                                        For liL As Integer = 1 To mydataTableLAVSMessages.Rows.Count
                                            drRowLAVSMessages = mydataTableLAVSMessages.Rows(liL - 1)
                                            lsAddress = gRALVORIAGeneralDll.GetDataField("LAVS_Id", drRowLAVSMessages)
                                            If lsAddress = lsLAVS_Id Then
                                                nrRecordLAVSMessages = nrRecordLAVSMessages + 1
                                                ReDim Preserve ListArrayLAVSMessages(nrRecordLAVSMessages)
                                                ' Each message becomes one pipe-separated record:
                                                ' field 1 is the record tag 41 and fields 2 to 9
                                                ' take Action, Result, ResultOfMessage, Status,
                                                ' IDOfMessage, DateSent, IDOfNotification and
                                                ' ActionDescription in that order. Line breaks
                                                ' inside a value become ## so the record stays on
                                                ' one output row.
                                                ListArrayLAVSMessages(nrRecordLAVSMessages) = "41|"
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 2, gRALVORIAGeneralDll.GetDataField("Action", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 3, gRALVORIAGeneralDll.GetDataField("Result", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 4, gRALVORIAGeneralDll.GetDataField("ResultOfMessage", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 5, gRALVORIAGeneralDll.GetDataField("Status", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 6, gRALVORIAGeneralDll.GetDataField("IDOfMessage", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 7, gRALVORIAGeneralDll.GetDataField("DateSent", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 8, gRALVORIAGeneralDll.GetDataField("IDOfNotification", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                                gRALVORIAGeneralDll.SetField(ListArrayLAVSMessages(nrRecordLAVSMessages), 9, gRALVORIAGeneralDll.GetDataField("ActionDescription", drRowLAVSMessages).Replace(vbNewLine, "##"))
                                            End If
                                        Next
                                    End If

                                    ' The VerificationOfRemoval row is chosen like the Client row:
                                    ' first row with the inspection code and a non-blank Name,
                                    ' otherwise the row OpenTable returned. It feeds the
                                    ' remediation verification rows near the end of the file.
                                    If Not OpenTable(mydataset, mydataTableVerificationOfRemoval, "VerificationOfRemoval", "0", drRowVerificationOfRemoval, 0, CreateASBFileFromApexXml_Result) Then
                                        Return CreateASBFileFromApexXml_Result
                                    Else
                                        If Not IsNothing(mydataTableVerificationOfRemoval) AndAlso Not IsNothing(drRowVerificationOfRemoval) AndAlso mydataTableVerificationOfRemoval.Rows.Count > 0 Then
                                            For liInspector As Integer = 1 To mydataTableVerificationOfRemoval.Rows.Count
                                                drRowTemp = mydataTableVerificationOfRemoval.Rows(liInspector - 1)
                                                lsAddress = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowTemp)
                                                lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("Name", drRowTemp)
                                                If (lsAddress = lsInspectionCode) AndAlso (lsAddressLine1.Trim <> "") Then
                                                    drRowVerificationOfRemoval = drRowTemp
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        'actueel bezig met algemene gegevens
                                        If Not IsNothing(myVoortGang) Then
                                            ' Progress step 3, after the inventory's side tables
                                            ' have been read.
                                            liCountFile = liCountFile + 1
                                            myVoortGang.Visible = True
                                            myVoortGang.ProgressBarValue = liCountFile
                                            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                        End If


                                        ' Location is opened with 1 like Project, Complex and
                                        ' Inventory; its row supplies the address, building and
                                        ' owner-matching fields.
                                        If Not OpenTable(mydataset, mydataTableLocation, "Location", "1", drRowLocation, 0, CreateASBFileFromApexXml_Result) Then
                                            Return CreateASBFileFromApexXml_Result
                                        Else


                                            ' Desk research output: listArray11 holds the records
                                            ' written as a counted block after the photo list,
                                            ' ListText11 is a pipe-separated text whose field 2 is
                                            ' written later, and ListText16 a pipe-separated text
                                            ' several of whose fields are copied into the general
                                            ' section.
                                            Dim nrRecord11 As Integer = 0
                                            Dim listArray11() As String
                                            ReDim listArray11(nrRecord11)
                                            Dim ListText11 As String = ""
                                            Dim ListText16 As String = ""
                                            ' Extra-question records of
                                            ' Get16RecordExtraQuestionsV20, written as a counted
                                            ' block after the short- and long-term advice rows.
                                            Dim nrtext16 As Integer = 0
                                            Dim ListArraytext16() As String
                                            ReDim ListArraytext16(nrtext16)
                                            ' Get16RecordExtraQuestionsV20,
                                            ' Get11RecordDeskResearch, Get53Record and
                                            ' Get13RecordLimitationExclusionDataV2 run in this
                                            ' order, each must report OK, and otherwise the
                                            ' function returns at once with the shared result;
                                            ' lsFieldsWithInfo is reset to 53| just before the two
                                            ' helpers that receive it.
                                            If Not Get16RecordExtraQuestionsV20(lsInspectionCode, nrtext16, ListArraytext16, mydataset, CreateASBFileFromApexXml_Result).Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                                                Return CreateASBFileFromApexXml_Result
                                            Else
                                                lsFieldsWithInfo = "53|"
                                                If Not Get11RecordDeskResearch(lsInspectionCode, ListText11, ListText16, nrRecord11, listArray11, lsFieldsWithInfo, mydataset, CreateASBFileFromApexXml_Result).Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                                                    Return CreateASBFileFromApexXml_Result
                                                Else
                                                    If Not Get53Record(drRowInventory, lsFieldsWithInfo, mydataset, CreateASBFileFromApexXml_Result).Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                                                        Return CreateASBFileFromApexXml_Result
                                                    Else
                                                        Dim nrRecord13 As Integer = 0
                                                        Dim listArray13() As String
                                                        ReDim listArray13(nrRecord13)
                                                        ' Get13RecordLimitationExclusionDataV2 also receives
                                                        ' the photo flag, the photo source table, the RA
                                                        ' list, the complex flag and the Inventory and
                                                        ' Location tables; its records in listArray13 are
                                                        ' written as a counted block after the
                                                        ' limited-purpose flags.
                                                        If Not Get13RecordLimitationExclusionDataV2(lsInspectionCode, nrRecord13, listArray13, mydataset, bHavePhotos, mydataTableSouce, nrlistRA, listArrayRA, liAntPhotosSource, CreateASBFileFromApexXml_Result, lbIsComplex, mydataTableInventory, mydataTableLocation).Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                                                            Return CreateASBFileFromApexXml_Result
                                                        Else
                                                            ' The Source table is opened into its own variable;
                                                            ' drRowSouce here is only the row OpenTable returns
                                                            ' and serves to check that the table has content.
                                                            If Not OpenTable(mydataset, mydataTableSources, "Source", "0", drRowSouce, 0, CreateASBFileFromApexXml_Result) Then
                                                                Return CreateASBFileFromApexXml_Result
                                                            Else
                                                                ' Copies every Source row with a non-blank Name into
                                                                ' listSourcesTable from index 1; rows without a name
                                                                ' are never assigned to a sublocation. bSourceTable
                                                                ' records that the table had rows at all.
                                                                Dim bSourceTable As Boolean = False
                                                                Dim nrSourcesTable As Integer = 0
                                                                Dim listSourcesTable() As DataRow
                                                                ReDim listSourcesTable(nrSourcesTable)
                                                                If Not IsNothing(mydataTableSources) AndAlso Not IsNothing(drRowSouce) AndAlso mydataTableSources.Rows.Count > 0 Then
                                                                    bSourceTable = True
                                                                    For liInspector As Integer = 1 To mydataTableSources.Rows.Count
                                                                        drRow53 = mydataTableSources.Rows(liInspector - 1)
                                                                        lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("Name", drRow53)
                                                                        If Not IsNothing(lsAddressLine1) AndAlso lsAddressLine1.Trim <> "" Then
                                                                            nrSourcesTable = nrSourcesTable + 1
                                                                            ReDim Preserve listSourcesTable(nrSourcesTable)
                                                                            listSourcesTable(nrSourcesTable) = drRow53
                                                                        End If
                                                                    Next
                                                                End If
                                                                ' SubLocs holds one entry per distinct sublocation
                                                                ' name, and listSubLocsCorrespondingSubLocId keeps,
                                                                ' at the same index, every SubLocation_ID sharing
                                                                ' that name as a |-delimited string. Both start with
                                                                ' the unused slot 0.
                                                                Dim nrSubLocs As Integer = 0
                                                                Dim SubLocs() As SubLocationConversion
                                                                ReDim SubLocs(nrSubLocs)
                                                                Dim listSubLocsCorrespondingSubLocId() As String
                                                                ReDim listSubLocsCorrespondingSubLocId(nrSubLocs)
                                                                If Not OpenTable(mydataset, mydataTableSublocation, "SubLocation", "0", drRowSubLocation, 0, CreateASBFileFromApexXml_Result) Then
                                                                    Return CreateASBFileFromApexXml_Result
                                                                Else
                                                                    ' Groups SubLocation rows by Name, ignoring letter
                                                                    ' case. The first row with a name creates an entry
                                                                    ' holding that row; a later row with the same name
                                                                    ' only adds its SubLocation_ID to the entry's id
                                                                    ' string. Rows A with id 7, B with id 8 and a with
                                                                    ' id 9 give entry 1 = row A with |7|9| and entry 2 =
                                                                    ' row B with |8|.
                                                                    If Not IsNothing(mydataTableSublocation) AndAlso Not IsNothing(drRowSubLocation) AndAlso mydataTableSublocation.Rows.Count > 0 Then
                                                                        For li As Integer = 1 To mydataTableSublocation.Rows.Count
                                                                            drRowSubLocation = mydataTableSublocation.Rows(li - 1)
                                                                            Dim CurrSubLoc_Id As String = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, drRowSubLocation)
                                                                            lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("Name", drRowSubLocation)
                                                                            Dim brIsNewSubLoc As Boolean = True
                                                                            ' Linear search over the entries created so far,
                                                                            ' comparing names in lower case; the first match
                                                                            ' wins and ends the search, so an entry keeps the
                                                                            ' row of the first occurrence of its name.
                                                                            If nrSubLocs > 0 Then
                                                                                For iSubLoc As Integer = 1 To nrSubLocs
                                                                                    lsSource_Id = gRALVORIAGeneralDll.GetDataField("Name", SubLocs(iSubLoc).drRowSublocation)
                                                                                    If lsAddressLine1.ToLower = lsSource_Id.ToLower Then
                                                                                        brIsNewSubLoc = False
                                                                                        lsSource_Id = gRALVORIAGeneralDll.GetDataField("SubLocation_ID", drRowSubLocation)
                                                                                        listSubLocsCorrespondingSubLocId(iSubLoc) = listSubLocsCorrespondingSubLocId(iSubLoc) & lsSource_Id & "|"
                                                                                        Exit For
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                            ' A new entry starts with no sources, drRowSources
                                                                            ' and SourcesID both sized to the unused slot 0, and
                                                                            ' its id string both opened and closed with |, so
                                                                            ' the first id of the example reads |7|.
                                                                            If brIsNewSubLoc Then
                                                                                nrSubLocs = nrSubLocs + 1
                                                                                ReDim Preserve SubLocs(nrSubLocs)
                                                                                SubLocs(nrSubLocs).drRowSublocation = drRowSubLocation
                                                                                SubLocs(nrSubLocs).nrSources = 0
                                                                                ReDim SubLocs(nrSubLocs).drRowSources(SubLocs(nrSubLocs).nrSources)
                                                                                ReDim SubLocs(nrSubLocs).SourcesID(SubLocs(nrSubLocs).nrSources)
                                                                                ReDim Preserve listSubLocsCorrespondingSubLocId(nrSubLocs)
                                                                                lsSource_Id = gRALVORIAGeneralDll.GetDataField("SubLocation_ID", drRowSubLocation)
                                                                                listSubLocsCorrespondingSubLocId(nrSubLocs) = "|" & lsSource_Id & "|"
                                                                            End If
                                                                        Next
                                                                    End If

                                                                    ' Assigns Source rows to merged sublocations. This
                                                                    ' runs only when there are entries and at least one
                                                                    ' named Source row; otherwise every entry keeps
                                                                    ' nrSources 0 and no source blocks are written.
                                                                    If nrSubLocs > 0 Then
                                                                        If bSourceTable AndAlso nrSourcesTable > 0 Then
                                                                            For iSubLoc As Integer = 1 To nrSubLocs
                                                                                Dim lsSubLoc_ID As String = listSubLocsCorrespondingSubLocId(iSubLoc)
                                                                                ' The leading | is removed so the ids can be read as
                                                                                ' fields from 1: |7|9| becomes 7|9|, giving 7 as
                                                                                ' field 1 and 9 as field 2.
                                                                                If lsSubLoc_ID.StartsWith("|") Then
                                                                                    lsSubLoc_ID = lsSubLoc_ID.Substring(1)
                                                                                End If
                                                                                Dim iField As Integer = 0
                                                                                Dim listOfNamesInSubLoc As String = "|"
                                                                                ' Walks the ids of the merged entry field by field
                                                                                ' until GetField returns an empty value, and for
                                                                                ' each id scans all named Source rows whose
                                                                                ' SubLocation_Id equals it. An entry whose id string
                                                                                ' is || has an empty first field, so it gets no
                                                                                ' sources.
                                                                                Do
                                                                                    iField = iField + 1
                                                                                    Dim ValueToFind As String = gRALVORIAGeneralDll.GetField(lsSubLoc_ID, iField)
                                                                                    If ValueToFind = "" Then Exit Do
                                                                                    For iSourceTable As Integer = 1 To nrSourcesTable
                                                                                        lsSource_Id = GetData(listSourcesTable(iSourceTable), "SubLocation_Id", "")
                                                                                        If lsSource_Id = ValueToFind Then
                                                                                            lsSource_Id = GetData(listSourcesTable(iSourceTable), "Name", "")
                                                                                            ' listOfNamesInSubLoc, built as |name1|name2|,
                                                                                            ' records the source names already added to this
                                                                                            ' entry; a source whose name is already there, in
                                                                                            ' any letter case, is skipped, so two Source rows
                                                                                            ' with the same name under ids 7 and 9 yield one
                                                                                            ' source. drRowSources and SourcesID grow together
                                                                                            ' so their indexes line up.
                                                                                            If listOfNamesInSubLoc.ToLower.IndexOf("|" & lsSource_Id.ToLower & "|") < 0 Then
                                                                                                SubLocs(iSubLoc).nrSources = SubLocs(iSubLoc).nrSources + 1
                                                                                                ReDim Preserve SubLocs(iSubLoc).drRowSources(SubLocs(iSubLoc).nrSources)
                                                                                                ReDim Preserve SubLocs(iSubLoc).SourcesID(SubLocs(iSubLoc).nrSources)
                                                                                                SubLocs(iSubLoc).drRowSources(SubLocs(iSubLoc).nrSources) = listSourcesTable(iSourceTable)
                                                                                                listOfNamesInSubLoc = listOfNamesInSubLoc & lsSource_Id & "|"
                                                                                            End If
                                                                                        End If

                                                                                    Next

                                                                                Loop
                                                                            Next
                                                                        End If
                                                                    End If


                                                                    If Not IsNothing(myVoortGang) Then
                                                                        ' Progress step 4, after sublocations and their
                                                                        ' sources are grouped.
                                                                        liCountFile = liCountFile + 1
                                                                        myVoortGang.Visible = True
                                                                        myVoortGang.ProgressBarValue = liCountFile
                                                                        UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                    End If

                                                                    ' Owner is opened with 0; the scratch
                                                                    ' drRowSubLocation receives the row OpenTable
                                                                    ' returns and is reused as the loop variable, as the
                                                                    ' grouping above no longer needs it.
                                                                    If Not OpenTable(mydataset, mydataTableOwner, "Owner", "0", drRowSubLocation, 0, CreateASBFileFromApexXml_Result) Then
                                                                        Return CreateASBFileFromApexXml_Result
                                                                    Else
                                                                        lsLocation_Id = gRALVORIAGeneralDll.GetDataField("Location_Id", drRowLocation)
                                                                        ' Picks the first Owner row whose Location_Id equals
                                                                        ' that of the Location row and whose Name is not
                                                                        ' blank; drRowOwner is set only on that match.
                                                                        If Not IsNothing(mydataTableOwner) AndAlso Not IsNothing(drRowSubLocation) AndAlso mydataTableOwner.Rows.Count > 0 Then
                                                                            For li As Integer = 1 To mydataTableOwner.Rows.Count
                                                                                drRowSubLocation = mydataTableOwner.Rows(li - 1)
                                                                                lsSource_Id = gRALVORIAGeneralDll.GetDataField("Location_Id", drRowSubLocation)
                                                                                lsAddressLine1 = gRALVORIAGeneralDll.GetDataField("Name", drRowSubLocation)
                                                                                If lsSource_Id = lsLocation_Id AndAlso lsAddressLine1.Trim <> "" Then
                                                                                    drRowOwner = mydataTableOwner.Rows(li - 1)
                                                                                    Exit For
                                                                                End If
                                                                            Next
                                                                        End If


                                                                        ' Get29RecordPrevOnderzoek is keyed on the location
                                                                        ' id and fills two lists: listArray29, written as a
                                                                        ' counted block after the User row, and listArray6,
                                                                        ' written as a counted block after the waste-storage
                                                                        ' flag.
                                                                        Dim nrRecord29 As Integer = 0
                                                                        Dim lsData29 As String
                                                                        Dim listArray29() As String
                                                                        ReDim listArray29(nrRecord29)
                                                                        Dim nrRecord6 As Integer = 0
                                                                        Dim listArray6() As String
                                                                        ReDim listArray6(nrRecord6)
                                                                        If Not Get29RecordPrevOnderzoek(lsLocation_Id, nrRecord29, listArray29, nrRecord6, listArray6, mydataset, CreateASBFileFromApexXml_Result).Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                                                                            Return CreateASBFileFromApexXml_Result
                                                                        Else

                                                                            ' Photos are gathered before any row is written. For
                                                                            ' a complex one call collects photos keyed on
                                                                            ' Complex_id; otherwise the location photos and then
                                                                            ' the inventory photos are collected, in that order,
                                                                            ' into the same list. These three calls pass 0 where
                                                                            ' the per-sublocation calls pass the running number.
                                                                            If lbIsComplex Then
                                                                                If bHavePhotos Then ApexImportPhotos("Complex_id", "0", "10|", "0", mydataTableSouce, liAntPhotos, listPhotos, liAntPhotosSource, "-1")
                                                                            Else
                                                                                If bHavePhotos Then ApexImportPhotos("Location_id", lsLocation_Id, "10|", "0", mydataTableSouce, liAntPhotos, listPhotos, liAntPhotosSource, "-1")
                                                                                If bHavePhotos Then ApexImportPhotos(gsNameFieldInventory_Id, lsInspectionCode, "10|", "0", mydataTableSouce, liAntPhotos, listPhotos, liAntPhotosSource, "-1")
                                                                            End If

                                                                            If Not IsNothing(myVoortGang) Then
                                                                                ' Progress step 5, before the rows are assembled.
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If

                                                                            ' listV04Array collects the output rows: every
                                                                            ' AddRowAPR call receives the count and the array,
                                                                            ' and the write loop prints entries 1 to nrV04 in
                                                                            ' order. Moving, adding or dropping a single call
                                                                            ' shifts every following row of the positional
                                                                            ' format.
                                                                            Dim nrV04 As Integer = 0
                                                                            Dim listV04Array(nrV04) As String


                                                                            ' Separator row written between groups of fields;
                                                                            ' the very first row of the file is this separator
                                                                            ' with V22 appended.
                                                                            Dim lsLine As String = "=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-"

                                                                            AddRowAPR(nrV04, listV04Array, lsLine & "V22")
                                                                            AddRowAPR(nrV04, listV04Array, "*****Algemene gegevens*****")
                                                                            AddRowAPR(nrV04, listV04Array, "")

                                                                            ' The three Inventory dates are written as stored,
                                                                            ' with no reformatting.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "StartDateProject", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ReportDate", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "AuthorisationDate", ""))

                                                                            ' The Client Name is written here, again at the
                                                                            ' start of the client block and once more after
                                                                            ' CompleteIncomplete; all three copies come from the
                                                                            ' same drRowClient.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Name", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "StreetName", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Town", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Municipality", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "LocationX", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "LocationY", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Surface", ""))

                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' ResearchScale is written with F= in front and
                                                                            ' every | turned into #, so the value cannot add
                                                                            ' fields to the row: A|B becomes F=A#B. An empty
                                                                            ' value gives an empty row without the prefix.
                                                                            lsData29 = ""
                                                                            lsPlan = GetData(drRowInventory, "ResearchScale", "")
                                                                            If Not lsPlan = "" Then
                                                                                lsPlan = lsPlan.Replace("|", "#")
                                                                                lsPlan = "F=" & lsPlan
                                                                                lsData29 = lsPlan
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)

                                                                            ' RiskAssessment is passed through only when it is
                                                                            ' exactly 1, 2, 3 or 4; any other text, an empty one
                                                                            ' included, gives an empty row.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "RiskAssessment", "")
                                                                            If lsPlan = "1" Then
                                                                                lsKeepdata = "1"
                                                                            ElseIf lsPlan = "2" Then
                                                                                lsKeepdata = "2"
                                                                            ElseIf lsPlan = "3" Then
                                                                                lsKeepdata = "3"
                                                                            ElseIf lsPlan = "4" Then
                                                                                lsKeepdata = "4"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "SurfaceBuilt", ""))

                                                                            ' One combined row: owner name, five # signs, then
                                                                            ' F= and PurposeOfReport with | turned into #. Owner
                                                                            ' X and purpose p|q give X#####F=p#q; with no
                                                                            ' purpose the row ends in F=, since here the prefix
                                                                            ' is always added. A failure while reading
                                                                            ' PurposeOfReport is caught and leaves the purpose
                                                                            ' empty.
                                                                            lsData29 = GetData(drRowOwner, "Name", "")
                                                                            lsData29 = lsData29 & "#####"
                                                                            lsPlan = ""
                                                                            Try
                                                                                lsPlan = GetData(drRowInventory, "PurposeOfReport", "")
                                                                            Catch ex As Exception
                                                                            End Try
                                                                            lsPlan = lsPlan.Replace("|", "#")
                                                                            lsPlan = "F=" & lsPlan
                                                                            lsData29 = lsData29 & lsPlan
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)

                                                                            ' The contact person always takes three rows: with a
                                                                            ' last name they are salutation, initials and last
                                                                            ' name; without one, two empty rows and the
                                                                            ' free-text ContactPerson, so the rows after it keep
                                                                            ' their positions.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Name", ""))
                                                                            lsAddressLine1 = GetData(drRowClient, "ContactPerson_Lastname", "")
                                                                            If lsAddressLine1 <> "" Then
                                                                                AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "ContactPerson_SirMadam", ""))
                                                                                AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "ContactPerson_Initials", ""))
                                                                                AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "ContactPerson_Lastname", ""))
                                                                            Else
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "ContactPerson", ""))
                                                                            End If

                                                                            ' Where ## is expanded into a line break the entry
                                                                            ' holds several lines, and PrintLine writes them as
                                                                            ' separate physical lines in the file; this Address
                                                                            ' row is followed by a separator row.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Address", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            ' Zip code and town share one row joined by a space;
                                                                            ' with both empty the row is a single space.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "ZIPCode", "") & " " & GetData(drRowClient, "Town", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Email", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "ClientNumber", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Department", ""))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' Rows with fixed empty content hold the places of
                                                                            ' fields this converter leaves blank; their number
                                                                            ' must stay as it is for the positions after them.
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            Dim DataCp As String = ""
                                                                            AddRowAPR(nrV04, listV04Array, DataCp)
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' Sixteen rows with the client phone as the eighth,
                                                                            ' the others empty, followed by a separator.
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Phone", ""))
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            ' The free-text fields from here on are written
                                                                            ' between separator rows with ## turned back into
                                                                            ' line breaks.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "DescriptionLocation", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "BuildingHistory", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "DiscrepanciesAndIrregularities", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "MotivationIncompleteInventory", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ExplanationAdviceType0Inventory", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' Boolean fields of this form write 1 for true in
                                                                            ' any letter case and 0 for everything else, an
                                                                            ' empty value included; AdviceTypeBInventory below
                                                                            ' follows the same rule.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "AdviceType0Inventory", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ExplanationAdviceTypeBInventory", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "AdviceTypeBInventory", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                            ' RecentRemediations uses the same true-gives-1,
                                                                            ' else-0 rule, followed by its remarks.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowLocation, "RecentRemediations", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "RecentRemediationsRemarks", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "AdditionalConclusion", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            lsData29 = GetData(drRowInventory, "StandardConclusion", "")
                                                                            lsData29 = "-1"
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)

                                                                            ' SITUATION document slot: the first call asks for
                                                                            ' non-PDF files, the second for PDF files, both
                                                                            ' keyed on the inspection code. The status row
                                                                            ' becomes 3 when nrDocuments is above 0 after either
                                                                            ' call and stays 1 otherwise.
                                                                            Dim nrDocuments As Integer = 0
                                                                            Dim listDocuments(nrDocuments) As String
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "SITUATION", "NOT#PDF")

                                                                            lsData29 = "1"
                                                                            Dim lsData11 As String = ""
                                                                            If nrDocuments > 0 Then
                                                                                lsData29 = "3"
                                                                                lsData11 = listDocuments(1)
                                                                                ' A bare file name without a backslash gets the
                                                                                ' {PROJDIR} prefix, so plan.jpg becomes
                                                                                ' {PROJDIR}plan.jpg, while a value that already
                                                                                ' contains a backslash is kept as it is.
                                                                                If lsData11.IndexOf("\") = -1 Then lsData11 = "{PROJDIR}" & listDocuments(1)
                                                                            End If
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "SITUATION", "PDF")
                                                                            If nrDocuments > 0 Then lsData29 = "3"
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)
                                                                            ' Fixed rows of the document slot: empty, space-1,
                                                                            ' space-0 and two empty rows; the leading spaces are
                                                                            ' part of the values.
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, " 1")
                                                                            AddRowAPR(nrV04, listV04Array, " 0")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' Each document list is reset to count 0 and one
                                                                            ' slot before its import call, so the helper starts
                                                                            ' from an empty list. Here all SITUATION documents
                                                                            ' are written as a count followed by one path per
                                                                            ' row.
                                                                            nrDocuments = 0
                                                                            ReDim listDocuments(nrDocuments)
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "SITUATION", "")
                                                                            AddRowAPR(nrV04, listV04Array, nrDocuments.ToString)
                                                                            If nrDocuments > 0 Then
                                                                                For li As Integer = 1 To nrDocuments
                                                                                    lsData11 = listDocuments(li)
                                                                                    If lsData11.IndexOf("\") = -1 Then lsData11 = "{PROJDIR}" & listDocuments(li)
                                                                                    AddRowAPR(nrV04, listV04Array, lsData11)
                                                                                Next
                                                                            End If

                                                                            nrDocuments = 0
                                                                            ReDim listDocuments(nrDocuments)
                                                                            ' Analysis certificates in PDF: count and paths,
                                                                            ' then a status row that is 3 when at least one was
                                                                            ' found and 1 otherwise, then a space-1 row.
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "ANALYSESCERTIFICATES", "PDF")
                                                                            AddRowAPR(nrV04, listV04Array, nrDocuments.ToString)
                                                                            If nrDocuments > 0 Then
                                                                                For li As Integer = 1 To nrDocuments
                                                                                    lsData11 = listDocuments(li)
                                                                                    If lsData11.IndexOf("\") = -1 Then lsData11 = "{PROJDIR}" & listDocuments(li)
                                                                                    AddRowAPR(nrV04, listV04Array, lsData11)
                                                                                Next
                                                                            End If
                                                                            lsData29 = "1"
                                                                            If nrDocuments > 0 Then lsData29 = "3"
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)
                                                                            AddRowAPR(nrV04, listV04Array, " 1")


                                                                            nrDocuments = 0
                                                                            ReDim listDocuments(nrDocuments)
                                                                            ' Same layout for the SMART PDF documents, followed
                                                                            ' by fixed rows: space-1, two empty rows and four 0
                                                                            ' rows.
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "SMART", "PDF")
                                                                            AddRowAPR(nrV04, listV04Array, nrDocuments.ToString)
                                                                            If nrDocuments > 0 Then
                                                                                For li As Integer = 1 To nrDocuments
                                                                                    lsData11 = listDocuments(li)
                                                                                    If lsData11.IndexOf("\") = -1 Then lsData11 = "{PROJDIR}" & listDocuments(li)
                                                                                    AddRowAPR(nrV04, listV04Array, lsData11)
                                                                                Next
                                                                            End If
                                                                            lsData29 = "1"
                                                                            If nrDocuments > 0 Then lsData29 = "3"
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)
                                                                            AddRowAPR(nrV04, listV04Array, " 1")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            ' Heading row; like the other asterisk rows it is
                                                                            ' written as literal text and occupies one position.
                                                                            AddRowAPR(nrV04, listV04Array, "***** 0-records *****")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "GeneralRemarks", ""))

                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            ' ShortDescription is the only field besides
                                                                            ' Projectcode read from the Project row.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowProject, "ShortDescription", ""))
                                                                            lsData29 = ""
                                                                            ' TypeOfInventory becomes a three-character code. A
                                                                            ' letter counts only when IndexOf returns more than
                                                                            ' 0: A gives 2, B gives 3, G gives 4, a later match
                                                                            ' overwriting an earlier one, and a 0 appends 1.
                                                                            ' With no match the code is 200; shorter codes are
                                                                            ' padded with 0. Type-B0 has B at 5 and 0 at 6,
                                                                            ' giving 31 and then 310. An empty value writes an
                                                                            ' empty row.
                                                                            lsPlan = GetData(drRowInventory, "TypeOfInventory", "")
                                                                            If Not lsPlan = "" Then
                                                                                If lsPlan.IndexOf("A") > 0 Then
                                                                                    lsData29 = "2"
                                                                                End If
                                                                                If lsPlan.IndexOf("B") > 0 Then
                                                                                    lsData29 = "3"
                                                                                End If
                                                                                If lsPlan.IndexOf("G") > 0 Then
                                                                                    lsData29 = "4"
                                                                                End If
                                                                                If lsPlan.IndexOf("0") > 0 Then
                                                                                    lsData29 = lsData29 & "1"
                                                                                End If
                                                                                If lsData29 = "" Then lsData29 = "200"
                                                                                Do
                                                                                    If lsData29.Length >= 3 Then Exit Do
                                                                                    lsData29 = lsData29 & "0"
                                                                                Loop
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)


                                                                            ' Location street and zip code appear here a second
                                                                            ' time around a separator row, followed by the
                                                                            ' report expiration date and the research scale
                                                                            ' summary.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "StreetName", ""))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "ZipCode", ""))
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ReportExpirationDate", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ResearchScaleSummary", ""))

                                                                            ' Third-party names come from the ThirdParties row
                                                                            ' chosen earlier; the order number of the Order row
                                                                            ' closes this group.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowThirdParty, "DirectionManager", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowThirdParty, "ProjectSupervision", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowThirdParty, "AsbestDisposalCompany", ""))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowThirdParty, "LaboClearance", ""))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowThirdParty, "AsbestInventoryCompany", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowThirdParty, "AsbestInventoryCompanyAscertCode", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOrder, "OrderNumber", ""))


                                                                            ' Fields of ListText16 are copied in a fixed order
                                                                            ' that does not follow their numbering: 2, 4, 3,
                                                                            ' then PossiblyPresentAsbestosSources of the
                                                                            ' Location row, then 6, six empty rows and 13 to 21.
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 2))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 4))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 3))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "PossiblyPresentAsbestosSources", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 6))
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 13))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 14))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 15))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 16))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 17))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 18))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 19))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 20))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(ListText16, 21))


                                                                            ' CADASTER slot status: 3 when the inspection has
                                                                            ' CADASTER documents, 1 otherwise; the list itself
                                                                            ' is written further on in its own block.
                                                                            lsData29 = "1"
                                                                            nrDocuments = 0
                                                                            ReDim listDocuments(nrDocuments)
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "CADASTER", "")
                                                                            If nrDocuments > 0 Then lsData29 = "3"
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, " 1")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Town", ""))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "InspectorsGeneral", ""))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' SubjectOfInventory is matched case-insensitively:
                                                                            ' the four fixed texts give 1 to 4, and text
                                                                            ' starting with Anders nl: gives 9 with the trimmed
                                                                            ' rest in the next row, so Anders nl: x gives 9 and
                                                                            ' x. Any other text is written unchanged with an
                                                                            ' empty row after it.
                                                                            lsData29 = GetData(drRowInventory, "SubjectOfInventory", "")
                                                                            Dim lsData46 As String = ""
                                                                            If lsData29.ToLower = "Object".ToLower Then
                                                                                lsData29 = "1"
                                                                            ElseIf lsData29.ToLower = "Bouwwerk".ToLower Then
                                                                                lsData29 = "2"
                                                                            ElseIf lsData29.ToLower = "Bouwkundige eenheid".ToLower Then
                                                                                lsData29 = "3"
                                                                            ElseIf lsData29.ToLower = "Deel van een bouwkundige eenheid".ToLower Then
                                                                                lsData29 = "4"
                                                                            ElseIf lsData29.ToLower.StartsWith("Anders nl:".ToLower) Then
                                                                                lsData46 = lsData29.Substring("Anders nl:".Length).Trim
                                                                                lsData29 = "9"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)
                                                                            AddRowAPR(nrV04, listV04Array, lsData46)


                                                                            ' RemarksSubjectOfInventory goes the other way from
                                                                            ' the ## expansions above: its line breaks become ##
                                                                            ' so it stays on one row.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "RemarksSubjectOfInventory", "").Replace(vbNewLine, "##"))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "InspectionDateGeneral", ""))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "CompleteIncomplete", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowClient, "Name", ""))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ProjectSpecificRestrictions", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' Start of the part holding the sublocations, their
                                                                            ' sources and all the per-source blocks.
                                                                            AddRowAPR(nrV04, listV04Array, "***** Overige records *****")

                                                                            If Not IsNothing(myVoortGang) Then
                                                                                ' Progress step 6, before the sublocation loop.
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If


                                                                            ' nrSubLocs2 copies the number of merged
                                                                            ' sublocations; listnrSources will hold each entry's
                                                                            ' source count at the same index, and every later
                                                                            ' per-source block loops over it.
                                                                            Dim nrSubLocs2 As Integer = nrSubLocs
                                                                            Dim listSublocsSelectSublocId(nrSubLocs2) As String
                                                                            Dim listnrSources(nrSubLocs2) As Integer

                                                                            Dim liOrderNumberSource As Integer = 0
                                                                            Dim nrSublocsFromTable As Integer = 0
                                                                            ' Count of merged sublocations, followed by one
                                                                            ' block per sublocation with its sources nested
                                                                            ' inside.
                                                                            AddRowAPR(nrV04, listV04Array, nrSubLocs2)
                                                                            If nrSubLocs2 > 0 Then
                                                                                ' liOrderNumberSource is a running number handed to
                                                                                ' the photo and sample imports: it rises once per
                                                                                ' sublocation and, per source, in the non-complex
                                                                                ' branch or, for a complex, only when samples are
                                                                                ' present.
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    listSublocsSelectSublocId(liSubLoc) = GetData(SubLocs(liSubLoc).drRowSublocation, "SubLocation_ID", "")

                                                                                    liOrderNumberSource = liOrderNumberSource + 1

                                                                                    nrSublocsFromTable = nrSublocsFromTable + 1
                                                                                    ' The first nine sublocations each advance the
                                                                                    ' progress counter by one, and the top-up after the
                                                                                    ' loop adds 9 minus the count, so this part always
                                                                                    ' adds 9: 3 sublocations add 3 here and 6
                                                                                    ' afterwards, 12 add 9 here and nothing afterwards.
                                                                                    If nrSublocsFromTable <= 9 Then
                                                                                        If Not IsNothing(myVoortGang) Then
                                                                                            liCountFile = liCountFile + 1
                                                                                            myVoortGang.Visible = True
                                                                                            myVoortGang.ProgressBarValue = liCountFile
                                                                                            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                                        End If
                                                                                    End If
                                                                                    ' Heading row with the 1-based sublocation number
                                                                                    ' and its name, followed by the name, description,
                                                                                    ' surface area, remarks, conclusion and fixed rows
                                                                                    ' of the sublocation block.
                                                                                    AddRowAPR(nrV04, listV04Array, "***** Gegevens ruimte " & liSubLoc & " " & GetData(SubLocs(liSubLoc).drRowSublocation, "Name", "") & " *****")
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "Name", ""))
                                                                                    lsData29 = GetData(SubLocs(liSubLoc).drRowSublocation, "Description", "")
                                                                                    lsData29 = lsData29.Replace("##", vbNewLine)
                                                                                    AddRowAPR(nrV04, listV04Array, lsData29)
                                                                                    AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "SurfaceArea", ""))
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "Remarks", "").Replace("##", vbNewLine))
                                                                                    AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "Conclusion", "").Replace("##", vbNewLine))
                                                                                    AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                    lsData29 = "-1"
                                                                                    AddRowAPR(nrV04, listV04Array, lsData29)
                                                                                    AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")


                                                                                    ' Sublocation photos are keyed on the SubLocation_id
                                                                                    ' of the entry's first row and get the current
                                                                                    ' running number.
                                                                                    lsSource_Id = GetData(SubLocs(liSubLoc).drRowSublocation, "SubLocation_id", "")


                                                                                    If bHavePhotos Then ApexImportPhotos("Sublocation_id", lsSource_Id, "10|", liOrderNumberSource.ToString, mydataTableSouce, liAntPhotos, listPhotos, liAntPhotosSource, "-1")


                                                                                    ' Source count of this entry, stored for the later
                                                                                    ' per-source blocks and written just before the
                                                                                    ' source blocks.
                                                                                    listnrSources(liSubLoc) = SubLocs(liSubLoc).nrSources
                                                                                    AddRowAPR(nrV04, listV04Array, listnrSources(liSubLoc).ToString)
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            ' Each source block starts with a heading row
                                                                                            ' containing its name; the rows that follow come
                                                                                            ' from the source row and fixed values.
                                                                                            AddRowAPR(nrV04, listV04Array, "***** Gegevens object " & GetData(SubLocs(liSubLoc).drRowSources(liSource), "Name", "") & " *****")
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Name", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Description", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "MainGroup", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Aspect", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "ExternalInfluence", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "LocationOfProduct", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "NameInspector", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "InspectionDate", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Inspectable", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "ReasonNotInspectable", "").Replace("##", vbNewLine))

                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, "")

                                                                                            ' MoreAsbestosExpected writes 1 for true and 2 for
                                                                                            ' anything else, empty included.
                                                                                            lsKeepdata = "2"
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "MoreAsbestosExpected", "")
                                                                                            If lsPlan.ToLower = "true" Then lsKeepdata = "1"
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                                            ' AdditionalInventoryTypeB and then A write 1 for
                                                                                            ' true and an empty row otherwise, not 0.
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "AdditionalInventoryTypeB", "")
                                                                                            If lsPlan.ToLower = "true" Then lsKeepdata = "1"
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "AdditionalInventoryTypeA", "")
                                                                                            If lsPlan.ToLower = "true" Then lsKeepdata = "1"
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "MoreAsbestosExpectedReason", "").Replace("##", vbNewLine))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Reachability", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "TypeOfAttaching", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                                            lsKeepdata = ""
                                                                                            ' The risk class has 2a and 2A replaced by 4
                                                                                            ' anywhere in the text, so 2a gives 4 while 3 is
                                                                                            ' written unchanged.
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RiskClass", "")
                                                                                            lsPlan = lsPlan.Replace("2a", "4")
                                                                                            lsPlan = lsPlan.Replace("2A", "4")
                                                                                            lsKeepdata = lsPlan
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                                            ' The footer flag has 0 as GetData's default and
                                                                                            ' becomes 1 for true or the text 1, else 0.
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RiskClassFooterText", "0")
                                                                                            If lsPlan.ToLower = "true" Or lsPlan = "1" Then
                                                                                                AddRowAPR(nrV04, listV04Array, "1")
                                                                                            Else
                                                                                                AddRowAPR(nrV04, listV04Array, "0")
                                                                                            End If

                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "TypeOfAsbestos", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "KindOfAsbestos", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationUrgency", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationUrgencyRemark", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "SurfaceStructure", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "SurfaceCondition", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "TypeOfRemediation", "").Replace("##", vbNewLine))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "DegreeOfAdherence", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))

                                                                                            ' ContainingAsbestos writes 1 unless the value is
                                                                                            ' false in any case, which gives 2; an empty value
                                                                                            ' therefore writes 1.
                                                                                            lsKeepdata = "1"
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "ContainingAsbestos", "")
                                                                                            If lsPlan.ToLower = "false" Then
                                                                                                lsKeepdata = "2"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemarksConclusion", "").Replace("##", vbNewLine))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "RiskClassRemark", "").Replace("##", vbNewLine))
                                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                                            ' For a complex no source photos are imported here;
                                                                                            ' otherwise each source takes the next running
                                                                                            ' number and its photos are collected under
                                                                                            ' Source_id.
                                                                                            If lbIsComplex Then

                                                                                            Else
                                                                                                lsSampleNumber = GetData(SubLocs(liSubLoc).drRowSources(liSource), "Source_id", "")

                                                                                                liOrderNumberSource = liOrderNumberSource + 1
                                                                                                If bHavePhotos Then ApexImportPhotos("Source_id", lsSampleNumber, "10|", liOrderNumberSource, mydataTableSouce, liAntPhotos, listPhotos, liAntPhotosSource, "-1")

                                                                                            End If

                                                                                            ' Samples are imported per source when bHaveSamples
                                                                                            ' is set. For a complex the Source_id and running
                                                                                            ' number are taken here, because the photo branch
                                                                                            ' above did not set them; otherwise the values of
                                                                                            ' the photo branch are reused. The sample lines and
                                                                                            ' the TA list grow across all sources.
                                                                                            If bHaveSamples Then
                                                                                                If lbIsComplex Then
                                                                                                    lsSampleNumber = GetData(SubLocs(liSubLoc).drRowSources(liSource), "Source_id", "")
                                                                                                    liOrderNumberSource = liOrderNumberSource + 1
                                                                                                End If
                                                                                                ApexImportSamplesV2("Source_id", lsSampleNumber, liOrderNumberSource.ToString, mydataTableSamples, nrListSub, listArraySub, bHavePhotos, mydataTableSouce, nrlistTA, listArrayTA)
                                                                                            End If
                                                                                        Next
                                                                                    End If
                                                                                Next

                                                                            End If

                                                                            ' Tops up the progress counter so the sublocation
                                                                            ' part always adds 9 in total; with no sublocations
                                                                            ' the whole 9 is added here.
                                                                            If nrSublocsFromTable <= 9 Then
                                                                                If Not IsNothing(myVoortGang) Then
                                                                                    liCountFile = liCountFile + 9 - nrSublocsFromTable
                                                                                    myVoortGang.Visible = True
                                                                                    myVoortGang.ProgressBarValue = liCountFile
                                                                                    UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                                End If
                                                                            End If

                                                                            If Not IsNothing(myVoortGang) Then
                                                                                ' Fixed progress step after the sublocation section.
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If


                                                                            ' Owner contact fields of the chosen Owner row, then
                                                                            ' the location's phone and email.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOwner, "Address", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOwner, "ZIPCode", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOwner, "Town", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOwner, "Phone", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOwner, "Email", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "LocationPhone", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "LocationEmail", ""))

                                                                            ' LocationInUse writes 0 only for false in any case
                                                                            ' and 1 for everything else, so an empty value
                                                                            ' writes 1; every flag below with this false-gives-0
                                                                            ' form behaves the same way.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowLocation, "LocationInUse", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "FutureUse", "").Replace("##", vbNewLine))
                                                                            AddRowAPR(nrV04, listV04Array, lsLine)

                                                                            ' One empty row per source across all sublocations,
                                                                            ' in the same sublocation-then-source order as every
                                                                            ' per-source block.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                                        Next
                                                                                    End If

                                                                                Next
                                                                            End If

                                                                            ' CADASTER documents as a count and paths, bare
                                                                            ' names given the {PROJDIR} prefix; the earlier call
                                                                            ' for this type only decided the status row.
                                                                            nrDocuments = 0
                                                                            ReDim listDocuments(nrDocuments)
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "CADASTER", "")
                                                                            AddRowAPR(nrV04, listV04Array, nrDocuments.ToString)
                                                                            If nrDocuments > 0 Then
                                                                                For li As Integer = 1 To nrDocuments
                                                                                    lsData11 = listDocuments(li)
                                                                                    If lsData11.IndexOf("\") = -1 Then lsData11 = "{PROJDIR}" & listDocuments(li)
                                                                                    AddRowAPR(nrV04, listV04Array, lsData11)
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ProjectPhase", ""))

                                                                            If Not IsNothing(myVoortGang) Then
                                                                                ' Fixed progress step after the CADASTER list.
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If

                                                                            ' Writes the final running number, then numbers
                                                                            ' every sublocation and source again from 1 in the
                                                                            ' same order and stores each source's number in
                                                                            ' SourcesID. For a non-complex file with two sources
                                                                            ' in the first sublocation and one in the second,
                                                                            ' the running number ends at 5, rows 1 to 5 follow,
                                                                            ' and the sources get 2, 3 and 5.
                                                                            AddRowAPR(nrV04, listV04Array, liOrderNumberSource.ToString)
                                                                            liOrderNumberSource = 0
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    liOrderNumberSource = liOrderNumberSource + 1
                                                                                    AddRowAPR(nrV04, listV04Array, liOrderNumberSource.ToString)
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            liOrderNumberSource = liOrderNumberSource + 1
                                                                                            AddRowAPR(nrV04, listV04Array, liOrderNumberSource.ToString)
                                                                                            SubLocs(liSubLoc).SourcesID(liSource) = liOrderNumberSource
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Complex data only for a complex:
                                                                            ' GetComplexInformation fills the address and three
                                                                            ' lists and receives SubLocs after the renumbering,
                                                                            ' so SourcesID is already set; it also receives the
                                                                            ' photo list, which is written right after, and a
                                                                            ' non-OK code ends the run before any file is
                                                                            ' written.
                                                                            Dim nrListComplex2 As Integer = 0
                                                                            Dim ListArrayComplex2(nrListComplex2) As String
                                                                            Dim nrListComplex3 As Integer = 0
                                                                            Dim ListArrayComplex3(nrListComplex3) As String
                                                                            Dim nrListComplex4 As Integer = 0
                                                                            Dim ListArrayComplex4(nrListComplex4) As String
                                                                            If lbIsComplex Then
                                                                                If Not GetComplexInformation(lsComplexAdress, nrListComplex2, ListArrayComplex2, nrListComplex3, ListArrayComplex3, nrListComplex4, ListArrayComplex4, mydataset, CreateASBFileFromApexXml_Result, SubLocs, bHavePhotos, mydataTableSouce, liAntPhotos, listPhotos, liAntPhotosSource).Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK Then
                                                                                    Return CreateASBFileFromApexXml_Result
                                                                                End If
                                                                            End If

                                                                            ' Photo list: count then one row per photo, covering
                                                                            ' the location or complex, inventory, sublocation
                                                                            ' and source photos and whatever
                                                                            ' GetComplexInformation left in the list.
                                                                            AddRowAPR(nrV04, listV04Array, liAntPhotos.ToString)
                                                                            If liAntPhotos > 0 Then
                                                                                For li As Integer = 1 To liAntPhotos
                                                                                    AddRowAPR(nrV04, listV04Array, listPhotos(li))
                                                                                Next
                                                                            End If
                                                                            ' Desk research records of Get11RecordDeskResearch
                                                                            ' as a count followed by the records, then a fixed 0
                                                                            ' and an empty row.
                                                                            AddRowAPR(nrV04, listV04Array, nrRecord11.ToString)
                                                                            If nrRecord11 > 0 Then
                                                                                For li As Integer = 1 To nrRecord11
                                                                                    AddRowAPR(nrV04, listV04Array, listArray11(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "YearOfConstruction", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "TechnicalRoom", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Cellar", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "TypeOfObject", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Function", ""))

                                                                            ' LimitedPurposeSublocationIndex uses the
                                                                            ' true-gives-1, else-0 rule; its description has
                                                                            ' line breaks turned into ##, and the import flag
                                                                            ' after it follows the same true-gives-1 rule.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "LimitedPurposeSublocationIndex", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "LimitedPurposeSublocationDescription", "").Replace(vbNewLine, "##"))

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "PreparedByEnriaImport", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            ' Limitation and exclusion records of
                                                                            ' Get13RecordLimitationExclusionDataV2, then the
                                                                            ' sample lines of ApexImportSamplesV2, each as a
                                                                            ' count followed by its records.
                                                                            AddRowAPR(nrV04, listV04Array, nrRecord13.ToString)
                                                                            If nrRecord13 > 0 Then
                                                                                For li As Integer = 1 To nrRecord13
                                                                                    AddRowAPR(nrV04, listV04Array, listArray13(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, nrListSub.ToString)
                                                                            If nrListSub > 0 Then
                                                                                For li As Integer = 1 To nrListSub
                                                                                    AddRowAPR(nrV04, listV04Array, listArraySub(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, "0")

                                                                            ' Five empty rows per sublocation, one group per
                                                                            ' merged entry.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                Next
                                                                            End If

                                                                            ' Per-source quantity block: seven rows per source
                                                                            ' in sublocation-then-source order.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "QuantityValue", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "QuantityDimension", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "QuantityNumber", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "BuildingSourceID", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "EnriaSourceID", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "SourceNumber", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Fixed progress step between the per-source blocks.
                                                                            If Not IsNothing(myVoortGang) Then
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If

                                                                            ' Two location rows per source for where its sample
                                                                            ' was taken.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "EnriaSublocationOfSample", ""))
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "EnriaLocationOfSampleInSublocation", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If


                                                                            ' BuildingType is split after its seventh character:
                                                                            ' the first seven go in one row and the rest in the
                                                                            ' next, so 1234567xyz gives 1234567 and xyz; seven
                                                                            ' characters or fewer are written whole with an
                                                                            ' empty row after.
                                                                            lsPlan = ""
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowLocation, "BuildingType", "")
                                                                            If lsPlan <> "" Then
                                                                                If lsPlan.Length > 7 Then
                                                                                    lsKeepdata = lsPlan.Substring(7)
                                                                                    lsPlan = lsPlan.Substring(0, 7)
                                                                                Else
                                                                                    lsPlan = lsPlan
                                                                                End If
                                                                            End If


                                                                            AddRowAPR(nrV04, listV04Array, lsPlan)
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ReasonForInventory", ""))

                                                                            ' Fixed progress step.
                                                                            If Not IsNothing(myVoortGang) Then
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If

                                                                            ' WorkedDestructive writes 1 for true and empty
                                                                            ' otherwise, followed by its remarks flattened with
                                                                            ' ##.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "WorkedDestructive", "")
                                                                                            If lsPlan.ToLower = "true" Then lsKeepdata = "1"
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "WorkedDestructiveRemarks", "").Replace(vbNewLine, "##"))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Order description and the inventory's additional
                                                                            ' research text, each flattened to one row with ##.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowOrder, "OrderDescription", "").Replace(vbNewLine, "##"))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "AdditionalResearch", "").Replace(vbNewLine, "##"))

                                                                            ' Each research or danger option writes 1 for true
                                                                            ' and 0 otherwise, placed directly after its text.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "AdditionalResearchOption", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "AdditionalAirResearch", "").Replace(vbNewLine, "##"))
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "AdditionalAirResearchOption", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "DangerousSituations", "").Replace(vbNewLine, "##"))

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "DangerousSituationsOption", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "AdviceShortTerms", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "AdviceLongTerms", "").Replace(vbNewLine, "##"))

                                                                            ' Extra-question records of
                                                                            ' Get16RecordExtraQuestionsV20 as a count and
                                                                            ' records, followed by report version, status,
                                                                            ' ceiling and number of floors.
                                                                            AddRowAPR(nrV04, listV04Array, nrtext16.ToString)
                                                                            If nrtext16 > 0 Then
                                                                                For li As Integer = 1 To nrtext16
                                                                                    AddRowAPR(nrV04, listV04Array, ListArraytext16(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ReportVersionNumber", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ReportStatus", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Ceiling", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "numberOfFloors", ""))
                                                                            ' One ContinuationApproach row per source.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "ContinuationApproach", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ReportReference", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "CadastralData", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "User", ""))

                                                                            ' Earlier research records of
                                                                            ' Get29RecordPrevOnderzoek: count then records.
                                                                            AddRowAPR(nrV04, listV04Array, nrRecord29.ToString)
                                                                            If nrRecord29 > 0 Then
                                                                                For li As Integer = 1 To nrRecord29
                                                                                    AddRowAPR(nrV04, listV04Array, listArray29(li))
                                                                                Next
                                                                            End If

                                                                            ' Field 2 of the desk research text, flattened,
                                                                            ' followed by one FunctionOfSource row per source
                                                                            ' and two fixed 0 rows.
                                                                            lsPlan = gRALVORIAGeneralDll.GetField(ListText11, 2)
                                                                            AddRowAPR(nrV04, listV04Array, lsPlan.Replace(vbNewLine, "##"))
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "FunctionOfSource", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            ' Materials data only when bCreateTempTable is set:
                                                                            ' ApexImportAnalysesData reads the analyses table
                                                                            ' and the sample lines and fills one list of keys
                                                                            ' and lines and a second list of lines, descriptions
                                                                            ' and research ids. Without the flag both counts
                                                                            ' stay 0.
                                                                            Dim nrMaterialsLines As Integer = 0
                                                                            Dim nrMaterialsLines5 As Integer = 0
                                                                            Dim listMaterialsKeys(nrMaterialsLines) As String
                                                                            Dim listMaterialsLines(nrMaterialsLines) As String
                                                                            Dim listMaterialsLines5(nrMaterialsLines5) As String
                                                                            Dim listMaterialsDescriptions5(nrMaterialsLines5) As String
                                                                            Dim listMaterialsResearchIds5(nrMaterialsLines5) As String
                                                                            If bCreateTempTable Then ApexImportAnalysesData(mydataTableAnalyses, nrListSub, listArraySub, nrMaterialsLines, listMaterialsKeys, listMaterialsLines, nrMaterialsLines5, listMaterialsLines5, listMaterialsDescriptions5, listMaterialsResearchIds5)

                                                                            ' Flag row: 1 when at least one materials line
                                                                            ' exists, else 0; only then follows a fixed block of
                                                                            ' 26 rows, so a reader must check the flag before
                                                                            ' skipping.
                                                                            lsData29 = "0"
                                                                            If nrMaterialsLines > 0 Then lsData29 = "1"
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)

                                                                            If nrMaterialsLines > 0 Then
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "0")
                                                                                AddRowAPR(nrV04, listV04Array, "0")
                                                                                AddRowAPR(nrV04, listV04Array, "automatically created")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "1")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                            End If
                                                                            ' Materials lines: count, then 26 rows per line with
                                                                            ' the line text first, 1 second and the key fifth.
                                                                            AddRowAPR(nrV04, listV04Array, nrMaterialsLines.ToString)

                                                                            If nrMaterialsLines > 0 Then
                                                                                For liLine As Integer = 1 To nrMaterialsLines
                                                                                    AddRowAPR(nrV04, listV04Array, listMaterialsLines(liLine))
                                                                                    AddRowAPR(nrV04, listV04Array, "1")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, listMaterialsKeys(liLine))
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                Next
                                                                            End If


                                                                            ' Second materials list: count, then 21 rows per
                                                                            ' entry starting with its 1-based position, the
                                                                            ' line, the description and the research id.
                                                                            AddRowAPR(nrV04, listV04Array, nrMaterialsLines5.ToString)
                                                                            If nrMaterialsLines5 > 0 Then
                                                                                For liLine As Integer = 1 To nrMaterialsLines5
                                                                                    AddRowAPR(nrV04, listV04Array, liLine.ToString)
                                                                                    AddRowAPR(nrV04, listV04Array, listMaterialsLines5(liLine))
                                                                                    AddRowAPR(nrV04, listV04Array, listMaterialsDescriptions5(liLine))
                                                                                    AddRowAPR(nrV04, listV04Array, listMaterialsResearchIds5(liLine))
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                    AddRowAPR(nrV04, listV04Array, "")
                                                                                Next
                                                                            End If

                                                                            ' Fixed progress step before the
                                                                            ' technical-installation rows.
                                                                            If Not IsNothing(myVoortGang) Then
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If
                                                                            ' Per source: technical installation flag, 1 for
                                                                            ' true and empty otherwise, then the source's year
                                                                            ' of construction.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            'sources
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "ConcernsTechnicalInstallation", "")
                                                                                            If lsPlan.ToLower = "true" Then lsKeepdata = "1"
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "YearOfConstruction", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' TA list of ApexImportSamplesV2 as a count and
                                                                            ' entries, then the complex code and the
                                                                            ' NotificationCIPrepared flag with the true-gives-1,
                                                                            ' else-0 rule.
                                                                            AddRowAPR(nrV04, listV04Array, nrlistTA.ToString)
                                                                            If nrlistTA > 0 Then
                                                                                For li As Integer = 1 To nrlistTA
                                                                                    AddRowAPR(nrV04, listV04Array, listArrayTA(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Complexcode", ""))
                                                                            lsData29 = GetData(drRowInventory, "NotificationCIPrepared", "")
                                                                            If lsData29.ToString.ToLower = "true" Then
                                                                                lsData29 = "1"
                                                                            Else
                                                                                lsData29 = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsData29)

                                                                            ' A fixed 3 precedes the per-source inside/outside
                                                                            ' rows, which write 1 for Inside, 2 for Outside in
                                                                            ' any case, and empty otherwise.
                                                                            AddRowAPR(nrV04, listV04Array, "3")
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "InsideOutsideRemediation", "")
                                                                                            If lsPlan.ToLower = "Inside".ToLower Then
                                                                                                lsKeepdata = "1"
                                                                                            ElseIf lsPlan.ToLower = "Outside".ToLower Then
                                                                                                lsKeepdata = "2"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Intechnium flag per source: 1 for true, else
                                                                            ' empty.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "Intechnium", "")
                                                                                            If lsPlan.ToLower = "true" Then lsKeepdata = "1"
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' LAVS row fields: case number upper-cased, status
                                                                            ' with 0 as GetData's default, four dates, then the
                                                                            ' message count and the 41 records built earlier,
                                                                            ' then the report.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "CaseNumber", "").ToUpper)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "Status", "0"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "DateOfAcceptance", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "DateOfNotificationCI", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "DateOfExport", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "DateOfEndDelivery", ""))
                                                                            AddRowAPR(nrV04, listV04Array, nrRecordLAVSMessages.ToString)
                                                                            If nrRecordLAVSMessages > 0 Then
                                                                                For liL As Integer = 1 To nrRecordLAVSMessages
                                                                                    AddRowAPR(nrV04, listV04Array, ListArrayLAVSMessages(liL))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "Report", ""))
                                                                            ' One ReasonNoSampling row per source, flattened,
                                                                            ' then one empty row per source.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "ReasonNoSampling", "").Replace(vbNewLine, "##"))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Fixed progress step before the destructive work
                                                                            ' fields.
                                                                            If Not IsNothing(myVoortGang) Then
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If

                                                                            ' Destructive work flags use the true-gives-1,
                                                                            ' else-0 rule around their remarks, followed by
                                                                            ' fixed rows, the second reader and the surface
                                                                            ' inspection flag.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "DestructiveWorkAllowed", "")
                                                                            If lsPlan.ToString.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "DestructiveWorkRemarks", "").Replace(vbNewLine, "##"))

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "DestructiveWorkDone", "")
                                                                            If lsPlan.ToString.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "SecondReader", ""))

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowInventory, "SurfaceInspection", "")
                                                                            If lsPlan.ToString.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                            ' Per source: the risk assessment flag, 1 for true
                                                                            ' and empty otherwise, and the proposal approach
                                                                            ' flattened.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RiskAssessment", "")
                                                                                            If lsPlan.ToLower = "true" Then
                                                                                                lsKeepdata = "1"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "ProposalApproach", "").Replace(vbNewLine, "##"))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If


                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")

                                                                            ' RA list of Get13RecordLimitationExclusionDataV2 as
                                                                            ' count and entries, followed by two fixed 0 rows.
                                                                            AddRowAPR(nrV04, listV04Array, nrlistRA.ToString)
                                                                            If nrlistRA > 0 Then
                                                                                For li As Integer = 1 To nrlistRA
                                                                                    AddRowAPR(nrV04, listV04Array, listArrayRA(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            AddRowAPR(nrV04, listV04Array, "0")
                                                                            ' Floor rows interleave levels: each sublocation row
                                                                            ' is followed by the rows of its own sources, unlike
                                                                            ' the blocks that list sources only; the Barcode
                                                                            ' block below uses the same interleaving.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "Floor", ""))
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Floor", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "Barcode", ""))
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSources(liSource), "Barcode", ""))
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                            ' Remediation verification fields of the
                                                                            ' VerificationOfRemoval row chosen earlier.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "DateStart", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "DateEnd", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "TimeStart", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "TimeEnd", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationCompany", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationHandbookCode", ""))
                                                                            AddRowAPR(nrV04, listV04Array, "")

                                                                            ' DocumentsApproved, SafetyPrecautions and
                                                                            ' RemediationOK write 0 only for false and 1
                                                                            ' otherwise, so an empty value writes 1.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "DocumentsApproved", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationExplanation", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "DocumentsRemarks", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "SafetyPrecautionsRemarks", "").Replace(vbNewLine, "##"))

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "SafetyPrecautions", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationEndConclusion", "").Replace(vbNewLine, "##"))

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "RemediationOK", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            ' Four verification rows per source;
                                                                            ' RemediationResidue is the one among them where an
                                                                            ' empty value writes 0, since it uses the
                                                                            ' true-gives-1 rule.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationAsbestosRemovedCompletely", "")
                                                                                            If lsPlan.ToLower = "false" Then
                                                                                                lsKeepdata = "0"
                                                                                            Else
                                                                                                lsKeepdata = "1"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationResidue", "")
                                                                                            If lsPlan.ToLower = "true" Then
                                                                                                lsKeepdata = "1"
                                                                                            Else
                                                                                                lsKeepdata = "0"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationOK", "")
                                                                                            If lsPlan.ToLower = "false" Then
                                                                                                lsKeepdata = "0"
                                                                                            Else
                                                                                                lsKeepdata = "1"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationExplanation", "").Replace(vbNewLine, "##")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                            ' Remediation company details, risk class and
                                                                            ' weather, each flattened with ##.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationCompanyAddress", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationCompanyTown", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationCompanyContact", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationRiskclass", "").Replace(vbNewLine, "##"))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "Weather", "").Replace(vbNewLine, "##"))

                                                                            lsKeepdata = ""
                                                                            ' SiteReleasedByDTA follows the false-gives-0 rule
                                                                            ' and DemolitionNotificationAvailable the
                                                                            ' true-gives-1 rule.
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "SiteReleasedByDTA", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "DemolitionNotificationAvailable", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            Else
                                                                                lsKeepdata = "0"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, "")

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationHandbookRemarks", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "ConclusionSummary", "").Replace(vbNewLine, "##"))
                                                                            ' BInvestigationDisable0Option is written raw; then
                                                                            ' one AddToLAVS row per source, with 1 as GetData's
                                                                            ' default.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "BInvestigationDisable0Option", ""))
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "AddToLAVS", "1")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Planning fields and CI notification texts of the
                                                                            ' inventory, the texts flattened with ##.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "PlanningStartDate", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "PlanningStartTime", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "PlanningEndDate", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "PlanningEndTime", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "PlanningInspectors", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "NotificationCIObject", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "NotificationCIOther", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "NotificationCIConditionsOfAccess", "").Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "NotificationCICalamities", "").Replace(vbNewLine, "##"))

                                                                            ' Three more verification flags with the
                                                                            ' false-gives-0 rule; lsKeepdata is set in both
                                                                            ' branches, so no reset is needed before them.
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "DecontaminationUnit", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "Marks", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "StorageOfWaste", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            ' Second list of Get29RecordPrevOnderzoek: count and
                                                                            ' records.
                                                                            AddRowAPR(nrV04, listV04Array, nrRecord6.ToString)
                                                                            If nrRecord6 > 0 Then
                                                                                For li As Integer = 1 To nrRecord6
                                                                                    AddRowAPR(nrV04, listV04Array, listArray6(li))
                                                                                Next
                                                                            End If


                                                                            AddRowAPR(nrV04, listV04Array, nrlistBackfill.ToString)
                                                                            If nrlistBackfill > 0 Then
                                                                                For li As Integer = 1 To nrlistBackfill
                                                                                    AddRowAPR(nrV04, listV04Array, listArrayBackfill(li))
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, nrlistMonitoring.ToString)
                                                                            If nrlistMonitoring > 0 Then
                                                                                For li As Integer = 1 To nrlistMonitoring
                                                                                    AddRowAPR(nrV04, listV04Array, listArrayMonitoring(li))
                                                                                Next
                                                                            End If
                                                                            ' WorkPlanInAccordance follows the false-gives-0
                                                                            ' rule; temperature, situation and not-inspected
                                                                            ' items are written raw.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "AreaInspectedSite", ""))
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "WorkPlanInAccordance", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "WeatherTemperature", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationSituation", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowVerificationOfRemoval, "RemediationNotInspectedItems", ""))

                                                                            ' Per source: RemediationAdjacentPartsOK writes 1
                                                                            ' unless false, RemediationUnderlyingPartsOK writes
                                                                            ' 1 only for true.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationAdjacentPartsOK", "")
                                                                                            If lsPlan.ToLower = "false" Then
                                                                                                lsKeepdata = "0"
                                                                                            Else
                                                                                                lsKeepdata = "1"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                                            lsKeepdata = ""
                                                                                            lsPlan = GetData(SubLocs(liSubLoc).drRowSources(liSource), "RemediationUnderlyingPartsOK", "")
                                                                                            If lsPlan.ToLower = "true" Then
                                                                                                lsKeepdata = "1"
                                                                                            Else
                                                                                                lsKeepdata = "0"
                                                                                            End If
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' SC530Certificate and DTAOnSiteDuringInspection
                                                                            ' follow the false-gives-0 rule, then a fixed 0.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "SC530Certificate", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "DTAOnSiteDuringInspection", "")
                                                                            If lsPlan.ToLower = "false" Then
                                                                                lsKeepdata = "0"
                                                                            Else
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            AddRowAPR(nrV04, listV04Array, "0")


                                                                            ' Complex section: for a non-complex file an empty
                                                                            ' address row and three 0 counts, for a complex the
                                                                            ' address and three counted lists of
                                                                            ' GetComplexInformation; both shapes are an address
                                                                            ' row followed by three counts, each with its
                                                                            ' entries.
                                                                            If Not lbIsComplex Then
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                                AddRowAPR(nrV04, listV04Array, "0")
                                                                                AddRowAPR(nrV04, listV04Array, "0")
                                                                                AddRowAPR(nrV04, listV04Array, "0")
                                                                            Else
                                                                                AddRowAPR(nrV04, listV04Array, lsComplexAdress)
                                                                                AddRowAPR(nrV04, listV04Array, nrListComplex2.ToString)
                                                                                If nrListComplex2 > 0 Then
                                                                                    For li As Integer = 1 To nrListComplex2
                                                                                        AddRowAPR(nrV04, listV04Array, ListArrayComplex2(li))
                                                                                    Next
                                                                                End If
                                                                                AddRowAPR(nrV04, listV04Array, nrListComplex3.ToString)
                                                                                If nrListComplex3 > 0 Then
                                                                                    For li As Integer = 1 To nrListComplex3
                                                                                        AddRowAPR(nrV04, listV04Array, ListArrayComplex3(li))
                                                                                    Next
                                                                                End If
                                                                                AddRowAPR(nrV04, listV04Array, nrListComplex4.ToString)
                                                                                If nrListComplex4 > 0 Then
                                                                                    For li As Integer = 1 To nrListComplex4
                                                                                        AddRowAPR(nrV04, listV04Array, ListArrayComplex4(li))
                                                                                    Next
                                                                                End If
                                                                            End If

                                                                            lsPlan = GetData(drRowInventory, "TypeOfInventoryUniqueID", "")
                                                                            AddRowAPR(nrV04, listV04Array, lsPlan)

                                                                            ' Pre-2017 inventories get an empty row; otherwise 1
                                                                            ' for a complex and 0 for other files.
                                                                            lsKeepdata = ""
                                                                            lsPlan = GetData(drRowVerificationOfRemoval, "TypeOfInventoryPre2017", "")
                                                                            If lsPlan.ToLower = "true" Then
                                                                                lsKeepdata = "1"
                                                                            End If
                                                                            If lsKeepdata = "1" Then
                                                                                AddRowAPR(nrV04, listV04Array, "")
                                                                            Else
                                                                                If lbIsComplex Then
                                                                                    AddRowAPR(nrV04, listV04Array, "1")
                                                                                Else
                                                                                    AddRowAPR(nrV04, listV04Array, "0")
                                                                                End If
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Number", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Letter", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "Addition", ""))

                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            AddRowAPR(nrV04, listV04Array, "")
                                                                            ' Fields of the 53 record are copied in the order 8,
                                                                            ' 10, 9, 2 to 7 and, after the short codes, 11; the
                                                                            ' text fields among them are flattened with ##.
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 8).Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 10).Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 9).Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 2))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 3).Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 4))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 5).Replace(vbNewLine, "##"))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 6))
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 7).Replace(vbNewLine, "##"))

                                                                            ' ShortCode is interleaved like Floor: the
                                                                            ' sublocation row, then the rows of its sources.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    AddRowAPR(nrV04, listV04Array, GetData(SubLocs(liSubLoc).drRowSublocation, "ShortCode", ""))
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "ShortCode", "")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                            AddRowAPR(nrV04, listV04Array, gRALVORIAGeneralDll.GetField(lsFieldsWithInfo, 11).Replace(vbNewLine, "##"))

                                                                            ' Per source: the proposal demarcation area
                                                                            ' flattened, then a separate per-source block with
                                                                            ' the quantity method.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "ProposalDemarcationArea", "").Replace(vbNewLine, "##")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "QuantityMethodOfDetermining", "")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' PROJECTDRAWINGS documents as count and entries,
                                                                            ' written as returned without the {PROJDIR} prefix,
                                                                            ' then a fixed 0.
                                                                            nrDocuments = 0
                                                                            ReDim listDocuments(nrDocuments)
                                                                            If bHaveDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, lsInspectionCode, mydataTableDocuments, nrDocuments, listDocuments, "PROJECTDRAWINGS", "")
                                                                            AddRowAPR(nrV04, listV04Array, nrDocuments.ToString)
                                                                            If nrDocuments > 0 Then
                                                                                For li As Integer = 1 To nrDocuments
                                                                                    AddRowAPR(nrV04, listV04Array, listDocuments(li))
                                                                                Next
                                                                            End If

                                                                            AddRowAPR(nrV04, listV04Array, "0")

                                                                            ' VisualFindings, one row per sublocation only.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    lsKeepdata = ""
                                                                                    lsKeepdata = GetData(SubLocs(liSubLoc).drRowSublocation, "VisualFindings", "")
                                                                                    AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                Next
                                                                            End If


                                                                            ' NEN2991 writes 1 for true or the text 1 and 0
                                                                            ' otherwise; ExtraFieldsComplexAddresses below
                                                                            ' follows the same rule.
                                                                            lsKeepdata = GetData(drRowInventory, "NEN2991", "0")
                                                                            If lsKeepdata.ToLower = "true" Then lsKeepdata = "1"
                                                                            If lsKeepdata <> "1" Then lsKeepdata = "0"
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            ' User address fields of the location and the
                                                                            ' previous inventory summary, flattened, then the
                                                                            ' general inspection time.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "UserAddress", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "UserAddressZipCode", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "UserAddressPlace", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLocation, "PreviousInventorySummary", "").Replace(vbNewLine, "##"))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "InspectionTimeGeneral", ""))

                                                                            ' VisualFindingsPotentialRisk, one row per
                                                                            ' sublocation, followed by two empty rows.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    lsKeepdata = ""
                                                                                    lsKeepdata = GetData(SubLocs(liSubLoc).drRowSublocation, "VisualFindingsPotentialRisk", "")
                                                                                    AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                Next
                                                                            End If


                                                                            lsKeepdata = ""
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            ' Inventory GUID and report, then the LAVS project
                                                                            ' code and activation code.
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "GUID", ""))
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "Report", ""))


                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "ProjectCode", ""))

                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowLAVS, "ActivationCode", ""))

                                                                            ' ExportToComplexModule keeps only the exact text 1;
                                                                            ' any other value, true included, writes 0.
                                                                            lsKeepdata = GetData(drRowLAVS, "ExportToComplexModule", "0")
                                                                            If lsKeepdata <> "1" Then lsKeepdata = "0"

                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)

                                                                            ' Two rows per sublocation for the two minimum
                                                                            ' sample numbers, each with 0 as GetData's default.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    lsKeepdata = ""
                                                                                    lsKeepdata = GetData(SubLocs(liSubLoc).drRowSublocation, "MinimumNumberAirSamples", "0")
                                                                                    AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                    lsKeepdata = ""
                                                                                    lsKeepdata = GetData(SubLocs(liSubLoc).drRowSublocation, "MinimumNumberKleefSamples", "0")

                                                                                    AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                Next
                                                                            End If

                                                                            ' StatusInComplex, one row per source.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "StatusInComplex", "")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If


                                                                            lsKeepdata = GetData(drRowInventory, "ExtraFieldsComplexAddresses", "0")
                                                                            If lsKeepdata.ToLower = "true" Then lsKeepdata = "1"
                                                                            If lsKeepdata <> "1" Then lsKeepdata = "0"
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)


                                                                            ' One raw row per source, then two fixed 0 rows and
                                                                            ' the planning calamity field.
                                                                            If nrSubLocs2 > 0 Then
                                                                                For liSubLoc As Integer = 1 To nrSubLocs2
                                                                                    If listnrSources(liSubLoc) > 0 Then
                                                                                        For liSource As Integer = 1 To listnrSources(liSubLoc)
                                                                                            lsKeepdata = ""
                                                                                            lsKeepdata = GetData(SubLocs(liSubLoc).drRowSources(liSource), "WaardeGebruiktVoorBRLRisicobeoordeling", "")
                                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            lsKeepdata = "0"
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            lsKeepdata = "0"
                                                                            AddRowAPR(nrV04, listV04Array, lsKeepdata)
                                                                            AddRowAPR(nrV04, listV04Array, GetData(drRowInventory, "PlanningCalamity", ""))

                                                                            ' Last progress step, before the file is written.
                                                                            If Not IsNothing(myVoortGang) Then
                                                                                liCountFile = liCountFile + 1
                                                                                myVoortGang.Visible = True
                                                                                myVoortGang.ProgressBarValue = liCountFile
                                                                                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                                                                            End If

                                                                            ' writing finished
                                                                            If PathToSave <> "" Then gsDirReceivedFilesBeforeProcessing = PathToSave
                                                                            ' The file goes to
                                                                            ' gsDirReceivedFilesBeforeProcessing, which a
                                                                            ' non-empty PathToSave has just overwritten for this
                                                                            ' and every later call; it is joined to the file
                                                                            ' name with no separator added, so it has to end in
                                                                            ' one. FreeFile supplies an unused file number for
                                                                            ' the VB file functions.
                                                                            Dim liFile As Integer
                                                                            liFile = FreeFile()
                                                                            Dim liError As Integer = 0
                                                                            Try
                                                                                ' The project code must be a bare file name, which
                                                                                ' Path.GetFileName returns unchanged: P123 passes
                                                                                ' and gives P123.apr, while sub\P123 gives P123 and
                                                                                ' is refused.
                                                                                If lsProjectCode <> System.IO.Path.GetFileName(lsProjectCode) Then
                                                                                    liError = 1
                                                                                Else
                                                                                    ' OpenMode.Output creates the file or empties an
                                                                                    ' existing one, so a rerun for the same project code
                                                                                    ' replaces the earlier file.
                                                                                    FileOpen(liFile, gsDirReceivedFilesBeforeProcessing & lsProjectCode & ".apr", OpenMode.Output, OpenAccess.Write)
                                                                                End If
                                                                            Catch ex As Exception
                                                                                liError = 1
                                                                            End Try
                                                                            ' Nothing is written when the name was refused or
                                                                            ' the open failed, and the caller receives
                                                                            ' FileCouldNotBeCreated.
                                                                            If liError = 1 Then CreateASBFileFromApexXml_Result.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated
                                                                            ' Rows are printed from index 1 to nrV04, each
                                                                            ' followed by a line break, and a Nothing entry is
                                                                            ' written as an empty line; the file number is then
                                                                            ' released with FileClose.
                                                                            If liError = 0 Then
                                                                                If nrV04 > 0 Then
                                                                                    For li As Integer = 1 To nrV04
                                                                                        If IsNothing(listV04Array(li)) Then listV04Array(li) = ""
                                                                                        PrintLine(liFile, listV04Array(li))
                                                                                    Next
                                                                                End If
                                                                                FileClose(liFile)
                                                                            End If

                                                                            Return CreateASBFileFromApexXml_Result
                                                                        End If

                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

#End Region

#End Region

End Module

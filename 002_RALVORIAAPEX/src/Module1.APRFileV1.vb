' Converts one inventory XML export into a line-based .apr text file named after the project code.
' CreateAPRFileFromApexXmlSubV1 first has CreateAPRASBFileFromApexXmlPrepare load the XML into a
' DataSet and hand back the photo, sample, analysis and document tables with their import flags.
' It then picks the project, inventory, client, owner, location and related rows, and gathers list
' records through the Module2 helpers and the ApexImport routines. Each output value is appended
' in a fixed order to one 1-based string array through AddRowAPR, so a line's meaning comes from
' its position, not from a label. Only after the array is complete is the file opened, with
' IsInsideBaseFolder checking that the target stays under the receive folder, and every entry is
' then written with PrintLine.
Imports System.IO
Imports RALVORIA.General.General
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Threading.Thread
Imports ICSharpCode.SharpZipLib.Zip.ZipFile
Imports ICSharpCode.SharpZipLib.Core.FileSystemScanner
Imports RALVORIA.APEX.RALVORIA_ApeX_Functions

Partial Module Module1

    ''' <summary>
    ''' Returns a result whose Code stays OK unless preparation, a table lookup, a Module2 helper or
    ''' the file creation fails. Failures before the write step return at once and write no file.
    ''' When myVoortGang is supplied and the run completes, liCountFile grows by 22: 13 single steps
    ''' plus a block that always adds 9 around the sublocation loop. The caller sees this through
    ''' ByRef and can size its bar from it. lsFileToConvert is only passed on to the preparation
    ''' step.
    ''' </summary>
    Public Function CreateAPRFileFromApexXmlSubV1(ByVal lsFileToConvert As String, ByVal myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct, ByRef liCountFile As Integer, ByRef frmTcpVoortgang As TcpVoortgang) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        '*****************************************************************************************************************
        '***
        '***    Doel: Maakt een APR bestand aan op basis van de XML inventaris
        '***
        '***************************************************************************************************************************************
        Dim myAPRDataset As DataSet = Nothing
        Dim mySubLocationTable, myAnalyseDataTable, myDocumentsTable, myThirdPartiesTable, myLavsTable, myOrderTable, myClientTable As DataTable
        Dim myOwnerTable, myProjectTable, myInventoryTable, mySourceTable, myLocationTable, myPhotoTable As DataTable
        ' sID, sName and sText are scratch values. They are reused by every lookup loop and flag
        ' conversion below, so each use assigns them again before reading.
        Dim sID As String
        Dim myVerificationOfRemovalTable As DataTable = Nothing
        Dim myVerificationOfRemovalRow As DataRow = Nothing
        ' Row variables start as the row OpenTable hands back, and several are then replaced by
        ' the first row tied to the current inventory or location. GetData is later called on each
        ' of them whether or not a match was found.
        Dim myRow, myClientRow, myThirdPartiesRow, myLavsRow, mySourceRow, myOrderRow, myOwnerRow, myInventoryRow, myProjectRow, myLocationRow As DataRow
        Dim myProjectId, sProjNumber, sName, mySublocationItemId As String
        Dim sLavs_Id As String = Nothing
        Dim mySourceId As String
        ' Each list below is a counter plus an array. ReDim to the counter 0 leaves only slot 0,
        ' which is never written out. The lists are read back from index 1 through the counter, so
        ' the filling routines are expected to raise the counter and store at that index.
        Dim numberOfPhotos As Integer = 0
        Dim photos() As String
        Dim liTotFoto As Integer = 0
        Dim numberOfSamples As Integer = 0
        Dim mySamples() As String
        Dim lNgSamplePage As Integer = 0
        Dim sSamplePage() As String
        Dim numberOfSourceMaterials As Integer = 0
        Dim arraySourceMaterials() As String
        Dim lNgLavsMessages As Integer = 0
        Dim sLavsMessages() As String
        ' These flags are set by the preparation step and decide whether photos, documents,
        ' analyses and bulk samples are imported at all. When a flag is false, the related list
        ' stays at count 0, and only a single 0 count line is written for that section.
        Dim lImportFotos As Boolean = False
        Dim lImportDocuments As Boolean = False
        Dim lImportAnalyses As Boolean = False
        Dim myBulkSample As Boolean
        Dim myDtSampleTable As DataTable = Nothing
        Dim sText As String
        Dim myCountSourcesPerSubLocation As Integer
        Dim liNumberDoc As Integer = 0
        Dim sNameDoc() As String
        Dim lNgDocu As Integer = 0
        Dim sNmDocu() As String
        Dim lNgPTE As Integer = 0
        ' sNmDocu and sPteNmTe each get one slot, and their counters stay 0 in this method. Their
        ' sections near the end therefore each write a single 0 line and no entries.
        sNmDocu = New String(lNgDocu) {}
        Dim sPteNmTe(lNgPTE) As String
        ' myError is the one result object. It is handed to every helper and returned as it stands
        ' when a helper reports failure. Starting it at OK with an empty message means a run
        ' without failures returns exactly that.
        Dim myError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        myError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK
        myError.Message = ""
        ' Give each list its slot 0 before any routine appends to it; a routine that appends with
        ' ReDim Preserve needs an existing array.
        ReDim photos(numberOfPhotos)
        ReDim sSamplePage(lNgSamplePage)
        ReDim arraySourceMaterials(numberOfSourceMaterials)
        ReDim mySamples(numberOfSamples)
        '*************** verhoog de voortgangsbalk als die er is.
        If Not (IsNothing(myVoortGang)) Then
            ' Each progress point repeats the same four steps: raise the caller's counter, make
            ' the bar visible, set its value, and let UpdateVoortgang redraw it with the optional
            ' form. This first point runs before anything is read, so even a failed preparation
            ' has moved the counter by one.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' sInventoryId links the inventory to its client, third-party, LAVS, removal-check and
        ' sublocation rows, and to its photos and documents.
        Dim sInventoryId, sInvApex_Id, honing_id As String
        Dim myLAVSMessagesTable As DataTable = Nothing
        Dim myLAVSMessagesRow As DataRow = Nothing
        Dim myDeskResearch() As String
        Dim numberOfDeskResearch As Integer
        ' Get11RecordDeskResearch fills myGetPrevPlace and myMaxPrevPlace as field-separated
        ' records that are read later with GetField. myMaxPrevPlace supplies several fields of the
        ' general section, and myGetPrevPlace supplies field 2 of a later line.
        Dim myGetPrevPlace, myMaxPrevPlace, myQuestionMarks1 As String
        Dim myLimitations() As String
        Dim numberOfLimitations As Integer
        Dim mySubLocations() As DataRow
        Dim lNgSubLocations As Integer
        Dim myFoundSource As Boolean
        Dim mySourceRows() As DataRow
        Dim lNgSourceLocations As Integer
        Dim sLocationId As String
        Dim myPrevPlace() As String
        Dim numberOfPrevPlace, numberOfAheritence As Integer
        Dim myAheritence() As String
        ' This counts the lines appended so far. AddRowAPR takes it together with the array, and
        ' the write step prints entries 1 through this count, one PrintLine each.
        Dim countForCallAddRowAPR As Integer = 0
        Dim myArray() As String
        Dim myString1, mySubLocation_id As String
        Dim myNumberOfSubLocations As Integer
        Dim myCodeSubLocation() As String
        ' Holds, per sublocation, how many source rows carry its SubLocation_ID. Every later
        ' per-source loop skips sublocations whose count is 0.
        Dim myNumberOfSourcesPerSubLocation() As Integer
        ' myCounterPerSubLocationId is a running sequence number shared by sublocations and their
        ' sources. It tags photos and samples, and it is written out again later as a numbering
        ' list.
        Dim myCounterPerSubLocationId, myCounterSubLocations, lNgAnalyseSamples As Integer
        Dim myAnalyseSampleCodes(), myAnalyseSampleIds() As String
        Dim lNgAnalyseRecords As Integer
        Dim myAnalyseRecords1(), myAnalyseRecords2(), myAnalyseRecords3() As String
        ' FileOutputAPR is the VB file number taken from FreeFile. Result_APR is 0 when the file
        ' was opened, and 1 when the path check or FileOpen failed.
        Dim FileOutputAPR, Result_APR As Integer
        Dim myCounter, myCounter2 As Integer
        Dim sTextAnders, myControleMethode As String

        ' Preparation loads the XML into myAPRDataset and returns the photo, sample, analysis and
        ' document tables and the import flags. Any non-zero code ends the conversion before a
        ' single row is read, returning the error the preparation filled in.
        If CreateAPRASBFileFromApexXmlPrepare(lsFileToConvert, myAPRDataset, myPhotoTable, myDtSampleTable, myAnalyseDataTable, lImportAnalyses, myDocumentsTable, lImportDocuments, lImportFotos, myBulkSample, myError).Code <> 0 Then Return myError

        ' Second progress step, taken once the dataset is loaded.
        If Not (IsNothing(myVoortGang)) Then
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        sProjNumber = ""
        myProjectId = "0|"
        ' The project row supplies Projectcode, which later becomes the output file name. A
        ' missing or empty code therefore stops the run with NoProjectCodeField, and nothing
        ' further is read.
        If OpenTable(myAPRDataset, myProjectTable, "Project", "1", myProjectRow, 0, myError) = False Then Return myError
        sProjNumber = gRALVORIAGeneralDll.GetDataField("Projectcode", myProjectRow)
        ' The IsNothing test comes first, so a Nothing result and an empty string are both treated
        ' as a missing project code.
        If IsNothing(sProjNumber) OrElse sProjNumber = "" Then
            ' The message box appears only when gbShowMessage is set, so unattended runs report
            ' the problem only through the result code and the optional log line.
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(29, gsTranslationAPEX(29), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            myError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.NoProjectCodeField
            myError.Message = ""
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & CInt(myError.Code) & " " & myError.Message)
            Return myError
        End If

        ' The inventory row supplies the id that ties all per-inventory tables to this export. Its
        ' APEX_Id and ID fields are read here as well.
        If OpenTable(myAPRDataset, myInventoryTable, gsNameInventoryTable, "1", myInventoryRow, 0, myError) = False Then Return myError
        sInventoryId = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, myInventoryRow)
        sInvApex_Id = gRALVORIAGeneralDll.GetDataField("APEX_Id", myInventoryRow)
        honing_id = gRALVORIAGeneralDll.GetDataField("ID", myInventoryRow)
        If OpenTable(myAPRDataset, myOrderTable, "Order", "0", myOrderRow, 0, myError) = False Then Return myError
        If OpenTable(myAPRDataset, myClientTable, "Client", "0", myClientRow, 0, myError) = False Then Return myError
        'Bepaal nu de juiste opdrachtgever
        If Not (IsNothing(myClientTable)) AndAlso Not (IsNothing(myClientRow)) AndAlso myClientTable.Rows.Count > 0 Then
            For myCounter = 1 To myClientTable.Rows.Count
                myRow = myClientTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, myRow)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                ' Both conditions are needed: a matching id with a blank name is passed over, so a
                ' later row with the same id and a real name wins.
                If sID = sInventoryId AndAlso sName.Trim <> "" Then
                    ' Dit is een goede
                    myClientRow = myRow
                    Exit For   ' We hebben een goede aangetroffen dus we stoppen met zoeken
                End If
            Next
        End If
        If OpenTable(myAPRDataset, myThirdPartiesTable, "ThirdParties", "0", myThirdPartiesRow, 0, myError) = False Then Return myError
        ' Same first-match rule as for the client. The chosen row feeds the six third-party lines
        ' of the general section.
        If Not (IsNothing(myThirdPartiesTable)) AndAlso Not (IsNothing(myThirdPartiesRow)) AndAlso myThirdPartiesTable.Rows.Count > 0 Then
            For myCounter = 1 To myThirdPartiesTable.Rows.Count
                myRow = myThirdPartiesTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, myRow)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                If sID = sInventoryId AndAlso sName.Trim <> "" Then
                    myThirdPartiesRow = myRow
                    Exit For
                End If
            Next
        End If

        'Find correct LAVS
        If OpenTable(myAPRDataset, myLavsTable, "LAVS", "0", myLavsRow, 0, myError) = False Then Return myError
        ' Same first-match rule. sLavs_Id is only assigned when a row matches, and it then selects
        ' which LAVS messages are exported.
        If Not (IsNothing(myLavsTable)) AndAlso Not (IsNothing(myLavsRow)) AndAlso myLavsTable.Rows.Count > 0 Then
            For myCounter = 1 To myLavsTable.Rows.Count
                myRow = myLavsTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, myRow)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                If sID = sInventoryId AndAlso sName.Trim <> "" Then
                    myLavsRow = myRow
                    sLavs_Id = gRALVORIAGeneralDll.GetDataField("LAVS_Id", myRow)
                    Exit For
                End If
            Next
        End If

        ' Reset the message list to its slot 0; each matching message adds one entry.
        ReDim sLavsMessages(lNgLavsMessages)

        If OpenTable(myAPRDataset, myLAVSMessagesTable, "LAVSMessages", "0", myLAVSMessagesRow, 0, myError) = False Then Return myError
        ' Each LAVSMessages row whose LAVS_Id equals sLavs_Id becomes one record that starts with
        ' the fixed prefix 41|, with fields 2 to 9 set from the message columns in this order.
        If Not (IsNothing(myLAVSMessagesTable)) AndAlso Not (IsNothing(myLAVSMessagesRow)) AndAlso myLAVSMessagesTable.Rows.Count > 0 Then
            For myCounter = 1 To myLAVSMessagesTable.Rows.Count
                myRow = myLAVSMessagesTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField("LAVS_Id", myRow)
                If sID = sLavs_Id Then
                    lNgLavsMessages = lNgLavsMessages + 1
                    ' The array grows by one slot per message, so after n matches the entries sit
                    ' at 1..n and lNgLavsMessages equals n.
                    ReDim Preserve sLavsMessages(lNgLavsMessages)
                    sLavsMessages(lNgLavsMessages) = "41|"
                    ' Line breaks are replaced by ## in every field, so a message stays on one
                    ' output line. Without this, a multi-line Action or Result would spread one
                    ' record over several printed lines.
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 2, gRALVORIAGeneralDll.GetDataField("Action", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 3, gRALVORIAGeneralDll.GetDataField("Result", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 4, gRALVORIAGeneralDll.GetDataField("ResultOfMessage", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 5, gRALVORIAGeneralDll.GetDataField("Status", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 6, gRALVORIAGeneralDll.GetDataField("IDOfMessage", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 7, gRALVORIAGeneralDll.GetDataField("DateSent", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 8, gRALVORIAGeneralDll.GetDataField("IDOfNotification", myRow).Replace(vbCrLf, "##"))
                    gRALVORIAGeneralDll.SetField(sLavsMessages(lNgLavsMessages), 9, gRALVORIAGeneralDll.GetDataField("ActionDescription", myRow).Replace(vbCrLf, "##"))
                End If
            Next
        End If

        If OpenTable(myAPRDataset, myVerificationOfRemovalTable, "VerificationOfRemoval", "0", myVerificationOfRemovalRow, 0, myError) = False Then Return myError
        ' Same first-match rule. The removal-check row feeds the end-check section near the end of
        ' the file.
        If Not (IsNothing(myVerificationOfRemovalTable)) AndAlso Not (IsNothing(myVerificationOfRemovalRow)) AndAlso myVerificationOfRemovalTable.Rows.Count > 0 Then
            For myCounter = 1 To myVerificationOfRemovalTable.Rows.Count
                myRow = myVerificationOfRemovalTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, myRow)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                If sID = sInventoryId AndAlso sName.Trim <> "" Then
                    myVerificationOfRemovalRow = myRow
                    Exit For
                End If
            Next
        End If
        ' Third progress step, taken after the inventory-linked rows are chosen.
        If Not (IsNothing(myVoortGang)) Then
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' Desk research for the inventory. The helper fills the counted list written later and the
        ' two summary records used in the general section. myQuestionMarks1 is seeded with the
        ' prefix 53| before the call.
        numberOfDeskResearch = 0
        ReDim myDeskResearch(numberOfDeskResearch)
        myGetPrevPlace = ""
        myMaxPrevPlace = ""
        myQuestionMarks1 = "53|"
        If Not (Module2.Get11RecordDeskResearch(sInventoryId, myGetPrevPlace, myMaxPrevPlace, numberOfDeskResearch, myDeskResearch, myQuestionMarks1, myAPRDataset, myError).Code = 0) Then Return myError

        ' Limitations for the inventory. The same call also fills the source-material list written
        ' near the end, and it is given the photo flag, the photo table and liTotFoto as well.
        numberOfLimitations = 0
        ReDim myLimitations(numberOfLimitations)
        If Not (Module2.Get13RecordLimitationExclusionData(sInventoryId, numberOfLimitations, myLimitations, myAPRDataset, lImportFotos, myPhotoTable, numberOfSourceMaterials, arraySourceMaterials, liTotFoto, myError).Code = 0) Then Return myError

        '** Get SubLocation table
        If OpenTable(myAPRDataset, mySubLocationTable, "SubLocation", "0", myRow, 0, myError) = False Then Return myError
        ' Collect this inventory's sublocations that have a non-blank name, in table order. This
        ' order fixes the order of every per-sublocation and per-source section that follows.
        lNgSubLocations = 0
        ReDim mySubLocations(lNgSubLocations)
        If Not (IsNothing(mySubLocationTable)) AndAlso Not (IsNothing(myRow)) AndAlso mySubLocationTable.Rows.Count > 0 Then
            For myCounter = 1 To mySubLocationTable.Rows.Count
                myRow = mySubLocationTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField(gsNameFieldInventory_Id, myRow)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                If sID = sInventoryId AndAlso sName.Trim <> "" Then
                    lNgSubLocations = lNgSubLocations + 1
                    ReDim Preserve mySubLocations(lNgSubLocations)
                    mySubLocations(lNgSubLocations) = myRow
                End If
            Next
        End If

        ' Unlike sublocations, source rows are not filtered on the inventory: every named source
        ' is kept. A source only reaches the file when its SubLocation_Id equals the
        ' SubLocation_ID of a collected sublocation.
        If OpenTable(myAPRDataset, mySourceTable, "Source", "0", mySourceRow, 0, myError) = False Then Return myError
        myFoundSource = False
        lNgSourceLocations = 0
        ReDim mySourceRows(lNgSourceLocations)
        If Not (IsNothing(mySourceTable)) AndAlso Not (IsNothing(mySourceRow)) AndAlso mySourceTable.Rows.Count > 0 Then
            ' myFoundSource only records that the table had rows; lNgSourceLocations can still be
            ' 0 when every Name is blank.
            myFoundSource = True
            For myCounter = 1 To mySourceTable.Rows.Count
                myRow = mySourceTable.Rows(myCounter - 1)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                If Not (IsNothing(sName)) AndAlso sName.Trim <> "" Then
                    lNgSourceLocations = lNgSourceLocations + 1
                    ReDim Preserve mySourceRows(lNgSourceLocations)
                    mySourceRows(lNgSourceLocations) = myRow
                End If
            Next
        End If

        '*********** Get Location Data and Owner 
        If Not (IsNothing(myVoortGang)) Then
            ' Fourth progress step, before the location and owner are read.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        ' The location row feeds most address and building fields, and its Location_Id selects the
        ' owner, the previous-research records and the location photos.
        If OpenTable(myAPRDataset, myLocationTable, "Location", "1", myLocationRow, 0, myError) = False Then Return myError
        If OpenTable(myAPRDataset, myOwnerTable, "Owner", "0", myRow, 0, myError) = False Then Return myError
        ' sLocationId is read from myLocationRow.
        ' It selects the owner row, the previous-research records and the location photos.
        sLocationId = gRALVORIAGeneralDll.GetDataField("Location_Id", myLocationRow)

        ' The owner is the first row whose Location_Id equals the location's and whose Name is not
        ' blank. OpenTable's row went into myRow here, not into myOwnerRow, so with no match
        ' myOwnerRow stays Nothing.
        If Not (IsNothing(myOwnerTable)) AndAlso Not (IsNothing(myRow)) AndAlso myOwnerTable.Rows.Count > 0 Then
            For myCounter = 1 To myOwnerTable.Rows.Count
                myRow = myOwnerTable.Rows(myCounter - 1)
                sID = gRALVORIAGeneralDll.GetDataField("Location_Id", myRow)
                sName = gRALVORIAGeneralDll.GetDataField("Name", myRow)
                If sID = sLocationId AndAlso sName.Trim <> "" Then
                    myOwnerRow = myRow
                    Exit For
                End If
            Next
        End If
        numberOfPrevPlace = 0
        ReDim myPrevPlace(numberOfPrevPlace)
        numberOfAheritence = 0
        ReDim myAheritence(numberOfAheritence)
        ' Previous-research records for the location. They fill the list written after the User
        ' line, and a second list written just before the two document counts near the end.
        If Not (Module2.Get29RecordPrevOnderzoek(sLocationId, numberOfPrevPlace, myPrevPlace, numberOfAheritence, myAheritence, myAPRDataset, myError).Code = 0) Then Return myError

        ' Photos go into one shared list in a fixed order: location photos, inventory photos, then
        ' each sublocation and its sources inside the loop below. These two calls pass sequence 0,
        ' while the loop passes the running sublocation or source number instead.
        If lImportFotos Then ApexImportPhotos("Location_id", sLocationId, "10|", "0", myPhotoTable, numberOfPhotos, photos, liTotFoto, "-1")
        If lImportFotos Then ApexImportPhotos(gsNameFieldInventory_Id, sInventoryId, "10|", "0", myPhotoTable, numberOfPhotos, photos, liTotFoto, "-1")

        If Not (IsNothing(myVoortGang)) Then
            ' Fifth progress step, taken before the fixed form lines are built.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If
        ' invullen van de vaste formulier onderdelen
        ReDim myArray(countForCallAddRowAPR)
        ' Separator line placed between blocks; the very first line carries it followed by V22.
        myString1 = "=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-"
        AddRowAPR(countForCallAddRowAPR, myArray, myString1 & "V22")
        ' Two empty lines follow the heading and must stay, so the report and authorisation dates
        ' land in their positions.
        AddRowAPR(countForCallAddRowAPR, myArray, "*****Algemene gegevens*****")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        ' The third GetData argument is the fallback value, which is empty for most lines in this
        ' method.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ReportDate", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "AuthorisationDate", ""))
        '*** Naam opdrachtgever
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Name", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Address", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Town", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Municipality", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "LocationX", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "LocationY", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Surface", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        sText = ""
        sName = GetData(myInventoryRow, "ResearchScale", "")
        If sName <> "" Then sText = sName
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        sText = ""
        ' RiskAssessment passes only the values 1 to 4. Anything else, such as 5 or a blank, is
        ' written as an empty line.
        sName = GetData(myInventoryRow, "RiskAssessment", "")
        If sName = "1" Then
            sText = "1"
        ElseIf sName = "2" Then
            sText = "2"
        ElseIf sName = "3" Then
            sText = "3"
        ElseIf sName = "4" Then
            sText = "4"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "SurfaceBuilt", ""))
        ' The owner name and the purpose of the report share one line, joined by #####. An empty
        ' owner name leaves the line starting with #####.
        sText = GetData(myOwnerRow, "Name", "")
        sText = sText & "#####"
        sText = sText & GetData(myInventoryRow, "PurposeOfReport", "")
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Name", ""))
        ' The contact person always takes three lines. When a last name is present, they are
        ' salutation, initials and last name. Otherwise they are two empty lines and then the
        ' single ContactPerson field in the last-name slot, for example empty, empty,
        ' ContactPerson.
        If GetData(myClientRow, "ContactPerson_Lastname", "") <> "" Then
            AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "ContactPerson_SirMadam", ""))
            AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "ContactPerson_Initials", ""))
            AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "ContactPerson_Lastname", ""))
        Else
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "ContactPerson", ""))
        End If
        ' Here ## markers are turned back into line breaks, so this entry can span several printed
        ' lines. Later fields do the opposite and turn line breaks into ##.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Address", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Town", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Email", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "ClientNumber", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Department", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        ' The empty lines hold positions this conversion leaves blank. Their number must stay as
        ' it is to keep the following client phone line and the later blocks in place.
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Phone", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        ' Location description and building history also get ## turned into line breaks, and each
        ' is followed by a separator.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "DescriptionLocation", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "BuildingHistory", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        '** Afwijkingen en eigenaardigheden
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "DiscrepanciesAndIrregularities", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "MotivationIncompleteInventory", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ExplanationAdviceType0Inventory", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        sText = ""
        sName = GetData(myInventoryRow, "AdviceType0Inventory", "")
        ' Boolean XML values are compared as text. Only true, in any case, gives 1, so an empty or
        ' missing value gives 0 here.
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ExplanationAdviceTypeBInventory", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        sText = ""
        sName = GetData(myInventoryRow, "AdviceTypeBInventory", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        sText = ""
        ' RecentRemediations follows the same rule, only true gives 1, and its remarks come on the
        ' next line.
        sName = GetData(myLocationRow, "RecentRemediations", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "RecentRemediationsRemarks", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "AdditionalConclusion", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        ' StandardConclusion is copied without any ## conversion, unlike the conclusion texts
        ' before it.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "StandardConclusion", ""))

        'Situatietekening
        liNumberDoc = 0
        ' Situation drawing. A non-PDF document wins, giving 3 and the path of the first one
        ' found. The PDF query after it can also raise the flag to 3, but leaves the path empty
        ' when only PDFs exist. With no documents at all, the flag stays 1.
        ReDim sNameDoc(liNumberDoc)
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "SITUATION", "NOT#PDF")
        sText = "1"
        mySubLocation_id = ""
        If liNumberDoc > 0 Then
            sText = "3"
            mySubLocation_id = sNameDoc(1)
            ' A name without a backslash is treated as a bare file name and prefixed with
            ' {PROJDIR}. A name with a backslash anywhere is written unchanged. For example,
            ' plan.pdf becomes {PROJDIR}plan.pdf, while docs\plan.pdf is kept as given.
            If mySubLocation_id.IndexOf("\") = -1 Then mySubLocation_id = "{PROJDIR}" & sNameDoc(1)
        End If
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "SITUATION", "PDF")
        If liNumberDoc > 0 Then sText = "3"
        ' Flag, path and four fixed lines make up the situation block; a separator closes it.
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, mySubLocation_id)
        AddRowAPR(countForCallAddRowAPR, myArray, " 1")
        AddRowAPR(countForCallAddRowAPR, myArray, " 0")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)

        ' A fresh PDF-only query for the situation list writes a count line, then one path line
        ' per document, using the same {PROJDIR} rule.
        liNumberDoc = 0
        ReDim sNameDoc(liNumberDoc)
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "SITUATION", "PDF")
        AddRowAPR(countForCallAddRowAPR, myArray, liNumberDoc.ToString)
        If liNumberDoc > 0 Then
            For myCounter = 1 To liNumberDoc
                mySubLocation_id = sNameDoc(myCounter)
                If mySubLocation_id.IndexOf("\") = -1 Then mySubLocation_id = "{PROJDIR}" & sNameDoc(myCounter)
                AddRowAPR(countForCallAddRowAPR, myArray, mySubLocation_id)
            Next
        End If

        ' Analysis certificates write their count and paths, then a flag that is 3 when at least
        ' one exists and 1 otherwise, followed by a fixed line.
        liNumberDoc = 0
        ReDim sNameDoc(liNumberDoc)
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "ANALYSESCERTIFICATES", "PDF")
        AddRowAPR(countForCallAddRowAPR, myArray, liNumberDoc.ToString)
        If liNumberDoc > 0 Then
            For myCounter = 1 To liNumberDoc
                mySubLocation_id = sNameDoc(myCounter)
                If mySubLocation_id.IndexOf("\") = -1 Then mySubLocation_id = "{PROJDIR}" & sNameDoc(myCounter)
                AddRowAPR(countForCallAddRowAPR, myArray, mySubLocation_id)
            Next
        End If
        sText = "1"
        If liNumberDoc > 0 Then sText = "3"
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, " 1")

        ' neem alle smart documenten op
        liNumberDoc = 0
        ' All SMART documents use the same pattern: count, paths, then a 3 or 1 flag. After them
        ' come two empty lines and four 0 lines.
        ReDim sNameDoc(liNumberDoc)
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "SMART", "PDF")
        AddRowAPR(countForCallAddRowAPR, myArray, liNumberDoc.ToString)
        If liNumberDoc > 0 Then
            For myCounter = 1 To liNumberDoc
                mySubLocation_id = sNameDoc(myCounter)
                If mySubLocation_id.IndexOf("\") = -1 Then mySubLocation_id = "{PROJDIR}" & sNameDoc(myCounter)
                AddRowAPR(countForCallAddRowAPR, myArray, mySubLocation_id)
            Next
        End If
        sText = "1"
        If liNumberDoc > 0 Then sText = "3"
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, " 1")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        ' This marker line ends the fixed general block. The general remarks and further
        ' inventory, location and third-party fields come after it.
        AddRowAPR(countForCallAddRowAPR, myArray, "***** 0-records *****")
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "GeneralRemarks", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myProjectRow, "ShortDescription", ""))
        sText = ""
        ' TypeOfInventory falls back to A. The letters are tested in the order A, B, G, so a later
        ' match overrides an earlier one, and a 0 appends 1. An empty result becomes 200, and the
        ' text is padded with zeros to three characters. Examples: A gives 200, B0 gives 310, AG
        ' gives 400, and 0 alone gives 100.
        sName = GetData(myInventoryRow, "TypeOfInventory", "A")
        If sName.IndexOf("A") >= 0 Then sText = "2"
        If sName.IndexOf("B") >= 0 Then sText = "3"
        If sName.IndexOf("G") >= 0 Then sText = "4"
        If sName.IndexOf("0") >= 0 Then sText = sText & "1"
        If sText = "" Then sText = "200"
        While sText.Length < 3
            sText = sText & "0"
        End While
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Address", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "ZipCode", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ReportExpirationDate", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ResearchScaleSummary", ""))
        ' These six lines come from the third-party row chosen earlier, followed by the order
        ' number.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myThirdPartiesRow, "DirectionManager", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myThirdPartiesRow, "ProjectSupervision", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myThirdPartiesRow, "AsbestDisposalCompany", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myThirdPartiesRow, "LaboClearance", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myThirdPartiesRow, "AsbestInventoryCompany", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myThirdPartiesRow, "AsbestInventoryCompanyAscertCode", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOrderRow, "OrderNumber", ""))
        ' The desk-research summary fields are written in the order 2, 4, 3, 5 and 6, so field 4
        ' comes before field 3. Six empty lines follow, then fields 13 to 21.
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 2))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 4))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 3))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 5))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 6))
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 13))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 14))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 15))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 16))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 17))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 18))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 19))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 20))
        AddRowAPR(countForCallAddRowAPR, myArray, gRALVORIAGeneralDll.GetField(myMaxPrevPlace, 21))

        'Kadastrale tekening
        liNumberDoc = 0
        ' Cadastral drawing. A non-PDF document gives 2 and the path of the first one. Only when
        ' none exists is a PDF query made, which gives 3 without a path. With neither, the flag is
        ' 1. This query is separate from the cadastral PDF list written later.
        ReDim sNameDoc(liNumberDoc)
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "CADASTER", "NOT#PDF")
        sText = "1"
        mySubLocation_id = ""
        If liNumberDoc > 0 Then
            sText = "2"
            mySubLocation_id = sNameDoc(1)
            If mySubLocation_id.IndexOf("\") = -1 Then mySubLocation_id = "{PROJDIR}" & sNameDoc(1)
        Else
            liNumberDoc = 0
            ReDim sNameDoc(liNumberDoc)
            If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "CADASTER", "PDF")
            If liNumberDoc > 0 Then sText = "3"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, mySubLocation_id)
        AddRowAPR(countForCallAddRowAPR, myArray, " 1")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Town", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)

        '**** Type onderzoeksobject (1 = object, 2 = bouwwerk, 3 = bouwkundige eenheid, 4 = deel daarvan, 9 = anders)
        sText = GetData(myInventoryRow, "SubjectOfInventory", "")
        sTextAnders = ""
        If sText.ToLower = "Object".ToLower Then
            sText = "1"
        ElseIf sText.ToLower = "Bouwwerk".ToLower Then
            sText = "2"
        ElseIf sText.ToLower = "Bouwkundige eenheid".ToLower Then
            sText = "3"
        ElseIf sText.ToLower = "Deel van een bouwkundige eenheid".ToLower Then
            sText = "4"
        ElseIf sText.ToLower.StartsWith("Anders nl:".ToLower) Then
            sTextAnders = sText.Substring("Anders nl:".Length).Trim
            sText = "9"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, sTextAnders)
        ' Line breaks become ##, so the remark stays on one printed line.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "RemarksSubjectOfInventory", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "CompleteIncomplete", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myClientRow, "Name", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ProjectSpecificRestrictions", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        ' This heading starts the sections that follow the fixed form: sublocations with their
        ' sources, then the lists and per-source blocks.
        AddRowAPR(countForCallAddRowAPR, myArray, "***** Overige records *****")

        If Not (IsNothing(myVoortGang)) Then
            ' Sixth progress step, taken before the sublocation loop.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        '*** De sublocaties met daaronder per sublocatie de bronnen
        myNumberOfSubLocations = lNgSubLocations
        ' Both arrays are sized to the sublocation count and used from index 1, in step with
        ' mySubLocations.
        ReDim myCodeSubLocation(lNgSubLocations)
        ReDim myNumberOfSourcesPerSubLocation(lNgSubLocations)
        myCounterPerSubLocationId = 0
        myCounterSubLocations = 0
        AddRowAPR(countForCallAddRowAPR, myArray, myNumberOfSubLocations)
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                myCodeSubLocation(myCounter) = GetData(mySubLocations(myCounter), "SubLocation_ID", "")
                ' Each sublocation and each of its sources takes the next number from
                ' myCounterPerSubLocationId. Example: with two sublocations where the first has
                ' two sources, the first sublocation gets 1, its sources get 2 and 3, and the
                ' second sublocation gets 4.
                myCounterPerSubLocationId = myCounterPerSubLocationId + 1
                myCounterSubLocations = myCounterSubLocations + 1
                ' Progress in this loop advances for the first nine sublocations only. The step
                ' after the loop adds 9 minus the count when there were at most nine, so this part
                ' always moves the counter by exactly 9. For example, 3 sublocations give 3 steps
                ' here plus 6 after the loop, and 12 give 9 here and none after.
                If Not myCounterSubLocations > 9 Then
                    If Not (IsNothing(myVoortGang)) Then
                        liCountFile = liCountFile + 1
                        myVoortGang.Visible = True
                        myVoortGang.ProgressBarValue = liCountFile
                        UpdateVoortgang(myVoortGang, frmTcpVoortgang)
                    End If
                End If
                ' The heading uses the 1-based sublocation position, not the sequence number
                ' shared with sources.
                AddRowAPR(countForCallAddRowAPR, myArray, "***** Gegevens ruimte " & myCounter & " " & GetData(mySubLocations(myCounter), "Name", "") & " *****")
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "Name", ""))
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "Description", "").Replace("##", vbCrLf))
                AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "SurfaceArea", ""))
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "Remarks", "").Replace("##", vbCrLf))
                AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "Conclusion", "").Replace("##", vbCrLf))
                AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                mySublocationItemId = GetData(mySubLocations(myCounter), "SubLocation_id", "")
                ' Photos of this sublocation are imported under its own sequence number.
                If lImportFotos Then ApexImportPhotos("Sublocation_id", mySublocationItemId, "10|", myCounterPerSubLocationId.ToString, myPhotoTable, numberOfPhotos, photos, liTotFoto, "-1")
                ' First pass: count this sublocation's sources, so the count line can be written
                ' before their blocks.
                myCountSourcesPerSubLocation = 0
                If myFoundSource AndAlso lNgSourceLocations > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then myCountSourcesPerSubLocation = myCountSourcesPerSubLocation + 1
                    Next
                End If
                myNumberOfSourcesPerSubLocation(myCounter) = myCountSourcesPerSubLocation
                AddRowAPR(countForCallAddRowAPR, myArray, myNumberOfSourcesPerSubLocation(myCounter).ToString)
                ' The second pass runs over the same source list in the same order and writes one
                ' block per matching source.
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            AddRowAPR(countForCallAddRowAPR, myArray, "***** Gegevens object " & GetData(mySourceRows(myCounter2), "Name", "") & " *****")
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Name", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Description", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "MainGroup", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Aspect", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "ExternalInfluence", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "LocationOfProduct", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, "")
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, "")
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "NameInspector", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "InspectionDate", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, "")
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Inspectable", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "ReasonNotInspectable", "").Replace("##", vbCrLf))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, "")
                            ' MoreAsbestosExpected gives 1 for true and 2 otherwise, so a missing
                            ' value reads as 2. The two inventory-type flags that follow give 1
                            ' for true and an empty line otherwise.
                            sText = "2"
                            sName = GetData(mySourceRows(myCounter2), "MoreAsbestosExpected", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "AdditionalInventoryTypeB", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "AdditionalInventoryTypeA", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "MoreAsbestosExpectedReason", "").Replace("##", vbCrLf))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Reachability", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "TypeOfAttaching", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            sText = ""
                            ' Every 2a or 2A inside RiskClass is replaced with 4. Replace works on
                            ' substrings, so 2a becomes 4 and any other text around it is kept.
                            sName = GetData(mySourceRows(myCounter2), "RiskClass", "")
                            sName = sName.Replace("2a", "4")
                            sName = sName.Replace("2A", "4")
                            sText = sName
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "RiskClassFooterText", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "TypeOfAsbestos", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "KindOfAsbestos", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            '*** Verwijderingsurgentie
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "RemediationUrgency", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "RemediationUrgencyRemark", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "SurfaceStructure", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "SurfaceCondition", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "TypeOfRemediation", "").Replace("##", vbCrLf))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "DegreeOfAdherence", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            ' ContainingAsbestos defaults to 1. Only an explicit false, in any
                            ' case, gives 2, so an empty value is written as 1.
                            sText = "1"
                            sName = GetData(mySourceRows(myCounter2), "ContainingAsbestos", "")
                            If sName.ToLower = "false" Then sText = "2"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "RemarksConclusion", "").Replace("##", vbCrLf))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                            '*** Toelichting risicoklasse
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "RiskClassRemark", "").Replace("##", vbCrLf))
                            AddRowAPR(countForCallAddRowAPR, myArray, myString1)
                            ' Each source takes the next sequence number. Its photos and, when
                            ' bulk samples are on, its samples are imported under that number. The
                            ' samples gathered here feed the sample list and later the analysis
                            ' import, so this loop must run before ApexImportAnalysesData.
                            mySourceId = GetData(mySourceRows(myCounter2), "Source_id", "")
                            myCounterPerSubLocationId = myCounterPerSubLocationId + 1
                            If lImportFotos Then ApexImportPhotos("Source_id", mySourceId, "10|", myCounterPerSubLocationId, myPhotoTable, numberOfPhotos, photos, liTotFoto, "-1")
                            If myBulkSample Then ApexImportSamples("Source_id", mySourceId, myCounterPerSubLocationId.ToString, myDtSampleTable, numberOfSamples, mySamples, lImportFotos, myPhotoTable, lNgSamplePage, sSamplePage)
                        End If
                    Next
                End If
            Next
        End If
        ' This top-up completes the nine-step block; with zero sublocations it adds the full 9.
        If Not myCounterSubLocations > 9 Then
            If Not (IsNothing(myVoortGang)) Then
                liCountFile = liCountFile + 9 - myCounterSubLocations
                myVoortGang.Visible = True
                myVoortGang.ProgressBarValue = liCountFile
                UpdateVoortgang(myVoortGang, frmTcpVoortgang)
            End If
        End If
        If Not (IsNothing(myVoortGang)) Then
            ' Progress step taken after the sublocation block.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' The owner contact fields come from the owner row chosen by Location_Id, and the
        ' location's own phone and email follow.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOwnerRow, "Address", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOwnerRow, "ZIPCode", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOwnerRow, "Town", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOwnerRow, "Phone", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOwnerRow, "Email", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "LocationPhone", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "LocationEmail", ""))
        sText = ""
        ' LocationInUse defaults to 1. Only false gives 0, so an empty value is written as 1.
        sName = GetData(myLocationRow, "LocationInUse", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "FutureUse", "").Replace("##", vbCrLf))
        AddRowAPR(countForCallAddRowAPR, myArray, myString1)
        ' One empty line per written source, in the sublocation-then-source order used throughout.
        ' Every per-source section below repeats exactly this nested order, so entry n of each
        ' section belongs to the same source.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, "")
                    Next
                End If
            Next
        End If

        ' The cadastral PDF list writes its count and paths. It is queried afresh, independent of
        ' the cadastral flag written earlier.
        liNumberDoc = 0
        ReDim sNameDoc(liNumberDoc)
        If lImportDocuments Then ApexImportDocuments(gsNameFieldInventory_Id, sInventoryId, myDocumentsTable, liNumberDoc, sNameDoc, "CADASTER", "PDF")
        AddRowAPR(countForCallAddRowAPR, myArray, liNumberDoc.ToString)
        If liNumberDoc > 0 Then
            For myCounter = 1 To liNumberDoc
                mySubLocation_id = sNameDoc(myCounter)
                If mySubLocation_id.IndexOf("\") = -1 Then mySubLocation_id = "{PROJDIR}" & sNameDoc(myCounter)
                AddRowAPR(countForCallAddRowAPR, myArray, mySubLocation_id)
            Next
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ProjectPhase", ""))

        If Not (IsNothing(myVoortGang)) Then
            ' Progress step taken before the numbering list.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' Volgnummers van sublocaties en bronnen
        AddRowAPR(countForCallAddRowAPR, myArray, myCounterPerSubLocationId.ToString)
        myCounterPerSubLocationId = 0
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                myCounterPerSubLocationId = myCounterPerSubLocationId + 1
                AddRowAPR(countForCallAddRowAPR, myArray, myCounterPerSubLocationId.ToString)
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            myCounterPerSubLocationId = myCounterPerSubLocationId + 1
                            AddRowAPR(countForCallAddRowAPR, myArray, myCounterPerSubLocationId.ToString)
                        End If
                    Next
                End If
            Next
        End If

        ' Photo list: its count, then one entry per photo, in the order gathered (location,
        ' inventory, then sublocations and sources).
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfPhotos.ToString)
        If numberOfPhotos > 0 Then
            For myCounter = 1 To numberOfPhotos
                AddRowAPR(countForCallAddRowAPR, myArray, photos(myCounter))
            Next
        End If

        ' Desk-research list from Get11RecordDeskResearch: its count, then its entries, followed
        ' by a 0 line and an empty line.
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfDeskResearch.ToString)
        If numberOfDeskResearch > 0 Then
            For myCounter = 1 To numberOfDeskResearch
                AddRowAPR(countForCallAddRowAPR, myArray, myDeskResearch(myCounter))
            Next
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        ' Building data from the location row, copied as is.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "YearOfConstruction", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "TechnicalRoom", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Cellar", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "TypeOfObject", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Function", ""))
        sText = ""
        ' LimitedPurposeSublocationIndex and PreparedByEnriaImport use the only-true-gives-1 rule,
        ' with the limited-purpose description between them.
        sName = GetData(myInventoryRow, "LimitedPurposeSublocationIndex", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "LimitedPurposeSublocationDescription", "").Replace(vbCrLf, "##"))
        sText = ""
        sName = GetData(myInventoryRow, "PreparedByEnriaImport", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        ' Limitation list from Get13RecordLimitationExclusionData: its count, then its entries.
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfLimitations.ToString)
        If numberOfLimitations > 0 Then
            For myCounter = 1 To numberOfLimitations
                AddRowAPR(countForCallAddRowAPR, myArray, myLimitations(myCounter))
            Next
        End If
        ' The sample list filled during the source loop: its count, then its entries. It is empty
        ' unless bulk samples were enabled.
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfSamples.ToString)
        If numberOfSamples > 0 Then
            For myCounter = 1 To numberOfSamples
                AddRowAPR(countForCallAddRowAPR, myArray, mySamples(myCounter))
            Next
        End If
        ' A 0 line, then five empty lines per sublocation, regardless of how many sources each
        ' has.
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
            Next
        End If

        ' Hoeveelheden per bron
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "QuantityValue", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "QuantityDimension", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "QuantityNumber", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "BuildingSourceID", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "EnriaSourceID", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "SourceNumber", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "", ""))
                        End If
                    Next
                End If
            Next
        End If

        If Not (IsNothing(myVoortGang)) Then
            ' Progress step taken after the quantities.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' Two sample-location lines per written source.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "EnriaSublocationOfSample", ""))
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "EnriaLocationOfSampleInSublocation", ""))
                        End If
                    Next
                End If
            Next
        End If

        sText = ""
        myControleMethode = ""
        ' BuildingType is split after seven characters, with the first seven on one line and the
        ' rest on the next. For example, a 10-character value gives 7 and 3 characters, and a
        ' value of 7 or fewer goes whole on the first line with an empty second line.
        sName = GetData(myLocationRow, "BuildingType", "")
        If sName <> "" Then
            If sName.Length > 7 Then
                myControleMethode = sName.Substring(7)
                sText = sName.Substring(0, 7)
            Else
                sText = sName
            End If
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, myControleMethode)
        ' ReasonForInventory closes this part, before the next progress step.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ReasonForInventory", ""))

        If Not (IsNothing(myVoortGang)) Then
            ' Progress step taken before the per-source destructive-work lines.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' Per source, this writes 1 or an empty line for WorkedDestructive, then its remarks with
        ' line breaks turned into ##.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "WorkedDestructive", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "WorkedDestructiveRemarks", "").Replace(vbCrLf, "##"))
                        End If
                    Next
                End If
            Next
        End If
        '*** Opdrachtomschrijving
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myOrderRow, "OrderDescription", "").Replace(vbCrLf, "##"))
        ' Further research, air research and dangerous situations each write their text, then a 0
        ' or 1 option line where only true gives 1.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "AdditionalResearch", "").Replace(vbCrLf, "##"))
        sText = ""
        sName = GetData(myInventoryRow, "AdditionalResearchOption", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "AdditionalAirResearch", "").Replace(vbCrLf, "##"))
        sText = ""
        sName = GetData(myInventoryRow, "AdditionalAirResearchOption", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "DangerousSituations", "").Replace(vbCrLf, "##"))
        sText = ""
        sName = GetData(myInventoryRow, "DangerousSituationsOption", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        ' Both advice texts keep their line breaks as ##. After them come a fixed 0 line, report
        ' version, status and two location fields.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "AdviceShortTerms", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "AdviceLongTerms", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ReportVersionNumber", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ReportStatus", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Ceiling", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "numberOfFloors", ""))
        ' One ContinuationApproach line per written source.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "ContinuationApproach", ""))
                    Next
                End If
            Next
        End If
        ' Report reference, cadastral data and user from the inventory and location rows precede
        ' the previous-research list.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ReportReference", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "CadastralData", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "User", ""))
        ' Previous-research list from Get29RecordPrevOnderzoek: its count, then its entries.
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfPrevPlace.ToString)
        If numberOfPrevPlace > 0 Then
            For myCounter = 1 To numberOfPrevPlace
                AddRowAPR(countForCallAddRowAPR, myArray, myPrevPlace(myCounter))
            Next
        End If
        ' Field 2 of the desk-research record myGetPrevPlace, with line breaks turned into ##.
        sText = gRALVORIAGeneralDll.GetField(myGetPrevPlace, 2)
        AddRowAPR(countForCallAddRowAPR, myArray, sText.Replace(vbCrLf, "##"))
        ' One FunctionOfSource line per written source, then two fixed 0 lines.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "FunctionOfSource", ""))
                    Next
                End If
            Next
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")

        ' Monsters en analyses
        lNgAnalyseSamples = 0
        ' Analysis section. ApexImportAnalysesData reads the sample list built in the source loop,
        ' and fills sample codes, sample ids and three parallel record arrays.
        lNgAnalyseRecords = 0
        ReDim myAnalyseSampleCodes(lNgAnalyseSamples)
        ReDim myAnalyseSampleIds(lNgAnalyseSamples)
        ReDim myAnalyseRecords1(lNgAnalyseRecords)
        ReDim myAnalyseRecords2(lNgAnalyseRecords)
        ReDim myAnalyseRecords3(lNgAnalyseRecords)
        If lImportAnalyses Then ApexImportAnalysesData(myAnalyseDataTable, numberOfSamples, mySamples, lNgAnalyseSamples, myAnalyseSampleCodes, myAnalyseSampleIds, lNgAnalyseRecords, myAnalyseRecords1, myAnalyseRecords2, myAnalyseRecords3)
        sText = "0"
        ' The flag is 1 only when at least one analysis sample exists. Only then is the fixed
        ' block of 26 lines written, with a 1 at its sixteenth line.
        If lNgAnalyseSamples > 0 Then sText = "1"
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        If lNgAnalyseSamples > 0 Then
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "0")
            AddRowAPR(countForCallAddRowAPR, myArray, "0")
            AddRowAPR(countForCallAddRowAPR, myArray, "automatically created")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "1")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
            AddRowAPR(countForCallAddRowAPR, myArray, "")
        End If
        ' Each analysis sample takes 26 lines: its id, a 1, two empty lines, its code, then 21
        ' empty lines.
        AddRowAPR(countForCallAddRowAPR, myArray, lNgAnalyseSamples.ToString)
        If lNgAnalyseSamples > 0 Then
            For myCounter = 1 To lNgAnalyseSamples
                AddRowAPR(countForCallAddRowAPR, myArray, myAnalyseSampleIds(myCounter))
                AddRowAPR(countForCallAddRowAPR, myArray, "1")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, myAnalyseSampleCodes(myCounter))
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
            Next
        End If
        ' Each analysis record takes 21 lines: its 1-based number, the three parallel values at
        ' that index, then 17 empty lines. Each of the three arrays must hold an entry at every
        ' index up to the count.
        AddRowAPR(countForCallAddRowAPR, myArray, lNgAnalyseRecords.ToString)
        If lNgAnalyseRecords > 0 Then
            For myCounter = 1 To lNgAnalyseRecords
                AddRowAPR(countForCallAddRowAPR, myArray, myCounter.ToString)
                AddRowAPR(countForCallAddRowAPR, myArray, myAnalyseRecords1(myCounter))
                AddRowAPR(countForCallAddRowAPR, myArray, myAnalyseRecords2(myCounter))
                AddRowAPR(countForCallAddRowAPR, myArray, myAnalyseRecords3(myCounter))
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
                AddRowAPR(countForCallAddRowAPR, myArray, "")
            Next
        End If

        If Not (IsNothing(myVoortGang)) Then
            ' Progress step taken after the analysis section.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' Per source, this writes 1 or an empty line for ConcernsTechnicalInstallation, then the
        ' source's own YearOfConstruction.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "ConcernsTechnicalInstallation", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "YearOfConstruction", ""))
                        End If
                    Next
                End If
            Next
        End If

        ' Sample-page list filled by ApexImportSamples: its count, then its entries.
        AddRowAPR(countForCallAddRowAPR, myArray, lNgSamplePage.ToString)
        If lNgSamplePage > 0 Then
            For myCounter = 1 To lNgSamplePage
                AddRowAPR(countForCallAddRowAPR, myArray, sSamplePage(myCounter))
            Next
        End If

        'Combicode
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "Complexcode", ""))
        'Notificaties
        sText = GetData(myInventoryRow, "NotificationCIPrepared", "")
        ' NotificationCIPrepared gives 1 only for true, and a fixed 3 line follows it.
        If sText.ToString.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, "3")

        ' Inside gives 1 and Outside gives 2, regardless of case. Any other value, including
        ' empty, gives an empty line.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "InsideOutsideRemediation", "")
                            If sName.ToLower = "Inside".ToLower Then
                                sText = "1"
                            ElseIf sName.ToLower = "Outside".ToLower Then
                                sText = "2"
                            End If
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                        End If
                    Next
                End If
            Next
        End If

        ' Intechnium gives 1 for true and an empty line otherwise, one line per written source.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "Intechnium", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                        End If
                    Next
                End If
            Next
        End If

        'casenumber
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "CaseNumber", "").ToUpper)
        ' Status
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "Status", "0"))
        'DateOfAcceptance
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "DateOfAcceptance", ""))
        'Date CI
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "DateOfNotificationCI", ""))
        'Date delivery
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "DateOfExport", ""))
        'Date end delivery
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "DateOfEndDelivery", ""))

        ' LAVS message list: its count, then the 41|-prefixed records built earlier, followed by
        ' the LAVS report field.
        AddRowAPR(countForCallAddRowAPR, myArray, lNgLavsMessages.ToString)
        If lNgLavsMessages > 0 Then
            For myCounter = 1 To lNgLavsMessages
                AddRowAPR(countForCallAddRowAPR, myArray, sLavsMessages(myCounter))
            Next
        End If

        'Report
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLavsRow, "Report", ""))

        ' One ReasonNoSampling line per written source with line breaks as ##, then one empty line
        ' per source.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "ReasonNoSampling", "").Replace(vbCrLf, "##"))
                    Next
                End If
            Next
        End If

        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, "")
                    Next
                End If
            Next
        End If

        If Not (IsNothing(myVoortGang)) Then
            ' Progress step taken before the destructive-work and inspection flags.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        ' The inventory flags here use the only-true-gives-1 rule. Two empty lines, a 0 and one
        ' more empty line sit between DestructiveWorkDone and SurfaceInspection.
        sText = GetData(myInventoryRow, "DestructiveWorkAllowed", "")
        If sText.ToString.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "DestructiveWorkRemarks", "").Replace(vbCrLf, "##"))

        sText = GetData(myInventoryRow, "DestructiveWorkDone", "")
        If sText.ToString.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        sText = GetData(myInventoryRow, "SurfaceInspection", "")
        If sText.ToString.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        ' Per source, this writes 1 or an empty line for RiskAssessment, then ProposalApproach
        ' with line breaks as ##.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "RiskAssessment", "")
                            If sName.ToLower = "true" Then sText = "1"
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "ProposalApproach", "").Replace(vbCrLf, "##"))
                        End If
                    Next
                End If
            Next
        End If

        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        AddRowAPR(countForCallAddRowAPR, myArray, "")
        ' Source-material list from Get13RecordLimitationExclusionData: its count, then its
        ' entries, followed by two 0 lines.
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfSourceMaterials.ToString)
        If numberOfSourceMaterials > 0 Then
            For myCounter = 1 To numberOfSourceMaterials
                AddRowAPR(countForCallAddRowAPR, myArray, arraySourceMaterials(myCounter))
            Next
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, "0")
        AddRowAPR(countForCallAddRowAPR, myArray, "0")

        ' Verdiepingen
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "Floor", ""))
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Floor", ""))
                    Next
                End If
            Next
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, "")

        ' Barcodes
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySubLocations(myCounter), "Barcode", ""))
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then AddRowAPR(countForCallAddRowAPR, myArray, GetData(mySourceRows(myCounter2), "Barcode", ""))
                    Next
                End If
            Next
        End If

        ' Gegevens van de eindcontrole
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "DateStart", ""))
        ' End-check dates, times and company come from the removal-check row chosen earlier. An
        ' empty line is kept in the address position.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "DateEnd", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "TimeStart", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "TimeEnd", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationCompany", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationHandbookCode", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, "") 'address

        'Documents read
        sText = ""
        ' Most removal-check flags default to 1. Only an explicit false gives 0, so an empty value
        ' is written as 1.
        sName = GetData(myVerificationOfRemovalRow, "DocumentsApproved", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationExplanation", "").Replace(vbCrLf, "##"))
        'Documents read remark
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "DocumentsRemarks", "").Replace(vbCrLf, "##"))
        'Safety measures remark
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "SafetyPrecautionsRemarks", "").Replace(vbCrLf, "##"))
        'Safety measures
        sText = ""
        sName = GetData(myVerificationOfRemovalRow, "SafetyPrecautions", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationEndConclusion", "").Replace(vbCrLf, "##"))
        'Remediation ok
        sText = ""
        sName = GetData(myVerificationOfRemovalRow, "RemediationOK", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        ' Four lines per source. RemediationAsbestosRemovedCompletely and RemediationOK default to
        ' 1 unless false, while RemediationResidue defaults to 0 unless true; the explanation
        ' comes last.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "RemediationAsbestosRemovedCompletely", "")
                            If sName.ToLower = "false" Then
                                sText = "0"
                            Else
                                sText = "1"
                            End If
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "RemediationResidue", "")
                            If sName.ToLower = "true" Then
                                sText = "1"
                            Else
                                sText = "0"
                            End If
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "RemediationOK", "")
                            If sName.ToLower = "false" Then
                                sText = "0"
                            Else
                                sText = "1"
                            End If
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            sText = GetData(mySourceRows(myCounter2), "RemediationExplanation", "").Replace(vbCrLf, "##")
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                        End If
                    Next
                End If
            Next
        End If

        ' Company address, town, contact, risk class and weather, with line breaks as ##.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationCompanyAddress", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationCompanyTown", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationCompanyContact", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationRiskclass", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "Weather", "").Replace(vbCrLf, "##"))

        'Released
        sText = ""
        ' SiteReleasedByDTA defaults to 1 unless false. DemolitionNotificationAvailable, after it,
        ' defaults to 0 unless true.
        sName = GetData(myVerificationOfRemovalRow, "SiteReleasedByDTA", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        'Demolition notification available
        sText = ""
        sName = GetData(myVerificationOfRemovalRow, "DemolitionNotificationAvailable", "")
        If sName.ToLower = "true" Then
            sText = "1"
        Else
            sText = "0"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, "") 'Situation
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationHandbookRemarks", "").Replace(vbCrLf, "##"))
        ' ConclusionSummary comes from the inventory row, in the middle of the removal-check
        ' fields; BInvestigationDisable0Option is copied as is.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "ConclusionSummary", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myInventoryRow, "BInvestigationDisable0Option", ""))

        ' AddToLAVS is copied per source, with 1 as the fallback when the value is missing.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = GetData(mySourceRows(myCounter2), "AddToLAVS", "1")
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                        End If
                    Next
                End If
            Next
        End If
        ' Planning and notification fields from the location row, with line breaks as ## where
        ' they may hold several lines.
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "PlanningStartDate", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "PlanningStartTime", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "PlanningEndDate", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "PlanningEndTime", ""))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "PlanningInspectors", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "NotificationCIObject", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "NotificationCIOther", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "NotificationCIConditionsOfAccess", "").Replace(vbCrLf, "##"))
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myLocationRow, "NotificationCICalamities", "").Replace(vbCrLf, "##"))

        'Decontaminatie unit
        sName = GetData(myVerificationOfRemovalRow, "DecontaminationUnit", "")
        ' DecontaminationUnit, Marks and StorageOfWaste each default to 1 unless false.
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        'Markings
        sName = GetData(myVerificationOfRemovalRow, "Marks", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        'Opslag van afval
        sName = GetData(myVerificationOfRemovalRow, "StorageOfWaste", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        ' List filled by Get29RecordPrevOnderzoek: its count, then its entries.
        AddRowAPR(countForCallAddRowAPR, myArray, numberOfAheritence.ToString)
        If numberOfAheritence > 0 Then
            For myCounter = 1 To numberOfAheritence
                AddRowAPR(countForCallAddRowAPR, myArray, myAheritence(myCounter))
            Next
        End If
        ' Both of these counts stay 0, so each writes 0 and no entries.
        AddRowAPR(countForCallAddRowAPR, myArray, lNgDocu.ToString)
        If lNgDocu > 0 Then
            For myCounter = 1 To lNgDocu
                AddRowAPR(countForCallAddRowAPR, myArray, sNmDocu(myCounter))
            Next
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, lNgPTE.ToString)
        If lNgPTE > 0 Then
            For myCounter = 1 To lNgPTE
                AddRowAPR(countForCallAddRowAPR, myArray, sPteNmTe(myCounter))
            Next
        End If

        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "AreaInspectedSite", ""))
        ' WorkPlanInAccordance defaults to 1 unless false. The temperature, situation and
        ' not-inspected items that follow are copied without conversion.
        sName = GetData(myVerificationOfRemovalRow, "WorkPlanInAccordance", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "WeatherTemperature", "")) 'temp
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationSituation", "")) 'case
        AddRowAPR(countForCallAddRowAPR, myArray, GetData(myVerificationOfRemovalRow, "RemediationNotInspectedItems", "")) 'not inspected items

        ' Per source, adjacent parts default to 1 unless false, and underlying parts default to 0
        ' unless true.
        If myNumberOfSubLocations > 0 Then
            For myCounter = 1 To myNumberOfSubLocations
                If myNumberOfSourcesPerSubLocation(myCounter) > 0 Then
                    For myCounter2 = 1 To lNgSourceLocations
                        sID = GetData(mySourceRows(myCounter2), "SubLocation_Id", "")
                        If sID = myCodeSubLocation(myCounter) Then
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "RemediationAdjacentPartsOK", "")
                            If sName.ToLower = "false" Then
                                sText = "0"
                            Else
                                sText = "1"
                            End If
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                            sText = ""
                            sName = GetData(mySourceRows(myCounter2), "RemediationUnderlyingPartsOK", "")
                            If sName.ToLower = "true" Then
                                sText = "1"
                            Else
                                sText = "0"
                            End If
                            AddRowAPR(countForCallAddRowAPR, myArray, sText)
                        End If
                    Next
                End If
            Next
        End If

        ' SC530Certificate and DTAOnSiteDuringInspection both default to 1 unless false; they are
        ' the last content lines.
        sName = GetData(myVerificationOfRemovalRow, "SC530Certificate", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        sName = GetData(myVerificationOfRemovalRow, "DTAOnSiteDuringInspection", "")
        If sName.ToLower = "false" Then
            sText = "0"
        Else
            sText = "1"
        End If
        AddRowAPR(countForCallAddRowAPR, myArray, sText)

        If Not (IsNothing(myVoortGang)) Then
            ' Final progress step, taken once every line is built.
            liCountFile = liCountFile + 1
            myVoortGang.Visible = True
            myVoortGang.ProgressBarValue = liCountFile
            UpdateVoortgang(myVoortGang, frmTcpVoortgang)
        End If

        '' Write item to file
        FileOutputAPR = FreeFile()
        ' The file is opened only after every line is built, so a failure earlier in the method
        ' leaves no partial file.
        Result_APR = 0
        Try
            ' The target is the receive folder, then the project code, then .apr. The folder
            ' string is joined directly, so it needs its trailing separator for the file to land
            ' inside it.
            Dim sAprPath As String = gsDirReceivedFilesBeforeProcessing & sProjNumber & ".apr"
            ' The check refuses a project code that resolves outside the folder, such as one
            ' containing ..\. A refused path or a FileOpen exception sets Result_APR to 1, and
            ' nothing is written.
            If IsInsideBaseFolder(gsDirReceivedFilesBeforeProcessing, sAprPath) Then
                FileOpen(FileOutputAPR, sAprPath, OpenMode.Output, OpenAccess.Write)
            Else
                Result_APR = 1
            End If
        Catch ex As Exception
            Result_APR = 1
        End Try
        ' Only the error code is set. The method still returns normally, and the lines built in
        ' myArray are dropped.
        If Result_APR = 1 Then myError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.FileCouldNotBeCreated

        If Result_APR = 0 Then
            If countForCallAddRowAPR > 0 Then
                For myCounter = 1 To countForCallAddRowAPR
                    ' Empty slots are printed as empty lines rather than skipped, which keeps
                    ' every later line in its position.
                    If IsNothing(myArray(myCounter)) Then myArray(myCounter) = ""
                    PrintLine(FileOutputAPR, myArray(myCounter))
                Next
            End If
            ' The file is closed only when it was opened, which matches the Result_APR test above.
            FileClose(FileOutputAPR)
        End If
        ' Return op correcte wijze
        Return myError
    End Function

    ''' <summary>
    ''' Tells whether sPath, once fully resolved, lies under the folder sBase. GetFullPath resolves
    ''' relative parts and .. segments in both paths before the comparison.
    ''' </summary>
    Private Function IsInsideBaseFolder(ByVal sBase As String, ByVal sPath As String) As Boolean
        ' Appending x before GetDirectoryName makes a base with a trailing separator resolve to
        ' that folder itself. For example, C:\in\ gives C:\in, while C:\in without a separator
        ' gives C:\, so the check then accepts anything under C:\.
        Dim sBaseDir As String = Path.GetDirectoryName(Path.GetFullPath(sBase & "x"))
        Dim sSeparator As String = Path.DirectorySeparatorChar.ToString()
        ' Adding the separator back stops a sibling folder with a longer name, such as C:\inbox
        ' for the base C:\in, from passing the prefix test.
        If Not sBaseDir.EndsWith(sSeparator) Then sBaseDir = sBaseDir & sSeparator
        ' The prefix comparison is ordinal and ignores case, so paths that differ only in letter
        ' case count as inside.
        Return Path.GetFullPath(sPath).StartsWith(sBaseDir, StringComparison.OrdinalIgnoreCase)
    End Function

End Module

' Copies previous-inventory records, with their result lists, and desk-research data, with its
' sources and interviews, from in-memory structures into rows of the tables of a DataSet. Each
' record follows the same path: CreateDatarowOfTable supplies the row in dtTable and drRow and
' sets lsMode, AddToApexField and its Boolean and integer variants fill the columns, the ID and
' title are checked as stored in the row, and AddDatarowToTable appends the row only when lsMode
' is "ADDNEW". A parent row's id column is read back after the parent is added and written into
' each of its child rows, so a parent must be finished before its children. The global
' gsModusCreate decides which IDOrg value goes to CreateDatarowOfTable. Every outcome, success or
' failure, comes back through the shared ByRef lsError.
Imports RALVORIA.General
Imports RALVORIA.Applications
Imports System.Math
Imports System.Drawing.Printing
Partial Module Module1

#Region "Create or update table Previous Inventories"

  ''' <summary>
  ''' Writes one PreviousInventory row per entry in lsAPRDataPrevInv, positions 1 through
  ''' liNrPrevInventories (position 0 is never read), each followed by its PreviousInventoryResults
  ''' rows, and tags every inventory row with lsIDIn as its Location_id. An entry with a blank or
  ''' missing ReportTitle, or any failing helper call, ends the whole call with lsError, and rows
  ''' added for earlier entries stay in the tables. dtTable, drRow and lsMode are reused for every
  ''' row, so on return they describe the last row handled.
  ''' </summary>
  Public Function CreateApexXmlTablePrevInventoriesLocation(ByVal liNrPrevInventories As Integer, ByVal lsAPRDataPrevInv() As RALVORIA_ApeX_Functions.APRDataStructure_PreviousInventory, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As RALVORIA.APEX.RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result, ByVal lsIDIn As Integer) As RALVORIA.APEX.RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
    Dim lsMode As String
    Dim lbChanged As Boolean
    Dim liMax As Integer
    Dim liId As Integer
    Dim liIdResultsOfPreviousInventory As Integer = -1
    Dim lsIDTable As String
    Dim lsIDORG As String
    lsMode = ""
    lbChanged = True
    liId = -1
    lsIDTable = ""
    liMax = liNrPrevInventories
    ' With liNrPrevInventories of 0 or less the loop body never runs, and lsError is returned as
    ' it was passed in.
    For liCount = 1 To liMax
      ' A blank title is not skipped: it falls to the Else branch, which reports
      ' NoTitlePreviousInventories and stops, so entries after it are not written. Because of
      ' Trim, a title of only spaces counts as blank.
      If Not IsNothing(lsAPRDataPrevInv(liCount).ReportTitle) AndAlso lsAPRDataPrevInv(liCount).ReportTitle.Trim <> "" Then
        ' Add the row PreviousInventory into the table PreviousInventory
        lsMode = ""
        lsIDORG = ""
        ' Only in AddToExisting mode is the entry's IDOrg passed on; in any other mode, or when
        ' IDOrg is Nothing, an empty string goes to CreateDatarowOfTable.
        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
          If Not IsNothing(lsAPRDataPrevInv(liCount).IDOrg) Then
            lsIDORG = lsAPRDataPrevInv(liCount).IDOrg
          End If
        End If
        ' lsMode was cleared just above so that the "ADDNEW" test further down reflects this call
        ' and not an earlier row.
        If CreateDatarowOfTable("PreviousInventory", dsData, dtTable, drRow, Nothing, lsIDORG, lsMode, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
          Return lsError
        End If
        ' The numeric argument differs per column, for example 100 for ID, 250 for ReportTitle and
        ' -1 for Explanation; keep it matched to the column when adding fields.
        AddToApexField("ID", lsAPRDataPrevInv(liCount).ID, drRow, 100, False)
        AddToApexField("ReportTitle", lsAPRDataPrevInv(liCount).ReportTitle, drRow, 250, False)
        AddToApexField("ReportNumber", lsAPRDataPrevInv(liCount).ReportNumber, drRow, 100, False)
        AddToApexField("PerformedBy", lsAPRDataPrevInv(liCount).PerformedBy, drRow, 250, False)
        AddToApexField("SCACode", lsAPRDataPrevInv(liCount).SCACode, drRow, 50, False)
        AddToApexField("DIA", lsAPRDataPrevInv(liCount).DIA, drRow, 250, False)
        AddToApexField("DIACode", lsAPRDataPrevInv(liCount).DIACode, drRow, 50, False)
        AddToApexField("ReleaseDate", lsAPRDataPrevInv(liCount).ReleaseDate, drRow, 50, False)
        AddToApexField("Explanation", lsAPRDataPrevInv(liCount).Explanation, drRow, -1, False)
        AddToApexFieldBoolean("ShowInReport", lsAPRDataPrevInv(liCount).ShowInReport, drRow)
        AddToApexFieldBoolean("UpdateOfExistingReport", lsAPRDataPrevInv(liCount).UpdateOfExistingReport, drRow)
        AddToApexField("Type", lsAPRDataPrevInv(liCount).Type, drRow, 255, False)
        ' lsIDIn is the caller's location id and is written as is, without a check.
        AddToApexFieldinteger("Location_id", lsIDIn, drRow)

        ' The ID is read back from the row, not from the input, so the check sees what
        ' AddToApexField actually stored. An empty ID aborts with NoID and puts the table name in
        ' Message so the caller can tell which table failed.
        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
          If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " PreviousInventory", vbInformation, gsSoftwareName)
          lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
          lsError.Message = "PreviousInventory"
          If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTablePreviousInventory Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " PreviousInventory")
          Return lsError
        End If
        ' The title is also checked on the stored value; this uses the same message and code as
        ' the blank-title branch at the end of the loop.
        If gRALVORIAGeneralDll.GetDataField("ReportTitle", drRow) = "" Then
          If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(50, gsTranslationAPEX(50), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
          lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitlePreviousInventories
          If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTablePrevInventoriesLocation Error B " & gRALVORIAGeneralDll.SetText(50, gsTranslationAPEX(50), gsShowTranslationNumbers))
          Return lsError
        End If
        ' The row is appended only after both checks pass, so a new row that fails validation is
        ' never added to dtTable.
        If lsMode = "ADDNEW" Then
          ' The row wasn't added yet to the table, so add it now
          If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
            Return lsError
          End If
        End If

        ' Get the Id so we can insert it in the table results of previous inventory
        liId = -1
        ' The id must be captured here, before the results loop below replaces drRow with child
        ' rows. If the column cannot be read, the exception is swallowed and liId stays -1, which
        ' is then written into every result row of this entry.
        Try
          liId = drRow("PreviousInventory_id")
        Catch ex As Exception

        End Try

        ' Results are indexed from 1 to NrResultsOfPreviousInventory; a count of 0 writes no
        ' result rows.
        If lsAPRDataPrevInv(liCount).NrResultsOfPreviousInventory > 0 Then
          For liCount2 = 1 To lsAPRDataPrevInv(liCount).NrResultsOfPreviousInventory
            ' Create new datarow
            If CreateDatarowOfTable("PreviousInventoryResults", dsData, dtTable, drRow, Nothing, lsIDORG, lsMode, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
              Return lsError
            End If
            Call AddToApexField("Description", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).Description, drRow, 250, False)
            Call AddToApexField("Material", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).Material, drRow, 250, False)
            Call AddToApexField("Results", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).Results, drRow, -1, False)
            Call AddToApexField("DegreeOfAdherence", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).DegreeOfAdherence, drRow, 20, False)
            Call AddToApexField("AreaOfInspectedSite", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).AreaOfInspectedSite, drRow, 50, False)
            Call AddToApexField("Remarks", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).Remarks, drRow, -1, False)
            Call AddToApexField("TypeOfAttaching", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).TypeOfAttaching, drRow, 250, False)
            Call AddToApexField("RiskClass", lsAPRDataPrevInv(liCount).ResultsOfPreviousInventory(liCount2).RiskClass, drRow, 50, False)
            ' Links the result row to its parent through the id captured above. Result rows get no
            ' ID or title check.
            Call AddToApexFieldinteger("PreviousInventory_id", liId, drRow)
            If lsMode = "ADDNEW" Then
              ' Add the row ResultsOfPreviousInventories into the table ResultsOfPreviousInventories
              If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
                Return lsError
              End If
            End If
          Next
        End If
      Else
        ' Reached for an entry whose ReportTitle is Nothing or whitespace. For example, with three
        ' entries and a blank second one, the first is written and the third is never reached.
        If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(50, gsTranslationAPEX(50), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitlePreviousInventories
        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTablePrevInventoriesLocation Error B " & gRALVORIAGeneralDll.SetText(50, gsTranslationAPEX(50), gsShowTranslationNumbers))
        Return lsError
      End If
    Next


    ' Reached when no entry failed; lsError holds whatever the helper calls last set in it.
    Return lsError
  End Function

#End Region

#Region "Create or update table Deskresearch"

  ''' <summary>
  ''' Writes a single Deskresearch row from lsAPRDataDeskresearch, then one Deskresearchsource row
  ''' per source and one Interview row per interview, each linked to that row by Deskresearch_id.
  ''' The Deskresearch row itself is created only when at least one source or interview has a
  ''' non-blank title. Sources and interviews are read from positions 1 to their counts. lsIDIn is
  ''' written into the column whose name is held in gsNameFieldInventory_Id. On any failure lsError
  ''' is returned at once, and rows already added remain.
  ''' </summary>
  Public Function CreateApexXmlTableDeskresearch(ByVal lsAPRDataDeskresearch As RALVORIA_ApeX_Functions.APRDataStructure_Deskresearch, ByVal liNrDeskResearchSources As Integer, ByVal lsAPRDataDeskResearchSources() As RALVORIA_ApeX_Functions.APRDataStructure_DeskResearchSources, ByVal liNrInterviews As Integer, ByVal lsAPRDataInterviews() As RALVORIA_ApeX_Functions.APRDataStructure_Interviews, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As RALVORIA.APEX.RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result, ByVal lsIDIn As Integer) As RALVORIA.APEX.RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
    Dim lsMode As String
    Dim lbChanged As Boolean
    Dim liMax As Integer
    Dim liId As Integer = -1
    Dim liID2 As Integer = -1
    Dim liID3 As Integer = -1
    Dim lsIDTable As String
    Dim lsIDORG As String
    Dim lbData As Boolean = False
    lsMode = ""
    lbChanged = True
    lsIDTable = ""


    ' Check if data available
    ' Source
    If Not IsNothing(liNrDeskResearchSources) AndAlso liNrDeskResearchSources > 0 Then
      If Not IsNothing(lsAPRDataDeskResearchSources) Then
        liMax = liNrDeskResearchSources
        For liCount = 1 To liMax
          If Not IsNothing(lsAPRDataDeskResearchSources(liCount).Title) AndAlso lsAPRDataDeskResearchSources(liCount).Title.Trim <> "" Then
            lbData = True
            Exit For
          End If
        Next
      End If
    End If
    ' Interviews
    If Not IsNothing(liNrInterviews) AndAlso liNrInterviews > 0 Then
      If Not IsNothing(lsAPRDataInterviews) Then
        liMax = liNrInterviews
        For liCount = 1 To liMax
          If Not IsNothing(lsAPRDataInterviews(liCount).Title) AndAlso lsAPRDataInterviews(liCount).Title.Trim <> "" Then
            lbData = True
            Exit For
          End If
        Next
      End If
    End If

    ' With no titled source and no titled interview, the function returns without touching the
    ' tables, so no empty Deskresearch row is created. For example, two sources titled "" and "  "
    ' with no interviews return here.
    If Not lbData Then
      Return lsError
    End If

    lsMode = ""
    lsIDORG = ""
    ' Unlike the child tables, the Deskresearch row gets no IDOrg from the input: "-1" is passed
    ' in AddToExisting mode and an empty string otherwise.
    If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
      lsIDORG = "-1"
    End If
    If CreateDatarowOfTable("Deskresearch", dsData, dtTable, drRow, Nothing, lsIDORG, lsMode, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
      Return lsError
    End If
    AddToApexField("ID", lsAPRDataDeskresearch.ID, drRow, 100, False)
    AddToApexField("Summary", lsAPRDataDeskresearch.Summary, drRow, -1, False)
    AddToApexFieldBoolean("IsComplete", lsAPRDataDeskresearch.IsComplete, drRow)
    AddToApexField("IsCompleteDescription", lsAPRDataDeskresearch.IsCompleteDescription, drRow, -1, False)
    ' The checklist flags are written only when True and the texts only when non-empty, so a False
    ' flag or an empty text leaves the column as CreateDatarowOfTable supplied it.
    If lsAPRDataDeskresearch.ChecklistCheckDocuments Then
      AddToApexFieldBoolean("ChecklistCheckDocuments", lsAPRDataDeskresearch.ChecklistCheckDocuments, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistCheckOtherText <> "" Then
      AddToApexField("ChecklistCheckOtherText", lsAPRDataDeskresearch.ChecklistCheckOtherText, drRow, -1, False)
    End If
    If lsAPRDataDeskresearch.ChecklistCheckOther Then
      AddToApexFieldBoolean("ChecklistCheckOther", lsAPRDataDeskresearch.ChecklistCheckOther, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistPossiblyExistingSources <> "" Then
      AddToApexField("ChecklistPossiblyExistingSources", lsAPRDataDeskresearch.ChecklistPossiblyExistingSources, drRow, -1, False)
    End If
    If lsAPRDataDeskresearch.ChecklistPreviousInventoryDone Then
      AddToApexFieldBoolean("ChecklistPreviousInventoryDone", lsAPRDataDeskresearch.ChecklistPreviousInventoryDone, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistCadasterPlan Then
      AddToApexFieldBoolean("ChecklistCadasterPlan", lsAPRDataDeskresearch.ChecklistCadasterPlan, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistFloorPlan Then
      AddToApexFieldBoolean("ChecklistFloorPlan", lsAPRDataDeskresearch.ChecklistFloorPlan, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistReports Then
      AddToApexFieldBoolean("ChecklistReports", lsAPRDataDeskresearch.ChecklistReports, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistPhotos Then
      AddToApexFieldBoolean("ChecklistPhotos", lsAPRDataDeskresearch.ChecklistPhotos, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistInterviewResidents Then
      AddToApexFieldBoolean("ChecklistInterviewResidents", lsAPRDataDeskresearch.ChecklistInterviewResidents, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistInterviewUsers Then
      AddToApexFieldBoolean("ChecklistInterviewUsers", lsAPRDataDeskresearch.ChecklistInterviewUsers, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistInterviewContractor Then
      AddToApexFieldBoolean("ChecklistInterviewContractor", lsAPRDataDeskresearch.ChecklistInterviewContractor, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistInterviewTechnicalservice Then
      AddToApexFieldBoolean("ChecklistInterviewTechnicalservice", lsAPRDataDeskresearch.ChecklistInterviewTechnicalservice, drRow)
    End If
    If lsAPRDataDeskresearch.ChecklistInterviewOther Then
      AddToApexFieldBoolean("ChecklistInterviewOther", lsAPRDataDeskresearch.ChecklistInterviewOther, drRow)
    End If

    AddToApexFieldinteger(gsNameFieldInventory_Id, lsIDIn, drRow)
    ' As with the other tables, the ID is checked as stored in the row, and Message names the
    ' table for the caller. The Deskresearch row has no title check.
    If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
      If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Deskresearch", vbInformation, gsSoftwareName)
      lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
      lsError.Message = "Deskresearch"
      If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearch Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Deskresearch")
      Return lsError
    End If

    ' The row must be in the table before its id is read below.
    If lsMode = "ADDNEW" Then
      ' The row wasn't added yet to the table, so add it now
      If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
        Return lsError
      End If
    End If

    ' Get the Id so we can insert it in tables deskresearchsource and interview
    liId = drRow("Deskresearch_id")
    ' A -1 id stops the call with CannotCreateIdTableDeskresearch before any source or interview
    ' row is made, so no child row gets -1 as its Deskresearch_id from here.
    If liId = -1 Then
      If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(53, gsTranslationAPEX(53), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
      lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.CannotCreateIdTableDeskresearch
      If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearch Error A " & gRALVORIAGeneralDll.SetText(53, gsTranslationAPEX(53), gsShowTranslationNumbers))
      Return lsError
    End If

    'table DESKRESEARCHSOURCE
    lsMode = ""
    lbChanged = True
    lsIDTable = ""
    ' This loop runs again over the same entries as the first pass, now writing them. drRow is
    ' replaced by each new source row, which is why the parent id was saved in liId first.
    If Not IsNothing(liNrDeskResearchSources) AndAlso liNrDeskResearchSources > 0 Then
      If Not IsNothing(lsAPRDataDeskResearchSources) Then
        liMax = liNrDeskResearchSources
        For liCount = 1 To liMax
          ' Here a blank title is an error, not a skip: the Else branch returns
          ' NoTitleDeskresearch. One titled interview is enough for the parent row to be created,
          ' but a blank source title in any position still stops the call before any interview is
          ' written.
          If Not IsNothing(lsAPRDataDeskResearchSources(liCount).Title) AndAlso lsAPRDataDeskResearchSources(liCount).Title.Trim <> "" Then
            ' Add the row deskresearchsource into the table deskresearchsource
            lsMode = ""
            ' In AddToExisting mode the source's own IDOrg is passed on; otherwise, or when it is
            ' Nothing, an empty string is.
            lsIDORG = ""
            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
              If Not IsNothing(lsAPRDataDeskResearchSources(liCount).IDOrg) Then
                lsIDORG = lsAPRDataDeskResearchSources(liCount).IDOrg
              End If
            End If
            If CreateDatarowOfTable("Deskresearchsource", dsData, dtTable, drRow, Nothing, lsIDORG, lsMode, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
              Return lsError
            End If
            AddToApexField("ID", lsAPRDataDeskResearchSources(liCount).ID, drRow, 100, False)
            AddToApexField("Title", lsAPRDataDeskResearchSources(liCount).Title, drRow, 250, False)
            AddToApexField("DateOfRecording", lsAPRDataDeskResearchSources(liCount).DateOfRecording, drRow, 100, False)
            AddToApexField("Document", lsAPRDataDeskResearchSources(liCount).Document, drRow, -1, False)
            AddToApexField("ConclusionRemarks", lsAPRDataDeskResearchSources(liCount).ConclusionRemarks, drRow, -1, False)
            AddToApexField("RecordingPlace", lsAPRDataDeskResearchSources(liCount).RecordingPlace, drRow, 250, False)
            AddToApexField("SourceOfData", lsAPRDataDeskResearchSources(liCount).SourceOfData, drRow, 250, False)
            AddToApexFieldBoolean("Validated", lsAPRDataDeskResearchSources(liCount).Validated, drRow)
            AddToApexField("Year", lsAPRDataDeskResearchSources(liCount).Year, drRow, 50, False)
            AddToApexField("TypeOfDeskresearch", lsAPRDataDeskResearchSources(liCount).TypeOfDeskresearch, drRow, 250, False)
            AddToApexField("TypeOfDeskresearchIndex", lsAPRDataDeskResearchSources(liCount).TypeOfDeskresearchIndex, drRow, 10, False)
            AddToApexFieldBoolean("ShowInReport", lsAPRDataDeskResearchSources(liCount).ShowInReport, drRow)
            AddToApexField("DateSaved", lsAPRDataDeskResearchSources(liCount).DateSaved, drRow, 100, False)
            ' Links the source to the parent row through the id saved above.
            AddToApexFieldinteger("Deskresearch_id", liId, drRow)
            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
              If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Deskresearchsource", vbInformation, gsSoftwareName)
              lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
              lsError.Message = "Deskresearchsource"
              If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearchsource Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Deskresearchsource")
              Return lsError
            End If

            ' Source rows are checked for ID and then title as stored in the row; both failures
            ' return before the row is appended.
            If gRALVORIAGeneralDll.GetDataField("Title", drRow) = "" Then
              If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(55, gsTranslationAPEX(55), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
              lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleDeskresearch
              If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearch Error C " & gRALVORIAGeneralDll.SetText(55, gsTranslationAPEX(55), gsShowTranslationNumbers))
              Return lsError
            End If
            If lsMode = "ADDNEW" Then
              ' The row wasn't added yet to the table, so add it now
              If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
                Return lsError
              End If
            End If
          Else
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(55, gsTranslationAPEX(55), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleDeskresearch
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearch Error D " & gRALVORIAGeneralDll.SetText(55, gsTranslationAPEX(55), gsShowTranslationNumbers))
            Return lsError
          End If
        Next
      End If
    End If

    'table INTERVIEW
    lsMode = ""
    lbChanged = True
    lsIDTable = ""
    liID2 = -1
    ' Interviews are handled after all sources, so a failing source means no interview is written.
    If Not IsNothing(liNrInterviews) AndAlso liNrInterviews > 0 Then
      If Not IsNothing(lsAPRDataInterviews) Then
        liMax = liNrInterviews
        For liCount = 1 To liMax
          If Not IsNothing(lsAPRDataInterviews(liCount).Title) AndAlso lsAPRDataInterviews(liCount).Title.Trim <> "" Then
            ' Add the row interview into the table interview
            lsMode = ""
            lsIDORG = ""
            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
              If Not IsNothing(lsAPRDataInterviews(liCount).IDOrg) Then
                lsIDORG = lsAPRDataInterviews(liCount).IDOrg
              End If
            End If
            If CreateDatarowOfTable("Interview", dsData, dtTable, drRow, Nothing, lsIDORG, lsMode, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
              Return lsError
            End If
            AddToApexField("ID", lsAPRDataInterviews(liCount).ID, drRow, 100, False)
            AddToApexField("Title", lsAPRDataInterviews(liCount).Title, drRow, 250, False)
            AddToApexField("DateOfRecording", lsAPRDataInterviews(liCount).DateOfRecording, drRow, 100, False)
            AddToApexField("ConclusionRemarks", lsAPRDataInterviews(liCount).ConclusionRemarks, drRow, -1, False)
            AddToApexField("RecordingPlace", lsAPRDataInterviews(liCount).RecordingPlace, drRow, 250, False)
            AddToApexField("Name", lsAPRDataInterviews(liCount).Name, drRow, 250, False)
            ' The Function column is fed from FunctionOfPerson; the input field name differs from
            ' the column name.
            AddToApexField("Function", lsAPRDataInterviews(liCount).FunctionOfPerson, drRow, 100, False)
            AddToApexField("Phone", lsAPRDataInterviews(liCount).Phone, drRow, 100, False)
            AddToApexFieldBoolean("Validated", lsAPRDataInterviews(liCount).Validated, drRow)
            AddToApexField("Year", lsAPRDataInterviews(liCount).Year, drRow, 50, False)
            AddToApexField("TypeOfDeskresearch", lsAPRDataInterviews(liCount).TypeOfDeskresearch, drRow, 250, False)
            AddToApexField("TypeOfDeskresearchIndex", lsAPRDataInterviews(liCount).TypeOfDeskresearchIndex, drRow, 10, False)
            AddToApexFieldBoolean("ShowInReport", lsAPRDataInterviews(liCount).ShowInReport, drRow)
            AddToApexField("DateSaved", lsAPRDataInterviews(liCount).DateSaved, drRow, 100, False)
            ' Interview rows use the same parent id as the sources.
            AddToApexFieldinteger("Deskresearch_id", liId, drRow)

            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
              If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Interview", vbInformation, gsSoftwareName)
              lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
              lsError.Message = "Interview"
              If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInterview Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Interview")
              Return lsError
            End If

            ' An empty stored title returns NoTitleInterview, with a different message number from
            ' the one used for sources.
            If gRALVORIAGeneralDll.GetDataField("Title", drRow) = "" Then
              If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(57, gsTranslationAPEX(57), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
              lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleInterview
              If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearch Error F " & gRALVORIAGeneralDll.SetText(57, gsTranslationAPEX(57), gsShowTranslationNumbers))
              Return lsError
            End If
            If lsMode = "ADDNEW" Then
              ' The row wasn't added yet to the table, so add it now
              If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.Succeeded Then
                Return lsError
              End If
            End If
          Else
            ' A blank or missing interview title ends the call here; interviews before it are
            ' already in the table.
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(57, gsTranslationAPEX(57), gsShowTranslationNumbers), vbInformation, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleInterview
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableDeskresearch Error G " & gRALVORIAGeneralDll.SetText(57, gsTranslationAPEX(57), gsShowTranslationNumbers))
            Return lsError
          End If
        Next
      End If
    End If

    ' Reached when the Deskresearch row and all titled sources and interviews were written without
    ' error.
    Return lsError
  End Function

#End Region

End Module

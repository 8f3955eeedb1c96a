' Turns one inventory record from a data file into rows of a DataSet. It builds a main inventory
' row first. It then builds child rows for photos, documents, limitations, exclusions, suspected
' materials, notes and appointments, extra-question answers, analysis orders, third parties, LAVS
' and LAVS messages. Each row it builds itself comes from CreateDatarowOfTable, is filled through
' the AddToApexField helpers, is checked for required values, and is added with AddDatarowToTable
' only when the row action is "ADDNEW". The inventory key read back from the main row links the
' child rows, and the LAVS key links the LAVS messages, so the main row must be complete before
' any child block runs. Shared settings such as gsModusCreate, gsModeProjectTypeApex,
' gbShowMessage and gsLogFile steer each step, and the first failing step ends the function with
' the ByRef lsError.
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports RALVORIA.General
Imports System.ComponentModel
Imports System.Math

Partial Module ModuleV20

    ''' <summary>
    ''' Returns Nothing when every step succeeds and the ByRef lsError on the first failure, after
    ''' an optional message box and log line. On success liInventory_id holds the key of the
    ''' inventory row. drRow is passed on to every later CreateDatarowOfTable call, so callers
    ''' should not assume it still holds the inventory row afterwards.
    ''' lsAPRDataVerificationOfRemoval is read only when the project type is VerificationOfRemoval.
    ''' </summary>
    Public Function CreateApexXmlTableInventoryV20(ByVal lsAPRDataInventory As APRDataStructure_Inventory,
                                                   ByVal lsAPRDataVerificationOfRemoval As APRDataStructure_VerificationOfRemoval,
                                                   ByRef dsData As DataSet,
                                                   ByRef dtTable As DataTable,
                                                   ByRef drRow As DataRow,
                                                   ByRef lsError As CreateApexXMLFromDataFile_Result,
                                                   ByRef liInventory_id As Integer,
                                                   ByVal LocationID As Integer) As CreateApexXMLFromDataFile_Result
        ' Status of the most recent helper call. Only its Code is tested; the value returned on
        ' failure is lsError.
        Dim lsResult As CreateApexXMLFromDataFile_Result
        Dim i As Integer
        ' Shared buffer for limitations, exclusions and suspected materials. Each of those blocks
        ' rebuilds it with ReDim before filling it.
        Dim lsLimitationsExclusionsArr() As APRDataStructure_LimitationExclusion
        Dim lsDataRow As String
        ' Set through CreateDatarowOfTable. The value "ADDNEW" means the row just filled still has
        ' to be added to its table with AddDatarowToTable.
        Dim lsRowAction As String = ""
        ' Passed to CreateDatarowOfTable for every row built here. Each later block resets it
        ' before its own call.
        Dim lsModeAdd As String = ""

        'Get datarow for table
        If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            ' Only the AddToExisting create mode sets the flag to "-1"; every other mode keeps the
            ' empty string.
            lsModeAdd = "-1"
        End If
        ' Nothing is written before this call, so a failure here skips the whole record. dtTable,
        ' drRow and lsRowAction come back through ByRef parameters.
        lsResult = CreateDatarowOfTable(gsNameInventoryTable, dsData, dtTable, drRow, Nothing, lsModeAdd, lsRowAction, lsError)
        ' Only the Code of lsResult is tested; what is returned is lsError as the helper left it.
        If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
            Return lsError
        End If

        'Filling id's
        AddToApexField("ID", lsAPRDataInventory.ID, drRow, 100)
        ' Location_ID comes from the LocationID argument, not from the inventory data, and goes
        ' through the integer helper rather than the text one.
        AddToApexFieldinteger("Location_ID", LocationID, drRow)
        AddToApexField("GUID", lsAPRDataInventory.GUID, drRow) 'a069a5d8-218c-40db-a4d8-309be7c91e62
        AddToApexField("Report", lsAPRDataInventory.Report, drRow)

        '===========Filling fields============
        'General data
        AddToApexField("TypeOfInventory", lsAPRDataInventory.TypeOfInventory, drRow, 50)
        AddToApexField("NEN2991", lsAPRDataInventory.NEN2991, drRow, 10)
        AddToApexField("ExtraFieldsComplexAddresses", lsAPRDataInventory.ExtraFieldsComplexAddresses, drRow, 10)
        AddToApexField("TypeOfInventoryUniqueID", lsAPRDataInventory.TypeOfInventoryUniqueID, drRow, 50)
        AddToApexFieldBoolean("TypeOfInventoryPre2017", lsAPRDataInventory.TypeOfInventoryPre2017, drRow)
        AddToApexField("TechnicalResponsible", lsAPRDataInventory.TechnicalResponsible, drRow, 100)
        ' The flag and its description are written as a pair, and only when the description is not
        ' Nothing. An empty string is not Nothing, so "" still writes both columns. The same
        ' pairing guards personal safety, destructive work, the B and 0 advice, additional
        ' research, additional air research and dangerous situations.
        If Not IsNothing(lsAPRDataInventory.WorkPlanInAccordanceDescription) Then
            AddToApexFieldBoolean("WorkPlanInAccordance", lsAPRDataInventory.WorkPlanInAccordance, drRow)
            AddToApexField("WorkPlanInAccordanceDescription", lsAPRDataInventory.WorkPlanInAccordanceDescription, drRow)
        End If
        If Not IsNothing(lsAPRDataInventory.PersonalSafetyEquipmentAvailableDescription) Then
            AddToApexFieldBoolean("PersonalSafetyEquipmentAvailable", lsAPRDataInventory.PersonalSafetyEquipmentAvailable, drRow)
            AddToApexField("PersonalSafetyEquipmentAvailableDescription", lsAPRDataInventory.PersonalSafetyEquipmentAvailableDescription, drRow)
        End If
        AddToApexField("CompleteIncomplete", lsAPRDataInventory.CompleteIncomplete, drRow, 50)
        AddToApexField("RiskAssessment", lsAPRDataInventory.RiskAssessment, drRow)
        AddToApexField("ResearchScale", lsAPRDataInventory.ResearchScale, drRow)
        ' ResearchScaleSummary passes 250 while ResearchScaleDescription passes no fourth
        ' argument; the same split holds for SubjectOfInventory and RemarksSubjectOfInventory.
        AddToApexField("ResearchScaleSummary", lsAPRDataInventory.ResearchScaleSummary, drRow, 250)
        AddToApexField("ResearchScaleDescription", lsAPRDataInventory.ResearchScaleDescription, drRow)
        AddToApexField("ResearchScaleNamely", lsAPRDataInventory.ResearchScaleNamely, drRow, 100)
        AddToApexField("SubjectOfInventory", lsAPRDataInventory.SubjectOfInventory, drRow, 250)
        AddToApexField("RemarksSubjectOfInventory", lsAPRDataInventory.RemarksSubjectOfInventory, drRow)
        AddToApexField("PurposeOfReport", lsAPRDataInventory.PurposeOfReport, drRow)
        AddToApexField("PurposeOfReportDescription", lsAPRDataInventory.PurposeOfReportDescription, drRow)
        AddToApexField("ReasonForInventory", lsAPRDataInventory.ReasonForInventory, drRow)
        AddToApexField("ProjectPhase", lsAPRDataInventory.ProjectPhase, drRow, 100)
        AddToApexField("ReportReference", lsAPRDataInventory.ReportReference, drRow, 100)
        AddToApexField("ReportStatus", lsAPRDataInventory.ReportStatus, drRow, 100)
        AddToApexField("ReportVersionNumber", lsAPRDataInventory.ReportVersionNumber, drRow, 100)
        ' Report dates are passed in the input's own form with 100; nothing here converts them to
        ' a date type.
        AddToApexField("ReportExpirationDate", lsAPRDataInventory.ReportExpirationDate, drRow, 100)
        AddToApexField("ReportDate", lsAPRDataInventory.ReportDate, drRow, 100)
        '------------
        AddToApexField("StartDateProject", lsAPRDataInventory.StartDateProject, drRow, 100)
        '------------
        AddToApexField("InspectorsGeneral", lsAPRDataInventory.InspectorsGeneral, drRow, 100)
        AddToApexField("InspectionDateGeneral", lsAPRDataInventory.InspectionDateGeneral, drRow, 100)
        AddToApexField("InspectionTimeGeneral", lsAPRDataInventory.InspectionTimeGeneral, drRow, 100)
        AddToApexField("SecondReader", lsAPRDataInventory.SecondReader, drRow, 100)
        AddToApexField("ProjectSpecificRestrictions", lsAPRDataInventory.ProjectSpecificRestrictions, drRow)
        AddToApexField("ConclusionSummary", lsAPRDataInventory.ConclusionSummary, drRow)
        ' DestructiveWorkAllowed is written unconditionally, while DestructiveWorkDone below
        ' depends on DestructiveWorkRemarks being present.
        AddToApexFieldBoolean("DestructiveWorkAllowed", lsAPRDataInventory.DestructiveWorkAllowed, drRow)
        If Not IsNothing(lsAPRDataInventory.DestructiveWorkRemarks) Then
            AddToApexFieldBoolean("DestructiveWorkDone", lsAPRDataInventory.DestructiveWorkDone, drRow)
            AddToApexField("DestructiveWorkRemarks", lsAPRDataInventory.DestructiveWorkRemarks, drRow)
        End If
        AddToApexFieldBoolean("SurfaceInspection", lsAPRDataInventory.SurfaceInspection, drRow)
        AddToApexFieldBoolean("NotificationCIPrepared", lsAPRDataInventory.NotificationCIPrepared, drRow)
        AddToApexFieldBoolean("PreparedByEnriaImport", lsAPRDataInventory.PreparedByEnriaImport, drRow)
        AddToApexField("LimitedPurposeSublocationDescription", lsAPRDataInventory.LimitedPurposeSublocationDescription, drRow)
        AddToApexFieldBoolean("LimitedPurposeSublocationIndex", lsAPRDataInventory.LimitedPurposeSublocationIndex, drRow)
        AddToApexField("DiscrepanciesAndIrregularities", lsAPRDataInventory.DiscrepanciesAndIrregularities, drRow)
        AddToApexField("MotivationIncompleteInventory", lsAPRDataInventory.MotivationIncompleteInventory, drRow)
        AddToApexField("StandardConclusion", lsAPRDataInventory.StandardConclusion, drRow)
        AddToApexField("AdditionalConclusion", lsAPRDataInventory.AdditionalConclusion, drRow)
        If Not IsNothing(lsAPRDataInventory.ExplanationAdviceTypeBInventory) Then
            AddToApexFieldBoolean("AdviceTypeBInventory", lsAPRDataInventory.AdviceTypeBInventory, drRow)
            AddToApexField("ExplanationAdviceTypeBInventory", lsAPRDataInventory.ExplanationAdviceTypeBInventory, drRow)
        End If
        If Not IsNothing(lsAPRDataInventory.ExplanationAdviceType0Inventory) Then
            AddToApexFieldBoolean("AdviceType0Inventory", lsAPRDataInventory.AdviceType0Inventory, drRow)
            AddToApexField("ExplanationAdviceType0Inventory", lsAPRDataInventory.ExplanationAdviceType0Inventory, drRow)
        End If
        If Not IsNothing(lsAPRDataInventory.AdditionalResearch) Then
            AddToApexFieldBoolean("AdditionalResearchOption", lsAPRDataInventory.AdditionalResearchOption, drRow)
            AddToApexField("AdditionalResearch", lsAPRDataInventory.AdditionalResearch, drRow)
        End If
        If Not IsNothing(lsAPRDataInventory.AdditionalAirResearch) Then
            AddToApexFieldBoolean("AdditionalAirResearchOption", lsAPRDataInventory.AdditionalAirResearchOption, drRow)
            AddToApexField("AdditionalAirResearch", lsAPRDataInventory.AdditionalAirResearch, drRow)
        End If
        If Not IsNothing(lsAPRDataInventory.DangerousSituations) Then
            AddToApexFieldBoolean("DangerousSituationsOption", lsAPRDataInventory.DangerousSituationsOption, drRow)
            AddToApexField("DangerousSituations", lsAPRDataInventory.DangerousSituations, drRow)
        End If
        AddToApexField("AdviceShortTerms", lsAPRDataInventory.AdviceShortTerms, drRow)
        AddToApexField("AdviceLongTerms", lsAPRDataInventory.AdviceLongTerms, drRow)
        AddToApexField("GeneralRemarks", lsAPRDataInventory.GeneralRemarks, drRow)
        ' Authorisation and planning date and time columns pass 50, and PlanningCalamity below
        ' passes 5.
        AddToApexField("AuthorisationDate", lsAPRDataInventory.AuthorisationDate, drRow, 50)
        AddToApexField("PlanningStartDate", lsAPRDataInventory.PlanningStartDate, drRow, 50)
        AddToApexField("PlanningStartTime", lsAPRDataInventory.PlanningStartTime, drRow, 50)
        AddToApexField("PlanningEndDate", lsAPRDataInventory.PlanningEndDate, drRow, 50)
        AddToApexField("PlanningEndTime", lsAPRDataInventory.PlanningEndTime, drRow, 50)
        ' The column is PlanningCalamity while the source member is PlanningCalamiteit. Renaming
        ' either side must keep this pair matched.
        AddToApexField("PlanningCalamity", lsAPRDataInventory.PlanningCalamiteit, drRow, 5)
        AddToApexField("PlanningInspectors", lsAPRDataInventory.PlanningInspectors, drRow)
        AddToApexField("NotificationCIObject", lsAPRDataInventory.NotificationCIObject, drRow)
        AddToApexField("NotificationCIOther", lsAPRDataInventory.NotificationCIOther, drRow)
        AddToApexField("NotificationCIConditionsOfAccess", lsAPRDataInventory.NotificationCIConditionsOfAccess, drRow)
        AddToApexField("NotificationCICalamities", lsAPRDataInventory.NotificationCICalamities, drRow)
        AddToApexField("LocationOfDataFile", lsAPRDataInventory.LocationOfDataFile, drRow)

        ' Only VerificationOfRemoval projects take the second structure's columns; for other
        ' project types that structure is never read.
        If gsModeProjectTypeApex = TypeOfASBProject.VerificationOfRemoval Then

            ' Shared value for the company, risk class, weather and situation columns, so changing
            ' it changes all of them at once.
            Const c_maxfield = 250
            AddToApexField("DateStart", lsAPRDataVerificationOfRemoval.DateStart, drRow, 50)
            AddToApexField("DateEnd", lsAPRDataVerificationOfRemoval.DateEnd, drRow, 50)
            AddToApexField("TimeStart", lsAPRDataVerificationOfRemoval.TimeStart, drRow, 50)
            AddToApexField("TimeEnd", lsAPRDataVerificationOfRemoval.TimeEnd, drRow, 50)
            AddToApexField("RemediationCompany", lsAPRDataVerificationOfRemoval.remediationCompany, drRow, c_maxfield)
            AddToApexField("RemediationHandbookCode", lsAPRDataVerificationOfRemoval.remediationHandbookCode, drRow, 100)
            AddToApexFieldBoolean("DocumentsApproved", lsAPRDataVerificationOfRemoval.DocumentsApproved, drRow)
            AddToApexField("RemediationExplanation", lsAPRDataVerificationOfRemoval.RemediationExplanation, drRow)
            AddToApexField("DocumentsRemarks", lsAPRDataVerificationOfRemoval.DocumentsRemarks, drRow)
            AddToApexField("SafetyPrecautionsRemarks", lsAPRDataVerificationOfRemoval.SafetyPrecautionsRemarks, drRow)
            ' The column SafetyPrecautions takes the member SafetyPrecautionsOK. Several columns
            ' below also differ from their source names, such as SC530Certificate and
            ' DTAOnSiteDuringInspection.
            AddToApexFieldBoolean("SafetyPrecautions", lsAPRDataVerificationOfRemoval.SafetyPrecautionsOK, drRow)
            AddToApexFieldBoolean("RemediationOK", lsAPRDataVerificationOfRemoval.remediationOK, drRow)
            AddToApexField("RemediationCompanyAddress", lsAPRDataVerificationOfRemoval.remediationCompanyAddress, drRow, c_maxfield)
            AddToApexField("RemediationCompanyTown", lsAPRDataVerificationOfRemoval.remediationCompanyTown, drRow, c_maxfield)
            AddToApexField("RemediationCompanyContact", lsAPRDataVerificationOfRemoval.remediationCompanyContact, drRow, c_maxfield)
            AddToApexField("RemediationRiskclass", lsAPRDataVerificationOfRemoval.remediationRiskclass, drRow, c_maxfield)
            AddToApexField("Weather", lsAPRDataVerificationOfRemoval.Weather, drRow, c_maxfield)
            AddToApexFieldBoolean("SiteReleasedByDTA", lsAPRDataVerificationOfRemoval.SiteReleasedByDTA, drRow)
            AddToApexFieldBoolean("DemolitionNotificationAvailable", lsAPRDataVerificationOfRemoval.DemolitionNotificationAvailable, drRow)
            AddToApexField("RemediationHandbookRemarks", lsAPRDataVerificationOfRemoval.remediationHandbookRemarks, drRow)
            AddToApexField("RemediationEndConclusion", lsAPRDataVerificationOfRemoval.remediationEndConclusion, drRow)
            AddToApexFieldBoolean("DecontaminationUnit", lsAPRDataVerificationOfRemoval.DecontaminationUnit, drRow)
            AddToApexFieldBoolean("Marks", lsAPRDataVerificationOfRemoval.Marks, drRow)
            AddToApexFieldBoolean("StorageOfWaste", lsAPRDataVerificationOfRemoval.StorageOfWaste, drRow)
            AddToApexField("AreaInspectedSite", lsAPRDataVerificationOfRemoval.AreaInspectedSite, drRow, 50)
            ' Writes WorkPlanInAccordance again, this time from WorkPlanInAccordanceEC. It comes
            ' after the inventory's own conditional write, so in this mode the removal data is the
            ' last value given to that column.
            AddToApexFieldBoolean("WorkPlanInAccordance", lsAPRDataVerificationOfRemoval.WorkPlanInAccordanceEC, drRow)
            AddToApexField("WeatherTemperature", lsAPRDataVerificationOfRemoval.WeatherTemperature, drRow, 50)
            AddToApexField("RemediationSituation", lsAPRDataVerificationOfRemoval.RemediationSituation, drRow, c_maxfield)
            AddToApexField("RemediationNotInspectedItems", lsAPRDataVerificationOfRemoval.RemediationNotInspectedItems, drRow)
            AddToApexFieldBoolean("SC530Certificate", lsAPRDataVerificationOfRemoval.RemediationCompanySC530Certificate, drRow)
            AddToApexFieldBoolean("DTAOnSiteDuringInspection", lsAPRDataVerificationOfRemoval.RemediationDTAOnSite, drRow)


        End If

        'Get result of filling
        lsDataRow = gRALVORIAGeneralDll.GetDataField("ID", drRow)
        'Found row with ID of inventory
        If lsDataRow = "" Then
            ' An empty ID read back from the row stops the whole record before the row is added.
            ' The message box and the log line are each optional, but the error code is always
            ' set.
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & gsNameInventoryTable, MsgBoxStyle.Information, gsSoftwareName)
            End If
            ' NoID errors carry the table name in Message, so the caller can tell which table
            ' lacked its ID.
            lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoID
            lsError.Message = gsNameInventoryTable
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & gsNameInventoryTable)
            End If
            ' Returns before AddDatarowToTable, so an inventory row without an ID is not added to
            ' dtTable here.
            Return lsError
        End If

        ' The empty Then branch means removal projects skip the TypeOfInventory check; all other
        ' project types need a non-empty value.
        If gsModeProjectTypeApex = TypeOfASBProject.VerificationOfRemoval Then

        Else
            ' Reads the value back from the row rather than testing the input, so the check sees
            ' what AddToApexField stored.
            lsDataRow = gRALVORIAGeneralDll.GetDataField("TypeOfInventory", drRow)
            If lsDataRow = "" Then
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(47, gsTranslationAPEX(47), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                End If
                ' Unlike the NoID case, Message is not set here, so lsError keeps whatever Message
                ' it already had.
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoTypeInventory
                If gsLogFile <> "" Then
                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error A " & gRALVORIAGeneralDll.SetText(47, gsTranslationAPEX(47), gsShowTranslationNumbers))
                End If
                Return lsError
            End If
        End If

        'Add row to table in dataset
        If lsRowAction = "ADDNEW" Then
            ' The inventory row is added only after the required checks pass, which keeps rows
            ' without ID, or without type outside removal projects, out of the table.
            lsResult = AddDatarowToTable(dtTable, drRow, lsError)
            If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                Return lsError
            End If
        End If

        ' -1 means "no key". The caller's liInventory_id becomes -1 from here on, even if the read
        ' below fails, whereas earlier failures leave the caller's value unchanged.
        liInventory_id = -1
        Try
            ' The key is read after the add step and before any child block, because the child
            ' rows are linked through it and drRow is handed to later calls. A missing column or a
            ' value that does not convert to Integer throws; the exception is dropped and -1
            ' stays.
            liInventory_id = drRow.Item(gsNameFieldInventory_Id)
        Catch ex As Exception

        End Try
        ' Without a key no child row could be linked, so the function stops with
        ' CannotCreateRecordInventory and no Message.
        If liInventory_id = -1 Then
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(74, gsTranslationAPEX(74), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            End If
            lsError.Code = CreateApexXMLFromDataFile_ResultCode.CannotCreateRecordInventory
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error B " & gRALVORIAGeneralDll.SetText(74, gsTranslationAPEX(74), gsShowTranslationNumbers))
            End If
            Return lsError
        End If

        '===========Filling table Photo============
        Dim liNrFiles As Integer = 0
        ' These lists are 1-based. Element 0 is allocated by ReDim but never filled, and liNrFiles
        ' equals the highest used index when it is passed on.
        Dim lsListOfFiles() As AdditionalFilesInfo
        ' Photos are processed only when NrPhoto is set and positive and PhotoInfo exists;
        ' otherwise no photo rows are added.
        If Not IsNothing(lsAPRDataInventory.NrPhoto) AndAlso lsAPRDataInventory.NrPhoto > 0 AndAlso Not IsNothing(lsAPRDataInventory.PhotoInfo) Then
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                ' PhotoInfo is read from index 1 to NrPhoto, so the input array needs upper bound
                ' NrPhoto or more. An index past its end throws and ends the loop.
                For i = 1 To lsAPRDataInventory.NrPhoto
                    ' Entries with a missing or blank filename are dropped and the rest are packed
                    ' together. For example, NrPhoto 4 with a blank second entry gives liNrFiles
                    ' 3, and lsListOfFiles(1..3) holds source entries 1, 3 and 4.
                    If Not IsNothing(lsAPRDataInventory.PhotoInfo(i).Filename) AndAlso Trim(lsAPRDataInventory.PhotoInfo(i).Filename) <> "" Then
                        liNrFiles = liNrFiles + 1
                        ' Grows the list by one element per kept entry while keeping the earlier
                        ' ones.
                        ReDim Preserve lsListOfFiles(liNrFiles)
                        lsListOfFiles(liNrFiles).ID = lsAPRDataInventory.PhotoInfo(i).ID
                        lsListOfFiles(liNrFiles).IDOrg = lsAPRDataInventory.PhotoInfo(i).IDOrg
                        lsListOfFiles(liNrFiles).Filename = lsAPRDataInventory.PhotoInfo(i).Filename
                        lsListOfFiles(liNrFiles).Description = lsAPRDataInventory.PhotoInfo(i).Description
                        lsListOfFiles(liNrFiles).Type = lsAPRDataInventory.PhotoInfo(i).Type
                        lsListOfFiles(liNrFiles).Concerns = lsAPRDataInventory.PhotoInfo(i).Concerns
                        lsListOfFiles(liNrFiles).ShowInReport = lsAPRDataInventory.PhotoInfo(i).ShowInReport
                        ' ProjectPhoto is copied only when it is present and True. Otherwise the
                        ' list entry keeps the value it got when ReDim Preserve created it.
                        If Not IsNothing(lsAPRDataInventory.PhotoInfo(i).ProjectPhoto) Then
                            If lsAPRDataInventory.PhotoInfo(i).ProjectPhoto Then
                                lsListOfFiles(liNrFiles).ProjectPhoto = lsAPRDataInventory.PhotoInfo(i).ProjectPhoto
                            End If
                        End If
                    End If
                Next i
            Catch ex As Exception

            End Try
            ' An exception inside the loop is dropped in the Catch above, so the entries copied
            ' before it are still sent. With no entries kept, AddDocumentsToTable is not called.
            If liNrFiles > 0 Then
                ' Photos go to the "Photos" table with key column "Photos_id". They are linked to
                ' the inventory through gsNameFieldInventory_Id and liInventory_id.
                lsResult = AddDocumentsToTable(liNrFiles, lsListOfFiles, "Photos", "Photos_id", gsNameFieldInventory_Id, liInventory_id, "Photo", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Documents============
        If Not IsNothing(lsAPRDataInventory.NrDocuments) AndAlso lsAPRDataInventory.NrDocuments > 0 AndAlso Not IsNothing(lsAPRDataInventory.DocumentsInfo) Then
            ' Documents reuse liNrFiles and lsListOfFiles. Both are reset here, so no photo
            ' entries remain in the list.
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrDocuments
                    ' The same packing as for photos applies: a blank or missing Filename drops
                    ' the entry.
                    If Not IsNothing(lsAPRDataInventory.DocumentsInfo(i).Filename) AndAlso Trim(lsAPRDataInventory.DocumentsInfo(i).Filename) <> "" Then
                        liNrFiles = liNrFiles + 1
                        ReDim Preserve lsListOfFiles(liNrFiles)
                        lsListOfFiles(liNrFiles).ID = lsAPRDataInventory.DocumentsInfo(i).ID
                        lsListOfFiles(liNrFiles).IDOrg = lsAPRDataInventory.DocumentsInfo(i).IDOrg
                        lsListOfFiles(liNrFiles).Filename = lsAPRDataInventory.DocumentsInfo(i).Filename
                        lsListOfFiles(liNrFiles).Description = lsAPRDataInventory.DocumentsInfo(i).Description
                        lsListOfFiles(liNrFiles).Type = lsAPRDataInventory.DocumentsInfo(i).Type
                        lsListOfFiles(liNrFiles).Concerns = lsAPRDataInventory.DocumentsInfo(i).Concerns

                        ' ShowInReport is copied only when present, unlike photos, where it is
                        ' copied as is.
                        If Not IsNothing(lsAPRDataInventory.DocumentsInfo(i).ShowInReport) Then
                            lsListOfFiles(liNrFiles).ShowInReport = lsAPRDataInventory.DocumentsInfo(i).ShowInReport
                        End If
                        ' Documents are never project photos, so the flag is forced to False for
                        ' each kept entry.
                        lsListOfFiles(liNrFiles).ProjectPhoto = False
                        If Not IsNothing(lsAPRDataInventory.DocumentsInfo(i).DescriptionLong) Then
                            If Trim(lsAPRDataInventory.DocumentsInfo(i).DescriptionLong) <> "" Then
                                ' Each "##" is replaced by a CR LF pair, so "part1##part2" is
                                ' stored as two lines. Blank or missing text leaves
                                ' DescriptionLong unset.
                                lsListOfFiles(liNrFiles).DescriptionLong = lsAPRDataInventory.DocumentsInfo(i).DescriptionLong.Replace("##", vbCrLf)
                            End If
                        End If

                        ' Code is copied only when it has non-blank content.
                        If Not IsNothing(lsAPRDataInventory.DocumentsInfo(i).Code) Then
                            If Trim(lsAPRDataInventory.DocumentsInfo(i).Code) <> "" Then
                                lsListOfFiles(liNrFiles).Code = lsAPRDataInventory.DocumentsInfo(i).Code
                            End If
                        End If
                    End If
                Next i
            Catch ex As Exception

            End Try
            If liNrFiles > 0 Then
                ' Documents go to "Documents" with key column "Documents_id", linked by the same
                ' inventory key as photos.
                lsResult = AddDocumentsToTable(liNrFiles, lsListOfFiles, "Documents", "Documents_id", gsNameFieldInventory_Id, liInventory_id, "Document", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Limitations============
        If Not IsNothing(lsAPRDataInventory.NrLimitations) AndAlso lsAPRDataInventory.NrLimitations > 0 AndAlso Not IsNothing(lsAPRDataInventory.Limitations) Then
            ' The count is declared inside the block, so each of the three limitation-style blocks
            ' starts again at zero with a fresh 1-based buffer.
            Dim liNrLimitationsExclusions As Integer = 0
            ReDim lsLimitationsExclusionsArr(liNrLimitationsExclusions)
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrLimitations
                    ' Entries are kept by Title. A missing or blank title drops the limitation
                    ' together with its photos, and the kept ones are packed from index 1.
                    If Not IsNothing(lsAPRDataInventory.Limitations(i).Title) AndAlso Trim(lsAPRDataInventory.Limitations(i).Title) <> "" Then
                        liNrLimitationsExclusions = liNrLimitationsExclusions + 1
                        ReDim Preserve lsLimitationsExclusionsArr(liNrLimitationsExclusions)
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).ID = lsAPRDataInventory.Limitations(i).ID
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).IDOrg = lsAPRDataInventory.Limitations(i).IDOrg
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Title = lsAPRDataInventory.Limitations(i).Title
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Description = lsAPRDataInventory.Limitations(i).Description
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Material = lsAPRDataInventory.Limitations(i).Material
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearchTypeA = lsAPRDataInventory.Limitations(i).AdditionalResearchTypeA
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearchTypeB = lsAPRDataInventory.Limitations(i).AdditionalResearchTypeB
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearch = lsAPRDataInventory.Limitations(i).AdditionalResearch

                        ' UniqueIndex is copied as given; nothing here checks it for duplicates.
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).UniqueIndex = lsAPRDataInventory.Limitations(i).UniqueIndex

                        ' Photos of a limitation are copied only when NrPhoto is positive and
                        ' PhotoInfo exists. Otherwise NrPhoto and PhotoInfo of the copy keep their
                        ' defaults.
                        If lsAPRDataInventory.Limitations(i).NrPhoto > 0 AndAlso Not IsNothing(lsAPRDataInventory.Limitations(i).PhotoInfo) Then
                            lsLimitationsExclusionsArr(liNrLimitationsExclusions).NrPhoto = lsAPRDataInventory.Limitations(i).NrPhoto
                            ' The copy's photo array gets upper bound NrPhoto, so it has the same
                            ' 1-based indexes as the source.
                            ReDim lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(lsLimitationsExclusionsArr(liNrLimitationsExclusions).NrPhoto)
                            Try
                                ' An exception among one limitation's photos ends only this inner
                                ' loop; the outer loop goes on with the next limitation.
                                For j = 1 To lsAPRDataInventory.Limitations(i).NrPhoto
                                    ' Unlike the top-level photo list, blank entries are not
                                    ' packed. With NrPhoto 3 and a blank second photo,
                                    ' PhotoInfo(1) and (3) are filled, (2) keeps its defaults, and
                                    ' NrPhoto stays 3.
                                    If Not IsNothing(lsAPRDataInventory.Limitations(i).PhotoInfo(j).Filename) AndAlso Trim(lsAPRDataInventory.Limitations(i).PhotoInfo(j).Filename) <> "" Then
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ID = lsAPRDataInventory.Limitations(i).PhotoInfo(j).ID
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).IDOrg = lsAPRDataInventory.Limitations(i).PhotoInfo(j).IDOrg
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Filename = lsAPRDataInventory.Limitations(i).PhotoInfo(j).Filename
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Description = lsAPRDataInventory.Limitations(i).PhotoInfo(j).Description
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Type = lsAPRDataInventory.Limitations(i).PhotoInfo(j).Type
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Concerns = lsAPRDataInventory.Limitations(i).PhotoInfo(j).Concerns
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ShowInReport = lsAPRDataInventory.Limitations(i).PhotoInfo(j).ShowInReport
                                        ' Photos attached to a limitation are never flagged as
                                        ' project photos.
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ProjectPhoto = False
                                    End If
                                Next j
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next i
            Catch ex As Exception

            End Try
            ' Rows go to the "Limitation" table with key column "Limitation_id". The copies and
            ' their count are passed together to AddLimitationsExclusionsToTable.
            If liNrLimitationsExclusions > 0 Then
                lsResult = AddLimitationsExclusionsToTable(liNrLimitationsExclusions, lsLimitationsExclusionsArr, "Limitation", "Limitation_id", gsNameFieldInventory_Id, liInventory_id, "Limitation", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Exclusions============
        If Not IsNothing(lsAPRDataInventory.NrExclusions) AndAlso lsAPRDataInventory.NrExclusions > 0 AndAlso Not IsNothing(lsAPRDataInventory.Exclusions) Then
            ' Exclusions follow the limitation block step for step with the same structure type.
            ' They differ only in the source list and the target table.
            Dim liNrLimitationsExclusions As Integer = 0
            ReDim lsLimitationsExclusionsArr(liNrLimitationsExclusions)
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrExclusions
                    ' Kept by non-blank Title and packed from index 1, as with limitations.
                    If Not IsNothing(lsAPRDataInventory.Exclusions(i).Title) AndAlso Trim(lsAPRDataInventory.Exclusions(i).Title) <> "" Then
                        liNrLimitationsExclusions = liNrLimitationsExclusions + 1
                        ReDim Preserve lsLimitationsExclusionsArr(liNrLimitationsExclusions)
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).ID = lsAPRDataInventory.Exclusions(i).ID
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).IDOrg = lsAPRDataInventory.Exclusions(i).IDOrg
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Title = lsAPRDataInventory.Exclusions(i).Title
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Description = lsAPRDataInventory.Exclusions(i).Description
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Material = lsAPRDataInventory.Exclusions(i).Material
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearchTypeA = lsAPRDataInventory.Exclusions(i).AdditionalResearchTypeA
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearchTypeB = lsAPRDataInventory.Exclusions(i).AdditionalResearchTypeB
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearch = lsAPRDataInventory.Exclusions(i).AdditionalResearch

                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).UniqueIndex = lsAPRDataInventory.Exclusions(i).UniqueIndex

                        If lsAPRDataInventory.Exclusions(i).NrPhoto > 0 AndAlso Not IsNothing(lsAPRDataInventory.Exclusions(i).PhotoInfo) Then
                            lsLimitationsExclusionsArr(liNrLimitationsExclusions).NrPhoto = lsAPRDataInventory.Exclusions(i).NrPhoto
                            ' Same unpacked photo layout as for limitations: indexes match the
                            ' source and skipped photos stay default.
                            ReDim lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(lsLimitationsExclusionsArr(liNrLimitationsExclusions).NrPhoto)
                            Try
                                For j = 1 To lsAPRDataInventory.Exclusions(i).NrPhoto
                                    If Not IsNothing(lsAPRDataInventory.Exclusions(i).PhotoInfo(j).Filename) AndAlso Trim(lsAPRDataInventory.Exclusions(i).PhotoInfo(j).Filename) <> "" Then
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ID = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).ID
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).IDOrg = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).IDOrg
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Filename = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).Filename
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Description = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).Description
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Type = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).Type
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Concerns = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).Concerns
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ShowInReport = lsAPRDataInventory.Exclusions(i).PhotoInfo(j).ShowInReport
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ProjectPhoto = False
                                    End If
                                Next j
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next i
            Catch ex As Exception

            End Try
            If liNrLimitationsExclusions > 0 Then
                ' Target table "Exclusion" with key column "Exclusion_id".
                lsResult = AddLimitationsExclusionsToTable(liNrLimitationsExclusions, lsLimitationsExclusionsArr, "Exclusion", "Exclusion_id", gsNameFieldInventory_Id, liInventory_id, "Exclusion", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Suspected materials============
        If Not IsNothing(lsAPRDataInventory.NrSuspectedMaterials) AndAlso lsAPRDataInventory.NrSuspectedMaterials > 0 AndAlso Not IsNothing(lsAPRDataInventory.SuspectedMaterials) Then
            ' Suspected materials are stored in the limitation structure too, so they carry
            ' Material and the AdditionalResearch fields in the same shape.
            Dim liNrLimitationsExclusions As Integer = 0
            ReDim lsLimitationsExclusionsArr(liNrLimitationsExclusions)
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrSuspectedMaterials
                    ' Kept by non-blank Title, like limitations and exclusions.
                    If Not IsNothing(lsAPRDataInventory.SuspectedMaterials(i).Title) AndAlso Trim(lsAPRDataInventory.SuspectedMaterials(i).Title) <> "" Then
                        liNrLimitationsExclusions = liNrLimitationsExclusions + 1
                        ReDim Preserve lsLimitationsExclusionsArr(liNrLimitationsExclusions)
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).ID = lsAPRDataInventory.SuspectedMaterials(i).ID
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).IDOrg = lsAPRDataInventory.SuspectedMaterials(i).IDOrg
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Title = lsAPRDataInventory.SuspectedMaterials(i).Title
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Description = lsAPRDataInventory.SuspectedMaterials(i).Description
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).Material = lsAPRDataInventory.SuspectedMaterials(i).Material
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearchTypeA = lsAPRDataInventory.SuspectedMaterials(i).AdditionalResearchTypeA
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearchTypeB = lsAPRDataInventory.SuspectedMaterials(i).AdditionalResearchTypeB
                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).AdditionalResearch = lsAPRDataInventory.SuspectedMaterials(i).AdditionalResearch

                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).UniqueIndex = lsAPRDataInventory.SuspectedMaterials(i).UniqueIndex

                        If lsAPRDataInventory.SuspectedMaterials(i).NrPhoto > 0 AndAlso Not IsNothing(lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo) Then
                            lsLimitationsExclusionsArr(liNrLimitationsExclusions).NrPhoto = lsAPRDataInventory.SuspectedMaterials(i).NrPhoto
                            ' Photo arrays keep their source indexes here as well.
                            ReDim lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(lsLimitationsExclusionsArr(liNrLimitationsExclusions).NrPhoto)
                            Try
                                For j = 1 To lsAPRDataInventory.SuspectedMaterials(i).NrPhoto
                                    If Not IsNothing(lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).Filename) AndAlso Trim(lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).Filename) <> "" Then
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ID = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).ID
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).IDOrg = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).IDOrg
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Filename = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).Filename
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Description = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).Description
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Type = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).Type
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).Concerns = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).Concerns
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ShowInReport = lsAPRDataInventory.SuspectedMaterials(i).PhotoInfo(j).ShowInReport
                                        lsLimitationsExclusionsArr(liNrLimitationsExclusions).PhotoInfo(j).ProjectPhoto = False
                                    End If
                                Next j
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next i
            Catch ex As Exception

            End Try
            If liNrLimitationsExclusions > 0 Then
                ' Target table "SuspectedMaterials" with key column "SuspectedMaterials_id".
                lsResult = AddLimitationsExclusionsToTable(liNrLimitationsExclusions, lsLimitationsExclusionsArr, "SuspectedMaterials", "SuspectedMaterials_id", gsNameFieldInventory_Id, liInventory_id, "SuspectedMaterials", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Notes and appointments============
        If Not IsNothing(lsAPRDataInventory.NrNotesAndAppointments) AndAlso lsAPRDataInventory.NrNotesAndAppointments > 0 AndAlso Not IsNothing(lsAPRDataInventory.NotesAndAppointments) Then
            ' lsNotes is block-scoped, so the later blocks can reuse the name for other structure
            ' types without clashing.
            Dim lsNotes() As APRDataStructure_NotesAndAppointments
            Dim liNrNotes As Integer = 0
            ReDim lsNotes(liNrNotes)
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrNotesAndAppointments
                    ' Notes are kept by non-blank Title and packed from index 1. DateAdded,
                    ' DateSaved, Document and Remark are copied unchanged.
                    If Not IsNothing(lsAPRDataInventory.NotesAndAppointments(i).Title) AndAlso Trim(lsAPRDataInventory.NotesAndAppointments(i).Title) <> "" Then
                        liNrNotes = liNrNotes + 1
                        ReDim Preserve lsNotes(liNrNotes)
                        lsNotes(liNrNotes).ID = lsAPRDataInventory.NotesAndAppointments(i).ID
                        lsNotes(liNrNotes).IDOrg = lsAPRDataInventory.NotesAndAppointments(i).IDOrg
                        lsNotes(liNrNotes).Title = lsAPRDataInventory.NotesAndAppointments(i).Title
                        lsNotes(liNrNotes).DateAdded = lsAPRDataInventory.NotesAndAppointments(i).DateAdded
                        lsNotes(liNrNotes).DateSaved = lsAPRDataInventory.NotesAndAppointments(i).DateSaved
                        lsNotes(liNrNotes).Document = lsAPRDataInventory.NotesAndAppointments(i).Document
                        lsNotes(liNrNotes).Remark = lsAPRDataInventory.NotesAndAppointments(i).Remark
                    End If
                Next i
            Catch ex As Exception

            End Try
            If liNrNotes > 0 Then
                ' Target table "NotesAndAppointments" with key column "NotesAndAppointments_id".
                lsResult = AddNotesAndAppointmentsToTable(liNrNotes, lsNotes, "NotesAndAppointments", "NotesAndAppointments_id", gsNameFieldInventory_Id, liInventory_id, "NotesAndAppointments", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Extra questions============
        If Not IsNothing(lsAPRDataInventory.NrAnswerExtraQuestions) AndAlso lsAPRDataInventory.NrAnswerExtraQuestions > 0 AndAlso Not IsNothing(lsAPRDataInventory.AnswerExtraQuestions) Then
            ' Here lsNotes holds extra-question answers, a different structure from the notes
            ' block above.
            Dim lsNotes() As APRDataStructure_AnswerExtraQuestions
            Dim liNrNotes As Integer = 0
            ReDim lsNotes(liNrNotes)
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrAnswerExtraQuestions
                    ' Answers are kept by non-blank Question text, not by Answer, so a question
                    ' with an empty answer is still exported.
                    If Not IsNothing(lsAPRDataInventory.AnswerExtraQuestions(i).Question) AndAlso Trim(lsAPRDataInventory.AnswerExtraQuestions(i).Question) <> "" Then
                        liNrNotes = liNrNotes + 1
                        ReDim Preserve lsNotes(liNrNotes)
                        lsNotes(liNrNotes).ID = lsAPRDataInventory.AnswerExtraQuestions(i).ID
                        lsNotes(liNrNotes).IDOrg = lsAPRDataInventory.AnswerExtraQuestions(i).IDOrg
                        lsNotes(liNrNotes).NameOfVariable = lsAPRDataInventory.AnswerExtraQuestions(i).NameOfVariable
                        lsNotes(liNrNotes).Answer = lsAPRDataInventory.AnswerExtraQuestions(i).Answer
                        lsNotes(liNrNotes).AdditionalResearch = lsAPRDataInventory.AnswerExtraQuestions(i).AdditionalResearch
                        lsNotes(liNrNotes).TypeOfQuestion = lsAPRDataInventory.AnswerExtraQuestions(i).TypeOfQuestion
                        lsNotes(liNrNotes).Question = lsAPRDataInventory.AnswerExtraQuestions(i).Question
                        lsNotes(liNrNotes).Available = lsAPRDataInventory.AnswerExtraQuestions(i).Available
                        lsNotes(liNrNotes).DescriptionOfLocation = lsAPRDataInventory.AnswerExtraQuestions(i).DescriptionOfLocation
                    End If
                Next i
            Catch ex As Exception

            End Try
            If liNrNotes > 0 Then
                ' Target table "AnswerExtraQuestions" with key column "AnswerExtraQuestions_id".
                lsResult = AddAnswerExtraQuestionsToTable(liNrNotes, lsNotes, "AnswerExtraQuestions", "AnswerExtraQuestions_id", gsNameFieldInventory_Id, liInventory_id, "AnswerExtraQuestions", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table Analysis orders============
        If Not IsNothing(lsAPRDataInventory.NrAnalysisOrders) AndAlso lsAPRDataInventory.NrAnalysisOrders > 0 AndAlso Not IsNothing(lsAPRDataInventory.AnalysisOrders) Then
            Dim lsNotes() As APRDataStructure_AnalysisOrders
            Dim liNrNotes As Integer = 0
            ReDim lsNotes(liNrNotes)
            liNrFiles = 0
            ReDim lsListOfFiles(liNrFiles)
            Try
                For i = 1 To lsAPRDataInventory.NrAnalysisOrders
                    ' Orders are kept only when DateOrder is non-blank; an order with an empty
                    ' date is dropped whatever its other fields hold.
                    If Not IsNothing(lsAPRDataInventory.AnalysisOrders(i).DateOrder) AndAlso Trim(lsAPRDataInventory.AnalysisOrders(i).DateOrder) <> "" Then
                        liNrNotes = liNrNotes + 1
                        ReDim Preserve lsNotes(liNrNotes)
                        lsNotes(liNrNotes).ID = lsAPRDataInventory.AnalysisOrders(i).ID
                        lsNotes(liNrNotes).IDOrg = lsAPRDataInventory.AnalysisOrders(i).IDOrg
                        lsNotes(liNrNotes).DateOrder = lsAPRDataInventory.AnalysisOrders(i).DateOrder
                        lsNotes(liNrNotes).Status = lsAPRDataInventory.AnalysisOrders(i).Status
                        lsNotes(liNrNotes).IDOrder = lsAPRDataInventory.AnalysisOrders(i).IDOrder
                        lsNotes(liNrNotes).ClientCode = lsAPRDataInventory.AnalysisOrders(i).ClientCode
                        lsNotes(liNrNotes).SamplesInOrder = lsAPRDataInventory.AnalysisOrders(i).SamplesInOrder
                        lsNotes(liNrNotes).IDSamplesInOrder = lsAPRDataInventory.AnalysisOrders(i).IDSamplesInOrder
                        lsNotes(liNrNotes).FileName = lsAPRDataInventory.AnalysisOrders(i).FileName
                        lsNotes(liNrNotes).Laboratory = lsAPRDataInventory.AnalysisOrders(i).Laboratory
                        lsNotes(liNrNotes).Sent = lsAPRDataInventory.AnalysisOrders(i).Sent
                        lsNotes(liNrNotes).SamplesInOrderRaw = lsAPRDataInventory.AnalysisOrders(i).SamplesInOrderRaw
                    End If
                Next i
            Catch ex As Exception

            End Try
            If liNrNotes > 0 Then
                ' Target table "AnalysisOrders" with key column "AnalysisOrders_id".
                lsResult = AddAnalysisOrdersToTable(liNrNotes, lsNotes, "AnalysisOrders", "AnalysisOrders_id", gsNameFieldInventory_Id, liInventory_id, "AnalysisOrders", dsData, dtTable, drRow, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If
            End If
        End If

        '===========Filling table ThirdParties============
        Dim lb_needToAdd As Boolean = False

        ' A ThirdParties row is created only when at least one of the six text fields has
        ' non-blank content; all-blank data adds no row.
        With lsAPRDataInventory.ThirdParties
            If Not IsNothing(.DirectionManager) AndAlso Trim(.DirectionManager) <> "" Then
                lb_needToAdd = True
            End If
            ' Each later test is skipped once lb_needToAdd is True, so the checks stop at the
            ' first filled field.
            If Not lb_needToAdd AndAlso Not IsNothing(.ProjectSupervision) AndAlso Trim(.ProjectSupervision) <> "" Then
                lb_needToAdd = True
            End If
            If Not lb_needToAdd AndAlso Not IsNothing(.AsbestDisposalCompany) AndAlso Trim(.AsbestDisposalCompany) <> "" Then
                lb_needToAdd = True
            End If
            If Not lb_needToAdd AndAlso Not IsNothing(.LaboClearance) AndAlso Trim(.LaboClearance) <> "" Then
                lb_needToAdd = True
            End If
            If Not lb_needToAdd AndAlso Not IsNothing(.AsbestInventoryCompany) AndAlso Trim(.AsbestInventoryCompany) <> "" Then
                lb_needToAdd = True
            End If
            If Not lb_needToAdd AndAlso Not IsNothing(.AsbestInventoryCompanyAscertCode) AndAlso Trim(.AsbestInventoryCompanyAscertCode) <> "" Then
                lb_needToAdd = True
            End If
            ' Row action and add mode are reset because they still hold the values left from the
            ' inventory row.
            If lb_needToAdd Then
                lsRowAction = ""
                lsModeAdd = ""
                If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                    lsModeAdd = "-1"
                End If
                ' From here on the fields are written through drRow, which is why the inventory
                ' key had to be read before this point.
                lsResult = CreateDatarowOfTable("ThirdParties", dsData, dtTable, drRow, Nothing, lsModeAdd, lsRowAction, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If

                'Filling id's
                AddToApexField("ID", .ID, drRow, 100)

                '===========Filling fields============
                AddToApexField("DirectionManager", .DirectionManager, drRow, 250)
                AddToApexField("ProjectSupervision", .ProjectSupervision, drRow, 250)
                ' The two company columns pass 25, while the other name columns pass 250 or 100.
                AddToApexField("AsbestDisposalCompany", .AsbestDisposalCompany, drRow, 25)
                AddToApexField("LaboClearance", .LaboClearance, drRow, 100)
                AddToApexField("AsbestInventoryCompany", .AsbestInventoryCompany, drRow, 25)
                AddToApexField("AsbestInventoryCompanyAscertCode", .AsbestInventoryCompanyAscertCode, drRow, 250)
                ' Links the third-party row to the inventory by writing liInventory_id into the
                ' gsNameFieldInventory_Id column.
                AddToApexFieldinteger(gsNameFieldInventory_Id, liInventory_id, drRow)

                'Get result of filling
                lsDataRow = gRALVORIAGeneralDll.GetDataField("ID", drRow)
                'Found row with ID 
                If lsDataRow = "" Then
                    ' Only the ID is checked for this row; blank fields are allowed once one field
                    ' was filled.
                    If gbShowMessage Then
                        MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " ThirdParties", MsgBoxStyle.Information, gsSoftwareName)
                    End If
                    lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoID
                    ' Message names the table literally as "ThirdParties".
                    lsError.Message = "ThirdParties"
                    If gsLogFile <> "" Then
                        gRALVORIAGeneralDll.ToLog("CreateApexXmlTableThirdParties Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " ThirdParties")
                    End If
                    Return lsError
                End If

                'Add row to table in dataset
                If lsRowAction = "ADDNEW" Then
                    lsResult = AddDatarowToTable(dtTable, drRow, lsError)
                    If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                        Return lsError
                    End If
                End If
            End If
        End With

        '===========Fill table LAVS============
        Dim liLAVS_id As Integer = -1
        ' liLAVS_id stays -1 when no LAVS row is built or its key cannot be read, and -1 keeps the
        ' messages block from running.
        With lsAPRDataInventory.LAVS
            ' A LAVS row is built only when CaseNumber has non-blank content. The CaseNumber test
            ' comes first in the AndAlso chain, before the check on LAVS itself.
            If Not IsNothing(.CaseNumber) AndAlso Trim(.CaseNumber) <> "" AndAlso Not IsNothing(lsAPRDataInventory.LAVS) Then
                lsRowAction = ""
                lsModeAdd = ""
                If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                    lsModeAdd = "-1"
                End If
                ' Starts a row in "LAVS" after resetting row action and add mode, as for third
                ' parties.
                lsResult = CreateDatarowOfTable("LAVS", dsData, dtTable, drRow, Nothing, lsModeAdd, lsRowAction, lsError)
                If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                    Return lsError
                End If

                'Filling id's
                AddToApexField("ID", .ID, drRow, 100)

                '===========Filling fields============
                AddToApexField("CaseNumber", .CaseNumber, drRow, 50)
                ' Dates are written as given, with 20 passed for each date column.
                AddToApexField("DateOfAcceptance", .DateOfAcceptance, drRow, 20)
                AddToApexField("DateOfNotificationCI", .DateOfNotificationCI, drRow, 20)
                AddToApexField("DateOfExport", .DateOfExport, drRow, 20)
                AddToApexField("DateOfEndDelivery", .DateOfEndDelivery, drRow, 20)
                AddToApexField("Status", .Status, drRow, 10)
                AddToApexField("Report", .Report, drRow)
                AddToApexField("ProjectCode", .ProjectCode, drRow, 10)
                AddToApexField("ActivationCode", .ActivationCode, drRow, 100)
                AddToApexField("ExportToComplexModule", .ExportToComplexModule, drRow, 5)
                ' Links the LAVS row to the inventory through the same key column as the other
                ' child rows.
                AddToApexFieldinteger(gsNameFieldInventory_Id, liInventory_id, drRow)

                'Get result of filling
                lsDataRow = gRALVORIAGeneralDll.GetDataField("ID", drRow)
                'Found row with ID 
                If lsDataRow = "" Then
                    If gbShowMessage Then
                        MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS", MsgBoxStyle.Information, gsSoftwareName)
                    End If
                    lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoID
                    lsError.Message = "LAVS"
                    If gsLogFile <> "" Then
                        gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error P1 " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS")
                    End If
                    Return lsError
                End If

                ' CaseNumber is read back from the row even though it was non-blank on input, so
                ' this check fails if the stored value reads back empty.
                lsDataRow = gRALVORIAGeneralDll.GetDataField("CaseNumber", drRow)
                'Found row with Casenumber
                If lsDataRow = "" Then
                    If gbShowMessage Then
                        MsgBox(gRALVORIAGeneralDll.SetText(76, gsTranslationAPEX(76), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    End If
                    ' A missing case number returns NoCaseNumberLAVS without setting Message.
                    lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoCaseNumberLAVS
                    If gsLogFile <> "" Then
                        gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error P " & gRALVORIAGeneralDll.SetText(76, gsTranslationAPEX(76), gsShowTranslationNumbers))
                    End If
                    Return lsError
                End If

                'Add row to table in dataset
                If lsRowAction = "ADDNEW" Then
                    lsResult = AddDatarowToTable(dtTable, drRow, lsError)
                    If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                        Return lsError
                    End If
                End If

                ' The LAVS key is read after the add step, like the inventory key. A missing
                ' column or a value that does not convert leaves -1.
                liLAVS_id = -1
                Try
                    liLAVS_id = drRow.Item("LAVS_id")
                Catch ex As Exception

                End Try
            End If
        End With

        '===========Fill table LAVS Messages============
        If liLAVS_id > -1 AndAlso Not IsNothing(lsAPRDataInventory.LAVS) AndAlso Not IsNothing(lsAPRDataInventory.LAVS.NrLAVSMessages) AndAlso Not IsNothing(lsAPRDataInventory.LAVS.LAVSMessages) AndAlso lsAPRDataInventory.LAVS.NrLAVSMessages > 0 Then
            ' Messages run only with a valid LAVS key and a positive NrLAVSMessages. Each message
            ' is read from index 1 to NrLAVSMessages.
            For i = 1 To lsAPRDataInventory.LAVS.NrLAVSMessages
                With lsAPRDataInventory.LAVS.LAVSMessages(i)
                    ' A Nothing entry is skipped; each other entry gets its own row.
                    If Not IsNothing(lsAPRDataInventory.LAVS.LAVSMessages(i)) Then
                        lsRowAction = ""
                        lsModeAdd = ""
                        If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                            lsModeAdd = "-1"
                        End If
                        ' Each message gets a fresh row in "LAVSMessages". The mode flags are
                        ' reset per message because the previous message changed lsRowAction.
                        lsResult = CreateDatarowOfTable("LAVSMessages", dsData, dtTable, drRow, Nothing, lsModeAdd, lsRowAction, lsError)
                        If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                            Return lsError
                        End If

                        'Filling id's
                        AddToApexField("ID", .ID, drRow, 100)

                        '===========Filling fields============
                        AddToApexField("Action", .Action, drRow, 100)
                        AddToApexField("Result", .Result, drRow, 20)
                        AddToApexField("ResultOfMessage", .ResultOfMessage, drRow)
                        AddToApexField("Status", .Status, drRow, 250)
                        AddToApexField("IDOfMessage", .IDOfMessage, drRow, 100)
                        AddToApexField("DateSent", .DateSent, drRow, 100)
                        AddToApexField("IDOfNotification", .IDOfNotification, drRow, 250)
                        AddToApexField("ActionDescription", .ActionDescription, drRow, 250)
                        ' Messages link to their LAVS row through LAVS_id, not to the inventory
                        ' key.
                        AddToApexFieldinteger("LAVS_id", liLAVS_id, drRow)

                        'Get result of filling
                        lsDataRow = gRALVORIAGeneralDll.GetDataField("ID", drRow)
                        'Found row with ID 
                        If lsDataRow = "" Then
                            ' The message box and lsError.Message use "LAVS" as the table label
                            ' for this row as well.
                            If gbShowMessage Then
                                MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS", MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoID
                            lsError.Message = "LAVS"
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error P1 " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS")
                            End If
                            Return lsError
                        End If

                        'Add row to table in dataset
                        If lsRowAction = "ADDNEW" Then
                            ' Any failed message stops the function, and nothing here removes rows
                            ' added before it. On full success the function returns Nothing.
                            lsResult = AddDatarowToTable(dtTable, drRow, lsError)
                            If lsResult.Code <> CreateApexXMLFromDataFile_ResultCode.ok Then
                                Return lsError
                            End If
                        End If

                    End If
                End With
            Next i
        End If

        'Return result
        Return Nothing

    End Function

End Module

' Builds the inventory part of an export DataSet from one parsed inventory record. It fills one
' row of the inventory table, checks it, appends it if it is new, and reads back that row's key.
' The key then goes to the child steps: helpers that write photos, documents, limitations,
' exclusions, suspected materials, notes and appointments, extra-question answers and analysis
' orders, plus ThirdParties, LAVS and LAVSMessages rows built here, where the message rows point
' to the LAVS row's own key. Module-level settings shared with the rest of Module1 steer the work:
' the create mode picks the action hint, the project type adds removal-verification fields and
' relaxes the inventory-type check, and the message and log flags decide how failures are
' reported. Each failure returns lsError at once, so child tables after the failing step are left
' unwritten.
Option Explicit On

Imports System.IO
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports RALVORIA.General
Imports RALVORIA.Applications

Partial Module Module1

    ''' <summary>
    ''' Writes one inventory and all its child records into dsData and reports failure through
    ''' lsError, which is filled in and returned on every early exit. drRow serves as the current
    ''' row for every table built here, so the same reference is filled first for the inventory and
    ''' then for each child row in turn. The inventory key goes back to the caller in
    ''' liInventory_id, which stays -1 when the key could not be read.
    ''' lsAPRDataVerificationOfRemoval is read only when the global project type is
    ''' VerificationOfRemoval; in other modes its content is ignored.
    ''' </summary>
    Public Function CreateApexXmlTableInventory(lsAPRDataInventory As RALVORIA_ApeX_Functions.APRDataStructure_Inventory, lsAPRDataVerificationOfRemoval As RALVORIA_ApeX_Functions.APRDataStructure_VerificationOfRemoval,
                                                ByRef dsData As DataSet, ByRef dtTable As DataTable,
                                                ByRef drRow As DataRow, ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result, ByRef liInventory_id As Integer) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        ' Filled in by CreateDatarowOfTable. The value "ADDNEW" marks a row that still has to be
        ' appended with AddDatarowToTable; any other value means the row is not appended here.
        Dim ActionCreate As String
        ' Outer loop index, reused by every list below and by the LAVS message loop.
        Dim i As Integer
        ' Count of kept entries in the list being built, reset to 0 before each list so that entry
        ' numbers always start at 1.
        Dim j As Integer
        ' Scratch list shared by limitations, exclusions and suspected materials, which all use
        ' the limitation/exclusion structure. Like every list here it is filled from index 1, and
        ' index 0 stays empty.
        Dim Exclusions() As RALVORIA_ApeX_Functions.APRDataStructure_LimitationExclusion
        ' Action hint passed to CreateDatarowOfTable: an empty string by default, "-1" when adding
        ' to an existing data set. It is worked out again before each row is created, so each
        ' table gets the same rule.
        Dim ActionSpecified As String

        ' Cleared before the first row request so that the "ADDNEW" test below reflects only the
        ' inventory row.
        ActionCreate = ""

        ' Unqualified members below refer to the inventory record until a nested With switches to
        ' the verification, third-party, LAVS or LAVS-message data.
        With lsAPRDataInventory
            ActionSpecified = ""
            ' In AddToExisting mode the hint "-1" is passed instead of an empty string. The same
            ' test is repeated before the ThirdParties, LAVS and each LAVSMessages row.
            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                ActionSpecified = "-1"
            End If
            ' Gets the inventory-table row to fill. On a non-zero code the helper has already
            ' filled lsError, so it is returned unchanged and nothing else is written.
            If CreateDatarowOfTable(gsNameInventoryTable, dsData, dtTable, drRow, Nothing, ActionSpecified, ActionCreate, lsError).Code <> 0 Then
                CreateApexXmlTableInventory = lsError
                Exit Function
            Else
                ' Fields are written by column name. For string fields the optional number is
                ' passed on to AddToApexField, and calls without it use that helper's default. The
                ' ID is written here and read back after all fields are in place, to decide
                ' whether the row is usable.
                AddToApexField("ID", .ID, drRow, 100)
                ' Location_ID is written as 0 whatever the record holds; only the inventory row
                ' gets this field.
                AddToApexFieldinteger("Location_ID", 0, drRow)
                AddToApexField("TypeOfInventory", .TypeOfInventory, drRow, 50)
                AddToApexField("TypeOfInventoryUniqueID", .TypeOfInventoryUniqueID, drRow, 50)
                ' Boolean members go through AddToApexFieldBoolean and the integer through
                ' AddToApexFieldinteger, so each helper handles one kind of value.
                AddToApexFieldBoolean("TypeOfInventoryPre2017", .TypeOfInventoryPre2017, drRow)
                AddToApexField("TechnicalResponsible", .TechnicalResponsible, drRow, 100)
                AddToApexFieldBoolean("WorkPlanInAccordance", .WorkPlanInAccordance, drRow)
                AddToApexField("WorkPlanInAccordanceDescription", .WorkPlanInAccordanceDescription, drRow)
                AddToApexFieldBoolean("PersonalSafetyEquipmentAvailable", .PersonalSafetyEquipmentAvailable, drRow)
                AddToApexField("PersonalSafetyEquipmentAvailableDescription", .PersonalSafetyEquipmentAvailableDescription, drRow)
                AddToApexField("CompleteIncomplete", .CompleteIncomplete, drRow, 50)
                AddToApexField("RiskAssessment", .RiskAssessment, drRow)
                AddToApexField("ResearchScale", .ResearchScale, drRow)
                AddToApexField("ResearchScaleSummary", .ResearchScaleSummary, drRow, 250)
                AddToApexField("SubjectOfInventory", .SubjectOfInventory, drRow, 250)
                AddToApexField("RemarksSubjectOfInventory", .RemarksSubjectOfInventory, drRow)
                AddToApexField("PurposeOfReport", .PurposeOfReport, drRow)
                AddToApexField("PurposeOfReportDescription", .PurposeOfReportDescription, drRow)
                AddToApexField("ReasonForInventory", .ReasonForInventory, drRow)
                AddToApexField("ProjectPhase", .ProjectPhase, drRow, 100)
                AddToApexField("ReportReference", .ReportReference, drRow, 100)
                AddToApexField("ReportStatus", .ReportStatus, drRow, 100)
                AddToApexField("ReportVersionNumber", .ReportVersionNumber, drRow, 100)
                ' Dates and times are passed through the string-field helper as the record holds
                ' them, with no parsing or reformatting here.
                AddToApexField("ReportExpirationDate", .ReportExpirationDate, drRow, 100)
                AddToApexField("ReportDate", .ReportDate, drRow, 100)
                AddToApexField("StartDateProject", .StartDateProject, drRow, 100)
                AddToApexField("InspectorsGeneral", .InspectorsGeneral, drRow, 100)
                AddToApexField("InspectionDateGeneral", .InspectionDateGeneral, drRow, 100)
                AddToApexField("SecondReader", .SecondReader, drRow, 100)
                AddToApexField("ProjectSpecificRestrictions", .ProjectSpecificRestrictions, drRow)
                AddToApexField("ConclusionSummary", .ConclusionSummary, drRow)
                AddToApexFieldBoolean("DestructiveWorkAllowed", .DestructiveWorkAllowed, drRow)
                AddToApexFieldBoolean("DestructiveWorkDone", .DestructiveWorkDone, drRow)
                AddToApexField("DestructiveWorkRemarks", .DestructiveWorkRemarks, drRow)
                AddToApexFieldBoolean("SurfaceInspection", .SurfaceInspection, drRow)
                AddToApexFieldBoolean("NotificationCIPrepared", .NotificationCIPrepared, drRow)
                AddToApexFieldBoolean("PreparedByEnriaImport", .PreparedByEnriaImport, drRow)
                AddToApexField("LimitedPurposeSublocationDescription", .LimitedPurposeSublocationDescription, drRow)
                AddToApexFieldBoolean("LimitedPurposeSublocationIndex", .LimitedPurposeSublocationIndex, drRow)
                AddToApexField("DiscrepanciesAndIrregularities", .DiscrepanciesAndIrregularities, drRow)
                AddToApexField("MotivationIncompleteInventory", .MotivationIncompleteInventory, drRow)
                AddToApexField("StandardConclusion", .StandardConclusion, drRow)
                AddToApexField("AdditionalConclusion", .AdditionalConclusion, drRow)
                AddToApexFieldBoolean("AdviceTypeBInventory", .AdviceTypeBInventory, drRow)
                AddToApexField("ExplanationAdviceTypeBInventory", .ExplanationAdviceTypeBInventory, drRow)
                AddToApexFieldBoolean("AdviceType0Inventory", .AdviceType0Inventory, drRow)
                AddToApexField("ExplanationAdviceType0Inventory", .ExplanationAdviceType0Inventory, drRow)
                AddToApexFieldBoolean("AdditionalResearchOption", .AdditionalResearchOption, drRow)
                AddToApexField("AdditionalResearch", .AdditionalResearch, drRow)
                AddToApexFieldBoolean("AdditionalAirResearchOption", .AdditionalAirResearchOption, drRow)
                AddToApexField("AdditionalAirResearch", .AdditionalAirResearch, drRow)
                AddToApexFieldBoolean("DangerousSituationsOption", .DangerousSituationsOption, drRow)
                AddToApexField("DangerousSituations", .DangerousSituations, drRow)
                AddToApexField("AdviceShortTerms", .AdviceShortTerms, drRow)
                AddToApexField("AdviceLongTerms", .AdviceLongTerms, drRow)
                AddToApexField("GeneralRemarks", .GeneralRemarks, drRow)
                AddToApexField("AuthorisationDate", .AuthorisationDate, drRow, 50)
                AddToApexField("PlanningStartDate", .PlanningStartDate, drRow, 50)
                AddToApexField("PlanningStartTime", .PlanningStartTime, drRow, 50)
                AddToApexField("PlanningEndDate", .PlanningEndDate, drRow, 50)
                AddToApexField("PlanningEndTime", .PlanningEndTime, drRow, 50)
                ' The column name PlanningCalamity takes its value from the record member
                ' PlanningCalamiteit; the two names differ on purpose in the call.
                AddToApexField("PlanningCalamity", .PlanningCalamiteit, drRow, 5)
                AddToApexField("PlanningInspectors", .PlanningInspectors, drRow)
                AddToApexField("NotificationCIObject", .NotificationCIObject, drRow)
                AddToApexField("NotificationCIOther", .NotificationCIOther, drRow)
                AddToApexField("NotificationCIConditionsOfAccess", .NotificationCIConditionsOfAccess, drRow)
                AddToApexField("NotificationCICalamities", .NotificationCICalamities, drRow)
                ' Last field shared by all project types; everything after this depends on the
                ' project type.
                AddToApexField("LocationOfDataFile", .LocationOfDataFile, drRow)
                ' Only for the removal-verification project type are these extra fields added.
                ' They go into the same inventory row, not into a separate table, so the inventory
                ' ID and key checks below cover them too.
                If gsModeProjectTypeApex = RALVORIA_ApeX_Functions.TypeOfASBProject.VerificationOfRemoval Then
                    With lsAPRDataVerificationOfRemoval
                        ' Start and end dates and times of the verification are written as four
                        ' separate string fields.
                        AddToApexField("DateStart", .DateStart, drRow, 50)
                        AddToApexField("DateEnd", .DateEnd, drRow, 50)
                        AddToApexField("TimeStart", .TimeStart, drRow, 50)
                        AddToApexField("TimeEnd", .TimeEnd, drRow, 50)
                        AddToApexField("RemediationCompany", .remediationCompany, drRow, 250)
                        AddToApexField("RemediationHandbookCode", .remediationHandbookCode, drRow, 100)
                        AddToApexFieldBoolean("DocumentsApproved", .DocumentsApproved, drRow)
                        AddToApexField("RemediationExplanation", .RemediationExplanation, drRow)
                        AddToApexField("DocumentsRemarks", .DocumentsRemarks, drRow)
                        AddToApexField("SafetyPrecautionsRemarks", .SafetyPrecautionsRemarks, drRow)
                        AddToApexFieldBoolean("SafetyPrecautions", .SafetyPrecautionsOK, drRow)
                        AddToApexFieldBoolean("RemediationOK", .remediationOK, drRow)
                        AddToApexField("RemediationCompanyAddress", .remediationCompanyAddress, drRow, 250)
                        AddToApexField("RemediationCompanyTown", .remediationCompanyTown, drRow, 250)
                        AddToApexField("RemediationCompanyContact", .remediationCompanyContact, drRow, 250)
                        AddToApexField("RemediationRiskclass", .remediationRiskclass, drRow, 250)
                        AddToApexField("Weather", .Weather, drRow, 250)
                        AddToApexFieldBoolean("SiteReleasedByDTA", .SiteReleasedByDTA, drRow)
                        AddToApexFieldBoolean("DemolitionNotificationAvailable", .DemolitionNotificationAvailable, drRow)
                        AddToApexField("RemediationHandbookRemarks", .remediationHandbookRemarks, drRow)
                        AddToApexField("RemediationEndConclusion", .remediationEndConclusion, drRow)
                        AddToApexFieldBoolean("DecontaminationUnit", .DecontaminationUnit, drRow)
                        AddToApexFieldBoolean("Marks", .Marks, drRow)
                        AddToApexFieldBoolean("StorageOfWaste", .StorageOfWaste, drRow)
                        AddToApexField("AreaInspectedSite", .AreaInspectedSite, drRow, 50)
                        ' This call writes the column name WorkPlanInAccordance a second time, now
                        ' with the verification record's WorkPlanInAccordanceEC value, after the
                        ' inventory's own value was written to the same column above.
                        AddToApexFieldBoolean("WorkPlanInAccordance", .WorkPlanInAccordanceEC, drRow)
                        AddToApexField("WeatherTemperature", .WeatherTemperature, drRow, 50)
                        AddToApexField("RemediationSituation", .RemediationSituation, drRow, 250)
                        AddToApexField("RemediationNotInspectedItems", .RemediationNotInspectedItems, drRow)
                        ' The columns SC530Certificate and DTAOnSiteDuringInspection take their
                        ' values from members with different names,
                        ' RemediationCompanySC530Certificate and RemediationDTAOnSite.
                        AddToApexFieldBoolean("SC530Certificate", .RemediationCompanySC530Certificate, drRow)
                        AddToApexFieldBoolean("DTAOnSiteDuringInspection", .RemediationDTAOnSite, drRow)
                    End With
                End If
            End If

            ' The check runs after all fields are written, so it tests the value as stored in the
            ' row rather than the source record. A row without an ID stops the whole export with
            ' NoID and the table name as the message. This happens before the row is appended, so
            ' a rejected new row never enters the table.
            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                ' The dialog appears only when gbShowMessage is set, and the log line only when a
                ' log file name is set, so a silent run still returns the same error code to the
                ' caller.
                If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & gsNameInventoryTable, MsgBoxStyle.Information, gsSoftwareName)
                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                lsError.Message = gsNameInventoryTable
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & gsNameInventoryTable)
                CreateApexXmlTableInventory = lsError
                Exit Function
            Else
                ' For every project type except removal verification, TypeOfInventory must also be
                ' non-empty. In removal-verification mode an empty type is accepted and the export
                ' goes on.
                If gsModeProjectTypeApex <> RALVORIA_ApeX_Functions.TypeOfASBProject.VerificationOfRemoval AndAlso gRALVORIAGeneralDll.GetDataField("TypeOfInventory", drRow) = "" Then
                    If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(47, gsTranslationAPEX(47), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTypeInventory
                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error A " & gRALVORIAGeneralDll.SetText(47, gsTranslationAPEX(47), gsShowTranslationNumbers))
                    CreateApexXmlTableInventory = lsError
                    Exit Function
                Else
                    ' Only a row reported as new is appended, and only after both checks have
                    ' passed. A failed append returns the helper's lsError.
                    If ActionCreate = "ADDNEW" Then
                        If AddDatarowToTable(dtTable, drRow, lsError).Code <> 0 Then
                            CreateApexXmlTableInventory = lsError
                            Exit Function
                        End If
                    End If
                    ' -1 is the "no key" marker. If the key column is empty or cannot be
                    ' converted, CInt throws, the exception is swallowed and the marker stays. The
                    ' check below then turns that into CannotCreateRecordInventory. The key is
                    ' read after the append and kept in a local, because drRow is reused for the
                    ' child rows below.
                    liInventory_id = -1
                    Try
                        liInventory_id = CInt(drRow.Item(gsNameFieldInventory_Id))
                    Catch ex As Exception

                    End Try
                    ' Without a key no child row could be linked to the inventory, so the export
                    ' stops here, before any photo, document or other child table is touched.
                    If liInventory_id = -1 Then
                        If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(74, gsTranslationAPEX(74), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.CannotCreateRecordInventory
                        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error B " & gRALVORIAGeneralDll.SetText(74, gsTranslationAPEX(74), gsShowTranslationNumbers))
                        CreateApexXmlTableInventory = lsError
                        Exit Function
                    End If
                    'Add the photos
                    Dim NrFiles As Integer
                    Dim iPhoto As Integer
                    ' FileInfo and the other lists are filled from index 1. Slot 0 is never used,
                    ' which matches the 1-based counts passed to the table helpers.
                    Dim FileInfo(0) As RALVORIA_ApeX_Functions.AdditionalFilesInfo
                    ' Set when at least one third-party field has content; it decides whether a
                    ' ThirdParties row is built at all.
                    Dim DoCreate As Boolean
                    'photos
                    NrFiles = 0
                    ' The photo list is used only when its count is positive and the list itself
                    ' exists. A count of 0 skips the whole step and writes no Photos rows.
                    If Not IsNothing(.NrPhoto) AndAlso .NrPhoto > 0 AndAlso Not IsNothing(.PhotoInfo) Then
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        ' If reading the source list throws, for example because the count is
                        ' larger than the list's upper bound, the loop stops. The entries gathered
                        ' up to that point are still passed on below.
                        Try
                            ' Photos with a missing or blank file name are dropped and the rest
                            ' are packed together. Example: NrPhoto = 3 with photo 2 blank gives
                            ' NrFiles = 2, FileInfo(1) from photo 1 and FileInfo(2) from photo 3.
                            ' Each kept photo grows the array by one slot through ReDim Preserve.
                            For i = 1 To .NrPhoto
                                If Not IsNothing(.PhotoInfo(i).Filename) AndAlso .PhotoInfo(i).Filename.Trim <> "" Then
                                    NrFiles = NrFiles + 1
                                    ReDim Preserve FileInfo(NrFiles)
                                    FileInfo(NrFiles).ID = .PhotoInfo(i).ID
                                    FileInfo(NrFiles).IDOrg = .PhotoInfo(i).IDOrg
                                    FileInfo(NrFiles).Filename = .PhotoInfo(i).Filename
                                    FileInfo(NrFiles).Description = .PhotoInfo(i).Description
                                    FileInfo(NrFiles).Type = .PhotoInfo(i).Type
                                    FileInfo(NrFiles).Concerns = .PhotoInfo(i).Concerns
                                    FileInfo(NrFiles).ShowInReport = .PhotoInfo(i).ShowInReport
                                    ' ProjectPhoto is copied only when the source value is True;
                                    ' otherwise the new entry keeps its default value.
                                    If Not IsNothing(.PhotoInfo(i).ProjectPhoto) AndAlso .PhotoInfo(i).ProjectPhoto Then FileInfo(NrFiles).ProjectPhoto = .PhotoInfo(i).ProjectPhoto

                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        ' The helper is called only when at least one photo survived the filter,
                        ' so an all-blank list creates no Photos rows.
                        If NrFiles > 0 Then
                            ' Photos go to the Photos table with Photos_id as their key column.
                            ' Each row is linked to the inventory through the inventory key column
                            ' and liInventory_id. A non-zero code ends the export with the
                            ' helper's error.
                            If AddDocumentsToTable(NrFiles, FileInfo, "Photos", "Photos_id", gsNameFieldInventory_Id, liInventory_id, "Photo", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'documents
                    If Not IsNothing(.NrDocuments) AndAlso .NrDocuments > 0 AndAlso Not IsNothing(.DocumentsInfo) Then
                        ' Same packing rule as for photos: only documents with a non-blank file
                        ' name are kept, numbered from 1.
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrDocuments
                                If Not IsNothing(.DocumentsInfo(i).Filename) AndAlso .DocumentsInfo(i).Filename.Trim <> "" Then
                                    NrFiles = NrFiles + 1
                                    ReDim Preserve FileInfo(NrFiles)
                                    FileInfo(NrFiles).ID = .DocumentsInfo(i).ID
                                    FileInfo(NrFiles).IDOrg = .DocumentsInfo(i).IDOrg
                                    FileInfo(NrFiles).Filename = .DocumentsInfo(i).Filename
                                    FileInfo(NrFiles).Description = .DocumentsInfo(i).Description
                                    FileInfo(NrFiles).Type = .DocumentsInfo(i).Type
                                    FileInfo(NrFiles).Concerns = .DocumentsInfo(i).Concerns
                                    ' ShowInReport is copied only when present, and ProjectPhoto
                                    ' is always False for documents, whatever the source holds.
                                    If Not IsNothing(.DocumentsInfo(i).ShowInReport) Then FileInfo(NrFiles).ShowInReport = .DocumentsInfo(i).ShowInReport
                                    FileInfo(NrFiles).ProjectPhoto = False
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        If NrFiles > 0 Then
                            ' Documents are written to the Documents table with Documents_id as
                            ' key, linked to the same inventory key as the photos.
                            If AddDocumentsToTable(NrFiles, FileInfo, "Documents", "Documents_id", gsNameFieldInventory_Id, liInventory_id, "Document", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'Limitations
                    If Not IsNothing(.NrLimitations) AndAlso .NrLimitations > 0 AndAlso Not IsNothing(.Limitations) Then
                        ' Limitations are kept when their Title is non-blank, not their file name.
                        ' The ReDim without Preserve throws away whatever an earlier list left in
                        ' Exclusions.
                        j = 0
                        ReDim Exclusions(j)
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrLimitations
                                ' Example: three limitations with titles "A", blank and "B" give j
                                ' = 2, Exclusions(1) from entry 1 and Exclusions(2) from entry 3.
                                If Not IsNothing(.Limitations(i).Title) AndAlso .Limitations(i).Title.Trim <> "" Then
                                    j = j + 1
                                    ReDim Preserve Exclusions(j)
                                    Exclusions(j).ID = .Limitations(i).ID
                                    Exclusions(j).IDOrg = .Limitations(i).IDOrg
                                    Exclusions(j).Title = .Limitations(i).Title
                                    Exclusions(j).Description = .Limitations(i).Description
                                    Exclusions(j).Material = .Limitations(i).Material
                                    Exclusions(j).AdditionalResearchTypeA = .Limitations(i).AdditionalResearchTypeA
                                    Exclusions(j).AdditionalResearchTypeB = .Limitations(i).AdditionalResearchTypeB
                                    Exclusions(j).AdditionalResearch = .Limitations(i).AdditionalResearch
                                    Exclusions(j).UniqueIndex = .Limitations(i).UniqueIndex
                                    ' Nested photos are not packed. PhotoInfo gets NrPhoto + 1
                                    ' slots and each source photo keeps its own index, so a blank
                                    ' file name leaves an empty slot while NrPhoto still counts
                                    ' it. Example: three photos with photo 2 blank fill slots 1
                                    ' and 3, leave slot 2 at its default, and keep NrPhoto = 3.
                                    If .Limitations(i).NrPhoto > 0 AndAlso Not IsNothing(.Limitations(i).PhotoInfo) Then
                                        Exclusions(j).NrPhoto = .Limitations(i).NrPhoto
                                        ReDim Exclusions(j).PhotoInfo(Exclusions(j).NrPhoto)

                                        ' An exception here ends only the photo copying for this
                                        ' entry. The outer loop goes on with the next limitation,
                                        ' and the photos copied so far stay attached.
                                        Try
                                            For iPhoto = 1 To .Limitations(i).NrPhoto
                                                If Not IsNothing(.Limitations(i).PhotoInfo(iPhoto).Filename) AndAlso .Limitations(i).PhotoInfo(iPhoto).Filename.Trim <> "" Then
                                                    Exclusions(j).PhotoInfo(iPhoto).ID = .Limitations(i).PhotoInfo(iPhoto).ID
                                                    Exclusions(j).PhotoInfo(iPhoto).IDOrg = .Limitations(i).PhotoInfo(iPhoto).IDOrg
                                                    Exclusions(j).PhotoInfo(iPhoto).Filename = .Limitations(i).PhotoInfo(iPhoto).Filename
                                                    Exclusions(j).PhotoInfo(iPhoto).Description = .Limitations(i).PhotoInfo(iPhoto).Description
                                                    Exclusions(j).PhotoInfo(iPhoto).Type = .Limitations(i).PhotoInfo(iPhoto).Type
                                                    Exclusions(j).PhotoInfo(iPhoto).Concerns = .Limitations(i).PhotoInfo(iPhoto).Concerns
                                                    Exclusions(j).PhotoInfo(iPhoto).ShowInReport = .Limitations(i).PhotoInfo(iPhoto).ShowInReport
                                                    ' Photos attached to a limitation, exclusion or
                                                    ' suspected material are never marked as project
                                                    ' photos.
                                                    Exclusions(j).PhotoInfo(iPhoto).ProjectPhoto = False
                                                End If
                                            Next
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        ' The helper gets j as the count of kept entries and writes them to the
                        ' Limitation table with Limitation_id as key, linked to the inventory.
                        If j > 0 Then
                            If AddLimitationsExclusionsToTable(j, Exclusions, "Limitation", "Limitation_id", gsNameFieldInventory_Id, liInventory_id, "Limitation", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'Exclusions
                    If Not IsNothing(.NrExclusions) AndAlso .NrExclusions > 0 AndAlso Not IsNothing(.Exclusions) Then
                        ' Exclusions follow the limitation rules exactly, including Title
                        ' filtering and index-aligned nested photos, but are written to the
                        ' Exclusion table.
                        j = 0
                        ReDim Exclusions(j)
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrExclusions
                                If Not IsNothing(.Exclusions(i).Title) AndAlso .Exclusions(i).Title.Trim <> "" Then
                                    j = j + 1
                                    ReDim Preserve Exclusions(j)
                                    Exclusions(j).ID = .Exclusions(i).ID
                                    Exclusions(j).IDOrg = .Exclusions(i).IDOrg
                                    Exclusions(j).Title = .Exclusions(i).Title
                                    Exclusions(j).Description = .Exclusions(i).Description
                                    Exclusions(j).Material = .Exclusions(i).Material
                                    Exclusions(j).AdditionalResearchTypeA = .Exclusions(i).AdditionalResearchTypeA
                                    Exclusions(j).AdditionalResearchTypeB = .Exclusions(i).AdditionalResearchTypeB
                                    Exclusions(j).AdditionalResearch = .Exclusions(i).AdditionalResearch
                                    Exclusions(j).UniqueIndex = .Exclusions(i).UniqueIndex
                                    ' Same index-aligned photo copy as for limitations: slots for
                                    ' blank file names stay empty while NrPhoto keeps the source
                                    ' count.
                                    If .Exclusions(i).NrPhoto > 0 AndAlso Not IsNothing(.Exclusions(i).PhotoInfo) Then
                                        Exclusions(j).NrPhoto = .Exclusions(i).NrPhoto
                                        ReDim Exclusions(j).PhotoInfo(Exclusions(j).NrPhoto)

                                        Try
                                            For iPhoto = 1 To .Exclusions(i).NrPhoto
                                                If Not IsNothing(.Exclusions(i).PhotoInfo(iPhoto).Filename) AndAlso .Exclusions(i).PhotoInfo(iPhoto).Filename.Trim <> "" Then
                                                    Exclusions(j).PhotoInfo(iPhoto).ID = .Exclusions(i).PhotoInfo(iPhoto).ID
                                                    Exclusions(j).PhotoInfo(iPhoto).IDOrg = .Exclusions(i).PhotoInfo(iPhoto).IDOrg
                                                    Exclusions(j).PhotoInfo(iPhoto).Filename = .Exclusions(i).PhotoInfo(iPhoto).Filename
                                                    Exclusions(j).PhotoInfo(iPhoto).Description = .Exclusions(i).PhotoInfo(iPhoto).Description
                                                    Exclusions(j).PhotoInfo(iPhoto).Type = .Exclusions(i).PhotoInfo(iPhoto).Type
                                                    Exclusions(j).PhotoInfo(iPhoto).Concerns = .Exclusions(i).PhotoInfo(iPhoto).Concerns
                                                    Exclusions(j).PhotoInfo(iPhoto).ShowInReport = .Exclusions(i).PhotoInfo(iPhoto).ShowInReport
                                                    Exclusions(j).PhotoInfo(iPhoto).ProjectPhoto = False
                                                End If
                                            Next
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        If j > 0 Then
                            ' A failure from the Exclusion table ends the export; the Limitation
                            ' rows written just before stay in dsData.
                            If AddLimitationsExclusionsToTable(j, Exclusions, "Exclusion", "Exclusion_id", gsNameFieldInventory_Id, liInventory_id, "Exclusion", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'Suspected materials
                    If Not IsNothing(.NrSuspectedMaterials) AndAlso .NrSuspectedMaterials > 0 AndAlso Not IsNothing(.SuspectedMaterials) Then
                        ' Suspected materials reuse the same structure and rules, and are written
                        ' to the SuspectedMaterials table with SuspectedMaterials_id as key.
                        j = 0
                        ReDim Exclusions(j)
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrSuspectedMaterials
                                If Not IsNothing(.SuspectedMaterials(i).Title) AndAlso .SuspectedMaterials(i).Title.Trim <> "" Then
                                    j = j + 1
                                    ReDim Preserve Exclusions(j)
                                    Exclusions(j).ID = .SuspectedMaterials(i).ID
                                    Exclusions(j).IDOrg = .SuspectedMaterials(i).IDOrg
                                    Exclusions(j).Title = .SuspectedMaterials(i).Title
                                    Exclusions(j).Description = .SuspectedMaterials(i).Description
                                    Exclusions(j).Material = .SuspectedMaterials(i).Material
                                    Exclusions(j).AdditionalResearchTypeA = .SuspectedMaterials(i).AdditionalResearchTypeA
                                    Exclusions(j).AdditionalResearchTypeB = .SuspectedMaterials(i).AdditionalResearchTypeB
                                    Exclusions(j).AdditionalResearch = .SuspectedMaterials(i).AdditionalResearch
                                    Exclusions(j).UniqueIndex = .SuspectedMaterials(i).UniqueIndex
                                    ' Nested photos of suspected materials are copied slot by
                                    ' slot, keeping source indexes, as for limitations and
                                    ' exclusions.
                                    If .SuspectedMaterials(i).NrPhoto > 0 AndAlso Not IsNothing(.SuspectedMaterials(i).PhotoInfo) Then
                                        Exclusions(j).NrPhoto = .SuspectedMaterials(i).NrPhoto
                                        ReDim Exclusions(j).PhotoInfo(Exclusions(j).NrPhoto)

                                        Try
                                            For iPhoto = 1 To .SuspectedMaterials(i).NrPhoto
                                                If Not IsNothing(.SuspectedMaterials(i).PhotoInfo(iPhoto).Filename) AndAlso .SuspectedMaterials(i).PhotoInfo(iPhoto).Filename.Trim <> "" Then
                                                    Exclusions(j).PhotoInfo(iPhoto).ID = .SuspectedMaterials(i).PhotoInfo(iPhoto).ID
                                                    Exclusions(j).PhotoInfo(iPhoto).IDOrg = .SuspectedMaterials(i).PhotoInfo(iPhoto).IDOrg
                                                    Exclusions(j).PhotoInfo(iPhoto).Filename = .SuspectedMaterials(i).PhotoInfo(iPhoto).Filename
                                                    Exclusions(j).PhotoInfo(iPhoto).Description = .SuspectedMaterials(i).PhotoInfo(iPhoto).Description
                                                    Exclusions(j).PhotoInfo(iPhoto).Type = .SuspectedMaterials(i).PhotoInfo(iPhoto).Type
                                                    Exclusions(j).PhotoInfo(iPhoto).Concerns = .SuspectedMaterials(i).PhotoInfo(iPhoto).Concerns
                                                    Exclusions(j).PhotoInfo(iPhoto).ShowInReport = .SuspectedMaterials(i).PhotoInfo(iPhoto).ShowInReport
                                                    Exclusions(j).PhotoInfo(iPhoto).ProjectPhoto = False
                                                End If
                                            Next
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        If j > 0 Then
                            ' Table name, key column and item label are all SuspectedMaterials for
                            ' this list.
                            If AddLimitationsExclusionsToTable(j, Exclusions, "SuspectedMaterials", "SuspectedMaterials_id", gsNameFieldInventory_Id, liInventory_id, "SuspectedMaterials", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'NotesAndAppointments
                    If Not IsNothing(.NrNotesAndAppointments) AndAlso .NrNotesAndAppointments > 0 AndAlso Not IsNothing(.NotesAndAppointments) Then
                        ' Notes and appointments have their own structure and helper and carry no
                        ' photos. They are kept when Title is non-blank, and DateAdded, DateSaved,
                        ' Document and Remark are copied as they stand.
                        Dim NotesAndAppointments() As RALVORIA_ApeX_Functions.APRDataStructure_NotesAndAppointments
                        j = 0
                        ReDim NotesAndAppointments(j)
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrNotesAndAppointments
                                If Not IsNothing(.NotesAndAppointments(i).Title) AndAlso .NotesAndAppointments(i).Title.Trim <> "" Then
                                    j = j + 1
                                    ReDim Preserve NotesAndAppointments(j)
                                    NotesAndAppointments(j).ID = .NotesAndAppointments(i).ID
                                    NotesAndAppointments(j).IDOrg = .NotesAndAppointments(i).IDOrg
                                    NotesAndAppointments(j).Title = .NotesAndAppointments(i).Title
                                    NotesAndAppointments(j).DateAdded = .NotesAndAppointments(i).DateAdded
                                    NotesAndAppointments(j).DateSaved = .NotesAndAppointments(i).DateSaved
                                    NotesAndAppointments(j).Document = .NotesAndAppointments(i).Document
                                    NotesAndAppointments(j).Remark = .NotesAndAppointments(i).Remark
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        If j > 0 Then
                            ' Written to the NotesAndAppointments table with
                            ' NotesAndAppointments_id as key, linked to the inventory key.
                            If AddNotesAndAppointmentsToTable(j, NotesAndAppointments, "NotesAndAppointments", "NotesAndAppointments_id", gsNameFieldInventory_Id, liInventory_id, "NotesAndAppointments", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'AnswerExtraQuestions
                    If Not IsNothing(.NrAnswerExtraQuestions) AndAlso .NrAnswerExtraQuestions > 0 AndAlso Not IsNothing(.AnswerExtraQuestions) Then
                        ' Answers to extra questions are kept when the Question text is non-blank;
                        ' an answer without a question is dropped even if it has a value.
                        Dim AnswerExtraQuestions() As RALVORIA_ApeX_Functions.APRDataStructure_AnswerExtraQuestions
                        j = 0
                        ReDim AnswerExtraQuestions(j)
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrAnswerExtraQuestions
                                If Not IsNothing(.AnswerExtraQuestions(i).Question) AndAlso .AnswerExtraQuestions(i).Question.Trim <> "" Then
                                    j = j + 1
                                    ReDim Preserve AnswerExtraQuestions(j)
                                    AnswerExtraQuestions(j).ID = .AnswerExtraQuestions(i).ID
                                    AnswerExtraQuestions(j).IDOrg = .AnswerExtraQuestions(i).IDOrg
                                    AnswerExtraQuestions(j).NameOfVariable = .AnswerExtraQuestions(i).NameOfVariable
                                    AnswerExtraQuestions(j).Answer = .AnswerExtraQuestions(i).Answer
                                    AnswerExtraQuestions(j).AdditionalResearch = .AnswerExtraQuestions(i).AdditionalResearch
                                    AnswerExtraQuestions(j).TypeOfQuestion = .AnswerExtraQuestions(i).TypeOfQuestion
                                    AnswerExtraQuestions(j).Question = .AnswerExtraQuestions(i).Question
                                    AnswerExtraQuestions(j).Available = .AnswerExtraQuestions(i).Available
                                    AnswerExtraQuestions(j).DescriptionOfLocation = .AnswerExtraQuestions(i).DescriptionOfLocation
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        If j > 0 Then
                            ' Written to the AnswerExtraQuestions table with
                            ' AnswerExtraQuestions_id as key, linked to the inventory key.
                            If AddAnswerExtraQuestionsToTable(j, AnswerExtraQuestions, "AnswerExtraQuestions", "AnswerExtraQuestions_id", gsNameFieldInventory_Id, liInventory_id, "AnswerExtraQuestions", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If
                    'AnalysisOrders
                    If Not IsNothing(.NrAnalysisOrders) AndAlso .NrAnalysisOrders > 0 AndAlso Not IsNothing(.AnalysisOrders) Then
                        ' Analysis orders are filtered on DateOrder instead of a title: an order
                        ' without an order date is dropped. Both the sample list and its raw form
                        ' are copied.
                        Dim AnalysisOrders() As RALVORIA_ApeX_Functions.APRDataStructure_AnalysisOrders
                        j = 0
                        ReDim AnalysisOrders(j)
                        NrFiles = 0
                        ReDim FileInfo(NrFiles)
                        Try
                            For i = 1 To .NrAnalysisOrders
                                If Not IsNothing(.AnalysisOrders(i).DateOrder) AndAlso .AnalysisOrders(i).DateOrder.Trim <> "" Then
                                    j = j + 1
                                    ReDim Preserve AnalysisOrders(j)
                                    AnalysisOrders(j).ID = .AnalysisOrders(i).ID
                                    AnalysisOrders(j).IDOrg = .AnalysisOrders(i).IDOrg
                                    AnalysisOrders(j).DateOrder = .AnalysisOrders(i).DateOrder
                                    AnalysisOrders(j).Status = .AnalysisOrders(i).Status
                                    AnalysisOrders(j).IDOrder = .AnalysisOrders(i).IDOrder
                                    AnalysisOrders(j).ClientCode = .AnalysisOrders(i).ClientCode
                                    AnalysisOrders(j).SamplesInOrder = .AnalysisOrders(i).SamplesInOrder
                                    AnalysisOrders(j).IDSamplesInOrder = .AnalysisOrders(i).IDSamplesInOrder
                                    AnalysisOrders(j).FileName = .AnalysisOrders(i).FileName
                                    AnalysisOrders(j).Laboratory = .AnalysisOrders(i).Laboratory
                                    AnalysisOrders(j).Sent = .AnalysisOrders(i).Sent
                                    AnalysisOrders(j).SamplesInOrderRaw = .AnalysisOrders(i).SamplesInOrderRaw
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                        If j > 0 Then
                            ' Written to the AnalysisOrders table with AnalysisOrders_id as key,
                            ' linked to the inventory key.
                            If AddAnalysisOrdersToTable(j, AnalysisOrders, "AnalysisOrders", "AnalysisOrders_id", gsNameFieldInventory_Id, liInventory_id, "AnalysisOrders", dsData, dtTable, drRow, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            End If
                        End If
                    End If

                    'third parties
                    DoCreate = False
                    With .ThirdParties
                        If Not IsNothing(.DirectionManager) AndAlso .DirectionManager.Trim <> "" Then DoCreate = True
                        If Not DoCreate AndAlso Not IsNothing(.ProjectSupervision) AndAlso .ProjectSupervision.Trim <> "" Then DoCreate = True
                        If Not DoCreate AndAlso Not IsNothing(.AsbestDisposalCompany) AndAlso .AsbestDisposalCompany.Trim <> "" Then DoCreate = True
                        If Not DoCreate AndAlso Not IsNothing(.LaboClearance) AndAlso .LaboClearance.Trim <> "" Then DoCreate = True
                        If Not DoCreate AndAlso Not IsNothing(.AsbestInventoryCompany) AndAlso .AsbestInventoryCompany.Trim <> "" Then DoCreate = True
                        If Not DoCreate AndAlso Not IsNothing(.AsbestInventoryCompanyAscertCode) AndAlso .AsbestInventoryCompanyAscertCode.Trim <> "" Then DoCreate = True
                        If DoCreate Then
                            ' Both the action result and the hint are set up again so that the
                            ' inventory row's outcome does not carry over into this row.
                            ActionCreate = ""
                            ActionSpecified = ""
                            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                ActionSpecified = "-1"
                            End If
                            ' The third-party row becomes the current drRow. It is linked back to
                            ' the inventory by writing liInventory_id into the inventory key
                            ' column.
                            If CreateDatarowOfTable("ThirdParties", dsData, dtTable, drRow, Nothing, ActionSpecified, ActionCreate, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            Else
                                AddToApexField("ID", .ID, drRow, 100)
                                AddToApexField("DirectionManager", .DirectionManager, drRow, 250)
                                AddToApexField("ProjectSupervision", .ProjectSupervision, drRow, 250)
                                AddToApexField("AsbestDisposalCompany", .AsbestDisposalCompany, drRow, 25)
                                AddToApexField("LaboClearance", .LaboClearance, drRow, 100)
                                AddToApexField("AsbestInventoryCompany", .AsbestInventoryCompany, drRow, 25)
                                AddToApexField("AsbestInventoryCompanyAscertCode", .AsbestInventoryCompanyAscertCode, drRow, 250)
                                AddToApexFieldinteger(gsNameFieldInventory_Id, liInventory_id, drRow)

                                ' Same ID rule as for the inventory row, with ThirdParties as the
                                ' error message. The row is appended only after this check passes
                                ' and only when it is new.
                                If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                    If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " ThirdParties", MsgBoxStyle.Information, gsSoftwareName)
                                    lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                    lsError.Message = "ThirdParties"
                                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableThirdParties Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " ThirdParties")
                                    CreateApexXmlTableInventory = lsError
                                    Exit Function
                                Else
                                    If ActionCreate = "ADDNEW" Then
                                        If AddDatarowToTable(dtTable, drRow, lsError).Code <> 0 Then
                                            CreateApexXmlTableInventory = lsError
                                            Exit Function
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End With

                    'LAVS
                    Dim LAVS_id As Integer
                    ' LAVS_id stays -1 unless a LAVS row is built and its key converts. The
                    ' message step below runs only for a key above -1.
                    LAVS_id = -1
                    With lsAPRDataInventory.LAVS
                        ' A LAVS row is made only when the case number is non-blank. Without one,
                        ' neither the LAVS row nor any of its messages are written.
                        If Not IsNothing(.CaseNumber) AndAlso .CaseNumber.Trim <> "" AndAlso Not IsNothing(lsAPRDataInventory.LAVS) Then
                            ActionCreate = ""
                            ActionSpecified = ""
                            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                ActionSpecified = "-1"
                            End If
                            If CreateDatarowOfTable("LAVS", dsData, dtTable, drRow, Nothing, ActionSpecified, ActionCreate, lsError).Code <> 0 Then
                                CreateApexXmlTableInventory = lsError
                                Exit Function
                            Else
                                ' The LAVS row carries the inventory key, but its messages link to
                                ' the LAVS row's own key instead.
                                AddToApexField("ID", .ID, drRow, 100)
                                AddToApexField("CaseNumber", .CaseNumber, drRow, 50)
                                AddToApexField("DateOfAcceptance", .DateOfAcceptance, drRow, 20)
                                AddToApexField("DateOfNotificationCI", .DateOfNotificationCI, drRow, 20)
                                AddToApexField("DateOfExport", .DateOfExport, drRow, 20)
                                AddToApexField("DateOfEndDelivery", .DateOfEndDelivery, drRow, 20)
                                AddToApexField("Status", .Status, drRow, 10)
                                AddToApexField("Report", .Report, drRow)
                                AddToApexFieldinteger(gsNameFieldInventory_Id, liInventory_id, drRow)
                                If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                    If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS", MsgBoxStyle.Information, gsSoftwareName)
                                    lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                    lsError.Message = "LAVS"
                                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error P1 " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS")
                                    CreateApexXmlTableInventory = lsError
                                    Exit Function
                                Else
                                    ' The case number is checked again as stored in the row. An
                                    ' empty stored value stops the export with NoCaseNumberLAVS
                                    ' before the row is appended.
                                    If gRALVORIAGeneralDll.GetDataField("CaseNumber", drRow) = "" Then
                                        If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(76, gsTranslationAPEX(76), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoCaseNumberLAVS
                                        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error P " & gRALVORIAGeneralDll.SetText(76, gsTranslationAPEX(76), gsShowTranslationNumbers))
                                        CreateApexXmlTableInventory = lsError
                                        Exit Function
                                    End If
                                    If ActionCreate = "ADDNEW" Then
                                        If AddDatarowToTable(dtTable, drRow, lsError).Code <> 0 Then
                                            CreateApexXmlTableInventory = lsError
                                            Exit Function
                                        End If
                                    End If
                                    ' As with the inventory key, the LAVS key is read after the
                                    ' append, and a failed conversion leaves -1, which skips every
                                    ' LAVS message.
                                    LAVS_id = -1
                                    Try
                                        LAVS_id = CInt(drRow.Item("LAVS_id"))
                                    Catch ex As Exception

                                    End Try

                                End If
                            End If
                        End If
                    End With
                    'LAVSMessages
                    If LAVS_id > -1 AndAlso Not IsNothing(lsAPRDataInventory.LAVS) AndAlso Not IsNothing(lsAPRDataInventory.LAVS.NrLAVSMessages) AndAlso
                        Not IsNothing(lsAPRDataInventory.LAVS.LAVSMessages) AndAlso lsAPRDataInventory.LAVS.NrLAVSMessages > 0 Then
                        ' Messages are visited from 1 to NrLAVSMessages, and each one becomes its
                        ' own LAVSMessages row.
                        For i = 1 To lsAPRDataInventory.LAVS.NrLAVSMessages
                            With lsAPRDataInventory.LAVS.LAVSMessages(i)
                                If Not IsNothing(lsAPRDataInventory.LAVS.LAVSMessages(i)) Then
                                    ActionCreate = ""
                                    ActionSpecified = ""
                                    If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                        ActionSpecified = "-1"
                                    End If
                                    ' Each message gets its own row from CreateDatarowOfTable,
                                    ' with the action hint worked out again for that message.
                                    If CreateDatarowOfTable("LAVSMessages", dsData, dtTable, drRow, Nothing, ActionSpecified, ActionCreate, lsError).Code <> 0 Then
                                        CreateApexXmlTableInventory = lsError
                                        Exit Function
                                    Else
                                        AddToApexField("ID", .ID, drRow, 100)
                                        AddToApexField("Action", .Action, drRow, 100)
                                        AddToApexField("Result", .Result, drRow, 20)
                                        AddToApexField("ResultOfMessage", .ResultOfMessage, drRow)
                                        AddToApexField("Status", .Status, drRow, 250)
                                        AddToApexField("IDOfMessage", .IDOfMessage, drRow, 100)
                                        AddToApexField("DateSent", .DateSent, drRow, 100)
                                        AddToApexField("IDOfNotification", .IDOfNotification, drRow, 250)
                                        AddToApexField("ActionDescription", .ActionDescription, drRow, 250)
                                        ' Linking is through LAVS_id, not the inventory key, so
                                        ' message rows hang under the LAVS row.
                                        AddToApexFieldinteger("LAVS_id", LAVS_id, drRow)

                                        ' A message without an ID stops the export with the
                                        ' message "LAVS". Message rows appended on earlier passes
                                        ' of the loop are not removed and stay in dsData.
                                        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS", MsgBoxStyle.Information, gsSoftwareName)
                                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                            lsError.Message = "LAVS"
                                            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableInventory Error P1 " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " LAVS")
                                            CreateApexXmlTableInventory = lsError
                                            Exit Function
                                        Else
                                            If ActionCreate = "ADDNEW" Then
                                                If AddDatarowToTable(dtTable, drRow, lsError).Code <> 0 Then
                                                    CreateApexXmlTableInventory = lsError
                                                    Exit Function
                                                End If
                                            End If

                                        End If
                                    End If
                                End If
                            End With
                        Next
                    End If

                End If
            End If
        End With
    End Function

End Module

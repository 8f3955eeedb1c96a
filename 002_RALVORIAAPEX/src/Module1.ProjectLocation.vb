' Builds rows of the APEX dataset's Project, Location and Owner tables from APR data structures.
' CreateDatarowOfTable supplies each builder with a row: either an existing row to update
' (AddToExisting mode) or a new detached row. The builder fills fields through AddToApexField,
' checks the required fields by reading them back from the row, and only then attaches a new row
' through AddDatarowToTable. The Location builder also reads back the row's Location_id and passes
' its photo and document lists to AddDocumentsToTable, keyed by that id. Failures set a code in
' the shared lsError result, which is also returned. Depending on the globals gbShowMessage and
' gsLogFile, they are also shown in a message box and written to the log.
Imports RALVORIA.Applications
Imports RALVORIA.General

Partial Module Module1

    ''' <summary>
    ''' Finds table lsTableName in dsData and returns the row to fill in drRow, with EditMode set to
    ''' "UPDATE" or "ADDNEW". It reuses a row only when lsIndexExisting is non-empty and the table
    ''' already has rows. With IDFieldName Nothing it takes the first row; otherwise it takes the
    ''' first row whose IDFieldName value equals lsIndexExisting as an exact string. On success it
    ''' reaches End Function without a Return, so the caller gets the default value of the result
    ''' type.
    ''' </summary>
    Public Function CreateDatarowOfTable(ByVal lsTableName As String, ByRef dsData As System.Data.DataSet, ByRef dtTable As System.Data.DataTable, ByRef drRow As System.Data.DataRow, ByVal IDFieldName As String, ByVal lsIndexExisting As String, ByRef EditMode As String, ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        'Create Datarow /add data to table
        'dsData, dtTable under Project
        dtTable = Nothing
        ' A Nothing dataset throws here and the exception is swallowed; either way, a missing
        ' table leaves dtTable as Nothing for the check below.
        Try
            dtTable = dsData.Tables(lsTableName)
        Catch ex As Exception

        End Try
        ' Returning before the row lookup matters, because the lookup dereferences dtTable.
        If IsNothing(dtTable) Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(35, gsTranslationAPEX(35), gsShowTranslationNumbers) & " '" & lsTableName & "' " & gRALVORIAGeneralDll.SetText(36, gsTranslationAPEX(36), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.TableCouldNotBeCreated
            lsError.Message = lsTableName
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateDatarowOfTable Error A Error:" & lsError.Message)
            Return lsError
        End If

        drRow = Nothing
        Try
            ' Every caller in this module passes "-1" only in AddToExisting mode and "" otherwise.
            ' So in the default mode this condition fails and a fresh row is always made.
            If Not IsNothing(lsIndexExisting) AndAlso lsIndexExisting <> "" AndAlso dtTable.Rows.Count > 0 Then
                ' The Project, Location and Owner builders all pass Nothing here. In AddToExisting
                ' mode each of them therefore updates row 0 of its table. For example, if Location
                ' already has two rows, row 0 is overwritten and row 1 is left alone.
                If IsNothing(IDFieldName) Then
                    drRow = dtTable.Rows(0)
                    EditMode = "UPDATE"
                Else
                    If dtTable.Rows.Count > 0 Then
                        For liInd As Integer = 0 To dtTable.Rows.Count - 1
                            ' The comparison goes through GetDataField, so the ID column is
                            ' matched as text. Only the first matching row is taken.
                            If gRALVORIAGeneralDll.GetDataField(IDFieldName, dtTable.Rows(liInd)) = lsIndexExisting Then
                                drRow = dtTable.Rows(liInd)
                                EditMode = "UPDATE"
                                Exit For
                            End If
                        Next liInd
                    End If
                End If
                ' This relies on the caller passing EditMode as "". When no row matched, a new row
                ' is made, so a missing ID falls back to adding a row.
                If EditMode = "" Then
                    ' NewRow only creates a detached row with the table's schema. It joins the
                    ' table later, in AddDatarowToTable, once the caller has validated it.
                    drRow = dtTable.NewRow()
                    EditMode = "ADDNEW"
                End If
            Else
                drRow = dtTable.NewRow()
                EditMode = "ADDNEW"
            End If
        Catch ex As Exception

        End Try
        ' Any exception in the row lookup is swallowed above and leaves drRow as Nothing, so it is
        ' reported here as DataRowCouldNotBeCreated.
        If IsNothing(drRow) Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(42, gsTranslationAPEX(42), gsShowTranslationNumbers) & " '" & lsTableName & "' " & gRALVORIAGeneralDll.SetText(43, gsTranslationAPEX(43), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.DataRowCouldNotBeCreated
            lsError.Message = lsTableName
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateDatarowOfTable Error B Error:" & lsError.Message)
            Return lsError
        Else

        End If
    End Function
    ''' <summary>
    ''' Attaches a row from CreateDatarowOfTable to dtTable. Callers use it only for ADDNEW rows. On
    ''' failure it puts the exception text into lsError. On success it reaches End Function without
    ''' a Return, so the caller gets the default value of the result type.
    ''' </summary>
    Public Function AddDatarowToTable(ByRef dtTable As System.Data.DataTable, ByVal drRow As System.Data.DataRow, ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        'Create Datarow /add data to table
        'dsData, dtTable under Project
        Try
            ' DataRowCollection.Add throws if the row already belongs to a table or breaks a
            ' constraint of the table, such as a unique key. That is why updated rows must not
            ' come through here.
            dtTable.Rows.Add(drRow)
        Catch ex As Exception
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(88, gsTranslationAPEX(88), gsShowTranslationNumbers) & " 'Project'! " & gRALVORIAGeneralDll.SetText(89, gsTranslationAPEX(89), gsShowTranslationNumbers) & " " & ex.Message, MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.RowCanNotBeAddedToTable
            lsError.Message = ex.Message
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("AddDatarowToTable Error A " & gRALVORIAGeneralDll.SetText(88, gsTranslationAPEX(88), gsShowTranslationNumbers) & " 'Project'! " & gRALVORIAGeneralDll.SetText(89, gsTranslationAPEX(89), gsShowTranslationNumbers) & " " & ex.Message)
            Return lsError
        End Try

    End Function
    ''' <summary>
    ''' Fills the single Project row with ID, Projectcode and ShortDescription, then checks that
    ''' those three fields are not empty. A new row is added only if they pass. On success it
    ''' reaches End Function without a Return.
    ''' </summary>
    Public Function CreateApexXmlTableProject(ByVal lsAPRDataProject As RALVORIA_ApeX_Functions.APRDataStructure_Project,
                                              ByRef dsData As System.Data.DataSet, ByRef dtTable As System.Data.DataTable, ByRef drRow As System.Data.DataRow,
                                              ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim lsEditMode As String = ""
        Dim lsExistingID As String = ""
        ' AddToExisting mode passes a non-empty index so that CreateDatarowOfTable reuses the
        ' table's first row instead of appending a second project.
        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsExistingID = "-1"
        End If
        ' An early failure returns lsError, not lsError1, because CreateDatarowOfTable wrote its
        ' code into the ByRef lsError.
        Dim lsError1 = CreateDatarowOfTable("Project", dsData, dtTable, drRow, Nothing, lsExistingID, lsEditMode, lsError)
        If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
            Return lsError
        End If
        AddToApexField("ID", lsAPRDataProject.ID, drRow, 100, False)
        AddToApexField("Projectcode", lsAPRDataProject.ProjectCode, drRow, 250, False)
        AddToApexField("ShortDescription", lsAPRDataProject.ShortDescription, drRow, 250, False)

        ' The required fields are read back from the row, not from the input. The checks run in
        ' the order ID, Projectcode, ShortDescription, and only the first empty one is reported.
        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Project", MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
            lsError.Message = "Project"
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableProject " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Project")
            Return lsError
        ElseIf gRALVORIAGeneralDll.GetDataField("Projectcode", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(33, gsTranslationAPEX(33), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoProjectCode
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableProject Error A " & gRALVORIAGeneralDll.SetText(33, gsTranslationAPEX(33), gsShowTranslationNumbers))
            Return lsError
        ElseIf gRALVORIAGeneralDll.GetDataField("ShortDescription", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(34, gsTranslationAPEX(34), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoShortDescription
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableProject Error B " & gRALVORIAGeneralDll.SetText(34, gsTranslationAPEX(34), gsShowTranslationNumbers))
            Return lsError
        End If

        ' An UPDATE row already belongs to the table, so it needs no Add; adding it again would
        ' throw.
        If lsEditMode = "ADDNEW" Then
            lsError1 = AddDatarowToTable(dtTable, drRow, lsError)
            If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                Return lsError
            End If
        Else

        End If

    End Function

    ''' <summary>
    ''' Builds the Location row from the APR location data, validates ID, Address and Town, and adds
    ''' the row when it is new. It then returns the row's Location_id through liLocation_id. After
    ''' that it writes the location's photos and documents to the Photos and Documents tables with
    ''' that id as the link. At the end it returns lsError as the caller passed it, unless a step
    ''' set an error.
    ''' </summary>
    Public Function CreateApexXmlTableLocation(ByVal lsAPRDataLocation As RALVORIA_ApeX_Functions.APRDataStructure_Location,
                                               ByRef dsData As System.Data.DataSet, ByRef dtTable As System.Data.DataTable, ByRef drRow As System.Data.DataRow,
                                               ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result, ByRef liLocation_id As Integer) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim lsEditMode As String = ""
        Dim lbFirstLocation As Boolean = True
        Dim lsError1 As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim liLocation_id_record As Integer = -1
        Dim liNrRecord As Integer = 0
        Dim lsDocumentsInfo() As RALVORIA_ApeX_Functions.AdditionalFilesInfo
        Dim lsExistingID As String = ""
        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsExistingID = "-1"
        End If

        ' dtTable and drRow are ByRef, so after this call they point at the Location table and its
        ' row for the field writes and validation that follow.
        lsError1 = CreateDatarowOfTable("Location", dsData, dtTable, drRow, Nothing, lsExistingID, lsEditMode, lsError)
        If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
            Return lsError
        End If

        ' The second argument varies per field (100, 250, 25, 50 or -1) and is handed unchanged to
        ' AddToApexField.
        AddToApexField("ID", lsAPRDataLocation.ID, drRow, 100, False)
        AddToApexField("User", lsAPRDataLocation.LocationUser, drRow, 250, False)
        AddToApexField("Address", lsAPRDataLocation.LocationAddress, drRow, 250, False)
        AddToApexField("ZIPCode", lsAPRDataLocation.LocationZIPCode, drRow, 25, False)
        AddToApexField("Town", lsAPRDataLocation.LocationTown, drRow, 100, False)
        AddToApexField("Municipality", lsAPRDataLocation.LocationMunicipality, drRow, 100, False)
        AddToApexField("LocationX", lsAPRDataLocation.X, drRow, 25, False)
        AddToApexField("LocationY", lsAPRDataLocation.Y, drRow, 25, False)
        AddToApexField("Complexcode", lsAPRDataLocation.Complexcode, drRow, 250, False)
        AddToApexField("Surface", lsAPRDataLocation.Surface, drRow, 25, False)
        AddToApexField("SurfaceBuilt", lsAPRDataLocation.SurfaceBuilt, drRow, 25, False)
        AddToApexField("DescriptionLocation", lsAPRDataLocation.DescriptionLocation, drRow, -1, False)
        AddToApexField("PossiblyPresentAsbestosSources", lsAPRDataLocation.PossiblyPresentAsbestosSources, drRow, -1, False)
        AddToApexField("BuildingHistory", lsAPRDataLocation.BuildingHistory, drRow, -1, False)
        ' The two yes/no fields go through AddToApexFieldBoolean instead of the text helper.
        AddToApexFieldBoolean("RecentRemediations", lsAPRDataLocation.RecentRemediations, drRow)
        AddToApexField("RecentRemediationsRemarks", lsAPRDataLocation.RecentRemediationsRemarks, drRow, -1, False)
        AddToApexFieldBoolean("LocationInUse", lsAPRDataLocation.LocationInUse, drRow)
        AddToApexField("LocationPhone", lsAPRDataLocation.LocationPhone, drRow, 25, False)
        AddToApexField("LocationEmail", lsAPRDataLocation.LocationEmail, drRow, 250, False)
        AddToApexField("FutureUse", lsAPRDataLocation.FutureUse, drRow, -1, False)
        AddToApexField("YearOfConstruction", lsAPRDataLocation.YearOfConstruction, drRow, 100, False)
        AddToApexField("Function", lsAPRDataLocation.FunctionLocation, drRow, 250, False)
        AddToApexField("TechnicalRoom", lsAPRDataLocation.TechnicalRoom, drRow, 250, False)
        AddToApexField("Cellar", lsAPRDataLocation.Cellar, drRow, 250, False)
        AddToApexField("TypeOfObject", lsAPRDataLocation.TypeOfObject, drRow, 250, False)
        AddToApexField("Ceiling", lsAPRDataLocation.Ceiling, drRow, 250, False)
        AddToApexField("numberOfFloors", lsAPRDataLocation.numberOfFloors, drRow, 50, False)
        AddToApexField("CadastralData", lsAPRDataLocation.CadastralData, drRow, 250, False)
        AddToApexField("BuildingType", lsAPRDataLocation.BuildingType, drRow, -1, False)

        ' Validation comes after all the fields are filled and before Add, so a new row that fails
        ' never enters the table.
        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Location", MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
            lsError.Message = "Location"
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Location")
            Return lsError
        ElseIf gRALVORIAGeneralDll.GetDataField("Address", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(44, gsTranslationAPEX(44), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoLocationAddress
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error A " & gRALVORIAGeneralDll.SetText(44, gsTranslationAPEX(44), gsShowTranslationNumbers))
            Return lsError
        ElseIf gRALVORIAGeneralDll.GetDataField("Town", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(45, gsTranslationAPEX(45), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoLocationTown
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error B " & gRALVORIAGeneralDll.SetText(45, gsTranslationAPEX(45), gsShowTranslationNumbers))
            Return lsError
        End If

        ' The row has to be in the table before Location_id is read below.
        If lsEditMode = "ADDNEW" Then
            lsError1 = AddDatarowToTable(dtTable, drRow, lsError)
            If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                Return lsError
            End If
        Else

        End If

        ' CInt throws for DBNull or a missing Location_id column. The swallowed exception leaves
        ' -1, which the next check reports as CannotCreateRecordLocation. A stored value of -1 is
        ' rejected the same way.
        liLocation_id = -1
        Try
            liLocation_id = CInt(drRow("Location_id"))
        Catch ex As Exception

        End Try
        If liLocation_id = -1 Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(73, gsTranslationAPEX(73), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.CannotCreateRecordLocation
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error C " & gRALVORIAGeneralDll.SetText(73, gsTranslationAPEX(73), gsShowTranslationNumbers))
            Return lsError
        End If

        ' Photos are processed only when both a positive count and the PhotoInfo array are
        ' present.
        If Not IsNothing(lsAPRDataLocation.NrPhoto) AndAlso lsAPRDataLocation.NrPhoto > 0 AndAlso Not IsNothing(lsAPRDataLocation.PhotoInfo) Then
            liNrRecord = 0
            ' lsDocumentsInfo is used from index 1, and slot 0 stays unused. liNrRecord is both
            ' the number of copied entries and the highest filled index.
            ReDim lsDocumentsInfo(liNrRecord)
            Try
                ' PhotoInfo is read from 1 to NrPhoto, and entries with a Nothing or blank
                ' filename are skipped. For example, with NrPhoto = 3 and photo 2 blank, slots 1
                ' and 2 receive photos 1 and 3 and liNrRecord ends at 2. An exception, such as an
                ' index past the end of PhotoInfo, stops the loop silently; the entries copied so
                ' far are still passed on.
                For liLocInd As Integer = 1 To lsAPRDataLocation.NrPhoto
                    If Not IsNothing(lsAPRDataLocation.PhotoInfo(liLocInd).Filename) AndAlso lsAPRDataLocation.PhotoInfo(liLocInd).Filename.Trim <> "" Then
                        liNrRecord = liNrRecord + 1
                        ReDim Preserve lsDocumentsInfo(liNrRecord)
                        lsDocumentsInfo(liNrRecord).ID = lsAPRDataLocation.PhotoInfo(liLocInd).ID
                        lsDocumentsInfo(liNrRecord).IDOrg = lsAPRDataLocation.PhotoInfo(liLocInd).IDOrg
                        lsDocumentsInfo(liNrRecord).Filename = lsAPRDataLocation.PhotoInfo(liLocInd).Filename
                        lsDocumentsInfo(liNrRecord).Description = lsAPRDataLocation.PhotoInfo(liLocInd).Description
                        lsDocumentsInfo(liNrRecord).Type = lsAPRDataLocation.PhotoInfo(liLocInd).Type
                        lsDocumentsInfo(liNrRecord).Concerns = lsAPRDataLocation.PhotoInfo(liLocInd).Concerns
                        lsDocumentsInfo(liNrRecord).ShowInReport = lsAPRDataLocation.PhotoInfo(liLocInd).ShowInReport
                        ' ProjectPhoto is copied only when it is True; otherwise the new array
                        ' element keeps its initial value.
                        If Not IsNothing(lsAPRDataLocation.PhotoInfo(liLocInd).ProjectPhoto) AndAlso lsAPRDataLocation.PhotoInfo(liLocInd).ProjectPhoto Then
                            lsDocumentsInfo(liNrRecord).ProjectPhoto = lsAPRDataLocation.PhotoInfo(liLocInd).ProjectPhoto
                        End If
                    End If
                Next liLocInd
            Catch ex As Exception

            End Try
            ' Nothing is written when every filename was blank. The Photos rows are linked to this
            ' location through their Location_id column with the value liLocation_id.
            If liNrRecord > 0 Then
                lsError1 = AddDocumentsToTable(liNrRecord, lsDocumentsInfo,
                                              "Photos", "Photos_id", "Location_id", liLocation_id,
                                              "Photo", dsData, dtTable, drRow, lsError)
                If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                    Return lsError
                End If
            End If
        End If
        If Not IsNothing(lsAPRDataLocation.NrDocuments) AndAlso lsAPRDataLocation.NrDocuments > 0 AndAlso Not IsNothing(lsAPRDataLocation.DocumentsInfo) Then
            liNrRecord = 0
            ' ReDim without Preserve throws away the photo entries, so the document list starts
            ' empty and is again filled from index 1.
            ReDim lsDocumentsInfo(liNrRecord)
            Try
                For liLocInd As Integer = 1 To lsAPRDataLocation.NrDocuments
                    If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liLocInd).Filename) AndAlso lsAPRDataLocation.DocumentsInfo(liLocInd).Filename.Trim <> "" Then
                        liNrRecord = liNrRecord + 1
                        ReDim Preserve lsDocumentsInfo(liNrRecord)
                        lsDocumentsInfo(liNrRecord).ID = lsAPRDataLocation.DocumentsInfo(liLocInd).ID
                        lsDocumentsInfo(liNrRecord).IDOrg = lsAPRDataLocation.DocumentsInfo(liLocInd).IDOrg
                        lsDocumentsInfo(liNrRecord).Filename = lsAPRDataLocation.DocumentsInfo(liLocInd).Filename
                        lsDocumentsInfo(liNrRecord).Description = lsAPRDataLocation.DocumentsInfo(liLocInd).Description
                        lsDocumentsInfo(liNrRecord).Type = lsAPRDataLocation.DocumentsInfo(liLocInd).Type
                        lsDocumentsInfo(liNrRecord).Concerns = lsAPRDataLocation.DocumentsInfo(liLocInd).Concerns
                        ' For documents, ShowInReport is copied only when present and ProjectPhoto
                        ' is always False. DescriptionLong and Code are copied only when they are
                        ' not blank.
                        If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liLocInd).ShowInReport) Then
                            lsDocumentsInfo(liNrRecord).ShowInReport = lsAPRDataLocation.DocumentsInfo(liLocInd).ShowInReport
                        End If
                        'Additional Field: DescriptionLong & Code
                        lsDocumentsInfo(liNrRecord).ProjectPhoto = False
                        If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liLocInd).DescriptionLong) AndAlso lsAPRDataLocation.DocumentsInfo(liLocInd).DescriptionLong.Trim <> "" Then
                            lsDocumentsInfo(liNrRecord).DescriptionLong = lsAPRDataLocation.DocumentsInfo(liLocInd).DescriptionLong
                        End If
                        If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liLocInd).Code) AndAlso lsAPRDataLocation.DocumentsInfo(liLocInd).Code.Trim <> "" Then
                            lsDocumentsInfo(liNrRecord).Code = lsAPRDataLocation.DocumentsInfo(liLocInd).Code
                        End If
                    End If
                Next liLocInd
            Catch ex As Exception

            End Try
            ' Same call as for photos, but it targets the Documents table and its Documents_id
            ' column. The rows are again linked through Location_id.
            If liNrRecord > 0 Then
                lsError1 = AddDocumentsToTable(liNrRecord, lsDocumentsInfo,
                                              "Documents", "Documents_id", "Location_id", liLocation_id,
                                              "Document", dsData, dtTable, drRow, lsError)
                If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                    Return lsError
                End If
            End If
        End If
        ' This explicit Return hands back lsError. Unless a step above set an error, it carries
        ' whatever code the caller passed in.
        Return lsError

    End Function
    ''' <summary>
    ''' Fills the Owner row from company data, sets its Location_id to lsIDIn, and requires ID and
    ''' Name. Like the other builders, in AddToExisting mode it updates the table's first row
    ''' instead of adding one.
    ''' </summary>
    Public Function CreateApexXmlTableOwnerLocation(ByVal lsAPRDataOwner As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData,
                                               ByRef dsData As System.Data.DataSet, ByRef dtTable As System.Data.DataTable, ByRef drRow As System.Data.DataRow,
                                               ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result, ByVal lsIDIn As Integer) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result

        Dim lsEditMode As String = ""
        Dim lsExistingID As String = ""
        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsExistingID = "-1"
        End If
        Dim lsError1 = CreateDatarowOfTable("Owner", dsData, dtTable, drRow, Nothing, lsExistingID, lsEditMode, lsError)
        If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
            Return lsError
        End If
        AddToApexField("ID", lsAPRDataOwner.ID, drRow, 100, False)
        AddToApexField("Name", lsAPRDataOwner.Name, drRow, 250, False)
        AddToApexField("Address", lsAPRDataOwner.Address, drRow, 250, False)
        AddToApexField("ZIPCode", lsAPRDataOwner.ZIPCode, drRow, 25, False)
        AddToApexField("Town", lsAPRDataOwner.Town, drRow, 100, False)
        AddToApexField("Phone", lsAPRDataOwner.Phone, drRow, 25, False)
        AddToApexField("Email", lsAPRDataOwner.Email, drRow, 250, False)
        AddToApexField("ContactPerson", lsAPRDataOwner.ContactPerson, drRow, 250, False)
        AddToApexField("ContactPerson_SirMadam", lsAPRDataOwner.ContactPerson_SirMadam, drRow, 50, False)
        AddToApexField("ContactPerson_Initials", lsAPRDataOwner.ContactPerson_Initials, drRow, 50, False)
        AddToApexField("ContactPerson_Lastname", lsAPRDataOwner.ContactPerson_Lastname, drRow, 250, False)
        AddToApexField("ContactPerson_Phone", lsAPRDataOwner.ContactPerson_Phone, drRow, 100, False)
        AddToApexField("ContactPerson_Email", lsAPRDataOwner.ContactPerson_Email, drRow, 250, False)
        AddToApexField("ClientNumber", lsAPRDataOwner.ClientNumber, drRow, 50, False)
        AddToApexField("Department", lsAPRDataOwner.Department, drRow, 50, False)
        ' The integer lsIDIn is written into the Owner row's Location_id column, so the caller
        ' must already have a valid location id, such as the one CreateApexXmlTableLocation
        ' returns.
        AddToApexFieldinteger("Location_id", lsIDIn, drRow)

        ' The checks run in the order ID, then Name. Only the first empty field is reported, and a
        ' row that fails is never added.
        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Owner", MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
            lsError.Message = "Owner"
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableOwner Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Owner")
            Return lsError
        ElseIf gRALVORIAGeneralDll.GetDataField("Name", drRow) = "" Then
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(46, gsTranslationAPEX(46), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoOwnerLocationName
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableOwnerLocation Error A " & gRALVORIAGeneralDll.SetText(46, gsTranslationAPEX(46), gsShowTranslationNumbers))
            Return lsError
        End If

        ' Only a new row is attached; an updated Owner row already belongs to the table.
        If lsEditMode = "ADDNEW" Then
            lsError1 = AddDatarowToTable(dtTable, drRow, lsError)
            If lsError1.Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                Return lsError
            End If
        Else

        End If

        ' On success this returns lsError unchanged from the caller's value.
        Return lsError
    End Function

End Module

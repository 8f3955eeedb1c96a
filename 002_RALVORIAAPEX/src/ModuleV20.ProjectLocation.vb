' Turns imported project, complex, subcomplex and location structures into rows of the APEX
' dataset, one table per function. Each function gets a row of a named table from
' CreateDatarowOfTable, which also sets a mode string. It writes the source values through the
' AddToApexField helpers, checks required columns by reading them back, and appends the row only
' when the mode is "ADDNEW". Failures go into the shared ByRef lsError, with an optional message
' box and log line, and the function returns that result at once. Keys are passed along the chain:
' the complex key goes to subcomplex rows, and each subcomplex row's key goes into IDInTable,
' which the location function reads through IDSubComplex.
Imports RALVORIA.APEX.RALVORIA_ApeX_Functions
Imports RALVORIA.General
Partial Module ModuleV20


    ''' <summary>
    ''' Fills the Project row with ID, project code and short description. It then requires all
    ''' three to be non-empty in the row itself, and appends the row only in ADDNEW mode.
    ''' </summary>
    Public Function CreateApexXmlTableProjectV20(ByVal lsAPRDataProject As APRDataStructure_Project, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As CreateApexXMLFromDataFile_Result) As CreateApexXMLFromDataFile_Result
        ' Starts empty and is set by CreateDatarowOfTable; the only value tested later is
        ' "ADDNEW", which decides whether the row still has to be appended to dtTable.
        Dim lsModus As String = "" '"UPDATE","ADDNEW","GETNEW"
        Dim lsAddToExisting As String = ""

        ' In AddToExisting mode the flag "-1" is passed to CreateDatarowOfTable; in any other mode
        ' the flag stays an empty string.
        If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsAddToExisting = "-1"

        End If
        ' If the row cannot be obtained, nothing is written, and the caller gets back the lsError
        ' that CreateDatarowOfTable filled.
        If CreateDatarowOfTable("Project", dsData, dtTable, drRow, Nothing, lsAddToExisting, lsModus, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
            CreateApexXmlTableProjectV20 = lsError
            Exit Function
        End If

        'Vul values
        AddToApexField("ID", lsAPRDataProject.ID, drRow, 100, False)
        AddToApexField("Projectcode", lsAPRDataProject.ProjectCode, drRow, 250, False)
        AddToApexField("ShortDescription", lsAPRDataProject.ShortDescription, drRow, 250, False)
        ' Status and StatusCode are written only when the source has a value; an empty source
        ' leaves those columns as CreateDatarowOfTable handed them over.
        If lsAPRDataProject.Status <> "" Then
            AddToApexField("Status", lsAPRDataProject.Status, drRow, 100, False)
        End If
        If lsAPRDataProject.StatusCode <> "" Then
            AddToApexField("StatusCode", lsAPRDataProject.StatusCode, drRow, 100, False)
        End If


        ' The checks read the row, not the source structure, so they test what was actually
        ' stored. They run in order ID, Projectcode, ShortDescription, and the first empty one
        ' ends the function, so later checks are skipped.
        Select Case gRALVORIAGeneralDll.GetDataField("ID", drRow)
            Case ""
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) + " Project", MsgBoxStyle.Information, gsSoftwareName)
                End If
                ' Only the missing-ID case fills Message ("Project"); the project-code and
                ' description cases change only Code and leave Message as it was.
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoID
                lsError.Message = "Project"
                ' Logging happens only when a log file is configured; the message box depends
                ' separately on gbShowMessage.
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableProject " + gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) + " Project")
                CreateApexXmlTableProjectV20 = lsError
                Exit Function
        End Select
        Select Case gRALVORIAGeneralDll.GetDataField("Projectcode", drRow)
            Case ""
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(33, gsTranslationAPEX(33), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                End If
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoProjectCode
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableProject Error A " + gRALVORIAGeneralDll.SetText(33, gsTranslationAPEX(33), gsShowTranslationNumbers))
                CreateApexXmlTableProjectV20 = lsError
                Exit Function
        End Select
        Select Case gRALVORIAGeneralDll.GetDataField("ShortDescription", drRow)
            Case ""
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(34, gsTranslationAPEX(34), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                End If
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoShortDescription
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableProject Error B " + gRALVORIAGeneralDll.SetText(34, gsTranslationAPEX(34), gsShowTranslationNumbers))
                CreateApexXmlTableProjectV20 = lsError
                Exit Function
        End Select
        ' The append comes after validation, so a new row that fails a check is never added to the
        ' table; rows in other modes are not appended here.
        If lsModus = "ADDNEW" Then
            If AddDatarowToTable(dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                CreateApexXmlTableProjectV20 = lsError
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills and appends the Complex row without required-field checks, then reads its Complex_Id
    ''' back into the ByRef Complex_ID for the caller. The same key links this complex's photo rows
    ''' through Complex_id.
    ''' </summary>
    Public Function CreateApexXmlTableComplexV20(ByVal lsAPRDataComplex As APRDataStructure_Complex, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As CreateApexXMLFromDataFile_Result, ByRef Complex_ID As Integer) As CreateApexXMLFromDataFile_Result
        Dim lsModus As String = "" '"UPDATE","ADDNEW","GETNEW"
        Dim lsAddToExisting As String = ""

        If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsAddToExisting = "-1"

        End If
        If CreateDatarowOfTable("Complex", dsData, dtTable, drRow, Nothing, lsAddToExisting, lsModus, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
            CreateApexXmlTableComplexV20 = lsError
            Exit Function
        End If

        'Vul values
        AddToApexFieldBoolean("IsComplex", lsAPRDataComplex.IsComplex, drRow)
        ' The numeric argument differs per column (100, 250, 50); the long free-text description
        ' below uses -1.
        AddToApexField("ComplexID", lsAPRDataComplex.ID, drRow, 100, False)
        AddToApexField("ComplexName", lsAPRDataComplex.ComplexName, drRow, 250, False)
        AddToApexField("ComplexCode", lsAPRDataComplex.ComplexCode, drRow, 100, False)
        AddToApexField("ComplexAddress", lsAPRDataComplex.ComplexAddress, drRow, 250, False)
        AddToApexField("ComplexZipcode", lsAPRDataComplex.ComplexZipcode, drRow, 50, False)
        AddToApexField("ComplexPlace", lsAPRDataComplex.ComplexPlace, drRow, 100, False)
        AddToApexField("ComplexDescription", lsAPRDataComplex.ComplexDescription, drRow, -1, False)

        If lsModus = "ADDNEW" Then
            If AddDatarowToTable(dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                CreateApexXmlTableComplexV20 = lsError
                Exit Function
            End If
        End If
        ' -1 serves as the "no key" marker. If the column is missing or its value will not convert
        ' to Integer (for example DBNull), the exception is swallowed and -1 remains. The read
        ' comes after the append, so a key assigned when the row is added is already there.
        Complex_ID = -1
        Try
            Complex_ID = drRow.Item("Complex_Id")
        Catch ex As Exception

        End Try
        ' A complex row without a usable key is reported with result code
        ' CannotCreateRecordLocation and translation text 2950, and photos are not processed.
        If Complex_ID = -1 Then
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(2950, gsTranslationAPEX(2950), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            End If
            lsError.Code = CreateApexXMLFromDataFile_ResultCode.CannotCreateRecordLocation
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableComplex Error C " + gRALVORIAGeneralDll.SetText(2950, gsTranslationAPEX(2950), gsShowTranslationNumbers))
            CreateApexXmlTableComplexV20 = lsError
            Exit Function
        End If

        ' Photos are handled only when a positive count and a PhotoInfo array are both present;
        ' otherwise the function returns lsError unchanged.
        If Not IsNothing(lsAPRDataComplex.NrPhoto) Then
            If lsAPRDataComplex.NrPhoto > 0 Then
                If Not IsNothing(lsAPRDataComplex.PhotoInfo) Then
                    ' lsPhotoInfo starts with one element at index 0 that is never filled. Photos
                    ' go into slots 1..NrPhotoAdded, so AddDocumentsToTable receives a 1-based
                    ' array whose length is NrPhotoAdded + 1.
                    Dim liPhoto As Integer = 0
                    Dim NrPhotoAdded As Integer = 0
                    NrPhotoAdded = 0
                    Dim lsPhotoInfo(NrPhotoAdded) As AdditionalFilesInfo
                    Try
                        ' The source array is also read 1-based, from 1 to NrPhoto. Entries whose
                        ' filename is Nothing or blank are skipped, so NrPhoto = 3 with a blank
                        ' second filename gives NrPhotoAdded = 2, in slots 1 and 2. If PhotoInfo
                        ' is shorter than NrPhoto, the index exception is caught and the photos
                        ' copied so far are still passed on.
                        For liPhoto = 1 To lsAPRDataComplex.NrPhoto
                            If Not IsNothing(lsAPRDataComplex.PhotoInfo(liPhoto).Filename) Then
                                If lsAPRDataComplex.PhotoInfo(liPhoto).Filename.Trim <> "" Then
                                    NrPhotoAdded = NrPhotoAdded + 1
                                    ReDim Preserve lsPhotoInfo(NrPhotoAdded)
                                    lsPhotoInfo(NrPhotoAdded).ID = lsAPRDataComplex.PhotoInfo(liPhoto).ID
                                    lsPhotoInfo(NrPhotoAdded).IDOrg = lsAPRDataComplex.PhotoInfo(liPhoto).IDOrg
                                    lsPhotoInfo(NrPhotoAdded).Filename = lsAPRDataComplex.PhotoInfo(liPhoto).Filename
                                    lsPhotoInfo(NrPhotoAdded).Description = lsAPRDataComplex.PhotoInfo(liPhoto).Description
                                    lsPhotoInfo(NrPhotoAdded).Type = lsAPRDataComplex.PhotoInfo(liPhoto).Type
                                    lsPhotoInfo(NrPhotoAdded).Concerns = lsAPRDataComplex.PhotoInfo(liPhoto).Concerns
                                    lsPhotoInfo(NrPhotoAdded).ShowInReport = lsAPRDataComplex.PhotoInfo(liPhoto).ShowInReport
                                    ' ProjectPhoto is copied only when it is True; otherwise the
                                    ' new element keeps its default value.
                                    If Not IsNothing(lsAPRDataComplex.PhotoInfo(liPhoto).ProjectPhoto) Then
                                        If lsAPRDataComplex.PhotoInfo(liPhoto).ProjectPhoto Then
                                            lsPhotoInfo(NrPhotoAdded).ProjectPhoto = lsAPRDataComplex.PhotoInfo(liPhoto).ProjectPhoto
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                    ' Photo rows go to table "Photos" (key column Photos_id) with Complex_id set
                    ' to this complex's key. A failure there ends the function with the lsError
                    ' that AddDocumentsToTable filled.
                    If NrPhotoAdded > 0 Then
                        If AddDocumentsToTable(NrPhotoAdded, lsPhotoInfo, "Photos", "Photos_id", "Complex_id", Complex_ID, "Photo", dsData, dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                            CreateApexXmlTableComplexV20 = lsError
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If
        ' On the normal path the result is lsError as it stands after row creation and the
        ' optional photo step.
        CreateApexXmlTableComplexV20 = lsError
    End Function
    ''' <summary>
    ''' Creates one SubComplex row per element of the array, all linked to the given Complex_ID.
    ''' Because the array is passed ByRef, the key of each new row (IDInTable) and the complex key
    ''' (IndexComplex) are written back into the caller's elements.
    ''' </summary>
    Public Function CreateApexXmlTableSubComplexV20(ByRef lsAPRDataSubComplex() As APRDataStructure_SubComplex, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As CreateApexXMLFromDataFile_Result, ByVal Complex_ID As Integer) As CreateApexXMLFromDataFile_Result
        Dim lsModus As String = "" '"UPDATE","ADDNEW","GETNEW"
        Dim lsAddToExisting As String = ""
        If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsAddToExisting = "-1"

        End If


        ' The subcomplex array is walked 0-based, unlike the 1-based photo arrays, and an empty
        ' array creates no rows. A failure part-way stops the loop, and rows made for earlier
        ' elements stay in the table.
        For i = 0 To lsAPRDataSubComplex.Length - 1
            'Create record in table SubComplex 
            If CreateDatarowOfTable("SubComplex", dsData, dtTable, drRow, Nothing, lsAddToExisting, lsModus, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                CreateApexXmlTableSubComplexV20 = lsError
                Exit Function
            End If
            'Vul values
            AddToApexField("SubComplexName", lsAPRDataSubComplex(i).Name, drRow, 100, False)
            AddToApexFieldinteger("Complex_ID", Complex_ID, drRow)
            lsAPRDataSubComplex(i).IndexComplex = Complex_ID
            ' Here the key is read before the append, while the complex and location functions
            ' read theirs after it. An unreadable key is stored as -1 without raising an error.
            Dim SubcomplexId As Integer = -1
            Try
                SubcomplexId = drRow.Item("SubComplex_Id")
            Catch ex As Exception

            End Try
            ' CreateApexXmlTableLocationV20 reads this value to set a location's SubComplex_ID, so
            ' each element must hold its row key before locations are built.
            lsAPRDataSubComplex(i).IDInTable = SubcomplexId
            If lsModus = "ADDNEW" Then
                If AddDatarowToTable(dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                    CreateApexXmlTableSubComplexV20 = lsError
                    Exit Function
                End If
            End If
            lsAPRDataSubComplex(i).IndexComplex = Complex_ID
        Next
    End Function

    ''' <summary>
    ''' Builds one Location row linked to a subcomplex row, requires ID, street and town, and
    ''' appends it in ADDNEW mode. It returns the row's Location_id through liLocation_id, then adds
    ''' Photos and Documents rows keyed by that id.
    ''' </summary>
    Public Function CreateApexXmlTableLocationV20(ByRef lsAPRDataLocation As APRDataStructure_Location, ByRef lsAPRDataSublocation() As APRDataStructure_SubComplex, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As CreateApexXMLFromDataFile_Result, ByRef liLocation_id As Integer) As CreateApexXMLFromDataFile_Result
        Dim lsModus As String = "" '"UPDATE","ADDNEW","GETNEW"
        Dim lbInsert As Boolean = True
        Dim liRecno As Integer = -1
        Dim NrPhotoAdded As Integer = 0
        ' A single working array serves both the photos and the documents step; each step ReDims
        ' it back to one empty slot, so entries from the photo step never reach the document rows.
        Dim lsPhotoInfo() As AdditionalFilesInfo
        Dim lsAddToExisting As String = ""

        If gsModusCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            lsAddToExisting = "-1"

        End If
        'Create record in table Location 
        If CreateDatarowOfTable("Location", dsData, dtTable, drRow, Nothing, lsAddToExisting, lsModus, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
            CreateApexXmlTableLocationV20 = lsError
            Exit Function
        End If

        'Vul values
        Dim liSubComplexId As Integer = -1

        ' IDSubComplex is used directly as a 0-based index into the subcomplex array, so
        ' IDSubComplex = 2 takes the third element's IDInTable. An index outside the array throws
        ' here, since this line has no Try.
        liSubComplexId = lsAPRDataSublocation(lsAPRDataLocation.IDSubComplex).IDInTable

        AddToApexFieldinteger("SubComplex_ID", liSubComplexId, drRow)

        AddToApexField("ID", lsAPRDataLocation.ID, drRow, 100, False)
        AddToApexField("User", lsAPRDataLocation.LocationUser, drRow, 250, False)
        AddToApexField("UserAddress", lsAPRDataLocation.LocationUserAddress, drRow, 250, False)
        AddToApexField("UserAddressZipCode", lsAPRDataLocation.LocationUserAddressZipcode, drRow, 50, False)
        AddToApexField("UserAddressPlace", lsAPRDataLocation.LocationUserAdressPlace, drRow, 100, False)
        AddToApexField("PreviousInventorySummary", lsAPRDataLocation.PreviousInventorySummary, drRow, -1, False)


        AddToApexField("Streetname", lsAPRDataLocation.LocationAddress, drRow, 250, False)
        AddToApexField("Number", lsAPRDataLocation.LocationNumber, drRow, 20, False)
        AddToApexField("Letter", lsAPRDataLocation.LocationNumberLetter, drRow, 20, False)
        AddToApexField("Addition", lsAPRDataLocation.LocationNumberAddition, drRow, 20, False)

        AddToApexField("ZIPCode", lsAPRDataLocation.LocationZIPCode, drRow, 25, False)
        AddToApexField("Town", lsAPRDataLocation.LocationTown, drRow, 100, False)
        ' IsComplexPart is always written explicitly, as True or False, whatever value the row
        ' held before.
        If lsAPRDataLocation.IsComplexPart Then
            AddToApexFieldBoolean("IsComplexPart", True, drRow)
        Else
            AddToApexFieldBoolean("IsComplexPart", False, drRow)
        End If
        AddToApexField("LocationID", lsAPRDataLocation.LocationID, drRow, 100, False)
        AddToApexField("ShortCode", lsAPRDataLocation.LocationCodeShort, drRow, 20, False)
        AddToApexField("DescriptionComplexPart", lsAPRDataLocation.DescriptionComplexPart, drRow, -1, False)
        AddToApexField("Explanation", lsAPRDataLocation.LocationExplanation, drRow, -1, False)
        AddToApexField("StatusInMatrix", lsAPRDataLocation.StatusInMatrix, drRow, 50, False)
        AddToApexField("Municipality", lsAPRDataLocation.LocationMunicipality, drRow, 100, False)
        ' The X and Y coordinates go through the string helper with size 25, like the surface
        ' fields below.
        AddToApexField("LocationX", lsAPRDataLocation.X, drRow, 25, False)
        AddToApexField("LocationY", lsAPRDataLocation.Y, drRow, 25, False)

        AddToApexField("Complexcode", lsAPRDataLocation.Complexcode, drRow, 250, False)
        AddToApexField("Surface", lsAPRDataLocation.Surface, drRow, 25, False)

        AddToApexField("SurfaceBuilt", lsAPRDataLocation.SurfaceBuilt, drRow, 25, False)
        AddToApexField("DescriptionLocation", lsAPRDataLocation.DescriptionLocation, drRow, -1, False)
        AddToApexField("PossiblyPresentAsbestosSources", lsAPRDataLocation.PossiblyPresentAsbestosSources, drRow, -1, False)
        AddToApexField("BuildingHistory", lsAPRDataLocation.BuildingHistory, drRow, -1, False)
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

        ' As in the project function, the checks read the row after all fields are written; the
        ' first empty column among ID, street name and town ends the function.
        Select Case gRALVORIAGeneralDll.GetDataField("ID", drRow)
            Case ""
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) + " Location", MsgBoxStyle.Information, gsSoftwareName)
                End If
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoID
                ' Only the missing-ID case sets Message ("Location"); the street and town cases
                ' change only Code.
                lsError.Message = "Location"
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error ID " + gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) + " Location")
                CreateApexXmlTableLocationV20 = lsError
                Exit Function
        End Select

        Select Case gRALVORIAGeneralDll.GetDataField("StreetName", drRow)
            Case ""
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(44, gsTranslationAPEX(44), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                End If
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoLocationAddress
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error A " + gRALVORIAGeneralDll.SetText(44, gsTranslationAPEX(44), gsShowTranslationNumbers))
                CreateApexXmlTableLocationV20 = lsError
                Exit Function
        End Select

        Select Case gRALVORIAGeneralDll.GetDataField("Town", drRow)
            Case ""
                If gbShowMessage Then
                    MsgBox(gRALVORIAGeneralDll.SetText(45, gsTranslationAPEX(45), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                End If
                lsError.Code = CreateApexXMLFromDataFile_ResultCode.NoLocationTown
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error B " + gRALVORIAGeneralDll.SetText(45, gsTranslationAPEX(45), gsShowTranslationNumbers))
                CreateApexXmlTableLocationV20 = lsError
                Exit Function
        End Select

        ' Validation runs before this append, so a new location that fails a check is never added
        ' to the table.
        If lsModus = "ADDNEW" Then
            If AddDatarowToTable(dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                CreateApexXmlTableLocationV20 = lsError
                Exit Function
            End If
        End If

        ' The key is read after the append; -1 remains when the column is missing or will not
        ' convert. It is returned to the caller through liLocation_id even when it is -1.
        liLocation_id = -1
        Try
            liLocation_id = drRow.Item("Location_id")
        Catch ex As Exception

        End Try
        ' Without a location key, no photo or document rows can be linked, so the function stops
        ' with CannotCreateRecordLocation and translation text 73.
        If liLocation_id = -1 Then
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(73, gsTranslationAPEX(73), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            End If
            lsError.Code = CreateApexXMLFromDataFile_ResultCode.CannotCreateRecordLocation
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXmlTableLocation Error C " + gRALVORIAGeneralDll.SetText(73, gsTranslationAPEX(73), gsShowTranslationNumbers))
            CreateApexXmlTableLocationV20 = lsError
            Exit Function
        End If
        'Photos to add
        If Not IsNothing(lsAPRDataLocation.NrPhoto) Then
            ' The photo step copies the location's photos exactly as the complex function does:
            ' 1-based, skipping blank filenames, and setting ProjectPhoto only when it is True.
            If lsAPRDataLocation.NrPhoto > 0 Then
                If Not IsNothing(lsAPRDataLocation.PhotoInfo) Then
                    Dim liPhoto As Integer = 0
                    NrPhotoAdded = 0
                    ' Resets the working array to its single unused slot 0 before collecting
                    ' photos.
                    ReDim lsPhotoInfo(NrPhotoAdded)
                    Try
                        For liPhoto = 1 To lsAPRDataLocation.NrPhoto
                            If Not IsNothing(lsAPRDataLocation.PhotoInfo(liPhoto).Filename) Then
                                If lsAPRDataLocation.PhotoInfo(liPhoto).Filename.Trim <> "" Then
                                    NrPhotoAdded = NrPhotoAdded + 1
                                    ReDim Preserve lsPhotoInfo(NrPhotoAdded)
                                    lsPhotoInfo(NrPhotoAdded).ID = lsAPRDataLocation.PhotoInfo(liPhoto).ID
                                    lsPhotoInfo(NrPhotoAdded).IDOrg = lsAPRDataLocation.PhotoInfo(liPhoto).IDOrg
                                    lsPhotoInfo(NrPhotoAdded).Filename = lsAPRDataLocation.PhotoInfo(liPhoto).Filename
                                    lsPhotoInfo(NrPhotoAdded).Description = lsAPRDataLocation.PhotoInfo(liPhoto).Description
                                    lsPhotoInfo(NrPhotoAdded).Type = lsAPRDataLocation.PhotoInfo(liPhoto).Type
                                    lsPhotoInfo(NrPhotoAdded).Concerns = lsAPRDataLocation.PhotoInfo(liPhoto).Concerns
                                    lsPhotoInfo(NrPhotoAdded).ShowInReport = lsAPRDataLocation.PhotoInfo(liPhoto).ShowInReport
                                    If Not IsNothing(lsAPRDataLocation.PhotoInfo(liPhoto).ProjectPhoto) Then
                                        If lsAPRDataLocation.PhotoInfo(liPhoto).ProjectPhoto Then
                                            lsPhotoInfo(NrPhotoAdded).ProjectPhoto = lsAPRDataLocation.PhotoInfo(liPhoto).ProjectPhoto
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                    If NrPhotoAdded > 0 Then
                        ' Photo rows are linked through the Location_id column to this location's
                        ' key.
                        If AddDocumentsToTable(NrPhotoAdded, lsPhotoInfo, "Photos", "Photos_id", "Location_id", liLocation_id, "Photo", dsData, dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                            CreateApexXmlTableLocationV20 = lsError
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        'Documents to add

        If Not IsNothing(lsAPRDataLocation.NrDocuments) Then
            ' Documents reuse the photo counter and array; both are reset just below, so the count
            ' covers documents only.
            If lsAPRDataLocation.NrDocuments > 0 Then
                If Not IsNothing(lsAPRDataLocation.DocumentsInfo) Then
                    Dim liDocument As Integer = 0
                    NrPhotoAdded = 0
                    ReDim lsPhotoInfo(NrPhotoAdded)
                    Try
                        For liDocument = 1 To lsAPRDataLocation.NrDocuments
                            If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liDocument).Filename) Then
                                If lsAPRDataLocation.DocumentsInfo(liDocument).Filename.Trim <> "" Then
                                    NrPhotoAdded = NrPhotoAdded + 1
                                    ReDim Preserve lsPhotoInfo(NrPhotoAdded)
                                    lsPhotoInfo(NrPhotoAdded).ID = lsAPRDataLocation.DocumentsInfo(liDocument).ID
                                    lsPhotoInfo(NrPhotoAdded).IDOrg = lsAPRDataLocation.DocumentsInfo(liDocument).IDOrg
                                    lsPhotoInfo(NrPhotoAdded).Filename = lsAPRDataLocation.DocumentsInfo(liDocument).Filename
                                    lsPhotoInfo(NrPhotoAdded).Description = lsAPRDataLocation.DocumentsInfo(liDocument).Description
                                    lsPhotoInfo(NrPhotoAdded).Type = lsAPRDataLocation.DocumentsInfo(liDocument).Type
                                    lsPhotoInfo(NrPhotoAdded).Concerns = lsAPRDataLocation.DocumentsInfo(liDocument).Concerns
                                    ' ShowInReport is copied only when it is not Nothing, and
                                    ' ProjectPhoto is always set to False for documents.
                                    If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liDocument).ShowInReport) Then
                                        lsPhotoInfo(NrPhotoAdded).ShowInReport = lsAPRDataLocation.DocumentsInfo(liDocument).ShowInReport
                                    End If
                                    lsPhotoInfo(NrPhotoAdded).ProjectPhoto = False

                                    If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liDocument).DescriptionLong) Then

                                        If lsAPRDataLocation.DocumentsInfo(liDocument).DescriptionLong.Trim <> "" Then
                                            ' Each "##" in the long description becomes a line
                                            ' break, so "first##second" is stored as two lines; a
                                            ' blank DescriptionLong is not copied.
                                            lsPhotoInfo(NrPhotoAdded).DescriptionLong = lsAPRDataLocation.DocumentsInfo(liDocument).DescriptionLong.Replace("##", vbNewLine)
                                        End If
                                    End If
                                    ' Code is copied only when it has non-blank text; otherwise
                                    ' the element keeps its default.
                                    If Not IsNothing(lsAPRDataLocation.DocumentsInfo(liDocument).Code) Then
                                        If lsAPRDataLocation.DocumentsInfo(liDocument).Code.Trim <> "" Then
                                            lsPhotoInfo(NrPhotoAdded).Code = lsAPRDataLocation.DocumentsInfo(liDocument).Code
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                    If NrPhotoAdded > 0 Then
                        ' Document rows go to table "Documents" (key column Documents_id) with the
                        ' same Location_id link, using the type string "Document" in place of
                        ' "Photo".
                        If AddDocumentsToTable(NrPhotoAdded, lsPhotoInfo, "Documents", "Documents_id", "Location_id", liLocation_id, "Document", dsData, dtTable, drRow, lsError).Code <> CreateApexXMLFromDataFile_ResultCode.Succes Then
                            CreateApexXmlTableLocationV20 = lsError
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If
        ' On the normal path the result is lsError after the row, photo and document steps.
        CreateApexXmlTableLocationV20 = lsError

    End Function


End Module

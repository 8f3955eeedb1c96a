' Copies survey data for sublocations into rows of a DataSet. It walks four nested levels in a
' fixed order: each sublocation, its sources, each source's samples, and each sample's analysis
' results. Photo documents are attached at the first three levels. Each record goes through the
' same steps: CreateDatarowOfTable prepares a row for the named table, and AddToApexField calls
' write the input values into drRow. Required fields are then checked on the row, the row is
' appended when lsAction reads ADDNEW, and its key is read back so its children can point to it.
' dtTable and drRow are reused for every record, so a parent's key is kept in a local integer
' before its children are written. A failed check or helper call stops the whole walk and returns
' lsError, after an optional message box and log line.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Reflection
Imports RALVORIA.Applications
Imports RALVORIA_ApeX_Functions.modApeXImportXML
Partial Module Module1

    ''' <summary>
    ''' The input arrays are read from index 1 up to their count at every level, and index 0 is
    ''' never touched. Every sublocation row is tied to lsIDIn, each source to its sublocation, each
    ''' sample to its source, and each analysis to its sample. On a failure the code and message are
    ''' set on lsError and it is returned at once; rows written before that point are not removed
    ''' here. When the walk ends normally, the caller gets back whatever lsError holds after the
    ''' helper calls, because this function itself sets no success code.
    ''' </summary>
    Public Function CreateApexXmlTableSublocationSources(ByVal liNrSubLocations As Integer, ByVal lsAPRDataSubLocationsSources() As RALVORIA_ApeX_Functions.APRDataStructure_SubLocation, ByRef dsData As System.Data.DataSet, ByRef dtTable As System.Data.DataTable, ByRef drRow As System.Data.DataRow, ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result, ByVal lsIDIn As Integer) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        ' A single variable serves all four levels. It is cleared right before every
        ' CreateDatarowOfTable call, and afterwards only the exact value "ADDNEW" leads to
        ' AddDatarowToTable. Clearing it first means a value left over from the previous record,
        ' at whatever level, cannot decide whether this record gets appended.
        Dim lsAction As String = ""
        Dim lbOK As Boolean = True
        Dim lbOKSource As Boolean = True
        Dim lbOKSample As Boolean = True
        Dim lbOKAnalysisResult As Boolean = True
        ' -1 means "key not read". liIDSubLocation, liIDSource and liIDSample keep the key of the
        ' current parent row while its children are written. By then drRow already holds a child
        ' row, so a child's link column can only be filled from these locals. Each key is set back
        ' to -1 just before it is read, so a failed read cannot reuse the key of the previous
        ' record at that level.
        Dim liIDSubLocation As Integer = -1
        Dim liIDSource As Integer = -1
        Dim liIDSample As Integer = -1
        Dim liIDAnalysisResult As Integer = -1
        Dim liIDDurabilityReportSection As Integer = -1
        Dim liIDDurabilityIntendedUsage As Integer = -1
        Dim liIDDurabilityReportAssessment As Integer = -1

        ' Count of usable photos collected for the record now being written. It is reset to 0 at
        ' each level before collecting, so photos of a sublocation never carry over to its sources
        ' or samples.
        Dim liNrPhotos As Integer = 0
        ' Holds the photos passed to AddDocumentsToTable, with entries from index 1 to liNrPhotos.
        ' Index 0 is left empty because the array is first sized to (0) and then grown by one per
        ' kept photo. The same array is rebuilt for the sublocation, source and sample levels.
        Dim lsAdditionalFilesInfo() As RALVORIA_ApeX_Functions.AdditionalFilesInfo
        '23-08-2019
        Dim lsIDOrg_SubLocation As String = ""
        ' Each lsIDOrg_ value is the IDOrg handed to CreateDatarowOfTable for one level. It is
        ' reset to empty for every record and only takes the input's IDOrg when gsModusCreate is
        ' AddToExisting and that IDOrg is not Nothing. In any other mode, every record is
        ' requested with an empty IDOrg.
        Dim lsIDOrg_Source As String = ""
        Dim lsIDOrg_Sample As String = ""
        Dim lsIDOrg_AnalysisResult As String = ""
        'End 23-08-2019

        lbOK = True
        ''''''''''''''''''''''''''''''''
        ' Write Sub Location           '
        ''''''''''''''''''''''''''''''''
        If IsNothing(liNrSubLocations) = False AndAlso liNrSubLocations > 0 Then
            ' If the array itself is Nothing, nothing is written and lsError goes back as it came
            ' in. A count of zero or less gives the same result, because the outer test above then
            ' fails.
            If IsNothing(lsAPRDataSubLocationsSources) = False Then
                ' The array must have at least liNrSubLocations + 1 slots, since index 0 is
                ' skipped and the count is the last index read. For example, a count of 3 reads
                ' entries 1, 2 and 3.
                For liSubLocationOrg As Integer = 1 To liNrSubLocations
                    ' A Nothing entry is skipped without any message. An entry that exists but has
                    ' a blank name is different: it goes to the Else at the end of this block and
                    ' stops the whole function with NoNameSubLocation.
                    If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg)) = False Then
                        ' Trim makes a name of only spaces count as blank, so "   " takes the same
                        ' error path as Nothing.
                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Name) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Name.Trim() <> "" Then
                            lsAction = ""
                            '''''''''''''''''''''''''''
                            lsIDOrg_SubLocation = ""
                            ' Only in AddToExisting mode is the input's IDOrg passed on to
                            ' CreateDatarowOfTable. The same test guards the source, sample and
                            ' analysis levels below, so all four levels follow the mode in the
                            ' same way.
                            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                If Not IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).IDOrg) Then
                                    lsIDOrg_SubLocation = lsAPRDataSubLocationsSources(liSubLocationOrg).IDOrg
                                End If
                            End If
                            ' CreateDatarowOfTable prepares drRow and dtTable for the
                            ' "SubLocation" table and sets lsAction, which decides the append
                            ' further down. If its result code is not OK, lsError is returned as
                            ' is, with no message shown here.
                            If CreateDatarowOfTable("SubLocation", dsData, dtTable, drRow, Nothing, lsIDOrg_SubLocation, lsAction, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                Return lsError
                            End If
                            '''''''''''''''''''''''''''
                            AddToApexField("ID", lsAPRDataSubLocationsSources(liSubLocationOrg).ID, drRow, 100)
                            ' The column values are written before any validation. On a failed
                            ' check, the partly filled row has already been touched, but it is
                            ' only appended to the table once every check has passed.
                            AddToApexField("Name", lsAPRDataSubLocationsSources(liSubLocationOrg).Name, drRow, 250)
                            AddToApexField("Description", lsAPRDataSubLocationsSources(liSubLocationOrg).Description, drRow)
                            AddToApexField("ShortCode", lsAPRDataSubLocationsSources(liSubLocationOrg).ShortCode, drRow, 20)

                            AddToApexField("SurfaceArea", lsAPRDataSubLocationsSources(liSubLocationOrg).SurfaceArea, drRow, 250)
                            AddToApexField("Conclusion", lsAPRDataSubLocationsSources(liSubLocationOrg).Conclusion, drRow)
                            AddToApexField("Remarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Remarks, drRow)
                            AddToApexField("VisualFindings", lsAPRDataSubLocationsSources(liSubLocationOrg).VisualFindings, drRow)

                            AddToApexField("VisualFindingsPotentialRisk", lsAPRDataSubLocationsSources(liSubLocationOrg).VisualFindingsPotentialRisk, drRow, 10)
                            AddToApexField("MinimumNumberAirSamples", lsAPRDataSubLocationsSources(liSubLocationOrg).MinimumNumberAirSamples, drRow, 10)
                            AddToApexField("MinimumNumberKleefSamples", lsAPRDataSubLocationsSources(liSubLocationOrg).MinimumNumberKleefSamples, drRow, 10)
                            'Added 28-08-2019
                            AddToApexField("Floor", lsAPRDataSubLocationsSources(liSubLocationOrg).Floor, drRow, 250)

                            '4-12-2020
                            AddToApexField("EnriaNumberOfSubLocationsInBuilding", lsAPRDataSubLocationsSources(liSubLocationOrg).NumberOfRooms, drRow, 25)
                            ' The output column names here and on the previous line differ from
                            ' the input properties: NumberOfRooms feeds
                            ' EnriaNumberOfSubLocationsInBuilding, SpecialCircumstances feeds
                            ' EnriaSpecialCircumstances, and SuspectedPresenceOfAsbestos feeds
                            ' EnriaAsbestosExpected. Renaming either side means changing the pair.
                            AddToApexField("EnriaSpecialCircumstances", lsAPRDataSubLocationsSources(liSubLocationOrg).SpecialCircumstances, drRow)
                            AddToApexField("EnriaAsbestosExpected", lsAPRDataSubLocationsSources(liSubLocationOrg).SuspectedPresenceOfAsbestos, drRow)
                            AddToApexField("Barcode", lsAPRDataSubLocationsSources(liSubLocationOrg).Barcode, drRow, 100)

                            '6-7-2020
                            AddToApexFieldinteger(gsNameFieldInventory_Id, lsIDIn, drRow)
                            ' The line above ties the sublocation row to the caller's lsIDIn
                            ' through the column whose name is held in gsNameFieldInventory_Id.
                            ' Only sublocation rows get this link; lower levels point at their
                            ' direct parent instead. The ID test reads the value back from the
                            ' row, not from the input. An ID that ends up empty in the row fails
                            ' with NoID, with Message set to the table name so the caller can tell
                            ' which level lacked it.
                            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                If gbShowMessage = True Then
                                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " SubLocation", MsgBoxStyle.Information, gsSoftwareName)
                                End If
                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                lsError.Message = "SubLocation"
                                If gsLogFile <> "" Then
                                    ' The ID checks log with their own prefix plus the table name.
                                    ' Every other check logs a letter after "Error" (B, C, E, F,
                                    ' G, H, I, K, L, M, N, O), each used once in this function, which
                                    ' tells the failing check apart in the log. Keep new letters
                                    ' unique.
                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSubLocation Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " SubLocation")
                                End If
                                Return lsError
                            End If
                            ' The input name was already required to be non-blank before the row
                            ' was made; this test checks what the row actually holds. A failure
                            ' sets NoNameSubLocation and leaves Message untouched, unlike the ID
                            ' check.
                            If gRALVORIAGeneralDll.GetDataField("Name", drRow) = "" Then
                                If gbShowMessage = True Then
                                    MsgBox(gRALVORIAGeneralDll.SetText(62, gsTranslationAPEX(62), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                End If

                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoNameSubLocation
                                If gsLogFile <> "" Then
                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error B " & gRALVORIAGeneralDll.SetText(62, gsTranslationAPEX(62), gsShowTranslationNumbers))
                                End If

                                Return lsError
                            End If
                            ' The row is appended only after both checks have passed, so a record
                            ' that fails validation is never added by this function. When
                            ' CreateDatarowOfTable returns any action other than ADDNEW, the
                            ' append is skipped.
                            If lsAction = "ADDNEW" Then
                                If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                    Return lsError
                                End If
                            End If
                            '''''''''''''''''''''''''''''''''''''''
                            liIDSubLocation = -1
                            ' The key is read only after the optional append, so a value filled in
                            ' when the row joins the table is picked up. If the column is missing,
                            ' or holds DBNull or anything that cannot be turned into an Integer,
                            ' the exception is swallowed and the -1 set just before stays. With
                            ' Option Strict Off, the Object from drRow.Item converts implicitly to
                            ' Integer.
                            Try
                                liIDSubLocation = drRow.Item("SubLocation_Id")
                            Catch ex As Exception

                            End Try
                            ' Any negative key counts as "not obtained" here. The check stops the
                            ' walk before sources or photos could be linked to a sublocation that
                            ' has no usable key.
                            If liIDSubLocation < 0 Then
                                If gbShowMessage = True Then
                                    MsgBox(gRALVORIAGeneralDll.SetText(64, gsTranslationAPEX(64), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                End If

                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.CanGetNoIDOfSubLocation
                                If gsLogFile <> "" Then
                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error C " & gRALVORIAGeneralDll.SetText(64, gsTranslationAPEX(64), gsShowTranslationNumbers))
                                End If

                                Return lsError
                            End If
                            '
                            '' Add Documents connected to Photos
                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).NrPhoto) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).NrPhoto > 0 AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo) = False Then
                                ' Photo documents are collected only when NrPhoto is above 0 and
                                ' PhotoInfo is not Nothing. A sublocation with photos listed but
                                ' PhotoInfo missing gets no documents and no error.
                                liNrPhotos = 0
                                ' Sizing the array to (0) gives one empty slot at index 0. Real
                                ' entries start at 1, matching the 1-based count passed to
                                ' AddDocumentsToTable.
                                ReDim lsAdditionalFilesInfo(liNrPhotos)
                                ' If anything in the loop throws, for example when PhotoInfo has
                                ' fewer entries than NrPhoto, collecting stops silently. The
                                ' photos gathered up to that point are still added below.
                                Try
                                    For liPhoto As Integer = 1 To lsAPRDataSubLocationsSources(liSubLocationOrg).NrPhoto
                                        ' Photos with a Nothing or whitespace-only Filename are
                                        ' left out, and the ones after them close up. For example,
                                        ' with NrPhoto = 3 and photo 2 named "  ", photo 1 lands
                                        ' at index 1 and photo 3 at index 2. That gives liNrPhotos
                                        ' = 2 and an array with bounds 0..2.
                                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).Filename) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).Filename.Trim() <> "" Then
                                            liNrPhotos = liNrPhotos + 1
                                            ' ReDim Preserve grows the array by exactly one slot
                                            ' and keeps what was copied so far, so liNrPhotos is
                                            ' always the upper bound.
                                            ReDim Preserve lsAdditionalFilesInfo(liNrPhotos)
                                            lsAdditionalFilesInfo(liNrPhotos).ID = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).ID
                                            lsAdditionalFilesInfo(liNrPhotos).IDOrg = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).IDOrg
                                            lsAdditionalFilesInfo(liNrPhotos).Filename = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).Filename
                                            lsAdditionalFilesInfo(liNrPhotos).Description = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).Description
                                            lsAdditionalFilesInfo(liNrPhotos).Type = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).Type
                                            lsAdditionalFilesInfo(liNrPhotos).Concerns = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).Concerns
                                            lsAdditionalFilesInfo(liNrPhotos).ShowInReport = lsAPRDataSubLocationsSources(liSubLocationOrg).PhotoInfo(liPhoto).ShowInReport
                                            ' Every photo collected in this function is flagged as
                                            ' not a project photo. Its owner is given instead by
                                            ' the link column and key passed to
                                            ' AddDocumentsToTable.
                                            lsAdditionalFilesInfo(liNrPhotos).ProjectPhoto = False
                                        End If
                                    Next
                                Catch ex As Exception

                                End Try
                                ' AddDocumentsToTable is skipped when no photo had a usable
                                ' filename. It receives the count, the array, the "Photos" table
                                ' with its "Photos_id" key column, and "SubLocation_id" filled
                                ' with liIDSubLocation. dtTable and drRow are also passed by
                                ' reference, so after this call they need not refer to the
                                ' sublocation row; its key is already safe in liIDSubLocation.
                                If liNrPhotos > 0 Then
                                    If AddDocumentsToTable(liNrPhotos, lsAdditionalFilesInfo, "Photos", "Photos_id", "SubLocation_id", liIDSubLocation, "Photo", dsData, dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                        Return lsError
                                    End If
                                End If
                            End If
                            '
                            lbOKSource = True
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            ' Create Records of Source                                 '
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).NrSources) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).NrSources > 0 AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources) = False Then
                                ' Sources are written only when NrSources is above 0 and Sources
                                ' is not Nothing; otherwise the sublocation is finished without
                                ' error. The loop runs from 1 to NrSources, so the Sources array
                                ' needs NrSources + 1 slots.
                                For liSourceOrg As Integer = 1 To lsAPRDataSubLocationsSources(liSubLocationOrg).NrSources
                                    ' A Nothing source entry is skipped without any message, and
                                    ' the loop moves on to the next source.
                                    If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg)) = False Then
                                        ' A source needs both a non-blank Name and a non-blank
                                        ' SourceNumber before any row is made for it. If either is
                                        ' missing, the Else branch at the end of this block
                                        ' returns an error in every case. So a single incomplete
                                        ' source stops the whole function, unlike samples and
                                        ' analyses, which are skipped quietly.
                                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Name) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Name.Trim() <> "" AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SourceNumber) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SourceNumber.Trim() <> "" Then
                                            lsAction = ""
                                            '''''''''''''''''''''''''
                                            lsIDOrg_Source = ""
                                            ' The source's IDOrg is passed only in AddToExisting
                                            ' mode, as for sublocations.
                                            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                                If Not IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).IDOrg) Then
                                                    lsIDOrg_Source = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).IDOrg
                                                End If
                                            End If
                                            ' From this call on, drRow holds the source row. The
                                            ' sublocation row stays reachable only through
                                            ' liIDSubLocation.
                                            If CreateDatarowOfTable("Source", dsData, dtTable, drRow, Nothing, lsIDOrg_Source, lsAction, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                Return lsError
                                            End If
                                            '''''''''''''''''''''''''''
                                            'Nota code may be empty!!!!!
                                            '
                                            AddToApexField("ID", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ID, drRow, 100)
                                            AddToApexField("Name", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Name, drRow, 250)
                                            AddToApexField("SourceNumber", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SourceNumber, drRow, 100)

                                            AddToApexField("Description", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Description, drRow, 250)


                                            AddToApexField("ShortCode", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ShortCode, drRow, 50)

                                            AddToApexField("FunctionOfSource", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).FunctionOfSource, drRow, 100)

                                            ' Yes/no inputs such as this one are written with
                                            ' AddToApexFieldBoolean rather than AddToApexField.
                                            ' Keep that helper for any new flag of the same kind,
                                            ' so it is stored the way the other flags are.
                                            AddToApexFieldBoolean("ConcernsTechnicalInstallation", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ConcernsTechnicalInstallation, drRow)

                                            AddToApexField("YearOfConstruction", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).YearOfConstruction, drRow, 100)
                                            AddToApexField("Floor", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Floor, drRow, 100)
                                            AddToApexField("InspectionDate", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).InspectionDate, drRow, 50)
                                            AddToApexField("NameInspector", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NameInspector, drRow, 100)
                                            AddToApexField("MainGroup", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).MainGroup, drRow, 100)
                                            AddToApexField("Aspect", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Aspect, drRow, 100)
                                            AddToApexField("Inspectable", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Inspectable, drRow, 10)
                                            AddToApexField("ReasonNotInspectable", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ReasonNotInspectable, drRow)

                                            AddToApexFieldBoolean("AdditionalInventoryTypeA", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).AdditionalInventoryTypeA, drRow)

                                            AddToApexFieldBoolean("MoreAsbestosExpected", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).MoreAsbestosExpected, drRow)

                                            AddToApexField("MoreAsbestosExpectedReason", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).MoreAsbestosExpectedReason, drRow)

                                            AddToApexFieldBoolean("WorkedDestructive", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).WorkedDestructive, drRow)
                                            AddToApexField("WorkedDestructiveRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).WorkedDestructiveRemarks, drRow)

                                            AddToApexFieldBoolean("AdditionalInventoryTypeB", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).AdditionalInventoryTypeB, drRow)

                                            AddToApexField("QuantityNumber", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).QuantityNumber, drRow, 50)
                                            AddToApexField("QuantityValue", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).QuantityValue, drRow, 50)
                                            AddToApexField("QuantityDimension", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).QuantityDimension, drRow, 50)

                                            AddToApexField("QuantityMethodOfDetermining", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).QuantityMethodOfDetermining, drRow, 100)

                                            AddToApexField("StatusInComplex", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).StatusInComplex, drRow, 100)

                                            AddToApexField("WaardeGebruiktVoorBRLRisicobeoordeling", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).WaardeGebruiktVoorBRLRisicobeoordeling, drRow, 255)

                                            AddToApexField("TypeOfAsbestos", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).TypeOfAsbestos, drRow, 100)
                                            AddToApexField("KindOfAsbestos", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).KindOfAsbestos, drRow, 100)

                                            AddToApexField("Reachability", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Reachability, drRow, 100)
                                            AddToApexField("DegreeOfAdherence", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).DegreeOfAdherence, drRow, 50)
                                            AddToApexField("TypeOfAttaching", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).TypeOfAttaching, drRow, 100)
                                            AddToApexField("SurfaceStructure", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SurfaceStructure, drRow, 100)
                                            AddToApexField("SurfaceCondition", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SurfaceCondition, drRow, 100)

                                            AddToApexFieldBoolean("ContainingAsbestos", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ContainingAsbestos, drRow)
                                            AddToApexField("RiskClass", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RiskClass, drRow, 50)

                                            AddToApexFieldBoolean("RiskClassFooterText", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RiskClassFooterText, drRow)

                                            AddToApexField("InsideOutsideRemediation", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).InsideOutsideRemediation, drRow, 10)
                                            AddToApexFieldBoolean("Intechnium", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Intechnium, drRow)
                                            AddToApexField("RiskClassRemark", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RiskClassRemark, drRow)

                                            AddToApexField("TypeOfRemediation", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).TypeOfRemediation, drRow, 250)
                                            AddToApexField("ContinuationApproach", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ContinuationApproach, drRow, 250)
                                            AddToApexField("RemediationUrgency", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationUrgency, drRow, 250)
                                            AddToApexField("RemediationUrgencyRemark", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationUrgencyRemark, drRow)
                                            AddToApexField("ProposalDemarcationArea", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ProposalDemarcationArea, drRow)
                                            AddToApexFieldBoolean("RiskAssessment", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RiskAssessment, drRow)

                                            AddToApexField("ProposalApproach", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ProposalApproach, drRow)

                                            AddToApexField("RemarksConclusion", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemarksConclusion, drRow)

                                            AddToApexField("ExternalInfluence", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ExternalInfluence, drRow, 250)
                                            AddToApexField("LocationOfProduct", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).LocationOfProduct, drRow, 250)

                                            AddToApexField("ReasonNoSampling", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ReasonNoSampling, drRow)

                                            AddToApexField("AddToLAVS", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).AddToLAVS, drRow, "5")
                                            AddToApexField("Barcode", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Barcode, drRow, 100)

                                            'Added 17-03-2021
                                            AddToApexField("EnriaBuildingSourceID", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).EnriaBuildingSourceID, drRow, 100)
                                            AddToApexField("EnriaSourceID", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).EnriaSourceID, drRow, 100)
                                            AddToApexField("EnriaSublocationOfSample", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).EnriaSublocationOfSample, drRow, 250)
                                            AddToApexField("EnriaLocationOfSampleInSublocation", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).EnriaLocationOfSampleInSublocation, drRow, 250)

                                            AddToApexField("DateTimeStamp", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).DateTimeStamp, drRow, 100)
                                            AddToApexField("PseudoNumber", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PseudoNumber, drRow, 250)

                                            AddToApexFieldBoolean("RemediationAsbestosRemovedCompletely", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationAsbestosRemovedCompletely, drRow)
                                            AddToApexFieldBoolean("RemediationResidue", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationResidue, drRow)
                                            AddToApexFieldBoolean("RemediationOK", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationOK, drRow)
                                            AddToApexField("RemediationExplanation", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationExplanation, drRow)
                                            AddToApexFieldBoolean("RemediationAdjacentPartsOK", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationAdjacentPartsOK, drRow)
                                            AddToApexFieldBoolean("RemediationUnderlyingPartsOK", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).RemediationUnderlyingPartsOK, drRow)

                                            AddToApexFieldBoolean("SufficientLighting", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SufficientLighting, drRow)
                                            ' From here on, the inspection items come in a fixed
                                            ' pattern. A "...Present" flag is written with
                                            ' AddToApexFieldBoolean. Its "...Remarks" text passes
                                            ' no numeric argument and True, and, for the items
                                            ' that have one, its "...Result" passes 5 and True. A
                                            ' new item should follow the same pattern so it is
                                            ' written like its neighbours.
                                            AddToApexField("SufficientLightingRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SufficientLightingRemarks, drRow, , True)
                                            AddToApexFieldBoolean("PackagedWasteOrLooseObstaclesExist", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PackagedWasteOrLooseObstaclesExist, drRow)
                                            AddToApexField("PackagedWasteOrLooseObstaclesExistRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PackagedWasteOrLooseObstaclesExistRemarks, drRow, , True)
                                            AddToApexFieldBoolean("SoilCoveredWithFoil", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SoilCoveredWithFoil, drRow)
                                            AddToApexField("SoilCoveredWithFoilRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SoilCoveredWithFoilRemarks, drRow, , True)
                                            AddToApexFieldBoolean("SpaceDry", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SpaceDry, drRow)
                                            AddToApexField("SpaceDryRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SpaceDryRemarks, drRow, , True)
                                            AddToApexFieldBoolean("SpaceFreeOfDust", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SpaceFreeOfDust, drRow)
                                            AddToApexField("SpaceFreeOfDustRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SpaceFreeOfDustRemarks, drRow, , True)
                                            AddToApexFieldBoolean("StillAnyAsbestosContainingMaterialPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).StillAnyAsbestosContainingMaterialPresent, drRow)
                                            AddToApexField("StillAnyAsbestosContainingMaterialPresentRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).StillAnyAsbestosContainingMaterialPresentRemarks, drRow, , True)
                                            AddToApexFieldBoolean("SurfacesFixated", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SurfacesFixated, drRow)
                                            AddToApexField("SurfacesFixatedRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SurfacesFixatedRemarks, drRow, , True)
                                            AddToApexFieldBoolean("ConstructionPartsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ConstructionPartsPresent, drRow)
                                            AddToApexField("ConstructionPartsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ConstructionPartsRemarks, drRow, , True)
                                            AddToApexField("ConstructionPartsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).ConstructionPartsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("CableDuctsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).CableDuctsPresent, drRow)
                                            AddToApexField("CableDuctsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).CableDuctsRemarks, drRow, , True)
                                            AddToApexField("CableDuctsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).CableDuctsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("VentilationDuctsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).VentilationDuctsPresent, drRow)
                                            AddToApexField("VentilationDuctsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).VentilationDuctsRemarks, drRow, , True)
                                            AddToApexField("VentilationDuctsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).VentilationDuctsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("PipesPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PipesPresent, drRow)
                                            AddToApexField("PipesRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PipesRemarks, drRow, , True)
                                            AddToApexField("PipesResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PipesResult, drRow, 5, True)
                                            AddToApexFieldBoolean("HeatingElementsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).HeatingElementsPresent, drRow)
                                            AddToApexField("HeatingElementsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).HeatingElementsRemarks, drRow, , True)
                                            AddToApexField("HeatingElementsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).HeatingElementsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("WindowFramesPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).WindowFramesPresent, drRow)
                                            AddToApexField("WindowFramesRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).WindowFramesRemarks, drRow, , True)
                                            AddToApexField("WindowFramesResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).WindowFramesResult, drRow, 5, True)
                                            AddToApexFieldBoolean("BaseboardsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).BaseboardsPresent, drRow)
                                            AddToApexField("BaseboardsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).BaseboardsRemarks, drRow, , True)
                                            AddToApexField("BaseboardsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).BaseboardsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("FloorsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).FloorsPresent, drRow)
                                            AddToApexField("FloorsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).FloorsRemarks, drRow, , True)
                                            AddToApexField("FloorsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).FloorsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("MachinesAndInstallationsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).MachinesAndInstallationsPresent, drRow)
                                            AddToApexField("MachinesAndInstallationsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).MachinesAndInstallationsRemarks, drRow, , True)
                                            AddToApexField("MachinesAndInstallationsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).MachinesAndInstallationsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("OtherItemsPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).OtherItemsPresent, drRow)
                                            AddToApexField("OtherItemsRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).OtherItemsRemarks, drRow, , True)
                                            AddToApexField("OtherItemsResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).OtherItemsResult, drRow, 5, True)
                                            AddToApexFieldBoolean("DecoUnitsEtcPresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).DecoUnitsEtcPresent, drRow)
                                            AddToApexField("DecoUnitsEtcRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).DecoUnitsEtcRemarks, drRow, , True)
                                            AddToApexField("DecoUnitsEtcResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).DecoUnitsEtcResult, drRow, 5, True)
                                            AddToApexFieldBoolean("TransitRoutePresent", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).TransitRoutePresent, drRow)
                                            AddToApexField("TransitRouteRemarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).TransitRouteRemarks, drRow, , True)
                                            AddToApexField("TransitRouteResult", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).TransitRouteResult, drRow, 5, True)

                                            ' Relate to SubLocation
                                            AddToApexFieldinteger("Sublocation_id", liIDSubLocation, drRow)
                                            ' The line above links this source to its sublocation
                                            ' through liIDSubLocation, saved before the
                                            ' sublocation's photos and sources were written, since
                                            ' drRow now holds the source row. A missing ID sets
                                            ' NoID with Message "Source".
                                            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                                If gbShowMessage = True Then
                                                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Source", MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                                lsError.Message = "Source"
                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSource Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Source")
                                                End If

                                                Return lsError
                                            End If
                                            ' The input Name and SourceNumber were already
                                            ' required to be non-blank before the row was made;
                                            ' these two tests look at the values now in the row. A
                                            ' failure sets NoNameSource or NoSourceNumberSource
                                            ' and stops the walk.
                                            If gRALVORIAGeneralDll.GetDataField("Name", drRow) = "" Then
                                                If gbShowMessage = True Then
                                                    MsgBox(gRALVORIAGeneralDll.SetText(66, gsTranslationAPEX(66), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoNameSource

                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error E " & gRALVORIAGeneralDll.SetText(66, gsTranslationAPEX(66), gsShowTranslationNumbers))
                                                End If

                                                Return lsError
                                            End If
                                            If gRALVORIAGeneralDll.GetDataField("SourceNumber", drRow) = "" Then
                                                If gbShowMessage = True Then
                                                    MsgBox(gRALVORIAGeneralDll.SetText(67, gsTranslationAPEX(67), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoSourceNumberSource

                                                ''''''''''''''''''''''''''''''''''''''''''''''''''
                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error F " & gRALVORIAGeneralDll.SetText(67, gsTranslationAPEX(67), gsShowTranslationNumbers))
                                                End If

                                                Return lsError
                                            End If
                                            ' As at the sublocation level, the source row is
                                            ' appended only when every check has passed and the
                                            ' action is ADDNEW.
                                            If lsAction = "ADDNEW" Then
                                                If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                    Return lsError
                                                End If
                                            End If
                                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                            liIDSource = -1
                                            ' The source key is read after the optional append. If
                                            ' it cannot be read as an Integer, the exception is
                                            ' swallowed and the -1 stays. That leads to
                                            ' CannotCreateRecordSource, so no photos or samples
                                            ' get linked without a parent key.
                                            Try
                                                liIDSource = drRow.Item("Source_Id")
                                            Catch ex As Exception

                                            End Try
                                            ' Only the exact value -1 is treated as missing here;
                                            ' the sublocation check above rejects any negative
                                            ' key.
                                            If liIDSource = -1 Then
                                                If gbShowMessage = True Then
                                                    MsgBox(gRALVORIAGeneralDll.SetText(75, gsTranslationAPEX(75), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.CannotCreateRecordSource

                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error G " & gRALVORIAGeneralDll.SetText(75, gsTranslationAPEX(75), gsShowTranslationNumbers))
                                                End If

                                                Return lsError
                                            End If
                                            '
                                            ' Add Documents connected to Photos
                                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NrPhoto) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NrPhoto > 0 AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo) = False Then
                                                ' Source photos are collected exactly as sublocation
                                                ' photos were, from a fresh array. Blank filenames
                                                ' are dropped and an exception ends collection
                                                ' silently, and the link column passed on is
                                                ' "Source_id" with liIDSource.
                                                liNrPhotos = 0
                                                ReDim lsAdditionalFilesInfo(liNrPhotos)
                                                Try
                                                    For liPhoto As Integer = 1 To lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NrPhoto
                                                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).Filename) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).Filename.Trim() <> "" Then
                                                            liNrPhotos = liNrPhotos + 1
                                                            ReDim Preserve lsAdditionalFilesInfo(liNrPhotos)
                                                            lsAdditionalFilesInfo(liNrPhotos).ID = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).ID
                                                            lsAdditionalFilesInfo(liNrPhotos).IDOrg = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).IDOrg
                                                            lsAdditionalFilesInfo(liNrPhotos).Filename = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).Filename
                                                            lsAdditionalFilesInfo(liNrPhotos).Description = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).Description
                                                            lsAdditionalFilesInfo(liNrPhotos).Type = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).Type
                                                            lsAdditionalFilesInfo(liNrPhotos).Concerns = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).Concerns
                                                            lsAdditionalFilesInfo(liNrPhotos).ShowInReport = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).PhotoInfo(liPhoto).ShowInReport
                                                            lsAdditionalFilesInfo(liNrPhotos).ProjectPhoto = False
                                                        End If
                                                    Next
                                                Catch ex As Exception

                                                End Try
                                                If liNrPhotos > 0 Then
                                                    ' A failure from AddDocumentsToTable returns lsError
                                                    ' as that call left it. The source row has already
                                                    ' been appended at this point.
                                                    If AddDocumentsToTable(liNrPhotos, lsAdditionalFilesInfo, "Photos", "Photos_id", "Source_id", liIDSource, "Photo", dsData, dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                        Return lsError
                                                    End If
                                                End If
                                            End If
                                            '
                                            lbOKSample = True
                                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                            ' Create Records of Sample                                 '
                                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NrSamples) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NrSamples > 0 AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples) = False Then
                                                ' Samples are read from index 1 to NrSamples, and
                                                ' only when NrSamples is above 0 and Samples is not
                                                ' Nothing. When that condition fails, the source is
                                                ' complete and the loop moves on to the next source.
                                                For liSampleOrg As Integer = 1 To lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).NrSamples
                                                    If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg)) = False Then
                                                        ' A sample with a Nothing or blank SampleCode is
                                                        ' skipped without a message, and so are its photos
                                                        ' and analyses. This differs from sources, where an
                                                        ' incomplete entry stops the whole function.
                                                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).SampleCode) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).SampleCode.Trim() <> "" Then
                                                            lsAction = ""
                                                            '''''''''''''''''''''''''''''''''''''
                                                            lsIDOrg_Sample = ""
                                                            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                                                If Not IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).IDOrg) Then
                                                                    lsIDOrg_Sample = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).IDOrg
                                                                End If
                                                            End If
                                                            ' From this call on, drRow holds the sample row. The
                                                            ' source is reachable only through liIDSource.
                                                            If CreateDatarowOfTable("Sample", dsData, dtTable, drRow, Nothing, lsIDOrg_Sample, lsAction, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                                Return lsError
                                                            End If
                                                            '''''''''''''''''''''''''''''''''''''
                                                            'Nota code may be empty!!!!!
                                                            '
                                                            AddToApexField("ID", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).ID, drRow, 100)
                                                            ' This value is required: the SampleCode check on
                                                            ' the row below rejects the sample if it is empty
                                                            ' after writing. Other sample fields may be blank.
                                                            AddToApexField("SampleCode", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).SampleCode, drRow, 50)


                                                            AddToApexField("Type", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Type, drRow, 100)
                                                            AddToApexField("DescriptionMaterial", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).DescriptionMaterial, drRow, 250)
                                                            AddToApexField("Remarks", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Remarks, drRow)
                                                            AddToApexField("ReferenceSample", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).ReferenceSample, drRow, 100)
                                                            AddToApexField("DateSample", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).DateSample, drRow, 100)
                                                            AddToApexField("Time", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Time, drRow, 100)


                                                            AddToApexField("BarcodePacking", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).BarcodePacking, drRow, 100)
                                                            AddToApexField("PackingMaterial", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PackingMaterial, drRow, 250)
                                                            AddToApexFieldBoolean("ActiveMetering", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).ActiveMetering, drRow)

                                                            AddToApexField("SampleVolume", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).SampleVolume, drRow, 100)

                                                            AddToApexField("DegreeOfAdherence", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).DegreeOfAdherence, drRow, 50)

                                                            AddToApexField("EnriaSampleID", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).EnriaSampleID, drRow, 50)
                                                            AddToApexField("EnriaSubLocationOfSample", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).EnriaSubLocationOfSample, drRow, 50)
                                                            AddToApexField("PositionSampleInSubLocation", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PositionSampleInSubLocation, drRow, 50)

                                                            AddToApexField("DateTimeStamp", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).DateTimeStamp, drRow, 100)
                                                            AddToApexField("PseudoNumber", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PseudoNumber, drRow, 250)
                                                            AddToApexField("DateTimeStampEnd", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).DateTimeStampEnd, drRow, 50)


                                                            AddToApexField("LocationDescription", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).LocationDescription, drRow, 250)
                                                            AddToApexField("PumpNumber", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PumpNumber, drRow, 250)
                                                            AddToApexField("Instrument", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Instrument, drRow, 250)
                                                            AddToApexField("FilterType", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).FilterType, drRow, 250)
                                                            AddToApexField("FlowStart", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).FlowStart, drRow, 50)
                                                            AddToApexField("FlowEnd", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).FlowEnd, drRow, 50)

                                                            ' Relate to Source
                                                            AddToApexFieldinteger("Source_id", liIDSource, drRow)
                                                            ' The line above links the sample to its source
                                                            ' through liIDSource. The ID check then reports NoID
                                                            ' with Message "Sample".
                                                            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                                                If gbShowMessage = True Then
                                                                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Sample", MsgBoxStyle.Information, gsSoftwareName)
                                                                End If

                                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                                                lsError.Message = "Sample"
                                                                If gsLogFile <> "" Then
                                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSample Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Sample")
                                                                End If

                                                                Return lsError
                                                            End If

                                                            ' The input SampleCode was already required to be
                                                            ' non-blank; this test looks at what the row holds.
                                                            ' A failure gives NoCodeSample.
                                                            If gRALVORIAGeneralDll.GetDataField("SampleCode", drRow) = "" Then
                                                                If gbShowMessage = True Then
                                                                    MsgBox(gRALVORIAGeneralDll.SetText(69, gsTranslationAPEX(69), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                                End If

                                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoCodeSample

                                                                If gsLogFile <> "" Then
                                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error I " & gRALVORIAGeneralDll.SetText(69, gsTranslationAPEX(69), gsShowTranslationNumbers))
                                                                End If

                                                                Return lsError
                                                            End If

                                                            ' The sample row is appended only after its checks
                                                            ' have passed and when the action is ADDNEW.
                                                            If lsAction = "ADDNEW" Then
                                                                If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                                    Return lsError
                                                                End If
                                                            End If

                                                            ' The sample key is read after the optional append,
                                                            ' with the same swallowed exception and -1 sentinel
                                                            ' as the levels above. A failure sets NoID and
                                                            ' Message "Sample", the same pair as the missing-ID
                                                            ' check above, so only the log line tells the two
                                                            ' apart.
                                                            liIDSample = -1
                                                            Try
                                                                liIDSample = drRow.Item("Sample_Id")
                                                            Catch ex As Exception

                                                            End Try
                                                            ' On this path the message box reuses text 92 and
                                                            ' the " Sample" suffix of the ID check, so on screen
                                                            ' the two failures look the same.
                                                            If liIDSample = -1 Then
                                                                If gbShowMessage = True Then
                                                                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Sample", MsgBoxStyle.Information, gsSoftwareName)
                                                                End If

                                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                                                lsError.Message = "Sample"
                                                                If gsLogFile <> "" Then
                                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error H " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Sample")
                                                                End If

                                                                Return lsError
                                                            End If

                                                            ' Add Documents connected to Photos
                                                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).NrPhoto) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).NrPhoto > 0 AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo) = False Then
                                                                ' Sample photos are gathered the same way as at the
                                                                ' two levels above, and linked through "Sample_id"
                                                                ' with liIDSample. The array and count are reset
                                                                ' here, so nothing from the source's photos remains.
                                                                liNrPhotos = 0
                                                                ReDim lsAdditionalFilesInfo(liNrPhotos)
                                                                Try
                                                                    For liPhoto As Integer = 1 To lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).NrPhoto
                                                                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).Filename) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).Filename.Trim() <> "" Then
                                                                            liNrPhotos = liNrPhotos + 1
                                                                            ReDim Preserve lsAdditionalFilesInfo(liNrPhotos)
                                                                            lsAdditionalFilesInfo(liNrPhotos).ID = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).ID
                                                                            lsAdditionalFilesInfo(liNrPhotos).IDOrg = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).IDOrg
                                                                            lsAdditionalFilesInfo(liNrPhotos).Filename = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).Filename
                                                                            lsAdditionalFilesInfo(liNrPhotos).Description = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).Description
                                                                            lsAdditionalFilesInfo(liNrPhotos).Type = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).Type
                                                                            lsAdditionalFilesInfo(liNrPhotos).Concerns = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).Concerns
                                                                            lsAdditionalFilesInfo(liNrPhotos).ShowInReport = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).PhotoInfo(liPhoto).ShowInReport
                                                                            lsAdditionalFilesInfo(liNrPhotos).ProjectPhoto = False
                                                                        End If
                                                                    Next
                                                                Catch ex As Exception

                                                                End Try
                                                                ' Adding is skipped when no usable filename was
                                                                ' found, for example when every listed photo has an
                                                                ' empty Filename.
                                                                If liNrPhotos > 0 Then
                                                                    If AddDocumentsToTable(liNrPhotos, lsAdditionalFilesInfo, "Photos", "Photos_id", "Sample_id", liIDSample, "Photo", dsData, dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                                        Return lsError
                                                                    End If
                                                                End If
                                                            End If
                                                            '
                                                            lbOKAnalysisResult = True
                                                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                                            ' Create Records of Analysis                               '
                                                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).NrAnalyses) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).NrAnalyses > 0 AndAlso IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis) = False Then
                                                                ' Analyses are read from index 1 to NrAnalyses, and
                                                                ' only when NrAnalyses is above 0 and Analysis is
                                                                ' not Nothing. They are the last level: no key is
                                                                ' read back and no photos or children are written
                                                                ' for them.
                                                                For liAnalysisOrg As Integer = 1 To lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).NrAnalyses
                                                                    If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg)) = False Then
                                                                        ' An analysis with a Nothing or blank Name is
                                                                        ' skipped without a message. A Nothing entry is
                                                                        ' skipped too, so neither stops the walk.
                                                                        If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).Name) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).Name.Trim() <> "" Then
                                                                            lsAction = ""
                                                                            '''''''''''''''''''''''''''''''''''''
                                                                            lsIDOrg_AnalysisResult = ""
                                                                            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                                                                                If Not IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).IDOrg) Then
                                                                                    lsIDOrg_AnalysisResult = lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).IDOrg
                                                                                End If
                                                                            End If
                                                                            ' From this call on, drRow holds the analysis row.
                                                                            ' Its parent sample is reachable only through
                                                                            ' liIDSample.
                                                                            If CreateDatarowOfTable("AnalysisResult", dsData, dtTable, drRow, Nothing, lsIDOrg_AnalysisResult, lsAction, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                                                Return lsError
                                                                            End If
                                                                            '''''''''''''''''''''''''''''''''''''
                                                                            AddToApexField("ID", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).ID, drRow, 100)
                                                                            ' Only ID, Name and Result are written for an
                                                                            ' analysis, and it is linked to its sample through
                                                                            ' "Sample_id" with liIDSample. A missing ID gives
                                                                            ' NoID with Message "AnalysisResult"; a missing Name
                                                                            ' gives NoNameAnalysis.
                                                                            AddToApexField("Name", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).Name, drRow, 100)
                                                                            AddToApexField("Result", lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Samples(liSampleOrg).Analysis(liAnalysisOrg).Result, drRow, 250)
                                                                            ' Relate to Sample
                                                                            AddToApexFieldinteger("Sample_id", liIDSample, drRow)
                                                                            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                                                                                If gbShowMessage = True Then
                                                                                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " AnalysisResult", MsgBoxStyle.Information, gsSoftwareName)
                                                                                End If

                                                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                                                                                lsError.Message = "AnalysisResult"
                                                                                If gsLogFile <> "" Then
                                                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableAnalysisResult Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " AnalysisResult")
                                                                                End If

                                                                                Return lsError
                                                                            End If

                                                                            ' The input Name was already required to be
                                                                            ' non-blank; this test checks the value as stored in
                                                                            ' the row.
                                                                            If gRALVORIAGeneralDll.GetDataField("Name", drRow) = "" Then
                                                                                If gbShowMessage = True Then
                                                                                    MsgBox(gRALVORIAGeneralDll.SetText(71, gsTranslationAPEX(71), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                                                End If

                                                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoNameAnalysis
                                                                                If gsLogFile <> "" Then
                                                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error K " & gRALVORIAGeneralDll.SetText(71, gsTranslationAPEX(71), gsShowTranslationNumbers))
                                                                                End If

                                                                                Return lsError
                                                                            End If

                                                                            ' An analysis row is appended only after both checks
                                                                            ' pass and when the action is ADDNEW. Since nothing
                                                                            ' hangs below an analysis, no key is read
                                                                            ' afterwards.
                                                                            If lsAction = "ADDNEW" Then
                                                                                If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                                                                                    Return lsError
                                                                                End If
                                                                            End If

                                                                        Else
                                                                            '' NOT OK, GO To Next Analysis
                                                                        End If
                                                                    Else
                                                                        ' NOT OK, GO To Next Analysis
                                                                    End If
                                                                Next

                                                            Else
                                                                'NOT OK
                                                                'go to next Sample
                                                            End If
                                                            '
                                                        Else

                                                            ' NOT OK
                                                            'go to next Sample
                                                        End If
                                                    Else
                                                        ' NOT OK
                                                        'go to next Sample
                                                    End If
                                                Next

                                            Else
                                                ' NOT OK
                                                'go to next Source
                                            End If
                                            '
                                        Else
                                            ' This branch is reached for a non-Nothing source that
                                            ' lacks a Name, a SourceNumber, or both; each case
                                            ' returns a different code. For example, Name "" with
                                            ' SourceNumber "12" gives NoNameSource. Name "Pipe"
                                            ' with SourceNumber " " gives NoSourceNumberSource.
                                            ' Both blank gives NoNameOrSourceNumberSource.
                                            If IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SourceNumber) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).SourceNumber.Trim() <> "" Then
                                                ' NOT OK
                                                If gbShowMessage = True Then
                                                    MsgBox(gRALVORIAGeneralDll.SetText(66, gsTranslationAPEX(66), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoNameSource

                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error L " & gRALVORIAGeneralDll.SetText(66, gsTranslationAPEX(66), gsShowTranslationNumbers))
                                                End If

                                                Return lsError
                                            ElseIf IsNothing(lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Name) = False AndAlso lsAPRDataSubLocationsSources(liSubLocationOrg).Sources(liSourceOrg).Name.Trim() <> "" Then
                                                If gbShowMessage = True Then
                                                    MsgBox(gRALVORIAGeneralDll.SetText(67, gsTranslationAPEX(67), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoSourceNumberSource

                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error M " & gRALVORIAGeneralDll.SetText(67, gsTranslationAPEX(67), gsShowTranslationNumbers))
                                                End If

                                                Return lsError
                                            Else
                                                ' NOT OK
                                                If gbShowMessage = True Then
                                                    ' Both Name and SourceNumber are blank. The message
                                                    ' uses text 68, which differs from the texts shown
                                                    ' when just one of the two is missing.
                                                    MsgBox(gRALVORIAGeneralDll.SetText(68, gsTranslationAPEX(68), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                                                End If

                                                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoNameOrSourceNumberSource
                                                If gsLogFile <> "" Then
                                                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error N " & gRALVORIAGeneralDll.SetText(68, gsTranslationAPEX(68), gsShowTranslationNumbers))
                                                End If

                                                Return lsError
                                            End If
                                        End If
                                    End If
                                Next
                            Else

                                '' NOT OK, GO To Next Sample Location
                            End If
                            '
                        Else
                            ' Reached when a sublocation entry exists but its Name is Nothing or
                            ' blank. The whole function stops with NoNameSubLocation, even when
                            ' later sublocations are valid.
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(62, gsTranslationAPEX(62), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                            End If

                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoNameSubLocation
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("CreateApexXmlTableSublocationSources Error O " & gRALVORIAGeneralDll.SetText(62, gsTranslationAPEX(62), gsShowTranslationNumbers))
                            End If

                            Return lsError
                        End If
                    End If
                Next
            Else
                ' NOT OK
            End If

        End If
        '''''''''''''''''''''''''''''''

        Return lsError
    End Function

End Module

' Converts the tables of an ApeX data set into pipe-delimited text records, one record type per
' number: complex header (4), subcomplexes (6), locations (3), source links (5), photos (10 and
' 19), limitations, exclusions and suspected materials (13), and extra questions (16). Each
' function appends to one-based string arrays owned by the caller, raising the matching ByRef
' counter and growing the array with ReDim Preserve, so slot 0 stays unused and numbering carries
' over between calls. Fields are placed by position with gRALVORIAGeneralDll.SetField, and
' embedded CRLF pairs become "##" so each record stays on one line. Tables come from OpenTable;
' its failure result is returned at once, while success leaves the function result unassigned.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports ICSharpCode.SharpZipLib.BZip2
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip

Partial Module ModuleV20

    ''' <summary>
    ''' Builds record 4 from the Complex row, one record 6 per SubComplex row, one record 3 per
    ''' Location row and one record 5 per Source row that resolves to both an Inventory row and a
    ''' converted source in RowsSubLocation, with photos appended as record 10 through
    ''' ApexImportPhotos. The counters continue from their incoming values. An OpenTable failure
    ''' stops the build part way and keeps whatever records were already appended to the arrays.
    ''' </summary>
    Public Function GetComplexInformation(ByRef ls4Records As String, ByRef liNr3Records As Integer, ByRef ls3Records() As String, ByRef liNr5Records As Integer, ByRef ls5Records() As String, ByRef liNr6Records As Integer, ByRef ls6Records() As String, ByVal dsData As DataSet, ByRef lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result, RowsSubLocation() As SubLocationConversion, lbTablePhotoAvailable As Boolean, dtTablePhoto As DataTable, ByRef liNr10Records As Integer, ByRef ls10Records() As String, ByRef liNrProjectfoto As Integer) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        'record 4 for complexes
        Dim table As DataTable
        Dim tableLocation As DataTable
        Dim tableSubLocation As DataTable
        ' The Inventory table is opened once and scanned twice: for each location it gives the
        ' Inventory_id used to find photos, and for each source it gives a row position that
        ' becomes the building part id.
        Dim tableInventory As DataTable
        Dim r As DataRow
        ' A scratch row used by every inner lookup, whether it holds an Inventory row, a
        ' SubLocation row or a converted source row from RowsSubLocation.
        Dim rInventory As DataRow
        Dim lsComplexData As String
        ' TempID and PartID are reused with different meanings in each pass, so read them only
        ' after the assignment just above their use.
        Dim TempID, PartID As String
        Dim lbIsComplexPart As Boolean

        ' Only the row that OpenTable leaves in r feeds record 4; no other Complex row is read.
        If OpenTable(dsData, table, "Complex", "0", r, 0, lsError) = False Then
            GetComplexInformation = lsError
            Exit Function
        End If

        ' The record starts as the bare type tag, so position 1 holds "4" and SetField fills
        ' positions 2 to 7 after it.
        ls4Records = "4|"
        'complex name
        gRALVORIAGeneralDll.SetField(ls4Records, 2, gRALVORIAGeneralDll.GetDataField("ComplexName", r))
        'complex adres
        gRALVORIAGeneralDll.SetField(ls4Records, 3, gRALVORIAGeneralDll.GetDataField("ComplexAddress", r))
        'complex description
        gRALVORIAGeneralDll.SetField(ls4Records, 4, gRALVORIAGeneralDll.GetDataField("ComplexDescription", r).Replace(vbCrLf, "##"))
        'complex place
        gRALVORIAGeneralDll.SetField(ls4Records, 5, gRALVORIAGeneralDll.GetDataField("ComplexPlace", r))
        'complex postal code
        gRALVORIAGeneralDll.SetField(ls4Records, 6, gRALVORIAGeneralDll.GetDataField("ComplexZipCode", r))
        'complex complex code
        gRALVORIAGeneralDll.SetField(ls4Records, 7, gRALVORIAGeneralDll.GetDataField("ComplexCode", r))

        'record 6 (subcomplex table)
        If OpenTable(dsData, table, "SubComplex", "0", r, 0, lsError) = False Then
            ' Failing here leaves record 4 built but adds no record 6, 3 or 5.
            GetComplexInformation = lsError
            Exit Function
        Else
            ' if tabel subcomplex bestaat, dan vullen nieuw tabel 6 
            If table.Rows.Count > 0 Then
                ' Each SubComplex row becomes a record 6 whose second field is the running
                ' counter. For example, if liNr6Records comes in at 0, three rows get 1, 2 and 3.
                ' Record 3 field 12 writes SubComplex_id + 1 in the same one-based style.
                For liIndex = 0 To table.Rows.Count - 1
                    r = table.Rows(liIndex)
                    liNr6Records += 1
                    ReDim Preserve ls6Records(liNr6Records)
                    ls6Records(liNr6Records) = "6|"
                    ' Field 2 is appended by hand instead of through SetField. This only lands in
                    ' position 2 because the string is exactly "6|" at this point.
                    ls6Records(liNr6Records) &= liNr6Records.ToString & "|"
                    gRALVORIAGeneralDll.SetField(ls6Records(liNr6Records), 3, gRALVORIAGeneralDll.GetDataField("SubComplexName", r))
                Next
            End If
        End If

        ' The Location table replaces SubComplex in table, and its rows drive record 3.
        If OpenTable(dsData, table, "Location", "0", r, 0, lsError) = False Then
            GetComplexInformation = lsError
            Exit Function
        End If
        ' This call also overwrites r, but the loop below reloads r from each Location row before
        ' reading it.
        If OpenTable(dsData, tableInventory, "Inventory", "0", r, 0, lsError) = False Then
            GetComplexInformation = lsError
            Exit Function
        End If


        'make the Complex Convertion table
        If table.Rows.Count > 0 Then
            For liIndexI = 0 To table.Rows.Count - 1
                r = table.Rows(liIndexI)
                ' eerst de complex tabel maken
                liNr3Records += 1
                ReDim Preserve ls3Records(liNr3Records)
                ls3Records(liNr3Records) = "3|"
                ' IsComplexPart is compared with "true" regardless of case; any other text,
                ' including empty, produces an ordinary address record.
                TempID = gRALVORIAGeneralDll.GetDataField("IsComplexPart", r)
                If TempID.ToLower = "true" Then
                    ' Type 2 marks a complex part. It carries a street name and a part
                    ' description, while number, letter and addition are written empty so later
                    ' field positions stay fixed.
                    ls3Records(liNr3Records) &= "2|"
                    'complex name
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 3, gRALVORIAGeneralDll.GetDataField("StreetName", r))
                    'complex number
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 4, "")
                    'complex letter
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 5, "")
                    'complex addition
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 6, "")
                    'complex zipcode
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 7, gRALVORIAGeneralDll.GetDataField("ZipCode", r))
                    'complex town
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 8, gRALVORIAGeneralDll.GetDataField("Town", r))
                    'omschrijving
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 9, gRALVORIAGeneralDll.GetDataField("DescriptionComplexPart", r).Replace(vbCrLf, "##"))
                Else
                    ' Type 1 is a plain address with house number, letter and addition, and its
                    ' description field is left empty.
                    ls3Records(liNr3Records) &= "1|"
                    'Street name
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 3, gRALVORIAGeneralDll.GetDataField("StreetName", r))
                    'house Number
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 4, gRALVORIAGeneralDll.GetDataField("Number", r))
                    'house Letter
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 5, gRALVORIAGeneralDll.GetDataField("Letter", r))
                    'house Addition
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 6, gRALVORIAGeneralDll.GetDataField("Addition", r))
                    'house Zipcode
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 7, gRALVORIAGeneralDll.GetDataField("ZipCode", r))
                    'house Town
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 8, gRALVORIAGeneralDll.GetDataField("Town", r))
                    'omschrijving
                    gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 9, "")
                End If
                ' Explanation and ShortCode are written for both record types, after the
                ' type-specific fields.
                gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 10, gRALVORIAGeneralDll.GetDataField("Explanation", r).Replace(vbCrLf, "##"))
                gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 11, gRALVORIAGeneralDll.GetDataField("ShortCode", r))
                'Locatie van complex onderdeel
                'Het kind wordt in de complexstructuur verplaatst
                Dim liSubComplexID As Integer = -1
                TempID = "" 'Het in het complex de onderdelen om te zetten onder hun Sub_complex
                ' A missing or non-numeric SubComplex_id makes CInt throw. The exception is
                ' swallowed, the id stays -1, and field 12 is written empty.
                Try
                    liSubComplexID = CInt(gRALVORIAGeneralDll.GetDataField("SubComplex_id", r))
                Catch ex As Exception
                End Try
                If liSubComplexID > -1 Then
                    ' One is added to the id: SubComplex_id 0 gives "1" and 4 gives "5". This
                    ' matches the record 6 counters when those start at 0.
                    TempID = (liSubComplexID + 1).ToString
                End If
                ' Field 13 then stores this record's own counter as its new id. The same counter
                ' is passed to ApexImportPhotos below, so the location's photos refer to this
                ' number rather than to Location_id.
                gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 12, TempID)

                'ID changed vervangde oude complex ID
                gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 13, liNr3Records.ToString)

                'visibility  
                gRALVORIAGeneralDll.SetField(ls3Records(liNr3Records), 14, gRALVORIAGeneralDll.GetDataField("StatusInMatrix", r))

                ' dit is voor de foto van inventory, te importeren ....
                'Haal Locatie_id uit tabel locatie

                TempID = gRALVORIAGeneralDll.GetDataField("Location_id", r)

                'zoek in tabel Inventory naar Locatie_id, als Inventory_id gevonden dan verder
                'als geen Inventory_id, dan stoppen
                PartID = ""
                ' Only the first Inventory row with this Location_id is used. If none matches,
                ' PartID stays empty and no photos are looked up for the location.
                If tableInventory.Rows.Count > 0 Then
                    For liIndex = 0 To tableInventory.Rows.Count - 1
                        rInventory = tableInventory.Rows(liIndex)
                        lsComplexData = gRALVORIAGeneralDll.GetDataField("Location_id", rInventory)
                        If lsComplexData = TempID Then
                            PartID = gRALVORIAGeneralDll.GetDataField("Inventory_id", rInventory)
                            Exit For
                        End If
                    Next
                End If
                'image convertion done for condition image
                If lbTablePhotoAvailable = True Then
                    If PartID <> "" Then
                        ' Photos linked to this Inventory_id are appended as record 10 with level
                        ' "0", carrying the record 3 counter as their reference.
                        ApexImportPhotos("Inventory_id", PartID, "10|", "0", dtTablePhoto, liNr10Records, ls10Records, liNrProjectfoto, liNr3Records.ToString)
                    End If
                End If
            Next
        End If

        'now make the Source Convertion table per complex
        'met een lus over de Source tabel, langs alle Source records. Zoek in de SubLocation tabel en daarna in de Inventory tabel het record
        If OpenTable(dsData, table, "Source", "0", r, 0, lsError) = False Then
            GetComplexInformation = lsError
            Exit Function
        End If
        ' SubLocation maps a Source's SubLocation_id to an Inventory_id, which is the first link
        ' in the chain below.
        If OpenTable(dsData, tableSubLocation, "SubLocation", "0", r, 0, lsError) = False Then
            GetComplexInformation = lsError
            Exit Function
        End If
        If OpenTable(dsData, tableLocation, "Location", "0", r, 0, lsError) = False Then
            GetComplexInformation = lsError
            Exit Function
        End If

        ' Each Source row is resolved in three steps. First SubLocation_id gives an Inventory_id,
        ' then that Inventory_id gives a row position in Inventory, then Name plus SourceNumber
        ' gives a converted source id in RowsSubLocation. A record 5 is written only when the last
        ' two steps both succeed.
        If table.Rows.Count > 0 Then
            For liIndex = 0 To table.Rows.Count - 1
                r = table.Rows(liIndex)
                ' PartID now holds the Source_id and is used only to fetch this source's photos.
                PartID = gRALVORIAGeneralDll.GetDataField("Source_id", r)
                TempID = gRALVORIAGeneralDll.GetDataField("SubLocation_id", r)
                Dim lsInventoryID As String = ""

                'zoeken in tabel Sublocatie naar Sublokatie_id
                If tableSubLocation.Rows.Count > 0 Then
                    ' The first SubLocation row whose id matches is used. Without a match
                    ' lsInventoryID stays empty and the Inventory scan is skipped.
                    For tel = 0 To tableSubLocation.Rows.Count - 1
                        rInventory = tableSubLocation.Rows(tel)
                        lsComplexData = gRALVORIAGeneralDll.GetDataField("SubLocation_id", rInventory)
                        If lsComplexData = TempID Then
                            lsInventoryID = gRALVORIAGeneralDll.GetDataField("Inventory_id", rInventory)
                            Exit For
                        End If
                    Next
                End If

                'zoeken in tabel Inventory naar Inventarisatie id
                Dim lsBuidlingPartID As String = ""
                Dim lsSourceID As String = ""
                ' "0" means the extra remediation fields stay unset unless the matched Inventory
                ' row turns them on.
                Dim lsExtraFieldsComplexAddresses As String = "0"
                If lsInventoryID <> "" Then
                    If tableInventory.Rows.Count > 0 Then
                        For tel = 0 To tableInventory.Rows.Count - 1
                            rInventory = tableInventory.Rows(tel)
                            lsComplexData = gRALVORIAGeneralDll.GetDataField("Inventory_id", rInventory)
                            ' The building part id is the one-based position of the matching
                            ' Inventory row, not its Inventory_id, so a match in the third row
                            ' gives "3".
                            If lsComplexData = lsInventoryID Then
                                'BuildingPartID is the number of records
                                lsBuidlingPartID = (tel + 1).ToString
                                lsComplexData = gRALVORIAGeneralDll.GetDataField("ExtraFieldsComplexAddresses", rInventory)
                                ' Only the exact text "1" switches on the extra fields written
                                ' further down.
                                If lsComplexData = "1" Then
                                    lsExtraFieldsComplexAddresses = "1"
                                End If

                                Exit For
                            End If
                        Next
                    End If
                End If

                'zoeken naar juiste record
                'per location de juiste source vinden. Je komt de locatie voorbij . Formuleer een apart rekord en zoek de juiste sourceID
                TempID = gRALVORIAGeneralDll.GetDataField("Name", r) & "##" & gRALVORIAGeneralDll.GetDataField("SourceNumber", r)
                ' The key joins Name and SourceNumber with "##", so "Pipe" and "2" give "Pipe##2".
                ' It is compared, ignoring case, with the same key built from each converted
                ' source row.
                Dim liSubLocation As Integer
                Dim liSource As Integer
                Dim nrSubLocations As Integer = RowsSubLocation.Count
                ' Index 0 of RowsSubLocation and of each drRowSources is skipped, so both are read
                ' as one-based. The first matching source wins, and the outer loop stops once
                ' lsSourceID is set.
                For liSubLocation = 1 To nrSubLocations - 1
                    If RowsSubLocation(liSubLocation).nrSources > 0 Then
                        Dim nrSources As Integer = RowsSubLocation(liSubLocation).nrSources
                        For liSource = 1 To nrSources
                            rInventory = RowsSubLocation(liSubLocation).drRowSources(liSource)
                            lsComplexData = gRALVORIAGeneralDll.GetDataField("Name", rInventory) & "##" & gRALVORIAGeneralDll.GetDataField("SourceNumber", rInventory)
                            If TempID.ToLower = lsComplexData.ToLower Then
                                ' SourcesID is read at the same index as the matching drRowSources
                                ' row, which gives the converted id of that source.
                                lsSourceID = RowsSubLocation(liSubLocation).SourcesID(liSource).ToString
                                Exit For
                            End If
                        Next
                        If lsSourceID <> "" Then Exit For
                    End If
                Next
                ' A Source with no Inventory position or no converted match produces no record 5
                ' and no photos, and no error is reported.
                If lsBuidlingPartID <> "" AndAlso lsSourceID <> "" Then
                    r = table.Rows(liIndex)
                    liNr5Records += 1
                    ReDim Preserve ls5Records(liNr5Records)
                    ls5Records(liNr5Records) = "5|"
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 2, lsBuidlingPartID)
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 3, lsSourceID)
                    ' Quantity, reachability, attachment type, inspection date and inspector are
                    ' copied into every record 5, each defaulting to empty through GetData.
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 26, GetData(r, "QuantityValue", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 27, GetData(r, "QuantityDimension", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 28, GetData(r, "QuantityNumber", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 72, GetData(r, "QuantityMethodOfDetermining", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 13, GetData(r, "Reachability", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 14, GetData(r, "TypeOfAttaching", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 7, GetData(r, "InspectionDate", ""))
                    gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 6, GetData(r, "NameInspector", ""))
                    If lsExtraFieldsComplexAddresses = "1" Then
                        gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 18, GetData(r, "SurfaceStructure", "").Replace(vbCrLf, "##"))
                        gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 19, GetData(r, "SurfaceCondition", "").Replace(vbCrLf, "##"))
                        ' RiskClass is passed through ValidateRiskClassToNumbers before it is
                        ' stored in field 29.
                        lsComplexData = ValidateRiskClassToNumbers(GetData(r, "RiskClass", ""))
                        gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 29, lsComplexData)
                        lsComplexData = GetData(r, "InsideOutsideRemediation", "")
                        ' Either the word or its code is accepted: "Inside" in any case or "1"
                        ' gives 1, "outside" or "2" gives 2, and anything else leaves field 54
                        ' empty.
                        If lsComplexData.ToLower = "inside" Or lsComplexData = "1" Then
                            lsComplexData = "1"
                        ElseIf lsComplexData.ToLower = "outside" Or lsComplexData = "2" Then
                            lsComplexData = "2"
                        Else
                            lsComplexData = ""
                        End If
                        gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 54, lsComplexData)
                        lsComplexData = GetData(r, "Intechnium", "")
                        ' Only "true" in any case gives 1. Empty or any other text gives 0, so
                        ' field 55 is never left blank.
                        If lsComplexData.ToLower = "true" Then
                            lsComplexData = "1"
                        Else
                            lsComplexData = "0"
                        End If
                        gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 55, lsComplexData)
                        gRALVORIAGeneralDll.SetField(ls5Records(liNr5Records), 74, GetData(r, "RiskClassRemark", "").Replace(vbCrLf, "##"))
                    End If

                    Dim ls43SCID As String = GetData(r, "Source_id", "")
                    Dim liSCnumber As Integer = 0
                    If lbTablePhotoAvailable = True Then
                        ' Photos of the source are added as record 10, keyed by Source_id and
                        ' carrying the converted source id and the building part position.
                        ApexImportPhotos("Source_id", PartID, "10|", lsSourceID, dtTablePhoto, liNr10Records, ls10Records, liNrProjectfoto, lsBuidlingPartID)
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Writes record 13 for the Limitation, Exclusion and SuspectedMaterials tables in that order,
    ''' with levels 1, 0 and 3, and appends each new record's photos as record 19. Rows with an
    ''' empty title are skipped. A title already seen in the same table, ignoring case, creates no
    ''' new record; in complex mode it adds its location to the first record with that title.
    ''' Duplicate tracking restarts for each table, so one title can appear once per table.
    ''' </summary>
    Public Function Get13RecordLimitationExclusionDataV2(lsIDInventory As String, ByRef liNr13Records As Integer, ByRef ls13Records() As String, ByVal dsData As DataSet, lbTablePhotoAvailable As Boolean, dtTablePhoto As DataTable, ByRef liNr19Records As Integer, ByRef ls19Records() As String, ByRef liNrProjectfoto As Integer, ByRef lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result, lbComplex As Boolean, dtTableInventory As DataTable, dtTableLocation As DataTable) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        ' records 13 for limitations, exclusions and suspected materials
        Dim dt As DataTable
        Dim r As DataRow
        Dim lsID As String
        Dim lsTitle As String
        Dim lsFieldIDName As String
        Dim lsRecordName As String
        Dim lsSubTitle As String
        Dim lsLevel As String
        Dim lsTempFieldID As String
        Dim lsTempUniqueID As String
        Dim lsData As String

        For liTables = 1 To 3
            'liTable=1 limitations, liTable=2 exclusion, liTable=3 suspectedmaterials
            If liTables = 1 Then
                lsRecordName = "Limitation"
                ' All three tables link to Inventory through the same field name held in
                ' gsNameFieldInventory_Id.
                lsFieldIDName = gsNameFieldInventory_Id
                lsLevel = "1"
                ' lsTempFieldID names the table's own id column. Its value goes into field 10 and
                ' is also the key used to look up photos.
                lsTempFieldID = "Limitation_Id"
            ElseIf liTables = 3 Then
                lsRecordName = "SuspectedMaterials"
                lsFieldIDName = gsNameFieldInventory_Id
                lsLevel = "3"
                lsTempFieldID = "SuspectedMaterials_Id"
            Else
                lsRecordName = "Exclusion"
                lsFieldIDName = gsNameFieldInventory_Id
                lsLevel = "0"
                lsTempFieldID = "Exclusion_Id"
            End If

            If OpenTable(dsData, dt, lsRecordName, "0", r, 0, lsError) = False Then
                Get13RecordLimitationExclusionDataV2 = lsError
                Exit Function
            End If
            ' A table with no rows, or with no row handed back in r, is skipped without error and
            ' the next table is processed.
            If Not IsNothing(dt) AndAlso Not IsNothing(r) AndAlso dt.Rows.Count > 0 Then
                'add every record to control doubles
                Dim lsMemory As String = "|"
                Dim lTitleRecords As New Dictionary(Of String, Integer)
                For liIndex = 1 To dt.Rows.Count
                    r = dt.Rows(liIndex - 1)
                    lsID = gRALVORIAGeneralDll.GetDataField(lsFieldIDName, r)
                    lsTitle = gRALVORIAGeneralDll.GetDataField("Title", r)
                    If lsTitle.Trim = "" Then Continue For
                    If lsMemory.ToLower.IndexOf("|" & lsTitle.ToLower & "|") >= 0 Then
                        'title already present: add this location to the record holding that title
                        If lbComplex = True Then
                            ' The duplicate's Inventory id leads to its Location_id and then to
                            ' the one-based position of that Location row. That position plus "#"
                            ' is appended to field 11 of the first record, so "2#" becomes "2#5#".
                            ' Nothing is appended if either lookup finds no row.
                            lsData = gRALVORIAGeneralDll.GetDataField(lsFieldIDName, r)
                            If dtTableInventory.Rows.Count > 0 Then
                                For tel2 = 0 To dtTableInventory.Rows.Count - 1
                                    Dim rInventory As DataRow = dtTableInventory.Rows(tel2)
                                    Dim lsInventoryID As String = gRALVORIAGeneralDll.GetDataField(lsFieldIDName, rInventory)
                                    If lsInventoryID = lsData Then
                                        lsData = gRALVORIAGeneralDll.GetDataField("Location_id", rInventory)
                                        For tel3 = 0 To dtTableLocation.Rows.Count - 1
                                            Dim rLocation As DataRow = dtTableLocation.Rows(tel3)
                                            Dim lsLocationID As String = gRALVORIAGeneralDll.GetDataField("Location_id", rLocation)
                                            If lsLocationID = lsData Then
                                                lsData = gRALVORIAGeneralDll.GetField(ls13Records(lTitleRecords(lsTitle.ToLower)), 11)
                                                gRALVORIAGeneralDll.SetField(ls13Records(lTitleRecords(lsTitle.ToLower)), 11, lsData & (tel3 + 1).ToString & "#")
                                                Exit For
                                            End If
                                        Next
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        ' A duplicate never gets its own record 13 or photo records.
                        Continue For
                    End If
                    ' The title is recorded in both lsMemory and lTitleRecords before the record
                    ' is filled, so later rows of this table see it as a duplicate.
                    lsMemory &= lsTitle.ToLower & "|"
                    liNr13Records += 1
                    lTitleRecords(lsTitle.ToLower) = liNr13Records
                    ReDim Preserve ls13Records(liNr13Records)
                    ls13Records(liNr13Records) = "13|"
                    'title
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 4, gRALVORIAGeneralDll.GetDataField("Title", r).Replace(vbCrLf, "##"))
                    'category (fixed to: Algemeen)
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 2, "ALGEMEEN")
                    'level
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 3, lsLevel)
                    'material
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 5, gRALVORIAGeneralDll.GetDataField("Material", r).Replace(vbCrLf, "##"))
                    'description
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 6, gRALVORIAGeneralDll.GetDataField("Description", r).Replace(vbCrLf, "##"))
                    ' This derives the research code. Both flags "true" give 2, only A gives 0,
                    ' only B gives 1, and neither gives empty. lsTitle is reused for flag B
                    ' because the title has already been stored.
                    lsData = gRALVORIAGeneralDll.GetDataField("AdditionalResearchTypeA", r)
                    lsTitle = gRALVORIAGeneralDll.GetDataField("AdditionalResearchTypeB", r)
                    If lsData.ToString.ToLower = "true" And lsTitle.ToString.ToLower = "true" Then
                        lsData = "2"
                    ElseIf lsData.ToString.ToLower = "true" Then
                        lsData = "0"
                    ElseIf lsTitle.ToString.ToLower = "true" Then
                        lsData = "1"
                    Else
                        lsData = ""
                    End If
                    lsTitle = gRALVORIAGeneralDll.GetDataField("AdditionalResearch", r)
                    ' A non-empty AdditionalResearch value replaces the derived code entirely.
                    If lsTitle <> "" Then
                        lsData = lsTitle
                    End If
                    'Additional research
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 7, lsData)

                    'action
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 8, "")
                    'uniqueID
                    lsData = gRALVORIAGeneralDll.GetDataField("UniqueIndex", r)
                    ' When UniqueIndex is empty, an id is built from the current time formatted as
                    ' yyyyMMddHHmmss followed by "_" and the record counter, for example the time
                    ' stamp then "_7" for the seventh record.
                    If IsNothing(lsData) OrElse lsData.Trim = "" Then
                        lsData = Format(Now, "yyyyMMddHHmmss").ToString & "_" & liNr13Records
                    End If
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 9, lsData)
                    ' The unique id is kept so the photo records below can refer to this record
                    ' 13.
                    lsTempUniqueID = lsData
                    'Subteitle=[Exclusion_Id]
                    lsSubTitle = gRALVORIAGeneralDll.GetDataField(lsTempFieldID, r)
                    gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 10, lsSubTitle)
                    'locationID

                    ' complex bij 13-records op preferentie dat eenmaal de 13-informatie staat bij een locatieID, en niet bij eventuele andere locatieID's (20220304)
                    If lbComplex = True Then
                        ' In complex mode, field 11 starts with the one-based position of this
                        ' row's Location, such as "3#" for the third Location row. Later
                        ' duplicates of the title append their own positions. If either lookup
                        ' fails, the field stays unset.
                        lsData = gRALVORIAGeneralDll.GetDataField(lsFieldIDName, r)
                        If dtTableInventory.Rows.Count > 0 Then
                            For tel2 = 0 To dtTableInventory.Rows.Count - 1
                                Dim rInventory As DataRow = dtTableInventory.Rows(tel2)
                                Dim lsInventoryID As String = gRALVORIAGeneralDll.GetDataField(lsFieldIDName, rInventory)
                                If lsInventoryID = lsData Then
                                    lsData = gRALVORIAGeneralDll.GetDataField("Location_id", rInventory)
                                    For tel3 = 0 To dtTableLocation.Rows.Count - 1
                                        Dim rLocation As DataRow = dtTableLocation.Rows(tel3)
                                        Dim lsLocationID As String = gRALVORIAGeneralDll.GetDataField("Location_id", rLocation)
                                        If lsLocationID = lsData Then
                                            gRALVORIAGeneralDll.SetField(ls13Records(liNr13Records), 11, (tel3 + 1).ToString & "#")
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    'add photo 
                    If lbTablePhotoAvailable = True Then
                        ' Photos whose lsTempFieldID column matches this row's id are appended as
                        ' record 19, tied to the record's unique id, with "-1" passed as the
                        ' reference.
                        ApexImportPhotos(lsTempFieldID, lsSubTitle, "19|", lsTempUniqueID, dtTablePhoto, liNr19Records, ls19Records, liNrProjectfoto, "-1")
                    End If
                Next
            End If
        Next
    End Function

    ''' <summary>
    ''' Writes one record 16 for each AnswerExtraQuestions row that has both a question text and a
    ''' variable name. Only the first row for each NameOfVariable is kept, ignoring case, and
    ''' numbering continues from the incoming liNr16Records.
    ''' </summary>
    Public Function Get16RecordExtraQuestionsV20(lsIDInventory As String, ByRef liNr16Records As Integer, ByRef ls16Records() As String, ByVal dsData As DataSet, ByRef lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        ' dit is 16 record, extra questions
        Dim dt As DataTable
        Dim r As DataRow
        Dim lsID As String
        Dim lsTitle As String

        If OpenTable(dsData, dt, "AnswerExtraQuestions", "0", r, 0, lsError) = False Then
            Get16RecordExtraQuestionsV20 = lsError
            Exit Function
        End If
        If Not IsNothing(dt) AndAlso Not IsNothing(r) AndAlso dt.Rows.Count > 0 Then
            'add every record to control doubles
            Dim lsMemory As String = "|"
            ' The loop runs one-based, and each index is lowered by one to read the zero-based
            ' Rows collection.
            For liIndex = 1 To dt.Rows.Count
                r = dt.Rows(liIndex - 1)
                lsID = gRALVORIAGeneralDll.GetDataField("NameOfVariable", r)
                lsTitle = gRALVORIAGeneralDll.GetDataField("Question", r)
                If lsTitle.Trim = "" Then Continue For
                If lsID = "" Then Continue For
                ' lsMemory holds "|"-delimited variable names. Lowercasing the whole list at each
                ' check makes the test case-insensitive even though names are appended unchanged.
                If lsMemory.ToLower.IndexOf("|" & lsID.ToLower & "|") >= 0 Then Continue For
                liNr16Records += 1
                ReDim Preserve ls16Records(liNr16Records)
                ls16Records(liNr16Records) = "16|"
                'NameOfVariable
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 2, gRALVORIAGeneralDll.GetDataField("NameOfVariable", r))
                'Answer
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 3, gRALVORIAGeneralDll.GetDataField("Answer", r))
                'AdditionalResearch
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 4, gRALVORIAGeneralDll.GetDataField("AdditionalResearch", r))
                'TypeOfQuestion
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 5, gRALVORIAGeneralDll.GetDataField("TypeOfQuestion", r))
                'Question
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 6, gRALVORIAGeneralDll.GetDataField("Question", r).Replace(vbCrLf, "##"))
                'Available
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 7, gRALVORIAGeneralDll.GetDataField("Available", r))
                'DescriptionOfLocation
                gRALVORIAGeneralDll.SetField(ls16Records(liNr16Records), 8, gRALVORIAGeneralDll.GetDataField("DescriptionOfLocation", r).Replace(vbCrLf, "##"))

                ' The name is recorded only after its record is written. Rows skipped for an empty
                ' question never enter the list, so a later valid row with the same name is still
                ' taken.
                lsMemory &= lsID & "|"
            Next
        End If
    End Function


End Module

' Converts APEX sample rows from a DataTable into "14|" text records, keeping only rows whose
' chosen parent field equals the given parent ID and whose SampleCode is not blank. Each accepted
' row is appended to a caller-owned array whose count is passed by reference, so repeated calls
' continue the numbering from earlier ones. Values are read from the row and written into numbered
' fields through gRALVORIAGeneralDll, with coded values reduced to fixed sets and missing
' timestamps replaced by the current time. When a photo table is flagged as available,
' ApexImportPhotos is called for each sample with its Sample_id and record number to add "18|"
' records. A structure grouping a sublocation row with source rows and IDs is also declared.
Partial Module ModuleV20

    '*************************************************************************
    '+5.7.3 Import de inspectie en sample gegevens uit APEX
    '**************************************************************************
    Public Function ApexImportSamplesV2(ByVal IDParentField As String, ByVal IDParent As String, ByVal lsParentLinkID As String, ByVal dtTable As DataTable,
            ByRef liNr14Records As Integer, ByRef ls14Records() As String,
            ByVal lbTablePhotoAvailable As Boolean, ByVal dtTablePhoto As DataTable, ByRef liNr18Records As Integer, ByRef ls18Records() As String) As Boolean
        Dim drRow As DataRow
        Dim lsData As String
        Dim lsSampleCode As String
        Dim lsSampleID As String
        Dim i As Integer



        ' Rows are counted from 1 and read at index i - 1. An empty table adds no records and
        ' still returns True.
        For i = 1 To dtTable.Rows.Count
            drRow = dtTable.Rows.Item(i - 1)
            lsData = gRALVORIAGeneralDll.GetDataField(IDParentField, drRow)
            lsSampleCode = gRALVORIAGeneralDll.GetDataField("SampleCode", drRow)

            ' Rows of another parent, and rows whose SampleCode is empty or only whitespace, are
            ' skipped without using up a record number.
            If lsData = IDParent And lsSampleCode.Trim <> "" Then
                liNr14Records += 1
                ' The array grows by one slot per accepted record. When the count starts at 0,
                ' index 0 stays unused and the first record lands at index 1, so the count serves
                ' as both the slot and the sequence number written into fields 5 and 19.
                ReDim Preserve ls14Records(liNr14Records)
                ls14Records(liNr14Records) = "14|"
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 4, gRALVORIAGeneralDll.GetDataField("SampleCode", drRow))
                ' Type is reduced to the values 1 to 5. A value such as "5:AB" becomes type 5,
                ' with "AB" kept for field 10. The values 1 to 4 pass through unchanged, and
                ' anything else, including empty, falls back to 1 with field 10 left empty.
                lsData = gRALVORIAGeneralDll.GetDataField("Type", drRow)
                lsSampleCode = ""
                If lsData.StartsWith("5:") Then
                    lsSampleCode = lsData.Substring(2)
                    lsData = "5"
                ElseIf lsData = "1" Then
                    lsData = "1"
                ElseIf lsData = "2" Then
                    lsData = "2"
                ElseIf lsData = "3" Then
                    lsData = "3"
                ElseIf lsData = "4" Then
                    lsData = "4"
                Else
                    lsData = "1"
                End If
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 3, lsData)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 10, lsSampleCode)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 2, lsParentLinkID)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 5, liNr14Records.ToString)
                ' Line breaks in free-text values are replaced by "##" so that no CRLF ends up
                ' inside the record string.
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 6, gRALVORIAGeneralDll.GetDataField("PositionSampleInSublocation", drRow).Replace(vbCrLf, "##"))
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 7, gRALVORIAGeneralDll.GetDataField("DescriptionMaterial", drRow).Replace(vbCrLf, "##"))
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 8, gRALVORIAGeneralDll.GetDataField("Remarks", drRow).Replace(vbCrLf, "##"))
                ' DegreeOfAdherence keeps 1 or 2, and any other value, including empty, is written
                ' as 0.
                lsData = gRALVORIAGeneralDll.GetDataField("DegreeOfAdherence", drRow)
                If lsData = "1" Then
                    lsData = "1"
                ElseIf lsData = "2" Then
                    lsData = "2"
                Else
                    lsData = "0"
                End If
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 9, lsData)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 11, gRALVORIAGeneralDll.GetDataField("EnriaSampleID", drRow).Replace(vbCrLf, "##")) 'nieuw
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 12, gRALVORIAGeneralDll.GetDataField("EnriaSubLocationOfSample", drRow).Replace(vbCrLf, "##")) 'nieuw

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 13, gRALVORIAGeneralDll.GetDataField("DateSample", drRow))  'nieuw
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 14, gRALVORIAGeneralDll.GetDataField("Time", drRow))  'nieuw
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 15, gRALVORIAGeneralDll.GetDataField("BarcodePacking", drRow))  'nieuw
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 16, gRALVORIAGeneralDll.GetDataField("PackingMaterial", drRow))  'nieuw

                ' ActiveMetering is treated as a flag: "true" in any letter case becomes "1", and
                ' everything else becomes an empty field.
                lsData = gRALVORIAGeneralDll.GetDataField("ActiveMetering", drRow) 'nieuw 
                If lsData.ToLower = "true" Then
                    lsData = "1"
                Else
                    lsData = ""
                End If
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 17, lsData)

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 18, gRALVORIAGeneralDll.GetDataField("SampleVolume", drRow))  'nieuw

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 19, liNr14Records.ToString)

                ' A missing start stamp is replaced by the current local time as a 14-digit
                ' yyyyMMddHHmmss string. The end stamp below follows the same rule, so a row
                ' missing both gets two stamps taken at nearly the same moment.
                lsData = gRALVORIAGeneralDll.GetDataField("DateTimeStamp", drRow)
                If lsData = "" Then lsData = Format(Now(), "yyyyMMddHHmmss").ToString
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 20, lsData)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 21, gRALVORIAGeneralDll.GetDataField("PseudoNumber", drRow))

                ' Sample_id is kept in a variable because it also selects the photos imported at
                ' the end of this row.
                lsSampleID = gRALVORIAGeneralDll.GetDataField("Sample_id", drRow)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 22, lsSampleID)

                lsData = gRALVORIAGeneralDll.GetDataField("DateTimeStampEnd", drRow)
                If lsData = "" Then lsData = Format(Now(), "yyyyMMddHHmmss").ToString
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 23, lsData)

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 24, gRALVORIAGeneralDll.GetDataField("LocationDescription", drRow))

                ' Field 25 is not written here, so the numbering jumps from 24 to 26.
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 26, gRALVORIAGeneralDll.GetDataField("PumpNumber", drRow))
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 27, gRALVORIAGeneralDll.GetDataField("Instrument", drRow))
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 28, gRALVORIAGeneralDll.GetDataField("FilterType", drRow))
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 29, gRALVORIAGeneralDll.GetDataField("FlowStart", drRow))
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 30, gRALVORIAGeneralDll.GetDataField("FlowEnd", drRow))

                ' The photo import runs only when the caller sets the flag. It receives this
                ' sample's Sample_id, the "18|" prefix and the current record number, and it
                ' updates the caller's photo count and array by reference.
                If lbTablePhotoAvailable = True Then ApexImportPhotos("Sample_id", lsSampleID, "18|", liNr14Records.ToString, dtTablePhoto, liNr18Records, ls18Records, 100, "-1")
            End If
        Next

        ' No path in this function returns False, so callers get True once every row has been
        ' visited.
        Return True
    End Function

    ''' <summary>
    ''' Holds a sublocation DataRow together with an array of source rows, an array of integer
    ''' source IDs and the count field nrSources.
    ''' </summary>
    Public Structure SubLocationConversion
        Public drRowSublocation As DataRow

        Public nrSources As Integer
        Public drRowSources() As DataRow
        Public SourcesID() As Integer
    End Structure

End Module

' Reads tables from a DataSet loaded from Apex XML and turns their rows into delimited record
' strings. Each record is appended to a caller-owned array whose count is passed ByRef. OpenTable
' checks that a table exists and has a first row, and reports failures through
' CreateASBFileFromApexXml_Result. ApexImportSamples builds the sample records and calls
' ApexImportPhotos for each sample it adds. ApexImportAnalysesData then links analysis rows back
' to those sample records through their stored Sample_id field. UpdateVoortgang drives a progress
' form, and the remaining small helpers normalise file extensions, flags and risk classes.
Imports RALVORIA_ApeX_Functions
Imports System.Runtime.CompilerServices
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Drawing

Partial Module Module1

#Region " OpenTable DataSubs"
    ''' <summary>
    ''' Looks up TableName and hands back its first row through drRow. Required = "1" makes a
    ''' missing table, an empty table or an unreadable first row an error that returns False. Any
    ''' other Required value returns True with dtTable set to Nothing. In the missing and empty
    ''' cases drRow is left as the caller passed it, so callers should test dtTable rather than
    ''' drRow after a True result.
    ''' </summary>
    Function OpenTable(dsData As DataSet, ByRef dtTable As DataTable, TableName As String, Required As String, ByRef drRow As DataRow, IndexRow As Integer, ByRef lsError As CreateASBFileFromApexXML_Result) As Boolean
        dtTable = Nothing

        ' An unknown name gives Nothing from the Tables collection. The empty Catch also turns an
        ' exception here, for example a Nothing dsData, into the "missing table" path.
        Try
            dtTable = dsData.Tables(TableName)
        Catch ex As Exception

        End Try
        If IsNothing(dtTable) Then
            If Required <> "1" Then
                dtTable = Nothing
                Return True
            End If
            ' The message wraps the quoted table name between translated texts 23 and 24 and
            ' appears only when gbShowMessage is set. The error code and table name always go to
            ' lsError for the caller, while the log line is written only when a log file is
            ' configured.
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(23, gsTranslationAPEX(23), gsShowTranslationNumbers) & " '" & TableName & "' " & gRALVORIAGeneralDll.SetText(24, gsTranslationAPEX(24), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = CreateASBFileFromApexXml_ResultCode.RequiredTableMissing
            lsError.Message = TableName
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & lsError.Code & " " & lsError.Message)
            Return False
        End If
        ' An optional table that exists but has no rows is treated the same as an absent one.
        If dtTable.Rows.Count < 1 Then
            If Required <> "1" Then
                dtTable = Nothing
                Return True
            End If
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(25, gsTranslationAPEX(25), gsShowTranslationNumbers) & " '" & TableName & "' " & gRALVORIAGeneralDll.SetText(26, gsTranslationAPEX(26), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = CreateASBFileFromApexXml_ResultCode.NoRowInRequiredTable
            lsError.Message = TableName
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & lsError.Code & " " & lsError.Message)
            Return False
        End If
        drRow = Nothing
        Try
            ' Only the first row is ever returned; any further rows in the table are ignored here.
            drRow = dtTable.Rows(0)
        Catch ex As Exception

        End Try
        If IsNothing(drRow) Then
            If Required <> "1" Then
                drRow = Nothing
                Return True
            End If
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(27, gsTranslationAPEX(27), gsShowTranslationNumbers) & " '" & TableName & "' " & gRALVORIAGeneralDll.SetText(28, gsTranslationAPEX(28), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            lsError.Code = CreateASBFileFromApexXml_ResultCode.DataRowCouldNotBeRead
            lsError.Message = TableName
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateASBFileFromApexXmlSub Error A " & lsError.Code & " " & lsError.Message)
            Return False
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Appends one record per photo row whose IDParentField column equals IDParent and whose
    ''' FileName is not blank. The arrays are 1-based: the count is raised first and the array is
    ''' then resized to that count, so index 0 stays unused. For example, a count of 2 becomes 3,
    ''' the array becomes 0..3, and the new record lands in slot 3.
    ''' </summary>
    Function ApexImportPhotos(IDParentField As String, IDParent As String, Prefix As String, lsParentLinkID As String, dtTable As DataTable, ByRef liNr10Records As Integer, ByRef ls10Records() As String, ByRef NrProjectFoto As Integer, Optional Link2 As String = "-1") As Boolean
        Dim drDataRow As DataRow
        Dim lsIDParent As String
        Dim lsFileName As String
        Dim lsReadInfo As String
        Dim liNrRows As Integer
        Dim liCount1 As Integer
        Dim lsDocumentType As String

        ' A Nothing or blank parent ID adds nothing but still reports success.
        If IsNothing(IDParent) = True Then Return True
        If IDParent.Trim = "" Then Return True

        liNrRows = dtTable.Rows.Count
        For liCount1 = 1 To liNrRows
            drDataRow = dtTable.Rows(liCount1 - 1)
            lsIDParent = gRALVORIAGeneralDll.GetDataField(IDParentField, drDataRow)
            lsFileName = gRALVORIAGeneralDll.GetDataField("FileName", drDataRow)

            If lsIDParent = IDParent AndAlso lsFileName.Trim <> "" Then
                liNr10Records = liNr10Records + 1
                ReDim Preserve ls10Records(liNr10Records)
                ls10Records(liNr10Records) = Prefix

                ' Field layout of the record: 2 is the parent link, 3 the file name, 4 the
                ' description, 5 the project-photo flag, 6 show-in-report, 7 and 8 empty, and 10
                ' the optional Link2. Line breaks in the description become "##" so the record
                ' stays on one line.
                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 3, gRALVORIAGeneralDll.GetDataField("FileName", drDataRow))
                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 2, lsParentLinkID)
                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 4, gRALVORIAGeneralDll.GetDataField("Description", drDataRow).Replace(vbCrLf, "##"))
                ' The project flag defaults to "0". Only a case-insensitive "true" sets it to "1"
                ' and also raises the caller's NrProjectFoto counter.
                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 5, "0")
                lsReadInfo = gRALVORIAGeneralDll.GetDataField("ProjectPhoto", drDataRow).ToLower
                If lsReadInfo = "true" Then gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 5, "1") : NrProjectFoto = NrProjectFoto + 1
                ' Show-in-report defaults to "1", and only an explicit "false" clears it. A
                ' missing or odd value therefore leaves the photo shown.
                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 6, "1")
                lsReadInfo = gRALVORIAGeneralDll.GetDataField("ShowInReport", drDataRow).ToLower
                If lsReadInfo = "false" Then gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 6, "0")

                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 7, "") 'Kenmerk
                gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 8, "") 'FotoCoder
                ' Both the default "-1" and an empty Link2 leave field 10 unset. ApexImportSamples
                ' passes the number 100 here, which arrives as "100".
                If Link2 <> "" AndAlso Link2 <> "-1" Then gRALVORIAGeneralDll.SetField(ls10Records(liNr10Records), 10, Link2)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Collects documents for one parent, filtered by the Concerns column and by the FileType list.
    ''' The FileType entries are read one position at a time until the first empty entry.
    ''' PROJECTDRAWINGS produces full "54|" records; every other Concerns value stores just the file
    ''' name. Unlike ApexImportPhotos, an empty IDParent is not rejected, so it matches rows whose
    ''' parent column is empty.
    ''' </summary>
    Function ApexImportDocuments(IDParentField As String, IDParent As String, dtTable As DataTable, ByRef liNrRecords As Integer, ByRef lsRecords() As String, Concerns As String, FileType As String) As Boolean
        Dim drDataRow As DataRow
        Dim lsIDParent As String
        Dim lsFileName As String
        Dim lsReadInfo As String
        Dim liNrRows As Integer
        Dim liCount1 As Integer
        Dim lsDocumentType As String
        Dim lbFoundDocument As Boolean

        liNrRows = dtTable.Rows.Count
        For liCount1 = 1 To liNrRows
            drDataRow = dtTable.Rows(liCount1 - 1)
            lsIDParent = gRALVORIAGeneralDll.GetDataField(IDParentField, drDataRow)
            lsFileName = gRALVORIAGeneralDll.GetDataField("FileName", drDataRow)

            If lsIDParent = IDParent AndAlso lsFileName.Trim <> "" Then
                lsDocumentType = gRALVORIAGeneralDll.GetDataField("Type", drDataRow)
                ' lsFileName is reused here to hold the row's Concerns value for the comparison
                ' below.
                lsFileName = gRALVORIAGeneralDll.GetDataField("Concerns", drDataRow)

                lbFoundDocument = True
                ' A Nothing or empty Concerns argument disables this filter. Otherwise the match
                ' is case-insensitive.
                If IsNothing(Concerns) = False AndAlso Concerns <> "" Then
                    If lsFileName.ToLower <> Concerns.ToLower Then lbFoundDocument = False
                End If
                ' A plain entry resets the result to False and sets it back to True on a match,
                ' while a "NOT#x" entry rejects type x. The order of entries therefore matters.
                ' With "A|NOT#B", type A passes and types B and C fail. With "NOT#B|A", type C
                ' fails because the plain entry A resets it. A list made only of NOT# entries
                ' passes every type it does not name.
                If lbFoundDocument = True Then
                    Dim liCount2 As Integer = 0
                    Do
                        liCount2 = liCount2 + 1
                        lsFileName = gRALVORIAGeneralDll.GetField(FileType, liCount2)
                        If lsFileName = "" Then Exit Do
                        If lsFileName.ToUpper.StartsWith("NOT#") Then
                            If lsDocumentType.ToUpper = lsFileName.Substring(4).ToUpper Then lbFoundDocument = False : Exit Do
                        Else
                            lbFoundDocument = False
                            If lsDocumentType.ToUpper = lsFileName.ToUpper Then lbFoundDocument = True : Exit Do
                        End If
                    Loop
                End If

                If lbFoundDocument = True Then
                    liNrRecords = liNrRecords + 1
                    ReDim Preserve lsRecords(liNrRecords)
                    ' Drawing records carry the description, file name, code, long description
                    ' (with line breaks turned into "##") and the current time down to hundredths
                    ' of a second.
                    If IsNothing(Concerns) = False AndAlso Concerns.ToLower = "PROJECTDRAWINGS".ToLower Then
                        lsRecords(liNrRecords) = "54|" & gRALVORIAGeneralDll.GetDataField("Description", drDataRow) & "|" & gRALVORIAGeneralDll.GetDataField("FileName", drDataRow) & "|" & gRALVORIAGeneralDll.GetDataField("Code", drDataRow) & "|" & gRALVORIAGeneralDll.GetDataField("DescriptionLong", drDataRow).Replace(vbCrLf, "##") & "|" & Format(Now, "yyyyMMddHHmmssff") & "|"
                    Else
                        lsRecords(liNrRecords) = gRALVORIAGeneralDll.GetDataField("FileName", drDataRow)
                    End If
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Each row with a matching parent and a non-blank SampleCode becomes a "14|" record. Fields 0
    ''' and 1 are left for later. Fields 5 and 19 both receive the record's own 1-based position in
    ''' ls14Records. When the photo table is available, each sample's photos are added as "18|"
    ''' records linked to that position.
    ''' </summary>
    Function ApexImportSamples(IDParentField As String, IDParent As String, lsParentLinkID As String, dtTable As DataTable, ByRef liNr14Records As Integer, ByRef ls14Records() As String, lbTablePhotoAvailable As Boolean, dtTablePhoto As DataTable, ByRef liNr18Records As Integer, ByRef ls18Records() As String) As Boolean
        Dim drDataRow As DataRow
        Dim lsIDParent As String
        Dim lsSampleCode As String
        Dim lsType As String
        Dim lsReadInfo As String
        Dim liNrRows As Integer
        Dim liCount1 As Integer
        Dim lsSampleType As String
        Dim lssample_id As String

        liNrRows = dtTable.Rows.Count
        For liCount1 = 1 To liNrRows
            drDataRow = dtTable.Rows(liCount1 - 1)
            lsIDParent = gRALVORIAGeneralDll.GetDataField(IDParentField, drDataRow)
            lsSampleCode = gRALVORIAGeneralDll.GetDataField("SampleCode", drDataRow)

            If lsIDParent = IDParent AndAlso lsSampleCode.Trim <> "" Then
                liNr14Records = liNr14Records + 1
                ReDim Preserve ls14Records(liNr14Records)
                ls14Records(liNr14Records) = "14|" 'code
                '0|RecordRowsID
                '1|DataRowNumber

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 4, gRALVORIAGeneralDll.GetDataField("SampleCode", drDataRow))
                ' "5:" carries a sample type after the colon. For example, "5:ABC" writes "5" to
                ' field 3 and "ABC" to field 10. The values "1" to "4" pass through unchanged, and
                ' anything else, including empty, becomes "1".
                lsType = gRALVORIAGeneralDll.GetDataField("Type", drDataRow)
                lsSampleType = ""
                If lsType.StartsWith("5:") Then
                    lsSampleType = lsType.Substring(2)
                    lsType = "5"
                ElseIf lsType = "1" Then
                    lsType = "1"
                ElseIf lsType = "2" Then
                    lsType = "2"
                ElseIf lsType = "3" Then
                    lsType = "3"
                ElseIf lsType = "4" Then
                    lsType = "4"
                Else
                    lsType = "1"
                End If
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 3, lsType) 'FollowupType
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 10, lsSampleType) 'SampleType

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 2, lsParentLinkID)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 5, liNr14Records.ToString) 'NegotiationsNr

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 6, gRALVORIAGeneralDll.GetDataField("PositionSampleInSublocation", drDataRow).Replace(vbCrLf, "##")) 'RiskClass
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 7, gRALVORIAGeneralDll.GetDataField("DescriptionMaterial", drDataRow).Replace(vbCrLf, "##")) 'Material

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 8, gRALVORIAGeneralDll.GetDataField("Remarks", drDataRow).Replace(vbCrLf, "##")) 'Remarks
                ' Only "1" and "2" are kept; any other adherence value is stored as "0".
                lsReadInfo = gRALVORIAGeneralDll.GetDataField("DegreeOfAdherence", drDataRow)
                If lsReadInfo = "1" Then
                    lsReadInfo = "1"
                ElseIf lsReadInfo = "2" Then
                    lsReadInfo = "2"
                Else
                    lsReadInfo = "0"
                End If
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 9, lsReadInfo) 'DegreeOfAdherence

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 11, gRALVORIAGeneralDll.GetDataField("EnriaSampleID", drDataRow).Replace(vbCrLf, "##")) 'EnriaDescription
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 12, gRALVORIAGeneralDll.GetDataField("EnriaSubLocationOfSample", drDataRow).Replace(vbCrLf, "##")) 'EnriaLinkID
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 13, gRALVORIAGeneralDll.GetDataField("DateSample", drDataRow)) 'SampleDate
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 14, gRALVORIAGeneralDll.GetDataField("Time", drDataRow)) 'Time
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 15, gRALVORIAGeneralDll.GetDataField("BarcodePacking", drDataRow)) 'Barcode
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 16, gRALVORIAGeneralDll.GetDataField("PackingMaterial", drDataRow)) 'Catalogus
                ' A case-insensitive "true" stores "1"; anything else stores an empty field rather
                ' than "0".
                lsReadInfo = gRALVORIAGeneralDll.GetDataField("ActiveMetering", drDataRow)
                If lsReadInfo.ToLower = "true" Then lsReadInfo = "1" Else lsReadInfo = ""
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 17, lsReadInfo) 'ActiveSampler
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 18, gRALVORIAGeneralDll.GetDataField("SampleVolume", drDataRow)) 'Volume

                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 19, liNr14Records.ToString) 'ParentDataRowNumber
                lsReadInfo = gRALVORIAGeneralDll.GetDataField("DateTimeStamp", drDataRow)
                ' A missing start stamp is replaced by the current time as a 14-digit
                ' yyyyMMddHHmmss string. The end stamp below uses the same rule.
                If lsReadInfo = "" Then lsReadInfo = Format(Now(), "yyyyMMddHHmmss").ToString
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 20, lsReadInfo) 'DateTimeStart
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 21, gRALVORIAGeneralDll.GetDataField("PseudoNumber", drDataRow)) 'PseudoNumber
                ' Field 22 keeps the raw Sample_id. ApexImportAnalysesData matches analysis rows
                ' against it, and the photo import below uses it to find this sample's photos.
                lssample_id = gRALVORIAGeneralDll.GetDataField("Sample_id", drDataRow)
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 22, lssample_id) 'old sample_id, Now used for analyses results connections!!
                lsReadInfo = gRALVORIAGeneralDll.GetDataField("DateTimeStampEnd", drDataRow)
                If lsReadInfo = "" Then lsReadInfo = Format(Now(), "yyyyMMddHHmmss").ToString
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 23, lsReadInfo) 'DateTimeEnd
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 24, gRALVORIAGeneralDll.GetDataField("LocationDescription", drDataRow)) 'LocationDescription
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 26, gRALVORIAGeneralDll.GetDataField("PumpNumber", drDataRow)) 'PumpNumber
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 27, gRALVORIAGeneralDll.GetDataField("Instrument", drDataRow)) 'Instrument
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 28, gRALVORIAGeneralDll.GetDataField("FilterType", drDataRow)) 'FilterType
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 29, gRALVORIAGeneralDll.GetDataField("FlowStart", drDataRow)) 'FlowStart
                gRALVORIAGeneralDll.SetField(ls14Records(liNr14Records), 30, gRALVORIAGeneralDll.GetDataField("FlowEnd", drDataRow)) 'FlowEnd


                ' The sample's record position is passed as the parent link, so each photo record
                ' points at the sample record it belongs to.
                If lbTablePhotoAvailable = True Then
                    'Import photos
                    ApexImportPhotos("Sample_id", lssample_id, "18|", liNr14Records.ToString, dtTablePhoto, liNr18Records, ls18Records, 100)
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' For every sample record, this scans all analysis rows for ones whose Sample_ID equals the
    ''' record's field 22 and that have both a Result and a Name. The first such row for a sample
    ''' registers the sample's code in the Monsters arrays, with its own running index as its ID.
    ''' Each result then stores that ID alongside its name and value. Example: if S1 has two
    ''' results, S2 none and S3 one, the samples are 1=S1 and 2=S3, and the results are (1,n1),
    ''' (1,n2), (2,n3). Every sample record is compared with every analysis row.
    ''' </summary>
    Function ApexImportAnalysesData(dtTable As DataTable, ByRef liNr14Records As Integer, ByRef ls14Records() As String, ByRef liNrMonstersWithAnalyses As Integer, ByRef lsMonstersWithAnalysesName() As String, ByRef lsMonstersWithAnalysesID() As String, ByRef liNrAnalysesResults As Integer, ByRef lsAnalyseResultIdMonster() As String, ByRef lsAnalyseResultName() As String, ByRef lsAnalyseResultValue() As String) As Boolean
        Dim drDataRow As DataRow
        Dim lsResult As String
        Dim lsName As String
        Dim lsSampleId As String
        Dim liCount1 As Integer
        Dim lssample_id As String
        Dim lsSampleCode As String
        Dim lbFound As Boolean

        ' With no sample records there is nothing to match, so the output arrays stay untouched.
        If liNr14Records <= 0 Then Return True
        For liCount1 = 1 To liNr14Records
            lsSampleCode = gRALVORIAGeneralDll.GetField(ls14Records(liCount1), 4)
            lssample_id = gRALVORIAGeneralDll.GetField(ls14Records(liCount1), 22)
            lbFound = False
            Dim liCount2 As Integer
            For liCount2 = 1 To dtTable.Rows.Count
                drDataRow = dtTable.Rows(liCount2 - 1)
                lsSampleId = gRALVORIAGeneralDll.GetDataField("Sample_ID", drDataRow)
                If lsSampleId = lssample_id Then
                    lsResult = gRALVORIAGeneralDll.GetDataField("Result", drDataRow)
                    lsName = gRALVORIAGeneralDll.GetDataField("Name", drDataRow)
                    ' Rows that lack either a result or a name are skipped and do not register
                    ' their sample.
                    If lsResult <> "" And lsName <> "" Then
                        If lbFound = False Then
                            liNrMonstersWithAnalyses = liNrMonstersWithAnalyses + 1
                            ReDim Preserve lsMonstersWithAnalysesName(liNrMonstersWithAnalyses)
                            ReDim Preserve lsMonstersWithAnalysesID(liNrMonstersWithAnalyses)
                            lsMonstersWithAnalysesName(liNrMonstersWithAnalyses) = lsSampleCode
                            lsMonstersWithAnalysesID(liNrMonstersWithAnalyses) = liNrMonstersWithAnalyses
                            lbFound = True
                        End If
                        liNrAnalysesResults = liNrAnalysesResults + 1
                        ReDim Preserve lsAnalyseResultIdMonster(liNrAnalysesResults)
                        ReDim Preserve lsAnalyseResultName(liNrAnalysesResults)
                        ReDim Preserve lsAnalyseResultValue(liNrAnalysesResults)
                        ' The newest sample entry always belongs to the current sample, because it
                        ' was created earlier in this same outer iteration.
                        lsAnalyseResultIdMonster(liNrAnalysesResults) = lsMonstersWithAnalysesID(liNrMonstersWithAnalyses)
                        lsAnalyseResultName(liNrAnalysesResults) = lsName
                        lsAnalyseResultValue(liNrAnalysesResults) = lsResult
                    End If
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies a progress state into the progress form. A Nothing form is ignored. When visible, the
    ''' form is shown on top; otherwise it is hidden.
    ''' </summary>
    Sub UpdateVoortgang(ByRef objStruct As VoortGangStruct, ByRef frmTcpVoortgang As TcpVoortgang)
        ' Toon tekst in voortgangs-scherm

        If IsNothing(frmTcpVoortgang) = True Then Exit Sub

        If objStruct.Visible = True Then
            frmTcpVoortgang.TopMost = True
            frmTcpVoortgang.Show()
        Else
            frmTcpVoortgang.TopMost = False
            frmTcpVoortgang.Hide()
        End If

        ' Toon de tekst in het voortgangs-scherm
        frmTcpVoortgang.lblTekst.Text = objStruct.text
        ' Update forces an immediate repaint, so the text appears even while the caller keeps the
        ' UI thread busy with synchronous work.
        frmTcpVoortgang.lblTekst.Update()

        ' A visible progress bar hides the sub-text. Because objStruct is ByRef, this change is
        ' also written back into the caller's state.
        If objStruct.ProgressBarVisible = True Then objStruct.TextSubVisible = False
        frmTcpVoortgang.lblTekstSub.Text = objStruct.TextSub
        frmTcpVoortgang.lblTekstSub.Visible = objStruct.TextSubVisible
        frmTcpVoortgang.lblTekstSub.Update()
        ' Maximum is set before Value so that the clamp below keeps Value inside the new range.
        ' For example, Max 10 with Value 12 stores and shows 10, and the clamped value is written
        ' back into objStruct as well.
        frmTcpVoortgang.ProgressBarDownload.Maximum = objStruct.ProgressBarMax
        If objStruct.ProgressBarValue > objStruct.ProgressBarMax Then objStruct.ProgressBarValue = objStruct.ProgressBarMax
        frmTcpVoortgang.ProgressBarDownload.Value = objStruct.ProgressBarValue
        frmTcpVoortgang.ProgressBarDownload.Update()
        frmTcpVoortgang.ProgressBarDownload.Visible = objStruct.ProgressBarVisible
    End Sub

    ''' <summary>
    ''' Maps a file name to a document type by its lower-cased extension. Nothing or blank gives
    ''' Other. ".xlsx" does not end in ".xls", so it also gives Other.
    ''' </summary>
    Function GetApexDocumentType(FileName As String) As AdditionalFilesInfoTypeEnum
        If IsNothing(FileName) = True Then Return AdditionalFilesInfoTypeEnum.Other
        If FileName.Trim = "" Then Return AdditionalFilesInfoTypeEnum.Other
        If FileName.ToLower.EndsWith(".pdf") = True Then Return AdditionalFilesInfoTypeEnum.PDF
        If FileName.ToLower.EndsWith(".bmp") = True Then Return AdditionalFilesInfoTypeEnum.BMP
        If FileName.ToLower.EndsWith(".xls") = True Then Return AdditionalFilesInfoTypeEnum.ExcelDocument
        If FileName.ToLower.EndsWith(".png") = True Then Return AdditionalFilesInfoTypeEnum.PNG
        If FileName.ToLower.EndsWith(".jpg") = True Or FileName.ToLower.EndsWith(".jpeg") = True Then Return AdditionalFilesInfoTypeEnum.JPG
        Return AdditionalFilesInfoTypeEnum.Other
    End Function

    ''' <summary>
    ''' Only the exact strings "0" and "1" are recognised; anything else, such as "true", returns
    ''' DefaultValue.
    ''' </summary>
    Function SetBoolean(Value As String, DefaultValue As Boolean) As Boolean
        If Value = "0" Then Return False
        If Value = "1" Then Return True
        Return DefaultValue
    End Function

    ''' <summary>
    ''' Normalises a two-part risk class separated by "#". The "#" is swapped for "|" so GetField
    ''' can split it. In each part, "1", "2" and "3" stay as they are, "2A" in any case or "4"
    ''' becomes "4", and anything else is dropped. A "#" is written only when the second part is
    ''' non-empty. Examples: "2a#3" becomes "4#3", "1#" becomes "1", and "x#2" becomes "#2".
    ''' </summary>
    Function ValidateRiskClassToNumbers(RiskClass As String) As String
        Dim lsRiskClassOxygenMeetings As String = gRALVORIAGeneralDll.GetField(RiskClass.Replace("#", "|"), 1)
        Dim lsRiskClassOverhead As String = gRALVORIAGeneralDll.GetField(RiskClass.Replace("#", "|"), 2)
        Dim lsReturnText As String = ""
        Dim liCount1 As Integer
        Dim lsReadInfo As String

        For liCount1 = 1 To 2
            lsReadInfo = ""
            Select Case liCount1
                Case 1 : lsReadInfo = lsRiskClassOxygenMeetings
                Case 2 : lsReadInfo = lsRiskClassOverhead : If lsReadInfo <> "" Then lsReturnText = lsReturnText & "#"
            End Select

            If lsReadInfo = "1" Then
                lsReturnText = lsReturnText & "1"
            ElseIf lsReadInfo = "2" Then
                lsReturnText = lsReturnText & "2"
            ElseIf lsReadInfo = "3" Then
                lsReturnText = lsReturnText & "3"
            ElseIf IsNothing(lsReadInfo) = False AndAlso (lsReadInfo.ToLower = "2A".ToLower Or lsReadInfo = "4") Then
                lsReturnText = lsReturnText & "4"
            Else
                lsReturnText = lsReturnText & ""
            End If
        Next
        Return lsReturnText
    End Function

End Module

' Converts parsed inventory data into rows of an ApeX DataSet: one client row, an order row when
' order data is present, and one row per item for documents, limitations/exclusions and
' notes/appointments. Each method gets a row from CreateDatarowOfTable, fills its columns through
' the AddToApexField helpers and writes an integer link column that ties the row to its parent. It
' then checks the required columns and appends the row with AddDatarowToTable only when the row
' was marked ADDNEW. Any failure sets Code and Message on the shared lsError, can show a
' translated message box and write a log line, then returns at once so no later item is processed.
' Limitation rows pass their own photos back into AddDocumentsToTable, linked by the limitation
' row's own key.
Imports RALVORIA.Applications.RALVORIA_Tables
Imports RALVORIA.General.RALVORIA_Tables
Partial Module Module1
#Region "DIMS and PROPERTIES ApeX DataTable Creation"
#End Region

#Region "METHODS ApeX DataTable Creation"

    ''' <summary>
    ''' Builds the single Client row for an inventory and links it to the inventory key lsIDIn. The
    ''' ID and Name columns must be non-empty; otherwise the row is not appended and lsError carries
    ''' NoID or NoClientInventoryName with Message "Client".
    ''' </summary>
    Public Function CreateApexXmlTableClientInventory(
                        ByVal lsAPRDataClient As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData,
                        ByRef dsData As DataSet,
                        ByRef dtTable As DataTable,
                        ByRef drRow As DataRow,
                        ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result,
                        ByVal lsIDIn As Integer
                        ) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim liNr As Integer
        Dim lsUpdateType As String = ""
        Dim lsExistingId As String = ""

        ' In AddToExisting mode CreateDatarowOfTable is given "-1" as the existing ID, and in
        ' every other mode an empty string. CreateDatarowOfTable also sets lsUpdateType, which
        ' decides at the end whether the row is appended.
        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then lsExistingId = "-1"
        If CreateDatarowOfTable("Client", dsData, dtTable, drRow, Nothing, lsExistingId, lsUpdateType, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
            Return lsError
        End If
        ' Each call names a column, the value, the row and, for most columns, a size argument. The
        ' checks below read the values back from drRow, so they test what was written and not the
        ' raw input.
        Call AddToApexField("ID", lsAPRDataClient.ID, drRow, 100)
        Call AddToApexField("Name", lsAPRDataClient.Name, drRow, 250)
        Call AddToApexField("Address", lsAPRDataClient.Address, drRow, 250)
        ' Town is expected to hold a 7-character zip code, one separator character, then the town
        ' name. For "ABCD EF Springfield" the zip becomes "ABCD EF" and the town "Springfield". A
        ' value shorter than 8 characters, or Nothing, is stored whole as the town with an empty
        ' zip code.
        Dim lsTownFull As String = If(lsAPRDataClient.Town, "")
        ' With exactly 8 characters, for example "ABCD EFX", the zip becomes "ABCD EF" and the
        ' town becomes an empty string, because Substring(8) starts at the end of the string.
        Dim lsTown As String = If(lsTownFull.Length >= 8, lsTownFull.Substring(8), lsTownFull)
        Dim lsZipCode As String = If(lsTownFull.Length >= 8, lsTownFull.Substring(0, 7), "")
        Call AddToApexField("ZIPCode", lsZipCode, drRow, 25)
        Call AddToApexField("Town", lsTown, drRow, 100)
        Call AddToApexField("Phone", lsAPRDataClient.Phone, drRow, 25)
        Call AddToApexField("Email", lsAPRDataClient.Email, drRow, 250)

        Call AddToApexField("ContactPerson", lsAPRDataClient.ContactPerson, drRow, 250)
        Call AddToApexField("ContactPerson_SirMadam", lsAPRDataClient.ContactPerson_SirMadam, drRow, 50)
        Call AddToApexField("ContactPerson_Initials", lsAPRDataClient.ContactPerson_Initials, drRow, 50)
        Call AddToApexField("ContactPerson_Lastname", lsAPRDataClient.ContactPerson_Lastname, drRow, 250)
        Call AddToApexField("ContactPerson_Phone", lsAPRDataClient.ContactPerson_Phone, drRow, 100)
        Call AddToApexField("ContactPerson_Email", lsAPRDataClient.ContactPerson_Email, drRow, 250)
        Call AddToApexField("ClientNumber", lsAPRDataClient.ClientNumber, drRow, 50)
        Call AddToApexField("Department", lsAPRDataClient.Department, drRow, 50)

        ' Writes lsIDIn into the column named by gsNameFieldInventory_Id, which ties this client
        ' row to its inventory record.
        Call AddToApexFieldinteger(gsNameFieldInventory_Id, lsIDIn, drRow)
        ' A missing ID is reported as NoID. The message box appears only when gbShowMessage is
        ' True, and the log line is written only when gsLogFile is set. The translated text comes
        ' from SetText entry 92.
        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
            If gbShowMessage = True Then
                MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Client", MsgBoxStyle.Information, gsSoftwareName)
            End If
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
            lsError.Message = "Client"
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateApexXmlTableClient Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Client")
            End If
            Return lsError
        End If

        ' Name is the second required column. It is checked only after ID passes, so a row lacking
        ' both is reported as NoID.
        If gRALVORIAGeneralDll.GetDataField("Name", drRow) = "" Then
            If gbShowMessage = True Then
                MsgBox(gRALVORIAGeneralDll.SetText(48, gsTranslationAPEX(48), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            End If
            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoClientInventoryName
            lsError.Message = "Client"
            If gsLogFile <> "" Then
                gRALVORIAGeneralDll.ToLog("CreateApexXmlTableClientInventory Error A " & gRALVORIAGeneralDll.SetText(48, gsTranslationAPEX(48), gsShowTranslationNumbers))
            End If
            Return lsError
        End If
        ' The row is appended to dtTable only when CreateDatarowOfTable marked it ADDNEW. For any
        ' other update type nothing more happens here, and the column writes above are the only
        ' change.
        If lsUpdateType = "ADDNEW" Then
            If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                Return lsError
            End If
        Else
        End If


    End Function

    ''' <summary>
    ''' Adds an Order row linked to inventory lsIDIn, but only when the input carries a description
    ''' or an order number. The ID column must be non-empty, or lsError gets NoID with Message
    ''' "Order".
    ''' </summary>
    Public Function CreateApexXmlTableOrderInformation(
                        ByVal lsAPRDataOrder As RALVORIA_ApeX_Functions.APRDataStructure_OrderInformation,
                        ByRef dsData As DataSet,
                        ByRef dtTable As DataTable,
                        ByRef drRow As DataRow,
                        ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result,
                        ByVal lsIDIn As Integer
                        ) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim lsUpdateType As String = ""
        Dim lsExistingId As String = ""

        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then lsExistingId = "-1"
        ' AndAlso binds tighter than OrElse, so this reads as (description set and non-blank)
        ' OrElse (number set and non-blank). A description of "  " with number "A1" still creates
        ' the row. When both are Nothing or blank, the whole block is skipped and dsData, drRow
        ' and lsError are left untouched.
        If IsNothing(lsAPRDataOrder.OrderDescription) = False AndAlso lsAPRDataOrder.OrderDescription.Trim() <> "" OrElse
            IsNothing(lsAPRDataOrder.OrderNumber) = False AndAlso lsAPRDataOrder.OrderNumber.Trim() <> "" Then
            If CreateDatarowOfTable("Order", dsData, dtTable, drRow, Nothing, lsExistingId, lsUpdateType, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                Return lsError
            End If
            Call AddToApexField("ID", lsAPRDataOrder.ID, drRow, 100)
            ' OrderDescription is passed without a size argument, unlike the other two order
            ' columns.
            Call AddToApexField("OrderDescription", lsAPRDataOrder.OrderDescription, drRow)
            Call AddToApexField("OrderNumber", lsAPRDataOrder.OrderNumber, drRow, 100)

            ' Links the order row to the same inventory key that the client row uses.
            Call AddToApexFieldinteger(gsNameFieldInventory_Id, lsIDIn, drRow)
            ' The ID is read back from the row after it was written. An empty value stops here,
            ' before the row can be appended.
            If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                If gbShowMessage = True Then
                    MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Order", MsgBoxStyle.Information, gsSoftwareName)
                End If
                lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                lsError.Message = "Order"
                If gsLogFile <> "" Then
                    gRALVORIAGeneralDll.ToLog("CreateApexXmlTableOrder Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " Order")
                End If
                Return lsError
            End If
            ' As with the client row, only an ADDNEW row is added to dtTable.
            If lsUpdateType = "ADDNEW" Then
                If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                    Return lsError
                End If
            Else
            End If
        Else

        End If
    End Function

    ''' <summary>
    ''' Adds one row per document to table lsTableDocuments. Each row is linked to its parent
    ''' through the column lsLinkTableFieldOne, which is set to liIndexToConnectTo. The input array
    ''' is 1-based: entries 1 through NrDocuments are read and entry 0 is never used.
    ''' </summary>
    Public Function AddDocumentsToTable(
                               ByVal NrDocuments As Integer,
                                ByVal lsDocumentData() As RALVORIA_ApeX_Functions.AdditionalFilesInfo,
                                ByVal lsLinkTable As String,
                                ByVal lsLinkTableFieldMany As String,
                                ByVal lsLinkTableFieldOne As String,
                                ByVal liIndexToConnectTo As Integer,
                                ByVal lsTableDocuments As String,
                                ByRef dsData As DataSet,
                                ByRef dtTable As DataTable,
                                ByRef drRow As DataRow,
                                ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
                                ) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim liNr As Integer
        Dim lsUpdateType As String = ""
        Dim lsExistingId As String = ""
        Dim liIdLinkTable As Integer = -1
        Dim bDocumentLinked As Boolean = True

        ' Nothing is done when the count is zero or less, or when the array is Nothing. In that
        ' case the method returns lsError unchanged. The array's upper bound must be at least
        ' NrDocuments, because an out-of-range index inside this loop is not caught.
        If Not IsNothing(NrDocuments) AndAlso NrDocuments > 0 Then
            If Not IsNothing(lsDocumentData) Then
                For liNr = 1 To NrDocuments
                    ' A document with no file name stops the whole batch with NoFilenameDocument
                    ' (see the Else branch below). Documents before it have already been added.
                    If Not IsNothing(lsDocumentData(liNr).Filename) AndAlso lsDocumentData(liNr).Filename.Trim <> "" Then
                        ' These two values are reset for each document so that one document's
                        ' update type or existing ID cannot carry over to the next.
                        lsUpdateType = ""
                        lsExistingId = ""
                        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                            ' In AddToExisting mode the document's IDOrg is passed as the existing
                            ' ID. Otherwise it stays an empty string.
                            If Not IsNothing(lsDocumentData(liNr).IDOrg) Then lsExistingId = lsDocumentData(liNr).IDOrg
                        End If
                        ' Unlike the other tables, "Photo_id" is passed as the fifth argument of
                        ' CreateDatarowOfTable here. The other calls pass Nothing.
                        If CreateDatarowOfTable(lsTableDocuments, dsData, dtTable, drRow, "Photo_id", lsExistingId, lsUpdateType, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                            Return lsError
                        End If
                        Call AddToApexField("ID", lsDocumentData(liNr).ID, drRow, 100)
                        Call AddToApexField("Filename", lsDocumentData(liNr).Filename, drRow)
                        Call AddToApexField("Description", lsDocumentData(liNr).Description, drRow, 250)
                        ' Type and Concerns are stored as text through ToString, with a size
                        ' argument of 50.
                        Call AddToApexField("Type", lsDocumentData(liNr).Type.ToString, drRow, 50)
                        Call AddToApexField("Concerns", lsDocumentData(liNr).Concerns.ToString, drRow, 50)

                        ' ShowInReport is written only when it is not Nothing. Otherwise the
                        ' column keeps whatever CreateDatarowOfTable left in it.
                        If IsNothing(lsDocumentData(liNr).ShowInReport) = False Then
                            Call AddToApexFieldBoolean("ShowInReport", lsDocumentData(liNr).ShowInReport, drRow)
                        End If
                        ' ProjectPhoto is written only when it is True. A False value never
                        ' reaches the row.
                        If IsNothing(lsDocumentData(liNr).ProjectPhoto) = False AndAlso lsDocumentData(liNr).ProjectPhoto = True Then
                            Call AddToApexFieldBoolean("ProjectPhoto", lsDocumentData(liNr).ProjectPhoto, drRow)
                        End If
                        If IsNothing(lsDocumentData(liNr).DescriptionLong) = False AndAlso lsDocumentData(liNr).DescriptionLong.Trim() <> "" Then
                            ' Each "##" in the long description becomes a line break, so
                            ' "First##Second" is stored as two lines. This call passes -1 as the
                            ' size argument and True as the extra flag, as does the Code column
                            ' below.
                            Call AddToApexField("DescriptionLong", lsDocumentData(liNr).DescriptionLong.Replace("##", vbCrLf), drRow, -1, True)
                        End If
                        If IsNothing(lsDocumentData(liNr).Code) = False AndAlso lsDocumentData(liNr).Code.Trim() <> "" Then
                            Call AddToApexField("Code", lsDocumentData(liNr).Code, drRow, 50, True)
                        End If

                        ' Writes the parent's integer key into the link column chosen by the
                        ' caller. This is the only per-row value that does not come from the
                        ' document itself.
                        Call AddToApexFieldinteger(lsLinkTableFieldOne, liIndexToConnectTo, drRow)

                        ' The ID is validated after every column has been written. A failure
                        ' returns without appending this row.
                        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments, MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                            lsError.Message = lsTableDocuments
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("CreateApexXmlTablelsTableDocuments Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments)
                            End If
                            Return lsError
                        End If

                        ' Filename is read back from the row and checked again after writing. It
                        ' reports the same code and text as the blank-filename branch below.
                        If gRALVORIAGeneralDll.GetDataField("Filename", drRow) = "" Then
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(59, gsTranslationAPEX(59), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoFilenameDocument
                            lsError.Message = lsTableDocuments
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("AddDocumentsToTable Error B " & gRALVORIAGeneralDll.SetText(59, gsTranslationAPEX(59), gsShowTranslationNumbers))
                            End If
                            Return lsError
                        End If

                        ' Only rows that CreateDatarowOfTable marked ADDNEW are appended. Any
                        ' other row was prepared by CreateDatarowOfTable and is not appended here.
                        If lsUpdateType = "ADDNEW" Then
                            If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                                Return lsError
                            End If
                        Else

                        End If
                    Else
                        ' This branch handles a Nothing or blank Filename on the input item. The
                        ' batch ends with NoFilenameDocument, and the message uses SetText entry
                        ' 59.
                        If gbShowMessage = True Then
                            MsgBox(gRALVORIAGeneralDll.SetText(59, gsTranslationAPEX(59), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                        End If
                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoFilenameDocument
                        lsError.Message = lsTableDocuments
                        If gsLogFile <> "" Then
                            gRALVORIAGeneralDll.ToLog("AddDocumentsToTable Error B " & gRALVORIAGeneralDll.SetText(59, gsTranslationAPEX(59), gsShowTranslationNumbers))
                        End If
                        Return lsError
                    End If
                Next
            End If
        End If
        ' On success lsError is returned exactly as the caller passed it in. A caller that checks
        ' Code therefore sees whatever Code lsError held on entry.
        Return lsError
    End Function

    ''' <summary>
    ''' Adds one row per limitation or exclusion to table lsTableDocuments, linked through
    ''' lsLinkTableFieldOne. Each appended row then receives its own photos, which are written to
    ''' the "Photo" table through AddDocumentsToTable. Input arrays are 1-based, like the document
    ''' array.
    ''' </summary>
    Public Function AddLimitationsExclusionsToTable(
                                ByVal NrData As Integer,
                                ByVal lsData() As RALVORIA_ApeX_Functions.APRDataStructure_LimitationExclusion,
                                ByVal lsLinkTable As String,
                                ByVal lsLinkTableFieldMany As String,
                                ByVal lsLinkTableFieldOne As String,
                                ByVal liIndexToConnectTo As Integer,
                                ByVal lsTableDocuments As String,
                                ByRef dsData As DataSet,
                                ByRef dtTable As DataTable,
                                ByRef drRow As DataRow,
                                ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
                                ) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim liNr As Integer
        Dim lsUpdateType As String = ""
        Dim lsExistingId As String = ""
        Dim liIdLinkTable As Integer = -1
        Dim bDataLinked As Boolean = True

        If Not IsNothing(NrData) AndAlso NrData > 0 Then
            If Not IsNothing(lsData) Then
                For liNr = 1 To NrData
                    ' Title is required. A Nothing or blank title ends the batch with
                    ' NoTitleExclusionLimitation through the Else branch. Earlier items stay
                    ' added.
                    If Not IsNothing(lsData(liNr).Title) AndAlso lsData(liNr).Title.Trim <> "" Then
                        lsUpdateType = ""
                        lsExistingId = ""
                        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                            If Not IsNothing(lsData(liNr).IDOrg) Then lsExistingId = lsData(liNr).IDOrg
                        End If
                        ' Nothing is passed as the fifth argument here, in contrast with the
                        ' "Photo_id" that AddDocumentsToTable uses.
                        If CreateDatarowOfTable(lsTableDocuments, dsData, dtTable, drRow, Nothing, lsExistingId, lsUpdateType, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                            Return lsError
                        End If
                        Call AddToApexField("ID", lsData(liNr).ID, drRow, 100)
                        Call AddToApexField("Title", lsData(liNr).Title, drRow, 250)
                        Call AddToApexField("Material", lsData(liNr).Material, drRow, 250)
                        Call AddToApexField("Description", lsData(liNr).Description, drRow)
                        ' The two research flags are turned into strings with ToString before they
                        ' are handed to AddToApexFieldBoolean.
                        Call AddToApexFieldBoolean("AdditionalResearchTypeA", lsData(liNr).AdditionalResearchTypeA.ToString, drRow)
                        Call AddToApexFieldBoolean("AdditionalResearchTypeB", lsData(liNr).AdditionalResearchTypeB.ToString, drRow)
                        Call AddToApexField("AdditionalResearch", lsData(liNr).AdditionalResearch, drRow, 250)

                        Call AddToApexField("UniqueIndex", lsData(liNr).UniqueIndex, drRow, 50)

                        ' Links the limitation row to the parent key given by the caller.
                        Call AddToApexFieldinteger(lsLinkTableFieldOne, liIndexToConnectTo, drRow)

                        ' Same ID rule as in the other methods. The message adds the table name to
                        ' SetText entry 92.
                        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments, MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                            lsError.Message = lsTableDocuments
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("CreateApexXmlTablelsTableDocuments Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments)
                            End If
                            Return lsError
                        End If

                        ' Title is read back from the row and checked once more after writing. It
                        ' reports the same code as the Else branch.
                        If gRALVORIAGeneralDll.GetDataField("Title", drRow) = "" Then
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleExclusionLimitation
                            lsError.Message = lsTableDocuments
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("AddLimitationsExclusionsToTable Error B " & gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers))
                            End If
                            Return lsError
                        End If

                        ' The row is appended before its photos are processed. This order is
                        ' required because the photos need this row's key, which is read next.
                        If lsUpdateType = "ADDNEW" Then
                            If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                                Return lsError
                            End If
                        Else

                        End If
                        ' Reads this row's own key from the lsLinkTableFieldMany column so the
                        ' photos can point back to it. If the column is missing or its value does
                        ' not convert to Integer, the key stays -1 and the photos are linked with
                        ' -1.
                        Dim liIdLinkRow As Integer = -1
                        Try
                            liIdLinkRow = drRow.Item(lsLinkTableFieldMany)
                        Catch ex As Exception

                        End Try
                        ' The photo array starts with a single unused element 0 and grows by one
                        ' for each usable photo. This keeps the 1-based layout that
                        ' AddDocumentsToTable expects.
                        Dim liCountDocumentInfo As Integer = 0
                        liCountDocumentInfo = 0
                        Dim lsDocumentInfo(liCountDocumentInfo) As RALVORIA_ApeX_Functions.AdditionalFilesInfo
                        ' Photos without a file name are skipped rather than reported. For
                        ' example, with NrPhoto 3 where only photos 1 and 3 have file names, the
                        ' count becomes 2, slot 1 holds photo 1 and slot 2 holds photo 3.
                        If lsData(liNr).NrPhoto > 0 AndAlso IsNothing(lsData(liNr).PhotoInfo) = False Then
                            ' Any exception while copying is swallowed. Photos gathered before it
                            ' are still passed on, and the rest are dropped without an error code.
                            Try
                                For liTemp = 1 To lsData(liNr).NrPhoto
                                    If IsNothing(lsData(liNr).PhotoInfo(liTemp).Filename) = False AndAlso lsData(liNr).PhotoInfo(liTemp).Filename.Trim <> "" Then
                                        liCountDocumentInfo += 1
                                        ReDim Preserve lsDocumentInfo(liCountDocumentInfo)
                                        lsDocumentInfo(liCountDocumentInfo).ID = lsData(liNr).PhotoInfo(liTemp).ID
                                        lsDocumentInfo(liCountDocumentInfo).IDOrg = lsData(liNr).PhotoInfo(liTemp).IDOrg
                                        lsDocumentInfo(liCountDocumentInfo).Filename = lsData(liNr).PhotoInfo(liTemp).Filename
                                        lsDocumentInfo(liCountDocumentInfo).Description = lsData(liNr).PhotoInfo(liTemp).Description
                                        lsDocumentInfo(liCountDocumentInfo).Type = lsData(liNr).PhotoInfo(liTemp).Type
                                        lsDocumentInfo(liCountDocumentInfo).Concerns = lsData(liNr).PhotoInfo(liTemp).Concerns
                                        lsDocumentInfo(liCountDocumentInfo).ShowInReport = lsData(liNr).PhotoInfo(liTemp).ShowInReport
                                        ' ProjectPhoto is copied only when it is True, which
                                        ' matches how AddDocumentsToTable writes it.
                                        If IsNothing(lsData(liNr).PhotoInfo(liTemp).ProjectPhoto) = False AndAlso lsData(liNr).PhotoInfo(liTemp).ProjectPhoto = True Then
                                            lsDocumentInfo(liCountDocumentInfo).ProjectPhoto = lsData(liNr).PhotoInfo(liTemp).ProjectPhoto
                                        End If

                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                        ' The photos go to the "Photo" table. Their link column is
                        ' lsLinkTableFieldMany, and it is set to this row's key. Because drRow is
                        ' passed ByRef, it can refer to a photo row after this call. The key was
                        ' read beforehand for that reason.
                        If liCountDocumentInfo > 0 Then
                            If AddDocumentsToTable(liCountDocumentInfo, lsDocumentInfo, "Photos", "Photos_id", lsLinkTableFieldMany, liIdLinkRow, "Photo", dsData, dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                                Return lsError
                            End If
                        End If

                    Else
                        ' This branch handles a blank or missing Title on the input item. It uses
                        ' SetText entry 61 and the code NoTitleExclusionLimitation.
                        If gbShowMessage = True Then
                            MsgBox(gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                        End If
                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleExclusionLimitation
                        lsError.Message = lsTableDocuments
                        If gsLogFile <> "" Then
                            gRALVORIAGeneralDll.ToLog("AddLimitationsExclusionsToTable Error B " & gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers))
                        End If
                        Return lsError
                    End If
                Next
            End If
        End If
        ' As in AddDocumentsToTable, success returns lsError as it arrived, with no field reset.
        Return lsError
    End Function

    ''' <summary>
    ''' Adds one row per note or appointment to table lsTableDocuments, linked to its parent through
    ''' lsLinkTableFieldOne. It follows the same 1-based loop, existing-ID handling and
    ''' stop-at-first-error rules as the limitation method, but adds no photos.
    ''' </summary>
    Public Function AddNotesAndAppointmentsToTable(
                            ByVal NrData As Integer,
                            ByVal lsData() As RALVORIA_ApeX_Functions.APRDataStructure_NotesAndAppointments,
                            ByVal lsLinkTable As String,
                            ByVal lsLinkTableFieldMany As String,
                            ByVal lsLinkTableFieldOne As String,
                            ByVal liIndexToConnectTo As Integer,
                            ByVal lsTableDocuments As String,
                            ByRef dsData As DataSet,
                            ByRef dtTable As DataTable,
                            ByRef drRow As DataRow,
                            ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
                            ) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result
        Dim liNr As Integer
        Dim lsUpdateType As String = ""
        Dim lsExistingId As String = ""
        Dim liIdLinkTable As Integer = -1
        Dim bDataLinked As Boolean = True

        If Not IsNothing(NrData) AndAlso NrData > 0 Then
            If Not IsNothing(lsData) Then
                For liNr = 1 To NrData
                    ' A note with no title ends the batch with NoTitleNotesAndAppointments. Items
                    ' before it remain added.
                    If Not IsNothing(lsData(liNr).Title) AndAlso lsData(liNr).Title.Trim <> "" Then
                        lsUpdateType = ""
                        lsExistingId = ""
                        If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                            If Not IsNothing(lsData(liNr).IDOrg) Then lsExistingId = lsData(liNr).IDOrg
                        End If
                        If CreateDatarowOfTable(lsTableDocuments, dsData, dtTable, drRow, Nothing, lsExistingId, lsUpdateType, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                            Return lsError
                        End If
                        Call AddToApexField("ID", lsData(liNr).ID, drRow, 100)
                        Call AddToApexField("Title", lsData(liNr).Title, drRow, 250)
                        ' The dates are written as text with a size argument of 50. They are not
                        ' converted to a date type here.
                        Call AddToApexField("DateAdded", lsData(liNr).DateAdded, drRow, 50)
                        Call AddToApexField("DateSaved", lsData(liNr).DateSaved, drRow, 50)
                        ' Document and Remark are passed without a size argument.
                        Call AddToApexField("Document", lsData(liNr).Document, drRow)
                        Call AddToApexField("Remark", lsData(liNr).Remark, drRow)


                        ' Writes the parent's key into the caller's link column.
                        Call AddToApexFieldinteger(lsLinkTableFieldOne, liIndexToConnectTo, drRow)

                        ' The ID check comes first, so a row missing both ID and Title reports
                        ' NoID.
                        If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments, MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                            lsError.Message = lsTableDocuments
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("AddNotesAndAppointmentsToTable Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments)
                            End If
                            Return lsError
                        End If

                        ' The title check uses the same SetText entry 61 as limitations but its
                        ' own result code.
                        If gRALVORIAGeneralDll.GetDataField("Title", drRow) = "" Then
                            If gbShowMessage = True Then
                                MsgBox(gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                            End If
                            lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleNotesAndAppointments
                            lsError.Message = lsTableDocuments
                            If gsLogFile <> "" Then
                                gRALVORIAGeneralDll.ToLog("AddNotesAndAppointmentsToTable Error B " & gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers))
                            End If
                            Return lsError
                        End If

                        ' Only ADDNEW rows are appended to dtTable.
                        If lsUpdateType = "ADDNEW" Then
                            If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoError Then
                                Return lsError
                            End If
                        Else

                        End If
                        Dim liIdLinkRow As Integer = -1
                        Try
                            liIdLinkRow = drRow.Item(lsLinkTableFieldMany)
                        Catch ex As Exception

                        End Try

                    Else
                        ' This branch handles a blank or missing Title on the input note. The
                        ' batch ends here with NoTitleNotesAndAppointments.
                        If gbShowMessage = True Then
                            MsgBox(gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                        End If
                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoTitleNotesAndAppointments
                        lsError.Message = lsTableDocuments
                        If gsLogFile <> "" Then
                            gRALVORIAGeneralDll.ToLog("AddNotesAndAppointmentsToTable Error B " & gRALVORIAGeneralDll.SetText(61, gsTranslationAPEX(61), gsShowTranslationNumbers))
                        End If
                        Return lsError
                    End If
                Next
            End If
        End If
        ' When every note was processed, or when there was nothing to process, lsError is returned
        ' unchanged from the caller's value.
        Return lsError
    End Function
#End Region

End Module

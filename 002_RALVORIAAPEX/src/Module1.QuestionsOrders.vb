' Copies arrays of extra-question answers and of analysis orders into rows of a DataSet table, one
' row per filled entry, and links each row to a parent record through a given column. Both
' functions follow the same path: take an existing ID only when the global creation mode is
' AddToExisting, get a row from CreateDatarowOfTable, fill its columns with the AddToApexField
' helpers, require a non-empty ID, and append the row only when the creation step reports ADDNEW.
' The first failure stops the loop and returns the shared result object, and rows handled before
' it stay in the table. The module-level settings gsModusCreate, gbShowMessage and gsLogFile
' control how rows are created and how failures are shown and logged.
Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Imports RALVORIA.General
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Partial Module Module1

    ''' <summary>
    ''' Function to add answer extra questions
    ''' </summary>
    ''' <param name="NrData">Integer</param>
    ''' <param name="lsData">Data structure</param>
    ''' <param name="lsLinkTable">Table to link from</param>
    ''' <param name="lsLinkTableFieldMany">Link field</param>
    ''' <param name="lsLinkTableFieldOne">Link field be addded</param>
    ''' <param name="liIndexToConnectTo">Index to connect to</param>
    ''' <param name="lsTableDocuments">Table that connect data to link</param>
    ''' <param name="dsData">Recieve Dataset</param>
    ''' <param name="dtTable">Current Datatable</param>
    ''' <param name="drRow">Current datarow</param>
    ''' <param name="lsError">Error</param>
    ''' <returns>Error</returns>
    ''' <remarks></remarks>
    Public Function AddAnswerExtraQuestionsToTable(ByVal NrData As Integer, ByVal lsData() As RALVORIA_ApeX_Functions.APRDataStructure_AnswerExtraQuestions, ByVal lsLinkTable As String, ByVal lsLinkTableFieldMany As String, ByVal lsLinkTableFieldOne As String, ByVal liIndexToConnectTo As Integer, ByVal lsTableDocuments As String, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result

        ' lsCommand and lsIDOrg are cleared at the start of every pass, so a command or original
        ' ID from one entry cannot carry over to the next.
        Dim lsCommand As String = ""
        Dim lsIDOrg As String = ""
        Dim liReturnIndex As Integer = -1
        Dim lbOk As Boolean = True

        ' With a count of zero or less, or no array, the loop is skipped and lsError comes back
        ' exactly as the caller passed it.
        If Not IsNothing(NrData) AndAlso NrData > 0 AndAlso Not IsNothing(lsData) Then
            ' The array is read from index 1 to NrData, so index 0 is never used. NrData must not
            ' exceed the upper bound of lsData, or the indexing throws.
            For lnr = 1 To NrData
                ' An entry whose Question is Nothing, empty or only spaces produces no row; for
                ' example, a count of 3 with a blank second entry gives two rows.
                If Not IsNothing(lsData(lnr).Question) AndAlso lsData(lnr).Question.Trim <> "" Then
                    lsCommand = ""
                    lsIDOrg = ""
                    ' The stored original ID is passed on only in AddToExisting mode. In any other
                    ' mode lsIDOrg stays empty for CreateDatarowOfTable.
                    If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                        If Not IsNothing(lsData(lnr).IDOrg) Then
                            lsIDOrg = lsData(lnr).IDOrg
                        End If
                    End If
                    ' CreateDatarowOfTable supplies drRow and fills lsCommand. Any result other
                    ' than OK ends the whole function at once, and entries after this one are not
                    ' processed.
                    If CreateDatarowOfTable(lsTableDocuments, dsData, dtTable, drRow, Nothing, lsIDOrg, lsCommand, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                        Return lsError
                    End If

                    ' Fields given a number pass that value to AddToApexField as a limit for the
                    ' column. Answer, Question and DescriptionOfLocation are passed without one.
                    AddToApexField("ID", lsData(lnr).ID, drRow, 100)
                    AddToApexField("NameOfVariable", lsData(lnr).NameOfVariable, drRow, 250)
                    AddToApexField("Answer", lsData(lnr).Answer, drRow)
                    AddToApexField("AdditionalResearch", lsData(lnr).AdditionalResearch, drRow, 20)
                    AddToApexField("TypeOfQuestion", lsData(lnr).TypeOfQuestion, drRow, 20)
                    AddToApexField("Question", lsData(lnr).Question, drRow)
                    AddToApexField("Available", lsData(lnr).Available, drRow, 20)
                    AddToApexField("DescriptionOfLocation", lsData(lnr).DescriptionOfLocation, drRow)
                    ' Writes the parent index into the link column, which ties every row from this
                    ' call to the same parent record.
                    AddToApexFieldinteger(lsLinkTableFieldOne, liIndexToConnectTo, drRow)

                    ' The ID is read back from the row rather than from the input, so the check
                    ' covers whatever value actually landed in the row. It runs before the append,
                    ' so a new row without an ID never reaches dtTable.
                    If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then

                        If gbShowMessage Then
                            MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments, MsgBoxStyle.Information, gsSoftwareName)
                        End If

                        ' The failure is reported through the shared result: code NoID and the
                        ' table name as the message, with the message box and log entry depending
                        ' on the global switches.
                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                        lsError.Message = lsTableDocuments
                        If gsLogFile <> "" Then
                            gRALVORIAGeneralDll.ToLog("AddAnswerExtraQuestionsToTable Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments)
                        End If
                        Return lsError
                    End If
                    ' Only rows the creation step marks as ADDNEW are appended to dtTable. Any
                    ' other command value leaves the row out of this append, as for a row already
                    ' held by the table.
                    If lsCommand = "ADDNEW" Then
                        If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                            Return lsError
                        End If
                    End If

                    Dim lsIDMany As Integer = -1
                    Try
                        ' With Option Strict Off, the column value is converted to Integer at
                        ' runtime. A missing column or a value that cannot be converted is
                        ' swallowed here and leaves -1.
                        lsIDMany = drRow(lsLinkTableFieldMany)
                    Catch ex As Exception

                    End Try

                    '------------------------------------------------------------------------------------------------
                Else
                End If
            Next lnr
        End If

        ' Returns the same result object the caller passed in, as updated by the helper calls
        ' above.
        Return lsError

    End Function

    ''' <summary>
    ''' Function to add analysis orders of analytical results to table
    ''' </summary>
    ''' <param name="NrData">Integer</param>
    ''' <param name="lsData">Data structure</param>
    ''' <param name="lsLinkTable">Table to link from</param>
    ''' <param name="lsLinkTableFieldMany">Link field</param>
    ''' <param name="lsLinkTableFieldOne">Link field be addded</param>
    ''' <param name="liIndexToConnectTo">Index to connect to</param>
    ''' <param name="lsTableDocuments">Table that connect data to link</param>
    ''' <param name="dsData">Recieve Dataset</param>
    ''' <param name="dtTable">Current Datatable</param>
    ''' <param name="drRow">Current datarow</param>
    ''' <param name="lsError">Error</param>
    ''' <returns>Error</returns>
    ''' <remarks></remarks>
    Public Function AddAnalysisOrdersToTable(ByVal NrData As Integer, ByVal lsData() As RALVORIA_ApeX_Functions.APRDataStructure_AnalysisOrders, ByVal lsLinkTable As String, ByVal lsLinkTableFieldMany As String, ByVal lsLinkTableFieldOne As String, ByVal liIndexToConnectTo As Integer, ByVal lsTableDocuments As String, ByRef dsData As DataSet, ByRef dtTable As DataTable, ByRef drRow As DataRow, ByRef lsError As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result

        Dim lsCommand As String = ""
        Dim lsIDOrg As String = ""
        Dim liReturnIndex As Integer = -1
        Dim lbOk As Boolean = True

        If Not IsNothing(NrData) AndAlso NrData > 0 AndAlso Not IsNothing(lsData) Then
            For lnr = 1 To NrData
                ' Orders are skipped when DateOrder is Nothing or blank, so the order date, not
                ' the ID, decides whether an entry becomes a row.
                If Not IsNothing(lsData(lnr).DateOrder) AndAlso lsData(lnr).DateOrder.Trim <> "" Then

                    lsCommand = ""
                    lsIDOrg = ""

                    If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
                        If Not IsNothing(lsData(lnr).IDOrg) Then
                            lsIDOrg = lsData(lnr).IDOrg
                        End If
                    End If

                    ' The failure handling matches the question function: any non-OK result stops
                    ' processing, and drRow keeps the last row that was obtained.
                    If CreateDatarowOfTable(lsTableDocuments, dsData, dtTable, drRow, Nothing, lsIDOrg, lsCommand, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                        Return lsError
                    End If

                    AddToApexField("ID", lsData(lnr).ID, drRow, 100)
                    AddToApexField("DateOrder", lsData(lnr).DateOrder, drRow, 50)
                    AddToApexField("Status", lsData(lnr).Status, drRow, 50)
                    AddToApexField("IDOrder", lsData(lnr).IDOrder, drRow, 50)

                    AddToApexField("ClientCode", lsData(lnr).ClientCode, drRow, 50)

                    ' The sample lists, FileName and SamplesInOrderRaw are passed without a limit,
                    ' while the short identifying fields are passed with 50.
                    AddToApexField("SamplesInOrder", lsData(lnr).SamplesInOrder, drRow)

                    AddToApexField("IDSamplesInOrder", lsData(lnr).IDSamplesInOrder, drRow)

                    AddToApexField("FileName", lsData(lnr).FileName, drRow)
                    AddToApexField("Laboratory", lsData(lnr).Laboratory, drRow, 255)

                    ' Sent goes through the Boolean helper, not the string one.
                    AddToApexFieldBoolean("Sent", lsData(lnr).Sent, drRow)

                    AddToApexField("SamplesInOrderRaw", lsData(lnr).SamplesInOrderRaw, drRow)

                    ' Every order row gets the same parent index, so all orders from one call link
                    ' to a single parent.
                    AddToApexFieldinteger(lsLinkTableFieldOne, liIndexToConnectTo, drRow)

                    If gRALVORIAGeneralDll.GetDataField("ID", drRow) = "" Then

                        If gbShowMessage Then
                            MsgBox(gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments, MsgBoxStyle.Information, gsSoftwareName)
                        End If

                        lsError.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NoID
                        lsError.Message = lsTableDocuments
                        If gsLogFile <> "" Then
                            gRALVORIAGeneralDll.ToLog("AddAnalysisOrdersToTable Error ID " & gRALVORIAGeneralDll.SetText(92, gsTranslationAPEX(92), gsShowTranslationNumbers) & " " & lsTableDocuments)
                        End If
                        Return lsError
                    End If

                    ' As with the questions, the append happens only after the ID check passes and
                    ' only for rows marked ADDNEW.
                    If lsCommand = "ADDNEW" Then
                        If AddDatarowToTable(dtTable, drRow, lsError).Code <> RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK Then
                            Return lsError
                        End If

                    End If

                    Dim lsIDMany As Integer = -1
                    Try
                        lsIDMany = drRow(lsLinkTableFieldMany)
                    Catch ex As Exception

                    End Try

                    '------------------------------------------------------------------------------------------------

                Else
                End If
            Next lnr
        End If

        ' With no failure, the caller's result object is returned as it stands after the helper
        ' calls.
        Return lsError

    End Function


End Module

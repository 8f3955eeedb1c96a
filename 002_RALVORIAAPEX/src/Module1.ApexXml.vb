' Builds an Apex XML file from in-memory APR data structures, using an XSD schema loaded into a
' DataSet. CreateApexXMLFromAPRFileSub checks activation and inputs, then prepares the target file
' by moving or copying any existing one to a backup. It loads the schema and, when adding to an
' existing file, that file's current data, and passes the DataSet to a fixed sequence of table
' fillers. Last, it writes the DataSet out and stamps the root element with a version taken from
' the XSD file name. The create mode is kept in the shared gsModusCreate, which AddToApexField
' reads to decide whether a Nothing value may leave existing data in place. The AddToApexField
' helpers write single values into a DataRow and swallow any failure.
Imports System.Globalization
Imports System.Xml

Partial Module Module1

    ''' <summary>
    ''' The result starts as OK with an empty Message, and each failing step overwrites Code and
    ''' returns at once. Message then holds translated text or the exception text. The body runs in
    ''' a Do loop that normally executes once. Only the branch where the user agrees to replace an
    ''' existing file that did not load goes round again, now in CreateNew mode.
    ''' </summary>
    Public Function CreateApexXMLFromAPRFileSub(ByVal lsFileToCreate As String, ByVal lsXSDFile As String, ByVal ModeCreate As RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate, ByVal lsAPRDataProject As RALVORIA_ApeX_Functions.APRDataStructure_Project, ByVal lsAPRDataLocation As RALVORIA_ApeX_Functions.APRDataStructure_Location, ByVal lsAPRDataOwner As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData, ByVal NrPreviousInventories As Integer, ByVal lsAPRDataPrevInventories() As RALVORIA_ApeX_Functions.APRDataStructure_PreviousInventory, ByVal lsAPRDataInventory As RALVORIA_ApeX_Functions.APRDataStructure_Inventory, ByVal lsAPRDataVerificationOfRemoval As RALVORIA_ApeX_Functions.APRDataStructure_VerificationOfRemoval, ByVal lsAPRDataOrder As RALVORIA_ApeX_Functions.APRDataStructure_OrderInformation, ByVal lsAPRDataClient As RALVORIA_ApeX_Functions.APRDataStructure_CompanyData, ByVal APRDataDeskresearch As RALVORIA_ApeX_Functions.APRDataStructure_Deskresearch, ByVal NrDeskResearchSources As Integer, ByVal APRDataDeskResearchSources() As RALVORIA_ApeX_Functions.APRDataStructure_DeskResearchSources, ByVal NrInterviews As Integer, ByVal APRDataInterviews() As RALVORIA_ApeX_Functions.APRDataStructure_Interviews, ByVal liNrSubLocation As Integer, ByVal lsAPRDataSubLocation() As RALVORIA_ApeX_Functions.APRDataStructure_SubLocation) As RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_Result

        ' Description: Create Apex File

        Dim myDataColumn As DataColumn
        Dim myDataTable As DataTable
        Dim myDataRow As DataRow

        ' Set only when the user agrees to replace an existing file that did not load against the
        ' XSD; it turns the final OK into OKNewFileCreated.
        Dim lbNewFileCreated As Boolean

        lbNewFileCreated = False

        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Start (RALVORIA.APEX.DLL)")

        Dim liTemp As Integer
        Dim lsPath As String

        Dim lsBackupFileNamePart As String
        Dim lsXMLFileActualPart As String

        Dim lsTemp As String

        CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OK
        CreateApexXMLFromAPRFileSub.Message = ""

        ' Set before any check so that AddToApexField, called from the table fillers, sees the
        ' mode; it is set again wherever ModeCreate changes below.
        gsModusCreate = ModeCreate

        ' No file work happens without activation; on this path Message stays empty, unlike the
        ' other input checks.
        If Not gbActivation Then

            CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.NotActivated
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(1143, gsTranslationAPEX(1143), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error C Activation not correct")
            Exit Function

        End If

        '________________________________________________________
        If IsNothing(lsXSDFile) OrElse lsXSDFile = "" OrElse System.IO.File.Exists(lsXSDFile) = False Then

            CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XSDNotCorrect
            CreateApexXMLFromAPRFileSub.Message = gRALVORIAGeneralDll.SetText(37, gsTranslationAPEX(37), gsShowTranslationNumbers)
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(37, gsTranslationAPEX(37), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error D " & gRALVORIAGeneralDll.SetText(37, gsTranslationAPEX(37), gsShowTranslationNumbers))
            Exit Function

        End If

        '___________________________________________________________
        If IsNothing(lsFileToCreate) OrElse lsFileToCreate = "" Then

            CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLFileNotCorrect
            CreateApexXMLFromAPRFileSub.Message = gRALVORIAGeneralDll.SetText(38, gsTranslationAPEX(38), gsShowTranslationNumbers)
            If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(38, gsTranslationAPEX(38), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error E " & gRALVORIAGeneralDll.SetText(38, gsTranslationAPEX(38), gsShowTranslationNumbers))
            Exit Function

        End If

        '________________________________________________________
        Dim lsFileXSD As System.IO.FileStream
        Dim lsXSDFileName As String
        Dim lbCreateOrder As Boolean
        Dim lsTableNameNeeded As String

        Dim lsSample As String

        Dim liValidity As Integer

        lsPath = ""
        Try
            ' Creates the target's folder when it is missing. A path without a backslash makes
            ' Substring throw, and every error here is ignored, so the later create or open step
            ' reports any real problem.
            lsPath = gRALVORIAGeneralDll.ProperPath(lsFileToCreate.Substring(0, lsFileToCreate.LastIndexOf("\")))
            If Not System.IO.Directory.Exists(lsPath) Then System.IO.Directory.CreateDirectory(lsPath)
        Catch ex As Exception
        End Try

        '________________________________________________________
        If ModeCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then

            ' An AddToExisting request for a file that does not exist is turned into CreateNew, so
            ' the caller gets OK rather than an error.
            If System.IO.File.Exists(lsFileToCreate) = False Then
                ModeCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.CreateNew
                gsModusCreate = ModeCreate
            End If

        End If


        ' Each pass prepares the target file for the current ModeCreate and then builds a new
        ' DataSet from the XSD, so a second pass starts from the schema with no rows.
        Do

            If ModeCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.CreateNew Then

                ' An existing target is moved away, not overwritten. The backup name drops the
                ' last four characters, so it expects a dot and a three-letter extension:
                ' Dir\site.xml becomes Dir\site.Backup_ followed by a yyyyMMddHHmmss stamp.
                If System.IO.File.Exists(lsFileToCreate) = True Then ' now exists

                    ' Move this file

                    lsBackupFileNamePart = lsFileToCreate.Substring(0, lsFileToCreate.Length - 4) & ".Backup_" & Format(Now, "yyyyMMddHHmmss")

                    If lsBackupFileNamePart.LastIndexOf("\") > -1 Then

                        ' When a folder named Backup already exists beside the file, the backup
                        ' goes there instead. That folder is never created here.
                        lsTemp = gRALVORIAGeneralDll.ProperPath(lsBackupFileNamePart.Substring(0, lsBackupFileNamePart.LastIndexOf("\"))) & "Backup\"
                        If System.IO.Directory.Exists(lsTemp) Then lsBackupFileNamePart = lsTemp & lsBackupFileNamePart.Substring(lsBackupFileNamePart.LastIndexOf("\") + 1)

                    End If


                    Try
                        System.IO.File.Move(lsFileToCreate, lsBackupFileNamePart)
                    Catch ex As Exception

                        CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.ExistingXMLFileCouldNotBeMoved
                        CreateApexXMLFromAPRFileSub.Message = ex.Message

                        If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(39, gsTranslationAPEX(39), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error F " & gRALVORIAGeneralDll.SetText(39, gsTranslationAPEX(39), gsShowTranslationNumbers))

                        Exit Function

                    End Try

                End If

                '___________________________________
                ' create new Xml file (empty)

                Dim lsFileXML As System.IO.FileStream
                Dim lsXMLFileName As System.IO.StreamReader

                Try
                    ' Creating, closing and deleting an empty file only proves that the target can
                    ' be written; the real content is written later by XmlWriter.
                    lsFileXML = New System.IO.FileStream(lsFileToCreate, IO.FileMode.Create)
                    lsXMLFileName = New System.IO.StreamReader(lsFileXML, System.Text.Encoding.Default)
                    lsXMLFileName.Close()
                    lsFileXML.Close()
                    System.IO.File.Delete(lsFileToCreate)
                Catch ex As Exception

                    CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLFileCouldNotBeCreated
                    CreateApexXMLFromAPRFileSub.Message = ex.Message

                    If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(40, gsTranslationAPEX(40), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error G, FileToCreate=" & lsFileToCreate)

                    Exit Function

                End Try

            ElseIf ModeCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then

                ' gets passed for lsFileToCreate either by a function (and passes this to this function as lsFileToCreate), either by a command to disk with lsFileToCreate

                ' must exist if AdddToExisting is required
                If System.IO.File.Exists(lsFileToCreate) = True Then

                    ' does exist lsfileTocreate

                    ' Save this file as BackUp

                    lsBackupFileNamePart = lsFileToCreate.Substring(0, lsFileToCreate.Length - 4) & ".Backup_" & Format(Now, "yyyyMMddHHmmss")

                    Try
                        ' In AddToExisting mode the original stays in place and a timestamped copy
                        ' is made beside it, without the Backup folder lookup used for CreateNew.
                        ' File.Copy fails if a backup with the same second-precision name already
                        ' exists.
                        System.IO.File.Copy(lsFileToCreate, lsBackupFileNamePart)
                    Catch ex As Exception
                        CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.ExistingXMLFileCouldNoBackupPossible
                        CreateApexXMLFromAPRFileSub.Message = ex.Message
                        If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(51, gsTranslationAPEX(51), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error K " & gRALVORIAGeneralDll.SetText(51, gsTranslationAPEX(51), gsShowTranslationNumbers))
                        Exit Function
                    End Try

                End If

                '___________________________________
                ' open xml file

                Dim lsFileXML As System.IO.FileStream
                Dim lsXMLFileName As System.IO.StreamReader

                Try
                    ' Opening and closing the file checks that it can be opened before any schema
                    ' work; FileMode.Open throws if the file is missing.
                    lsFileXML = New System.IO.FileStream(lsFileToCreate, IO.FileMode.Open)
                    lsXMLFileName = New System.IO.StreamReader(lsFileXML, System.Text.Encoding.Default)
                    lsXMLFileName.Close()
                    lsFileXML.Close()
                Catch ex As Exception
                    CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLFileCouldNotBeOpened
                    If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(41, gsTranslationAPEX(41), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error H, FileToCreate=" & lsFileToCreate)
                    Exit Function
                End Try

            End If

            '______________________________________________________________________________________________________

            lsXMLFileActualPart = lsFileToCreate
            Try
                ' Only the bare file names are kept, for messages; file access still uses the full
                ' paths.
                lsXMLFileActualPart = lsFileToCreate.Substring(lsFileToCreate.LastIndexOf("\") + 1)
            Catch ex As Exception
            End Try

            lsXSDFileName = lsXSDFile
            Try
                lsXSDFileName = lsXSDFile.Substring(lsXSDFile.LastIndexOf("\") + 1)
            Catch ex As Exception
            End Try

            Dim lsDataSet As New DataSet()
            ' The DataSet uses the current culture for its culture-sensitive comparisons and
            ' conversions.
            lsDataSet.Locale = CultureInfo.CurrentCulture

            Try

                ' The XSD is opened read-only. The tables and columns it defines are the only ones
                ' the fillers below can write to.
                lsFileXSD = New System.IO.FileStream(lsXSDFile, IO.FileMode.Open, System.IO.FileAccess.Read)

            Catch ex As Exception

                If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(30, gsTranslationAPEX(30), gsShowTranslationNumbers) & " '" & lsXSDFileName & "' " & gRALVORIAGeneralDll.SetText(31, gsTranslationAPEX(31), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XSDCouldNotBeOpened
                CreateApexXMLFromAPRFileSub.Message = ex.Message

                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error I " & ex.Message)
                Exit Function

            End Try


            ' Open XmlTextReader
            Dim lsReader As System.Xml.XmlTextReader
            Try
                lsReader = New XmlTextReader(lsFileXSD)
                ' Create DataSet
                lsDataSet.ReadXmlSchema(lsReader)
            Catch ex As Exception

                If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(30, gsTranslationAPEX(30), gsShowTranslationNumbers) & " '" & lsXSDFileName & "' " & gRALVORIAGeneralDll.SetText(32, gsTranslationAPEX(32), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XSDNotCorrect
                CreateApexXMLFromAPRFileSub.Message = ex.Message
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error J " & ex.Message)
                ' On a schema failure both the reader and the stream are closed before leaving.
                If Not IsNothing(lsReader) Then lsReader.Close()
                lsFileXSD.Close()
                Exit Function

            End Try

            ' Close the XmlTextReader
            Try
                ' Errors while closing are ignored, because the schema is already in the DataSet.
                lsReader.Close()
                lsFileXSD.Close()
            Catch ex As Exception
            End Try



            ' Only in AddToExisting mode is the current file loaded, so its rows are in the
            ' DataSet and are written out again together with the new data.
            If ModeCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then

                Dim lsFile As System.IO.FileStream
                Dim lsReaderXMLFile As System.Xml.XmlTextReader

                Try
                    ' The existing file is opened a second time and can still fail, for example if
                    ' another process has locked it. Message then holds the exception text.
                    lsFile = New System.IO.FileStream(lsFileToCreate, IO.FileMode.Open)
                Catch ex As Exception
                    ' Provide the user with error message
                    If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & lsXMLFileActualPart & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)

                    CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeOpened
                    CreateApexXMLFromAPRFileSub.Message = ex.Message

                    Exit Function
                End Try

                ' Open XmlTextReader
                lsReaderXMLFile = New XmlTextReader(lsFile)
                ' With XmlResolver set to Nothing the reader does not fetch external resources,
                ' such as a DTD, that the existing file refers to.
                lsReaderXMLFile.XmlResolver = Nothing

                Try

                    ' Load XML file into our DataSet.
                    Try
                        lsDataSet.ReadXml(lsReaderXMLFile)
                    Catch ex As Exception

                        ' This question is asked even when gbShowMessage is off. No keeps the file
                        ' and returns XMLCouldNotBeOpenedWithXSDDefinition. Yes switches to
                        ' CreateNew and restarts the loop, where the unreadable file is moved to a
                        ' backup and a new one is built.
                        If MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & lsXMLFileActualPart & "' " & gRALVORIAGeneralDll.SetText(52, gsTranslationAPEX(52), gsShowTranslationNumbers), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwareName) = MsgBoxResult.No Then
                            CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeOpenedWithXSDDefinition
                            CreateApexXMLFromAPRFileSub.Message = ex.Message
                            Exit Function

                        Else
                            ModeCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.CreateNew
                            gsModusCreate = ModeCreate
                            lbNewFileCreated = True
                            Continue Do

                        End If

                    End Try

                Finally
                    ' Finally also runs when Continue Do leaves the block, so the file is released
                    ' before the next pass tries to move it.
                    lsReaderXMLFile.Close()
                    lsFile.Close()
                End Try


            End If

            ' To see exceptions, wrap in try/finally and call EndLoadData
            Try
                ' EndLoadData is called on each table, and any exception it raises, such as a
                ' constraint violation, is discarded.
                For Each lsTable In lsDataSet.Tables
                    Try
                        lsTable.EndLoadData()
                    Catch ex As Exception
                    End Try
                Next
            Finally
            End Try

            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________

            ' Fill Project

            If CreateApexXmlTableProject(lsAPRDataProject, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub).Code <> 0 Then Exit Function

            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________

            ' Fill Location

            Dim liLocationRecordNo As Integer

            ' Every filler gets the same DataSet and this function's own result, and a non-zero
            ' Code from a filler ends this function. The Location filler also returns
            ' liLocationRecordNo, which each later filler receives.
            If CreateApexXmlTableLocation(lsAPRDataLocation, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________

            ' Fill Owner Company (table Location step 2)

            If Not IsNothing(lsAPRDataOwner.Name) AndAlso lsAPRDataOwner.Name <> "" Then

                ' Owner data is written only when the owner has a non-empty name.
                If CreateApexXmlTableOwnerLocation(lsAPRDataOwner, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

            End If

            ' Previous inventories are written only when the count is positive and the array is
            ' not Nothing.
            If Not IsNothing(NrPreviousInventories) AndAlso NrPreviousInventories > 0 AndAlso Not IsNothing(lsAPRDataPrevInventories) Then

                If CreateApexXmlTablePrevInventoriesLocation(NrPreviousInventories, lsAPRDataPrevInventories, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

            End If


            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________

            lbCreateOrder = False

            ' The inventory, order, client, desk research and sampling tables are filled together
            ' or not at all. A VerificationOfRemoval project needs both the inventory and the
            ' verification structures. Any other project type needs an inventory with a non-empty
            ' TypeOfInventory.
            If gsModeProjectTypeApex = RALVORIA_ApeX_Functions.TypeOfASBProject.VerificationOfRemoval Then
                If Not IsNothing(lsAPRDataInventory) AndAlso Not IsNothing(lsAPRDataVerificationOfRemoval) Then lbCreateOrder = True
            Else
                If Not IsNothing(lsAPRDataInventory) AndAlso Not IsNothing(lsAPRDataInventory.TypeOfInventory) AndAlso lsAPRDataInventory.TypeOfInventory <> "" Then lbCreateOrder = True
            End If

            If lbCreateOrder = True Then ' we will treat only the findings on hand here

                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________

                ' Fill TankingInstallation

                If CreateApexXmlTableInventory(lsAPRDataInventory, lsAPRDataVerificationOfRemoval, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________


                ' Fill OrderInformation

                If Not IsNothing(lsAPRDataOrder) AndAlso Not IsNothing(lsAPRDataOrder.OrderDescription) AndAlso lsAPRDataOrder.OrderDescription.ToString <> "" Then
                    ' Order information is skipped when its description is Nothing or empty; the
                    ' inventory has already been written either way.
                    If CreateApexXmlTableOrderInformation(lsAPRDataOrder, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

                End If

                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________

                ' Fill Client (table Inventory)

                '_______________________________________________________________________________________________________________
                If Not IsNothing(lsAPRDataClient) AndAlso Not IsNothing(lsAPRDataClient.Name) AndAlso lsAPRDataClient.Name.ToString <> "" Then

                    ' Client data is written only when the client has a non-empty name.
                    If CreateApexXmlTableClientInventory(lsAPRDataClient, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

                    '_______________________________________________________________________________________________________________
                    '_______________________________________________________________________________________________________________
                    '_______________________________________________________________________________________________________________

                    ' Fill DeskResearch (table Client)

                End If

                ' Desk research and sampling run whenever this block runs, whether or not a client
                ' was written. Empty counts or arrays are passed on to those fillers unchanged.
                If CreateApexXmlTableDeskresearch(APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources, NrInterviews, APRDataInterviews, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________
                '_______________________________________________________________________________________________________________

                ' Fill Sampling

                If CreateApexXmlTableSublocationSources(liNrSubLocation, lsAPRDataSubLocation, lsDataSet, myDataTable, myDataRow, CreateApexXMLFromAPRFileSub, liLocationRecordNo).Code <> 0 Then Exit Function

            End If

            '_____________________________________________________________________________________________________________
            ' write to XML
            Try
                ' Lines end in CR LF on every platform, as the version stamp below splits on them.
                Using loXmlWriter As XmlWriter = XmlWriter.Create(lsFileToCreate, New XmlWriterSettings With {.Indent = True, .NewLineChars = vbCrLf})
                    ' WriteXml writes the whole DataSet, including any rows loaded from an
                    ' existing file, and replaces the file's contents.
                    lsDataSet.WriteXml(loXmlWriter)
                End Using
            Catch ex As Exception

                If gbShowMessage = True Then MsgBox(gRALVORIAGeneralDll.SetText(116, gsTranslationAPEX(116), gsShowTranslationNumbers) & " '" & lsFileToCreate & "' " & gRALVORIAGeneralDll.SetText(117, gsTranslationAPEX(117), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeCreated
                CreateApexXMLFromAPRFileSub.Message = gRALVORIAGeneralDll.SetText(116, gsTranslationAPEX(116), gsShowTranslationNumbers) & " '" & lsFileToCreate & "' " & gRALVORIAGeneralDll.SetText(117, gsTranslationAPEX(117), gsShowTranslationNumbers) & vbNewLine & ex.Message

                Exit Function

            End Try

            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________

            lsSample = lsXSDFile.Substring(lsXSDFile.LastIndexOf("_") + 1)
            ' The version is the part of the XSD path between its last underscore and its last
            ' dot: Dir\apex_v3.xsd gives v3.
            lsSample = lsSample.Substring(0, lsSample.LastIndexOf("."))

            liTemp = 0
            Dim lsaLine(0) As String

            Try

                Dim lsFileXML As System.IO.FileStream = New System.IO.FileStream(lsFileToCreate, IO.FileMode.Open)
                Dim lsXMLFileName As System.IO.StreamReader = New System.IO.StreamReader(lsFileXML, System.Text.Encoding.Default)

                ' The text is split on CR LF, the same NewLineChars given to the writer, so each
                ' element line is a separate entry.
                lsaLine = Split(lsXMLFileName.ReadToEnd(), vbNewLine)
                lsXMLFileName.Close()
                lsFileXML.Close()

                If lsaLine.Length > 0 Then

                    Dim lswXMLAnswer As System.IO.StreamWriter
                    'Add here the sample to lsaLine-------------------------------
                    For liSample As Integer = 0 To lsaLine.Length - 1

                        ' Only the first line whose trimmed, lower-cased text begins with an
                        ' opening apex tag is changed, normally the root element.
                        If lsaLine(liSample).ToLower.Trim.StartsWith("<apex") Then

                            lsTemp = lsaLine(liSample)

                            ' Dropping the last character removes the closing bracket of the tag.
                            ' The attribute and a new bracket are then added, so the tag ends with
                            ' VersionXSD="v3" just before its bracket.
                            lsTemp = lsTemp.Substring(0, lsTemp.Length - 1)

                            lsTemp += " VersionXSD=""" & lsSample.Replace("_", ".") & """"

                            lsTemp += ">"

                            lsaLine(liSample) = lsTemp

                            Exit For

                        End If

                    Next

                    '-----------------------------------------------------


                    System.IO.File.Delete(lsFileToCreate)
                    ' liTemp = 2 marks that the written XML has now been deleted. Any failure from
                    ' here on loses the file and is reported as XMLCouldNotBeCreated.
                    liTemp = 2

                    ' CreateNew throws if a file already exists at the path, and that failure
                    ' takes the liTemp = 2 error path.
                    lsFileXML = New System.IO.FileStream(lsFileToCreate, IO.FileMode.CreateNew)
                    lswXMLAnswer = New System.IO.StreamWriter(lsFileXML, System.Text.Encoding.Default)
                    ' Lines are written back with CR LF, so the stamped file keeps the writer's
                    ' line endings.
                    lswXMLAnswer.NewLine = vbCrLf

                    For liSample As Integer = 0 To lsaLine.Length - 1
                        lswXMLAnswer.WriteLine(lsaLine(liSample))
                    Next

                    lswXMLAnswer.Close()
                    lsFileXML.Close()

                End If


            Catch ex As Exception
                ' A failure before the written XML is deleted only sets liTemp. The written XML
                ' stays and the result code is not changed.
                If liTemp = 2 Then
                    CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeCreated
                    CreateApexXMLFromAPRFileSub.Message = ex.Message
                    Exit Function
                End If
                liTemp = 1
            End Try

            If liTemp = 1 Or lsaLine.Length < 1 Or Not System.IO.File.Exists(lsFileToCreate) Then
            End If

            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________
            '_______________________________________________________________________________________________________________

            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub End")

            ' OKNewFileCreated replaces OK only after a full pass that followed the user's Yes to
            ' replacing the unreadable file.
            If lbNewFileCreated = True Then CreateApexXMLFromAPRFileSub.Code = RALVORIA_ApeX_Functions.CreateApexXMLFromDataFile_ResultCode.OKNewFileCreated

            ' Exit Function ends the loop; Continue Do is the only way to a second pass.
            Exit Function

        Loop

    End Function

    ''' <summary>
    ''' Writes one text value into a column of drRow, after applying the length limit or the ##
    ''' conversion, and follows the create mode for Nothing values. Any exception, such as a
    ''' DataField not defined in the schema, is swallowed.
    ''' </summary>
    Public Sub AddToApexField(ByVal DataField As String, ByVal Data As String, ByRef drRow As DataRow, Optional ByVal liLength As Integer = -1, Optional ByVal DoNotWriteIfEmpty As Boolean = False)

        Dim lodatacolumn As New DataColumn(Data)

        ' With a positive liLength, longer text is cut and then trimmed, so the result can be
        ' shorter than the limit: "ab cd" with a limit of 3 becomes "ab".
        If liLength > 0 And Not IsNothing(Data) Then

            If Data.Length > liLength Then Data = Data.Substring(0, liLength).Trim

        End If

        ' With the default liLength of -1, each ## in non-Nothing text becomes a line break, so
        ' "a##b" is stored on two lines. With a liLength of 0 or below -1 the text is kept as it
        ' is.
        If liLength = -1 And Not IsNothing(Data) Then

            If Data.Length > liLength Then Data = Data.Replace("##", vbNewLine)

        End If

        Try

            ' In AddToExisting mode a Nothing value leaves alone any field that GetDataField
            ' reports as non-empty, which keeps data loaded from the existing file.
            If gsModusCreate = RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate.AddToExisting AndAlso gRALVORIAGeneralDll.GetDataField(DataField, drRow) <> "" AndAlso IsNothing(Data) Then

                Exit Sub

            Else

                ' Here Nothing and "" both count as empty, so the field is written only for real
                ' text and otherwise keeps its current value.
                If DoNotWriteIfEmpty = True Then

                    If Data <> "" Then
                        If Not IsNothing(Data) Then drRow.Item(DataField) = ""
                        drRow.Item(DataField) = Data
                    End If

                Else

                    ' Otherwise an empty string clears the field and real text replaces it.
                    ' Nothing leaves the field untouched, because VB treats Nothing <> "" as
                    ' False.
                    If Not IsNothing(Data) Then drRow.Item(DataField) = ""
                    If Data <> "" Then drRow.Item(DataField) = Data

                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes an Integer into the named column. A missing column, or a value the column type cannot
    ''' hold, is ignored.
    ''' </summary>
    Public Sub AddToApexFieldinteger(ByVal DataField As String, ByVal Data As Integer, ByRef drRow As DataRow)

        Try
            drRow.Item(DataField) = Data
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes a Boolean into the named column and ignores any failure, such as an unknown column
    ''' name.
    ''' </summary>
    Public Sub AddToApexFieldBoolean(ByVal DataField As String, ByVal Data As Boolean, ByRef drRow As DataRow)

        If IsNothing(Data) Then Data = True

        Try
            drRow.Item(DataField) = Data
        Catch ex As Exception
        End Try

    End Sub

End Module

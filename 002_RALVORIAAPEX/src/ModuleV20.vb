' Builds an XML data file that follows a given XSD schema from the supplied project, complex,
' location, inventory and related structures. It checks activation and both paths, then prepares
' the target file: it backs it up and probes it for writing (new file) or opening (add to
' existing). The schema is loaded into a DataSet, and in add mode the existing file's rows are
' loaded too. The CreateApexXmlTable… helpers then fill that DataSet in a fixed order, sharing the
' DataSet, table and row variables and one result structure. Finally the DataSet is written out
' and reread so a VersionXSD attribute, taken from the XSD file name, can be put on the root
' element.
Imports System.Xml
Imports RALVORIA.Applications
Imports RALVORIA.APEX.RALVORIA_ApeX_Functions

Partial Module ModuleV20
#Region "APeX: V2.0"
    ''' <summary>
    ''' The returned code starts as OK and each failing check replaces it and returns at once. The
    ''' global gsModusCreate is kept equal to ModeCreate wherever the mode changes.
    ''' lsAPRDataSubLocation is read at indexes 1 through liNrSubLocation, so it needs at least
    ''' liNrSubLocation + 1 elements.
    ''' </summary>
    Public Function CreateApexXMLFromAPRFileV20Sub( _
    ByVal lsFileToCreate As String, _
    ByVal lsXSDFile As String, _
    ByVal ModeCreate As CreateApexXMLFromAPRFile_ModeCreate, _
    ByVal lsAPRDataProject As APRDataStructure_Project, _
    ByVal lsAPRDataLocationArray() As APRDataStructure_Location, _
    ByVal lsAPRDataOwner As APRDataStructure_CompanyData, _
    ByVal NrPreviousInventories As Integer, _
    ByVal lsAPRDataPrevInventories() As APRDataStructure_PreviousInventory, _
    ByVal lsAPRDataInventoryX As APRDataStructure_Inventory, _
    ByVal lsAPRDataVerificationOfRemoval As APRDataStructure_VerificationOfRemoval, _
    ByVal lsAPRDataOrder As APRDataStructure_OrderInformation, _
    ByVal lsAPRDataClient As APRDataStructure_CompanyData, _
    ByVal APRDataDeskresearch As APRDataStructure_Deskresearch, _
    ByVal NrDeskResearchSources As Integer, _
    ByVal APRDataDeskResearchSources() As APRDataStructure_DeskResearchSources, _
    ByVal NrInterviews As Integer, _
    ByVal APRDataInterviews() As APRDataStructure_Interviews, _
    ByVal liNrSubLocation As Integer, _
    ByVal lsAPRDataSubLocation() As APRDataStructure_SubLocation, _
    ByVal lsAPRDataComplex As APRDataStructure_Complex, _
    ByVal lsAPRDataSubComplex() As APRDataStructure_SubComplex) _
    As CreateApexXMLFromDataFile_Result
        ' Becomes True only when the user agrees to replace an existing file that would not load
        ' against the schema, and it turns the final OK into OKNewFileCreated.
        Dim lbNewFileCreated As Boolean = False
        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Start (RALVORIA.APEX.DLL)")
        'Backup original file:
        Dim NewBackupFileName As String
        Dim XsdDataSetAPR As DataSet
        Dim XMLFileReader As XmlTextReader
        Dim CreateApexXMLFromAPRFile_Result As CreateApexXMLFromDataFile_Result
        CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.OK
        CreateApexXMLFromAPRFile_Result.Message = ""
        ' Every later change of ModeCreate is copied here as well, so code reading gsModusCreate
        ' sees the mode actually in use, not the one requested.
        gsModusCreate = ModeCreate
        ' Activation is checked before any file is touched, so an unactivated call leaves the disk
        ' unchanged.
        If gbActivation = False Then
            CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.NotActivated
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(1143, gsTranslationAPEX(1143), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error C Activation not correct")
            Return CreateApexXMLFromAPRFile_Result
        End If

        ' OrElse stops at the first true test, so File.Exists is never called on Nothing. A
        ' missing schema file gives the same XSDNotCorrect code as a schema that fails to parse
        ' further down.
        If IsNothing(lsXSDFile) = True OrElse lsXSDFile = "" OrElse System.IO.File.Exists(lsXSDFile) = False Then
            CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XSDNotCorrect
            CreateApexXMLFromAPRFile_Result.Message = gRALVORIAGeneralDll.SetText(37, gsTranslationAPEX(37), gsShowTranslationNumbers)
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(37, gsTranslationAPEX(37), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error D " & gRALVORIAGeneralDll.SetText(37, gsTranslationAPEX(37), gsShowTranslationNumbers))
            Return CreateApexXMLFromAPRFile_Result
        End If
        ' Only emptiness is checked here; whether the target must or must not exist depends on the
        ' mode handled below.
        If IsNothing(lsFileToCreate) = True OrElse lsFileToCreate = "" Then
            CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLFileNotCorrect
            CreateApexXMLFromAPRFile_Result.Message = gRALVORIAGeneralDll.SetText(38, gsTranslationAPEX(38), gsShowTranslationNumbers)
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(38, gsTranslationAPEX(38), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error E " & gRALVORIAGeneralDll.SetText(38, gsTranslationAPEX(38), gsShowTranslationNumbers))
            Return CreateApexXMLFromAPRFile_Result
        End If

        Dim lsProjectDir As String = ""
        Try
            ' The directory is the text before the last backslash. With no backslash, LastIndexOf
            ' gives -1 and Substring throws; the empty catch then skips creating the directory,
            ' and the write probe below reports any real problem.
            lsProjectDir = gRALVORIAGeneralDll.ProperPath(lsFileToCreate.Substring(0, lsFileToCreate.LastIndexOf("\")))
            If IO.Directory.Exists(lsProjectDir) = False Then
                IO.Directory.CreateDirectory(lsProjectDir)
            End If
        Catch ex As Exception
        End Try
        'Test to check if file is writeable if overwrite existing!
        If ModeCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting AndAlso System.IO.File.Exists(lsFileToCreate) = False Then
            ' Asking to add to a file that does not exist quietly becomes a new-file build; the
            ' result stays OK because lbNewFileCreated is not set on this path.
            ModeCreate = CreateApexXMLFromAPRFile_ModeCreate.CreateNew
            gsModusCreate = ModeCreate
        End If

' Reached again by GoTo after the user agrees to replace an unreadable existing file. At that
' point ModeCreate is CreateNew and the file still exists, so it is moved to a backup first.
LBL_RETRY:
        If ModeCreate = CreateApexXMLFromAPRFile_ModeCreate.CreateNew Then
            If System.IO.File.Exists(lsFileToCreate) Then
                ' The last four characters are dropped, assuming a dot and three-letter extension,
                ' and a seconds-precision stamp is added. For example, "C:\P\data.xml" becomes
                ' "C:\P\data.Backup_" followed by a fourteen-digit yyyyMMddHHmmss value.
                NewBackupFileName = lsFileToCreate.Substring(0, lsFileToCreate.Length - 4) & ".Backup_" & Format(Now(), "yyyyMMddHHmmss")
                If NewBackupFileName.LastIndexOf("\") > -1 Then
                    ' The backup goes into a "Backup" folder beside the file only if that folder
                    ' already exists; it is never created here.
                    Dim ProjectDir As String = gRALVORIAGeneralDll.ProperPath(NewBackupFileName.Substring(0, NewBackupFileName.LastIndexOf("\"))) & "Backup\"
                    If IO.Directory.Exists(ProjectDir) Then
                        NewBackupFileName = ProjectDir & NewBackupFileName.Substring(NewBackupFileName.LastIndexOf("\") + 1)
                    End If
                End If
                Try
                    ' A move, not a copy, so the target name is free for the new file. File.Move
                    ' throws if the backup name already exists, for example on a second run within
                    ' the same second, and that returns ExistingXMLFileCouldNotBeMoved.
                    System.IO.File.Move(lsFileToCreate, NewBackupFileName)
                Catch ex As Exception
                    CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.ExistingXMLFileCouldNotBeMoved
                    CreateApexXMLFromAPRFile_Result.Message = ex.Message
                    If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(39, gsTranslationAPEX(39), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error F " & gRALVORIAGeneralDll.SetText(39, gsTranslationAPEX(39), gsShowTranslationNumbers))
                    Return CreateApexXMLFromAPRFile_Result
                End Try
            End If
            Try
                'APR tool should check if XML file already exist.
                Dim aFileStr As New System.IO.FileStream(lsFileToCreate, IO.FileMode.Create)
                Dim rdr As New System.IO.StreamReader(aFileStr, System.Text.Encoding.Default)
                rdr.Close()
                aFileStr.Close()
                System.IO.File.Delete(lsFileToCreate)
            Catch ex As Exception
                CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLFileCouldNotBeCreated
                CreateApexXMLFromAPRFile_Result.Message = ex.Message
                If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(40, gsTranslationAPEX(40), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error G, FileToCreate=" & lsFileToCreate)
                Return CreateApexXMLFromAPRFile_Result
            End Try
        ElseIf ModeCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            ' In add mode the original must stay in place to be read, so it is copied. This backup
            ' always sits beside the file, never in a Backup folder.
            If System.IO.File.Exists(lsFileToCreate) Then
                'Create Backup:
                NewBackupFileName = lsFileToCreate.Substring(0, lsFileToCreate.Length - 4) & ".Backup_" & Format(Now(), "yyyyMMddHHmmss")
                Try
                    System.IO.File.Copy(lsFileToCreate, NewBackupFileName)
                Catch ex As Exception
                    CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.ExistingXMLFileCouldNoBackupPossible
                    CreateApexXMLFromAPRFile_Result.Message = ex.Message
                    If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(51, gsTranslationAPEX(51), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                    If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error K " & gRALVORIAGeneralDll.SetText(51, gsTranslationAPEX(51), gsShowTranslationNumbers))
                    Return CreateApexXMLFromAPRFile_Result
                End Try
            End If
            Try
                'APR tool should check if XML file already exist.
                Dim aFileStr As New System.IO.FileStream(lsFileToCreate, IO.FileMode.Open)
                Dim rdr As New System.IO.StreamReader(aFileStr, System.Text.Encoding.Default)
                rdr.Close()
                aFileStr.Close()
            Catch ex As Exception
                CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLFileCouldNotBeOpened
                If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(41, gsTranslationAPEX(41), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error H, FileToCreate=" & lsFileToCreate)
                Return CreateApexXMLFromAPRFile_Result
            End Try
        End If
        Dim lsFileShortName As String = lsFileToCreate
        Try
            ' Short names are used only in user messages. With no backslash the index is -1 + 1 =
            ' 0, so the whole path is kept.
            lsFileShortName = lsFileToCreate.Substring(lsFileToCreate.LastIndexOf("\") + 1)
        Catch ex As Exception
        End Try
        Dim lsFileShortNameXSD As String = lsXSDFile
        Try
            lsFileShortNameXSD = lsXSDFile.Substring(lsXSDFile.LastIndexOf("\") + 1)
        Catch ex As Exception
        End Try
        ' A fresh DataSet is made on every pass through here, so rows partly loaded before a GoTo
        ' retry are thrown away.
        XsdDataSetAPR = New DataSet()
        XsdDataSetAPR.Locale = System.Globalization.CultureInfo.CurrentCulture
        Dim XMLStr As System.IO.FileStream
        Try
            XMLStr = New System.IO.FileStream(lsXSDFile, IO.FileMode.Open, IO.FileAccess.Read)
        Catch ex As Exception
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(30, gsTranslationAPEX(30), gsShowTranslationNumbers) & _
            " '" & lsFileShortNameXSD & "' " & _
            gRALVORIAGeneralDll.SetText(31, gsTranslationAPEX(31), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XSDCouldNotBeOpened
            CreateApexXMLFromAPRFile_Result.Message = ex.Message
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error I " & ex.Message)
            Return CreateApexXMLFromAPRFile_Result
        End Try
        Try
            XMLFileReader = New XmlTextReader(XMLStr)
            ' With no resolver the reader does not fetch external resources named in the schema.
            ' ReadXmlSchema builds the tables and relations the helpers fill later.
            XMLFileReader.XmlResolver = Nothing
            XsdDataSetAPR.ReadXmlSchema(XMLFileReader)
        Catch ex As Exception
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(30, gsTranslationAPEX(30), gsShowTranslationNumbers) & _
            " '" & lsFileShortNameXSD & "' " & _
            gRALVORIAGeneralDll.SetText(32, gsTranslationAPEX(32), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XSDNotCorrect
            CreateApexXMLFromAPRFile_Result.Message = ex.Message
            If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error J " & ex.Message)
            ' The schema stream is closed on this failure path before returning, since the normal
            ' close below is skipped.
            XMLStr.Close()
            Return CreateApexXMLFromAPRFile_Result
        End Try
        Try
            XMLFileReader.Close()
            XMLStr.Close()
        Catch ex As Exception
        End Try
        ' In add mode the existing rows are loaded into the schema's tables, so the new rows are
        ' appended and the whole set is written back later.
        If ModeCreate = CreateApexXMLFromAPRFile_ModeCreate.AddToExisting Then
            Dim XMLStreamRead As System.IO.FileStream
            Dim XMLFileReaderRead As XmlTextReader
            Try
                XMLStreamRead = New System.IO.FileStream(lsFileToCreate, IO.FileMode.Open)
            Catch ex As Exception
                If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & _
                " '" & lsFileShortName & "' " & _
                gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
                CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeOpened
                CreateApexXMLFromAPRFile_Result.Message = ex.Message
                Return CreateApexXMLFromAPRFile_Result
            End Try
            XMLFileReaderRead = New XmlTextReader(XMLStreamRead)
            XMLFileReaderRead.XmlResolver = Nothing
            Try
                XsdDataSetAPR.ReadXml(XMLFileReaderRead)
            Catch ex1 As Exception
                ' This question is asked even when gbShowMessage is False, because the user's
                ' answer picks the outcome. No keeps the file and returns an error; Yes rebuilds
                ' the file from scratch.
                If MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & _
                " '" & lsFileShortName & "' " & _
                gRALVORIAGeneralDll.SetText(52, gsTranslationAPEX(52), gsShowTranslationNumbers), MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareName) = vbNo Then
                    CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeOpenedWithXSDDefinition
                    CreateApexXMLFromAPRFile_Result.Message = ex1.Message
                    Return CreateApexXMLFromAPRFile_Result
                Else
                    ModeCreate = CreateApexXMLFromAPRFile_ModeCreate.CreateNew
                    gsModusCreate = ModeCreate
                    lbNewFileCreated = True
                    ' Leaving through GoTo still runs the Finally block, so the reader and stream
                    ' are closed before the retry moves the file to its backup.
                    GoTo LBL_RETRY
                End If
            Finally
                XMLFileReaderRead.Close()
                XMLStreamRead.Close()
            End Try
        End If

        Dim XsdDataTable As DataTable
        ' The tables are used late-bound as Object. Any exception from one table is ignored so the
        ' others still get EndLoadData.
        For Each loTable As Object In XsdDataSetAPR.Tables
            Try
                loTable.EndLoadData()
            Catch ex As Exception
            End Try
        Next

        Dim row As DataRow
        Dim lirownr As Integer
        ' licomplex links the complex step to the subcomplex step. After the location step,
        ' lirownr is read as that location's number, and after the inventory step the inventory's
        ' child tables use it.
        Dim licomplex As Integer

        'BEGIN WRITING DATA TO XML DOCUMENT:
        'Document 1: APEX (project)
        Dim Result_CreateApexXmlTable01 = CreateApexXmlTableProjectV20(lsAPRDataProject, XsdDataSetAPR, _
        XsdDataTable, row, CreateApexXMLFromAPRFile_Result)
        ' Any nonzero code from a helper stops the build. What is returned is the shared result
        ' structure that was passed into the helper, not the helper's own return value.
        If Result_CreateApexXmlTable01.Code <> 0 Then Return CreateApexXMLFromAPRFile_Result
        'Document 2: COMPLEX:
        Dim Result_CreateApexXmlTable02 = CreateApexXmlTableComplexV20(lsAPRDataComplex, XsdDataSetAPR, _
        XsdDataTable, row, CreateApexXMLFromAPRFile_Result, licomplex)
        If Result_CreateApexXmlTable02.Code <> 0 Then Return CreateApexXMLFromAPRFile_Result
        'Document SubComplex:
        Dim Result_CreateApexXmlTable03 = CreateApexXmlTableSubComplexV20(lsAPRDataSubComplex, XsdDataSetAPR, _
        XsdDataTable, row, CreateApexXMLFromAPRFile_Result, licomplex)
        If Result_CreateApexXmlTable03.Code <> 0 Then Return CreateApexXMLFromAPRFile_Result
        'Document 3: LOCATION:
        Dim licount As Integer = lsAPRDataLocationArray.Count
        Dim lilocation As Integer
        For lilocation = 1 To licount
            Dim oLocation As APRDataStructure_Location = lsAPRDataLocationArray(lilocation - 1)
            Dim oInventories As APRDataStructure_Inventory
            ' Each location carries its own inventory, and only that one decides whether inventory
            ' data is written for the location.
            Dim inventory As APRDataStructure_Inventory = lsAPRDataLocationArray(lilocation - 1).DataInventory
            oInventories = inventory

            Dim Result_CreateApexXmlTableLocation = CreateApexXmlTableLocationV20(oLocation, lsAPRDataSubComplex, XsdDataSetAPR, _
            XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lirownr)
            If Result_CreateApexXmlTableLocation.Code <> 0 Then
                Return CreateApexXMLFromAPRFile_Result
            End If
            ' The location number is kept apart because lirownr is passed on again to the
            ' inventory step and its children. Owner and previous-inventory rows attach to this
            ' copy.
            Dim lilocationnr As Integer = lirownr

            'Document PrevOwner:
            'Document 4: OWNER/ OTHER LOCATION (within Location):

            If IsNothing(lsAPRDataOwner.Name) = False AndAlso lsAPRDataOwner.Name <> "" Then
                Dim Result_CreateApexXmlTable04 = CreateApexXmlTableOwnerLocation(lsAPRDataOwner, XsdDataSetAPR, _
                XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lilocationnr)
                If Result_CreateApexXmlTable04.Code <> 0 Then
                    Return CreateApexXMLFromAPRFile_Result
                End If
            End If

            ' IsNothing on an Integer is always False, so in practice this needs a positive count
            ' and a non-Nothing array.
            If IsNothing(NrPreviousInventories) = False AndAlso NrPreviousInventories > 0 AndAlso Not IsNothing(lsAPRDataPrevInventories) Then
                Dim ResultTable04 As CreateApexXMLFromDataFile_Result = CreateApexXmlTablePrevInventoriesLocation(NrPreviousInventories, lsAPRDataPrevInventories, _
                XsdDataSetAPR, XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lilocationnr)
                If ResultTable04.Code <> 0 Then
                    Return CreateApexXMLFromAPRFile_Result
                End If
            End If

            Dim lbWriteInventoryData As Boolean
            ' For verification-of-removal projects, inventory data needs both an inventory and
            ' verification data. For other types it needs a non-empty TypeOfInventory.
            If gsModeProjectTypeApex = TypeOfASBProject.VerificationOfRemoval Then
                lbWriteInventoryData = False
                If IsNothing(oInventories) = False AndAlso IsNothing(lsAPRDataVerificationOfRemoval) = False Then lbWriteInventoryData = True
            Else
                lbWriteInventoryData = False
                If IsNothing(oInventories) = False AndAlso IsNothing(oInventories.TypeOfInventory) = False AndAlso oInventories.TypeOfInventory <> "" Then
                    lbWriteInventoryData = True
                End If
            End If
            If lbWriteInventoryData = True Then
                'Document 5.1 Inventory:
                Dim Result_CreateApexXmlTable05_1 = CreateApexXmlTableInventoryV20(oInventories, lsAPRDataVerificationOfRemoval, XsdDataSetAPR, _
                XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lirownr, lilocationnr)
                If Result_CreateApexXmlTable05_1.Code <> 0 Then
                    Return CreateApexXMLFromAPRFile_Result
                End If
                'Document 5.2 Order:
                If IsNothing(lsAPRDataOrder) = False Then
                    ' AndAlso binds tighter than OrElse, so the order is written when either the
                    ' description or the number is non-empty.
                    If IsNothing(lsAPRDataOrder.OrderDescription) = False AndAlso lsAPRDataOrder.OrderDescription.ToString() <> "" OrElse _
                    IsNothing(lsAPRDataOrder.OrderNumber) = False AndAlso lsAPRDataOrder.OrderNumber.ToString() <> "" Then
                        Dim Result_CreateApexXmlTable05_2 = CreateApexXmlTableOrderInformation(lsAPRDataOrder, XsdDataSetAPR, _
                        XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lirownr)
                        If Result_CreateApexXmlTable05_2.Code <> 0 Then
                            Return CreateApexXMLFromAPRFile_Result
                        End If
                    End If
                End If
                'Document x: CLIENT (within Inventory)
                If IsNothing(lsAPRDataClient) = False AndAlso IsNothing(lsAPRDataClient.Name) = False _
                AndAlso lsAPRDataClient.Name.ToString() <> "" Then
                    Dim ResultTable05_3 As CreateApexXMLFromDataFile_Result = CreateApexXmlTableClientInventory(lsAPRDataClient, XsdDataSetAPR, _
                    XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lirownr)
                    If ResultTable05_3.Code <> 0 Then
                        Return CreateApexXMLFromAPRFile_Result
                    End If
                End If

                '06-04-2020
                Dim ResultTable05_4 As CreateApexXMLFromDataFile_Result = CreateApexXmlTableDeskresearch(APRDataDeskresearch, NrDeskResearchSources, _
                APRDataDeskResearchSources, NrInterviews, APRDataInterviews, _
                XsdDataSetAPR, _
                XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lirownr)
                If ResultTable05_4.Code <> 0 Then
                    Return CreateApexXMLFromAPRFile_Result
                End If


                'Document Sublocation(Inventory):
                Dim liSubLocation As Integer = 0
                ' The filtered array mirrors the 1-based source: ReDim Preserve to n gives n + 1
                ' slots, and slot 0 stays default. With two matches it has length 3, slots 1 and 2
                ' filled, and liSubLocation = 2.
                Dim lsAPRDataSubLocationActual() As APRDataStructure_SubLocation = New APRDataStructure_SubLocation() {}
                If liNrSubLocation > 0 Then
                    For liSub As Integer = 1 To liNrSubLocation
                        Dim lbAddSubLocation As Boolean = False
                        ' When NEN2991 is "1", every sublocation of this location is kept.
                        ' Otherwise only those with NrSources > 0 are kept.
                        If oInventories.NEN2991 = "1" Then
                            If lsAPRDataSubLocation(liSub).LocationNumber = lilocation Then lbAddSubLocation = True
                        Else
                            If lsAPRDataSubLocation(liSub).LocationNumber = lilocation AndAlso lsAPRDataSubLocation(liSub).NrSources > 0 Then lbAddSubLocation = True
                        End If


                        If lbAddSubLocation = True Then
                            liSubLocation = liSubLocation + 1
                            ReDim Preserve lsAPRDataSubLocationActual(liSubLocation)
                            lsAPRDataSubLocationActual(liSubLocation) = lsAPRDataSubLocation(liSub)
                        End If
                    Next
                End If
                ' The sources table is written only when at least one sublocation matched this
                ' location.
                If liSubLocation > 0 Then
                    Dim ResultTable05_5 As CreateApexXMLFromDataFile_Result = CreateApexXmlTableSublocationSources(liSubLocation, lsAPRDataSubLocationActual, _
                    XsdDataSetAPR, _
                    XsdDataTable, row, CreateApexXMLFromAPRFile_Result, lirownr)
                    If ResultTable05_5.Code <> 0 Then
                        Return CreateApexXMLFromAPRFile_Result
                    End If
                End If

            End If
        Next

        'ADD Contents to file:
        Try
            ' Lines end in CR LF on every platform, as the version stamp below splits on them.
            Using loXmlWriter As XmlWriter = XmlWriter.Create(lsFileToCreate, New XmlWriterSettings With {.Indent = True, .NewLineChars = vbCrLf})
                ' The Using block closes the writer before the file is reopened below for the
                ' version stamp.
                XsdDataSetAPR.WriteXml(loXmlWriter)
            End Using
        Catch ex As Exception
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(116, gsTranslationAPEX(116), gsShowTranslationNumbers) & _
            " '" & lsFileToCreate & "' " & _
            gRALVORIAGeneralDll.SetText(117, gsTranslationAPEX(117), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareName)
            CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeCreated
            CreateApexXMLFromAPRFile_Result.Message = gRALVORIAGeneralDll.SetText(116, gsTranslationAPEX(116), gsShowTranslationNumbers) & _
            " '" & lsFileToCreate & "' " & _
            gRALVORIAGeneralDll.SetText(117, gsTranslationAPEX(117), gsShowTranslationNumbers) & vbCrLf & ex.Message
            Return CreateApexXMLFromAPRFile_Result
        End Try

        'Add apeX version to heading of file:
        Dim lsDataApeXVersionXSD As String = lsXSDFile.Substring(lsXSDFile.LastIndexOf("_") + 1)
        lsDataApeXVersionXSD = lsDataApeXVersionXSD.Substring(0, lsDataApeXVersionXSD.LastIndexOf("."))
        Dim lilezen As Integer = 0
        Dim lsData() As String = New String(0) {}
        Dim lbFileDeleted As Boolean = False
        Try
            Dim rdr As New System.IO.FileStream(lsFileToCreate, IO.FileMode.Open)
            Dim drdr As New System.IO.StreamReader(rdr, System.Text.Encoding.Default)
            ' Splitting on CR LF matches the writer's NewLineChars, so each element in lsData is
            ' one output line.
            lsData = Split(drdr.ReadToEnd, vbCrLf)
            drdr.Close()
            rdr.Close()
            If lsData.Length > 0 Then
                Dim swrt As System.IO.StreamWriter
                Dim j As Integer
                For j = 0 To lsData.Length - 1
                    ' Only the first line whose trimmed, lowercased text starts with "<apex" is
                    ' changed. Its final ">" is removed, the attribute added and ">" put back, so
                    ' '<APEX a="1">' becomes '<APEX a="1" VersionXSD="20">'. The XML declaration
                    ' line never matches this test.
                    If lsData(j).ToLower.Trim.StartsWith("<apex") Then
                        NewBackupFileName = lsData(j)
                        NewBackupFileName = NewBackupFileName.Substring(0, NewBackupFileName.Length - 1)
                        NewBackupFileName = NewBackupFileName & " VersionXSD=""" & lsDataApeXVersionXSD.Replace("_", ".") & """"
                        NewBackupFileName = NewBackupFileName & ">"
                        lsData(j) = NewBackupFileName
                        Exit For
                    End If
                Next
                ' The file is deleted and then recreated with CreateNew. lbFileDeleted marks the
                ' point after which a failure leaves the rewrite unfinished.
                System.IO.File.Delete(lsFileToCreate)
                lbFileDeleted = True
                rdr = New System.IO.FileStream(lsFileToCreate, IO.FileMode.CreateNew)
                swrt = New System.IO.StreamWriter(rdr, System.Text.Encoding.Default)
                ' Each line, including the last, is written with CR LF, so line endings stay the
                ' same as in the XmlWriter output.
                swrt.NewLine = vbCrLf
                For j2 As Integer = 0 To lsData.Length - 1
                    swrt.WriteLine(lsData(j2))
                Next
                swrt.Close()
                rdr.Close()
            End If
        Catch ex As Exception
            ' A failure before the file is deleted does not change the returned code. A failure
            ' after the delete means the file was not rewritten, and is returned as an error.
            lilezen = 1
            If lbFileDeleted Then
                CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.XMLCouldNotBeCreated
                CreateApexXMLFromAPRFile_Result.Message = ex.Message
                If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub Error L " & ex.Message)
                Return CreateApexXMLFromAPRFile_Result
            End If
        End Try

        If gsLogFile <> "" Then gRALVORIAGeneralDll.ToLog("CreateApexXMLFromAPRFileSub End")
        ' OKNewFileCreated is reported only after the user chose to replace an existing file that
        ' would not load.
        If lbNewFileCreated = True Then CreateApexXMLFromAPRFile_Result.Code = CreateApexXMLFromDataFile_ResultCode.OKNewFileCreated

        Return CreateApexXMLFromAPRFile_Result
    End Function
#End Region
End Module

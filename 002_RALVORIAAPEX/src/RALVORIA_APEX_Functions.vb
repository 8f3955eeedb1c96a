' Sets up a shared general-function library instance and checks an activation code, then keeps
' settings in shared globals that its write-only properties and methods fill. GetInspectionOrders
' and SentInspectionExport return NotActivated until activation succeeded. Otherwise they copy
' connection and folder settings into those globals and run a modal communication dialog, reading
' its result once it closes; Dispose releases that dialog afterwards. The conversion methods read
' a data file into the data structures and hand them to an XML writer, choosing the version-2.0
' writer or the older one. APEXAddPhotoRecord and APEXAddDocumentRecord append file entries to
' 1-based arrays whose counts the caller passes by reference.
Imports System.Windows.Forms
Imports RALVORIA.Applications.RALVORIA_Applications_Functions

Partial Public Class RALVORIA_ApeX_Functions

    ''' <summary>
    ''' Proves the path can be written by appending a timestamped line to it. Only when opening,
    ''' writing and closing all succeed is the path kept in gsLogFile and handed to the general
    ''' library. Any failure clears gsLogFile instead. Set it after the constructor: if
    ''' gRALVORIAGeneralDll is still Nothing, the hand-over throws and the catch clears gsLogFile
    ''' again.
    ''' </summary>
    Public WriteOnly Property LogFile() As String
        Set(ByVal Value As String)
            Dim sTempLog As String = Value
            Try
                ' FreeFile gives the next unused file number, so this handle cannot clash with
                ' another file left open by the same program.
                Dim iLogFile As Integer = FreeFile()
                FileOpen(iLogFile, sTempLog, OpenMode.Append)
                PrintLine(iLogFile, Now.ToString & ": Open RALVORIA.APEX.Dll")
                FileClose(iLogFile)
                gsLogFile = Value
                gRALVORIAGeneralDll.LogFile = gsLogFile
            Catch ex As Exception
                gsLogFile = ""
            End Try
        End Set
    End Property

    Public WriteOnly Property Icon() As Drawing.Icon
        Set(ByVal Value As Drawing.Icon)
            Try
                gIcon = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal value As String)
            gsSoftwareName = value
        End Set
    End Property

    ''' <summary>
    ''' ECB keeps gsConversionAsbest at "ASB" and differs from ASB only in the extension. The APR
    ''' branch, which also catches the alias bsn_Short_7digit, and the NONE branch leave
    ''' gsASBExtension at whatever an earlier set stored.
    ''' </summary>
    Public WriteOnly Property ConversionType() As DataConversionType
        Set(ByVal Value As DataConversionType)
            If Value = DataConversionType.ASB Then
                gsConversionAsbest = "ASB"
                gsASBExtension = "ASB"
            ElseIf Value = DataConversionType.ECB Then
                gsASBExtension = "ECB"
                gsConversionAsbest = "ASB"
            ElseIf Value = DataConversionType.APR Then
                gsConversionAsbest = "APR"
            Else
                gsConversionAsbest = "NONE"
            End If
        End Set
    End Property

    Public WriteOnly Property TimeOutAccept() As Integer
        Set(ByVal value As Integer)
            gdTimeOutAccept = value
        End Set
    End Property

    Public WriteOnly Property ShowMessage() As Boolean
        Set(ByVal value As Boolean)
            gbShowMessage = value
        End Set
    End Property

    Public WriteOnly Property ShowTranslationNumbers() As String
        Set(ByVal Value As String)
            gsShowTranslationNumbers = Value
        End Set
    End Property

    ''' <summary>
    ''' ResultActivation and gbActivation start False. They turn True only when the first library
    ''' instance reports success in bGeneral and accepts ActivationCode against the one-entry
    ''' validation list. The instance kept in gRALVORIAGeneralDll is built afterwards whether or not
    ''' activation passed. So the decimal separator, texts and table names are always set up.
    ''' </summary>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigFolder As String, ByVal ModeProjecttype As TypeOfASBProject)
        Dim sValidationCodes(0) As String
        sValidationCodes(0) = "<ACTIVATION_VALIDATION_CODE>"
        ResultActivation = False
        gbActivation = False
        Dim bGeneral As Boolean
        Dim clsActivation As New RALVORIA.General.RALVORIA_General_Functions("<GENERAL_LIBRARY_LICENSE_KEY>", bGeneral)
        If bGeneral Then
            If clsActivation.ValidateActivationCodes(ActivationCode, sValidationCodes) Then
                ResultActivation = True
                gbActivation = True
            End If
        End If

        gRALVORIAGeneralDll = New RALVORIA.General.RALVORIA_General_Functions("<GENERAL_LIBRARY_LICENSE_KEY>", bGeneral)

        gsDecimalSeperator = gRALVORIAGeneralDll.GetDecimalDigit

        ' bGeneral is reused here for LoadTextAPEX's result, and nothing below tests it.
        bGeneral = LoadTextAPEX(ConfigFolder)
        gsModeProjectTypeApex = ModeProjecttype
        gsNameFieldInventory_Id = "Inventory_id"
        gsNameInventoryTable = "Inventory"
        ' Inventory and its aliases Asbest and AsbestRapportage keep the Inventory table and
        ' Inventory_id field. Only VerificationOfRemoval switches both names.
        If gsModeProjectTypeApex = TypeOfASBProject.VerificationOfRemoval Then
            gsNameFieldInventory_Id = "VerificationOfRemoval_id"
            gsNameInventoryTable = "VerificationOfRemoval"
        End If

    End Sub

    ''' <summary>
    ''' When not activated, returns NotActivated at once without touching any global. Otherwise it
    ''' stores server, port, nickname and folders in shared globals and shows the communication
    ''' dialog modally. After the dialog closes, it copies the dialog's received files, failed files
    ''' and result into the outputs. Mode must not be Nothing, since Mode.ToUpper is called further
    ''' down.
    ''' </summary>
    Public Function GetInspectionOrders(ByVal Mode As String, ByVal ServerIP As String, ByVal Nickname As String, ByVal PPCPort As Integer, ByVal DirConfig As String, ByVal DirProjectData As String, ByVal DirReceivedTemp As String,
                                           ByRef ReceivedFiles() As String, ByRef ReceivedFilesError() As String) As Communication_Result
        Dim differences As New Communication_Result
        differences.Code = Communication_CodeEnum.OK
        If gbActivation = False Then
            differences.Code = Communication_CodeEnum.NotActivated
            GetInspectionOrders = differences
            Exit Function
        End If

        gsServerIP = ServerIP
        giPPCPort = PPCPort
        gsNickName = Nickname
        gsDirConfig = DirConfig
        ' SentInspectionExport does not set lsDirConfigCentraal, so after an export it keeps
        ' whatever an earlier call stored.
        lsDirConfigCentraal = gRALVORIAGeneralDll.ProperPath(DirConfig)
        ' This test is case-sensitive, unlike the action choice below. Only the exact upper-case
        ' text skips the Archive folder. A lower-case "asbestinventarisationimport" gets an
        ' Archive folder yet still selects the import action.
        If Mode = "ASBESTINVENTARISATIONIMPORT" Then
            gsDirReceivedFilesBeforeProcessing = gRALVORIAGeneralDll.ProperPath(DirReceivedTemp)
            gsDirReceivedFilesBeforeProcessingArchive = ""
            gsDirProcessReceivedFilesTo = gRALVORIAGeneralDll.ProperPath(DirProjectData)
        Else
            gsDirReceivedFilesBeforeProcessing = gRALVORIAGeneralDll.ProperPath(DirReceivedTemp)
            ' The archive folder is the ProperPath result for the temp folder with "Archive\"
            ' appended. It is created before the dialog runs if it does not exist yet.
            gsDirReceivedFilesBeforeProcessingArchive = gRALVORIAGeneralDll.ProperPath(gsDirReceivedFilesBeforeProcessing) & "Archive\"
            If Not System.IO.Directory.Exists(gsDirReceivedFilesBeforeProcessingArchive) Then System.IO.Directory.CreateDirectory(gsDirReceivedFilesBeforeProcessingArchive)
            gsDirProcessReceivedFilesTo = gRALVORIAGeneralDll.ProperPath(DirProjectData)
        End If
        ' Each call stores a new dialog in gformCommunication, replacing the reference to the
        ' previous one. Dispose releases only the latest.
        gformCommunication = New frmCommunication
        With gformCommunication
            If Mode.ToUpper = "ASBESTREPORT".ToUpper Then
                .ActieTeDoen = frmCommunication.ActieTeDoenEnum.APEXRetrieveProjectsAsbestReport
            ElseIf Mode.ToUpper = "ASBESTINVENTARISATIONIMPORT".ToUpper Then
                .ActieTeDoen = frmCommunication.ActieTeDoenEnum.APEXImportProjectsAsbestInventory
            Else
                ' Any mode other than the two named ones, including an empty string, selects
                ' retrieving inventory projects.
                .ActieTeDoen = frmCommunication.ActieTeDoenEnum.APEXRetrieveProjectsAsbestInventory
            End If
            Try
                .Icon = gIcon
            Catch ex As Exception
            End Try
        End With
        ' ShowDialog blocks until the dialog closes, so the getters below read its final state.
        gformCommunication.ShowDialog()
        ReceivedFiles = gformCommunication.GetReceivedFiles
        ReceivedFilesError = gformCommunication.GetReceivedFilesError
        GetInspectionOrders = gformCommunication.GetResult
    End Function

    ''' <summary>
    ''' Reads FileToConvert into the local records through FillStructureFromASBFile, then writes
    ''' them with the older XML writer. The write happens only when the read reports OK.
    ''' </summary>
    Public Function CreateApexXMLFromASBorECBFile(ByVal FileToConvert As String, ByVal FileToCreate As String, ByVal XSDFile As String, ByVal ProjectFolder As String, ByVal ModeCreate As CreateApexXMLFromAPRFile_ModeCreate) As CreateApexXMLFromDataFile_Result
        Dim APRDataProject As APRDataStructure_Project
        Dim APRDataLocation As APRDataStructure_Location
        Dim APRDataOwner As APRDataStructure_CompanyData
        ' Each list below starts with one element at index 0 and a count of 0 before the reader
        ' gets it together with its count.
        Dim NrPreviousInventories As Integer = 0
        Dim APRDataPrevInventories(NrPreviousInventories) As APRDataStructure_PreviousInventory
        Dim APRDataInventory As APRDataStructure_Inventory
        Dim APRDataVerificationOfRemoval As APRDataStructure_VerificationOfRemoval
        Dim APRDataOrder As APRDataStructure_OrderInformation
        Dim APRDataClient As APRDataStructure_CompanyData
        Dim APRDataDeskresearch As APRDataStructure_Deskresearch
        Dim NrDeskResearchSources As Integer = 0
        Dim APRDataDeskResearchSources(NrDeskResearchSources) As APRDataStructure_DeskResearchSources
        Dim NrInterviews As Integer = 0
        Dim APRDataInterviews(NrInterviews) As APRDataStructure_Interviews
        Dim NrSubLocation As Integer = 0
        Dim APRDataSubLocation(NrSubLocation) As APRDataStructure_SubLocation
        Dim APRDataComplex As APRDataStructure_Complex
        Dim NrSubComplex As Integer = 0
        Dim APRDataSubComplex(NrSubComplex) As APRDataStructure_SubComplex

        Dim Lresult = FillStructureFromASBFile(FileToConvert,
                                               TypeOfDataStorage.DataStorage, ProjectFolder,
                                               APRDataProject, APRDataLocation, APRDataOwner,
                                               NrPreviousInventories, APRDataPrevInventories,
                                               APRDataInventory, APRDataOrder,
                                               APRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                               NrInterviews, APRDataInterviews,
                                               NrSubLocation, APRDataSubLocation, APRDataVerificationOfRemoval,
                                               APRDataComplex, NrSubComplex, APRDataSubComplex)

        ' Any code other than OK (0) stops here and returns the reader's result unchanged. That
        ' includes OKNewFileCreated, whose value is 1.
        If CInt(Lresult.Code) <> 0 Then
            Return Lresult
        Else
            ' The complex and sub-complex data read above go no further, because this writer takes
            ' a single location and no complex arguments.
            Lresult = CreateApexXMLFromAPRFileSub(FileToCreate, XSDFile, ModeCreate,
                                                  APRDataProject, APRDataLocation, APRDataOwner,
                                                  NrPreviousInventories, APRDataPrevInventories,
                                                  APRDataInventory, APRDataVerificationOfRemoval, APRDataOrder,
                                                  APRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                                  NrInterviews, APRDataInterviews,
                                                  NrSubLocation, APRDataSubLocation)
            Return Lresult
        End If
    End Function

    ''' <summary>
    ''' Picks the writer from the version in the XSD file name: the text between the last underscore
    ''' and the last dot. For example "Apex_2.0.xsd" gives "2.0". After
    ''' CheckAndChangeDecimalSeparator that converts to 2, so the version-2.0 writer gets every
    ''' location plus the complex data.
    ''' </summary>
    Public Function CreateApexXMLFromAPRFile(ByVal FileToCreate As String, ByVal XSDFile As String, ByVal ModeCreate As CreateApexXMLFromAPRFile_ModeCreate,
                                             ByVal APRDataProject As APRDataStructure_Project, ByVal APRDataLocation() As APRDataStructure_Location,
                                             ByVal APRDataOwner As APRDataStructure_CompanyData,
                                             ByVal NrPreviousInventories As Integer, ByVal APRDataPrevInventories() As APRDataStructure_PreviousInventory, ByVal APRDataInventory As APRDataStructure_Inventory,
                                             ByVal APRDataVerificationOfRemoval As APRDataStructure_VerificationOfRemoval, ByVal APRDataOrder As APRDataStructure_OrderInformation,
                                             ByVal APRDataClient As APRDataStructure_CompanyData, ByVal APRDataDeskresearch As APRDataStructure_Deskresearch, ByVal NrDeskResearchSources As Integer, ByVal APRDataDeskResearchSources() As APRDataStructure_DeskResearchSources,
                                             ByVal NrInterviews As Integer, ByVal APRDataInterviews() As APRDataStructure_Interviews,
                                             ByVal NrSubLocation As Integer, ByVal APRDataSubLocation() As APRDataStructure_SubLocation, lsAPRDataComplex As APRDataStructure_Complex, lsAPRDataSubComplex() As APRDataStructure_SubComplex) As CreateApexXMLFromDataFile_Result
        ' Without an underscore, LastIndexOf returns -1, so the search starts at the beginning of
        ' the path. The remainder must contain a dot, or the Substring below throws, outside the
        ' Try.
        Dim sVersion As String = XSDFile.Substring(XSDFile.LastIndexOf("_") + 1)
        sVersion = sVersion.Substring(0, sVersion.LastIndexOf("."))

        ' The value stays -1 when conversion fails, which sends the call to the older writer.
        Dim iVersionNumber As Integer = -1
        Try
            ' Only the whole part counts, so a version that converts to 1.6 counts as 1.
            iVersionNumber = Fix(CDbl(gRALVORIAGeneralDll.CheckAndChangeDecimalSeparator(sVersion)))
        Catch ex As Exception

        End Try
        If iVersionNumber >= 2 Then
            Return CreateApexXMLFromAPRFileV20Sub(FileToCreate, XSDFile, ModeCreate,
                                             APRDataProject, APRDataLocation,
                                             APRDataOwner,
                                             NrPreviousInventories, APRDataPrevInventories, APRDataInventory,
                                             APRDataVerificationOfRemoval, APRDataOrder,
                                             APRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                             NrInterviews, APRDataInterviews,
                                             NrSubLocation, APRDataSubLocation, lsAPRDataComplex, lsAPRDataSubComplex)
        End If

        ' The older writer uses only APRDataLocation(0), so the array needs at least one element.
        ' The complex and sub-complex arguments are dropped.
        Return CreateApexXMLFromAPRFileSub(FileToCreate, XSDFile, ModeCreate,
                                                  APRDataProject, APRDataLocation(0),
                                                  APRDataOwner,
                                                  NrPreviousInventories, APRDataPrevInventories, APRDataInventory,
                                                  APRDataVerificationOfRemoval, APRDataOrder,
                                                  APRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                                  NrInterviews, APRDataInterviews,
                                                  NrSubLocation, APRDataSubLocation)

    End Function


    ''' <summary>
    ''' Uses the same activation gate and globals as GetInspectionOrders. Here, though, the
    ''' project-data folder goes into gsDirFolderToSentDataOf and ProjectName into gsProjectName for
    ''' the export action. The Archive path is computed but not created. Once activated, the
    ''' dialog's result is returned, and differences serves only the NotActivated case.
    ''' </summary>
    Public Function SentInspectionExport(ByVal ServerIP As String, ByVal Nickname As String, ByVal PPCPort As Integer, ByVal DirConfig As String, ByVal DirProjectData As String, ByVal DirReceivedTemp As String, ByVal ProjectName As String) As Communication_Result
        Dim differences, Dummy As Communication_Result
        differences.Code = Communication_CodeEnum.OK
        differences.Message = ""
        If gbActivation = False Then
            differences.Code = Communication_CodeEnum.NotActivated
            SentInspectionExport = differences
            Exit Function
        End If

        gsServerIP = ServerIP
        giPPCPort = PPCPort
        gsNickName = Nickname
        gsDirConfig = DirConfig
        gsDirReceivedFilesBeforeProcessing = gRALVORIAGeneralDll.ProperPath(DirReceivedTemp)
        gsDirReceivedFilesBeforeProcessingArchive = gRALVORIAGeneralDll.ProperPath(gsDirReceivedFilesBeforeProcessing) & "Archive\"
        gsDirFolderToSentDataOf = gRALVORIAGeneralDll.ProperPath(DirProjectData)
        gsProjectName = ProjectName
        gformCommunication = New frmCommunication
        With gformCommunication
            .ActieTeDoen = frmCommunication.ActieTeDoenEnum.APEXSentExport
            Try
                .Icon = gIcon
            Catch ex As Exception
            End Try
            .ShowDialog()
            Dummy = .GetResult
        End With
        SentInspectionExport = Dummy
    End Function

    ''' <summary>
    ''' Releases the communication dialog that the last GetInspectionOrders or SentInspectionExport
    ''' left behind.
    ''' </summary>
    Public Sub Dispose()
        ' A second call finds the field already Nothing and does nothing.
        If Not IsNothing(gformCommunication) Then gformCommunication.Dispose()
        gformCommunication = Nothing
    End Sub

    ''' <summary>
    ''' Overwrites Field only with a non-empty Value, so an earlier value survives empty input. In
    ''' VB a Nothing Value compares equal to "" and is skipped too.
    ''' </summary>
    Public Sub APEXAdd(ByRef Field As String, ByVal Value As String)
        If Value <> "" Then
            Try
                Field = Value
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds PhotoInfo from scratch (count 0, array erased), but appends to NrDocumentsData and
    ''' DocumentsData, so document paths accumulate across calls. Within a record, field 3 is the
    ''' file name, 4 the description and 5 the project-photo flag. Field 6 is the report flag and
    ''' field 10 a location id, as the lookups below use them.
    ''' </summary>
    Public Sub APEXAddPhotoRecord(ByVal TypeOfDataStorage As TypeOfDataStorage, ByVal NrFotoRecords As Integer, ByVal FotoRecords() As String, ByVal Zoekwaarde As String,
                                  ByRef NrPhoto As Integer, ByRef PhotoInfo() As AdditionalFilesInfo, lsAPEX As RALVORIA_ApeX_Functions,
                                  ByRef NrDocumentsData As Integer, ByRef DocumentsData() As String,
                                  ByVal DirProjectActual As String, Optional LocationID As String = "")
        NrPhoto = 0
        Erase PhotoInfo
        If NrFotoRecords > 0 Then
            ' The loop is 1-based: FotoRecords(0) is never read, and NrFotoRecords must not exceed
            ' the array's upper bound.
            For I = 1 To NrFotoRecords
                If FotoRecords(I).StartsWith(Zoekwaarde) Then
                    ' A record whose field 6 is "0" is kept only for DataStorage and dropped for
                    ' Export. Kept ones get ShowInReport False below.
                    If gRALVORIAGeneralDll.GetField(FotoRecords(I), 6) <> "0" Or TypeOfDataStorage = TypeOfDataStorage.DataStorage Then
                        Dim bAddFoto As Boolean = True
                        ' For records starting "10|0|": with LocationID "" only those with an
                        ' empty field 10 are added, and with LocationID "L2" only those whose
                        ' field 10 is "L2". Records with other prefixes are always added when
                        ' LocationID is empty. Otherwise they need field 10 empty or equal to
                        ' LocationID.
                        If Zoekwaarde = "10|0|" Then
                            If LocationID = "" Then 'Foto op niveau van object niet toevoegen aan deellocaties
                                bAddFoto = False
                                If gRALVORIAGeneralDll.GetField(FotoRecords(I), 10) = "" Then  'Foto op het niveau van object ook voor deellocaties
                                    bAddFoto = True
                                End If
                            Else 'Foto op niveau van locatie toevoegen aan deellocaties indien = locatie
                                bAddFoto = False
                                If gRALVORIAGeneralDll.GetField(FotoRecords(I), 10) = LocationID Then
                                    bAddFoto = True
                                End If
                            End If
                        Else 'Verwijzing naar sublocatie?
                            If LocationID <> "" Then
                                bAddFoto = False
                                If gRALVORIAGeneralDll.GetField(FotoRecords(I), 10) = "" Then
                                    bAddFoto = True
                                ElseIf gRALVORIAGeneralDll.GetField(FotoRecords(I), 10) = LocationID Then
                                    bAddFoto = True
                                End If
                            End If
                        End If
                        If bAddFoto = True Then
                            NrPhoto = NrPhoto + 1
                            ' ReDim Preserve to the new count keeps entries 1 to NrPhoto and
                            ' leaves index 0 unused. The ID is the running number, so the third
                            ' photo added gets "3".
                            ReDim Preserve PhotoInfo(NrPhoto)
                            PhotoInfo(NrPhoto).ID = NrPhoto.ToString
                            PhotoInfo(NrPhoto).IDOrg = "0"
                            PhotoInfo(NrPhoto).Filename = gRALVORIAGeneralDll.GetField(FotoRecords(I), 3)
                            PhotoInfo(NrPhoto).Description = gRALVORIAGeneralDll.GetField(FotoRecords(I), 4)
                            PhotoInfo(NrPhoto).Type = GetApexDocumentType(gRALVORIAGeneralDll.GetField(FotoRecords(I), 3))
                            PhotoInfo(NrPhoto).Concerns = "Photo"
                            PhotoInfo(NrPhoto).ShowInReport = True
                            If gRALVORIAGeneralDll.GetField(FotoRecords(I), 6) = "0" Then
                                PhotoInfo(NrPhoto).ShowInReport = False
                            End If
                            PhotoInfo(NrPhoto).ProjectPhoto = False
                            If gRALVORIAGeneralDll.GetField(FotoRecords(I), 5) = "1" Then
                                PhotoInfo(NrPhoto).ProjectPhoto = True
                            End If
                            NrDocumentsData = NrDocumentsData + 1
                            ReDim Preserve DocumentsData(NrDocumentsData)
                            ' The path is DirProjectActual followed directly by the bare file
                            ' name, so DirProjectActual must end with its separator.
                            DocumentsData(NrDocumentsData) = DirProjectActual & gRALVORIAGeneralDll.GetField(FotoRecords(I), 3)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' A blank or Nothing Value adds nothing. Otherwise one entry is appended to DocumentInfo and
    ''' one full path to DocumentsData. Both arrays are 1-based, and the two ByRef counts each rise
    ''' by one.
    ''' </summary>
    Public Sub APEXAddDocumentRecord(ByVal Value As String, ByVal Concerns As String, ByVal ShowInReport As Boolean, ByRef NrDocument As Integer, ByRef DocumentInfo() As AdditionalFilesInfo, lsAPEX As RALVORIA_ApeX_Functions,
                                  ByRef NrDocumentsData As Integer, ByRef DocumentsData() As String,
                                  ByVal DirProjectActual As String, Optional Record As String = "")
        Dim sTitle As String = ""
        If IsNothing(Value) Then
            Value = ""
        End If
        If Value.Trim <> "" Then
            Dim sDirDocument As String = DirProjectActual
            ' A backslash after the first character splits Value: "D:\Docs\plan.pdf" gives the
            ' folder ProperPath("D:\Docs") and the name "plan.pdf". A name without a backslash
            ' uses DirProjectActual. A backslash only at index 0 causes no split, so that leading
            ' backslash stays in the name.
            If Value.LastIndexOf("\") > 0 Then
                sDirDocument = gRALVORIAGeneralDll.ProperPath(Value.Substring(0, Value.LastIndexOf("\")))
                Value = Value.Substring(Value.LastIndexOf("\") + 1)
            End If

            NrDocument = NrDocument + 1
            ReDim Preserve DocumentInfo(NrDocument)
            DocumentInfo(NrDocument).ID = NrDocument.ToString
            DocumentInfo(NrDocument).IDOrg = "0"
            DocumentInfo(NrDocument).Filename = Value
            ' For PROJECTDRAWINGS, in any letter case, Record supplies the title from field 2, the
            ' code from field 4 and the long description from field 5, with each "##" turned into
            ' a line break. Without a title, the file name is used.
            If Concerns.ToLower = "PROJECTDRAWINGS".ToLower Then
                sTitle = gRALVORIAGeneralDll.GetField(Record, 2)
            End If
            If sTitle = "" Then
                sTitle = Value
            End If
            DocumentInfo(NrDocument).Description = sTitle
            DocumentInfo(NrDocument).Type = GetApexDocumentType(Value)
            DocumentInfo(NrDocument).Concerns = Concerns
            ' ShowInReport is a Boolean and never Nothing, so this test always passes and the flag
            ' is always copied.
            If IsNothing(ShowInReport) = False Then
                DocumentInfo(NrDocument).ShowInReport = ShowInReport
            End If
            DocumentInfo(NrDocument).ProjectPhoto = False
            Dim sDescriptionLong As String
            If Concerns.ToLower = "PROJECTDRAWINGS".ToLower Then
                sDescriptionLong = gRALVORIAGeneralDll.GetField(Record, 5).Replace("##", vbCrLf)
            End If
            DocumentInfo(NrDocument).DescriptionLong = sDescriptionLong
            Dim sCode As String
            If Concerns.ToLower = "PROJECTDRAWINGS".ToLower Then
                sCode = gRALVORIAGeneralDll.GetField(Record, 4)
            End If
            DocumentInfo(NrDocument).Code = sCode
            NrDocumentsData = NrDocumentsData + 1
            ReDim Preserve DocumentsData(NrDocumentsData)
            DocumentsData(NrDocumentsData) = sDirDocument & Value
        End If
    End Sub

    ''' <summary>
    ''' Unlike CreateAPRFileFromApexXml, this takes the progress structure by reference and passes
    ''' it straight to the worker with trailing arguments 0 and Nothing.
    ''' </summary>
    Public Function CreateASBFileFromApexXml(ByVal FileToConvert As String,
                                             ByVal FileExtension As String,
                                             ByVal PathToSave As String,
                                             ByVal XSDFile As String,
                                             ByRef myVoortGang As VoortGangStruct) As CreateASBFileFromApexXML_Result
        Return CreateASBFileFromApexXmlSub(FileToConvert, FileExtension, PathToSave, XSDFile, myVoortGang, 0, Nothing)
    End Function

    ''' <summary>
    ''' Progress arrives by value, so the worker gets this wrapper's copy. CountFile is passed
    ''' through by reference.
    ''' </summary>
    Public Function CreateAPRFileFromApexXml(ByVal FileToConvert As String,
                                             ByVal PathToSave As String,
                                             ByVal XSDFile As String,
                                             ByVal myVoortGang As VoortGangStruct,
                                             ByRef CountFile As Integer) As CreateASBFileFromApexXML_Result
        Return CreateAPRFileFromApexXmlSub(FileToConvert, PathToSave, XSDFile, myVoortGang, CountFile, Nothing)
    End Function

    Public Function GetEerderOnderzoekRecords(ByVal FileToConvert As String, ByVal myVoortGang As VoortGangStruct, ByRef Record29Sub As String, ByRef Nr62RecordsSub As Integer, ByRef Record62() As String) As GetEerderOnderzoeken_Result
        Return GetEerderOnderzoekRecordsSub(FileToConvert, myVoortGang, Record29Sub, Nr62RecordsSub, Record62)
    End Function

    ''' <summary>
    ''' The location and sub-complex arrays start empty (upper bound -1) rather than with one
    ''' element, so their size comes from the V20 reader. StatusInfo and the document count and
    ''' paths are passed to that reader. On OK the V20 writer gets every location and the complex
    ''' data.
    ''' </summary>
    Public Function CreateApexXMLFromASBorECBFileV20(ByVal FileToConvert As String, ByVal FileToCreate As String, ByVal XSDFile As String, ByVal ProjectFolder As String, ByVal ModeCreate As CreateApexXMLFromAPRFile_ModeCreate, ByVal StatusInfo As APEXExportStatusInfo, ByRef liNrDocumentsData As Integer, ByRef DocumentsData() As String) As CreateApexXMLFromDataFile_Result
        Dim APRDataProject As APRDataStructure_Project
        Dim APRDataLocation(-1) As APRDataStructure_Location
        Dim APRDataOwner As APRDataStructure_CompanyData
        Dim NrPreviousInventories As Integer = 0
        Dim APRDataPrevInventories(NrPreviousInventories) As APRDataStructure_PreviousInventory
        Dim APRDataInventory As APRDataStructure_Inventory
        Dim APRDataVerificationOfRemoval As APRDataStructure_VerificationOfRemoval
        Dim APRDataOrder As APRDataStructure_OrderInformation
        Dim APRDataClient As APRDataStructure_CompanyData
        Dim APRDataDeskresearch As APRDataStructure_Deskresearch
        Dim NrDeskResearchSources As Integer = 0
        Dim APRDataDeskResearchSources(NrDeskResearchSources) As APRDataStructure_DeskResearchSources
        Dim NrInterviews As Integer = 0
        Dim APRDataInterviews(NrInterviews) As APRDataStructure_Interviews
        Dim NrSubLocation As Integer = 0
        Dim APRDataSubLocation(NrSubLocation) As APRDataStructure_SubLocation
        Dim APRDataComplex As APRDataStructure_Complex
        Dim APRDataSubComplex(-1) As APRDataStructure_SubComplex

        Dim Lresult = FillStructureFromASBFileV20(FileToConvert,
                                               TypeOfDataStorage.DataStorage, ProjectFolder,
                                               APRDataProject, APRDataLocation, APRDataOwner,
                                               NrPreviousInventories, APRDataPrevInventories,
                                               APRDataInventory, APRDataOrder,
                                               APRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                               NrInterviews, APRDataInterviews,
                                               NrSubLocation, APRDataSubLocation, APRDataVerificationOfRemoval,
                                               APRDataComplex, APRDataSubComplex, StatusInfo, liNrDocumentsData, DocumentsData)

        ' Same stop rule as the older path: any non-zero code, OKNewFileCreated included, returns
        ' before writing.
        If CInt(Lresult.Code) <> 0 Then
            Return Lresult
        Else
            Lresult = CreateApexXMLFromAPRFileV20Sub(FileToCreate, XSDFile, ModeCreate,
                                                  APRDataProject, APRDataLocation, APRDataOwner,
                                                  NrPreviousInventories, APRDataPrevInventories,
                                                  APRDataInventory, APRDataVerificationOfRemoval, APRDataOrder,
                                                  APRDataClient, APRDataDeskresearch, NrDeskResearchSources, APRDataDeskResearchSources,
                                                  NrInterviews, APRDataInterviews,
                                                  NrSubLocation, APRDataSubLocation, APRDataComplex, APRDataSubComplex)
            Return Lresult
        End If
    End Function

End Class

' Declares the structures and enums that ReadConfigConfigurationManager and
' SetLayoutSettingsExtraData fill from the configuration files and that
' LoadAndValidateConfigurationManager checks, plus the result codes of the reading and database
' members. Data connections nest column layouts, which nest combo selections; each connection also
' holds one extra-data block whose interface settings carry their own column layouts with
' selections and dependent date columns. Flags are mostly kept as the strings "1" and "0", and the
' reader creates the top-level arrays and the layout lists as zero-length arrays before filling
' them.
Partial Public Class RALVORIA_Applications_Functions

    'Configmngr
    Public Structure RALVORIA_Paths_Config
        ''' <summary>
        ''' Paths read from the ini pass through ProperPath, and file names are appended to them
        ''' directly. RALVORIAServerFolderSentData, RALVORIAServerFolderReceivedResultsPocketLRS,
        ''' TaldaToInspectionData and TaldaToInspectionInspections are filled only by
        ''' LoadAndValidateConfigurationManager in PROGRESSCONTROL mode; otherwise they stay empty.
        ''' </summary>
        Dim UsersFolder As String
        ''' <summary>
        ''' Folder holding Inspectors.ini and RALVORIAServer.ini; validation requires it to be set.
        ''' </summary>
        Dim RALVORIAServerConfig As String
        Dim Database As String
        Dim ProjectFolder As String
        ''' <summary>
        ''' Falls back to Database when unset or missing, and must pass the write test.
        ''' </summary>
        Dim LocationFilesLockingProject As String
        ''' <summary>
        ''' Folder searched for inspection definition files given without a usable full path.
        ''' </summary>
        Dim InspectionDefinitions As String
        Dim RALVORIAServerFolderSentData As String
        Dim RALVORIAServerFolderReceivedResultsPocketLRS As String
        Dim CREFiles As String
        Dim CredoExportThickness As String
        Dim CredoExportVisualFindings As String
        Dim TaldaToInspectionConfig As String
        Dim TaldaToInspectionProgram As String
        Dim TaldaToInspectionInspections As String
        Dim TaldaToInspectionData As String
    End Structure

    Public Structure RALVORIA_General_Config
        Dim CompanyName As String
        ''' <summary>
        ''' Filled from the ini key CompanyRALVORIAId.
        ''' </summary>
        Dim CompanyGCSID As String
    End Structure

    Public Structure InspectionConnection
        Dim Type As InspectionConnection_Type
        ''' <summary>
        ''' The type text exactly as written in the XML, kept for messages about unknown types.
        ''' </summary>
        Dim TypeFromXML As String
        ''' <summary>
        ''' After validation, holds the resolved path of an existing file.
        ''' </summary>
        Dim DefinitionFile As String
        ''' <summary>
        ''' Defaults to the name of the Type enum when the XML gives no text.
        ''' </summary>
        Dim TypeOfDocumentTextual As String
        Dim ExecuteImmediately As Boolean
    End Structure

    Public Enum InspectionConnection_Type
        ''' <summary>
        ''' Default for type texts that match none of the accepted spellings; validation rejects it.
        ''' </summary>
        Unknown
        PreparationIWLForm
        PreparationCSForm
        PreparationIPForm
    End Enum


    Public Structure RALVORIA_FunctionLevels_Data
        Dim Name As String
        Dim FunctionLevelID As String
        ''' <summary>
        ''' Each right is "1" or "0", normalised while reading.
        ''' </summary>
        Dim ConfigurationManager As String
        Dim ProgressControl As String
        Dim BusinessReports As String
        Dim Scoping As String
        Dim Workload As String
        Dim Inspector As String
        Dim SeniorInspector As String
        Dim AKI As String
    End Structure

    Public Structure RALVORIA_User_Data
        Dim Name As String
        Dim Login As String
        Dim FunctionLevel_ID As String
        ''' <summary>
        ''' The rights are copied from the user's function level while reading.
        ''' </summary>
        Dim ConfigurationManager As String
        Dim ProgressControl As String
        Dim BusinessReports As String
        Dim Scoping As String
        Dim Workload As String
        Dim Inspector As String
        Dim SeniorInspector As String
        Dim AKI As String
        ''' <summary>
        ''' Only IDs matching a built data connection, in XML order; zero-length when none match.
        ''' </summary>
        Dim IDDatabaseConnection() As String
        Dim IDProgressControlSettings As String
        ''' <summary>
        ''' Defaults to "1" unless a matching ProgressControlSettings row supplies a value.
        ''' </summary>
        Dim ScopingCheckboxNA As String
        Dim ScopingCheckboxManuallyFinished As String
        Dim PreparationCheckboxNA As String
        Dim PreparationCheckboxManuallyFinished As String
        Dim ExecutionCheckboxNA As String
        Dim ExecutionCheckboxManuallyFinished As String
        Dim FollowUpCheckboxNA As String
        Dim FollowUpCheckboxManuallyFinished As String
        Dim ReportingCheckboxNA As String
        Dim ReportingCheckboxManuallyFinished As String
        Dim ReviewCheckboxNA As String
        Dim ReviewCheckboxManuallyFinished As String
        Dim AdminCOCheckboxNA As String
        Dim AdminCOCheckboxManuallyFinished As String
        Dim DefaultFilter1 As String
        Dim DefaultFilter2 As String
        Dim DefaultFilter3 As String
        Dim DefaultFilter4 As String
        Dim DefaultFilter5 As String
        ''' <summary>
        ''' Falls back to the filter text when empty.
        ''' </summary>
        Dim DefaultFilter1Description As String
        Dim DefaultFilter2Description As String
        Dim DefaultFilter3Description As String
        Dim DefaultFilter4Description As String
        Dim DefaultFilter5Description As String
    End Structure

    Public Enum DataConnectionTypeOfConnection
        ''' <summary>
        ''' XML code "1"; it is also the default value of an unset field.
        ''' </summary>
        Access2007
        Access2003
        Oracle
    End Enum

    Public Structure RALVORIA_DataConnections_ColumnLayout
        Dim FieldnameDatabase As String
        Dim FieldnameDatabaseLength As String
        Dim Label As String
        Dim ToolTipText As String
        ''' <summary>
        ''' 10 when the XML width is not an integer.
        ''' </summary>
        Dim Width As Integer
        ''' <summary>
        ''' False only when the XML says exactly "0".
        ''' </summary>
        Dim VisibleOverview As Boolean
        Dim EditableOverview As String
        Dim VisibleDetails As Boolean
        Dim EditableDetails As String
        Dim StatusColumnOverview As String
        ''' <summary>
        ''' "textbox" when the XML gives no type.
        ''' </summary>
        Dim Type As String
        ''' <summary>
        ''' Filled only for combo columns; the SetWhen flags stay empty here.
        ''' </summary>
        Dim Selections() As RALVORIA_SelectionsCombo_Data
    End Structure

    Public Structure RALVORIA_DataConnectionsExtraData_Data
        Dim Name As String
        Dim IDDatabaseConnectionExtraData As String
        Dim TypeOfConnection As DataConnectionTypeOfConnection
        Dim DataSourceFile As String
        Dim OracleDataSource As String
        Dim OracleUser As String
        Dim OraclePassword As String
        Dim UniqueIdColumn As String
        Dim SaveType As String
        ''' <summary>
        ''' Grouped by ConcernsDataType in ascending order, because the reader appends one process
        ''' type at a time.
        ''' </summary>
        Dim ExtraDataInterfaceSettings As RALVORIA_ExtraDataInterfaceSettings_Data()
    End Structure

    Public Structure RALVORIA_ExtraDataInterfaceSettings_Data
        Dim ConcernsDataType As DataConnectionsExtraData_ConcernsDataType
        Dim UniqueIdColumn As String
        Dim SaveType As String
        ''' <summary>
        ''' "1" or "0" after normalisation.
        ''' </summary>
        Dim ShowCheckboxNotApplicable As String
        Dim ShowCheckboxMarkedAsFinished As String
        Dim ColumnLayout() As RALVORIA_DataConnectionsExtraData_ColumnLayout
    End Structure

    ''' <summary>
    ''' Validation requires each of these ten values to occur at least once in a block's settings.
    ''' </summary>
    Public Enum DataConnectionsExtraData_ConcernsDataType
        PreparationDocumentsToCreate
        PreparationDocumentsCreated
        PreparationExternalDocuments
        PreparationNDT
        PreparationEventProgress
        OverviewDocumentsToCreate
        OverviewDocumentsCreated
        OverviewExternalDocuments
        OverviewNDT
        OverviewEventProgress
    End Enum


    Public Structure RALVORIA_DataConnectionsExtraData_ColumnLayout

        Dim FieldnameDatabase As String
        Dim Label As String
        Dim Width As Integer
        ''' <summary>
        ''' False only when the XML says exactly "0".
        ''' </summary>
        Dim Visible As Boolean
        Dim Editable As String
        Dim Type As String
        Dim TooltipText As String
        Dim StatusColumn As String
        Dim InspectionTypeColumn As String
        ''' <summary>
        ''' Only "1" is kept; anything else is "0".
        ''' </summary>
        Dim ShowInDetails1 As String
        ''' <summary>
        ''' "1" or "2" are kept; anything else is "0".
        ''' </summary>
        Dim ShowInDetails2 As String
        Dim Selections() As RALVORIA_SelectionsCombo_Data
        Dim DependendDateColumns() As RALVORIA_DependendDateColumns
    End Structure

    Public Structure RALVORIA_DataConnections_Data
        Dim Name As String
        Dim IDDatabaseConnection As String
        Dim TypeOfConnection As DataConnectionTypeOfConnection
        Dim Query As String
        ''' <summary>
        ''' Taken from the XML field UniqueIDColumn, which must be present.
        ''' </summary>
        Dim UniqueIdColumn As String
        Dim TitleDetailForm As String
        Dim IDDatabaseConnectionExtraData As String
        ''' <summary>
        ''' Always "STRING" after reading.
        ''' </summary>
        Dim UniqueIdColumnType As String
        Dim ProjectFolderSubFolderName As String
        Dim AKITenPercent As String
        Dim DataSourceFile As String
        Dim OracleDataSource As String
        Dim OracleUser As String
        Dim OraclePassword As String
        Dim ColumnLayout() As RALVORIA_DataConnections_ColumnLayout
        Dim DatabaseConnectionExtraData As RALVORIA_DataConnectionsExtraData_Data
    End Structure

    Public Structure RALVORIA_SelectionsCombo_Data
        Dim Name As String
        Dim StatusOverview As String
        Dim SetWhenSentToInspector As String
        Dim SetWhenResultsReceived As String
        ''' <summary>
        ''' "1" marks the selection applied when a document is created; validation needs at least
        ''' one such selection in the first status column of PreparationDocumentsToCreate.
        ''' </summary>
        Dim SetWhenCreated As String
        Dim SetWhenAuthorizedInspector As String
        Dim SetWhenAuthorizedSeniorInspector As String
        Dim SetWhenAuthorizedAKI As String
        Dim SetWhenSentMail As String
        Dim SetWhenSentNDT As String
        Dim SetWhenReceivedNDT As String
        Dim SetWhenExported As String
        Dim ResultsInPartFinished As String
    End Structure

    Public Structure RALVORIA_DependendDateColumns
        Dim DatabaseFieldName As String
    End Structure

    Public Structure EmailSettings
        Dim SMTP As String
        Dim SMTPPort As String
        Dim UseAuthentication As String
        Dim CredentialsAccount As String
        Dim CredentialsPassword As String
        ''' <summary>
        ''' Kept as raw ini text; "0" when the key is missing.
        ''' </summary>
        Dim UseSSL As String
    End Structure

    Public Structure ReadConfigConfigurationManager_Result
        Dim Result As ReadConfigConfigurationManager_ResultCode
        Dim Message As String
    End Structure

    Public Enum ReadConfigConfigurationManager_ResultCode
        OK
        NOTOK
        NOTACTIVATED

        'errors
        XMLCouldNotBeOpened
        DataRowCouldNotBeRead

        ''' <summary>
        ''' Also returned when the ini or XML file cannot be copied to its TEMP name.
        ''' </summary>
        DeEnCryptionError
    End Enum


    'status information exports
    Public Enum StatusMessage
        FilesSent
        ConfirmationSent
        FilesProcessed
        None
        [Error]
    End Enum

    Public Structure APEXExportStatusInfo
        Dim Status As String
        Dim StatusCode As String
        Dim ConfirmationSent As String
        Dim DestinationFiles As String
        Dim StatusMessage As StatusMessage
        Dim CommunicationType As String
        Dim ExportToApex As String
        Dim TimewaxStatusCode As String
        Dim TimewaxStatusName As String
    End Structure

    Public Structure AsbestProjectenDBStatusInfo
        Dim Status As String
        Dim StatusCode As String
        Dim ConfirmationSent As String
        Dim DestinationFiles As String
        Dim StatusMessage As StatusMessage
        Dim CommunicationType As String
    End Structure

    Public Enum ConnectDatabase_ResultCode
        ''' <summary>
        ''' Also the value left in place when no step set a different code.
        ''' </summary>
        OK
        NOTACTIVATED
        ConnectionTimedOut
        DatabaseFillError
        NoTableInDatabase
        IncorrectConfiguration
    End Enum

End Class

' Declares the enumerations that the setup, communication and conversion methods use for result
' codes, modes and settings.
Imports System.Windows.Forms
Imports RALVORIA.Applications.RALVORIA_Applications_Functions


Partial Public Class RALVORIA_ApeX_Functions

#Region "APEX Interface Data"
    Public Enum AdditionalFilesInfoTypeEnum
        GraphicFile
        JPG
        BMP
        PNG
        PDF
        WordDocument
        ExcelDocument
        Other
    End Enum

#End Region

#Region "Import RALVORIAApeX"

    ''' <summary>
    ''' Members count from 0 in order, so OK is 0 and OKNewFileCreated is 1. The closing aliases
    ''' reuse those numbers. Inserting a member above them shifts every later value, and the callers
    ''' rely on OK being 0.
    ''' </summary>
    Public Enum CreateApexXMLFromDataFile_ResultCode
        OK
        OKNewFileCreated
        NotActivated
        XSDCouldNotBeOpened
        XSDNotCorrect
        XMLFileNotCorrect
        ExistingXMLFileCouldNotBeMoved
        XMLFileCouldNotBeCreated
        XMLFileCouldNotBeOpened
        XMLCouldNotBeOpenedWithXSDDefinition
        XMLCouldNotBeOpened
        NoID
        XMLCouldNotBeCreated
        TableCouldNotBeCreated
        TableInventoryIsMissing
        DataRowCouldNotBeCreated
        RowCanNotBeAddedToTable
        NoProjectCode
        NoShortDescription
        NoLocationAddress
        NoLocationTown
        NoOwnerLocationName
        NoTypeInventory
        NoClientInventoryName
        ExistingXMLFileCouldNoBackupPossible
        NoTitlePreviousInventories
        CannotCreateIdTableDeskresearch
        NoTitleDeskresearch
        NoTitleInterview
        NoFilenameDocument
        NoTitleExclusionLimitation
        NoNameSubLocation
        CanGetNoIDOfSubLocation
        NoNameOrSourceNumberSource
        NoSourceNumberSource
        NoNameSource
        NoCodeSample
        NoNameAnalysis
        CannotCreateRecordLocation
        CannotCreateRecordInventory
        CannotCreateRecordSource
        NoCaseNumberLAVS
        FileToConvertNotSet
        FileCannotBeOpened
        FileContainsNoData
        FileNo0Record
        NoTitleNotesAndAppointments
        NoError = OK
        Succes = OK
        Succeeded = OK
        CreateApeXXML_Successful = OKNewFileCreated
    End Enum

    Public Enum CreateApexXMLFromAPRFile_ModeCreate
        CreateNew
        AddToExisting
    End Enum

    Public Enum CreateASBFileFromApexXml_ResultCode
        OK
        NotActivated
        XMLCouldNotBeOpened
        RequiredTableMissing
        NoRowInRequiredTable
        NoProjectCodeField
        DataRowCouldNotBeRead
        NoAddressTown
        FileCouldNotBeCreated
    End Enum

    ''' <summary>
    ''' The dialog methods return NotActivated before activation has passed, and otherwise the value
    ''' the dialog reports.
    ''' </summary>
    Public Enum Communication_CodeEnum
        OK
        NotActivated
        ZipFileCouldNotBeCreated
        CommunicationNotAccepted
        CommunicationDisConnected
    End Enum

#End Region

    ' ================================================================================================= '
    '    DataConversionType
    ' ================================================================================================= '
    Public Enum DataConversionType
        ASB
        ECB
        APR
        NONE
        ''' <summary>
        ''' bsn_Short_7digit has APR's value, so the ConversionType setter treats it exactly as APR.
        ''' </summary>
        bsn_Short_7digit = APR
    End Enum

    Public Enum TypeOfDataStorage
        DataStorage
        Export
        ''' <summary>
        ''' InternalVariable equals DataStorage, so APEXAddPhotoRecord keeps report-hidden photos
        ''' for it too.
        ''' </summary>
        InternalVariable = DataStorage
    End Enum

    Public Enum TypeOfASBProject
        Inventory
        VerificationOfRemoval
        ''' <summary>
        ''' Both aliases equal Inventory, so the constructor keeps the Inventory table names for
        ''' them.
        ''' </summary>
        Asbest = Inventory
        AsbestRapportage = Inventory
    End Enum

End Class

Imports RALVORIA.General

''' <summary>
''' The public entry of the reporting library. The program creates it with the central
''' configuration folder, which loads the interface texts; ValidateScript then checks a report
''' script: its command words and field counts, and that the project data each command needs is
''' filled in.
''' </summary>
Public Class RALVORIA_Reporting_Functions

    Public Structure ASB2APRFile_Result
        Dim Result As ASB2APRFile_ResultCode
        Dim Message As String
    End Structure

    Public Enum ASB2APRFile_ResultCode
        OK
        ScriptFileCannotBeOpened
        ScriptRowNotCorrect
    End Enum

    ''' <summary>
    ''' ResultActivation tells whether the general library accepted the activation code and the texts could be loaded.
    ''' </summary>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String)
        ResultActivation = False
        Try
            gRALVORIAGeneralDll = New RALVORIA_General_Functions(ActivationCode, ResultActivation)
        Catch ex As Exception
            Exit Sub
        End Try
        gsDirConfigCentral = ConfigCentralFolder
        ResultActivation = ResultActivation And LoadTextReporting(ConfigCentralFolder)
    End Sub

    ''' <summary>
    ''' True when the script can be read, every line has a known command word and no more fields
    ''' than that command allows, and DataAPR holds what each command needs; else False, with the
    ''' reason in Result.
    ''' </summary>
    Public Function ValidateScript(ByVal ScriptFile As String, ByRef Result As ASB2APRFile_Result, ByRef DataAPR As GeneralStructures.APRData_Structure) As Boolean
        Result.Result = ASB2APRFile_ResultCode.OK
        Result.Message = ""
        Return Module1.ValidateScript(ScriptFile, Result, DataAPR)
    End Function

End Class

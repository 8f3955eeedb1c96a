Imports RALVORIA.General

Module Module1

    Public gsRALVORIAGeneral As RALVORIA_General_Functions

    Public gsDirConfigCentral As String = ""
    Public gsDirCommunication As String = ""
    Public gsLogPermission As String = ""
    Public gsShowTranslationNumbers As String = "0" '1 = Show, other = do not show

    Public gbCommunicationLaboratoriumActivated As Boolean = False

    'Algemene buffer voor vertalingen
    Public gsTranslationLC() As String

    ''' <summary>
    ''' Loads the texts of the laboratory communication from RALVORIA_LaboratoryCommunication.Tra
    ''' in ConfigFolder (written there with these defaults when missing).
    ''' </summary>
    Public Function LoadTextLaboratoryCommunication(ByVal ConfigFolder As String) As Boolean
        ReDim gsTranslationLC(100)
        gsTranslationLC(1) = "De instellingen voor de SFTP verbinding zijn niet correct."
        gsTranslationLC(2) = "Er is geen SFTP verbinding met de server van het laboratorium op te bouwen."
        gsTranslationLC(4) = "Bestand is niet correct overgehaald."

        If IsNothing(gsRALVORIAGeneral) Then Return False
        Try
            Return gsRALVORIAGeneral.ReadWriteTranslationTable(ConfigFolder, "RALVORIA_LaboratoryCommunication.Tra", gsTranslationLC).Result = RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module

' Exposes the report module. The constructor checks the activation code, sets the shared flag
' gbReportToolFunctionsActivated and creates gsRALVORIAGeneral. VerwerkRapport forwards a request
' to VerwerkRapportSub only while that flag is set, so construction must come first.
Imports Microsoft.Win32

Imports RALVORIA.Asbestos.RALVORIA_Asbestos_Functions

Public Class ZalroRel_Functions
    Structure result
        Dim Header As String
        Dim Message As String
        Dim Btn As Integer
    End Structure

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)

        gbReportToolFunctionsActivated = False

        ResultActivation = False

        If ActivationCode = "REPORTMODULE_ACTIVATION_CODE" Then

            gbReportToolFunctionsActivated = True

            ResultActivation = True

        End If

        Try

            gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("GENERAL_DLL_ACTIVATION_CODE", False)

        Catch ex As Exception
            ' A failure here clears only ResultActivation; gbReportToolFunctionsActivated keeps
            ' the value set above.
            ResultActivation = False

        End Try

    End Sub

    Public Function VerwerkRapport(ByRef ConfigDir As String, ByVal LogoPrint As Integer, ByVal Rapport As String, ByVal TranslationShowNumbers As String, ByVal RapRax As String) As result

        If gbReportToolFunctionsActivated = False Then

            ' Without activation, both texts read "Not activated" and Btn is left at 0.
            VerwerkRapport.Header = "Not activated"
            VerwerkRapport.Message = "Not activated"
            Exit Function
        End If

        Return VerwerkRapportSub(ConfigDir, LogoPrint, Rapport, TranslationShowNumbers, RapRax)

    End Function

End Class

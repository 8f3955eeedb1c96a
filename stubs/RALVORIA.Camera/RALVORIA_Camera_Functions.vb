' Stand-in for RALVORIA.Camera, the library that drives the camera device. A stand-in passes no
' licence: every key gets NOK_NoActiveLicense. No camera exists here: ShowCamera takes no photo
' and says so ("NOCAMERA").
Namespace RALVORIA.Camera
    Public Class RALVORIA_Camera_Functions
        Public Enum initresult_Enum
            OK = 0
            NOK_NoActiveLicense = 1
            NOK_InitializeCamera = 2
            NOK = 3
            ' The same results under the names that SolneDor uses.
            RALVORIA_Grammarcheck_NoError_Sofar = 0
            RALVORIA_Grammarcheck_Activation_Error = 1
            RALVORIA_Grammarcheck_Is_Allready_Active = 2
            RALVORIA_Camera_UnknownError = 3
        End Enum

        Public PhotoFilePath As String
        Public PhotoFileName As String
        Public ConfigPath As String
        Public icon As System.Drawing.Icon
        Public Parent As System.Windows.Forms.Form
        Public SingleShot As Boolean

        Public Sub New(ByVal LicenseKey As String, ByRef InitResult As initresult_Enum)
            InitResult = initresult_Enum.NOK_NoActiveLicense
        End Sub

        ''' <summary>Returns "OK" when a photo was saved as PhotoFilePath + PhotoFileName.</summary>
        Public Function ShowCamera() As String
            Return "NOCAMERA"
        End Function
    End Class
End Namespace

' Stand-in for RALVORIA.GraphicsMarkerPlus, the add-on of the external drawing editor. The add-on is
' not here: creating it answers that it is not available, so the program switches Marker Plus off.
Namespace RALVORIA.GraphicsMarkerPlus
    Public Class RALVORIA_GraphicsMarkerPlus_Functions
        Public Enum Modus_Choice
            Normal
        End Enum

        Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String, ByVal StartupScreenIndex As Integer, ByVal Modus As Modus_Choice, ByVal LogFile As String)
            ResultActivation = False
        End Sub
    End Class
End Namespace

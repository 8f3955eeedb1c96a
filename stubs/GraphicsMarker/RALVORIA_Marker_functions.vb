' Stand-in for RALVORIAGraphicsMarker, the external editor program that draws on project images.
' The editor is not here: CreateGraphic and EditGraphic change nothing and GetResult says so.
Namespace RALVORIAGraphicsMarker
    Public Class RALVORIA_Marker_functions
        Public Structure ResultRALVORIAGraphicsMarker
            Dim Result As String
            Dim Message As String
            Dim ErrorInfo As String
        End Structure

        Public Activation As String
        Public DirConfigCentraal As String
        Public Filename As String
        Public FilePath As String
        Public DatadumpFile As String
        Public Bronnaam As String
        Public Bronnummer As String
        Public Ruimtenaam As String
        Public Monstercode As String
        Public Projectcode As String
        Public ToonKeyboardDynamisch As String
        Public DirTabTipKeyboard As String
        Public StartupScreenIndex As Integer
        Private mResult As New ResultRALVORIAGraphicsMarker With {.Result = "", .Message = "", .ErrorInfo = ""}

        ''' <summary>
        ''' SourceFile, GraphicFile, Extra and every public field are ignored; no file is read or
        ''' written.
        ''' </summary>
        Public Sub CreateGraphic(ByVal SourceFile As String, ByVal GraphicFile As String, ByVal Extra As String)
            mResult = New ResultRALVORIAGraphicsMarker With {.Result = "NOTAVAILABLE", .Message = "", .ErrorInfo = "Graphics Marker is not installed"}
        End Sub

        Public Sub EditGraphic()
            mResult = New ResultRALVORIAGraphicsMarker With {.Result = "NOTAVAILABLE", .Message = "", .ErrorInfo = "Graphics Marker is not installed"}
        End Sub

        Public ReadOnly Property GetResult As ResultRALVORIAGraphicsMarker
            Get
                Return mResult
            End Get
        End Property
    End Class
End Namespace

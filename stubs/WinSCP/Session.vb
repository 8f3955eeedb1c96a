' Stand-in for the WinSCP .NET assembly, with the members that its callers use. The real assembly
' runs WinSCP.exe, a Windows program that does not exist here, so no session can be opened: Open
' throws, as the real one does when it cannot connect, and every caller takes its error path.

Public Enum Protocol
    Sftp
    Scp
    Ftp
End Enum

Public Enum TransferMode
    Binary
    Ascii
    Automatic
End Enum

Public Enum TransferResumeSupportState
    [Default]
    [On]
    Off
    Smart
End Enum

Public Class SessionOptions
    Public Property Protocol As Protocol
    Public Property HostName As String
    Public Property PortNumber As Integer
    Public Property UserName As String
    Public Property Password As String
    Public Property SshHostKeyFingerprint As String
End Class

Public Class TransferResumeSupport
    Public Property State As TransferResumeSupportState
End Class

Public Class TransferOptions
    Public Property TransferMode As TransferMode
    Public Property PreserveTimestamp As Boolean
    Public ReadOnly Property ResumeSupport As New TransferResumeSupport
End Class

Public Class OperationResultBase
    Public ReadOnly Property IsSuccess As Boolean
End Class

Public Class TransferOperationResult
    Inherits OperationResultBase
End Class

Public Class RemovalOperationResult
    Inherits OperationResultBase
End Class

Public Class RemoteFileInfo
    Public Property Name As String
    Public Property Length As Long
    Public Property IsDirectory As Boolean
End Class

Public Class RemoteDirectoryInfo
    Public ReadOnly Property Files As New List(Of RemoteFileInfo)
End Class

Public Class SessionException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class Session
    Implements IDisposable

    Private mbOpened As Boolean

    Public Sub Open(ByVal sessionOptions As SessionOptions)
        Throw New SessionException("WinSCP is not available on this machine; no connection to " & sessionOptions.HostName & " was made.")
    End Sub

    Private Sub CheckOpened()
        If Not mbOpened Then Throw New InvalidOperationException("Session is not opened")
    End Sub

    Public Sub CreateDirectory(ByVal path As String)
        CheckOpened()
    End Sub

    Public Function PutFiles(ByVal localPath As String, ByVal remotePath As String, Optional ByVal remove As Boolean = False, Optional ByVal options As TransferOptions = Nothing) As TransferOperationResult
        CheckOpened()
        Return New TransferOperationResult
    End Function

    Public Function GetFiles(ByVal remotePath As String, ByVal localPath As String, Optional ByVal remove As Boolean = False, Optional ByVal options As TransferOptions = Nothing) As TransferOperationResult
        CheckOpened()
        Return New TransferOperationResult
    End Function

    Public Function GetFileInfo(ByVal path As String) As RemoteFileInfo
        CheckOpened()
        Return Nothing
    End Function

    Public Function FileExists(ByVal path As String) As Boolean
        CheckOpened()
        Return False
    End Function

    Public Function RemoveFiles(ByVal path As String) As RemovalOperationResult
        CheckOpened()
        Return New RemovalOperationResult
    End Function

    Public Function ListDirectory(ByVal path As String) As RemoteDirectoryInfo
        CheckOpened()
        Return New RemoteDirectoryInfo
    End Function

    Public Sub Close()
        mbOpened = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class

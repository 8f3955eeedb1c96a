' Stand-in for AForge.Video.DirectShow: the callers only count the video input devices. DirectShow
' is a Windows API that does not exist here, so the collection of devices is always empty.
Namespace AForge.Video.DirectShow

    Public NotInheritable Class FilterCategory
        Public Shared ReadOnly VideoInputDevice As Guid = New Guid("860BB310-5D01-11D0-BD3B-00A0C911CE86")
    End Class

    Public Class FilterInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of String)

        Public Sub New(ByVal category As Guid)
        End Sub
    End Class

End Namespace

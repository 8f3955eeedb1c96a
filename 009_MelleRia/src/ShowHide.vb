''' <summary>
''' An empty class that declares no members, fields or behavior here.
''' </summary>
Public Class ShowHide

End Class

''' <summary>
''' Groups printing routines; PrintResultatenInventarisatie is declared to return a String.
''' </summary>
Module Printen

    Public Function PrintResultatenInventarisatie() As String
    End Function

End Module

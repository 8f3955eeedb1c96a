''' <summary>
''' Voortgang is declared here with no members, so it holds no state.
''' </summary>
Public Class Voortgang

End Class

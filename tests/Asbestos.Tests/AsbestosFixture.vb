Imports System.Windows.Forms
Imports RALVORIA.Asbestos

''' <summary>Builds the library as the program does: a config folder and an activated instance.</summary>
Public Module AsbestosFixture
    Public Function NewConfigFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath, "asb" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Public Function NewInstance(ByVal dir As String) As RALVORIA_Asbestos_Functions
        Dim ok As Boolean
        ' The activation value the library itself checks for.
        Dim asbest As New RALVORIA_Asbestos_Functions("<ACTIVATION_CODE>", ok, dir, dir, "", False)
        Return asbest
    End Function

    ''' <summary>An Idle handler that runs Act once on the first shown form of type T, then closes it.</summary>
    Public Function OnDialog(Of T As Form)(ByVal Act As Action(Of Form)) As EventHandler
        Dim gedaan As Boolean = False
        Return Sub(s, e)
                   If gedaan Then Exit Sub
                   For Each f As Form In Application.OpenForms
                       If TypeOf f Is T AndAlso f.Visible Then
                           gedaan = True
                           Act(f)
                           f.Close()
                           Exit For
                       End If
                   Next
               End Sub
    End Function
End Module

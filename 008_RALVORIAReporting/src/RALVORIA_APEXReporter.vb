Namespace RALVORIA_APEXReporter

    ''' <summary>
    ''' Stand-in for the APEX reporter, which fills an Excel template from an APEX export (switched
    ''' on by [ApexReporter] actief in ConfigAlgemeen.ini). Its Excel writers are not part of this
    ''' code base, so Execute writes no workbook and says so; WriteDebug keeps the debug log in the
    ''' user's configuration folder.
    ''' </summary>
    Public Class RALVORIA_APEXReporter_Functions

        Private ReadOnly msDebugFile As String
        Private ReadOnly msExcelLocation As String

        Public Sub New(ByVal DirConfig As String)
            msDebugFile = DirConfig & "APEXReporter_debug.log"
        End Sub

        Public Sub New(ByVal XMLLocation As String, ByVal Template As String, ByVal ExcelLocation As String, ByVal DirConfig As String, ByVal ParamDict As Dictionary(Of String, String))
            Me.New(DirConfig)
            msExcelLocation = ExcelLocation
        End Sub

        Public Sub WriteDebug(ByVal Text As String)
            Try
                IO.File.AppendAllText(msDebugFile, Now.ToString & ": " & Text & vbCrLf)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Returns "OK" once the workbook is written; here it never is.</summary>
        Public Function Execute(ByVal WriterType As String) As String
            Dim lsResult As String = "No Excel writer '" & WriterType & "' is available: " & msExcelLocation & " is not made"
            WriteDebug(lsResult)
            Return lsResult
        End Function

    End Class

End Namespace

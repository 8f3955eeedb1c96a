Imports System.Threading.Tasks

''' <summary>Faults of the Word output routines (WORD0, WORD1), through the script keys that run them.</summary>
Partial Public Class ReportTests

    ''' <summary>
    ''' The building's standard conclusion with a soft line break and a paragraph marker is written
    ''' whole, up to the character after the last marker, and the report does not hang on them.
    ''' </summary>
    <Fact>
    Public Sub Conclusions_StandardConclusionWithLineMarkers_IsWrittenWhole()
        Dim cfg = LoadProject()
        Global5.STDCONC(1) = "0"
        Global5.STDCONCPARA(1) = "Saneren+~Zie bijlage~A"
        Try
            Dim loRun = Task.Run(Function() RunScript(cfg, "CONCLUSIES|10|3|0|0|0|0|0|0|"))
            Assert.True(loRun.Wait(30000), "the report hangs")
            Assert.Equal("SanerenZie bijlageA", loRun.Result)
        Finally
            Global5.STDCONCPARA(1) = ""
        End Try
    End Sub

End Class

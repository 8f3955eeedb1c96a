''' <summary>Faults of the report tables, through the script keys that write them.</summary>
Partial Public Class ReportTests

    ''' <summary>
    ''' The earlier surveys table with no survey chosen writes its remark as plain text, also a
    ''' remark of one character.
    ''' </summary>
    <Fact>
    Public Sub EarlierSurveyTable_WithoutSurvey_WritesAShortRemark()
        Dim cfg = LoadProject()
        Global5.giNrEerderUitgevoerdOnderzoek = 0
        Dim lsDoc = RunScript(cfg, "EERDERUITGEVOERDONDERZOEKTABEL||||||||-|", "TEKST|Einde|")
        Assert.Equal("-Einde", lsDoc)
    End Sub

End Class

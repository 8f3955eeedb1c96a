Imports RALVORIA.General
Imports RALVORIA.Reporting

Public Class ReportingTests

    Private Shared Function Check(script As String, ByRef result As RALVORIA_Reporting_Functions.ASB2APRFile_Result) As Boolean
        Dim folder = Path.Combine(Path.GetTempPath(), "reptest_" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(folder)
        Dim ok As Boolean
        Dim reporting As New RALVORIA_Reporting_Functions("YUWBCQ029JFNRT712SD", ok, folder)
        Assert.True(ok)
        If script IsNot Nothing Then File.WriteAllText(folder & "report.scr", script)
        Dim data As New GeneralStructures.APRData_Structure With {.KlantBedNaam = "Acme"}
        Return reporting.ValidateScript(folder & "report.scr", result, data)
    End Function

    <Fact>
    Public Sub GoodScriptPasses()
        Dim result As New RALVORIA_Reporting_Functions.ASB2APRFile_Result
        Assert.True(Check("' title page" & vbCrLf & vbCrLf & "TEKST|Inleiding|" & vbCrLf & " page|" & vbCrLf & "KLANTNAAM|" & vbCrLf, result))
        Assert.Equal(RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.OK, result.Result)
    End Sub

    <Theory>
    <InlineData("TEKST|a|b|")>
    <InlineData("ONBEKEND|a|")>
    <InlineData("TEKST")>
    Public Sub RowWithTooManyFieldsOrUnknownCommandIsRejected(row As String)
        Dim result As New RALVORIA_Reporting_Functions.ASB2APRFile_Result
        Assert.False(Check("TEKST|Inleiding|" & vbCrLf & row & vbCrLf, result))
        Assert.Equal(RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptRowNotCorrect, result.Result)
        Assert.Contains(row, result.Message)
    End Sub

    <Fact>
    Public Sub MissingScriptCannotBeOpened()
        Dim result As New RALVORIA_Reporting_Functions.ASB2APRFile_Result
        Assert.False(Check(Nothing, result))
        Assert.Equal(RALVORIA_Reporting_Functions.ASB2APRFile_ResultCode.ScriptFileCannotBeOpened, result.Result)
    End Sub

End Class

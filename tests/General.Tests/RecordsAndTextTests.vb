Public Class IniFileTests
    <Fact>
    Sub WritesReadsAndDeletesKeysIgnoringCase()
        Dim lsFile As String = NewFolder() & "test.ini"
        Dim ini As New iniFile(lsFile)
        Assert.Equal("def", ini.GetString("Main", "Key", "def"))
        ini.WriteString("Main", "Key", "one")
        ini.WriteString("Other", "Key", "two")
        ini.WriteString("main", "KEY", "three")
        ini.WriteString("Main", "Number", "42")
        Dim ini2 As New iniFile(lsFile)
        Assert.Equal("three", ini2.GetString("MAIN", "key", ""))
        Assert.Equal("two", ini2.GetAppSetting("Other", "Key", ""))
        Assert.Equal(42, ini2.GetInteger("Main", "Number", 0))
        Assert.Equal(7, ini2.GetInteger("Main", "Key", 7))
        ini2.INIDelete("Main", "Key")
        Assert.Equal("gone", ini2.GetStringFull("Main", "Key", "gone"))
        Assert.Equal("42", ini2.GetString("Main", "Number", ""))
        Assert.Equal(lsFile, ini2.FileName)
        Dim iniNowhere As New iniFile(NewFolder() & "no/such/dir/x.ini")
        iniNowhere.WriteString("S", "K", "v")
        Assert.Equal("d", iniNowhere.GetString("S", "K", "d"))
    End Sub

    <Fact>
    Sub ReadsHandWrittenFileWithCommentsAndQuotes()
        Dim lsFile As String = NewFolder() & "hand.ini"
        File.WriteAllText(lsFile, "; comment" & vbCrLf & "[A]" & vbCrLf & " Name = ""a b"" " & vbCrLf & ";Skip=1" & vbCrLf & "[B]" & vbCrLf & "Skip=2" & vbCrLf)
        Dim ini As New iniFile(lsFile)
        Assert.Equal("a b", ini.GetString("A", "Name", ""))
        Assert.Equal("", ini.GetString("A", "Skip", ""))
        ini.WriteString("A", "New", "x")
        Assert.Equal("2", ini.GetString("B", "Skip", ""))
        Assert.Equal("x", ini.GetString("A", "New", ""))
        Assert.True(File.ReadAllText(lsFile).IndexOf("New=x") < File.ReadAllText(lsFile).IndexOf("[B]"))
    End Sub
End Class

Public Class RecordTests
    <Fact>
    Sub GetFieldReadsTrimmedFieldsAndEdges()
        Dim f = NewFunctions()
        Assert.Equal("b", f.GetField("a| b |c|", 2))
        Assert.Equal("", f.GetField("a| b |c|", 4))
        Assert.Equal("", f.GetField("a| b |c|", 9))
        Assert.Equal("", f.GetField(Nothing, 1))
        Assert.Equal(7, f.GetFieldInteger("x| 7 |", 2))
        Assert.Equal(-1, f.GetFieldInteger("x| 7 |", 1))
        Assert.Equal(-1, f.GetFieldInteger("x| 7 |", 5))
    End Sub

    <Fact>
    Sub SetFieldPadsReplacesAndDropsPipes()
        Dim f = NewFunctions()
        Dim r As String = "a|b|"
        f.SetField(r, 4, "x|y")
        Assert.Equal("a|b||xy|", r)
        r = "a|b|"
        f.SetField(r, 1, "z")
        Assert.Equal("z|b|", r)
        r = "a|b"
        f.SetField(r, 2, "")
        Assert.Equal("a|", r)
        r = "a|b|"
        f.SetField(r, 0, "z")
        Assert.Equal("", r)
    End Sub

    <Fact>
    Sub GetDataFieldRemovesSeparatorsExceptForRiskClass()
        Dim f = NewFunctions()
        Dim t As New DataTable
        t.Columns.Add("Name") : t.Columns.Add("RiskClass")
        Dim row = t.Rows.Add("a|b#c", "2#3")
        Assert.Equal("abc", f.GetDataField("Name", row))
        Assert.Equal("2#3", f.GetDataField("RiskClass", row))
    End Sub

    <Fact>
    Sub PipeAndHashAreKeptOutOfTextBoxes()
        Dim f = NewFunctions()
        Dim tb As Object = New TextBox With {.Text = "a|b#c"}
        f.CheckPipeAndHashInText(tb)
        Assert.Equal("abc", tb.Text)
        Dim cb As Object = New ComboBox With {.Text = "#x|"}
        f.CheckPipeAndHashInText(cb)
        Assert.Equal("x", cb.Text)
        Dim e As New KeyPressEventArgs("|"c)
        f.CheckPipeAndHashInCharacters(e)
        Assert.True(e.Handled)
    End Sub

    <Fact>
    Sub WithoutActivationTheFunctionsGiveNothing()
        Dim ok As Boolean = True
        Dim f As New RALVORIA_General_Functions("WRONG", ok)
        Assert.False(ok)
        Assert.Equal("", f.GetField("a|b|", 1))
        Assert.Equal("", f.ArchiveDate())
    End Sub
End Class

Public Class TranslationTests
    <Fact>
    Sub TableMergesFileTextsAndWritesDefaultsBack()
        Dim f = NewFunctions()
        Dim lsFolder As String = NewFolder()
        File.WriteAllText(lsFolder & "t.Tra", "[Text]" & vbLf & "' comment" & vbLf & "0002=Twee=2" & vbLf & "x=y" & vbLf)
        Dim texts(3) As String
        texts(1) = "One" : texts(2) = "Two"
        Assert.Equal(RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK, f.ReadWriteTranslationTable(lsFolder, "t.Tra", texts).Result)
        Assert.Equal("One", texts(1))
        Assert.Equal("Twee=2", texts(2))
        Dim lsLines() As String = File.ReadAllLines(lsFolder & "t.Tra")
        Assert.Equal(New String() {"[Text]", "0001=One", "0002=Twee=2"}, lsLines)
    End Sub

    <Fact>
    Sub TableIsCreatedWhenMissingAndChecksItsArguments()
        Dim f = NewFunctions()
        Dim lsFolder As String = NewFolder()
        Dim texts() As String = {Nothing, "Alpha"}
        Assert.Equal(RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK, f.ReadWriteTranslationTable(lsFolder, "new.Tra", texts).Result)
        Assert.Contains("0001=Alpha", File.ReadAllLines(lsFolder & "new.Tra"))
        Assert.Equal(RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.ConfigurationFolderNotDefinedOrDoesNotExist, f.ReadWriteTranslationTable(lsFolder & "nope", "new.Tra", texts).Result)
        Assert.Equal(RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.NameOfTranslationTableNotDefined, f.ReadWriteTranslationTable(lsFolder, "", texts).Result)
        Assert.Equal(RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.NoTextDefined, f.ReadWriteTranslationTable(lsFolder, "new.Tra", New String() {}).Result)
        Assert.True(f.LoadTranslationText(lsFolder))
        Assert.Equal("Close", f.gsTranslationTexts(5))
    End Sub

    <Fact>
    Sub SetTextExpandsMarkers()
        Dim f = NewFunctions()
        Assert.Equal("a" & Environment.NewLine & "b c", f.SetText(1, "a[CRLF]b[SPACE]c"))
        Assert.Equal("", f.SetText(1, " [Empty] "))
        Assert.Equal("12", f.SetText(12, "text", "1"))
    End Sub
End Class

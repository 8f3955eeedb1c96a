Imports System.Globalization
Imports System.Threading

Public Class LogAndPathTests
    <Fact>
    Sub LogFileCollectsLinesAndIsDroppedWhenNotWritable()
        Dim f = NewFunctions()
        Dim lsLog As String = NewFolder() & "log.txt"
        f.LogFile = lsLog
        f.ToLog("hello log")
        Assert.Contains("hello log", File.ReadAllText(lsLog))
        f.LogFile = NewFolder() & "missing/dir/log.txt"
        f.ToLog("lost")
        Assert.DoesNotContain("lost", File.ReadAllText(lsLog))
    End Sub

    <Fact>
    Sub PathsFoldersAndIniHelpers()
        Dim f = NewFunctions()
        Assert.Equal("C:\a\", f.ProperPath(" C:\a "))
        Assert.Equal("", f.ProperPath(Nothing))
        Assert.Equal("Foo", f.GetIniKeyValue("Name = Foo "))
        Assert.Equal("", f.GetIniKeyValue("=Foo"))
        Dim lsCentral As String = NewFolder(), lsLocal As String = NewFolder()
        File.WriteAllText(lsCentral & "a.txt", "12345")
        Assert.Equal(lsCentral & "a.txt", f.CheckCfgMap("a.txt", lsCentral, lsLocal))
        File.WriteAllText(lsLocal & "a.txt", "1")
        Assert.Equal(lsLocal & "a.txt", f.CheckCfgMap("a.txt", lsCentral, lsLocal))
        Assert.Equal("C:\x.txt", f.CheckCfgMap("C:\x.txt", lsCentral, lsLocal))
        Directory.CreateDirectory(lsCentral & "sub")
        File.WriteAllText(lsCentral & "sub/b.txt", "123")
        Assert.Equal(8L, f.GetFolderSize(lsCentral))
        Assert.Equal(5L, f.GetFolderSize(lsCentral, False))
        Assert.Equal("OK", f.CheckDirectory(lsCentral & "new"))
        Assert.True(Directory.Exists(lsCentral & "new"))
        Dim ini As New iniFile(lsLocal & "p.ini")
        ini.WriteString("S", "K", "v")
        Assert.Equal("v", f.GetFromIniF(ini, "S", "K", ""))
    End Sub

    <Fact>
    Sub ComboIsFilledWithFirstFieldsOfSelectionFile()
        Dim f = NewFunctions()
        Dim lsCentral As String = NewFolder(), lsLocal As String = NewFolder()
        File.WriteAllText(lsCentral & "sel.txt", "one|x|" & vbCrLf & vbCrLf & "two|y|" & vbCrLf)
        Dim cmb As New ComboBox
        f.FillComboBoxSelectionsFromFile(cmb, "sel.txt", lsCentral, lsLocal)
        Assert.Equal(New Object() {"one", "two"}, cmb.Items.Cast(Of Object).ToArray)
    End Sub
End Class

Public Class DecimalAndDateTests
    <Fact>
    Sub DecimalSeparatorFollowsCulture()
        Dim f = NewFunctions()
        Dim lsDigit As String = f.GetDecimalDigit
        Dim lsWrong As String = If(lsDigit = ".", ",", ".")
        Assert.Equal("1" & lsWrong & "234" & lsDigit & "5", f.CheckAndChangeDecimalSeparator("1" & lsWrong & "234" & lsWrong & "5"))
        Assert.Equal("", f.CheckAndChangeDecimalSeparator(Nothing))
    End Sub

    <Fact>
    Sub DatesAreValidatedAndFormatted()
        Dim loCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("nl-NL")
        Try
            Dim f = NewFunctions()
            Assert.Equal("31-12-2020", f.ValidateDate("31-12-2020 10:00", "dd-MM-yyyy"))
            Assert.Equal("NOCORRECTDATE", f.ValidateDate("31-02-2020"))
            Assert.Equal("NOCORRECTDATE", f.ValidateDate("no date"))
            Assert.NotEqual("", f.GetDateFormat())
            Assert.Equal(Now.ToString("yyyyMMdd"), f.ArchiveDate())
        Finally
            Thread.CurrentThread.CurrentCulture = loCulture
        End Try
    End Sub
End Class

Public Class EncryptionTests
    <Fact>
    Sub TextRoundTripsOnlyWithItsKey()
        Dim f = NewFunctions()
        Dim lsSecret As String = f.EncryptText("geheime tekst", "key1")
        Assert.NotEqual("geheime tekst", lsSecret)
        Assert.Equal("geheime tekst", f.DecryptText(lsSecret, "key1"))
        Assert.Equal("ERROR", f.DecryptText("not base64!", "key1"))
        Assert.ThrowsAny(Of Exception)(Function() f.DecryptText(lsSecret, "other key"))
    End Sub

    <Fact>
    Sub FileRoundTripsAndWrongKeyFails()
        Dim f = NewFunctions()
        Dim lsFolder As String = NewFolder()
        Dim data(10000) As Byte
        Call New Random(1).NextBytes(data)
        File.WriteAllBytes(lsFolder & "in.bin", data)
        Assert.True(f.EncryptOrDecryptFile(lsFolder & "in.bin", lsFolder & "enc.bin", RALVORIA_General_Functions.CryptoAction.ActionEncrypt, "k"))
        Assert.NotEqual(data, File.ReadAllBytes(lsFolder & "enc.bin"))
        Assert.True(f.EncryptOrDecryptFile(lsFolder & "enc.bin", lsFolder & "out.bin", RALVORIA_General_Functions.CryptoAction.ActionDecrypt, "k"))
        Assert.Equal(data, File.ReadAllBytes(lsFolder & "out.bin"))
        Assert.False(f.EncryptOrDecryptFile(lsFolder & "enc.bin", lsFolder & "bad.bin", RALVORIA_General_Functions.CryptoAction.ActionDecrypt, "wrong"))
    End Sub
End Class

Public Class ProgramTests
    <Fact>
    Sub CommandLineFlagsAreTakenOff()
        Dim f = NewFunctions()
        Dim lsLine As String = "-NR -VB project.apr"
        Dim lsNumbers As String = "0", lbPrepare As Boolean
        Assert.Equal(RALVORIA_General_Functions.CheckCommandline_ResultCode.OK, f.CheckCommandline(lsLine, "App", lsNumbers, lbPrepare))
        Assert.Equal("project.apr", lsLine)
        Assert.Equal("1", lsNumbers)
        Assert.True(lbPrepare)
        lsLine = "-VB -NR x"
        f.CheckCommandline(lsLine, "App", lsNumbers, lbPrepare)
        Assert.Equal("-NR x", lsLine)
        Assert.Equal("0", lsNumbers)
    End Sub

    <Fact>
    Sub VersionKeepsThreeParts()
        Dim f = NewFunctions()
        Dim lsVersion As String = "", lsFull As String = ""
        f.SetVersionNumberApplication("4.2.0.0", lsVersion, lsFull)
        Assert.Equal("4.2", lsVersion)
        Assert.Equal("4.2.0.0", lsFull)
        f.SetVersionNumberApplication("4.2.7.9", lsVersion, lsFull)
        Assert.Equal("4.2.7", lsVersion)
    End Sub

    <Fact>
    Sub RestartNeedsTheUpdater()
        Assert.Equal(RALVORIA_General_Functions.RestartApplication_ResultCode.UpdaterNotAvailable, NewFunctions().RestartApplication(NewFolder(), "app.exe", ""))
    End Sub

    <Fact>
    Sub OwnFormsAreReadFromIniFiles()
        Dim f = NewFunctions()
        Dim lsFolder As String = NewFolder()
        File.WriteAllText(lsFolder & "EigenFormulier_A.INI", "[General]" & vbCrLf & "Name=Form A" & vbCrLf & "[Categorien]" & vbCrLf & "Categorie1=Dak" & vbCrLf &
                          "[Vraag1]" & vbCrLf & "Vraag=Kleur?" & vbCrLf & "Variabele=kleur" & vbCrLf & "[Vraag2]" & vbCrLf & "Vraag=Zonder variabele" & vbCrLf &
                          "[Vraag3]" & vbCrLf & "Vraag=Maat?" & vbCrLf & "Variabele=maat" & vbCrLf)
        File.WriteAllText(lsFolder & "EigenFormulier_B.INI", "[General]" & vbCrLf & "Name=Form B" & vbCrLf & "ShowInv=0" & vbCrLf & "[Vraag1]" & vbCrLf & "Vraag=Q" & vbCrLf & "Variabele=q" & vbCrLf)
        Dim liNr As Integer
        Dim data() As RALVORIA_General_Functions.StandaardFormulier = Nothing
        f.ReadOwnForms(lsFolder, liNr, data, False)
        Assert.Equal(1, liNr)
        Assert.Equal("Form A", data(1).Naam)
        Assert.Equal("Vragen zonder Categorie|Dak|", data(1).Categorien)
        Assert.Equal(2, data(1).nrData)
        Assert.StartsWith("Kleur?|kleur|", data(1).Data(1))
        Assert.StartsWith("Maat?|maat|", data(1).Data(2))
        f.ReadOwnForms(lsFolder, liNr, data, True)
        Assert.Equal(2, liNr)
    End Sub
End Class

Public Class MiscTests
    <Fact>
    Sub ColorsMessagesAndSampledVolume()
        Dim f = NewFunctions()
        Dim ok As Boolean
        Assert.Equal(Color.FromArgb(10, 20, 30), f.GetColor("10;20,30", ok))
        Assert.True(ok)
        f.GetColor("10,300,1", ok)
        Assert.False(ok)
        Assert.Equal("a, b en c", f.SetFormatTextWithPipeForMessage("|a|b|c|", ""))
        Assert.Equal(27, f.GetHeightDatagridRowFontSize(New Font("Arial", 13)))
        Assert.Equal(22, f.GetHeightDatagridRowFontSize(New Font("Arial", 12.5F)))
        Assert.True(f.ValidateActivationCodes(" abc ", New String() {Nothing, "ABC"}))
        Assert.False(f.ValidateActivationCodes("abd", New String() {"ABC"}))
        Dim lbl As New Label
        f.SetBemonsterdVolumeLuchtmonsters(lbl, 2D, 3D, New DateTime(2020, 1, 1, 9, 0, 0), New DateTime(2020, 1, 1, 10, 30, 0), "?")
        Assert.Equal("225 liter", lbl.Text)
        f.SetBemonsterdVolumeLuchtmonsters(lbl, 0D, 3D, Now, Now.AddHours(1), "?")
        Assert.Equal("?", lbl.Text)
        ' Across midnight under a month-first culture: one hour, not a month.
        Dim loCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Try
            f.SetBemonsterdVolumeLuchtmonsters(lbl, 2D, 2D, New DateTime(2020, 1, 5, 23, 30, 0), New DateTime(2020, 1, 6, 0, 30, 0), "?")
            Assert.Equal("120 liter", lbl.Text)
        Finally
            Thread.CurrentThread.CurrentCulture = loCulture
        End Try
    End Sub

    <Fact>
    Sub CalendarFileIsWritten()
        Dim f = NewFunctions()
        Dim lsName As String = "cal_" & Guid.NewGuid.ToString("N")
        Assert.Equal("OK", f.CreateIcalCalendarFile(lsName, "2024-01-02 09:00", "2024-01-02 10:00", "Delft", "Inspectie", "Tekst", "15"))
        Dim lsText As String = File.ReadAllText(lsName)
        Assert.Contains("SUMMARY:Inspectie", lsText)
        Assert.Contains("TRIGGER:-PT15M", lsText)
        Assert.StartsWith("Fout in datums", f.CreateIcalCalendarFile(lsName, "geen datum", "x", "", "", "", "0"))
    End Sub

    <Fact>
    Sub XmlIsCheckedAgainstSchema()
        Dim f = NewFunctions()
        Dim lsFolder As String = NewFolder()
        File.WriteAllText(lsFolder & "s.xsd", "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""a"" type=""xs:int""/></xs:schema>")
        File.WriteAllText(lsFolder & "good.xml", "<a>5</a>")
        File.WriteAllText(lsFolder & "bad.xml", "<a>five</a>")
        Assert.Null(f.ValidateXmlToXSD(lsFolder & "good.xml", lsFolder & "s.xsd"))
        Assert.NotEmpty(f.ValidateXmlToXSD(lsFolder & "bad.xml", lsFolder & "s.xsd").Where(Function(s) Not String.IsNullOrEmpty(s)))
    End Sub

    <Fact>
    Sub FlowPanelSelectionHelpers()
        Dim f = NewFunctions()
        Dim flow As New FlowLayoutPanel With {.BackColor = Color.White}
        For i As Integer = 0 To 4
            flow.Controls.Add(New Panel With {.Name = "panel_" & i})
        Next
        f.FlowLayoutPanelSelectRangeOfItems(flow, 3, 1, Color.Red)
        Dim sel() As Integer = Nothing
        f.FlowLayoutPanelGetSelectedItems(flow, sel, Color.Red)
        Assert.Equal(New Integer() {1, 2, 3}, sel)
        f.FlowLayoutPanelResetSelectedItems(flow)
        flow.Controls(4).BackColor = Color.Red
        Dim liNow As Integer
        Assert.Equal(4, f.FlowLayoutPanelGetSelectedItemsDuringSelection(flow, "panel_0", liNow, Color.Red))
        Assert.Equal(0, liNow)
    End Sub

    <Fact>
    Sub FormPositionIsSavedPerForm()
        Dim f = NewFunctions()
        Dim lsIni As String = NewFolder() & "pos.ini"
        Using frm As New Form
            f.StartUpPositionFormSave(frm, "Main", lsIni)
            Assert.Equal(0, f.StartUpPositionFormGetIndexFromIni("Main", lsIni))
            Call New iniFile(lsIni).WriteString("PositionScreens", "Main", "99")
            f.StartUpPositionFormSet(frm, "Main", lsIni)
            Assert.Equal(Screen.AllScreens(0).Bounds.Location, frm.Location)
            Assert.Equal(f.StartUpPositionFormGetSmallestScreen().Width, Screen.AllScreens.Min(Function(s) s.Bounds.Width))
        End Using
    End Sub
End Class

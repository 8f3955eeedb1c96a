Imports MelleRia
Imports RALVORIA.General

' Windows Forms under Mono wants one UI thread: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestDirs
    ''' <summary>A new empty folder, returned with a trailing separator as the code expects.</summary>
    Public Function NewDir() As String
        Dim lsDir = Path.Combine(Path.GetTempPath(), "melleria_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(lsDir)
        Return lsDir & Path.DirectorySeparatorChar
    End Function

    ''' <summary>An Algemeen behind its access check, as the program makes it, on the given config folder.</summary>
    Public Function NewAlgemeen(ByVal lsDir As String) As Algemeen
        Dim a As New Algemeen With {.Activation = "ACTIVATION_CODE_PLACEHOLDER", .DirConfigCentraal = lsDir}
        a.ReadIniAlgemeen()
        Return a
    End Function

    ''' <summary>Fills the twelve exposure periods (minutes per sample).</summary>
    Public Sub SetExposure(ByVal a As Algemeen, ByVal liMinutes As Integer)
        a.lsBlootstellingHechtgebondenMateriaal = liMinutes : a.lsBlootstellingHechtgebondenLucht = liMinutes
        a.lsBlootstellingHechtgebondenKleef = liMinutes : a.lsBlootstellingHechtgebondenVeeg = liMinutes
        a.lsBlootstellingNietHechtgebondenMateriaal = liMinutes : a.lsBlootstellingNietHechtgebondenLucht = liMinutes
        a.lsBlootstellingNietHechtgebondenKleef = liMinutes : a.lsBlootstellingNietHechtgebondenVeeg = liMinutes
        a.lsBlootstellingOnbekendMateriaal = liMinutes : a.lsBlootstellingOnbekendLucht = liMinutes
        a.lsBlootstellingOnbekendKleef = liMinutes : a.lsBlootstellingOnbekendVeeg = liMinutes
    End Sub
End Module

Public Class ConfigAlgemeenTests
    <Fact>
    Public Sub WrittenAndReadBack()
        Dim lsDir = NewDir()
        Dim a = NewAlgemeen(lsDir)
        SetExposure(a, 10)
        a.lsBlootstellingHechtgebondenLucht = "25"
        a.liThumbSize = 321
        a.SmartApiKey = "key1"
        a.WriteIniAlgemeen("")

        Dim b = NewAlgemeen(lsDir)
        Assert.Equal("25", b.lsBlootstellingHechtgebondenLucht)
        Assert.Equal("10", b.lsBlootstellingOnbekendVeeg)
        Assert.Equal(321, b.liThumbSize)
        Assert.Equal("key1", b.SmartApiKey)
    End Sub

    <Fact>
    Public Sub BlootstellingModeWritesOnlyTheExposureSection()
        Dim lsDir = NewDir()
        Dim a = NewAlgemeen(lsDir)
        SetExposure(a, 7)
        a.liThumbSize = 999
        a.WriteIniAlgemeen("BLOOTSTELLING")

        Dim b = NewAlgemeen(lsDir)
        Assert.Equal("7", b.lsBlootstellingOnbekendVeeg)
        Assert.Equal(200, b.liThumbSize)
    End Sub

    <Fact>
    Public Sub MissingStatusListsAreWrittenWithTheirDefaults()
        Dim lsDir = NewDir()
        File.WriteAllText(lsDir & "ConfigAlgemeen.ini", "[General]" & vbCrLf & "ThumbSize=80" & vbCrLf)
        Dim a = NewAlgemeen(lsDir)
        Dim ini As New iniFile(lsDir & "ConfigAlgemeen.ini")
        Assert.Equal("1", ini.GetString("StatusAdresComplex", "Active", ""))
        Assert.Equal("NietToegankelijk", ini.GetString("StatusAdresComplex", "Code1", ""))
        Assert.Equal("Afgerond", ini.GetString("StatusRuimteBronComplex", "Code1", ""))
        Assert.Equal(200, a.liThumbSize)
    End Sub
End Class

Public Class ShowHideTests
    <Fact>
    Public Sub ControlsTabsAndMenusFollowTheShowHideIni()
        Dim lsDir = NewDir()
        Dim lsIni = lsDir & "ShowHide.ini"
        File.WriteAllText(lsIni, "[Bouwjaar]" & vbCrLf & "Show=0" & vbCrLf & "[Adres]" & vbCrLf & "VerplInv=1" & vbCrLf &
                          "[ShowTab]" & vbCrLf & "Foto=0" & vbCrLf & "[ShowMenu]" & vbCrLf & "Export=0" & vbCrLf)
        Dim a = NewAlgemeen(lsDir)
        a.ShowHideIni = New iniFile(lsIni)

        Using f As New Form
            Dim lblAdres As New Label, txtAdres As New TextBox, lblBouwjaar As New Label, txtBouwjaar As New TextBox
            Dim tab As New TabControl, tabFoto As New TabPage, tabAlgemeen As New TabPage
            tab.TabPages.AddRange({tabAlgemeen, tabFoto})
            Dim menu As New MenuStrip, mnuExport As New ToolStripMenuItem("Export")
            menu.Items.Add(mnuExport)
            f.Controls.AddRange({lblAdres, txtAdres, lblBouwjaar, txtBouwjaar, tab, menu})
            f.Show()

            Dim liTop As Integer = 10
            a.SetControlsAlgemeen("Show", "Adres", "1", liTop, lblAdres, txtAdres)
            a.SetControlsAlgemeen("Show", "Bouwjaar", "1", liTop, lblBouwjaar, txtBouwjaar)
            a.SetTabAlgemeen("Foto", "1", tab, tabFoto)
            Dim lbOK As Boolean
            a.SetMenuCommon("Export", "1", mnuExport, lbOK)

            Assert.True(txtAdres.Visible)
            Assert.Equal(10, lblAdres.Top)
            Assert.Equal(Drawing.Color.FromArgb(-10281).ToArgb, txtAdres.BackColor.ToArgb)
            Assert.False(txtBouwjaar.Visible)
            Assert.Equal(10 + 34, liTop)
            Assert.Equal(1, tab.TabPages.Count)
            Assert.False(mnuExport.Visible)
            Assert.False(lbOK)
        End Using
        Dim ini As New iniFile(lsIni)
        Assert.Equal("1", ini.GetString("Adres", "Show", ""))
        Assert.Equal("0", ini.GetString("Bouwjaar", "Show", ""))
        Assert.Equal("0", ini.GetString("ShowTab", "Foto", ""))
    End Sub
End Class

Public Class DragAndDropTests
    <Fact>
    Public Sub DroppedFileIsCopiedUnderTheProjectNameOrKeptWhenAlreadyInTheProject()
        Dim lsSource = NewDir().Replace("/", "\"), lsProject = NewDir().Replace("/", "\")
        File.WriteAllText(lsSource & "Room_thumb.jpg", "x")
        File.WriteAllText(lsProject & "plan.pdf", "p")
        Dim a = NewAlgemeen(NewDir())
        Assert.Equal("P7_Room.jpg", a.DragAndDropBepaalFilenaam(lsSource & "Room_thumb.jpg", lsProject, False, "P7"))
        Assert.Equal("x", File.ReadAllText(lsProject & "P7_Room.jpg"))
        ' A file already in the project folder is used under its own name.
        Assert.Equal("plan.pdf", a.DragAndDropBepaalFilenaam(lsProject & "plan.pdf", lsProject, False, "P7"))
    End Sub
End Class

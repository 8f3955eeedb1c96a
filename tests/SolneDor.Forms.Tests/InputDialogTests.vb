''' <summary>
''' Tests the input dialogs and the sample-location picker. Answer fills each modal dialog and
''' closes it with a result, and the test checks what the calling function returns or which global
''' it sets.
''' </summary>
Public Class InputDialogTests
    <Fact>
    Public Sub InputboxesGiveTheTypedAnswerBack()
        Start()
        Answer(DialogResult.OK, "Inputb", Sub(f) CType(f, Inputb).txtAnswer.Text = " P-100 ")
        ' The typed answer has spaces around it that come back trimmed. The multiline box below
        ' returns its line break intact.
        Assert.Equal("P-100", RALVORIAInputbox("Project", "Projectcode?", ""))

        Answer(DialogResult.OK, "InputbMultiline", Sub(f) CType(f, InputbMultiline).txtAnswer.Text = "regel 1" & vbCrLf & "regel 2")
        Assert.Equal("regel 1" & vbCrLf & "regel 2", RALVORIAInputboxMultiline("Tekst", "Toelichting?", "oud"))

        ' The choice list is read from this file in the central configuration folder, so the combo
        ' box holds two items and index 1 gives the second line.
        File.WriteAllLines(gsDirConfigCentraal & "Keuze.lst", {"Dak", "Gevel"})
        Dim liItems As Integer
        Answer(DialogResult.OK, "InputbKeuzelijst", Sub(f)
                                                        Dim k As InputbKeuzelijst = f
                                                        liItems = k.cmbAnswer.Items.Count
                                                        k.cmbAnswer.SelectedIndex = 1
                                                    End Sub)
        Assert.Equal("Gevel", RALVORIAInputboxKeuzelijst("Locatie", "Welke?", "Dak", "Keuze.lst"))
        Assert.Equal(2, liItems)
        Answer(DialogResult.Cancel, "InputbKeuzelijst")
        ' Cancel gives an empty string, not the default passed in.
        Assert.Equal("", RALVORIAInputboxKeuzelijst("Locatie", "Welke?", "Dak", "Keuze.lst"))
        Answer(DialogResult.None)
    End Sub

    <Fact>
    Public Sub UnknownSampleNameIsLinkedToTheChosenSample()
        Start()
        frmHoofdmenu.SORTLST.Items.Clear()
        frmHoofdmenu.SORTLST.Items.AddRange(New Object() {"M01", "M02"})
        LOCMODE = "ANALYSENAAM"
        TOEGEWEZENBOORLOCATIE = "X9"
        Answer(DialogResult.OK, "GetLoc", Sub(f)
                                              Dim g As GetLoc = f
                                              g.BOORLOCLST.SelectedIndex = 1
                                              g.OKCMD.PerformClick()
                                          End Sub)
        Dim frm As New GetLoc
        ' ShowDialog blocks until the timer picks the second sample and clicks OK, which puts that
        ' name in TOEGEWEZENBOORLOCATIE.
        frm.ShowDialog()
        Answer(DialogResult.None)
        Assert.Equal("M02", TOEGEWEZENBOORLOCATIE)
    End Sub
End Class

Public Class DialogTests
    Shared Function Find(Of C As Control)(ByVal Parent As Control) As C
        For Each ctl As Control In Parent.Controls
            If TypeOf ctl Is C Then Return DirectCast(ctl, C)
            Dim found As C = Find(Of C)(ctl)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Sub InputBoxReturnsTypedText()
        Dim f = NewFunctions()
        Assert.Equal("Jansen", WithDialog(Of Inputbox, String)(
            Sub(frm)
                Assert.Equal("Naam?", frm.Text)
                Find(Of TextBox)(frm).Text = "Jansen"
                CType(frm.AcceptButton, Button).PerformClick()
            End Sub, Function() f.InputBox("oud", "Naam?", "Geef de naam")))
    End Sub

    <Fact>
    Sub SelectionListReturnsChosenEntryOrSkipsDialogForOne()
        Dim f = NewFunctions()
        Assert.Equal("only", f.InputBoxSelectionList(New String() {"only"}, "", "T", "P"))
        Assert.Equal("b", WithDialog(Of InputboxSelectionlist, String)(
            Sub(frm)
                Dim cmb = Find(Of ComboBox)(frm)
                Assert.Equal(New Object() {"a", "b"}, cmb.Items.Cast(Of Object).ToArray)
                Assert.Equal("a", cmb.Text)
                cmb.SelectedIndex = 1
                CType(frm.AcceptButton, Button).PerformClick()
            End Sub, Function() f.InputBoxSelectionList(New String() {"a", " ", "b"}, "a", "T", "P")))
    End Sub

    <Fact>
    Sub SelectionListMultiReturnsSelectedRecordsOrNothingOnCancel()
        Dim f = NewFunctions()
        Dim records() As String = {"a|1|", "b|2|", "c|3|"}
        Assert.Equal(New String() {"a|1|", "c|3|"}, WithDialog(Of InputboxSelectionlistMulti, String())(
            Sub(frm)
                Dim lst = Find(Of ListBox)(frm)
                lst.SetSelected(0, True) : lst.SetSelected(2, True)
                CType(frm.AcceptButton, Button).PerformClick()
            End Sub, Function() f.InputBoxSelectionListMulti(records, Nothing, "T", "P", "0")))
        Assert.Equal(New String() {"a", "c"}, WithDialog(Of InputboxSelectionlistMulti, String())(
            Sub(frm)
                Dim chk = Find(Of CheckedListBox)(frm)
                Assert.Equal(New Object() {"vast", "a", "b", "c"}, chk.Items.Cast(Of Object).ToArray)
                chk.SetItemChecked(2, False)
                chk.SetItemChecked(0, False)
                CType(frm.AcceptButton, Button).PerformClick()
            End Sub, Function() f.InputBoxSelectionListMulti(records, Nothing, "T", "P", "1", Nothing, Nothing, "vast")))
        Assert.Null(WithDialog(Of InputboxSelectionlistMulti, String())(
            Sub(frm) CType(frm.CancelButton, Button).PerformClick(), Function() f.InputBoxSelectionListMulti(records, Nothing, "T", "P", "0")))
    End Sub

    <Fact>
    Sub AboutFormShowsTexts()
        Dim f = NewFunctions()
        Dim lsSeen As String = ""
        Assert.True(WithDialog(Of About, Boolean)(
            Sub(frm)
                lsSeen = frm.Text & "/" & String.Join("/", frm.Controls.OfType(Of Label).Select(Function(l) l.Text))
                CType(frm.AcceptButton, Button).PerformClick()
            End Sub, Function() f.ShowAboutForm("Over", "Kop", "Adres", "Info", "Sluit", Nothing)))
        Assert.Equal("Over/Kop/Adres/Info", lsSeen)
    End Sub

    <Fact>
    Sub PicturesSelectionReturnsClickedPicture()
        Dim f = NewFunctions()
        Dim pics(2) As RALVORIA_General_Functions.ShowPictureSelectionScreen_DataStructure
        For i As Integer = 1 To 2
            Using bmp As New Bitmap(40, 30), ms As New MemoryStream
                bmp.Save(ms, Imaging.ImageFormat.Png)
                pics(i).PicData = ms.ToArray
            End Using
            pics(i).Description = "Foto " & i
        Next
        Dim lsSelected As String = ""
        Dim res = WithDialog(Of PicturesSelectionScreen, RALVORIA_General_Functions.ShowPictureSelectionScreen_ErrorStructure)(
            Sub(frm)
                Dim flow = Find(Of FlowLayoutPanel)(frm)
                Assert.Equal(Color.Red, flow.Controls("panel_1").BackColor)
                frm.PictureBoxClick_Click(flow.Controls("panel_2").Controls(0), EventArgs.Empty)
                CType(frm.AcceptButton, Button).PerformClick()
            End Sub, Function() f.ShowPicturesSelectionScreen(2, pics, "Foto 1", lsSelected, "Kies", Nothing, Color.Red, "", NewFolder()))
        Assert.Equal(RALVORIA_General_Functions.ShowPictureSelectionScreen_ResultCode.OK, res.Code)
        Assert.Equal("Foto 2", lsSelected)
        pics(2).Description = ""
        Assert.Equal(RALVORIA_General_Functions.ShowPictureSelectionScreen_ResultCode.InvalidPictureData, f.ShowPicturesSelectionScreen(2, pics, "", lsSelected, "Kies", Nothing, Color.Red, "", "").Code)
    End Sub

    <Fact>
    Sub LargeTextboxReturnsEditedText()
        Dim f = NewFunctions()
        Dim lsFolder As String = NewFolder()
        File.WriteAllText(lsFolder & "std.txt", "standaard")
        Dim ini As New iniFile(lsFolder & "personal.ini")
        Dim lsText As String = "oud##regel"
        Assert.Equal(RALVORIA_General_Functions.ShowFormStandardTextLargeTextbox_ResultCode.Changed, WithDialog(Of Form, RALVORIA_General_Functions.ShowFormStandardTextLargeTextbox_ResultCode)(
            Sub(frm)
                Assert.Equal(New Object() {"std.txt"}, CType(frm.Controls.Find("filDefaultTextFiles", True)(0), ListBox).Items.Cast(Of Object).ToArray)
                frm.Controls.Find("txtInput", True)(0).Text = "nieuwe tekst"
                CType(frm.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("tstrpSave").PerformClick()
            End Sub, Function() f.ShowFormStandardTextLargeTextbox("App", Nothing, lsFolder, "0", "", lsText, "txt", Nothing, Nothing, ini)))
        Assert.Equal("nieuwe tekst", lsText)
        Assert.NotEqual("", ini.GetString("Last", "InvoerGrootSplitter", ""))
    End Sub

    <Fact>
    Sub ProgressFormShowsTextAndBar()
        Using frm As New Voortgang
            frm.ProgressFormShow("Kop", "Bezig")
            Assert.Equal("Bezig", frm.Controls.Find("lblVoortgang", True)(0).Text)
            frm.SetProgressBar(10, "Stap")
            frm.RaiseProgressBar(50)
            Assert.Equal(10, CType(frm.Controls.Find("ProgressBar1", True)(0), ProgressBar).Value)
            Assert.Equal("Stap", frm.Controls.Find("lblVoortganghead", True)(0).Text)
        End Using
    End Sub
End Class

Public Class DragAndDropTests
    <Fact>
    Sub DroppedFileIsCopiedUnderFreeName()
        Dim f = NewFunctions()
        Dim lsSource As String = NewFolder(), lsProject As String = NewFolder()
        File.WriteAllText(lsSource & "Room_1200_thumb.jpg", "x")
        File.WriteAllText(lsProject & "P7_Room.jpg", "old")
        Dim lsReturn As String = ""
        Dim lsDropped As String = (lsSource & "Room_1200_thumb.jpg").Replace("/", "\")
        Assert.Equal(RALVORIA_General_Functions.DragAndDropProcessFile_ResultCode.OK, f.DragAndDropProcessFile(lsDropped, lsProject, True, lsReturn, "P7"))
        Assert.Equal("P7_Rooma.jpg", lsReturn)
        Assert.Equal("x", File.ReadAllText(lsProject & "P7_Rooma.jpg"))
        Assert.Equal(RALVORIA_General_Functions.DragAndDropProcessFile_ResultCode.FileNotExist, f.DragAndDropProcessFile(lsSource & "none.jpg", lsProject, False, lsReturn))
        f.FotoFormaat = "0"
        Assert.Equal("P7_Room_1.jpg", f.DragAndDropDetermineFilename(lsDropped, lsProject, True, "P7", "2"))
    End Sub

    <Fact>
    Sub DroppedWebTextBecomesHtmlFile()
        Dim f = NewFunctions()
        Dim lsProject As String = NewFolder()
        Dim data As New DataObject(DataFormats.Text, "platte tekst")
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Dim liNr As Integer = 0, lsFiles() As String = Nothing, lsTemp As String = ""
        Assert.True(f.DragAndDropCreateHTMLFile(New TextBox With {.Name = "txt"}, e, liNr, lsFiles, lsProject, lsTemp, "web", "fout"))
        Assert.Equal(1, liNr)
        Assert.Contains("platte tekst", File.ReadAllText(lsFiles(1)))
    End Sub

    <Fact>
    Sub DroppedMailNeedsOutlook()
        Dim f = NewFunctions()
        Dim descriptor(4 + 332) As Byte
        Dim e As New DragEventArgs(New DataObject("FileGroupDescriptor", New MemoryStream(descriptor)), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Dim liNr As Integer = 0, lsFiles() As String = Nothing
        Assert.Equal("NOFILES", f.DragDropHandleFileGroupDescriptor(e, liNr, lsFiles, False))
        descriptor(0) = 1
        Text.Encoding.ASCII.GetBytes("mail.msg").CopyTo(descriptor, 76)
        e = New DragEventArgs(New DataObject("FileGroupDescriptor", New MemoryStream(descriptor)), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Assert.Equal("ERRORA", f.DragDropHandleFileGroupDescriptor(e, liNr, lsFiles, False))
        Assert.Equal(0, liNr)
    End Sub

    <Fact>
    Sub PhotosAreResizedAndOverlaid()
        Dim f = NewFunctions()
        Dim lsSource As String = NewFolder(), lsProject As String = NewFolder()
        Using bmp As New Bitmap(300, 200)
            bmp.Save(lsSource & "foto.jpg", Imaging.ImageFormat.Jpeg)
        End Using
        Using bmp As New Bitmap(60, 40)
            bmp.Save(lsSource & "overlay.png", Imaging.ImageFormat.Png)
        End Using
        f.FotoFormaat = "64,48"
        Assert.Equal("foto.jpg", f.DragAndDropDetermineFilename((lsSource & "foto.jpg").Replace("/", "\"), lsProject, False))
        Using img = Image.FromFile(lsProject & "foto.jpg")
            Assert.Equal(New Size(64, 48), img.Size)
        End Using
        Dim lsNew As String = OverLayPhoto(lsSource & "foto.jpg", lsSource & "overlay.png")
        Assert.Equal(lsSource & "foto_overlay.jpg", lsNew)
        Using img = Image.FromFile(lsNew)
            Assert.Equal(New Size(60, 40), img.Size)
        End Using
    End Sub

    <Fact>
    Sub JhtAndJpgNamesAndThumbnails()
        Dim f = NewFunctions()
        Dim lsProject As String = NewFolder()
        File.WriteAllText(lsProject & "a.jht", "")
        Assert.Equal("a.jht", f.FileNameJPG2JHT("a.jpg", lsProject))
        Assert.Equal("b.jpg", f.FileNameJPG2JHT("b.jpg", lsProject))
        Using bmp As New Bitmap(200, 100)
            bmp.Save(lsProject & "p.png", Imaging.ImageFormat.Png)
        End Using
        Using thumb = RALVORIA_General_Functions.GetThumbnailOfDocument(lsProject & "p.png", 50, 50, RALVORIA_General_Functions.GetThumbnailOfDocument_ThumbnailOptions.None)
            Assert.Equal(New Size(50, 25), thumb.Size)
        End Using
        Assert.Equal("p.png", f.FileNameJHT2JPG("p.jht", lsProject))
        File.WriteAllText(lsProject & "doc.txt", "x")
        Assert.ThrowsAny(Of Exception)(Function() RALVORIA_General_Functions.GetThumbnailOfDocument(lsProject & "doc.txt", 50, 50, RALVORIA_General_Functions.GetThumbnailOfDocument_ThumbnailOptions.ThumbnailOnly))
    End Sub
End Class

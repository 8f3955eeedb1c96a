Imports System.Windows.Forms
Imports RALVORIA.Asbestos
Imports R = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions

Public Class EditorDialogTests
    Private Shared Function Instance(ByVal dir As String) As R
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim algemeen As New MelleRia.Algemeen
        algemeen.lsBackcolorVerplichtWerkvoorbereiding = "geen"
        algemeen.lsBackcolorVerplichtInventarisatie = "geen"
        algemeen.ShowHideIni = New RALVORIA.General.iniFile(dir & "ShowHide.ini")
        algemeen.ShowHideRapportageIni = New RALVORIA.General.iniFile(dir & "ShowHideRapportage.ini")
        asbest.RALVORIAAlgemeen = algemeen
        asbest.IniFileShowHide = New RALVORIA.General.iniFile(dir & "ShowHide.ini")
        asbest.DirProject = dir
        Return asbest
    End Function

    <Fact>
    Public Sub ComplexAddressEditsGoBackIntoTheRecords()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = Instance(dir)
        Dim nr3 As Integer = 1, nr5 As Integer = 0, nr6 As Integer = 1, nr10 As Integer = 0
        Dim r3() As String = {"", "3|1|Kerkstraat|12|||1234AB|Utrecht||uitleg|A1|1|U1|"}
        Dim r5() As String = {""}, r6() As String = {"", "6|1|Hoofdcomplex|"}, r10() As String = {""}
        Dim changed As Boolean
        Dim knoop As String = Nothing
        Dim h = OnDialog(Of ComplexAddresses)(Sub(f)
                                                  Dim tree = CType(f.Controls.Find("treeOverzicht", True)(0), TreeView)
                                                  knoop = tree.SelectedNode.Text
                                                  f.Controls.Find("txtStreet", True)(0).Text = "Dorpstraat"
                                                  CType(f.Controls.Find("btnAddItem", True)(0), Button).PerformClick()
                                                  f.Controls.Find("txtStreet", True)(0).Text = "Nieuwe weg"
                                              End Sub)
        AddHandler Application.Idle, h
        Try
            Dim res = asbest.EditComplexAddresses(nr3, r3, nr5, r5, nr6, r6, nr10, r10, 1, False, changed, "0", Nothing, -1)
            Assert.Equal(R.EditComplexAddresses_ResultCode.OK, res.Code)
        Finally
            RemoveHandler Application.Idle, h
        End Try
        Assert.Equal("A1: Kerkstraat 12", knoop)
        Assert.True(changed)
        Assert.Equal(2, nr3)
        Assert.StartsWith("3|1|Dorpstraat|12|", r3(1))
        Assert.StartsWith("3|1|Nieuwe weg|", r3(2))
        Assert.Equal("1", r3(2).Split("|"c)(11))
    End Sub

    <Fact>
    Public Sub AddressWithoutComplexIsShownUnderTheDefaultComplex()
        Dim asbest = Instance(AsbestosFixture.NewConfigFolder())
        Dim nr3 As Integer = 1, nr5 As Integer = 0, nr6 As Integer = 2, nr10 As Integer = 0
        Dim r3() As String = {"", "3|1|Kerkstraat|12|||1234AB|Utrecht||uitleg|A1||U1|"}
        Dim r5() As String = {""}, r6() As String = {"", "6|4|Noord|", "6|1|Hoofdcomplex|"}, r10() As String = {""}
        Dim changed As Boolean
        Dim complex As String = Nothing
        Dim h = OnDialog(Of ComplexAddresses)(Sub(f) complex = CType(f.Controls.Find("treeOverzicht", True)(0), TreeView).SelectedNode.Parent.Text)
        AddHandler Application.Idle, h
        Try
            asbest.EditComplexAddresses(nr3, r3, nr5, r5, nr6, r6, nr10, r10, 1, False, changed, "0", Nothing, -1)
        Finally
            RemoveHandler Application.Idle, h
        End Try
        Assert.Equal("Hoofdcomplex", complex)
    End Sub

    <Fact>
    Public Sub SelectedPhotoIsCopiedIntoTheProjectAndShownWithTheAddress()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = Instance(dir)
        ' The program's project folder ends with a backslash.
        Directory.CreateDirectory(dir & "P1")
        asbest.DirProject = dir & "P1\"
        asbest.ProjectNaam = "P1"
        asbest.IniFileAsbest = New RALVORIA.General.iniFile(dir & "Asbest.ini")
        Dim bron As String = dir & "gevel.png"
        Using bmp As New Drawing.Bitmap(30, 20)
            bmp.Save(bron, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim nr3 As Integer = 1, nr5 As Integer = 0, nr6 As Integer = 1, nr10 As Integer = 0
        Dim r3() As String = {"", "3|1|Kerkstraat|12|||1234AB|Utrecht||uitleg|A1|1|U1|"}
        Dim r5() As String = {""}, r6() As String = {"", "6|1|Hoofdcomplex|"}, r10() As String = {""}
        Dim changed As Boolean
        Dim duimnagels As Integer = -1
        ' The file dialog: the photo's name is typed and Open clicked.
        Dim kies As EventHandler = Sub(s, e)
                                       Dim dialoog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not TypeOf f Is ComplexAddresses)
                                       If dialoog Is Nothing Then Exit Sub
                                       Dim alle = dialoog.Controls.OfType(Of Control).SelectMany(Function(c) c.Controls.OfType(Of Control).Concat({c})).ToList
                                       alle.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = bron
                                       alle.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                   End Sub
        Dim h = OnDialog(Of ComplexAddresses)(Sub(f)
                                                  AddHandler Application.Idle, kies
                                                  CType(f.Controls.Find("btnSelectFotoComplexAddress", True)(0), Button).PerformClick()
                                                  RemoveHandler Application.Idle, kies
                                                  duimnagels = f.Controls.Find("flowpanelFotoComplexAddress", True)(0).Controls.Count
                                              End Sub)
        AddHandler Application.Idle, h
        Try
            asbest.EditComplexAddresses(nr3, r3, nr5, r5, nr6, r6, nr10, r10, 1, False, changed, "0", Nothing, -1)
        Finally
            RemoveHandler Application.Idle, h
        End Try
        Assert.Equal(1, duimnagels)
        Assert.True(changed)
        Assert.Equal(1, nr10)
        Assert.Equal("10|ComplexAddress|P1_ComplAddr.png|||1||||U1|", r10(1))
        Assert.True(File.Exists(dir & "P1/P1_ComplAddr.png"))
    End Sub

    <Fact>
    Public Sub ProjectDrawingIsAddedWithNameAndImage()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = Instance(dir)
        Dim bron As String = dir & "plattegrond.png"
        Using bmp As New Drawing.Bitmap(10, 10)
            bmp.Save(bron, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim nr As Integer = 0
        Dim tekeningen() As String = {""}
        Dim changed As Boolean
        Dim h = OnDialog(Of ProjectDrawings)(Sub(f)
                                                 ' An empty list opens on a new drawing.
                                                 f.Controls.Find("txtName", True)(0).Text = "Begane grond"
                                                 f.Controls.Find("txtDocument", True)(0).Text = "plattegrond.png"
                                             End Sub)
        AddHandler Application.Idle, h
        Try
            asbest.ProjectDrawingsEdit(nr, tekeningen, -1, False, changed, False, -1)
        Finally
            RemoveHandler Application.Idle, h
        End Try
        Assert.True(changed)
        Assert.Equal(1, nr)
        Assert.StartsWith("54|Begane grond|plattegrond.png|", tekeningen(1))
    End Sub
    <Fact>
    Public Sub PdfBecomesOneDrawingPerPageThroughGhostscript()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = Instance(dir)
        asbest.ProjectNaam = "P1"
        ' The program folder holds gswin32.exe, here the stand-in that hands on to gs.
        Dim programma As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(EditorDialogTests).Assembly.CodeBase).LocalPath), "stubs", "Ghostscript") & Path.DirectorySeparatorChar
        asbest.ProgramFolder = programma
        Dim pdf As String = dir & "plan.pdf"
        File.WriteAllText(pdf, "%PDF-1.1" & vbLf & "1 0 obj<</Type/Catalog/Pages 2 0 R>>endobj" & vbLf & "2 0 obj<</Type/Pages/Kids[3 0 R 4 0 R]/Count 2>>endobj" & vbLf &
                          "3 0 obj<</Type/Page/Parent 2 0 R/MediaBox[0 0 200 100]>>endobj" & vbLf & "4 0 obj<</Type/Page/Parent 2 0 R/MediaBox[0 0 200 100]>>endobj" & vbLf & "trailer<</Root 1 0 R>>" & vbLf & "%%EOF" & vbLf)
        Dim nr As Integer = 0
        Dim tekeningen() As String = {""}
        Dim fout As String = ""
        Assert.True(asbest.ProjectDrawingsConvertPDFToGraphics(nr, tekeningen, pdf, fout, 1, Nothing), fout)
        Assert.Equal(2, nr)
        Assert.StartsWith("54|plan_1|P1_plan_1.JPG|", tekeningen(1))
        Assert.True(File.Exists(dir & "P1_plan_2.JPG"))
        ' A Ghostscript whose progress output is more than a pipe holds still finishes (written over
        ' a copy of the stand-in, so it keeps its execute permission).
        Dim luid As String = dir & "gs" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(luid)
        File.Copy(programma & "gswin32.exe", luid & "gswin32.exe")
        File.WriteAllText(luid & "gswin32.exe", "#!/bin/sh" & vbLf & "seq 20000 | sed 's/^/Page /'" & vbLf & "exec gs -dNOSAFER ""$@""" & vbLf)
        asbest.ProgramFolder = luid
        Dim klaar = Threading.Tasks.Task.Run(Function() asbest.ProjectDrawingsConvertPDFToGraphics(nr, tekeningen, pdf, fout, 2, Nothing))
        Assert.True(klaar.Wait(60000) AndAlso klaar.Result, fout)
        Assert.Equal(4, nr)
    End Sub
End Class

''' <summary>
''' Shows the photos that belong to one complex-address item as a gallery of thumbnail panels in a
''' FlowLayoutPanel, and lets the user edit, mark up, take or import those photos. The item's photo
''' list comes from a ListBox of delimited records, and each matching photo gets a panel built in
''' two steps. AddThumbNail builds the panel with its checkbox and caption box, and
''' CreatePictureboxAndButtons builds the picture box with its overlay buttons. Each photo's
''' controls sit at the same index in a set of module-level parallel arrays. Every control is named
''' with that index, and each button's Tag holds the mode, so the click handlers can find the photo
''' again, open an editor, and then rebuild the picture box in the same slot and panel. MakeFotoAll
''' and SelectFotoAll place new image files in the project folder under names no existing file uses,
''' and return the new names through lsRetour.
''' </summary>
Module FotosOnFlowPanelExt
    ''' <summary>
    ''' Highest array index in use. It is -1 before the first fill and reset to 0 on a full rebuild,
    ''' and it is raised before each photo is stored, so photos occupy index 1 upward and slot 0
    ''' stays empty.
    ''' </summary>
    Public giNrobjThumbComplAddr As Integer = -1
    ''' <summary>
    ''' Parallel arrays: the same index holds the picture box, buttons, panel, checkbox, caption box
    ''' and hidden label of one photo. That index is also the Name of those controls, which the
    ''' click handlers convert back to an Integer.
    ''' </summary>
    Public objThumbComplAddr() As PictureBox
    Public objThumbComplAddrButtonDel() As Button
    Public objThumbComplAddrButtonChange() As Button
    Public objThumbComplAddrPnl() As Panel
    Public objThumbComplAddrCheckInRapport() As CheckBox
    Public objThumbComplAddrLegenda() As TextBox
    Public objThumbComplAddrButtonEdit() As Button
    Public objThumbComplAddrButtonRALVORIAMarker() As Button
    Public objThumbComplAddrLabelEnriaID() As Label

    ''' <summary>
    ''' Box size for a landscape photo in pixels; a portrait photo swaps these to 150 wide by 225
    ''' high.
    ''' </summary>
    Public giThumbWidth As Integer = 225
    Public giThumbHeight As Integer = 150
    Public giThumbCheckboxFontSize As Single = 13

    ''' <summary>
    ''' Size of the small overlay buttons placed on the right edge of each picture box.
    ''' </summary>
    Public liButtonHeight As Integer = 22
    Public liButtonWidth As Integer = 20

    ''' <summary>
    ''' Win32 message WM_SYSCOMMAND with command SC_CLOSE, posted with PostMessage to ask a window
    ''' to close as if its close command were chosen.
    ''' </summary>
    Public WM_SYSCOMMAND As Integer = &H112
    Public SC_CLOSE As UInteger = 61536
    ''' <summary>
    ''' P/Invoke declarations from user32.dll; the Auto charset lets the marshaller choose the
    ''' Unicode or ANSI entry point.
    ''' </summary>
    Public Declare Auto Function PostMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

    Public Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    ''' <summary>
    ''' With liShow = -1 the whole gallery is cleared and rebuilt from every matching record. With
    ''' liShow &gt; -1 only the record at that 1-based position is processed and appended, the
    ''' position being capped at the list count. For example, liShow = 5 with 3 list items processes
    ''' item 3 only, then leaves the loop.
    ''' </summary>
    Public Sub FillFotosComplexAddresses(liShow As Integer, lvForm As ComplexAddresses, ByRef FlowPanel As FlowLayoutPanel, ByRef lstFotosForItem As ListBox, ByRef CameraAvailable As Boolean, DirProjectAktueel As String, UniqueID As String, ByRef btnMaakFoto As Button)
        On Error Resume Next
        ' The panel is hidden and shrunk while thumbnails are added; it is made visible again at
        ' the end if any thumbnail exists, and errors from these property sets are ignored.
        FlowPanel.Visible = False
        FlowPanel.Height = 10
        On Error GoTo 0

        ' Full rebuild: images loaded from photo files are disposed first. The box's own
        ' ErrorImage and InitialImage are skipped because they do not come from a photo file.
        If liShow = -1 Then
            giNrobjThumbComplAddr = 0
            If Not IsNothing(objThumbComplAddr) Then
                For Each loThumb As PictureBox In objThumbComplAddr
                    If Not IsNothing(loThumb) AndAlso Not IsNothing(loThumb.Image) AndAlso loThumb.Image IsNot loThumb.ErrorImage AndAlso loThumb.Image IsNot loThumb.InitialImage Then loThumb.Image.Dispose()
                Next
            End If
            ' Disposing a child control removes it from the panel's Controls collection, so this
            ' loop shrinks the collection until it is empty and also disposes each control, which
            ' Controls.Clear alone would not do.
            While FlowPanel.Controls.Count > 0
                FlowPanel.Controls(0).Dispose()
            End While
            ' Every array is cut back to the single unused slot 0, so the counter logic below
            ' restarts numbering at 1.
            ReDim objThumbComplAddr(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrButtonDel(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrPnl(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrCheckInRapport(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrLegenda(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrButtonChange(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrLabelEnriaID(giNrobjThumbComplAddr)
            ReDim objThumbComplAddrButtonRALVORIAMarker(giNrobjThumbComplAddr)

            FlowPanel.Controls.Clear()
            FlowPanel.BorderStyle = BorderStyle.None
        End If

        If lstFotosForItem.Items.Count > 0 Then
            ' A For loop that serves both modes: in single-record mode the loop variable is
            ' overwritten with liShow, and the loop is left after one pass.
            For liCount As Integer = 1 To lstFotosForItem.Items.Count
                If liShow > -1 Then
                    liCount = liShow
                    If liCount > lstFotosForItem.Items.Count Then liCount = lstFotosForItem.Items.Count
                End If
                ' liCount is 1-based while ListBox items are 0-based, hence the minus one.
                Dim lsFotoItem As String = lstFotosForItem.Items(liCount - 1).ToString()
                ' Records are delimited strings read by field number. Field 10 must equal UniqueID
                ' for the photo to belong to this item, and field 3 holds the file name.
                If gsRALVORIAGeneral.GetField(lsFotoItem, 10) = UniqueID Then
                    Dim lsFotoFile As String = gsRALVORIAGeneral.GetField(lsFotoItem, 3)
                    If lsFotoFile <> "" Then
                        ' A name without a backslash counts as relative to the project folder, so
                        ' DirProjectAktueel has to end with a separator. For example,
                        ' "P1_ComplAddr.jpg" becomes DirProjectAktueel & "P1_ComplAddr.jpg".
                        If lsFotoFile.IndexOf("\") = -1 Then
                            lsFotoFile = DirProjectAktueel & lsFotoFile
                        End If
                        If Not IsNothing(objThumbComplAddr) Then
                            On Error Resume Next
                            ' The counter is re-derived from the array length so that a
                            ' single-record call appends after the last slot. For example, arrays
                            ' of length 4 (slots 0 to 3) give 3, and the new photo goes to slot 4.
                            giNrobjThumbComplAddr = objThumbComplAddr.Count - 1
                            On Error GoTo 0
                        End If
                        giNrobjThumbComplAddr = giNrobjThumbComplAddr + 1

                        ' Each array grows by one slot while keeping the controls already stored
                        ' in lower slots.
                        ReDim Preserve objThumbComplAddr(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrButtonDel(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrPnl(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrCheckInRapport(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrLegenda(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrButtonChange(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrButtonEdit(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrLabelEnriaID(giNrobjThumbComplAddr)
                        ReDim Preserve objThumbComplAddrButtonRALVORIAMarker(giNrobjThumbComplAddr)

                        ' Array elements are passed ByRef where AddThumbNail declares them so, and
                        ' the controls it creates are written back into these slots. Field 6 is
                        ' the in-report flag, 4 the caption, 5 the project-photo flag and 7 the
                        ' text of the hidden id label. No project-photo checkbox is used in this
                        ' mode, so Nothing is passed.
                        AddThumbNail("ComplexAddress", giNrobjThumbComplAddr, FlowPanel, lsFotoFile, gsRALVORIAGeneral.GetField(lsFotoItem, 6), gsRALVORIAGeneral.GetField(lsFotoItem, 4), gsRALVORIAGeneral.GetField(lsFotoItem, 5), objThumbComplAddrPnl(giNrobjThumbComplAddr), objThumbComplAddr(giNrobjThumbComplAddr), objThumbComplAddrButtonDel(giNrobjThumbComplAddr), objThumbComplAddrButtonChange(giNrobjThumbComplAddr), objThumbComplAddrButtonRALVORIAMarker(giNrobjThumbComplAddr), objThumbComplAddrCheckInRapport(giNrobjThumbComplAddr), Nothing, objThumbComplAddrLegenda(giNrobjThumbComplAddr), objThumbComplAddrButtonEdit(giNrobjThumbComplAddr), objThumbComplAddrLabelEnriaID(giNrobjThumbComplAddr), gsRALVORIAGeneral.GetField(lsFotoItem, 7), lvForm)
                    End If
                End If
                If liShow > -1 Then
                    Exit For
                End If
            Next liCount
        End If

        ' The panel stays hidden when the counter is 0, which after a full rebuild means no record
        ' matched UniqueID or none had a file name.
        If giNrobjThumbComplAddr = 0 Then
            On Error Resume Next
            FlowPanel.Visible = False
            On Error GoTo 0
        Else
            On Error Resume Next
            FlowPanel.Visible = True
            On Error GoTo 0
        End If
        ' The take-photo button is enabled only when the caller reports a camera.
        btnMaakFoto.Enabled = CameraAvailable

        Cursor.Current = Cursors.Default
        ' DoEvents lets the form process pending messages, such as painting the new thumbnails,
        ' before control returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Replaces whatever controls the given slot held with a new panel. The panel holds the picture
    ''' box, a hidden label, the in-report checkbox and the caption box, stacked from top to bottom.
    ''' In ComplexAddress mode the events of the new controls are wired to handlers on
    ''' lvFormAanroepComplAddr, so that form has to be passed in that mode. If the picture box
    ''' cannot be built, the method returns before any panel is created.
    ''' </summary>
    Public Sub AddThumbNail(lsModus As String, liVolgnummer As Integer, ByRef FlowPanel As FlowLayoutPanel, lsFile As String, lsOpnemenInRapport As String, lsLegendaTekst As String, lsOpnemenAlsProjectFoto As String, ByRef lobjThumbPnl As Panel, ByRef lobjThumb As PictureBox, lobjThumbButtonDel As Button, ByRef lobjThumbButtonChange As Button, ByRef lobjThumbButtonRALVORIAMarker As Button, ByRef lobjThumbCheckInRapport As CheckBox, ByRef lobjThumbCheckProjectFoto As CheckBox, ByRef lobjThumbLegenda As TextBox, ByRef lobjThumbButtonEdit As Button, ByRef lobjThumbLabelEnriaID As Label, lsEnriaID As String, Optional ByRef lvFormAanroepComplAddr As ComplexAddresses = Nothing)
        Dim liPictureboxHeight As Integer
        Dim liPictureboxWidth As Integer

        FlowPanel.BackColor = Color.Transparent
        ' Controls left in the slot from an earlier build are disposed before the new ones replace
        ' them.
        If Not IsNothing(lobjThumbPnl) Then lobjThumbPnl.Dispose()
        If Not IsNothing(lobjThumb) Then lobjThumb.Dispose()
        If Not IsNothing(lobjThumbButtonDel) Then lobjThumbButtonDel.Dispose()
        If Not IsNothing(lobjThumbButtonChange) Then lobjThumbButtonChange.Dispose()
        If Not IsNothing(lobjThumbButtonRALVORIAMarker) Then lobjThumbButtonRALVORIAMarker.Dispose()
        If Not IsNothing(lobjThumbCheckInRapport) Then lobjThumbCheckInRapport.Dispose()
        If Not IsNothing(lobjThumbCheckProjectFoto) Then lobjThumbCheckProjectFoto.Dispose()
        If Not IsNothing(lobjThumbLegenda) Then lobjThumbLegenda.Dispose()
        If Not IsNothing(lobjThumbLabelEnriaID) Then lobjThumbLabelEnriaID.Dispose()

        lobjThumb = New PictureBox
        lobjThumbButtonEdit = New Button
        lobjThumbButtonDel = New Button
        lobjThumbButtonChange = New Button
        lobjThumbButtonRALVORIAMarker = New Button

        ' The picture box size chosen by orientation comes back through liPictureboxWidth and
        ' liPictureboxHeight and drives the rest of the layout.
        If CreatePictureboxAndButtons(lsModus, lsFile, liVolgnummer, liPictureboxWidth, liPictureboxHeight, lobjThumb, lobjThumbButtonDel, lobjThumbButtonChange, lobjThumbButtonRALVORIAMarker, lobjThumbButtonEdit, gsDirProject, lvFormAanroepComplAddr) = False Then
            Exit Sub
        End If
        lobjThumbPnl = New Panel()
        Dim myFont As Font
        ' The default panel width is the thumbnail width plus a 9 pixel margin, 234 with the
        ' default sizes.
        Dim liPanelWidth As Integer = giThumbWidth + 9
        Dim liVolgendeTop As Integer

        ' With the alternative font, a control on a hidden form is given that font and the
        ' checkbox caption (text 84 in Project mode, otherwise 83), and the width it then reports
        ' is used. The panel is made that width plus 10, but never narrower than the default 234.
        If gbModusVoorbereiding = False And gbSetAlternativeFontInventarisatie = True Then
            Dim formHiddenLocal As New HiddenForm
            formHiddenLocal.optTestFontsize.Font = gfFontInventarisatieCheckboxesOptions
            If lsModus.ToLower = "project" Then
                formHiddenLocal.optTestFontsize.Text = gsRALVORIAGeneral.SetText(84, gsTranslationRALVORIAAsbestos(84), gsShowTranslationNumbers)
            Else
                formHiddenLocal.optTestFontsize.Text = gsRALVORIAGeneral.SetText(83, gsTranslationRALVORIAAsbestos(83), gsShowTranslationNumbers)
            End If
            liPanelWidth = formHiddenLocal.optTestFontsize.Width + 10
            If liPanelWidth < giThumbWidth + 9 Then liPanelWidth = giThumbWidth + 9
        End If

        With lobjThumbPnl
            ' A provisional height only; the final height is set from the layout cursor once all
            ' controls are stacked.
            .Height = liPictureboxHeight + 100
            .Width = liPanelWidth
            .Location = New System.Drawing.Point(3, 3)

            ' The panel is named "panel_" plus the slot index.
            .Name = "panel_" & liVolgnummer
            .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        End With

        FlowPanel.Controls.Add(lobjThumbPnl)
        ' add pictureboxAndButtons to panel
        lobjThumbPnl.Controls.Add(lobjThumb)
        If lsModus = "Project" Then
        Else
        End If

        '---------------
        ' Add RoomID
        '---------------
        lobjThumbLabelEnriaID = New Label
        ' Hidden label whose only role is to carry the id text (record field 7) inside the panel,
        ' named "labelEnriaID_" plus the index.
        With lobjThumbLabelEnriaID
            .Visible = False
            .Name = "labelEnriaID_" & liVolgnummer
            .Text = lsEnriaID
        End With
        lobjThumbPnl.Controls.Add(lobjThumbLabelEnriaID)
        ' Layout cursor for the stacked controls, starting one pixel below the picture box. For a
        ' 150 pixel landscape box, the checkbox goes at y = 151 and the cursor then moves to 151 +
        ' 32 + 1 = 184 for the caption box.
        liVolgendeTop = liPictureboxHeight + 1

        '----------------
        ' Add Checkbox
        '----------------
        lobjThumbCheckInRapport = New CheckBox
        With lobjThumbCheckInRapport
            .Height = 32
            .Width = lobjThumbPnl.Width - 5
            .Text = gsRALVORIAGeneral.SetText(83, gsTranslationRALVORIAAsbestos(83), gsShowTranslationNumbers)
            If gbModusVoorbereiding = False And gbSetAlternativeFontInventarisatie = True Then
                .Font = gfFontInventarisatieCheckboxesOptions
            Else
                .Font = New Font(.Font.Name, giThumbCheckboxFontSize, FontStyle.Regular)
            End If
            .Location = New System.Drawing.Point(3, liVolgendeTop)
            ' The slot index is stored as the control's Name string, converted implicitly from the
            ' Integer.
            .Name = liVolgnummer
            ' Only the exact flag "1" checks the box; any other value, including empty, leaves it
            ' unchecked.
            If lsOpnemenInRapport = "1" Then
                .Checked = True
            Else
                .Checked = False
            End If
            liVolgendeTop = liVolgendeTop + .Height + 1
        End With
        lobjThumbPnl.Controls.Add(lobjThumbCheckInRapport)
        If lsModus = "ComplexAddress" Then
            ' Checkbox changes are routed to the calling form only in ComplexAddress mode; in
            ' other modes the checkbox has no handler attached here.
            AddHandler lobjThumbCheckInRapport.CheckedChanged, AddressOf lvFormAanroepComplAddr.chkThumbComplAddrInRapport_CheckChanged
        End If


        '-----------------
        ' Add Legenda
        '-----------------
        lobjThumbLegenda = New TextBox
        With lobjThumbLegenda
            .Height = 32
            .Width = lobjThumbPnl.Width - 10
            .Text = ""
            If gbModusVoorbereiding = False And gbSetAlternativeFontInventarisatie = True Then
                .Font = gfFontInventarisatie
            Else
                .Font = New Font(.Font.Name, giThumbCheckboxFontSize, FontStyle.Regular)
            End If
            ' The cursor is advanced by the Height the box reports after its font is set. A
            ' single-line TextBox sizes its height from the font, so the 32 set above may not be
            ' what is added.
            .Location = New System.Drawing.Point(3, liVolgendeTop)
            .Name = liVolgnummer
            .Text = lsLegendaTekst
            .Tag = "LEGENDA"
            liVolgendeTop = liVolgendeTop + .Height + 0
        End With
        lobjThumbPnl.Controls.Add(lobjThumbLegenda)
        If lsModus = "ComplexAddress" Then
            ' Text edits, focus changes and key presses in the caption box go to the form's
            ' handlers, which receive the box as sender and can read the slot index from its Name.
            AddHandler lobjThumbLegenda.TextChanged, AddressOf lvFormAanroepComplAddr.txtThumbComplAddrLegenda_TextChanged
            AddHandler lobjThumbLegenda.LostFocus, AddressOf lvFormAanroepComplAddr.txtThumbComplAddrLegenda_LostFocus
            AddHandler lobjThumbLegenda.KeyPress, AddressOf lvFormAanroepComplAddr.txtThumbComplAddrLegenda_Keypress
            AddHandler lobjThumbLegenda.GotFocus, AddressOf lvFormAanroepComplAddr.txtThumbComplAddrLegenda_gotFocus
        End If

        With lobjThumbPnl
            ' The panel ends 6 pixels below the last stacked control.
            .Height = liVolgendeTop + 6
        End With
        If lsModus = "ComplexAddress" Then
            ' A mouse press on the panel goes to the form's handler; the same handler is attached
            ' to the picture box itself, so a press on the image reaches it too.
            AddHandler lobjThumbPnl.MouseDown, AddressOf lvFormAanroepComplAddr.objThumbPanelComplAddr_MouseDown
        End If
    End Sub

    ''' <summary>
    ''' Resolves the photo file, prefers a thumbnail file for display, and measures the loaded image
    ''' to choose landscape or portrait. It then sizes the box to the fixed thumbnail size and adds
    ''' the edit, marker and delete buttons as child controls of the picture box. The chosen size is
    ''' returned through the ByRef width and height. The click handlers pass literal zeros there,
    ''' which VB turns into temporaries, so those callers discard the size.
    ''' </summary>
    Public Function CreatePictureboxAndButtons(ByVal lsModus As String, ByVal lsFile As String, ByVal liVolgnummer As Integer, ByRef liThumbWidthWerk As Integer, ByRef liThumbHeightWerk As Integer, ByRef lobjThumb As PictureBox, ByRef lobjThumbButtonDel As Button, ByRef lobjThumbButtonChange As Button, ByRef lobjThumbButtonRALVORIAMarker As Button, ByRef lobjThumbButtonEdit As Button, ByVal DirProjectAktueel As String, Optional ByRef lvFormAanroepComplAddr As ComplexAddresses = Nothing) As Boolean
        Dim lsFileTakeDisplay As String ' Welk bestand wordt gebruikt voor weergave in thumbnail
        Dim myFileStream As System.IO.FileStream

        Dim obThumb As PictureBox = lobjThumb
        Dim lbThumbNailChecksOut As Boolean = True

        Dim lsThumbNailFilename As String = ""
        ' A bare file name is placed under the given project folder before the thumbnail lookup.
        If lsFile.IndexOf("\") = -1 Then lsFile = DirProjectAktueel & lsFile
        lsFile = gsRALVORIAGeneral.FileNameJPG2JHT(lsFile, DirProjectAktueel)
        ' When CreateThumbOfPicture reports success, the thumbnail file it names is displayed;
        ' otherwise the full file is.
        If gsRALVORIAAlgemeen.CreateThumbOfPicture(lsFile, False, lsThumbNailFilename, DirProjectAktueel) Then
            lsFileTakeDisplay = lsThumbNailFilename
        Else
            lsFileTakeDisplay = lsFile
        End If
        With obThumb
            .Visible = False
            ' AutoSize followed by Load makes the box take the image's natural size, which is
            ' needed only to compare width and height. A missing or unreadable file leaves the box
            ' at its current size for that comparison.
            .SizeMode = PictureBoxSizeMode.AutoSize
            .ImageLocation = lsFileTakeDisplay
            If System.IO.File.Exists(lsFileTakeDisplay) Then
                Try
                    .Load()
                Catch ex As Exception

                End Try
            End If
            ' A taller-than-wide image gets a 150 by 225 box and anything else gets 225 by 150, so
            ' a square photo counts as landscape.
            If .Width < .Height Then
                liThumbWidthWerk = giThumbHeight
                liThumbHeightWerk = giThumbWidth
            Else
                liThumbWidthWerk = giThumbWidth
                liThumbHeightWerk = giThumbHeight
            End If

            .SizeMode = PictureBoxSizeMode.StretchImage
            .Height = liThumbHeightWerk
            .Width = liThumbWidthWerk
            ' Centres the box horizontally within giThumbWidth + 6. Landscape gives (231 - 225) /
            ' 2 = 3. Portrait gives (231 - 150) / 2 = 40.5, which the Integer conversion rounds to
            ' even, giving 40.
            .Location = New System.Drawing.Point(((giThumbWidth + 6 - (liThumbWidthWerk)) / 2), 3)
            .Name = liVolgnummer
            Try
                ' The file is copied into a MemoryStream and the image is built from that, so the
                ' file stream can be closed and the photo file is not held open by the displayed
                ' image. On any read error the box is left without an image.
                myFileStream = New System.IO.FileStream(lsFileTakeDisplay, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim myMemoryStream As New System.IO.MemoryStream()
                myFileStream.CopyTo(myMemoryStream)
                myMemoryStream.Position = 0
                .Image = System.Drawing.Image.FromStream(myMemoryStream)
                myFileStream.Close()
            Catch ex As Exception

            Finally
                If Not IsNothing(myFileStream) Then myFileStream.Close()
            End Try

            ' The box is shown only after it has its final size and image.
            .Visible = True

        End With

        If lsModus = "ComplexAddress" Then
            AddHandler lobjThumb.MouseDown, AddressOf lvFormAanroepComplAddr.objThumbPanelComplAddr_MouseDown
        End If

        With lobjThumbButtonEdit
            .Height = liButtonHeight
            .Width = liButtonWidth
            .BackColor = System.Drawing.SystemColors.Control
            .Font = New Font("Arial", 9, FontStyle.Bold)
            .Text = gsRALVORIAGeneral.SetText(85, gsTranslationRALVORIAAsbestos(85), gsShowTranslationNumbers)
            .FlatStyle = FlatStyle.Flat
            ' Edit button on the right edge, vertically centred. For a 225 by 150 box it sits at x
            ' = 225 - 20 - 2 = 203 and y = 75 - 11 = 64.
            .Location = New System.Drawing.Point(liThumbWidthWerk - liButtonWidth - 2, ((liThumbHeightWerk) / 2 - liButtonHeight / 2))
            .Name = liVolgnummer
            .Tag = lsModus
        End With
        lobjThumb.Controls.Add(lobjThumbButtonEdit)
        ' The edit click goes to btnFoto_Click in this module for every mode; that handler finds
        ' the photo from the button's Name and Tag.
        AddHandler lobjThumbButtonEdit.Click, AddressOf btnFoto_Click
        ' The marker button is created only when gsFlagMarker is "1". It sits in the bottom-right
        ' corner, at y = 150 - 22 - 2 = 126 for a landscape box.
        If gsFlagMarker = "1" Then
            With lobjThumbButtonRALVORIAMarker
                .Height = liButtonHeight
                .Width = liButtonWidth
                .BackColor = System.Drawing.SystemColors.Control
                .Font = New Font("Arial", 9, FontStyle.Bold)
                .Text = gsRALVORIAGeneral.SetText(3028, gsTranslationRALVORIAAsbestos(3028), gsShowTranslationNumbers)
                .FlatStyle = FlatStyle.Flat
                .Location = New System.Drawing.Point(liThumbWidthWerk - liButtonWidth - 2, liThumbHeightWerk - liButtonHeight - 2)
                .Name = liVolgnummer
                .Tag = lsModus
            End With
            lobjThumb.Controls.Add(lobjThumbButtonRALVORIAMarker)
            AddHandler lobjThumbButtonRALVORIAMarker.Click, AddressOf btnFotoEditRALVORIAMarker_Click
        End If
        With lobjThumbButtonDel
            .Height = liButtonHeight
            .Width = liButtonWidth
            .BackColor = System.Drawing.SystemColors.Control
            .Font = New Font("Arial", 9, FontStyle.Bold)
            .Text = gsRALVORIAGeneral.SetText(86, gsTranslationRALVORIAAsbestos(86), gsShowTranslationNumbers)
            .FlatStyle = FlatStyle.Flat
            ' The delete button sits in the top-right corner and has no Tag; its click is wired to
            ' the form only in ComplexAddress mode.
            .Location = New System.Drawing.Point(liThumbWidthWerk - liButtonWidth - 2, 2)
            .Name = liVolgnummer
        End With
        lobjThumb.Controls.Add(lobjThumbButtonDel)
        If lsModus = "ComplexAddress" Then
            AddHandler lobjThumbButtonDel.Click, AddressOf lvFormAanroepComplAddr.btnThumbComplAddrDelete_Click
        End If
        Return True
    End Function

    ''' <summary>
    ''' Opens the photo behind a thumbnail in an external image editor and waits for it to close. If
    ''' the photo was a .jht file, the .jht is regenerated from the edited image. The picture box
    ''' and its buttons are then rebuilt in the same array slot and added back to the existing panel
    ''' of that slot.
    ''' </summary>
    Public Sub btnFoto_Click(sender As Object, e As EventArgs)
        Dim StartInfo As New System.Diagnostics.ProcessStartInfo
        Dim ProgramEditor As String
        Dim lsFile As String = ""
        Dim Process1 As Process

        Dim lbJHTBasis As Boolean

        Dim obThumb As PictureBox
        Dim obThumbButtonDel As Button
        Dim obThumbButtonEdit As Button
        Dim obThumbButtonChange As Button
        Dim obThumbButtonRALVORIAMarker As Button
        Dim FormAanroepComplAddr As ComplexAddresses

        Dim obThumbButtonToClick As Button = sender
        ' The button's Name holds the slot index as text and is converted implicitly to Integer
        ' for the array lookups.
        Dim liNr As Integer = obThumbButtonToClick.Name
        Dim lsModus As String
        If obThumbButtonToClick.Tag.ToString.ToLower = "ComplexAddress".ToLower Then
            ' Only the file name after the last backslash of the displayed image path is kept.
            lsFile = objThumbComplAddr(liNr).ImageLocation.Substring(objThumbComplAddr(liNr).ImageLocation.LastIndexOf("\") + 1)
            obThumb = objThumbComplAddr(liNr)
            lsModus = "ComplexAddress"
        End If
        gsRALVORIAGeneral.ToLog("lsModus=" & lsModus)
        gsRALVORIAGeneral.ToLog("lsFile=" & lsFile)

        Dim lsThumbnailbasis As String
        Dim lsThumbnailExtensie As String
        ' If the displayed file is a thumbnail, its base name and extension give the original file
        ' name. That name is used as given if it exists, otherwise under the project folder if it
        ' exists there.
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsFile, lsThumbnailbasis, lsThumbnailExtensie) Then
            Dim lsThumbFile As String = lsThumbnailbasis & "." & lsThumbnailExtensie
            If System.IO.File.Exists(lsThumbFile) Then
                lsFile = lsThumbFile
            Else
                If System.IO.File.Exists(gsDirProject & lsThumbFile) Then
                    lsFile = gsDirProject & lsThumbFile
                End If
            End If
        End If

        lbJHTBasis = False
        ' Whether the photo was a .jht file is noted before FileNameJHT2JPG changes the name, so
        ' the .jht can be rebuilt after editing.
        If lsFile.ToLower.EndsWith(".jht") Then lbJHTBasis = True
        lsFile = gsRALVORIAGeneral.FileNameJHT2JPG(lsFile, gsDirProject)
        gsRALVORIAGeneral.ToLog("lsFile=" & lsFile)
        ' FileNameJHT2JPG signals failure with the text "ERROR", and then nothing is opened.
        If lsFile = "ERROR" Then Exit Sub
        Try
            If System.IO.File.Exists(lsFile) = False Then
                If System.IO.File.Exists(gsDirProject & lsFile) Then
                    lsFile = gsDirProject & lsFile
                End If
            End If
            gsRALVORIAGeneral.ToLog("lsFile B=" & lsFile)
            If System.IO.File.Exists(lsFile) Then
                gsRALVORIAGeneral.ToLog("lsFile bestaat")

                ' The editor comes from the ini file, section "Directories", key "EditorPhoto",
                ' defaulting to mspaint.exe. The path is wrapped in double quotes so spaces
                ' survive. With UseShellExecute False, FileName has to name an executable rather
                ' than a document.
                ProgramEditor = IniFileAsbestIni.GetAppSetting("Directories", "EditorPhoto", "mspaint.exe") 'LaatsteProgrammaFotoEditor
                With StartInfo
                    .WindowStyle = ProcessWindowStyle.Normal
                    .FileName = ProgramEditor
                    .Arguments = Chr(34) & lsFile & Chr(34)
                    .WorkingDirectory = gsDirProject
                    .UseShellExecute = False
                End With
                Dim objFile As System.IO.FileInfo
                Dim objWriteTime As Date
                objFile = New System.IO.FileInfo(lsFile)
                objWriteTime = objFile.LastWriteTime

                gsRALVORIAGeneral.ToLog("Start Editor")
                Process1 = System.Diagnostics.Process.Start(StartInfo)
                ' The old picture box is disposed before waiting. The complex-addresses form is
                ' hidden while the editor runs, and WaitForExit blocks this thread until the
                ' editor process ends.
                obThumb.Dispose()
                If IsNothing(gformComplexAddresses) = False Then
                    gformComplexAddresses.Hide()
                End If
                Process1.WaitForExit()
                gsRALVORIAGeneral.ToLog("Vervolg na Editor")
                If IsNothing(gformComplexAddresses) = False Then
                    gformComplexAddresses.Show()
                End If

                gsRALVORIAGeneral.ToLog("lbJHTBasis=" & lbJHTBasis.ToString)
                If lbJHTBasis = True Then
                    Dim RALVORIAMarker As New RALVORIAGraphicsMarker.RALVORIA_Marker_functions
                    With RALVORIAMarker
                        .Activation = "YOUR-MARKER-ACTIVATION-KEY"
                        .DirConfigCentraal = gsDirConfigCentral
                        .Filename = lsFile.Substring(lsFile.LastIndexOf("\") + 1)
                        .FilePath = gsDirProject
                        .DatadumpFile = ""

                        ' The edited image is the source, and the target is the same path with its
                        ' extension replaced by .jht.
                        .CreateGraphic(lsFile, lsFile.Substring(0, lsFile.LastIndexOf(".")) + ".jht", "")

                        Dim lsResultMarker As RALVORIAGraphicsMarker.RALVORIA_Marker_functions.ResultRALVORIAGraphicsMarker

                        lsResultMarker = .GetResult
                        Try
                            gsRALVORIAGeneral.ToLog("lsResultMarker.Result=" & lsResultMarker.Result.ToString)
                            gsRALVORIAGeneral.ToLog("lsResultMarker.Message=" & lsResultMarker.Message.ToString)
                            gsRALVORIAGeneral.ToLog("lsResultMarker.Errorinfo=" & lsResultMarker.ErrorInfo.ToString)
                        Catch ex As Exception

                        End Try
                        ' A message box appears only when the result is neither empty nor "OK" and
                        ' a message text is present.
                        If Not lsResultMarker.Result = "" And Not lsResultMarker.Result = "OK" Then
                            If Not lsResultMarker.Message = "" Then MsgBox(lsResultMarker.Message, MsgBoxStyle.Information, "")
                        End If
                    End With
                    Try
                        RALVORIAMarker = Nothing
                    Catch ex As Exception
                        gsRALVORIAGeneral.ToLog("Nothing niet mogelijk: " & ex.Message.ToString)
                    End Try

                End If

                ' The name is converted back with FileNameJPG2JHT before the thumbnail is
                ' recreated, the reverse of the earlier conversion.
                lsFile = gsRALVORIAGeneral.FileNameJPG2JHT(lsFile, gsDirProject)
                gsRALVORIAGeneral.ToLog("lsFile C=" & lsFile)
                If lsModus = "ComplexAddress" Then
                    ' New controls are stored straight into the slot's arrays, so
                    ' CreatePictureboxAndButtons fills the same objects that the arrays and later
                    ' clicks refer to.
                    objThumbComplAddr(liNr) = New PictureBox
                    obThumb = objThumbComplAddr(liNr)
                    objThumbComplAddrButtonDel(liNr) = New Button
                    obThumbButtonDel = objThumbComplAddrButtonDel(liNr)
                    objThumbComplAddrButtonEdit(liNr) = New Button
                    obThumbButtonEdit = objThumbComplAddrButtonEdit(liNr)
                    FormAanroepComplAddr = gformComplexAddresses
                    objThumbComplAddrButtonRALVORIAMarker(liNr) = New Button
                    obThumbButtonRALVORIAMarker = objThumbComplAddrButtonRALVORIAMarker(liNr)
                End If

                Dim lsThumbFilename As String
                ' CreateThumbOfPicture is called with True here. The thumbnail it returns replaces
                ' the path to display, so the rebuilt box shows the edited photo.
                If gsRALVORIAAlgemeen.CreateThumbOfPicture(lsFile, True, lsThumbFilename, gsDirProject) Then lsFile = lsThumbFilename
                gsRALVORIAGeneral.ToLog("Call CreateOPictureBoxAndButtons")
                If CreatePictureboxAndButtons(lsModus, lsFile, liNr, 0, 0, obThumb, obThumbButtonDel, obThumbButtonChange, obThumbButtonRALVORIAMarker, obThumbButtonEdit, gsDirProject, FormAanroepComplAddr) = False Then
                    Exit Sub
                End If
                ' The rebuilt picture box goes into the panel that already holds the slot's
                ' checkbox and caption box.
                If lsModus.ToLower = "ComplexAddress".ToLower Then objThumbComplAddrPnl(liNr).Controls.Add(obThumb)
                gsRALVORIAGeneral.ToLog("Vervolg A")
            End If
        Catch ex As Exception
            ' Any exception while opening or rebuilding is shown to the user and logged, and the
            ' handler then ends.
            MsgBox("Document kan niet getoond worden: " & ex.Message, MsgBoxStyle.Information, gsSoftwarename)
            gsRALVORIAGeneral.ToLog("Document kan niet getoond worden: " & ex.Message)
        End Try
        gsRALVORIAGeneral.ToLog("btnFotoClick Einde")
    End Sub

    ''' <summary>
    ''' Opens the photo behind a thumbnail in the marker component's graphic editor, passing project
    ''' settings. Afterwards it rebuilds the picture box and buttons in the same slot, as
    ''' btnFoto_Click does after the external editor. The file lookup before the editor follows the
    ''' same thumbnail-to-original steps.
    ''' </summary>
    Public Sub btnFotoEditRALVORIAMarker_Click(sender As Object, e As EventArgs)
        Dim StartInfo As New System.Diagnostics.ProcessStartInfo
        Dim lsFile As String = ""

        Dim obThumb As PictureBox
        Dim obThumbButtonDel As Button
        Dim obThumbButtonEdit As Button
        Dim obThumbButtonChange As Button
        Dim obThumbButtonRALVORIAMarker As Button

        Dim obThumbButtonToClick As Button = sender
        Dim liNr As Integer = obThumbButtonToClick.Name
        Dim lsModus As String
        If obThumbButtonToClick.Tag.ToString.ToLower = "ComplexAddress".ToLower Then
            lsFile = objThumbComplAddr(liNr).ImageLocation.Substring(objThumbComplAddr(liNr).ImageLocation.LastIndexOf("\") + 1)
            obThumb = objThumbComplAddr(liNr)
            lsModus = "ComplexAddress"
        End If

        Dim lsThumbnailbasis As String
        Dim lsThumbnailExtensie As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsFile, lsThumbnailbasis, lsThumbnailExtensie) Then
            Dim lsThumbFile As String = lsThumbnailbasis & "." & lsThumbnailExtensie
            If System.IO.File.Exists(lsThumbFile) Then
                lsFile = lsThumbFile
            Else
                If System.IO.File.Exists(gsDirProject & lsThumbFile) Then
                    lsFile = gsDirProject & lsThumbFile
                End If
            End If
        End If

        lsFile = gsRALVORIAGeneral.FileNameJHT2JPG(lsFile, gsDirProject)
        If lsFile = "ERROR" Then Exit Sub
        If System.IO.File.Exists(lsFile) = False Then
            If System.IO.File.Exists(gsDirProject & lsFile) Then
                lsFile = gsDirProject & lsFile
            End If
        End If
        If System.IO.File.Exists(lsFile) Then

            Dim RALVORIAMarker As New RALVORIAGraphicsMarker.RALVORIA_Marker_functions
            With RALVORIAMarker
                .Activation = "YOUR-MARKER-ACTIVATION-KEY"
                .DirConfigCentraal = gsDirConfigCentral
                .Filename = lsFile
                .FilePath = gsDirProject
                .DatadumpFile = ""
                .Bronnaam = ""
                .Bronnummer = ""
                .Ruimtenaam = ""
                .Monstercode = ""
                .Projectcode = gsProjnaam
                .ToonKeyboardDynamisch = gsShowKeyboardDynamically
                .DirTabTipKeyboard = gsDirTabTipKeyboard
                ' A missing or negative screen index is set to 0 before it is passed as the
                ' editor's startup screen.
                If IsNothing(giParentFormScreenIndex) = True OrElse giParentFormScreenIndex < 0 Then giParentFormScreenIndex = 0
                .StartupScreenIndex = giParentFormScreenIndex
                .EditGraphic()
                Dim lsResultMarker As RALVORIAGraphicsMarker.RALVORIA_Marker_functions.ResultRALVORIAGraphicsMarker

                lsResultMarker = .GetResult
                ' As after CreateGraphic, only a non-empty result other than "OK" with a message
                ' produces a message box.
                If Not lsResultMarker.Result = "" And Not lsResultMarker.Result = "OK" Then
                    If Not lsResultMarker.Message = "" Then MsgBox(lsResultMarker.Message, MsgBoxStyle.Information, "")
                End If
            End With
            Try
                RALVORIAMarker = Nothing
            Catch ex As Exception

            End Try

            ' The name is converted back with FileNameJPG2JHT and then resolved against the
            ' project folder when it is not found as given.
            lsFile = gsRALVORIAGeneral.FileNameJPG2JHT(lsFile, gsDirProject)

            If System.IO.File.Exists(lsFile) = False Then
                If System.IO.File.Exists(gsDirProject & lsFile) Then
                    lsFile = gsDirProject & lsFile
                End If
            End If
            Dim objFile As System.IO.FileInfo
            Dim objWriteTime As Date
            objFile = New System.IO.FileInfo(lsFile)
            objWriteTime = objFile.LastWriteTime

            Try
                ' The old picture box is disposed here, and any error while disposing it is
                ' ignored.
                obThumb.Dispose()
            Catch ex As Exception

            End Try

            Dim FormAanroepComplAddr As ComplexAddresses = Nothing

            If lsModus = "ComplexAddress" Then
                objThumbComplAddr(liNr) = New PictureBox
                obThumb = objThumbComplAddr(liNr)
                objThumbComplAddrButtonDel(liNr) = New Button
                obThumbButtonDel = objThumbComplAddrButtonDel(liNr)
                objThumbComplAddrButtonEdit(liNr) = New Button
                obThumbButtonEdit = objThumbComplAddrButtonEdit(liNr)
                FormAanroepComplAddr = gformComplexAddresses
                objThumbComplAddrButtonRALVORIAMarker(liNr) = New Button
                obThumbButtonRALVORIAMarker = objThumbComplAddrButtonRALVORIAMarker(liNr)
            End If

            Dim lsThumbFilename As String = ""
            ' The thumbnail is recreated with True before the box is rebuilt from it, as in
            ' btnFoto_Click.
            If gsRALVORIAAlgemeen.CreateThumbOfPicture(lsFile, True, lsThumbFilename, gsDirProject) Then lsFile = lsThumbFilename
            If CreatePictureboxAndButtons(lsModus, lsFile, liNr, 0, 0, obThumb, obThumbButtonDel, obThumbButtonChange, obThumbButtonRALVORIAMarker, obThumbButtonEdit, gsDirProject, FormAanroepComplAddr) = False Then
                Exit Sub
            End If
            If lsModus = "ComplexAddress" Then objThumbComplAddrPnl(liNr).Controls.Add(obThumb)
        End If

    End Sub

    ''' <summary>
    ''' Asks the camera app to write a new photo and returns, through lsRetour, the names of the
    ''' files it produced. The base name depends on the button: "_ComplAddr" or "_Drawing" after the
    ''' project name, with "_n" appended until no file of that name exists. Other button names leave
    ''' the file name empty.
    ''' </summary>
    Public Sub MakeFotoAll(MyButton As Button, lsRoomDefault As String, lsModus As String, ByRef lsRetour As String, ByVal Form As Windows.Forms.Form)
        Dim lsTitel As String = ""
        Dim lsFile As String = ""
        Dim lsValue As String = ""
        Dim lsEvent As String = ""
        lsRetour = ""
        Dim lbToestelGevonden As Boolean
        Dim lbExit As Boolean
        Dim lsRomid As String
        Dim lbShowKeyboard As Boolean = False

        If MyButton.Name.ToLower = "btnMaakFotoComplexAddress".ToLower Then
            lsTitel = gsRALVORIAGeneral.SetText(94, gsTranslationRALVORIAAsbestos(94), gsShowTranslationNumbers)
            lsValue = gsRALVORIAGeneral.SetText(95, gsTranslationRALVORIAAsbestos(95), gsShowTranslationNumbers)
            lsEvent = ""
            lsRomid = ""
        ElseIf MyButton.Name.ToLower = "btnTakePicture".ToLower Then
            lsTitel = gsRALVORIAGeneral.SetText(94, gsTranslationRALVORIAAsbestos(94), gsShowTranslationNumbers)
            lsValue = gsRALVORIAGeneral.SetText(95, gsTranslationRALVORIAAsbestos(95), gsShowTranslationNumbers)
            lsEvent = ""
            lsRomid = ""
            lbShowKeyboard = True
        End If

        ' Before the camera app starts, the window with the given class name is found and sent a
        ' close command; errors in these calls are ignored.
        On Error Resume Next

        Dim hWnd As System.IntPtr = New System.IntPtr(0)
        hWnd = FindWindow("IPTip_Main_Window", vbNullString)
        PostMessage(hWnd, WM_SYSCOMMAND, SC_CLOSE, New System.IntPtr(0))

        On Error GoTo 0

        If MyButton.Name.ToLower = "btnMaakFotoComplexAddress".ToLower Then
            lsFile = gsProjnaam & "_ComplAddr" & ".jpg"
        ElseIf MyButton.Name.ToLower = "btnTakePicture".ToLower Then
            lsFile = gsProjnaam & "_Drawing" & ".jpg"
        End If
        Dim liNr As Integer = 0
        lbExit = False
        ' For example, if P1_ComplAddr.jpg and P1_ComplAddr_1.jpg both exist in the project
        ' folder, the loop settles on P1_ComplAddr_2.jpg.
        While lbExit = False
            If System.IO.File.Exists(gsDirProject & lsFile) Then
                liNr = liNr + 1
                If MyButton.Name.ToLower = "btnMaakFotoComplexAddress".ToLower Then
                    lsFile = gsProjnaam & "_ComplAddr_" & liNr.ToString & ".jpg"
                ElseIf MyButton.Name.ToLower = "btnTakePicture".ToLower Then
                    lsFile = gsProjnaam & "_Drawing_" & liNr.ToString & ".jpg"
                End If
            Else
                lbExit = True
            End If
        End While

        ' The counter is set to 1 by the error handler at the end. Resume Next then continues
        ' right after the failed camera call, so a failure shows message 3600 and ends the sub.
        Dim liToestelGevondenCount As Short = 0 '0=begin; 1=Toestel niet gevonden(gedaan); 2=Methodes niet gevonden(gedaan)
        Dim lsError As String = ""
oppieppenscanner:
        On Error GoTo Errortje
        lsError = MakeFotoCallCameraApp(gsDirProject, lsFile, Form, gsRALVORIAGeneral.SetText(3601, gsTranslationRALVORIAAsbestos(3601), gsShowTranslationNumbers), lbShowKeyboard)
        On Error GoTo 0
        If liToestelGevondenCount = 1 Then
            MsgBox(gsRALVORIAGeneral.SetText(3600, gsTranslationRALVORIAAsbestos(3600), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwarename)
            Exit Sub
        End If
        ' Only the result "OK" from the camera app goes on to collect files; any other text ends
        ' the sub with lsRetour empty.
        If lsError = "OK" Then
        Else
            Exit Sub
        End If
        Dim i As Integer
        Dim tempFileName As String
        ' Drops the four-character ".jpg" extension to get the base for the numbered names.
        Dim baseFileName As String = lsFile.Substring(0, lsFile.Length - 4)
        i = -1
        Dim loopControl As Boolean = True
        ' Checks base.jpg, then base_0001.jpg, base_0002.jpg and so on, and stops at the first
        ' missing file. For btnMaakFotoComplexAddress every found name is joined with "|", such as
        ' "P1_ComplAddr_2.jpg|P1_ComplAddr_2_0001.jpg". For btnTakePicture the loop stops after
        ' the first found file, so at most one name is returned.
        While loopControl = True
            i = i + 1
            If i = 0 Then
                lsFile = baseFileName & ".jpg"
            Else
                lsFile = baseFileName & "_" & Format(i, "0000") & ".jpg"
            End If
            tempFileName = gsDirProject & lsFile

            If System.IO.File.Exists(tempFileName) Then
                If MyButton.Name.ToLower = "btnMaakFotoComplexAddress".ToLower Then
                    If lsRetour <> "" Then lsRetour = lsRetour & "|"
                    lsRetour = lsRetour & lsFile
                ElseIf MyButton.Name.ToLower = "btnTakePicture".ToLower Then
                    If lsRetour <> "" Then lsRetour = lsRetour & "|"
                    lsRetour = lsRetour & lsFile
                    loopControl = False
                End If
            Else
                loopControl = False
            End If
        End While
        Exit Sub
' Error target used around the camera call.
Errortje:
        liToestelGevondenCount = 1
        Resume Next
    End Sub
    ''' <summary>
    ''' Lets the user pick an image file and copies it into the project folder under a new name. The
    ''' name is the project name plus a suffix that depends on the button, plus the original
    ''' extension, with "_n" added until the name is free. The folder of the chosen file is stored
    ''' in the ini file as the next start folder. Only btnSelectFotoComplexAddress gets the new name
    ''' back in lsRetour.
    ''' </summary>
    Public Sub SelectFotoAll(MyButton As Button, ByRef lsRetour As String)
        Dim lsTitel As String = ""
        Dim lsFile As String = ""
        Dim lsValue As String = ""
        Dim lsEvent As String = ""
        Dim lsEnria As String = ""

        ' The dialog title is set only for btnSelectFotoComplexAddress; for other buttons it stays
        ' empty.
        If MyButton.Name = "btnSelectFotoComplexAddress" Then
            lsTitel = "Selecteer foto voor item"
            lsValue = gsRALVORIAGeneral.SetText(95, gsTranslationRALVORIAAsbestos(95), gsShowTranslationNumbers)
            lsEvent = ""

        End If

        Dim liToestelGevondenCount As Short = 0 '0=begin; 1=Toestel niet gevonden(gedaan); 2=Methodes niet gevonden(gedaan)
        Dim lsError As String = ""

        ' Start folder comes from the ini file, section "Last", key "SelectFotoAll", falling back
        ' to the project folder when it is absent or the folder no longer exists.
        Dim lsLastInitDirectory As String = IniFileAsbestIni.GetString("Last", "SelectFotoAll", gsDirProject)
        If Not System.IO.Directory.Exists(lsLastInitDirectory) Then lsLastInitDirectory = gsDirProject
oppieppen:
        On Error GoTo Errortje
        ' The dialog used here belongs to gformComplexAddresses, so that form has to exist
        ' whichever button called.
        With gformComplexAddresses.OpenFileDialog1
            .Title = lsTitel
            .InitialDirectory = lsLastInitDirectory
            .FileName = ""
            .CheckFileExists = True
            .Multiselect = False
            .RestoreDirectory = True

            ' The filter is the translated description, then "|", then a semicolon-separated list
            ' of image extensions matched as one filter entry.
            .Filter = gsRALVORIAGeneral.SetText(100, gsTranslationRALVORIAAsbestos(100), gsShowTranslationNumbers) & "|*.PNG;*.BMP;*.DIB;*.WMF;*.ICO;*.WPG;*.JPG;*.CGM;*.EPS;*.TIF;*.PCX;*.GIF;*.PCT;*.ADI;*.PLT;*.DXF;*.CDR;*.HGL;*.HPG;*.PCD;*.PIC;*.TGA;*.SVG"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim myFile As String
                If MyButton.Name = "btnSelectFoto" Then
                    ' lsEnria is empty in this method, so these names read like
                    ' "P1_PHOTOMONSTER_.jpg".
                    myFile = gsProjnaam & "_PHOTOMONSTER_" & lsEnria & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                ElseIf MyButton.Name.ToLower = "btnSelectFotoUitslBep".ToLower Then
                    myFile = gsProjnaam & "_UitslBep." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                ElseIf MyButton.Name.ToLower = "btnSelectFotoComplexAddress".ToLower Then
                    myFile = gsProjnaam & "_ComplAddr." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                Else
                    myFile = gsProjnaam & "_PHOTO_" & lsEnria & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                End If
                Dim liNr As Integer = 0
                ' For example, choosing C:\x\a.PNG for project P1 while P1_ComplAddr.PNG exists
                ' gives P1_ComplAddr_1.PNG.
                While System.IO.File.Exists(gsDirProject & myFile)
                    liNr = liNr + 1
                    If MyButton.Name = "btnSelectFoto" Then
                        myFile = gsProjnaam & "_PHOTOMONSTER_" & lsEnria & "_" & liNr.ToString & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                    ElseIf MyButton.Name.ToLower = "btnSelectFotoUitslBep".ToLower Then
                        myFile = gsProjnaam & "_UitslBep_" & liNr.ToString & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                    ElseIf MyButton.Name.ToLower = "btnSelectFotoComplexAddress".ToLower Then
                        myFile = gsProjnaam & "_ComplAddr_" & liNr.ToString & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                    Else
                        myFile = gsProjnaam & "_PHOTO_" & lsEnria & "_" & liNr.ToString & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                    End If
                End While
                liToestelGevondenCount = 0
                ' Overwrite is allowed, but the loop above has already picked a name no file uses.
                System.IO.File.Copy(.FileName, gsDirProject & myFile, True)
                If liToestelGevondenCount = 1 Then Exit Sub
                lsFile = myFile
                lsLastInitDirectory = .FileName
                ' Stores the folder including its trailing backslash or slash for the next call.
                lsLastInitDirectory = lsLastInitDirectory.Substring(0, lsLastInitDirectory.LastIndexOfAny({"\"c, "/"c}) + 1)
                ' Saved under the same ini key that supplies the start folder on the next call.
                IniFileAsbestIni.WriteString("Last", "SelectFotoAll", lsLastInitDirectory)
                ' Other buttons get no name back in lsRetour even though their copy has been made.
                If MyButton.Name.ToLower = "btnSelectFotoComplexAddress".ToLower Then
                    lsRetour = lsFile
                End If
            End If
        End With
        Exit Sub
' Any error inside the dialog block resumes at the next statement, so the steps after a failing
' one still run, except that a failed copy ends the sub.
Errortje:
        liToestelGevondenCount = 1
        Resume Next
    End Sub
End Module

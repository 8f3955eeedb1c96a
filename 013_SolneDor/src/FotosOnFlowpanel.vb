Imports RALVORIA.APEX
Imports RALVORIA.Smart
Imports System.IO
Imports RALVORIA.PDF2ALXML
Imports RALVORIA.General
''' <summary>
''' The module is shared, so the arrays and counters below are global state for every form that
''' shows photos. Each kind follows the same pattern: a set of parallel control arrays plus a
''' counter holding the highest slot in use.
''' </summary>
Module FotosOnFlowpanel
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's Project
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public objThumbProject() As PictureBox
    ''' <summary>
    ''' These are parallel arrays for Project thumbnails, together with objThumbProject above. Entry
    ''' n in each array belongs to the same thumbnail, and n is the sequence number passed to
    ''' AddThumbNail and stored in each control's Name (the panel's is "panel_n"). After a reset
    ''' with liShow = -1 in FillFotosProject, the first thumbnail lands in slot 1 and slot 0 stays
    ''' empty.
    ''' </summary>
    Public objThumbProjectButtonDel() As Button
    Public objThumbProjectButtonChange() As Button
    Public objThumbProjectPnl() As Panel
    Public objThumbProjectCheckInRapport() As CheckBox
    Public objThumbProjectCheckProjectFoto() As CheckBox
    Public objThumbProjectLegenda() As TextBox

    ''' <summary>
    ''' Holds the highest Project slot in use: -1 before any fill and 0 right after a reset.
    ''' FillFotosProject re-derives it from the array length before each addition and tests it for 0
    ''' to decide whether any thumbnail is on screen.
    ''' </summary>
    Public giNrobjThumbProject As Integer = -1
    ''' <summary>
    ''' The landscape thumbnail box is 225 x 150. CreatePictureboxAndButtons swaps the two values
    ''' for portrait pictures, and AddThumbNail sizes panels, checkboxes and legend boxes from
    ''' giThumbWidth.
    ''' </summary>
    Public giThumbWidth As Integer = 225
    Public giThumbHeight As Integer = 150
    Public giThumbCheckboxFontSize As Single = 13
    ''' <summary>
    ''' Overlay buttons on the picture are 20 px wide and 22 px high and sit along the picture's
    ''' right edge.
    ''' </summary>
    Public liButtonHeight As Integer = 22
    Public liButtonWidth As Integer = 20
    ''' <summary>
    ''' Re-entry guard for the legend and "in report" handlers. It is set while a handler copies its
    ''' value into other selected panels, so the TextChanged or CheckedChanged events raised by
    ''' those copies return at once instead of spreading again.
    ''' </summary>
    Public gbNietReagerenMultiSelectFlowPanel As Boolean = False

    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's Ruimte
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public objThumbRuimte() As PictureBox
    ''' <summary>
    ''' Parallel arrays for Room thumbnails, using the same slot scheme as Project but with no
    ''' project-photo checkbox. Their owner is the room shown in lblRuimteIndexAlgemeen.
    ''' </summary>
    Public objThumbRuimteButtonDel() As Button
    Public objThumbRuimteButtonChange() As Button
    Public objThumbRuimtePnl() As Panel
    Public objThumbRuimteCheckInRapport() As CheckBox
    Public objThumbRuimteLegenda() As TextBox
    ''' <summary>
    ''' Highest Room slot in use, with the same meaning as giNrobjThumbProject.
    ''' </summary>
    Public giNrobjThumbRuimte As Integer = -1

    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's Bron
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public objThumbBron() As PictureBox
    ''' <summary>
    ''' Parallel arrays for Source thumbnails, using the same slot scheme. Their records may also
    ''' carry an address key in field 10.
    ''' </summary>
    Public objThumbBronButtonDel() As Button
    Public objThumbBronButtonChange() As Button
    Public objThumbBronPnl() As Panel
    Public objThumbBronCheckInRapport() As CheckBox
    Public objThumbBronLegenda() As TextBox
    ''' <summary>
    ''' Highest Source slot in use, with the same meaning as giNrobjThumbProject.
    ''' </summary>
    Public giNrobjThumbBron As Integer = -1


    ''' <summary>
    ''' There is one Edit ("E") button per thumbnail. The FillFotos routines grow these arrays with
    ''' the others, and btnFoto_Click and btnFotoEditRALVORIAMarker_Click put a new button into the
    ''' slot when they rebuild a thumbnail.
    ''' </summary>
    Public objThumbProjectButtonEdit() As Button
    Public objThumbRuimteButtonEdit() As Button
    Public objThumbBronButtonEdit() As Button

    ''' <summary>
    ''' Marker buttons per kind. CreatePictureboxAndButtons only shows them when gsFlagMarker is
    ''' "1".
    ''' </summary>
    Public objThumbRuimteButtonRALVORIAMarker() As Button
    Public objThumbProjectButtonRALVORIAMarker() As Button
    Public objThumbBronButtonRALVORIAMarker() As Button
    Public objThumbMonsterButtonRALVORIAMarker() As Button
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's Uitsluiting/Beperking
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public objThumbUitslBep() As PictureBox
    ''' <summary>
    ''' Parallel arrays for UitslBep thumbnails, filled by FillFotosUitslBeperk from a form's list
    ''' box. Their event handlers live on that UitsluitingBeperkingAlgemeen form, not in this
    ''' module.
    ''' </summary>
    Public objThumbUitslBepButtonDel() As Button
    Public objThumbUitslBepButtonChange() As Button
    Public objThumbUitslBepPnl() As Panel
    Public objThumbUitslBepCheckInRapport() As CheckBox
    Public objThumbUitslBepLegenda() As TextBox
    Public giNrobjThumbUitslBep As Integer = -1
    Public objThumbUitslBepButtonEdit() As Button
    Public objThumbUitslBepButtonRALVORIAMarker() As Button

    Public objThumbUitslBepLabelEnriaID() As Label

    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's All
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub AddThumbNail(ByVal lsModus As String,
                            ByVal liVolgnummer As Integer,
                            ByRef FlowPanel As FlowLayoutPanel,
                            ByVal lsFile As String,
                            ByVal lsOpnemenInRapport As String,
                            ByVal lsLegendaTekst As String,
                            ByVal lsOpnemenAlsProjectFoto As String,
                            ByRef lobjThumbPnl As Panel,
                            ByRef lobjThumb As PictureBox,
                            ByVal lobjThumbButtonDel As Button,
                            ByRef lobjThumbButtonChange As Button,
                            ByRef lobjThumbButtonRALVORIAMarker As Button,
                            ByRef lobjThumbCheckInRapport As CheckBox,
                            ByRef lobjThumbCheckProjectFoto As CheckBox,
                            ByRef lobjThumbLegenda As TextBox,
                            ByRef lobjThumbButtonEdit As Button,
                            Optional ByRef lvFormAanroep As MonstersExtraInfoClass = Nothing, Optional ByRef lvFormAanroepUitslBep As UitsluitingBeperkingAlgemeen = Nothing)

        ' Builds one thumbnail panel in FlowPanel for photo lsFile. The picture with its overlay
        ' buttons comes from CreatePictureboxAndButtons. Below it are stacked an "Opnemen in
        ' rapport" checkbox for every mode except "Monster", a "Gebruik als projectfoto" checkbox
        ' for Project only, and a legend textbox. The ByRef control arguments are the caller's
        ' array slots, so old controls there are disposed and new ones written back. Both flags
        ' tick their box only when exactly "1". Handlers are chosen by lsModus; Monster and
        ' UitslBep handlers live on the passed forms.
        Dim liThumbWidthWerk As Integer
        ' Both values are outputs of CreatePictureboxAndButtons: 225 x 150 for a landscape picture
        ' and 150 x 225 for a portrait one. They decide the panel's height and where the
        ' checkboxes start.
        Dim liThumbHeightWerk As Integer

        FlowPanel.BackColor = Color.Transparent
        ' The UitslBep panel is left hidden here, because FillFotosUitslBeperk shows it afterwards
        ' only if at least one thumbnail was added. Any other flow panel becomes visible as soon
        ' as a thumbnail goes in. The name compare ignores case.
        If FlowPanel.Name.ToLower() = "flowpanelfotouitslbep".ToLower() Then
        Else
            FlowPanel.Visible = True
        End If

        ' Frees whatever controls the caller's slot still holds, so filling a slot again does not
        ' leave the previous panel and its children alive.
        If Not IsNothing(lobjThumbPnl) Then lobjThumbPnl.Dispose()
        If Not IsNothing(lobjThumb) Then lobjThumb.Dispose()
        If Not IsNothing(lobjThumbButtonDel) Then lobjThumbButtonDel.Dispose()
        If Not IsNothing(lobjThumbButtonChange) Then lobjThumbButtonChange.Dispose()
        If Not IsNothing(lobjThumbButtonRALVORIAMarker) Then lobjThumbButtonRALVORIAMarker.Dispose()
        If Not IsNothing(lobjThumbCheckInRapport) Then lobjThumbCheckInRapport.Dispose()
        If Not IsNothing(lobjThumbCheckProjectFoto) Then lobjThumbCheckProjectFoto.Dispose()
        If Not IsNothing(lobjThumbLegenda) Then lobjThumbLegenda.Dispose()

        ' Fresh controls are created before the call so CreatePictureboxAndButtons can size, name
        ' and wire them. That function returns True on every path it has.
        lobjThumb = New PictureBox
        lobjThumbButtonEdit = New Button
        lobjThumbButtonDel = New Button
        lobjThumbButtonChange = New Button
        lobjThumbButtonRALVORIAMarker = New Button
        If CreatePictureboxAndButtons(lsModus,
                                      lsFile,
                                      liVolgnummer,
                                      liThumbWidthWerk,
                                      liThumbHeightWerk,
                                      lobjThumb,
                                      lobjThumbButtonDel,
                                      lobjThumbButtonChange,
                                      lobjThumbButtonRALVORIAMarker,
                                      lobjThumbButtonEdit,
                                      lvFormAanroep,
                                      lvFormAanroepUitslBep) = False Then Exit Sub
        lobjThumbPnl = New Panel
        Dim liPositieY As Integer

        With lobjThumbPnl
            ' The picture height plus 100 px is only a provisional height; it is replaced by
            ' liPositieY + 6 once the controls under the picture are placed. The width of 234 is
            ' the 225 px box plus 9 px for margin and border.
            .Height = liThumbHeightWerk + 100
            .Width = giThumbWidth + 9
            .Location = New Point(3, 3)
            ' The "panel_" prefix with the number after the last underscore is required.
            ' SaveProjectFotos, SaveRuimteFotos and SaveBronFotos parse that number to find the
            ' array slot behind each panel.
            .Name = "panel_" & liVolgnummer
            .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        End With
        'voeg panel toe aan flowlayoutpanel
        FlowPanel.Controls.Add(lobjThumbPnl)
        lobjThumbPnl.Controls.Add(lobjThumb)

        If lsModus = "Project" Then
        Else
        End If

        ' Controls are stacked from 1 px below the picture, and each one adds its height to
        ' liPositieY. For a landscape Project photo this gives 151, then 179 after "in report",
        ' 207 after "project photo" and 235 after the legend, so the panel ends 241 high. A
        ' Monster thumbnail has only the legend and ends at 185.
        liPositieY = liThumbHeightWerk + 1
        'Checkbox opnemen in Rapport
        If lsModus <> "Monster" Then
            lobjThumbCheckInRapport = New CheckBox
            With lobjThumbCheckInRapport
                .Height = 28
                .Width = giThumbWidth
                ' The multi-select CheckChanged handlers find this checkbox inside a panel by this
                ' exact caption (compared case-insensitively). Changing the text here therefore
                ' breaks that lookup.
                .Text = "Opnemen in rapport"
                .Font = New Font(.Font.Name, giThumbCheckboxFontSize, FontStyle.Regular)
                .Location = New Point(3, liPositieY)
                .Name = liVolgnummer
                If lsOpnemenInRapport = "1" Then
                    .Checked = True
                Else
                    .Checked = False
                End If
                liPositieY = liPositieY + .Height + 0
            End With
            lobjThumbPnl.Controls.Add(lobjThumbCheckInRapport)
            ' The handler is chosen by mode. Monster never reaches this point because of the
            ' surrounding test. UitslBep wires to the form instance passed in, so that argument
            ' has to be given in UitslBep mode.
            If lsModus = "Project" Then
                AddHandler lobjThumbCheckInRapport.CheckedChanged, AddressOf chkThumbProjectInRapport_CheckChanged
            ElseIf lsModus = "Ruimte" Then
                AddHandler lobjThumbCheckInRapport.CheckedChanged, AddressOf chkThumbRuimteInRapport_CheckChanged
            ElseIf lsModus = "Bron" Then
                AddHandler lobjThumbCheckInRapport.CheckedChanged, AddressOf chkThumbBronInRapport_CheckChanged
            ElseIf lsModus = "Monster" Then

            ElseIf lsModus = "UitslBep" Then
                AddHandler lobjThumbCheckInRapport.CheckedChanged, AddressOf lvFormAanroepUitslBep.chkThumbUitslBepInRapport_CheckChanged
            End If

            ' Only Project thumbnails get the project-photo box. SaveProjectFotos later turns its
            ' state into field 5 of the record.
            If lsModus.ToLower = "project" Then
                'Checkbox Gebruik als projectfoto
                lobjThumbCheckProjectFoto = New CheckBox
                With lobjThumbCheckProjectFoto
                    .Height = 28
                    .Width = giThumbWidth
                    .Text = "Gebruik als projectfoto"
                    .Font = New Font(.Font.Name, giThumbCheckboxFontSize, FontStyle.Regular)
                    .Location = New Point(3, liPositieY)
                    .Name = liVolgnummer
                    If lsOpnemenAlsProjectFoto = "1" Then
                        .Checked = True
                    Else
                        .Checked = False
                    End If
                    liPositieY = liPositieY + .Height + 0
                End With
                lobjThumbPnl.Controls.Add(lobjThumbCheckProjectFoto)
                ' This handler only marks the project as changed. The rule that only one photo may
                ' carry the project-photo flag is applied when SaveProjectFotos writes the
                ' records, not when the box is ticked.
                AddHandler lobjThumbCheckProjectFoto.CheckedChanged, AddressOf chkThumbProjectProjectfoto_CheckChanged
            End If
        End If
        ' textBox toevoegen voor foto-legenda
        lobjThumbLegenda = New TextBox
        With lobjThumbLegenda
            .Height = 28
            .Width = giThumbWidth
            .Text = ""
            .Font = New Font(.Font.Name, giThumbCheckboxFontSize, FontStyle.Regular)
            .Location = New Point(3, liPositieY)
            .Name = liVolgnummer
            ' The "LEGENDA" tag is how the legend TextChanged handlers find this textbox among a
            ' panel's children when they copy text to other selected panels.
            .Tag = "LEGENDA"
            .Text = lsLegendaTekst
            liPositieY = liPositieY + .Height + 0
        End With

        lobjThumbPnl.Controls.Add(lobjThumbLegenda)

        ' The legend is editable for every mode except Monster, which is made read-only below and
        ' gets only the Monster form's KeyPress handler.
        lobjThumbLegenda.ReadOnly = False
        If lsModus = "Project" Then
            ' Project, Ruimte and Bron share the pipe-blocking KeyPress handler and the on-screen
            ' keyboard focus handlers. Only the TextChanged handler differs, pointing each kind at
            ' its own flow panel and change flag.
            AddHandler lobjThumbLegenda.TextChanged, AddressOf txtThumbProjectLegenda_TextChanged
            AddHandler lobjThumbLegenda.LostFocus, AddressOf txtThumbLegenda_LostFocus
            AddHandler lobjThumbLegenda.KeyPress, AddressOf txtThumbLegenda_Keypress
            AddHandler lobjThumbLegenda.GotFocus, AddressOf txtThumbLegenda_gotFocus
        ElseIf lsModus = "Ruimte" Then
            AddHandler lobjThumbLegenda.TextChanged, AddressOf txtThumbRuimteLegenda_TextChanged
            AddHandler lobjThumbLegenda.LostFocus, AddressOf txtThumbLegenda_LostFocus
            AddHandler lobjThumbLegenda.KeyPress, AddressOf txtThumbLegenda_Keypress
            AddHandler lobjThumbLegenda.GotFocus, AddressOf txtThumbLegenda_gotFocus
        ElseIf lsModus = "Bron" Then
            AddHandler lobjThumbLegenda.TextChanged, AddressOf txtThumbBronLegenda_TextChanged
            AddHandler lobjThumbLegenda.LostFocus, AddressOf txtThumbLegenda_LostFocus
            AddHandler lobjThumbLegenda.KeyPress, AddressOf txtThumbLegenda_Keypress
            AddHandler lobjThumbLegenda.GotFocus, AddressOf txtThumbLegenda_gotFocus
        ElseIf lsModus = "Monster" Then
            AddHandler lobjThumbLegenda.KeyPress, AddressOf lvFormAanroep.txtThumbLegenda_Keypress
            lobjThumbLegenda.ReadOnly = True
        ElseIf lsModus = "UitslBep" Then
            AddHandler lobjThumbLegenda.TextChanged, AddressOf lvFormAanroepUitslBep.txtThumbUitslBepLegenda_TextChanged
            AddHandler lobjThumbLegenda.LostFocus, AddressOf lvFormAanroepUitslBep.txtThumbUitslBepLegenda_LostFocus
            AddHandler lobjThumbLegenda.KeyPress, AddressOf lvFormAanroepUitslBep.txtThumbUitslBepLegenda_Keypress
            AddHandler lobjThumbLegenda.GotFocus, AddressOf lvFormAanroepUitslBep.txtThumbUitslBepLegenda_gotFocus
        End If
        ' The final panel height is the bottom of the last stacked control plus a 6 px margin.
        lobjThumbPnl.Height = liPositieY + 6
        'Focus leegmaken bij klikken
        If lsModus <> "Monster" Then

            If lsModus = "Project" Then
                AddHandler lobjThumbPnl.MouseDown, AddressOf frmInspectie.objThumbPanelProject_MouseDown
            ElseIf lsModus = "Ruimte" Then
                AddHandler lobjThumbPnl.MouseDown, AddressOf frmInspectie.objThumbPanelRuimte_MouseDown
            ElseIf lsModus = "Bron" Then
                AddHandler lobjThumbPnl.MouseDown, AddressOf frmInspectie.objThumbPanelBron_MouseDown
            ElseIf lsModus = "Monster" Then
                'Dummy
            ElseIf lsModus = "UitslBep" Then
                AddHandler lobjThumbPnl.MouseDown, AddressOf lvFormAanroepUitslBep.objThumbPanelUitslBep_MouseDown
            End If

        End If

    End Sub
    ''' <summary>
    ''' Loads the photo into lobjThumb at thumbnail size and, for every mode except Monster,
    ''' overlays Edit, optional marker and Delete buttons, all named with liVolgnummer. The file is
    ''' resolved to the project folder when it has no backslash, swapped for its .jht sibling when
    ''' one exists, and replaced by a generated thumbnail file when CreateThumbOfPicture succeeds.
    ''' Orientation is read once from the picture's own size before the box is stretched to fixed
    ''' dimensions. The function sets liThumbWidthWerk and liThumbHeightWerk for the caller and
    ''' returns True.
    ''' </summary>
    Public Function CreatePictureboxAndButtons(
                              ByVal lsModus As String,
                              ByVal lsFile As String,
                              ByVal liVolgnummer As Integer,
                              ByRef liThumbWidthWerk As Integer,
                              ByRef liThumbHeightWerk As Integer,
                              ByRef lobjThumb As PictureBox,
                              ByRef lobjThumbButtonDel As Button,
                              ByRef lobjThumbButtonChange As Button,
                              ByRef lobjThumbButtonRALVORIAMarker As Button,
                              ByRef lobjThumbButtonEdit As Button,
                              Optional ByRef lvFormAanroep As MonstersExtraInfoClass = Nothing, Optional ByRef lvFormAanroepUitslBep As UitsluitingBeperkingAlgemeen = Nothing) As Boolean
        Dim lobjThumbWerk As PictureBox
        Dim lsThumbFile As String = ""
        Dim lsFileWerk As String

        lobjThumbWerk = lobjThumb
        lsFileWerk = lsFile

        ' A bare file name is taken relative to the current project folder, and a name containing
        ' any backslash is used as given. For example, "P1_PHOTO_0.jpg" becomes
        ' gsDirProjectAktueel & "P1_PHOTO_0.jpg".
        If lsFile.IndexOf("\") = -1 Then lsFileWerk = gsDirProjectAktueel & lsFileWerk
        ' Prefers the .jht sibling when one exists in the project folder or at the given path;
        ' otherwise the name is left unchanged.
        lsFileWerk = FileNameJPG2JHT(lsFileWerk)

        ' When a thumbnail file is produced, the picture box shows that file instead of the full
        ' photo. The second argument is False here, while the edit handlers pass True after the
        ' photo has changed.
        If gsRALVORIAAlgemeen.CreateThumbOfPicture(lsFileWerk, False, lsThumbFile, gsDirProjectAktueel) = True Then
            lsFileWerk = lsThumbFile
        End If
        ' The box stays hidden while it loads and resizes. AutoSize makes it take the picture's
        ' own pixel size, which the portrait/landscape test below reads.
        lobjThumbWerk.Visible = False
        lobjThumbWerk.SizeMode = PictureBoxSizeMode.AutoSize
        lobjThumbWerk.ImageLocation = lsFileWerk

        ' A missing file is skipped, and a load failure is only logged when gbMakeDataDump is set.
        ' In both cases the orientation test works on whatever size the box already has.
        If File.Exists(lsFileWerk) Then
            Try
                lobjThumbWerk.Load()
            Catch ex As Exception
                If gbMakeDataDump Then ToDump("CreatePictureboxAndButtons: error: " & ex.Message & ", volgnummer: " & liVolgnummer.ToString())
            End Try
        End If

        ' A picture taller than wide counts as portrait and gets a 150 x 225 box. Anything else,
        ' including a square picture, gets 225 x 150.
        If lobjThumbWerk.Width < lobjThumbWerk.Height Then 'staand
            liThumbWidthWerk = giThumbHeight
            liThumbHeightWerk = giThumbWidth
        Else 'liggend
            liThumbWidthWerk = giThumbWidth
            liThumbHeightWerk = giThumbHeight
        End If

        lobjThumbWerk.SizeMode = PictureBoxSizeMode.StretchImage
        lobjThumbWerk.Height = liThumbHeightWerk
        lobjThumbWerk.Width = liThumbWidthWerk
        ' Centres the picture within the 231 px inner width (giThumbWidth + 6). Landscape gives
        ' (231 - 225) / 2 = 3. Portrait gives (231 - 150) / 2 = 40.5, which the implicit
        ' conversion to Integer rounds to 40, since VB rounds halves to even.
        lobjThumbWerk.Location = New Point(((giThumbWidth + 6) - liThumbWidthWerk) / 2, 3)
        lobjThumbWerk.Name = liVolgnummer
        ' The image is read again through a FileStream and assigned to Image. A failure here is
        ' logged only when gbMakeDataDump is set and leaves the box as it was after the load
        ' above.
        Try
            Using asgnImag As New FileStream(lsFileWerk, FileMode.Open, FileAccess.Read)
                lobjThumbWerk.Image = Drawing.Image.FromStream(asgnImag)
            End Using
        Catch ex As Exception
            If gbMakeDataDump Then ToDump("CreatePictureboxAndButtons C: error: " & ex.Message)
        End Try
        lobjThumbWerk.Visible = True

        lobjThumb = lobjThumbWerk


        ' The picture forwards MouseDown to the same handler as its panel. The Try swallows any
        ' exception raised while wiring, so the thumbnail is still completed.
        Try
            If lsModus = "Project" Then
                AddHandler lobjThumb.MouseDown, AddressOf frmInspectie.objThumbPanelProject_MouseDown
            ElseIf lsModus = "Ruimte" Then
                AddHandler lobjThumb.MouseDown, AddressOf frmInspectie.objThumbPanelRuimte_MouseDown
            ElseIf lsModus = "Bron" Then
                AddHandler lobjThumb.MouseDown, AddressOf frmInspectie.objThumbPanelBron_MouseDown
            ElseIf lsModus = "Monster" Then
                'dummy
            ElseIf lsModus = "UitslBep" Then
                AddHandler lobjThumb.MouseDown, AddressOf lvFormAanroepUitslBep.objThumbPanelUitslBep_MouseDown
            End If
        Catch ex As Exception
        End Try

        ' Monster thumbnails get no overlay buttons. The buttons are children of the picture box,
        ' so they move and are disposed with it. All of them sit 2 px in from its right edge:
        ' Delete at the top, Edit centred vertically and the marker at the bottom.
        If lsModus <> "Monster" Then
            With lobjThumbButtonEdit
                .Height = liButtonHeight
                .Width = liButtonWidth
                .BackColor = SystemColors.Control
                .Font = New Font("Arial", 9, FontStyle.Bold)
                .Text = "E"
                .FlatStyle = FlatStyle.Flat
                ' In a landscape box this gives x = 225 - 20 - 2 = 203 and y = 150 / 2 - 22 / 2 =
                ' 64. In a portrait box it gives x = 128 and y = 112.5 - 11 = 101.5, which rounds
                ' to 102.
                .Location = New Point(liThumbWidthWerk - liButtonWidth - 2, (liThumbHeightWerk) / 2 - (liButtonHeight / 2))
                .Name = liVolgnummer
                ' The Tag carries the mode; btnFoto_Click and btnFotoEditRALVORIAMarker_Click use it to
                ' pick the thumbnail array, and treat any unknown value as Project.
                .Tag = lsModus
            End With
            lobjThumb.Controls.Add(lobjThumbButtonEdit)
            AddHandler lobjThumbButtonEdit.Click, AddressOf btnFoto_Click
            ' The marker button appears only when gsFlagMarker is exactly "1". Its caption is text
            ' resource 3028, and its Tag carries the mode just like the Edit button's.
            If gsFlagMarker = "1" Then
                With lobjThumbButtonRALVORIAMarker
                    .Height = liButtonHeight
                    .Width = liButtonWidth
                    .BackColor = SystemColors.Control
                    .Font = New Font("Arial", 9, FontStyle.Bold)
                    .Text = AlgemeenGebruiktAsbestSoftware.TEKST(3028) 'RALVORIAMarker
                    .FlatStyle = FlatStyle.Flat
                    .Location = New Point(liThumbWidthWerk - liButtonWidth - 2, liThumbHeightWerk - liButtonHeight - 2)
                    .Name = liVolgnummer
                    .Tag = lsModus
                End With
                lobjThumb.Controls.Add(lobjThumbButtonRALVORIAMarker)
                AddHandler lobjThumbButtonRALVORIAMarker.Click, AddressOf btnFotoEditRALVORIAMarker_Click
            End If
            ' The Delete button gets no Tag. Its click handler is chosen per mode below instead.
            With lobjThumbButtonDel
                .Height = liButtonHeight
                .Width = liButtonWidth
                .BackColor = SystemColors.Control
                .Font = New Font("Arial", 9, FontStyle.Bold)
                .Text = "X" 'Verwijderen
                .FlatStyle = FlatStyle.Flat
                .Location = New Point(liThumbWidthWerk - liButtonWidth - 2, 2)
                .Name = liVolgnummer
            End With

            lobjThumb.Controls.Add(lobjThumbButtonDel)
            If lsModus = "Project" Then
                AddHandler lobjThumbButtonDel.Click, AddressOf btnThumbProjectDelete_Click
            ElseIf lsModus = "Ruimte" Then
                AddHandler lobjThumbButtonDel.Click, AddressOf btnThumbRuimteDelete_Click
            ElseIf lsModus = "Bron" Then
                AddHandler lobjThumbButtonDel.Click, AddressOf btnThumbBronDelete_Click
            ElseIf lsModus = "Monster" Then

            ElseIf lsModus = "UitslBep" Then
                AddHandler lobjThumbButtonDel.Click, AddressOf lvFormAanroepUitslBep.btnThumbUitslBepDelete_Click
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns False unconditionally. Its shape (no arguments, Boolean result) matches the abort
    ''' callback that Image.GetThumbnailImage accepts.
    ''' </summary>
    Public Function ThumbnailCallback() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Takes photos with the camera control and attaches them to the item behind MyButton,
    ''' identified by its Name: btnProjectMaakFoto, btnRuimteMaakFoto, btnBronMaakFoto,
    ''' btnTakePicture, or btnMaakFotoUitslBep (compared case-insensitively). Project, Ruimte and
    ''' Bron photos become new 10-records with thumbnails. For btnTakePicture and the UitslBep
    ''' button, the new file names are returned in lsRetour instead. lsModus matters only for
    ''' btnTakePicture, where it selects the "_Notitie" or "_Research" base name. Form becomes the
    ''' camera window's parent and icon source.
    ''' </summary>
    Public Sub MakeFotoAll(ByVal MyButton As Button,
                           ByVal lsRoomDefault As String,
                           ByVal lsModus As String,
                           ByRef lsRetour As String, ByVal Form As Form)

        Dim lsFotoLogging As String = ""
        Dim lsFileWerk As String = ""
        Dim lsLegenda As String = ""
        Dim lsShowFotoIndex As String = ""
        Dim lsRuimteDefault As String = ""

        ' Cleared first, so the names appended below for the UitslBep button never mix with an
        ' earlier value.
        lsRetour = ""
        Dim liError As Short
        Dim lbSingleShot As Boolean = False

        ' The button name decides the legend text (a resource text plus the room or source name)
        ' and the index embedded in the file name. That index is the treeview index label for
        ' rooms and sources, "0" for the project, "-1" for btnTakePicture and empty for UitslBep.
        If MyButton.Name = "btnRuimteMaakFoto" Then 'Ruimte
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3161) 'Maak foto voor Ruimte
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2891) & " " & frmInspectie.txtRuimteNaam.Text 'Foto voor ruimte
            lsShowFotoIndex = frmInspectie.lblRuimteTreeviewIndex.Text
            lsRuimteDefault = frmInspectie.txtRuimteNaam.Text
        ElseIf MyButton.Name = "btnBronMaakFoto" Then 'Bron
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3160) 'Maak foto voor bron
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2892) & " " & gsBron.ToLower & " " & frmInspectie.txtBronNaam.Text 'Foto voor bron
            lsShowFotoIndex = frmInspectie.lblBronTreeviewIndex.Text
            lsRuimteDefault = frmInspectie.txtBronNaam.Text
        ElseIf MyButton.Name = "btnProjectMaakFoto" Then 'Project
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3165)
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2897) 'Foto project
            lsShowFotoIndex = "0"
            lsRuimteDefault = "Project"
        ElseIf MyButton.Name = "btnTakePicture" Then 'Meerdere fototoestellen
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3163)
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2893)
            lsShowFotoIndex = "-1"
            lsRuimteDefault = lsRoomDefault
            ' Only btnTakePicture passes SingleShot as True to the camera control; every other
            ' button passes False.
            lbSingleShot = True
        ElseIf MyButton.Name.ToLower = "btnMaakFotoUitslBep".ToLower Then
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3163)
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2893)
            lsShowFotoIndex = ""
            lsRuimteDefault = ""
        End If

        'Close any openened balloon hint
        '-------------------------------
        On Error Resume Next
        ' Closes the Windows touch keyboard window (class IPTip_Main_Window) if it is open, by
        ' posting WM_SYSCOMMAND with SC_CLOSE. On Error Resume Next makes a missing window or a
        ' failed call harmless.
        Dim AllDialogHandle As New System.IntPtr(0)
        AllDialogHandle = FindWindow("IPTip_Main_Window", vbNullString)
        PostMessage(AllDialogHandle, WM_SYSCOMMAND, SC_CLOSE, New System.IntPtr(0))
        On Error GoTo 0

        ' btnTakePicture uses a "_Notitie" base when lsModus is empty and "_Research" otherwise.
        ' UitslBep uses "_UitslBep", and every other button uses "_PHOTO_" plus the index chosen
        ' above.
        If MyButton.Name = "btnTakePicture" Then
            If lsModus = "" Then
                lsFileWerk = gsProjnaam & "_Notitie.jpg"
            Else
                lsFileWerk = gsProjnaam & "_Research.jpg"
            End If
        ElseIf MyButton.Name.ToLower = "btnMaakFotoUitslBep".ToLower Then
            lsFileWerk = gsProjnaam & "_UitslBep.jpg"
        Else
            lsFileWerk = gsProjnaam & "_PHOTO_" & lsShowFotoIndex & ".jpg"
        End If
        ' Finds the first free base name in the project folder by appending _1, _2 and so on. With
        ' gsProjnaam "P1" and room index 3, it tries P1_PHOTO_3.jpg, then P1_PHOTO_3_1.jpg, then
        ' P1_PHOTO_3_2.jpg, stopping at the first name that does not exist. The loop has no upper
        ' bound.
        Dim liCount As Integer = 0  '0000-0020
        While True
            If File.Exists(gsDirProjectAktueel & lsFileWerk) Then
                liCount = liCount + 1
                If MyButton.Name = "btnTakePicture" Then
                    If lsModus = "" Then
                        lsFileWerk = gsProjnaam & "_Notitie_" & liCount.ToString() & ".jpg"
                    Else
                        lsFileWerk = gsProjnaam & "_Research_" & liCount.ToString() & ".jpg"
                    End If
                ElseIf MyButton.Name.ToLower = "btnMaakFotoUitslBep".ToLower Then
                    lsFileWerk = gsProjnaam & "_UitslBep_" & liCount.ToString() & ".jpg"
                Else
                    lsFileWerk = gsProjnaam & "_PHOTO_" & lsShowFotoIndex & "_" & liCount.ToString() & ".jpg"
                End If
            Else
                Exit While
            End If

        End While

        'Start cameracontrol
        '------------------------------------------

        liError = 0
        Dim lsMessageCall As String = ""

        ' Any runtime error inside the camera call jumps to ErrorHandling, which sets liError = 1
        ' and resumes at the next statement. The information message below is then shown and
        ' nothing is recorded.
        On Error GoTo ErrorHandling
        lsMessageCall = MakeFotoCallCameraApp(gsDirProjectAktueel, lsFileWerk, Form, AlgemeenGebruiktAsbestSoftware.TEKST(3601), lbSingleShot)
        On Error GoTo 0
        If liError = 1 Then
            MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(3600), vbInformation, gsSoftwareNaam)
            Exit Sub
        End If
        ' Any result other than "OK" stops here. That covers Error1 to Error4, and also Nothing
        ' when the initialisation result matched none of the tested values; MakeFotoCallCameraApp
        ' has already shown its own message for the error codes.
        If lsMessageCall <> "OK" Then Exit Sub

        Dim lsFileWerkNew As String
        ' Strips the 4-character ".jpg" to get the root used below to find the files that now
        ' exist.
        Dim lsFileWerkRoot As String = lsFileWerk.Substring(0, lsFileWerk.Length - 4)
        ' Starts at -1 so the first pass checks the base name itself, without a numeric suffix.
        Dim liFotoNummer As Integer = -1

        'ombouwen naar sequentieel nummering
        '------------------------------------
        While True
            ' Walks root.jpg, root_0001.jpg, root_0002.jpg and so on, handling each file that
            ' exists and stopping at the first gap. For example, with root P1_UitslBep and both
            ' P1_UitslBep.jpg and P1_UitslBep_0001.jpg present, lsRetour becomes
            ' "P1_UitslBep.jpg|P1_UitslBep_0001.jpg".
            liFotoNummer = liFotoNummer + 1
            If liFotoNummer = 0 Then
                lsFileWerkNew = lsFileWerkRoot & ".jpg"
            Else
                lsFileWerkNew = lsFileWerkRoot & "_" & Format(liFotoNummer, "0000") & ".jpg"
            End If

            If File.Exists(gsDirProjectAktueel & lsFileWerkNew) = True Then

                'Add record to pic-record (10)
                '-----------------------------
                If MyButton.Name = "btnProjectMaakFoto" Then
                    ' Panel order, legends and ticks are written into gs10Records first, so the
                    ' records match the screen before one is appended. FillFotosProject, called
                    ' with the new last index, then draws only that record's thumbnail. This runs
                    ' again for every file found.
                    SaveProjectFotos()
                    ' The new photo gets the project-photo flag ("1" in field 5) only when no
                    ' plain project record (prefix 10|0| with an empty field 10) exists yet. The
                    ' first such record found switches it to "0".
                    Dim lsUsageAsProjectFoto As String = "1"
                    If giNr10Records > 0 Then
                        For lii = 1 To giNr10Records
                            If gs10Records(lii).StartsWith("10|0|") And gsRALVORIAGeneral.GetField(gs10Records(lii), 10) = "" Then lsUsageAsProjectFoto = "0" : Exit For
                        Next
                    End If
                    ' gs10Records is 1-based with giNr10Records as its last index, so growing it
                    ' means bumping the count and then ReDim Preserve to the new count.
                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)

                    ' Record layout: 10 | owner index (0 for the project) | bare file name |
                    ' legend | project-photo flag | in-report flag |. New photos start out
                    ' included in the report.
                    gs10Records(giNr10Records) = "10|0|" & lsFileWerkNew & "|" & lsLegenda & "|" & lsUsageAsProjectFoto & "|1|"
                    FillFotosProject(giNr10Records, Nothing)

                    frmInspectie.SetControlsProjectChange(True, 0)
                ElseIf MyButton.Name = "btnRuimteMaakFoto" Then
                    SaveRuimteFotos()
                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)

                    ' Room records use lblRuimteIndexAlgemeen as owner and always store 0 as the
                    ' project-photo flag. The file name above was built from
                    ' lblRuimteTreeviewIndex instead.
                    gs10Records(giNr10Records) = "10|" & frmInspectie.lblRuimteIndexAlgemeen.Text & "|" & lsFileWerkNew & "|" & lsLegenda & "|0|1|"
                    FillFotosRuimte(giNr10Records)

                    frmInspectie.SetControlsRuimteChange(True, 1)
                ElseIf MyButton.Name = "btnBronMaakFoto" Then
                    ' When gsShowBronForAddress is not empty, it is an index into gs3Records.
                    ' Field 13 of that record is written as field 10 of the photo record, after
                    ' three empty fields, so the photo belongs to this source at that address
                    ' only.
                    SaveBronFotos(gsShowBronForAddress)

                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)
                    If gsShowBronForAddress <> "" Then
                        gs10Records(giNr10Records) = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|" & lsFileWerkNew & "|" & lsLegenda & "|0|1||||" & gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) & "|"
                    Else
                        gs10Records(giNr10Records) = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|" & lsFileWerkNew & "|" & lsLegenda & "|0|1|"
                    End If
                    FillFotosBron(giNr10Records)

                    If gbMakeDataDump Then ToDump("Call SetControlsBronChange B")
                    frmInspectie.SetControlsBronChange(True, 2)
                ElseIf MyButton.Name = "btnTakePicture" Then
                    ' Each file found overwrites lsRetour, so for btnTakePicture the last file in
                    ' the sequence is returned.
                    lsRetour = lsFileWerkNew
                ElseIf MyButton.Name.ToLower = "btnMaakFotoUitslBep".ToLower Then
                    ' For UitslBep every file found is collected into lsRetour, separated by
                    ' pipes.
                    If lsRetour <> "" Then lsRetour = lsRetour + "|"
                    lsRetour = lsRetour + lsFileWerkNew
                End If
            Else
                Exit While
            End If
        End While
        ' Leaves before the error label, so the normal flow never falls into ErrorHandling.
        Exit Sub

ErrorHandling:
        liError = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Lets the user pick one existing image file, copies it into the project folder under a fresh
    ''' name, then records and shows it the same way MakeFotoAll does for the same kind, chosen by
    ''' MyButton.Name. The copy keeps the source extension, so selected photos may be PNG, BMP and
    ''' so on rather than JPG. For btnSelectFotoUitslBep the new name is returned in lsRetour; for
    ''' the other buttons lsRetour keeps the value the caller passed in.
    ''' </summary>
    Public Sub SelectFotoAll(ByVal MyButton As Button,
                         ByRef lsRetour As String)
        Dim lsFotoLogging As String = ""
        Dim lsLegenda As String = ""
        Dim lsFileNaam As String = ""
        Dim lsShowFotoIndex As String = ""

        If MyButton.Name = "btnRuimteSelectFoto" Then 'Ruimte
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3162) 'Selecteer foto voor Ruimte
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2891) & " " & frmInspectie.txtRuimteNaam.Text 'Foto voor ruimte
            ' Here the room part of the file name uses the general room index, the same value that
            ' is stored as owner in the record.
            lsShowFotoIndex = frmInspectie.lblRuimteIndexAlgemeen.Text
        ElseIf MyButton.Name = "btnBronSelectFoto" Then 'Bron
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3159) 'Selecteer foto voor bron
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2892) & " " & gsBron.ToLower & " " & frmInspectie.txtBronNaam.Text 'Foto voor bron
            lsShowFotoIndex = frmInspectie.lblBronIndexAlgemeen.Text
        ElseIf MyButton.Name = "btnProjectSelectFoto" Then 'Project
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3164) 'Selecteer foto voor project
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2897) 'Foto project
            lsShowFotoIndex = "0"
        ElseIf MyButton.Name = "btnSelectFotoUitslBep" Then 'UitslBep
            lsFotoLogging = AlgemeenGebruiktAsbestSoftware.TEKST(3163) 'Selecteer foto
            lsLegenda = AlgemeenGebruiktAsbestSoftware.TEKST(2893)  'Foto voor item:
            lsShowFotoIndex = ""
        End If

        ' Uses the inspection form's OpenFileDialog for a single file that must exist.
        ' RestoreDirectory puts the working folder back once the dialog closes.
        With Opstarten.frmInspectie.OpenFileDialog1
            .Title = lsFotoLogging
            .InitialDirectory = gsDirProjectAktueel
            .FileName = ""
            .CheckFileExists = True
            .Multiselect = False
            .RestoreDirectory = True
            .Filter = "Grafische bestanden|*.PNG;*.BMP;*.DIB;*.WMF;*.ICO;*.WPG;*.JPG;*.CGM;*.EPS;*.TIF;*.PCX;*.GIF;*.PCT;*.ADI;*.PLT;*.DXF;*.CDR;*.HGL;*.HPG;*.PCD;*.PIC;*.TGA;*.SVG"

            If Opstarten.frmInspectie.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                Dim lsFileWerkNew As String
                If MyButton.Name.ToLower = "btnSelectFotoUitslBep".ToLower Then
                    ' For example, gsProjnaam "P1" with a project photo picked from "D:\x\pic.png"
                    ' gives P1_PHOTO_0.png, or P1_PHOTO_0_1.png, P1_PHOTO_0_2.png and so on when
                    ' that name is taken. The extension is whatever follows the last dot of the
                    ' chosen path.
                    lsFileWerkNew = gsProjnaam & "_UitslBep." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                Else
                    lsFileWerkNew = gsProjnaam & "_PHOTO_" & lsShowFotoIndex & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                End If
                Dim liCount As Integer = 0
                While True
                    If File.Exists(gsDirProjectAktueel & lsFileWerkNew) Then
                        liCount = liCount + 1
                        If MyButton.Name.ToLower = "btnSelectFotoUitslBep".ToLower Then
                            lsFileWerkNew = gsProjnaam & "_UitslBep_" & liCount.ToString() & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                        Else
                            lsFileWerkNew = gsProjnaam & "_PHOTO_" & lsShowFotoIndex & "_" & liCount.ToString() & "." & .FileName.Substring(.FileName.LastIndexOf(".") + 1)
                        End If

                    Else
                        Exit While
                    End If

                End While
                ' The loop above only stops at a name that did not exist, so the overwrite flag
                ' matters only if a file appears in between. The record stores just the bare name,
                ' which is resolved against the project folder when it is shown.
                File.Copy(.FileName, gsDirProjectAktueel & lsFileWerkNew, True)
                lsFileNaam = lsFileWerkNew


                'Add record to pic-record (10)
                '-----------------------------

                If MyButton.Name = "btnRuimteSelectFoto" Then
                    ' As in MakeFotoAll, the panels are flushed into records before the new record
                    ' is appended and drawn on its own.
                    SaveRuimteFotos()
                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)

                    gs10Records(giNr10Records) = "10|" & frmInspectie.lblRuimteIndexAlgemeen.Text & "|" & lsFileNaam & "|" & lsLegenda & "|0|1|"
                    FillFotosRuimte(giNr10Records)

                    frmInspectie.SetControlsRuimteChange(True, 1)
                ElseIf MyButton.Name = "btnBronSelectFoto" Then
                    SaveBronFotos(gsShowBronForAddress)

                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)
                    If gsShowBronForAddress <> "" Then
                        gs10Records(giNr10Records) = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|" & lsFileNaam & "|" & lsLegenda & "|0|1||||" & gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) & "|"
                    Else
                        gs10Records(giNr10Records) = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|" & lsFileNaam & "|" & lsLegenda & "|0|1|"
                    End If
                    FillFotosBron(giNr10Records)
                    If gbMakeDataDump Then ToDump("Call SetControlsBronChange A")
                    frmInspectie.SetControlsBronChange(True, 2)
                ElseIf MyButton.Name = "btnProjectSelectFoto" Then
                    '---------------------------------------------------------------------------
                    'Project manual written to rs10-structure
                    '---------------------------------------------------------------------------
                    SaveProjectFotos()
                    ' Same first-project-photo rule as in MakeFotoAll: the flag is "1" only when
                    ' no plain project record exists yet.
                    Dim lsUsageAsProjectFoto As String = "1"
                    If giNr10Records > 0 Then
                        For lii = 1 To giNr10Records
                            If gs10Records(lii).StartsWith("10|0|") And gsRALVORIAGeneral.GetField(gs10Records(lii), 10) = "" Then lsUsageAsProjectFoto = "0" : Exit For
                        Next
                    End If
                    giNr10Records = giNr10Records + 1
                    ReDim Preserve gs10Records(giNr10Records)

                    gs10Records(giNr10Records) = "10|0|" & lsFileNaam & "|" & lsLegenda & "|" & lsUsageAsProjectFoto & "|1|"
                    FillFotosProject(giNr10Records, Nothing)

                    frmInspectie.SetControlsProjectChange(True, 0)

                ElseIf MyButton.Name.ToLower = "btnSelectFotoUitslBep".ToLower Then
                    ' Only the UitslBep button returns the new file name; that form records it
                    ' itself.
                    lsRetour = lsFileNaam

                End If
            End If
        End With
    End Sub

    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's All
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub txtThumbLegenda_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' These focus handlers are shared by the Project, Ruimte and Bron legend boxes. The
        ' on-screen keyboard is hidden when a legend loses focus and shown again by
        ' txtThumbLegenda_gotFocus.
        HideKeyboard()
    End Sub
    Public Sub txtThumbLegenda_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Blocks typing "|" because legends are stored raw between pipe separators in the photo
        ' records. A pipe in the text would shift every following field, including the in-report
        ' flag.
        If CStr(e.KeyChar) = "|" Then e.Handled = True
    End Sub

    Public Sub txtThumbLegenda_gotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ShowKeyboard()
    End Sub

    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     EDIT thumbnail foto
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub btnFoto_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens the full-size photo behind an Edit button in an external editor, then rebuilds
        ' that thumbnail in place. The button's Tag picks the kind and its Name the array slot.
        ' The editor comes from the INI setting Directories/EditorPhoto, with a built-in default.
        ' A photo shown from a .jht file is recreated as .jht from the edited image afterwards.
        ' New picture and button objects are then made by CreatePictureboxAndButtons and added to
        ' the existing panel, whose checkbox and legend stay untouched.
        Dim ps As New ProcessStartInfo()
        Dim liIndex As Integer
        Dim lsNaam As String = ""
        Dim lsPath As String
        Dim lsFileNaam As String
        Dim lsModus As String
        Dim lobjThumb As PictureBox
        Dim lobjThumbButtonDel As Button
        Dim lobjThumbButtonChange As Button
        Dim lobjThumbButtonRALVORIAMarker As Button
        Dim lobjThumbButtonEdit As Button
        Dim liThumbWidth As Integer
        Dim liThumbHeight As Integer
        Dim lobjBtn As Button
        lobjBtn = CType(sender, Button)
        ' The Name was set to the sequence number when the button was created, and CInt turns it
        ' back into the array index.
        liIndex = CInt(lobjBtn.Name)
        Dim lvFormAanroepUitslBep As UitsluitingBeperkingAlgemeen = Nothing
        If lobjBtn.Tag.ToString.ToLower = "bron" Then
            ' Keeps only the text after the last backslash of the file the picture box displays.
            ' Any Tag other than bron, ruimte or uitslbep falls through to Project.
            lsNaam = objThumbBron(liIndex).ImageLocation.Substring(objThumbBron(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbBron(liIndex)
            lsModus = "Bron"
        ElseIf lobjBtn.Tag.ToString.ToLower = "ruimte" Then
            lsNaam = objThumbRuimte(liIndex).ImageLocation.Substring(objThumbRuimte(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbRuimte(liIndex)
            lsModus = "Ruimte"
        ElseIf lobjBtn.Tag.ToString.ToLower = "uitslbep" Then
            lsNaam = objThumbUitslBep(liIndex).ImageLocation.Substring(objThumbUitslBep(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbUitslBep(liIndex)
            lsModus = "UitslBep"
        Else
            lsNaam = objThumbProject(liIndex).ImageLocation.Substring(objThumbProject(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbProject(liIndex)
            lsModus = "Project"
        End If
        ' If the displayed file is a generated thumbnail, FilenameIsThumb returns the original's
        ' name parts. The original is looked for as given and then in the project folder. When
        ' neither exists, the thumbnail name is kept.
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsNaam, lsPath, lsFileNaam) = True Then
            If File.Exists(lsPath & "." & lsFileNaam) = True Then
                lsNaam = lsPath & "." & lsFileNaam
            ElseIf File.Exists(gsDirProjectAktueel & lsPath & "." & lsFileNaam) = True Then
                lsNaam = gsDirProjectAktueel & lsPath & "." & lsFileNaam
            End If
        End If

        ' Remembered before the conversion, because after the edit the .jht has to be regenerated
        ' from the edited image.
        Dim lbNeedsJPGconversion As Boolean = False
        If lsNaam.ToLower.EndsWith(".jht") Then lbNeedsJPGconversion = True
        ' The editor gets the underlying image file: x.jht becomes x.jpg, x.jpeg, x.bmp or x.png,
        ' whichever exists first, and x.jpg when none does.
        lsNaam = FileNameJHT2JPG(lsNaam)
        If lsNaam = "ERROR" Then Exit Sub

        Try
            If File.Exists(lsNaam) = False Then
                If File.Exists(gsDirProjectAktueel & lsNaam) = True Then lsNaam = gsDirProjectAktueel & lsNaam
            End If

            If File.Exists(lsNaam) = True Then
                ' The quotes around the path keep spaces in it from splitting the argument. With
                ' UseShellExecute set to False, the configured value has to name an executable,
                ' not a document.
                Dim strAppEditorPhoto As String = IniFileAsbestIni.GetAppSetting("Directories", "EditorPhoto", "mspaint.exe")
                With ps
                    .WindowStyle = ProcessWindowStyle.Normal
                    .FileName = strAppEditorPhoto
                    .Arguments = Chr(34) & lsNaam & Chr(34)
                    .WorkingDirectory = gsDirProjectAktueel
                    .UseShellExecute = False
                End With
                Dim Info As New IO.FileInfo(lsNaam)
                Dim DateChanged As Date = Info.LastWriteTime
                ' Disposing the old picture box also disposes the buttons inside it. The panel
                ' with its checkbox and legend remains until the rebuild below.
                lobjThumb.Dispose()
                ' The inspection form is hidden and WaitForExit blocks the UI thread until the
                ' editor closes. The form is shown again before the thumbnail is rebuilt.
                frmInspectie.Hide()
                Dim wordProcess As Process = Process.Start(ps)
                wordProcess.WaitForExit()
                If gbMakeDataDump Then ToDump("Vervolg na Editor")
                frmInspectie.Show()

                If lbNeedsJPGconversion = True Then
                    ' The marker component is asked to create <base>.jht from the edited image. A
                    ' result other than empty or "OK" shows the component's message, if it has
                    ' one.
                    Dim MyGraphicsMarker As New RALVORIAGraphicsMarker.RALVORIA_Marker_functions
                    With MyGraphicsMarker
                        .Activation = "<GRAPHICS_MARKER_ACTIVATION_CODE>"
                        .DirConfigCentraal = gsDirConfigCentraal
                        .Filename = lsNaam.Substring(lsNaam.LastIndexOf("\") + 1)
                        .FilePath = gsDirProjectAktueel
                        If gbMakeDataDump Then
                            .DatadumpFile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
                        Else
                            .DatadumpFile = ""
                        End If
                        .CreateGraphic(lsNaam, lsNaam.Substring(0, lsNaam.LastIndexOf(".")) & ".jht", "")
                        Dim Result = .GetResult
                        If Result.Result <> "" And Result.Result <> "OK" Then
                            If Result.Message <> "" Then MsgBox(Result.Message, MsgBoxStyle.Information, "")
                        End If
                    End With
                    Try
                        MyGraphicsMarker = Nothing
                    Catch ex As Exception

                    End Try
                End If

                ' Points back at the .jht if one now exists, so the rebuilt thumbnail shows that
                ' file rather than the plain image.
                lsNaam = FileNameJPG2JHT(lsNaam)
                ' New controls go into the same array slot, so the module arrays keep pointing at
                ' what is on screen. For UitslBep no Change button is created, and the handlers
                ' are wired to the form held in gvFormAanroepUitslBepTemp.
                If lsModus = "Bron" Then
                    objThumbBron(liIndex) = New PictureBox
                    lobjThumb = objThumbBron(liIndex)
                    objThumbBronButtonDel(liIndex) = New Button
                    lobjThumbButtonDel = objThumbBronButtonDel(liIndex)
                    objThumbBronButtonChange(liIndex) = New Button
                    lobjThumbButtonChange = objThumbBronButtonChange(liIndex)
                    objThumbBronButtonEdit(liIndex) = New Button
                    lobjThumbButtonEdit = objThumbBronButtonEdit(liIndex)
                    objThumbBronButtonRALVORIAMarker(liIndex) = New Button
                    lobjThumbButtonRALVORIAMarker = objThumbBronButtonRALVORIAMarker(liIndex)
                ElseIf lsModus = "Ruimte" Then
                    objThumbRuimte(liIndex) = New PictureBox
                    lobjThumb = objThumbRuimte(liIndex)
                    objThumbRuimteButtonDel(liIndex) = New Button
                    lobjThumbButtonDel = objThumbRuimteButtonDel(liIndex)
                    objThumbRuimteButtonChange(liIndex) = New Button
                    lobjThumbButtonChange = objThumbRuimteButtonChange(liIndex)
                    objThumbRuimteButtonEdit(liIndex) = New Button
                    lobjThumbButtonEdit = objThumbRuimteButtonEdit(liIndex)
                    objThumbRuimteButtonRALVORIAMarker(liIndex) = New Button
                    lobjThumbButtonRALVORIAMarker = objThumbRuimteButtonRALVORIAMarker(liIndex)
                ElseIf lsModus = "UitslBep" Then
                    objThumbUitslBep(liIndex) = New PictureBox
                    lobjThumb = objThumbUitslBep(liIndex)
                    objThumbUitslBepButtonDel(liIndex) = New Button
                    lobjThumbButtonDel = objThumbUitslBepButtonDel(liIndex)

                    objThumbUitslBepButtonEdit(liIndex) = New Button
                    lobjThumbButtonEdit = objThumbUitslBepButtonEdit(liIndex)
                    lvFormAanroepUitslBep = gvFormAanroepUitslBepTemp

                    objThumbUitslBepButtonRALVORIAMarker(liIndex) = New Button
                    lobjThumbButtonRALVORIAMarker = objThumbUitslBepButtonRALVORIAMarker(liIndex)
                Else
                    objThumbProject(liIndex) = New PictureBox
                    lobjThumb = objThumbProject(liIndex)
                    objThumbProjectButtonDel(liIndex) = New Button
                    lobjThumbButtonDel = objThumbProjectButtonDel(liIndex)
                    objThumbProjectButtonChange(liIndex) = New Button
                    lobjThumbButtonChange = objThumbProjectButtonChange(liIndex)
                    objThumbProjectButtonEdit(liIndex) = New Button
                    lobjThumbButtonEdit = objThumbProjectButtonEdit(liIndex)
                    objThumbProjectButtonRALVORIAMarker(liIndex) = New Button
                    lobjThumbButtonRALVORIAMarker = objThumbProjectButtonRALVORIAMarker(liIndex)
                End If

                'foto - thumbnail vernieuwen
                Dim lsThumbFile As String
                ' Passes True as the second argument, whereas the first build in
                ' CreatePictureboxAndButtons passes False. The resulting name is handed on to
                ' CreatePictureboxAndButtons.
                If gsRALVORIAAlgemeen.CreateThumbOfPicture(lsNaam, True, lsThumbFile, gsDirProjectAktueel) = True Then
                    lsNaam = lsThumbFile
                End If

                If CreatePictureboxAndButtons(lsModus,
                                              lsNaam,
                                              liIndex,
                                              liThumbWidth,
                                              liThumbHeight,
                                              lobjThumb,
                                              lobjThumbButtonDel,
                                              lobjThumbButtonChange,
                                              lobjThumbButtonRALVORIAMarker,
                                              lobjThumbButtonEdit,
                                              Nothing,
                                              lvFormAanroepUitslBep) = False Then Exit Sub
                ' Only the picture box is re-added to its existing panel. Controls.Add places it
                ' after the checkbox and legend in the panel's collection, but layout is
                ' unaffected because every child has an absolute Location.
                If lsModus = "Bron" Then
                    objThumbBronPnl(liIndex).Controls.Add(lobjThumb)
                ElseIf lsModus = "Ruimte" Then
                    objThumbRuimtePnl(liIndex).Controls.Add(lobjThumb)
                ElseIf lsModus.ToLower = "uitslbep" Then
                    objThumbUitslBepPnl(liIndex).Controls.Add(lobjThumb)
                Else
                    objThumbProjectPnl(liIndex).Controls.Add(lobjThumb)
                End If


            End If

        Catch ex As Exception
            ' Any exception during the lookup, the editor launch or the rebuild ends in this
            ' information message.
            MsgBox("Document kan niet getoond worden: " & ex.Message, MsgBoxStyle.Information, gsSoftwareNaam)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the photo behind a marker button in the marker component's EditGraphic, then rebuilds
    ''' the thumbnail in the same way as btnFoto_Click. The component receives the project code and,
    ''' depending on the mode, the source name and number or the room name. It also gets the
    ''' keyboard settings and the index of the screen the inspection form is on. The old picture box
    ''' is disposed only after the editor returns.
    ''' </summary>
    Public Sub btnFotoEditRALVORIAMarker_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ps As New ProcessStartInfo()
        Dim liIndex As Integer
        Dim lsNaam As String = ""
        Dim lsPath As String
        Dim lsFileNaam As String
        Dim lsModus As String
        Dim lobjThumb As PictureBox
        Dim lobjThumbButtonDel As Button
        Dim lobjThumbButtonChange As Button
        Dim lobjThumbButtonRALVORIAMarker As Button
        Dim lobjThumbButtonEdit As Button
        Dim liThumbWidth As Integer
        Dim liThumbHeight As Integer
        Dim lobjBtn As Button
        lobjBtn = CType(sender, Button)
        liIndex = CInt(lobjBtn.Name)
        Dim lvFormAanroep As MonstersExtraInfoClass = Nothing
        Dim lvFormAanroepUitslBep As UitsluitingBeperkingAlgemeen = Nothing
        If lobjBtn.Tag.ToString.ToLower = "bron" Then
            lsNaam = objThumbBron(liIndex).ImageLocation.Substring(objThumbBron(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbBron(liIndex)
            lsModus = "Bron"
        ElseIf lobjBtn.Tag.ToString.ToLower = "ruimte" Then
            lsNaam = objThumbRuimte(liIndex).ImageLocation.Substring(objThumbRuimte(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbRuimte(liIndex)
            lsModus = "Ruimte"
        ElseIf lobjBtn.Tag.ToString.ToLower = "uitslbep" Then
            lsNaam = objThumbUitslBep(liIndex).ImageLocation.Substring(objThumbUitslBep(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbUitslBep(liIndex)
            lsModus = "UitslBep"
        Else
            lsNaam = objThumbProject(liIndex).ImageLocation.Substring(objThumbProject(liIndex).ImageLocation.LastIndexOf("\") + 1)
            lobjThumb = objThumbProject(liIndex)
            lsModus = "Project"
        End If
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsNaam, lsPath, lsFileNaam) = True Then
            If File.Exists(lsPath & "." & lsFileNaam) = True Then
                lsNaam = lsPath & "." & lsFileNaam
            ElseIf File.Exists(gsDirProjectAktueel & lsPath & "." & lsFileNaam) = True Then
                lsNaam = gsDirProjectAktueel & lsPath & "." & lsFileNaam
            End If
        End If

        ' The component works on the image file, so a .jht name is first mapped back to its image
        ' file and then resolved against the project folder.
        lsNaam = FileNameJHT2JPG(lsNaam)
        If lsNaam = "ERROR" Then Exit Sub
        If File.Exists(lsNaam) = False Then
            If File.Exists(gsDirProjectAktueel & lsNaam) = True Then lsNaam = gsDirProjectAktueel & lsNaam
        End If
        If File.Exists(lsNaam) = True Then
            Dim MyGraphicsMarker As New RALVORIAGraphicsMarker.RALVORIA_Marker_functions
            With MyGraphicsMarker
                .Activation = "<GRAPHICS_MARKER_ACTIVATION_CODE>"
                .DirConfigCentraal = gsDirConfigCentraal
                ' Here Filename gets the full resolved path, while btnFoto_Click passes only the
                ' part after the last backslash.
                .Filename = lsNaam
                .FilePath = gsDirProjectAktueel
                If gbMakeDataDump Then
                    .DatadumpFile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
                Else
                    .DatadumpFile = ""
                End If
                ' The context fields are cleared first, so only the values for the current mode
                ' are set below.
                .Bronnaam = ""
                .Bronnummer = ""
                .Ruimtenaam = ""
                .Monstercode = ""
                .Projectcode = gsProjnaam

                If lsModus = "Bron" Then
                    .Bronnaam = frmInspectie.txtBronNaam.Text
                    .Bronnummer = frmInspectie.txtBronnummer.Text
                ElseIf lsModus = "Ruimte" Then
                    .Ruimtenaam = frmInspectie.txtRuimteNaam.Text
                End If

                .ToonKeyboardDynamisch = gsToonKeyboardDynamisch
                .DirTabTipKeyboard = gsDirTabTipKeyboard

                ' Tells the component which screen the inspection form is on.
                .StartupScreenIndex = gsRALVORIAGeneral.StartUpPositionFormGetIndex(frmInspectie)
                .EditGraphic()
                Dim Result = .GetResult
                If Result.Result <> "" And Result.Result <> "OK" Then
                    If Result.Message <> "" Then MsgBox(Result.Message, MsgBoxStyle.Information, "")
                End If
            End With
            Try
                MyGraphicsMarker = Nothing
            Catch ex As Exception

            End Try

            ' After editing, the .jht is preferred if one exists, with a bare name resolved
            ' against the project folder, so the rebuilt thumbnail shows that file.
            lsNaam = FileNameJPG2JHT(lsNaam)
            If File.Exists(lsNaam) = False Then
                If File.Exists(gsDirProjectAktueel & lsNaam) = True Then lsNaam = gsDirProjectAktueel & lsNaam
            End If
            Dim Info As New IO.FileInfo(lsNaam)
            Dim DateChanged As Date = Info.LastWriteTime
            ' Any error while disposing the old picture box is ignored, so the rebuild still goes
            ' ahead.
            Try
                lobjThumb.Dispose()
            Catch ex As Exception
            End Try

            If lsModus = "Bron" Then
                objThumbBron(liIndex) = New PictureBox
                lobjThumb = objThumbBron(liIndex)
                objThumbBronButtonDel(liIndex) = New Button
                lobjThumbButtonDel = objThumbBronButtonDel(liIndex)
                objThumbBronButtonChange(liIndex) = New Button
                lobjThumbButtonChange = objThumbBronButtonChange(liIndex)
                objThumbBronButtonEdit(liIndex) = New Button
                lobjThumbButtonEdit = objThumbBronButtonEdit(liIndex)
                objThumbBronButtonRALVORIAMarker(liIndex) = New Button
                lobjThumbButtonRALVORIAMarker = objThumbBronButtonRALVORIAMarker(liIndex)
            ElseIf lsModus = "Ruimte" Then
                objThumbRuimte(liIndex) = New PictureBox
                lobjThumb = objThumbRuimte(liIndex)
                objThumbRuimteButtonDel(liIndex) = New Button
                lobjThumbButtonDel = objThumbRuimteButtonDel(liIndex)
                objThumbRuimteButtonChange(liIndex) = New Button
                lobjThumbButtonChange = objThumbRuimteButtonChange(liIndex)
                objThumbRuimteButtonEdit(liIndex) = New Button
                lobjThumbButtonEdit = objThumbRuimteButtonEdit(liIndex)
                objThumbRuimteButtonRALVORIAMarker(liIndex) = New Button
                lobjThumbButtonRALVORIAMarker = objThumbRuimteButtonRALVORIAMarker(liIndex)
            ElseIf lsModus = "UitslBep" Then
                objThumbUitslBep(liIndex) = New PictureBox
                lobjThumb = objThumbUitslBep(liIndex)
                objThumbUitslBepButtonDel(liIndex) = New Button
                lobjThumbButtonDel = objThumbUitslBepButtonDel(liIndex)
                objThumbUitslBepButtonEdit(liIndex) = New Button
                lobjThumbButtonEdit = objThumbUitslBepButtonEdit(liIndex)
                ' The UitslBep handlers are wired to the form held in gvFormAanroepUitslBepTemp,
                ' as in btnFoto_Click.
                lvFormAanroepUitslBep = gvFormAanroepUitslBepTemp
                objThumbUitslBepButtonRALVORIAMarker(liIndex) = New Button
                lobjThumbButtonRALVORIAMarker = objThumbUitslBepButtonRALVORIAMarker(liIndex)

            Else
                objThumbProject(liIndex) = New PictureBox
                lobjThumb = objThumbProject(liIndex)
                objThumbProjectButtonDel(liIndex) = New Button
                lobjThumbButtonDel = objThumbProjectButtonDel(liIndex)
                objThumbProjectButtonChange(liIndex) = New Button
                lobjThumbButtonChange = objThumbProjectButtonChange(liIndex)
                objThumbProjectButtonEdit(liIndex) = New Button
                lobjThumbButtonEdit = objThumbProjectButtonEdit(liIndex)
                objThumbProjectButtonRALVORIAMarker(liIndex) = New Button
                lobjThumbButtonRALVORIAMarker = objThumbProjectButtonRALVORIAMarker(liIndex)
            End If

            'foto - thumbnail vernieuwen
            Dim lsThumbFile As String = ""
            If gsRALVORIAAlgemeen.CreateThumbOfPicture(lsNaam, True, lsThumbFile, gsDirProjectAktueel) = True Then
                lsNaam = lsThumbFile
            End If

            If CreatePictureboxAndButtons(lsModus,
                                          lsNaam,
                                          liIndex,
                                          liThumbWidth,
                                          liThumbHeight,
                                          lobjThumb,
                                          lobjThumbButtonDel,
                                          lobjThumbButtonChange,
                                          lobjThumbButtonRALVORIAMarker,
                                          lobjThumbButtonEdit,
                                          lvFormAanroep,
                                          lvFormAanroepUitslBep) = False Then Exit Sub

            If lsModus = "Bron" Then
                objThumbBronPnl(liIndex).Controls.Add(lobjThumb)
            ElseIf lsModus = "Ruimte" Then
                objThumbRuimtePnl(liIndex).Controls.Add(lobjThumb)
            ElseIf lsModus = "UitslBep" Then
                objThumbUitslBepPnl(liIndex).Controls.Add(lobjThumb)
            Else
                objThumbProjectPnl(liIndex).Controls.Add(lobjThumb)
            End If

        End If
    End Sub


    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                   START thumbnail edit Project
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub SaveProjectFotos()
        'Fotos van het project
        '---------------------
        Dim liNrTemp As Integer = 0
        ' Rewrites gs10Records from the Project flow panel. Plain project records (prefix 10|0|
        ' with an empty field 10) are rebuilt from the panels in on-screen order, taking legend
        ' text and ticks from the controls. Project records with a value in field 10, and all
        ' records of other owners, are set aside and appended afterwards. The result is panel
        ' records first, then address-bound project records, then the rest in their old order.
        ' Only the first ticked panel in display order keeps the project-photo flag.
        Dim lsTemp(liNrTemp) As String
        If giNr10Records > 0 Then
            For lii = 1 To giNr10Records
                If gs10Records(lii).StartsWith("10|0|") = True AndAlso gsRALVORIAGeneral.GetField(gs10Records(lii), 10) <> "" Then
                    liNrTemp = liNrTemp + 1
                    ReDim Preserve lsTemp(liNrTemp)
                    lsTemp(liNrTemp) = gs10Records(lii)
                End If

            Next

            ' A second pass keeps the address-bound project records ahead of other owners' records
            ' in the set-aside list.
            For lii = 1 To giNr10Records
                If gs10Records(lii).StartsWith("10|0|") = False Then
                    liNrTemp = liNrTemp + 1
                    ReDim Preserve lsTemp(liNrTemp)
                    lsTemp(liNrTemp) = gs10Records(lii)
                End If
            Next
        End If

        ' The array is emptied down to index 0, and records are appended from index 1 again.
        giNr10Records = 0
        Dim lbProjectPhotoAsigned As Boolean = False
        ReDim gs10Records(giNr10Records)

        If frmInspectie.flowpanelProject.Controls.Count > 0 Then
            ' The outer loop walks display positions 1..n, and the inner loop finds the panel
            ' whose child index is position - 1, so records come out in the order the user sees.
            ' Each panel's slot is the number after the last underscore of its name; panel_7, for
            ' example, gives slot 7.
            For lii = 1 To frmInspectie.flowpanelProject.Controls.Count
                'voeg panel toe
                Dim liChildIndex As Integer
                Dim liIndex As Integer
                For liFlowControlsIndex = 1 To frmInspectie.flowpanelProject.Controls.Count

                    liIndex = CInt(frmInspectie.flowpanelProject.Controls(liFlowControlsIndex - 1).Name.Substring(frmInspectie.flowpanelProject.Controls(liFlowControlsIndex - 1).Name.LastIndexOf("_") + 1))
                    Dim ctrProject As Control = objThumbProjectPnl(liIndex)
                    liChildIndex = frmInspectie.flowpanelProject.Controls.GetChildIndex(ctrProject)
                    If liChildIndex + 1 = lii Then
                        Dim lsRecord10 As String = "10|0|"

                        'Fotonaam
                        Dim lsfile As String
                        lsfile = objThumbProject(liIndex).ImageLocation.Substring(objThumbProject(liIndex).ImageLocation.LastIndexOf("\") + 1)
                        Dim lsPath As String
                        Dim lsFileNaam As String
                        ' A displayed thumbnail name is turned back into the original photo name,
                        ' and a .jht back into its image file, so the record always names the
                        ' underlying image.
                        If gsRALVORIAAlgemeen.FilenameIsThumb(lsfile, lsPath, lsFileNaam) = True Then
                            lsfile = lsPath & "." & lsFileNaam
                        End If
                        lsfile = FileNameJHT2JPG(lsfile)
                        lsRecord10 = lsRecord10 & lsfile & "|"
                        lsRecord10 = lsRecord10 & objThumbProjectLegenda(liIndex).Text & "|"
                        ' Only the first ticked panel in display order gets "1". Any later ticked
                        ' ones are stored as 0, so at most one project photo is recorded.
                        If objThumbProjectCheckProjectFoto(liIndex).Checked = True And lbProjectPhotoAsigned = False Then
                            lsRecord10 = lsRecord10 & "1|"
                            lbProjectPhotoAsigned = True
                        Else
                            lsRecord10 = lsRecord10 & "0|"
                        End If
                        If objThumbProjectCheckInRapport(liIndex).Checked = False Then
                            lsRecord10 = lsRecord10 & "0|"
                        Else
                            lsRecord10 = lsRecord10 & "1|"
                        End If

                        giNr10Records = giNr10Records + 1
                        ReDim Preserve gs10Records(giNr10Records)

                        gs10Records(giNr10Records) = lsRecord10
                        Exit For
                    End If

                Next

            Next

        End If

        ' The set-aside records go after the rebuilt ones; this reordering is why the Make and
        ' Select routines can rely on a newly appended record being last.
        If liNrTemp > 0 Then
            For lii = 1 To liNrTemp
                giNr10Records = giNr10Records + 1
                ReDim Preserve gs10Records(giNr10Records)
                gs10Records(giNr10Records) = lsTemp(lii)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws Project thumbnails from gs10Records into frmInspectie.flowpanelProject. With liShow =
    ''' -1 the arrays and the panel are reset and every plain project record (prefix 10|0|, empty
    ''' field 10) gets a thumbnail. With liShow &gt;= 1 only that record index is considered,
    ''' clamped to giNr10Records, and its thumbnail is added after the existing ones. Afterwards the
    ''' select and camera buttons are placed under the panel, or beside the label with the panel
    ''' hidden when no thumbnail exists.
    ''' </summary>
    Public Sub FillFotosProject(ByVal liShow As Integer, ByRef lvVoortgang As Voortgang)
        If liShow = -1 Then
            giNrobjThumbProject = 0
            ' A reset leaves each array with the single, unused slot 0.
            ReDim objThumbProject(giNrobjThumbProject)
            ReDim objThumbProjectButtonDel(giNrobjThumbProject)
            ReDim objThumbProjectPnl(giNrobjThumbProject)
            ReDim objThumbProjectCheckInRapport(giNrobjThumbProject)
            ReDim objThumbProjectLegenda(giNrobjThumbProject)
            ReDim objThumbProjectButtonChange(giNrobjThumbProject)
            ReDim objThumbProjectCheckProjectFoto(giNrobjThumbProject)
            ReDim objThumbProjectButtonRALVORIAMarker(giNrobjThumbProject)
            frmInspectie.flowpanelProject.Controls.Clear()
            frmInspectie.flowpanelProject.BorderStyle = BorderStyle.None
        End If
        If giNr10Records > 0 Then
            For lii = 1 To giNr10Records
                ' In single-record mode the loop variable is forced to liShow on the first pass,
                ' and the Exit For at the end stops after it. For example, with giNr10Records = 12
                ' and liShow = 20, record 12 is the one considered.
                If liShow > -1 Then lii = liShow : If lii > giNr10Records Then lii = giNr10Records
                ' Progress text is shown only when there are more than 50 records, a Voortgang was
                ' passed and gsVoortgangOpenenProject is "1". Each step also sleeps 50 ms, so 200
                ' records add about 10 seconds.
                If giNr10Records > 50 Then
                    If Not IsNothing(lvVoortgang) Then
                        If gsVoortgangOpenenProject = "1" Then
                            AddVoortgang(AlgemeenGebruiktAsbestSoftware.TEKST(3156) & " " & lii & " " & AlgemeenGebruiktAsbestSoftware.TEKST(3157) & " " & giNr10Records, lvVoortgang) 'Project, foto 1 vrn 24 fotos
                            Threading.Thread.Sleep(50)
                        End If
                    End If
                End If

                Dim lsFoto As String = AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 3)
                ' StoreImages receives field 3 and the record index for every record visited,
                ' whatever its owner.
                StoreImages(lsFoto, lii)

                If gs10Records(lii).StartsWith("10|0|") AndAlso gsRALVORIAGeneral.GetField(gs10Records(lii), 10) = "" Then

                    Dim lsFotofile As String = AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 3)

                    If lsFotofile <> "" Then
                        If lsFotofile.IndexOf("\") = -1 Then lsFotofile = gsDirProjectAktueel & lsFotofile
                        ' The slot counter is re-derived from the array length (highest index =
                        ' Count - 1) before each addition, so it follows any resizing done
                        ' elsewhere. Errors while reading it are ignored.
                        If IsNothing(objThumbProject) = False Then
                            On Error Resume Next
                            giNrobjThumbProject = CType(objThumbProject, PictureBox()).Count - 1
                            On Error GoTo 0
                        End If

                        giNrobjThumbProject = giNrobjThumbProject + 1
                        ReDim Preserve objThumbProject(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectButtonDel(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectPnl(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectCheckInRapport(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectLegenda(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectButtonChange(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectCheckProjectFoto(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectButtonEdit(giNrobjThumbProject)
                        ReDim Preserve objThumbProjectButtonRALVORIAMarker(giNrobjThumbProject)

                        ' Field 6 is passed as the in-report flag, field 4 as the legend and field
                        ' 5 as the project-photo flag.
                        AddThumbNail("Project", giNrobjThumbProject, frmInspectie.flowpanelProject, lsFotofile, AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 6), AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 4), AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 5), objThumbProjectPnl(giNrobjThumbProject), objThumbProject(giNrobjThumbProject), objThumbProjectButtonDel(giNrobjThumbProject), objThumbProjectButtonChange(giNrobjThumbProject), objThumbProjectButtonRALVORIAMarker(giNrobjThumbProject), objThumbProjectCheckInRapport(giNrobjThumbProject), objThumbProjectCheckProjectFoto(giNrobjThumbProject), objThumbProjectLegenda(giNrobjThumbProject), objThumbProjectButtonEdit(giNrobjThumbProject))
                    End If
                End If
                If liShow > -1 Then Exit For
            Next
        End If
        If giNr10Records > 50 Then
            If Not IsNothing(lvVoortgang) Then
                If gsVoortgangOpenenProject = "1" Then
                    AddVoortgang(AlgemeenGebruiktAsbestSoftware.TEKST(2871), lvVoortgang)
                    Threading.Thread.Sleep(50)
                End If
            End If
        End If

        ' With no thumbnails, the select and camera buttons move up to just below the picture
        ' label and the empty panel is hidden. Otherwise they sit 10 px under the panel.
        If giNrobjThumbProject = 0 Then
            frmInspectie.btnProjectSelectFoto.Top = frmInspectie.lblProjectAfbeelding.Top + 10
            frmInspectie.btnProjectSelectFoto.BringToFront()
            frmInspectie.btnProjectMaakFoto.Top = frmInspectie.btnProjectSelectFoto.Top
            frmInspectie.btnProjectMaakFoto.BringToFront()
            On Error Resume Next
            frmInspectie.flowpanelProject.Visible = False
            On Error GoTo 0
        Else
            frmInspectie.btnProjectSelectFoto.Top = frmInspectie.flowpanelProject.Top + frmInspectie.flowpanelProject.Height + 10
            frmInspectie.btnProjectMaakFoto.Top = frmInspectie.btnProjectSelectFoto.Top
        End If
        ' The camera button is usable only when gbCameraAvailable is set.
        frmInspectie.btnProjectMaakFoto.Enabled = gbCameraAvailable

    End Sub
    ''' <summary>
    ''' When panels are selected in the Project flow panel, copies the edited legend into the legend
    ''' box of every selected panel and then marks the project as changed. The guard flag is set
    ''' during the copy, so the TextChanged events raised on the other boxes return at once. An
    ''' error on any one panel is ignored, and the copy continues with the next.
    ''' </summary>
    Public Sub txtThumbProjectLegenda_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If gbNietReagerenMultiSelectFlowPanel = True Then Exit Sub

        Dim liSelectedItems As Integer()
        ' Gets the indexes of the selected panels, recognised by
        ' gsRALVORIAAlgemeen.BackColorSelectedPanel.
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(frmInspectie.flowpanelProject, liSelectedItems, gsRALVORIAAlgemeen.BackColorSelectedPanel)
        If Not IsNothing(liSelectedItems) Then
            If liSelectedItems.Count > 0 Then
                Dim objBtn As TextBox = CType(sender, TextBox)
                Dim lsLegendaTekst As String = objBtn.Text
                Dim lvPanel As Panel = Nothing
                gbNietReagerenMultiSelectFlowPanel = True
                For lii = 0 To liSelectedItems.Count - 1
                    Try
                        lvPanel = Nothing
                        ' The selected items are positions in the flow panel's Controls
                        ' collection, so they index it directly.
                        lvPanel = frmInspectie.flowpanelProject.Controls(liSelectedItems(lii))
                        For liiii As Integer = 0 To lvPanel.Controls.Count - 1
                            If Not IsNothing(lvPanel.Controls(liiii).Tag) Then
                                If lvPanel.Controls(liiii).Tag.ToString.ToLower = "legenda" Then
                                    Dim lvTextbox As TextBox = CType(lvPanel.Controls(liiii), TextBox)
                                    lvTextbox.Text = lsLegendaTekst
                                    Exit For
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Next
                gbNietReagerenMultiSelectFlowPanel = False
            End If
        End If

        frmInspectie.SetControlsProjectChange(True, 0)
    End Sub
    ''' <summary>
    ''' Works like the legend handler, but for the "Opnemen in rapport" box. Its Checked value is
    ''' copied to the matching box in every selected panel, found by caption, and the project is
    ''' then flagged as changed.
    ''' </summary>
    Public Sub chkThumbProjectInRapport_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        If gbNietReagerenMultiSelectFlowPanel = True Then Exit Sub
        Dim liSelectedItems As Integer()
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(frmInspectie.flowpanelProject, liSelectedItems, gsRALVORIAAlgemeen.BackColorSelectedPanel)
        If Not IsNothing(liSelectedItems) Then
            If liSelectedItems.Count > 0 Then
                Dim objBtn As CheckBox = CType(sender, CheckBox)
                Dim lsCheck As Boolean = objBtn.Checked
                Dim lvPanel As Panel = Nothing
                gbNietReagerenMultiSelectFlowPanel = True
                For lii = 0 To liSelectedItems.Count - 1
                    Try
                        lvPanel = Nothing
                        lvPanel = frmInspectie.flowpanelProject.Controls(liSelectedItems(lii))
                        For liiii As Integer = 0 To lvPanel.Controls.Count - 1
                            If lvPanel.Controls(liiii).Text.ToString.ToLower = "Opnemen in rapport".ToLower Then
                                Dim lvTextbox As CheckBox = CType(lvPanel.Controls(liiii), CheckBox)
                                lvTextbox.Checked = lsCheck
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Next
                gbNietReagerenMultiSelectFlowPanel = False
            End If
        End If
        frmInspectie.SetControlsProjectChange(True, 0)
    End Sub
    ''' <summary>
    ''' Ticking only flags the project as changed. SaveProjectFotos decides which single record
    ''' carries the project-photo flag.
    ''' </summary>
    Public Sub chkThumbProjectProjectfoto_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        frmInspectie.SetControlsProjectChange(True, 0)
    End Sub
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                   START thumbnail delete Project
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub btnThumbProjectDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        If MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(3023), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim objBtn As Button
        objBtn = CType(sender, Button)
        Dim liIndex As Integer = CInt(objBtn.Name)
        ' The record's file name is rebuilt from the displayed file the same way SaveProjectFotos
        ' does it (thumbnail to original, .jht to image), so the prefix compare matches the saved
        ' text.
        Dim lsWerk As String = objThumbProject(liIndex).ImageLocation.Substring(objThumbProject(liIndex).ImageLocation.LastIndexOf("\") + 1)
        Dim lsPath As String
        Dim lsFileNaam As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsWerk, lsPath, lsFileNaam) = True Then
            lsWerk = lsPath & "." & lsFileNaam
        End If
        lsWerk = FileNameJHT2JPG(lsWerk)
        For lii = 1 To giNr10Records
            ' The trailing "|" stops a.jpg from matching a record for a longer name such as
            ' a.jpg2. Only the first matching record is cleared.
            If gs10Records(lii).ToLower.StartsWith("10|0|" & lsWerk.ToLower & "|") Then
                gs10Records(lii) = ""
                Exit For
            End If
        Next
        'Fotos van het project
        '---------------------
        Dim liNrTemp As Integer = 0
        Dim lsTemp(liNrTemp) As String
        ' Compaction copies the non-empty records, in order, into a temporary list and rebuilds
        ' gs10Records from it. The count drops by the number of records removed.
        For lii = 1 To giNr10Records
            If gs10Records(lii) <> "" Then
                liNrTemp = liNrTemp + 1
                ReDim Preserve lsTemp(liNrTemp)
                lsTemp(liNrTemp) = gs10Records(lii)
            End If
        Next

        giNr10Records = liNrTemp
        ReDim gs10Records(giNr10Records)

        If liNrTemp > 0 Then
            For lii = 1 To liNrTemp
                gs10Records(lii) = lsTemp(lii)
            Next
        End If

        ' Disposing the panel also disposes its picture, buttons, checkboxes and legend, and takes
        ' it out of the flow panel.
        objThumbProjectPnl(liIndex).Dispose()
        frmInspectie.SetControlsProjectChange(True, 0)

    End Sub
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's Ruimte
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub SaveRuimteFotos()
        'Keep foto's van andere ruimtes
        '------------------------------
        Dim liNrTemp As Integer = 0
        ' Rewrites gs10Records for the room currently shown, whose owner value is
        ' lblRuimteIndexAlgemeen.Text. That room's records are rebuilt from the Room flow panel in
        ' display order, and all other records are kept and appended after them in their old
        ' order. Room records always store 0 as the project-photo flag.
        Dim lsTemp(liNrTemp) As String
        If giNr10Records > 0 Then
            For lii = 1 To giNr10Records
                ' The trailing "|" keeps room 3 from matching room 30: the prefix 10|3| does not
                ' match 10|30|.
                If gs10Records(lii).StartsWith("10|" & frmInspectie.lblRuimteIndexAlgemeen.Text & "|") = False Then
                    liNrTemp = liNrTemp + 1
                    ReDim Preserve lsTemp(liNrTemp)
                    lsTemp(liNrTemp) = gs10Records(lii)
                End If

            Next
        End If

        giNr10Records = 0
        ReDim gs10Records(giNr10Records)

        If frmInspectie.flowpanelRuimte.Controls.Count > 0 Then
            For lii = 1 To frmInspectie.flowpanelRuimte.Controls.Count
                'voeg panel toe
                Dim liChildIndex As Integer
                Dim liIndex As Integer
                For liFlowControlsIndex = 1 To frmInspectie.flowpanelRuimte.Controls.Count

                    liIndex = CInt(frmInspectie.flowpanelRuimte.Controls(liFlowControlsIndex - 1).Name.Substring(frmInspectie.flowpanelRuimte.Controls(liFlowControlsIndex - 1).Name.LastIndexOf("_") + 1))
                    Dim ctrProject As Control = objThumbRuimtePnl(liIndex)
                    liChildIndex = frmInspectie.flowpanelRuimte.Controls.GetChildIndex(ctrProject)

                    ' Uses the same display-order search as SaveProjectFotos, mapping panel_n
                    ' names back to array slots.
                    If liChildIndex + 1 = lii Then
                        Dim lsRecord10 As String = "10|" & frmInspectie.lblRuimteIndexAlgemeen.Text & "|"

                        'Fotonaam
                        Dim lsfile As String
                        lsfile = objThumbRuimte(liIndex).ImageLocation.Substring(objThumbRuimte(liIndex).ImageLocation.LastIndexOf("\") + 1)
                        Dim lsPath As String
                        Dim lsFileNaam As String
                        If gsRALVORIAAlgemeen.FilenameIsThumb(lsfile, lsPath, lsFileNaam) = True Then
                            lsfile = lsPath & "." & lsFileNaam
                        End If
                        lsfile = FileNameJHT2JPG(lsfile)
                        lsRecord10 = lsRecord10 & lsfile & "|"
                        lsRecord10 = lsRecord10 & objThumbRuimteLegenda(liIndex).Text & "|"
                        lsRecord10 = lsRecord10 & "0|"
                        If objThumbRuimteCheckInRapport(liIndex).Checked = False Then
                            lsRecord10 = lsRecord10 & "0|"
                        Else
                            lsRecord10 = lsRecord10 & "1|"
                        End If

                        giNr10Records = giNr10Records + 1
                        ReDim Preserve gs10Records(giNr10Records)

                        gs10Records(giNr10Records) = lsRecord10
                        Exit For
                    End If
                Next
            Next
        End If

        If liNrTemp > 0 Then
            For lii = 1 To liNrTemp
                giNr10Records = giNr10Records + 1
                ReDim Preserve gs10Records(giNr10Records)
                gs10Records(giNr10Records) = lsTemp(lii)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Draws thumbnails for the room in lblRuimteIndexAlgemeen. liShow works as in
    ''' FillFotosProject: -1 resets and draws every record of that room, while a record index draws
    ''' only that record, and only if it belongs to the room.
    ''' </summary>
    Public Sub FillFotosRuimte(ByVal liShow As Integer)

        If liShow = -1 Then
            giNrobjThumbRuimte = 0
            ReDim objThumbRuimte(giNrobjThumbRuimte)
            ReDim objThumbRuimteButtonDel(giNrobjThumbRuimte)
            ReDim objThumbRuimtePnl(giNrobjThumbRuimte)
            ReDim objThumbRuimteCheckInRapport(giNrobjThumbRuimte)
            ReDim objThumbRuimteLegenda(giNrobjThumbRuimte)
            ReDim objThumbRuimteButtonChange(giNrobjThumbRuimte)
            ReDim objThumbRuimteButtonRALVORIAMarker(giNrobjThumbRuimte)
            frmInspectie.flowpanelRuimte.Controls.Clear()
            frmInspectie.flowpanelRuimte.BorderStyle = BorderStyle.None
        End If

        If giNr10Records > 0 Then
            For lii = 1 To giNr10Records
                If liShow > -1 Then lii = liShow : If lii > giNr10Records Then lii = giNr10Records

                ' Only records whose owner field is exactly this room count; the trailing pipe
                ' rules out longer indexes.
                If gs10Records(lii).StartsWith("10|" & frmInspectie.lblRuimteIndexAlgemeen.Text & "|") Then
                    Dim lsFotofile As String = AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 3)
                    If lsFotofile <> "" Then
                        If lsFotofile.IndexOf("\") = -1 Then lsFotofile = gsDirProjectAktueel & lsFotofile
                        If IsNothing(objThumbRuimte) = False Then
                            On Error Resume Next
                            giNrobjThumbRuimte = CType(objThumbRuimte, PictureBox()).Count - 1
                            On Error GoTo 0
                        End If

                        giNrobjThumbRuimte = giNrobjThumbRuimte + 1
                        ReDim Preserve objThumbRuimte(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimteButtonDel(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimtePnl(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimteCheckInRapport(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimteLegenda(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimteButtonChange(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimteButtonEdit(giNrobjThumbRuimte)
                        ReDim Preserve objThumbRuimteButtonRALVORIAMarker(giNrobjThumbRuimte)
                        ' Nothing is passed for the project-photo checkbox, since rooms have none.
                        AddThumbNail("Ruimte", giNrobjThumbRuimte, frmInspectie.flowpanelRuimte, lsFotofile, AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 6), AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 4), AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 5), objThumbRuimtePnl(giNrobjThumbRuimte), objThumbRuimte(giNrobjThumbRuimte), objThumbRuimteButtonDel(giNrobjThumbRuimte), objThumbRuimteButtonChange(giNrobjThumbRuimte), objThumbRuimteButtonRALVORIAMarker(giNrobjThumbRuimte), objThumbRuimteCheckInRapport(giNrobjThumbRuimte), Nothing, objThumbRuimteLegenda(giNrobjThumbRuimte), objThumbRuimteButtonEdit(giNrobjThumbRuimte))

                    End If
                End If
                If liShow > -1 Then Exit For
            Next

        End If
        ' Same button placement as for the project: near the label with the panel hidden when
        ' empty, otherwise 10 px below the panel.
        If giNrobjThumbRuimte = 0 Then
            frmInspectie.btnRuimteSelectFoto.Top = frmInspectie.lblRuimteAfbeelding.Top + 10
            frmInspectie.btnRuimteSelectFoto.BringToFront()
            frmInspectie.btnRuimteMaakFoto.Top = frmInspectie.btnRuimteSelectFoto.Top
            frmInspectie.btnRuimteMaakFoto.BringToFront()
            On Error Resume Next
            frmInspectie.flowpanelRuimte.Visible = False
            On Error GoTo 0
        Else
            frmInspectie.btnRuimteSelectFoto.Top = frmInspectie.flowpanelRuimte.Top + frmInspectie.flowpanelRuimte.Height + 10
            frmInspectie.btnRuimteMaakFoto.Top = frmInspectie.btnRuimteSelectFoto.Top
        End If
        frmInspectie.btnRuimteMaakFoto.Enabled = gbCameraAvailable
    End Sub
    ''' <summary>
    ''' Same multi-select legend copy as the Project handler, but on flowpanelRuimte, followed by
    ''' SetControlsRuimteChange(True, 1).
    ''' </summary>
    Public Sub txtThumbRuimteLegenda_TextChanged(ByVal sender As Object, ByVal e As EventArgs)


        If gbNietReagerenMultiSelectFlowPanel = True Then Exit Sub
        Dim liSelectedItems As Integer()
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(frmInspectie.flowpanelRuimte, liSelectedItems, gsRALVORIAAlgemeen.BackColorSelectedPanel)
        If Not IsNothing(liSelectedItems) Then
            If liSelectedItems.Count > 0 Then
                Dim objBtn As TextBox = CType(sender, TextBox)
                Dim lsLegendaTekst As String = objBtn.Text
                Dim lvPanel As Panel = Nothing
                gbNietReagerenMultiSelectFlowPanel = True
                For lii = 0 To liSelectedItems.Count - 1
                    Try
                        lvPanel = Nothing
                        lvPanel = frmInspectie.flowpanelRuimte.Controls(liSelectedItems(lii))
                        For liiii As Integer = 0 To lvPanel.Controls.Count - 1
                            If Not IsNothing(lvPanel.Controls(liiii).Tag) Then
                                If lvPanel.Controls(liiii).Tag.ToString.ToLower = "legenda" Then
                                    Dim lvTextbox As TextBox = CType(lvPanel.Controls(liiii), TextBox)
                                    lvTextbox.Text = lsLegendaTekst
                                    Exit For
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Next
                gbNietReagerenMultiSelectFlowPanel = False
            End If
        End If
        frmInspectie.SetControlsRuimteChange(True, 1)
    End Sub


    ''' <summary>
    ''' Same multi-select "in report" copy as the Project handler, but on flowpanelRuimte.
    ''' </summary>
    Public Sub chkThumbRuimteInRapport_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        If gbNietReagerenMultiSelectFlowPanel = True Then Exit Sub
        Dim liSelectedItems As Integer()
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(frmInspectie.flowpanelRuimte, liSelectedItems, gsRALVORIAAlgemeen.BackColorSelectedPanel)
        If Not IsNothing(liSelectedItems) Then
            If liSelectedItems.Count > 0 Then
                Dim objBtn As CheckBox = CType(sender, CheckBox)
                Dim lsCheck As Boolean = objBtn.Checked
                Dim lvPanel As Panel = Nothing
                gbNietReagerenMultiSelectFlowPanel = True
                For lii = 0 To liSelectedItems.Count - 1
                    Try
                        lvPanel = Nothing
                        lvPanel = frmInspectie.flowpanelRuimte.Controls(liSelectedItems(lii))
                        For liiii As Integer = 0 To lvPanel.Controls.Count - 1
                            If lvPanel.Controls(liiii).Text.ToString.ToLower = "Opnemen in rapport".ToLower Then
                                Dim lvTextbox As CheckBox = CType(lvPanel.Controls(liiii), CheckBox)
                                lvTextbox.Checked = lsCheck
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Next
                gbNietReagerenMultiSelectFlowPanel = False
            End If
        End If
        frmInspectie.SetControlsRuimteChange(True, 1)
    End Sub
    Public Sub chkThumbRuimteProjectfoto_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        frmInspectie.SetControlsRuimteChange(True, 1)
    End Sub
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                   START thumbnail delete Ruimte
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub btnThumbRuimteDelete_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Works like the project delete, but the record is matched on the room currently shown in
        ' lblRuimteIndexAlgemeen plus the file name, so that room must still be shown when the
        ' button is clicked.
        If MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(3023), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim objBtn As Button
        objBtn = CType(sender, Button)
        Dim liIndex As Integer = CInt(objBtn.Name)
        Dim lsWerk As String = objThumbRuimte(liIndex).ImageLocation.Substring(objThumbRuimte(liIndex).ImageLocation.LastIndexOf("\") + 1)
        Dim lsPath As String
        Dim lsFileNaam As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsWerk, lsPath, lsFileNaam) = True Then
            lsWerk = lsPath & "." & lsFileNaam
        End If
        lsWerk = FileNameJHT2JPG(lsWerk)
        For lii = 1 To giNr10Records
            If gs10Records(lii).ToLower.StartsWith("10|" & frmInspectie.lblRuimteIndexAlgemeen.Text.ToLower & "|" & lsWerk.ToLower & "|") Then
                gs10Records(lii) = ""
                Exit For
            End If
        Next
        Dim liNrTemp As Integer = 0
        Dim lsTemp(liNrTemp) As String
        For lii = 1 To giNr10Records
            If gs10Records(lii) <> "" Then
                liNrTemp = liNrTemp + 1
                ReDim Preserve lsTemp(liNrTemp)
                lsTemp(liNrTemp) = gs10Records(lii)
            End If
        Next

        giNr10Records = liNrTemp
        ReDim gs10Records(giNr10Records)

        If liNrTemp > 0 Then
            For lii = 1 To liNrTemp
                gs10Records(lii) = lsTemp(lii)
            Next
        End If

        objThumbRuimtePnl(liIndex).Dispose()
        frmInspectie.SetControlsRuimteChange(True, 1)
    End Sub
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's Bron
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------

    Public Sub SaveBronFotos(ByVal gsShowBronForAddress As String, Optional ByVal lvVoortgang As Voortgang = Nothing)
        'Keep foto's van andere bronnen
        '------------------------------
        Dim liNrTemp As Integer = 0
        ' Rewrites gs10Records for the source currently shown (owner = lblBronIndexAlgemeen.Text).
        ' The gsShowBronForAddress parameter hides the global of the same name; when not empty it
        ' indexes gs3Records, whose field 13 is the address key kept in field 10 of the photo
        ' records. This source's records are rebuilt from the Bron flow panel in display order and
        ' tagged with that key, or left empty. Records kept aside are those of other owners and
        ' those of this source the filter below keeps.
        Dim lsTemp(liNrTemp) As String
        If giNr10Records > 0 Then
            For lii = 1 To giNr10Records
                ' With an address, this source's records with a different key are kept. For
                ' example, with index 4 and key K in field 13 of gs3Records(4), records with key K
                ' are dropped and rebuilt from the panel, while those with other keys stay.
                If gsShowBronForAddress <> "" Then
                    If gs10Records(lii).StartsWith("10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|") = True Then
                        If gsRALVORIAGeneral.GetField(gs10Records(lii), 10) <> gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) Then
                            liNrTemp = liNrTemp + 1
                            ReDim Preserve lsTemp(liNrTemp)
                            lsTemp(liNrTemp) = gs10Records(lii)
                        End If
                    End If
                Else
                    ' Without an address, complex mode keeps this source's address-bound records
                    ' (non-empty field 10). Otherwise every record of this source is dropped and
                    ' rebuilt from the panels with an empty field 10.
                    If gbComplex Then
                        If gsShowBronForAddress = "" Then
                            If gs10Records(lii).StartsWith("10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|") = True Then
                                If gsRALVORIAGeneral.GetField(gs10Records(lii), 10) <> "" Then
                                    liNrTemp = liNrTemp + 1
                                    ReDim Preserve lsTemp(liNrTemp)
                                    lsTemp(liNrTemp) = gs10Records(lii)
                                End If
                            End If
                        End If
                    End If
                End If
                ' Records of other owners are always kept, whatever the address setting.
                If gs10Records(lii).StartsWith("10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|") = False Then
                    liNrTemp = liNrTemp + 1
                    ReDim Preserve lsTemp(liNrTemp)
                    lsTemp(liNrTemp) = gs10Records(lii)
                End If

            Next
        End If

        giNr10Records = 0
        ReDim gs10Records(giNr10Records)


        If frmInspectie.flowpanelBron.Controls.Count > 0 Then
            For lii = 1 To frmInspectie.flowpanelBron.Controls.Count
                'voeg panel toe
                Dim liChildIndex As Integer
                Dim liIndex As Integer

                For liFlowControlsIndex = 1 To frmInspectie.flowpanelBron.Controls.Count

                    liIndex = CInt(frmInspectie.flowpanelBron.Controls(liFlowControlsIndex - 1).Name.Substring(frmInspectie.flowpanelBron.Controls(liFlowControlsIndex - 1).Name.LastIndexOf("_") + 1))
                    Dim ctrProject As Control = objThumbBronPnl(liIndex)
                    liChildIndex = frmInspectie.flowpanelBron.Controls.GetChildIndex(ctrProject)

                    If liChildIndex + 1 = lii Then
                        Dim lsRecord10 As String = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|"

                        'Fotonaam
                        Dim lsfile As String
                        lsfile = objThumbBron(liIndex).ImageLocation.Substring(objThumbBron(liIndex).ImageLocation.LastIndexOf("\") + 1)
                        Dim lsPath As String
                        Dim lsFileNaam As String
                        If gsRALVORIAAlgemeen.FilenameIsThumb(lsfile, lsPath, lsFileNaam) = True Then
                            lsfile = lsPath & "." & lsFileNaam
                        End If
                        lsfile = FileNameJHT2JPG(lsfile)
                        lsRecord10 = lsRecord10 & lsfile & "|"
                        lsRecord10 = lsRecord10 & objThumbBronLegenda(liIndex).Text & "|"
                        lsRecord10 = lsRecord10 & "0|"
                        If objThumbBronCheckInRapport(liIndex).Checked = False Then
                            lsRecord10 = lsRecord10 & "0|"
                        Else
                            lsRecord10 = lsRecord10 & "1|"
                        End If
                        ' Three empty fields (7 to 9) pad the record, so the address key lands in
                        ' field 10, the field FillFotosBron filters on.
                        lsRecord10 = lsRecord10 & "|"
                        lsRecord10 = lsRecord10 & "|"
                        lsRecord10 = lsRecord10 & "|"
                        If gsShowBronForAddress <> "" Then
                            lsRecord10 = lsRecord10 & gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) & "|"

                        Else
                            lsRecord10 = lsRecord10 & "|"
                        End If

                        giNr10Records = giNr10Records + 1
                        ReDim Preserve gs10Records(giNr10Records)

                        gs10Records(giNr10Records) = lsRecord10
                        Exit For
                    End If

                Next

            Next
        End If

        If liNrTemp > 0 Then
            For lii = 1 To liNrTemp
                giNr10Records = giNr10Records + 1
                ReDim Preserve gs10Records(giNr10Records)
                gs10Records(giNr10Records) = lsTemp(lii)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws thumbnails for the source in lblBronIndexAlgemeen, filtered by the global
    ''' gsShowBronForAddress. With an address, it shows only records whose field 10 equals field 13
    ''' of gs3Records at that index; without one, only records with an empty field 10. liShow works
    ''' as in FillFotosProject, and a reset also collapses the panel to 10 px high.
    ''' </summary>
    Public Sub FillFotosBron(ByVal liShow As Integer)
        If liShow = -1 Then
            giNrobjThumbBron = 0
            ReDim objThumbBron(giNrobjThumbBron)
            ReDim objThumbBronButtonDel(giNrobjThumbBron)
            ReDim objThumbBronPnl(giNrobjThumbBron)
            ReDim objThumbBronCheckInRapport(giNrobjThumbBron)
            ReDim objThumbBronLegenda(giNrobjThumbBron)
            ReDim objThumbBronButtonChange(giNrobjThumbBron)
            ReDim objThumbBronButtonRALVORIAMarker(giNrobjThumbBron)
            frmInspectie.flowpanelBron.Controls.Clear()
            frmInspectie.flowpanelBron.BorderStyle = BorderStyle.None
            frmInspectie.flowpanelBron.Height = 10
        End If

        If giNr10Records > 0 Then

            For lii = 1 To giNr10Records
                If liShow > -1 Then lii = liShow : If lii > giNr10Records Then lii = giNr10Records
                Dim lb10recordOK As Boolean = False
                If gsShowBronForAddress <> "" Then 'waarde is index van Bron-record of "" bij alle Bronnen
                    If gs10Records(lii).StartsWith("10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|") = True Then
                        If gsRALVORIAGeneral.GetField(gs10Records(lii), 10) = gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) Then
                            lb10recordOK = True
                        End If
                    End If
                Else
                    If gs10Records(lii).StartsWith("10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|") = True Then
                        If gsRALVORIAGeneral.GetField(gs10Records(lii), 10) = "" Then
                            lb10recordOK = True
                        End If
                    End If
                End If
                If lb10recordOK = True Then
                    Dim lsFotofile As String = AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 3)
                    If lsFotofile <> "" Then
                        If lsFotofile.IndexOf("\") = -1 Then lsFotofile = gsDirProjectAktueel & lsFotofile
                        If IsNothing(objThumbBron) = False Then
                            On Error Resume Next
                            giNrobjThumbBron = CType(objThumbBron, PictureBox()).Count - 1
                            On Error GoTo 0
                        End If

                        giNrobjThumbBron = giNrobjThumbBron + 1
                        ReDim Preserve objThumbBron(giNrobjThumbBron)
                        ReDim Preserve objThumbBronButtonDel(giNrobjThumbBron)
                        ReDim Preserve objThumbBronPnl(giNrobjThumbBron)
                        ReDim Preserve objThumbBronCheckInRapport(giNrobjThumbBron)
                        ReDim Preserve objThumbBronLegenda(giNrobjThumbBron)
                        ReDim Preserve objThumbBronButtonChange(giNrobjThumbBron)
                        ReDim Preserve objThumbBronButtonEdit(giNrobjThumbBron)
                        ReDim Preserve objThumbBronButtonRALVORIAMarker(giNrobjThumbBron)
                        AddThumbNail("Bron", giNrobjThumbBron, frmInspectie.flowpanelBron, lsFotofile, AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 6), AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 4), AlgemeenGebruiktAsbestSoftware.GetField(gs10Records(lii), 5), objThumbBronPnl(giNrobjThumbBron), objThumbBron(giNrobjThumbBron), objThumbBronButtonDel(giNrobjThumbBron), objThumbBronButtonChange(giNrobjThumbBron), objThumbBronButtonRALVORIAMarker(giNrobjThumbBron), objThumbBronCheckInRapport(giNrobjThumbBron), Nothing, objThumbBronLegenda(giNrobjThumbBron), objThumbBronButtonEdit(giNrobjThumbBron))
                    End If
                End If
                If liShow > -1 Then Exit For
            Next
        End If
        ' Same button placement rule as for the project and rooms.
        If giNrobjThumbBron = 0 Then
            frmInspectie.btnBronSelectFoto.Top = frmInspectie.lblBronAfbeelding.Top + 10
            frmInspectie.btnBronSelectFoto.BringToFront()
            frmInspectie.btnBronMaakFoto.Top = frmInspectie.btnBronSelectFoto.Top
            frmInspectie.btnBronMaakFoto.BringToFront()
            On Error Resume Next
            frmInspectie.flowpanelBron.Visible = False
            On Error GoTo 0
        Else
            frmInspectie.btnBronSelectFoto.Top = frmInspectie.flowpanelBron.Top + frmInspectie.flowpanelBron.Height + 10
            frmInspectie.btnBronMaakFoto.Top = frmInspectie.btnBronSelectFoto.Top
        End If
        frmInspectie.btnBronMaakFoto.Enabled = gbCameraAvailable

    End Sub
    ''' <summary>
    ''' Same multi-select legend copy as the Project handler, on flowpanelBron, followed by
    ''' SetControlsBronChange(True, 2).
    ''' </summary>
    Public Sub txtThumbBronLegenda_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If gbNietReagerenMultiSelectFlowPanel = True Then Exit Sub
        Dim liSelectedItems As Integer()
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(frmInspectie.flowpanelBron, liSelectedItems, gsRALVORIAAlgemeen.BackColorSelectedPanel)
        If Not IsNothing(liSelectedItems) Then
            If liSelectedItems.Count > 0 Then
                Dim objBtn As TextBox = CType(sender, TextBox)
                Dim lsLegendaTekst As String = objBtn.Text
                Dim lvPanel As Panel = Nothing
                gbNietReagerenMultiSelectFlowPanel = True
                For lii = 0 To liSelectedItems.Count - 1
                    Try
                        lvPanel = Nothing
                        lvPanel = frmInspectie.flowpanelBron.Controls(liSelectedItems(lii))
                        For liiii As Integer = 0 To lvPanel.Controls.Count - 1
                            If Not IsNothing(lvPanel.Controls(liiii).Tag) Then
                                If lvPanel.Controls(liiii).Tag.ToString.ToLower = "legenda" Then
                                    Dim lvTextbox As TextBox = CType(lvPanel.Controls(liiii), TextBox)
                                    lvTextbox.Text = lsLegendaTekst
                                    Exit For
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Next
                gbNietReagerenMultiSelectFlowPanel = False
            End If
        End If
        frmInspectie.SetControlsBronChange(True, 2)
    End Sub
    ''' <summary>
    ''' Same multi-select "in report" copy as the Project handler, on flowpanelBron.
    ''' </summary>
    Public Sub chkThumbBronInRapport_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        If gbNietReagerenMultiSelectFlowPanel = True Then Exit Sub
        Dim liSelectedItems As Integer()
        gsRALVORIAGeneral.FlowLayoutPanelGetSelectedItems(frmInspectie.flowpanelBron, liSelectedItems, gsRALVORIAAlgemeen.BackColorSelectedPanel)
        If Not IsNothing(liSelectedItems) Then
            If liSelectedItems.Count > 0 Then
                Dim objBtn As CheckBox = CType(sender, CheckBox)
                Dim lsCheck As Boolean = objBtn.Checked
                Dim lvPanel As Panel = Nothing
                gbNietReagerenMultiSelectFlowPanel = True
                For lii = 0 To liSelectedItems.Count - 1
                    Try
                        lvPanel = Nothing
                        lvPanel = frmInspectie.flowpanelBron.Controls(liSelectedItems(lii))
                        For liiii As Integer = 0 To lvPanel.Controls.Count - 1
                            If lvPanel.Controls(liiii).Text.ToString.ToLower = "Opnemen in rapport".ToLower Then
                                Dim lvTextbox As CheckBox = CType(lvPanel.Controls(liiii), CheckBox)
                                lvTextbox.Checked = lsCheck
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Next
                gbNietReagerenMultiSelectFlowPanel = False
            End If
        End If
        frmInspectie.SetControlsBronChange(True, 2)
    End Sub
    Public Sub chkThumbBronProjectfoto_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        frmInspectie.SetControlsBronChange(True, 2)
    End Sub
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                   START thumbnail delete Bron
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Sub btnThumbBronDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Works like the project delete, matched on the source in lblBronIndexAlgemeen plus the
        ' file name, without looking at the address key. If the same file is stored for this
        ' source under two keys, the first record found is the one removed.
        If MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(3023), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If


        Dim objBtn As Button
        objBtn = CType(sender, Button)
        Dim liIndex As Integer = CInt(objBtn.Name)
        Dim lsWerk As String = objThumbBron(liIndex).ImageLocation.Substring(objThumbBron(liIndex).ImageLocation.LastIndexOf("\") + 1)
        Dim lsPath As String
        Dim lsFileNaam As String
        If gsRALVORIAAlgemeen.FilenameIsThumb(lsWerk, lsPath, lsFileNaam) = True Then
            lsWerk = lsPath & "." & lsFileNaam
        End If
        lsWerk = FileNameJHT2JPG(lsWerk)
        For lii = 1 To giNr10Records
            If gs10Records(lii).ToLower.StartsWith("10|" & frmInspectie.lblBronIndexAlgemeen.Text.ToLower & "|" & lsWerk.ToLower & "|") Then
                gs10Records(lii) = ""
                Exit For
            End If
        Next
        Dim liNrTemp As Integer = 0
        Dim lsTemp(liNrTemp) As String
        For lii = 1 To giNr10Records
            If gs10Records(lii) <> "" Then
                liNrTemp = liNrTemp + 1
                ReDim Preserve lsTemp(liNrTemp)
                lsTemp(liNrTemp) = gs10Records(lii)
            End If
        Next

        giNr10Records = liNrTemp
        ReDim gs10Records(giNr10Records)

        If liNrTemp > 0 Then
            For lii = 1 To liNrTemp
                gs10Records(lii) = lsTemp(lii)
            Next
        End If

        objThumbBronPnl(liIndex).Dispose()
        frmInspectie.SetControlsBronChange(True, 2)
    End Sub
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    '                     START thumbnail foto's All
    '----------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------
    Public Function FileNameJHT2JPG(ByVal lsFile As String) As String
        ' Maps a .jht name (in any case) to its image file by trying .jpg, .jpeg, .bmp and .png in
        ' that order, each both under the project folder and as given. When none is found it
        ' returns the .jpg name, and any other name comes back unchanged. For example,
        ' P1_PHOTO_0.jht with only P1_PHOTO_0.png present gives P1_PHOTO_0.png. The result keeps
        ' the input's form, so a bare name stays bare even when it was found in the project
        ' folder.
        Dim lsWerk As String = lsFile
        If lsWerk.ToLower.EndsWith(".jht") Then
            lsWerk = lsWerk.Substring(0, lsWerk.Length - 4)
            If File.Exists(gsDirProjectAktueel & lsWerk & ".jpg") OrElse File.Exists(lsWerk & ".jpg") Then
                lsWerk = lsWerk & ".jpg"
            ElseIf File.Exists(gsDirProjectAktueel & lsWerk & ".jpeg") OrElse File.Exists(lsWerk & ".jpeg") Then
                lsWerk = lsWerk & ".jpeg"
            ElseIf File.Exists(gsDirProjectAktueel & lsWerk & ".bmp") OrElse File.Exists(lsWerk & ".bmp") Then
                lsWerk = lsWerk & ".bmp"
            ElseIf File.Exists(gsDirProjectAktueel & lsWerk & ".png") OrElse File.Exists(lsWerk & ".png") Then
                lsWerk = lsWerk & ".png"
            Else
                lsWerk = lsWerk & ".jpg"
            End If
            Return lsWerk
        Else
            Return lsFile
        End If
    End Function
    ''' <summary>
    ''' The reverse mapping: returns the .jht sibling when it exists under the project folder or as
    ''' given, and the input otherwise. A name already ending in .jht, with no dot, or whose last
    ''' dot is at position 0 comes back unchanged. For example, C:\p\a.jpg with C:\p\a.jht present
    ''' gives C:\p\a.jht.
    ''' </summary>
    Public Function FileNameJPG2JHT(ByVal lsFile As String) As String
        If lsFile.ToLower.EndsWith(".jht") Then
            Return lsFile
        ElseIf lsFile.LastIndexOf(".") < 1 Then
            Return lsFile
        Else
            If File.Exists(gsDirProjectAktueel & lsFile.Substring(0, lsFile.LastIndexOf(".")) & ".jht") OrElse File.Exists(lsFile.Substring(0, lsFile.LastIndexOf(".")) & ".jht") Then
                Return lsFile.Substring(0, lsFile.LastIndexOf(".")) & ".jht"
            Else
                Return lsFile
            End If
        End If
    End Function
    ''' <summary>
    ''' Draws the photo thumbnails of one exclusion/limitation item on lvForm, from the 19-records
    ''' in lvForm.lstFotosVoorUitslBep whose owner field matches lvForm.lblUniekeID. Nothing happens
    ''' unless the INI key UitsluitingBeperkingFotoAfbeelding/Show is "1". liShow works as in the
    ''' other Fill routines; the loop counts from 1 and reads the list with lii - 1. The panel stays
    ''' hidden while it is filled and is shown only when a thumbnail exists, since AddThumbNail
    ''' leaves this panel's visibility alone.
    ''' </summary>
    Public Sub FillFotosUitslBeperk(ByVal liShow As Integer, ByVal lvForm As UitsluitingBeperkingAlgemeen)
        If IniFileShowHideRapportage.GetString("UitsluitingBeperkingFotoAfbeelding", "Show", "0") <> "1" Then
            Exit Sub
        End If

        On Error Resume Next
        lvForm.flowpanelFotoUitslBep.Visible = False
        On Error GoTo 0
        ' The wait cursor plus DoEvents let the hidden panel and the cursor change paint before
        ' the thumbnails load.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()
        If liShow = -1 Then
            giNrobjThumbUitslBep = 0
            ReDim objThumbUitslBep(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepButtonDel(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepPnl(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepCheckInRapport(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepLegenda(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepButtonChange(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepLabelEnriaID(giNrobjThumbUitslBep)
            ReDim objThumbUitslBepButtonRALVORIAMarker(giNrobjThumbUitslBep)
            lvForm.flowpanelFotoUitslBep.Controls.Clear()
            lvForm.flowpanelFotoUitslBep.BorderStyle = BorderStyle.None
        End If

        If lvForm.lstFotosVoorUitslBep.Items.Count > 0 Then

            For lii = 1 To lvForm.lstFotosVoorUitslBep.Items.Count

                ' In single-record mode the index is clamped to giNr19Records rather than to the
                ' list's item count.
                If liShow > -1 Then lii = liShow : If lii > giNr19Records Then lii = giNr19Records
                Dim lsFotoRecord As String = lvForm.lstFotosVoorUitslBep.Items(lii - 1).ToString

                If lsFotoRecord.StartsWith("19|" & lvForm.lblUniekeID.Text & "|") Then
                    Dim lsFotofile As String = AlgemeenGebruiktAsbestSoftware.GetField(lsFotoRecord, 3)
                    If lsFotofile <> "" Then
                        If lsFotofile.IndexOf("\") = -1 Then lsFotofile = gsDirProjectAktueel & lsFotofile
                        If IsNothing(objThumbUitslBep) = False Then
                            On Error Resume Next
                            giNrobjThumbUitslBep = CType(objThumbUitslBep, PictureBox()).Count - 1
                            On Error GoTo 0
                        End If

                        giNrobjThumbUitslBep = giNrobjThumbUitslBep + 1
                        ReDim Preserve objThumbUitslBep(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepButtonDel(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepPnl(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepCheckInRapport(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepLegenda(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepButtonChange(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepButtonEdit(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepLabelEnriaID(giNrobjThumbUitslBep)
                        ReDim Preserve objThumbUitslBepButtonRALVORIAMarker(giNrobjThumbUitslBep)


                        ' lvForm is passed as the UitslBep form, so the checkbox, legend,
                        ' MouseDown and delete handlers are wired to that form's methods.
                        AddThumbNail("UitslBep", giNrobjThumbUitslBep, lvForm.flowpanelFotoUitslBep, lsFotofile, AlgemeenGebruiktAsbestSoftware.GetField(lsFotoRecord, 6), AlgemeenGebruiktAsbestSoftware.GetField(lsFotoRecord, 4), AlgemeenGebruiktAsbestSoftware.GetField(lsFotoRecord, 5), objThumbUitslBepPnl(giNrobjThumbUitslBep), objThumbUitslBep(giNrobjThumbUitslBep), objThumbUitslBepButtonDel(giNrobjThumbUitslBep), objThumbUitslBepButtonChange(giNrobjThumbUitslBep), objThumbUitslBepButtonRALVORIAMarker(giNrobjThumbUitslBep), objThumbUitslBepCheckInRapport(giNrobjThumbUitslBep), Nothing, objThumbUitslBepLegenda(giNrobjThumbUitslBep), objThumbUitslBepButtonEdit(giNrobjThumbUitslBep), Nothing, lvForm)
                    End If
                End If
                If liShow > -1 Then Exit For
            Next
        End If
        ' The panel is shown only when at least one thumbnail was added.
        If giNrobjThumbUitslBep = 0 Then
            On Error Resume Next
            lvForm.flowpanelFotoUitslBep.Visible = False
            On Error GoTo 0
        Else
            On Error Resume Next
            lvForm.flowpanelFotoUitslBep.Visible = True
            On Error GoTo 0
        End If
        lvForm.btnMaakFotoUitslBep.Enabled = gbCameraAvailable
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs the camera control to save photos as lsFileNaam in lsFileDir and reports the outcome as
    ''' a string. It returns "OK" on success and "Error1" when the camera gave anything but "OK",
    ''' after showing InfoErrorPicture. It returns "Error2" to "Error4" for the three handled
    ''' initialisation failures, each with its own message. Any other initialisation result leaves
    ''' the return value as Nothing, which MakeFotoAll treats as not OK. The config folder, the
    ''' form's icon and the form as parent are passed to the control.
    ''' </summary>
    Public Function MakeFotoCallCameraApp(ByVal lsFileDir As String, ByVal lsFileNaam As String, ByVal Form As Form, ByVal InfoErrorPicture As String, ByVal SingleShot As Boolean) As String
        Dim lsResultaat As String
        Dim intialiseresult As RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum
        Dim MyCameraControl = New RALVORIA.Camera.RALVORIA_Camera_Functions("<CAMERA_ACTIVATION_CODE>", intialiseresult)
        If intialiseresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.RALVORIA_Grammarcheck_NoError_Sofar Then

            With MyCameraControl
                .PhotoFilePath = lsFileDir
                .PhotoFileName = lsFileNaam
                .ConfigPath = gsDirConfig
                .icon = Form.Icon
                .Parent = Form
                .SingleShot = SingleShot
                Dim ResultMessage As String = .ShowCamera()
                If ResultMessage <> "OK" Then
                    MsgBox(InfoErrorPicture, MsgBoxStyle.Exclamation, gsSoftwareNaam)
                    lsResultaat = "Error1"
                Else
                    lsResultaat = "OK"
                End If
            End With
        ElseIf intialiseresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.RALVORIA_Grammarcheck_Activation_Error Then
            MsgBox("RALVORIA.Camera.dll is not activated or wrong activation code", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            lsResultaat = "Error2"
        ElseIf intialiseresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.RALVORIA_Grammarcheck_Is_Allready_Active Then
            MsgBox("RALVORIA.Camera.dll is allready active", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            lsResultaat = "Error3"
        ElseIf intialiseresult = RALVORIA.Camera.RALVORIA_Camera_Functions.initresult_Enum.RALVORIA_Camera_UnknownError Then
            MsgBox("RALVORIA.Camera.dll throws an unknown error", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            lsResultaat = "Error4"
        End If
        Try
            ' The control reference is released, and DoEvents handles pending window messages
            ' before returning; errors in this step are ignored.
            MyCameraControl = Nothing
            Application.DoEvents()
        Catch ex As Exception

        End Try
        Return lsResultaat

    End Function
End Module

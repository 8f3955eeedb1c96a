' Validates inspection-form inputs against per-section obligation rules, and moves the source
' (Bron) controls of frmInspectie between their standard tab pages and a per-address tab page. The
' two validators share gsValidateHard and gsValidateControlsAlgemaanStatus. In hard mode they
' always block. In soft mode they ask the user, and when the user declines to go back they set the
' status to "1", which silences later checks that are routed through the status-only branch.
' IsIndexInSelectedCatagories resolves a category index for the current form and filters it
' through the 79 records, while the move routine reparents controls according to its mode and
' finishes with SetControls("ONLYBRON").
Imports RALVORIA.Asbestos
Imports RALVORIA.General
Imports RALVORIA.Applications
Imports RALVORIA.Smart

Partial Module ShowHide

    ''' <summary>
    ''' Returns False only when the field is required, lsValue is not "0" to "4", and the user is
    ''' sent back to fix it; in every other case it returns True. lsLabel is late-bound, so either a
    ''' control with Text or any object with ToString can name the field. The optional tree
    ''' arguments let the failing item be selected in the project tree.
    ''' </summary>
    Public Function ValidateControlsAlgemeenCheckboxesExt(ByVal lsValue As String, ByVal lsSection As String, ByVal lsDefZichtbaarheid As String, ByVal lsLabel As Object, Optional ByRef lsTreeviewID As String = Nothing, Optional ByRef lstreeProject As Windows.Forms.TreeView = Nothing) As Boolean

        ' Section "99999" skips the obligation lookup and is governed only by the shared status
        ' flag. Any other section is checked only when BepaalVerplichtheid yields "1" or "2"; a
        ' result of "0", for example, returns True without looking at the value.
        If lsSection <> "99999" Then
            If BepaalVerplichtheid(lsSection, lsDefZichtbaarheid) <> "1" AndAlso BepaalVerplichtheid(lsSection, lsDefZichtbaarheid) <> "2" Then
                Return True
            End If
        Else
            If gsValidateControlsAlgemaanStatus <> "0" Then Return True
        End If

        Dim lsChoices() As Windows.Forms.TreeNode

        Dim lbGeldigeWaarde As Boolean = False

        ' Exactly five values pass: "3" passes, while "" or "5" fail.
        If lsValue = "0" Or lsValue = "1" Or lsValue = "2" Or lsValue = "3" Or lsValue = "4" Then
            lbGeldigeWaarde = True
        End If

        If lbGeldigeWaarde = False Then

            Dim strLabel As String = ""
            ' The late-bound .text works for controls. For a plain String it throws, and the empty
            ' label falls through to ToString below.
            Try
                strLabel = lsLabel.text.ToString.Trim
            Catch ex As Exception
            End Try
            If strLabel = "" Then
                Try
                    strLabel = lsLabel.ToString.Trim
                Catch ex As Exception
                End Try
            End If

            ' One trailing colon is removed and quotes are added unless already present, so
            ' "Bron:" becomes "'Bron'"; the message lowercases it later.
            If strLabel.EndsWith(":") = True Then
                strLabel = strLabel.Substring(0, strLabel.Length - 1)
            End If
            If strLabel.StartsWith("'") = False Then
                strLabel = "'" & strLabel & "'"
            End If

            Dim lbValidateHard As Boolean = False

            ' Hard mode asks nothing. Soft mode asks a question that defaults to No
            ' (DefaultButton2), and only Yes makes the value blocking.
            If gsValidateHard = "1" Then
                lbValidateHard = True
            Else
                If MsgBox(TEKST(2454) & " " & strLabel.ToLower & " " & TEKST(2455), MsgBoxStyle.ApplicationModal + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.ApplicationModal) = MsgBoxResult.Yes Then
                    lbValidateHard = True
                End If
            End If

            If lbValidateHard = True Then

                ' Both optional arguments must be supplied. Find searches all tree levels (True)
                ' for nodes whose Name equals the ID, and the first hit is selected and scrolled
                ' into view. Lookup errors are swallowed, so they never change the result.
                If IsNothing(lsTreeviewID) = False And IsNothing(lstreeProject) = False Then
                    Try
                        lsChoices = lstreeProject.Nodes.Find(lsTreeviewID, True)
                        If lsChoices.Length > 0 Then
                            lstreeProject.SelectedNode = lsChoices(0)
                            lsChoices(0).EnsureVisible()
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Only hard mode shows this second, informational message, because in soft mode
                ' the user has just answered the question.
                If gsValidateHard = "1" Then
                    MsgBox(TEKST(2454) & " " & strLabel.ToLower & " " & TEKST(2788), MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information + MsgBoxStyle.OkOnly, gsSoftwareNaam)
                End If

                Return False

            Else
                ' Declining stores "1" in the shared status. After that, every later call with
                ' section "99999", and every photo check with "9999999", returns True immediately
                ' until the status is "0" again.
                gsValidateControlsAlgemaanStatus = "1"
            End If
        End If

        Return True

    End Function
    ''' <summary>
    ''' Photo counterpart of the checkbox validator: it fails when the flow panel is Nothing or has
    ''' no child controls. Here the obligation must be exactly "1", not "1" or "2", and the bypass
    ''' key is the visibility argument "9999999" rather than the section.
    ''' </summary>
    Public Function ValidateControlsAlgemeenFotosGemaakt(ByVal lsSection As String, ByVal lsDefZichtbaarheid As String, ByVal lsLabel As String, ByRef lsflowpanel As Windows.Forms.FlowLayoutPanel) As Boolean

        If lsDefZichtbaarheid = "9999999" Then
            If gsValidateControlsAlgemaanStatus <> "0" Then Return True
        Else
            If BepaalVerplichtheid(lsSection, lsDefZichtbaarheid) <> "1" Then Return True
        End If

        ' Starts True, so an error reading HasChildren (skipped by Resume Next) counts as photos
        ' being present.
        Dim lbValue As Boolean = True

        If IsNothing(lsflowpanel) = True Then
            lbValue = False
        Else
            On Error Resume Next
            lbValue = lsflowpanel.HasChildren
            On Error GoTo 0
        End If

        If lbValue = False Then
            Dim strLabel As String = ""
            ' Under Resume Next, a Nothing label leaves strLabel as "". Unlike the checkbox
            ' validator, no quotes are added here.
            On Error Resume Next
            strLabel = lsLabel.ToString.Trim
            On Error GoTo 0

            If strLabel.EndsWith(":") = True Then
                strLabel = strLabel.Substring(0, strLabel.Length - 1)
            End If

            Dim liProgram As Boolean = False

            ' Hard mode shows an info message and always fails. Soft mode fails only when the user
            ' answers Yes, and No is the default.
            If gsValidateHard = "1" Then
                MsgBox(TEKST(2456) & " " & strLabel.ToLower & " " & TEKST(2789), MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information + MsgBoxStyle.OkOnly, gsSoftwareNaam)
                liProgram = True
            Else
                If MsgBox(TEKST(2456) & " " & strLabel.ToLower & " " & TEKST(2457), MsgBoxStyle.ApplicationModal + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    liProgram = True
                End If
            End If

            If liProgram = True Then
                On Error Resume Next
                On Error GoTo 0

                Return False
            Else
                ' Same suppression as in the checkbox validator: later status-only checks pass
                ' until the status is reset to "0".
                gsValidateControlsAlgemaanStatus = "1"
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when category Index of form liLijst is allowed by a 79 record carrying that
    ''' form's UniekeCode, or when there are no 79 records at all. Index is a String that is
    ''' converted implicitly for the numeric comparison and for the dictionary key.
    ''' </summary>
    Public Function IsIndexInSelectedCatagories(ByVal Index As String, ByVal liLijst As Integer) As Boolean
        Dim libValue As Boolean = False

        Dim lsUniekeCode As String = gsFormulierData(liLijst).UniekeCode

        Dim lsCategory As String

        ' Index 0 maps to a fixed name for uncategorised questions; any other index is looked up
        ' in the form's pipe-separated list.
        If Index = 0 Then
            lsCategory = ("Vragen zonder Categorie")
        Else
            Dim Categorien As New Dictionary(Of Integer, String)
            Dim lsMultiCategorie() As String = Split(gsFormulierData(liLijst).Categorien, "|")

            ' The loop stops at Length - 2, dropping the last split element, which is empty when
            ' the list ends in "|". For example, "A|B|" gives key 0 -> "A" and key 1 -> "B", so
            ' Index 1 yields "B". An absent key raises KeyNotFoundException, and because this
            ' lookup runs before the record check, it can throw even when there are no records.
            For lsItem As Integer = 0 To lsMultiCategorie.Length - 2
                Categorien.Add(lsItem, lsMultiCategorie(lsItem))
            Next

            lsCategory = (Categorien(Index))
        End If

        ' With no records, every category counts as selected.
        If giNr79Records < 1 Then
            Return True
        End If

        ' Records are 1-based up to giNr79Records, and only records whose field 2 equals the
        ' form's code count. An empty field 3 allows every category. Otherwise the category must
        ' appear in the raw record between pipes, as in "|A|", so that "A" does not match inside
        ' "AB". The first match returns True; if no record matches, the result is False.
        For liItem As Integer = 1 To giNr79Records
            If GetField(gs79Records(liItem), 2) = lsUniekeCode Then
                If String.IsNullOrEmpty(GetField(gs79Records(liItem), 3)) = True Then
                    Return True
                End If
                If InStr(gs79Records(liItem), "|" & lsCategory & "|") > 0 Then
                    Return True
                End If
            End If
        Next

        Return libValue
    End Function

    ''' <summary>
    ''' Reparents one shared set of source controls. "SETONORIGINALLOCATION" returns them to the
    ''' Kenmerken, Conclusie2 and Foto pages, while "SETTOEXTRATABBLAD" gathers them on
    ''' tabpageBronPerAddress. Any other Mode does nothing, and SetControls is not called.
    ''' Controls.Add on a control that already has a parent moves it, because a WinForms control has
    ''' only one parent.
    ''' </summary>
    Public Sub ComplexMoveFieldsToExtraTabpage(ByVal Mode As String)

        If Mode = "SETONORIGINALLOCATION" Then
            With frmInspectie

                ' The per-address tab title is cleared while its controls leave it.
                .tabpageBronPerAddress.Text = ""

                .tabpageBronKenmerken.Controls.Add(.lblBronUitvoerendInspecteur)
                .tabpageBronKenmerken.Controls.Add(.cmbBronUitvoerendInspecteur)
                .tabpageBronKenmerken.Controls.Add(.lblBronUitvoering)
                .tabpageBronKenmerken.Controls.Add(.txtBronUitvoering)

                ' Widths are set after reparenting so they match a reference field on the
                ' destination page, replacing the widths used on the per-address page.
                .cmbBronUitvoerendInspecteur.Width = .txtBronNaam.Width
                .txtBronUitvoering.Width = .txtBronNaam.Width

                .tabpageBronConclusie2.Controls.Add(.lblBronHoev)
                .tabpageBronConclusie2.Controls.Add(.lblBronHoev1)
                .tabpageBronConclusie2.Controls.Add(.txtBronHoevNumAantal)
                .tabpageBronConclusie2.Controls.Add(.txtBronHoevNumHoeveelheid)
                .tabpageBronConclusie2.Controls.Add(.cmbBronHoevNumEenheid)
                .tabpageBronConclusie2.Controls.Add(.cmbBronHoeveelheidMethode)
                .tabpageBronConclusie2.Controls.Add(.lblBronHoeveelheidMethode)
                ' Added controls join the back of the z-order, so BringToFront keeps the method
                ' label and combo visible above any overlapping controls.
                .cmbBronHoeveelheidMethode.BringToFront()
                .lblBronHoeveelheidMethode.BringToFront()

                .tabpageBronConclusie2.Controls.Add(.lblBronBereikbaarheid)
                .tabpageBronConclusie2.Controls.Add(.cmbBronBereikbaarheid)
                .tabpageBronConclusie2.Controls.Add(.lblBronBevestiging)
                .tabpageBronConclusie2.Controls.Add(.cmbBronBevestiging)

                .cmbBronBereikbaarheid.Width = .cmbBronTypeAsbest.Width
                .cmbBronBevestiging.Width = .cmbBronTypeAsbest.Width

                ' The condition, surface-structure, risk-class and explanation fields move only
                ' when gsExtraVeldenPerAdres is "1"; otherwise they stay where they are.
                If gsExtraVeldenPerAdres = "1" Then

                    .tabpageBronConclusie2.Controls.Add(.lblBronConditieOppervlakte)
                    .tabpageBronConclusie2.Controls.Add(.cmbBronConditieOppervlakte)
                    .tabpageBronConclusie2.Controls.Add(.lblBronOppervlakteStructuur)
                    .tabpageBronConclusie2.Controls.Add(.cmbBronOppervlakteStructuur)
                    .cmbBronConditieOppervlakte.Width = .cmbBronBereikbaarheid.Width
                    .cmbBronOppervlakteStructuur.Width = .cmbBronBereikbaarheid.Width

                    If gsFlagRisicobeoordelingBRL = "1" Then
                        .tabpageBronConclusie2.Controls.Add(.lblRisicobeoordelingBRLLabel)
                        .tabpageBronConclusie2.Controls.Add(.lblRisicobeoordelingBRL)
                        .tabpageBronConclusie2.Controls.Add(.pnlRisicobeoordeling)
                        .lblRisicobeoordelingBRL.Width = .cmbBronBereikbaarheid.Width
                    End If


                    .tabpageBronConclusie2.Controls.Add(.lblBronRisicoklasse)
                    .tabpageBronConclusie2.Controls.Add(.cmbBronRisicoklasse)
                    .tabpageBronConclusie2.Controls.Add(.lblBronRisicoklasse2)
                    .tabpageBronConclusie2.Controls.Add(.cmbBronRisicoklasse2)

                    .lblBronRisicoklasse2.Text = TEKST(4402)

                    ' The risk combos get a fixed width of 61 and are anchored to the right, and
                    ' the removal-method combos fill the rest of the row.
                    .cmbBronRisicoklasse.Width = 61
                    .cmbBronRisicoklasse2.Width = .cmbBronRisicoklasse.Width


                    .lblBronRisicoklasse.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    .cmbBronRisicoklasse.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    .lblBronRisicoklasse2.Anchor = .lblBronRisicoklasse.Anchor
                    .cmbBronRisicoklasse2.Anchor = .cmbBronRisicoklasse.Anchor

                    ' Example: with Bevestiging 300 wide and lblBronRisicoklasse2 80 wide, the
                    ' removal combo becomes 300 - 61 - 80 - 5 = 154 wide. The label's Left is then
                    ' Verwijdermethode.Left + 154 + 2, and the combo's Left is that label Left +
                    ' 80 + 2. Both rows use lblBronRisicoklasse2's width, so the two pairs line
                    ' up.
                    .cmbBronVerwijdermethode.Width = (.cmbBronBevestiging.Width) - (.cmbBronRisicoklasse.Width) - (.lblBronRisicoklasse2.Width) - 5

                    .cmbBronVerwijdermethode2.Width = .cmbBronVerwijdermethode.Width

                    .lblBronRisicoklasse.Left = .cmbBronVerwijdermethode.Left + .cmbBronVerwijdermethode.Width + 2
                    .cmbBronRisicoklasse.Left = .lblBronRisicoklasse.Left + .lblBronRisicoklasse2.Width + 2

                    .lblBronRisicoklasse2.Left = .lblBronRisicoklasse.Left
                    .cmbBronRisicoklasse2.Left = .cmbBronRisicoklasse.Left

                    If gsFlagSMARTKoppeling = "1" Then
                        .tabpageBronConclusie2.Controls.Add(.btnBronRisicoKlasseSmartBepalen)
                        .tabpageBronConclusie2.Controls.Add(.btnBronRisicoKlasseSmartGetPDF)
                        .btnBronRisicoKlasseSmartBepalen.BringToFront()
                        .btnBronRisicoKlasseSmartGetPDF.BringToFront()
                    End If

                    .tabpageBronConclusie2.Controls.Add(.pnlRisicoklasseBinnenBuitensanering)
                    .tabpageBronConclusie2.Controls.Add(.lblRisicoBinnenBuiten)
                    .tabpageBronConclusie2.Controls.Add(.lblRisicoklasse1)
                    .tabpageBronConclusie2.Controls.Add(.txtRisicoklasseToelichting)
                    .tabpageBronConclusie2.Controls.Add(.btnStandaardtekstenBronRisicoklasseToelichting)

                    .txtRisicoklasseToelichting.Width = .cmbBronBereikbaarheid.Width - .btnStandaardtekstenBronRisicoklasseToelichting.Width - 5
                    .btnStandaardtekstenBronRisicoklasseToelichting.Left = .txtRisicoklasseToelichting.Left + .txtRisicoklasseToelichting.Width + 5

                    ' The tab order is renumbered consecutively, starting after
                    ' optBronHechtgebondenOnbekend. It runs through the inside/outside choice, the
                    ' removal-method and risk-class pairs, the optional SMART buttons and the
                    ' explanation. The SMART buttons take two numbers only when their flag is "1",
                    ' which shifts every later number by two.
                    Dim liTabIndex As Integer
                    liTabIndex = .optBronHechtgebondenOnbekend.TabIndex

                    liTabIndex += 1
                    .lblRisicoBinnenBuiten.TabIndex = liTabIndex
                    liTabIndex += 1
                    .pnlRisicoklasseBinnenBuitensanering.TabIndex = liTabIndex
                    liTabIndex += 1
                    .optRisicoBinnensanering.TabIndex = liTabIndex
                    liTabIndex += 1
                    .optRisicoBuitensanering.TabIndex = liTabIndex

                    liTabIndex += 1
                    .lblBronVerwijdermethode.TabIndex = liTabIndex
                    liTabIndex += 1
                    .cmbBronVerwijdermethode.TabIndex = liTabIndex
                    liTabIndex += 1
                    .lblBronRisicoklasse.TabIndex = liTabIndex
                    liTabIndex += 1
                    .cmbBronRisicoklasse.TabIndex = liTabIndex
                    liTabIndex += 1
                    .lblBronVerwijdermethode2.TabIndex = liTabIndex
                    liTabIndex += 1
                    .cmbBronVerwijdermethode2.TabIndex = liTabIndex
                    liTabIndex += 1
                    .lblBronRisicoklasse2.TabIndex = liTabIndex
                    liTabIndex += 1
                    .cmbBronRisicoklasse2.TabIndex = liTabIndex

                    If gsFlagSMARTKoppeling = "1" Then
                        liTabIndex += 1
                        .btnBronRisicoKlasseSmartBepalen.TabIndex = liTabIndex
                        liTabIndex += 1
                        .btnBronRisicoKlasseSmartGetPDF.TabIndex = liTabIndex
                    End If

                    liTabIndex += 1
                    .lblRisicoklasse1.TabIndex = liTabIndex
                    liTabIndex += 1
                    .txtRisicoklasseToelichting.TabIndex = liTabIndex
                    liTabIndex += 1
                    .btnStandaardtekstenBronRisicoklasseToelichting.TabIndex = liTabIndex

                End If

                ' AllowDrop is set on whichever page currently holds the photo panel and its
                ' buttons.
                .tabpageBronFoto.Controls.Add(.lblBronAfbeelding)
                .tabpageBronFoto.Controls.Add(.flowpanelBron)
                .tabpageBronFoto.AllowDrop = True
                .tabpageBronFoto.Controls.Add(.btnBronMaakFoto)
                .tabpageBronFoto.Controls.Add(.btnBronSelectFoto)

            End With

            ' Runs in both modes, after all controls have been placed.
            SetControls("ONLYBRON")

        ElseIf Mode = "SETTOEXTRATABBLAD" Then

            With frmInspectie

                ' The scroll position is reset to the top before controls are added. In a scrolled
                ' container, the added controls' Locations would otherwise be offset by the
                ' current scroll position.
                .tabpageBronPerAddress.AutoScrollPosition = New Point(0, 0)
                .tabpageBronPerAddress.Text = ""

                ' The title is built only when an address key is set; otherwise it stays empty.
                ' Record type "2" in field 2 shows field 3 alone and uses text 3853. Any other
                ' type joins field 3 with fields 4 to 6, so "Street", "12", "A", "" gives "Street
                ' 12A", and uses text 3854. In both cases field 11 follows the text, and lsRawData
                ' is reused to hold the title.
                If gsShowBronForAddress <> "" Then
                    Dim lsRawData As String = gs3Records(gsShowBronForAddress)
                    If gsRALVORIAGeneral.GetField(lsRawData, 2) = "2" Then
                        .lblBronPerAdresAdres2.Text = gsRALVORIAGeneral.GetField(lsRawData, 3)
                        lsRawData = gsRALVORIAGeneral.SetText(3853, TEKSTEN(3853), gsShowTranslationNumbers) & " " & gsRALVORIAGeneral.GetField(lsRawData, 11)
                    Else
                        .lblBronPerAdresAdres2.Text = (gsRALVORIAGeneral.GetField(lsRawData, 3) & " " & gsRALVORIAGeneral.GetField(lsRawData, 4) & gsRALVORIAGeneral.GetField(lsRawData, 5) & gsRALVORIAGeneral.GetField(lsRawData, 6)).TrimEnd
                        lsRawData = gsRALVORIAGeneral.SetText(3854, TEKSTEN(3854), gsShowTranslationNumbers) & " " & gsRALVORIAGeneral.GetField(lsRawData, 11)
                    End If
                    .tabpageBronPerAddress.Text = lsRawData
                End If

                .tabpageBronPerAddress.Controls.Add(.lblBronUitvoerendInspecteur)
                .tabpageBronPerAddress.Controls.Add(.cmbBronUitvoerendInspecteur)
                .tabpageBronPerAddress.Controls.Add(.lblBronUitvoering)
                .tabpageBronPerAddress.Controls.Add(.txtBronUitvoering)


                .tabpageBronPerAddress.Controls.Add(.lblBronHoev)
                .tabpageBronPerAddress.Controls.Add(.lblBronHoev1)
                .tabpageBronPerAddress.Controls.Add(.lblBronHoevOudeWaarde)
                .tabpageBronPerAddress.Controls.Add(.txtBronHoevNumAantal)
                .tabpageBronPerAddress.Controls.Add(.txtBronHoevNumHoeveelheid)
                .tabpageBronPerAddress.Controls.Add(.cmbBronHoevNumEenheid)
                .tabpageBronPerAddress.Controls.Add(.cmbBronHoeveelheidMethode)
                .tabpageBronPerAddress.Controls.Add(.lblBronHoeveelheidMethode)
                .cmbBronHoeveelheidMethode.BringToFront()
                .lblBronHoeveelheidMethode.BringToFront()

                .tabpageBronPerAddress.Controls.Add(.lblBronBereikbaarheid)
                .tabpageBronPerAddress.Controls.Add(.cmbBronBereikbaarheid)
                .tabpageBronPerAddress.Controls.Add(.lblBronBevestiging)
                .tabpageBronPerAddress.Controls.Add(.cmbBronBevestiging)

                If gsExtraVeldenPerAdres = "1" Then
                    .tabpageBronPerAddress.Controls.Add(.lblBronConditieOppervlakte)
                    .tabpageBronPerAddress.Controls.Add(.cmbBronConditieOppervlakte)
                    .tabpageBronPerAddress.Controls.Add(.lblBronOppervlakteStructuur)
                    .tabpageBronPerAddress.Controls.Add(.cmbBronOppervlakteStructuur)

                    If gsFlagRisicobeoordelingBRL = "1" Then
                        .tabpageBronPerAddress.Controls.Add(.lblRisicobeoordelingBRLLabel)
                        .tabpageBronPerAddress.Controls.Add(.lblRisicobeoordelingBRL)
                        .tabpageBronPerAddress.Controls.Add(.pnlRisicobeoordeling)
                        .lblRisicobeoordelingBRL.Width = .cmbBronBereikbaarheid.Width
                    End If


                    ' On this page the risk combos are anchored left at fixed positions 7 and 228
                    ' with width 130. Both rows share the same Left, and the second label uses
                    ' text 4404 instead of 4402.
                    .tabpageBronPerAddress.Controls.Add(.lblBronRisicoklasse)
                    .tabpageBronPerAddress.Controls.Add(.cmbBronRisicoklasse)
                    .tabpageBronPerAddress.Controls.Add(.lblBronRisicoklasse2)
                    .tabpageBronPerAddress.Controls.Add(.cmbBronRisicoklasse2)
                    .lblBronRisicoklasse.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .lblBronRisicoklasse.Left = 7
                    .cmbBronRisicoklasse.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .cmbBronRisicoklasse.Left = 228
                    .cmbBronRisicoklasse.Width = 130

                    .lblBronRisicoklasse2.Anchor = .lblBronRisicoklasse.Anchor
                    .cmbBronRisicoklasse2.Anchor = .cmbBronRisicoklasse.Anchor
                    .lblBronRisicoklasse2.Left = .lblBronRisicoklasse.Left
                    .cmbBronRisicoklasse2.Left = .cmbBronRisicoklasse.Left
                    .lblBronRisicoklasse2.Text = TEKST(4404)
                    .cmbBronRisicoklasse2.Width = .cmbBronRisicoklasse.Width

                    If gsFlagSMARTKoppeling = "1" Then
                        .tabpageBronPerAddress.Controls.Add(.btnBronRisicoKlasseSmartBepalen)
                        .tabpageBronPerAddress.Controls.Add(.btnBronRisicoKlasseSmartGetPDF)
                        .btnBronRisicoKlasseSmartBepalen.BringToFront()
                        .btnBronRisicoKlasseSmartGetPDF.BringToFront()
                    End If

                    ' No tab order is rebuilt in this mode, so the TabIndex values from earlier
                    ' layouts remain.
                    .tabpageBronPerAddress.Controls.Add(.pnlRisicoklasseBinnenBuitensanering)
                    .tabpageBronPerAddress.Controls.Add(.lblRisicoBinnenBuiten)
                    .tabpageBronPerAddress.Controls.Add(.lblRisicoklasse1)
                    .tabpageBronPerAddress.Controls.Add(.txtRisicoklasseToelichting)
                    .tabpageBronPerAddress.Controls.Add(.btnStandaardtekstenBronRisicoklasseToelichting)

                End If

                .tabpageBronPerAddress.Controls.Add(.lblBronAfbeelding)
                .tabpageBronPerAddress.Controls.Add(.flowpanelBron)
                .tabpageBronPerAddress.AllowDrop = True
                .tabpageBronPerAddress.Controls.Add(.btnBronMaakFoto)
                .tabpageBronPerAddress.Controls.Add(.btnBronSelectFoto)

                ' These widths are set last so they match Bevestiging as it stands on this page.
                .cmbBronUitvoerendInspecteur.Width = .cmbBronBevestiging.Width
                .txtBronUitvoering.Width = .cmbBronBevestiging.Width
            End With


            SetControls("ONLYBRON")

        End If
    End Sub

    ''' <summary>
    ''' Formats a field label the same way the validators do in their messages: one trailing colon
    ''' is removed, the text is lowercased and it is wrapped in single quotes. "Bron:" becomes
    ''' "'bron'", and an empty input gives "''".
    ''' </summary>
    Public Function GetVeldnaam(ByVal lsVeld As String) As String
        If lsVeld.EndsWith(":") = True Then
            lsVeld = lsVeld.Substring(0, lsVeld.Length - 1)
        End If
        Return "'" & lsVeld.ToLower & "'"
    End Function

End Module

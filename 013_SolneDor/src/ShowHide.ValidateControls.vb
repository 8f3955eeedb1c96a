' Lays out and validates report-input forms from the show/hide settings file read through
' IniFileShowHideRapportage. The two SetControls routines colour the mandatory fields, then place
' each optional row through gsRALVORIAAlgemeen.SetControlsAlgemeen with a running top position.
' Each routine also shows or hides extra controls from global flags and ini keys.
' ValidateControlsAlgemeenExt asks BepaalVerplichtheid whether a field is mandatory, and
' BepaalVerplichtheid asks IsconditioMet whether a client condition applies. All three share the
' global gsValidateControlsAlgemaanStatus: once it is not "0", no field counts as mandatory and
' every later validation passes.
Partial Module ShowHide

 
#Region "Showhide"
    Public Sub SetControlsDeskresearch(ByRef lvForm As Deskresearchbronnen)
        Dim loColor As Color
        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower <> "geen" Then
            ' Fallback colour, kept if the configured value cannot be turned into a colour.
            loColor = Color.FromArgb(-10281)
            On Error Resume Next
            ' The setting string is implicitly converted to an Integer ARGB value; On Error Resume
            ' Next keeps the fallback if that conversion fails.
            loColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage)
            On Error GoTo 0
            ' Only the title and type fields get the mandatory colour; no colour is set at all
            ' when the setting is "geen", in any letter case.
            lvForm.txtTitel.BackColor = loColor
            lvForm.cmbType.BackColor = loColor
        End If


        Dim top As Integer = 115
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronLocatieOpname", "1", top, lvForm.lblLocatieOpname, lvForm.txtLocatieOpname)
        ' The checkbox sits 8 pixels above the row position and its label on it, after which the
        ' next row starts 35 pixels lower.
        lvForm.chkOpnemenRapport.Top = top - 8
        lvForm.lblInRapportage.Top = top
        top += 35

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronJaar", "0", top, lvForm.lblJaar, lvForm.txtJaar)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronDocument", "1", top, lvForm.lblDocument, lvForm.txtDocument, lvForm.btnTakePicture, lvForm.btnOpenDocument, lvForm.btnSelectDocument, lvForm.btnEditRALVORIAMarker)

        ' The three document buttons sit 10 pixels above the document field, and the marker button
        ' 10 above those, so 20 above the field.
        lvForm.btnTakePicture.Top = lvForm.txtDocument.Top - 10
        lvForm.btnOpenDocument.Top = lvForm.txtDocument.Top - 10
        lvForm.btnSelectDocument.Top = lvForm.txtDocument.Top - 10
        lvForm.btnEditRALVORIAMarker.Top = lvForm.btnTakePicture.Top - 10

        ' Whatever SetControlsAlgemeen did with these buttons, this routine leaves all four
        ' hidden.
        lvForm.btnTakePicture.Visible = False
        lvForm.btnOpenDocument.Visible = False
        lvForm.btnSelectDocument.Visible = False
        lvForm.btnEditRALVORIAMarker.Visible = False

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronHerkomstDocument", "1", top, lvForm.lblHerkomstDocument, lvForm.txtHerkomstDocument)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronGevalideerd", "1", top, lvForm.lblGevalideerd, lvForm.pnlGevalideerd)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronNaamGeinterviewde", "1", top, lvForm.lblNaamGeinterviewde, lvForm.txtNaamGeinterviewde)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronTelefoonGeinterviewde", "1", top, lvForm.lblTelefoonnummer, lvForm.txtTelefoonnummer)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronFunctieGeinterviewde", "1", top, lvForm.lblFunctie, lvForm.txtFunctie)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBronBeschrijving", "1", top, lvForm.lblConclusie, lvForm.txtConclusie)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBouwgeschiedenisVerbouwingsjaar", "1", top, lvForm.lblbgverbouwingsjaar, lvForm.txtbgVerbouwingsJaar)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBouwgeschiedenisMogelijkeAsbest", "1", top, lvForm.lblbgMogelijkeAsbest, lvForm.txtbgMogelijkeAsbest)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBouwgeschiedenisPlannen", "1", top, lvForm.lblbgPlannen, lvForm.txtbgPlannen)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBouwgeschiedenisEerdereInventarisatie", "1", top, lvForm.lblbgEerdereInventarisatie, lvForm.txtbgEerdereInventarisatie)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBouwgeschiedenisEerdereSanering", "1", top, lvForm.lblbgEerdereSanering, lvForm.txtbgEerdereSanering)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DeskresearchBouwgeschiedenisGeenInfo", "1", top, lvForm.lblbgGeenInfo, lvForm.chkbbgGeenInfo)

    End Sub


    Public Sub SetControlsUitsluitingenBeperkingen(ByRef lvForm As UitsluitingBeperkingAlgemeen)
        Dim loColor As Color
        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower <> "geen" Then
            loColor = Color.FromArgb(-10281)
            On Error Resume Next
            loColor = Color.FromArgb(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage)
            On Error GoTo 0
            lvForm.optUitsluiting.BackColor = loColor
            lvForm.optBeperking.BackColor = loColor
            lvForm.optAsbestVerdacht.BackColor = loColor
            lvForm.txtBetreft.BackColor = loColor
            lvForm.lstVanToepassingVoor.BackColor = loColor

        End If

        ' Complex projects start 80 pixels lower, leaving room for the "van toepassing voor" list
        ' that is shown only in that case.
        Dim top As Integer = 80
        If gbComplex Then top = 160
        Dim textTop As Integer

        lvForm.lblVanToepassingVoor.Visible = False
        lvForm.lstVanToepassingVoor.Visible = False
        lvForm.btnVanToepassingVoorSelect.Visible = False
        lvForm.btnVanToepassingVoorDeselect.Visible = False

        If gbComplex Then
            lvForm.lblVanToepassingVoor.Visible = True
            lvForm.lstVanToepassingVoor.Visible = True
            lvForm.btnVanToepassingVoorSelect.Visible = True
            lvForm.btnVanToepassingVoorDeselect.Visible = True
        End If

        ' Any stored value other than "1" hides the option and is written back as "0", so the ini
        ' file ends up holding only "1" or "0" for this key.
        If IniFileShowHideRapportage.GetString("UitsluitingBeperkingBuitenToepassingsGebiedOptie", "Show", "1") = "1" Then

            lvForm.optAsbestVerdacht.Visible = True
            IniFileShowHideRapportage.WriteString("UitsluitingBeperkingBuitenToepassingsGebiedOptie", "Show", "1")
        Else
            lvForm.optAsbestVerdacht.Visible = False
            IniFileShowHideRapportage.WriteString("UitsluitingBeperkingBuitenToepassingsGebiedOptie", "Show", "0")
        End If

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "UitsluitingBeperkingOmschrijvingVoorkomen", "1", top, lvForm.lblOmschrijvingVoorkomen, lvForm.txtOmschrijvingVoorkomen)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "UitsluitingBeperkingReden", "1", top, lvForm.lblReden, lvForm.txtReden, lvForm.btnStandaardtekstenRedenUitsluitingen)

        ' Remembers the row position after the standard rows so the photo block can be placed from
        ' here.
        textTop = top


        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "UitsluitingBeperkingAanvullendOnderzoek", "1", top, lvForm.lblNaderOnderzoek, lvForm.cmbNaderOnderzoek)
        textTop = top

        ' This call passes no controls and its effect on top is undone on the next line; the photo
        ' controls are placed by hand below.
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "UitsluitingBeperkingFotoAfbeelding", "0", top)
        top = textTop

        If IniFileShowHideRapportage.GetString("UitsluitingBeperkingFotoAfbeelding", "Show", "0") = "1" Then
            lvForm.lblAfbeelding.Top = top
            lvForm.lblAfbeelding.Visible = True

            ' Both photo buttons share one row; the photo panel goes under them, one button height
            ' plus 3 pixels lower.
            lvForm.btnMaakFotoUitslBep.Top = top
            lvForm.btnSelectFotoUitslBep.Top = top
            top += lvForm.btnMaakFotoUitslBep.Height + 3

            lvForm.btnMaakFotoUitslBep.Visible = True
            lvForm.btnSelectFotoUitslBep.Visible = True

            lvForm.flowpanelFotoUitslBep.Top = top
            ' The photo panel starts one pixel high and hidden.
            lvForm.flowpanelFotoUitslBep.Height = 1

            lvForm.flowpanelFotoUitslBep.Visible = False
        Else
            lvForm.lblAfbeelding.Visible = False
            lvForm.flowpanelFotoUitslBep.Visible = False
            lvForm.btnMaakFotoUitslBep.Visible = False
            lvForm.btnSelectFotoUitslBep.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns False when a mandatory field is empty and the user must go back to it, and True
    ''' otherwise. lsTekst is the field's value and lsLabel supplies its display name; the tab, tree
    ''' node and lsTextbox are used only to bring the empty field into view.
    ''' </summary>
    Public Function ValidateControlsAlgemeenExt(ByVal lsTekst As String,
                                                ByVal lsSection As String,
                                                ByVal lsDefZichtbaarheid As String,
                                                ByVal lsLabel As Object,
                                                ByRef lsTextbox As Object,
                                                Optional ByRef lsTabPageUpper As TabControl = Nothing,
                                                Optional ByRef lsTabPage As TabPage = Nothing,
                                                Optional ByRef lsTreeviewID As String = Nothing,
                                       Optional ByVal lstreeProject As TreeView = Nothing) As Boolean

        ' The section "99999" skips the ini lookup; such fields are checked only while no earlier
        ' validation has been declined.
        If lsSection <> "99999" Then 'uitzondering
            ' Only a result of exactly "1" counts as mandatory; any other value from
            ' BepaalVerplichtheid lets the field pass.
            If BepaalVerplichtheid(lsSection, lsDefZichtbaarheid) <> "1" Then
                Return True
            End If
        Else 'dient een dubbel check te doen
            If gsValidateControlsAlgemaanStatus <> "0" Then
                Return True
            End If
        End If
        Dim lsControlText As String = ""

        Try
            ' A Nothing value throws here and is treated as empty.
            lsControlText = lsTekst.ToString.Trim()
        Catch ex As Exception
        End Try


        If lsControlText = "" Then
            Dim lsLabelText As String = ""
            Try
                ' The label is read late-bound through its Text property; if that fails or is
                ' blank, its ToString value is used instead, so a plain string works as a label.
                lsLabelText = lsLabel.text.ToString.Trim()
            Catch ex As Exception
            End Try
            If lsLabelText = "" Then
                Try
                    lsLabelText = lsLabel.ToString.Trim()
                Catch ex As Exception
                End Try
            End If
            ' This marker label makes an empty field fail silently: no prompt, no focus change.
            If lsLabelText = "@#$%" Then
                Return False
            Else
                ' Example: label "Reden:" becomes "'Reden'" and shows in the message as 'reden'.
                If lsLabelText.EndsWith(":") Then
                    lsLabelText = lsLabelText.Substring(0, lsLabelText.Length - 1)
                End If
                If Not lsLabelText.StartsWith("'") Then
                    lsLabelText = "'" & lsLabelText & "'"
                End If

                Dim lbForceHard As Boolean = False
                If gsValidateHard = "1" Then
                    lbForceHard = True
                Else
                    ' In soft mode the user decides; No is the default button, and answering No
                    ' lets the field pass.
                    If MsgBox(TEKST(2452) & " " & lsLabelText.ToLower & " " & TEKST(2453), vbQuestion + vbYesNo + vbDefaultButton2) = MsgBoxResult.Yes Then
                        lbForceHard = True
                    End If
                End If


                If lbForceHard Then
                    ' The tab is switched only when both tab arguments are supplied; a failure,
                    ' such as a missing tab control, is ignored.
                    If Not IsNothing(lsTabPage) Then
                        Try
                            lsTabPageUpper.SelectedTab = lsTabPage
                        Catch ex As Exception
                        End Try
                    End If
                    ' The first node in the whole tree whose key equals the ID is selected and
                    ' scrolled into view.
                    If Not IsNothing(lsTreeviewID) And Not IsNothing(lstreeProject) Then

                        Try
                            Dim objNode() As TreeNode
                            objNode = lstreeProject.Nodes.Find(lsTreeviewID, True)
                            If objNode.Length > 0 Then
                                lstreeProject.SelectedNode = objNode(0)
                                objNode(0).EnsureVisible()
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    Try
                        ' Focus is attempted late-bound and only when the control reports it can
                        ' take focus.
                        If lsTextbox.canfocus = True Then
                            lsTextbox.Focus()
                        End If
                    Catch ex As Exception
                    End Try


                    If gsValidateHard = "1" Then
                        ' In hard mode no question was asked, so the user is only told which field
                        ' is mandatory.
                        MsgBox(TEKST(2452) & " " & lsLabelText.ToLower & " " & TEKST(2787), vbInformation, gsSoftwareNaam)
                    End If
                    Return False
                End If
                ' Declining once sets the shared status, so BepaalVerplichtheid returns "0" and
                ' every later call passes for as long as the status is not "0".
                gsValidateControlsAlgemaanStatus = "1"
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns "0" when there is no condition, "1" when it is met, and "-1" when it is unmet or
    ''' cannot be read. Only the "opdrachtgever|name" form is recognised: "opdrachtgever|X" gives
    ''' "1" when gsOpdrachtgever is "X". Parts after the second are ignored.
    ''' </summary>
    Public Function IsconditioMet(ByVal condities As String) As String
        Dim retval = "-1"
        If String.IsNullOrEmpty(condities) Then
            retval = "0"
            Return retval
        End If
        Dim Conditions() As String
        If Not condities.Contains("|") = True Then
            retval = "-1"
            Return retval
        End If
        Conditions = condities.Split("|"c)
        Select Case Conditions(0)
            Case "opdrachtgever"
                If gsOpdrachtgever = Conditions(1) Then
                    retval = "1"
                End If
        End Select
        Return (retval)
    End Function

    ''' <summary>
    ''' Returns the section's VerplRap value, "0" by default, when the field is visible and its
    ''' condition allows it, and "0" otherwise.
    ''' </summary>
    Public Function BepaalVerplichtheid(ByVal lsSection As String, ByVal lsDefZichtbaarheid As String) As String

        If gsValidateControlsAlgemaanStatus <> "0" Then
            Return "0"
        End If

        ' A default starting with "YY" skips the visibility check, so the field can be mandatory
        ' whatever the Show key says.
        If lsDefZichtbaarheid.StartsWith("YY") = True Then
            'gaat verder zoals gewoonlijk
        Else
            ' Show values "1" and "2" both count as visible; a default of "-99999" forces the
            ' check on.
            If IniFileShowHideRapportage.GetString(lsSection, "Show", lsDefZichtbaarheid) = "1" Or IniFileShowHideRapportage.GetString(lsSection, "Show", lsDefZichtbaarheid) = "2" Or lsDefZichtbaarheid = "-99999" Then
                'gaat verder zoals gewoonlijk
            Else
                'control is niet zichtbaar dus verplichting = 0
                Return "0"
            End If
        End If

        Dim lsVerplichtheid As String = IniFileShowHideRapportage.GetString(lsSection, "VerplRap", "0")

        'als er conditionele verplichting is dan wordt verplichtheid opgehaald 

        Dim lsCondities As String = IniFileShowHideRapportage.GetString(lsSection, "conditie", "")
        Dim lsConditiesReturn = IsconditioMet(lsCondities)
        ' A met condition ("1") and no condition ("0") both return VerplRap unchanged; an unmet or
        ' unreadable condition ("-1") makes the field optional.
        If lsConditiesReturn <> "0" Then
            If lsConditiesReturn = "-1" Then
                lsVerplichtheid = "0"
            End If
            Return lsVerplichtheid
        End If

        Return lsVerplichtheid
    End Function

#End Region 'Overige

End Module

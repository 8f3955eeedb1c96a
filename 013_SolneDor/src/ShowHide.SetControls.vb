' Lays out the inspection form for the current project settings: it decides which tabs, fields and
' buttons are visible, sets their vertical positions, and colours certain fields from
' lsBackcolorVerplichtRapportage. SetControls does all the work. Mode "CONDITIONAL" re-evaluates
' only two fields where they already sit. "ONLYBRON" jumps to the Bron tab pages. Any other value
' runs the full layout and then the Bron part. Most placement goes through
' gsRALVORIAAlgemeen.SetControlsAlgemeen and SetTabAlgemeen, which receive a running top value,
' iStartTop, that this code resets for each group and reads back after calls to decide spacing.
' Global flags such as gbComplex, gsLAVSExportFlag, gsFlagSMARTKoppeling and gsProjectNEN2991,
' together with keys read from Opstarten.IniFileShowHideRapportage, choose between alternative
' layouts.
Partial Module ShowHide

    ''' <summary>
    ''' Mode picks how much is done. "CONDITIONAL" re-runs the OGEnummer and OpdrachtgeverEmail
    ''' pairs at their current tops and returns at once. "ONLYBRON" skips the whole first block and
    ''' lays out only the Bron pages. Any other value, including the default empty string, does
    ''' everything. The comparisons are exact and case-sensitive, so "onlybron" in lower case is
    ''' treated like the default. Besides the form's controls, the method writes some INI keys and
    ''' the module variables gsBronHoeveelheidInvoertechniekGebruikt and giRuimteAfbeeldingTop.
    ''' </summary>
    Public Sub SetControls(Optional ByVal Mode As String = "")

        ' i holds a saved copy of iStartTop taken just before a call. The code either restores
        ' iStartTop from it, so several controls share one row, or compares against it to learn
        ' whether the call moved the running top.
        Dim i As Integer
        ' iStartTop is the running vertical position, in pixels, for the group being laid out.
        ' Each group restarts it (at 10, 45, 70, 150 or 185), and calls that receive it can move
        ' it down. iStartTopSmart is a second snapshot, used only around DoelVanHetOnderzoek.
        Dim iStartTop As Integer, iStartTopSmart As Integer
        ' iStartColor is the background colour for fields driven by
        ' lsBackcolorVerplichtRapportage. It is computed twice with the same parsing rules: once
        ' in the full layout and once in the per-address Bron layout.
        Dim iStartColor As Color

        ' dictData passes extra context to the OGEnummer and OpdrachtgeverEmail calls under the
        ' key "opdrachtgever". Dictionary.Add throws ArgumentException on a duplicate key, so the
        ' key must be added only once per call. The CONDITIONAL branch adds it and then exits
        ' before the full layout's own Add is reached.
        Dim dictData As New Dictionary(Of String, String)
        ' Every control reference goes through this form instance, so Opstarten.frmInspectie must
        ' already exist when this runs. If it is Nothing, the first member access throws
        ' NullReferenceException.
        Dim frm As Rapportage = Opstarten.frmInspectie

        ' With ONLYBRON the first branch is empty, so execution falls straight through to the Bron
        ' tab layout that follows the large If block.
        If Mode = "ONLYBRON" Then
            ' Alleen de brongegevens instellen
        Else

            ' CONDITIONAL re-applies show/hide for the two fields that receive the current
            ' Algemeen.gsOpdrachtgever, without touching any tab or other field.
            If Mode = "CONDITIONAL" Then
                Dim iTop As Short
                dictData.Add("opdrachtgever", Algemeen.gsOpdrachtgever)

                ' The top passed in is each label's own current Top, not a running position. The
                ' field is re-evaluated where it already sits, and nothing below it moves.
                iTop = frm.lblOGEnummer.Top
                Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OGEnummer", "0", iTop, frm.lblOGEnummer, frm.txtOGEnummer, Nothing, Nothing, Nothing, Nothing, dictData)
                iTop = frm.lblOpdrachtgeverEmail.Top
                Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverEmail", "0", iTop, frm.lblOpdrachtgeverEmail, frm.txtOpdrachtgeverEmail, Nothing, Nothing, Nothing, Nothing, dictData)

                ' This exit also skips the Bron section, unlike ONLYBRON, which runs only that
                ' section.
                Exit Sub
            End If

            ' A new layout: the fields that an earlier form laid out go.
            gsRALVORIAAlgemeen.loVeldenShowHide.Clear()

            ' Tab pages are set up before any field is placed. Each SetTabAlgemeen call passes a
            ' setting name, a value string, the TabControl and the page belonging to it.
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("UitsluitingenBeperkingenProject", "1", frm.TabConclusie, frm.tabpageUitsluitingenEnBeperkingen)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("BijlagenSituatieschetsen", "1", frm.tabBijlagen, frm.tabpageSituatieschets)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("BijlagenKadastraleKaarten", "1", frm.tabBijlagen, frm.tabpageKadastraleKaarten)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("BijlagenAnalysecertificaten", "1", frm.tabBijlagen, frm.tabpageAnalyseresultatenBijlage)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("BijlagenSMART", "1", frm.tabBijlagen, frm.tabpageSmartdocumenten)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("BijlagenDigitaleInformatiedragers", "1", frm.tabBijlagen, frm.tabpageDigInformatiedragers)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("BijlagenValidatieMetingen", "1", frm.tabBijlagen, frm.tabpageValidatiemetingen)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("Veldwerk", "1", frm.tabVeldwerk, frm.tabpageVeldwerk)

            ' Veldwerk tonen/verbergen
            Dim strValue As String = Opstarten.IniFileShowHideRapportage.GetString(
                "ShowTab",
                "Veldwerk",
                "1")
            ' The ShowTab/Veldwerk value is converted with CBool. "1" or "True" give True, "0" or
            ' "False" give False, and any other non-zero number also gives True. Text that is
            ' neither numeric nor a boolean literal makes CBool throw InvalidCastException, which
            ' is not caught here.
            If CBool(strValue) = True Then
                ' Nodes.Find with searchAllChildren set to True looks for the key "N8" anywhere in
                ' treeProject. When the Veldwerk tab is shown and that node is missing,
                ' FillTreeview rebuilds the tree.
                Dim arListNodes As TreeNode() = frm.treeProject.Nodes.Find("N8", True)
                If arListNodes.Length = 0 Then
                    frm.FillTreeview()
                End If
            Else
                Dim arListNodes As TreeNode() = frm.treeProject.Nodes.Find("N8", True)
                If arListNodes.Length > 0 Then
                End If
            End If

            ' With gsFlagMileStones set to "1", the milestone page goes through SetTabAlgemeen
            ' like the other tabs. Any other value removes tabpageExportMilestones from its
            ' TabControl outright.
            If gsFlagMileStones = "1" Then
                Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("Mijlpalen", "0", frm.tabInlezenInventarisatieGegevens, frm.tabpageExportMilestones)
            Else
                ' Any exception from Remove is swallowed, so a page that cannot be removed does
                ' not stop the rest of the layout.
                Try
                    frm.tabInlezenInventarisatieGegevens.TabPages.Remove(frm.tabpageExportMilestones)
                Catch ex As Exception
                End Try
            End If

            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("LAVSExport", "1", frm.tabInlezenInventarisatieGegevens, frm.tabpageLAVSKoppeling)

            ' The two Deskresearch pages are configured on tabProjectgegevens before the
            ' Deskresearch list is used below as the anchor for SamenvattingVooronderzoek.
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("DeskresearchBronnen", "1", frm.tabProjectgegevens, frm.tabpageDeskresearchBronnen)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("DeskresearchGebruik", "1", frm.tabProjectgegevens, frm.tabpageGebruik)

            ' All location address controls are first made visible, then hidden again for a
            ' complex project. Each call therefore ends in the state that matches the current
            ' gbComplex, whatever a previous call left behind.
            frm.lblStraatnaam.Visible = True
            frm.txtLocatieStreet.Visible = True
            frm.lblPostcodePlaats.Visible = True
            frm.txtLocatiePostcode.Visible = True
            frm.txtLocatiePlaats.Visible = True

            frm.lblNumber.Visible = True
            frm.txtNumber.Visible = True
            frm.lblNumberAddition.Visible = True
            frm.txtNumberAddition.Visible = True
            frm.lblNumberLetter.Visible = True
            frm.txtNumberLetter.Visible = True

            If gbComplex = True Then
                frm.lblStraatnaam.Visible = False
                frm.txtLocatieStreet.Visible = False
                frm.lblPostcodePlaats.Visible = False
                frm.txtLocatiePostcode.Visible = False
                frm.txtLocatiePlaats.Visible = False

                frm.lblNumber.Visible = False
                frm.txtNumber.Visible = False
                frm.lblNumberAddition.Visible = False
                frm.txtNumberAddition.Visible = False
                frm.lblNumberLetter.Visible = False
                frm.txtNumberLetter.Visible = False
            End If

            ' A setting of "geen", in any casing, turns this colouring off and leaves these
            ' controls' BackColor as it was. Otherwise a fixed default is set first and then
            ' replaced by the setting parsed as an integer ARGB value. If CInt or Color.FromArgb
            ' throws, the default remains.
            If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower <> "geen" Then
                iStartColor = Color.FromArgb(-10281)
                Try
                    iStartColor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
                Catch ex As Exception
                End Try
                ' The exact string "16777215" is mapped to Color.White instead of keeping the
                ' colour Color.FromArgb produced for it.
                If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage = "16777215" Then
                    iStartColor = Color.White
                End If

                ' The colour is applied to the nine controls below whether or not they are visible
                ' at this moment, so hidden complex or location fields already carry it when they
                ' are shown later.
                frm.txtLocatieStreet.BackColor = iStartColor
                frm.txtNumber.BackColor = iStartColor
                frm.txtLocatiePlaats.BackColor = iStartColor
                frm.txtOpdrachtgeverNaam.BackColor = iStartColor
                frm.cmbTypeRapportage.BackColor = iStartColor
                frm.pnlAsbestVermoedBevestigd.BackColor = iStartColor
                frm.txtComplexName.BackColor = iStartColor
                frm.txtComplexAddressDescription.BackColor = iStartColor
                frm.txtComplexPlace.BackColor = iStartColor
            End If

            ' Calls that leave the top argument empty do not pass iStartTop, so they cannot change
            ' the running position; here that applies to the Projectfase toolbar combo.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Projectfase", "1", , Nothing, frm.tstrpCmbFase, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' Complex projects get a stacked layout on tabpageComplex. The start is just below
            ' txtComplexName: a label at 10 and a textbox height of 20 give 10 + 20 + 7 = 37. From
            ' there the code alternates SetControlsAlgemeen calls with rows placed by hand.
            If gbComplex Then
                iStartTop = frm.lblComplexAddressDescription.Top + frm.txtComplexAddressDescription.Height + 7
                iStartTop = frm.lblComplexName.Top + frm.txtComplexName.Height + 7

                gsRALVORIAAlgemeen.SetControlsAlgemeen(
                    "Show",
                    "ComplexComplexCode",
                    "1",
                    iStartTop,
                    frm.lblComplexCode1, frm.txtComplexCode1, Nothing, Nothing, Nothing, Nothing, Nothing)
                ' Labels sit at iStartTop and their textboxes 2 pixels higher, a pattern used
                ' throughout this method. After each row the top advances by the textbox height
                ' plus 7. For example, a row at 60 with a 20-pixel textbox puts the next row at
                ' 87.
                frm.lblComplexAddressDescription.Top = iStartTop
                frm.txtComplexAddressDescription.Top = iStartTop - 2
                iStartTop = iStartTop + frm.txtComplexAddressDescription.Height + 7

                gsRALVORIAAlgemeen.SetControlsAlgemeen(
                    "Show",
                    "ComplexPostcode",
                    "1",
                    iStartTop,
                    frm.lblComplexZip, frm.txtComplexZip, Nothing, Nothing, Nothing, Nothing, Nothing)
                frm.lblComplexPlace.Top = iStartTop
                frm.txtComplexPlace.Top = iStartTop - 2
                iStartTop = iStartTop + frm.txtComplexPlace.Height + 7

                gsRALVORIAAlgemeen.SetControlsAlgemeen(
                    "Show",
                    "ComplexDescription",
                    "1",
                    iStartTop,
                    frm.lblComplexDescription, frm.txtComplexDescription, frm.btnStandaardTekstenComplexDescription, Nothing, Nothing, Nothing, Nothing)
                ' The address list starts 3 pixels below its heading label, minus its own 2-pixel
                ' raise. The edit button is aligned with the list's top.
                frm.lblComplexAddresses.Top = iStartTop
                iStartTop = iStartTop + frm.lblComplexAddresses.Height + 3
                frm.lstComplexAddresses.Top = iStartTop - 2
                frm.btnComplexAddressesEdit.Top = frm.lstComplexAddresses.Top
                ' The list stretches to 10 pixels above the bottom of tabpageComplex. With a page
                ' height of 500 and a list top of 300, the height becomes 500 − 300 − 10 = 190.
                frm.lstComplexAddresses.Height = frm.tabpageComplex.Height() - frm.lstComplexAddresses.Top - 10
            End If

            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("GerichtOp", "0", frm.tabAlgemeensub, frm.tabpageAlgemeenGerichtop)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("GegevensFactuur", "0", frm.tabProjectgegevens, frm.tabpageFactuur)
            Opstarten.gsRALVORIAAlgemeen.SetTabAlgemeen("GegevensOverig", "0", frm.tabProjectgegevens, frm.TabPageOverige)

            ' The four Volledigheid option buttons share one setting key, and only the first call
            ' carries the label. Two of the buttons are then hidden and re-shown according to
            ' their own INI keys. Those later assignments override whatever visibility
            ' SetControlsAlgemeen gave them.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OnderzoekVolledigOnvolledig", "1", , frm.lblVolledigheid, frm.optVolledigheidVolledig, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OnderzoekVolledigOnvolledig", "1", , Nothing, frm.optVolledigheidOnvolledig, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OnderzoekVolledigOnvolledig", "1", , Nothing, frm.optVolledigheidAanvullingOp, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OnderzoekVolledigOnvolledig", "1", , Nothing, frm.optVolledigheidOnvolledigNietToegankelijkeRuimtes, Nothing, Nothing, Nothing, Nothing, Nothing)
            frm.optVolledigheidAanvullingOp.Visible = False
            ' Only the exact string "1" makes the extra option visible; any other stored value
            ' leaves it hidden.
            Dim strOptionValue As String = Opstarten.IniFileShowHideRapportage.GetString("ShowVolledigheidOptieAanvullend", "Show", "0")
            If strOptionValue = "1" Then
                frm.optVolledigheidAanvullingOp.Visible = True
            End If
            frm.optVolledigheidOnvolledigNietToegankelijkeRuimtes.Visible = False
            strOptionValue = Opstarten.IniFileShowHideRapportage.GetString("ShowVolledigheidOptieOnvolledigNietToegankelijkeRuimtes", "Show", "0")
            If strOptionValue = "1" Then
                frm.optVolledigheidOnvolledigNietToegankelijkeRuimtes.Visible = True
            End If

            ' The GUID/QR and Eindrapport controls are hidden first. With gsFlagQRDownload set to
            ' "1", they are stacked from top 185, each row advancing by its button height plus 3.
            ' With 23-pixel buttons, the GUID row lands at 185, the Eindrapport row at 211, and
            ' iStartTop ends at 237 for the fields below.
            iStartTop = 185
            frm.lblGUIDLabel.Visible = False
            frm.lblGUID.Visible = False
            frm.btnGUIDPrintQRSticker.Visible = False
            frm.lblEindrapport.Visible = False
            frm.lblGUID.BackColor = Color.Transparent
            frm.txtEindrapport.Visible = False
            frm.btnEindrapportSelecteer.Visible = False
            frm.btnEindrapportUpload.Visible = False

            If gsFlagQRDownload = "1" Then
                frm.lblGUIDLabel.Top = iStartTop
                frm.lblGUID.Top = iStartTop
                frm.btnGUIDPrintQRSticker.Top = iStartTop
                iStartTop = iStartTop + frm.btnGUIDPrintQRSticker.Height() + 3
                frm.lblEindrapport.Top = iStartTop
                frm.txtEindrapport.Top = iStartTop - 2
                frm.btnEindrapportSelecteer.Top = iStartTop - 2
                frm.btnEindrapportUpload.Top = iStartTop - 2
                iStartTop = iStartTop + frm.btnEindrapportUpload.Height() + 3
                frm.lblGUIDLabel.Visible = True
                frm.lblGUID.Visible = True
                frm.btnGUIDPrintQRSticker.Visible = True
                frm.lblEindrapport.Visible = True
                frm.txtEindrapport.Visible = True
                frm.btnEindrapportSelecteer.Visible = True
                frm.btnEindrapportUpload.Visible = True

            End If


            ' If the ProjectInspectieDatum call left iStartTop unchanged, the read-only date label
            ' was not placed. The editable textbox is then tried under its own key at the same
            ' position. If the first call did advance the top, the editable variant is not
            ' considered.
            i = iStartTop
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectInspectieDatum", "1", iStartTop, frm.lblInspectieDatum0, frm.lblInspectieDatum, Nothing, Nothing, Nothing, Nothing, Nothing)
            If iStartTop = i Then
                Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectInspectieDatumEditable", "0", iStartTop, frm.lblInspectieDatum0, frm.txtInspectieDatum, Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
            ' From here on, each call receives iStartTop and the rows follow one another. The code
            ' treats an unchanged top as meaning the row took no space, as in the date fallback
            ' above.
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectUitgevoerdDoor", "1", iStartTop, frm.lblInspectieUitgevoerdDoor0, frm.txtInspectieUitgevoerdDoor, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "KorteOmschrijvingProject", "1", iStartTop, frm.lblKorteOmschrijvingProject, frm.txtKorteOmschrijvingProject, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Ordernummer", "1", iStartTop, frm.lblOrdernummer, frm.txtOrdernummer, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' In the full layout the key is added here. The same dictionary is passed again to
            ' OpdrachtgeverEmail further down.
            dictData.Add("opdrachtgever", Algemeen.gsOpdrachtgever)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OGEnummer", "0", iStartTop, frm.lblOGEnummer, frm.txtOGEnummer, Nothing, Nothing, Nothing, Nothing, dictData)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "StartDatum", "1", iStartTop, frm.lblSTARTDATE, frm.STARTDATETXT, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportDatum", "1", iStartTop, frm.lblREPDATE, frm.REPDATETXT, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportTweedeLezer", "0", iStartTop, frm.lblTweedeLezer, frm.cmbTweedeLezer, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportAutorisatie", "1", iStartTop, frm.lblAutorisatie, frm.txtAutorisatie, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportVervaldatum", "1", iStartTop, frm.lblVervaldatumRapport, frm.txtVervaldatumRapport, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportVersienummer", "1", iStartTop, frm.lblRapportVersienummer, frm.txtRapportVersienummer, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportStatus", "1", iStartTop, frm.lblRapportStatus, frm.cmbRapportStatus, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RapportReferentienummer", "0", iStartTop, frm.lblRapportReferentienummer, frm.txtRapportReferentienummer, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' Restarts at 10 for the Omvang, Doel and Aanleiding fields, which are positioned
            ' independently of the project fields above.
            iStartTop = 10

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OmvangOnderzoek", "1", iStartTop, frm.lblOmvang, frm.lstOmvang, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OmvangOnderzoekNamelijk", "0", iStartTop, frm.lblOmvangNamelijk, frm.txtOmvangNamelijk, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OmvangOnderzoekToelichting", "1", iStartTop, frm.lblOmvangToelichting, frm.txtOmvangToelichting, frm.btnStandaardTekstenOmvangToelichting, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OmvangOnderzoekKort", "0", iStartTop, frm.lblOmvangKort, frm.txtOmvangKort, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RisicoBeoordeling", "1", iStartTop, frm.lblRisicoBeoordeling, frm.cmbRisicobeoordeling, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Onderwerp", "1", iStartTop, frm.lblOnderwerkInventarisatie, frm.cmbOnderwerp, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OnderwerpOpmerking", "1", iStartTop, frm.lblOpmerkingOnderwerp, frm.txtOnderwerpOpmerking, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GeschiktVoorDoelen", "1", iStartTop, frm.lblGeschiktVoorDoel, frm.lstDoelRapport, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DoelRapportToelichting", "1", iStartTop, frm.lblDoelRapportToelichting, frm.txtDoelRapportToelichting, frm.btnStandaardTekstenDoelRapportToelichting, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtOmschrijving", "1", iStartTop, frm.lblOpdrachtOmschrijving, frm.txtOpdrachtomschrijving, frm.btnStandaardTekstenOmschrijvingOpdracht, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtDestructiefWerkToegestaan", "0", iStartTop, frm.lblOpdrachtDestructiefWerkToegestaan, frm.pnlOpdrachtDestructiefWerkToegestaan, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Aanleiding", "1", iStartTop, frm.lblAanleiding, frm.cmbAanleiding, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' iStartTopSmart records the top before the DoelVanHetOnderzoek label pair. If that
            ' call advanced the top, the list is pulled up 7 pixels to sit under its label. For
            ' example, 200 becomes 230 after the label, and the list then starts at 223. If the
            ' label was not placed, there is no pull-up.
            iStartTopSmart = iStartTop

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DoelVanHetOnderzoek", "0", iStartTop, frm.lblDoelvanhetOnderzoek, frm.txtDoelvanhetOnderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)

            If iStartTop <> iStartTopSmart Then
                iStartTop = iStartTop - 7
            End If

            ' The second call uses the same key for the list alone, without a label, so label and
            ' list follow the same setting.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DoelVanHetOnderzoek", "0", iStartTop, Nothing, frm.lstDoelvanhetOnderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OverigeInformatie", "1", iStartTop, frm.lblProjectOmschrijving, frm.PROJOMSCHTXT, Nothing, Nothing, Nothing, Nothing, Nothing)


            ' New group starting at 10: the GerichtOp and NietGerichtOp lists. Each passes its add
            ' button to SetControlsAlgemeen, while its delete button is shown and placed by hand.
            iStartTop = 10

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GerichtOp", "1", iStartTop, frm.lblOverzichtItems, frm.lstOverzichtItems, frm.cmdOverzichtitemsAdd, Nothing, Nothing, Nothing, Nothing)
            frm.cmdOverzichtitemsDel.Visible = False
            ' The delete button is shown only when the GerichtOp Show key is "1". It is placed 50
            ' pixels above the running top left after the list, so a top of 260 puts it at 210.
            strValue = Opstarten.IniFileShowHideRapportage.GetString("GerichtOp", "Show", "1")
            If strValue = "1" Then
                frm.cmdOverzichtitemsDel.Visible = True
                frm.cmdOverzichtitemsDel.Top = iStartTop - 50
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "NietGerichtOp", "1", iStartTop, frm.lblOverzichtItemsNiet, frm.lstOverzichtItemsNiet, frm.cmdOverzichtitemsNietAdd, Nothing, Nothing, Nothing, Nothing)
            frm.cmdOverzichtitemsNietDel.Visible = False
            strValue = Opstarten.IniFileShowHideRapportage.GetString("NietGerichtOp", "Show", "1")
            If strValue = "1" Then
                frm.cmdOverzichtitemsNietDel.Visible = True
                frm.cmdOverzichtitemsNietDel.Top = iStartTop - 50
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FotoProject", "1", , Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)


            ' The LAVS coupling page is laid out only when gsLAVSExportFlag is "1", starting at
            ' 10. The OpnemenInComplex row is hidden first. For non-complex projects only, it is
            ' placed at the running top, and the top then advances by the checkbox height plus 7.
            If gsLAVSExportFlag = "1" Then

                iStartTop = 10

                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LAVSProjectcode", "1", iStartTop, frm.lblLAVSProjectnummer, frm.txtLAVSProjectnummer, Nothing, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LAVSOpdrachtnummer", "1", iStartTop, frm.lblLAVSZaaknummer, frm.txtLAVSZaaknummerProject, Nothing, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LAVSActiveringscode", "0", iStartTop, frm.lblLAVSActiveringscode, frm.txtLAVSActiveringscode, Nothing, Nothing, Nothing, Nothing, Nothing)

                frm.lblLAVSOpnemenInComplex.Visible = False
                frm.chkLAVSOpnemenInComplex.Visible = False
                If gbComplex = False Then
                    frm.lblLAVSOpnemenInComplex.Top = iStartTop
                    frm.chkLAVSOpnemenInComplex.Top = frm.lblLAVSOpnemenInComplex.Top
                    iStartTop = iStartTop + frm.chkLAVSOpnemenInComplex.Height + 7
                    frm.lblLAVSOpnemenInComplex.Visible = True
                    frm.chkLAVSOpnemenInComplex.Visible = True
                End If

                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LAVSEindrapport", "YY1", iStartTop, frm.lblLAVSRapportdocument, frm.txtLAVSRapportdocument, frm.btnLAVSSelectRapport, frm.btnLAVSToonRapport, Nothing, Nothing, Nothing)

                ' The status pair and the communication heading each take one row (height plus 7).
                ' Then come the list and its three buttons. Verwijder sits 2 pixels below the list
                ' top, and Status and Bekijken each sit 5 pixels below the previous button. A list
                ' top of 200 with 25-pixel buttons gives 202, 232 and 262.
                frm.lblLAVSStatusWaarde.Top = iStartTop
                frm.lblLAVSStatus.Top = frm.lblLAVSStatusWaarde.Top
                iStartTop = iStartTop + frm.lblLAVSStatus.Height + 7

                frm.lblLAVSCommunicatie.Top = iStartTop
                iStartTop = iStartTop + frm.lblLAVSCommunicatie.Height + 7

                frm.lstLAVSCommunicatie.Top = iStartTop
                frm.btnLAVSCommunicatieVerwijder.Top = iStartTop + 2
                frm.btnLAVSCommunicatieStatus.Top = frm.btnLAVSCommunicatieVerwijder.Top + frm.btnLAVSCommunicatieVerwijder.Height + 5
                frm.btnLAVSCommunicatieBekijken.Top = frm.btnLAVSCommunicatieStatus.Top + frm.btnLAVSCommunicatieStatus.Height + 5
                ' The communication list fills tabpageLAVSKoppeling down to 10 pixels above its
                ' bottom edge.
                frm.lstLAVSCommunicatie.Height = frm.tabpageLAVSKoppeling.Height() - frm.lstLAVSCommunicatie.Top - 10
            End If

            ' These two client address rows get no top, so they keep their existing positions and
            ' do not move the running top.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverAdres", "1", , frm.lblOpdrachtgeverAdres, frm.txtOpdrachtgeverAdres, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverPostcodePlaats", "1", , frm.lblOpdrachtgeverPostcodePlaats, frm.txtOpdrachtgeverPlaats, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' Contact person title, initials and surname share one row. iStartTop is reset to 150,
            ' saved in i, before each call, so only the last call's advance carries over to the
            ' telephone row.
            iStartTop = 150
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverContactpersoon", "1", iStartTop, frm.lblOpdrachtgeverContactpersoon, frm.txtOpdrachtgeverContactpersoonTitel, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverContactpersoon", "1", iStartTop, Nothing, frm.txtOpdrachtgeverContactpersoonVoorletters, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverContactpersoon", "1", iStartTop, Nothing, frm.txtOpdrachtgeverContactpersoonAchternaam, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' Opdrachtgever
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverTelefoon", "1", iStartTop, frm.lblOpdrachtgeverTelefoon, frm.txtOpdrachtgeverTelefoon, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverEmail", "1", iStartTop, frm.lblOpdrachtgeverEmail, frm.txtOpdrachtgeverEmail, Nothing, Nothing, Nothing, Nothing, dictData)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpdrachtgeverKlantnummer", "1", iStartTop, frm.lblOpdrachtgeverKlantnummer, frm.txtOpdrachtgeverKlantnummer, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' Eigenaar
            frm.lblEigenaarKop.Top = iStartTop
            ' The Eigenaar heading line sits 12 pixels below its label, and the first field row
            ' starts 35 below the heading. The KIS button is raised 10 pixels above the name row.
            frm.lineEigenaarKop.Top = iStartTop + 12
            iStartTop = iStartTop + 35
            frm.lblEigenaarNaam.Top = iStartTop
            frm.txtEigenaarNaam.Top = iStartTop - 2
            frm.btnKISEigenaar.Top = iStartTop - 10

            ' The Eigenaar name, address and postcode rows are positioned by hand, and their calls
            ' get no top. The running top therefore advances by textbox height plus 8 whether or
            ' not a row ends up hidden. From a heading at 150 with 20-pixel textboxes: name 185,
            ' address 213, postcode 241, telephone 269.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EigenaarNaam", "1", , frm.lblEigenaarNaam, frm.txtEigenaarNaam, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = iStartTop + frm.txtEigenaarNaam.Height + 8

            frm.lblEigenaarAdres.Top = iStartTop
            frm.txtEigenaarAdres.Top = iStartTop - 2

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EigenaarAdres", "1", , frm.lblEigenaarAdres, frm.txtEigenaarAdres, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = iStartTop + frm.txtEigenaarAdres.Height + 8

            frm.lblEigenaarPostcodePlaats.Top = iStartTop
            frm.txtEigenaarPostcode.Top = iStartTop - 2
            frm.txtEigenaarPlaats.Top = iStartTop - 2

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EigenaarPostcodePlaats", "1", , frm.lblEigenaarPostcodePlaats, frm.txtEigenaarPostcode, Nothing, Nothing, Nothing, Nothing, Nothing)
            ' Postcode and place share the row placed above. The second call has no label, so both
            ' textboxes follow the same setting.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EigenaarPostcodePlaats", "1", , Nothing, frm.txtEigenaarPlaats, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = iStartTop + frm.txtEigenaarPostcode.Height + 8
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EigenaarTelefoon", "1", iStartTop, frm.lblEigenaarTelefoon, frm.txtEigenaarTelefoon, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EigenaarEmail", "1", iStartTop, frm.lblEigenaarEmail, frm.txtEigenaarEmail, Nothing, Nothing, Nothing, Nothing, Nothing)


            iStartTop = 470
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LocatiePostcode", "1", , frm.lblPostcodePlaats, frm.txtLocatiePostcode, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = 80
            ' Complex projects hide the street, number and postcode rows, so Gemeentenaam starts
            ' at 10. Otherwise those three rows are placed by hand, each 9 pixels below the
            ' previous textbox's bottom. Street at 10 puts its textbox at 8; with 20-pixel
            ' textboxes the number row lands at 37, the postcode row at 64, and Gemeentenaam at
            ' 91.
            If gbComplex = True Then
                iStartTop = 10
            Else
                iStartTop = 10

                frm.lblStraatnaam.Top = iStartTop
                frm.txtLocatieStreet.Top = iStartTop - 2

                iStartTop = frm.txtLocatieStreet.Top + frm.txtLocatieStreet.Height + 9
                frm.lblNumber.Top = iStartTop
                frm.txtNumber.Top = iStartTop - 2
                frm.lblNumberLetter.Top = iStartTop
                frm.txtNumberLetter.Top = iStartTop - 2
                frm.lblNumberAddition.Top = iStartTop
                frm.txtNumberAddition.Top = iStartTop - 2

                iStartTop = frm.txtNumber.Top + frm.txtNumber.Height + 9

                frm.lblPostcodePlaats.Top = iStartTop
                frm.txtLocatiePostcode.Top = iStartTop - 2
                frm.txtLocatiePlaats.Top = iStartTop - 2
                iStartTop = frm.txtLocatiePlaats.Top + frm.txtLocatiePlaats.Height + 9
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Gemeentenaam", "1", iStartTop, frm.lblGemeentenaam, frm.txtGemeente, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Complexcode", "0", iStartTop, frm.lblComplexcode, frm.txtComplexcode, Nothing, Nothing, Nothing, Nothing, Nothing)


            ' The coordinate labels and boxes are placed from the same saved top, so they share
            ' one row. Only the third call's advance carries on to KadastraleGegevens.
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Coordinaten", "0", iStartTop, frm.lblCoord1, frm.txtCoordX, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Coordinaten", "0", iStartTop, frm.lblCoord2, frm.txtCoordX, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Coordinaten", "0", iStartTop, frm.lblCoord3, frm.txtCoordY, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "KadastraleGegevens", "0", iStartTop, frm.lblKadastraleGegevens, frm.txtKadastraleGegevens, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OppervlakteLocatie", "0", iStartTop, frm.lblOppervlakteLocatie, frm.txtOppervlakteLocatie, frm.lblOppervlakteLocatie2, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OppervlakteBebouwd", "0", iStartTop, frm.lblOppervlakteBebouwd, frm.txtOppervlakteBebouwd, frm.lblOppervlakteBebouwd2, Nothing, Nothing, Nothing, Nothing)

            ' Telephone and email share one row and one label; the top is restored between the
            ' calls.
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "TelefoonEmailLocatie", "1", iStartTop, frm.lblLocatieTelefoon, frm.txtLocatieTelefoon, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "TelefoonEmailLocatie", "1", iStartTop, frm.lblLocatieTelefoon, frm.txtLocatieEmail, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LocatieInGebruik", "1", iStartTop, frm.lblInGebruik, frm.pnlInGebruik, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GebruikersLocatie", "0", iStartTop, frm.lblGebruikers, frm.txtGebruikers, Nothing, Nothing, Nothing, Nothing, Nothing)
            ' The Gebruikers address controls start hidden, and only NEN2991 projects pass them to
            ' SetControlsAlgemeen. Plaats and Postcode are placed from the same saved top, so they
            ' share the row below the address row.
            frm.lblGebruikersAdres.Visible = False
            frm.lblGebruikersPlaats.Visible = False
            frm.txtGebruikersAdres.Visible = False
            frm.txtGebruikersPostcode.Visible = False
            frm.txtGebruikersPlaats.Visible = False
            If gsProjectNEN2991 = "1" Then
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GebruikersLocatieAdres", "1", iStartTop, frm.lblGebruikersAdres, frm.txtGebruikersAdres, Nothing, Nothing, Nothing, Nothing, Nothing)
                i = iStartTop
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GebruikersLocatieAdres", "1", iStartTop, frm.lblGebruikersPlaats, frm.txtGebruikersPlaats, Nothing, Nothing, Nothing, Nothing, Nothing)
                iStartTop = i
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GebruikersLocatieAdres", "1", iStartTop, frm.lblGebruikersPlaats, frm.txtGebruikersPostcode, Nothing, Nothing, Nothing, Nothing, Nothing)
                ' txtGebruikersPostcode is set to white after the call, overriding any colour the
                ' call gave it.
                frm.txtGebruikersPostcode.BackColor = Color.White
            End If

            ' The Bouwwerk checkboxes come in rows of three that share one top. After each row,
            ' the top as advanced by the last call is pulled up 11 pixels. From 300 with a
            ' 30-pixel advance per row, the rows land at 300, 319 and 338.
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, frm.lblBouwwerk, frm.chkBouwwerkUtiliteit, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.chkBouwwerkWoningen, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.chkBouwwerkAgrarischeGeb, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = iStartTop - 11
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.chkBouwwerkFlats, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.chkBouwwerkKantoor, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.chkBouwwerkSchool, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = iStartTop - 11
            i = iStartTop
            ' The Overige checkbox is passed with its textbox as an extra control. The textbox is
            ' then passed again on its own from the same saved top, so both sit on that row.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.chkBouwwerkOverige, frm.txtBouwwerkOverige, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwwerk", "1", iStartTop, Nothing, frm.txtBouwwerkOverige, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RecenteSanering", "1", iStartTop, frm.lblRecentesanering, frm.pnlRecentesanering, Nothing, Nothing, Nothing, Nothing, Nothing)
            ' When RecenteSanering's Show key is "1", its textbox is pulled up 8 pixels toward the
            ' panel above. Otherwise the top is left as the panel call returned it.
            strValue = Opstarten.IniFileShowHideRapportage.GetString(
                "RecenteSanering",
                "Show",
                "1")
            If strValue = "1" Then
                iStartTop = iStartTop - 8
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RecenteSanering", "1", iStartTop, Nothing, frm.txtRecenteSanering, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoek", "1", iStartTop, frm.lblEerderUitgevoerdOnderzoek, frm.lstEerderUitgevoerdOnderzoek, frm.btnEerderUitgevoerdOnderzoek, Nothing, Nothing, Nothing, Nothing)

            frm.lblEerderUitgevoerdOnderzoekSamenvatting.Visible = False
            frm.txtEerderUitgevoerdOnderzoekSamenvatting.Visible = False
            frm.btnStandaardTekstenEerderUitgevoerdOnderzoekSamenvatting.Visible = False
            ' The summary of earlier research is hidden first and offered only for NEN2991
            ' projects, directly below the research list.
            If gsProjectNEN2991 = "1" Then
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekSamenvatting", "1", iStartTop, frm.lblEerderUitgevoerdOnderzoekSamenvatting, frm.txtEerderUitgevoerdOnderzoekSamenvatting, frm.btnStandaardTekstenEerderUitgevoerdOnderzoekSamenvatting, Nothing, Nothing, Nothing, Nothing)
            End If

            strValue = Opstarten.IniFileShowHideRapportage.GetString(
                "SamenvattingVooronderzoek",
                "Show",
                "1")
            If strValue <> "0" Then
            End If

            ' SamenvattingVooronderzoek is anchored below lstDeskresearchbron instead of following
            ' the running top. A list top of 120 and a height of 200 give 120 + 200 + 7 = 327.
            iStartTop = frm.lstDeskresearchbron.Top + frm.lstDeskresearchbron.Height + 7
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "SamenvattingVooronderzoek", "1", iStartTop, frm.lblSamenvattingVooronderzoek, frm.txtSamenvattingVooronderzoek, frm.btnStandaardTekstenSamenvattingVooronderzoek, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "VooronderzoekVoldoet", "1", iStartTop, frm.lblVooronderzoekVoldoet, frm.pnlVooronderzoekVoldoet, Nothing, Nothing, Nothing, Nothing, Nothing)
            ' The explanation row is anchored 7 pixels below the panel's actual bottom, so it
            ' follows the panel's Top and Height as the previous call left them.
            iStartTop = frm.pnlVooronderzoekVoldoet.Top + frm.pnlVooronderzoekVoldoet.Height + 7
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "VooronderzoekVoldoet", "1", iStartTop, frm.lblVooronderzoekVoldoetToel, frm.txtVooronderzoekVoldoetToel, frm.btnStandaardTekstenVooronderzoekVoldoetToel, Nothing, Nothing, Nothing, Nothing)

            iStartTop = 10

            ' NEN2991 projects use the keys ActiviteitOpLocatie, OmgevingsOmstandigheden and
            ' Gebruikssituatie for the three text fields that other projects configure under
            ' LocatieOmschrijving, MogelijkAanwezigeToepassingen and ProjectFunctie. The order
            ' also differs: otherwise MogelijkAanwezigeToepassingen is placed first.
            If gsProjectNEN2991 = "1" Then
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ActiviteitOpLocatie", "1", iStartTop, frm.lblLocatieOmschrijving, frm.txtLocatieOmschrijving, frm.btnStandaardTekstenLocatieomschrijving, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OmgevingsOmstandigheden", "1", iStartTop, frm.lblMogelijkAanwezigeToepassingen, frm.txtMogelijkAanwezigeToepassingen, frm.btnStandaardTekstenMogelijkAanwezigeToepassingen, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Gebruikssituatie", "1", iStartTop, frm.lblProjectFunctie, frm.txtProjectFunctie, Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "MogelijkAanwezigeToepassingen", "0", iStartTop, frm.lblMogelijkAanwezigeToepassingen, frm.txtMogelijkAanwezigeToepassingen, frm.btnStandaardTekstenMogelijkAanwezigeToepassingen)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "LocatieOmschrijving", "1", iStartTop, frm.lblLocatieOmschrijving, frm.txtLocatieOmschrijving, frm.btnStandaardTekstenLocatieomschrijving)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectFunctie", "0", iStartTop, frm.lblProjectFunctie, frm.txtProjectFunctie, Nothing, Nothing)
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwjaar", "0", iStartTop, frm.lblBouwjaar, frm.txtBouwjaar, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwlagen", "0", iStartTop, frm.lblBouwlagen, frm.txtBouwlagen, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectTechnischeRuimte", "0", iStartTop, frm.lblProjectTechnischeRuimte, frm.cmbProjectTechnischeRuimte, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectKelder", "0", iStartTop, frm.lblProjectKelder, frm.cmbProjectKelder, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectZolder", "0", iStartTop, frm.lblZolder, frm.cmbProjectZolder, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Bouwgeschiedenis", "1", iStartTop, frm.lblBouwgeschiedenis, frm.txtBouwgeschiedenis, frm.btnStandaardTekstenBouwgeschiedenis, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ToekomstigGebruik", "0", iStartTop, frm.lblToekomstigGebruik, frm.txtToekomstigGebruik, frm.btnStandaardTekstenToekomstiggebruik, Nothing, Nothing, Nothing, Nothing)

            ' The parties group and, further on, the Factuur group each restart at 45.
            iStartTop = 45
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DirectieVoerder", "1", iStartTop, frm.lblDirectievoerder, frm.txtDirectievoerder, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectBegeleiding", "1", iStartTop, frm.lblProjectbegeleiding, frm.txtProjectbegeleiding, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Asbestverwijderingsbedrijf", "1", iStartTop, frm.lblAsbestverwijderingsbedrijf, frm.txtAsbestverwijderingsbedrijf, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "Vrijgavelabo", "1", iStartTop, frm.lblVrijgavelabo, frm.txtVrijgavelabo, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AsbestinventarisatieDerdepartij", "1", iStartTop, frm.lblAsbestinventarisatieDerdepartij, frm.txtAsbestinventarisatieDerdepartij, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AsbestinventarisatieDerdepartijAscertCode", "1", iStartTop, frm.lblAsbestinventarisatieDerdepartijAscertcode, frm.txtAsbestinventarisatieDerdepartijAscertcode, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = 45

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurNaam", "YY1", iStartTop, frm.lblFactuurNaam, frm.txtFactuurNaam, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurAdres", "YY1", iStartTop, frm.lblFactuurAdres, frm.txtFactuurAdres, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurPostcodePlaats", "YY1", iStartTop, frm.lblFactuurPostcodePlaats, frm.txtFactuurPostcodePlaats, Nothing, Nothing, Nothing, Nothing, Nothing)
            ' Factuur contact surname, initials and title share one row, restored from i between
            ' calls.
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurContactpersoon", "1", iStartTop, frm.lblFactuurContactpersoon, frm.txtFactuurContactpersoonAchternaam, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurContactpersoon", "1", iStartTop, Nothing, frm.txtFactuurContactpersoonVoorletters, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurContactpersoon", "1", iStartTop, Nothing, frm.txtFactuurContactpersoonTitel, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = iStartTop + 10
            frm.lblFactuurKop2.Top = iStartTop
            frm.lblLijnFactuurFactuur.Top = iStartTop + 11
            iStartTop = iStartTop + 35

            ' When gsFactuunummerGenerated is "*", the button that adds an invoice number is
            ' disabled. This method does not re-enable it.
            If gsFactuunummerGenerated = "*" Then
                frm.btnAddFactuurnummer.Enabled = False
            End If

            frm.btnAddFactuurnummer.Top = iStartTop - 12
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurNummer", "1", iStartTop, frm.lblFactuurNummer, frm.txtFactuurNummer, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurDebiteurnummer", "1", iStartTop, frm.lblFactuurDebiteurnummer, frm.txtFactuurDebiteurnummer, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurReferentie", "0", iStartTop, frm.lblFactuurReferentie, frm.txtFactuurReferentie, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurVervaldatum", "0", iStartTop, frm.lblFactuurVervaldatum, frm.dtpFactuurVervaldatum, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurPrijzen", "YY1", iStartTop, frm.lblFactuurPrijzen, frm.lstFactuurPrijzen, frm.btnFactuurPrijzenAdd, Nothing, Nothing, Nothing, Nothing)
            ' The delete and calculate buttons follow the add button in 38-pixel steps, wherever
            ' SetControlsAlgemeen left it. An add button at 400 puts them at 438 and 476.
            frm.btnFactuurPrijzenDelete.Top = frm.btnFactuurPrijzenAdd.Top + 38
            frm.btnFactuurPrijzenCalculate.Top = frm.btnFactuurPrijzenDelete.Top + 38
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurTotaalPrijsExcl", "YY1", iStartTop, frm.lblFactuurTotaalPrijsExcl, frm.txtFactuurTotaalPrijsExcl, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurBTW", "YY1", iStartTop, frm.lblFactuurBTW, frm.txtFactuurBTW, frm.chkBTWVerlegd, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurInclBTW", "YY1", iStartTop, frm.lblFactuurInclBTW, frm.txtFactuurTotaalPrijsIncl, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = 10
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "TechnischVerantwoordelijke", "1", iStartTop, frm.lblTechVerantwoordelijke1, frm.cmbTechVerantwoordelijke1, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ConformWerkplan", "1", iStartTop, frm.lblWerkplanVoldoet, frm.pnlWerkplanVoldoet, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ConformWerkplan", "1", iStartTop, frm.lblWerkplanVoldoetToel, frm.txtWerkplanVoldoetToel, frm.btnStandaardTekstenWerkplanVoldoetToel, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "VeiligheidsmiddelenVoldoet", "1", iStartTop, frm.lblArboMiddelenVoldoen, frm.pnlArboMiddelenVoldoen, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "VeiligheidsmiddelenVoldoet", "1", iStartTop, frm.lblArboMiddelenVoldoenToel, frm.txtArboMiddelenVoldoenToel, frm.btnStandaardTekstenArboMiddelenVoldoenToel, Nothing, Nothing, Nothing, Nothing)

            ' Keeps at least a 1-pixel gap below lblArboMiddelenVoldoen. With that label at 200
            ' and 20 pixels tall, any Toel label top below 221 is moved to 221.
            If frm.lblArboMiddelenVoldoenToel.Top < frm.lblArboMiddelenVoldoen.Top + frm.lblArboMiddelenVoldoen.Height + 1 Then
                frm.lblArboMiddelenVoldoenToel.Top = frm.lblArboMiddelenVoldoen.Top + frm.lblArboMiddelenVoldoen.Height + 1
            End If
            gsRALVORIAAlgemeen.SetTabAlgemeen("Conclusies1", "1", frm.tabConclusiesSub, frm.tabpageConclusies1)

            iStartTop = 10
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "StandaardConclusiesKeuzelijst", "0", iStartTop, frm.lblStandaardConclusies, frm.lstConclLoc, frm.btnHelpConclusieStandaard, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "StandaardConclusiesTekstueel", "1", iStartTop, frm.lblAanvullendeConlcusiesEnAanbevelingen, frm.txtConclLoc, frm.btnStandaardtekstenConclusieAanvullend, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ConclusieSamenvatting", "0", iStartTop, frm.lblConclusionSummary, frm.txtConclusionSummary, frm.btnStandaardtekstenConclusionSummary, Nothing, Nothing, Nothing, Nothing)

            ' Panel and explanation pairs below share one rule. If the panel row moved the top,
            ' the explanation row is pulled up 7 pixels toward it. If the panel took no space,
            ' nothing is pulled up, so a hidden panel does not make the explanation overlap the
            ' row above.
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AanvullendOnderzoek", "0", iStartTop, frm.lblAanvullendOnderzoek, frm.pnlAanvullendOnderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)

            If i <> iStartTop Then
                iStartTop = iStartTop - 7
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AanvullendOnderzoek", "0", iStartTop, frm.lblAanvullendOnderzoek2, frm.txtAanvullendOnderzoek, frm.btnStandaardtekstenAanvullendOnderzoek, Nothing, Nothing, Nothing, Nothing)

            i = iStartTop
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AdviesTypeBonderzoek", "1", iStartTop, frm.lblAdviesTypeBOnderzoek, frm.pnlAdviesTypeBOnderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)

            If i <> iStartTop Then
                iStartTop = iStartTop - 7
            End If

            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AdviesTypeBonderzoek", "1", iStartTop, frm.lblAdviesTypeBOnderzoek2, frm.txtToelBonderzoek, frm.btnStandaardtekstenBReden, Nothing, Nothing, Nothing, Nothing)

            i = iStartTop
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AdviesType0onderzoek", "1", iStartTop, frm.lblAdviesType0Onderzoek, frm.pnlAdviesType0Onderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)
            If i <> iStartTop Then
                iStartTop = iStartTop - 7
            End If
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AdviesType0onderzoek", "1", iStartTop, frm.lblAdviesType0Onderzoek2, frm.txtRed0Onderzoek, frm.btnStandaardteksten0Reden, Nothing, Nothing, Nothing, Nothing)

            i = iStartTop
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DestructiefWerkUitgevoerd", "0", iStartTop, frm.lblDestructiefWerkUitgevoerd, frm.pnlDestructiefWerkUitgevoerd, Nothing, Nothing, Nothing, Nothing, Nothing)
            If i <> iStartTop Then
                iStartTop = iStartTop - 7
            End If
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DestructiefWerkUitgevoerd", "0", iStartTop, frm.lblDestructiefWerkUitgevoerd1, frm.txtDestructiefWerkUitgevoerd, frm.btnStandaardtekstenDestructiefWerkUitgevoerdAlgemeen, Nothing, Nothing, Nothing, Nothing)
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ProjectspecifiekeBeperkingen", "1", iStartTop, frm.lblBeperkingen, frm.txtBeperkingen, frm.btnStandaardTekstenBeperkingen, Nothing, Nothing, Nothing, Nothing)
            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AfwijkingenEnOnregelmatigheden", "1", iStartTop, frm.lblAfwOnregelm, frm.txtAfwOnregelm, frm.btnStandaardtekstenAfwijkingenenBijzonderheden, Nothing, Nothing, Nothing, Nothing)

            Opstarten.gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "MotivatieOnvolledigOnderzoek", "1", iStartTop, frm.lblMotOnvol, frm.txtMotOnvol, frm.btnStandaardtekstenMotiveringOnvolledig, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetTabAlgemeen("Conclusies2", "0", frm.tabConclusiesSub, frm.TabpageConclusies2)

            ' Conclusies2 starts a fresh group at 10, using the same 7-pixel pull-up for its panel
            ' and explanation pairs.
            iStartTop = 10

            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AanvullendLuchtonderzoek", "1", iStartTop, frm.lblAanvullendLuchtonderzoek, frm.pnlAanvullendLuchtonderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)

            If i <> iStartTop Then
                iStartTop = iStartTop - 7
            End If

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AanvullendLuchtonderzoek", "1", iStartTop, frm.lblAanvullendLuchtonderzoek2, frm.txtAanvullendLuchtonderzoek, frm.btnStandaardtekstenAanvullendLuchtonderzoek, Nothing, Nothing, Nothing, Nothing)

            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GevaarlijkeSituaties", "1", iStartTop, frm.lblGevaarlijkeSituaties, frm.pnlGevaarlijkeSituaties, Nothing, Nothing, Nothing, Nothing, Nothing)

            If i <> iStartTop Then
                iStartTop = iStartTop - 7
            End If
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "GevaarlijkeSituaties", "1", iStartTop, frm.lblGevaarlijkeSituaties2, frm.txtGevaarlijkeSituaties, frm.btnStandaardtekstenGevaarlijkeSituaties, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AdviesKorteTermijn", "1", iStartTop, frm.lblAdviesKorteTermijn, frm.txtAdviesKorteTermijn, frm.btnStandaardtekstenAdviesKorteTermijn, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AdviesLangeTermijn", "1", iStartTop, frm.lblAdviesLangereTermijn, frm.txtAdviesLangereTermijn, frm.btnStandaardtekstenAdviesLangereTermijn, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ToplaagInspectie", "0", iStartTop, frm.lblToplaagInspectie, frm.pnlToplaagInspectie, Nothing, Nothing, Nothing, Nothing, Nothing)

            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "KeramischWol", "0", iStartTop, frm.lblKeramischWol, frm.txtKeramischWol, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' The Ruimte fields start at 45.
            iStartTop = 45
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteOmschrijving", "1", iStartTop, frm.lblRuimteOmschrijving, frm.txtRuimteOmschrijving, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteDatumUitvoering", "0", iStartTop, frm.lblRuimteDatumUitvoering, frm.txtRuimteDatumUitvoering, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteUitvoerendInspecteur", "0", iStartTop, frm.lblRuimteUitvoerendInspecteur, frm.cmbRuimteUitvoerendInspecteur, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteBarcode", "0", iStartTop, frm.lblRuimteBarcode, frm.txtRuimteBarcode, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteAfmetingen", "1", iStartTop, frm.lblRuimteAfmetingen, frm.txtRuimteAfmetingen, Nothing, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteVerdieping", "0", iStartTop, frm.lblRuimteVerdieping, frm.cmbRuimteVerdieping, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' The minimum-sample labels are for NEN2991 only and are controlled by the
            ' RuimteMinimumAantalMonsters key. Any value other than "1" is written back as "0".
            ' After a NEN2991 run, the key holds either "1" or "0".
            frm.lblRuimteMinimumMonsters.Visible = False
            frm.lblRuimteMinimumMonstersLucht.Visible = False
            frm.lblRuimteMinimumMonstersKleef.Visible = False
            If gsProjectNEN2991 = "1" Then
                If Opstarten.IniFileShowHideRapportage.GetString("RuimteMinimumAantalMonsters", "Show", "0") = "1" Then
                    Opstarten.IniFileShowHideRapportage.WriteString("RuimteMinimumAantalMonsters", "Show", "1")
                    frm.lblRuimteMinimumMonsters.Top = iStartTop
                    frm.lblRuimteMinimumMonstersLucht.Top = iStartTop
                    frm.lblRuimteMinimumMonstersKleef.Top = iStartTop
                    frm.lblRuimteMinimumMonsters.Visible = True
                    frm.lblRuimteMinimumMonstersLucht.Visible = True
                    frm.lblRuimteMinimumMonstersKleef.Visible = True
                    iStartTop = iStartTop + frm.lblRuimteMinimumMonstersLucht.Height + 7
                Else
                    Opstarten.IniFileShowHideRapportage.WriteString("RuimteMinimumAantalMonsters", "Show", "0")
                End If
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteVisueleWaarnemingen", "1", iStartTop, frm.lblRuimteVisueleWaarnemingen, frm.txtRuimteVisueleWaarnemingen, frm.btnStandaardtekstenRuimteVisueleWaarnemingen, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteVisueleWaarnemingenPotentieelRisico", "1", iStartTop, frm.lblRuimteVisueleWaarnemingenPotRisico, frm.pnlRuimteVisueleWaarnemingenPotRisico, Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                ' Without NEN2991, the visual-observation rows are hidden and not passed to
                ' SetControlsAlgemeen, so they take no vertical space.
                frm.lblRuimteVisueleWaarnemingen.Visible = False
                frm.txtRuimteVisueleWaarnemingen.Visible = False
                frm.btnStandaardtekstenRuimteVisueleWaarnemingen.Visible = False
                frm.lblRuimteVisueleWaarnemingenPotRisico.Visible = False
                frm.pnlRuimteVisueleWaarnemingenPotRisico.Visible = False
            End If
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteConclusiesStandaard", "0", iStartTop, frm.lblRuimteConclusieStandaard, frm.txtRuimteConclusieStandaard, frm.btnHelpRuimteConclusieStandaard, Nothing, Nothing, Nothing, Nothing)
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteConclusiesTekst", "0", iStartTop, frm.lblRuimteConclusieTekst, frm.txtRuimteConclusieTekst, frm.btnStandaardtekstenRuimteConclusie, Nothing, Nothing, Nothing, Nothing)

            ' RuimteFotoAfbeelding is called with the top restored afterwards, so the photo area
            ' pushes nothing down. When its Show key is "1", the label takes the running top, the
            ' flow panel sits 25 pixels below it, and giRuimteAfbeeldingTop keeps the label top.
            ' Otherwise the label, panel and both photo buttons are hidden.
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "RuimteFotoAfbeelding", "0", iStartTop, frm.lblRuimteAfbeelding, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i

            If Opstarten.IniFileShowHideRapportage.GetString(
                        "RuimteFotoAfbeelding",
                        "Show",
                        "0") = "1" Then
                frm.lblRuimteAfbeelding.Top = iStartTop
                frm.flowpanelRuimte.Top = iStartTop + 25
                giRuimteAfbeeldingTop = frm.lblRuimteAfbeelding.Top
            Else
                frm.lblRuimteAfbeelding.Visible = False
                frm.flowpanelRuimte.Visible = False
                frm.btnRuimteMaakFoto.Visible = False
                frm.btnRuimteSelectFoto.Visible = False
            End If

        End If

        ' This Bron part runs for every Mode except CONDITIONAL.
        gsRALVORIAAlgemeen.SetTabAlgemeen("BronnenConclusie1", "1", frm.tabBronnenSub, frm.tabpageBronConclusie1)
        ' In a scrolled AutoScroll container, a control's Top is measured from the visible area.
        ' Resetting the scroll to the origin first makes the fixed tops below land at their
        ' intended places.
        frm.tabpageBronConclusie1.AutoScrollPosition = New System.Drawing.Point(0, 0)

        iStartTop = 70

        ' Bron
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronOmschrijving", "XX1", iStartTop, frm.lblBronOmschrijving, frm.txtBronOmschrijving, Nothing, Nothing, Nothing, Nothing, Nothing)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "XXX", "1", iStartTop, frm.lblAsbestVermoedBevestigd, frm.pnlAsbestVermoedBevestigd, Nothing, Nothing, Nothing, Nothing, Nothing)
        ' Adds a 10-pixel gap after the asbestos panel row before the LAVS export choice.
        iStartTop = iStartTop + 10

        If gbMakeDataDump Then
            ToDump("Instellen optOpnemenLAVSExportJa/optOpnemenLAVSExportNee B gsLAVSExportFlag=" & gsLAVSExportFlag.ToString)
        End If
        ' With LAVS export off, the choice is hidden and forced to Ja. gbNietReageren is set to
        ' True around the Checked change and then restored to its earlier value, not to False, so
        ' an outer caller that had already set it keeps it set.
        If gsLAVSExportFlag = "0" Then
            Dim bNietReageren As Boolean = gbNietReageren
            gbNietReageren = True
            frm.lblOpnemenLAVSExport.Visible = False
            frm.pnlOpnemenLAVSExport.Visible = False
            frm.optOpnemenLAVSExportJa.Checked = True
            gbNietReageren = bNietReageren
        Else
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronOpnemenLAVSExport", "1", iStartTop, frm.lblOpnemenLAVSExport, frm.pnlOpnemenLAVSExport, Nothing, Nothing, Nothing, Nothing, Nothing)
        End If
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronAsbestOnvoorzien", "0", iStartTop, frm.lblOnvoorzien, frm.pnlOnvoorzien, Nothing, Nothing, Nothing, Nothing, Nothing)

        ' Same pull-up rule as the conclusion panels, with 5 pixels: the checkbox moves up only if
        ' the label pair actually advanced the top.
        i = iStartTop
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronMeerIndirectAsbestVermoed", "1", iStartTop, frm.lblMeerIndirectAsbestVermoed0, frm.lblMeerIndirectAsbestVermoed, Nothing, Nothing, Nothing, Nothing, Nothing)

        If i <> iStartTop Then
            iStartTop = iStartTop - 5
        End If

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronMeerIndirectAsbestVermoed", "1", iStartTop, Nothing, frm.chkTypeBAdviesAanvullendOnderzoek, Nothing, Nothing, Nothing, Nothing, Nothing)

        i = iStartTop
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronInspecteerbaar", "1", iStartTop, frm.lblBronInspecteerbaar0, frm.lblBronInspecteerbaar, Nothing, Nothing, Nothing, Nothing, Nothing)

        If i <> iStartTop Then
            iStartTop = iStartTop - 5
        End If

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronInspecteerbaar", "1", iStartTop, Nothing, frm.chkBronInspecteerbaarAdviesTypeA, Nothing, Nothing, Nothing, Nothing, Nothing)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BeschrijvingObject", "1", iStartTop, frm.lblBeschrijving, frm.txtBeschrijving, frm.btnStandaardtekstenBronBeschrijvingObject, Nothing, Nothing, Nothing, Nothing)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "OpmerkingObject", "1", iStartTop, frm.lblOpmerkingen, frm.txtOpmerkingen, frm.btnStandaardtekstenBronOpmerking, Nothing, Nothing, Nothing, Nothing)

        ' The second Bron page is reset to the scroll origin and restarts at 70, for the same
        ' reason as the first page.
        gsRALVORIAAlgemeen.SetTabAlgemeen("BronnenConclusie2", "1", frm.tabBronnenSub, frm.tabpageBronConclusie2)
        frm.tabpageBronConclusie2.AutoScrollPosition = New System.Drawing.Point(0, 0)

        iStartTop = 70

        ' Complex projects skip the quantity rows when they do not use basis sources, or when they
        ' do but one address is being shown (gsShowBronForAddress is not empty). Those rows are
        ' handled by the per-address layout further down.
        If gbComplex = True And (gbComplexBasisBronnen <> "1" Or (gbComplexBasisBronnen = "1" And gsShowBronForAddress <> "")) Then
            ' Geen, want de basis gegevens bevatten bron gegevens
        Else
            ' The quantity rows are shown only for input technique "2" or "3". After layout the
            ' global is set to "3", so a "2" becomes "3" for later code.
            If gsBronHoeveelheidInvoertechniekGebruikt = "3" Or gsBronHoeveelheidInvoertechniekGebruikt = "2" Then

                ' In VB, And binds tighter than AndAlso, so this reads as gbComplex AndAlso (the
                ' three remaining conditions). The XX1 codes are used on a complex project's basis
                ' sources when VerplichtOokVeldenBasisBron is not "1"; otherwise the YY1 codes are
                ' used.
                If gbComplex = True _
                AndAlso gbComplexBasisBronnen = "1" _
                And gsShowBronForAddress = "" _
                And gsRALVORIAAlgemeen.VerplichtOokVeldenBasisBron <> "1" Then
                    ' Aantal, Hoeveelheid, Eenheid and the method pair share one row, each call
                    ' starting from the saved i. Afterwards the top is reset to i and every
                    ' control of the row is placed by hand, so the row does not depend on how far
                    ' any call moved the top. The row then costs txtBronHoevNumAantal.Height plus
                    ' 7.
                    i = iStartTop
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "XX1", iStartTop, Nothing, frm.txtBronHoevNumAantal, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "XX1", iStartTop, Nothing, frm.txtBronHoevNumHoeveelheid, frm.lblBronHoevOudeWaarde, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "XX1", iStartTop, Nothing, frm.cmbBronHoevNumEenheid, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaalMeetmethode", "XX1", iStartTop, frm.lblBronHoeveelheidMethode, frm.cmbBronHoeveelheidMethode, Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    i = iStartTop
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "YY1", iStartTop, Nothing, frm.txtBronHoevNumAantal, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "YY1", iStartTop, Nothing, frm.txtBronHoevNumHoeveelheid, frm.lblBronHoevOudeWaarde, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "YY1", iStartTop, Nothing, frm.cmbBronHoevNumEenheid, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaalMeetmethode", "1", iStartTop, frm.lblBronHoeveelheidMethode, frm.cmbBronHoeveelheidMethode, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If

                iStartTop = i

                frm.lblBronHoev.Top = iStartTop
                frm.txtBronHoevNumAantal.Top = iStartTop - 2
                frm.lblBronHoev1.Top = iStartTop
                frm.txtBronHoevNumHoeveelheid.Top = iStartTop - 2
                frm.cmbBronHoevNumEenheid.Top = iStartTop - 2
                frm.lblBronHoevOudeWaarde.Top = iStartTop

                gsBronHoeveelheidInvoertechniekGebruikt = "3"
                frm.cmbBronHoeveelheidMethode.Top = iStartTop - 2
                frm.lblBronHoeveelheidMethode.Top = iStartTop

                iStartTop = iStartTop + frm.txtBronHoevNumAantal.Height + 7
            Else
                ' Any other input technique hides every quantity and method control, and the
                ' running top stays where it was.
                frm.lblBronHoev.Visible = False
                frm.txtBronHoevNumAantal.Visible = False
                frm.lblBronHoev1.Visible = False
                frm.txtBronHoevNumHoeveelheid.Visible = False
                frm.cmbBronHoevNumEenheid.Visible = False
                frm.lblBronHoevOudeWaarde.Visible = False
                frm.cmbBronHoeveelheidMethode.Visible = False
                frm.lblBronHoeveelheidMethode.Visible = False

            End If
        End If

        ' With LAVS export or the SMART coupling on, BronTypeAsbest is passed the code "ZZ"
        ' instead of "1".
        If (gsLAVSExportFlag = "1" Or gsFlagSMARTKoppeling = "1") Then
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronTypeAsbest", "ZZ", iStartTop, frm.lblBronTypeAsbest, frm.cmbBronTypeAsbest, Nothing, Nothing, Nothing, Nothing, Nothing)
        Else
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronTypeAsbest", "1", iStartTop, frm.lblBronTypeAsbest, frm.cmbBronTypeAsbest, Nothing, Nothing, Nothing, Nothing, Nothing)
        End If

        ' The Bereikbaarheid and Bevestiging rows use the same skip and XX1/YY1 split as the
        ' quantity rows.
        If gbComplex = True And (gbComplexBasisBronnen <> "1" Or (gbComplexBasisBronnen = "1" And gsShowBronForAddress <> "")) Then
            ' Geen, want de basis gegevens bevatten bron gegevens
        Else
            If gbComplex = True _
            AndAlso gbComplexBasisBronnen = "1" _
            And gsShowBronForAddress = "" _
            And gsRALVORIAAlgemeen.VerplichtOokVeldenBasisBron <> "1" Then

                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronBereikbaarheid", "XX1", iStartTop, frm.lblBronBereikbaarheid, frm.cmbBronBereikbaarheid, Nothing, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronBevestiging", "XX1", iStartTop, frm.lblBronBevestiging, frm.cmbBronBevestiging, Nothing, Nothing, Nothing, Nothing, Nothing)

            Else
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronBereikbaarheid", "1", iStartTop, frm.lblBronBereikbaarheid, frm.cmbBronBereikbaarheid, Nothing, Nothing, Nothing, Nothing, Nothing)
                ' With LAVS export on, BronBevestiging is passed YY1 instead of 1.
                ' BronConditieOppervlakte gets the same swap below.
                If gsLAVSExportFlag = "1" Then
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronBevestiging", "YY1", iStartTop, frm.lblBronBevestiging, frm.cmbBronBevestiging, Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronBevestiging", "1", iStartTop, frm.lblBronBevestiging, frm.cmbBronBevestiging, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            End If
        End If

        ' Unlike the quantity block, this skip also requires gsExtraVeldenPerAdres to be "1". For
        ' a complex project with extra per-address fields off, the surface rows stay on this page.
        If gbComplex = True And gsExtraVeldenPerAdres = "1" And (gbComplexBasisBronnen <> "1" Or (gbComplexBasisBronnen = "1" And gsShowBronForAddress <> "")) Then
            ' Geen, want de basis gegevens bevatten bron gegevens
        Else
            If gbComplex = True _
            AndAlso gbComplexBasisBronnen = "1" _
            And gsShowBronForAddress = "" _
            And gsRALVORIAAlgemeen.VerplichtOokVeldenBasisBron <> "1" Then

                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronOppervlakteStructuur", "XX1", iStartTop, frm.lblBronOppervlakteStructuur, frm.cmbBronOppervlakteStructuur, Nothing, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronConditieOppervlakte", "XX1", iStartTop, frm.lblBronConditieOppervlakte, frm.cmbBronConditieOppervlakte, Nothing, Nothing, Nothing, Nothing, Nothing)

            Else
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronOppervlakteStructuur", "1", iStartTop, frm.lblBronOppervlakteStructuur, frm.cmbBronOppervlakteStructuur, Nothing, Nothing, Nothing, Nothing, Nothing)
                If gsLAVSExportFlag = "1" Then
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronConditieOppervlakte", "YY1", iStartTop, frm.lblBronConditieOppervlakte, frm.cmbBronConditieOppervlakte, Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronConditieOppervlakte", "1", iStartTop, frm.lblBronConditieOppervlakte, frm.cmbBronConditieOppervlakte, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            End If
        End If

        If (gsLAVSExportFlag = "1" Or gsFlagSMARTKoppeling = "1") Then
            ' Per adres: bron hechtgebondenheid
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHechtgebondenheid", "YY1", iStartTop, frm.lblBronHechtgebondenheid, frm.pnlBronHechtgebondenheid, Nothing, Nothing, Nothing, Nothing, Nothing)
        Else
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHechtgebondenheid", "1", iStartTop, frm.lblBronHechtgebondenheid, frm.pnlBronHechtgebondenheid, Nothing, Nothing, Nothing, Nothing, Nothing)
        End If

        If gbComplex = True And gsExtraVeldenPerAdres = "1" And (gbComplexBasisBronnen <> "1" Or (gbComplexBasisBronnen = "1" And gsShowBronForAddress <> "")) Then
            ' Geen, want de basis gegevens bevatten bron gegevens
        Else
            If gbComplex = True _
            AndAlso gbComplexBasisBronnen = "1" _
            And gsShowBronForAddress = "" _
            And gsRALVORIAAlgemeen.VerplichtOokVeldenBasisBron <> "1" Then

                ' Complex basis sources without VerplichtOokVeldenBasisBron use the XZ1 code.
                ' Otherwise the SMART coupling decides between YY1 and 1.
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseBuitenBinnen", "XZ1", iStartTop, frm.lblRisicoBinnenBuiten, frm.pnlRisicoklasseBinnenBuitensanering, Nothing, Nothing, Nothing, Nothing, Nothing)

            Else
                If gsFlagSMARTKoppeling = "1" Then
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseBuitenBinnen", "YY1", iStartTop, frm.lblRisicoBinnenBuiten, frm.pnlRisicoklasseBinnenBuitensanering, Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseBuitenBinnen", "1", iStartTop, frm.lblRisicoBinnenBuiten, frm.pnlRisicoklasseBinnenBuitensanering, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            End If
        End If

        ' i records the top before VerwijderMethode. In the Else branch, the risk class fields
        ' restart from that same top and so occupy the rows of the VerwijderMethode pair. In the
        ' skip branch, the top stays where VerwijderMethode left it.
        i = iStartTop
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "VerwijderMethode", "YY1", iStartTop, frm.lblBronVerwijdermethode, frm.cmbBronVerwijdermethode, Nothing, Nothing, Nothing, Nothing, Nothing)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "VerwijderMethode2", "YY0", iStartTop, frm.lblBronVerwijdermethode2, frm.cmbBronVerwijdermethode2, Nothing, Nothing, Nothing, Nothing, Nothing)

        If gbComplex = True And gsExtraVeldenPerAdres = "1" And (gbComplexBasisBronnen <> "1" Or (gbComplexBasisBronnen = "1" And gsShowBronForAddress <> "")) Then
            ' Geen, want de basis gegevens bevatten bron gegevens
        Else
            iStartTop = i
            If gbComplex = True _
            AndAlso gbComplexBasisBronnen = "1" _
            And gsShowBronForAddress = "" _
            And gsRALVORIAAlgemeen.VerplichtOokVeldenBasisBron <> "1" Then

                ' Per adres: bron risicoklasse
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasse", "XZ1", iStartTop, frm.lblBronRisicoklasse, frm.cmbBronRisicoklasse, Nothing, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasse2", "XZ0", iStartTop, frm.lblBronRisicoklasse2, frm.cmbBronRisicoklasse2, Nothing, Nothing, Nothing, Nothing, Nothing)

            Else
                ' Per adres: bron risicoklasse
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasse", "YY1", iStartTop, frm.lblBronRisicoklasse, frm.cmbBronRisicoklasse, Nothing, Nothing, Nothing, Nothing, Nothing)
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasse2", "YY0", iStartTop, frm.lblBronRisicoklasse2, frm.cmbBronRisicoklasse2, Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
            ' The SMART buttons are hidden first and shown only with the SMART coupling on and
            ' NEN2991 off. They are placed 5 pixels up, with GetPDF 5 pixels right of Bepalen:
            ' Left 100 and Width 120 give 225. The top then advances by the button height plus 7.
            frm.btnBronRisicoKlasseSmartBepalen.Visible = False
            frm.btnBronRisicoKlasseSmartGetPDF.Visible = False
            frm.tstrpBronRisicoKlasseSmartGetPDFAll.Visible = False
            If gsFlagSMARTKoppeling = "1" AndAlso gsProjectNEN2991 <> "1" Then
                iStartTop = iStartTop - 5
                frm.btnBronRisicoKlasseSmartBepalen.Top = iStartTop
                frm.btnBronRisicoKlasseSmartBepalen.Visible = True
                frm.btnBronRisicoKlasseSmartGetPDF.Top = frm.btnBronRisicoKlasseSmartBepalen.Top
                frm.btnBronRisicoKlasseSmartGetPDF.Left = frm.btnBronRisicoKlasseSmartBepalen.Left + frm.btnBronRisicoKlasseSmartBepalen.Width + 5
                frm.btnBronRisicoKlasseSmartGetPDF.Visible = True
                frm.tstrpBronRisicoKlasseSmartGetPDFAll.Visible = True
                iStartTop = iStartTop + frm.btnBronRisicoKlasseSmartBepalen.Height() + 7
            End If

            If gbComplex = True AndAlso gbComplexBasisBronnen = "1" And gsShowBronForAddress = "" And gsRALVORIAAlgemeen.VerplichtOokVeldenBasisBron <> "1" Then

                ' Per adres: bron risicoklasse toelichting
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseToelichting", "XZ1", iStartTop, frm.lblRisicoklasse1, frm.txtRisicoklasseToelichting, frm.btnStandaardtekstenBronRisicoklasseToelichting, Nothing, Nothing, Nothing, Nothing)

            Else
                ' Per adres: bron risicoklasse toelichting
                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseToelichting", "YY1", iStartTop, frm.lblRisicoklasse1, frm.txtRisicoklasseToelichting, frm.btnStandaardtekstenBronRisicoklasseToelichting, Nothing, Nothing, Nothing, Nothing)
            End If

            Opstarten.IniFileShowHideRapportage.WriteString("BronRisicobeoordelingBRL", "Show", "1")
            ' With gsFlagRisicobeoordelingBRL set to "1", the BRL panel and its label take a row
            ' of panel height plus 5, and lblRisicobeoordelingBRL stays hidden. Otherwise all
            ' three are hidden and take no space.
            If gsFlagRisicobeoordelingBRL = "1" Then
                frm.lblRisicobeoordelingBRLLabel.Top = iStartTop
                frm.pnlRisicobeoordeling.Top = iStartTop
                iStartTop = iStartTop + frm.pnlRisicobeoordeling.Height + 5
                frm.lblRisicobeoordelingBRLLabel.Visible = True
                frm.lblRisicobeoordelingBRL.Visible = False
                frm.pnlRisicobeoordeling.Visible = True
            Else
                frm.lblRisicobeoordelingBRLLabel.Visible = False
                frm.lblRisicobeoordelingBRL.Visible = False
                frm.pnlRisicobeoordeling.Visible = False
            End If

        End If

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "AanpakVervolgOnderzoek", "0", iStartTop, frm.lblAanpakVervolg, frm.cmbAanpakVervolg, Nothing, Nothing, Nothing, Nothing, Nothing)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "SaneringsUrgentie", "1", iStartTop, frm.lblSaneringsUrgentie, frm.cmbSaneringsurgentie, Nothing, Nothing, Nothing, Nothing, Nothing)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "SaneringsUrgentieToelichting", "1", iStartTop, frm.lblSaneringsUrgentieTekst, frm.txtSaneringsurgentieTekst, frm.btnStandaardtekstenBronSaneringsurgentieToelichting, Nothing, Nothing, Nothing, Nothing)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronVoorstelAfTeBakenenGebied", "0", iStartTop, frm.lblBronAfTeBakenenGebied, frm.txtBronAfTeBakenenGebied, frm.btnStandaardtekstenBronAfTeBakenenGebied, Nothing, Nothing, Nothing, Nothing)

        i = iStartTop
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronPotentieelRisicovol", "0", iStartTop, frm.lblPotentieelRisicovol, frm.pnlPotentieelRisicovol, Nothing, Nothing, Nothing, Nothing, Nothing)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronPotentieelRisicovol", "0", iStartTop, frm.lblPotentieelRisicovolMaatregelen, frm.lstPotentieelRisicovolMaatregelen, Nothing, Nothing, Nothing, Nothing, Nothing)

        ' Outside the complex cases that skip Bron data, the Bron photo area is evaluated from top
        ' 10. The running top is restored afterwards, so later placement is unaffected.
        If gbComplex = True And (gbComplexBasisBronnen <> "1" Or (gbComplexBasisBronnen = "1" And gsShowBronForAddress <> "")) Then
            ' Geen, want de basis gegevens bevatten bron gegevens
        Else
            ' Bron foto afbeelding
            iStartTop = 10
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronFotoAfbeelding", "YY1", iStartTop, frm.lblBronAfbeelding, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
        End If

        ' A complex project showing one address gets a fixed per-address layout in 30-pixel steps
        ' anchored at lblBronVerdieping. With Verdieping at 100, Destructief goes to 130,
        ' SoortAsbest to 190 (one 30-pixel slot is skipped), TechnInst to 220 and Bouwjaar to 250.
        If gbComplex = True And gsShowBronForAddress <> "" Then

            iStartTop = frm.lblBronVerdieping.Top
            iStartTop = iStartTop + 30
            frm.lblKenmDestructief.Top = iStartTop
            frm.txtDestructiefWerken.Top = iStartTop

            iStartTop = iStartTop + 30
            iStartTop = iStartTop + 30
            frm.lblKenmSoortAsb.Top = iStartTop
            frm.cmbBronSoortAsbest.Top = iStartTop

            iStartTop = iStartTop + 30
            frm.lblKenmTechnInst.Top = iStartTop
            frm.lblBronTechnischeInstallatie.Top = iStartTop

            iStartTop = iStartTop + 30
            frm.lblKenmBouwjaar.Top = iStartTop
            frm.lblBronBouwjaar.Top = iStartTop

            ' The quantity row is laid out at 70 exactly as in the non-address case. Here the
            ' input technique is set to "3" only when it was "-1", so other values are kept.
            iStartTop = 70
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "YY1", iStartTop, Nothing, frm.txtBronHoevNumAantal, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "YY1", iStartTop, Nothing, frm.txtBronHoevNumHoeveelheid, frm.lblBronHoevOudeWaarde, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaal", "YY1", iStartTop, Nothing, frm.cmbBronHoevNumEenheid, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronHoeveelheidMateriaalMeetmethode", "1", iStartTop, frm.lblBronHoeveelheidMethode, frm.cmbBronHoeveelheidMethode, Nothing, Nothing, Nothing, Nothing, Nothing)

            iStartTop = i

            frm.lblBronHoev.Top = iStartTop
            frm.txtBronHoevNumAantal.Top = iStartTop - 2
            frm.lblBronHoev1.Top = iStartTop
            frm.txtBronHoevNumHoeveelheid.Top = iStartTop - 2
            frm.cmbBronHoevNumEenheid.Top = iStartTop - 2
            frm.lblBronHoevOudeWaarde.Top = iStartTop
            frm.cmbBronHoeveelheidMethode.Top = iStartTop - 2
            frm.lblBronHoeveelheidMethode.Top = iStartTop
            If gsBronHoeveelheidInvoertechniekGebruikt = "-1" Then
                gsBronHoeveelheidInvoertechniekGebruikt = "3"
            End If

            ' Per adres: bron bereikbaarheid
            iStartTop = iStartTop + 30
            ' Bereikbaarheid and Bevestiging follow the quantity row in 30-pixel steps. From 70
            ' they land at 100 and 130, and the next free top is 160.
            frm.lblBronBereikbaarheid.Top = iStartTop
            frm.cmbBronBereikbaarheid.Top = iStartTop

            ' Per adres: bron bevestiging
            iStartTop = iStartTop + 30
            frm.lblBronBevestiging.Top = iStartTop
            frm.cmbBronBevestiging.Top = iStartTop

            iStartTop = iStartTop + 30

            ' In this branch the colour starts from SystemColors.Window. With "geen", a field
            ' marked by its VerplRap key simply keeps the normal window colour.
            iStartColor = System.Drawing.SystemColors.Window

            If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower <> "geen" Then

                iStartColor = Color.FromArgb(-10281)
                Try
                    iStartColor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
                Catch ex As Exception
                End Try
                If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage = "16777215" Then
                    iStartColor = Color.White
                End If
            End If

            ' Each combo is reset to the window colour before its VerplRap check, so a highlight
            ' from an earlier call is cleared when the key is no longer "1". Bevestiging and
            ' ConditieOppervlakte are also highlighted whenever LAVS export is on.
            frm.cmbBronBereikbaarheid.BackColor = System.Drawing.SystemColors.Window

            If Opstarten.IniFileShowHideRapportage.GetString(
                   "BronBereikbaarheid",
                   "VerplRap",
                   "0") = "1" Then
                frm.cmbBronBereikbaarheid.BackColor = iStartColor
            End If

            frm.cmbBronBevestiging.BackColor = System.Drawing.SystemColors.Window

            If Opstarten.IniFileShowHideRapportage.GetString(
                    "BronBevestiging",
                    "VerplRap",
                    "0") = "1" OrElse gsLAVSExportFlag = "1" Then
                frm.cmbBronBevestiging.BackColor = iStartColor
            End If

            ' The extra per-address fields continue the 30-pixel ladder: surface structure, then
            ' surface condition. After those come the BRL panel, the inside/outside risk panel and
            ' the risk class rows.
            If gsExtraVeldenPerAdres = "1" Then

                ' Per adres: bron oppervlakte structuur
                frm.lblBronOppervlakteStructuur.Top = iStartTop
                frm.cmbBronOppervlakteStructuur.Top = iStartTop

                iStartTop = iStartTop + 30
                ' Per adres: bron conditie oppervlakte
                frm.lblBronConditieOppervlakte.Top = iStartTop
                frm.cmbBronConditieOppervlakte.Top = iStartTop

                iStartTop = iStartTop + 30

                frm.cmbBronOppervlakteStructuur.BackColor = System.Drawing.SystemColors.Window
                If Opstarten.IniFileShowHideRapportage.GetString(
                        "BronOppervlakteStructuur",
                        "VerplRap",
                        "0") = "1" Then
                    frm.cmbBronOppervlakteStructuur.BackColor = iStartColor
                End If

                frm.cmbBronConditieOppervlakte.BackColor = System.Drawing.SystemColors.Window

                If Opstarten.IniFileShowHideRapportage.GetString(
                        "BronConditieOppervlakte",
                        "VerplRap",
                        "0") = "1" OrElse gsLAVSExportFlag = "1" Then
                    frm.cmbBronConditieOppervlakte.BackColor = iStartColor
                End If

                If gsFlagRisicobeoordelingBRL = "1" Then
                    frm.lblRisicobeoordelingBRLLabel.Top = iStartTop
                    frm.lblRisicobeoordelingBRL.Top = iStartTop
                    frm.pnlRisicobeoordeling.Top = iStartTop
                    iStartTop = iStartTop + frm.pnlRisicobeoordeling.Height + 5
                End If

                ' Per adres: bron risicoklasse binnen of buitensanering
                If gsFlagSMARTKoppeling = "1" Then
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseBuitenBinnen", "YY1", iStartTop, frm.lblRisicoBinnenBuiten, frm.pnlRisicoklasseBinnenBuitensanering, Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseBuitenBinnen", "YY1", iStartTop, frm.lblRisicoBinnenBuiten, frm.pnlRisicoklasseBinnenBuitensanering, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If


                ' Each risk row is followed by a 4-pixel pull-up, tightening the spacing left by
                ' the preceding call.
                iStartTop = iStartTop - 4

                If gsFlagSMARTKoppeling = "1" Then
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoKlasse", "YY1", iStartTop, frm.lblBronRisicoklasse, frm.cmbBronRisicoklasse, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = iStartTop - 4
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoKlasse2", "YY1", iStartTop, frm.lblBronRisicoklasse2, frm.cmbBronRisicoklasse2, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = iStartTop - 4
                Else
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoKlasse", "YY1", iStartTop, frm.lblBronRisicoklasse, frm.cmbBronRisicoklasse, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = iStartTop - 4
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoKlasse2", "YY1", iStartTop, frm.lblBronRisicoklasse2, frm.cmbBronRisicoklasse2, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = iStartTop - 4
                End If

                ' Bron risicoklasse SMART
                If (gsFlagSMARTKoppeling = "1" AndAlso gsProjectNEN2991 <> "1") Then
                    iStartTop = iStartTop - 5
                    frm.btnBronRisicoKlasseSmartBepalen.Top = iStartTop
                    frm.btnBronRisicoKlasseSmartBepalen.Visible = True
                    frm.btnBronRisicoKlasseSmartGetPDF.Top = frm.btnBronRisicoKlasseSmartBepalen.Top
                    frm.btnBronRisicoKlasseSmartGetPDF.Left = frm.btnBronRisicoKlasseSmartBepalen.Left + frm.btnBronRisicoKlasseSmartBepalen.Width + 5
                    frm.btnBronRisicoKlasseSmartGetPDF.Visible = True
                    frm.tstrpBronRisicoKlasseSmartGetPDFAll.Visible = True
                    iStartTop = iStartTop + frm.btnBronRisicoKlasseSmartBepalen.Height() + 7
                End If

                gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronRisicoklasseToelichting", "YY1", iStartTop, frm.lblRisicoklasse1, frm.txtRisicoklasseToelichting, frm.btnStandaardtekstenBronRisicoklasseToelichting, Nothing, Nothing, Nothing, Nothing)

            End If

            ' Per adres: bron uitvoering
            frm.lblBronUitvoering.Top = iStartTop
            frm.txtBronUitvoering.Top = iStartTop

            iStartTop = iStartTop + 30
            ' Per adres: bron uitvoerend inspecteur
            frm.lblBronUitvoerendInspecteur.Top = iStartTop
            frm.cmbBronUitvoerendInspecteur.Top = iStartTop

            iStartTop = iStartTop + 30
            ' Bron foto afbeelding
            i = iStartTop
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronFotoAfbeelding", "YY1", iStartTop, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            iStartTop = i
            frm.lblBronAfbeelding.Top = iStartTop
            frm.flowpanelBron.Top = iStartTop + 25
            frm.flowpanelBron.Height = 1
            ' Tab order is assigned in sequence starting at 20: the address label gets 20 and
            ' cmbBronBevestiging gets 35. With the extra fields, they run 36 to 46, SMART buttons
            ' take 47 and 48, and lblRisicoklasse1 follows at 49 (47 without SMART). Without the
            ' extra fields, lblBronUitvoering gets 36.
            Dim tabindex As Int32 = 19
            tabindex = tabindex + 1
            frm.lblBronPerAdresAdres.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronPerAdresAdres2.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronPerAdresBron.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronPerAdresBron2.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronHoev.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.txtBronHoevNumAantal.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronHoev1.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.txtBronHoevNumHoeveelheid.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.cmbBronHoevNumEenheid.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.cmbBronHoeveelheidMethode.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.cmbBronTypeAsbest.TabIndex = tabindex

            tabindex = tabindex + 1
            frm.lblBronTypeAsbest.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronBereikbaarheid.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.cmbBronBereikbaarheid.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronBevestiging.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.cmbBronBevestiging.TabIndex = tabindex

            If gsExtraVeldenPerAdres = "1" Then
                tabindex = tabindex + 1
                frm.lblBronOppervlakteStructuur.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.cmbBronOppervlakteStructuur.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.lblBronConditieOppervlakte.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.cmbBronConditieOppervlakte.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.pnlRisicoklasseBinnenBuitensanering.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.optRisicoBinnensanering.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.optRisicoBuitensanering.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.lblBronRisicoklasse.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.cmbBronRisicoklasse.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.lblBronRisicoklasse2.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.cmbBronRisicoklasse2.TabIndex = tabindex
                ' The SMART buttons take two tab positions only when the coupling is on, shifting
                ' every later index by 2.
                If gsFlagSMARTKoppeling = "1" Then
                    tabindex = tabindex + 1
                    frm.btnBronRisicoKlasseSmartBepalen.TabIndex = tabindex
                    tabindex = tabindex + 1
                    frm.btnBronRisicoKlasseSmartGetPDF.TabIndex = tabindex
                End If
                tabindex = tabindex + 1
                frm.lblRisicoklasse1.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.txtRisicoklasseToelichting.TabIndex = tabindex
                tabindex = tabindex + 1
                frm.btnStandaardtekstenBronRisicoklasseToelichting.TabIndex = tabindex
            End If
            tabindex = tabindex + 1
            frm.lblBronUitvoering.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.txtBronUitvoering.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronUitvoerendInspecteur.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.cmbBronUitvoerendInspecteur.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.lblBronAfbeelding.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.btnBronSelectFoto.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.btnBronMaakFoto.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.flowpanelBron.TabIndex = tabindex
            tabindex = tabindex + 1
            frm.btnBronSelectFoto.TabIndex = tabindex


            ' tabpageBronFoto is removed in per-address mode. The complex Else branch adds it back
            ' when it is missing, so the page's presence follows the current mode across repeated
            ' calls.
            frm.tabBronnenSub.TabPages.Remove(frm.tabpageBronFoto)

        Else
            ' This uses the same 30-pixel ladder as the per-address case, but Uitvoering and
            ' Inspecteur come first. Verdieping at 100 gives Uitvoering 130, Inspecteur 160,
            ' Destructief 190, SoortAsbest 250, TechnInst 280 and Bouwjaar 310.
            If gbComplex = True Then

                iStartTop = frm.lblBronVerdieping.Top
                iStartTop = iStartTop + 30
                frm.lblBronUitvoering.Top = iStartTop
                frm.txtBronUitvoering.Top = iStartTop

                iStartTop = iStartTop + 30
                ' Per adres: bron uitvoerend inspecteur
                frm.lblBronUitvoerendInspecteur.Top = iStartTop
                frm.cmbBronUitvoerendInspecteur.Top = iStartTop

                iStartTop = iStartTop + 30
                frm.lblKenmDestructief.Top = iStartTop
                frm.txtDestructiefWerken.Top = iStartTop

                iStartTop = iStartTop + 30
                iStartTop = iStartTop + 30
                frm.lblKenmSoortAsb.Top = iStartTop
                frm.cmbBronSoortAsbest.Top = iStartTop

                iStartTop = iStartTop + 30
                frm.lblKenmTechnInst.Top = iStartTop
                frm.lblBronTechnischeInstallatie.Top = iStartTop

                iStartTop = iStartTop + 30
                frm.lblKenmBouwjaar.Top = iStartTop
                frm.lblBronBouwjaar.Top = iStartTop


                ' Contains guards the Add, so the page is not added twice. Its photo controls are
                ' re-placed only when the page comes back.
                If Not frm.tabBronnenSub.TabPages.Contains(frm.tabpageBronFoto) Then

                    ' Bron foto afbeelding
                    iStartTop = 10
                    i = iStartTop
                    gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "BronFotoAfbeelding", "YY1", iStartTop, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    iStartTop = i
                    frm.lblBronAfbeelding.Top = iStartTop
                    frm.flowpanelBron.Top = iStartTop + 25
                    frm.flowpanelBron.Height = 1
                    frm.tabBronnenSub.TabPages.Add(frm.tabpageBronFoto)

                End If
            End If
        End If

        ' This clears only the local variable; the form stays referenced by
        ' Opstarten.frmInspectie.
        frm = Nothing

    End Sub

End Module

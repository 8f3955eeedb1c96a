' Lays out the subforms for earlier investigations, investigation results, digital data carriers,
' validation measurements and invoice lines, according to settings. Each routine first colours the
' mandatory fields, unless the configured colour is "geen". Each routine then walks a running top
' position, liNew, down the form. Every configurable label/control group is handed to
' gsRALVORIAAlgemeen.SetControlsAlgemeen together with liNew, a settings key and a default Show
' value. A few controls that are always shown are positioned by hand, with liNew advanced
' afterwards so later groups continue below them.
Partial Module ShowHide

    ''' <summary>
    ''' Mandatory fields here are the title and the report number.
    ''' </summary>
    Public Sub SetControlsEerderOnderzoek(ByRef lvForm As EerderUitgevoerdOnderzoek)

        Dim liNew As Integer
        Dim lcBackcolor As System.Drawing.Color

        ' The mandatory colour is applied unless the setting reads "geen", compared
        ' case-insensitively.
        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower() <> "geen" Then
            ' A fixed fallback colour is set first, so it stays in effect whenever the setting is
            ' not a valid integer.
            lcBackcolor = Color.FromArgb(-10281)
            On Error Resume Next
            ' CInt fails on a non-numeric setting, and Resume Next then skips the assignment,
            ' keeping the fallback; a numeric setting is read as a packed ARGB integer.
            lcBackcolor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
            ' Normal error handling is restored here, so that errors in the layout code below are
            ' no longer silently skipped.
            On Error GoTo 0
            lvForm.txtTitel.BackColor = lcBackcolor
            lvForm.txtEerderOnderzoekRapportnummer.BackColor = lcBackcolor
        End If

        ' This is the top of the first configurable row; each SetControlsAlgemeen call receives
        ' the current liNew in turn.
        liNew = 45

        'Eerder uitgevoerd onderzoek
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekDoor", "1", liNew, lvForm.lblEerderOnderzoek1, lvForm.txtEerderOnderzoekDoor)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekSCA", "1", liNew, lvForm.lblEerderOnderzoek2, lvForm.txtEerderOnderzoekSCA)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekDIA", "1", liNew, lvForm.lblEerderOnderzoek3, lvForm.txtEerderOnderzoekDIA)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekIDDIA", "1", liNew, lvForm.lblEerderOnderzoek4, lvForm.txtEerderOnderzoekIDDia)

        ' The report number row has no Show setting and is always placed at the current position;
        ' its textbox sits 2 above the label so their text lines up.
        lvForm.lblEerderOnderzoek5.Top = liNew
        lvForm.txtEerderOnderzoekRapportnummer.Top = liNew - 2
        ' This reserves the row's height, so the next group starts 35 below the report number.
        liNew += 35

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekVrijgave", "1", liNew, lvForm.lblEerderOnderzoek6, lvForm.txtEerderOnderzoekVrijgave)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekType", "0", liNew, lvForm.lblEerderOnderzoekType, lvForm.cmbEerderOnderzoekType)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekActualisatie", "0", liNew, lvForm.lblActualisatie, lvForm.chkActualisatie)
        ' The results list and its button are only governed by their own key when gsProjectNEN2991
        ' is "1".
        If gsProjectNEN2991 = "1" Then
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultaten", "1", liNew, lvForm.lblResultatenOnderzoek, lvForm.lstResultsInventory, lvForm.btnResultsInventory)
        Else
            ' Otherwise the same controls are passed with key "XX" and default "XX0" instead of
            ' the results key.
            gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "XX", "XX0", liNew, lvForm.lblResultatenOnderzoek, lvForm.lstResultsInventory, lvForm.btnResultsInventory)
        End If
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekToelichting", "1", liNew, lvForm.lblToelichting, lvForm.txtEerderOnderzoekToelichting)

    End Sub

    ''' <summary>
    ''' Mandatory fields here are the description and the material combos; layout starts lower, at
    ''' 80.
    ''' </summary>
    Public Sub SetControlsResultsInventory(ByRef lvForm As EerderUitgevoerdOnderzoekResultaten)

        Dim liNew As Integer
        Dim liChecked As Integer
        Dim lcBackcolor As System.Drawing.Color

        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower() <> "geen" Then
            lcBackcolor = Color.FromArgb(-10281)
            On Error Resume Next
            lcBackcolor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
            On Error GoTo 0
            lvForm.cmbDescription.BackColor = lcBackcolor
            lvForm.cmbEUORMaterial.BackColor = lcBackcolor
        End If

        liNew = 80

        'Eerder uitgevoerd onderzoek
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenOmvang", "1", liNew, lvForm.lblSize, lvForm.txtSize)
        ' The top after the size row is remembered so that all three Hechtgebonden option buttons
        ' start from it.
        liChecked = liNew

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenHechtgebonden", "1", liNew, lvForm.lblHechtgebonden, lvForm.optHechtgebondenJa)
        ' liNew is reset before the Nee and Onbekend buttons, so each of the three option buttons
        ' is handed the same starting top.
        liNew = liChecked
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenHechtgebonden", "1", liNew, lvForm.lblHechtgebonden, lvForm.optHechtgebondenNee)
        liNew = liChecked
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenHechtgebonden", "1", liNew, lvForm.lblHechtgebonden, lvForm.optHechtgebondenOnbekend)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenBevestiging", "0", liNew, lvForm.lblEUORBevestiging, lvForm.cmbEUORBevestiging)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenRisicoklasse", "0", liNew, lvForm.lblEUORRisicoklasse, lvForm.cmbEUORRisicoklasse)

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenAsbest", "1", liNew, lvForm.lblAsbestos, lvForm.lstAsbestos, lvForm.btnAsbestosAdd)

        ' The same key and default as the Asbest call above are used, so the delete button's
        ' visibility follows the list and add button.
        If IniFileShowHideRapportage.GetString("EerderUitgevoerdOnderzoekResultatenAsbest", "Show", "1") = "1" Then
            lvForm.btnAsbestosDelete.Visible = True
            ' The delete button goes 10 below the bottom of the add button; with add at Top 200
            ' and Height 23, delete lands at 233.
            lvForm.btnAsbestosDelete.Top = lvForm.btnAsbestosAdd.Top + lvForm.btnAsbestosAdd.Height + 10
        Else
            lvForm.btnAsbestosDelete.Visible = False
        End If

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "EerderUitgevoerdOnderzoekResultatenOpmerking", "1", liNew, lvForm.lblRemarks, lvForm.txtRemarks, lvForm.btnStandaardtekstenRemarks)

    End Sub

    ''' <summary>
    ''' Only the code field is coloured as mandatory here.
    ''' </summary>
    Public Sub SetControlsDigitaleInformatiedragers(ByRef lvForm As DigitaleInformatiedragers)

        Dim liNew As Integer
        Dim lcBackcolor As System.Drawing.Color

        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower() <> "geen" Then
            lcBackcolor = Color.FromArgb(-10281)
            On Error Resume Next
            lcBackcolor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
            On Error GoTo 0
            lvForm.txtCode.BackColor = lcBackcolor
        End If

        ' The year row and the description row, with its standard-texts button, follow each other
        ' from 45.
        liNew = 45

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DigitaleInformatiedragersJaar", "1", liNew, lvForm.lblJaar, lvForm.txtJaar)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "DigitaleInformatiedragersOmschrijving", "1", liNew, lvForm.lblOmschrijving, lvForm.txtOmschrijving, lvForm.btnStandaardtekstenOmschrijving)

    End Sub

    ''' <summary>
    ''' Code and description are the mandatory fields; the description row is always shown and
    ''' placed by hand at the end.
    ''' </summary>
    Public Sub SetControlsValidatiemetingen(ByRef lvForm As ValidatieMetingen)

        Dim liNew As Integer
        Dim lcBackcolor As System.Drawing.Color

        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower() <> "geen" Then
            lcBackcolor = Color.FromArgb(-10281)
            On Error Resume Next
            lcBackcolor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
            On Error GoTo 0
            lvForm.txtCode.BackColor = lcBackcolor
            lvForm.txtOmschrijving.BackColor = lcBackcolor
        End If

        liNew = 45

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ValidatiemetingDatumUitvoering", "1", liNew, lvForm.lblDatumUitvoering, lvForm.txtDatumUitvoering)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ValidatiemetingUitvoerder", "1", liNew, lvForm.lblUitgevoerdDoor, lvForm.txtUitgevoerdDoor)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "ValidatiemetingDocument", "1", liNew, lvForm.lblDocument, lvForm.txtDocument, lvForm.btnSelectDocument, lvForm.btnOpenDocument)
        ' The default "1" means a missing setting also adds the 20 extra; only an explicit "0"
        ' skips it, giving the document row with its two buttons more room.
        If IniFileShowHideRapportage.GetString("ValidatiemetingDocument", "Show", "1") <> "0" Then liNew += 20
        ' The description label, textbox (2 higher) and standard-texts button share the final
        ' liNew.
        lvForm.lblOmschrijving.Top = liNew
        lvForm.txtOmschrijving.Top = liNew - 2
        lvForm.btnStandaardtekstenToelichting.Top = liNew

    End Sub

    ''' <summary>
    ''' Description, total price and quantity are the mandatory invoice line fields.
    ''' </summary>
    Public Sub SetControlsFactuurPosten(ByRef lvForm As FactuurPost)

        Dim liNew As Integer
        Dim lcBackcolor As System.Drawing.Color

        If gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage.ToLower() <> "geen" Then
            lcBackcolor = Color.FromArgb(-10281)
            On Error Resume Next
            lcBackcolor = Color.FromArgb(CInt(gsRALVORIAAlgemeen.lsBackcolorVerplichtRapportage))
            On Error GoTo 0
            lvForm.cmbOmschrijving.BackColor = lcBackcolor
            lvForm.txtTotaalPrijs.BackColor = lcBackcolor
            lvForm.cmbAantal.BackColor = lcBackcolor
        End If

        liNew = 45

        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurPostGrootboeknummer", "0", liNew, lvForm.lblGrootboeknummer, lvForm.txtGrootboeknummer)
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurPostEenheid", "1", liNew, lvForm.lblAantal, lvForm.cmbEenheid)
        ' The quantity combo sits on the unit combo's row, at the horizontal position
        ' cmbPrijsPerEenheid has before its own layout call below.
        lvForm.cmbAantal.Top = lvForm.cmbEenheid.Top
        lvForm.cmbAantal.Left = lvForm.cmbPrijsPerEenheid.Left
        ' The quantity label is forced visible even if FactuurPostEenheid is configured hidden,
        ' because the quantity combo beside it is not governed by that setting.
        lvForm.lblAantal.Visible = True
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurPostPrijsPerEenheid", "1", liNew, lvForm.lblPrijsPerEenheid, lvForm.cmbPrijsPerEenheid)
        ' The total price row is always shown, placed at the current position and followed by 35
        ' of spacing before the explanation row.
        lvForm.lblTotaalprijs.Top = liNew
        lvForm.txtTotaalPrijs.Top = liNew - 2
        liNew += 35
        gsRALVORIAAlgemeen.SetControlsAlgemeen("Show", "FactuurPostToelichting", "1", liNew, lvForm.lblToelichting, lvForm.txtToelichting)

    End Sub

End Module

' Validates the project form according to a mode string and then saves the project, either to the
' cloud or to the project file through PRINTAPR. The checks stop at the first rule that fails.
' That rule shows a message, selects and scrolls to a node in treeProject, sometimes focuses the
' offending field, and returns False. Mode "TUSSENTIJDS" skips every field check and is then
' handled as "OPSLAANDOORGAAN". SaveProjectgegevens runs only after the field checks pass, so the
' later validators and the save see the processed input.
Imports RALVORIA

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "ProjectValideerEnSlaOp"
    ''' <summary>
    ''' Returns True after a cloud save or after the file save step. In mode "OPSLAANDOORGAAN"
    ''' (including a rewritten "TUSSENTIJDS") it also returns True when PRINTAPR fails, because that
    ''' failure is not reported. Any other mode returns False on a failed write.
    ''' </summary>
    Public Function ProjectValideerEnSlaOp(ByVal lsModus As String) As Boolean
        If gbMakeDataDump Then ToDump("ProjectValideerEnSlaOp begin")
        Dim nodes() As TreeNode

        ' Every mode except "TUSSENTIJDS" runs the field checks below. For example, "MAAKRAPPORT"
        ' runs them, while "TUSSENTIJDS" goes straight to the mode rewrite.
        If lsModus <> "TUSSENTIJDS" Then
            ' gbComplex picks the rule set: a single location address when False, complex name,
            ' place and address list when True. The client and attachment checks that follow apply
            ' in both cases.
            If Not gbComplex Then
                ' Or evaluates all three tests, and Trim makes a field holding only spaces count
                ' as empty. One blank field among street, number and place is enough to fail.
                If Trim(txtLocatieStreet.Text) = "" Or Trim(txtNumber.Text) = "" Or Trim(txtLocatiePlaats.Text) = "" Then
                    MsgBox("Straatnaam en plaats van de locatie moeten ingevuld zijn! Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                    ' Find with True searches the whole tree depth. Only the first match is
                    ' selected, and an empty result leaves the current selection unchanged.
                    nodes = treeProject.Nodes.Find("N3T5", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    Return False
                End If
            Else
                ' The reset is limited to "MAAKRAPPORT" on a complex. It clears both
                ' address-source globals before validation, so they are cleared even if a later
                ' check fails.
                If lsModus = "MAAKRAPPORT" Then
                    If gsShowBronForAddressSet = "1" Then
                        gsShowBronForAddress = ""
                        gsShowBronForAddressSet = "0"
                        ' Errors while selecting the node are ignored, and On Error GoTo 0
                        ' restores normal exception behaviour afterwards.
                        On Error Resume Next
                        nodes = treeProject.Nodes.Find("N2T22", True)
                        If nodes.Length > 0 Then
                            treeProject.SelectedNode = nodes(0)
                            nodes(0).EnsureVisible()
                        End If
                        On Error GoTo 0
                    End If
                End If

                ' All three complex header fields are required; whitespace-only text fails after
                ' Trim.
                If Trim(txtComplexAddressDescription.Text) = "" Or Trim(txtComplexName.Text) = "" Or Trim(txtComplexPlace.Text) = "" Then
                    MsgBox(TEKST(3850), vbInformation, gsSoftwareNaam)
                    nodes = treeProject.Nodes.Find("N1T22", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                        ' The focus calls run in order: description, name, place. Focus ends on
                        ' the last blank field that can take it. For example, with name and place
                        ' both blank, txtComplexPlace gets the focus.
                        If Trim(txtComplexAddressDescription.Text) = "" Then
                            If txtComplexAddressDescription.CanFocus Then
                                txtComplexAddressDescription.Focus()
                            End If
                        End If
                        If Trim(txtComplexName.Text) = "" Then
                            If txtComplexName.CanFocus Then
                                txtComplexName.Focus()
                            End If
                        End If
                        If Trim(txtComplexPlace.Text) = "" Then
                            If txtComplexPlace.CanFocus Then
                                txtComplexPlace.Focus()
                            End If
                        End If
                    End If
                    Return False
                End If

                ' A complex also needs at least one entry in the address list.
                If lstComplexAddresses.Items.Count < 1 Then
                    MsgBox(TEKST(3851), vbInformation, gsSoftwareNaam)
                    nodes = treeProject.Nodes.Find("N1T22", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    Return False
                End If
            End If

            ' The client name is required for single locations and complexes alike. This field
            ' always gets the focus after its node is shown.
            If Trim(txtOpdrachtgeverNaam.Text) = "" Then
                MsgBox("Opdrachtgever van de inventarisatie moet ingevuld zijn! Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                nodes = treeProject.Nodes.Find("N3T2", True)
                If nodes.Length > 0 Then
                    treeProject.SelectedNode = nodes(0)
                    nodes(0).EnsureVisible()
                End If
                txtOpdrachtgeverNaam.Focus()
                Return False
            End If

            ' Only an exact empty string fails here, because this text is not trimmed. An
            ' explanation of only spaces passes.
            If optRecenteSaneringJa.Checked And txtRecenteSanering.Text = "" Then
                MsgBox("Indien optie voor recente sanering is aangevinkt, moet er een toelichting zijn ingevoerd! Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                On Error Resume Next
                nodes = treeProject.Nodes.Find("N3T5", True)
                If nodes.Length > 0 Then
                    treeProject.SelectedNode = nodes(0)
                    nodes(0).EnsureVisible()
                End If
                txtRecenteSanering.Focus()
                On Error GoTo 0
                Return False
            End If

            ' The name of the ini file that decides which attachment sections are checked is
            ' logged.
            If gbMakeDataDump Then ToDump("IniFileShowHideRapportage: " & IniFileShowHideRapportage.FileName)

            ' BijlagenSituatieschetsen
            If IniFileShowHideRapportage.GetString("ShowTab", "BijlagenSituatieschetsen", "1") <> "0" Then
                ' Each attachment section is checked only when its ShowTab key is not "0"; a
                ' missing key defaults to "1" and is checked. The blank-pages option needs some
                ' text in the count field. Only emptiness is tested, not whether the text is a
                ' number.
                If optSituatieschetsLegepaginas.Checked And NBLANCOTXT.Text = "" Then
                    MsgBox("Indien u kiest voor een aantal blanco pagina's invoegen voor de Situatieschets, dan dient u wel een aantal op te geven!" & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T1", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If

                ' Choosing the PDF option requires at least one PDF in the list; Count = 0 fails.
                If optSituatieschetsPDF.Checked And lstSituatieschetsPDFs.Items.Count = 0 Then
                    MsgBox(TEKST(3980), vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T1", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If
            End If

            ' BijlagenKadastraleKaarten
            If IniFileShowHideRapportage.GetString("ShowTab", "BijlagenKadastraleKaarten", "1") <> "0" Then
                ' Same pair of rules as the section above: a page count for blank pages, and at
                ' least one PDF, each leading to node N6T2.
                If optKadasterkaartLegepaginas.Checked And txtKadasterNBLANCO.Text = "" Then
                    MsgBox(TEKST(3229), vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T2", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If

                If optKadasterkaartPDF.Checked And lstKadasterkaartPDFs.Items.Count = 0 Then
                    MsgBox(TEKST(3993), vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T2", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If
            End If

            ' BijlagenAnalysecertificaten
            If IniFileShowHideRapportage.GetString("ShowTab", "BijlagenAnalysecertificaten", "1") <> "0" Then
                ' Same blank-pages and PDF rules, applied to the section whose node is N6T3.
                If optAnalyseresultatenBijlageLegepaginas.Checked And txtAnalyseresultatenBlanco.Text = "" Then
                    MsgBox("Indien u kiest voor een aantal blanco pagina's invoegen voor de analysecertificaten, dan dient u wel een aantal op te geven!" & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T3", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If

                If optAnalyseresultatenBijlagePDF.Checked And lstAnalyseresultatenBijlagePDFs.Items.Count = 0 Then
                    MsgBox("Indien u kiest voor het invoegen van analysecertificaten als PDF documenten in de bijlage van het rapport, dient u wel tenminste 1 PDF document te selecteren!" & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T3", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If
            End If

            ' BijlagenSMART
            If IniFileShowHideRapportage.GetString("ShowTab", "BijlagenSMART", "1") <> "0" Then
                ' Same blank-pages and PDF rules, applied to the section whose node is N6T4.
                If optSMARTBijlageLegepaginas.Checked And txtSmartBlanco.Text = "" Then
                    MsgBox("Indien u kiest voor een aantal blanco pagina's invoegen voor de SMA-rt documenten, dan dient u wel een aantal op te geven!" & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T4", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If

                If optSMARTBijlagePDF.Checked And lstSMARTBijlagePDFs.Items.Count = 0 Then
                    MsgBox("Indien u kiest voor het invoegen van SMA-rt documenten als PDF documenten in de bijlage van het rapport, dient u wel tenminste 1 PDF document te selecteren!" & vbCrLf & vbCrLf & "Pas dit aan en probeer opnieuw", vbInformation, gsSoftwareNaam)
                    On Error Resume Next
                    nodes = treeProject.Nodes.Find("N6T4", True)
                    If nodes.Length > 0 Then
                        treeProject.SelectedNode = nodes(0)
                        nodes(0).EnsureVisible()
                    End If
                    On Error GoTo 0
                    Return False
                End If
            End If

            ' The report layout combo must have text. On failure the top-level node N1 is shown.
            If cmbTypeRapportage.Text = "" Then
                MsgBox("Gewenste opmaak rapportage moet ingevuld zijn! Pas dit aan en probeer opnieuw.", vbInformation, gsSoftwareNaam)
                nodes = treeProject.Nodes.Find("N1", True)
                If nodes.Length > 0 Then
                    treeProject.SelectedNode = nodes(0)
                    nodes(0).EnsureVisible()
                End If
                Return False
            End If
        End If

        ' After this rewrite, an interim save gets the same later handling as "OPSLAANDOORGAAN":
        ' no close validation and no message on a failed write.
        If lsModus = "TUSSENTIJDS" Then lsModus = "OPSLAANDOORGAAN"

        ' Eerst verwerken we de gegeven invoer
        SaveProjectgegevens()

        ' The close validation runs only for mode strings other than "OPSLAANDOORGAAN" and
        ' "MAAKRAPPORT", and only when the global setting equals "1".
        If lsModus <> "OPSLAANDOORGAAN" And lsModus <> "MAAKRAPPORT" And gsValideerInvoerBijSluitenInventarisatie = "1" Then
            If Not ValideerInvoerConformShowHideRapportage("CLOSE") Then Return False
        End If

        If lsModus = "MAAKRAPPORT" Then
            ' Making a report adds a check of the controls that the show/hide configuration leaves
            ' in use. This runs after SaveProjectgegevens.
            If Not ValidateControlsInvoerShowHide(Me) Then Return False
        End If

        ' In cloud mode, SaveAPRToDB and SaveNewProjecttoCloud run and True is returned without
        ' checking their outcome. PRINTAPR is not called.
        If gbrapportagesFromCloud Then
            ' Projectgegevens in SQL database opslaan
            SaveAPRToDB(Me)
            SaveNewProjecttoCloud()
            Return True
        End If

        ' Sla alles op in het projectbestand
        If gbMakeDataDump Then ToDump("ProjectValideerEnSlaOp opslaan A")
        Dim lsError As String = ""
        ' lsError starts empty and is read afterwards, so any text found there becomes the reason
        ' shown in the message.
        If Not PRINTAPR(gsAPRFilenaam, lsModus, lsError) Then
            ' Deze melding alleen tonen als we niet opslaan door te gaan
            If lsModus <> "OPSLAANDOORGAAN" Then
                Dim lsMelding As String = ""
                ' The opening sentence of the message depends on whether a report was being made;
                ' the reason and the closing instruction are added for both.
                If lsModus = "MAAKRAPPORT" Then lsMelding = "Het is momenteel niet mogelijk om een rapport aan te maken omdat het projectbestand niet is op te slaan!" Else lsMelding = "Het wegschrijven van het projectbestand is niet goed verlopen!"
                If lsError <> "" Then lsMelding &= vbCrLf & vbCrLf & "Reden: " & lsError
                lsMelding &= vbCrLf & vbCrLf & "Raadpleeg uw systeembeheer, herstel de fout en probeer opnieuw"
                MsgBox(lsMelding, vbInformation, gsSoftwareNaam)
                Return False
            End If
        End If

        If gbMakeDataDump Then ToDump("ProjectValideerEnSlaOp einde")
        ' Assigning to the function name sets the return value, and Exit Function leaves before
        ' the errorhandler label.
        ProjectValideerEnSlaOp = True
        Exit Function
errorhandler:
        Resume Next
    End Function
#End Region

End Class

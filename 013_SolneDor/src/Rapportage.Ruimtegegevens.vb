' Copies the data of one room between the form's controls and the shared room arrays in Algemeen
' and Opstarten, both keyed by the tree index passed as a string. FillRuimtegegevens loads every
' room field, the photos and the conclusion into the controls. SaveRuimtegegevens writes back only
' the visual observations, the risk choice, the photos and the conclusion. The conclusion arrays
' are read at index ls + 1, while the room arrays use ls.
Imports RALVORIA.Asbestos
Imports RALVORIA.Asbestos.SMP

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Ruimtegegevens"

    Public Sub FillRuimtegegevens(ByVal lsTreeIndex As String)
        On Error Resume Next
        Dim ls As Integer = -1
        ' If the index is not numeric, the conversion error is skipped and ls stays -1, so nothing
        ' is loaded. An index of 0 is also ignored.
        ls = CInt(lsTreeIndex)

        If ls > 0 Then
            ' The flag stays True while the controls are filled and is reset to False once loading
            ' is done.
            Opstarten.gbNietReageren = True

            txtRuimteNaam.Text = Algemeen.gsRuimteNaam(ls)
            txtRuimteCode.Text = Algemeen.gsRuimteCode(ls)
            If Opstarten.gbComplex Then
                If txtRuimteCode.Text = "" AndAlso txtRuimteNaam.Text <> "" Then
                    ' With an empty code in complex mode, the code is taken from the name. For
                    ' example, with a code length of 4, the name "Kelder A" gives "Keld".
                    If txtRuimteNaam.Text.Length > Opstarten.gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte Then
                        txtRuimteCode.Text = txtRuimteNaam.Text.Substring(0, Opstarten.gsRALVORIAAlgemeen.liComplexOverzichtCodeLengte).Trim
                    Else
                        txtRuimteCode.Text = txtRuimteNaam.Text
                    End If
                End If
            End If

            txtRuimteOmschrijving.Text = Algemeen.gsRuimteOmschrijving(ls)
            cmbRuimteUitvoerendInspecteur.Text = Algemeen.gsRuimteNaamInspecteur(ls)
            txtRuimteDatumUitvoering.Text = Algemeen.gsRuimteDatumInspectie(ls)
            txtRuimteAfmetingen.Text = Algemeen.gsRuimteAfmeting(ls)
            cmbRuimteVerdieping.Text = Algemeen.gsRuimteVerdieping(ls)
            lblRuimteIndexAlgemeen.Text = Algemeen.gsRuimteIndex(ls)
            txtRuimteBarcode.Text = Algemeen.gsRuimteBarcode(ls)

            ' Line breaks are stored as "##" and turned back into line breaks for display.
            txtRuimteVisueleWaarnemingen.Text = Algemeen.gsRuimteVisueleWaarnemingen(ls).Replace("##", vbCrLf)
            optRuimteVisueleWaarnemingenPotRisicoNee.Checked = True
            ' Nee is the default. Only "ja", in any letter case, selects Ja.
            If Algemeen.gsRuimteVisueleWaarnemingenPotRisico(ls).ToLower = "ja" Then
                optRuimteVisueleWaarnemingenPotRisicoJa.Checked = True
            End If

            lblRuimteMinimumMonstersLucht.Text = AlgemeenGebruiktAsbestSoftware.TEKST(4253) & " " & Algemeen.gsRuimteMonstersMinLucht(ls)
            lblRuimteMinimumMonstersKleef.Text = AlgemeenGebruiktAsbestSoftware.TEKST(4254) & " " & Algemeen.gsRuimteMonstersMinKleef(ls)


            FotosOnFlowpanel.FillFotosRuimte(-1)
            lblRuimteTreeviewIndex.Text = lsTreeIndex


            'Conclusie ruimte laden
            txtRuimteConclusieTekst.Text = Opstarten.CONCLOC(ls + 1)
            With txtRuimteConclusieStandaard
                .SelectedIndices.Clear()
                ' The stored standard conclusion is selected only if it lies between 0 and NSCL -
                ' 1. A stored -1 leaves nothing selected.
                If CDbl(Opstarten.STDCONC(ls + 1)) >= 0 And CDbl(Opstarten.STDCONC(ls + 1)) <= Opstarten.NSCL - 1 Then
                    .SelectedIndices.Add(CInt(Opstarten.STDCONC(ls + 1)))
                End If
            End With
            Opstarten.gbNietReageren = False
        End If
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' NameChanged is always returned False, and the function always returns True.
    ''' </summary>
    Public Function SaveRuimtegegevens(ByVal lsTreeIndex As String, ByRef NameChanged As Boolean) As Boolean
        NameChanged = False
        On Error Resume Next
        Dim ls As Integer = -1

        ls = CInt(lsTreeIndex)

        If ls > 0 Then
            Algemeen.gsRuimteVisueleWaarnemingen(ls) = txtRuimteVisueleWaarnemingen.Text.Replace(vbCrLf, "##")

            Algemeen.gsRuimteVisueleWaarnemingenPotRisico(ls) = "Nee"
            If optRuimteVisueleWaarnemingenPotRisicoJa.Checked Then
                Algemeen.gsRuimteVisueleWaarnemingenPotRisico(ls) = "Ja"
            End If

            FotosOnFlowpanel.SaveRuimteFotos()

            Opstarten.CONCLOC(ls + 1) = txtRuimteConclusieTekst.Text
            ' If no standard conclusion is selected, SelectedIndex is -1 and is stored as "-1".
            Opstarten.STDCONC(ls + 1) = CStr(txtRuimteConclusieStandaard.SelectedIndex)
        End If

        Return True
    End Function


#End Region


End Class

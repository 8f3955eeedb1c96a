' Handles the subject combo box on the report form. The combo box accepts no typed text. Choosing
' the sixth entry makes the user enter a free description, which is stored in the shared
' gsOnderwerpInspectieAnders and shown in that entry's text. Every selection then calls
' SetControlsProjectChange. The shared flag gbNietReageren is set for the whole handler and
' cleared at its end, so nested selection events are ignored.
Imports System.Deployment.Application
Imports RALVORIA.AsbestProjectenDB
Imports RALVORIA.Asbestos
Imports RALVORIA.APEXReporter
Imports RALVORIA
Imports RALVORIA.Email
Imports RALVORIA.Smart
Imports System.Math
Imports RALVORIA.Applications
Imports System
Imports MelleRia
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Runtime.Serialization.Formatters.Binary
Imports IxdeRa

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses in the partial class can attach event
    ''' handlers to these controls.
    ''' </summary>
    Friend WithEvents tstrpBronRisicoKlasseSmartGetPDFAll As ToolStripButton
    Friend WithEvents lblRisicoBinnenBuiten As Label
    Friend WithEvents cmbBronRisicoklasse2 As ComboBox
    Friend WithEvents lblBronRisicoklasse2 As Label
    Friend WithEvents lblBronVerwijdermethode2 As Label
    Friend WithEvents cmbBronVerwijdermethode2 As ComboBox
    Friend WithEvents cmbBronRisicoklasse As ComboBox
    Friend WithEvents btnReadCertificatePDF As Button
    Friend WithEvents ExporteerMatrixToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tstrpMnSaveDB As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpMnCompletionWizard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabpageGegenereerdeRapporten As System.Windows.Forms.TabPage
    Friend WithEvents lstGegenereerdeRapportenSchaduw As System.Windows.Forms.ListBox
    Friend WithEvents lstGegenereerdeRapporten As System.Windows.Forms.ListBox
    Friend WithEvents lblGegenereerdeRapporten As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnGegenereerdeRapportenShow As System.Windows.Forms.Button
    Friend WithEvents btnGegenereerdeRapportenBijlageDelete As System.Windows.Forms.Button
    Friend WithEvents txtInspectieDatum As System.Windows.Forms.TextBox
    Friend WithEvents ExporteerNaarExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpMnCompletionWizard2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblOGEnummer As System.Windows.Forms.Label
    Friend WithEvents txtOGEnummer As System.Windows.Forms.TextBox
    Friend WithEvents OpenProjectfolderToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

    '*********************************************************************
    ' TALDATO asbest Rapportage programma
    '*********************************************************************
    '
    'Het programma moet alle gegevens vastleggen m.b.t.;
    '           Rapportnummer
    '           verwijderprotocol
    '           locaties (klantlocatie, mtx lijsten)
    '           inventarisatiegegevens (projectomvang; plans zakken; afvoer hoeveelheden)
    '           inspectie rapport
    '           analyse rapporten
    '           conclusies
    '           plannen
    '           

    '*********************************************************************
    ' ***** VB Enviroment
    '*********************************************************************

    Private Sub ToolStripProgressBar1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Marks every key as handled except Backspace, whose character code 8 equals Keys.Back, so
    ''' typed characters never reach the combo box text and only list picks remain.
    ''' </summary>
    Private Sub cmbOnderwerp_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbOnderwerp.KeyPress
        If Not (Strings.Asc(e.KeyChar) = Keys.Back) Then
            e.Handled = True
        End If

    End Sub

    Private Sub cmbOnderwerp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOnderwerp.SelectedIndexChanged
        ' If the flag is already set, another run is in progress and this call returns at once;
        ' otherwise the flag is raised before anything changes the combo box.
        If gbNietReageren Then Exit Sub
        gbNietReageren = True
        Dim sAntwoord As String
        Select Case cmbOnderwerp.SelectedIndex
            Case 5
' Index 5 is the sixth item. An empty answer jumps back here and reopens the prompt, so the loop
' only ends once a non-empty text comes back. The prompt is prefilled with the previous
' description.
kiesOnderwerp:
                sAntwoord = RALVORIAInputbox("Geef omschrijving onderwerp", "Onderwerp inventarisatie", gsOnderwerpInspectieAnders)
                If sAntwoord = "" Then
                    GoTo kiesOnderwerp
                End If
                gsOnderwerpInspectieAnders = sAntwoord

                ' Rewrites the item text itself, so the chosen entry reads "Anders nl: " plus the
                ' description.
                cmbOnderwerp.Items(5) = "Anders nl: " & gsOnderwerpInspectieAnders
            Case Else

        End Select
        ' Runs for every index, not only index 5.
        SetControlsProjectChange(True, 0)
        ' Clearing the flag lets later selection events be handled again.
        gbNietReageren = False

    End Sub

End Class

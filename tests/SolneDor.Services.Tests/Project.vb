Imports System.Reflection
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The project form as the main menu opens it (the shipped example project, Open button), with
''' a user at hand: while the action runs each message box is answered Yes and its text kept in
''' Meldingen; closing the form answers No to saving, then Yes to going on without it.
''' </summary>
Public Module Project
    Public Meldingen As New List(Of String)

    Public Sub MetOpenProject(loActie As Action(Of Rapportage))
        Start()
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        frmHoofdmenu.Show()
        Application.DoEvents()
        For Each loRij As DataGridViewRow In frmHoofdmenu.grdvInventarisaties.Rows
            If loRij.Cells("ProjectCode").Value.ToString = "VOORBEELD" Then frmHoofdmenu.grdvInventarisaties.CurrentCell = loRij.Cells(1)
        Next
        Meldingen.Clear()
        Dim loFout As Exception = Nothing
        Dim lbGestart, lbGedaan As Boolean
        Dim liSluiten As Integer = 0
        ' Two timers: Mono does not tick a timer again while its own Tick handler runs.
        Dim loAntwoord As New Timer With {.Interval = 100}
        AddHandler loAntwoord.Tick, Sub()
                                        For Each loBox As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If Not loBox.Visible OrElse Not loBox.Modal OrElse loBox Is frmInspectie Then Continue For
                                            If loBox.GetType().Name <> "MessageBoxForm" Then
                                                loBox.DialogResult = DialogResult.Cancel
                                            ElseIf lbGedaan Then
                                                loBox.DialogResult = If(liSluiten = 0, DialogResult.No, DialogResult.Yes)
                                                liSluiten += 1
                                            Else
                                                Meldingen.Add(CStr(loBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(loBox)))
                                                loBox.DialogResult = DialogResult.Yes
                                            End If
                                        Next
                                    End Sub
        Dim loTimer As New Timer With {.Interval = 100}
        AddHandler loTimer.Tick, Sub()
                                     If lbGestart OrElse frmInspectie Is Nothing OrElse Not frmInspectie.Visible Then Exit Sub
                                     lbGestart = True
                                     Try
                                         loActie(frmInspectie)
                                     Catch ex As Exception
                                         loFout = ex
                                     End Try
                                     ' An edit left open (Save enabled) is undone first, as the form refuses to close with it.
                                     If frmInspectie.btnOpslaan.Enabled Then frmInspectie.btnCancel.PerformClick()
                                     lbGedaan = True
                                     frmInspectie.DialogResult = DialogResult.Cancel
                                 End Sub
        loAntwoord.Start()
        loTimer.Start()
        frmHoofdmenu.btnOpenen.PerformClick()
        loTimer.Dispose()
        loAntwoord.Dispose()
        frmHoofdmenu.Hide()
        If loFout IsNot Nothing Then Throw New Exception(String.Join(" / ", Meldingen) & vbLf & loFout.ToString)
        Assert.True(lbGedaan)
    End Sub

    ''' <summary>Raises a private event handler of the form as a click on loControl would.</summary>
    Public Sub Klik(loForm As Form, lsHandler As String, loControl As Object)
        loForm.GetType().GetMethod(lsHandler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(loForm, {loControl, EventArgs.Empty})
    End Sub
End Module

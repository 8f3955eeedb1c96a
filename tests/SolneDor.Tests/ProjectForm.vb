Imports System.Linq
Imports System.Reflection

''' <summary>
''' The project form as the main menu opens it: the shipped example project is selected in the
''' list, pointed at the test's copy of its folder and opened with the Open button; the action runs
''' while the form is shown, then the form closes without saving.
''' While it is open, each message box is answered lAntwoord and its text kept in Meldingen (with
''' None the test answers its own), and each other modal dialog is handed to lDialoog.
''' </summary>
Public Module ProjectForm
    Public Meldingen As New List(Of String)

    Public Sub MetOpenProject(loActie As Action(Of Rapportage), Optional lAntwoord As DialogResult = DialogResult.None, Optional lDialoog As Action(Of Form) = Nothing, Optional lsProject As String = "VOORBEELD")
        Start()
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        frmHoofdmenu.Show()
        Application.DoEvents()
        For Each loRij As DataGridViewRow In frmHoofdmenu.grdvInventarisaties.Rows
            If loRij.Cells("ProjectCode").Value.ToString = lsProject Then
                frmHoofdmenu.grdvInventarisaties.CurrentCell = loRij.Cells(1)
                ' The index points at the shipped project folder: open the copy.
                If Not gbrapportagesFromCloud Then loRij.Cells("APRFileLocation").Value = DirConfig & "Projecten/" & lsProject & "\"
                loRij.Selected = True
            End If
        Next
        Meldingen.Clear()
        Dim loFout As Exception = Nothing
        Dim lbGestart, lbGedaan As Boolean
        ' Two timers: Mono does not tick a timer again while its own Tick handler runs.
        Dim loAntwoord As New Timer With {.Interval = 100}
        AddHandler loAntwoord.Tick, Sub()
                                        For Each loBox As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If Not loBox.Visible OrElse Not loBox.Modal OrElse loBox Is frmInspectie Then Continue For
                                            If loBox.GetType().Name <> "MessageBoxForm" Then
                                                If lDialoog IsNot Nothing Then lDialoog(loBox)
                                            ElseIf lAntwoord <> DialogResult.None Then
                                                If Not lbGedaan Then Meldingen.Add(CStr(loBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(loBox)))
                                                loBox.DialogResult = lAntwoord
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
                                     If frmInspectie.Visible AndAlso frmInspectie.btnOpslaan.Enabled Then frmInspectie.btnCancel.PerformClick()
                                     lbGedaan = True
                                     If frmInspectie.Visible Then
                                         ' Closing without saving, as the setting "2" does.
                                         GetType(Rapportage).GetField("gsVragenOpslaan", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frmInspectie, "2")
                                         frmInspectie.DialogResult = DialogResult.Cancel
                                     End If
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

    ''' <summary>
    ''' Points the program's folder (given without its last separator, as the program's own path is) at
    ''' a new folder whose asbestrpnet.exe records the argument it gets in asbestrpnet.exe.arg and hands
    ''' it on to the built report generator, recording its output (.out) and exit code (.rc), which it returns.
    ''' </summary>
    Public Function VolgAsbestrpnet() As String
        Dim lsMap = Path.Combine(Path.GetTempPath(), "programma-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(lsMap)
        Dim lsHost = Path.Combine(lsMap, "asbestrpnet.exe")
        File.WriteAllText(lsHost, "#!/bin/sh" & vbLf & "printf '%s' ""$*"" > ""$0.arg""" & vbLf & "mono '" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asbestrpnet.exe") & "' ""$@"" > ""$0.out"" 2>&1" & vbLf & "r=$?; echo $r > ""$0.rc""; exit $r" & vbLf)
        File.WriteAllText(Path.Combine(lsMap, "RALVORIA.Asbestos.Reportmodule.dll"), "")
        Process.Start("chmod", "+x " & lsHost).WaitForExit()
        gsDirProgram = ProperPath(lsMap)
        Return lsHost
    End Function

    ''' <summary>Raises a private event handler of the form with the control the program passes as its sender.</summary>
    Public Sub Roep(loForm As Form, lsHandler As String, loSender As Object, Optional loArgs As EventArgs = Nothing)
        loForm.GetType().GetMethod(lsHandler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(loForm, {loSender, If(loArgs, EventArgs.Empty)})
    End Sub

    ''' <summary>Puts the test's copy of a shipped project back as shipped, from the shipped folder: a job may have saved it.</summary>
    Public Sub HerstelProject(lsProject As String)
        Dim lsMap = DirConfig & "Projecten/" & lsProject & "/", lsOrigineel = Repo & "013_SolneDor/config/Projecten/" & lsProject & "/"
        If Directory.Exists(lsMap) Then Directory.Delete(lsMap, True)
        Directory.CreateDirectory(lsMap)
        For Each lsBestand In Directory.GetFiles(lsOrigineel)
            File.Copy(lsBestand, lsMap & Path.GetFileName(lsBestand))
        Next
    End Sub

    ''' <summary>A result file of the project as a lab writes it, sample M1 with one result, with the shipped lab schema (the shipped schema folder is relative to the folder the program starts in).</summary>
    Public Sub SchrijfUitslag(ByVal lsBestand As String, Optional lsAnalyse As String = "Chrysotiel", Optional lsWaarde As String = "2-5%")
        File.WriteAllText(gsDirConfigCentraal & "LaboratoriumAlgemeen.ini", File.ReadAllText(gsDirConfigCentraal & "LaboratoriumAlgemeen.ini").Replace("./013_SolneDor/config/", DirConfig))
        Dim loLab As New IxdeRa.AnalyseResultaten With {.Activation = "ACTIVATION_KEY_PLACEHOLDER"}
        Dim laMonsters() As IxdeRa.AnalyseResultaten.DefAnalysemonsters = {Nothing, New IxdeRa.AnalyseResultaten.DefAnalysemonsters With {.Index = 1, .idAnlMons = "1", .idAnlMonsLaboratorium = "11", .AnlMons = "M1"}}
        Dim laUitslagen() As IxdeRa.AnalyseResultaten.DefAnalyseResultaten = {Nothing, New IxdeRa.AnalyseResultaten.DefAnalyseResultaten With {.IndexKoppelAnalysemonsters = 1, .AnalyseNaam = lsAnalyse, .Meetwaarde = lsWaarde}}
        Assert.Equal("OK", loLab.SchrijfXMLAnalyseresultaten(New IxdeRa.AnalyseResultaten.DefAnalyseprojecten With {.IDOpdracht = "7", .IdOpdrachtLaboratorium = "8", .ProjectCode = "VOORBEELD", .Certificaatnummer = "C-1"},
                                                              1, laMonsters, 1, laUitslagen, lsBestand, gsDirConfigCentraal & "ALXML-R_1_0_0.XSD"))
    End Sub
End Module

Imports System.Reflection

Partial Public Class ProjectFileTests

    ''' <summary>
    ''' A new project closed without saving through its menu is saved all the same and refused
    ''' while street and place are empty: the form comes back to be filled, then closes.
    ''' </summary>
    <Fact>
    Public Sub NewProjectClosedWithoutSavingShowsItsFormAgainUntilFilled()
        Start()
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        Dim liPoging As Integer
        Dim laMeldingen As New List(Of String)
        Dim loProject As New Timer With {.Interval = 200}
        AddHandler loProject.Tick, Sub()
                                       If frmInspectie Is Nothing OrElse Not frmInspectie.Visible Then Exit Sub
                                       liPoging += 1
                                       If liPoging > 1 Then
                                           frmInspectie.txtLocatieStreet.Text = "Kerkstraat"
                                           frmInspectie.txtNumber.Text = "1"
                                           frmInspectie.txtLocatiePlaats.Text = "Utrecht"
                                           frmInspectie.txtOpdrachtgeverNaam.Text = "Gemeente"
                                           frmInspectie.cmbTypeRapportage.SelectedIndex = 0
                                       End If
                                       ' Refused a third time: closed as an opened project is, so that the test fails instead of waiting.
                                       If liPoging > 2 Then gbNieuwProject = False
                                       frmInspectie.mnBestandSluitenZonderOpslaan.PerformClick()
                                   End Sub
        Try
            loProject.Start()
            Using loNaam = Antwoord(DialogResult.OK, "InputbNewProject", Sub(f) CType(f, InputbNewProject).txtNaamproject.Text = "GESLOTEN"),
                  loVraag = Antwoord(DialogResult.Yes, "MessageBoxForm", Sub(f) laMeldingen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))))
                Klik("btnNieuw_Click")
            End Using
        Finally
            loProject.Dispose()
        End Try
        Assert.Equal(2, liPoging)
        Assert.Single(laMeldingen.Where(Function(m) m.StartsWith("Straatnaam en plaats van de locatie moeten ingevuld zijn")))
        Assert.True(frmHoofdmenu.Visible AndAlso frmHoofdmenu.Enabled)
        Assert.Contains("GESLOTEN", Codes(frmHoofdmenu.grdvInventarisaties))
    End Sub
End Class

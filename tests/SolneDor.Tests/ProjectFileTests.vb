Imports System.Reflection
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ProjectFileTests

    Private Shared ReadOnly Modules As Type() = {GetType(Hoofdmenu).Assembly.GetType("SolneDor.Algemeen"), GetType(Hoofdmenu).Assembly.GetType("SolneDor.Opstarten")}

    Private Shared Iterator Function Velden() As IEnumerable(Of FieldInfo)
        For Each loType In Modules
            For Each loVeld In loType.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                If Not loVeld.IsLiteral AndAlso Not loVeld.IsInitOnly Then Yield loVeld
            Next
        Next
    End Function

    ''' <summary>
    ''' Gives every project value its own text (every count 2), writes the project with PRINTAPR,
    ''' reads it back with READAPR and compares each value that the file holds.
    ''' </summary>
    <Fact>
    Public Sub SavedProjectReadsBackTheSame()
        Start()
        Dim loBewaard As New Dictionary(Of FieldInfo, Object)
        ' Per value: how to read it after READAPR, and the text PRINTAPR got.
        Dim loVerwacht As New Dictionary(Of String, Tuple(Of Func(Of Object), String))
        Dim Noteer = Sub(lsSleutel As String, lLees As Func(Of Object), lsWaarde As String) loVerwacht(lsSleutel) = Tuple.Create(lLees, lsWaarde)
        For Each loVeld In Velden()
            Dim loWaarde = loVeld.GetValue(Nothing)
            loBewaard(loVeld) = If(TypeOf loWaarde Is Array, CType(loWaarde, Array).Clone(), loWaarde)
        Next
        RedimVariabelenRecord2(3)
        Try
            For Each loVeld In Velden()
                Dim lsNaam = loVeld.Name
                Dim loF = loVeld
                If Not lsNaam.StartsWith("gs") AndAlso Not lsNaam.StartsWith("gi") AndAlso lsNaam <> "PROJAPP" AndAlso lsNaam <> "STARTDATE" AndAlso lsNaam <> "TYPEONDERZOEK" AndAlso lsNaam <> "CONCLOC" AndAlso lsNaam <> "STDCONC" Then Continue For
                If lsNaam.StartsWith("gsDir") OrElse lsNaam = "gsRALVORIAGeneral" Then Continue For
                If loVeld.FieldType Is GetType(String) OrElse (loVeld.FieldType Is GetType(Object) AndAlso lsNaam.StartsWith("gs") AndAlso (loVeld.GetValue(Nothing) Is Nothing OrElse TypeOf loVeld.GetValue(Nothing) Is String)) Then
                    loVeld.SetValue(Nothing, "[" & lsNaam & "]")
                    Noteer(lsNaam, Function() loF.GetValue(Nothing), "[" & lsNaam & "]")
                ElseIf loVeld.FieldType Is GetType(Integer) AndAlso lsNaam.StartsWith("giNr") AndAlso lsNaam <> "giNrInvestigationPlans" Then
                    loVeld.SetValue(Nothing, 2)
                    Noteer(lsNaam, Function() CStr(loF.GetValue(Nothing)), "2")
                ElseIf loVeld.FieldType.IsArray AndAlso loVeld.FieldType.GetArrayRank() = 1 AndAlso lsNaam <> "gsInvestigationPlan" Then
                    Dim loOud = CType(loVeld.GetValue(Nothing), Array)
                    Dim loNieuw = Array.CreateInstance(loVeld.FieldType.GetElementType(), Math.Max(3, If(loOud Is Nothing, 0, loOud.Length)))
                    If loOud IsNot Nothing Then Array.Copy(loOud, loNieuw, loOud.Length)
                    loVeld.SetValue(Nothing, loNieuw)
                    Dim loElement = loVeld.FieldType.GetElementType()
                    For i = 1 To 2
                        Dim liI = i
                        If loElement Is GetType(String) Then
                            loNieuw.SetValue("[" & lsNaam & "." & i & "]", i)
                            Noteer(lsNaam & "." & i, Function() CType(loF.GetValue(Nothing), Array).GetValue(liI), "[" & lsNaam & "." & i & "]")
                        ElseIf loElement Is GetType(Integer) Then
                            loNieuw.SetValue(2, i)
                        ElseIf loElement.IsValueType AndAlso Not loElement.IsPrimitive Then
                            Dim loItem = loNieuw.GetValue(i)
                            For Each loSub In loElement.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                                Dim loS = loSub
                                If loSub.FieldType Is GetType(String) Then
                                    loSub.SetValue(loItem, "[" & lsNaam & "." & i & "." & loSub.Name & "]")
                                    Noteer(lsNaam & "." & i & "." & loSub.Name, Function() loS.GetValue(CType(loF.GetValue(Nothing), Array).GetValue(liI)), "[" & lsNaam & "." & i & "." & loSub.Name & "]")
                                End If
                            Next
                            loNieuw.SetValue(loItem, i)
                        End If
                    Next
                ElseIf loVeld.FieldType Is GetType(String(,)) Then
                    Dim loArray = CType(loVeld.GetValue(Nothing), String(,))
                    If loArray Is Nothing OrElse loArray.GetUpperBound(0) < 2 OrElse loArray.GetUpperBound(1) < 2 Then Continue For
                    For i = 1 To 2
                        For j = 1 To 2
                            Dim liI = i, liJ = j
                            loArray(i, j) = "[" & lsNaam & "." & i & "." & j & "]"
                            Noteer(lsNaam & "." & i & "." & j, Function() CType(loF.GetValue(Nothing), String(,))(liI, liJ), "[" & lsNaam & "." & i & "." & j & "]")
                        Next
                    Next
                End If
            Next
            giNrRecord1 = 2
            gsOpmerkingen = "[gsOpmerkingen]" & vbCrLf & "tweede regel"
            Noteer("gsOpmerkingen", Function() gsOpmerkingen, gsOpmerkingen)
            giInvestigationPlanSelected = Array.FindLastIndex(gsInvestigationPlan, Function(p) p.Pre2017 <> "1" AndAlso p.UniqueID <> "")
            Assert.True(giInvestigationPlanSelected > 0)
            Noteer("giInvestigationPlanSelected", Function() CStr(giInvestigationPlanSelected), CStr(giInvestigationPlanSelected))
            gbComplex = True
            Noteer("gbComplex", Function() CStr(gbComplex), CStr(True))
            gsSituatieschetsMode = 1 : giInspectie = 3
            Noteer("giInspectie", Function() gsSituatieschetsMode & "/" & giInspectie, "1/3")
            Dim lsBestand = DirConfig & "ROUNDTRIP.apr"
            Assert.True(PRINTAPR(lsBestand, "OPSLAAN", ""))
            LockAprFile("UNLOCK", lsBestand)
            Dim lsTekst = File.ReadAllText(lsBestand)
            Dim loFout As New List(Of String)
            Dim lsResult As String = ""
            READAPR(lsBestand, "EDIT", False, lsResult)
            Dim liGetest = 0
            For Each loPaar In loVerwacht
                ' PRINTAPR stamps field 9 of each of these lines when it is empty.
                If loPaar.Key.StartsWith("gsUitslBepZBE") Then Continue For
                If loPaar.Value.Item2.StartsWith("[") AndAlso Not lsTekst.Contains(loPaar.Value.Item2) Then Continue For
                liGetest += 1
                Dim lsWaarde = CStr(loPaar.Value.Item1.Invoke())
                If lsWaarde <> loPaar.Value.Item2 Then loFout.Add(loPaar.Key & "=" & lsWaarde)
            Next
            Assert.True(loFout.Count = 0, liGetest & " tested; " & String.Join(vbLf, loFout))
        Finally
            For Each loPaar In loBewaard
                loPaar.Key.SetValue(Nothing, loPaar.Value)
            Next
        End Try
    End Sub

    Private Shared Function Codes(loGrid As DataGridView) As List(Of String)
        Return loGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ProjectCode").Value)).ToList()
    End Function

    ''' <summary>Raises a private event handler of the main menu as a click would.</summary>
    Private Shared Sub Klik(lsHandler As String)
        GetType(Hoofdmenu).GetMethod(lsHandler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frmHoofdmenu, New Object() {frmHoofdmenu, EventArgs.Empty})
    End Sub

    ''' <summary>Answers each modal box (a form of type lsDialog) that opens from now on with lResult.</summary>
    Private Shared Function Antwoord(lResult As DialogResult, Optional lsDialog As String = "MessageBoxForm", Optional lLees As Action(Of Form) = Nothing) As Timer
        Dim loTimer As New Timer With {.Interval = 50}
        AddHandler loTimer.Tick, Sub()
                                     For Each loForm In Application.OpenForms.Cast(Of Form).ToList()
                                         If loForm.GetType().Name.StartsWith(lsDialog) AndAlso loForm.Visible AndAlso loForm.Modal Then
                                             loForm.DialogResult = lResult
                                             If lLees IsNot Nothing Then lLees(loForm)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        loTimer.Start()
        Return loTimer
    End Function

    <Fact>
    Public Sub OverviewCheckListsAProjectFolderCopiedInByHandOnce()
        Start()
        ' A lock file of an open copy, beside the project, is no project.
        Directory.CreateDirectory(ProperPath(gsDirProject) & "KOPIE\")
        File.Copy(ProperPath(gsDirProject) & "VOORBEELD\VOORBEELD.apr", ProperPath(gsDirProject) & "KOPIE\~$KOPIE.apr")
        NieuwProject("KOPIE")
        Assert.Single(Codes(frmHoofdmenu.grdvInventarisaties).Where(Function(c) c = "VOORBEELD"))
        Assert.DoesNotContain("~$KOPIE", Codes(frmHoofdmenu.grdvInventarisaties))
    End Sub

    ''' <summary>A project folder copied in by hand (from the shipped sample) and listed by the overview check.</summary>
    Private Shared Sub NieuwProject(lsCode As String)
        Start()
        Dim lsMap = ProperPath(gsDirProject) & lsCode & "\"
        Directory.CreateDirectory(lsMap)
        File.Copy(ProperPath(gsDirProject) & "VOORBEELD\VOORBEELD.apr", lsMap & lsCode & ".apr")
        Using Antwoord(DialogResult.OK)
            Klik("mnFileOverzichtControleren_Click")
        End Using
        Assert.Contains(lsCode, Codes(frmHoofdmenu.grdvInventarisaties))
    End Sub

    ''' <summary>Shows the tab of the grid and selects the project's row, as a click on it would.</summary>
    Private Shared Sub Kies(loGrid As DataGridView, lsCode As String)
        frmHoofdmenu.tabSelectieProjecten.SelectedTab = If(loGrid Is frmHoofdmenu.grdvInventarisaties, frmHoofdmenu.tabpageProjectenActief, frmHoofdmenu.tabpageProjectenArchief)
        Application.DoEvents()
        Dim loRij = loGrid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("ProjectCode").Value) = lsCode)
        loGrid.CurrentCell = loRij.Cells("ProjectCode")
        loRij.Selected = True
    End Sub

    <Fact>
    Public Sub ArchiveAndDeleteMoveTheProjectToTheArchiveAndOutOfIt()
        NieuwProject("ARCHIEF")
        Kies(frmHoofdmenu.grdvInventarisaties, "ARCHIEF")
        Using Antwoord(DialogResult.Yes)
            Klik("mnProjectVerwijderen_Click")
        End Using
        Assert.DoesNotContain("ARCHIEF", Codes(frmHoofdmenu.grdvInventarisaties))
        Assert.Contains("ARCHIEF", Codes(frmHoofdmenu.grdvInventarisatiesArchief))
        Kies(frmHoofdmenu.grdvInventarisatiesArchief, "ARCHIEF")
        Using Antwoord(DialogResult.Yes)
            Klik("mnProjectVerwijderen_Click")
        End Using
        Assert.DoesNotContain("ARCHIEF", Codes(frmHoofdmenu.grdvInventarisatiesArchief))
        Assert.False(File.Exists(ProperPath(gsDirProject) & "ARCHIEF\ARCHIEF.apr"))
    End Sub

    <Fact>
    Public Sub ArchivingTwoSelectedProjectsMovesBoth()
        NieuwProject("TWEEA")
        NieuwProject("TWEEB")
        Kies(frmHoofdmenu.grdvInventarisaties, "TWEEA")
        frmHoofdmenu.grdvInventarisaties.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("ProjectCode").Value) = "TWEEB").Selected = True
        Using Antwoord(DialogResult.Yes)
            Klik("mnProjectVerwijderen_Click")
        End Using
        Assert.Contains("TWEEA", Codes(frmHoofdmenu.grdvInventarisatiesArchief))
        Assert.Contains("TWEEB", Codes(frmHoofdmenu.grdvInventarisatiesArchief))
    End Sub

    <Fact>
    Public Sub ArchivingTakesTheOneSelectedRowNotTheCurrentOne()
        NieuwProject("GEKOZEN")
        NieuwProject("HUIDIG")
        Kies(frmHoofdmenu.grdvInventarisaties, "HUIDIG")
        frmHoofdmenu.grdvInventarisaties.ClearSelection()
        frmHoofdmenu.grdvInventarisaties.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("ProjectCode").Value) = "GEKOZEN").Selected = True
        Using Antwoord(DialogResult.Yes)
            Klik("mnProjectVerwijderen_Click")
        End Using
        Assert.Contains("GEKOZEN", Codes(frmHoofdmenu.grdvInventarisatiesArchief))
        Assert.Contains("HUIDIG", Codes(frmHoofdmenu.grdvInventarisaties))
    End Sub

    <Fact>
    Public Sub DeArchiveBringsTheProjectBack()
        NieuwProject("TERUG")
        Kies(frmHoofdmenu.grdvInventarisaties, "TERUG")
        Using Antwoord(DialogResult.Yes)
            Klik("mnProjectVerwijderen_Click")
            Kies(frmHoofdmenu.grdvInventarisatiesArchief, "TERUG")
            Klik("mnProjectDeArchiveren_Click")
        End Using
        Assert.Contains("TERUG", Codes(frmHoofdmenu.grdvInventarisaties))
        Assert.DoesNotContain("TERUG", Codes(frmHoofdmenu.grdvInventarisatiesArchief))
    End Sub

    <Fact>
    Public Sub MoveProjectFolderMovesTheSampleAndItOpensFromThere()
        Start()
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        Dim lsProjecten = ProperPath(gsDirProject), lsDoel = DirConfig & "Elders/"
        Directory.CreateDirectory(lsDoel)
        Dim lsGeopend As String = Nothing, laAsb As String() = Nothing, lsStraat As String = Nothing
        Dim loProject As New Timer With {.Interval = 200}
        AddHandler loProject.Tick, Sub()
                                       Dim loForm = Application.OpenForms.OfType(Of Rapportage).FirstOrDefault(Function(f) f.Visible)
                                       If loForm Is Nothing Then Exit Sub
                                       lsGeopend = Path.GetFullPath(gsAPRFilenaam.Replace("\", "/"))
                                       ' Its inventory file, rewritten by the move, is read again from there.
                                       loForm.txtASBbestand.Text = lsDoel & "VOORBEELD/VOORBEELD.asb"
                                       Using Antwoord(DialogResult.Yes)
                                           loForm.btnSelecteerASBBestand.PerformClick()
                                       End Using
                                       lsStraat = gsLocationStreet
                                       GetType(Rapportage).GetField("gsVragenOpslaan", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(loForm, "2")
                                       loForm.DialogResult = DialogResult.Cancel
                                   End Sub
        ' The library's activation code from the program does not match (reported): the test begins behind that check.
        Dim loActief = gsRALVORIAAsbestos.GetType().Assembly.GetType("RALVORIA.Asbestos.Module1").GetField("gbActivated")
        loActief.SetValue(Nothing, True)
        Try
            ' Moved away and opened from there, then moved back for the other tests.
            For Each lsNaar In {lsDoel, lsProjecten}
                IniFileAsbestIni.WriteString("Last", "SaveMoveProjectFolder", lsNaar)
                Kies(frmHoofdmenu.grdvInventarisaties, "VOORBEELD")
                Using loMap = Antwoord(DialogResult.OK, "DialogForm"), loVraag = Antwoord(DialogResult.Yes)
                    Klik("mnProjectmapVerplaatsen_Click")
                End Using
                If lsNaar <> lsDoel Then Exit For
                Assert.False(Directory.Exists(lsProjecten & "VOORBEELD"))
                laAsb = File.ReadAllLines(lsDoel & "VOORBEELD/VOORBEELD.asb")
                Kies(frmHoofdmenu.grdvInventarisaties, "VOORBEELD")
                loProject.Start()
                Klik("btnOpenen_Click")
                loProject.Stop()
            Next
        Finally
            loActief.SetValue(Nothing, False)
            loProject.Dispose()
        End Try
        Assert.Equal(Path.GetFullPath(lsDoel & "VOORBEELD/VOORBEELD.apr"), lsGeopend)
        Assert.Equal("Voorbeeldstraat", lsStraat)
        ' The inventory file's record 78 names the new folder.
        Assert.Equal(Path.GetFullPath(lsDoel & "VOORBEELD/"), Path.GetFullPath(GetField(laAsb.Single(Function(r) r.StartsWith("78|")), 2).Replace("\", "/")))
        Assert.True(File.Exists(lsProjecten & "VOORBEELD\VOORBEELD.asb"))
    End Sub

    <Fact>
    Public Sub ShowDetailsListsTheSelectedProject()
        NieuwProject("DETAILS")
        Kies(frmHoofdmenu.grdvInventarisaties, "DETAILS")
        Dim laWaarden As New List(Of String)
        Using Antwoord(DialogResult.OK, "ProjectDetails", Sub(f) laWaarden.AddRange(CType(f.Controls.Find("dgvRisicobeoordeling", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value))))
            Klik("mnProjectToonDetails_Click")
        End Using
        Assert.Contains("DETAILS", laWaarden)
    End Sub

    <Fact>
    Public Sub NewProjectIsListedSavedAndOpensAgainWithItsContent()
        Start()
        ' Sub Main reads the own forms on another thread while the menu shows.
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        Dim lsGelezen As String = Nothing
        Dim liVraag As Integer = 0
        ' The new project's form is filled as a user does and closed, which saves it; the opened project's form is read and closed.
        Dim loProject As New Timer With {.Interval = 200}
        AddHandler loProject.Tick, Sub()
                                       If frmInspectie Is Nothing OrElse Not frmInspectie.Visible Then Exit Sub
                                       If gbNieuwProject Then
                                           frmInspectie.txtOrdernummer.Text = "ORD-17"
                                           frmInspectie.txtLocatieStreet.Text = "Kerkstraat"
                                           frmInspectie.txtNumber.Text = "1"
                                           frmInspectie.txtLocatiePlaats.Text = "Utrecht"
                                           frmInspectie.txtOpdrachtgeverNaam.Text = "Gemeente"
                                           frmInspectie.cmbTypeRapportage.SelectedIndex = 0
                                           If frmInspectie.btnOpslaan.Enabled Then frmInspectie.btnOpslaan.PerformClick()
                                       Else
                                           lsGelezen = frmInspectie.txtOrdernummer.Text & "|" & frmInspectie.txtLocatieStreet.Text & "|" & frmInspectie.txtOpdrachtgeverNaam.Text
                                       End If
                                       frmInspectie.Close()
                                   End Sub
        Try
            loProject.Start()
            Using loNaam = Antwoord(DialogResult.OK, "InputbNewProject", Sub(f) CType(f, InputbNewProject).txtNaamproject.Text = "NIEUW")
                Klik("btnNieuw_Click")
            End Using
            Assert.Contains("NIEUW", Codes(frmHoofdmenu.grdvInventarisaties))
            Kies(frmHoofdmenu.grdvInventarisaties, "NIEUW")
            ' Closing asks to save (No), then whether to go on without saving (Yes).
            Using loVraag = Antwoord(DialogResult.No, "MessageBoxForm", Sub(f) f.DialogResult = If(Threading.Interlocked.Increment(liVraag) > 1, DialogResult.Yes, DialogResult.No))
                Klik("btnOpenen_Click")
            End Using
        Finally
            loProject.Dispose()
        End Try
        Assert.Equal("ORD-17|Kerkstraat|Gemeente", lsGelezen)
    End Sub

    ''' <summary>
    ''' Later runs, on the index an earlier run made (its field lengths unread and no project read, as
    ''' a new process has them): a new project filled and saved, and the example given another client
    ''' and saved, show what they hold in the main menu's list.
    ''' </summary>
    <Fact>
    Public Sub NewAndSavedProjectsShowWhatTheyHoldInTheListOfAnExistingIndex()
        Start()
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        Dim laLengtes = GetType(Database).GetFields().Where(Function(f) f.Name.StartsWith("giDatabaseLength")).ToList()
        laLengtes.ForEach(Sub(f) f.SetValue(Nothing, 0))
        gsBouwwerk = Nothing
        Dim lsKlant As String = "Gemeente"
        Dim loProject As New Timer With {.Interval = 200}
        AddHandler loProject.Tick, Sub()
                                       If frmInspectie Is Nothing OrElse Not frmInspectie.Visible Then Exit Sub
                                       If gbNieuwProject Then
                                           frmInspectie.txtLocatieStreet.Text = "Kerkstraat"
                                           frmInspectie.txtNumber.Text = "1"
                                           frmInspectie.txtLocatiePlaats.Text = "Utrecht"
                                           frmInspectie.cmbTypeRapportage.SelectedIndex = 0
                                       End If
                                       frmInspectie.txtOpdrachtgeverNaam.Text = lsKlant
                                       If frmInspectie.btnOpslaan.Enabled Then frmInspectie.btnOpslaan.PerformClick()
                                       frmInspectie.mnBestandSluitenMETOplsaan.PerformClick()
                                   End Sub
        Dim Rij = Function(lsCode As String) frmHoofdmenu.grdvInventarisaties.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("ProjectCode").Value) = lsCode).Select(Function(r) $"{r.Cells("Opdrachtgever").Value}|{r.Cells("Locatie").Value}").Single()
        Try
            loProject.Start()
            Using loNaam = Antwoord(DialogResult.OK, "InputbNewProject", Sub(f) CType(f, InputbNewProject).txtNaamproject.Text = "RIJ")
                Klik("btnNieuw_Click")
            End Using
            Assert.StartsWith("Gemeente|Kerkstraat 1", Rij("RIJ"))
            lsKlant = "Nieuwe klant"
            laLengtes.ForEach(Sub(f) f.SetValue(Nothing, 0))
            Kies(frmHoofdmenu.grdvInventarisaties, "VOORBEELD")
            Klik("btnOpenen_Click")
            Assert.StartsWith("Nieuwe klant|", Rij("VOORBEELD"))
        Finally
            loProject.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NewProjectWithAnExistingCodeSaysSoAndOpensTheExistingProject()
        NieuwProject("DUBBEL")
        If Not gbFlagEigenFormulierenIngelezen Then ReadOwnForms()
        Dim lsGeopend As String = Nothing
        Dim laMeldingen As New List(Of String)
        Dim loProject As New Timer With {.Interval = 200}
        AddHandler loProject.Tick, Sub()
                                       Dim loForm = Application.OpenForms.OfType(Of Rapportage).FirstOrDefault(Function(f) f.Visible)
                                       If loForm Is Nothing Then Exit Sub
                                       lsGeopend = gbNieuwProject & "|" & Path.GetFullPath(gsAPRFilenaam.Replace("\", "/"))
                                       ' Closed without saving, as the setting "2" does.
                                       GetType(Rapportage).GetField("gsVragenOpslaan", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(loForm, "2")
                                       loForm.DialogResult = DialogResult.Cancel
                                       ' A new project's form does not close unfilled: hidden, so that the test fails instead of waiting.
                                       If gbNieuwProject Then loForm.Hide()
                                   End Sub
        Try
            loProject.Start()
            Using loNaam = Antwoord(DialogResult.OK, "InputbNewProject", Sub(f) CType(f, InputbNewProject).txtNaamproject.Text = "dubbel"),
                  loMelding = Antwoord(DialogResult.OK, "MessageBoxForm", Sub(f) laMeldingen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))))
                Klik("btnNieuw_Click")
            End Using
        Finally
            loProject.Dispose()
        End Try
        Assert.StartsWith("Uw wilt een nieuw project aanmaken, maar deze bestaat al", Assert.Single(laMeldingen))
        Assert.Equal("False|" & Path.GetFullPath((ProperPath(gsDirProject) & "DUBBEL\DUBBEL.apr").Replace("\", "/")), lsGeopend)
        Assert.Single(Codes(frmHoofdmenu.grdvInventarisaties).Where(Function(c) c.ToUpper = "DUBBEL"))
    End Sub

    <Fact>
    Public Sub ExportWithoutAResultsDatabaseStopsWithItsMessage()
        NieuwProject("EXPORT")
        Kies(frmHoofdmenu.grdvInventarisaties, "EXPORT")
        Dim laMeldingen As New List(Of String)
        Using Antwoord(DialogResult.OK, "MessageBoxForm", Sub(f) laMeldingen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))))
            Klik("TaldatoExport_Click")
        End Using
        Assert.StartsWith("Database voor export van Resultaten", Assert.Single(laMeldingen))
        Assert.True(frmHoofdmenu.Enabled)
    End Sub

    <Fact>
    Public Sub ExportWritesTheProjectAndItsRoomsToTheResultsDatabase()
        NieuwProject("UITVOER")
        Kies(frmHoofdmenu.grdvInventarisaties, "UITVOER")
        Dim lsDatabase = DirConfig & "Resultaten.mdb"
        File.WriteAllText(lsDatabase, "CREATE TABLE Project (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProjectNummer TEXT, Naam TEXT, Omschrijving TEXT, Gebruiker TEXT, Telefoon TEXT, Projectcode TEXT, Adres TEXT, AdresPostcode TEXT, Plaats TEXT, LocatieX TEXT, LocatieY TEXT, Gemeente TEXT, Complexcode TEXT);" &
                          "CREATE TABLE Klant (ID_Klant INTEGER PRIMARY KEY AUTOINCREMENT, Postcode TEXT, Telefoon_Cont TEXT, Email_Cont TEXT, Klantnummer TEXT, Bedrijf TEXT, TelefoonBedrijf TEXT, Correspondentie_adres TEXT, Plaats TEXT, Contactpersoon TEXT);" &
                          "CREATE TABLE Koppel_Klant_Project (ID INTEGER PRIMARY KEY AUTOINCREMENT, ID_Proj INTEGER, ID_Klant INTEGER);" &
                          "CREATE TABLE Algemeen (ID INTEGER PRIMARY KEY AUTOINCREMENT, ID_Project INTEGER, KorteOmschrijving TEXT);" &
                          "CREATE TABLE Ruimte (ID_Ruimte INTEGER PRIMARY KEY AUTOINCREMENT, ID_Project INTEGER, Naam TEXT, Omschrijving TEXT);" &
                          "CREATE TABLE Objecten (ID_Object INTEGER PRIMARY KEY AUTOINCREMENT, ID_Ruimte INTEGER, ID_Project INTEGER, Naam TEXT);" &
                          "CREATE TABLE Monsters (ID_Monster INTEGER PRIMARY KEY AUTOINCREMENT, ID_Object INTEGER, ID_Project INTEGER, Monstercode TEXT, TypeMonster TEXT);" &
                          "CREATE TABLE Analyseresultaten (ID INTEGER PRIMARY KEY AUTOINCREMENT, ID_Monster INTEGER, ID_Project INTEGER, Naam TEXT, Resultaat TEXT, Eenheid TEXT);")
        gsAsbestExporteerDatabaseResults = lsDatabase
        Dim laMeldingen As New List(Of String)
        Try
            Using Antwoord(DialogResult.OK, "MessageBoxForm", Sub(f) laMeldingen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))))
                Klik("TaldatoExport_Click")
            End Using
        Finally
            gsAsbestExporteerDatabaseResults = ""
        End Try
        Assert.Equal({"Export gereed!"}, laMeldingen)
        Using loDb As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & lsDatabase)
            loDb.Open()
            Dim loVraag = loDb.CreateCommand()
            loVraag.CommandText = "SELECT p.Projectcode || '|' || r.Naam || '|' || o.Naam FROM Project p JOIN Ruimte r ON r.ID_Project = p.ID JOIN Objecten o ON o.ID_Ruimte = r.ID_Ruimte"
            Assert.Equal("UITVOER|" & gsRuimteNaam(1) & "|" & gsObjectNaam(1, 1), CStr(loVraag.ExecuteScalar()))
        End Using
    End Sub
End Class

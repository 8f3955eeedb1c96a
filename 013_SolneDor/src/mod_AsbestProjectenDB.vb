' Moves asbestos-inventory projects between the program's global variables and a cloud SQL store,
' and fills the project and client grids from that store. Every cloud operation creates a new
' RALVORIA_AsbestProjectenDB_Functions object, wires its progress and error events to the two
' shared handlers, opens the connection with StartSQL and then makes its calls. Saving goes from
' the globals and the report form through FillAPRstructures into one APRDataStructure_TOTAL, which
' is written piece by piece under the id returned for the project row. Loading runs the other way:
' the latest project version is fetched and FillGlobalVariables spreads it over scalar globals and
' over 1-based arrays of pipe-separated record strings, each starting with its record type. After
' that, photos and the project folder are synchronised and the main form is filled. The progress
' window is module state: the first progress event creates it, and the load and save routines
' close and release it when they are done.
Imports IxdeRa.AnalyseResultaten
Imports RALVORIA.AsbestProjectenDB.RALVORIA_AsbestProjectenDB_Functions
Imports RALVORIA.AsbestProjectenDB
Imports RALVORIA.General

Module mod_AsbestProjectenDB


    '2021-09-07: saveAPRtoDB

    Public Structure WerkVoorbereidingVariables
        ''' <summary>
        ''' Work-preparation flags and remarks. The five member names match the five ASBinfo members
        ''' that FillInventoryVariables copies from the inventory record.
        ''' </summary>
        Public ToplaagInspectie As Boolean
        Public SafetyPrecautions As Boolean
        Public SafetyPrecautionsRemarks As String
        Public RemediationConclusionEnd As Boolean
        Public RemediationConclusionEndRemarks As String
    End Structure
    ''' <summary>
    ''' Image list filled by StoreImages. It is created on the first call and is only ever appended
    ''' to in this module, so it keeps growing across calls.
    ''' </summary>
    Public lstImages As List(Of APRDataStructure_ImageInfo)
    ''' <summary>
    ''' Progress window shared by every cloud operation here. ProgressEventHandler creates it on the
    ''' first progress event; SaveAPRToDB, LoadAPRFromDB and SyncFolder hide it and set it to
    ''' Nothing, so the next operation gets a new window.
    ''' </summary>
    Dim lvVoortgang As Voortgang

    ''' <summary>
    ''' Largest source count seen in any one room during the current load. FillSourcesVariables
    ''' grows the second dimension of the source arrays only when a room goes past it, and
    ''' FillGlobalVariables resets it to 0 at the start of each load so the first source always
    ''' triggers a resize.
    ''' </summary>
    Dim AantalTotNu As Integer = 0
    ''' <summary>
    ''' Handler for the interface's progress event: shows the message under its heading in the
    ''' shared progress window, creating that window if no earlier event has done so.
    ''' </summary>
    Private Sub ProgressEventHandler(ByVal sender As Object, ByVal message As String, ByVal rubriek As String)
        ' The window is created lazily because callers set lvVoortgang to Nothing after each
        ' operation; the first event of the next operation finds Nothing and builds a new one.
        If IsNothing(lvVoortgang) Then
            lvVoortgang = New Voortgang()
        End If
        lvVoortgang.ProgressFormShow(rubriek, message)
        ' Lets the progress window paint and handle messages between the steps of the call that
        ' raised the event; without it the window would stay blank until the call returns.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Handler for the interface's error event: reports the failure and ends the program, so an
    ''' error from any cloud call in this module is fatal. Application.Exit asks the message loops
    ''' to close, and the method that made the failing call still runs on until control gets back to
    ''' the loop.
    ''' </summary>
    Private Sub ErrorEventHandler(ByVal sender As Object, ByVal source As String, ByVal message As String, ByVal rubriek As String)
        Dim msg As String
        ' The message names the reporting source in parentheses and puts the error text in square
        ' brackets on the next line; for example, source "saveComplex" and message "timeout" give
        ' the MySQL heading line ending in "(saveComplex)" followed by "[timeout]".
        msg = "Er is een fout opgetreden in: MySQL (" & source & ")" & vbNewLine
        msg = msg & "[" & message & "]"

        MessageBox.Show(msg, "TaldaTo Asbest", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Fills the given grid with the project list from the cloud store; every argument, including
    ''' the optional phase filter, is passed on unchanged to LoadCloudItems. ArchiveProject passes
    ''' "0" for the active list and "1" for the archive list as lsArchief.
    ''' </summary>
    Public Sub LoadListFromCLoud(ByVal lsLastSelected As String, ByVal lsDatagrid As DataGridView, ByVal lsArchief As String, ByVal Projnaam As String, Optional ByVal lsFase As String = "")
        Dim lsAsbestSqlInterface As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        ' The handlers are attached before StartSQL so that progress and errors raised while the
        ' connection is being opened already reach them.
        AddHandler lsAsbestSqlInterface.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler lsAsbestSqlInterface.ErrorEvent, AddressOf ErrorEventHandler
        lsAsbestSqlInterface.StartSQL(True, False)
        lsAsbestSqlInterface.LoadCloudItems(lsLastSelected, lsDatagrid, lsArchief, Projnaam, lsFase)
    End Sub
    ''' <summary>
    ''' Builds one project-list row from the current project's globals and inserts it in the cloud
    ''' store through SaveNewProjecttoCloud, then closes the connection.
    ''' </summary>
    Public Function SaveNewProjecttoCloud() As Short
        Dim lrProjectLijst As AsbestProjectenDBProjectList
        lrProjectLijst = New AsbestProjectenDBProjectList()
        ' Runs before any giDatabaseLength limit is used in this method and is given the path of
        ' the local projects .mdb file.
        BepaalLengteDatabaseVelden(SolneDor.Opstarten.gsDirDatabase & "AsbestRapportageProjecten.mdb")
        ' gsTypenInventarisatieUitgevoerd holds one digit per position: the first picks the main
        ' inventory type, the second and third are on/off flags. A value shorter than three
        ' characters is stored as it stands.
        Dim lsTypen = Algemeen.gsTypenInventarisatieUitgevoerd
        If Len(lsTypen) >= 3 Then
            Dim liA As Short = 0, [liB] As Short = 0, liG As Short = 0
            ' Each digit is converted in turn, and the first failure ends the block, so the digits
            ' after it keep 0. For example "2x1" gives liA = 2, liB and liG stay 0, and the result
            ' is just "A".
            Try
                liA = CInt(Mid$(lsTypen, 1, 1))
                [liB] = CInt(Mid$(lsTypen, 2, 1))
                liG = CInt(Mid$(lsTypen, 3, 1))
            Catch ex As Exception

            End Try

            ' The string is rebuilt: first digit 2, 3 or 4 gives "A", "B" or "G" (other values add
            ' nothing); a second digit of 1 adds "0"; a third digit of 1 adds "Globaal"; the parts
            ' are joined with ", ". For example "311" becomes "B, 0, Globaal" and "011" becomes
            ' "0, Globaal".
            lsTypen = ""
            If liA = 2 Then
                lsTypen = lsTypen & "A"
            ElseIf liA = 3 Then
                lsTypen = lsTypen & "B"
            ElseIf liA = 4 Then
                lsTypen = lsTypen & "G"
            End If
            If [liB] = 1 Then
                If (lsTypen <> "") Then lsTypen = lsTypen & ", "
                lsTypen = lsTypen & "0"
            End If
            If liG = 1 Then
                If (lsTypen <> "") Then lsTypen = lsTypen & ", "
                lsTypen = lsTypen & "Globaal"
            End If
        End If
        lrProjectLijst.Type = lsTypen
        lrProjectLijst.ProjectCode = gsProjnaam
        lrProjectLijst.Status = gsProjectFase
        lrProjectLijst.Opdrachtgever = gsOpdrachtgeverNaam
        ' GetLocationAddress is called twice with the same inputs and differs only in its last
        ' argument, which selects the address part or the place-name part. Left$ cuts to the
        ' column length first and Trim then drops a space exposed by the cut: "Kerkstraat 1" with
        ' a limit of 11 becomes "Kerkstraat " and then "Kerkstraat".
        lrProjectLijst.Locatie = Trim(Left$(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, Algemeen.gsLocationStreet, Algemeen.gsLocationNumber, Algemeen.gsLocationNumberLetter, Algemeen.gsLocationNumberAddition, Algemeen.gsPostcodeLokatie, Algemeen.gsPlaatsnaam, APRGetLocationAddress_Adress), giDatabaseLengthLocatie))
        lrProjectLijst.Plaatsnaam = Trim(Left$(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, Algemeen.gsLocationStreet, Algemeen.gsLocationNumber, Algemeen.gsLocationNumberLetter, Algemeen.gsLocationNumberAddition, Algemeen.gsPostcodeLokatie, Algemeen.gsPlaatsnaam, APRGetLocationAddress_Plaatsnaam), giDatabaseLengthPlaatsnaam))
        ' Both plan columns come from the plan selected by giInvestigationPlanSelected, which
        ' FillInventoryVariables sets on load by matching the stored plan id; both are cut to
        ' giDatabaseLengthInvPlan.
        lrProjectLijst.InvPlan = Trim(Left$(gsInvestigationPlan(giInvestigationPlanSelected).Overview, giDatabaseLengthInvPlan))
        lrProjectLijst.InvPlanCode = Trim(Left$(gsInvestigationPlan(giInvestigationPlanSelected).UniqueID, giDatabaseLengthInvPlan))
        ' For a plan marked Pre2017 = "1" the Complex column is left empty whatever gbComplex
        ' says; otherwise Complex is "X" for a complex project and empty for a single object.
        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            lrProjectLijst.Pre2017 = "1"
            lrProjectLijst.Complex = ""
        Else
            lrProjectLijst.Pre2017 = "0"
            If gbComplex Then
                lrProjectLijst.Complex = "X"
            Else
                lrProjectLijst.Complex = ""
            End If
        End If
        lrProjectLijst.Inspecteur = Algemeen.gsNaamInspecteurs
        lrProjectLijst.Rapporteur = gsAuteur
        lrProjectLijst.APRFile = gsProjnaam & ".apr"
        lrProjectLijst.APRFileLocation = gsDirProjectAktueel
        lrProjectLijst.Archief = "0"
        ' The archive folder is set only when record 78 exists, its field 6 equals "2" and its
        ' field 3 is not empty; in every other case ArchiefFolder is not assigned.
        If gs78Record <> "" Then
            If gsRALVORIAGeneral.GetField(gs78Record, 6) = "2" Then
                If gsRALVORIAGeneral.GetField(gs78Record, 3) <> "" Then
                    Try
                        ' If ProperPath throws, the exception is swallowed and ArchiefFolder keeps
                        ' its unassigned value; the insert still goes ahead.
                        lrProjectLijst.ArchiefFolder = ProperPath(gsRALVORIAGeneral.GetField(gs78Record, 3))
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        lrProjectLijst.Startdatum = STARTDATE
        lrProjectLijst.Rapportagedatum = gsRepdate
        ' The LAVS case number is upper-cased and trimmed before storage, so " ab12 " is stored as
        ' "AB12".
        lrProjectLijst.LAVSZaaknummer = gsLAVSZaaknummer.ToUpper.Trim
        Dim lsAsbestSqlInterface As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        AddHandler lsAsbestSqlInterface.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler lsAsbestSqlInterface.ErrorEvent, AddressOf ErrorEventHandler
        ' The connection is opened just before the single insert and closed straight after it, so
        ' nothing stays open once this method returns.
        lsAsbestSqlInterface.StartSQL(True, True)
        lsAsbestSqlInterface.SaveNewProjecttoCloud(lrProjectLijst)
        lsAsbestSqlInterface.stopSQL()
    End Function

    ''' <summary>
    ''' Writes the whole open project to the cloud store. It first packs the form and globals into
    ''' one APRDataStructure_TOTAL, then saves the parts in a fixed order keyed on the id returned
    ''' for the project row, and finally uploads the project folder.
    ''' </summary>
    Public Sub SaveAPRToDB(sender As Rapportage)
        ' Makes sure gs3Records is an array (one unused slot, count 0) before FillAPRstructures
        ' reads the global records, so a single-object project without location records still gets
        ' packed.
        If IsNothing(gs3Records) Then
            giNr3Records = 0
            ReDim gs3Records(giNr3Records + 0)
        End If

        ' Copies each room's chosen standard conclusion from the list box into
        ' gsConClusionStandardText. STDCONC is offset by one and -1 means no choice: if STDCONC(3)
        ' = 2, room 2 gets the text of list item 2; if it is -1, room 2 keeps its current text.
        For liLooper As Short = 1 To giNrRecord1
            If STDCONC(liLooper + 1) > -1 Then gsConClusionStandardText(liLooper) = CStr(sender.txtRuimteConclusieStandaard.Items(CInt(STDCONC(liLooper + 1))))
        Next

        Dim lsAPR As New APRDataStructure_TOTAL

        ' Empty record-41 array and count handed to FillAPRstructures together with two empty
        ' strings and a new status object; nothing here reads them back afterwards.
        Dim giNr41 As Integer = 0
        Dim gs41() As String
        ReDim gs41(giNr41 + 0)
        ' Packs the report form and the global variables into one structure; everything saved
        ' below comes from lsAPR, not from the globals directly.
        lsAPR = FillAPRstructures(sender, giNr41, gs41, "", "", New RALVORIA.Applications.RALVORIA_Applications_Functions.AsbestProjectenDBStatusInfo)


        Dim lsAsbestSqlInterface As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        AddHandler lsAsbestSqlInterface.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler lsAsbestSqlInterface.ErrorEvent, AddressOf ErrorEventHandler
        lsAsbestSqlInterface.StartSQL(True, True)

        ' The project row is saved first because its returned id keys every later save; the
        ' complex, sub-complex, sub-location and source-matrix writes all need it.
        Dim id As Integer = lsAsbestSqlInterface.saveProjectInfo(lsAPR)


        ' saveComplex returns the index that saveSubComplex needs next, so the complex must be
        ' written before its sub-complexes.
        Dim liSubCmplexIndex = lsAsbestSqlInterface.saveComplex(lsAPR.lsAPRDataComplex, id)

        lsAsbestSqlInterface.saveSubComplex(lsAPR, liSubCmplexIndex, id)


        ' Sub-locations and the source matrix are written last, both under the same project id.
        lsAsbestSqlInterface.saveSubLocation(lsAPR, id)
        lsAsbestSqlInterface.SaveSourcesMatrix(lsAPR, id)


        ' After the records, the local project folder is synchronised under the project code, so
        ' files referenced by the saved data go up in the same operation.
        lsAsbestSqlInterface.SyncFolder(lsAPR.lsProject.ProjectCode, gsDirProjectAktueel, "Project")

        ' The connection is closed before the progress window is dismissed; setting lvVoortgang to
        ' Nothing makes the next operation create a new window.
        lsAsbestSqlInterface.stopSQL()
        lvVoortgang.Hide()
        lvVoortgang = Nothing
    End Sub

    Public Sub LoadAPRFromDB2()

    End Sub
    ''' <summary>
    ''' Opens the project selected in the main grid from the cloud store. It clears the previous
    ''' project's state, fetches the latest stored version, spreads it over the globals, syncs
    ''' photos and the project folder, fills the inspection form and refreshes the project grid.
    ''' </summary>
    Public Sub LoadAPRFromDB()
        Dim lsMsg As String = ""
        Dim lsComp As String

        Dim liSel As Integer

        Dim lsTxt As String

        Dim llRecID As Integer

        Dim liPtr As Integer

        ' Trace lines are written only when gbMakeDataDump is set; the empty ToDump calls act as
        ' separators in that trace.
        If gbMakeDataDump Then ToDump("")
        If gbMakeDataDump Then ToDump("frmHoofdmenu btnOpenen_Clik START")
        'Laad databasegegevens.

        HideSplash()
        If gbMakeDataDump Then ToDump("frmHoofdmenu.Enabled False A")
        ' The main menu is disabled while loading so the user cannot start another action during
        ' it; it is enabled again at the end of the method. DoEvents lets the disabled state show
        ' before the long work starts.
        frmHoofdmenu.Enabled = False
        Application.DoEvents()
        ' The reset and erase calls run before any value of the new project is written, so
        ' whatever they clear cannot wipe the data loaded below.
        ASBinfo = Nothing
        Call EmptyGlobalVariables("OPEN")

        Call EraseRecords1()
        Call EraseRecords2()


        llRecID = -1
        lsComp = ""
        If gbMakeDataDump Then ToDump("btnOpenen_Clik gsyriLinrMode=" & gsyriLinrMode)

        ' Uses the main grid's current row; if there is no current row, CurrentRow is Nothing and
        ' reading Index throws. The row's ProjectCode cell names the project to open.
        liSel = frmHoofdmenu.grdvInventarisaties.CurrentRow.Index

        gsProjnaam = frmHoofdmenu.grdvInventarisaties.Item("ProjectCode", liSel).Value
        ' Builds the local project folder and .apr path from the project code. For example, with
        ' ProperPath returning "D:\Proj\" and code "P123", the folder is "D:\Proj\P123\" and the
        ' file is "D:\Proj\P123\P123.apr".
        gsDirProjectAktueel = ProperPath(gsDirProject) & gsProjnaam & "\"
        gsAPRFilenaam = gsDirProjectAktueel & gsProjnaam & ".apr"


        ' The BRL risk-assessment flag is reset so that a value from the previously open project
        ' does not carry over into this one.
        gsFlagRisicobeoordelingBRL = "0"
        Dim SyncMe As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        AddHandler SyncMe.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler SyncMe.ErrorEvent, AddressOf ErrorEventHandler
        SyncMe.StartSQL(True, False)
        ' Fetches the most recent stored version of the project as one APRDataStructure_TOTAL.
        Dim ProjectSructure = SyncMe.GetLastVersionProject(gsProjnaam)
        ' FillGlobalVariables must run before SyncProjectPhotos, because the photo sync receives
        ' gs10Records and giNr10Records, which FillPhotoVariables fills during this call.
        FillGlobalVariables(ProjectSructure)
        SyncMe.SyncProjectPhotos(gsProjnaam, gsDirProjectAktueel, "Project", ProjectSructure, gs10Records, giNr10Records)

        ' Syncs the project folder after the photos, using the same folder path built above.
        SyncMe.SyncFolder(gsProjnaam, gsDirProjectAktueel, "Project")
        ' The progress window is dismissed before the inspection form is shown; the next cloud
        ' operation creates a new one.
        lvVoortgang.Hide()
        lvVoortgang = Nothing
        If gbMakeDataDump Then ToDump("btnOpenen_Clik Toon project")
        ' These flags are set before FillInspectieForm runs, so the form starts with LAVS direct
        ' acceptance off and sees the project as opened for the first time.
        gsLAVSDirectAccepteren = "0"
        gbMileStoneOpenFirstTime = True
        frmHoofdmenu.SearchWindowCheckAndClose()
        ' FillInspectieForm's result only decides which trace line is written and whether the menu
        ' is re-enabled inside the branch; the refresh after the branch happens either way.
        If frmHoofdmenu.FillInspectieForm = True Then
            If gbMakeDataDump Then ToDump("FillInspectieForm TRUE")

            If gbMakeDataDump Then ToDump("frmHoofdmenu.Enabled True D")
            frmHoofdmenu.Enabled = True
            Application.DoEvents()

            If lsComp <> "" Then
                ChangeRecordOfProjectDatabase(SolneDor.Opstarten.gsDirDatabase & "AsbestRapportageProjecten.mdb", "0", "")
            End If
            If llRecID > -1 Then
                Dim liTest As Integer = -1
                llRecID = liTest
                On Error Resume Next
                liTest = frmHoofdmenu.grdvInventarisaties.CurrentRow.Index
                On Error GoTo 0
                If liTest > -1 Then
                    Dim lsTypen = gsTypenInventarisatieUitgevoerd
                    If Len(lsTypen) >= 3 Then
                        Dim liA As Short = 0, [liB] As Short = 0, liG As Short = 0
                        On Error Resume Next
                        liA = CInt(Mid$(lsTypen, 1, 1))
                        [liB] = CInt(Mid$(lsTypen, 2, 1))
                        liG = CInt(Mid$(lsTypen, 3, 1))
                        On Error GoTo 0

                        lsTypen = ""
                        If liA = 2 Then
                            lsTypen = lsTypen & "A"
                        ElseIf liA = 3 Then
                            lsTypen = lsTypen & "B"
                        ElseIf liA = 4 Then
                            lsTypen = lsTypen & "G"
                        End If
                        If [liB] = 1 Then
                            If (lsTypen <> "") Then lsTypen = lsTypen & ", "
                            lsTypen = lsTypen & "0"
                        End If
                        If liG = 1 Then
                            If (lsTypen <> "") Then lsTypen = lsTypen & ", "
                            lsTypen = lsTypen & "Globaal"
                        End If

                    End If
                    frmHoofdmenu.grdvInventarisaties.Item("Type", liTest).Value = Trim(Left$(lsTypen, giDatabaseLengthType))
                    frmHoofdmenu.grdvInventarisaties.Item("Status", liTest).Value = Trim(Left$(gsProjectFase, giDatabaseLengthStatus))
                    frmHoofdmenu.grdvInventarisaties.Item("Opdrachtgever", liTest).Value = Trim(Left$(gsOpdrachtgeverNaam, giDatabaseLengthOpdrachtgever))
                    frmHoofdmenu.grdvInventarisaties.Item("Locatie", liTest).Value = Trim(Left$(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, Algemeen.gsLocationStreet, Algemeen.gsLocationNumber, Algemeen.gsLocationNumberLetter, Algemeen.gsLocationNumberAddition, Algemeen.gsPostcodeLokatie, Algemeen.gsPlaatsnaam, APRGetLocationAddress_Adress), giDatabaseLengthLocatie))
                    frmHoofdmenu.grdvInventarisaties.Item("Plaatsnaam", liTest).Value = Trim(Left$(gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, Algemeen.gsLocationStreet, Algemeen.gsLocationNumber, Algemeen.gsLocationNumberLetter, Algemeen.gsLocationNumberAddition, Algemeen.gsPostcodeLokatie, Algemeen.gsPlaatsnaam, APRGetLocationAddress_Plaatsnaam), giDatabaseLengthPlaatsnaam))
                    frmHoofdmenu.grdvInventarisaties.Item("InvPlan", liTest).Value = Trim(Left$(gsInvestigationPlan(giInvestigationPlanSelected).Overview, giDatabaseLengthInvPlan))
                    frmHoofdmenu.grdvInventarisaties.Item("InvPlanCode", liTest).Value = Trim(Left$(gsInvestigationPlan(giInvestigationPlanSelected).UniqueID, giDatabaseLengthInvPlan))
                    If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                        frmHoofdmenu.grdvInventarisaties.Item("Pre2017", liTest).Value = "1"
                        frmHoofdmenu.grdvInventarisaties.Item("Complex", liTest).Value = ""
                    Else
                        frmHoofdmenu.grdvInventarisaties.Item("Pre2017", liTest).Value = "0"
                        If gbComplex Then
                            frmHoofdmenu.grdvInventarisaties.Item("Complex", liTest).Value = "X"
                        Else
                            frmHoofdmenu.grdvInventarisaties.Item("Complex", liTest).Value = ""
                        End If

                    End If
                    frmHoofdmenu.grdvInventarisaties.Item("Inspecteur", liTest).Value = Trim(Left$(Algemeen.gsNaamInspecteurs, giDatabaseLengthInspecteur))
                    frmHoofdmenu.grdvInventarisaties.Item("Rapporteur", liTest).Value = Trim(Left$(gsAuteur, giDatabaseLengthRapporteur))
                    frmHoofdmenu.grdvInventarisaties.Item("Archief", liTest).Value = "0"
                    frmHoofdmenu.grdvInventarisaties.Item("Startdatum", liTest).Value = Trim(Left$(STARTDATE, giDatabaseLengthStartdatum))
                    frmHoofdmenu.grdvInventarisaties.Item("Rapportagedatum", liTest).Value = Trim(Left$(gsRepdate, giDatabaseLengthRapportagedatum))
                    On Error Resume Next
                    frmHoofdmenu.grdvInventarisaties.Item("LAVSZaaknummer", liTest).Value = Trim(Left$(gsLAVSZaaknummer, 50)).ToUpper
                    On Error GoTo 0
                Else
                    Call LoadDbItems(SolneDor.Opstarten.gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisaties, "0", "")
                    Dim lsargs As New EventArgs
                End If
            End If
            If gbMakeDataDump Then ToDump("FillInspectieForm TRUE Exit")
        Else
            If gbMakeDataDump Then ToDump("FillInspectieForm FALSE")
        End If

        If gbMakeDataDump Then ToDump("frmHoofdmenu btnOpenen_Clik Exit")
        If gbMakeDataDump Then ToDump("")

        ' The project grid is reloaded from the local projects database with archive filter "0",
        ' whatever FillInspectieForm returned.
        Call LoadDbItems(SolneDor.Opstarten.gsDirDatabase & "AsbestRapportageProjecten.mdb", gsProjnaam, frmHoofdmenu.grdvInventarisaties, "0", "")
        If gbMakeDataDump Then ToDump("frmHoofdmenu.Enabled True E")
        frmHoofdmenu.Enabled = True
        Application.DoEvents()

        ' In modes "1" and "2" the program stops here: End ends the process at once, without
        ' closing forms in order.
        If gsyriLinrMode = "1" Or gsyriLinrMode = "2" Then End
        Exit Sub

MyErrH:
        liPtr = 1
        lsTxt = Err.Description
        Resume Next

    End Sub
    ''' <summary>
    ''' Spreads one project structure over the global variables. The order matters: inventory data
    ''' comes first and sets the selected plan and report fields, and later fillers overwrite some
    ''' of them. The complex record, the sub-complex records and the location records are built last
    ''' from the complex part of the structure.
    ''' </summary>
    Private Sub FillGlobalVariables(Projectstructure As APRDataStructure_TOTAL)
        ' Restarting the largest-room count at 0 makes the first source of this load resize the
        ' source arrays instead of relying on sizes from an earlier project.
        AantalTotNu = 0

        With Projectstructure.lsProject
            gsProjnaam = .ProjectCode
            gsProjectOmschrijvingKort = .ShortDescription
        End With

        ' Runs before FillLAVSVariables, so gsLAVSEindrapport set here from the inventory report
        ' is overwritten by the LAVS report value there.
        FillInventoryVariables(Projectstructure.lstAPRDataInventory)

        FillDeskresearchVariables(Projectstructure)
        FillLAVSVariables(Projectstructure)
        FillInvoiceVariables(Projectstructure)
        FillThirdPartiesVariables(Projectstructure)
        FillAnswersExtraQuestionsVariables(Projectstructure)
        FillOwnerClientVariables(Projectstructure)
        FillOrderVariables(Projectstructure)
        FillPreviousInventoryVariables(Projectstructure)
        FillExclusionLimitationVariables(Projectstructure)
        FillLocationUsageVariables(Projectstructure)
        ' Fills gs19Records and gs10Records; LoadAPRFromDB passes gs10Records to the photo sync
        ' after this method returns.
        FillPhotoVariables(Projectstructure)
        FillAnalysisOrdersVariables(Projectstructure)
        FillAnalyseVariables(Projectstructure)

        ' FillSourcesVariables, reached from here, reads gbComplex and gs5Records; gbComplex and
        ' gs5Records are assigned further down in this method, so moving these two calls changes
        ' which values it sees.
        FillSubLocationsVariables(Projectstructure)
        FillSourcesMatrixVariables(Projectstructure)

        ' Rebuilds the complex record from scratch as a record of type 4; fields 2 to 7 hold name,
        ' address, description, place, zip code and code, and are set only for a complex project.
        gs4Records = "4|"
        With Projectstructure.lsAPRDataComplex
            ' Only the text "1" marks a complex; any other value, including empty, makes the
            ' project a single object and leaves the complex fields of gs4Records empty.
            If .IsComplex = "1" Then
                gbComplex = True
                gsRALVORIAGeneral.SetField(gs4Records, 2, .ComplexName)
                gsRALVORIAGeneral.SetField(gs4Records, 3, .ComplexAddress)
                gsRALVORIAGeneral.SetField(gs4Records, 4, .ComplexDescription)
                gsRALVORIAGeneral.SetField(gs4Records, 5, .ComplexPlace)
                gsRALVORIAGeneral.SetField(gs4Records, 6, .ComplexZipcode)
                gsRALVORIAGeneral.SetField(gs4Records, 7, .ComplexCode)

            Else
                gbComplex = False
            End If
        End With

        ' The sub-complex list starts again with one unused slot and count 0, so sub-complexes of
        ' the previous project are dropped.
        giNr6Records = 0
        ReDim gs6Records(giNr6Records + 0)
        For Each APRDataSubComplextItem As APRDataStructure_SubComplex In Projectstructure.lsAPRDataSubComplex
            ' Entries without an ID are skipped, so the 1-based record numbers count only real
            ' sub-complexes.
            If Not String.IsNullOrEmpty(APRDataSubComplextItem.ID) Then
                giNr6Records += 1
                ReDim Preserve gs6Records(giNr6Records + 0)
                gs6Records(giNr6Records) = "6|"
                gsRALVORIAGeneral.SetField(gs6Records(giNr6Records), 3, APRDataSubComplextItem.Name)
                gsRALVORIAGeneral.SetField(gs6Records(giNr6Records), 2, APRDataSubComplextItem.Index)
                ' FillLocationVariables is called once per sub-complex, but each call rebuilds
                ' gs3Records and the location globals from the whole location list, so repeated
                ' calls give the same result. A project without any sub-complex ID never reaches
                ' this call, and the location and user globals keep what they held before.
                FillLocationVariables(Projectstructure, APRDataSubComplextItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds gs5Records, the flat source matrix, as one type-5 record per source. The array is
    ''' sized to the source count and filled from slot 1, so slot 0 stays unused: three sources give
    ''' gs5Records(0 To 3) with slots 1 to 3 filled.
    ''' </summary>
    Public Sub FillSourcesMatrixVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim SourcesMatrix = Projectstructure.SourcesMatrix
        giNr5Records = SourcesMatrix.Count
        ReDim gs5Records(giNr5Records)
        Dim liTeller As Short = 1
        For Each RALVORIAAprSource As APRDataStructure_Source In SourcesMatrix

            ' Each record starts again from "5|", so a field that is not set below stays empty
            ' rather than keeping text from an earlier project.
            gs5Records(liTeller) = "5|"
            SetField(gs5Records(liTeller), 2, RALVORIAAprSource.LocationID) 'SubComplexID
            SetField(gs5Records(liTeller), 3, RALVORIAAprSource.IDOrg)
            SetField(gs5Records(liTeller), 6, RALVORIAAprSource.NameInspector)
            SetField(gs5Records(liTeller), 71, RALVORIAAprSource.ShortCode)
            SetField(gs5Records(liTeller), 48, RALVORIAAprSource.FunctionOfSource)
            SetField(gs5Records(liTeller), 49, Boolean2String(RALVORIAAprSource.ConcernsTechnicalInstallation))
            SetField(gs5Records(liTeller), 50, RALVORIAAprSource.YearOfConstruction)
            SetField(gs5Records(liTeller), 59, RALVORIAAprSource.Floor)
            SetField(gs5Records(liTeller), 7, RALVORIAAprSource.InspectionDate)
            SetField(gs5Records(liTeller), 28, RALVORIAAprSource.QuantityNumber)
            SetField(gs5Records(liTeller), 26, RALVORIAAprSource.QuantityValue)
            SetField(gs5Records(liTeller), 27, RALVORIAAprSource.QuantityDimension)
            SetField(gs5Records(liTeller), 72, RALVORIAAprSource.QuantityMethodOfDetermining)
            SetField(gs5Records(liTeller), 13, RALVORIAAprSource.Reachability)
            SetField(gs5Records(liTeller), 14, RALVORIAAprSource.TypeOfAttaching)
            'Oppertructuur conditie
            SetField(gs5Records(liTeller), 18, RALVORIAAprSource.SurfaceStructure)
            SetField(gs5Records(liTeller), 19, RALVORIAAprSource.SurfaceCondition)

            'risicoklasse en buiten/binnen sanering
            If RALVORIAAprSource.RiskClass = "4" Then SetField(gs5Records(liTeller), 29, "2A") Else SetField(gs5Records(liTeller), 29, RALVORIAAprSource.RiskClass)
            ' Field 29 above receives "2A" when the stored risk class is "4" and any other class
            ' as it stands; field 30 stores the footer-text flag as "1" or "0".
            SetField(gs5Records(liTeller), 30, Boolean2String(RALVORIAAprSource.RiskClassFooterText))
            ' Field 54 is "1" for inside and "2" for outside remediation; any other value leaves
            ' the field empty.
            Select Case RALVORIAAprSource.InsideOutsideRemediation
                Case "Inside"
                    SetField(gs5Records(liTeller), 54, "1")
                Case "Outside"
                    SetField(gs5Records(liTeller), 54, "2")
            End Select

            SetField(gs5Records(liTeller), 55, Boolean2String(RALVORIAAprSource.Intechnium))


            SetField(gs5Records(liTeller), 74, RALVORIAAprSource.RiskClassRemark)
            SetField(gs5Records(liTeller), 73, RALVORIAAprSource.StatusInComplex)
            SetField(gs5Records(liTeller), 75, RALVORIAAprSource.WaardeGebruiktVoorBRLRisicobeoordeling)
            SetField(gs5Records(liTeller), 4, RALVORIAAprSource.MainGroup)
            SetField(gs5Records(liTeller), 5, RALVORIAAprSource.Aspect)
            'barcodeconclusiecodering
            SetField(gs5Records(liTeller), 63, RALVORIAAprSource.Barcode)
            'Inspecteerbaarheid
            SetField(gs5Records(liTeller), 9, RALVORIAAprSource.Inspectable)
            SetField(gs5Records(liTeller), 10, RALVORIAAprSource.ReasonNotInspectable)
            'destructief werken
            SetField(gs5Records(liTeller), 45, Boolean2String(RALVORIAAprSource.WorkedDestructive))
            SetField(gs5Records(liTeller), 46, RALVORIAAprSource.WorkedDestructiveRemarks)
            'vermoeden aanwezigheid (type-A/B)
            SetField(gs5Records(liTeller), 36, Boolean2String(RALVORIAAprSource.AdditionalInventoryTypeA))
            SetField(gs5Records(liTeller), 35, Boolean2String(RALVORIAAprSource.AdditionalInventoryTypeB))
            'type asbest
            SetField(gs5Records(liTeller), 16, RALVORIAAprSource.TypeOfAsbestos)
            SetField(gs5Records(liTeller), 17, RALVORIAAprSource.KindOfAsbestos)
            'hecht
            SetField(gs5Records(liTeller), 25, RALVORIAAprSource.DegreeOfAdherence)
            'vermoeden asbest?
            If RALVORIAAprSource.ContainingAsbestos = False Then SetField(gs5Records(liTeller), 12, "2") Else SetField(gs5Records(liTeller), 12, "")


            ' Field 12 above holds "2" when ContainingAsbestos is False and is empty otherwise;
            ' the per-room arrays filled by FillSourcesVariables use "1" instead of empty for
            ' True.
            SetField(gs5Records(liTeller), 71, RALVORIAAprSource.ProposalDemarcationArea)
            'verwijderingsmethode
            SetField(gs5Records(liTeller), 20, RALVORIAAprSource.TypeOfRemediation)
            SetField(gs5Records(liTeller), 47, RALVORIAAprSource.ContinuationApproach)
            'sanerinsgurgentie
            SetField(gs5Records(liTeller), 32, RALVORIAAprSource.RemediationUrgency)
            SetField(gs5Records(liTeller), 33, RALVORIAAprSource.RemediationUrgencyRemark)
            'potentieel risico
            SetField(gs5Records(liTeller), 57, Boolean2String(RALVORIAAprSource.RiskAssessment))
            SetField(gs5Records(liTeller), 58, RALVORIAAprSource.ProposalApproach)
            SetField(gs5Records(liTeller), 56, RALVORIAAprSource.ReasonNoSampling)

            SetField(gs5Records(liTeller), 38, RALVORIAAprSource.RUBR38)
            SetField(gs5Records(liTeller), 41, RALVORIAAprSource.RUBR41)

            SetField(gs5Records(liTeller), 51, RALVORIAAprSource.RUBR51)
            SetField(gs5Records(liTeller), 52, RALVORIAAprSource.RUBR52)
            SetField(gs5Records(liTeller), 53, RALVORIAAprSource.RUBR53)

            SetField(gs5Records(liTeller), 64, RALVORIAAprSource.RUBR64)
            SetField(gs5Records(liTeller), 65, RALVORIAAprSource.RUBR65)
            SetField(gs5Records(liTeller), 66, RALVORIAAprSource.RUBR66)

            SetField(gs5Records(liTeller), 68, RALVORIAAprSource.RUBR68)
            SetField(gs5Records(liTeller), 69, RALVORIAAprSource.RUBR69)
            SetField(gs5Records(liTeller), 70, RALVORIAAprSource.RUBR70)
            SetField(gs5Records(liTeller), 77, RALVORIAAprSource.RUBR75)
            SetField(gs5Records(liTeller), 76, RALVORIAAprSource.RUBR76)

            ' The slot counter moves on for every source in the matrix; no entry is skipped here,
            ' unlike the room-based fillers.
            liTeller += 1
        Next
    End Sub

    ''' <summary>
    ''' Fills the location data. For a complex, gs3Records gets one type-3 record per location that
    ''' belongs to a sub-complex; for a single object, the street-address globals are taken from
    ''' location element 1. In both cases the user-of-object globals come from element 1.
    ''' </summary>
    Public Sub FillLocationVariables(Projectstructure As APRDataStructure_TOTAL, ls6record As APRDataStructure_SubComplex)
        If gbComplex Then
            Dim liTeller = 0
            Dim liTellerKeepingTrack = 0

            ' The count and array size follow the list length minus one; records are written from
            ' slot 1 upward and only for locations with IDSubComplex2 > 0, so skipped locations
            ' leave later slots unset.
            giNr3Records = Projectstructure.lsAPRDataLocation.Count - 1

            ReDim gs3Records(giNr3Records)
            For Each APRDataLocationItem As APRDataStructure_Location In Projectstructure.lsAPRDataLocation
                If APRDataLocationItem.IDSubComplex2 > 0 Then
                    liTellerKeepingTrack += 1
                    ' Field 2 is set in the record prefix: "2" for a location that is part of the
                    ' complex and "1" otherwise.
                    gs3Records(liTellerKeepingTrack) = "3|" & If(APRDataLocationItem.IsComplexPart, "2", "1") & "|"
                    SetField(gs3Records(liTellerKeepingTrack), 3, APRDataLocationItem.LocationAddress)
                    SetField(gs3Records(liTellerKeepingTrack), 4, APRDataLocationItem.LocationNumber)
                    SetField(gs3Records(liTellerKeepingTrack), 5, APRDataLocationItem.LocationNumberLetter)
                    SetField(gs3Records(liTellerKeepingTrack), 6, APRDataLocationItem.LocationNumberAddition)
                    SetField(gs3Records(liTellerKeepingTrack), 7, APRDataLocationItem.LocationZIPCode)
                    SetField(gs3Records(liTellerKeepingTrack), 8, APRDataLocationItem.LocationTown)
                    SetField(gs3Records(liTellerKeepingTrack), 9, APRDataLocationItem.DescriptionComplexPart)
                    SetField(gs3Records(liTellerKeepingTrack), 10, APRDataLocationItem.LocationExplanation)
                    SetField(gs3Records(liTellerKeepingTrack), 11, APRDataLocationItem.LocationCodeShort)


                    ' Fields 12 and 13 tie the location record to its sub-complex id and its own
                    ' location id.
                    SetField(gs3Records(liTellerKeepingTrack), 12, APRDataLocationItem.IDSubComplex2) 'id subcomplex
                    SetField(gs3Records(liTellerKeepingTrack), 13, APRDataLocationItem.LocationID)

                End If
            Next

        Else

            ' The single-object address is read from element 1 of the location list; element 0 is
            ' never read here, so the list needs at least two entries.
            With Projectstructure.lsAPRDataLocation(1)
                gsLocationStreet = .LocationAddress
                gsLocationNumber = .LocationNumber
                gsLocationNumberLetter = .LocationNumberLetter
                gsLocationNumberAddition = .LocationNumberAddition
                gsPostcodeLokatie = .LocationZIPCode
                gsPlaatsnaam = .LocationTown
            End With
        End If
        ' Read for complex and single-object projects alike, again from element 1.
        With Projectstructure.lsAPRDataLocation(1)
            gsGebruikersVanOnderzochteObject = .LocationUser
            gsGebruikersVanOnderzochteObjectAdres = .LocationUserAddress
            gsGebruikersVanOnderzochteObjectPostcode = .LocationUserAddressZipcode
            gsGebruikersVanOnderzochteObjectPlaats = .LocationUserAdressPlace
        End With

    End Sub
    ''' <summary>
    ''' Copies the location-usage block one to one into the location globals; nothing is converted
    ''' except the BuildingType split and the recent-remediation flag, which becomes "1" or "0".
    ''' </summary>
    Private Sub FillLocationUsageVariables(Projectstructure As APRDataStructure_TOTAL)
        With Projectstructure.lsAPRDataLocationUsage
            gsGemeente = .LocationMunicipality
            gsComplexcode = .Complexcode
            gsOppervlak = .Surface
            gsOppervlakBebouwd = .SurfaceBuilt
            gsBouwjaar = .YearOfConstruction
            gsProjectFunctie = .FunctionLocation
            gsProjectTechnischeRuimte = .TechnicalRoom
            gsProjectKelder = .Cellar
            gsProjectTypeObject = .TypeOfObject
            gsProjectZolder = .Ceiling
            gsProjectAantalBouwlagen = .numberOfFloors
            gsKadastraleGegevens = .CadastralData
            gsLocatieOmschrijving = .DescriptionLocation
            gsMogelijkAanwezigeToepassingen = .PossiblyPresentAsbestosSources
            gsBouwgeschiedenis = .BuildingHistory
            gsLocatieInGebruik = .LocationInUse
            gsLocatieTelefoon = .LocationPhone
            gsLocatieEmail = .LocationEmail
            ' The first 7 characters of BuildingType go to gsBouwwerk and the rest to
            ' gsBouwwerkOverige: "ABCDEFGxyz" gives "ABCDEFG" and "xyz". A shorter BuildingType
            ' goes to gsBouwwerk as it is and leaves gsBouwwerkOverige empty.
            gsBouwwerk = Left$(.BuildingType, 7)
            gsBouwwerkOverige = Mid$(.BuildingType & "", 8)
            gsBouwwerk = Left$(.BuildingType, 7)
            If Len(.BuildingType) > 6 Then gsBouwwerkOverige = .BuildingType.Substring(7)
            gsRecenteSanering = Boolean2String(.RecentRemediations)
            gsRecenteSaneringText = .RecentRemediationsRemarks
            gsToekomstigGebruik = .FutureUse
            gsEerderUitgevoerdOnderzoekSamenvatting = .PreviousInventorySummary

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the room arrays from the sub-locations, keeping only those with a name, and fills
    ''' each room's sources through FillSourcesVariables.
    ''' </summary>
    Public Sub FillSubLocationsVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim my = Projectstructure.lsAPRDataSubLocation
        Dim lsAPRDataSubLocationItem As APRDataStructure_SubLocation
        Dim liTeller As Integer = 1
        ' The count starts again, as READAPR's does: a project with no rooms keeps none of the last one's.
        giNrRecord1 = 0
        For Each lsAPRDataSubLocationItem In my
            If Not String.IsNullOrEmpty(lsAPRDataSubLocationItem.Name) Then
                ' Each named room is stored at its position among the named rooms, the same slot
                ' its sources use. giNrRecord1 counts only the named rooms seen so far.
                Dim liNr As Short = liTeller
                giNrRecord1 = liTeller
                ' The room arrays are grown to giNrRecord1 before slot liNr is written; this runs
                ' for every named room, so the arrays grow one room at a time.
                RedimVariabelenRecord1()
                gsRuimteNaam(liNr) = lsAPRDataSubLocationItem.Name
                gsRuimteOmschrijving(liNr) = lsAPRDataSubLocationItem.Description
                gsRuimteCode(liNr) = lsAPRDataSubLocationItem.ShortCode '2023
                gsRuimteAfmeting(liNr) = lsAPRDataSubLocationItem.SurfaceArea
                ' CONCLOC uses the same offset of one as STDCONC, so room slot 4 stores its
                ' conclusion in CONCLOC(5).
                CONCLOC(liNr + 1) = lsAPRDataSubLocationItem.Conclusion

                gsRuimteOpmerkingen(liNr) = lsAPRDataSubLocationItem.Remarks
                gsRuimteVerdieping(liNr) = lsAPRDataSubLocationItem.Floor
                gsRuimteAantalruimtes(liNr) = lsAPRDataSubLocationItem.NumberOfRooms
                gsRuimteBijzondereOmstandigheden(liNr) = lsAPRDataSubLocationItem.SpecialCircumstances
                gsRuimteVermoedenAanwezigheidAsbest(liNr) = lsAPRDataSubLocationItem.SuspectedPresenceOfAsbestos
                gsRuimteBarcode(liNr) = lsAPRDataSubLocationItem.Barcode
                gsRuimteVisueleWaarnemingen(liNr) = lsAPRDataSubLocationItem.VisualFindings
                gsRuimteVisueleWaarnemingenPotRisico(liNr) = lsAPRDataSubLocationItem.VisualFindingsPotentialRisk
                gsRuimteMonstersMinLucht(liNr) = lsAPRDataSubLocationItem.MinimumNumberAirSamples
                gsRuimteMonstersMinKleef(liNr) = lsAPRDataSubLocationItem.MinimumNumberKleefSamples
                gsConClusionStandardText(liNr) = lsAPRDataSubLocationItem.ConclusionStandard

                ' The running room count equals liNr, so the source arrays line up with the room
                ' slots.
                FillSourcesVariables(lsAPRDataSubLocationItem.Sources, giNrRecord1)
                liTeller += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills the per-room source arrays for one room (liLooper) from its sources, skipping those
    ''' without a name. Sources are numbered from 1 within the room, and each one's samples are
    ''' added to the project's sample list.
    ''' </summary>
    Public Sub FillSourcesVariables(sources As APRDataStructure_Source(), liLooper As Short)
        Dim liTel As Integer = 1
        For Each lsAPRDataSource As APRDataStructure_Source In sources
            If Not String.IsNullOrEmpty(lsAPRDataSource.Name) Then
                ' The room's source count is the number of named sources written so far; when the
                ' loop ends it equals the room's total.
                giNrRecord2(liLooper) = liTel

                ' When called from FillSubLocationsVariables, liLooper equals giNrRecord1. The
                ' second dimension grows only when a room goes past the largest count so far: with
                ' three sources in room 1 and five in room 2, AantalTotNu goes 1, 2, 3, stays at 3
                ' for the first three sources of room 2, then goes 4 and 5.
                If giNrRecord2(giNrRecord1) > AantalTotNu Then
                    AantalTotNu = giNrRecord2(giNrRecord1)
                    RedimVariabelenRecord2(AantalTotNu)
                End If


                gsObjectBronnummer(liLooper, liTel) = lsAPRDataSource.SourceNumber
                gsObjectNaam(liLooper, liTel) = lsAPRDataSource.Name
                gsObjectOmschrijving(liLooper, liTel) = lsAPRDataSource.Description
                gsObjectCodeOverzicht(liLooper, liTel) = lsAPRDataSource.ShortCode

                gsObjectFunctieBron(liLooper, liTel) = lsAPRDataSource.FunctionOfSource
                gsObjectTechnischeInstallatie(liLooper, liTel) = Boolean2String(lsAPRDataSource.ConcernsTechnicalInstallation)
                gsObjectBouwjaar(liLooper, liTel) = lsAPRDataSource.YearOfConstruction
                gsObjectVerdieping(liLooper, liTel) = lsAPRDataSource.Floor

                ' In a complex, inspection, quantity, reachability and attachment details are
                ' written into the matching source-matrix record instead of the per-room arrays.
                If gbComplex Then

                    Dim SubIndex = CStr(lsAPRDataSource.IDOrg)
                    Dim liLooper2 = 0
                    ' Searches all matrix records for field 3 equal to the source's IDOrg as text;
                    ' the loop does not stop at a match, so the last matching record wins.
                    For liZoek As Integer = 1 To giNr5Records
                        If gsRALVORIAGeneral.GetField(gs5Records(liZoek), 3) = SubIndex Then liLooper2 = liZoek
                    Next
                    ' With no matching matrix record, these details of the source are not stored
                    ' anywhere in a complex project.
                    If liLooper2 > 0 Then
                        SetField(gs5Records(liLooper2), 7, lsAPRDataSource.InspectionDate)
                        SetField(gs5Records(liLooper2), 6, lsAPRDataSource.NameInspector)
                        SetField(gs5Records(liLooper2), 28, lsAPRDataSource.QuantityNumber)
                        SetField(gs5Records(liLooper2), 26, lsAPRDataSource.QuantityValue)
                        SetField(gs5Records(liLooper2), 27, lsAPRDataSource.QuantityDimension)
                        SetField(gs5Records(liLooper2), 72, lsAPRDataSource.QuantityMethodOfDetermining)

                        SetField(gs5Records(liLooper2), 13, lsAPRDataSource.Reachability)
                        SetField(gs5Records(liLooper2), 14, lsAPRDataSource.TypeOfAttaching)
                    End If

                Else
                    gsObjectDatumInspectie(liLooper, liTel) = lsAPRDataSource.InspectionDate
                    gsObjectNaamInspecteur(liLooper, liTel) = lsAPRDataSource.NameInspector
                    gsObjectHoeveelheidAantal(liLooper, liTel) = lsAPRDataSource.QuantityNumber
                    gsObjectHoeveelheidGetal(liLooper, liTel) = lsAPRDataSource.QuantityValue
                    gsObjectHoeveelheidEenheid(liLooper, liTel) = lsAPRDataSource.QuantityDimension
                    gsObjectHoeveelheidMethode(liLooper, liTel) = lsAPRDataSource.QuantityMethodOfDetermining

                    gsObjectBereikbaarheid(liLooper, liTel) = lsAPRDataSource.Reachability
                    gsObjectBevestiging(liLooper, liTel) = lsAPRDataSource.TypeOfAttaching
                End If

                ' The fields below are stored per room for both complex and single-object
                ' projects.
                gsRisicoklasse(liLooper, liTel) = lsAPRDataSource.RiskClass
                ' Only "Inside" and "Outside" are mapped, to "1" and "2"; any other value leaves
                ' whatever the slot already held.
                Select Case lsAPRDataSource.InsideOutsideRemediation
                    Case "Inside"
                        gsObjectRisicoKlasseBinnenBuitenSanering(liLooper, liTel) = "1"
                    Case "Outside"
                        gsObjectRisicoKlasseBinnenBuitenSanering(liLooper, liTel) = "2"
                End Select
                gsObjectRisicoKlasseToel(liLooper, liTel) = lsAPRDataSource.RiskClassRemark
                gsObjectStatusInComplex(liLooper, liTel) = lsAPRDataSource.StatusInComplex
                gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liLooper, liTel) = lsAPRDataSource.WaardeGebruiktVoorBRLRisicobeoordeling ' 2024

                gsObjectHoofdgroep(liLooper, liTel) = lsAPRDataSource.MainGroup
                gsObjectAspect(liLooper, liTel) = lsAPRDataSource.Aspect
                gsObjectBarcode(liLooper, liTel) = lsAPRDataSource.Barcode
                gsObjectInspecteerbaarheid(liLooper, liTel) = lsAPRDataSource.Inspectable
                gsObjectRedenNietInspecteerbaar(liLooper, liTel) = lsAPRDataSource.ReasonNotInspectable
                gsObjectDestructiefWerken(liLooper, liTel) = Boolean2String(lsAPRDataSource.WorkedDestructive)
                gsObjectDestructiefWerkenToelichting(liLooper, liTel) = lsAPRDataSource.WorkedDestructiveRemarks
                gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(liLooper, liTel) = Boolean2String(lsAPRDataSource.AdditionalInventoryTypeA)
                gsObjectVermoedenAsbestTypeBAdvies(liLooper, liTel) = Boolean2String(lsAPRDataSource.AdditionalInventoryTypeB)
                gsObjectTypeAsbest(liLooper, liTel) = lsAPRDataSource.TypeOfAsbestos
                gsObjectSoortAsbest(liLooper, liTel) = lsAPRDataSource.KindOfAsbestos
                gsObjectHecht(liLooper, liTel) = lsAPRDataSource.DegreeOfAdherence
                ' The per-room flag is "2" when ContainingAsbestos is False and "1" when it is
                ' True.
                If lsAPRDataSource.ContainingAsbestos = False Then gsObjectBevestigingVermoedenAsbest(liLooper, liTel) = "2" Else gsObjectBevestigingVermoedenAsbest(liLooper, liTel) = "1"
                gsObjectVoorstelAfTeBakenenGebied(liLooper, liTel) = lsAPRDataSource.ProposalDemarcationArea
                gsObjectVerwijderingsmethode(liLooper, liTel) = lsAPRDataSource.TypeOfRemediation

                gsObjectVervolgAanpak(liLooper, liTel) = lsAPRDataSource.ContinuationApproach

                gsObjectSaneringsUrgentie(liLooper, liTel) = lsAPRDataSource.RemediationUrgency
                gsObjectSaneringsUrgentieTekst(liLooper, liTel) = lsAPRDataSource.RemediationUrgencyRemark
                gsObjectPotentieelRisico(liLooper, liTel) = Boolean2String(lsAPRDataSource.RiskAssessment)
                gsObjectPotentieelRisicoAanbevelingen(liLooper, liTel) = lsAPRDataSource.ProposalApproach
                gsObjectOpmerkingConclusie(liLooper, liTel) = lsAPRDataSource.RemarksConclusion
                gsObjectInvloedBuitenaf(liLooper, liTel) = lsAPRDataSource.ExternalInfluence
                gsObjectPlaatsProduct(liLooper, liTel) = lsAPRDataSource.LocationOfProduct
                gsObjectRedenNietBemonsterd(liLooper, liTel) = lsAPRDataSource.ReasonNoSampling
                gsObjectOpnemenLAVSExport(liLooper, liTel) = lsAPRDataSource.AddToLAVS
                gsObjectOppStructuur(liLooper, liTel) = lsAPRDataSource.SurfaceStructure
                gsObjectOppConditie(liLooper, liTel) = lsAPRDataSource.SurfaceCondition
                gsRisicoklasseVoettekst(liLooper, liTel) = Boolean2String(lsAPRDataSource.RiskClassFooterText)
                gsObjectRisicoKlasseIntechnium(liLooper, liTel) = Boolean2String(lsAPRDataSource.Intechnium)
                gsObjectRisicoKlasseToel(liLooper, liTel) = lsAPRDataSource.RiskClassRemark
                ' IDOrg is the same value the matrix records hold in field 3, which links a room's
                ' source slot to its matrix record.
                gsObjectIndex(liLooper, liTel) = lsAPRDataSource.IDOrg

                ' Samples are appended to the project-wide list, not stored per source.
                FillSamplesVariables(lsAPRDataSource.Samples)

                liTel += 1

            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the per-room source arrays from the source templates, grouping them by SubLocationID.
    ''' A first pass counts the templates per sublocation to size the arrays; a second pass copies
    ''' each template into slot (sublocation, position).
    ''' </summary>
    Public Sub FillSourcesTemplateVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim SourceTemplates = Projectstructure.SourceTemplates
        Dim lsRuimtes = Projectstructure.lsAPRDataLocation(1).Sublocations
        For Each lsAPRDataSubLocationItem In lsRuimtes
            If Not String.IsNullOrEmpty(lsAPRDataSubLocationItem.Name) Then

            End If
        Next

        Dim MaxAantal As Integer = 0
        ' AantalPerLocatie holds one count per sublocation id, indexed by the id; slot 0 starts at
        ' 0.
        Dim AantalPerLocatie(0) As Integer

        Try
            Dim liLocatieID As Integer

            Dim liMaxLocatieID As Integer = 0
            ' Counting example: named templates with SubLocationIDs 1, 1, 2 give AantalPerLocatie
            ' = (0, 2, 1). A jump from 1 to 3 creates slot 3 with 1 and leaves slot 2 at 0.
            For Each RALVORIAAprSource As APRDataStructure_Source In SourceTemplates

                If Not String.IsNullOrEmpty(RALVORIAAprSource.Name) Then
                    ' A SubLocationID that is not a whole number makes Parse throw; the Catch ends
                    ' the counting and the counts so far are used.
                    liLocatieID = Integer.Parse(RALVORIAAprSource.SubLocationID)
                    If liLocatieID > liMaxLocatieID Then
                        liMaxLocatieID = liLocatieID
                        ReDim Preserve AantalPerLocatie(liMaxLocatieID)
                        AantalPerLocatie(liMaxLocatieID) = 1
                    Else
                        AantalPerLocatie(liLocatieID) += 1
                    End If

                End If
            Next

            ' MaxAantal becomes the largest per-sublocation count; it sizes the second dimension
            ' of the source arrays.
            For Each liAantal As Integer In AantalPerLocatie
                If liAantal > MaxAantal Then MaxAantal = liAantal
            Next

        Catch ex As Exception

        End Try
        Algemeen.RedimVariabelenRecord2(MaxAantal)
        ' giNrRecord2 is replaced by an array the same length as AantalPerLocatie, copying the
        ' counts slot by slot.
        ReDim Algemeen.giNrRecord2(AantalPerLocatie.Length - 1)
        For liLoop As Integer = 0 To AantalPerLocatie.Length - 1
            Algemeen.giNrRecord2(liLoop) = AantalPerLocatie(liLoop)
        Next

        ' The second pass walks the templates in order with liLooper starting at 1 and expects
        ' them grouped by ascending sublocation id. A template whose SubLocationID does not match
        ' the sublocation being filled is not copied, and its position in that sublocation stays
        ' empty.
        Dim liLooper As Short = 1
        For lily As Integer = 1 To Algemeen.giNrRecord2.Length - 1
            Dim liLoopSublocation As Integer
            liLoopSublocation = Algemeen.giNrRecord2(lily)
            For Subby As Integer = 1 To liLoopSublocation
                ' liLooper moves on for every template visited, copied or not.
                If Not String.IsNullOrEmpty(SourceTemplates(liLooper).Name) Then
                    If SourceTemplates(liLooper).SubLocationID = lily Then
                        With SourceTemplates(liLooper)
                            gsObjectIndex(lily, Subby) = .IDOrg
                            gsObjectBronnummer(lily, Subby) = .SourceNumber
                            gsObjectNaam(lily, Subby) = .Name
                            gsObjectOmschrijving(lily, Subby) = .Description
                            gsObjectCodeOverzicht(lily, Subby) = .ShortCode
                            gsObjectFunctieBron(lily, Subby) = .FunctionOfSource
                            gsObjectTechnischeInstallatie(lily, Subby) = Boolean2String(.ConcernsTechnicalInstallation)
                            gsObjectBouwjaar(lily, Subby) = .YearOfConstruction
                            gsObjectVerdieping(lily, Subby) = .Floor
                            gsObjectDatumInspectie(lily, Subby) = .InspectionDate
                            gsObjectNaamInspecteur(lily, Subby) = .NameInspector
                            gsObjectHoeveelheidAantal(lily, Subby) = .QuantityNumber
                            gsObjectHoeveelheidGetal(lily, Subby) = .QuantityValue
                            gsObjectHoeveelheidEenheid(lily, Subby) = .QuantityDimension
                            gsObjectHoeveelheidMethode(lily, Subby) = .QuantityMethodOfDetermining
                            gsObjectBereikbaarheid(lily, Subby) = .Reachability
                            gsObjectBevestiging(lily, Subby) = .TypeOfAttaching
                            gsRisicoklasse(lily, Subby) = .RiskClass
                            Select Case .InsideOutsideRemediation
                                Case "Inside"
                                    gsObjectRisicoKlasseBinnenBuitenSanering(lily, Subby) = "1"
                                Case "Outside"
                                    gsObjectRisicoKlasseBinnenBuitenSanering(lily, Subby) = "2"
                            End Select
                            gsObjectRisicoKlasseToel(lily, Subby) = .RiskClassRemark
                            gsObjectStatusInComplex(lily, Subby) = .StatusInComplex
                            gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(lily, Subby) = .WaardeGebruiktVoorBRLRisicobeoordeling
                            gsObjectHoofdgroep(lily, Subby) = .MainGroup
                            gsObjectAspect(lily, Subby) = .Aspect
                            gsObjectBarcode(lily, Subby) = .Barcode
                            gsObjectInspecteerbaarheid(lily, Subby) = .Inspectable
                            gsObjectRedenNietInspecteerbaar(lily, Subby) = .ReasonNotInspectable
                            gsObjectDestructiefWerken(lily, Subby) = Boolean2String(.WorkedDestructive)
                            gsObjectDestructiefWerkenToelichting(lily, Subby) = .WorkedDestructiveRemarks
                            gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(lily, Subby) = Boolean2String(.AdditionalInventoryTypeA)
                            gsObjectVermoedenAsbestTypeBAdvies(lily, Subby) = Boolean2String(.AdditionalInventoryTypeB)
                            gsObjectTypeAsbest(lily, Subby) = .TypeOfAsbestos
                            gsObjectSoortAsbest(lily, Subby) = .KindOfAsbestos
                            gsObjectHecht(lily, Subby) = .DegreeOfAdherence
                            If .ContainingAsbestos = False Then gsObjectBevestigingVermoedenAsbest(lily, Subby) = "2" Else gsObjectBevestigingVermoedenAsbest(lily, Subby) = "1"
                            gsObjectVoorstelAfTeBakenenGebied(lily, Subby) = .ProposalDemarcationArea
                            gsObjectVerwijderingsmethode(lily, Subby) = .TypeOfRemediation
                            gsObjectVervolgAanpak(lily, Subby) = .ContinuationApproach
                            gsObjectSaneringsUrgentie(lily, Subby) = .RemediationUrgency
                            gsObjectSaneringsUrgentieTekst(lily, Subby) = .RemediationUrgencyRemark
                            gsObjectPotentieelRisico(lily, Subby) = Boolean2String(.RiskAssessment)
                            gsObjectPotentieelRisicoAanbevelingen(lily, Subby) = .ProposalApproach
                            gsObjectOpmerkingConclusie(lily, Subby) = .RemarksConclusion
                            gsObjectInvloedBuitenaf(lily, Subby) = .ExternalInfluence
                            gsObjectPlaatsProduct(lily, Subby) = .LocationOfProduct
                            gsObjectRedenNietBemonsterd(lily, Subby) = .ReasonNoSampling
                            gsObjectOpnemenLAVSExport(lily, Subby) = .AddToLAVS
                            gsObjectOppStructuur(lily, Subby) = .SurfaceStructure
                            gsObjectOppConditie(lily, Subby) = .SurfaceCondition
                            gsRisicoklasseVoettekst(lily, Subby) = .RiskClassFooterText
                            gsObjectRisicoKlasseIntechnium(lily, Subby) = Boolean2String(.Intechnium)
                            gsObjectRisicoKlasseToel(lily, Subby) = .RiskClassRemark
                        End With

                    End If
                End If
                liLooper += 1
            Next
        Next
        ' The room count becomes the highest sublocation id, and the room arrays are resized to
        ' it.
        giNrRecord1 = Algemeen.giNrRecord2.Length - 1
        RedimVariabelenRecord1()

    End Sub

    ''' <summary>
    ''' Appends one type-14 record per sample with a sample code to gs14Records. The count is not
    ''' reset here, so samples of all sources of a load end up in one list.
    ''' </summary>
    Public Sub FillSamplesVariables(Samples() As APRDataStructure_Sample)
        For Each lsAPRDataSample As APRDataStructure_Sample In Samples
            If Not String.IsNullOrEmpty(lsAPRDataSample.SampleCode) Then
                giNr14Records += 1
                ReDim Preserve gs14Records(giNr14Records)
                gs14Records(giNr14Records) = "14|"
                ' The first character of Type decides the layout. For "1" to "4" the whole type
                ' goes to field 3 and the full sample code to field 4. For "5", field 3 gets "5",
                ' field 10 gets the type from its third character on, and field 4 the code up to
                ' the first space: type "5 X" with code "M12 extra" gives "5", "X" and "M12".
                ' Other first characters leave fields 3, 4 and 10 empty.
                Select Case lsAPRDataSample.Type.Substring(0, 1)
                    Case "1", "2", "3", "4"
                        gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 3, lsAPRDataSample.Type)
                        gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 4, lsAPRDataSample.SampleCode)
                    Case "5"
                        gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 3, lsAPRDataSample.Type.Substring(0, 1))
                        gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 10, lsAPRDataSample.Type.Substring(2))
                        Dim liPos = lsAPRDataSample.SampleCode.IndexOf(" ")
                        gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 4, lsAPRDataSample.SampleCode.Substring(0, liPos))

                End Select
                ' These fields are set for every sample, whatever its type.
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 7, lsAPRDataSample.DescriptionMaterial)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 8, lsAPRDataSample.Remarks)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 9, lsAPRDataSample.DegreeOfAdherence)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 13, lsAPRDataSample.DateSample)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 14, lsAPRDataSample.Time)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 15, lsAPRDataSample.BarcodePacking)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 16, lsAPRDataSample.PackingMaterial)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 17, Boolean2String(lsAPRDataSample.ActiveMetering))
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 2, lsAPRDataSample.Code2)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 19, lsAPRDataSample.Code19)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 20, lsAPRDataSample.Code20)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 21, lsAPRDataSample.Code21)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 23, lsAPRDataSample.DateTimeStampEnd)

                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 29, lsAPRDataSample.FlowStart)
                gsRALVORIAGeneral.SetField(gs14Records(giNr14Records), 30, lsAPRDataSample.FlowEnd)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies the three analysis tables (lab projects, lab samples and results) into their global
    ''' 1-based arrays. Each table is compacted: entries with an empty key field are skipped and the
    ''' count is the last slot written.
    ''' </summary>
    Public Sub FillAnalyseVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim Tijdelijk_AnalyseProjecten() As DefAnalyseprojecten = Projectstructure.lsAnalyseProjecten
        Dim Tijdelijk_AnalyseMonsters() As DefAnalysemonsters = Projectstructure.lsAnalyseMonsters
        Dim Tijdelijk_AnalyseResultaten() As DefAnalyseResultaten = Projectstructure.lsAnalyseResultaten

        Dim liTel As Integer

        liTel = 1
        ' Example: file names "", "a.xml", "b.xml" give slots 1 and 2 and giNrAnalyseProjecten =
        ' 2. If no entry has a file name, the count and the array keep what they held before.
        For Each lsDefAnalyseprojecten As DefAnalyseprojecten In Tijdelijk_AnalyseProjecten

            If Not String.IsNullOrEmpty(lsDefAnalyseprojecten.Bestandsnaam) Then
                giNrAnalyseProjecten = liTel
                ReDim Preserve gsAnalyseProjecten(giNrAnalyseProjecten)

                gsAnalyseProjecten(giNrAnalyseProjecten).Index = lsDefAnalyseprojecten.Index
                gsAnalyseProjecten(giNrAnalyseProjecten).Bestandsnaam = lsDefAnalyseprojecten.Bestandsnaam
                gsAnalyseProjecten(giNrAnalyseProjecten).IDOpdracht = lsDefAnalyseprojecten.IDOpdracht
                gsAnalyseProjecten(giNrAnalyseProjecten).IdOpdrachtLaboratorium = lsDefAnalyseprojecten.IdOpdrachtLaboratorium
                gsAnalyseProjecten(giNrAnalyseProjecten).Klantcode = lsDefAnalyseprojecten.Klantcode
                gsAnalyseProjecten(giNrAnalyseProjecten).Certificaatnummer = lsDefAnalyseprojecten.Certificaatnummer
                gsAnalyseProjecten(giNrAnalyseProjecten).CertificaatDatum = lsDefAnalyseprojecten.CertificaatDatum
                gsAnalyseProjecten(giNrAnalyseProjecten).ProjectCode = lsDefAnalyseprojecten.ProjectCode
                gsAnalyseProjecten(giNrAnalyseProjecten).ProjectNaam = lsDefAnalyseprojecten.ProjectNaam
                gsAnalyseProjecten(giNrAnalyseProjecten).ContactpersoonNaam = lsDefAnalyseprojecten.ContactpersoonNaam
                gsAnalyseProjecten(giNrAnalyseProjecten).DatumLabopdracht = lsDefAnalyseprojecten.DatumLabopdracht
                gsAnalyseProjecten(giNrAnalyseProjecten).DatumOntvangstLabOpdracht = lsDefAnalyseprojecten.DatumOntvangstLabOpdracht
                gsAnalyseProjecten(giNrAnalyseProjecten).ProjectCoordinatorLab = lsDefAnalyseprojecten.ProjectCoordinatorLab
                gsAnalyseProjecten(giNrAnalyseProjecten).Ordernummer = lsDefAnalyseprojecten.Ordernummer
                gsAnalyseProjecten(giNrAnalyseProjecten).Opmerking = lsDefAnalyseprojecten.Opmerking
                gsAnalyseProjecten(giNrAnalyseProjecten).Status = lsDefAnalyseprojecten.Status
                gsAnalyseProjecten(giNrAnalyseProjecten).Index = lsDefAnalyseprojecten.Index
                gsAnalyseProjecten(giNrAnalyseProjecten).LabNaamIni = lsDefAnalyseprojecten.LabNaamIni
                gsAnalyseProjecten(giNrAnalyseProjecten).Rapportnaam = lsDefAnalyseprojecten.Rapportnaam
                gsAnalyseProjecten(giNrAnalyseProjecten).Adres = lsDefAnalyseprojecten.Adres
                gsAnalyseProjecten(giNrAnalyseProjecten).Postcode = lsDefAnalyseprojecten.Postcode
                gsAnalyseProjecten(giNrAnalyseProjecten).Woonplaats = lsDefAnalyseprojecten.Woonplaats
                gsAnalyseProjecten(giNrAnalyseProjecten).KVKNummer = lsDefAnalyseprojecten.KVKNummer

                gsAnalyseProjecten(giNrAnalyseProjecten).VestigingID = lsDefAnalyseprojecten.VestigingID

                gsAnalyseProjecten(giNrAnalyseProjecten).RapportNummer = lsDefAnalyseprojecten.RapportNummer
                gsAnalyseProjecten(giNrAnalyseProjecten).RapportNummer2 = lsDefAnalyseprojecten.RapportNummer2

                liTel += 1
            End If
        Next


        liTel = 1
        ' Lab samples are kept when idAnlMons is set; IndexKoppelAnalyseprojecten is copied
        ' unchanged and links each sample to a lab project by that project's Index.
        For Each lsDefAnalysemonsters As DefAnalysemonsters In Tijdelijk_AnalyseMonsters

            If Not String.IsNullOrEmpty(lsDefAnalysemonsters.idAnlMons) Then

                giNrAnalyseMonsters = liTel
                ReDim Preserve gsAnalyseMonsters(giNrAnalyseMonsters)
                gsAnalyseMonsters(giNrAnalyseMonsters).Index = lsDefAnalysemonsters.Index
                gsAnalyseMonsters(giNrAnalyseMonsters).IndexKoppelAnalyseprojecten = lsDefAnalysemonsters.IndexKoppelAnalyseprojecten

                gsAnalyseMonsters(giNrAnalyseMonsters).idAnlMons = lsDefAnalysemonsters.idAnlMons
                gsAnalyseMonsters(giNrAnalyseMonsters).idAnlMonsLaboratorium = lsDefAnalysemonsters.idAnlMonsLaboratorium
                gsAnalyseMonsters(giNrAnalyseMonsters).AnlMonsCertificaatNummer = lsDefAnalysemonsters.AnlMonsCertificaatNummer
                gsAnalyseMonsters(giNrAnalyseMonsters).AnlMons = lsDefAnalysemonsters.AnlMons
                gsAnalyseMonsters(giNrAnalyseMonsters).AnalyseDatum = lsDefAnalysemonsters.AnalyseDatum
                gsAnalyseMonsters(giNrAnalyseMonsters).ToepassingNaam = lsDefAnalysemonsters.ToepassingNaam

                gsAnalyseMonsters(giNrAnalyseMonsters).MonsterNemer = lsDefAnalysemonsters.MonsterNemer
                gsAnalyseMonsters(giNrAnalyseMonsters).MonsternemerCertificaat = lsDefAnalysemonsters.MonsternemerCertificaat
                gsAnalyseMonsters(giNrAnalyseMonsters).Monstersoort = lsDefAnalysemonsters.Monstersoort
                gsAnalyseMonsters(giNrAnalyseMonsters).Opmerking = lsDefAnalysemonsters.Opmerking
                gsAnalyseMonsters(giNrAnalyseMonsters).Barcode = lsDefAnalysemonsters.Barcode
                gsAnalyseMonsters(giNrAnalyseMonsters).DatumMonstername = lsDefAnalysemonsters.DatumMonstername
                gsAnalyseMonsters(giNrAnalyseMonsters).TijdMonstername = lsDefAnalysemonsters.TijdMonstername
                gsAnalyseMonsters(giNrAnalyseMonsters).Verpakking = lsDefAnalysemonsters.Verpakking
                gsAnalyseMonsters(giNrAnalyseMonsters).Status = lsDefAnalysemonsters.Status
                liTel += 1
            End If
        Next

        liTel = 1
        ' Results are kept when AnalyseNaam is set; IndexKoppelAnalysemonsters links each result
        ' to a sample by that sample's Index.
        For Each lsDefAnalyseResultaten As DefAnalyseResultaten In Tijdelijk_AnalyseResultaten
            If Not String.IsNullOrEmpty(lsDefAnalyseResultaten.AnalyseNaam) Then
                giNrAnalyseResultaten = liTel
                ReDim Preserve gsAnalyseResultaten(giNrAnalyseResultaten)
                gsAnalyseResultaten(giNrAnalyseResultaten).Index = lsDefAnalyseResultaten.Index
                gsAnalyseResultaten(giNrAnalyseResultaten).IndexKoppelAnalysemonsters = lsDefAnalyseResultaten.IndexKoppelAnalysemonsters
                gsAnalyseResultaten(giNrAnalyseResultaten).AnalyseNaam = lsDefAnalyseResultaten.AnalyseNaam
                gsAnalyseResultaten(giNrAnalyseResultaten).Meetwaarde = lsDefAnalyseResultaten.Meetwaarde
                gsAnalyseResultaten(giNrAnalyseResultaten).Componentcode = lsDefAnalyseResultaten.Componentcode
                gsAnalyseResultaten(giNrAnalyseResultaten).Analysenorm = lsDefAnalyseResultaten.Analysenorm
                gsAnalyseResultaten(giNrAnalyseResultaten).AnalyseTechniek = lsDefAnalyseResultaten.AnalyseTechniek
                gsAnalyseResultaten(giNrAnalyseResultaten).MonsterVoorbehandeling = lsDefAnalyseResultaten.MonsterVoorbehandeling
                gsAnalyseResultaten(giNrAnalyseResultaten).Opmerking = lsDefAnalyseResultaten.Opmerking
                gsAnalyseResultaten(giNrAnalyseResultaten).Certificering = lsDefAnalyseResultaten.Certificering
                gsAnalyseResultaten(giNrAnalyseResultaten).Status = lsDefAnalyseResultaten.Status

                liTel += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies the inventory record into the report globals. Each list item overwrites the same
    ''' globals, so the last item wins. An exception is swallowed and the remaining assignments are
    ''' skipped.
    ''' </summary>
    Public Sub FillInventoryVariables(Inventorylst As List(Of APRDataStructure_Inventory))
        Try
            For Each lsAPRDataInventory In Inventorylst
                gsProjectGUID = lsAPRDataInventory.GUID
                gsEindrapport = lsAPRDataInventory.Report
                gsLAVSEindrapport = lsAPRDataInventory.Report

                ' Selects the first investigation plan whose UniqueID matches the stored plan id;
                ' with no match, giInvestigationPlanSelected keeps its previous value.
                For i As Short = 0 To gsInvestigationPlan.Length - 1
                    If gsInvestigationPlan(i).UniqueID = lsAPRDataInventory.TypeOfInventoryUniqueID Then
                        giInvestigationPlanSelected = i
                        Exit For
                    End If
                Next
                gsExtraVeldenPerAdres = lsAPRDataInventory.ExtraFieldsComplexAddresses
                gsTechnischVerantwoordelijke = lsAPRDataInventory.TechnicalResponsible
                gsConformWerkplan = Boolean2String(lsAPRDataInventory.WorkPlanInAccordance)
                gsConformWerkplanToelichting = lsAPRDataInventory.WorkPlanInAccordanceDescription
                gsArbeidsmiddelenVoldoet = Boolean2String(lsAPRDataInventory.PersonalSafetyEquipmentAvailable)
                gsArbeidsmiddelenVoldoetToelichting = lsAPRDataInventory.PersonalSafetyEquipmentAvailableDescription
                gsInventarisatieVolledig = lsAPRDataInventory.CompleteIncomplete
                gsRisicoBeoordeling = lsAPRDataInventory.RiskAssessment
                gsOmvangInspectie = lsAPRDataInventory.ResearchScale
                gsOmvangOnderzoekKort = lsAPRDataInventory.ResearchScaleSummary
                gsReikwijdteOnderzoekToelichting = lsAPRDataInventory.ResearchScaleDescription
                gsReikwijdteOnderzoekNamelijk = lsAPRDataInventory.ResearchScaleNamely

                ' Maps the subject text to its code: "Object" 1, "Bouwwerk" 2, "Bouwkundige
                ' eenheid" 3, "Deel van een bouwkundige eenheid" 4. Empty clears both globals, and
                ' any other text gives "9" with the text kept in gsOnderwerpInspectieAnders. The
                ' codes 1 to 4 leave gsOnderwerpInspectieAnders untouched.
                Select Case lsAPRDataInventory.SubjectOfInventory
                    Case "Object"
                        gsOnderwerpInspectie = "1"
                    Case "Bouwwerk"
                        gsOnderwerpInspectie = "2"
                    Case "Bouwkundige eenheid"
                        gsOnderwerpInspectie = "3"
                    Case "Deel van een bouwkundige eenheid"
                        gsOnderwerpInspectie = "4"
                    Case ""
                        gsOnderwerpInspectieAnders = ""
                        gsOnderwerpInspectie = ""
                    Case Else
                        gsOnderwerpInspectie = "9"
                        gsOnderwerpInspectieAnders = lsAPRDataInventory.SubjectOfInventory
                End Select
                gsOnderwerpInspectieOpmerking = lsAPRDataInventory.RemarksSubjectOfInventory
                gsDoelRapport = lsAPRDataInventory.PurposeOfReport
                gsGeschiktheidOnderzoekToelichting = lsAPRDataInventory.PurposeOfReportDescription
                gsAanleidingInventarisatie = lsAPRDataInventory.ReasonForInventory
                gsProjectFase = lsAPRDataInventory.ProjectPhase
                ' The stored report script type goes into TYPEONDERZOEK.
                TYPEONDERZOEK = lsAPRDataInventory.reportScriptType


                gsRapportReferentieNummer = lsAPRDataInventory.ReportReference
                gsRapportStatus = lsAPRDataInventory.ReportStatus
                gsRapportVersienummer = lsAPRDataInventory.ReportVersionNumber
                gsVervalDatumRapport = lsAPRDataInventory.ReportExpirationDate
                gsRepdate = lsAPRDataInventory.ReportDate
                STARTDATE = lsAPRDataInventory.StartDateProject


                gsNaamInspecteurs = lsAPRDataInventory.InspectorsGeneral
                gsDatumInspectie = lsAPRDataInventory.InspectionDateGeneral
                gsInspectieTijdstip = lsAPRDataInventory.InspectionTimeGeneral

                gsTweedeLezer = lsAPRDataInventory.SecondReader
                gsProjectSpecifiekeBeperkingen = lsAPRDataInventory.ProjectSpecificRestrictions
                gsAfwijkingen = lsAPRDataInventory.DiscrepanciesAndIrregularities
                gsOnvolledigOnderzoek = lsAPRDataInventory.MotivationIncompleteInventory
                gsConclusionSummary = lsAPRDataInventory.ConclusionSummary
                gsBOnderzoekAdvies = Boolean2String(lsAPRDataInventory.AdviceTypeBInventory)
                gsToelBOnderzoek = lsAPRDataInventory.ExplanationAdviceTypeBInventory
                gs0OnderzoekAdvies = Boolean2String(lsAPRDataInventory.AdviceType0Inventory)
                gs0Onderzoek = lsAPRDataInventory.ExplanationAdviceType0Inventory
                gsDestructiefWerkUitgevoerd = Boolean2String(lsAPRDataInventory.DestructiveWorkDone)
                gsDestructiefWerkUitgevoerdToelichting = lsAPRDataInventory.DestructiveWorkRemarks
                gsAanvullendOnderzoekOptie = Boolean2String(lsAPRDataInventory.AdditionalResearchOption)
                gsAanvullendOnderzoek = lsAPRDataInventory.AdditionalResearch
                gsAanvullendLuchtonderzoekOptie = Boolean2String(lsAPRDataInventory.AdditionalAirResearchOption)
                gsAanvullendLuchtonderzoek = lsAPRDataInventory.AdditionalAirResearch
                gsGevaarlijkeSituatiesOptie = Boolean2String(lsAPRDataInventory.DangerousSituationsOption)
                gsGevaarlijkeSituaties = lsAPRDataInventory.DangerousSituations
                gsAdviesKorteTermijn = lsAPRDataInventory.AdviceShortTerms
                gsAdviesLangereTermijn = lsAPRDataInventory.AdviceLongTerms
                gsProjectOmschrijving = lsAPRDataInventory.GeneralRemarks
                gsAutorisatie = lsAPRDataInventory.AuthorisationDate
                gsLocatieObject = lsAPRDataInventory.NotificationCIObject
                gsLocatieOverig = lsAPRDataInventory.NotificationCIOther
                gsLocatieToegangsvoorwaarden = lsAPRDataInventory.NotificationCIConditionsOfAccess
                gsLocatieCalamiteiten = lsAPRDataInventory.NotificationCICalamities

                gsPlanningStart = lsAPRDataInventory.PlanningStartDate
                gsPlanningStartTijd = lsAPRDataInventory.PlanningStartTime
                gsPlanningEindeVerwacht = lsAPRDataInventory.PlanningEndDate
                gsPlanningEindeVerwachtTijd = lsAPRDataInventory.PlanningEndTime
                gsPlanningUitvoerenDoor = lsAPRDataInventory.PlanningInspectors
                gsPlanningCalamiteit = lsAPRDataInventory.PlanningCalamiteit
                giAnalyseresultatenBijlageMode = lsAPRDataInventory.AnalyseresultatenBijlageMode
                gsAnalyseresultatenBijlageNrEmptyPages = lsAPRDataInventory.AnalyseresultatenBijlageNrEmptyPages
                giSMARTBijlageMode = lsAPRDataInventory.SMARTBijlageMode
                gsSMARTBijlageNrEmptyPages = lsAPRDataInventory.SMARTBijlageNrEmptyPages
                gsDoelVanHetOnderzoek = lsAPRDataInventory.PurposeOfInventory
                ' These five values go into ASBinfo, which LoadAPRFromDB sets to Nothing before
                ' the load.
                ASBinfo.ToplaagInspectie = lsAPRDataInventory.ToplaagInspectie
                ASBinfo.SafetyPrecautions = lsAPRDataInventory.SafetyPrecautions
                ASBinfo.SafetyPrecautionsRemarks = lsAPRDataInventory.SafetyPrecautionsRemarks
                ASBinfo.RemediationConclusionEnd = lsAPRDataInventory.RemediationConclusionEnd
                ASBinfo.RemediationConclusionEndRemarks = lsAPRDataInventory.RemediationConclusionEndRemarks
                ' Attached documents are loaded per inventory item, so with several items the last
                ' item's documents remain.
                FillDocumentsInfoVariables(lsAPRDataInventory.DocumentsInfo)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sorts the attached documents into the global file lists by their Concerns value. All five
    ''' counters restart at 0 first, so documents of the previous project are not counted.
    ''' </summary>
    Private Sub FillDocumentsInfoVariables(DocInfos As AdditionalFilesInfo())
        Try
            giSituatieschetsNrPDF = 0
            giKadasterkaartNrPDF = 0
            giSMARTBijlageNrPDF = 0
            giNrTekeningenProject = 0
            giAnalyseresultatenBijlageNrPDF = 0

            ' Documents without a file name are skipped; an unknown Concerns value is ignored.
            For Each DocInfoOne As AdditionalFilesInfo In DocInfos
                If Not String.IsNullOrEmpty(DocInfoOne.Filename) Then
                    Select Case DocInfoOne.Concerns
                        Case "SITUATION"
                            giSituatieschetsNrPDF += 1
                            ReDim Preserve gsSituatieschetsPDF(giSituatieschetsNrPDF)
                            gsSituatieschetsPDF(giSituatieschetsNrPDF) = DocInfoOne.Filename
                        Case "CADASTER"
                            giKadasterkaartNrPDF += 1
                            ReDim Preserve gsKadasterkaartPDF(giKadasterkaartNrPDF)
                            gsKadasterkaartPDF(giKadasterkaartNrPDF) = DocInfoOne.Filename

                        Case "SMART"
                            giSMARTBijlageNrPDF += 1
                            ReDim Preserve gsSMARTBijlagePDF(giSMARTBijlageNrPDF)
                            gsSMARTBijlagePDF(giSMARTBijlageNrPDF) = DocInfoOne.Filename
                        Case "PROJECTDRAWINGS"
                            giNrTekeningenProject += 1
                            ' Drawings are stored as pipe records with description, file, code and
                            ' long description in fields 2 to 5; unlike the other records, no
                            ' record-type prefix is written first.
                            ReDim Preserve gsTekeningenProject(giNrTekeningenProject)

                            SetField(gsTekeningenProject(giNrTekeningenProject), 2, DocInfoOne.Description)
                            SetField(gsTekeningenProject(giNrTekeningenProject), 3, DocInfoOne.Filename)
                            SetField(gsTekeningenProject(giNrTekeningenProject), 4, DocInfoOne.Code)
                            SetField(gsTekeningenProject(giNrTekeningenProject), 5, DocInfoOne.DescriptionLong)
                        Case "ANALYSESCERTIFICATES"
                            giAnalyseresultatenBijlageNrPDF += 1
                            ReDim Preserve gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF)
                            gsAnalyseresultatenBijlagePDF(giAnalyseresultatenBijlageNrPDF) = DocInfoOne.Filename

                        Case Else
                    End Select

                End If
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Fills the desk-research summary globals and builds one type-11 list from both the
    ''' desk-research sources and the interviews.
    ''' </summary>
    Private Sub FillDeskresearchVariables(Projectstructure As APRDataStructure_TOTAL)


        Dim APRDataDeskresearch As APRDataStructure_Deskresearch

        With Projectstructure
            APRDataDeskresearch = .lsAPRDataDeskresearch
        End With

        Try
            gsVooronderzoekSamenvatting = APRDataDeskresearch.Summary
            gsVooronderzoekVoldoet = Boolean2String(APRDataDeskresearch.IsComplete)
            gsVooronderzoekVoldoetToelichting = APRDataDeskresearch.IsCompleteDescription

            ' Sources and interviews share one counter, so interviews follow the sources: two
            ' sources and one interview put the interview in slot 3 and set the count to 3.
            Dim teller As Integer = 1
            For Each APRDataDeskresearchSourcesItem As APRDataStructure_DeskResearchSources In Projectstructure.lsAPRDataDeskResearchSources
                If Not String.IsNullOrEmpty(APRDataDeskresearchSourcesItem.Title) Then
                    ReDim Preserve gsDeskresearchRecords(teller)
                    giNrDeskresearchRecords = teller
                    gsDeskresearchRecords(teller) = "11|"
                    SetField(gsDeskresearchRecords(teller), 2, APRDataDeskresearchSourcesItem.Title)
                    SetField(gsDeskresearchRecords(teller), 3, APRDataDeskresearchSourcesItem.DateOfRecording)
                    SetField(gsDeskresearchRecords(teller), 4, APRDataDeskresearchSourcesItem.TypeOfDeskresearch)
                    SetField(gsDeskresearchRecords(teller), 5, APRDataDeskresearchSourcesItem.Document)
                    SetField(gsDeskresearchRecords(teller), 6, Boolean2String(APRDataDeskresearchSourcesItem.ShowInReport))
                    SetField(gsDeskresearchRecords(teller), 7, APRDataDeskresearchSourcesItem.ConclusionRemarks)
                    SetField(gsDeskresearchRecords(teller), 8, APRDataDeskresearchSourcesItem.TypeOfDeskresearchIndex)
                    SetField(gsDeskresearchRecords(teller), 11, APRDataDeskresearchSourcesItem.RecordingPlace)
                    SetField(gsDeskresearchRecords(teller), 14, APRDataDeskresearchSourcesItem.SourceOfData)
                    SetField(gsDeskresearchRecords(teller), 17, Boolean2String(APRDataDeskresearchSourcesItem.Validated))
                    SetField(gsDeskresearchRecords(teller), 18, APRDataDeskresearchSourcesItem.Year)
                    teller += 1
                End If
            Next

            ' Interview records leave fields 5 and 14 empty, since interviews have no document or
            ' data-source value.
            For Each APRDataDeskresearchInterviews As APRDataStructure_Interviews In Projectstructure.lsAPRDataInterviews

                If Not String.IsNullOrEmpty(APRDataDeskresearchInterviews.Title) Then
                    ReDim Preserve gsDeskresearchRecords(teller)
                    giNrDeskresearchRecords = teller
                    gsDeskresearchRecords(teller) = "11|"
                    SetField(gsDeskresearchRecords(teller), 2, APRDataDeskresearchInterviews.Title)
                    SetField(gsDeskresearchRecords(teller), 3, APRDataDeskresearchInterviews.DateOfRecording)
                    SetField(gsDeskresearchRecords(teller), 4, APRDataDeskresearchInterviews.TypeOfDeskresearch)
                    SetField(gsDeskresearchRecords(teller), 6, Boolean2String(APRDataDeskresearchInterviews.ShowInReport))
                    SetField(gsDeskresearchRecords(teller), 7, APRDataDeskresearchInterviews.ConclusionRemarks)
                    SetField(gsDeskresearchRecords(teller), 8, APRDataDeskresearchInterviews.TypeOfDeskresearchIndex)
                    SetField(gsDeskresearchRecords(teller), 11, APRDataDeskresearchInterviews.RecordingPlace)
                    SetField(gsDeskresearchRecords(teller), 17, Boolean2String(APRDataDeskresearchInterviews.Validated))
                    SetField(gsDeskresearchRecords(teller), 18, APRDataDeskresearchInterviews.Year)
                    teller += 1
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the LAVS case data and rebuilds the type-41 message list from messages that have an
    ''' Action.
    ''' </summary>
    Private Sub FillLAVSVariables(Projectstructure As APRDataStructure_TOTAL)


        Dim APRDataLAVS As APRDataStructure_LAVS
        With Projectstructure
            APRDataLAVS = .lsAPRDataLAVS

        End With

        Try
            gsLAVSZaaknummer = APRDataLAVS.CaseNumber
            gsLAVSDatumAcceptatie = APRDataLAVS.DateOfAcceptance
            gsLAVSDatumMelding = APRDataLAVS.DateOfNotificationCI
            gsLAVSDatumExport = APRDataLAVS.DateOfExport
            gsLAVSDatumoplevering = APRDataLAVS.DateOfEndDelivery
            gsLAVSStatusExport = APRDataLAVS.Status
            gsLAVSEindrapport = APRDataLAVS.Report

            gsLAVSProjectcode = APRDataLAVS.ProjectCode
            gsLAVSActiveringscode = APRDataLAVS.ActivationCode
            gsLAVSOpnemenInComplex = APRDataLAVS.ExportToComplexModule
            Dim teller As Integer = 1
            ' The messages are compacted into slots 1 and up; if none has an Action, giNr41Records
            ' and gs41Records keep their previous contents.
            For Each APRDataLAVSMessageItem As APRDataStructure_LAVSMessages In APRDataLAVS.LAVSMessages
                If Not String.IsNullOrEmpty(APRDataLAVSMessageItem.Action) Then
                    ReDim Preserve gs41Records(teller)
                    giNr41Records = teller
                    '41
                    gs41Records(teller) = "41|"
                    SetField(gs41Records(teller), 2, APRDataLAVSMessageItem.Action)
                    SetField(gs41Records(teller), 3, APRDataLAVSMessageItem.Result)
                    SetField(gs41Records(teller), 4, APRDataLAVSMessageItem.ResultOfMessage)
                    SetField(gs41Records(teller), 5, APRDataLAVSMessageItem.Status)
                    SetField(gs41Records(teller), 6, APRDataLAVSMessageItem.IDOfMessage)
                    SetField(gs41Records(teller), 7, APRDataLAVSMessageItem.DateSent)
                    SetField(gs41Records(teller), 8, APRDataLAVSMessageItem.IDOfNotification)
                    SetField(gs41Records(teller), 9, APRDataLAVSMessageItem.ActionDescription)
                    teller += 1
                End If
            Next


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the invoice header into the invoice globals and writes one type-32 record per invoice
    ''' line.
    ''' </summary>
    Private Sub FillInvoiceVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataInvoice As APRDataStructure_Invoice
        Dim teller As Integer

        With Projectstructure
            APRDataInvoice = .Invoice

        End With
        Try

            With APRDataInvoice
                gsFactuurBedNaam = .AddressedName
                gsFactuurContTitle = .AddressedContact1
                gsFactuurContFore = .AddressedContact2
                gsFactuurContLast = .AddressedContact3
                gsFactuurAdres = .AddressedAdress
                gsFactuurPostcode = .AddressedPostCodeCity
                gsFactuurNummer = .DebitorNumber

                gsFactuurDebNummer = .InvoiceNumber

                gsFactuurPrijsExBTWTotaal = .AmmountExVat
                gsfactuurReferentie = .Reference

                gsFactuurVervaldatum = .DueDate
                gsFactuurBTW = .Vatpct
                gsFactuurPrijsInBTW = .AmmountInclVat

                teller = 1
                ' Every invoice line is written, even an empty one; with no lines, giNr32Records
                ' and gs32Records keep their previous contents.
                For Each APRDataInvoiceDetailsItem As APRDataStructure_InvoiceDetails In .Details
                    ReDim Preserve gs32Records(teller)
                    giNr32Records = teller
                    '32
                    gs32Records(teller) = "32|"
                    SetField(gs32Records(teller), 2, APRDataInvoiceDetailsItem.Description)
                    SetField(gs32Records(teller), 3, APRDataInvoiceDetailsItem.quantity)
                    SetField(gs32Records(teller), 4, APRDataInvoiceDetailsItem.Unit)
                    SetField(gs32Records(teller), 5, APRDataInvoiceDetailsItem.AmmountPerUnit)
                    SetField(gs32Records(teller), 6, APRDataInvoiceDetailsItem.Ammount)
                    SetField(gs32Records(teller), 7, APRDataInvoiceDetailsItem.Explanation)
                    teller += 1
                Next

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies the six third-party fields; an exception is swallowed.
    ''' </summary>
    Private Sub FillThirdPartiesVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataThirdParties As APRDataStructure_ThirdParties

        With Projectstructure
            APRDataThirdParties = .lsAPRDataThirdparties
        End With
        Try

            With APRDataThirdParties
                gsDerdePartijDirectieVoerder = .DirectionManager
                gsDerdePartijProjectbegeleiding = .ProjectSupervision
                gsDerdePartijAsbestverwijderingsbedrijf = .AsbestDisposalCompany
                gsDerdePartijLaboVrijgave = .LaboClearance
                gsDerdePartijAsbestInventarisatieBedrijf = .AsbestInventoryCompany
                gsDerdePartijAsbestInventarisatieBedrijfAscert = .AsbestInventoryCompanyAscertCode
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes one type-16 record per extra-question answer without skipping empty ones, so the
    ''' count equals the number of answers.
    ''' </summary>
    Private Sub FillAnswersExtraQuestionsVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataAnswerExtraQuestions() As APRDataStructure_AnswerExtraQuestions
        Dim liTellerHulp As Short


        APRDataAnswerExtraQuestions = Projectstructure.lsAPRDataAnswerExtraQuestions

        liTellerHulp = 1
        For Each APRDataPreviousInventory As APRDataStructure_AnswerExtraQuestions In APRDataAnswerExtraQuestions
            ReDim Preserve gs16Records(liTellerHulp)
            giNr16Records = liTellerHulp
            '16

            gs16Records(liTellerHulp) = "16|"
            SetField(gs16Records(liTellerHulp), 2, APRDataPreviousInventory.NameOfVariable)
            SetField(gs16Records(liTellerHulp), 3, APRDataPreviousInventory.Answer)
            SetField(gs16Records(liTellerHulp), 4, APRDataPreviousInventory.AdditionalResearch)
            SetField(gs16Records(liTellerHulp), 5, APRDataPreviousInventory.TypeOfQuestion)
            SetField(gs16Records(liTellerHulp), 6, APRDataPreviousInventory.Question)
            SetField(gs16Records(liTellerHulp), 7, APRDataPreviousInventory.Available)
            SetField(gs16Records(liTellerHulp), 8, APRDataPreviousInventory.DescriptionOfLocation)
            liTellerHulp += 1
        Next

    End Sub
    ''' <summary>
    ''' Sorts pre-formatted matrix lines into the global record lists by their Type. The type-3 and
    ''' type-5 counts restart at 0, while the type-33 and type-34 lists are appended after their
    ''' current counts; other types are ignored.
    ''' </summary>
    Private Sub FillMatrixRecordsVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataMatrix() As APRDataStructure_Matrix

        APRDataMatrix = Projectstructure.lsMatrix

        giNr3Records = 0
        giNr5Records = 0
        For Each APRDataMatrixItem As APRDataStructure_Matrix In APRDataMatrix
            Select Case APRDataMatrixItem.Type
                Case "3"
                    giNr3Records += 1
                    ReDim Preserve gs3Records(giNr3Records)
                    gs3Records(giNr3Records) = APRDataMatrixItem.Line
                Case "5"
                    giNr5Records += 1
                    ReDim Preserve gs5Records(giNr5Records)
                    gs5Records(giNr5Records) = APRDataMatrixItem.Line
                Case "33"   'Digitale Informatiedragers
                    giNrDigitaleInformatiedragers += 1
                    ReDim Preserve gsDigitaleInformatiedragers(giNrDigitaleInformatiedragers)
                    gsDigitaleInformatiedragers(giNrDigitaleInformatiedragers) = APRDataMatrixItem.Line
                Case "34"   'Validatie metingen
                    giNrValidatiemetingen += 1
                    ReDim Preserve gsValidatiemetingen(giNrValidatiemetingen)
                    gsValidatiemetingen(giNrValidatiemetingen) = APRDataMatrixItem.Line
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Copies the owner and client company fields one to one into the owner and client globals.
    ''' </summary>
    Private Sub FillOwnerClientVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataCompanyDataOwner As APRDataStructure_CompanyData
        Dim APRDataCompanyDataClient As APRDataStructure_CompanyData


        APRDataCompanyDataOwner = Projectstructure.lsAPRDataOwner
        APRDataCompanyDataClient = Projectstructure.lsAPRDataClient


        gsEigenaarNaam = APRDataCompanyDataOwner.Name
        gsEigenaarAdres = APRDataCompanyDataOwner.Address
        gsEigenaarPostcode = APRDataCompanyDataOwner.ZIPCode
        gsEigenaarPlaats = APRDataCompanyDataOwner.Town
        gsEigenaarTelefoon = APRDataCompanyDataOwner.Phone
        gsEigenaarEmail = APRDataCompanyDataOwner.Email

        gsKlantBedNaam = APRDataCompanyDataClient.Name
        gsKlantAdres = APRDataCompanyDataClient.Address
        gsKlantPostcode = APRDataCompanyDataClient.Town
        gsTelefoon = APRDataCompanyDataClient.Phone
        gsKlantEmail = APRDataCompanyDataClient.Email
        gsContFore = APRDataCompanyDataClient.ContactPerson_Initials
        gsContTitle = APRDataCompanyDataClient.ContactPerson_SirMadam
        gsContLast = APRDataCompanyDataClient.ContactPerson_Lastname
        gsKlantNummer = APRDataCompanyDataClient.ClientNumber
        gsKlantAfdeling = APRDataCompanyDataClient.Department
    End Sub
    ''' <summary>
    ''' Copies the order description and order number.
    ''' </summary>
    Private Sub FillOrderVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataOrderInformation As APRDataStructure_OrderInformation

        APRDataOrderInformation = Projectstructure.lsAPRDataOrder


        gsOpdrachtOmschrijving = APRDataOrderInformation.OrderDescription
        gsOrdernummer = APRDataOrderInformation.OrderNumber

    End Sub
    ''' <summary>
    ''' Writes one type-29 record per earlier inventory that has a report title; the fields are set
    ''' in the order the record layout uses, not in field order.
    ''' </summary>
    Private Sub FillPreviousInventoryVariables(Projectstructure As APRDataStructure_TOTAL)


        Dim APRDataPrevInventarisations() As APRDataStructure_PreviousInventory
        Dim liTellerHulp As Short

        liTellerHulp = 1
        APRDataPrevInventarisations = Projectstructure.lsAPRDataPrevInventarisations
        For Each APRDataPreviousInventory As APRDataStructure_PreviousInventory In APRDataPrevInventarisations
            If Not String.IsNullOrEmpty(APRDataPreviousInventory.ReportTitle) Then
                giNrEerderUitgevoerdOnderzoek = liTellerHulp
                ReDim Preserve gsEerderUitgevoerdOnderzoek(liTellerHulp)
                gsEerderUitgevoerdOnderzoek(liTellerHulp) = "29|"
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 9, APRDataPreviousInventory.ReportTitle)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 6, APRDataPreviousInventory.ReportNumber)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 2, APRDataPreviousInventory.PerformedBy)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 3, APRDataPreviousInventory.SCACode)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 4, APRDataPreviousInventory.DIA)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 5, APRDataPreviousInventory.DIACode)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 7, APRDataPreviousInventory.ReleaseDate)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 8, APRDataPreviousInventory.Explanation)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 13, APRDataPreviousInventory.Type)
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 10, Boolean2String(APRDataPreviousInventory.ShowInReport))
                SetField(gsEerderUitgevoerdOnderzoek(liTellerHulp), 11, Boolean2String(APRDataPreviousInventory.UpdateOfExistingReport))
                liTellerHulp += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Merges exclusions, limitations and suspected materials into one list of "13|ALGEMEEN|"
    ''' records, with field 3 giving the kind: "0", "1" or "3". The counter runs on across the three
    ''' loops: two exclusions and one limitation put the limitation in slot 3 with field 3 = "1".
    ''' </summary>
    Private Sub FillExclusionLimitationVariables(Projectstructure As APRDataStructure_TOTAL)


        Dim APRDataExclusions() As APRDataStructure_LimitationExclusion
        Dim APRDataLimitations() As APRDataStructure_LimitationExclusion
        Dim APRDataSuspectedMaterials() As APRDataStructure_LimitationExclusion
        Dim liTellerHulp As Short

        APRDataExclusions = Projectstructure.lsAPRDataExclusions
        APRDataLimitations = Projectstructure.lsAPRDataLimitations
        APRDataSuspectedMaterials = Projectstructure.lsAPRDataSuspectedMaterials
        liTellerHulp = 1

        For Each APRDataExclusion As APRDataStructure_LimitationExclusion In APRDataExclusions
            If Not String.IsNullOrEmpty(APRDataExclusion.Title) Then
                giNrUitslBepZBE = liTellerHulp
                ReDim Preserve gsUitslBepZBE(liTellerHulp)
                gsUitslBepZBE(liTellerHulp) = "13|ALGEMEEN|"
                SetField(gsUitslBepZBE(liTellerHulp), 3, "0")
                SetField(gsUitslBepZBE(liTellerHulp), 4, APRDataExclusion.Title)
                SetField(gsUitslBepZBE(liTellerHulp), 6, APRDataExclusion.Material)
                SetField(gsUitslBepZBE(liTellerHulp), 5, APRDataExclusion.Description)
                SetField(gsUitslBepZBE(liTellerHulp), 7, APRDataExclusion.AdditionalResearch)
                SetField(gsUitslBepZBE(liTellerHulp), 9, APRDataExclusion.UniqueIndex)
                liTellerHulp += 1
            End If
        Next

        For Each APRDataExclusion As APRDataStructure_LimitationExclusion In APRDataLimitations
            If Not String.IsNullOrEmpty(APRDataExclusion.Title) Then
                giNrUitslBepZBE = liTellerHulp
                ReDim Preserve gsUitslBepZBE(liTellerHulp)
                gsUitslBepZBE(liTellerHulp) = "13|ALGEMEEN|"
                SetField(gsUitslBepZBE(liTellerHulp), 3, "1")
                SetField(gsUitslBepZBE(liTellerHulp), 4, APRDataExclusion.Title)


                SetField(gsUitslBepZBE(liTellerHulp), 6, APRDataExclusion.Material)
                SetField(gsUitslBepZBE(liTellerHulp), 5, APRDataExclusion.Description)
                SetField(gsUitslBepZBE(liTellerHulp), 7, APRDataExclusion.AdditionalResearch)
                SetField(gsUitslBepZBE(liTellerHulp), 9, APRDataExclusion.UniqueIndex)
                liTellerHulp += 1
            End If
        Next


        For Each APRDataExclusion As APRDataStructure_LimitationExclusion In APRDataSuspectedMaterials
            If Not String.IsNullOrEmpty(APRDataExclusion.Title) Then
                giNrUitslBepZBE = liTellerHulp
                ReDim Preserve gsUitslBepZBE(liTellerHulp)
                gsUitslBepZBE(liTellerHulp) = "13|ALGEMEEN|"
                SetField(gsUitslBepZBE(liTellerHulp), 3, "3")
                SetField(gsUitslBepZBE(liTellerHulp), 4, APRDataExclusion.Title)

                SetField(gsUitslBepZBE(liTellerHulp), 6, APRDataExclusion.Material)
                SetField(gsUitslBepZBE(liTellerHulp), 5, APRDataExclusion.Description)
                SetField(gsUitslBepZBE(liTellerHulp), 7, APRDataExclusion.AdditionalResearch)
                SetField(gsUitslBepZBE(liTellerHulp), 9, APRDataExclusion.UniqueIndex)
                liTellerHulp += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Analysis orders are cleared first (count 0, one unused slot), so a project without orders
    ''' does not keep the previous project's orders.
    ''' </summary>
    Private Sub FillAnalysisOrdersVariables(Projectstructure As APRDataStructure_TOTAL)


        Dim APRDataAnalysisOrders() As APRDataStructure_AnalysisOrders

        APRDataAnalysisOrders = Projectstructure.lsAPRDataAnalysisOrders
        giNr17Records = 0
        ReDim Preserve gs17Records(giNr17Records)
        Dim liTellerHulp As Short = 1
        For Each APRDataAnalysisOrderItem As APRDataStructure_AnalysisOrders In APRDataAnalysisOrders
            ' Orders without an order date are skipped; the kept ones are compacted into slots 1
            ' and up.
            If Not String.IsNullOrEmpty(APRDataAnalysisOrderItem.DateOrder) Then
                giNr17Records = liTellerHulp
                ReDim Preserve gs17Records(liTellerHulp)
                gs17Records(liTellerHulp) = "17|"
                SetField(gs17Records(liTellerHulp), 2, APRDataAnalysisOrderItem.DateOrder)
                SetField(gs17Records(liTellerHulp), 3, APRDataAnalysisOrderItem.Status)
                SetField(gs17Records(liTellerHulp), 4, APRDataAnalysisOrderItem.IDOrder)
                SetField(gs17Records(liTellerHulp), 5, APRDataAnalysisOrderItem.ClientCode)
                SetField(gs17Records(liTellerHulp), 6, APRDataAnalysisOrderItem.SamplesInOrder)
                SetField(gs17Records(liTellerHulp), 7, APRDataAnalysisOrderItem.IDSamplesInOrder)
                SetField(gs17Records(liTellerHulp), 8, APRDataAnalysisOrderItem.FileName)
                SetField(gs17Records(liTellerHulp), 10, APRDataAnalysisOrderItem.Laboratory)
                SetField(gs17Records(liTellerHulp), 11, Boolean2String(APRDataAnalysisOrderItem.Sent))
                SetField(gs17Records(liTellerHulp), 12, APRDataAnalysisOrderItem.SamplesInOrderRaw)
                liTellerHulp += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Splits the photo entries into two lists by their original record number: "19" into
    ''' gs19Records and "10" into gs10Records, each with its own 1-based counter. Entries with other
    ''' numbers are ignored.
    ''' </summary>
    Private Sub FillPhotoVariables(Projectstructure As APRDataStructure_TOTAL)
        Dim APRDataPhotoInfo() As AdditionalFilesInfo

        APRDataPhotoInfo = Projectstructure.lsAPRDataPhotoInfo
        Try
            Dim teller As Short = 1
            Dim teller2 As Short = 1
            For Each APRDataPhotoInfoItem As AdditionalFilesInfo In APRDataPhotoInfo
                If APRDataPhotoInfoItem.OrgRecordNr = "19" Then
                    giNr19Records = teller

                    ReDim Preserve gs19Records(teller)
                    gs19Records(teller) = "19|"
                    SetField(gs19Records(teller), 3, APRDataPhotoInfoItem.Filename)
                    SetField(gs19Records(teller), 4, APRDataPhotoInfoItem.Description)
                    SetField(gs19Records(teller), 6, Boolean2String(APRDataPhotoInfoItem.ShowInReport))
                    SetField(gs19Records(teller), 5, Boolean2String(APRDataPhotoInfoItem.ProjectPhoto))
                    SetField(gs19Records(teller), 2, APRDataPhotoInfoItem.Code)

                    teller += 1
                End If
                ' The type-10 list filled here is what LoadAPRFromDB passes to SyncProjectPhotos.
                If APRDataPhotoInfoItem.OrgRecordNr = "10" Then
                    giNr10Records = teller2

                    ReDim Preserve gs10Records(teller2)
                    gs10Records(teller2) = "10|"
                    SetField(gs10Records(teller2), 3, APRDataPhotoInfoItem.Filename)
                    SetField(gs10Records(teller2), 4, APRDataPhotoInfoItem.Description)
                    SetField(gs10Records(teller2), 6, Boolean2String(APRDataPhotoInfoItem.ShowInReport))
                    SetField(gs10Records(teller2), 5, Boolean2String(APRDataPhotoInfoItem.ProjectPhoto))
                    SetField(gs10Records(teller2), 2, APRDataPhotoInfoItem.Code)
                    teller2 += 1
                End If
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Opens a cloud connection, closes any progress window and reports the elapsed time in whole
    ''' seconds in a message box.
    ''' </summary>
    Public Sub SyncFolder()

        Dim LLBEGIN As Date = Now
        Dim lsAsbestSqlInterface As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        AddHandler lsAsbestSqlInterface.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler lsAsbestSqlInterface.ErrorEvent, AddressOf ErrorEventHandler
        lsAsbestSqlInterface.StartSQL(True, True)

        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.Hide()
            lvVoortgang = Nothing
        End If

        Dim LlEinde As Date = Now

        ' DateDiff counts whole-second boundaries between the two times: 10:00:00.9 to 10:00:01.1
        ' reports 1.
        Dim LLdeltasec As Integer = DateDiff(DateInterval.Second, LLBEGIN, LlEinde)
        MsgBox("Folder synced [" & LLdeltasec.ToString & "]")

    End Sub

    ''' <summary>
    ''' Appends an image entry with only FileName set; the list is created on the first call.
    ''' </summary>
    Public Sub StoreImages(filename As String, index As Integer)
        If IsNothing(lstImages) Then lstImages = New List(Of APRDataStructure_ImageInfo)
        Dim ImgInfo = New APRDataStructure_ImageInfo
        ImgInfo.FileName = filename
        lstImages.Add(ImgInfo)
    End Sub
    ''' <summary>
    ''' Returns the part after the last backslash: "C:\a\b.jpg" gives "b.jpg". With no backslash,
    ''' LastIndexOf returns -1 and the whole string is returned.
    ''' </summary>
    Private Function NamePartofPath(path As String) As String
        Dim start As Short = path.LastIndexOf("\")
        Return path.Substring(start + 1)

    End Function

    ''' <summary>
    ''' Loads the client database (KIS) into the client grid and sets it up from three
    ''' pipe-separated settings strings: which columns to show, their names and their width
    ''' percentages. It keeps the user's sort and selection.
    ''' </summary>
    Public Sub LoadCLOUDKIS(frm As KisForm, lsLastSelected As String, IERR As Integer)

        Dim lsAsbestSqlInterface As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        AddHandler lsAsbestSqlInterface.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler lsAsbestSqlInterface.ErrorEvent, AddressOf ErrorEventHandler
        lsAsbestSqlInterface.StartSQL(True, False)


        ' The sorted column and direction are read before the grid is rebound, so the sort can be
        ' restored afterwards; -1 means the grid was unsorted.
        Dim liOrderBy As Integer = -1
        If SolneDor.Opstarten.frmKis.grdKlanten.SortedColumn IsNot Nothing Then liOrderBy = SolneDor.Opstarten.frmKis.grdKlanten.SortedColumn.Index
        Dim gridSortOrder = SolneDor.Opstarten.frmKis.grdKlanten.SortOrder

        ' The grid is hidden while its data source and columns change and is shown again at
        ' EINDE_Kis on every path.
        SolneDor.Opstarten.frmKis.grdKlanten.Visible = False
        Application.DoEvents()

        Dim dbDatabase As Data.DataSet = New Data.DataSet

        Try
            ' The first table of the returned data set becomes the grid's data source. If the load
            ' throws, or the set has no tables, the user sees a message and the layout steps are
            ' skipped.
            dbDatabase = lsAsbestSqlInterface.LoadKIS
            SolneDor.Opstarten.frmKis.grdKlanten.DataSource = dbDatabase.Tables(dbDatabase.Tables(0).TableName)
        Catch ex As Exception
            MsgBox("Klantendatabase is niet te tonen omdat de database niet geopend kan worden. Neem contact op met uw helpdesk (ERR01)", MsgBoxStyle.Information, gsSoftwareNaam)
            IERR = 3
            GoTo EINDE_Kis
        End Try

        If dbDatabase.Tables.Count = 0 Then
            ToDump(" LoadDbKIS Afbreken: aantal kolommen is 0")
        Else
            Dim liF As Short
            Dim lsDum As String
            Dim liCol As Integer
            Dim ldNewWidth As Double

            Dim lsSource As String
            Dim ldTotaal As Double
            Dim lbEersteIs1 As Boolean


            ' The grid gets an 11-point Arial font, and adding and deleting rows are turned off.
            SolneDor.Opstarten.frmKis.grdKlanten.Font = New Font("Arial", 11, FontStyle.Regular)
            With SolneDor.Opstarten.frmKis.grdKlanten
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
            End With

            'Hieronder met mapgegevens werken uit db in aktuele kolochmen invullen.
            liCol = -1

            ' 550 pixels of the grid width are kept out of the share spread over the visible
            ' columns; this local total differs from frm.ldTotaal, which sums width percentages.
            ldTotaal = 550
            lsSource = gsKISVeldenTonen
            liCol = -1
            lbEersteIs1 = False
            ' Splits gsKISVeldenTonen on "|" and gives one column index per part, showing a column
            ' only when its part is "1". "1|0|1" shows columns 0 and 2. The loop ends as soon as
            ' the rest is empty, so a trailing "|" produces no extra column.
            Do
                liF = InStr(lsSource, "|")
                If liF > 0 Then
                    lsDum = Left$(lsSource, liF - 1)
                    lsSource = Mid$(lsSource, liF + 1)
                Else
                    lsDum = lsSource
                    lsSource = ""
                End If
                liCol = liCol + 1

                If lsDum = "1" Then
                    frm.lbTonen(liCol) = True
                    lbEersteIs1 = True
                Else
                    frm.lbTonen(liCol) = False
                End If

                If lsSource = "" Then Exit Do
            Loop
            ' If no column is marked "1", a fixed default set is shown: columns 1, 3, 4, 6 and 13.
            If lbEersteIs1 = False Then
                frm.lbTonen(0) = False
                frm.lbTonen(1) = True
                frm.lbTonen(2) = False
                frm.lbTonen(3) = True
                frm.lbTonen(4) = True
                frm.lbTonen(5) = False
                frm.lbTonen(6) = True
                frm.lbTonen(7) = False
                frm.lbTonen(8) = False
                frm.lbTonen(9) = False
                frm.lbTonen(10) = False
                frm.lbTonen(11) = False
                frm.lbTonen(12) = False
                frm.lbTonen(13) = True
                frm.lbTonen(14) = False
                frm.lbTonen(15) = False
            End If


            SolneDor.Opstarten.frmKis.cmbZoekIn.Items.Clear()

            'Eigenschap tonen en naam ophalen en vullen
            lsSource = gsKISVeldenNamen
            liCol = -1
            lbEersteIs1 = False

            'verschuift bedrijf omdat het cmbzoekin een verstoorde volgorde heeft
            Dim lilijstVerschuifnaarBedrijf As Integer = -1

            ' Reads the column names in the same way and adds each visible, named column to the
            ' search list, noting the list position of "bedrijf" (case-insensitive).
            Do
                liF = InStr(lsSource, "|")
                If liF > 0 Then
                    lsDum = Trim(Left$(lsSource, liF - 1))
                    lsSource = Mid$(lsSource, liF + 1)
                Else
                    lsDum = Trim(lsSource)
                    lsSource = ""
                End If
                liCol = liCol + 1
                frm.lsNamen(liCol) = lsDum


                If frm.lbTonen(liCol) And frm.lsNamen(liCol) <> "" Then
                    SolneDor.Opstarten.frmKis.cmbZoekIn.Items.Add(frm.lsNamen(liCol))
                    If frm.lsNamen(liCol).ToLower = "bedrijf" Then lilijstVerschuifnaarBedrijf = SolneDor.Opstarten.frmKis.cmbZoekIn.Items.Count - 1
                End If

                If lsSource = "" Then Exit Do
            Loop

            ' If no "bedrijf" column was added, the index stays -1, and setting -1 leaves the
            ' search list with no selection.
            Try
                SolneDor.Opstarten.frmKis.cmbZoekIn.SelectedIndex = lilijstVerschuifnaarBedrijf
            Catch ex As Exception

            End Try


            'Breedtes ophalen en vullen
            lsSource = gsKISVeldenBreedte
            liCol = -1
            frm.ldTotaal = 0.0#
            lbEersteIs1 = False


            Do
                liF = InStr(lsSource, "|")
                If liF > 0 Then
                    lsDum = Trim(Left$(lsSource, liF - 1))
                    lsSource = Mid$(lsSource, liF + 1)
                Else
                    lsDum = Trim(lsSource)
                    lsSource = ""
                End If
                liCol = liCol + 1

                ' A width that cannot be converted to a number falls back to 5 percent.
                frm.ldBreedte(liCol) = 5

                Try
                    frm.ldBreedte(liCol) = CDbl(lsDum)
                Catch ex As Exception

                End Try

                ' Visible widths are summed, and the last visible column is noted so it can absorb
                ' the rounding below.
                If frm.lbTonen(liCol) Then
                    frm.liLastCol = liCol
                    frm.ldTotaal = frm.ldTotaal + frm.ldBreedte(liCol)
                End If

                If lsSource = "" Then Exit Do
            Loop

            ' The last visible column gets whatever is left of 100 percent: visible widths 20, 30
            ' and 40 make the last one 100 - 50 = 50.
            frm.ldBreedte(frm.liLastCol) = 100.0# - (frm.ldTotaal - frm.ldBreedte(frm.liLastCol))
            liCol = -1
            For liKolom As Integer = 1 To SolneDor.Opstarten.frmKis.grdKlanten.ColumnCount
                liCol = liCol + 1
                With SolneDor.Opstarten.frmKis.grdKlanten.Columns(liCol)
                    .Visible = frm.lbTonen(liCol)
                    .HeaderText = frm.lsNamen(liCol)
                    ' Pixel width is the grid width minus the 550 reserve, times the column's
                    ' percentage: a 1550-pixel grid and 50 percent give 500 pixels.
                    ldNewWidth = (SolneDor.Opstarten.frmKis.grdKlanten.Width - ldTotaal) * (frm.ldBreedte(liCol) / 100.0#)
                    ' A negative result, from a grid narrower than the reserve, is replaced by a
                    ' fixed 200 pixels.
                    If ldNewWidth < 0 Then ldNewWidth = 200
                    .Width = ldNewWidth
                End With
            Next

            ' Restores the earlier sort on the same column index and in the same direction.
            If liOrderBy > -1 Then
                If gridSortOrder = SortOrder.Descending Then
                    SolneDor.Opstarten.frmKis.grdKlanten.Sort(SolneDor.Opstarten.frmKis.grdKlanten.Columns(liOrderBy), System.ComponentModel.ListSortDirection.Descending)
                Else
                    SolneDor.Opstarten.frmKis.grdKlanten.Sort(SolneDor.Opstarten.frmKis.grdKlanten.Columns(liOrderBy), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If


            ' When a previous selection was given, the first row whose ProjectCode equals
            ' gsProjnaam is selected and made current.
            If lsLastSelected <> "" Then
                If SolneDor.Opstarten.frmKis.grdKlanten.RowCount > 0 Then
                    Dim liTeller = 0
                    For Each row As DataGridViewRow In SolneDor.Opstarten.frmKis.grdKlanten.Rows
                        If SolneDor.Opstarten.frmKis.grdKlanten.Rows(liTeller).Cells("ProjectCode").Value = gsProjnaam Then
                            SolneDor.Opstarten.frmKis.grdKlanten.Rows(liTeller).Selected = True
                            SolneDor.Opstarten.frmKis.grdKlanten.CurrentCell = SolneDor.Opstarten.frmKis.grdKlanten.Rows(liTeller).Cells(1)
                            Exit For
                        End If
                        liTeller += 1


                    Next

                End If
            End If


        End If

' Both the normal path and the failed load end here, so the grid is always shown again and gets
' focus.
EINDE_Kis:
        ToDump(" LoadDbKIS Eind")
        SolneDor.Opstarten.frmKis.grdKlanten.Visible = True
        SolneDor.Opstarten.frmKis.grdKlanten.Focus()
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Sets the archive flag for every selected row of the grid and then reloads both the active
    ''' grid ("0") and the archive grid ("1").
    ''' </summary>
    Public Sub ArchiveProject(ByVal lsDatagrid As DataGridView, ByVal Archive As String)
        Dim liSel As Integer = -1
        Try
            ' A grid without a current row makes this throw; the exception is swallowed and liSel
            ' stays -1, which leads to the "no project selected" message.
            liSel = lsDatagrid.CurrentRow.Index
        Catch
        End Try

        If liSel < 0 Then
            MsgBox("Geen project geselecteerd!", vbInformation, gsSoftwareNaam)
            Exit Sub
        End If
        Dim lsAsbestSqlInterface As New RALVORIA_AsbestProjectenDB_Functions("YOUR_DATABASE_KEY", Nothing, SolneDor.Opstarten.gsDirConfigCentraal)
        AddHandler lsAsbestSqlInterface.ProgresssEvent, AddressOf ProgressEventHandler
        AddHandler lsAsbestSqlInterface.ErrorEvent, AddressOf ErrorEventHandler


        lsAsbestSqlInterface.StartSQL(True, False)
        Dim lsProjectCode As String = ""
        ' All selected rows are handled, not only the current one; each project code gets its own
        ' ArchiveProject call with the same Archive value.
        For Each Row As DataGridViewRow In lsDatagrid.Rows
            If Row.Selected = True Then
                lsProjectCode = Row.Cells("Projectcode").Value
                lsAsbestSqlInterface.ArchiveProject(lsProjectCode, Archive)
            End If
        Next

        ' Both lists are reloaded with empty filters so a project that moved shows up in its new
        ' list at once.
        lsAsbestSqlInterface.LoadCloudItems("", SolneDor.Opstarten.frmHoofdmenu.grdvInventarisaties, CStr(0), "", "")

        lsAsbestSqlInterface.LoadCloudItems("", SolneDor.Opstarten.frmHoofdmenu.grdvInventarisatiesArchief, CStr(1), "", "")


    End Sub

    ''' <summary>
    ''' Turns a Boolean into the "1"/"0" text the record fields and globals use.
    ''' </summary>
    Private Function Boolean2String(input As Boolean) As String
        If input = True Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

End Module

Imports RALVORIA.APEX.RALVORIA_ApeX_Functions
Imports System.IO
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SolneDor.Cloud.Tests")>

Namespace Global.RALVORIA.AsbestProjectenDB

    ''' <summary>
    ''' Projects and KIS customers kept in a MySQL database (cloud mode, -DB). The connection comes
    ''' from [AsbestProjectenDB] ConnectionString in AsbestProjectenDB.ini of the central
    ''' configuration folder; the tables are those of AsbestProjectenDB.sql beside it. Each save of
    ''' a project adds a version (ProjectVersies) whose parts are kept as JSON (ProjectDelen); the
    ''' files of the project folder are kept in ProjectBestanden.
    ''' </summary>
    Public Class RALVORIA_AsbestProjectenDB_Functions
        Public Const APRGetLocationAddress_Adress As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return.Address
        Public Const APRGetLocationAddress_Plaatsnaam As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return.Place

        Public Event ProgresssEvent(ByVal sender As Object, ByVal message As String, ByVal rubriek As String)
        Public Event ErrorEvent(ByVal sender As Object, ByVal source As String, ByVal message As String, ByVal rubriek As String)

        Private ReadOnly msConnectionString As String
        Private moConnection As MySqlConnection
        Private mbToonVoortgang As Boolean

        Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String)
            Dim loIni As New RALVORIA.General.iniFile(ConfigCentralFolder & "AsbestProjectenDB.ini")
            msConnectionString = loIni.GetAppSetting("AsbestProjectenDB", "ConnectionString", "")
        End Sub

        Public Sub StartSQL(ByVal ShowProgress As Boolean, ByVal ForWriting As Boolean)
            mbToonVoortgang = ShowProgress
            Try
                moConnection = New MySqlConnection(msConnectionString)
                moConnection.Open()
            Catch ex As Exception
                RaiseEvent ErrorEvent(Me, "StartSQL", ex.Message, "")
            End Try
        End Sub

        Public Sub stopSQL()
            If moConnection IsNot Nothing Then moConnection.Close()
            moConnection = Nothing
        End Sub

        Private Sub Voortgang(ByVal lsTekst As String, ByVal lsRubriek As String)
            If mbToonVoortgang Then RaiseEvent ProgresssEvent(Me, lsTekst, lsRubriek)
        End Sub

        Private Function Opdracht(ByVal lsSql As String, ParamArray laWaarden() As Object) As MySqlCommand
            Dim loCommand As New MySqlCommand(lsSql, moConnection)
            For liParameter As Integer = 0 To laWaarden.Length - 1
                loCommand.Parameters.AddWithValue("@p" & liParameter, laWaarden(liParameter))
            Next
            Return loCommand
        End Function

        Private Function Tabel(ByVal lsSql As String, ParamArray laWaarden() As Object) As DataTable
            Dim loTabel As New DataTable("Tabel")
            Try
                Using loAdapter As New MySqlDataAdapter(Opdracht(lsSql, laWaarden))
                    loAdapter.Fill(loTabel)
                End Using
            Catch ex As Exception
                RaiseEvent ErrorEvent(Me, "Tabel", ex.Message, lsSql)
            End Try
            Return loTabel
        End Function

        Private Sub Uitvoeren(ByVal lsSql As String, ParamArray laWaarden() As Object)
            Try
                Opdracht(lsSql, laWaarden).ExecuteNonQuery()
            Catch ex As Exception
                RaiseEvent ErrorEvent(Me, "Uitvoeren", ex.Message, lsSql)
            End Try
        End Sub

        ''' <summary>
        ''' Lists the projects of archive state lsArchief ("0" active, "1" archived) in the grid and
        ''' selects lsLastSelected when it is there. It shows no progress: its callers hide no progress
        ''' window after it.
        ''' </summary>
        Public Sub LoadCloudItems(ByVal lsLastSelected As String, ByVal lsDatagrid As DataGridView, ByVal lsArchief As String, ByVal Projnaam As String, ByVal lsFase As String)
            lsDatagrid.DataSource = Tabel("SELECT * FROM Projecten WHERE Archief=@p0 ORDER BY ProjectCode", lsArchief)
            For Each loRij As DataGridViewRow In lsDatagrid.Rows
                If loRij.Cells("ProjectCode").Value.ToString = lsLastSelected Then
                    lsDatagrid.CurrentCell = loRij.Cells(1)
                    loRij.Selected = True
                End If
            Next
        End Sub

        ''' <summary>
        ''' Adds the project's row to the list of projects; a row with the same code is replaced.
        ''' </summary>
        Public Sub SaveNewProjecttoCloud(ByVal ProjectList As AsbestProjectenDBProjectList)
            Dim loVelden() As FieldInfo = GetType(AsbestProjectenDBProjectList).GetFields()
            Dim laWaarden As New List(Of Object)
            For Each loVeld As FieldInfo In loVelden
                laWaarden.Add(If(loVeld.GetValue(ProjectList), ""))
            Next
            Uitvoeren("DELETE FROM Projecten WHERE ProjectCode=@p0", ProjectList.ProjectCode)
            Uitvoeren("INSERT INTO Projecten (" & String.Join(",", loVelden.Select(Function(v) v.Name)) & ") VALUES (" & String.Join(",", loVelden.Select(Function(v, i) "@p" & i)) & ")", laWaarden.ToArray)
        End Sub

        ''' <summary>
        ''' Archive 1 archives the project, 0 brings it back, 2 deletes it.
        ''' </summary>
        Public Sub ArchiveProject(ByVal ProjectCode As String, ByVal Archive As Integer)
            If Archive = 2 Then
                Uitvoeren("DELETE FROM Projecten WHERE ProjectCode=@p0", ProjectCode)
            Else
                Uitvoeren("UPDATE Projecten SET Archief=@p1 WHERE ProjectCode=@p0", ProjectCode, If(Archive = 1, "1", "0"))
            End If
        End Sub

        ''' <summary>
        ''' Starts a new version of the project with the structure but for the parts that the
        ''' save calls after it store; returns the version's id.
        ''' </summary>
        Public Function saveProjectInfo(ByVal APR As APRDataStructure_TOTAL) As Integer
            Voortgang(APR.lsProject.ProjectCode, "Opslaan")
            Uitvoeren("INSERT INTO ProjectVersies (ProjectCode, Opgeslagen) VALUES (@p0, NOW())", APR.lsProject.ProjectCode)
            Dim liId As Integer = CInt(Opdracht("SELECT MAX(ID) FROM ProjectVersies WHERE ProjectCode=@p0", APR.lsProject.ProjectCode).ExecuteScalar())
            APR.lsAPRDataComplex = Nothing
            APR.lsAPRDataSubComplex = Nothing
            APR.lsAPRDataSubLocation = Nothing
            APR.SourcesMatrix = Nothing
            SaveDeel(liId, "TOTAL", APR)
            Return liId
        End Function

        Public Function saveComplex(ByVal Complex As APRDataStructure_Complex, ByVal id As Integer) As Integer
            SaveDeel(id, "Complex", Complex)
            Return id
        End Function

        Public Sub saveSubComplex(ByVal APR As APRDataStructure_TOTAL, ByVal SubComplexIndex As Integer, ByVal id As Integer)
            SaveDeel(id, "SubComplex", APR.lsAPRDataSubComplex)
        End Sub

        Public Sub saveSubLocation(ByVal APR As APRDataStructure_TOTAL, ByVal id As Integer)
            SaveDeel(id, "SubLocation", APR.lsAPRDataSubLocation)
        End Sub

        Public Sub SaveSourcesMatrix(ByVal APR As APRDataStructure_TOTAL, ByVal id As Integer)
            SaveDeel(id, "SourcesMatrix", APR.SourcesMatrix)
        End Sub

        Private Sub SaveDeel(ByVal id As Integer, ByVal lsDeel As String, ByVal loData As Object)
            Uitvoeren("INSERT INTO ProjectDelen (VersieID, Deel, Data) VALUES (@p0, @p1, @p2)", id, lsDeel, JsonConvert.SerializeObject(loData))
        End Sub

        ''' <summary>
        ''' The last saved version of the project, put together from its parts in the order of saving.
        ''' A project with no stored version answers in the form that a save stores, empty: its code,
        ''' texts and lists empty but for its one inventory, and the building type's seven places.
        ''' </summary>
        Public Function GetLastVersionProject(ByVal ProjectCode As String) As APRDataStructure_TOTAL
            Dim loAPR As APRDataStructure_TOTAL = CType(Leeg(GetType(APRDataStructure_TOTAL)), APRDataStructure_TOTAL)
            loAPR.lsProject.ProjectCode = ProjectCode
            loAPR.lstAPRDataInventory.Add(CType(Leeg(GetType(APRDataStructure_Inventory)), APRDataStructure_Inventory))
            loAPR.lsAPRDataLocationUsage.BuildingType = Space(7)
            For Each loDeel As DataRow In Tabel("SELECT Deel, Data FROM ProjectDelen WHERE VersieID=(SELECT MAX(ID) FROM ProjectVersies WHERE ProjectCode=@p0) ORDER BY ID", ProjectCode).Rows
                Dim lsData As String = loDeel("Data").ToString
                Select Case loDeel("Deel").ToString
                    Case "TOTAL" : loAPR = JsonConvert.DeserializeObject(Of APRDataStructure_TOTAL)(lsData)
                    Case "Complex" : loAPR.lsAPRDataComplex = JsonConvert.DeserializeObject(Of APRDataStructure_Complex)(lsData)
                    Case "SubComplex" : loAPR.lsAPRDataSubComplex = JsonConvert.DeserializeObject(Of APRDataStructure_SubComplex())(lsData)
                    Case "SubLocation" : loAPR.lsAPRDataSubLocation = JsonConvert.DeserializeObject(Of APRDataStructure_SubLocation())(lsData)
                    Case "SourcesMatrix" : loAPR.SourcesMatrix = JsonConvert.DeserializeObject(Of APRDataStructure_Source())(lsData)
                End Select
            Next
            Return loAPR
        End Function

        Private Shared Function Leeg(ByVal loType As Type) As Object
            If loType Is GetType(String) Then Return ""
            If loType.IsArray Then Return Array.CreateInstance(loType.GetElementType, 0)
            If loType.IsGenericType AndAlso loType.GetGenericTypeDefinition Is GetType(List(Of)) Then Return Activator.CreateInstance(loType)
            If Not loType.IsValueType Then Return Nothing
            ' As ValueType, not Object: VB would hand SetValue a copy of the boxed structure.
            Dim loWaarde As ValueType = CType(Activator.CreateInstance(loType), ValueType)
            For Each loVeld As FieldInfo In loType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
                loVeld.SetValue(loWaarde, Leeg(loVeld.FieldType))
            Next
            Return loWaarde
        End Function

        ''' <summary>
        ''' Makes the project folder and the stored files the same: a file that is newer here, or
        ''' not stored yet, is stored; one that is newer in the database, or missing here, is
        ''' written here.
        ''' </summary>
        Public Sub SyncFolder(ByVal ProjectCode As String, ByVal Folder As String, ByVal Rubriek As String)
            Voortgang(ProjectCode, Rubriek)
            Directory.CreateDirectory(Folder)
            Dim loOpgeslagen As DataTable = Tabel("SELECT Naam, Gewijzigd FROM ProjectBestanden WHERE ProjectCode=@p0", ProjectCode)
            For Each lsBestand As String In Directory.GetFiles(Folder)
                Dim lsNaam As String = Path.GetFileName(lsBestand)
                Dim loRijen() As DataRow = loOpgeslagen.Select("Naam='" & lsNaam.Replace("'", "''") & "'")
                Dim ldGewijzigd As Date = File.GetLastWriteTime(lsBestand)
                If loRijen.Length = 0 OrElse CDate(loRijen(0)("Gewijzigd")) < ldGewijzigd.AddSeconds(-1) Then
                    Dim laInhoud() As Byte
                    Try
                        laInhoud = File.ReadAllBytes(lsBestand)
                    Catch ex As IOException
                        ' Held by the program's own lock (LockAprFile, the open project file): stored by a later sync.
                        Continue For
                    End Try
                    Uitvoeren("DELETE FROM ProjectBestanden WHERE ProjectCode=@p0 AND Naam=@p1", ProjectCode, lsNaam)
                    Uitvoeren("INSERT INTO ProjectBestanden (ProjectCode, Naam, Gewijzigd, Inhoud) VALUES (@p0, @p1, @p2, @p3)", ProjectCode, lsNaam, ldGewijzigd, laInhoud)
                End If
            Next
            For Each loRij As DataRow In loOpgeslagen.Rows
                Dim lsBestand As String = Path.Combine(Folder, loRij("Naam").ToString)
                If Not File.Exists(lsBestand) OrElse File.GetLastWriteTime(lsBestand).AddSeconds(1) < CDate(loRij("Gewijzigd")) Then
                    HaalBestand(ProjectCode, loRij("Naam").ToString, lsBestand)
                End If
            Next
        End Sub

        Private Sub HaalBestand(ByVal ProjectCode As String, ByVal lsNaam As String, ByVal lsBestand As String)
            Dim loRijen As DataTable = Tabel("SELECT Inhoud, Gewijzigd FROM ProjectBestanden WHERE ProjectCode=@p0 AND Naam=@p1", ProjectCode, lsNaam)
            If loRijen.Rows.Count = 0 Then Exit Sub
            File.WriteAllBytes(lsBestand, CType(loRijen.Rows(0)("Inhoud"), Byte()))
            File.SetLastWriteTime(lsBestand, CDate(loRijen.Rows(0)("Gewijzigd")))
        End Sub

        ''' <summary>
        ''' Writes each stored photo of the project's images that the folder lacks.
        ''' </summary>
        Public Sub SyncProjectPhotos(ByVal ProjectCode As String, ByVal Folder As String, ByVal Rubriek As String, ByVal APR As APRDataStructure_TOTAL, ByVal Records10() As String, ByVal NrRecords10 As Integer)
            Voortgang(ProjectCode, Rubriek)
            Directory.CreateDirectory(Folder)
            For Each loFoto As AdditionalFilesInfo In If(APR.lsAPRDataPhotoInfo, New AdditionalFilesInfo() {})
                Dim lsNaam As String = Path.GetFileName(If(loFoto.Filename, ""))
                If lsNaam <> "" AndAlso Not File.Exists(Path.Combine(Folder, lsNaam)) Then HaalBestand(ProjectCode, lsNaam, Path.Combine(Folder, lsNaam))
            Next
        End Sub

        Public Function LoadKIS() As DataSet
            Dim loSet As New DataSet
            loSet.Tables.Add(Tabel("SELECT * FROM Klanten"))
            Return loSet
        End Function

        Public Structure APRDataStructure_TOTAL
            Public Invoice As APRDataStructure_Invoice
            Public lsAPRDataDeskresearch As APRDataStructure_Deskresearch
            Public lsAPRDataLAVS As APRDataStructure_LAVS
            Public lsAPRDataThirdparties As APRDataStructure_ThirdParties
            Public lsProject As APRDataStructure_Project
            Public lstAPRDataInventory As List(Of APRDataStructure_Inventory)
            Public lsAPRDataComplex As APRDataStructure_Complex
            Public lsAPRDataSubComplex() As APRDataStructure_SubComplex
            Public lsAPRDataLocation() As APRDataStructure_Location
            Public lsAPRDataLocationUsage As APRDataStructure_LocationUsage
            Public lsAPRDataSubLocation() As APRDataStructure_SubLocation
            Public SourcesMatrix() As APRDataStructure_Source
            Public SourceTemplates() As APRDataStructure_Source
            Public lsAnalyseProjecten() As IxdeRa.AnalyseResultaten.DefAnalyseprojecten
            Public lsAnalyseMonsters() As IxdeRa.AnalyseResultaten.DefAnalysemonsters
            Public lsAnalyseResultaten() As IxdeRa.AnalyseResultaten.DefAnalyseResultaten
            Public lsAPRDataDeskResearchSources() As APRDataStructure_DeskResearchSources
            Public lsAPRDataInterviews() As APRDataStructure_Interviews
            Public lsAPRDataAnswerExtraQuestions() As APRDataStructure_AnswerExtraQuestions
            Public lsMatrix() As APRDataStructure_Matrix
            Public lsAPRDataOwner As APRDataStructure_CompanyData
            Public lsAPRDataClient As APRDataStructure_CompanyData
            Public lsAPRDataOrder As APRDataStructure_OrderInformation
            Public lsAPRDataPrevInventarisations() As APRDataStructure_PreviousInventory
            Public lsAPRDataExclusions() As APRDataStructure_LimitationExclusion
            Public lsAPRDataLimitations() As APRDataStructure_LimitationExclusion
            Public lsAPRDataSuspectedMaterials() As APRDataStructure_LimitationExclusion
            Public lsAPRDataAnalysisOrders() As APRDataStructure_AnalysisOrders
            Public lsAPRDataPhotoInfo() As AdditionalFilesInfo
        End Structure
        Public Structure APRDataStructure_ImageInfo
            Public FileName As String
        End Structure
        Public Structure APRDataStructure_Invoice
            Public AddressedAdress As String
            Public AddressedContact1 As String
            Public AddressedContact2 As String
            Public AddressedContact3 As String
            Public AddressedName As String
            Public AddressedPostCodeCity As String
            Public AmmountExVat As String
            Public AmmountInclVat As String
            Public DebitorNumber As String
            Public Details() As APRDataStructure_InvoiceDetails
            Public DueDate As String
            Public InvoiceNumber As String
            Public Reference As String
            Public Vatpct As String
        End Structure
        Public Structure APRDataStructure_InvoiceDetails
            Public Ammount As String
            Public AmmountPerUnit As String
            Public Description As String
            Public Explanation As String
            Public Unit As String
            Public quantity As String
        End Structure
        Public Structure APRDataStructure_LocationUsage
            Public BuildingHistory As String
            Public BuildingType As String
            Public CadastralData As String
            Public Ceiling As String
            Public Cellar As String
            Public Complexcode As String
            Public DescriptionLocation As String
            Public FunctionLocation As String
            Public FutureUse As String
            Public LocationEmail As String
            Public LocationInUse As String
            Public LocationMunicipality As String
            Public LocationPhone As String
            Public PossiblyPresentAsbestosSources As String
            Public PreviousInventorySummary As String
            Public RecentRemediations As Boolean
            Public RecentRemediationsRemarks As String
            Public Surface As String
            Public SurfaceBuilt As String
            Public TechnicalRoom As String
            Public TypeOfObject As String
            Public YearOfConstruction As String
            Public numberOfFloors As String
        End Structure
        Public Structure APRDataStructure_Matrix
            Public Line As String
            Public Type As String
        End Structure
    End Class

    ''' <summary>
    ''' One row of the list of projects (table Projecten).
    ''' </summary>
    Public Class AsbestProjectenDBProjectList
        Public APRFile As String
        Public APRFileLocation As String
        Public Archief As String
        Public ArchiefFolder As String
        Public Complex As String
        Public Inspecteur As String
        Public InvPlan As String
        Public InvPlanCode As String
        Public LAVSZaaknummer As String
        Public Locatie As String
        Public Opdrachtgever As String
        Public Plaatsnaam As String
        Public Pre2017 As String
        Public ProjectCode As String
        Public Rapportagedatum As String
        Public Rapporteur As String
        Public Startdatum As String
        Public Status As String
        Public Type As String
    End Class
End Namespace

' Covers the project-folder operations against real files and SQLite databases in a fresh config
' folder. These operations are moving, archiving, dearchiving, deleting and backing up. The
' Project helper builds a project folder P1 and a project database whose Archief flag the test
' chooses. The Archief helper reads that flag back after the operation, so each test checks both
' the files on disk and the database row. The details test opens a dialog and reads its grid from
' an Application.Idle handler while the call is still blocked in the dialog.
Imports System.Windows.Forms
Imports RALVORIA.Asbestos
Imports R = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions

Public Class ProjectFolderTests
    ''' <summary>Project P1 with its file and a photo, and the project databases listing it.</summary>
    Private Shared Function Project(ByVal dir As String, ByVal archief As String) As String
        Dim map As String = dir & "P1" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(map)
        ' The .asb file starts with two lines, "1|P1|" and "80|slot|". The move test relies on
        ' this: it expects a "78|" line to become the second line while "80|slot|" stays last.
        File.WriteAllText(map & "P1.asb", "1|P1|" & vbCrLf & "80|slot|" & vbCrLf)
        File.WriteAllText(map & "foto.jpg", "jpg")
        ' The project databases, as SQL text that the OLE DB stand-in turns into a database.
        File.WriteAllText(dir & "AsbestProjecten.mdb", "CREATE TABLE Inventarisaties (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProjectCode VARCHAR(50), Archief VARCHAR(1), ArchiefFolder TEXT, AsbFileLocation TEXT);" & vbLf &
                          "INSERT INTO Inventarisaties (ProjectCode, Archief, AsbFileLocation) VALUES ('P1', '" & archief & "', 'oud');")
        ' The report table starts empty so the delete test can append its own row for P1 before
        ' deleting.
        File.WriteAllText(dir & "AsbestRapportageProjecten.mdb", "CREATE TABLE Rapportages (ID INTEGER PRIMARY KEY AUTOINCREMENT, ProjectCode VARCHAR(50), Archief VARCHAR(1), ArchiefFolder TEXT, APRFileLocation TEXT);")
        Return map
    End Function

    ''' <summary>
    ''' Returns the Archief column of P1 as text, so tests compare against "0" or "1" rather than
    ''' numbers.
    ''' </summary>
    Private Shared Function Archief(ByVal dir As String) As String
        Using db As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & dir & "AsbestProjecten.mdb")
            db.Open()
            Dim cmd = db.CreateCommand()
            cmd.CommandText = "SELECT Archief FROM Inventarisaties WHERE ProjectCode = 'P1'"
            Return cmd.ExecuteScalar().ToString
        End Using
    End Function

    <Fact>
    Public Sub FolderNamesTakeTheYearAndTheProjectCode()
        Dim asbest = AsbestosFixture.NewInstance(AsbestosFixture.NewConfigFolder())
        ' Both placeholders are replaced, whatever their case. With code "p7", "{Jaar}" becomes
        ' the current year and "{projectcode}" becomes p7. Only the prefix is asserted, so
        ' anything appended after the code is not checked.
        Dim map As String = asbest.ReplaceSpecialCodesInFolderNames("/data/{Jaar}/{projectcode}", "p7")
        Assert.StartsWith("/data/" & Now.Year.ToString & "/p7", map)
    End Sub

    <Fact>
    Public Sub MovedProjectKeepsItsFilesAndRecordsItsNewPlace()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        ' The project starts marked as archived ("1"), so the final assertion shows that moving
        ' resets the flag to "0".
        Dim map As String = Project(dir, "1")
        Dim doel As String = dir & "naar" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(doel)
        Dim res = asbest.MoveProjectFolder(map, dir, doel, "P1", Nothing, False)
        Assert.Equal(R.ResultCode_General.OK, res.Code)
        ' Single requires the move to have created exactly one folder under the target; zero or
        ' several folders fail the test here.
        Dim nieuw As String = Directory.GetDirectories(doel).Single & Path.DirectorySeparatorChar
        Assert.True(File.Exists(nieuw & "foto.jpg"))
        Dim regels = File.ReadAllText(nieuw & "P1.asb").Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' After the move, the second header line starts with "78|", and the original "80|slot|"
        ' line is still the last one.
        Assert.StartsWith("78|", regels(1))
        Assert.Equal("80|slot|", regels.Last)
        Assert.False(Directory.Exists(map))
        Assert.Equal("0", Archief(dir))
    End Sub

    <Fact>
    Public Sub MoveToAMissingFolderIsRefused()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        ' The target folder does not exist, so the call is refused with GeneralLocationNotFound;
        ' no project folder or database is needed for this.
        Assert.Equal(R.ResultCode_General.GeneralLocationNotFound, asbest.MoveProjectFolder(dir, dir, dir & "bestaatniet", "P1", Nothing, False).Code)
    End Sub

    <Fact>
    Public Sub ArchivedProjectGoesToTheConfiguredPlaceAndIsMarked()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        ' The archive and dearchive tests set RALVORIAAlgemeen before calling ArchiveProject; the
        ' move and delete tests do not.
        asbest.RALVORIAAlgemeen = New MelleRia.Algemeen
        Dim map As String = Project(dir, "0")
        File.WriteAllText(dir & "ConfigOpslaglocaties.ini", "[ArchiveType1]" & vbCrLf & "AlternativeLocation=" & dir & "archief/{jaar}/" & vbCrLf)
        ' In "ARCHIVE" mode the files leave the project folder for the configured location, and
        ' the Archief flag goes from "0" to "1".
        Dim res = asbest.ArchiveProject(map, dir, dir, "P1", dir & "ConfigOpslaglocaties.ini", False, "ARCHIVE", "")
        Assert.Equal(R.ResultCode_General.OK, res.Code)
        Assert.True(Directory.EnumerateFiles(dir & "archief", "foto.jpg", SearchOption.AllDirectories).Any)
        Assert.False(File.Exists(map & "foto.jpg"))
        Assert.Equal("1", Archief(dir))
    End Sub

    <Fact>
    Public Sub DearchivedProjectComesBackFromTheArchiveAndIsUnmarked()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        asbest.RALVORIAAlgemeen = New MelleRia.Algemeen
        Dim oud As String = Project(dir, "1")
        Dim terug As String = dir & "werk" & Path.DirectorySeparatorChar & "P1" & Path.DirectorySeparatorChar
        ' In "DEARCHIVE" mode the first argument is the destination and the last is the archived
        ' folder. leeg.ini is never written, so dearchiving works without a configured archive
        ' location.
        Dim res = asbest.ArchiveProject(terug, dir, dir, "P1", dir & "leeg.ini", False, "DEARCHIVE", oud)
        Assert.Equal(R.ResultCode_General.OK, res.Code)
        Assert.True(File.Exists(terug & "foto.jpg"))
        Assert.False(Directory.Exists(oud))
        ' The header says where the project lives now, where it came from, and that it is not archived.
        Assert.Equal("78|" & terug & "|" & oud & "|0|", File.ReadAllLines(terug & "P1.asb")(1))
        Assert.Equal("0", Archief(dir))
    End Sub

    <Fact>
    Public Sub DeletedProjectKeepsItsFilesAsBackupsAndLeavesTheDatabases()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim map As String = Project(dir, "1")
        File.WriteAllText(map & "P1.apr", "apr")
        File.AppendAllText(dir & "AsbestRapportageProjecten.mdb", vbLf & "INSERT INTO Rapportages (ProjectCode) VALUES ('P1');")
        Dim archief As String = dir & "archief" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(archief)
        File.WriteAllText(archief & "P1.asb", "nieuw")
        File.WriteAllText(archief & "P1.backasb_DEL", "ouder")
        ' The archive folder already holds a P1.asb and an older P1.backasb_DEL. This lets the
        ' test check which copy wins.
        Dim res = asbest.ArchiveDeleteProject(map, dir, "P1", "", False, archief)
        Assert.Equal(R.ResultCode_General.OK, res.Code)
        ' Deleted files stay in the project folder under the name ".back<extension>_DEL", keeping
        ' their content: P1.apr becomes P1.backapr_DEL holding "apr".
        Assert.Equal("apr", File.ReadAllText(map & "P1.backapr_DEL"))
        Assert.True(File.Exists(map & "P1.backasb_DEL"))
        Assert.False(File.Exists(map & "P1.asb"))
        ' In the archive folder, P1.asb replaces the older backup: P1.backasb_DEL now holds
        ' "nieuw" instead of "ouder".
        Assert.Equal("nieuw", File.ReadAllText(archief & "P1.backasb_DEL"))
        ' Each entry is "database file|table". Both tables must be empty afterwards: the P1 row is
        ' removed from the inventory table and from the report table.
        For Each db In {"AsbestProjecten.mdb|Inventarisaties", "AsbestRapportageProjecten.mdb|Rapportages"}
            Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & dir & db.Split("|"c)(0))
                con.Open()
                Dim cmd = con.CreateCommand()
                cmd.CommandText = "SELECT COUNT(*) FROM " & db.Split("|"c)(1)
                ' SQLite returns COUNT(*) as a 64-bit integer, hence the Long literal.
                Assert.Equal(0L, cmd.ExecuteScalar())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ArchivingWithoutAConfiguredPlaceIsRefused()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        asbest.RALVORIAAlgemeen = New MelleRia.Algemeen
        ' leeg.ini is never created, so there is no AlternativeLocation for ArchiveType1 and
        ' archiving is refused with GeneralLocationNotFound.
        Assert.Equal(R.ResultCode_General.GeneralLocationNotFound, asbest.ArchiveProject(Project(dir, "0"), dir, dir, "P1", dir & "leeg.ini", False, "ARCHIVE", "").Code)
    End Sub

    <Fact>
    Public Sub DatabaseBackupsRollOver()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        File.WriteAllText(dir & "AsbestProjecten.mdb", "eerste")
        asbest.BackupDatabasesAsbest(dir, "AsbestProjecten.mdb")
        File.WriteAllText(dir & "AsbestProjecten.mdb", "tweede")
        asbest.BackupDatabasesAsbest(dir, "AsbestProjecten")
        ' The backups roll over. After two calls, _1 holds the newest copy ("tweede") and _2 holds
        ' the one before it ("eerste").
        Dim backup As String = Path.Combine(dir, "Backup", "AsbestProjecten.backmdb_")
        Assert.Equal("tweede", File.ReadAllText(backup & "1"))
        Assert.Equal("eerste", File.ReadAllText(backup & "2"))
    End Sub

    <Fact>
    Public Sub ProjectDetailsShowTheConfiguredFieldsUnderTheirLabels()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        File.WriteAllText(dir & "Details.ini", "[Setting_1]" & vbCrLf & "DatabaseField=Intern" & vbCrLf & "Show=0" & vbCrLf & "[Setting_2]" & vbCrLf & "DatabaseField=Projectcode" & vbCrLf & "Label=Code" & vbCrLf)
        Dim rijen As New List(Of String)
        ' The lambda copies each grid row as "label=value". It is hooked to Application.Idle so it
        ' can run while ToonProjectDetails has its dialog open, and it is removed in Finally so
        ' later tests don't inherit it.
        Dim sluit = OnDialog(Of ProjectDetails)(Sub(f)
                                                    For Each rij As DataGridViewRow In CType(f.Controls.Find("dgvRisicobeoordeling", True)(0), DataGridView).Rows
                                                        rijen.Add(rij.Cells(0).Value & "=" & rij.Cells(1).Value)
                                                    Next
                                                End Sub)
        AddHandler Application.Idle, sluit
        Try
            ' The field arrays leave slot 0 empty, and the count 3 covers slots 1 to 3.
            asbest.ToonProjectDetails(dir & "Details.ini", 3, {"", "Projectcode", "Intern", "Adres"}, {"", "P1", "geheim", "Kerkstraat 1"})
        Finally
            RemoveHandler Application.Idle, sluit
        End Try
        Assert.Equal({"Code=P1", "Adres=Kerkstraat 1"}, rijen.ToArray)
        Assert.Contains("DatabaseField=Adres", File.ReadAllText(dir & "Details.ini"))
    End Sub
End Class

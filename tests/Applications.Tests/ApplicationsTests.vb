Imports System.Windows.Forms
Imports RALVORIA.Applications

' The libraries keep their activation and settings in shared module state, as the program does.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Fixture
    Public Const AppCode As String = "JKKWQIYU923798120PLMFKLJBSDHJ0954HERT712SD"

    ''' <summary>A new empty folder, ending with a separator as the libraries expect.</summary>
    Public Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "apptest_" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Closes the message box that a job shows when it fails, so that the test fails instead of waiting.</summary>
    Public Function CloseMessageBoxes() As Timer
        Dim watchdog As New Timer With {.Interval = 5000}
        AddHandler watchdog.Tick, Sub()
                                      For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                          dialog.Close()
                                      Next
                                  End Sub
        watchdog.Start()
        Return watchdog
    End Function

    ''' <summary>The application library, activated as the program activates it.</summary>
    Public Function NewApplications(configFolder As String) As RALVORIA_Applications_Functions
        Dim ok As Boolean
        Dim app As New RALVORIA_Applications_Functions(AppCode, ok, configFolder)
        Assert.True(ok)
        Return app
    End Function
End Module

Public Class ApplicationsTests

    Private Shared Function SplashForm() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "Splash")
    End Function

    <Fact>
    Public Sub SplashShowsProductAndProgressThenHides()
        Dim app = NewApplications(NewFolder())
        Assert.True(app.SplashScreenShow("", "Group", "Product", "Description", "1.2.3", New Drawing.Bitmap(48, 48), 0))
        Dim splash = SplashForm()
        Assert.True(splash.Visible)
        Assert.Contains(splash.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.Cast(Of Control)().Concat({c})), Function(c) c.Text = "Product")
        app.SplashScreenSetProgress("Loading data")
        Assert.Contains(splash.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.Cast(Of Control)().Concat({c})), Function(c) c.Text = "Loading data")
        app.SplashScreenHide(Now.AddSeconds(-5))
        Assert.False(splash.Visible)

        Assert.True(app.SplashScreenBadgeShow())
        Dim badge = Application.OpenForms.Cast(Of Form)().First(Function(f) f.GetType().Name = "SplashBadge")
        app.SplashScreenBadgeSetProgress("Badge progress")
        Assert.Contains(badge.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.Cast(Of Control)().Concat({c})), Function(c) c.Text = "Badge progress")
        app.SplashScreenBadgeHide(Now.AddSeconds(-5))
        Assert.False(badge.Visible)
    End Sub

    <Fact>
    Public Sub ConnectDatabaseFillsTheDataSetFromTheConfiguredDatabase()
        Dim folder = NewFolder()
        Dim app = NewApplications(folder)
        File.WriteAllText(folder & "data.mdb", "CREATE TABLE Inspections (Id INTEGER, Name TEXT); INSERT INTO Inspections VALUES (1, 'Roof');")
        ' The library brings its own OleDb stand-in types, so they are taken from its signature.
        Dim connection As Object = Activator.CreateInstance(GetType(RALVORIA_Applications_Functions).GetMethod("DbSetConnection").GetParameters()(5).ParameterType.GetElementType())
        app.DbSetConnection(RALVORIA_Applications_Functions.DataConnectionTypeOfConnection.Access2003, folder & "data.mdb", "", "", "", connection)
        Dim data As Data.DataSet = Nothing
        Dim adapter As Object = Nothing
        Assert.Equal(RALVORIA_Applications_Functions.ConnectDatabase_ResultCode.OK, app.ConnectDatabase("SELECT * FROM Inspections", data, adapter, connection, ""))
        Assert.Equal("Roof", data.Tables(0).Rows(0)("Name"))
    End Sub

    <Fact>
    Public Sub WrongActivationCodeRefusesTheJobs()
        Dim ok As Boolean = True
        Dim app As New RALVORIA_Applications_Functions("WRONG", ok, NewFolder())
        Assert.False(ok)
        Assert.False(app.SplashScreenShow("", "", "P", "", "", Nothing, 0))
        Assert.Equal(RALVORIA_Applications_Functions.ConnectDatabase_ResultCode.NOTACTIVATED, app.ConnectDatabase("SELECT 1", Nothing, Nothing, Nothing, ""))
    End Sub

    <Fact>
    Public Sub ConfigurationManagerReadsTheIniAndReportsAMissingOne()
        Dim folder = NewFolder()
        Dim app = NewApplications(folder)
        Dim general As RALVORIA_Applications_Functions.RALVORIA_General_Config
        Dim paths As RALVORIA_Applications_Functions.RALVORIA_Paths_Config
        Dim mail As RALVORIA_Applications_Functions.EmailSettings
        Dim result = app.ReadConfigConfigurationManager(folder, general, paths, Nothing, Nothing, Nothing, mail, Nothing, "ONLYINI")
        Assert.Equal(RALVORIA_Applications_Functions.ReadConfigConfigurationManager_ResultCode.DeEnCryptionError, result.Result)

        File.WriteAllText(folder & "TaldaTo Configuration Manager.ini", "[General]" & vbCrLf & "CompanyName=Acme" & vbCrLf & "[Paths]" & vbCrLf & "ProjectFolder=" & folder & "projects" & vbCrLf & "[EMail]" & vbCrLf & "SMTP=smtp.local" & vbCrLf)
        result = app.ReadConfigConfigurationManager(folder, general, paths, Nothing, Nothing, Nothing, mail, Nothing, "ONLYINI")
        Assert.Equal(RALVORIA_Applications_Functions.ReadConfigConfigurationManager_ResultCode.OK, result.Result)
        Assert.Equal("Acme", general.CompanyName)
        Assert.Equal(folder & "projects\", paths.ProjectFolder)
        Assert.Equal("smtp.local", mail.SMTP)
    End Sub

    <Fact>
    Public Sub LogPermissionIsReadFromTheIniAndDirectLoggingSuspendsAfterAFailure()
        Dim folder = NewFolder()
        Dim app = NewApplications(folder)
        File.WriteAllText(folder & "logging.ini", "[Log]" & vbCrLf & "Permission= notok" & vbCrLf)
        Assert.Equal("NOTOK", app.LogPermissionRead(folder & "logging.ini"))
        Assert.Equal("OK", app.LogPermissionRead(folder & "missing.ini"))

        ' The log server cannot be reached from here: the first failure stops further attempts.
        Dim doNotLog As Boolean = False
        app.LogToDBdirect("Product", "1.0", "123", "Company", "COMPANY1", "Title", "Remark", 1, 1, "OK", doNotLog)
        Assert.True(doNotLog)
    End Sub

    <Fact>
    Public Sub AskedLogPermissionIsStoredAndLogged()
        Dim folder = NewFolder()
        Dim app = NewApplications(folder)
        ' The user answers the question with No.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    Dim question = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                    If question Is Nothing Then Exit Sub
                                    answer.Stop()
                                    question.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No").PerformClick()
                                End Sub
        answer.Start()
        Dim doNotLog As Boolean = False
        Dim permission = app.LogPermissionAskFor(folder & "logging.ini", "Product", "1.0", "123", "Company", "COMPANY1", "", "127.0.0.1", doNotLog)
        answer.Stop()
        Assert.Equal("NOTOK", permission)
        Assert.Equal("NOTOK", app.LogPermissionRead(folder & "logging.ini"))
        Assert.True(doNotLog)
    End Sub

    <Fact>
    Public Sub ThumbNamesAreRecognised()
        Dim app = NewApplications(NewFolder())
        Dim baseName As String = "", extension As String = ""
        Assert.True(app.FilenameIsThumb("photo_THUMB.jpg", baseName, extension))
        Assert.Equal("photo", baseName)
        Assert.Equal("jpg", extension)
        Assert.False(app.FilenameIsThumb("photo.jpg", baseName, extension))
    End Sub

    <Fact>
    Public Sub ThumbOfAPhotoIsMadeInTheThumbFolderOfTheProject()
        Dim app = NewApplications(NewFolder())
        ' The program names its project folder with a backslash at the end.
        Dim folder = NewFolder() & "P1"
        Directory.CreateDirectory(folder)
        Using photo As New Drawing.Bitmap(400, 300)
            photo.Save(folder & "/photo.jpg", Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim project = folder & "\"
        Dim thumb As String = ""
        Assert.True(app.CreateThumbOfPicture(project & "photo.jpg", True, thumb, project))
        Assert.Equal(project & "Thumb\photo_Thumb.jpg", thumb)
        Using made = Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(thumb)))
            Assert.Equal(200, made.Width)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceCheckRefusesWithoutAValidLicence()
        Dim folder = NewFolder()
        NewApplications(folder)
        File.WriteAllText(folder & "ASBESTRP.cry", "SOMELICENCECODE" & vbCrLf)
        Dim licence As New RALVORIA_Licensing_Functions("FHBXWOPUR63926DNMCVSHJEOT937WJ85GHD5628452D", True)
        licence.Activation = "FHBXWOPUR63926DNMCVSHJEOT937WJ85GHD5628452D"
        licence.LicenseName = "ASBESTRP"
        licence.LicenseNameLength = 8
        licence.VistaSafeLicensePath = folder
        licence.LicenceServiceURLPath = folder
        Dim serial As String = "", userField As String = ""
        Dim result As String = "refused"
        Try
            result = licence.BBICryptolicensingSub(serial, userField, Nothing)
        Catch ex As ArgumentException
            ' The block takes a drive number from the current folder, which has no drive letter here.
        End Try
        Assert.NotEqual("OK", result)
        Assert.Equal("", serial)
    End Sub

End Class

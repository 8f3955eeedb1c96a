Imports System.Reflection
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's state behind its checks, as Sub Main would past them (the libraries refuse
''' the program's activation codes): a copy of the shipped configuration folder, the texts, the
''' settings and the libraries.
''' </summary>
Public Module Helpers
    Private mbStarted As Boolean
    Public DirConfig As String
    Public Repo As String

    Public Sub Start()
        If mbStarted Then Exit Sub
        mbStarted = True
        Dim lsRepo As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        While Not Directory.Exists(Path.Combine(lsRepo, "013_SolneDor"))
            lsRepo = Path.GetDirectoryName(lsRepo.TrimEnd("/"c))
        End While
        Repo = lsRepo & "/"
        DirConfig = Path.Combine(Path.GetTempPath(), "solnedor-forms-" & Guid.NewGuid().ToString("N")) & "/"
        CopyDir(Path.Combine(lsRepo, "013_SolneDor/config"), DirConfig)
        For Each lsIni In {"Asbestrp.ini", "Centraal/KISCFG.INI"}
            File.WriteAllText(DirConfig & lsIni, File.ReadAllText(DirConfig & lsIni).Replace("./013_SolneDor/config/", DirConfig))
        Next
        gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("GENERAL_FUNCTIONS_KEY_PLACEHOLDER", False)
        gsDirConfig = DirConfig
        gsDirProgram = ProperPath(Path.GetDirectoryName(GetType(Configuratie).Assembly.Location))
        StelDefaultsIn()
        gsDirConfigCentraal = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "ConfigCentraal", ""))
        gsTranslationTable = "TaldaTo_Asbest_Rapportage_translation.dat"
        Dim liErr As Integer
        LAADTEKST(liErr)
        LoadInstanceApplicationDLL(gsDirConfigCentraal)
        ReadIni("START")
        ReadLijsten()
        LoadInstanceAsbestosDLL(gsDirConfigCentraal)
        gsRALVORIAAsbestos.ReadInvestigationPlans(giNrInvestigationPlans, gsInvestigationPlan)
        IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & "ShowHideRapportage.ini")
        gsRALVORIAAlgemeen.ShowHideRapportageIni = IniFileShowHideRapportage
        gsRALVORIAAlgemeen.DirConfigCentraal = gsDirConfigCentraal
        gsRALVORIAAlgemeen.ReadIniAlgemeen()
        gsRALVORIAAlgemeen.ReadIniOpslaglocaties()
        CheckKis()
        dbSetConnection(gsDirDatabase & "AsbestRapportageProjecten.mdb")
    End Sub

    Private Sub CopyDir(lsFrom As String, lsTo As String)
        Directory.CreateDirectory(lsTo)
        For Each lsFile In Directory.GetFiles(lsFrom)
            File.Copy(lsFile, Path.Combine(lsTo, Path.GetFileName(lsFile)))
        Next
        For Each lsDir In Directory.GetDirectories(lsFrom)
            CopyDir(lsDir, Path.Combine(lsTo, Path.GetFileName(lsDir)))
        Next
    End Sub

    ''' <summary>Raises a private event handler of a form as a click would.</summary>
    Public Sub Klik(loForm As Object, lsHandler As String)
        loForm.GetType().GetMethod(lsHandler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(loForm, New Object() {loForm, EventArgs.Empty})
    End Sub

    ''' <summary>One value of a database file that the stand-in has opened (SQLite).</summary>
    Public Function Waarde(lsDatabase As String, lsSql As String) As Object
        Using loConnection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & lsDatabase)
            loConnection.Open()
            Using loCommand = loConnection.CreateCommand()
                loCommand.CommandText = lsSql
                Return loCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    Private moAnswer As Timer

    ''' <summary>
    ''' Answers each message box (or other modal dialog named lsDialog) that opens from now on with
    ''' the given result, as a user would, until Answer(DialogResult.None) is called.
    ''' </summary>
    Public Sub Answer(lResult As DialogResult, Optional lsDialog As String = "MessageBoxForm", Optional lFill As Action(Of Form) = Nothing)
        If moAnswer IsNot Nothing Then moAnswer.Stop()
        moAnswer = Nothing
        If lResult = DialogResult.None Then Exit Sub
        moAnswer = New Timer With {.Interval = 50}
        AddHandler moAnswer.Tick, Sub()
                                      For Each loForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                          If loForm.GetType().Name = lsDialog AndAlso loForm.Visible AndAlso loForm.Modal Then
                                              If lFill IsNot Nothing Then lFill(loForm)
                                              loForm.DialogResult = lResult
                                              Exit For
                                          End If
                                      Next
                                  End Sub
        moAnswer.Start()
    End Sub
End Module

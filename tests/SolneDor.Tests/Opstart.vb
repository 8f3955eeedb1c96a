''' <summary>
''' The program's start behind its checks: the steps Sub Main takes, on a copy of the shipped
''' configuration folder, going on where the libraries refuse the program's activation codes (Main
''' stops there) and past BBI and BBICryptolicensing, up to the main menu.
''' </summary>
Public Module Opstart
    Private mbGestart As Boolean
    Public DirConfig As String
    Public Repo As String

    Public Sub Start()
        If mbGestart Then Exit Sub
        mbGestart = True
        ' As Sub Main does, with no WinForms synchronization context.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Dim lsRepo As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(lsRepo, "013_SolneDor"))
            lsRepo = Path.GetDirectoryName(lsRepo.TrimEnd("/"c))
        End While
        Repo = lsRepo & "/"
        DirConfig = Path.Combine(Path.GetTempPath(), "solnedor-" & Guid.NewGuid().ToString("N")) & "/"
        KopieerMap(Path.Combine(lsRepo, "013_SolneDor/config"), DirConfig)
        File.WriteAllText(DirConfig & "Asbestrp.ini", File.ReadAllText(DirConfig & "Asbestrp.ini").Replace("./013_SolneDor/config/", DirConfig))
        gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("GENERAL_FUNCTIONS_KEY_PLACEHOLDER", False)
        gsDirConfig = DirConfig
        gsDirProgram = ProperPath(Path.GetDirectoryName(GetType(Hoofdmenu).Assembly.Location))
        gbModusCloud = False
        StelDefaultsIn()
        gsDirConfigCentraal = ProperPath(IniFileAsbestIni.GetAppSetting("Directories", "ConfigCentraal", ""))
        goNodeFormAction = New Dictionary(Of String, String)
        gsTranslationTable = "TaldaTo_Asbest_Rapportage_translation.dat"
        Dim liFout As Integer
        LAADTEKST(liFout)
        LoadInstanceApplicationDLL(gsDirConfigCentraal)
        gsLogPermission = gsRALVORIAApplications.LogPermissionRead(gsDirConfigCentraal & "ConfigAlgemeen.ini")
        ReadIni("START")
        ReadLijsten()
        LoadInstanceAsbestosDLL(gsDirConfigCentraal)
        Assert.True(gsRALVORIAAsbestos.ReadInvestigationPlans(giNrInvestigationPlans, gsInvestigationPlan))
        IniFileShowHideRapportage = New RALVORIA.General.iniFile(gsDirConfigCentraal & "ShowHideRapportage.ini")
        gsRALVORIAAlgemeen.ShowHideRapportageIni = IniFileShowHideRapportage
        gsRALVORIAAlgemeen.DirConfigCentraal = gsDirConfigCentraal
        gsRALVORIAAlgemeen.ReadIniAlgemeen()
        Assert.True(ControleerMappen("START"))
        CheckKis()
        Database.dbSetConnection(gsDirDatabase & "AsbestRapportageProjecten.mdb")
        frmHoofdmenu.Show()
        Application.DoEvents()
    End Sub

    Private Sub KopieerMap(lsVan As String, lsNaar As String)
        Directory.CreateDirectory(lsNaar)
        For Each lsBestand In Directory.GetFiles(lsVan)
            File.Copy(lsBestand, Path.Combine(lsNaar, Path.GetFileName(lsBestand)))
        Next
        For Each lsMap In Directory.GetDirectories(lsVan)
            KopieerMap(lsMap, Path.Combine(lsNaar, Path.GetFileName(lsMap)))
        Next
    End Sub
End Module

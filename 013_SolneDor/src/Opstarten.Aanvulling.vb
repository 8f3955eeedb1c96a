Imports System.IO

Partial Module Opstarten

    Public ReageerUnload As Boolean
    Public gsEnriaFlag As String = "0"
    Public gsBron As String = "Bron"
    Public gsWizardAnswerSub As String = ""

    'Klant InformatieSysteem (KIS), gezet door CheckKis
    Public KISMODE As Integer = -1
    Public gsKISDatabase As String = ""
    Public gsKISTabelnaam As String = ""
    Public gsKISVeldenTonen As String = ""
    Public gsKISVeldenNamen As String = ""
    Public gsKISVeldenBreedte As String = ""
    Public gsQuery As String = ""
    Public gsKisResult As String = ""
    Public LASTKLANTNUMMER As String = ""

    Public Structure RememberSetting
        Public Looper1 As Integer
        Public Looper2 As Integer
        Public Value1 As String
    End Structure

    Public Structure MonsterInfo
        Public Monstercode As String
        Public TypeOnderzoek As String
        Public LabKenmerk As String
        Public BronID As String
        Public Toelichting As String
        Public Chrysotiel As String
        Public Amosiet As String
        Public Crocidoliet As String
        Public Actinoliet As String
        Public Tremoliet As String
        Public Anthophylliet As String
    End Structure

    ''' <summary>
    ''' Reads the customer database settings from the [KIS] section of KISCFG.INI (central
    ''' configuration first, as the report generator reads it). KISMODE stays -1 (the KIS buttons
    ''' disabled) when the database is not there and the customers are not kept in the cloud.
    ''' </summary>
    Public Sub CheckKis()
        Dim loIni As New iniFile(If(File.Exists(gsDirConfigCentraal & "KISCFG.INI"), gsDirConfigCentraal, gsDirConfig) & "KISCFG.INI")
        gsKISDatabase = loIni.GetAppSetting("KIS", "Database", gsDirDatabase & "kis.mdb")
        gsKISTabelnaam = loIni.GetAppSetting("KIS", "Tabelnaam", "Relaties")
        gsKISVeldenTonen = loIni.GetAppSetting("KIS", "VeldenTonen", "")
        gsKISVeldenNamen = loIni.GetAppSetting("KIS", "VeldenNamen", "")
        gsKISVeldenBreedte = loIni.GetAppSetting("KIS", "VeldenBreedte", "")
        KISMODE = If(gbKISFromCloud OrElse File.Exists(gsKISDatabase), 0, -1)
    End Sub

    ''' <summary>
    ''' The library loaders: each creates the library's class and sets its global. They return False
    ''' when the library refuses its activation code or cannot be created.
    ''' </summary>
    Public Function LoadInstanceApplicationDLL(ByVal DirConfigCentral As String) As Boolean
        Dim lbResult As Boolean
        Try
            gsRALVORIAApplications = New RALVORIA.Applications.RALVORIA_Applications_Functions("APPLICATIONS_DLL_ACTIVATION_CODE", lbResult, DirConfigCentral)
            Return lbResult
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function LoadInstanceMilestonesDLL(ByVal DirConfigCentral As String) As Boolean
        Dim lbResult As Boolean
        Try
            gsRALVORIAMilestones = New RALVORIA.Applications.RALVORIA_Milestones_Functions("MILESTONES_DLL_ACTIVATION_CODE", lbResult, DirConfigCentral)
            Return lbResult
        Catch ex As Exception
            gsRALVORIAMilestones = Nothing
            Return False
        End Try
    End Function

    Public Function LoadInstanceSmartDLL(ByVal DirConfigCentral As String) As Boolean
        Dim lbResult As Boolean
        Try
            gsRALVORIASmartKoppeling = New RALVORIA.Smart.RALVORIA_Smart_Functions("SMART_DLL_ACTIVATION_CODE", lbResult, DirConfigCentral)
            Return lbResult
        Catch ex As Exception
            gsRALVORIASmartKoppeling = Nothing
            Return False
        End Try
    End Function

    Public Function LoadInstanceQRDownloadDLL(ByVal DirConfigCentral As String) As Boolean
        Dim lbResult As Boolean
        Try
            gsGCSQRDownload = New RALVORIA.Applications.RALVORIA_QRDownload_Functions("QRDOWNLOAD_DLL_ACTIVATION_CODE", lbResult, DirConfigCentral)
            Return lbResult
        Catch ex As Exception
            gsGCSQRDownload = Nothing
            Return False
        End Try
    End Function

    Public Function LoadInstancePoscodeNLFunctions() As Boolean
        Dim lbResult As Boolean
        Try
            gsRALVORIAPostcodeNLFunctions = New RALVORIA.General.RALVORIA_PostcodeNL_Functions("POSTCODENL_DLL_ACTIVATION_CODE", lbResult)
            Return lbResult
        Catch ex As Exception
            gsRALVORIAPostcodeNLFunctions = Nothing
            Return False
        End Try
    End Function
End Module

Module General_2017
    Public gsInvestigationPlan() As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.InvestigationPlan
    Public giNrInvestigationPlans As Integer

    Public Function LoadInstanceAsbestosDLL(ByVal DirConfigCentral As String) As Boolean
        Dim lbResult As Boolean
        Try
            gsRALVORIAAsbestos = New RALVORIA.Asbestos.RALVORIA_Asbestos_Functions("ASBESTOS_DLL_ACTIVATION_CODE", lbResult, DirConfigCentral, gsDirConfig, gsNameLogFile, gbMakeDataDump)
            Return lbResult
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module

Partial Module Opstarten

    ''' <summary>
    ''' The splitter of the long-text editor keeps its place between uses ([InvoerGroot] in
    ''' Asbestrp.ini).
    ''' </summary>
    Public Sub SetSplitterInvoerGroot(ByVal frm As InvoerGroot)
        Dim liAfstand As Integer = CInt(Val(IniFileAsbestIni.GetAppSetting("InvoerGroot", "Splitter", "0")))
        If liAfstand > 0 Then frm.SplitContainer1.SplitterDistance = liAfstand
    End Sub

    Public Sub SaveSplitterInvoerGroot(ByVal frm As InvoerGroot)
        IniFileAsbestIni.WriteString("InvoerGroot", "Splitter", frm.SplitContainer1.SplitterDistance.ToString)
    End Sub

    ''' <summary>
    ''' The start of a helper program (asbestrpnet.exe) with its argument. Under Mono the program's
    ''' "\" paths reach it intact: the program's path takes "/", and the argument is quoted and
    ''' escaped, since Mono splits a command line as a shell does. On Windows both stay as given.
    ''' </summary>
    Public Function StartInfoHulpprogramma(ByVal lsProgramma As String, ByVal lsArgumenten As String) As ProcessStartInfo
        If Path.DirectorySeparatorChar = "\"c Then Return New ProcessStartInfo(lsProgramma, lsArgumenten)
        Return New ProcessStartInfo(lsProgramma.Replace("\", "/"), """" & System.Text.RegularExpressions.Regex.Replace(lsArgumenten, "[\\""$`]", "\$0") & """")
    End Function
End Module

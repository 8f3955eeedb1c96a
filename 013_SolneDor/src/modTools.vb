' Loads laboratory definitions from LaboratoriumLogin.ini into a list and tests whether any
' laboratory uses communication method "4". The user's own configuration folder is tried first and
' the central folder second. Sections Laboratorium1, Laboratorium2 and so on are read in order
' into DefinitionLaboratoria values until a section has no Naam.
Option Strict Off
Option Explicit On

Module modTools

    Public Function GetLabIni() As List(Of DefinitionLaboratoria)

        Dim result As New List(Of DefinitionLaboratoria)
        Dim defLab As DefinitionLaboratoria
        Dim Ini As iniFile
        Dim i As Integer
        Dim laboratorium, IniFilename, AlgemeenIni As String

        IniFilename = ""
        ' A user-level file wins. The central file is used only when no user file exists.
        If IO.File.Exists(gsDirConfig & "LaboratoriumLogin.ini") Then
            'gebruiker configuratie
            IniFilename = gsDirConfig & "LaboratoriumLogin.ini"
        End If
        If IniFilename = "" And IO.File.Exists(gsDirConfigCentraal & "LaboratoriumLogin.ini") Then
            'centrale configuratie
            IniFilename = gsDirConfigCentraal & "LaboratoriumLogin.ini"
        End If

        If IO.File.Exists(gsDirConfig & "LaboratoriumAlgemeen.ini") Then
            AlgemeenIni = gsDirConfig & "LaboratoriumAlgemeen.ini"
        End If
        If AlgemeenIni = "" And IO.File.Exists(gsDirConfigCentraal & "LaboratoriumAlgemeen.ini") Then
            AlgemeenIni = gsDirConfigCentraal & "LaboratoriumAlgemeen.ini"
        End If

        ' The chosen file name is written to the data dump only when dumping is turned on.
        If gbMakeDataDump Then ToDump("Configuratie laboratorium: " & IniFilename)
        Ini = New iniFile(IniFilename)
        i = 1
        laboratorium = Ini.GetString("Laboratorium" & i.ToString, "Naam", "")
        ' Numbering must have no gaps, because the first section without a Naam ends the list.
        ' With sections 1, 2 and 4 only the first two are loaded.
        Do While Not String.IsNullOrEmpty(laboratorium)
            ' A fresh value is created for each section, so no field carries over from the
            ' previous laboratory. Because the type is a structure, Add stores a copy.
            defLab = New DefinitionLaboratoria
            defLab.Naam = laboratorium
            defLab.NaamRapport = Ini.GetString("Laboratorium" & i.ToString, "NaamRapport", "")
            defLab.Adres = Ini.GetString("Laboratorium" & i.ToString, "Adres", "")
            defLab.Postcode = Ini.GetString("Laboratorium" & i.ToString, "Postcode", "")
            defLab.Plaats = Ini.GetString("Laboratorium" & i.ToString, "Plaats", "")
            defLab.DefaultLabo = Ini.GetString("Laboratorium" & i.ToString, "DefaultLabo", "")
            defLab.KVKNummer = Ini.GetString("Laboratorium" & i.ToString, "KVKNummer", "")
            ' The ini key differs from the field name: VestigingID fills Vestigingsnummer.
            defLab.Vestigingsnummer = Ini.GetString("Laboratorium" & i.ToString, "VestigingID", "")
            defLab.Klantcode = Ini.GetString("Laboratorium" & i.ToString, "Klantcode", "")
            defLab.CommunicatieMethode = Ini.GetString("Laboratorium" & i.ToString, "CommunicatieMethode", "")
            defLab.VoegRuimtenaamToe = Ini.GetString("Laboratorium" & i.ToString, "VoegRuimtenaamToe", "")
            defLab.DetectLaboratorium = Ini.GetString("Laboratorium" & i.ToString, "DetectLaboratorium", "")
            defLab.Aanbodbestand = Ini.GetString("Laboratorium" & i.ToString, "Aanbodbestand", "")
            defLab.AanbodbestandDateTime = Ini.GetString("Laboratorium" & i.ToString, "AanbodbestandDateTime", "")
            defLab.UrgentieStandaard = Ini.GetString("Laboratorium" & i.ToString, "UrgentieStandaard", "")
            defLab.AnalyseStandaard = Ini.GetString("Laboratorium" & i.ToString, "AnalyseStandaard", "")
            defLab.AnalyseLuchtStandaard = Ini.GetString("Laboratorium" & i.ToString, "AnalyseLuchtStandaard", "")
            defLab.AnalyseKleefStandaard = Ini.GetString("Laboratorium" & i.ToString, "AnalyseKleefStandaard", "")
            defLab.XSDAanbod = Ini.GetString("Laboratorium" & i.ToString, "XSDAanbod", "")
            defLab.XSDOpdracht = Ini.GetString("Laboratorium" & i.ToString, "XSDOpdracht", "")
            defLab.XSDResultaat = Ini.GetString("Laboratorium" & i.ToString, "XSDResultaat", "")

            defLab.FTPPath = Ini.GetString("Laboratorium" & i.ToString, "FTPPath", "")
            defLab.FTPPassword = Ini.GetString("Laboratorium" & i.ToString, "FTPPassword", "")
            defLab.FTPUser = Ini.GetString("Laboratorium" & i.ToString, "FTPUser", "")
            defLab.FTPAddUserToPath = Ini.GetString("Laboratorium" & i.ToString, "FTPAddUserToPath", "")
            defLab.FTPFingerprint = Ini.GetString("Laboratorium" & i.ToString, "FTPFingerprint", "")

            ' The key CommunicatieMap fills the field for outgoing orders, and
            ' CommunicatieMapResultaten fills the field for results.
            defLab.CommunicatieMapOpdrachten = Ini.GetString("Laboratorium" & i.ToString, "CommunicatieMap", "")
            defLab.CommunicatieMapResultaten = Ini.GetString("Laboratorium" & i.ToString, "CommunicatieMapResultaten", "")

            result.Add(defLab)
            i = i + 1
            laboratorium = Ini.GetString("Laboratorium" & i.ToString, "Naam", "")
        Loop

        Return result
    End Function

    ''' <summary>
    ''' Returns True as soon as at least one definition has CommunicatieMethode exactly "4", by
    ''' plain string comparison, and False for an empty list.
    ''' </summary>
    Public Function HasCommunicationMethode4(deflabs As List(Of DefinitionLaboratoria)) As Boolean
        Dim result As Boolean = False
        For Each deflab As DefinitionLaboratoria In deflabs
            If deflab.CommunicatieMethode = "4" Then result = True
        Next
        Return result
    End Function

    ''' <summary>
    ''' Holds one laboratory section with every setting kept as the raw string from the ini file. An
    ''' absent key leaves its field as an empty string.
    ''' </summary>
    Public Structure DefinitionLaboratoria
        Public Naam As String
        Public Klantcode As String
        Public Aanbodbestand As String
        Public AanbodbestandDateTime As String
        Public UrgentieStandaard As String
        Public AnalyseStandaard As String
        Public XSDAanbod As String
        Public XSDOpdracht As String
        Public XSDResultaat As String
        Public CommunicatieMethode As String
        Public CommunicatieMapOpdrachten As String
        Public CommunicatieMapResultaten As String
        Public FTPPath As String
        Public FTPUser As String
        Public FTPPassword As String
        Public AnalyseLuchtStandaard As String
        Public AnalyseKleefStandaard As String
        Public DetectLaboratorium As String
        Public NaamRapport As String
        Public Adres As String
        Public Postcode As String
        Public Plaats As String
        Public KVKNummer As String
        Public Vestigingsnummer As String
        Public DefaultLabo As String
        Public FTPFingerprint As String
        Public FTPAddUserToPath As String
        Public VoegRuimtenaamToe As String
    End Structure

End Module

Imports System.IO
Imports System.Net
Imports System.Xml

Namespace Global.RALVORIA.Smart

    ''' <summary>
    ''' The SMART risk-class link: the program's values are matched to the SMART enumerations and
    ''' product specifications (SMART_*.dat and the rule set in the central configuration folder),
    ''' and the risk class is asked of the SMART web service, whose address is [SMART] Url in
    ''' ConfigAlgemeen.ini.
    ''' </summary>
    Public Class RALVORIA_Smart_Functions
        Public SoftwareName As String = ""
        Public DirTabTipKeyboard As String = ""
        Public ShowKeyboardDynamically As String = "0"
        Public ShowTranslationNumbers As String = "0"
        Public ProgramFolder As String = ""
        Public Icon As System.Drawing.Icon
        Public SmartApiKey As String = ""
        Public LogFile As String = ""
        Public AddAliasToProductSpecification As String = "0"
        Private ReadOnly msDirConfigCentral As String
        Private ReadOnly msUrl As String

        Public Enum RisicoklasseSmart_ResultCode
            OK = 0
            ErrorVerbinding = 1
            ErrorCertificaatnummer = 2
            ErrorRisicoklasseOnbekend = 3
        End Enum

        Public Structure RisicoklasseSmart_ErrorStructure
            Public Code As RisicoklasseSmart_ResultCode
            Public Message As String
        End Structure

        Public Structure SmartProjectData
            Public Adres As String
            Public BronData() As SmartBronData
            Public NrBronnen As Integer
            Public Omschrijving As String
            Public Plaats As String
            Public Projectcode As String
        End Structure

        Public Structure SmartData
            Public AanmaakID As String
            Public Beschadigd As String
            Public BevestigingsmethodeBusinessKey As String
            Public Binnen As String
            Public BronCodeInSmart As String
            Public Certificaatnummer As String
            Public GebruikteVersieClassificatiemodel As String
            Public HandelingBusinessKey As String
            Public HandelingText As String
            Public Hechtgebondenheid As String
            Public Hoeveelheid As String
            Public HoeveelheidEenheid As String
            Public Instructies() As SmartInstructie
            Public NrInstructies As Integer
            Public PercentageAmfibool As String
            Public PercentageChrysotiel As String
            Public ProductBusinessKey As String
            Public Risicoklasse As String
            Public VerontreinigingAmfibool As String
            Public VerontreinigingChrysotiel As String
            Public Verweerd As String
            Public NrExtraVragen As Integer
            Public ExtraVragen() As SmartExtraVraag
        End Structure

        Public Structure SmartInstructie
            Public Instructie As String
            Public Samenvatting As String
        End Structure

        Public Structure SmartExtraVraag
            Public Antwoord As String
            Public Extravraag As String
        End Structure

        Public Structure SmartBronData
            Public Code As String
            Public Name As String
            Public NrSmart As Integer
            Public Smart() As SmartData
        End Structure

        Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String)
            msDirConfigCentral = ConfigCentralFolder
            msUrl = New RALVORIA.General.iniFile(ConfigCentralFolder & "ConfigAlgemeen.ini").GetAppSetting("SMART", "Url", "http://127.0.0.1:8095/smart/")
        End Sub

        Public Sub ToLogSmart(ByVal Tekst As String)
            If LogFile = "" Then Exit Sub
            File.AppendAllText(LogFile, Now.ToString & ": " & Tekst & vbCrLf, System.Text.Encoding.Default)
        End Sub

        ''' <summary>
        ''' The SMART value for a value of the program: field 1 of the record of File (records
        ''' "code|text|...") whose field Veld is the value, else field 2 of the record of
        ''' File_Koppel.dat whose field 1 is the value; "FALSE" when File is missing. Else, with
        ''' Vragen, the user picks a record of File under Kop: its field 1 is kept for the value in
        ''' File_Koppel.dat and returned; "" when the user cancels.
        ''' </summary>
        Public Function MatchSmartEnum(ByVal Waarde As String, ByVal Veld As Integer, ByVal Bestand As String, ByRef Voortgang As RALVORIA.General.Voortgang, ByVal Kop As String, ByVal DirConfigCentral As String, ByVal Softwarename As String, ByVal Scherm As Form, ByVal Vragen As Boolean, ByVal Extra As String) As String
            If Waarde = "" Then Return ""
            If Not File.Exists(DirConfigCentral & Bestand) Then
                MsgBox("'" & Bestand & "' ontbreekt.", MsgBoxStyle.Information, Softwarename)
                Return "FALSE"
            End If
            Dim lsRecords() As String = File.ReadAllLines(DirConfigCentral & Bestand, System.Text.Encoding.Default)
            For Each lsRecord As String In lsRecords
                Dim lsVelden() As String = lsRecord.Split("|"c)
                If lsVelden.Length > Math.Min(Veld, lsVelden.Length) - 1 AndAlso lsVelden(Math.Min(Veld, lsVelden.Length) - 1).Trim.ToLower = Waarde.Trim.ToLower Then Return lsVelden(0)
            Next
            Dim lsKoppel As String = DirConfigCentral & Path.GetFileNameWithoutExtension(Bestand) & "_Koppel.dat"
            If File.Exists(lsKoppel) Then
                For Each lsRecord As String In File.ReadAllLines(lsKoppel, System.Text.Encoding.Default)
                    Dim lsVelden() As String = lsRecord.Split("|"c)
                    If lsVelden.Length > 1 AndAlso lsVelden(0).Trim.ToLower = Waarde.Trim.ToLower Then Return lsVelden(1)
                Next
            End If
            If Not Vragen Then Return ""
            Using loVraag As New SolneDor.InputbKeuzelijst With {.Text = Softwarename}
                loVraag.lblQuestion.Text = Kop & ": '" & Waarde & "'"
                loVraag.cmbAnswer.DropDownStyle = ComboBoxStyle.DropDownList
                loVraag.cmbAnswer.Items.AddRange(lsRecords.Where(Function(r) r.Trim <> "").ToArray)
                Voortgang?.Hide()
                Dim lbGekozen As Boolean = loVraag.ShowDialog(Scherm) = DialogResult.OK AndAlso loVraag.cmbAnswer.SelectedIndex >= 0
                Voortgang?.Show()
                If Not lbGekozen Then Return ""
                Dim lsCode As String = loVraag.cmbAnswer.Text.Split("|"c)(0)
                File.AppendAllText(lsKoppel, Waarde.Trim & "|" & lsCode & vbCrLf, System.Text.Encoding.Default)
                Return lsCode
            End Using
        End Function

        ''' <summary>
        ''' True when Waarde is one of the BusinessKeys of set SetNaam of the product specification.
        ''' </summary>
        Public Function MatchSpecificationSet(ByVal Waarde As String, ByVal SetNaam As String, ByVal ProductSpecification As XmlNode) As Boolean
            If ProductSpecification Is Nothing Then Return False
            For Each loNode As XmlNode In ProductSpecification.SelectNodes("descendant::" & SetNaam & "//BusinessKey")
                If loNode.InnerText.Trim.ToLower = Waarde.Trim.ToLower Then Return True
            Next
            Return False
        End Function

        Public Function GetSpecificationSetValue(ByVal SetNaam As String, ByVal ProductSpecification As XmlNode) As String
            If ProductSpecification Is Nothing Then Return ""
            Dim loNode As XmlNode = ProductSpecification.SelectSingleNode("descendant::" & SetNaam)
            Return If(loNode Is Nothing, "", loNode.InnerText)
        End Function

        ''' <summary>
        ''' Fetches the SMART configuration files (the enumerations and the product specifications)
        ''' into the central configuration folder.
        ''' </summary>
        Public Function GetNewRegelsetAndConfigFilesSmart(ByVal Modus As String) As RisicoklasseSmart_ErrorStructure
            Dim loResult As New RisicoklasseSmart_ErrorStructure With {.Message = ""}
            Try
                Using loClient As New WebClient
                    loClient.Headers("ApiKey") = SmartApiKey
                    For Each lsBestand As String In {"SMART_Analysenamen.dat", "SMART_AnalyseresultatenKleef.dat", "SMART_AnalyseresultatenMateriaal.dat", "SMART_BevestigingsMethode.dat", "SMART_Handelingen.dat", "SMART_ProductSpecificatie.dat", "SMART_Verweerdheid.dat", "SMART_Beschadiging.dat", "SMART_Eenheid.dat", "SMART_Productspecifications.xml"}
                        loClient.DownloadFile(msUrl & lsBestand, msDirConfigCentral & lsBestand)
                    Next
                End Using
            Catch ex As Exception
                loResult.Code = RisicoklasseSmart_ResultCode.ErrorVerbinding
                loResult.Message = "SMART: " & ex.Message
            End Try
            Return loResult
        End Function

        ''' <summary>
        ''' Asks the SMART web service the risk class of the sources in ProjectData; the answer,
        ''' the same structure with each source's Smart(0) filled, replaces ProjectData. When
        ''' PicturePath names a .pdf file, the service's report of the SMART codes of Records45
        ''' (field 4, from 1 to Nr45Records) is written there instead.
        ''' </summary>
        Public Function GetRisicoklasseSmart(ByRef ProjectData As SmartProjectData, ByRef Voortgang As RALVORIA.General.Voortgang, ByRef Nr45Records As Integer, ByRef Records45() As String, ByRef PicturePath As String) As RisicoklasseSmart_ErrorStructure
            Dim loResult As New RisicoklasseSmart_ErrorStructure With {.Message = ""}
            Try
                Using loClient As New WebClient
                    loClient.Headers("ApiKey") = SmartApiKey
                    loClient.Headers(HttpRequestHeader.ContentType) = "application/json"
                    If PicturePath.ToLower.EndsWith(".pdf") Then
                        Dim lsCodes As New List(Of String)
                        For liRecord As Integer = 1 To Nr45Records
                            lsCodes.Add(Records45(liRecord).Split("|"c)(3))
                        Next
                        File.WriteAllBytes(PicturePath, loClient.UploadData(msUrl & "rapport", System.Text.Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(lsCodes))))
                        Return loResult
                    End If
                    Dim lsAntwoord As String = loClient.UploadString(msUrl & "risicoklasse", Newtonsoft.Json.JsonConvert.SerializeObject(ProjectData))
                    ToLogSmart(lsAntwoord)
                    ProjectData = Newtonsoft.Json.JsonConvert.DeserializeObject(Of SmartProjectData)(lsAntwoord)
                End Using
            Catch ex As Exception
                loResult.Code = RisicoklasseSmart_ResultCode.ErrorVerbinding
                loResult.Message = "SMART: " & ex.Message
            End Try
            Return loResult
        End Function
    End Class
End Namespace

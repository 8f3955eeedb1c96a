''' <summary>
''' Configuration of one (non-Détect) laboratory: name and address, customer code, offer file,
''' defaults and the way orders are sent (1 = communication folder, 2 = FTP, 3 = SFTP).
''' </summary>
Public Class frmConfiguratieLaboratorium
    Inherits System.Windows.Forms.Form

    Public Structure ConfiguratieResult
        Dim Result As String
    End Structure

    Private lsResultSessie As ConfiguratieResult
    Private lsGebruikteLabNamen As String = ""
    Private lsSoftwarenaam As String = "TaldaTo Asbest Aanmeldmodule"
    Private ReadOnly lsVelden() As String = {"Naam", "NaamRapport", "Adres", "Postcode", "Plaatsnaam", "KVKNummer", "VestigingID", "Klantcode",
        "Aanbodbestand", "AanbodbestandDateTime", "UrgentieStandaard", "AnalyseStandaard", "CommunicatieMethode", "FTPPath", "FTPUser", "FTPPassword"}
    Private ReadOnly ltVelden As New Dictionary(Of String, TextBox)
    Private WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
    Private WithEvents btnQuit As New Button With {.Text = "Annuleren"}

    Public Property Naam As String = ""
    Public Property NaamRapport As String = ""
    Public Property Adres As String = ""
    Public Property Postcode As String = ""
    Public Property Plaatsnaam As String = ""
    Public Property KVKNummer As String = ""
    Public Property VestigingID As String = ""
    Public Property Klantcode As String = ""
    Public Property Aanbodbestand As String = ""
    Public Property AanbodbestandDateTime As String = ""
    Public Property UrgentieStandaard As String = ""
    Public Property AnalyseStandaard As String = ""
    Public Property CommunicatieMethode As String = "1"
    Public Property FTPPath As String = ""
    Public Property FTPUser As String = ""
    Public Property FTPPassword As String = ""

    Public ReadOnly Property GetResult() As ConfiguratieResult
        Get
            Return lsResultSessie
        End Get
    End Property

    Public WriteOnly Property SoftwareNaam() As String
        Set(value As String)
            lsSoftwarenaam = value
        End Set
    End Property

    Public WriteOnly Property ConfigCentraal() As String
        Set(value As String)
            gsDirConfigCentral = value
        End Set
    End Property

    Public WriteOnly Property SetFont() As Font
        Set(value As Font)
            Font = value
        End Set
    End Property

    Public WriteOnly Property NamenLabsGebruikt() As String
        Set(value As String)
            lsGebruikteLabNamen = value
        End Set
    End Property

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String, ByVal LogFile As String, ByVal LogPermission As String)
        ResultActivation = gbCommunicationLaboratoriumActivated
        gsDirConfigCentral = ConfigCentralFolder
        gsLogPermission = LogPermission

        Dim lpTabel As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        For Each lsVeld As String In lsVelden
            ltVelden(lsVeld) = New TextBox With {.Name = "txt" & lsVeld, .Width = 350}
            lpTabel.Controls.Add(New Label With {.Text = lsVeld & ":", .AutoSize = True})
            lpTabel.Controls.Add(ltVelden(lsVeld))
        Next
        lpTabel.Controls.Add(btnOK)
        lpTabel.Controls.Add(btnQuit)
        Controls.Add(lpTabel)
        ClientSize = New Size(600, 620)
    End Sub

    Private Sub frmConfiguratieLaboratorium_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not gbCommunicationLaboratoriumActivated Then
            lsResultSessie.Result = "NOTACCEPTED"
            Close()
            Exit Sub
        End If
        lsResultSessie.Result = "QUIT"
        Text = lsSoftwarenaam & " - Configuratiegegevens laboratorium"
        For Each lsVeld As String In lsVelden
            ltVelden(lsVeld).Text = CallByName(Me, lsVeld, CallType.Get)
        Next
        ' The password is kept encrypted, as the order form's FTP reader decrypts it; one that does
        ' not decrypt is shown as it stands, as that reader uses it.
        Try
            Algemeen.InitialiseerKeyEnIV("YOUR_ENCRYPTION_KEY")
            Dim lsWachtwoord As String = Trim(Algemeen.OntsleutelTekst(FTPPassword))
            If lsWachtwoord <> "ERROR" Then ltVelden("FTPPassword").Text = lsWachtwoord
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim lsNaam As String = ltVelden("Naam").Text.Trim
        If lsNaam = "" Then
            MsgBox("Naam voor laboratorium is niet aangegeven. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If
        If ("|" & lsGebruikteLabNamen).ToLower.IndexOf("|" & lsNaam.ToLower & "|") > -1 Then
            MsgBox("De ingevoerde naam voor het laboratorium is al in gebruik. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If
        Dim lsMethode As String = ltVelden("CommunicatieMethode").Text.Trim
        If lsMethode <> "1" And lsMethode <> "2" And lsMethode <> "3" Then
            MsgBox("Communicatiemethode is 1 (communicatiemap), 2 (FTP) of 3 (SFTP). Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If
        If lsMethode <> "1" And (ltVelden("FTPPath").Text.Trim = "" Or ltVelden("FTPUser").Text.Trim = "" Or ltVelden("FTPPassword").Text.Trim = "") Then
            MsgBox("Voor verzenden per (S)FTP zijn server, gebruiker en wachtwoord nodig. Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If
        For Each lsVeld As String In lsVelden
            CallByName(Me, lsVeld, CallType.Let, ltVelden(lsVeld).Text.Trim)
        Next
        If FTPPassword <> "" Then
            Algemeen.InitialiseerKeyEnIV("YOUR_ENCRYPTION_KEY")
            FTPPassword = Trim(Algemeen.VersleutelTekst(FTPPassword))
        End If
        lsResultSessie.Result = "OK"
        Close()
    End Sub

    Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
        Close()
    End Sub
End Class

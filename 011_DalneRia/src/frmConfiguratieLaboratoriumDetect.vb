' Configuration dialog for one laboratory entry. The caller sets the public properties before
' showing it: the access key, the text directory, the font, the placement, the existing values and
' the list of names already in use. After it closes, the caller reads GetResult and the same
' properties back. Load checks access, places the window, loads the display texts through MelleRia
' and copies the fields into the controls. btnOK validates the entries, writes the trimmed values
' back and reports OK, while every other way of closing leaves QUIT, or NOTACCEPTED when access
' was refused. btnTestWebservice makes one call through DetectWebserviceKoppeling with the entered
' credentials and reports success, a rejected certificate or the failing stage.
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports MelleRia

Public Class frmConfiguratieLaboratoriumDetect

#Region "Codeer library menu"

#End Region

#Region "Variabelen"
    Private lfFont As System.Drawing.Font
    Private lsNaam As String
    Private lsAnalyseMateriaalStandaard As String
    Private lsAnalyseLuchtStandaard As String
    Private lsWebserviceUser As String
    Private lsWebservicePassword As String
    ''' <summary>
    ''' Set only by Activation; Load refuses to open the dialog while this is False, so Activation
    ''' must be assigned before the form is shown.
    ''' </summary>
    Private lbToegangAkkoord As Boolean = False
    Private lsSoftwarenaam As String = ""
    Private lsDirConfigCentraal As String

    ''' <summary>
    ''' Pipe-separated names already in use. btnOK only finds a name when a pipe follows it, so each
    ''' entry must end with a pipe, e.g. LabA|LabB|.
    ''' </summary>
    Private lsGebruikteLabNamen As String = ""
    ''' <summary>
    ''' Endpoint address used only by the web service test; a value the EndpointAddress constructor
    ''' rejects is reported with tag ERR3.
    ''' </summary>
    Private lsRemoteAddressActive As String = ""
    ''' <summary>
    ''' Shared between btnTestWebservice_Click and the shared certificate callback: 0 is set before
    ''' each call, 1 means the server certificate had no policy errors, 2 means it was rejected.
    ''' </summary>
    Private Shared Property gsCallBackCertificateValidation As String

    ''' <summary>
    ''' MelleRia text object; it receives its own key in Load before any TEKST lookup.
    ''' </summary>
    Private lvTekst As New MelleRia.Algemeen

    ''' <summary>
    ''' -1 means not supplied; if any of the four placement values is still -1, Load centres the
    ''' form on the screen instead.
    ''' </summary>
    Private liStartPositionX As Integer = -1
    Private liStartWidth As Integer = -1
    Private liStartPositionY As Integer = -1
    Private liStartHeight As Integer = -1

    ''' <summary>
    ''' A structure, so GetResult returns a copy; Result is Nothing until Load runs, then becomes
    ''' QUIT, OK or NOTACCEPTED.
    ''' </summary>
    Private lsResultSessie As ConfiguratieResult


    Public ReadOnly Property GetResult() As ConfiguratieResult
        Get
            Return lsResultSessie
        End Get
    End Property


    ' Dit is de sleutel om het formulier in te laden.
    ' De iniciële waarde is: WEHJD73JIGER7834GT12JF0NKSBN
    ' Bepaal zelf een waarde voor deze code en gebruikt deze alleen voor alle eigen projecten.
    Public WriteOnly Property Activation() As String
        Set(value As String)
            ' Compares against a fixed key; any other value, including a later wrong assignment,
            ' withdraws access again.
            If value = "WEHJD73JIGER7834GT12JF0NKSBN" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property

    Public WriteOnly Property NamenLabsGebruikt() As String
        Set(ByVal Value As String)
            lsGebruikteLabNamen = Value
        End Set
    End Property

    Public WriteOnly Property RemoteAddressActive() As String
        Set(ByVal Value As String)
            lsRemoteAddressActive = Value
        End Set
    End Property

    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal Value As String)
            lsSoftwarenaam = Value
        End Set
    End Property

    ' Zet hier de directory van de centrale configuratie files (moet eindigen op \ dus bijvoorbeeld c:\temp\
    Public WriteOnly Property ConfigCentraal() As String
        Set(ByVal Value As String)
            lsDirConfigCentraal = Value
        End Set
    End Property

    ' Zet hier het font van het Form
    Public WriteOnly Property SetFont() As System.Drawing.Font
        Set(ByVal Value As System.Drawing.Font)
            lfFont = Value
        End Set
    End Property

    Public Property Naam() As String
        Get
            Naam = lsNaam
        End Get
        Set(ByVal Value As String)
            lsNaam = Value
        End Set
    End Property

    Public Property AnalyseMateriaalStandaard() As String
        Get
            AnalyseMateriaalStandaard = lsAnalyseMateriaalStandaard
        End Get
        Set(ByVal Value As String)
            lsAnalyseMateriaalStandaard = Value
        End Set
    End Property

    Public Property AnalyseLuchtStandaard() As String
        Get
            AnalyseLuchtStandaard = lsAnalyseLuchtStandaard
        End Get
        Set(ByVal Value As String)
            lsAnalyseLuchtStandaard = Value
        End Set
    End Property

    Public Property WebserviceUser() As String
        Get
            WebserviceUser = lsWebserviceUser
        End Get
        Set(ByVal Value As String)
            lsWebserviceUser = Value
        End Set
    End Property

    Public Property WebservicePassword() As String
        Get
            WebservicePassword = lsWebservicePassword
        End Get
        Set(ByVal Value As String)
            lsWebservicePassword = Value
        End Set
    End Property

    Public WriteOnly Property StartPositionX() As Integer
        Set(ByVal Value As Integer)
            liStartPositionX = Value
        End Set
    End Property

    Public WriteOnly Property StartPositionY() As Integer
        Set(ByVal Value As Integer)
            liStartPositionY = Value
        End Set
    End Property

    Public WriteOnly Property StartWidth() As Integer
        Set(ByVal Value As Integer)
            liStartWidth = Value
        End Set
    End Property

    Public WriteOnly Property StartHeight() As Integer
        Set(ByVal Value As Integer)
            liStartHeight = Value
        End Set
    End Property
    Private lsNaamRapport As String
    Private lsAdres As String
    Private lsPostcode As String
    Private lsPlaatsnaam As String
    Private lsDefaultLabo As String
    Private lsKVKNummer As String
    Private lsVestigingID As String
    ''' <summary>
    ''' Indien leeg dan wordt de status \nummer in het rapport verwerkt ... daarin kan dan de ruimtenaam worden toegevoegd
    ''' Indien niet leeg dan wordt de ruimtenaam verwerkt in het object opname en uiteindelijk in het rapport
    ''' vandaar dat dan als lege waarenden wordt gebruikt \\
    ''' </summary>
    ''' <remarks></remarks>
    Private lsVoegRuimtenaamToe As String


    Public Property NaamRapport() As String
        Get
            NaamRapport = lsNaamRapport
        End Get
        Set(ByVal Value As String)
            lsNaamRapport = Value
        End Set
    End Property

    Public Property Adres() As String
        Get
            Adres = lsAdres
        End Get
        Set(ByVal Value As String)
            lsAdres = Value
        End Set
    End Property

    Public Property Postcode() As String
        Get
            Postcode = lsPostcode
        End Get
        Set(ByVal Value As String)
            lsPostcode = Value
        End Set
    End Property

    Public Property Plaatsnaam() As String
        Get
            Plaatsnaam = lsPlaatsnaam
        End Get
        Set(ByVal Value As String)
            lsPlaatsnaam = Value
        End Set
    End Property

    Public Property DefaultLabo() As String
        Get
            DefaultLabo = lsDefaultLabo
        End Get
        Set(ByVal Value As String)
            lsDefaultLabo = Value
        End Set
    End Property

    Public Property KVKNummer() As String
        Get
            KVKNummer = lsKVKNummer
        End Get
        Set(ByVal Value As String)
            lsKVKNummer = Value
        End Set
    End Property

    Public Property VestigingID() As String
        Get
            VestigingID = lsVestigingID
        End Get
        Set(ByVal Value As String)
            lsVestigingID = Value
        End Set
    End Property

    Public Property VoegRuimtenaamToe() As String
        Get
            VoegRuimtenaamToe = lsVoegRuimtenaamToe
        End Get
        Set(ByVal Value As String)
            lsVoegRuimtenaamToe = Value
        End Set
    End Property

#End Region

#Region "Form events"
    ' Form wordt in begin geladen
    Private Sub ConfiguratieLaboratorium_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim liFout As Integer

        If lbToegangAkkoord = False Then
            ' The form closes during Load, so the caller sees NOTACCEPTED and none of the
            ' properties have been changed.
            lsResultSessie.Result = "NOTACCEPTED"
            Me.Close()
        Else
            Application.DoEvents()

            ' Uses Or, so a single missing value is enough to fall back to centring.
            If (liStartPositionY = -1 Or liStartPositionX = -1 Or liStartWidth = -1 Or liStartHeight = -1) Then
                ' Niet doorgegeven, System defaults gebruiken
                Me.CenterToScreen()
            Else
                ' Waarden zijn doorgegeven
                Me.Left = liStartPositionX + ((liStartWidth - Me.Width) / 2)
                ' The Left line centres the form horizontally within the caller's area, e.g.
                ' X=100, width 800 and form width 400 give 100+(800-400)/2=300; the top is aligned
                ' with the caller, not centred.
                Me.Top = liStartPositionY
            End If

            Application.DoEvents()

            ' The key must be set before the texts are loaded from the central configuration
            ' directory and then read by index from TEKSTENDETECT.
            lvTekst.Activation = "M45NJ67X3Z1B78U9IWEOPP67HOKS1DJ"
            LAADTEKSTDETECT(liFout, lsDirConfigCentraal)

            ' Default outcome: closing through Quit, the window's close box or any path other than
            ' btnOK leaves QUIT.
            lsResultSessie.Result = "QUIT"


            ' lsSoftwarenaam kan eventueel worden opgehaald in eigen project
            If lsSoftwarenaam = "" Then lsSoftwarenaam = "TaldaTo Asbest Aanmeldmodule Détect"

            ' Text indexes 1 to 10 label the controls; 11 to 18 and 100 to 102 are prompts and
            ' messages used by the button handlers.
            Me.Text = lvTekst.TEKST(1, TEKSTENDETECT, "0")
            btnOK.Text = lvTekst.TEKST(2, TEKSTENDETECT, "0")
            btnQuit.Text = lvTekst.TEKST(3, TEKSTENDETECT, "0")
            Label3.Text = lvTekst.TEKST(4, TEKSTENDETECT, "0")
            lblLaboratoriumHead1.Text = lvTekst.TEKST(5, TEKSTENDETECT, "0")

            Label5.Text = lvTekst.TEKST(6, TEKSTENDETECT, "0")
            Label6.Text = lvTekst.TEKST(7, TEKSTENDETECT, "0")

            Label9.Text = lvTekst.TEKST(8, TEKSTENDETECT, "0")
            Label1.Text = lvTekst.TEKST(9, TEKSTENDETECT, "0")
            btnTestWebservice.Text = lvTekst.TEKST(10, TEKSTENDETECT, "0")

            ' A new entry without a name gets the default name from text 19.
            If lsNaam = "" Then lsNaam = lvTekst.TEKST(19, TEKSTENDETECT, "0")

            Me.Font = lfFont

            cmbAnalyseMateriaalStandaard.Items.Clear()
            cmbAnalyseLuchtStandaard.Items.Clear()

            Dim liArray() As String
            ' Element 0 is skipped and the remaining entries fill both combo boxes, followed by an
            ' empty item so that no standard can be chosen. E.g. an array of three entries gives
            ' its last two plus an empty item, while an array of 0 or 1 elements leaves both lists
            ' empty.
            liArray = GetAnalyseMethodeFromEnum()

            'Indien Array.Length = 0 dan is het taaluitgang niet gezet
            If (liArray.Length > 1) Then
                For i As Integer = 1 To liArray.Length - 1
                    cmbAnalyseMateriaalStandaard.Items.Add(liArray(i))
                    cmbAnalyseLuchtStandaard.Items.Add(liArray(i))
                Next
                cmbAnalyseMateriaalStandaard.Items.Add("")
                cmbAnalyseLuchtStandaard.Items.Add("")
            End If

            ' Toon de values
            txtNaam.Text = Trim(lsNaam)
            txtNaamRapport.Text = Trim(lsNaamRapport)

            txtAdres.Text = Trim(lsAdres)
            txtPostcode.Text = Trim(lsPostcode)
            txtPlaatsnaam.Text = Trim(lsPlaatsnaam)

            chkGebruikNAWAlsStandaardrapportage.Checked = False
            ' DefaultLabo is stored as the string 1 or 0; only exactly 1 ticks the box.
            If (lsDefaultLabo = "1") Then chkGebruikNAWAlsStandaardrapportage.Checked = True

            txtKVKNummer.Text = Trim(lsKVKNummer)
            txtVestigingsID.Text = Trim(lsVestigingID)


            cmbAnalyseMateriaalStandaard.Text = ""
            cmbAnalyseLuchtStandaard.Text = ""
            ' Exceptions from setting the combo text are swallowed, so a stored standard that
            ' cannot be shown does not stop the form from loading.
            Try
                cmbAnalyseMateriaalStandaard.Text = Trim(lsAnalyseMateriaalStandaard)
            Catch ex As Exception

            End Try

            Try
                cmbAnalyseLuchtStandaard.Text = Trim(lsAnalyseLuchtStandaard)
            Catch ex As Exception

            End Try

            txtWebserviceUser.Text = Trim(lsWebserviceUser)
            txtWebservicePassword.Text = Trim(lsWebservicePassword)
        End If
    End Sub
#End Region

#Region "Button events"
    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        ' Anything but an explicit No closes the form; the result stays QUIT as set in Load.
        If MsgBox(lvTekst.TEKST(11, TEKSTENDETECT, "0"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, lsSoftwarenaam) <> MsgBoxResult.No Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The checks run in a fixed order and stop at the first failure with a message, leaving
        ' the dialog open and the fields unchanged.
        If txtNaam.Text.Trim() = "" Then
            MsgBox(lvTekst.TEKST(12, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If
        ' The list is lower-cased and given a leading pipe so the first entry can match too; the
        ' typed name must appear between two pipes. E.g. list LabA|LabB| and name labb give
        ' |laba|labb|, which contains |labb|, so the name is rejected. An empty list or a lone
        ' pipe skips the check.
        If lsGebruikteLabNamen <> "" And lsGebruikteLabNamen <> "|" Then
            If ("|" + lsGebruikteLabNamen).ToLower.IndexOf("|" + txtNaam.Text.Trim.ToLower + "|") > -1 Then
                MsgBox(lvTekst.TEKST(13, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                Exit Sub
            End If
        End If

        If txtWebserviceUser.Text.Trim() = "" Then
            MsgBox(lvTekst.TEKST(14, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If

        If txtWebservicePassword.Text.Trim() = "" Then
            MsgBox(lvTekst.TEKST(15, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If


        If txtNaamRapport.Text.Trim = "" Then
            MsgBox(lvTekst.TEKST(100, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            ' Errors from moving the focus are ignored, so the validation message still ends the
            ' click.
            On Error Resume Next
            txtNaamRapport.Focus()
            On Error GoTo 0
            Exit Sub
        End If

        If txtAdres.Text.Trim = "" Then
            MsgBox(lvTekst.TEKST(101, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            On Error Resume Next
            txtAdres.Focus()
            On Error GoTo 0
            Exit Sub
        End If

        If txtPlaatsnaam.Text.Trim = "" Then
            MsgBox(lvTekst.TEKST(102, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            On Error Resume Next
            txtPlaatsnaam.Focus()
            On Error GoTo 0
            Exit Sub
        End If

        ' Only after every check passes are the trimmed control values copied into the fields the
        ' caller reads back.
        lsNaam = Trim(txtNaam.Text.Trim())
        lsNaamRapport = Trim(txtNaamRapport.Text)
        lsAdres = Trim(txtAdres.Text)
        lsPostcode = Trim(txtPostcode.Text)
        lsPlaatsnaam = Trim(txtPlaatsnaam.Text)

        lsDefaultLabo = "0"
        If chkGebruikNAWAlsStandaardrapportage.Checked = True Then lsDefaultLabo = "1"
        lsKVKNummer = Trim(txtKVKNummer.Text)
        lsVestigingID = Trim(txtVestigingsID.Text)

        lsAnalyseMateriaalStandaard = Trim(cmbAnalyseMateriaalStandaard.Text.Trim())
        lsAnalyseLuchtStandaard = Trim(cmbAnalyseLuchtStandaard.Text.Trim())
        lsWebserviceUser = Trim(txtWebserviceUser.Text.Trim())
        lsWebservicePassword = Trim(txtWebservicePassword.Text.Trim())

        ' OK is the only result that tells the caller the values were accepted.
        lsResultSessie.Result = "OK"
        Me.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Uses the values currently in the text boxes rather than the saved fields, so credentials can
    ''' be tested before OK is pressed.
    ''' </summary>
    Private Sub btnTestWebservice_Click(sender As Object, e As EventArgs) Handles btnTestWebservice.Click
        Dim result As DetectWebserviceKoppeling.AnalyseResultaatDataResponse
        Dim sw As DetectWebserviceKoppeling.AnalyseResultaatRequest
        Dim endPoint As ServiceModel.EndpointAddress
        Dim used As DetectWebserviceKoppeling.LabuitwisselingClient

        If txtWebserviceUser.Text.Trim() = "" Or txtWebservicePassword.Text.Trim() = "" Then
            MsgBox(lvTekst.TEKST(14, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        Else
            ' DoEvents lets the wait cursor repaint before the blocking service call.
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()

            Try
                ' Each setup step has its own Catch that restores the cursor and reports the
                ' exception with a tag from ERR1 to ERR4, so the failing stage can be read from
                ' the message.
                sw = New DetectWebserviceKoppeling.AnalyseResultaatRequest()
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                MsgBox(lvTekst.TEKST(16, TEKSTENDETECT, "0") & " " & ex.Message.ToString & vbCrLf & "ERR1", MsgBoxStyle.Information, lsSoftwarenaam)
                Exit Sub
            End Try

            With sw
                ' Zet altijd hetzelfe UUID, omdat dit maar een test is
                Try
                    .AanvraagId = New Guid("efa68a8e-bd42-4d9a-93f3-e8c93b09af27")
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    MsgBox(lvTekst.TEKST(16, TEKSTENDETECT, "0") & " " & ex.Message.ToString & vbCrLf & "ERR2", MsgBoxStyle.Information, lsSoftwarenaam)
                    Exit Sub
                End Try
            End With

            Try
                endPoint = New ServiceModel.EndpointAddress(lsRemoteAddressActive)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                MsgBox(lvTekst.TEKST(16, TEKSTENDETECT, "0") & " " & ex.Message.ToString & vbCrLf & "ERR3", MsgBoxStyle.Information, lsSoftwarenaam)
                Exit Sub
            End Try

            Try
                ' Ws2007Binding names the endpoint configuration the WCF client looks up in the
                ' application's configuration file.
                used = New DetectWebserviceKoppeling.LabuitwisselingClient("Ws2007Binding", endPoint)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                MsgBox(lvTekst.TEKST(16, TEKSTENDETECT, "0") & " " & ex.Message.ToString & vbCrLf & "ERR4", MsgBoxStyle.Information, lsSoftwarenaam)
                Exit Sub
            End Try

            used.ClientCredentials.UserName.UserName = txtWebserviceUser.Text.Trim()
            used.ClientCredentials.UserName.Password = txtWebservicePassword.Text.Trim()

            ' Reset before the call, so a value of 2 afterwards can only come from this call's
            ' certificate check.
            gsCallBackCertificateValidation = "0"

            ' Registered on ServicePointManager, so it applies process-wide to later HTTPS
            ' connections as well and is not removed here.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate
            Try
                result = used.GetAnalyseResultaat(sw)

                Cursor.Current = Cursors.Default
                Application.DoEvents()
                MsgBox(lvTekst.TEKST(18, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                ' A rejected certificate shows text 17 instead of the raw exception; Exit Sub
                ' inside the Catch still runs the Finally block.
                If gsCallBackCertificateValidation = "2" Then
                    MsgBox(lvTekst.TEKST(17, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                    Exit Sub
                End If

                Dim liFaultFoutmelding As Boolean
                liFaultFoutmelding = False
                Try ' Controle op Fault exception
                    ' CType throws InvalidCastException for any other exception type, which the
                    ' empty Catch turns into False; when the cast succeeds, Equals compares the
                    ' exception with itself and yields True.
                    liFaultFoutmelding = Equals(ex, CType(ex, FaultException(Of DetectWebserviceKoppeling.AnalyseResultaatNogNietBeschikbaar)))
                Catch ex2 As Exception
                End Try

                If (liFaultFoutmelding = True) Then
                    ' Omdat we niet aan de WS analyse mee geven geeft dit altijd deze fault exception. Negeren.
                    MsgBox(lvTekst.TEKST(18, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                Else
                    MsgBox(lvTekst.TEKST(16, TEKSTENDETECT, "0") & " " & ex.Message.ToString & vbCrLf & "ERR5", MsgBoxStyle.Information, lsSoftwarenaam)
                End If
            Finally
                ' Abort tears down the channel without a graceful close on both the success and
                ' failure paths; the client is not reused after this.
                used.Abort()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Accepts the server certificate only when SslPolicyErrors is None, and records the outcome in
    ''' gsCallBackCertificateValidation for the Catch block in btnTestWebservice_Click.
    ''' </summary>
    Private Shared Function ValidateRemoteCertificate(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, policyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        If policyErrors = Net.Security.SslPolicyErrors.None Then
            'there is no SSL/TLL error
            gsCallBackCertificateValidation = "1"
            Return True
        End If
        gsCallBackCertificateValidation = "2"
        Return False
    End Function
#End Region

#Region "TextBox events"
    ''' <summary>
    ''' Handles both credential boxes: the test button is enabled only while both contain non-blank
    ''' text.
    ''' </summary>
    Private Sub txtWebserviceUser_TextChanged(sender As Object, e As EventArgs) Handles txtWebserviceUser.TextChanged, txtWebservicePassword.TextChanged
        btnTestWebservice.Enabled = False
        If txtWebserviceUser.Text.Trim() <> "" And txtWebservicePassword.Text.Trim() <> "" Then
            btnTestWebservice.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Blocks typed | and #; the pipe is the separator in the list of lab names in use.
    ''' </summary>
    Private Sub Textbox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNaam.KeyPress, txtVestigingsID.KeyPress, txtPostcode.KeyPress, txtPlaatsnaam.KeyPress, txtNaamRapport.KeyPress, txtKVKNummer.KeyPress, txtAdres.KeyPress
        If e.KeyChar = "|" Or e.KeyChar = "#" Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtNaam_TextChanged(sender As Object, e As EventArgs) Handles txtNaam.TextChanged

    End Sub

    ''' <summary>
    ''' Catches | and # that arrive by pasting, which KeyPress does not see. Replacing Text raises
    ''' TextChanged again, but the second pass finds nothing to remove and stops.
    ''' </summary>
    Private Sub Textbox_TextChanged(sender As Object, e As EventArgs) Handles txtNaamRapport.TextChanged, txtVestigingsID.TextChanged, txtPostcode.TextChanged, txtPlaatsnaam.TextChanged, txtKVKNummer.TextChanged, txtNaam.TextChanged, txtAdres.TextChanged
        Dim tb As TextBox = CType(sender, TextBox)

        Dim t As TextBox
        ' Ik weet niet hoe ik dit iets handiger kan doen
        If tb.Name = "txtNaamRapport" Then
            t = txtNaamRapport
        ElseIf tb.Name = "txtNaam" Then
            t = txtNaam
        ElseIf tb.Name = "txtAdres" Then
            t = txtAdres
        ElseIf tb.Name = "txtPostcode" Then
            t = txtPostcode
        ElseIf tb.Name = "txtPlaatsnaam" Then
            t = txtPlaatsnaam
        ElseIf tb.Name = "txtKVKNummer" Then
            t = txtKVKNummer
        ElseIf tb.Name = "txtVestigingsID" Then
            t = txtVestigingsID
        End If

        If t.Text.IndexOf("|") > -1 Or t.Text.IndexOf("#") > -1 Then
            Try
                t.Text = t.Text.Replace("|", "")
                t.Text = t.Text.Replace("#", "")
                ' Moves the caret to the end, because assigning Text resets the selection.
                t.SelectionStart = t.Text.Length()
            Catch ex As Exception

            End Try
        End If
    End Sub
#End Region

#Region "Class information"
#End Region

    ''' <summary>
    ''' Result holds NOTACCEPTED, QUIT or OK, as set by the load and button handlers.
    ''' </summary>
    Public Structure ConfiguratieResult
        Public Result As String
    End Structure
End Class

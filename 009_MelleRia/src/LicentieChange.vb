Imports System.Windows.Forms
''' <summary>
''' Dialog for changing a license: the caller sets the text and mode properties, shows the form, and
''' reads GetResult after it closes. The Load event either closes at once with a status code or
''' shows a user code. In CHANGELICENSE mode the user then enters a reset code, which is sent
''' through Algemeen.EditLicense.
''' </summary>
Public Class LicentieChange
    Inherits System.Windows.Forms.Form
    Dim lsModusEnd As String
    Dim openFileName As String
    Dim folderName As String
    Dim fileOpened As Boolean = False
    ''' <summary>
    ''' Only the Activation setter sets this flag, and Load closes the form with NOACTIVATION when
    ''' it is False, so Activation must be set before the form is shown.
    ''' </summary>
    Dim lbToegangAkkoord As Boolean = False
    Dim lsSoftwarenaam As String = ""
    ''' <summary>
    ''' The default "3" matches neither mode that Load checks, so a caller that never sets
    ''' UitTeVoerenActie gets NOTSUPPORTED back.
    ''' </summary>
    Dim lsUitTeVoerenActie As String = "3"
    Dim lsProductVersion As String = ""
    Dim lsSerialNumber As String = ""
    Dim lsCompany As String = ""
    Dim lsRALVORIABedrijfID As String = ""
    Dim lsUserField As String = ""
    ''' <summary>
    ''' Holds the outcome for GetResult: NOACTIVATION, QUIT, NOTSUPPORTED, NOUSERCODE| followed by
    ''' the raw reply, OK, or any other reply from EditLicense passed through unchanged.
    ''' </summary>
    Dim lsGetResult As String = ""
    Dim lsTitel As String = ""
    Dim lsKop1 As String = ""
    Dim lsDirProgram As String = ""
    Dim lsVistaSafeLicensePath As String = ""
    Dim lsActie1 As String = ""
    Dim lsButtonAanpassen As String = ""
    Dim lsLicenseName As String = ""
    Dim lsMeldingNoResetCode As String = ""
    Dim lsMeldingLicentieNietTeResetten As String = ""
    ''' <summary>
    ''' Passed through unchanged as the last argument of LogToDBdirect after a successful change.
    ''' </summary>
    Dim gsLogPermission As String = "NOTOK"
    'LOG100
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Compares the given value with a fixed string and sets or clears lbToegangAkkoord; any other
    ''' value, including an empty one, blocks the dialog.
    ''' </summary>
    Public WriteOnly Property Activation() As String
        Set(ByVal Value As String)
            If Value = "ACTIVATION_KEY_PLACEHOLDER" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property

    Public WriteOnly Property SoftwareNaam() As String
        Set(ByVal Value As String)
            lsSoftwarenaam = Value
        End Set
    End Property
    Public WriteOnly Property ProductVersion() As String
        Set(ByVal Value As String)
            lsProductVersion = Value
        End Set
    End Property
    Public WriteOnly Property SerialNumber() As String
        Set(ByVal Value As String)
            lsSerialNumber = Value
        End Set
    End Property
    Public WriteOnly Property Company() As String
        Set(ByVal Value As String)
            lsCompany = Value
        End Set
    End Property
    Public WriteOnly Property CompanyRALVORIABedrijfID() As String
        Set(ByVal Value As String)
            lsRALVORIABedrijfID = Value
        End Set
    End Property
    Public WriteOnly Property UserField() As String
        Set(ByVal Value As String)
            lsUserField = Value
        End Set
    End Property
    Public WriteOnly Property UitTeVoerenActie() As String
        Set(ByVal Value As String)
            lsUitTeVoerenActie = Value
        End Set
    End Property
    ''' <summary>
    ''' Meant to be read after the form has closed, because every exit path sets lsGetResult before
    ''' Close.
    ''' </summary>
    Public ReadOnly Property GetResult() As String
        Get
            Return lsGetResult
        End Get
    End Property
    Public WriteOnly Property Titel() As String
        Set(ByVal Value As String)
            lsTitel = Value
        End Set
    End Property
    Public WriteOnly Property Vraag() As String
        Set(ByVal Value As String)
            lsKop1 = Value
        End Set
    End Property
    Public WriteOnly Property DirProgram() As String
        Set(ByVal Value As String)
            lsDirProgram = Value
        End Set
    End Property
    Public WriteOnly Property VistaSafeLicensePath() As String
        Set(ByVal Value As String)
            lsVistaSafeLicensePath = Value
        End Set
    End Property
    Public WriteOnly Property Actie() As String
        Set(ByVal Value As String)
            lsActie1 = Value
        End Set
    End Property
    Public WriteOnly Property ButtonAanpassen() As String
        Set(ByVal Value As String)
            lsButtonAanpassen = Value
        End Set
    End Property
    Public WriteOnly Property LicenseName() As String
        Set(ByVal Value As String)
            lsLicenseName = Value
        End Set
    End Property
    Public WriteOnly Property MeldingNoResetCode() As String
        Set(ByVal Value As String)
            lsMeldingNoResetCode = Value
        End Set
    End Property
    Public WriteOnly Property MeldingLicentieNietTeResetten() As String
        Set(ByVal Value As String)
            lsMeldingLicentieNietTeResetten = Value
        End Set
    End Property
    Public WriteOnly Property LogPermission() As String
        Set(ByVal Value As String)
            gsLogPermission = Value
        End Set
    End Property

    Private Sub LicentieChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If lbToegangAkkoord = False Then
            lsGetResult = "NOACTIVATION"
            Me.Close()
        Else
            Me.CenterToScreen()
            Me.Text = lsTitel
            lblVraag.Text = lsKop1
            lblActie.Text = lsActie1
            btnLicentieAanpassen.Text = lsButtonAanpassen
            ' QUIT is the result that stays when the user closes the window without a successful
            ' change.
            lsGetResult = "QUIT"

            ' The user code follows a 20-character prefix, so "CHANGELICENSECRYPTO|ABC123" shows
            ' "ABC123". This mode only displays the code: the apply button and reset-code box are
            ' hidden.
            If lsUitTeVoerenActie.StartsWith("CHANGELICENSECRYPTO|") Then
                lblUserCode.Text = lsUitTeVoerenActie.Substring(20)
                btnLicentieAanpassen.Visible = False
                lblActie.Visible = True
                txtResetCode.Visible = False
                ' Restacks the labels under the taller question label: the user code goes 5 pixels
                ' below it and the action text 12 pixels below the user code.
                lblVraag.Height = 80
                lblUserCode.Top = (lblVraag.Top + lblVraag.Height) + 5
                lblActie.Top = (lblUserCode.Top + lblUserCode.Height) + 12
                'Proberen code naar clipboard te kopieren.
                Try
                    Clipboard.SetText(lblUserCode.Text)
                Catch excClipboard As Exception
                End Try
            Else
                If lsUitTeVoerenActie = "CHANGELICENSE" Then
                    Dim oAlgemeen As Algemeen = New Algemeen
                    oAlgemeen.Activation = "ACTIVATION_KEY_PLACEHOLDER"
                    ' Asks EditLicense for the user code of lsLicenseName, passing an empty third
                    ' argument because no reset code exists yet.
                    Dim lsUserCode As String = oAlgemeen.EditLicense(lsLicenseName, "USERCODEOPVRAGEN", "", lsDirProgram, lsVistaSafeLicensePath)
                    If lsUserCode.StartsWith("USERCODE=") = True Then
                        ' Strips the prefix, so a reply of "USERCODE=XYZ" shows "XYZ".
                        lblUserCode.Text = lsUserCode.Substring("USERCODE=".Length())
                    Else
                        lsGetResult = "NOUSERCODE|" & lsUserCode
                        oAlgemeen = Nothing
                        Me.Close()
                        ' Close does not end this handler, so Exit Sub skips the rest of Load.
                        Exit Sub
                    End If
                    oAlgemeen = Nothing
                Else
                    lsGetResult = "NOTSUPPORTED"
                    Me.Close()
                End If
            End If
        End If
    End Sub
    Private Sub btnLicentieAanpassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicentieAanpassen.Click
        ' An empty reset code only shows the configured message, titled with the software name,
        ' and leaves the form open.
        If txtResetCode.Text = "" Then
            MsgBox(lsMeldingNoResetCode, MsgBoxStyle.Information, lsSoftwarenaam)
            Exit Sub
        End If

        Dim oAlgemeen As Algemeen = New Algemeen
        oAlgemeen.Activation = "ACTIVATION_KEY_PLACEHOLDER"
        ' The reset code is upper-cased before it is passed on, so lower-case input is accepted.
        Dim lsResult As String = oAlgemeen.EditLicense(lsLicenseName, "ACTIVATIONCODEDOORVOEREN", txtResetCode.Text.ToUpper(), lsDirProgram, lsVistaSafeLicensePath)
        ' Only the exact reply "OK" is logged and reported as OK. Any other reply closes the form
        ' with that reply as the result.
        If lsResult = "OK" Then
            'LOG100
            Dim oCLogOut As Algemeen = New Algemeen
            oCLogOut.Activation = "ACTIVATION_KEY_PLACEHOLDER"
            ' The log text uses the reset code as typed, not upper-cased, together with the user
            ' code that is shown and the user field.
            oCLogOut.LogToDBdirect(lsSoftwarenaam, lsProductVersion, lsSerialNumber, lsCompany, lsRALVORIABedrijfID, "Licentie aangepast voor " & lsLicenseName, "Licentie is aangepast. Licentie: " & lsLicenseName & ", User field: " & lsUserField & ", User code: " & lblUserCode.Text & " , Reset code: " & txtResetCode.Text, 50, 99, gsLogPermission)
            oCLogOut = Nothing
            lsGetResult = "OK"
            Me.Close()
            oAlgemeen = Nothing
        Else
            lsGetResult = lsResult
            oAlgemeen = Nothing
            Me.Close()
        End If
    End Sub

    Private Sub txtResetCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtResetCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key as handled and calling the click handler directly makes Enter act
            ' like the button, including the empty-code check.
            e.Handled = True
            btnLicentieAanpassen_Click(sender, e)
        End If
    End Sub
End Class

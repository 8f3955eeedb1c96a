' A license-information dialog that callers set up entirely through write-only properties before
' showing it, and whose outcome they then read from GetResult. Load shows nothing unless
' Activation received the expected fixed constant. Otherwise it fills the labels and buttons from
' the stored texts. The change button passes the stored values to a new LicentieChange dialog,
' turns its result code into a message box, and on "OK" starts an updater executable with a
' pipe-separated RESTART argument. The flag field ("1" or "2") decides both the closing result and
' whether the change runs in crypto mode.
Imports System.IO

Public Class LicentieInfo

#Region "Variabelen"
  Dim lsModusEnd As String
  Dim openFileName As String
  Dim folderName As String
#End Region

#Region "Declarations"
  Dim fileOpened As Boolean = False

  ''' <summary>
  ''' Stays empty unless a handler below assigns it, so a plain close with the flag at "0" returns
  ''' an empty result to the caller.
  ''' </summary>
  Dim lsGetResult As String = ""
  Dim lbToegangAkkoord As Boolean = False
  Dim lsSoftwarenaam As String = ""
  Dim lsProductVersion As String = ""
  Dim lsSerialNumber As String = ""
  Dim lsSerialnumberLabel As String = ""
  Dim lsLicenseInfoLabel As String = ""
  Dim lsLicenseInfo As String = ""
  Dim lsButtonOK As String = ""
  Dim lsbuttonLicentieAanpassen As String = ""
  Dim lsTitel As String = ""
  Dim lsKop1 As String = ""
  ''' <summary>
  ''' Only "1" and "2" are tested. Both make closing report a result, and "2" also forces the crypto
  ''' change path even when the license type is not "CRYPTO".
  ''' </summary>
  Dim lsFlagLicentieAanpassen As String = "0"
  Dim lsCompany As String = ""
  Dim lsRALVORIABedrijfID As String = ""
  Dim lsLicentieType As String = ""
  Dim lsVistaSafeLicensePath As String = ""
  Dim lsLicenseChangeTitle As String = ""
  Dim lsLicenseChangeInfo1 As String = ""
  Dim lsLicenseChangeInfo2 As String = ""
  Dim lsLicenseName As String = ""
  Dim lsCryptoLicenceMachinecode As String = ""

  Dim lsDirProgram As String = ""
  Dim lsProgramName As String = ""
  Dim lsCommandLine As String = ""
  Dim lsCopyProtectionUser As String = ""

  Dim lsMessageLicenseChangeRestart As String = ""
  Dim lsMessageLicenseFolderNotAvailable As String = ""
  Dim lsMessageErrorChangingLicense As String = ""
  Dim lsMessageCannotChangeLicense As String = ""
  Dim lsMessageLicenseTypeNotSupported As String = ""
  Dim lsMessageNoUserCodeWithoutReason As String = "" '"Er werd geen gebruikerscode ingevoegd"
  Dim lsMessageNoUserCode As String = "" '"Er werd geen gebruikerscode ingevoegd. "

  ''' <summary>
  ''' Never read here. It is only forwarded to the change dialog.
  ''' </summary>
  Dim gsLogPermission As String = "NOTOK"
#End Region

  Public ReadOnly Property GetResult As String
    Get
      Return lsGetResult
    End Get
  End Property

  ''' <summary>
  ''' Any value other than the fixed constant, including an empty string or a later different
  ''' assignment, sets access back to denied.
  ''' </summary>
  Public WriteOnly Property Activation As String
    Set(ByVal Value As String)

      If Value = "M45NJ67X3Z1B78U9IWEOPP67HOKS1DJ" Then
        'Er is dus een akkoord licentie in LicAcces obtained
        lbToegangAkkoord = True
      Else
        lbToegangAkkoord = False
      End If
    End Set
  End Property
  ''' <summary>
  ''' This setter and the ones that follow only store the text. Load and the change button read the
  ''' stored values later, so they must be set before the form is shown.
  ''' </summary>
  Public WriteOnly Property SoftwareNaam As String
    Set(ByVal Value As String)
      lsSoftwarenaam = Value
    End Set
  End Property
  Public WriteOnly Property ProductVersion As String
    Set(ByVal Value As String)
      lsProductVersion = Value
    End Set
  End Property
  Public WriteOnly Property SerialNumber As String
    Set(ByVal Value As String)
      lsSerialNumber = Value
    End Set
  End Property
  Public WriteOnly Property SerialNumberLabel As String
    Set(ByVal Value As String)
      lsSerialnumberLabel = Value
    End Set
  End Property
  Public WriteOnly Property LicenseInfoLabel As String
    Set(ByVal Value As String)
      lsLicenseInfoLabel = Value
    End Set
  End Property
  Public WriteOnly Property LicenseInfo As String
    Set(ByVal Value As String)
      lsLicenseInfo = Value
    End Set
  End Property
  Public WriteOnly Property ButtonOK As String
    Set(ByVal Value As String)
      lsButtonOK = Value
    End Set
  End Property
  Public WriteOnly Property ButtonChangeLicense As String
    Set(ByVal Value As String)
      lsbuttonLicentieAanpassen = Value
    End Set
  End Property
  Public WriteOnly Property Title As String
    Set(ByVal Value As String)
      lsTitel = Value
    End Set
  End Property
  Public WriteOnly Property InformationHeader As String
    Set(ByVal Value As String)
      lsKop1 = Value
    End Set
  End Property
  Public WriteOnly Property FlagLicentieAanpassen As String
    Set(ByVal Value As String)
      lsFlagLicentieAanpassen = Value
    End Set
  End Property
  Public WriteOnly Property Company As String
    Set(ByVal Value As String)
      lsCompany = Value
    End Set
  End Property
  Public WriteOnly Property CompanyRALVORIABedrijfID As String
    Set(ByVal Value As String)
      lsRALVORIABedrijfID = Value
    End Set
  End Property
  Public WriteOnly Property LicenseType As String
    Set(ByVal Value As String)
      lsLicentieType = Value
    End Set
  End Property
  Public WriteOnly Property VistaSafeLicensePath As String
    Set(ByVal Value As String)
      lsVistaSafeLicensePath = Value
    End Set
  End Property
  Public WriteOnly Property LicenseChangeTitle As String
    Set(ByVal Value As String)
      lsLicenseChangeTitle = Value
    End Set
  End Property
  Public WriteOnly Property LicenseChangeInfo1 As String
    Set(ByVal Value As String)
      lsLicenseChangeInfo1 = Value
    End Set
  End Property
  Public WriteOnly Property LicenseChangeInfo2 As String
    Set(ByVal Value As String)
      lsLicenseChangeInfo2 = Value
    End Set
  End Property
  Public WriteOnly Property LicenseChangeLicenseName As String
    Set(ByVal Value As String)
      lsLicenseName = Value
    End Set
  End Property
  ''' <summary>
  ''' Only used when the change runs in crypto mode, where it is appended after a pipe to the action
  ''' string.
  ''' </summary>
  Public WriteOnly Property CryptoLicenceMachinecode As String
    Set(ByVal Value As String)
      lsCryptoLicenceMachinecode = Value
    End Set
  End Property
  ''' <summary>
  ''' Concatenated directly with file names below, so it must already end with a path separator.
  ''' </summary>
  Public WriteOnly Property ProgramDir As String
    Set(ByVal Value As String)
      lsDirProgram = Value
    End Set
  End Property
  Public WriteOnly Property ProgramName As String
    Set(ByVal Value As String)
      lsProgramName = Value
    End Set
  End Property
  Public WriteOnly Property ProgramCommandLine As String
    Set(ByVal Value As String)
      lsCommandLine = Value
    End Set
  End Property
  Public WriteOnly Property CopyProtectionUser As String
    Set(ByVal Value As String)
      lsCopyProtectionUser = Value
    End Set
  End Property
  Public WriteOnly Property MessageLicenseChangeRestart As String
    Set(ByVal Value As String)
      lsMessageLicenseChangeRestart = Value
    End Set
  End Property
  Public WriteOnly Property MessageLicenseFolderNotAvailable As String
    Set(ByVal Value As String)
      lsMessageLicenseFolderNotAvailable = Value
    End Set
  End Property
  Public WriteOnly Property MessageErrorChangingLicense As String
    Set(ByVal Value As String)
      lsMessageErrorChangingLicense = Value
    End Set
  End Property
  Public WriteOnly Property MessageCannotChangeLicense As String
    Set(ByVal Value As String)
      lsMessageCannotChangeLicense = Value
    End Set
  End Property
  Public WriteOnly Property MessageLicenseTypeNotSupported As String
    Set(ByVal Value As String)
      lsMessageLicenseTypeNotSupported = Value
    End Set
  End Property
  Public WriteOnly Property MessageNoUserCodeWithoutReason As String
        Set(value As String)
            lsMessageNoUserCodeWithoutReason = value
        End Set
    End Property
    Public WriteOnly Property MessageNoUserCode As String
        Set(value As String)
            lsMessageNoUserCode = value
        End Set
    End Property

    Public WriteOnly Property LogPermission As String
        Set(value As String)
            gsLogPermission = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every close, so with the flag at "1" or "2" the result left for the caller is "END",
    ''' whatever was stored before the close.
    ''' </summary>
    Private Sub LicentieInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If lsFlagLicentieAanpassen = "1" Or lsFlagLicentieAanpassen = "2" Then
            lsGetResult = "END"
        End If
    End Sub

    ''' <summary>
    ''' Checks activation first, so an unactivated form stores "NOACTIVATION" and closes before any
    ''' text is set or the form is centred.
    ''' </summary>
    Private Sub LicentieInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If lbToegangAkkoord = False Then
            lsGetResult = "NOACTIVATION"

            Me.Close()
            Exit Sub
        End If

        Me.CenterToScreen()

        Me.Text = lsTitel
        ' The title joins name and version with a spaced dash, for example "Tool" and "2.1" give
        ' "Tool - 2.1".
        lblTitle.Text = lsSoftwarenaam + " - " + lsProductVersion
        lblHeads.Text = lsKop1 'Gegevens licentie
        lblTekst0.Text = lsSerialnumberLabel 'Serienummer 
        lblInfo0.Text = lsSerialNumber
        lblTekst1.Text = lsLicenseInfoLabel 'Licentie-info 
        lblInfo1.Text = lsLicenseInfo

        btnOK.Text = lsButtonOK ' OK 
        btnLicentieAanpassen.Text = lsbuttonLicentieAanpassen 'Licentie aanpassen
    End Sub

    ''' <summary>
    ''' The result is only set when the flag is "1" or "2". With any other flag the form closes
    ''' without touching it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lsFlagLicentieAanpassen = "1" Or lsFlagLicentieAanpassen = "2" Then
            lsGetResult = "ENDLICENSE"
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh LicentieChange dialog on each click, copies the stored values into it, shows
    ''' it modally, and then branches on its string result.
    ''' </summary>
    Private Sub btnLicentieAanpassen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLicentieAanpassen.Click
    Dim smesg As String

        Dim fLicentieAanpassen As New LicentieChange

        With fLicentieAanpassen
            ' Passes the same fixed constant that this form's own Activation setter accepts.
            .Activation = "M45NJ67X3Z1B78U9IWEOPP67HOKS1DJ"
            .SoftwareNaam = lsSoftwarenaam
            .ProductVersion = lsProductVersion
            .SerialNumber = lsSerialNumber
            .UserField = lsCopyProtectionUser
            .Company = lsCompany
            .CompanyRALVORIABedrijfID = lsRALVORIABedrijfID
            .Icon = Me.Icon
            .LogPermission = gsLogPermission

            ' Crypto mode sends the action with the machine code after a pipe. For example,
            ' machine code "ABC" gives "CHANGELICENSECRYPTO|ABC". Any other case sends plain
            ' "CHANGELICENSE".
            If lsFlagLicentieAanpassen = "2" Or lsLicentieType = "CRYPTO" Then
                .UitTeVoerenActie = "CHANGELICENSECRYPTO|" + lsCryptoLicenceMachinecode 'the crypto license part

            Else
                .UitTeVoerenActie = "CHANGELICENSE"   'Set here what kind of change has to be made (licenses)
            End If

            .LicenseName = lsLicenseName
            .DirProgram = lsDirProgram
            .VistaSafeLicensePath = lsVistaSafeLicensePath

            ' Same condition as above, so the custom title and texts are only passed in crypto
            ' mode.
            If lsFlagLicentieAanpassen = "2" Or lsLicentieType = "CRYPTO" Then
                .Titel = lsLicenseChangeTitle
                .Vraag = lsLicenseChangeInfo1
                .Actie = lsLicenseChangeInfo2
            End If

        End With

        ' Blocks until the child closes. The returned DialogResult is not used, and the decision
        ' rests only on the child's GetResult string.
        Dim result As DialogResult = fLicentieAanpassen.ShowDialog()
        Dim lsresults As String = fLicentieAanpassen.GetResult

        If lsresults = "QUIT" Then  'the result from the update program
            'nothing
        ElseIf lsresults = "NOACTIVATION" Then
            'nothing
        ElseIf lsresults = "OK" Then
            ' Prefers the DT updater. It switches to "RALVORIA Updater.exe" only when the DT file
            ' is missing and the other file exists, and otherwise keeps the DT name.
            Dim s As String = "RALVORIA UpdaterDT.exe"

      If Not File.Exists(lsDirProgram + s) And File.Exists(lsDirProgram + "RALVORIA Updater.exe") Then
        s = "RALVORIA Updater.exe"
      End If

      'License change was succesfull
      MsgBox(lsMessageLicenseChangeRestart, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)

      Try
        ' With folder "D\", program "A.exe" and command line "x", the argument is
        ' "RESTART|D\A.exe|1|||x|". Any start failure is swallowed, so the user sees only the
        ' restart message shown before it.
        Process.Start(lsDirProgram + s, "RESTART|" + lsDirProgram + lsProgramName + "|" + "1" + "|||" + lsCommandLine + "|")
      Catch ex As Exception

      End Try
      Exit Sub
        ElseIf lsresults.StartsWith("NOUSERCODE") Then
            smesg = ""
            ' Text after the first pipe is the reason. "NOUSERCODE|bad key" shows the message
            ' followed by " 'bad key'". Both "NOUSERCODE" and "NOUSERCODE|" fall back to the
            ' message without a reason.
            If lsresults.IndexOf("|") > -1 Then
                smesg = lsresults.Substring(lsresults.IndexOf("|") + 1)
            End If

            If smesg <> "" Then
                MsgBox(lsMessageNoUserCode + " '" + smesg + "'", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)
            Else
                MsgBox(lsMessageNoUserCodeWithoutReason, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)
            End If
        ElseIf lsresults = "NOTSUPPORTED" Then
      MsgBox(lsMessageLicenseTypeNotSupported, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)
    ElseIf lsresults = "CANNOTCHANGE" Then
      MsgBox(lsMessageCannotChangeLicense, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)
    ElseIf lsresults = "VISTADOESNOTEXISTS" Or lsresults = "VISTAINVALID" Then
      'The directory with the licenses does not exist
      MsgBox(lsMessageLicenseFolderNotAvailable, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)
    Else
      ' Catches every code not matched above and appends the raw code after a space, so unexpected
      ' results still reach the user.
      MsgBox(lsMessageErrorChangingLicense + " " + lsresults, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, lsSoftwarenaam)
      Exit Sub
    End If

        ' Reached after the QUIT, NOACTIVATION, NOUSERCODE, NOTSUPPORTED, CANNOTCHANGE and
        ' Vista-folder branches. The OK and unknown-code branches leave earlier.
        fLicentieAanpassen.Dispose()
        fLicentieAanpassen = Nothing
    End Sub

End Class

Imports MySql.Data.MySqlClient
Imports RALVORIA.Applications.RALVORIA_Licensing_Module
Imports System.Runtime.InteropServices
Imports LogicNPLicensing
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.ComponentModel
Imports System.Text
Imports System.IO
Imports RALVORIA.General
Imports AxLogicNPLicensing

''' <summary>
''' Class contains all necesary functions and subs for Software Protection function library(Dll)
''' </summary>
Public Class RALVORIA_Licensing_Functions

    Dim lsSoftwarename As String = ""
#Region "GUI constants"
    'Constants for SHGetFolderPath
    Public Const S_OK As Integer = 0                        ' OK
    Public Const S_FALSE As Integer = 1
    Public Const E_INVALIDARG As Integer = &H80070057       ' L"Invalid argument"
    Public Const CSIDL_LOCAL_APPDATA As Long = &H1CS 'CONSTANTEN voor API voor ini-files!
    Public Const CSIDL_FLAG_CREATE As Long = &H8000
    Public Const CSIDL_COMMON_APPDATA As Long = &H23S   'constante voor code 35
    Public Const SHGFP_TYPE_CURRENT As Integer = &H0        'van Internet
    Public Const SHGFP_TYPE_DEFAULT As Integer = &H1
    Public Const MAX_PATH As Long = 260
    Public WM_SYSCOMMAND As Integer = &H112    'For X and close
    Public SC_CLOSE As UInt32 = &HF060
#End Region

    ''' <summary>
    ''' Set only when a check returns "OK": the last licence block and network block.
    ''' </summary>
    Public gsAArray As String
    Public gsBarray As String

#Region "GetSetLicenceKey"

    '* Declare aliases for SHGetFolderPathA in SHFOLDER.DLL.
    ' *
    ' * DLL      API Function     Alias
    ' * -------- **************** ********************
    ' * SHFOLDER SHGetFolderPathA SHGetFolderPath
    ' * SHFOLDER SHGetFolderPathA SHGetFolderPath1
    Declare Function SHGetFolderPath Lib "shfolder.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As Long, ByVal nFolder As Long, ByVal hToken As Long, ByVal dwFlags As Long, ByVal pszPath As String) As Long

    Declare Function SHGetFolderPath1 Lib "shfolder" Alias "SHGetFolderPathA" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal pszPath As String) As Integer

    Public Function SHGetFolderPath(ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As StringBuilder) As Integer

    End Function
#End Region
    Dim lsValidationKey As String
    Dim lsValidationKeyFloatingLicense As String
    Dim lsLicenseName As String
    Dim liLicenseNameLength As Integer
    Dim lsVistaSafeLicensePath As String
    Dim lsDirLicenseServiceURL As String
    Dim lsLicenseServiceSettingsFilePath As String
    'De volgende vars worden gebruikt in BBI_Cryptolicensing
    Dim lsLicenseMaxActivations As String = "1"

    ''' <summary>
    ''' Sets gbActivated and ResultActivation to the same outcome. Only the exact activation string
    ''' makes both True; any other value, including Nothing or an empty string, leaves both False.
    ''' BBICryptolicensingSub refuses to run until gbActivated is True.
    ''' </summary>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)
        'If you get here the activation is done with your software
        gbActivated = False
        ResultActivation = False
        'PLEASE NOTE: THIS EXAMPLE IS OBSCURED TO SHOW HOW THIS IS ACHEIVED, PLEASE CREATE YOUR ACTIVATION PROCESS
        If ActivationCode = "FHBXWOPUR63926DNMCVSHJEOT937WJ85GHD5628452D" Then
            gbActivated = True
            ResultActivation = True
        End If

    End Sub

    ''' <summary>
    ''' For callers that pass the activation through the Activation property; gbActivated stays as it is.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Licensing"

    ''' <summary>
    ''' This only sets lbAccessOKLicensing. It does not change gbActivated, which is what
    ''' BBICryptolicensingSub checks.
    ''' </summary>
    Public WriteOnly Property Activation() As String
        Set(ByVal value As String)
            If value = "FHBXWOPUR63926DNMCVSHJEOT937WJ85GHD5628452D" Then
                lbAccessOKLicensing = True
                Exit Property
            Else
                lbAccessOKLicensing = False
                Exit Property
            End If
        End Set
    End Property
    Public WriteOnly Property SoftwareName() As String
        Set(ByVal value As String)
            lsSoftwarename = value
        End Set
    End Property
    Public WriteOnly Property ValidationKey() As String
        Set(ByVal value As String)
            lsValidationKey = value
        End Set
    End Property
    Public WriteOnly Property ValidationKeyFloatingLicense() As String
        Set(ByVal value As String)
            lsValidationKeyFloatingLicense = value
        End Set
    End Property

    Public WriteOnly Property LicenseName() As String
        Set(ByVal value As String)
            lsLicenseName = value
        End Set
    End Property
    ''' <summary>
    ''' This must equal the length of LicenseName. Mid writes at most this many characters plus one,
    ''' so a shorter value cuts the name and drops its Chr(0) terminator. A name of 3 fills bytes 19
    ''' to 22. Anything over 13 reaches byte 33 and later, which the licence block then overwrites.
    ''' </summary>
    Public WriteOnly Property LicenseNameLength() As Integer
        Set(ByVal value As Integer)
            liLicenseNameLength = value
        End Set
    End Property
    Public WriteOnly Property VistaSafeLicensePath() As String
        Set(ByVal value As String)
            lsVistaSafeLicensePath = value
            'For license activation on network
        End Set
    End Property
    Public WriteOnly Property LicenceServiceURLPath() As String
        Set(ByVal value As String)
            lsDirLicenseServiceURL = value
            'For license activation on network
        End Set
    End Property
    Public WriteOnly Property LicenseServiceSettingsFilePath() As String
        Set(ByVal value As String)
            lsLicenseServiceSettingsFilePath = value
            'For license activation on network
        End Set
    End Property
    Public WriteOnly Property LicenseServiceQueryCode As String
        Set(ByVal value As String)
            lsQueryCodeLicensing = value
            'For license activation on network
        End Set
    End Property

    Public ReadOnly Property CryptoLicenceMachinecode As String
        Get
            Return lsCryptoLicenceMachinecode
        End Get
    End Property

    Public WriteOnly Property DevelopmentEnvironment As Boolean
        Set(ByVal value As Boolean)
            gbDevelopmentEnvironment = value
        End Set
    End Property

    Public ReadOnly Property GetMaxActivations As String
        Get
            Return lsLicenseMaxActivations
        End Get
    End Property
#End Region

    ''' <summary>
    ''' BBI license checking 
    ''' </summary>
    ''' <param name="pSerialNumberLicense">The BBI serialnumber that relates to the license</param>
    ''' <param name="pUserFieldOfLicense">The string in the userfield of the license</param>
    ''' <returns>Status of license: OK or an ERROR code</returns>
    Public Function BBICryptolicensingSub(ByRef pSerialNumberLicense As String,
                                          ByRef pUserFieldOfLicense As String,
                                          ByVal pAppLicenseControl As CryptoLicense,
                                          Optional pMachinecodeMode As MachineCodeMode_Enum = MachineCodeMode_Enum.Factory) As String
        'LET OP DAT GEZET IS DAT DE CRYPTOLICENSING USB KEY DATIS VERLOPEN.
        Dim lbAccessOK As Boolean
        Dim lsText As String
        Dim licensecode As String = Nothing
        Dim lsResNLW As String
        Dim liDrv As Integer
        Dim licheck As Integer
        Dim liUserFieldSize As Integer
        Dim lsUserFieldTemp As String
        Dim lswaarde As String = ""
        Dim lycurdir As String   'notitie op temp verzetten en later terugzetten!
        Dim lsSerialNoLicense As String
        Dim lcLEP_Revisie, lcLEP_Build, lcLEP_Waarde As Double
        Dim liLDPC As Integer
        Dim liEDPC As Integer
        ' Returns before any working directory or form state is touched.
        If Not gbActivated Then
            Return "ERROR1|(Not activated)"
        End If
        ' Any error while creating the general functions object is ignored.
        On Error Resume Next
        If IsNothing(gsRALVORIAGeneral) Then gsRALVORIAGeneral = New RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", lbAccessOK)
        On Error GoTo 0

        'Hide the Crypto Licensing form that we have added to our project....

        With lsCryptoLicensingControlForm
            .Visible = False
            .ShowInTaskbar = False
        End With
        ' The working directory is saved so it can be restored after the search changes it with
        ' ChDrive and ChDir.
        lycurdir = Microsoft.VisualBasic.FileSystem.CurDir()
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("CURDIRNOW=" & lycurdir)

        'set licensecode and userfield properly

        For liDrv = -1 To 0

            ' The loop runs exactly twice. Pass -1 searches the path from VistaSafeLicensePath.
            ' Pass 0 searches with an empty path, and failure there is final.
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("BBIDRV=" & liDrv)
            ' Reset on each pass. The L2 handler sets it to 1 when changing drive or folder fails,
            ' which skips the licence call for that pass.
            licheck = 0
            If liDrv = -1 Then
                Dim buf As System.Text.StringBuilder
                buf = New System.Text.StringBuilder(300)

                Dim hresult As Long
                ' Only the result is compared with S_OK. On any other result lsText is cleared and
                ' the search goes on from an empty path.
                hresult = SHGetFolderPath(0, CSIDL_COMMON_APPDATA, 0, SHGFP_TYPE_CURRENT, buf)

                lsText = lsVistaSafeLicensePath.ToString
                If hresult <> S_OK Then

                Else
                    ' InStr returns 0 when there is no Chr(0), so the path is cut only at a
                    ' terminator that is actually present.
                    If InStr(1, lsText, Chr(0), CompareMethod.Binary) - 1 >= 0 Then
                        lsText = Left(lsText, InStr(1, lsText, Chr(0), CompareMethod.Binary) - 1)
                    End If
                    GoTo L5
                End If
                lsText = ""
L5:

                lsText = gsRALVORIAGeneral.ProperPath(lsText)
                ' A CLLicense subfolder is used only if the licence file exists inside it.
                If System.IO.File.Exists(gsRALVORIAGeneral.ProperPath(lsText) + "CLLicense\" + lsLicenseName & ".cry") Then
                    lsText = lsText + "CLLicense"
                End If
                On Error GoTo L2
                ' Left(lsText, 2) takes the drive part, as in "C:".
                ChDrive(Left(lsText, 2))
                ChDir(lsText)
                On Error GoTo 0
            Else
                If liDrv = 0 Then
                    lsText = ""
                End If
            End If

            If licheck = 0 Then

                ' This is a 784-character request block, and every position below is 1-based as
                ' Mid uses it.
                licensecode = Strings.StrDup(784, Chr(0))
                Mid(licensecode, 1, 1) = (Chr(1))
                Mid(licensecode, 8, 1) = Chr(0)
                If liDrv = 1 Then
                    Mid(licensecode, 17, 1) = Chr(liDrv)
                Else
                    If liDrv = -1 Then
                        ' Converts the current drive letter to a number: "C" is 67, minus 64 gives
                        ' 3, so A is 1.
                        Mid(licensecode, 17, 1) = Chr(Asc(UCase(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.FileSystem.CurDir(), 1))) - 64)
                    Else
                        Mid(licensecode, 17, 1) = Chr(Asc(UCase(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.FileSystem.CurDir(), 1))) - 64)
                    End If
                End If
                'Set licensename
                Mid(licensecode, 19, liLicenseNameLength + 1) = lsLicenseName + Chr(0)

                'Set presence of executions
                Mid(licensecode, 33, 1) = Chr(1)
                Mid(licensecode, 34, 1) = Chr(0)

                'Executable runs at least once
                Mid(licensecode, 39, 1) = Chr(2)

                'Set Current number of users connected to 1
                Mid(licensecode, 41, 1) = Chr(1)

                Mid(licensecode, 48, 1) = Chr(0)

                'Set userfield on blank
                Mid(licensecode, 102, 1) = Chr(0)

                'Set first byte of userfield with lenght of userdata
                Mid(licensecode, 113, 1) = Chr(6)
                ' The length byte 6 at position 113 matches the 6 characters written from 114.
                Mid(licensecode, 114, 6) = "ARABAS"


                Call VERPROT32CALL_Cryptolicensing(
                licensecode, gsRALVORIAGeneral.ProperPath(lsText), pAppLicenseControl,
                lsLicenseServiceSettingsFilePath, lsValidationKeyFloatingLicense,
                lsDirLicenseServiceURL, lsValidationKey)

                'LEP: bytes 35 & 36(+37) revisie & build nummer. Deze mag 0 zijn bij gelimiteerde licentie.
                'These two have no meaning in a periodical license.
                'Geldige waarden zijn bij een correct LEP apparaat > 0.
                'Bij geen LEP apparaat is deze waarde 0.
                'Bij een apparaat dat vervalt (datum,gebruik) is dit waarde 1. 
                'Bij een geblokkeerd apparaat is deze waarde in LDPC of EDPC 1 hoger dan minymum op grond van codering.

                'Read userfield
                If Strings.Asc(Strings.Mid(licensecode, 145, 1)) > 0 And Strings.Asc(Strings.Mid(licensecode, 145, 1)) <= 15 Then
                    ' The user field is read only when its length byte at 145 is between 1 and 15.
                    ' Otherwise pUserFieldOfLicense keeps the value the caller passed in.
                    If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Lees userfield")
                    liUserFieldSize = Strings.Asc(Mid(licensecode, 145, 1))
                    lsUserFieldTemp = UCase(Trim(Strings.Mid(licensecode, 146, liUserFieldSize)))
                    pUserFieldOfLicense = lsUserFieldTemp
                Else
                End If

                ' Byte 2 equal to 255 means the licence was found. On pass -1 a miss restores the
                ' directory and tries pass 0. On pass 0 it returns ERROR1 with the code, but only
                ' when that code is above 0; otherwise lswaarde keeps the value from pass -1.
                If Strings.Asc(Strings.Mid(licensecode, 2, 1)) <> 255 Then
                    If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Licentie niet gevonden " & Strings.Asc(Mid(licensecode, 2, 1)))
                    If liDrv = -1 Then
                        lswaarde = Strings.Asc(Mid(licensecode, 2, 1))
                    Else
                        If Strings.Asc(Mid(licensecode, 2, 1)) > 0 Then
                            lswaarde = Strings.Asc(Mid(licensecode, 2, 1))
                        End If
                    End If
                    If liDrv = 0 Then
                        BBICryptolicensingSub = "ERROR1|" & lswaarde
                        Return BBICryptolicensingSub
                    Else
                        On Error Resume Next
                        ChDrive(Left(lycurdir, 1).ToUpper & ":")
                        ChDir(lycurdir)
                        On Error GoTo 0

                    End If
                Else
                    If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Licentie gevonden!")
                    Exit For
                End If
            Else
                If liDrv = -1 Then
                    On Error Resume Next
                    ChDrive(Left(lycurdir, 1).ToUpper & ":")
                    ChDir(lycurdir)
                    On Error GoTo 0
                End If
            End If
        Next

        pSerialNumberLicense = ""
        ' pSerialNumberLicense has already been cleared, so an ERROR2 result reports an empty
        ' serial.
        If Asc(Mid(licensecode, 3, 1)) = 0 Then
            BBICryptolicensingSub = "ERROR2"
            Exit Function
        End If
        ' The serial is taken from positions 49 to 58, with spaces trimmed.
        lsSerialNoLicense = Strings.Trim(Mid(licensecode, 49, 10))
        pSerialNumberLicense = lsSerialNoLicense

        'WAARDES <1 ZIJN FOKKED, LET OP!
        If Asc(Mid(licensecode, 7, 1)) = 0 Then
            lcLEP_Waarde = -1
        Else
            lcLEP_Revisie = Asc(Mid(licensecode, 35, 1))
            lcLEP_Build = Asc(Mid(licensecode, 36, 1))
            ' For example, revision 5 and build 2 give 256 * 2 + 5 = 517. When byte 7 is 0 the
            ' value is -1.
            lcLEP_Waarde = 256 * lcLEP_Build + lcLEP_Revisie
            If Asc(Mid(licensecode, 37, 1)) = 1 Then
                'Missing device, may result in a nonfunctional software
                BBICryptolicensingSub = "ERROR_LEP"
                Exit Function
            End If
        End If

        'DP bit LDPC- en EDPC-bytes: if 1 then license blocked!
        'LDPC
        If Strings.Asc(Strings.Mid(licensecode, 107, 1)) = 0 Then
            'GOOD
        Else
            ' Byte 107 says whether an LDPC status is present and byte 108 holds it. 0 passes, 2
            ' means expired, and any other value means blocked.
            liLDPC = Strings.Asc(Strings.Mid(licensecode, 108, 1))
            If liLDPC = 0 Then
                'all is well
            Else
                If liLDPC = 2 Then
                    'LDPC date has expired
                    BBICryptolicensingSub = "ERROR_LDP_DATUMFOUT"
                    Exit Function
                Else
                    'LDPC has been blocked
                    BBICryptolicensingSub = "ERROR_LDP_GEBLOKKEERD"
                    Exit Function
                End If
            End If
        End If
        'EDPC
        If Strings.Asc(Strings.Mid(licensecode, 40, 1)) = 0 Then
            'GOOD
        Else
            ' The same rule as LDPC, with the flag in byte 40 and the status in byte 38.
            liEDPC = Strings.Asc(Strings.Mid(licensecode, 38, 1))
            If liEDPC = 0 Then
                'all is well
            Else
                If liEDPC = 2 Then
                    'EDPC date has expired
                    BBICryptolicensingSub = "ERROR_EDP_DATUM"
                    Exit Function
                Else
                    'EDPC has been blocked
                    BBICryptolicensingSub = "ERROR_EDP_GEBLOKKEERD"
                    Exit Function
                End If
            End If
        End If

        ' This is a 128-character network request block. Its answer comes back in byte 2.
        lsResNLW = Strings.StrDup(128, Chr(0))
        Mid(lsResNLW, 1, 1) = Chr(1)
        Mid(lsResNLW, 3, 1) = Chr(0)
        Mid(lsResNLW, 8, 1) = Chr(1)
        Mid(lsResNLW, 19, liLicenseNameLength + 1) = lsLicenseName + Chr(0)

        Call VERNLW32CALL_Cryptolicensing(lsResNLW, gsRALVORIAGeneral.ProperPath(lsText), pAppLicenseControl,
                                          lsValidationKeyFloatingLicense, lsLicenseServiceSettingsFilePath,
                                          lsDirLicenseServiceURL, lsLicenseMaxActivations)
        ' Only 255 or 1 in byte 2 get past this point. Str adds a leading space, so code 3 returns
        ' "ERROR_NETLIMITFOUT| 3".
        If Strings.Asc(Strings.Mid(lsResNLW, 2, 1)) <> 255 Then
            If Strings.Asc(Strings.Mid(lsResNLW, 2, 1)) <> 1 Then
                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("BBICryptoLicensingSub fout")
                ' The block is rewritten with byte 39 at 1 instead of 2 before refusing, so this
                ' start is not left recorded as an execution.
                Mid(licensecode, 39, 1) = Chr(1)

                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Restore executions")
                Call VERPROT32CALL_Cryptolicensing(licensecode, gsRALVORIAGeneral.ProperPath(lsText), pAppLicenseControl,
                                                   lsLicenseServiceSettingsFilePath,
                                                   lsValidationKeyFloatingLicense, lsDirLicenseServiceURL, lsValidationKey)
                Return "ERROR_NETLIMITFOUT|" & Str(Asc(Mid(lsResNLW, 2, 1)))

            End If
        End If


        ' Reached with byte 2 at 255. If byte 7 is 0 there is no network licence data and the
        ' check goes on locally. Otherwise the seat limit is treated as reached.
        If Strings.Asc(Strings.Mid(lsResNLW, 2, 1)) <> 1 Then
            If Strings.Asc(Strings.Mid(lsResNLW, 7, 1)) = 0 Then
                'no licensedata for running licensing
                'IF NETL is not found go licensing without network

            Else
                'Protection module needs executions
                'Restore the executions otherwise this execution was erroniously 
                Mid(licensecode, 39, 1) = Chr(1)

                Call VERPROT32CALL_Cryptolicensing(licensecode, gsRALVORIAGeneral.ProperPath(lsText), pAppLicenseControl,
                                                   lsLicenseServiceSettingsFilePath, lsValidationKeyFloatingLicense,
                                                   lsDirLicenseServiceURL, lsValidationKey)

                'TO DETERMINE IF THE MAXIMUM ALLOWED USERS IS REACHED LOOK AT RESPONSE BYTE 6 (lsResNLW)
                Return "ERROR_MAXGEBRUIKERS"

            End If
        End If
        gsAArray = licensecode
        gsBarray = lsResNLW

        ' The saved directory is restored only on the OK path and after a pass -1 miss.
        On Error Resume Next
        ChDrive(Left(lycurdir, 1).ToUpper & ":")
        ChDir(lycurdir)
        On Error GoTo 0

        Return "OK"

' Resume Next continues with the statement after the failing one, so ChDir is still tried after a
' ChDrive failure. licheck = 1 then skips the licence call for that pass.
L2:
        licheck = 1
        Resume Next

    End Function

    ''' <summary>
    ''' Does nothing when not activated. The heartbeat slot release flag is set before Dispose so
    ''' that disposing also releases the seat. Errors are ignored.
    ''' </summary>
    Public Overridable Sub ReleaseLicense()
        If gbActivated = False Then Exit Sub
        On Error Resume Next
        lsCryptoLicensingControlForm.AxCryptoLicense1.ReleaseHeartbeatSlotOnDispose = True
        lsCryptoLicensingControlForm.AxCryptoLicense1.Dispose()
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Returns an empty string when reading the machine code from the control throws.
    ''' </summary>
    Public Overridable Function GetLocalMachineCode() As String
        Dim lsReturn As String = ""
        Try
            lsReturn = lsCryptoLicensingControlForm.AxCryptoLicense1.LocalMachineCodeAsString
        Catch ex As Exception

        End Try

        Return lsReturn
    End Function

    Public Enum MachineCodeMode_Enum
        Factory = 0
        RALVORIA = 1
    End Enum

End Class

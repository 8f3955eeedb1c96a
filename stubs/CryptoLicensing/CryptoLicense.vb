' Stand-in for the LogicNP CryptoLicensing licence control (LogicNPLicensing.CryptoLicense and the
' ActiveX wrapper AxLogicNPLicensing.AxCryptoLicense). It holds only the members that the callers
' use. It has no validation key and no licence service, so it accepts no licence code: Status
' always reports an invalid licence and no limits, executions or activations are granted.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace LogicNPLicensing

    <Flags>
    Public Enum LicenseStatus
        Valid = 0
        LS_InvalidLicense = 1
        LS_Expired = 2
        LS_InvalidMachinecode = 4
        LS_RunningInVM = 8
        LS_DebuggerDetected = 16
        LS_ProcessMonitorDetected = 32
        LS_DateTampered = 64
        LS_TimeTampered = 128
    End Enum

    Public Enum LicenseStorageMode
        LS_File = 0
    End Enum

    ''' <summary>The licence object, handed around by the callers without use of its members.</summary>
    Public Class CryptoLicense
        Inherits Component
    End Class

End Namespace

Namespace AxLogicNPLicensing

    ''' <summary>The form-hosted licence control: refuses every licence code.</summary>
    Public Class AxCryptoLicense
        Inherits Control
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property ValidationKey As String = ""
        Public Property LicenseCode As String = ""
        Public Property LicenseServiceURL As String = ""
        Public Property LicenseServiceSettingsFilePath As String = ""
        Public Property FileStoragePath As String = ""
        Public Property StorageMode As LogicNPLicensing.LicenseStorageMode = LogicNPLicensing.LicenseStorageMode.LS_File
        Public Property IncludeProcessIDInMachineCode As Boolean
        Public Property ReleaseHeartbeatSlotOnDispose As Boolean
        Public Property CurrentExecutions As Integer

        Public ReadOnly Property Status As LogicNPLicensing.LicenseStatus
            Get
                Return LogicNPLicensing.LicenseStatus.LS_InvalidLicense
            End Get
        End Property

        Public ReadOnly Property LocalMachineCodeAsString As String
            Get
                Return Environment.MachineName
            End Get
        End Property

        Public ReadOnly Property ID As String = ""
        Public ReadOnly Property UserData As String = ""
        Public ReadOnly Property HasUserData As Boolean
        Public ReadOnly Property ActivationsAreFloating As Boolean
        Public ReadOnly Property MaxActivations As Integer
        Public ReadOnly Property HasMaxExecutions As Boolean
        Public ReadOnly Property HasDateExpires As Boolean
        Public ReadOnly Property HasMaxUsageDays As Boolean
        Public ReadOnly Property HasMaxUniqueUsageDays As Boolean
        Public ReadOnly Property HasMaxCumulativeRuntime As Boolean
        Public ReadOnly Property HasMaxRuntime As Boolean
        Public ReadOnly Property RemainingExecutions As Integer
        Public ReadOnly Property RemainingUsageDays As Integer
        Public ReadOnly Property DateExpires As Date = Date.MinValue

        Public Function IsEvaluationExpired() As Boolean
            Return False
        End Function

        Public Function IsEvaluationTampered() As Boolean
            Return False
        End Function

        Public Function GetCurrentActivationCount() As Integer
            Return 0
        End Function

        ''' <summary>There is no licence service: the query fails.</summary>
        Public Function QueryWebService(ByVal queryCode As String, Optional ByVal arg1 As String = Nothing, Optional ByVal arg2 As String = Nothing) As String
            Throw New InvalidOperationException("No licence service is available.")
        End Function

        Public Sub ResetStatus()
        End Sub

        Public Sub Remove()
            LicenseCode = ""
        End Sub
    End Class

End Namespace

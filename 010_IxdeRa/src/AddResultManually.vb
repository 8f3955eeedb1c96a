Public Class AddResultManually

    Private lfFont As Font

    Public WriteOnly Property SetFont() As Font
        Set(ByVal FontSetting As Font)
            ' Load copies this onto the form, so set it before showing.
            lfFont = FontSetting
        End Set
    End Property


    Public Structure ConfiguratieResult

        Dim Result As String
    End Structure

    Private lsResultSessie As ConfiguratieResult

    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String) ' tijdens het maken van de classe initilaization doen

        Dim dbResult As Boolean

        InitializeComponent()

        gbCommunicationLaboratoriumActivated = False
        ' Both flags start False, so only an exact match of the activation code turns them on.
        ResultActivation = False

        If ActivationCode = "VNW4QP7GNDSUB2" Then

            gbCommunicationLaboratoriumActivated = True
            ResultActivation = True

        End If

        'initializeren ralvoria general function
        Try
            gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", dbResult)
        Catch ex As Exception
            ' A constructor exception clears only the caller's flag; the global flag set above
            ' stays True, so Load still opens the form.
            ResultActivation = False
        End Try

        'laden taal en de config code
        dbResult = LoadTextLaboratoryCommunication(ConfigCentralFolder)

        gsDirConfigCentral = ConfigCentralFolder

    End Sub

    Public ReadOnly Property GetResult() As ConfiguratieResult
        Get
            Return lsResultSessie
        End Get

    End Property


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        If gbCommunicationLaboratoriumActivated = False Then

            ' NOTACCEPTED is set before closing so GetResult tells the caller why the form shut;
            ' otherwise QUIT stays the result.
            lsResultSessie.Result = "NOTACCEPTED"
            Me.Close()
            Return
        End If

        'standaard de form not accepted zetten
        lsResultSessie.Result = "QUIT"

        'zet de font van de user control gelijk aan het formulier
        Me.Font = lfFont

        'lege textboxen op geel zetten
        Dim YellowColor = Color.FromArgb(&HFFFFD7D7)

        On Error Resume Next

        On Error GoTo 0

        ComboBox2.BackColor = YellowColor
        Me.TextBox1.BackColor = YellowColor


    End Sub

End Class

' Shows a form that waits for one scanned barcode and returns it through GetResult. The
' constructor checks a fixed activation string, and the caller sets Title and Information before
' the form loads. Each text change removes semicolons, stores the trimmed text and starts a 500 ms
' timer. When the timer fires and the text still matches, that text becomes the result and the
' form closes. GetResult reads "NOACTIVATION" if the check failed and "QUIT" if the form closes
' with no scan.
Option Explicit On
Option Strict On

Friend Class BarcodeScanOne
    Inherits System.Windows.Forms.Form

    ' Variabelen
    Private gbBarcodeFunctionsActivated As Boolean = False
    Private lsLastbarcode As String = ""
    Private lsSoftwarename As String = ""
    Private lsGetResult As String = ""


    Private lsTitle As String = ""
    Private lsInfoLabel As String = ""


    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        gbBarcodeFunctionsActivated = False

        ' ResultActivation is ByRef so the caller learns the outcome before showing the form; it
        ' stays False unless the code matches exactly.
        ResultActivation = False
        If ActivationCode = "UFNEWONDFBQPDFNSDHUE9782CD" Then
            gbBarcodeFunctionsActivated = True
            ResultActivation = True
        End If

    End Sub

    Public WriteOnly Property SoftwareName() As String
        Set(ByVal value As String)

            lsSoftwarename = value
        End Set
    End Property

    Public ReadOnly Property GetResult() As String
        Get
            Return lsGetResult
        End Get
    End Property

    Public WriteOnly Property Title() As String
        Set(ByVal value As String)

            lsTitle = value
        End Set
    End Property

    Public WriteOnly Property Information() As String
        Set(ByVal value As String)

            lsInfoLabel = value
        End Set
    End Property

    Private Sub BarcodeScanOne_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not gbBarcodeFunctionsActivated Then
            ' Load closes the form at once when not activated, so the caller must check GetResult
            ' instead of expecting a scan.
            lsGetResult = "NOACTIVATION"
            Me.Close()
        Else

            tmrProcessScan.Enabled = False
            tmrProcessScan.Interval = 500

            Me.CenterToScreen()

            Me.Text = lsTitle

            ' Set label
            lblInfoLabel.Text = lsInfoLabel

            ' Default result, kept if the user closes the form before a barcode is accepted.
            lsGetResult = "QUIT"
        End If
    End Sub

    Private Sub txtResetCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBarcode.TextChanged
        gsRALVORIAGeneral.CheckPipeAndHashInText(sender)

        ' Remove ; from the text
        Try
            Dim txtBox As TextBox = Nothing
            txtBox = DirectCast(sender, TextBox)
            Dim lsCurrentText As String = txtBox.Text

            If lsCurrentText.IndexOf(";") > -1 Then
                Try
                    Dim lsHasSlash As String = ";"
                    lsCurrentText = lsCurrentText.Replace(lsHasSlash, "")
                    ' Assigning Text raises TextChanged again; that second pass finds no semicolon
                    ' and only refreshes lsLastbarcode. The caret is then moved to the end so
                    ' further scanner input is appended.
                    txtBox.Text = lsCurrentText
                    txtBox.SelectionStart = txtBox.Text.Length
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception

        End Try

        lsLastbarcode = txtBarcode.Text.Trim
        ' Empty or whitespace-only input never starts the timer.
        If lsLastbarcode <> "" Then
            tmrProcessScan.Enabled = True
        End If
    End Sub

    Private Sub tmrProcessScan_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrProcessScan.Tick
        tmrProcessScan.Enabled = False
        ' Lets queued keystrokes from the scanner reach txtBarcode before the comparison.
        Application.DoEvents()

        ' A mismatch means input is still arriving, so the timer waits another interval.
        If lsLastbarcode <> txtBarcode.Text.Trim Then
            tmrProcessScan.Enabled = True
        Else
            If lsLastbarcode = txtBarcode.Text.Trim Then
                lsGetResult = txtBarcode.Text.Trim
                Me.Close()
            Else
                tmrProcessScan.Enabled = True
            End If
        End If
    End Sub

End Class

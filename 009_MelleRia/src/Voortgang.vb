' Shows a progress form whose header and message labels are set through write-only properties.
' Setting the message also brings the form to the front and pauses briefly. A separate setter
' records whether a supplied key matches a fixed string.
Imports System.Threading

Public Class Voortgang

    Dim lbToegangAkkoord As Boolean = False
    Dim lsSerialNumber As String = ""

    WriteOnly Property Activation() As String
        Set(ByVal Value As String)
            ' Any other value clears the flag, so each assignment replaces the previous result.
            If Value = "ACTIVATION_KEY_PLACEHOLDER" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property

    WriteOnly Property SetHeader() As String
        Set(ByVal Value As String)
            lblVoortganghead.Text = Value
        End Set
    End Property

    WriteOnly Property SetText() As String
        Set(ByVal Value As String)
            lblVoortgang.Text = Value
            ' The form is raised after every message update.
            Call BringToFront2()
        End Set

    End Property

    Public Sub BringToFront2()
        BringToFront()
        ' Blocks the calling thread for 10 milliseconds on each call.
        Thread.Sleep(10)
    End Sub

    Private Sub lblVoortgang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVoortgang.Click

    End Sub

End Class

''' <summary>
''' A borderless progress form with a main label and a sub label. On load it sizes itself to 216 by
''' 48 and switches to DPI autoscaling based on 96 DPI. When its timeout timer fires, it clears the
''' main label and hides itself, so showing it again needs new text and a re-enabled timer.
''' </summary>
Public Class TcpVoortgang
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub TcpVoortgang_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.None
        AutoScaleMode = Windows.Forms.AutoScaleMode.Inherit
        Me.Width = 216
        Me.Height = 48
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    End Sub

    Private Sub lblTekst_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTekst.TextChanged

    End Sub

    Private Sub TimeoutTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeoutTimer.Tick
        ' Disabling the timer first makes each tick one-shot, so the form hides only once per
        ' enable.
        TimeoutTimer.Enabled = False
        Me.lblTekst.Text = ""
        Me.Visible = False
    End Sub

    Private Sub lblTekstSub_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTekstSub.ParentChanged

    End Sub

    Private Sub lblTekst_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTekst.ParentChanged

    End Sub

    Private Sub lblTekst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTekst.Click

    End Sub
End Class

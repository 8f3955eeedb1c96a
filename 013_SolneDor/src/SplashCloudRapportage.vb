''' <summary>
''' Start-up splash of the cloud version, shown when no library splash is shown; StatusText shows
''' the step that runs.
''' </summary>
Public Class SplashCloudRapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the software name and full version, filled in at Load.
    ''' </summary>
    Friend WithEvents lblTitel As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    ''' <summary>
    ''' Lays out the window in code: a large title at the top and a status line near the bottom of a
    ''' borderless 400 by 140 window, centred on screen and kept out of the taskbar.
    ''' </summary>
    Public Sub New()
        lblTitel = New System.Windows.Forms.Label With {.Location = New Point(12, 20), .Size = New Size(376, 30), .Font = New Font("Tahoma", 14)}
        lblStatus = New System.Windows.Forms.Label With {.Location = New Point(12, 110), .Size = New Size(376, 20)}
        Controls.AddRange(New Control() {lblTitel, lblStatus})
        ClientSize = New Size(400, 140)
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
    End Sub

    Private Sub SplashCloudRapportage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title is set at Load rather than in the constructor, so it uses the globals as they
        ' stand when the form is loaded.
        lblTitel.Text = gsSoftwareNaam & " " & gsVersieFull
    End Sub

    Public Sub StatusText(ByVal Tekst As String)
        lblStatus.Text = Tekst
        ' Refresh repaints the label at once, so each new step shows even while the caller keeps
        ' the UI thread busy.
        lblStatus.Refresh()
    End Sub
End Class

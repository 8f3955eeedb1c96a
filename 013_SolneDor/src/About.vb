' Shows the product name, version, company name and serial number in a fixed-size dialog, with the
' text filled from globals on Load; the assembly attribute lets the test assembly reach the Friend
' controls.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SolneDor.Forms.Tests")>

''' <summary>
''' Information screen from the main menu (Help, Informatie): product name, version, licence
''' holder and serial number.
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        lblInfo = New System.Windows.Forms.Label With {.Location = New Point(12, 12), .Size = New Size(360, 100)}
        btnOK = New System.Windows.Forms.Button With {.Text = "OK", .Location = New Point(297, 120), .DialogResult = DialogResult.OK}
        Controls.AddRange(New Control() {lblInfo, btnOK})
        AcceptButton = btnOK
        ClientSize = New Size(384, 155)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
    End Sub

    ''' <summary>
    ''' Filled on Load, not in the constructor, so the globals are read when the form is first
    ''' shown.
    ''' </summary>
    Private Sub About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = gsSoftwareNaam
        lblInfo.Text = gsSoftwareNaam & vbCrLf & "Versie " & gsVersieFull & vbCrLf & vbCrLf & gsRALVORIAAlgemeen.CompanyName & vbCrLf & gsSerienumLicentie
    End Sub
End Class

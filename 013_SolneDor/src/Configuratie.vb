' Holds the state of a Windows Forms configuration dialog: text boxes, labels and check boxes for
' an email tab covering SMTP server and port, sender name and address, account credentials, SSL
' and authentication, plus a personal API key box, a reset button and a folder picker. Private
' fields keep string settings, a restart flag and an array of DefLaboratoria with an integer
' count.
Partial Public Class Configuratie
    Inherits System.Windows.Forms.Form

    Private lsModusEnd As String
    Private openFileName As String
    Private folderName As String
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared WithEvents so that methods of this class can attach to the control's events through
    ''' Handles clauses, and Friend so that other code in the same assembly can reach the control.
    ''' </summary>
    Friend WithEvents txtSMARTAPIKeyPersoonlijk As System.Windows.Forms.TextBox
    Friend WithEvents lblSMARTAPIKeyPersoonlijk As System.Windows.Forms.Label
    Friend WithEvents btnSMARTResetConfiguratie As System.Windows.Forms.Button
    Friend WithEvents tabEmail As System.Windows.Forms.TabPage
    Friend WithEvents lblMailHead2 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtEmailCredentialsPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailCredentialsAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailAlgAfzNaam As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailAlgAfzEmail As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The SMTP port is held as free text, so it must be converted wherever a numeric port is
    ''' needed.
    ''' </summary>
    Friend WithEvents txtEmailAlgSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailAlgSMTP As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailCredentialsAccount As System.Windows.Forms.Label
    Friend WithEvents lblEmailCredentialsPassword As System.Windows.Forms.Label
    Friend WithEvents chkEmailAuthentication As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmailSSL As System.Windows.Forms.CheckBox
    Friend WithEvents lblMailHead1 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents lblEmailAlg5 As System.Windows.Forms.Label
    Friend WithEvents lblEmailAlg4 As System.Windows.Forms.Label
    Friend WithEvents lblEmailAlg3 As System.Windows.Forms.Label
    Friend WithEvents lblEmailAlg2 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Private lbRestart As Boolean
    Private liNrLaboratoria As Integer
    Private lsLaboratoria() As DefLaboratoria

End Class

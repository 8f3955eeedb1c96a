' Defines a Windows Forms window that holds a TCP client, a byte buffer, a start time and two
' public settings; its constructor builds the controls and its handlers have empty bodies.
Imports WinFormAnimation


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    Dim client As System.Net.Sockets.TcpClient
    Dim data() As Byte
    Public gdStartTime As DateTime
    Public gbNietReagerenComm As Boolean = False
    Public gsFileTypeComm As String = "ASB"

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent must run first so the form's controls exist before anything uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Hoofdmenu_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
    End Sub


    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

    End Sub

End Class

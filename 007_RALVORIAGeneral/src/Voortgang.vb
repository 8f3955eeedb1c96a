' Progress window that shows a header and, in the same place, either a status text or a progress
' bar. SetProgressBar hides the text and resets the bar to zero, RaiseProgressBar moves the bar
' forward, and HideProgressBar switches back to the text. Most updates call Application.DoEvents
' so the form repaints while the calling code keeps the UI thread busy.
Imports System.Threading

Public Class Voortgang
    Public Sub ProgressFormShow(ByVal Header As String, ByVal Text As String)
        lblVoortganghead.Text = Header
        lblVoortgang.Text = Text
        BringToFront()
        Me.Show()
    End Sub

    Public Sub SetProgressBar(ByVal MaxValue As Integer, ByVal HeaderText As String)
        lblVoortgang.Visible = False
        ' A Nothing or empty header leaves the current header in place.
        If Not IsNothing(HeaderText) AndAlso HeaderText <> "" Then
            lblVoortganghead.Text = HeaderText
        End If
        ProgressBar1.Maximum = MaxValue
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        BringToFront()
        Application.DoEvents()
    End Sub

    Public Sub HideProgressBar()
        lblVoortgang.Visible = True
        ProgressBar1.Visible = False
        BringToFront()
        Application.DoEvents()
    End Sub

    Public Sub RaiseProgressBar(ByVal ValueToRaise As Integer)
        Try
            ProgressBar1.Value = ValueToRaise
            Application.DoEvents()
        Catch ex As Exception
            ' Any value outside Minimum..Maximum makes ProgressBar.Value throw, so it is clamped
            ' to Maximum, even when negative; with Maximum 50, raising to 60 shows a full bar.
            ProgressBar1.Value = ProgressBar1.Maximum
            Application.DoEvents()
        End Try
        ProgressBar1.Visible = True
        BringToFront()
    End Sub

    Public Sub ProgressFormChange(ByVal Header As String, ByVal Text As String)
        lblVoortganghead.Text = Header
        lblVoortgang.Text = Text
        BringToFront()
        Application.DoEvents()
    End Sub

    Public WriteOnly Property SetHeader() As String
        Set(ByVal value As String)
            lblVoortganghead.Text = value
        End Set
    End Property

    Public WriteOnly Property SetText() As String
        Set(ByVal value As String)
            lblVoortgang.Text = value
            ' Unlike the other updaters this pumps no messages; it only brings the form forward
            ' and pauses the thread for 10 ms.
            BringToFront2()
        End Set
    End Property

    Public Sub BringToFront2()
        BringToFront()
        Thread.Sleep(10)
    End Sub

    Dim lsSerialNumber As String = ""

    Private Sub Voortgang_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class

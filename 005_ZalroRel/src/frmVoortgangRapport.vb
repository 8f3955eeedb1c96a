''' <summary>
''' Mirrors the value of one stored ProgressBar onto the report progress form in
''' Algemeen2.VoortgangRapportfrm. Both properties share the field Value, so a bar must be assigned
''' before either property is read. Reading a property pushes that bar's value onto ProgressBar1 or
''' ProgressBar2 of that form.
''' </summary>
Public Class frmVoortgangRapport
    Dim Value As ProgressBar
    Public Property ProgressBarx1() As ProgressBar
        Get

            ' Maximum is raised first because a ProgressBar rejects a Value above Maximum. For
            ' example, with Maximum 100 and value 120, Maximum becomes 120 and the assignment
            ' succeeds.
            If Algemeen2.VoortgangRapportfrm.ProgressBar1.Maximum < Value.Value Then
                Algemeen2.VoortgangRapportfrm.ProgressBar1.Maximum = Value.Value
            End If

            Algemeen2.VoortgangRapportfrm.ProgressBar1.Value = Value.Value
            Return Value
        End Get
        Set(ByVal value As ProgressBar)
            ' ProgressBarx2 writes this same field, so setting either property replaces the bar
            ' the other one reads.
            Me.Value = value
        End Set
    End Property
    Public Property ProgressBarx2() As ProgressBar
        Get

            If Algemeen2.VoortgangRapportfrm.ProgressBar2.Maximum < Value.Value Then
                Algemeen2.VoortgangRapportfrm.ProgressBar2.Maximum = Value.Value
            End If

            Algemeen2.VoortgangRapportfrm.ProgressBar2.Value = Value.Value
            Return Value
        End Get
        Set(ByVal value As ProgressBar)
            Me.Value = value
        End Set
    End Property

    Private Sub frmVoortgangRapport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub lblVoortgang_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub frmVoortgangRapport_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Resize

    End Sub
End Class

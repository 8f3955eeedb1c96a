''' <summary>
''' Shows the debug lines that a LAVS call collected (BRABEVIO_Export.DebugInfo), one per line.
''' </summary>
Public Class frmDebugshow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read-only and unwrapped, so each message stays on one row.
    ''' </summary>
    Friend WithEvents txtMessages As New TextBox With {.Name = "txtMessages", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Debug"
        ClientSize = New Size(600, 400)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(txtMessages)
    End Sub

    Public Property Messages As List(Of String)
        Get
            ' Returns a new list; editing it leaves the shown text unchanged.
            Return New List(Of String)(txtMessages.Lines)
        End Get
        Set(value As List(Of String))
            ' A Nothing value clears the box.
            txtMessages.Lines = If(value Is Nothing, New String() {}, value.ToArray)
        End Set
    End Property
End Class

''' <summary>
''' A Windows Forms dialog with the same behaviour: two write-only string settings are stored,
''' queued window messages are processed twice during Load, and Button1 closes the form.
''' </summary>
Public Class RisicobeoordelingDetails
    ''' <summary>
    ''' Starts as "0" and changes only through the ShowKeyboardDynamically setter; no getter exists.
    ''' </summary>
    Private lsShowKeyboardDynamically As String = "0"
    Public WriteOnly Property ShowKeyboardDynamically() As String
        Set(ByVal value As String)
            lsShowKeyboardDynamically = value
        End Set
    End Property
    Private lsDirTabTipKeyboard As String
    Public WriteOnly Property DirTabTipKeyboard() As String
        Set(ByVal value As String)
            lsDirTabTipKeyboard = value
        End Set
    End Property

    Private Sub Inputb_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub Inputb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = Me.Icon
        ' Runs the message loop twice, so queued window events are handled before loading
        ' finishes.
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class

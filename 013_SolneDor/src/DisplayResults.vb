''' <summary>
''' Shows a text file in a window whose caption and heading label are supplied by the caller. The
''' caller sets DropFile, Titel and SubTitel first, and the Load handler then copies them into the
''' controls.
''' </summary>
Public Class DisplayResults
    Private lsDropFile As String
    Private lsLabelTekst As String
    Private lsTitel As String

    Public Property DropFile() As String
        Get
            Return Me.lsDropFile
        End Get
        Set(ByVal value As String)
            Me.lsDropFile = value
        End Set
    End Property

    Public Property Titel() As String
        Get
            Return lsTitel
        End Get
        Set(ByVal value As String)
            lsTitel = value
        End Set
    End Property

    Public Property SubTitel() As String
        Get
            Return lsLabelTekst
        End Get
        Set(ByVal value As String)
            lsLabelTekst = value
        End Set
    End Property


    ''' <summary>
    ''' The stored values are read only here, so changes made after the window has loaded do not
    ''' reach the controls.
    ''' </summary>
    Private Sub DisplayResults_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = lsTitel
        lblBetreft.Text = lsLabelTekst
        With RichTextBox1
            ' A fixed-width font keeps the columns of the plain-text file lined up.
            .Font = New Font("Courier new", 10, FontStyle.Regular)
            .LoadFile(lsDropFile, RichTextBoxStreamType.PlainText)
        End With
    End Sub
End Class

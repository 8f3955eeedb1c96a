''' <summary>
''' The dialog of ShowPicturesSelectionScreen: the caller fills flowpanelPictures with one panel a
''' picture (panel_i, with children named "...|panel_i|i"); a click on a panel or its children
''' colours that panel and keeps its name in lblLastSelected, which OK hands back.
''' </summary>
Public Class PicturesSelectionScreen
    Inherits Form
    Friend WithEvents flowpanelPictures As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
    Friend WithEvents lblLastSelected As New Label With {.Visible = False}
    Friend WithEvents pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Friend WithEvents btnOK As New Button With {.Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Size = New Size(75, 27), .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Anchor = AnchorStyles.Top Or AnchorStyles.Right, .Size = New Size(75, 27), .Text = "Annuleren", .DialogResult = DialogResult.Cancel}
    Public Modus As String = ""
    Public ConfigurationFolder As String = ""
    ''' <summary>
    ''' The selected panel gets this colour, and every other panel gets Transparent.
    ''' </summary>
    Public BackColorSelectedPicture As Color = SystemColors.GradientInactiveCaption

    Public Sub New()
        ClientSize = New Size(800, 600)
        StartPosition = FormStartPosition.CenterScreen
        ' The offsets are taken from the panel's current width. The Right anchor keeps that
        ' distance when Dock later stretches the panel, so OK stays 166 pixels and Cancel 85
        ' pixels from its right edge.
        btnOK.Location = New Point(pnlButtons.Width - 166, 7)
        btnCancel.Location = New Point(pnlButtons.Width - 85, 7)
        ' lblLastSelected sits hidden in the button panel and only carries the selected panel's
        ' name.
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel, lblLastSelected})
        Controls.AddRange(New Control() {flowpanelPictures, pnlButtons})
        AcceptButton = btnOK : CancelButton = btnCancel
    End Sub

    Public WriteOnly Property FormTitle() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The colour follows an exact, case-sensitive name match over the direct children of
    ''' flowpanelPictures. A name that matches no panel clears every colour but is still stored as
    ''' the selection.
    ''' </summary>
    Public Sub SetBackColorSelectedPicture(ByVal PanelName As String, ByVal Index As String)
        For Each pnl As Control In flowpanelPictures.Controls
            pnl.BackColor = If(pnl.Name = PanelName, BackColorSelectedPicture, Color.Transparent)
        Next
        lblLastSelected.Text = PanelName
    End Sub

    Public Sub PictureBoxClick_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' A child named "img|panel_3|3" splits into panel_3 at index 1 and 3 at index 2. A name
        ' with fewer than three parts throws IndexOutOfRangeException.
        Dim lsParts() As String = CType(sender, Control).Name.Split("|"c)
        SetBackColorSelectedPicture(lsParts(1), lsParts(2))
    End Sub

    Public Sub LabelClick_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Labels use the same three-part name as picture boxes, so they share the split.
        PictureBoxClick_Click(sender, e)
    End Sub

    Public Sub PanelClick_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lsName As String = CType(sender, Control).Name
        ' A panel passes its own name, and the index is the text after the last underscore:
        ' panel_12 gives 12. A name without an underscore gives the whole name, because
        ' LastIndexOf returns -1.
        SetBackColorSelectedPicture(lsName, lsName.Substring(lsName.LastIndexOf("_") + 1))
    End Sub
End Class

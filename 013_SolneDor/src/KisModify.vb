''' <summary>
''' Adds or edits one customer of the KIS database. Cancel answers ANNULEREN in gsWizardAnswerSub;
''' the caller reads the fields and the chosen logo after the dialog closes.
''' </summary>
Public Class KisModify
    Inherits System.Windows.Forms.Form

    Friend WithEvents AchternaamLabel As System.Windows.Forms.Label
    Friend WithEvents AchternaamTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AfdelingLabel As System.Windows.Forms.Label
    Friend WithEvents AfdelingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BedrijfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Bezoek_AdresTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Bezoek_PlaatsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Bezoek_PostcodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Correspondentie_adresTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CrediteurnummerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Email_ContLabel As System.Windows.Forms.Label
    Friend WithEvents Email_ContTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Email_bedrijfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Fax_BedrijfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GeslachtComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GeslachtLabel As System.Windows.Forms.Label
    Friend WithEvents InitialenLabel As System.Windows.Forms.Label
    Friend WithEvents InitialenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents KlantnummerTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LandTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PlaatsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PostcodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RechtspersoonTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Telefoon_BedrijfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Telefoon_ContLabel As System.Windows.Forms.Label
    Friend WithEvents Telefoon_ContTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Type_BedrijfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VoorvoegselTextBox As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnLogoDelete As System.Windows.Forms.Button
    Friend WithEvents btnLogoSelect As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblLogo As System.Windows.Forms.Label
    Friend WithEvents lblLogoGeselecteerdItem As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.AchternaamLabel = New System.Windows.Forms.Label With {.Name = "AchternaamLabel"}
        Me.AchternaamTextBox = New System.Windows.Forms.TextBox With {.Name = "AchternaamTextBox"}
        Me.AfdelingLabel = New System.Windows.Forms.Label With {.Name = "AfdelingLabel"}
        Me.AfdelingTextBox = New System.Windows.Forms.TextBox With {.Name = "AfdelingTextBox"}
        Me.BedrijfTextBox = New System.Windows.Forms.TextBox With {.Name = "BedrijfTextBox"}
        Me.Bezoek_AdresTextBox = New System.Windows.Forms.TextBox With {.Name = "Bezoek_AdresTextBox"}
        Me.Bezoek_PlaatsTextBox = New System.Windows.Forms.TextBox With {.Name = "Bezoek_PlaatsTextBox"}
        Me.Bezoek_PostcodeTextBox = New System.Windows.Forms.TextBox With {.Name = "Bezoek_PostcodeTextBox"}
        Me.Correspondentie_adresTextBox = New System.Windows.Forms.TextBox With {.Name = "Correspondentie_adresTextBox"}
        Me.CrediteurnummerTextBox = New System.Windows.Forms.TextBox With {.Name = "CrediteurnummerTextBox"}
        Me.Email_ContLabel = New System.Windows.Forms.Label With {.Name = "Email_ContLabel"}
        Me.Email_ContTextBox = New System.Windows.Forms.TextBox With {.Name = "Email_ContTextBox"}
        Me.Email_bedrijfTextBox = New System.Windows.Forms.TextBox With {.Name = "Email_bedrijfTextBox"}
        Me.Fax_BedrijfTextBox = New System.Windows.Forms.TextBox With {.Name = "Fax_BedrijfTextBox"}
        Me.GeslachtComboBox = New System.Windows.Forms.ComboBox With {.Name = "GeslachtComboBox"}
        Me.GeslachtComboBox.Items.AddRange(New Object() {"Dhr.", "Mevr."})
        Me.GeslachtLabel = New System.Windows.Forms.Label With {.Name = "GeslachtLabel"}
        Me.InitialenLabel = New System.Windows.Forms.Label With {.Name = "InitialenLabel"}
        Me.InitialenTextBox = New System.Windows.Forms.TextBox With {.Name = "InitialenTextBox"}
        Me.KlantnummerTextBox = New System.Windows.Forms.TextBox With {.Name = "KlantnummerTextBox"}
        Me.Label15 = New System.Windows.Forms.Label With {.Name = "Label15"}
        Me.Label7 = New System.Windows.Forms.Label With {.Name = "Label7"}
        Me.LandTextBox = New System.Windows.Forms.TextBox With {.Name = "LandTextBox"}
        Me.PlaatsTextBox = New System.Windows.Forms.TextBox With {.Name = "PlaatsTextBox"}
        Me.PostcodeTextBox = New System.Windows.Forms.TextBox With {.Name = "PostcodeTextBox"}
        Me.RechtspersoonTextBox = New System.Windows.Forms.TextBox With {.Name = "RechtspersoonTextBox"}
        Me.Telefoon_BedrijfTextBox = New System.Windows.Forms.TextBox With {.Name = "Telefoon_BedrijfTextBox"}
        Me.Telefoon_ContLabel = New System.Windows.Forms.Label With {.Name = "Telefoon_ContLabel"}
        Me.Telefoon_ContTextBox = New System.Windows.Forms.TextBox With {.Name = "Telefoon_ContTextBox"}
        Me.Type_BedrijfTextBox = New System.Windows.Forms.TextBox With {.Name = "Type_BedrijfTextBox"}
        Me.VoorvoegselTextBox = New System.Windows.Forms.TextBox With {.Name = "VoorvoegselTextBox"}
        Me.btnCancel = New System.Windows.Forms.Button With {.Name = "btnCancel"}
        Me.btnLogoDelete = New System.Windows.Forms.Button With {.Name = "btnLogoDelete"}
        Me.btnLogoSelect = New System.Windows.Forms.Button With {.Name = "btnLogoSelect"}
        Me.btnOK = New System.Windows.Forms.Button With {.Name = "btnOK"}
        Me.lblLogo = New System.Windows.Forms.Label With {.Name = "lblLogo"}
        Me.lblLogoGeselecteerdItem = New System.Windows.Forms.Label With {.Name = "lblLogoGeselecteerdItem"}
        Me.picLogo = New System.Windows.Forms.PictureBox With {.Name = "picLogo", .SizeMode = PictureBoxSizeMode.Zoom}
        Me.AchternaamLabel.SetBounds(12, 12, 536, 24)
        Me.AchternaamLabel.Text = "AchternaamLabel"
        Me.AchternaamTextBox.SetBounds(12, 40, 536, 24)
        Me.AfdelingLabel.SetBounds(12, 68, 536, 24)
        Me.AfdelingLabel.Text = "AfdelingLabel"
        Me.AfdelingTextBox.SetBounds(12, 96, 536, 24)
        Me.BedrijfTextBox.SetBounds(12, 124, 536, 24)
        Me.Bezoek_AdresTextBox.SetBounds(12, 152, 536, 24)
        Me.Bezoek_PlaatsTextBox.SetBounds(12, 180, 536, 24)
        Me.Bezoek_PostcodeTextBox.SetBounds(12, 208, 536, 24)
        Me.Correspondentie_adresTextBox.SetBounds(12, 236, 536, 24)
        Me.CrediteurnummerTextBox.SetBounds(12, 264, 536, 24)
        Me.Email_ContLabel.SetBounds(12, 292, 536, 24)
        Me.Email_ContLabel.Text = "Email_ContLabel"
        Me.Email_ContTextBox.SetBounds(12, 320, 536, 24)
        Me.Email_bedrijfTextBox.SetBounds(12, 348, 536, 24)
        Me.Fax_BedrijfTextBox.SetBounds(12, 376, 536, 24)
        Me.GeslachtComboBox.SetBounds(12, 404, 536, 24)
        Me.GeslachtLabel.SetBounds(12, 432, 536, 24)
        Me.GeslachtLabel.Text = "GeslachtLabel"
        Me.InitialenLabel.SetBounds(12, 460, 536, 24)
        Me.InitialenLabel.Text = "InitialenLabel"
        Me.InitialenTextBox.SetBounds(12, 488, 536, 24)
        Me.KlantnummerTextBox.SetBounds(12, 516, 536, 24)
        Me.Label15.SetBounds(12, 544, 536, 24)
        Me.Label15.Text = "Label15"
        Me.Label7.SetBounds(12, 572, 536, 24)
        Me.Label7.Text = "Label7"
        Me.LandTextBox.SetBounds(12, 600, 536, 24)
        Me.PlaatsTextBox.SetBounds(12, 628, 536, 24)
        Me.PostcodeTextBox.SetBounds(12, 656, 536, 24)
        Me.RechtspersoonTextBox.SetBounds(12, 684, 536, 24)
        Me.Telefoon_BedrijfTextBox.SetBounds(12, 712, 536, 24)
        Me.Telefoon_ContLabel.SetBounds(12, 740, 536, 24)
        Me.Telefoon_ContLabel.Text = "Telefoon_ContLabel"
        Me.Telefoon_ContTextBox.SetBounds(12, 768, 536, 24)
        Me.Type_BedrijfTextBox.SetBounds(12, 796, 536, 24)
        Me.VoorvoegselTextBox.SetBounds(12, 824, 536, 24)
        Me.btnCancel.SetBounds(12, 852, 536, 24)
        Me.btnCancel.Text = "btnCancel"
        Me.btnLogoDelete.SetBounds(12, 880, 536, 24)
        Me.btnLogoDelete.Text = "btnLogoDelete"
        Me.btnLogoSelect.SetBounds(12, 908, 536, 24)
        Me.btnLogoSelect.Text = "btnLogoSelect"
        Me.btnOK.SetBounds(12, 936, 536, 24)
        Me.btnOK.Text = "btnOK"
        Me.lblLogo.SetBounds(12, 964, 536, 24)
        Me.lblLogo.Text = "lblLogo"
        Me.lblLogoGeselecteerdItem.SetBounds(12, 992, 536, 24)
        Me.lblLogoGeselecteerdItem.Text = "lblLogoGeselecteerdItem"
        Me.picLogo.SetBounds(12, 1020, 100, 100)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.AchternaamLabel, Me.AchternaamTextBox, Me.AfdelingLabel, Me.AfdelingTextBox, Me.BedrijfTextBox, Me.Bezoek_AdresTextBox, Me.Bezoek_PlaatsTextBox, Me.Bezoek_PostcodeTextBox, Me.Correspondentie_adresTextBox, Me.CrediteurnummerTextBox, Me.Email_ContLabel, Me.Email_ContTextBox, Me.Email_bedrijfTextBox, Me.Fax_BedrijfTextBox, Me.GeslachtComboBox, Me.GeslachtLabel, Me.InitialenLabel, Me.InitialenTextBox, Me.KlantnummerTextBox, Me.Label15, Me.Label7, Me.LandTextBox, Me.PlaatsTextBox, Me.PostcodeTextBox, Me.RechtspersoonTextBox, Me.Telefoon_BedrijfTextBox, Me.Telefoon_ContLabel, Me.Telefoon_ContTextBox, Me.Type_BedrijfTextBox, Me.VoorvoegselTextBox, Me.btnCancel, Me.btnLogoDelete, Me.btnLogoSelect, Me.btnOK, Me.lblLogo, Me.lblLogoGeselecteerdItem, Me.picLogo})
        Me.ClientSize = New System.Drawing.Size(560, 900)
        Me.AutoScroll = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "KisModify"
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        gsWizardAnswerSub = "ANNULEREN"
        Me.Close()
    End Sub

    ''' <summary>
    ''' The chosen logo file goes back to the caller in lblLogoGeselecteerdItem; [EMPTY] removes it.
    ''' </summary>
    Private Sub btnLogoSelect_Click(sender As Object, e As EventArgs) Handles btnLogoSelect.Click
        Using loDialog As New OpenFileDialog With {.Filter = "Afbeeldingen|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
            If loDialog.ShowDialog() = DialogResult.OK Then ZetLogo(loDialog.FileName)
        End Using
    End Sub

    Private Sub btnLogoDelete_Click(sender As Object, e As EventArgs) Handles btnLogoDelete.Click
        picLogo.Image = Nothing
        lblLogoGeselecteerdItem.Text = "[EMPTY]"
    End Sub

    Private Sub KisModify_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub KisModify_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        ZetLogo(CType(e.Data.GetData(DataFormats.FileDrop), String())(0))
    End Sub

    Private Sub ZetLogo(ByVal lsFile As String)
        picLogo.Image = New Bitmap(Image.FromFile(lsFile))
        lblLogoGeselecteerdItem.Text = lsFile
    End Sub

End Class

''' <summary>
''' Adds or edits one customer of the KIS database. Cancel, or closing by the frame, answers ANNULEREN in
''' gsWizardAnswerSub; the caller reads the fields and the chosen logo after the dialog closes.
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
    ''' <summary>
    ''' It offers Dhr. and Mevr., but as a ComboBox of the default style it also takes typed text.
    ''' </summary>
    Friend WithEvents GeslachtComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GeslachtLabel As System.Windows.Forms.Label
    Friend WithEvents InitialenLabel As System.Windows.Forms.Label
    Friend WithEvents InitialenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents KlantnummerTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The 2-pixel Fixed3D line at y = 331 that rules off the contact-person block beside Label7.
    ''' </summary>
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' It is placed at 12,320, the same spot as lblLogo, until the caller moves the rows below y =
    ''' 320.
    ''' </summary>
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LandTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PlaatsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PostcodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RechtspersoonTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Telefoon_BedrijfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Telefoon_ContLabel As System.Windows.Forms.Label
    Friend WithEvents Telefoon_ContTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Type_BedrijfTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' It shares the surname row: 80 pixels wide at x = 125, then AchternaamTextBox from x = 210.
    ''' </summary>
    Friend WithEvents VoorvoegselTextBox As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnLogoDelete As System.Windows.Forms.Button
    Friend WithEvents btnLogoSelect As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblLogo As System.Windows.Forms.Label
    ''' <summary>
    ''' This label's text is the answer to the caller, not only a caption: the chosen logo's path,
    ''' or [EMPTY] after a delete.
    ''' </summary>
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
        ' The company's fields in two columns above y = 320; from there down the caller
        ' (KisForm.ShowLogoSelection) sets the tops: logo, contact person, buttons.
        Dim laVelden() As Object = {"Bedrijf", BedrijfTextBox, "Klantnummer", KlantnummerTextBox, "Rechtspersoon", RechtspersoonTextBox, "Crediteurnummer", CrediteurnummerTextBox,
            "Adres", Correspondentie_adresTextBox, "Bedrijfstype", Type_BedrijfTextBox, "Postcode", PostcodeTextBox, "Plaats", PlaatsTextBox, "Land", LandTextBox,
            "Telefoon", Telefoon_BedrijfTextBox, "E-mail bedrijf", Email_bedrijfTextBox, "Fax", Fax_BedrijfTextBox, "Bezoekadres", Bezoek_AdresTextBox, "", Nothing,
            "Bezoekpostcode", Bezoek_PostcodeTextBox, "Bezoekplaats", Bezoek_PlaatsTextBox}
        For i As Integer = 0 To laVelden.Length - 1 Step 2
            If laVelden(i + 1) Is Nothing Then Continue For
            Dim liX As Integer = If(i Mod 4 = 0, 12, 390), liY As Integer = 12 + (i \ 4) * 30
            Me.Controls.Add(New System.Windows.Forms.Label With {.Text = CStr(laVelden(i)), .Bounds = New System.Drawing.Rectangle(liX, liY + 3, 110, 20)})
            CType(laVelden(i + 1), System.Windows.Forms.Control).SetBounds(liX + 113, liY, 250, 24)
            Me.Controls.Add(CType(laVelden(i + 1), System.Windows.Forms.Control))
        Next
        Me.lblLogo.SetBounds(12, 320, 110, 20)
        Me.picLogo.SetBounds(125, 318, 332, 109)
        Me.btnLogoSelect.SetBounds(470, 322, 150, 28)
        Me.btnLogoDelete.SetBounds(470, 360, 150, 28)
        Me.lblLogoGeselecteerdItem.SetBounds(470, 400, 150, 20)
        Me.Label7.SetBounds(12, 320, 110, 20)
        Me.Label7.Text = "Contactpersoon"
        Me.Label15.SetBounds(125, 331, 628, 2)
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GeslachtLabel.SetBounds(12, 353, 110, 20)
        Me.GeslachtLabel.Text = "Geslacht"
        Me.GeslachtComboBox.SetBounds(125, 350, 100, 24)
        Me.InitialenLabel.SetBounds(390, 353, 110, 20)
        Me.InitialenLabel.Text = "Initialen"
        Me.InitialenTextBox.SetBounds(503, 350, 100, 24)
        Me.AchternaamLabel.SetBounds(12, 383, 110, 20)
        Me.AchternaamLabel.Text = "Achternaam"
        Me.VoorvoegselTextBox.SetBounds(125, 380, 80, 24)
        Me.AchternaamTextBox.SetBounds(210, 380, 543, 24)
        Me.Email_ContLabel.SetBounds(12, 413, 110, 20)
        Me.Email_ContLabel.Text = "E-mail"
        Me.Email_ContTextBox.SetBounds(125, 410, 628, 24)
        Me.Telefoon_ContLabel.SetBounds(12, 443, 110, 20)
        Me.Telefoon_ContLabel.Text = "Telefoon"
        Me.Telefoon_ContTextBox.SetBounds(125, 440, 250, 24)
        Me.AfdelingLabel.SetBounds(390, 443, 110, 20)
        Me.AfdelingLabel.Text = "Afdeling"
        Me.AfdelingTextBox.SetBounds(503, 440, 250, 24)
        Me.btnOK.SetBounds(560, 473, 93, 28)
        Me.btnOK.Text = "OK"
        Me.btnCancel.SetBounds(660, 473, 93, 28)
        Me.btnCancel.Text = "Annuleren"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.AchternaamLabel, Me.AchternaamTextBox, Me.AfdelingLabel, Me.AfdelingTextBox, Me.Email_ContLabel, Me.Email_ContTextBox, Me.GeslachtComboBox, Me.GeslachtLabel, Me.InitialenLabel, Me.InitialenTextBox, Me.Label15, Me.Label7, Me.Telefoon_ContLabel, Me.Telefoon_ContTextBox, Me.VoorvoegselTextBox, Me.btnCancel, Me.btnLogoDelete, Me.btnLogoSelect, Me.btnOK, Me.lblLogo, Me.lblLogoGeselecteerdItem, Me.picLogo})
        Me.ClientSize = New System.Drawing.Size(765, 513)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "Klant"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "KisModify"
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it. FormClosing then sees OK and leaves
    ''' gsWizardAnswerSub as it was, so an ANNULEREN left over from an earlier use still reads as
    ''' Cancel.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Closing by the window frame counts as Cancel: the caller saves on all but ANNULEREN.</summary>
    Private Sub KisModify_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> DialogResult.OK Then gsWizardAnswerSub = "ANNULEREN"
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        gsWizardAnswerSub = "ANNULEREN"
        ' Close on a modal form gives DialogResult Cancel, so FormClosing sets the same answer
        ' again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The chosen logo file goes back to the caller in lblLogoGeselecteerdItem; [EMPTY] removes it.
    ''' </summary>
    Private Sub btnLogoSelect_Click(sender As Object, e As EventArgs) Handles btnLogoSelect.Click
        Using loDialog As New OpenFileDialog With {.Filter = "Afbeeldingen|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
            ' Cancel in the file dialog keeps the current logo.
            If loDialog.ShowDialog() = DialogResult.OK Then ZetLogo(loDialog.FileName)
        End Using
    End Sub

    Private Sub btnLogoDelete_Click(sender As Object, e As EventArgs) Handles btnLogoDelete.Click
        picLogo.Image = Nothing
        lblLogoGeselecteerdItem.Text = "[EMPTY]"
    End Sub

    Private Sub KisModify_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        ' Only file drops get the Copy effect; any other data keeps the default None and cannot be
        ' dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub KisModify_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        ' Of several dropped files only the first is used. It is not checked against the image
        ' filter, so a file that is not an image makes ZetLogo throw.
        ZetLogo(CType(e.Data.GetData(DataFormats.FileDrop), String())(0))
    End Sub

    Private Sub ZetLogo(ByVal lsFile As String)
        ' Image.FromFile throws on an unreadable image before the label changes, so a failure
        ' leaves both the picture and the label as they were.
        picLogo.Image = New Bitmap(Image.FromFile(lsFile))
        lblLogoGeselecteerdItem.Text = lsFile
    End Sub

End Class

''' <summary>
''' A validation measurement added in its dialog from the project form, with its document picked in
''' the file dialog, which returns the path with "/".
''' </summary>
Public Class ValidatieDocumentTests
    <Fact>
    Public Sub DocumentPickedInTheFileDialogIsCopiedIntoTheProjectFolderUnderTheProjectName()
        Dim lsMap = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(lsMap)
        File.WriteAllText(lsMap & "kad1.pdf", "%PDF-1.4")
        Dim lbGeklikt As Boolean
        Dim loFout As Exception = Nothing
        Dim lsStand As String = ""
        MetOpenProject(Sub(frm)
                           giNrValidatiemetingen = 0
                           frm.FillValidatiemetingen()
                           frm.btnValidatiemetingen_Click(frm.btnValidatiemetingen, EventArgs.Empty)
                           lsStand = String.Join(",", frm.lstValidatieMetingen.Items.Cast(Of String)) & "," & GetField(gsValidatiemetingen(1), 5) & "," &
                                     File.Exists(gsDirProjectAktueel & "VOORBEELD_kad1.pdf") & "," & IniFileAsbestIni.GetString("Last", "SelectFileValidatiemeting", "")
                           File.Delete(gsDirProjectAktueel & "VOORBEELD_kad1.pdf")
                       End Sub, DialogResult.OK, Sub(loDialoog)
                                                     Dim d = TryCast(loDialoog, ValidatieMetingen)
                                                     If d Is Nothing Then
                                                         loDialoog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = lsMap & "kad1.pdf"
                                                         loDialoog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                                     ElseIf Not lbGeklikt Then
                                                         lbGeklikt = True
                                                         ' From the message loop, so that the timer answers the file dialog meanwhile.
                                                         d.BeginInvoke(Sub()
                                                                           loFout = Record.Exception(Sub()
                                                                                                         d.btnAdd.PerformClick()
                                                                                                         d.txtCode.Text = "VAL-01"
                                                                                                         d.txtOmschrijving.Text = "Lucht na sanering"
                                                                                                         ' Saved also when the pick fails, as the dialog refuses to close with an open edit.
                                                                                                         Try
                                                                                                             d.btnSelectDocument.PerformClick()
                                                                                                         Finally
                                                                                                             d.btnOpslaan.PerformClick()
                                                                                                         End Try
                                                                                                     End Sub)
                                                                           d.Close()
                                                                       End Sub)
                                                     End If
                                                 End Sub)
        Assert.Null(loFout)
        Assert.Equal("VAL-01,VOORBEELD_kad1.pdf,True," & lsMap, lsStand)
    End Sub
End Class

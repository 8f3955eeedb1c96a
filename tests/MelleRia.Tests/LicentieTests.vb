' Opens the licence dialogs on real forms and reads their labels by control name. The info dialog
' with an accepted activation shows title, serial and licence text; with a wrong activation its
' result is NOACTIVATION. The change dialog shows the code that follows "CHANGELICENSECRYPTO|",
' and for CHANGELICENSE with no user code entered it returns a result starting "NOUSERCODE|".
Imports MelleRia

Public Class LicentieDialogTests
    ''' <summary>
    ''' Searches all nested controls and takes the first match; an absent name leaves an empty
    ''' array, and indexing it throws.
    ''' </summary>
    Private Shared Function Text(ByVal f As Form, ByVal lsName As String) As String
        Return f.Controls.Find(lsName, True)(0).Text
    End Function

    <Fact>
    Public Sub InfoShowsSerialAndLicence()
        Using f As New LicentieInfo With {.Activation = "M45NJ67X3Z1B78U9IWEOPP67HOKS1DJ", .SoftwareNaam = "Asbest", .ProductVersion = "24.1",
                                          .SerialNumber = "SN-1", .LicenseInfo = "Jaarlicentie"}
            f.Show()
            Application.DoEvents()
            Assert.True(f.Visible)
            ' The title joins SoftwareNaam and ProductVersion with " - ".
            Assert.Equal("Asbest - 24.1", Text(f, "lblTitle"))
            Assert.Equal("SN-1", Text(f, "lblInfo0"))
            Assert.Equal("Jaarlicentie", Text(f, "lblInfo1"))
        End Using
        Using f As New LicentieInfo With {.Activation = "wrong"}
            f.ShowDialog()
            Assert.Equal("NOACTIVATION", f.GetResult)
        End Using
    End Sub

    <Fact>
    Public Sub ChangeShowsTheMachineCodeAndTheLicenceRefusesAUserCode()
        Using f As New LicentieChange With {.Activation = "ACTIVATION_KEY_PLACEHOLDER", .UitTeVoerenActie = "CHANGELICENSECRYPTO|MC-123"}
            f.Show()
            Application.DoEvents()
            Assert.Equal("MC-123", Text(f, "lblUserCode"))
            Assert.Equal("QUIT", f.GetResult)
        End Using
        Using f As New LicentieChange With {.Activation = "ACTIVATION_KEY_PLACEHOLDER", .UitTeVoerenActie = "CHANGELICENSE", .LicenseName = "ASB"}
            f.ShowDialog()
            Assert.StartsWith("NOUSERCODE|", f.GetResult)
        End Using
    End Sub
End Class

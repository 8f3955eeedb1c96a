' Covers how a project value is mapped to a code from a LAVS list file, whose lines have the form
' "code|text". A value found in the list, matched without regard to case, gets that line's code;
' CheckInLavsLists returns an empty string for anything else. MatchLAVSEnum asks the user for an
' unknown value in a dialog and can save that choice. The Application.Idle handler answers the
' dialog, and the count shows that a second lookup of the same value is answered from the saved
' choice.
Imports System.Windows.Forms
Imports BRABEVIO

' Two of the tests open forms; Mono's WinForms is not safe for forms on two threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MatchLAVSEnumTests
    <Fact>
    Public Sub ValueIsMappedByTheListThenByTheUsersSavedChoice()
        Dim dir As String = Path.Combine(Path.GetTempPath, "lavsenum" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        File.WriteAllText(dir & "LAVS_Conditie.dat", "G|Goed" & vbCrLf & "S|Slecht" & vbCrLf)
        Dim export As New BRABEVIO_Export
        Dim voortgang As RALVORIA.General.Voortgang = Nothing
        ' "slecht" matches "Slecht" despite the case and returns its code "S".
        Assert.Equal("S", export.MatchLAVSEnum("slecht", "LAVS_Conditie.dat", voortgang, "", dir, "Test", ""))
        Assert.Equal("G", export.CheckInLavsLists("Goed", "LAVS_Conditie.dat", dir))
        Assert.Equal("", export.CheckInLavsLists("Matig", "LAVS_Conditie.dat", dir))

        ' An unknown value is asked for once; the saved choice answers the next time.
        Dim gevraagd As Integer = 0
        ' The handler picks the second item (Slecht, code S), ticks the box that saves the choice
        ' and presses OK. It counts each visible selection dialog it answers.
        Dim kies As EventHandler = Sub(s, e)
                                       For Each f As Form In Application.OpenForms
                                           If TypeOf f Is SelecteerLAVSEnum AndAlso f.Visible Then
                                               gevraagd += 1
                                               CType(f.Controls.Find("lstKeuzelijst", True)(0), ListBox).SelectedIndex = 1
                                               CType(f.Controls.Find("lblKeuzeOpslaan", True)(0), CheckBox).Checked = True
                                               CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        AddHandler Application.Idle, kies
        Try
            Assert.Equal("S", export.MatchLAVSEnum("Zeer verweerd", "LAVS_Conditie.dat", voortgang, "", dir, "Test", ""))
            Assert.Equal("S", export.MatchLAVSEnum("Zeer verweerd", "LAVS_Conditie.dat", voortgang, "", dir, "Test", ""))
        Finally
            RemoveHandler Application.Idle, kies
        End Try
        ' Only the first of the two lookups opened the dialog; the second used the saved choice.
        Assert.Equal(1, gevraagd)
    End Sub
End Class

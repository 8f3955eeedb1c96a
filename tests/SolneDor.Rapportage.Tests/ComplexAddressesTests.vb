Imports System.Linq

''' <summary>
''' A double click on the project form's address list opens the library's editor on the selected address,
''' its fields shown at a usable size; the address edited and one added there come back into the records and the form's list.
''' </summary>
Public Class ComplexAddressesTests
    <Fact>
    Public Sub AddressEditedAndAddedInTheEditorAreInTheListAndTheRecords()
        Dim lbGeklikt As Boolean = False
        ' The editor: the selected address's number is changed, a new address is added to the complex and filled in, then closed with OK.
        Dim loEditor As Action(Of Form) = Sub(loForm)
                                              If loForm.GetType().Name <> "ComplexAddresses" Then Exit Sub
                                              If lbGeklikt Then
                                                  ' OK refused to close: its message is in Meldingen.
                                                  loForm.Close()
                                                  Exit Sub
                                              End If
                                              lbGeklikt = True
                                              Dim loPagina As Control = loForm.Controls.Find("tabpageAddress", True)(0)
                                              For Each lsVeld In {"txtStreet", "txtPostcode", "txtPlace", "txtNumberAddition"}
                                                  Dim loVeld As Control = loForm.Controls.Find(lsVeld, True)(0)
                                                  Assert.True(loVeld.Visible AndAlso loVeld.Width > 100 AndAlso loVeld.Right < loPagina.Width, lsVeld & " " & loVeld.Bounds.ToString & " " & loPagina.Bounds.ToString)
                                              Next
                                              ' Letter and addition stand beside the house number on its row, none over another.
                                              Dim loVorige As Control = loForm.Controls.Find("txtNumber", True)(0)
                                              For Each lsVeld In {"lblNumberLetter", "txtNumberLetter", "lblNumberAddition", "txtNumberAddition"}
                                                  Dim loVeld As Control = loForm.Controls.Find(lsVeld, True)(0)
                                                  Assert.True(loVeld.Visible AndAlso loVeld.Left >= loVorige.Right AndAlso Math.Abs(loVeld.Top - loVorige.Top) < 5, lsVeld & " " & loVeld.Bounds.ToString & " " & loVorige.Bounds.ToString)
                                                  loVorige = loVeld
                                              Next
                                              Assert.Equal("1234AB", loForm.Controls.Find("txtPostcode", True)(0).Text)
                                              loForm.Controls.Find("txtNumber", True)(0).Text = "5"
                                              CType(loForm.Controls.Find("btnAddItem", True)(0), Button).PerformClick()
                                              loForm.Controls.Find("txtStreet", True)(0).Text = "Nieuwe weg"
                                              loForm.Controls.Find("txtPostcode", True)(0).Text = "4321BA"
                                              loForm.Controls.Find("txtExplanation", True)(0).Text = "toelichting"
                                              loForm.BeginInvoke(Sub() CType(loForm.MainMenuStrip.Items("tstrpClose"), ToolStripMenuItem).PerformClick())
                                          End Sub
        MetOpenProject(Sub(frm)
                           gbComplex = True
                           giNr3Records = 1
                           gs3Records = {"", "3|1|Kerkstraat|12|||1234AB|Utrecht||uitleg|A1|1|U1|"}
                           giNr6Records = 1
                           gs6Records = {"", "6|1|Hoofdcomplex|"}
                           frm.FillTreeview()
                           frm.ComplexAddressesLoadFrom3RecordSub("", -1)
                           frm.treeProject.SelectedNode = frm.treeProject.Nodes.Find("N1T22", True)(0)
                           Application.DoEvents()
                           frm.lstComplexAddresses.SelectedIndex = 0
                           ' The library's activation code from the program does not match (reported): the test begins behind that check.
                           Dim loActief = gsRALVORIAAsbestos.GetType().Assembly.GetType("RALVORIA.Asbestos.Module1").GetField("gbActivated")
                           loActief.SetValue(Nothing, True)
                           Try
                               frm.lstComplexAddresses.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lstComplexAddresses, {EventArgs.Empty})
                           Finally
                               loActief.SetValue(Nothing, False)
                           End Try
                           Assert.True(lbGeklikt)
                           Assert.True(CBool(GetType(Rapportage).GetField("lbDataGewijzigd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
                           Assert.Empty(Meldingen)
                           Assert.Equal(2, giNr3Records)
                           Assert.StartsWith("3|1|Kerkstraat|5|", gs3Records(1))
                           Assert.StartsWith("3|1|Nieuwe weg||||4321BA|||toelichting|", gs3Records(2))
                           Assert.Equal({"A1: Kerkstraat 5", "2: Nieuwe weg "}, frm.lstComplexAddresses.Items.Cast(Of String).ToArray())
                       End Sub, DialogResult.OK, loEditor)
    End Sub
End Class

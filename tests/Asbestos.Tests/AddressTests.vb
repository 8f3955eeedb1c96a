Imports RALVORIA.Asbestos
Imports R = RALVORIA.Asbestos.RALVORIA_Asbestos_Functions

Public Class AddressTests
    <Fact>
    Public Sub LocationAddressComesFromTheFieldsOrFromTheComplexRecord()
        Dim asbest = AsbestosFixture.NewInstance(AsbestosFixture.NewConfigFolder())
        Assert.Equal("Kerkstraat 12a Utrecht", asbest.GetLocationAddress(False, "", "Kerkstraat", "12", "a", "", "1234AB", "Utrecht", R.GetLocationAddress_Return.AddressAndPlace))
        Assert.Equal("1234AB Utrecht", asbest.GetLocationAddress(False, "", "Kerkstraat", "12", "a", "", "1234AB", "Utrecht", R.GetLocationAddress_Return.ZipAndPlace))
        Dim complex As String = "4|1|Complex Noord|x|Utrecht|3500AA|"
        Assert.Equal("Complex Noord Utrecht", asbest.GetLocationAddress(True, complex, "Kerkstraat", "12", "", "", "1234AB", "Amersfoort", R.GetLocationAddress_Return.AddressAndPlace))
        Assert.Equal("3500AA", asbest.GetLocationAddress(True, complex, "", "", "", "", "", "", R.GetLocationAddress_Return.Zip))
    End Sub

    <Fact>
    Public Sub AddressesInAComplexAreSortedByStreetAndNumber()
        Dim asbest = AsbestosFixture.NewInstance(AsbestosFixture.NewConfigFolder())
        Dim records() As String = {"", "3|1|Dorpstraat|10||||||||A1|1|", "3|1|Kerkstraat|9||||||||A2|1|", "3|1|Kerkstraat|12||||||||A3|1|"}
        asbest.SortAddressesInComplex(3, records)
        Assert.Equal({"Dorpstraat|10", "Kerkstraat|9", "Kerkstraat|12"}, records.Skip(1).Select(Function(r) String.Join("|", r.Split("|"c).Skip(2).Take(2))).ToArray)
        ' A shorter street name is sorted by its letters, not before every longer name.
        records = {"", "3|1|Laan|1||||||||A1|1|", "3|1|Kerkstraat|2||||||||A2|1|"}
        asbest.SortAddressesInComplex(2, records)
        Assert.Equal({"Kerkstraat|2", "Laan|1"}, records.Skip(1).Select(Function(r) String.Join("|", r.Split("|"c).Skip(2).Take(2))).ToArray)
    End Sub

    <Fact>
    Public Sub SourceDataOfAnAddressAreFoundByAddressAndSource()
        Dim asbest = AsbestosFixture.NewInstance(AsbestosFixture.NewConfigFolder())
        Dim algemeen As New MelleRia.Algemeen
        algemeen.BepaalDigit()
        asbest.RALVORIAAlgemeen = algemeen
        Dim velden(80) As String
        velden(0) = "5" : velden(1) = "A1" : velden(2) = "B7" : velden(13) = "schroeven" : velden(17) = "glad" : velden(18) = "goed"
        velden(25) = "12" & algemeen.CHIDigit & "5" : velden(26) = "m2" : velden(27) = "" : velden(28) = "2" : velden(71) = "geschat"
        Dim records() As String = {"", "5|A1|B1|", String.Join("|", velden)}
        Dim aantal, eenheid, hoeveelheid, bevestiging, methode, klasse, structuur, conditie As String
        asbest.GetDataBronAddress("B7", "A1", 2, records, aantal, eenheid, hoeveelheid, bevestiging, methode, klasse, structuur, conditie)
        Assert.Equal({"1", "m2", "12" & algemeen.CHIDigit & "5", "schroeven", "geschat", "2", "glad", "goed"}, {aantal, eenheid, hoeveelheid, bevestiging, methode, klasse, structuur, conditie})
    End Sub
End Class

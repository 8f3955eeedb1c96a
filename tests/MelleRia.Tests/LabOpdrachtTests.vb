Imports MelleRia

Public Class LabOpdrachtTests
    Private Const Xsd As String = "<?xml version=""1.0""?><xs:schema id=""LabOpdracht"" xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""LabOpdracht""><xs:complexType><xs:sequence>" &
        "<xs:element name=""ProjectGegevens""><xs:complexType><xs:sequence><xs:element name=""IdOpdracht"" type=""xs:string"" minOccurs=""0""/><xs:element name=""ProjectNaam"" type=""xs:string"" minOccurs=""0""/><xs:element name=""OrderNummer"" type=""xs:string"" minOccurs=""0""/></xs:sequence></xs:complexType></xs:element>" &
        "<xs:element name=""AnalyseMonster"" maxOccurs=""unbounded""><xs:complexType><xs:sequence><xs:element name=""AnlMons"" type=""xs:string"" minOccurs=""0""/><xs:element name=""Materiaal"" type=""xs:string"" minOccurs=""0""/><xs:element name=""Barcode"" type=""xs:string"" minOccurs=""0""/></xs:sequence></xs:complexType></xs:element>" &
        "</xs:sequence></xs:complexType></xs:element></xs:schema>"
    Private Const Xml As String = "<?xml version=""1.0""?><LabOpdracht><ProjectGegevens><IdOpdracht>O-17</IdOpdracht><ProjectNaam>Schoolstraat 1</ProjectNaam><OrderNummer>ORD-9</OrderNummer></ProjectGegevens>" &
        "<AnalyseMonster><AnlMons>M1</AnlMons><Materiaal>Vloerzeil</Materiaal></AnalyseMonster><AnalyseMonster><AnlMons>M2</AnlMons><Barcode>BC-22</Barcode></AnalyseMonster></LabOpdracht>"

    <Fact>
    Public Sub XmlOrderIsLaidOutAndSavedAsPdf()
        ' The code splits the order path on backslashes, as on Windows (MONO_IOMAP=all maps them here).
        Dim lsDir = NewDir().Replace("/", "\")
        File.WriteAllText(lsDir & "order.xsd", Xsd)
        File.WriteAllText(lsDir & "order.xml", Xml)
        Using f As New InzienLabOpdracht With {.BestandsnaamOpdrachtbestand = lsDir & "order.xml", .Laboratorium = "Lab1", .Projnaam = "Proj X"}
            Assert.Equal("NOTOK", f.PrintLabopdracht("LabOpdracht", lsDir))
        End Using
        Using f As New InzienLabOpdracht With {.BestandsnaamOpdrachtbestand = lsDir & "order.xml", .Laboratorium = "Lab1", .Projnaam = "Proj X",
                                               .XSDOpdrachtbestandToUse = lsDir & "order.xsd"}
            Assert.Equal("OK", f.PrintLabopdracht("LabOpdracht", lsDir))
        End Using
        Dim lsPdf = Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(lsDir & "Analyseopdrachten\order.pdf"))
        Assert.StartsWith("%PDF", lsPdf)
        Assert.Contains("(Labopdracht Lab1 voor: Proj X)", lsPdf)
        Assert.Contains("(OpdrachtID    O-17)", lsPdf)
        Assert.Contains("(Ordernummer    ORD-9)", lsPdf)
        Assert.Contains("(Monster M1)", lsPdf)
        Assert.Contains("(Materiaal    Vloerzeil)", lsPdf)
        Assert.Contains("(Barcode    BC-22)", lsPdf)

        ' A report that cannot be written (a folder stands at its file name) is not reported as made.
        File.WriteAllText(lsDir & "blocked.xml", Xml)
        Directory.CreateDirectory(lsDir & "Analyseopdrachten\blocked.pdf")
        Using f As New InzienLabOpdracht With {.BestandsnaamOpdrachtbestand = lsDir & "blocked.xml", .XSDOpdrachtbestandToUse = lsDir & "order.xsd"}
            Assert.Equal("NOTOK", f.PrintLabopdracht("LabOpdracht", lsDir))
        End Using
    End Sub

    <Fact>
    Public Sub DetectOrderIsLaidOutWithItsSampleTable()
        Dim lsDir = NewDir().Replace("/", "\")
        Dim regel(32) As String
        regel(0) = "D-5" : regel(1) = "P-77" : regel(18) = "Hal 3" : regel(28) = "NEN5897" : regel(29) = "1"
        regel(30) = "Kelder" : regel(31) = "M9" : regel(32) = "Vloertegel"
        File.WriteAllText(lsDir & "order_DETECT.XML", String.Join(vbCrLf, regel))
        Using f As New InzienLabOpdracht With {.BestandsnaamOpdrachtbestand = lsDir & "order_DETECT.XML", .Laboratorium = "Lab2", .Projnaam = "Proj Y"}
            Assert.Equal("OK", f.PrintLabopdracht("LabOpdracht", lsDir))
        End Using
        Dim lsPdf = Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(lsDir & "Analyseopdrachten\order_DETECT.pdf"))
        Assert.Contains("(OpdrachtID    D-5)", lsPdf)
        Assert.Contains("(Locatie    Hal 3)", lsPdf)
        Assert.Contains("(M9    Kelder    Vloertegel    NEN5897)", lsPdf)

        ' Two samples, the file ending after the second sample's number.
        Dim regel2(41) As String
        regel2(0) = "D-6" : regel2(28) = "NEN5897" : regel2(29) = "2" : regel2(30) = "Kelder" : regel2(31) = "M9" : regel2(40) = "Zolder" : regel2(41) = "M10"
        File.WriteAllText(lsDir & "two_DETECT.XML", String.Join(vbCrLf, regel2))
        Using f As New InzienLabOpdracht With {.BestandsnaamOpdrachtbestand = lsDir & "two_DETECT.XML", .Laboratorium = "Lab2", .Projnaam = "Proj Y"}
            Assert.Equal("OK", f.PrintLabopdracht("LabOpdracht", lsDir))
        End Using
        lsPdf = Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(lsDir & "Analyseopdrachten\two_DETECT.pdf"))
        Assert.Contains("(M10    Zolder", lsPdf)
    End Sub
End Class

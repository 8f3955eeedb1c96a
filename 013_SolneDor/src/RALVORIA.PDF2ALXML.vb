' Stand-in for the certificate reader RALVORIA.PDF2ALXML, which is not in the first commit: the layout of the labs'
' certificates it would read is shown nowhere, so it keeps the certificate's plain text in a small XML that the
' results reader does not take as analysis results.
Imports System.IO

Namespace Global.RALVORIA.PDF2ALXML

    ''' <summary>
    ''' Reads a laboratory certificate (PDF) into an analysis-results XML file beside the project.
    ''' The PDF (a name in the project folder or a full path) has its text taken from its uncompressed
    ''' text objects; ResultXMLFile is the name of the XML in the project folder, empty when no text
    ''' could be read.
    ''' </summary>
    Public Class PDF2ALXML_Functions
        Public ResultXMLFile As String = ""

        Public Sub New(ByVal ProjectCode As String, ByVal PDFFile As String, ByVal ProjectFolder As String)
            If Not Path.IsPathRooted(PDFFile) Then PDFFile = ProjectFolder & PDFFile
            If Not File.Exists(PDFFile) Then Exit Sub
            Dim lsTekst As New System.Text.StringBuilder
            For Each loMatch As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(File.ReadAllText(PDFFile, System.Text.Encoding.GetEncoding(28591)), "\(([^()]*)\)\s*Tj")
                lsTekst.AppendLine(loMatch.Groups(1).Value)
            Next
            If lsTekst.Length = 0 Then Exit Sub
            ResultXMLFile = Path.GetFileNameWithoutExtension(PDFFile) & ".xml"
            Dim loXml As New XElement("AnalyseResultaten", New XAttribute("Project", ProjectCode), New XElement("Certificaat", lsTekst.ToString))
            loXml.Save(ProjectFolder & ResultXMLFile)
        End Sub
    End Class
End Namespace

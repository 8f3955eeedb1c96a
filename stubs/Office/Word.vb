' Stand-in for Microsoft Word (Microsoft.Office.Interop.Word), a host program that is not here.
' Word took the report module's WordBasic commands ("[Insert ""text""]", "[TableInsertTable ...]",
' "[InsertPicture .Name=...]") over its DDE link; LinkExecute stands for that link. This stand-in
' keeps the text, tables and pictures in the order they come and writes them as a plain .docx
' (WordprocessingML in a zip) to the file name given. Layout commands (fonts, borders, tabs,
' styles, macros) are taken and have no effect; of the selections, only a CharLeft out of a
' selected table or row moves the cursor, to its first cell.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.Microsoft.Office.Interop.Word

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Documents As New Documents
        ''' <summary>
        ''' With no document open this gives Nothing in this stub, where Word raises an error
        ''' instead.
        ''' </summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                Return Documents.Last
            End Get
        End Property

        ''' <summary>Carries out one WordBasic command on the active document.</summary>
        Public Sub LinkExecute(ByVal Command As String)
            If Documents.Last Is Nothing Then Documents.Add()
            Documents.Last.Execute(Command)
        End Sub

        ''' <summary>
        ''' Quit does nothing in this stub and ignores SaveChanges, whereas Word closes the
        ''' application and saves or discards open documents as that argument asks.
        ''' </summary>
        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Documents
        Friend Last As Document
        ''' <summary>
        ''' The Template argument is ignored here and every document starts empty, while Word bases
        ''' the new document on the template it is given.
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Document
            Last = New Document
            Return Last
        End Function
    End Class

    ''' <summary>
    ''' Empty in this stub; Word's Table exposes rows, columns and cells, none of which exist here.
    ''' </summary>
    Public Class Table
    End Class

    Public Class Document
        ' A block is a paragraph (String: WordprocessingML runs) or a table (rows of cells of
        ' paragraphs).
        Private ReadOnly Body As New List(Of Object)
        Private Table As List(Of List(Of List(Of String)))
        Private Row, Col As Integer
        Private Selected As String = ""
        Private Bold As Boolean
        Private ReadOnly Pictures As New List(Of String)
        Public Property FullName As String = ""

        Private Function Paragraphs() As List(Of String)
            If Table IsNot Nothing Then Return Table(Row)(Col)
            If Body.Count = 0 OrElse Not TypeOf Body(Body.Count - 1) Is String Then Body.Add("")
            Return Nothing
        End Function

        Private Sub AddRun(ByVal Xml As String)
            Dim p = Paragraphs()
            If p Is Nothing Then Body(Body.Count - 1) = CStr(Body(Body.Count - 1)) & Xml Else p(p.Count - 1) &= Xml
        End Sub

        Private Sub NewParagraph()
            Dim p = Paragraphs()
            If p Is Nothing Then Body.Add("") Else p.Add("")
        End Sub

        Private Sub InsertText(ByVal Text As String)
            For Each part In Regex.Split(Text, "(\r\n|[\r\n\t\v\f\x1f])")
                Select Case part
                    Case vbCr, vbLf, vbCrLf : NewParagraph()
                    Case vbTab : AddRun("<w:r><w:tab/></w:r>")
                    Case vbVerticalTab : AddRun("<w:r><w:br/></w:r>")
                    Case vbFormFeed : AddRun("<w:r><w:br w:type=""page""/></w:r>")
                    Case ChrW(31) : AddRun("<w:r><w:softHyphen/></w:r>")
                    Case "" : Continue For
                    Case Else
                        AddRun("<w:r>" & If(Bold, "<w:rPr><w:b/></w:rPr>", "") & "<w:t xml:space=""preserve"">" & Security.SecurityElement.Escape(part) & "</w:t></w:r>")
                End Select
            Next
        End Sub

        Private Shared Function Arg(ByVal Args As String, ByVal Name As String) As String
            Dim m = Regex.Match(Args, "\." & Name & "\s*=\s*(""(?:[^""]|"""")*""|[^,\]]*)", RegexOptions.IgnoreCase)
            If Not m.Success Then Return ""
            Dim v = m.Groups(1).Value.Trim()
            If v.StartsWith("""") Then v = v.Substring(1, v.Length - 2).Replace("""""", """")
            Return v
        End Function

        Private Sub LeaveTable()
            If Table Is Nothing Then Return
            Table = Nothing
            Body.Add("")
        End Sub

        ''' <summary>Carries out one WordBasic command, written as "[Name arguments]".</summary>
        Public Sub Execute(ByVal Command As String)
            Dim m = Regex.Match(Command, "^\s*\[\s*(\w+)\s*(.*?)\]?\s*$", RegexOptions.Singleline)
            If Not m.Success Then Throw New ArgumentException("Not a WordBasic command: " & Command)
            Dim args = m.Groups(2).Value
            Dim n = Val(args)
            Dim lsSelected = Selected
            Selected = ""
            Select Case m.Groups(1).Value.ToLowerInvariant()
                Case "tableselecttable" : Selected = "table"
                Case "tableselectrow" : Selected = "row"
                Case "charleft"
                    If Table IsNot Nothing AndAlso lsSelected <> "" Then
                        Col = 0
                        If lsSelected = "table" Then Row = 0
                    End If
                Case "insert"
                    Dim q = Regex.Match(args, "^""((?:[^""]|"""")*)""")
                    InsertText(If(q.Success, q.Groups(1).Value.Replace("""""", """"), args))
                Case "insertpara" : NewParagraph()
                Case "insertpagebreak", "insertbreak" : InsertText(vbFormFeed)
                Case "bold" : Bold = If(args.Trim() = "", Not Bold, n <> 0)
                Case "tableinserttable"
                    LeaveTable()
                    Dim cols = Math.Max(1, CInt(Val(Arg(args, "NumColumns")))), rows = Math.Max(1, CInt(Val(Arg(args, "NumRows"))))
                    Table = New List(Of List(Of List(Of String)))
                    For r = 1 To rows : AddRow(cols) : Next
                    Body.Add(Table)
                    Row = 0 : Col = 0
                Case "nextcell"
                    If Table Is Nothing Then Return
                    Col += 1
                    If Col >= Table(Row).Count Then
                        Col = 0 : Row += 1
                        If Row >= Table.Count Then AddRow(Table(0).Count)
                    End If
                Case "startofrow" : Col = 0
                Case "endofrow" : If Table IsNot Nothing Then Col = Table(Row).Count - 1
                Case "startofcolumn" : Row = 0
                Case "endofcolumn" : If Table IsNot Nothing Then Row = Table.Count - 1
                Case "lineup" : Row = Math.Max(0, Row - CInt(Math.Max(1, n)))
                Case "linedown"
                    If Table Is Nothing Then Return
                    Row += CInt(Math.Max(1, n))
                    If Row >= Table.Count Then LeaveTable()
                ' Word moves the insertion point to the start or end of the document; here both
                ' only leave the current table, so text that follows is still added after the last
                ' block.
                Case "endofdocument", "startofdocument" : LeaveTable()
                Case "insertpicture"
                    Dim file = Arg(args, "Name")
                    If Not IO.File.Exists(file) Then Throw New FileNotFoundException("Picture not found", file)
                    Pictures.Add(file)
                    AddRun(PictureRun(Pictures.Count, file))
                Case "filesaveas" : SaveAs2(Arg(args, "Name"))
                ' With no FullName set this does nothing, where Word would ask for a file name as
                ' FileSaveAs does.
                Case "filesave" : If FullName <> "" Then SaveAs2(FullName)
            End Select
        End Sub

        Private Sub AddRow(ByVal Cols As Integer)
            Dim cells As New List(Of List(Of String))
            For c = 1 To Cols : cells.Add(New List(Of String) From {""}) : Next
            Table.Add(cells)
        End Sub

        Private Shared Function PictureRun(ByVal Nr As Integer, ByVal File As String) As String
            Dim cx As Long = 4572000, cy As Long = 3429000
            Try
                Using img = Drawing.Image.FromFile(File)
                    cy = cx * img.Height \ Math.Max(1, img.Width)
                End Using
            Catch
            End Try
            Return "<w:r><w:drawing><wp:inline><wp:extent cx=""" & cx & """ cy=""" & cy & """/><wp:docPr id=""" & Nr & """ name=""Picture " & Nr & """/>" &
                "<a:graphic><a:graphicData uri=""http://schemas.openxmlformats.org/drawingml/2006/picture""><pic:pic>" &
                "<pic:nvPicPr><pic:cNvPr id=""" & Nr & """ name=""" & Security.SecurityElement.Escape(Path.GetFileName(File)) & """/><pic:cNvPicPr/></pic:nvPicPr>" &
                "<pic:blipFill><a:blip r:embed=""rIdP" & Nr & """/><a:stretch><a:fillRect/></a:stretch></pic:blipFill>" &
                "<pic:spPr><a:xfrm><a:off x=""0"" y=""0""/><a:ext cx=""" & cx & """ cy=""" & cy & """/></a:xfrm><a:prstGeom prst=""rect""/></pic:spPr>" &
                "</pic:pic></a:graphicData></a:graphic></wp:inline></w:drawing></w:r>"
        End Function

        Private Shared Function Para(ByVal Runs As String) As String
            Return "<w:p>" & Runs & "</w:p>"
        End Function

        ''' <summary>
        ''' FileFormat is ignored: this stub always writes a .docx package, whereas Word saves in
        ''' the format that argument names.
        ''' </summary>
        Public Sub SaveAs2(ByVal FileName As Object, Optional ByVal FileFormat As Object = Nothing)
            FullName = CStr(FileName)
            Dim xml As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" &
                "<w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"" " &
                "xmlns:wp=""http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"" xmlns:a=""http://schemas.openxmlformats.org/drawingml/2006/main"" " &
                "xmlns:pic=""http://schemas.openxmlformats.org/drawingml/2006/picture""><w:body>")
            For Each block In Body
                If TypeOf block Is String Then
                    xml.Append(Para(CStr(block)))
                Else
                    xml.Append("<w:tbl><w:tblPr><w:tblBorders><w:insideH w:val=""single""/><w:insideV w:val=""single""/></w:tblBorders></w:tblPr>")
                    For Each r In CType(block, List(Of List(Of List(Of String))))
                        xml.Append("<w:tr>")
                        For Each c In r
                            xml.Append("<w:tc>" & String.Concat(c.Select(AddressOf Para)) & "</w:tc>")
                        Next
                        xml.Append("</w:tr>")
                    Next
                    xml.Append("</w:tbl><w:p/>")
                End If
            Next
            xml.Append("</w:body></w:document>")
            Dim rels As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">")
            If File.Exists(FullName) Then File.Delete(FullName)
            Using zip = ZipFile.Open(FullName, ZipArchiveMode.Create)
                For i = 1 To Pictures.Count
                    Dim media = "media/image" & i & Path.GetExtension(Pictures(i - 1)).ToLowerInvariant()
                    zip.CreateEntryFromFile(Pictures(i - 1), "word/" & media)
                    rels.Append("<Relationship Id=""rIdP" & i & """ Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/image"" Target=""" & media & """/>")
                Next
                Write(zip, "[Content_Types].xml", "<?xml version=""1.0"" encoding=""UTF-8""?><Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">" &
                    "<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/>" &
                    "<Default Extension=""jpg"" ContentType=""image/jpeg""/><Default Extension=""jpeg"" ContentType=""image/jpeg""/><Default Extension=""png"" ContentType=""image/png""/>" &
                    "<Default Extension=""gif"" ContentType=""image/gif""/><Default Extension=""bmp"" ContentType=""image/bmp""/>" &
                    "<Override PartName=""/word/document.xml"" ContentType=""application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml""/></Types>")
                Write(zip, "_rels/.rels", "<?xml version=""1.0"" encoding=""UTF-8""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                    "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""word/document.xml""/></Relationships>")
                Write(zip, "word/document.xml", xml.ToString())
                Write(zip, "word/_rels/document.xml.rels", rels.ToString() & "</Relationships>")
            End Using
        End Sub

        Private Shared Sub Write(ByVal Zip As ZipArchive, ByVal Name As String, ByVal Text As String)
            Using w As New StreamWriter(Zip.CreateEntry(Name).Open(), New UTF8Encoding(False))
                w.Write(Text)
            End Using
        End Sub

        ''' <summary>
        ''' Close does nothing here, so the document stays the active one and SaveChanges is
        ''' ignored; Word closes the document and saves or discards changes as asked.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

End Namespace

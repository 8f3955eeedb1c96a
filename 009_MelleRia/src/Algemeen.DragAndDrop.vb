' Helpers shared by the class: a timestamped dump logger, import of dragged HTML or text into a
' dated .html file, copying a dropped file into the project folder under a free name, writing a
' laboratory info file from INI settings, checking that laboratory configuration is complete, and
' mapping a font size to a grid row height. The drag-and-drop functions report through ByRef
' arguments and return values instead of throwing, showing a message box titled with the
' class-level lsSoftwarenaam on failure. ToDump depends on lsDatadumpFile and the laboratory check
' on gsFlagFibrecount; directory arguments are joined to file names by plain concatenation, so
' they must end with a path separator.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports AForge.Video.DirectShow
Imports MySql.Data.MySqlClient
Imports System.Text
Imports RALVORIA.General

Partial Public Class Algemeen

#Region "Hulpfuncties"
    ''' <summary>
    ''' Appends one line prefixed with the current time, but only when a dump path is set and that
    ''' file already exists; the file is never created here.
    ''' </summary>
    Private Sub ToDump(ByVal lsTekst)
        If lsDatadumpFile = "" Then Exit Sub
        If Not File.Exists(lsDatadumpFile) Then Exit Sub

        ' Any failure while opening, writing or closing is ignored so logging can never interrupt
        ' the caller.
        On Error Resume Next
        Dim liBestandsnummer As Integer
        liBestandsnummer = FreeFile()
        FileOpen(liBestandsnummer, lsDatadumpFile, OpenMode.Append)
        PrintLine(liBestandsnummer, Now.ToString + ": " & lsTekst)
        FileClose(liBestandsnummer)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Returns True after writing the dropped content to a new .html file and adding its path to
    ''' the caller's list; the ByRef lsFileTemp receives that path.
    ''' </summary>
    Public Function DragAndDropMaakHTMLBestand(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByRef liNrFilesToDo As Integer, ByRef lsFilesToDo() As String, ByVal lsDirProject As String, ByRef lsFileTemp As String, ByVal lsBasisNaamBestand As String, ByVal lsMsgKanNietAangemaaktWorden As String)
        Dim lsLine As String
        Dim lsNameDropBox As String

        lsNameDropBox = sender.name.ToString()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        DragAndDropMaakHTMLBestand = False
        Dim lsHtml As String = ""
        Try
            Dim leexceptie As Boolean = False
            Try
                ' The data is concatenated item by item, so a String payload is rebuilt character
                ' by character; if enumerating the HTML format fails, leexceptie switches to the
                ' plain text format below.
                For Each lsLine In e.Data.GetData(DataFormats.Html)
                    lsHtml += lsLine
                Next

                Try
                    ' Errors in this trimming block are swallowed, leaving lsHtml as far as it
                    ' got; a missing lowercase "<html" makes Substring(-1) throw here, so the
                    ' untrimmed payload is kept.
                    Dim lniStart As Long = lsHTML.IndexOf("<html")
                    lsHTML = lsHTML.Substring(lniStart)
                    lniStart = lsHTML.LastIndexOf("</html>")
                    ' Text after the last closing tag is dropped and the tag re-added; with no
                    ' "</html>" the Substring throws and the text from "<html" onward is kept as
                    ' is.
                    lsHTML = lsHTML.Substring(0, lniStart) + "</html>"
                    ' Each header key strips one leading line only when the text starts with it,
                    ' and the checks run once in this fixed order, so a header line out of this
                    ' order is left in place.
                    If lsHTML.ToLower().StartsWith("version:") _
                        AndAlso lsHTML.IndexOf(ControlChars.CrLf) > -1 Then
                        lsHTML = lsHTML.Substring(lsHTML.IndexOf(ControlChars.CrLf) + 2).Trim()
                    End If
                    If lsHTML.ToLower().StartsWith("StartHTML:".ToLower()) _
                        AndAlso lsHTML.IndexOf(ControlChars.CrLf) > -1 Then
                        lsHTML = lsHTML.Substring(lsHTML.IndexOf(ControlChars.CrLf) + 2).Trim()
                    End If
                    If lsHTML.ToLower().StartsWith("EndHTML:".ToLower()) _
                        AndAlso lsHTML.IndexOf(ControlChars.CrLf) > -1 Then
                        lsHTML = lsHTML.Substring(lsHTML.IndexOf(ControlChars.CrLf) + 2).Trim()
                    End If
                    If lsHTML.ToLower().StartsWith("StartFragment:".ToLower()) _
                        AndAlso lsHTML.IndexOf(ControlChars.CrLf) > -1 Then
                        lsHTML = lsHTML.Substring(lsHTML.IndexOf(ControlChars.CrLf) + 2).Trim()
                    End If
                    If lsHTML.ToLower().StartsWith("EndFragment:".ToLower()) _
                        AndAlso lsHTML.IndexOf(ControlChars.CrLf) > -1 Then
                        lsHTML = lsHTML.Substring(lsHTML.IndexOf(ControlChars.CrLf) + 2).Trim()
                    End If
                    If lsHTML.ToLower().StartsWith("SourceURL:".ToLower()) _
                        AndAlso lsHTML.IndexOf(ControlChars.CrLf) > -1 Then
                        lsHTML = lsHTML.Substring(lsHTML.IndexOf(ControlChars.CrLf) + 2).Trim()
                    End If
                    If lsHTML.ToLower().StartsWith(ControlChars.CrLf) Then
                        lsHTML = lsHTML.Substring(2).Trim()
                    End If
                Catch ex As Exception
                End Try
            Catch ex As Exception
                leexceptie = True
            End Try

            If leexceptie Then
                ' Text is appended to whatever HTML had been gathered before the failure, not to
                ' an empty string.
                For Each lsLine In e.Data.GetData(DataFormats.Text)
                    lsHtml += lsLine
                Next
            End If

            ' Whitespace-only content counts as nothing dropped, so no file is written and False
            ' is returned.
            If lsHTML.Trim() = "" Then
                MsgBox(lsMsgKanNietAangemaaktWorden, MsgBoxStyle.Information, lsSoftwarenaam)
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                DragAndDropMaakHTMLBestand = False
                Exit Function
            End If

            ' The name is accurate to the second, so two drops within one second target the same
            ' path; the existing file is then cleared first.
            lsFileTemp = lsDirProject + lsBasisNaamBestand + "_" + Format(Now, "yyyyMMddHHmmss").ToString + ".html"

            If File.Exists(lsFileTemp) = True Then
                Try
                    File.SetAttributes(lsFileTemp, FileAttributes.Normal)
                    File.Delete(lsFileTemp)
                Catch ex As Exception

                End Try
            End If
            Dim f1 As New System.IO.FileStream(lsFileTemp, System.IO.FileMode.Create)
            Dim objWriter As New System.IO.StreamWriter(f1, System.Text.Encoding.Default)
            objWriter.WriteLine(lsHTML)
            objWriter.Close()
            liNrFilesToDo += 1
            ' The count is raised before the resize and used as the new upper bound, so a count
            ' starting at 0 stores the first path at index 1 and leaves index 0 unused.
            ReDim Preserve lsFilesToDo(liNrFilesToDo)
            lsFilesToDo(liNrFilesToDo) = lsFileTemp

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            DragAndDropMaakHTMLBestand = True
        Catch ex As Exception
            MsgBox(lsMsgKanNietAangemaaktWorden, MsgBoxStyle.Information, lsSoftwarenaam)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            DragAndDropMaakHTMLBestand = False
        End Try
    End Function

    ''' <summary>
    ''' Copies lsFile into the project folder and returns the new bare file name with extension, or
    ''' "XXXX|" plus the attempted name when no name could be formed or the copy failed.
    ''' </summary>
    Public Function DragAndDropBepaalFilenaam(ByVal lsFile As String, ByVal lsDirProjectAktueel As String, ByVal lbVerwijderDateTime As Boolean, Optional ByVal lsProjectcode As String = "") As String
        Dim lsNaamBestandNieuw As String = ""
        Dim lsSoort As String = ""
        Dim lsPath As String

        lsPath = ""
        Dim lsChr1 As String
        Dim lsChr2 As String
        Dim liChr1 As Integer
        Dim liChr2 As Integer
        Try
            ' With no backslash LastIndexOf gives -1 and the whole string is kept; the extension
            ' is then cut at the last dot.
            lsNaamBestandNieuw = lsFile.Substring(lsFile.LastIndexOf("\") + 1)
            If lsNaamBestandNieuw.LastIndexOf(".") > -1 Then lsNaamBestandNieuw = lsNaamBestandNieuw.Substring(0, lsNaamBestandNieuw.LastIndexOf("."))
            ' Repeated "_thumb" suffixes are all removed, so "scan_thumb_thumb" becomes "scan";
            ' the EndsWith check guarantees the length suffices.
            While True
                If lsNaamBestandNieuw.ToLower.EndsWith("_thumb") Then
                    Try
                        lsNaamBestandNieuw = lsNaamBestandNieuw.Substring(0, lsNaamBestandNieuw.Length - 6)
                    Catch ex As Exception
                        Exit While
                    End Try
                Else
                    Exit While
                End If
            End While

            If lbVerwijderDateTime Then
                Try
                    ' Everything from the last underscore is dropped, e.g. "scan_123" becomes
                    ' "scan"; with no underscore Substring(0, -1) throws and the name stays
                    ' unchanged.
                    lsNaamBestandNieuw = lsNaamBestandNieuw.Substring(0, lsNaamBestandNieuw.LastIndexOf("_"))
                Catch ex As Exception

                End Try
            End If


            lsSoort = ""
            If lsFile.LastIndexOf(".") > -1 Then lsSoort = lsFile.Substring(lsFile.LastIndexOf(".") + 1)
            ' Without a backslash this Substring throws, so lsPath stays empty while the name and
            ' extension already derived are kept.
            lsPath = ProperPath(lsFile.Substring(0, lsFile.LastIndexOf("\")))
        Catch ex As Exception
        End Try

        If lsProjectcode <> "" Then
            ' The prefix is added only once, e.g. code "P1" turns "scan" into "P1_scan" but leaves
            ' "P1_scan" alone.
            If lsNaamBestandNieuw.StartsWith(lsProjectcode + "_") = False Then
                lsNaamBestandNieuw = lsProjectcode + "_" + lsNaamBestandNieuw
            End If
        End If
        If lsNaamBestandNieuw <> "" Then
            ' A file already inside the project folder (compared case-insensitively) is not
            ' copied, and its own name is returned, ignoring the prefix and suffix changes above.
            If lsPath.ToLower = lsDirProjectAktueel.ToLower Then
                Return lsFile.Substring(lsFile.LastIndexOf("\") + 1)
            End If

            If lsSoort <> "" Then
                lsSoort = "." + lsSoort
            End If

            ' On a clash a letter suffix is tried: "P1_scana.jpg" through "P1_scanz.jpg", then
            ' "aa" to "az", then "ba" and so on, taking the first name not on disk.
            If File.Exists(lsDirProjectAktueel + lsNaamBestandNieuw + lsSoort) Then

                liChr1 = AscW("a") - 1
                liChr2 = AscW("a") - 1
                lsChr2 = ""

                While True
                    liChr1 += 1
                    lsChr1 = lsChr2 + Chr(liChr1)
                    If liChr1 > AscW("z") Then
                        liChr2 += 1
                        lsChr2 = Chr(liChr2)
                        liChr1 = AscW("a")
                        lsChr1 = lsChr2 + Chr(liChr1)
                    End If
                    If File.Exists(lsDirProjectAktueel + lsNaamBestandNieuw + lsChr1 + lsSoort) = False Then
                        lsNaamBestandNieuw = lsNaamBestandNieuw + lsChr1
                        Exit While
                    End If
                End While
            End If

            lsNaamBestandNieuw = lsNaamBestandNieuw + lsSoort

            Try
                ' The overwrite flag only matters when no clash was found above; any copy error
                ' falls through to the "XXXX|" result.
                File.Copy(lsFile, lsDirProjectAktueel + lsNaamBestandNieuw, True)
                Return lsNaamBestandNieuw
            Catch ex As Exception

            End Try
        End If
        Return "XXXX|" + lsNaamBestandNieuw
    End Function

#End Region

#Region "Automatische analyses"
    ''' <summary>
    ''' Writes seven lines to a .ANAINFO file: the given laboratory name, then NaamRapport
    ''' (defaulting to that name), Adres, Postcode, Plaats, KVKNummer and VestigingID from section
    ''' "Laboratorium" plus the number.
    ''' </summary>
    Public Sub MaakANAINFOBestand(ByVal lsConfigLaboratorium As String, ByVal lsDirProjectActueel As String, ByVal lsFilenaam As String, ByVal liVolgnummerLabo As Integer, ByVal lsLabonaam As String)
        Dim lsString, lsFile As String
        Dim lini As New iniFile(lsConfigLaboratorium)
        ' The last four characters are cut as an extension, so "rapport.pdf" gives
        ' "rapport.ANAINFO"; a name shorter than four characters throws here, outside any Try, to
        ' the caller.
        lsFile = lsDirProjectActueel + lsFilenaam.Substring(0, lsFilenaam.Length - 4) + ".ANAINFO"
        Dim fil1 As System.IO.FileStream
        Dim objWriter As System.IO.StreamWriter
        Try
            ' Any earlier file is removed so CreateNew below can succeed; errors, such as the file
            ' not existing, are ignored.
            File.SetAttributes(lsFile, FileAttributes.Normal)
            File.Delete(lsFile)
        Catch
        End Try
        Try
            fil1 = New System.IO.FileStream(lsFile, System.IO.FileMode.CreateNew)
            objWriter = New System.IO.StreamWriter(fil1, System.Text.Encoding.Default)
            objWriter.WriteLine(lsLabonaam)
            lsString = lini.GetString("Laboratorium" + liVolgnummerLabo.ToString, "NaamRapport", lsLabonaam)
            objWriter.WriteLine(lsString)
            lsString = lini.GetString("Laboratorium" + liVolgnummerLabo.ToString, "Adres", "")
            objWriter.WriteLine(lsString)
            lsString = lini.GetString("Laboratorium" + liVolgnummerLabo.ToString, "Postcode", "")
            objWriter.WriteLine(lsString)
            lsString = lini.GetString("Laboratorium" + liVolgnummerLabo.ToString, "Plaats", "")
            objWriter.WriteLine(lsString)
            lsString = lini.GetString("Laboratorium" + liVolgnummerLabo.ToString, "KVKNummer", "")
            objWriter.WriteLine(lsString)
            lsString = lini.GetString("Laboratorium" + liVolgnummerLabo.ToString, "VestigingID", "")
            objWriter.WriteLine(lsString)
        Catch ex As Exception

        Finally
            If objWriter IsNot Nothing Then objWriter.Close()
            If fil1 IsNot Nothing Then fil1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False as soon as a laboratory that must be checked has an empty Adres, and True
    ''' otherwise, including when neither config folder holds laboratoriumLogin.ini; the local
    ''' folder wins over the central one.
    ''' </summary>
    Public Function ValideerConfiguratieLaboratorium(ByVal lsDirConfig As String, ByVal lsDirConfigCentraal As String)
        Dim lsBestand As String = ""

        If System.IO.File.Exists(lsDirConfig + "laboratoriumLogin.ini") Then
            lsBestand = lsDirConfig + "laboratoriumLogin.ini"
        ElseIf System.IO.File.Exists(lsDirConfigCentraal + "laboratoriumLogin.ini") Then
            lsBestand = lsDirConfigCentraal + "laboratoriumLogin.ini"
        End If
        If lsBestand <> "" Then
            Dim lini As New iniFile(lsBestand)
            Dim liNr As Integer = 0
            Dim lsLabo As String
            Dim lsString As String = ""
            ' Sections are read as Laboratorium1, Laboratorium2 and onward until one has an empty
            ' Naam, so a gap in the numbering ends the scan.
            While True

                liNr = liNr + 1
                lsLabo = lini.GetString("Laboratorium" + liNr.ToString, "Naam", "")
                If lsLabo = "" Then
                    Exit While
                Else
                    ' Flag "0" checks every laboratory, flag "1" only the one named Fibrecount
                    ' (case-insensitive), and any other flag value checks none.
                    If gsFlagFibrecount = "0" _
                        OrElse (gsFlagFibrecount = "1" And lsLabo.ToLower = "Fibrecount".ToLower) Then
                        lsLabo = lini.GetString("Laboratorium" + liNr.ToString, "Adres", "")
                        If lsLabo = "" Then
                            Return False
                        End If
                    End If
                End If
            End While
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Maps a font size to a grid row height; the comparisons are exact, so fractional sizes such
    ''' as 12.5 and anything below 12 get the default 22, and every size above 24 gets 48.
    ''' </summary>
    Public Function GetHeightDatagridRowFontSize(ByVal lfFontSize As Font) As Integer
        GetHeightDatagridRowFontSize = 22
        If lfFontSize.Size = 12 Then
            GetHeightDatagridRowFontSize = 24
        ElseIf lfFontSize.Size = 13 Then
            GetHeightDatagridRowFontSize = 27
        ElseIf lfFontSize.Size = 14 Then
            GetHeightDatagridRowFontSize = 28
        ElseIf lfFontSize.Size = 15 Then
            GetHeightDatagridRowFontSize = 30
        ElseIf lfFontSize.Size = 16 Then
            GetHeightDatagridRowFontSize = 31
        ElseIf lfFontSize.Size = 17 Then
            GetHeightDatagridRowFontSize = 33
        ElseIf lfFontSize.Size = 18 Then
            GetHeightDatagridRowFontSize = 34
        ElseIf lfFontSize.Size = 19 Then
            GetHeightDatagridRowFontSize = 35
        ElseIf lfFontSize.Size = 20 Then
            GetHeightDatagridRowFontSize = 36
        ElseIf lfFontSize.Size = 21 Then
            GetHeightDatagridRowFontSize = 38
        ElseIf lfFontSize.Size = 22 Then
            GetHeightDatagridRowFontSize = 41
        ElseIf lfFontSize.Size = 23 Then
            GetHeightDatagridRowFontSize = 43
        ElseIf lfFontSize.Size = 24 Then
            GetHeightDatagridRowFontSize = 44
        ElseIf lfFontSize.Size > 24 Then
            GetHeightDatagridRowFontSize = 48
        End If
    End Function
End Class

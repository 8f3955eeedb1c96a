' Inserts pictures and PDF pages into a Word document by sending WordBasic-style commands through
' LKE and key sequences through OUTSTR. ConverteerEnPlaatsPDF resolves each listed path and
' inserts plain images directly. For PDFs it copies the converter and its gsdll32 files into a
' timestamped work folder, makes that the current directory, and runs Ghostscript-style arguments
' to render numbered page images. It then inserts those images in sorted order, restores the
' directory and deletes the folder. A first pass decides whether that folder is needed at all, and
' the positional lsOpties array drives separators, borders, sizing, cropping and resolution.
' ConvertDateWithSettings reformats a date string that VALDATESMETCOMMA accepts.
Partial Module WORD0

    ''' <summary>
    ''' lsPDF is read from index 1 to liNrPDF, so index 0 is unused. lsOpties is read at fixed
    ''' positions up to 14: 2, 3 and 4 choose separators, 5 is the text used when nothing is placed,
    ''' 6 is resolution, 7 is border, 9 and 8 are width and height, 10 to 13 are crop values and 14
    ''' is the name mapping. liAantalFoto counts every picture placed, whether it is a plain image
    ''' or a rendered PDF page, and the closing text depends on it.
    ''' </summary>
    Public Sub ConverteerEnPlaatsPDF(ByRef liNrPDF As Short, ByRef lsPDF() As String, ByRef lsOpties() As String)
        'converteer de file naar een array van PDF's met .jpg extentie welke uiteindelijk geplaatst moeten worden.
        'gebruik dit alleen voor het beeldmateriaal!
        Dim liX As Integer
        Dim liFout As Integer
        Dim lsTest As String
        Dim lsCurDir As String
        Dim lsPDFTemp As String
        Dim lsCommand As String
        Dim lsWerkMap As String
        Dim lsConverter64bitsLocation As String
        Dim lChar As Integer
        Dim integercheck As Integer
        Dim lsError As String
        Dim liAantalFoto As Short = 0
        Dim lsFileFormatPDFtoWord As String
        Dim liTeller As Short
        Dim lsTeVerwerkenFiles() As String
        Dim lsFile As String
        Dim lbValid As Boolean
        Dim lnTest As Double
        Dim lsResolution As String
        Dim lsTemp As String
        Dim lsDefault As String
        Dim lbPDFGevonden As Boolean

        If gbMakeDataDump Then
            lsError = ""
            ToDump(lsError)
            lsError = "Start ConverteerEnPlaatsPDF"
            ToDump(lsError)
            lsError = "liNrPDF=" & liNrPDF
            ToDump(lsError)
            lsError = "lsOpties(8)=" & lsOpties(8)
            ToDump(lsError)
            lsError = "lsOpties(9)=" & lsOpties(9)
            ToDump(lsError)
            lsError = "lsOpties(10)=" & lsOpties(10)
            ToDump(lsError)
            lsError = "lsOpties(14)=" & lsOpties(14)
            ToDump(lsError)
        End If
        ' With a count of zero or less nothing is inserted, but the closing block still runs with
        ' liAantalFoto at 0, so option 5 text can still be written.
        If liNrPDF > 0 Then
            'test op geldigheid van opties
            If lsOpties(10) <> "" Then
                lbValid = True
                lnTest = -1
                On Error Resume Next
                lnTest = CDbl(lsOpties(10))
                On Error GoTo 0
                If lnTest = -1 Then
                    lbValid = False
                End If
                lnTest = -1
                On Error Resume Next
                lnTest = CDbl(lsOpties(11))
                On Error GoTo 0
                If lnTest = -1 Then
                    lbValid = False
                End If
                lnTest = -1
                On Error Resume Next
                lnTest = CDbl(lsOpties(12))
                On Error GoTo 0
                If lnTest = -1 Then
                    lbValid = False
                End If
                lnTest = -1
                On Error Resume Next
                lnTest = CDbl(lsOpties(13))
                On Error GoTo 0
                If lnTest = -1 Then
                    lbValid = False
                End If
                ' All four crop values are cleared together, which later sends FormatPicture down
                ' the plain size branch instead of the crop branch.
                If lbValid = False Then
                    lsOpties(10) = ""
                    lsOpties(11) = ""
                    lsOpties(12) = ""
                    lsOpties(13) = ""
                End If
            End If
            'we gaan er vanuit dat de eerste .pdf die wij vinden ok is
            lbPDFGevonden = False
            ' This first pass only decides whether any entry resolves to an existing .pdf. The
            ' work folder and converter copy are created only in that case. It uses the same path
            ' resolution as the insertion loop below.
            For liX = 1 To liNrPDF
                lsPDFTemp = lsPDF(liX)
                ' This is the fallback when the path is missing. The text after the last backslash
                ' is joined straight onto gsDirProject, so "C:\a\foto.jpg" is looked up as
                ' gsDirProject & "foto.jpg".
                If file.Exists(lsPDFTemp) = False Then
                    If lsPDFTemp.LastIndexOf("\") > 0 Then
                        lsTemp = lsPDFTemp.Substring(lsPDFTemp.LastIndexOf("\") + 1)
                        If file.Exists(gsDirProject & lsTemp) Then
                            lsPDFTemp = gsDirProject & lsTemp
                        End If
                    End If
                End If
                If file.Exists(lsPDFTemp) = False Then
                    If gbMakeDataDump Then
                        lsError = "Bewerken!"
                        ToDump(lsError)
                    End If
                    lsPDFTemp = ""
                    On Error Resume Next
                    ' This handles a "name (folder)" form. The text after the last "(" is trimmed
                    ' and its final character ")" dropped, then the part before "(" is appended.
                    ' For example "foto.pdf (C:\map\)" becomes "C:\map\foto.pdf". Without a "("
                    ' the last step raises an error and is skipped under Resume Next.
                    lsPDFTemp = Trim(Mid(lsPDF(liX), InStrRev(lsPDF(liX), "(") + 1))
                    lsPDFTemp = Left(lsPDFTemp, Len(lsPDFTemp) - 1)
                    lsPDFTemp = lsPDFTemp & Trim(Left(lsPDF(liX), InStrRev(lsPDF(liX), "(") - 1))
                    On Error GoTo 0
                End If
                ' The extension test ignores case, and the loop stops at the first existing .pdf.
                If file.Exists(lsPDFTemp) = True AndAlso lsPDFTemp.ToLower.EndsWith(".pdf") = True Then
                    lbPDFGevonden = True
                    Exit For
                End If
            Next liX

            '2007: We doen het met JPG files omdat je theoretisch alleen ook een plaatje kan plaatsen en dat dan jpg moet zijn!
            'We zijn met lsPDFTemp nu in de huidige file!
            If lbPDFGevonden Then
                ' IniFile is assigned before the GetAppSetting reads that follow.
                IniFile = ProperPath(CFDIR) & gsNameAsbestINI
                lsDefault = ""
                ' The optional Directories/ConverteerPDF setting replaces the project folder as
                ' the parent of the work folder. The folder name is a 16-digit timestamp down to
                ' hundredths of a second, so calls made in different hundredths get separate
                ' folders.
                lsConverter64bitsLocation = GetAppSetting("Directories", "ConverteerPDF", lsDefault)
                If lsConverter64bitsLocation <> "" Then
                    lsWerkMap = ProperPath(lsConverter64bitsLocation) & Format(Now, "yyyyMMddHHmmssff") & "\"
                Else
                    lsWerkMap = ProperPath(gsDirProject) & Format(Now, "yyyyMMddHHmmssff") & "\"
                End If
                If gbMakeDataDump Then
                    lsDefault = "lsWerkmap=" & lsWerkMap
                    ToDump(lsDefault)
                End If
                lsDefault = "0"
                ' The FileFormat setting chooses the output device below: "1" is png256, "2" is
                ' png16m, "3" is pdfwrite, and anything else, including the default "0", is jpeg.
                lsFileFormatPDFtoWord = GetAppSetting("PDFtoWord", "FileFormat", lsDefault)
                If file.CreateDir(lsWerkMap) = True Then
                    If gbMakeDataDump Then
                        lsError = "Correct aangemaakt"
                        ToDump(lsError)
                    End If
                    ' The converter is copied into the work folder next to its gsdll32 files
                    ' because the command later starts it by bare file name from that folder. Copy
                    ' errors are ignored, and success is judged by the existence check that
                    ' follows.
                    lsTest = lsWerkMap & file.GetFileName(gsPDF2GraphicConverter, True)
                    If gbMakeDataDump Then
                        lsError = "Converter: " & lsTest
                        ToDump(lsError)
                    End If
                    On Error Resume Next
                    If file.Exists(gsPDF2GraphicConverter) = True Then
                        FileCopy(gsPDF2GraphicConverter, lsTest)
                    End If
                    If file.Exists(file.GetPath(gsPDF2GraphicConverter) & "gsdll32.dll") = True Then
                        FileCopy(file.GetPath(gsPDF2GraphicConverter) & "gsdll32.dll", lsWerkMap & "gsdll32.dll")
                    End If
                    If file.Exists(file.GetPath(gsPDF2GraphicConverter) & "gsdll32.lib") = True Then
                        FileCopy(file.GetPath(gsPDF2GraphicConverter) & "gsdll32.lib", lsWerkMap & "gsdll32.lib")
                    End If
                    On Error GoTo 0
                    If file.Exists(lsTest) = True Then
                        If gbMakeDataDump Then
                            lsError = "Plaatsen gelukt!"
                            ToDump(lsError)
                        End If
                        'Store dir info
                        lsCurDir = CurDir()

                        'Change Dir to new temp folder
                        liFout = 0
                        'Change drive
                        On Error GoTo errorhandler_
                        ChDrive(UCase(Left(lsWerkMap, 1)) & ":")
                        On Error GoTo 0
                        If liFout = 1 Then
                            'We cannot do it
                            lsError = "Het is niet mogelijk om de PDF documenten om te zetten naar Word! Mogelijk heeft het gebruikte pad onvoldoende rechten of worden UNC paden gebruikt. Gebruik eventueel een alternatief pad via sleutel ConverteerPDF in de sectie Directories. Betreft pad:"
                            ' The failure text is added to gsMsgGenereer only if it is not already
                            ' there, compared case-insensitively. It is prepended, with a blank
                            ' line separating it from earlier messages.
                            If InStr(LCase(gsMsgGenereer), LCase(lsError)) = 0 Then
                                lsError = lsError & " " & lsWerkMap
                                If gsMsgGenereer <> "" Then
                                    gsMsgGenereer = vbCrLf & vbCrLf & gsMsgGenereer
                                End If
                                gsMsgGenereer = lsError & gsMsgGenereer
                            End If
                            If gbMakeDataDump Then
                                lsError = "Verwijder map"
                                ToDump(lsError)
                            End If
                            'Delete temp folder
                            'Delete files within
                            On Error Resume Next
                            ' Dir with a pattern starts the listing and Dir() with no argument
                            ' continues it. Each file is killed so that RmDir can remove the now
                            ' empty folder.
                            lsFile = Dir(lsWerkMap & "*.*")           ' Start the search.
                            Do While lsFile <> ""
                                Kill(lsWerkMap & lsFile)
                                lsFile = Dir()           ' See if there is another file matching the pattern.
                            Loop
                            'Remove the dir
                            RmDir(lsWerkMap)
                            On Error GoTo 0

                            If gbMakeDataDump Then
                                lsError = "Einde ConverteerEnPlaatsPDF ERROR A"
                                ToDump(lsError)
                            End If
                            ' An empty ToDump call is made whether or not dumping is on, the same
                            ' as at the normal exit.
                            lsError = ""
                            ToDump(lsError)
                            Exit Sub
                        End If
                        ' The converter takes its input as "<n>.pdf" and writes its JPGOUT_ files
                        ' relative to the current directory, so this ChDir is what places both in
                        ' the work folder.
                        ChDir(lsWerkMap)
                        If gbMakeDataDump Then
                            lsError = "lsOpties(6)=" & lsOpties(6)
                            ToDump(lsError)
                        End If
                        ' The default resolution is 300 dpi. Option 6 is kept only within 50 to
                        ' 1200, so "150" stays 150 while "2400" becomes 300. Unparseable or
                        ' overflowing text leaves -1 and also gives 300.
                        lsResolution = "300"
                        If lsOpties(6) <> "" Then
                            liTeller = -1
                            On Error Resume Next
                            liTeller = CShort(lsOpties(6))
                            On Error GoTo 0
                            If liTeller < 50 Or liTeller > 1200 Then
                                liTeller = 300
                            End If
                            lsResolution = CStr(liTeller)
                        End If
                    End If
                End If
            End If

            If gbMakeDataDump Then
                lsError = "Aantal PDF's te behandelen=" & liNrPDF
                ToDump(lsError)
            End If
            ' The second pass inserts the entries in list order, mixing plain images and PDF pages
            ' as they come.
            For liX = 1 To liNrPDF
                If gbMakeDataDump = True Then
                    lsError = "PDF=" & liX & " " & lsPDF(liX)
                    ToDump(lsError)
                End If

                lsPDFTemp = lsPDF(liX)
                If file.Exists(lsPDFTemp) = False Then
                    If lsPDFTemp.LastIndexOf("\") > 0 Then
                        lsTemp = lsPDFTemp.Substring(lsPDFTemp.LastIndexOf("\") + 1)
                        If file.Exists(gsDirProject & lsTemp) Then
                            lsPDFTemp = gsDirProject & lsTemp
                        End If
                    End If
                End If

                If gbMakeDataDump Then
                    lsError = "Test=" & lsPDFTemp
                    ToDump(lsError)
                End If
                If file.Exists(lsPDFTemp) = False Then
                    If gbMakeDataDump Then
                        lsError = "Bewerken!"
                        ToDump(lsError)
                    End If
                    lsPDFTemp = ""
                    On Error Resume Next
                    lsPDFTemp = Trim(Mid(lsPDF(liX), InStrRev(lsPDF(liX), "(") + 1))
                    lsPDFTemp = Left(lsPDFTemp, Len(lsPDFTemp) - 1)
                    lsPDFTemp = lsPDFTemp & Trim(Left(lsPDF(liX), InStrRev(lsPDF(liX), "(") - 1))
                    On Error GoTo 0
                End If
                If gbMakeDataDump Then
                    lsError = "Test 2=" & lsPDFTemp
                    ToDump(lsError)
                End If

                ' When option 14 is "1", the resolved path is replaced by FileNameJPG2JHT's result
                ' before the existence check.
                If lsOpties(14) = "1" Then
                    lsPDFTemp = gsRALVORIAGeneral.FileNameJPG2JHT(lsPDFTemp, gsDirProject)
                End If

                ' Entries that still do not exist are only logged and skipped.
                If file.Exists(lsPDFTemp) = True Then
                    If gbMakeDataDump Then
                        lsError = "lsPDFTemp gevonden!=" & lsPDFTemp
                        ToDump(lsError)
                    End If

                    Dim liCalculatePhotoProperties_Orientation As WORD1.CalculatePhotoProperties_Orientation
                    'Controleer op waiting...
                    If lsPDFTemp.ToLower.EndsWith(".pdf") = False Then
                        liAantalFoto = liAantalFoto + 1
                        ' The first picture gets "^~" when option 2 is "1", and otherwise nothing.
                        ' Later pictures get "^~" when option 4 is "1", and "~" otherwise.
                        If lsOpties(2) = "1" And liAantalFoto = 1 Then
                            OUTSTR("^~", WAIT)
                        Else
                            If lsOpties(4) = "1" And liAantalFoto > 1 Then
                                OUTSTR("^~", WAIT)
                            Else
                                If liAantalFoto > 1 Then
                                    OUTSTR("~", WAIT)
                                End If
                            End If
                        End If
                        Dim lsSizeX As String
                        Dim lsSizeY As String

                        ' Width comes from option 9 and height from option 8. Both go to
                        ' CalculeerFotoMaten with the path, and the tests below use the values
                        ' afterwards. "XXXXX" in the width skips all framing and sizing.
                        lsSizeX = Trim(lsOpties(9))
                        lsSizeY = Trim(lsOpties(8))
                        liCalculatePhotoProperties_Orientation = WORD1.CalculatePhotoProperties_Orientation.None
                        WORD1.CalculeerFotoMaten(lsSizeX, lsSizeY, lsPDFTemp, liCalculatePhotoProperties_Orientation)
                        ' In the XP mode the image is copied to the fixed gsTempNovNaam and the
                        ' PictureInvoegen macro is run. DoEvents lets pending messages be handled
                        ' first. Other modes insert from the real path without linking.
                        If gbWordXP Then
                            FileCopy(Trim(lsPDFTemp), gsTempNovNaam)
                            'DoEvents is newly added
                            System.Windows.Forms.Application.DoEvents()
                            LKE("[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]")
                        Else
                            LKE("[InsertPicture .Name=""" & Trim(lsPDFTemp) & """, .LinkToFile=""0""]")
                        End If
                        If lsSizeX <> "XXXXX" Then
                            On Error Resume Next
                            ' CharLeft with extend selects the picture just inserted, so the
                            ' border and FormatPicture commands apply to it.
                            LKE("[CharLeft 1, 1]")
                            'Making a frame

                            If lsOpties(7) = "1" Then
                                LKE("[BorderOutside 1]")
                            End If
                            If lsSizeX <> "XXXXX" Then
                                ' Explicit size is used only when both dimensions are set and no
                                ' crop is given. Otherwise SetSize is 0 and the crop values are
                                ' sent with the sizes, even if they are empty.
                                If lsSizeX <> "" And lsSizeY <> "" And lsOpties(10) = "" Then
                                    LKE("[FormatPicture .SetSize = 1, .SizeX = """ & lsSizeX & " cm"", .SizeY = """ & lsSizeY & " cm""]")
                                Else
                                    LKE("[FormatPicture .SetSize = 0, .CropLeft = """ & lsOpties(10) & " cm"", .CropRight = """ & lsOpties(11) & " cm"", .CropTop = """ & lsOpties(12) & " cm"", .CropBottom = """ & lsOpties(13) & " cm"", .SizeX = """ & lsSizeX & " cm"", .SizeY = """ & lsSizeY & " cm""]")
                                End If
                                ' The 500 ms sleep gives Word time to apply the format before the
                                ' selection moves.
                                Sleep((500))
                            End If

                            PAUSE(PAUSES(35))

                            ' CharRight collapses the selection to just after the picture, so the
                            ' next separator follows it.
                            LKE("[CharRight 1]")
                            On Error GoTo 0
                        End If
                        On Error GoTo 0
                    Else
                        'it is a PDF file that has to be converted
                        '2006 version gebruikt nu JPG!
                        On Error Resume Next
                        ' Each PDF is copied under its list index, for example "3.pdf". This gives
                        ' the converter a short relative name that is unique within this call.
                        FileCopy(lsPDFTemp, lsWerkMap & liX & ".pdf")
                        On Error GoTo 0
                        If file.Exists(lsWerkMap & liX & ".pdf") Then
                            If gbMakeDataDump Then
                                lsError = "PDF correct naar werkmap verplaatst=" & lsWerkMap & liX & ".pdf"
                                ToDump(lsError)
                            End If
                            'And convert it using the installed graphics file
                            If gbMakeDataDump Then
                                lsError = "lsFileFormatPDFtoWord=" & lsFileFormatPDFtoWord
                                ToDump(lsError)
                            End If
                            ' The device follows the FileFormat setting, and lsResolution becomes
                            ' the -r value.
                            If lsFileFormatPDFtoWord = "1" Then
                                'PNG
                                lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=png256 -r" & lsResolution & " "
                            Else
                                If lsFileFormatPDFtoWord = "2" Then
                                    'PNG 24bits
                                    lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=png16m -r" & lsResolution & " "
                                Else
                                    If lsFileFormatPDFtoWord = "3" Then
                                        'PDF
                                        lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=pdfwrite -r" & lsResolution & " "
                                    Else
                                        'JPG
                                        lsCommand = "-dBATCH -dNOPAUSE -sDEVICE=jpeg -r" & lsResolution & " "
                                    End If
                                End If
                            End If
                            If lsFileFormatPDFtoWord = "3" Then
                                ' Output names are JPGOUT_, a two-digit list index, and a
                                ' three-digit page counter, so item 3 page 1 becomes
                                ' JPGOUT_03_001.JPG. The PNG devices also keep the .JPG extension,
                                ' and only pdfwrite uses .PDF. The Dir search below depends on
                                ' this naming.
                                lsCommand = lsCommand & "-sOUTPUTFILE=JPGOUT_" & Format(liX, "00") & "_%03d.PDF "
                            Else
                                lsCommand = lsCommand & "-sOUTPUTFILE=JPGOUT_" & Format(liX, "00") & "_%03d.JPG "
                            End If
                            lsCommand = lsCommand & liX & ".pdf"
                            ' The command starts with the converter's bare file name, which works
                            ' only because the current directory is the work folder.
                            lsCommand = file.GetFileName(gsPDF2GraphicConverter, True) & " " & lsCommand
                            If gbMakeDataDump Then
                                lsError = "lsCommand=" & lsCommand
                                ToDump(lsError)
                            End If

                            ' Success is judged by the output files found afterwards.
                            integercheck = ExecCmd(Trim(lsCommand))
                            If gbMakeDataDump Then
                                lsError = "Aanmaken afgerond"
                                ToDump(lsError)
                            End If
                            'De juiste volgorde is geen probleem met PDF
                            liTeller = 0
                            ReDim lsTeVerwerkenFiles(liTeller)
                            If lsFileFormatPDFtoWord = "3" Then
                                lsFile = Dir(lsWerkMap & "JPGOUT_" & Format(liX, "00") & "_*.PDF*", FileAttribute.Normal)                    ' Start the search.
                            Else
                                lsFile = Dir(lsWerkMap & "JPGOUT_" & Format(liX, "00") & "_*.JPG*", FileAttribute.Normal)                    ' Start the search.
                            End If
                            ' SortList and SortlistID are shared variables reset here. Index 0
                            ' stays empty and names fill 1 to SortlistID.
                            ReDim SortList(0)
                            SortlistID = 0
                            Do While lsFile <> "" ' Start the loop.
                                SortlistID = SortlistID + 1
                                ReDim Preserve SortList(SortlistID)
                                SortList(SortlistID) = lsFile
                                lsFile = Dir()           ' See if there is another file matching the pattern.
                            Loop
                            If SortlistID > 0 Then
                                'Sort the folder... in the correct order after the loop.
                                On Error Resume Next
                                ' Array.Sort also covers the empty element 0, which sorts first,
                                ' so the names stay at 1 to n. The zero-padded page counter makes
                                ' this name order match page order, for example _002 before _010.
                                Array.Sort(SortList)
                                On Error GoTo 0
                                liTeller = SortlistID
                                ' The sorted names are copied into the 1-based lsTeVerwerkenFiles.
                                ' liTeller stays 0 when the converter produced nothing, which
                                ' skips the insertion loop.
                                ReDim lsTeVerwerkenFiles(liTeller)
                                For lChar = 1 To liTeller
                                    lsTeVerwerkenFiles(lChar) = SortList(lChar)
                                Next lChar
                            End If
                            If gbMakeDataDump Then
                                lsError = "Te verwerken bestanden=" & liTeller
                                ToDump(lsError)
                            End If
                            If liTeller > 0 Then
                                For lChar = 1 To liTeller
                                    'Add image.
                                    lsPDFTemp = lsWerkMap & lsTeVerwerkenFiles(lChar)
                                    If gbMakeDataDump Then
                                        lsError = "Bestand=" & lsPDFTemp
                                        ToDump(lsError)
                                    End If


                                    If file.Exists(lsPDFTemp) = True Then
                                        'Controleer op waiting...
                                        liAantalFoto = liAantalFoto + 1
                                        If lsOpties(2) = "1" And liAantalFoto = 1 Then
                                            OUTSTR("^~", WAIT)
                                        Else
                                            If lsOpties(4) = "1" And liAantalFoto > 1 Then
                                                OUTSTR("^~", WAIT)
                                            Else
                                                If liAantalFoto > 1 Then
                                                    OUTSTR("~", WAIT)
                                                End If
                                            End If
                                        End If
                                        Dim lsSizeX2 As String
                                        Dim lsSizeY2 As String

                                        lsSizeX2 = Trim(lsOpties(9))
                                        lsSizeY2 = Trim(lsOpties(8))
                                        liCalculatePhotoProperties_Orientation = WORD1.CalculatePhotoProperties_Orientation.None
                                        WORD1.CalculeerFotoMaten(lsSizeX2, lsSizeY2, lsPDFTemp, liCalculatePhotoProperties_Orientation)
                                        If gbWordXP Then
                                            ' The previous temp copy is removed first, and the
                                            ' error when no copy exists is ignored.
                                            On Error Resume Next
                                            Kill(gsTempNovNaam)
                                            On Error GoTo 0
                                            FileCopy(lsPDFTemp, gsTempNovNaam)
                                            'DoEvents is newly added
                                            System.Windows.Forms.Application.DoEvents()
                                            LKE("[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]")
                                        Else
                                            LKE("[InsertPicture .Name=""" & Trim(lsPDFTemp) & """, .LinkToFile=""0""]")   'Inserts the picture
                                        End If
                                        ' Unlike the plain-image branch, framing and sizing here
                                        ' happen only when a border is requested or both sizes are
                                        ' set. There is no "XXXXX" test and no PAUSE.
                                        If lsOpties(7) = "1" Or (lsSizeX2 <> "" And lsSizeY2 <> "") Then
                                            LKE("[CharLeft 1, 1]")
                                            'Making a frame

                                            If lsOpties(7) = "1" Then
                                                LKE("[BorderOutside 1]")
                                            End If
                                            If lsSizeX2 <> "" And lsSizeY2 <> "" And lsOpties(10) = "" Then
                                                LKE("[FormatPicture .SetSize = 1, .SizeX = """ & lsSizeX2 & " cm"", .SizeY = """ & lsSizeY2 & " cm""]")
                                            Else
                                                LKE("[FormatPicture .SetSize = 0, .CropLeft = """ & lsOpties(10) & " cm"", .CropRight = """ & lsOpties(11) & " cm"", .CropTop = """ & lsOpties(12) & " cm"", .CropBottom = """ & lsOpties(13) & " cm"", .SizeX = """ & lsSizeX2 & " cm"", .SizeY = """ & lsSizeY2 & " cm""]")
                                            End If
                                            Sleep((500))
                                            LKE("[CharRight 1]")
                                        End If

                                    End If
                                Next lChar
                            End If
                            If gbMakeDataDump Then
                                lsError = "Alle Te verwerken bestanden gedaan"
                                ToDump(lsError)
                            End If
                        Else
                            If gbMakeDataDump Then
                                lsError = "PDF NIET correct naar werkmap verplaatst=" & lsWerkMap & liX & ".pdf"
                                ToDump(lsError)
                            End If
                        End If
                    End If
                Else
                    If gbMakeDataDump Then
                        lsError = "lsPDFTemp NIET gevonden!=" & lsPDFTemp
                        ToDump(lsError)
                    End If
                End If
            Next liX
            If gbMakeDataDump Then
                lsError = "Alle PDF doorlopen"
                ToDump(lsError)
            End If
            'Change Dir back to the original folder
            On Error Resume Next
            ' The saved drive and directory are restored, and errors are ignored.
            ChDrive(UCase(Left(lsCurDir, 1)) & ":")
            ChDir(lsCurDir)
            On Error GoTo 0
            ' Cleanup runs only when the first pass found a PDF, which is the only case in which a
            ' work folder was set up.
            If lbPDFGevonden Then
                If gbMakeDataDump Then
                    lsError = "Verwijder map"
                    ToDump(lsError)
                End If
                'Delete temp folder
                'Delete files within
                On Error Resume Next
                lsFile = Dir(lsWerkMap & "*.*")           ' Start the search.
                Do While lsFile <> ""
                    Kill(lsWerkMap & lsFile)
                    lsFile = Dir()           ' See if there is another file matching the pattern.
                Loop
                'Remove the dir
                RmDir(lsWerkMap)
                On Error GoTo 0
            End If
        Else
            If gbMakeDataDump Then
                lsError = "Plaatsen NIET gelukt!"
                ToDump(lsError)
            End If
        End If
        ' When nothing was placed, the option 5 text is written followed by "~". Otherwise option
        ' 3 being "1" adds a closing "^~".
        If liAantalFoto = 0 Then
            If lsOpties(5) <> "" Then
                OUTSTR((lsOpties(5) & "~"), WAIT)                                        'Plaats de 'melding' in het tekstveld
            End If
        Else
            'alleen uitvoeren wanneer er written-on tijdens de vraagcie is geschreven.
            If liAantalFoto > 0 And lsOpties(3) = "1" Then
                OUTSTR("^~", WAIT)                                        'Plaats de 'melding' in het tekstveld
            End If
        End If
        If gbMakeDataDump Then
            lsError = "Einde ConverteerEnPlaatsPDF"
            ToDump(lsError)
        End If
        lsError = ""
        ToDump(lsError)
        Exit Sub
errorhandler_:
        liFout = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Datum is validated by VALDATESMETCOMMA. Style "1" returns DATACOMMASPLITS's output. Style
    ''' "2" turns the last comma into " en ", but only when there is no " en " yet and a ", "
    ''' exists: "1, 2, 3" becomes "1, 2 en 3". An invalid date or any other style returns Datum.
    ''' </summary>
    Public Function ConvertDateWithSettings(ByRef Datum As String, ByVal TypeOfPresentation As String) As String
        Dim TheDate As String
        Dim date2 As String
        Dim lsData As String
        Dim lbIsValidDateTime As Boolean

        VALDATESMETCOMMA(Datum, TheDate, lbIsValidDateTime)
        If lbIsValidDateTime = True And TypeOfPresentation = "1" Then
            DATACOMMASPLITS(TheDate, date2, "1")
            Return date2
        ElseIf lbIsValidDateTime = True And TypeOfPresentation = "2" Then
            lsData = TheDate
            If InStr(lsData, " en ") = 0 And InStr(lsData, ", ") > 0 Then
                'then it has to be changed
                'use the last occurance of ,
                For i As Integer = Len(lsData) To 1 Step -1
                    If Mid(lsData, i, 1) = "," Then
                        ' Mid from i + 2 skips both the comma and the character after it, which is
                        ' expected to be a space. For "1, 2, 3" i is 5, so Left gives "1, 2" and
                        ' Mid gives "3".
                        lsData = Left(lsData, i - 1) & " en " & Mid(lsData, i + 2)
                        Exit For
                    End If
                Next i
            End If
            Return lsData
        End If
        Return Datum

    End Function

End Module

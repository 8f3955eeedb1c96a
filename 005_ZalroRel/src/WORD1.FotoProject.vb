' Inserts one or more project photos into the document by sending WordBasic-style commands through
' LKE, choosing the pictures from the global gs10Records list. RUBRIEK carries the requested width
' and height in cm, a spacing or overlay setting, an optional macro and which part of the record
' set to use. In ALL mode the picture of every qualifying record is inserted, laid out in rows
' with separators. In any other mode only the first record whose field 5 is "1" is used. Each
' picture goes through MaakPictureWithAttributes, is checked for readability through the L0 error
' trap and may be resized to keep its aspect ratio, and any temporary file it produced is deleted
' afterwards.
Option Explicit On

Imports System.IO
Imports ZalroRel.RALVORIA.Asbestos.Resources.Images
Imports ZalroRel.RALVORIA.Asbestos
Partial Module WORD1

    ''' <summary>
    ''' lsModus "ALL" selects the multi-picture path, and any other value inserts a single picture.
    ''' RUBRIEK is read from index 2 up to 9, so the array needs at least ten elements. WAIT is
    ''' passed unchanged to OUTSTR.
    ''' </summary>
    Public Sub FotoProjectWW(ByRef lsModus As String, ByRef RUBRIEK() As String, ByRef WAIT As Boolean)
        Dim i As Short
        Dim DIR As String
        Dim j As Short
        Dim ljV1 As String
        Dim ljS1 As String
        Dim ljW1 As String
        Dim ljH1 As String
        Dim w As Short
        Dim h As Short
        Dim TE_VERWIJDEREN_BESTAND As String
        Dim LSFLAGASBESTHOUDEND As String
        Dim LSFILE As String = ""
        Dim LSFILEOLD As String
        Dim lsFlagOutbuildings As String = ""

        If gbMakeDataDump = True Then
            ToDump("FotoProjectWW Start")
        End If
        ' V1 and S1 are the picture width and height in cm, as sent to FormatPicture SizeX and
        ' SizeY. W1 is the number of "~" written when no picture is inserted, and H1 is a macro
        ' name run on the selected picture.
        ljV1 = RUBRIEK(2)
        ljS1 = RUBRIEK(3)
        ljW1 = RUBRIEK(4)
        ljH1 = RUBRIEK(5)
        ' -1 marks "not given". Under On Error Resume Next, a value that CShort cannot convert
        ' also leaves -1. In ALL mode w is the number of spaces between pictures and h is the
        ' number of pictures per row.
        w = -1
        h = -1
        On Error Resume Next
        If RUBRIEK(6) <> "" Then
            w = CShort(RUBRIEK(6))
        End If
        If RUBRIEK(7) <> "" Then
            h = CShort(RUBRIEK(7))
        End If
        On Error GoTo 0
        Dim lsDoenhoet As String = RUBRIEK(8)
        ' Current part
        Dim lsCurrentPart As String = RUBRIEK(9)
        ' Any value other than "2" is treated as part 1.
        If lsCurrentPart <> "2" Then
            lsCurrentPart = "1"
        End If
        Dim lsV1SAVE As String = ljV1
        Dim lsS1SAVE As String = ljS1
        Dim breinvullen As Boolean = True
        ' A size given outside 1 to 30, as read by VALSAFE, turns off resizing completely. V1
        ' becomes the marker "XXXXX", which later skips both the aspect calculation and
        ' FormatPicture. Blank sizes still allow resizing.
        If Trim(ljV1) <> "" And (VALSAFE(ljV1) < 1 Or VALSAFE(ljV1) > 30) Then
            breinvullen = False
        End If
        If Trim(ljS1) <> "" And (VALSAFE(ljS1) < 1 Or VALSAFE(ljS1) > 30) Then
            breinvullen = False
        End If
        If breinvullen = False Then
            ljV1 = "XXXXX"
            lsV1SAVE = ljV1
        End If
        ' ALL mode first scans only to decide whether any record qualifies at all. The second loop
        ' then inserts a picture for each qualifying record.
        If lsModus = "ALL" Then
            DIR = ""
            Dim _Nummer As Short, _Veld As Short
            Dim lsRACEINFO As String
            If giNr10Records > 0 Then
                ' Part 2 accepts records that do not start with "10|0|", whose field 6 is "1" or
                ' empty, and which GetFotoRuimteObjectType classifies as OBJECT. DIR is then set
                ' to the text "OBJECT" only as a found-marker.
                If lsCurrentPart = "2" Then
                    For j = 1 To giNr10Records
                        If Left(Trim(gs10Records(j)), 5) <> "10|0|" Then
                            If GetField(gs10Records(j), "6") = "1" Or GetField(gs10Records(j), "6") = "" Then
                                lsRACEINFO = GetFotoRuimteObjectType(j, _Nummer, _Veld)
                                If lsRACEINFO = "OBJECT" Then
                                    DIR = lsRACEINFO
                                    Exit For
                                End If
                            End If
                        End If
                    Next j
                Else
                    For j = 1 To giNr10Records
                        If Left(Trim(gs10Records(j)), 5) = "10|0|" Then
                            ' And binds tighter than Or, so this accepts field 5 = "0", or field 5
                            ' = "1" only when lsDoenhoet is "1". Field 6 must be "1" in both
                            ' cases.
                            If GetField(Trim(gs10Records(j)), "6") = "1" And (GetField(Trim(gs10Records(j)), "5") = "0" Or GetField(Trim(gs10Records(j)), "5") = "1" And lsDoenhoet = "1") Then
                                DIR = gsDirProject + GetField(gs10Records(j), "3")
                                Exit For
                            End If
                        End If
                    Next j
                End If
            End If
            If DIR <> "" Then
                ' teller counts the pictures placed in the current row.
                Dim teller As Short
                teller = 0
                For j = 1 To giNr10Records
                    Dim bgevonden As Boolean = False
                    'If lsCurrentPart="2" nu per OBJECT, WORKAREA configuratie ophalen
                    If lsCurrentPart = "2" Then
                        If Left(Trim(gs10Records(j)), 5) <> "10|0|" Then
                            If GetField(gs10Records(j), "6") = "1" Or GetField(gs10Records(j), "6") = "" Then
                                lsRACEINFO = GetFotoRuimteObjectType(j, _Nummer, _Veld)
                                If lsRACEINFO = "OBJECT" Then
                                    bgevonden = True
                                End If
                            End If
                        End If
                    Else
                        If Left(Trim(gs10Records(j)), 5) = "10|0|" Then
                            If GetField(Trim(gs10Records(j)), "6") = "1" And (GetField(Trim(gs10Records(j)), "5") = "0" Or GetField(Trim(gs10Records(j)), "5") = "1" And lsDoenhoet = "1") Then
                                bgevonden = True
                            End If
                        End If
                    End If
                    If bgevonden Then
                        ' Field 3 holds the picture file name relative to gsDirProject.
                        DIR = gsDirProject + GetField(Trim(gs10Records(j)), "3")
                        LSFILE = GetField(gs10Records(j), "3")
                        TE_VERWIJDEREN_BESTAND = ""
                        LSFLAGASBESTHOUDEND = ""
                        ' NEE maps to "0" and JA to "1". Any other value leaves the flag empty
                        ' when it is passed to MaakPictureWithAttributes.
                        If lsFlagOutbuildings = "NEE" Then LSFLAGASBESTHOUDEND = "0"
                        If lsFlagOutbuildings = "JA" Then LSFLAGASBESTHOUDEND = "1"
                        LSFILEOLD = LSFILE
                        LSFILE = MaakPictureWithAttributes(TE_VERWIJDEREN_BESTAND, LSFILE, LSFLAGASBESTHOUDEND, String.Empty, String.Empty, String.Empty)
                        ' MaakPictureWithAttributes may return a different file name. In that case
                        ' the path is rebuilt from ProperPath(gsDirProject) and the new name.
                        If LSFILEOLD <> LSFILE Then
                            DIR = ProperPath(gsDirProject) & LSFILE
                        End If
                        i = 0
                        ' The file is opened only as a readability test. A failure jumps to L0,
                        ' which sets i to 1 and resumes at the next line, so i = 1 means the
                        ' picture cannot be read. In ALL mode such a record is skipped without any
                        ' output.
                        On Error GoTo L0
                        Dim f As Short = FreeFile()
                        FileOpen(f, DIR, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                        On Error GoTo 0
                        If i = 1 Then
                            'Do nothing
                        Else
                            FileClose(f)
                            'Determine length/width
                            On Error Resume Next
                            ' Restore the original sizes for each picture, because the previous
                            ' iteration may have filled in a derived V1 or S1.
                            ljV1 = lsV1SAVE
                            ljS1 = lsS1SAVE
                            If Trim(ljV1) <> "XXXXX" Then
                                Dim hoogteFoto As Double
                                Dim breedteFoto As Double = -1
                                Dim lengte As Double
                                Dim breedte As Double = -1
                                On Error Resume Next
                                breedteFoto = CorrigeerDecimaal(ljV1)
                                breedte = CorrigeerDecimaal(ljS1)
                                i = 0
                                On Error GoTo L0
                                Dim AfbeeldingBitmap As System.Drawing.Bitmap = Nothing
                                ' Loading the bitmap gives the image dimensions. A load failure
                                ' passes through L0 and sets i to 1, which skips the aspect
                                ' calculation.
                                AfbeeldingBitmap = New System.Drawing.Bitmap(DIR)
                                On Error GoTo 0
                                If Not IsNothing(AfbeeldingBitmap) AndAlso i = 0 Then
                                    ' Width and height are converted to twips before the ratio is
                                    ' taken. When only one side is given, the other is derived to
                                    ' keep the image's aspect ratio. If both are blank, neither is
                                    ' filled in.
                                    hoogteFoto = Pixels2TwipsX(AfbeeldingBitmap.Width)
                                    lengte = Pixels2TwipsY(AfbeeldingBitmap.Height)
                                    If ljV1 = "" And ljS1 <> "" Then
                                        ljV1 = (breedte / lengte) * hoogteFoto
                                    End If
                                    If ljS1 = "" And ljV1 <> "" Then
                                        ljS1 = (breedteFoto / hoogteFoto) * lengte
                                    End If
                                End If
                                ' Disposing releases the image file, which GDI+ keeps open while
                                ' the Bitmap exists.
                                If Not IsNothing(AfbeeldingBitmap) Then AfbeeldingBitmap.Dispose()
                            End If
                            ' Separators go before each picture except the first. When teller
                            ' reaches h, a "~" starts a new row and teller resets; otherwise w
                            ' spaces are written. With h = 3 the output is P1, spaces, P2, spaces,
                            ' P3, "~", P4, so each row holds three pictures. With h = -1 teller
                            ' never matches, so all pictures are separated only by spaces.
                            If teller > 0 Then
                                If teller = h Then
                                    OUTSTR("~", WAIT)
                                    teller = 0
                                Else
                                    If w > 0 Then
                                        For q As Short = 1 To w
                                            OUTSTR(" ", WAIT)
                                        Next q
                                    End If
                                End If
                            End If
                            ' With gbWordXP the picture is copied to the fixed temporary name
                            ' gsTempNovNaam and inserted by the PictureInvoegen macro. Otherwise
                            ' InsertPicture receives the full path and embeds the picture rather
                            ' than linking it.
                            If gbWordXP = True Then
                                FileCopy(DIR, gsTempNovNaam)
                                Application.DoEvents()
                                LKE("[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]")
                            Else
                                LKE("[InsertPicture .Name = " & """" & DIR & """, .LinkToFile = " & """0""]")
                            End If
                            ' Wait so that the insertion is finished before the selection commands
                            ' that follow.
                            PAUSE(PAUSES(35))
                            teller = teller + 1
                            ' CharLeft 1, 1 selects the picture just inserted, so that
                            ' FormatPicture and the H1 macro act on it. CharRight 1 then moves the
                            ' cursor past it.
                            If ljV1 <> "XXXXX" Or ljH1 <> "" Then
                                LKE("[CharLeft 1, 1]")
                                If ljV1 <> "XXXXX" Then
                                    LKE("[FormatPicture .SetSize = 1, .SizeX = " & """" & ljV1 & " cm"", .SizeY = " & """" & ljS1 & " cm""]")
                                End If
                                If ljH1 <> "" Then
                                    LKE("[ToolsMacro .Name=" & """" & ljH1 & """, .Run]")
                                End If
                                PAUSE(PAUSES(35))
                                LKE("[CharRight 1]")
                            End If
                            On Error GoTo 0
                        End If
                        ' Removes the temporary file that MaakPictureWithAttributes left a name
                        ' for, if any.
                        If TE_VERWIJDEREN_BESTAND <> "" Then
                            file.Delete(String.Concat(ProperPath(gsDirProject), TE_VERWIJDEREN_BESTAND))
                            TE_VERWIJDEREN_BESTAND = ""
                        End If
                    End If
                Next j
            Else : i = CShort(Val(ljW1))
                If i > 0 Then
                    For p As Short = 1 To i
                        OUTSTR("~", WAIT)
                    Next p
                End If
            End If
        Else
            ' Single mode takes the first "10|0|" record whose field 5 is "1", ignoring field 6
            ' and lsDoenhoet.
            DIR = ""
            If giNr10Records > 0 Then
                For j = 1 To giNr10Records
                    If Left(Trim(gs10Records(j)), 5) = "10|0|" Then
                        If GetField(Trim(gs10Records(j)), "5") = "1" Then
                            DIR = gsDirProject + GetField(gs10Records(j), "3")
                            LSFILE = GetField(gs10Records(j), "3")
                            Exit For
                        End If
                    End If
                Next j
            End If
            If gbMakeDataDump = True Then
                ToDump("Tekst=" & DIR)
            End If
            If DIR <> "" Then
                TE_VERWIJDEREN_BESTAND = ""
                LSFLAGASBESTHOUDEND = ""
                If lsFlagOutbuildings = "NEE" Then LSFLAGASBESTHOUDEND = "0"
                If lsFlagOutbuildings = "JA" Then LSFLAGASBESTHOUDEND = "1"
                LSFILEOLD = LSFILE
                If gbMakeDataDump = True Then
                    ToDump("Start MaakPictureWithAttributes")
                End If
                If gbMakeDataDump = True Then
                    ToDump("lsTempToRemove=" & TE_VERWIJDEREN_BESTAND)
                End If
                If gbMakeDataDump = True Then
                    ToDump("lsFile=" & LSFILE)
                End If
                If gbMakeDataDump = True Then
                    ToDump("lsFlagAsbestHoudend=" & LSFLAGASBESTHOUDEND)
                End If
                LSFILE = MaakPictureWithAttributes(TE_VERWIJDEREN_BESTAND, LSFILE, LSFLAGASBESTHOUDEND, String.Empty, String.Empty, String.Empty)
                If gbMakeDataDump = True Then
                    ToDump("lsFileOld=" & LSFILEOLD)
                End If
                If LSFILEOLD <> LSFILE Then
                    DIR = ProperPath(gsDirProject) & LSFILE
                End If
                ' In this mode RUBRIEK(6) is not a spacing count but an overlay file name under
                ' gsDirConfigCentraal, and the path returned by OverLayPhoto replaces DIR.
                If Not String.IsNullOrEmpty(RUBRIEK(6)) Then
                    DIR = OverLayPhoto(ProperPath(gsDirProject) & LSFILE, ProperPath(gsDirConfigCentraal) & RUBRIEK(6))
                End If
                i = 0
                On Error GoTo L0
                Dim f As Short = FreeFile()
                FileOpen(f, DIR, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                On Error GoTo 0
                ' An unreadable file falls back to writing W1 "~" markers, the same as when no
                ' record is found.
                If i = 1 Then
                    i = CShort(Val(ljW1))
                    If i > 0 Then
                        For p As Short = 1 To i
                            OUTSTR("~", WAIT)
                        Next p
                    End If
                Else
                    FileClose(f)
                    'Determine length/width
                    On Error Resume Next
                    If Trim(ljV1) <> "XXXXX" Then
                        Dim hoogteFoto As Double
                        Dim breedteFoto As Double = -1
                        Dim lengte As Double
                        Dim breedte As Double = -1
                        On Error Resume Next
                        ' Only non-blank sizes are converted here, so a missing side stays -1.
                        If ljV1 <> "" Then
                            breedteFoto = CorrigeerDecimaal(ljV1)
                        End If
                        If ljS1 <> "" Then
                            breedte = CorrigeerDecimaal(ljS1)
                        End If
                        i = 0
                        Dim AfbeeldingBitmap As System.Drawing.Bitmap = Nothing
                        On Error GoTo L0
                        AfbeeldingBitmap = New System.Drawing.Bitmap(DIR)
                        On Error GoTo 0
                        If Not IsNothing(AfbeeldingBitmap) AndAlso i = 0 Then
                            ' Here the ratio uses raw pixels. Example: with S1 = "5", V1 blank and
                            ' a 400 x 200 pixel image, V1 = (5 / 200) * 400 = 10, so the picture
                            ' is sized 10 cm wide by 5 cm high.
                            hoogteFoto = AfbeeldingBitmap.Width
                            lengte = AfbeeldingBitmap.Height
                            If ljV1 = "" And ljS1 <> "" Then
                                ljV1 = (breedte / lengte) * hoogteFoto
                            End If
                            If ljS1 = "" And ljV1 <> "" Then
                                ljS1 = (breedteFoto / hoogteFoto) * lengte
                            End If
                        End If
                        If Not IsNothing(AfbeeldingBitmap) Then AfbeeldingBitmap.Dispose()
                    End If
                    If gbWordXP = True Then
                        FileCopy(DIR, gsTempNovNaam)
                        Application.DoEvents()
                        LKE("[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]")
                    Else
                        LKE("[InsertPicture .Name = " & """" & DIR & """, .LinkToFile = " & """0""]")
                    End If
                    PAUSE(PAUSES(35))
                    If ljV1 <> "XXXXX" Or ljH1 <> "" Then
                        LKE("[CharLeft 1, 1]")
                        If ljV1 <> "XXXXX" Then
                            LKE("[FormatPicture .SetSize = 1, .SizeX = " & """" & ljV1 & " cm"", .SizeY = " & """" & ljS1 & " cm""]")
                        End If
                        If ljH1 <> "" Then
                            LKE("[ToolsMacro .Name=" & """" & ljH1 & """, .Run]")
                        End If
                        PAUSE(PAUSES(35))
                        LKE("[CharRight 1]")
                    End If
                    On Error GoTo 0
                End If
                If TE_VERWIJDEREN_BESTAND <> "" Then
                    file.Delete(String.Concat(ProperPath(gsDirProject), TE_VERWIJDEREN_BESTAND))
                    TE_VERWIJDEREN_BESTAND = ""
                End If
            Else
                i = CShort(Val(ljW1))
                If i > 0 Then
                    For p As Short = 1 To i
                        OUTSTR("~", WAIT)
                    Next p
                End If
            End If
        End If
        If gbMakeDataDump = True Then
            ToDump("FotoProjectWW Eind")
        End If
        Exit Sub

' Shared error handler for the file-open and bitmap checks. It flags the failure in i and resumes
' after the failing statement.
L0:
        i = 1
        Resume Next
    End Sub
End Module

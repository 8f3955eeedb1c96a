' Places photos and text into a word-processor document by sending bracketed command strings
' through LKE and plain text through OUTSTR, with PAUSE giving each command time to finish.
' InsertFotoAlgemeen prepares the picture file, checks that it can be opened, fills in a missing
' width or height through CalculeerFotoMaten, writes row separators, inserts the picture and then
' resizes it. CalculatePhotoProperties reads pixel size and orientation with a status string.
' PlaatsInleidingNietvantoepassingZinWW writes "~"-separated title text with inline formatting
' prefixes and a shared table counter. SortAndCombineMonsterCodes sorts sample codes in the
' module-level SortList and merges consecutive numbers into ranges.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ZalroRel.Global1
Imports ZalroRel.Global3
Imports ZalroRel.Global4
Imports ZalroRel.Global5
Imports ZalroRel.Global6
Imports ZalroRel.Global7
Imports ZalroRel.Global9

Partial Module WORD1


    ''' <summary>
    ''' liTel is the caller's running count of photos on the current row and is updated in place.
    ''' With liEnterNaAantalFotos = 3, photos get counts 0, 1, 2, 3 before insertion. The first gets
    ''' no separator, the second and third get liSpaties spaces, and the fourth writes "~", resets
    ''' to 0 and ends up as 1. When liEnterNaAantalFotos is 0 the "~" branch is never reached.
    ''' </summary>
    Public Sub InsertFotoAlgemeen(ByRef lsFile As String, ByRef liTel As Short, ByRef lsBreedte As String, ByRef lsHoogte As String, ByRef liEnterNaAantalFotos As Short, ByRef liSpaties As Short)
        Dim lsPADFILE As String
        Dim lsTempfileD As String
        Dim lsTempfile As String
        Dim liFF As Short
        Dim liErr As Short
        lsPADFILE = gsDirProject & lsFile
        lsTempfileD = ""
        lsTempfile = ""
        Dim lsOldfile As String
        lsOldfile = lsFile
        ' When the returned name differs from the original, the path is rebuilt through
        ' ProperPath. Any name left in lsTempfileD is deleted at the end, whether or not the
        ' insert happened.
        lsFile = MaakPictureWithAttributes(lsTempfileD, lsFile, "", "", "", "")
        If lsOldfile <> lsFile Then
            lsPADFILE = ProperPath(gsDirProject) & lsFile
        End If

        liErr = 0
        ' The open acts only as an existence and readability probe. On failure the handler sets
        ' liErr = 1 and resumes, so a missing file is skipped silently. liErr must be 0 before
        ' this point.
        On Error GoTo ErrorHandlerCheckExist
        liFF = FreeFile()
        FileOpen(liFF, lsPADFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        If liErr = 1 Then
            'Niet pas insteken
        Else
            FileClose(liFF)

            ' Resume Next stays active until the matching GoTo 0 below, so failures in sizing,
            ' copying or sending commands are ignored and the remaining steps still run.
            On Error Resume Next
            Dim liOrientation As CalculatePhotoProperties_Orientation : liOrientation = CalculatePhotoProperties_Orientation.None
            CalculeerFotoMaten(lsBreedte, lsHoogte, lsPADFILE, liOrientation)

            Dim lsStr As String
            Dim i As Short

            If liTel > 0 Then
                If liTel = liEnterNaAantalFotos Then
                    lsStr = "~"
                    OUTSTR(lsStr, WAIT)

                    liTel = 0
                Else
                    If liSpaties > 0 Then
                        For i = 1 To liSpaties
                            lsStr = " "
                            OUTSTR(lsStr, WAIT)
                        Next i
                    End If
                End If
            End If

            ' In this mode the path is not placed in the command. The file is copied to the fixed
            ' name gsTempNovNaam and the PictureInvoegen macro is run. DoEvents lets pending
            ' messages be handled before the macro starts.
            If gbWordXP Then
                FileCopy(lsPADFILE, gsTempNovNaam)
                Application.DoEvents()
                lsStr = "[ToolsMacro .Name=""PictureInvoegen"", .Run, .Show=0, .Description="""", .NewName=""""]"
                LKE((lsStr))
            Else
                lsStr = "[InsertPicture .Name = """ & lsPADFILE & """, .LinkToFile = ""0""]"
                LKE((lsStr))
            End If
            PAUSE(PAUSES(35))

            liTel = liTel + 1

            ' "XXXXX" means keep the inserted size. After insertion the cursor sits right of the
            ' picture. CharLeft with the extend flag selects it so FormatPicture applies to it,
            ' and CharRight then moves back past it.
            If lsBreedte <> "XXXXX" Then
                lsStr = "[CharLeft 1, 1]"
                LKE((lsStr))
                If lsBreedte <> "XXXXX" Then
                    lsStr = "[FormatPicture .SetSize = 1, .SizeX = """ & lsBreedte & " cm"", .SizeY = """ & lsHoogte & " cm""]"
                    LKE((lsStr))
                End If
                PAUSE(PAUSES(35))
                lsStr = "[CharRight 1]"
                LKE((lsStr))
            End If
            On Error GoTo 0
        End If
        ' Cleanup runs on both paths, including when the probe failed.
        If lsTempfileD <> "" Then
            On Error Resume Next
            file.Delete(ProperPath(gsDirProject) & lsTempfileD)
            lsTempfileD = ""
            On Error GoTo 0
        End If
        Exit Sub
' Shared by the probe above; clearing liErr is not needed because the sub ends here.
ErrorHandlerCheckExist:
        liErr = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Only acts when the width is not "XXXXX" and the width or height is blank. It then keeps the
    ''' picture's aspect ratio from its pixel size. For example, width "10", height "" and a
    ''' 4000x3000 image give height 10 / 4000 * 3000 = 7.5. When both are blank neither assignment
    ''' fires, so only Orientation changes.
    ''' </summary>
    Public Sub CalculeerFotoMaten(ByRef lsBreedte As String, ByRef lsHoogte As String, ByRef lsFile As String, Optional ByRef Orientation As CalculatePhotoProperties_Orientation = CalculatePhotoProperties_Orientation.None)
        Dim liErr As Short
        ' Square images, and files that cannot be loaded, leave Orientation at None.
        Orientation = CalculatePhotoProperties_Orientation.None

        'controleren of Breedte en Hoogte zijn ingevuld.
        'Zo niet dan:
        If Trim(lsBreedte) <> "XXXXX" Then
            If lsBreedte = "" Or lsHoogte = "" Then
                Dim daBreedte As Double, daHoogte As Double, daBreedteOrig As Double, daHoogteOrig As Double
                ' -1 remains if a conversion fails under Resume Next.
                daBreedte = -1
                daHoogte = -1
                On Error Resume Next
                daBreedte = CorrigeerDecimaal(lsBreedte)
                If lsHoogte <> "" Then daHoogte = CorrigeerDecimaal(lsHoogte)
                liErr = 0

                ' A load failure sets liErr = 1 and resumes, so the size and orientation block
                ' below is skipped.
                On Error GoTo ErrorHandler
                Dim Image As Bitmap
                Image = New Bitmap(lsFile)

                On Error GoTo 0

                If Not IsNothing(Image) Then
                    If liErr = 0 Then
                        daBreedteOrig = Image.Width
                        daHoogteOrig = Image.Height

                        If lsBreedte = "" And lsHoogte <> "" Then
                            ' CStr formats with the current culture, so the decimal separator of
                            ' the result follows the system settings.
                            lsBreedte = CStr(daHoogte / daHoogteOrig * daBreedteOrig)
                        End If

                        If lsHoogte = "" And lsBreedte <> "" Then
                            lsHoogte = CStr(daBreedte / daBreedteOrig * daHoogteOrig)
                        End If

                        On Error Resume Next
                        If daBreedteOrig > daHoogteOrig Then
                            Orientation = CalculatePhotoProperties_Orientation.Landscape
                        ElseIf daBreedteOrig < daHoogteOrig Then
                            Orientation = CalculatePhotoProperties_Orientation.Portrait
                        End If

                        On Error GoTo 0

                        On Error Resume Next
                        ' Disposing releases the hold the Bitmap keeps on the file.
                        Image.Dispose()
                        Image = Nothing
                        On Error GoTo 0
                    End If
                End If
            End If
        End If
        Exit Sub
ErrorHandler:
        liErr = 1
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns "NOTOK" for a Nothing or non-existent name and "FALSE" when the Bitmap cannot be
    ''' created. Width and Height stay -1 in both cases. Returns "OK" after a successful read.
    ''' </summary>
    Function CalculatePhotoProperties(FileName As String, ByRef Width As Integer, ByRef Height As Integer, ByRef Orientation As CalculatePhotoProperties_Orientation) As String
        Orientation = CalculatePhotoProperties_Orientation.None
        Width = -1
        Height = -1
        Dim lsResult As String = "NOTOK"
        If Not IsNothing(FileName) Then
            If file.Exists(FileName) = True Then
                Dim Image As Bitmap = Nothing
                Try
                    Image = New Bitmap(FileName)
                    If Not IsNothing(Image) Then
                        Width = Image.Width
                        Height = Image.Height

                        If Width > Height Then
                            Orientation = CalculatePhotoProperties_Orientation.Landscape
                        ElseIf Width < Height Then
                            Orientation = CalculatePhotoProperties_Orientation.Portrait
                        End If
                        lsResult = "OK"
                        Try
                            Image.Dispose()
                        Catch ex As Exception

                        End Try
                        Try
                            Image = Nothing
                        Catch ex As Exception

                        End Try
                    End If

                Catch ex As Exception
                    lsResult = "FALSE"
                End Try

            End If
        End If
        Return lsResult
    End Function
    Public Sub PlaatsInleidingNietvantoepassingZinWW(ByVal lsTePlaatsen As String, ByRef lsModus As String, ByRef WAIT As Boolean)
        Dim lsTempTitel As String
        Dim lsTitel As String
        Dim lsStr As String
        Dim lsSubstring As String
        Dim liTeller As Short
        Dim lsDeel10 As String
        Dim liPos As Short
        ' "[empty]" and "x" are markers meaning nothing to place, compared after trimming and
        ' lowercasing.
        If LCase(Trim(lsTePlaatsen)) = "[empty]" Or LCase(Trim(lsTePlaatsen)) = "x" Then Exit Sub
        ' Anders komt je bovengenoemde indicaties werkelijk in de tekst te staan.
        If Trim(lsTePlaatsen) <> "" Then
            Dim k As Short, lsArray() As String
            k = 0
            ReDim lsArray(k)
            ' Splits on "~" into lsArray(1..k); slot 0 is unused. For example, "A~B" gives k = 2.
            ' A trailing "~" adds no empty piece because the loop stops once the rest is empty. A
            ' leading "~" does give an empty first piece.
            Do
                If InStr(lsTePlaatsen, "~") > 0 Then
                    lsTempTitel = Left(lsTePlaatsen, InStr(lsTePlaatsen, "~") - 1)
                    lsTePlaatsen = Mid(lsTePlaatsen, InStr(lsTePlaatsen, "~") + 1)
                Else
                    lsTempTitel = lsTePlaatsen
                    lsTePlaatsen = ""
                End If
                k = k + 1
                ReDim Preserve lsArray(k)
                lsArray(k) = lsTempTitel
                If lsTePlaatsen = "" Then Exit Do ' We zijn aan het einde.
            Loop

            ' Nu kunnen we die volgens eigen inzicht opnieuw gaan verdelen
            If k > 0 Then
                For liTeller = 1 To k
                    lsTePlaatsen = lsArray(liTeller)

                    ' Soms komt er vanuit de dienst verplicht [TABELNUMMER] voor. Dat geef ik hier een nieuwe waarde
                    If InStr(UCase(lsTePlaatsen), "[TABELNUMMER]") > 0 Then
                        liTabelnummersVolgnummer = liTabelnummersVolgnummer + 1
                        If CType(HSNUM, Integer) = 0 Or gsTabelNummeringZonderHoofdstuk = "1" Then
                            lsSubstring = CStr(liTabelnummersVolgnummer)
                        Else
                            lsSubstring = CStr(HSNUM) & "." & CStr(liTabelnummersVolgnummer)
                        End If
                        lsDeel10 = ""
                        If InStr(UCase(lsTePlaatsen), "[TABELNUMMER]") > 1 Then lsDeel10 = Left(lsTePlaatsen, InStr(UCase(lsTePlaatsen), "[TABELNUMMER]") - 1)
                        lsDeel10 = lsDeel10 & lsSubstring
                        If Right(UCase(lsTePlaatsen), Len("[TABELNUMMER]")) <> "[TABELNUMMER]" Then
                            lsDeel10 = lsDeel10 & Mid(lsTePlaatsen, InStr(UCase(lsTePlaatsen), "[TABELNUMMER]") + Len("[TABELNUMMER]"))
                        End If
                        lsTePlaatsen = lsDeel10
                    End If

                    ' Consumes leading bracket blocks one after another, such as
                    ' "[FONT=12,VOOR=6][LEFT=1]Titel", and sends a formatting command for each key
                    ' found. Each value runs up to the next comma. A block starting with
                    ' "[PAGINA]" ends the loop and stays in the text.
                    Do

                        If Left(lsTePlaatsen, 1) = "[" And InStr(lsTePlaatsen, "]") > 1 And InStr(lsTePlaatsen, "[PAGINA]") <> 1 Then
                            lsTitel = Left(lsTePlaatsen, InStr(lsTePlaatsen, "]") - 1)
                            lsTePlaatsen = Mid(lsTePlaatsen, InStr(lsTePlaatsen, "]") + 1)
                            lsTitel = Mid(lsTitel, 2) ' Eerste teken is de [

                            liPos = InStr(UCase(lsTitel), "FONT=")
                            If liPos > 0 Then
                                lsTempTitel = Mid(lsTitel, liPos + Len("FONT="))
                                If InStr(lsTempTitel, ",") > 0 Then lsTempTitel = Left(lsTempTitel, InStr(lsTempTitel, ",") - 1)
                                lsStr = "[FormatFont .Points=""" & lsTempTitel & """]"
                                LKE((lsStr))
                            End If

                            liPos = InStr(UCase(lsTitel), "VOOR=")
                            If liPos > 0 Then
                                lsTempTitel = Mid(lsTitel, liPos + Len("VOOR="))
                                If InStr(lsTempTitel, ",") > 0 Then lsTempTitel = Left(lsTempTitel, InStr(lsTempTitel, ",") - 1)
                                lsStr = "[FormatParagraph .Before=""" & lsTempTitel & " pt""]"
                                LKE((lsStr))
                            End If

                            ' The check is a substring test, so "NA=" also matches wherever those
                            ' letters appear inside another key's text in the same block.
                            liPos = InStr(UCase(lsTitel), "NA=")
                            If liPos > 0 Then
                                lsTempTitel = Mid(lsTitel, liPos + Len("NA="))
                                If InStr(lsTempTitel, ",") > 0 Then lsTempTitel = Left(lsTempTitel, InStr(lsTempTitel, ",") - 1)
                                lsStr = "[FormatParagraph .After=""" & lsTempTitel & " pt""]"
                                LKE((lsStr))
                            End If

                            liPos = InStr(UCase(lsTitel), "LEFT=")
                            If liPos > 0 Then
                                lsTempTitel = Mid(lsTitel, liPos + Len("LEFT="))
                                If InStr(lsTempTitel, ",") > 0 Then lsTempTitel = Left(lsTempTitel, InStr(lsTempTitel, ",") - 1)
                                lsStr = "[FormatParagraph .LeftIndent=""" & lsTempTitel & " cm""]"
                                LKE((lsStr))
                            End If

                        Else
                            Exit Do
                        End If


                    Loop

                    ' Only the last piece is kept with the following paragraph, and only when the
                    ' mode is not "NVT". The setting is switched back off after the closing "~",
                    ' so it affects just that paragraph.
                    If liTeller = k And lsModus <> "NVT" Then
                        lsStr = "[FormatParagraph .KeepWithNext=1]"
                        LKE((lsStr))
                    End If
                    OUTSTR(lsTePlaatsen, WAIT)

                    lsStr = "~"
                    OUTSTR(lsStr, WAIT) ' Einde van een titel

                    If liTeller = k And lsModus <> "NVT" Then
                        lsStr = "[FormatParagraph .KeepWithNext=0]"
                        LKE((lsStr))
                    End If

                Next liTeller
            End If ' K > 0

        End If
    End Sub
    ''' <summary>
    ''' Builds the display list of sample names, splits it into single codes, sorts them and
    ''' rewrites runs with the same prefix and consecutive numbers as "first" &amp; TEKST(1070)
    ''' &amp; "last". The parts are joined with "|" and passed to VervangPipeDoorEnKomma. Any
    ''' runtime error falls back to the unsorted list.
    ''' </summary>
    Public Function SortAndCombineMonsterCodes(ByVal lsMonstercodes As String, ByVal lsRUBRIEK10 As String) As String
        Dim lsTemp As String, lsTemp2 As String, lsMonsterLijst As String
        Dim lsTemp101 As String, lsTemp101a As String, lsTemp102 As String
        Dim liPos As Short
        Dim liAantalOpvolgend As Integer, lsTemp1020 As String
        Dim lsTemp1021 As String, lsTemp103 As String
        Dim liTemp1022 As Short, lsTemp1022 As String
        Dim liFout As Short
        lsTemp = lsMonstercodes
        lsMonsterLijst = MaakOpObjectMonsterNamen(lsTemp, lsRUBRIEK10, "")
        liFout = 0
        On Error GoTo ErrorHandlerCase101
        Dim liTeller As Short
        lsTemp101 = lsMonsterLijst
        ' Vervangen, anders worden de komma’s ook gesplitst.
        lsTemp101 = Replace(lsTemp101, ", ", "|")
        lsTemp101 = Replace(lsTemp101, " en ", "|")

        ' Even alle items in de array
        ReDim SortList(0) ' Alles opnieuw
        SortlistID = 0
        liTeller = 0

        Do
            liTeller = liTeller + 1
            lsTemp = GetField(lsTemp101, liTeller)
            If lsTemp = "" Then Exit Do
            lsTemp2 = lsTemp
            ' Left-padding with "0" to 50 characters orders shorter codes first within the same
            ' prefix. "A2" gets 48 zeros and "A10" gets 47, so at position 48 "0" is compared with
            ' "A" and A2 sorts before A10. The original code is kept after the "|".
            Do Until Len(lsTemp2) >= 50
                lsTemp2 = "0" & lsTemp2
            Loop

            SortlistID = SortlistID + 1
            ReDim Preserve SortList(SortlistID)
            SortList(SortlistID) = lsTemp2 & "|" & lsTemp
        Loop

        ' The sort starts at index 1 with length SortlistID, so the empty slot 0 stays out of it.
        If SortlistID > 1 Then Array.Sort(SortList, 1, SortlistID, StringComparer.Ordinal)

        lsTemp103 = ""

        ' Loop exit leaves liTeller one past the last field read; with no fields the raw list is
        ' kept.
        If SortlistID = 0 Then
            lsTemp103 = lsMonsterLijst
        ElseIf SortlistID = 1 Then
            lsTemp = SortList(1)
            lsTemp = GetField(lsTemp, CType(2, Short))
            lsTemp103 = lsTemp
        Else

            Do
                lsTemp = SortList(1)
                lsTemp = GetField(lsTemp, CType(2, Short))
                lsTemp1020 = ""
                lsTemp101 = ""
                lsTemp101a = ""

                ' Splits the head code at its first digit into a prefix (lsTemp1020) and a numeric
                ' tail (lsTemp101). For "B12" these are "B" and "12". A code with no digit leaves
                ' both empty and is treated whole.
                For liPos = 1 To Len(lsTemp)
                    lsTemp102 = Mid$(lsTemp, liPos, 1)
                    If lsTemp102 = "1" Or lsTemp102 = "2" Or lsTemp102 = "3" Or lsTemp102 = "4" Or lsTemp102 = "5" Or lsTemp102 = "6" Or lsTemp102 = "7" Or lsTemp102 = "8" Or lsTemp102 = "9" Or lsTemp102 = "0" Then
                        lsTemp101 = Mid$(lsTemp, liPos)
                        lsTemp1020 = Left(lsTemp, liPos - 1)
                        lsTemp101a = lsTemp
                        Exit For
                    End If
                Next liPos

                'Verwijderen uit LIJST
                If SortlistID > 1 Then
                    ' Removes the head entry by shifting every later entry down one slot.
                    For liPos = 1 To SortlistID - 1
                        SortList(liPos) = SortList(liPos + 1)
                        SortList(liPos + 1) = ""
                    Next liPos
                End If
                If SortlistID > 0 Then SortlistID = SortlistID - 1

                If lsTemp1020 = "" And lsTemp101 = "" Then lsTemp1020 = lsTemp

                liTemp1022 = -1
                On Error Resume Next
                ' A tail that is empty or not a number leaves -1, which routes the code to the
                ' plain append branch.
                liTemp1022 = CType(lsTemp101, Short)
                On Error GoTo ErrorHandlerCase101

                ' The last remaining code is appended whole.
                If SortlistID = 0 Then
                    If lsTemp101a = "" Then lsTemp101a = lsTemp
                    If lsTemp103 <> "" Then lsTemp103 = lsTemp103 & "|"
                    lsTemp103 = lsTemp103 & lsTemp101a
                Else
                    ' Walks forward while the next head equals the prefix plus the next number.
                    ' For B1, B2, B3, B5: B2 and B3 are consumed, B4 does not match B5, "B1" &
                    ' TEKST(1070) & "B3" is appended, and the outer loop restarts with B5, which
                    ' is then appended alone. Two consecutive codes such as B1, B2 also become a
                    ' range.
                    If liTemp1022 > -1 Then
                        lsTemp1021 = ""
                        Do
                            liTemp1022 = liTemp1022 + 1
                            lsTemp1022 = lsTemp1020 & liTemp1022
                            lsTemp = SortList(1)
                            lsTemp = GetField(lsTemp, CType(2, Short))
                            If lsTemp = lsTemp1022 Then
                                lsTemp1021 = lsTemp
                                If SortlistID > 1 Then
                                    For liAantalOpvolgend = 1 To SortlistID - 1
                                        SortList(liAantalOpvolgend) = SortList(liAantalOpvolgend + 1)
                                        SortList(liAantalOpvolgend + 1) = ""
                                    Next liAantalOpvolgend
                                End If
                                If SortlistID > 0 Then SortlistID = SortlistID - 1
                            Else
                                If lsTemp103 <> "" Then lsTemp103 = lsTemp103 & "|"
                                If lsTemp1021 <> "" Then
                                    lsTemp103 = lsTemp103 & lsTemp101a & TEKST(1070) & lsTemp1021
                                Else
                                    lsTemp103 = lsTemp103 & lsTemp101a
                                End If

                                If SortlistID > 0 Then
                                    ' Restarts the outer loop with the current head; reaching the
                                    ' Exit Do below means the list is used up.
                                    GoTo MoreToFollow
                                End If
                            End If

                            ' The list ran out in the middle of a run, so the run closes with the
                            ' last consumed code.
                            If SortlistID = 0 Then
                                If lsTemp103 <> "" Then lsTemp103 = lsTemp103 & "|"
                                lsTemp103 = lsTemp103 & lsTemp101a & TEKST(1070) & lsTemp1021
                                Exit Do
                            End If
                        Loop
                    Else
                        'onderstaand gerommel is om netjes de groepen te krijgen zodat er niet alleen komma’s tussen de groepen staan bv BOXB DOSB
                        If lsTemp103 <> "" Then lsTemp103 = lsTemp103 & "|"
                        ' Without a numeric tail the prefix is appended; for a code with no digit
                        ' this is the whole code.
                        lsTemp103 = lsTemp103 & lsTemp1020
                        If SortlistID > 0 Then GoTo MoreToFollow
                    End If
                End If
                Exit Do
MoreToFollow:
            Loop
        End If

        On Error GoTo 0

        ' Any error trapped by the handler discards the merged result.
        If liFout = 1 Then
            lsTemp103 = lsMonsterLijst
        End If
        If lsTemp103 = "" Then lsTemp103 = lsMonsterLijst

        If lsTemp103 <> "" Then
            ' The field counter is passed along with the pipe-joined result.
            lsTemp103 = VervangPipeDoorEnKomma(lsTemp103, liTeller)
        End If

        SortAndCombineMonsterCodes = lsTemp103
        Exit Function

' Records the failure and resumes; the check after the loop then returns the unsorted list.
ErrorHandlerCase101:
        liFout = 1
        Resume Next

    End Function


End Module

' Gathers the report fields for one asbestos source from global arrays indexed by room and source,
' and lays an overlay picture over a photo file. VerzamelGegevensSamenvoegenBronnummers copies
' most fields straight from the selected source. It then walks every room from 1 to giNrRecord1
' and every source from 1 to giNrRecord2 of that room. Matching sources pass their name,
' description, floor and quantity through VoegUniekToe into four lists, and SomOp joins each list
' into one text. OverLayPhoto works on image files only and shares no state with the other
' methods.
Partial Module WORD1

    ''' <summary>
    ''' Fills the ByRef outputs for source liLooper2 in room liLooper. When lsBeperkenBronnummer is
    ''' "1", the name, description, floor and quantity list every source with the same source
    ''' number, each value once, joined with ", " and lsEn before the last one.
    ''' lsToonVerdieping "1" takes the floor from the source, anything else from the room.
    ''' </summary>
    Public Sub VerzamelGegevensSamenvoegenBronnummers(ByVal liLooper As Short, ByVal liLooper2 As Short, ByVal lsBeperkenBronnummer As String,
            ByRef lsObjectTypeAsbest As String, ByRef lsObjectTypeSanering As String, ByRef lsObjectHecht As String, ByRef lsSoortAsbest As String, ByVal lsToonVerdieping As String,
            ByRef lsHoofdgroep As String, ByRef lsAspect As String, ByRef lsObjectNaam As String, ByRef lsVerdieping As String, ByRef lsTechnischeInstallatie As String,
            ByRef lsHoeveelheid As String, ByRef lsOmschrijving As String, ByRef lsSPG As String, ByRef lsAsbestClassificatieMonsters As String, ByRef lsOppervlakte As String,
            ByRef lsAfgebakend As String, ByRef lsAfgebakendDatum As String, ByRef lsAfgebakendDoor As String, ByRef lsBekend As String, ByRef lsBeoordelingsDatum As String,
            ByRef lsBeoordeeldDoor As String, ByRef lsVastgesteld As String, ByRef lsTypeAsbest As String, ByRef lsAsbestFotoNr As String, ByRef lsBronnummer As String,
            ByRef lsDimensie As String, ByRef lsObjectKenmerk As String, ByVal lsReserve1 As String, ByVal lsReserve2 As String, ByVal lsEn As String)
        Dim liLoop1, liLoop2 As Short
        ' Each variable gets its own new list; the lists keep distinct values in the order the
        ' loop meets them.
        Dim lsNamen, lsOmschr, lsVerd, lsHoev As New List(Of String)

        lsObjectTypeAsbest = gsObjectTypeAsbest(liLooper, liLooper2)
        lsObjectTypeSanering = gsObjectTypeSanering(liLooper, liLooper2)
        lsObjectHecht = gsObjectHecht(liLooper, liLooper2)
        lsSoortAsbest = gsObjectSoortAsbest(liLooper, liLooper2)
        lsHoofdgroep = gsObjectHoofdgroep(liLooper, liLooper2)
        lsAspect = gsObjectAspect(liLooper, liLooper2)
        lsTechnischeInstallatie = gsObjectTechnischeInstallatie(liLooper, liLooper2)
        ' The SPG and boundary date and person outputs are always returned empty here.
        lsSPG = ""
        lsAsbestClassificatieMonsters = gsObjectTypeMonsters(liLooper, liLooper2)
        lsOppervlakte = gsObjectHoeveelheidGetal(liLooper, liLooper2)
        lsAfgebakend = gsObjectVoorstelAfTeBakenenGebied(liLooper, liLooper2)
        lsAfgebakendDatum = ""
        lsAfgebakendDoor = ""
        lsBekend = gsObjectVermoedenAsbest(liLooper, liLooper2)
        lsBeoordelingsDatum = gsObjectDatumInspectie(liLooper, liLooper2)
        lsBeoordeeldDoor = gsObjectNaamInspecteur(liLooper, liLooper2)
        lsVastgesteld = gsObjectBevestiging(liLooper, liLooper2)
        lsTypeAsbest = gsObjectTypeAsbest(liLooper, liLooper2)
        lsAsbestFotoNr = gsObjectFoto(liLooper, liLooper2)
        ' Set before the loop, because the loop compares every source's number with it.
        lsBronnummer = gsObjectBronnummer(liLooper, liLooper2)
        lsDimensie = gsObjectHoeveelheidEenheid(liLooper, liLooper2)
        lsObjectKenmerk = gsObjectCodeOverzicht(liLooper, liLooper2)

        For liLoop1 = 1 To giNrRecord1
            For liLoop2 = 1 To giNrRecord2(liLoop1)
                ' The selected source always matches, even when merging is off. With merging on,
                ' order follows the loop, not the selection: if sources (1,2) and (3,1) share a
                ' number and (3,1) is selected, the name of (1,2) comes first.
                If (liLoop1 = liLooper And liLoop2 = liLooper2) Or (lsBeperkenBronnummer = "1" And gsObjectBronnummer(liLoop1, liLoop2) = lsBronnummer) Then
                    VoegUniekToe(lsNamen, gsObjectNaam(liLoop1, liLoop2))
                    VoegUniekToe(lsOmschr, gsObjectOmschrijving(liLoop1, liLoop2))
                    VoegUniekToe(lsVerd, If(lsToonVerdieping = "1", gsObjectVerdieping(liLoop1, liLoop2), gsRuimteVerdieping(liLoop1)))
                    VoegUniekToe(lsHoev, gsObjectOppAsbest(liLoop1, liLoop2))
                End If
            Next
        Next
        ' A list with no values gives "", so an output can be empty even though the source exists.
        lsObjectNaam = SomOp(lsNamen, lsEn)
        lsOmschrijving = SomOp(lsOmschr, lsEn)
        lsVerdieping = SomOp(lsVerd, lsEn)
        lsHoeveelheid = SomOp(lsHoev, lsEn)
    End Sub

    Private Sub VoegUniekToe(ByVal lsLijst As List(Of String), ByVal lsWaarde As String)
        ' Blank or whitespace-only values are skipped. Duplicates are compared after UCase, so
        ' "Dak" then "DAK" keeps only "Dak", the first spelling met.
        If Trim(lsWaarde) <> "" AndAlso Not lsLijst.Exists(Function(s) UCase(s) = UCase(lsWaarde)) Then lsLijst.Add(lsWaarde)
    End Sub

    ''' <summary>Joins "a", "b" and "c" as "a, b en c" for lsEn "en".</summary>
    Private Function SomOp(ByVal lsLijst As List(Of String), ByVal lsEn As String) As String
        ' Zero items give "" and one item gives that item alone, without lsEn.
        If lsLijst.Count < 2 Then Return String.Join("", lsLijst)
        ' Four items a, b, c, d with lsEn "en" give "a, b, c en d".
        Return String.Join(", ", lsLijst.Take(lsLijst.Count - 1)) & " " & lsEn & " " & lsLijst.Last
    End Function

    ''' <summary>
    ''' Lays the overlay picture over the photo, stretched to the photo's size, and returns the
    ''' new JPEG beside the photo. Without an overlay file the photo itself is returned.
    ''' </summary>
    Public Function OverLayPhoto(ByVal lsFoto As String, ByVal lsOverlay As String) As String
        ' If either file is missing, the caller gets the original photo path back, so the result
        ' is always a usable path for an existing photo.
        If Not IO.File.Exists(lsOverlay) Or Not IO.File.Exists(lsFoto) Then Return lsFoto
        ' For C:\f\foto1.png the result is C:\f\foto1_overlay.jpg, in the same folder and always
        ' with a .jpg extension.
        Dim lsResult As String = IO.Path.Combine(IO.Path.GetDirectoryName(lsFoto), IO.Path.GetFileNameWithoutExtension(lsFoto) & "_overlay.jpg")
        ' The Using block releases both loaded images and the Graphics, so neither source file
        ' stays open after the method returns. Any exception from loading or drawing reaches the
        ' caller.
        Using loFoto As New Bitmap(lsFoto), loOverlay As Image = Image.FromFile(lsOverlay), g As Graphics = Graphics.FromImage(loFoto)
            ' The overlay is stretched to the photo's exact width and height, so its aspect ratio
            ' is not kept. Transparent parts of the overlay leave the photo visible.
            g.DrawImage(loOverlay, 0, 0, loFoto.Width, loFoto.Height)
            ' Saved as JPEG whatever the photo's own format was.
            loFoto.Save(lsResult, Imaging.ImageFormat.Jpeg)
        End Using
        Return lsResult
    End Function

End Module

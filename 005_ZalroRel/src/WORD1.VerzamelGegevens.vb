Partial Module WORD1

    ''' <summary>
    ''' Fills the ByRef outputs for source liLooper2 in room liLooper. When lsBeperkenBronnummer is
    ''' "1", each output lists the values of every source with the same source number, as
    ''' VerzamelGegevensSamenvoegenBronnummers2 rebuilds its outputs: each value once, joined with
    ''' ", " and lsEn before the last one. lsToonVerdieping "1" takes the floor from the source,
    ''' anything else from the room. No source field holds lsSPG, lsAfgebakendDatum or
    ''' lsAfgebakendDoor, so they stay empty.
    ''' </summary>
    Public Sub VerzamelGegevensSamenvoegenBronnummers(ByVal liLooper As Short, ByVal liLooper2 As Short, ByVal lsBeperkenBronnummer As String,
            ByRef lsObjectTypeAsbest As String, ByRef lsObjectTypeSanering As String, ByRef lsObjectHecht As String, ByRef lsSoortAsbest As String, ByVal lsToonVerdieping As String,
            ByRef lsHoofdgroep As String, ByRef lsAspect As String, ByRef lsObjectNaam As String, ByRef lsVerdieping As String, ByRef lsTechnischeInstallatie As String,
            ByRef lsHoeveelheid As String, ByRef lsOmschrijving As String, ByRef lsSPG As String, ByRef lsAsbestClassificatieMonsters As String, ByRef lsOppervlakte As String,
            ByRef lsAfgebakend As String, ByRef lsAfgebakendDatum As String, ByRef lsAfgebakendDoor As String, ByRef lsBekend As String, ByRef lsBeoordelingsDatum As String,
            ByRef lsBeoordeeldDoor As String, ByRef lsVastgesteld As String, ByRef lsTypeAsbest As String, ByRef lsAsbestFotoNr As String, ByRef lsBronnummer As String,
            ByRef lsDimensie As String, ByRef lsObjectKenmerk As String, ByVal lsReserve1 As String, ByVal lsReserve2 As String, ByVal lsEn As String)
        Dim liLoop1, liLoop2 As Short
        Dim liVeld As Integer
        Dim laLijsten(20) As List(Of String)
        For liVeld = 0 To 20
            laLijsten(liVeld) = New List(Of String)
        Next

        lsBronnummer = gsObjectBronnummer(liLooper, liLooper2)
        lsSPG = ""
        lsAfgebakendDatum = ""
        lsAfgebakendDoor = ""
        For liLoop1 = 1 To giNrRecord1
            For liLoop2 = 1 To giNrRecord2(liLoop1)
                If (liLoop1 = liLooper And liLoop2 = liLooper2) Or (lsBeperkenBronnummer = "1" And gsObjectBronnummer(liLoop1, liLoop2) = lsBronnummer) Then
                    Dim laBron() As String = {gsObjectTypeAsbest(liLoop1, liLoop2), gsObjectTypeSanering(liLoop1, liLoop2), gsObjectHecht(liLoop1, liLoop2), gsObjectSoortAsbest(liLoop1, liLoop2),
                        gsObjectHoofdgroep(liLoop1, liLoop2), gsObjectAspect(liLoop1, liLoop2), gsObjectNaam(liLoop1, liLoop2),
                        If(lsToonVerdieping = "1", gsObjectVerdieping(liLoop1, liLoop2), gsRuimteVerdieping(liLoop1)), gsObjectTechnischeInstallatie(liLoop1, liLoop2),
                        gsObjectOppAsbest(liLoop1, liLoop2), gsObjectOmschrijving(liLoop1, liLoop2), gsObjectTypeMonsters(liLoop1, liLoop2), gsObjectHoeveelheidGetal(liLoop1, liLoop2),
                        gsObjectVoorstelAfTeBakenenGebied(liLoop1, liLoop2), gsObjectVermoedenAsbest(liLoop1, liLoop2), gsObjectDatumInspectie(liLoop1, liLoop2),
                        gsObjectNaamInspecteur(liLoop1, liLoop2), gsObjectBevestiging(liLoop1, liLoop2), gsObjectFoto(liLoop1, liLoop2), gsObjectHoeveelheidEenheid(liLoop1, liLoop2),
                        gsObjectCodeOverzicht(liLoop1, liLoop2)}
                    For liVeld = 0 To 20
                        VoegUniekToe(laLijsten(liVeld), laBron(liVeld))
                    Next
                End If
            Next
        Next
        lsObjectTypeAsbest = SomOp(laLijsten(0), lsEn)
        lsObjectTypeSanering = SomOp(laLijsten(1), lsEn)
        lsObjectHecht = SomOp(laLijsten(2), lsEn)
        lsSoortAsbest = SomOp(laLijsten(3), lsEn)
        lsHoofdgroep = SomOp(laLijsten(4), lsEn)
        lsAspect = SomOp(laLijsten(5), lsEn)
        lsObjectNaam = SomOp(laLijsten(6), lsEn)
        lsVerdieping = SomOp(laLijsten(7), lsEn)
        lsTechnischeInstallatie = SomOp(laLijsten(8), lsEn)
        lsHoeveelheid = SomOp(laLijsten(9), lsEn)
        lsOmschrijving = SomOp(laLijsten(10), lsEn)
        lsAsbestClassificatieMonsters = SomOp(laLijsten(11), lsEn)
        lsOppervlakte = SomOp(laLijsten(12), lsEn)
        lsAfgebakend = SomOp(laLijsten(13), lsEn)
        lsBekend = SomOp(laLijsten(14), lsEn)
        lsBeoordelingsDatum = SomOp(laLijsten(15), lsEn)
        lsBeoordeeldDoor = SomOp(laLijsten(16), lsEn)
        lsVastgesteld = SomOp(laLijsten(17), lsEn)
        lsTypeAsbest = lsObjectTypeAsbest
        lsAsbestFotoNr = SomOp(laLijsten(18), lsEn)
        lsDimensie = SomOp(laLijsten(19), lsEn)
        lsObjectKenmerk = SomOp(laLijsten(20), lsEn)
    End Sub

    Private Sub VoegUniekToe(ByVal lsLijst As List(Of String), ByVal lsWaarde As String)
        If Trim(lsWaarde) <> "" AndAlso Not lsLijst.Exists(Function(s) UCase(s) = UCase(lsWaarde)) Then lsLijst.Add(lsWaarde)
    End Sub

    ''' <summary>Joins "a", "b" and "c" as "a, b en c" for lsEn "en".</summary>
    Private Function SomOp(ByVal lsLijst As List(Of String), ByVal lsEn As String) As String
        If lsLijst.Count < 2 Then Return String.Join("", lsLijst)
        Return String.Join(", ", lsLijst.Take(lsLijst.Count - 1)) & " " & lsEn & " " & lsLijst.Last
    End Function

    ''' <summary>
    ''' Lays the overlay picture over the photo, stretched to the photo's size, and returns the
    ''' new JPEG beside the photo. Without an overlay file the photo itself is returned.
    ''' </summary>
    Public Function OverLayPhoto(ByVal lsFoto As String, ByVal lsOverlay As String) As String
        If Not IO.File.Exists(lsOverlay) Or Not IO.File.Exists(lsFoto) Then Return lsFoto
        Dim lsResult As String = IO.Path.Combine(IO.Path.GetDirectoryName(lsFoto), IO.Path.GetFileNameWithoutExtension(lsFoto) & "_overlay.jpg")
        Using loFoto As New Bitmap(lsFoto), loOverlay As Image = Image.FromFile(lsOverlay), g As Graphics = Graphics.FromImage(loFoto)
            g.DrawImage(loOverlay, 0, 0, loFoto.Width, loFoto.Height)
            loFoto.Save(lsResult, Imaging.ImageFormat.Jpeg)
        End Using
        Return lsResult
    End Function

End Module

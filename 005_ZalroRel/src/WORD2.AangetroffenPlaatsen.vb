Partial Module WORD2

    ''' <summary>
    ''' Writes the fields of one source into the table that the caller has just made, one row a
    ''' field whose flag shows it, in the order of lsVolgorde and then by flag number: its label
    ''' (texts 600-649) and its value beside it, past the photo column of layouts 2, 4 and 5. Flags
    ''' and values come by name and in lsParameters (flag 27 in slot 1, flag 55 in slot 77, the
    ''' photo settings in slots 4 to 20). With lsMonsternamenUitschrijven "1" the samples follow
    ''' the value of flag 14, each with its lab results. With flag 28 "1" or "2" it places the
    ''' photos that the caller counted in the rows that follow.
    ''' </summary>
    Public Sub AangetroffenAsbestFotoVlgsFindPlaatsen(ByRef lsVolgorde As String, ByRef liRecord1 As Short, ByRef liRecord2 As Short, ByRef lsMacroData As String, ByRef lsFotoNummers As String,
            ByRef lsFototekst As String, ByRef lsToon18 As String, ByRef lsToon19 As String, ByRef lsToon01 As String, ByRef lsToon02 As String, ByRef lsToon04 As String, ByRef lsToon05 As String,
            ByRef lsToon06 As String, ByRef lsToon07 As String, ByRef lsToon08 As String, ByRef lsToon09 As String, ByRef lsToon10 As String, ByRef lsToon11 As String, ByRef lsToon12 As String,
            ByRef lsToon13 As String, ByRef lsToon14 As String, ByRef lsToon15 As String, ByRef lsToon16 As String,
            ByRef lsBronVeld03 As String, ByRef lsBronVeld04 As String, ByRef lsBronVeld02 As String, ByRef lsBronVeld05 As String, ByRef lsBronVeld01 As String, ByRef lsBronVeld06 As String,
            ByRef lsBronVeld11 As String, ByRef lsBronVeld12 As String, ByRef lsBronVeld07 As String, ByRef lsBronVeld08 As String, ByRef lsBronVeld09 As String, ByRef lsBronVeld10 As String,
            ByRef lsBronVeld14 As String, ByRef lsBronVeld15 As String,
            ByRef lsKolomBreedte1 As String, ByRef lsKolomBreedte2 As String, ByRef lsKolomAfstand As String, ByRef lsSoortAsbest As String, ByRef lsOpmerking As String, ByRef lsLayout As String,
            ByRef lsMonsternamenUitschrijven As String, ByRef lsToon20 As String,
            ByRef lsBronVeld17 As String, ByRef lsBronVeld18 As String, ByRef lsToon21 As String, ByRef lsToon22 As String, ByRef lsBronVeld22 As String, ByRef lsBronVeld21 As String,
            ByRef lsBronVeld23 As String, ByRef lsToon23 As String, ByRef lbFotoAanwezig As Boolean, ByRef liFotoTeller As Short, ByRef liFontSizeGroot As Short, ByRef liAantalFotos As Short,
            ByRef liFontSizeGrootVol As Short, ByRef lsBronVeld16 As String, ByRef lsParameters() As String, ByRef lsSamenNummeren As String, ByRef lsRubriek39 As String)

        ' Value of each flag 1 to 55: the fields handed in by name, then those in lsParameters,
        ' where each flag is followed by its value (slots 1-3 and 21-77).
        Dim lsFlag(55), lsWaarde(55) As String
        Dim lsNaam() As String = {lsToon01, lsBronVeld01, lsToon02, lsBronVeld02, lsToon04, lsBronVeld04, lsToon05, lsBronVeld05, lsToon06, lsBronVeld06,
            lsToon07, lsBronVeld07, lsToon08, lsBronVeld08, lsToon09, lsBronVeld09, lsToon10, lsBronVeld10, lsToon11, lsBronVeld11, lsToon12, lsBronVeld12,
            lsToon13, lsParameters(3), lsToon14, lsBronVeld14, lsToon15, lsBronVeld15, lsToon16, lsBronVeld16, lsToon18, lsBronVeld18, lsToon19, lsBronVeld17,
            lsToon20, lsSoortAsbest, lsToon21, lsBronVeld21, lsToon22, lsBronVeld22, lsToon23, lsBronVeld23}
        Dim liNummers() As Integer = {1, 2, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 18, 19, 20, 21, 22, 23}
        Dim liVeld, liSlot, liRij As Integer
        For liVeld = 0 To liNummers.Length - 1
            lsFlag(liNummers(liVeld)) = lsNaam(2 * liVeld) : lsWaarde(liNummers(liVeld)) = lsNaam(2 * liVeld + 1)
        Next
        ' The slots of lsParameters that hold a flag, and that flag's number. A flag's value is in
        ' the next slot, unless that slot holds another flag.
        Dim liFlagSlots() As Integer = {1, 21, 22, 24, 25, 29, 31, 32, 33, 34, 35, 36, 38, 40, 43, 45, 47, 49, 51, 53, 55, 57, 59, 61, 63, 65, 67, 69, 72, 77}
        Dim liFlagNrs() As Integer = {27, 24, 25, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 53, 54, 55}
        For liVeld = 0 To liFlagSlots.Length - 1
            liSlot = liFlagSlots(liVeld)
            lsFlag(liFlagNrs(liVeld)) = lsParameters(liSlot)
            If liSlot < 77 AndAlso Array.IndexOf(liFlagSlots, liSlot + 1) < 0 Then lsWaarde(liFlagNrs(liVeld)) = lsParameters(liSlot + 1)
        Next

        ' One row a shown flag, as the caller counted the rows: "A" shows any value but "0",
        ' a digit the values "1" up to it; flag 15 "2" takes a second row for the remark.
        Const lsTonen As String = "130AAAA4AAAAAAA40AA111112130131111112111111311211113113"
        Dim loVolgorde As New List(Of Integer)
        For Each lsNr In Split(Replace(lsVolgorde, "|", "#"), "#")
            If Val(lsNr) >= 1 And Val(lsNr) <= 55 AndAlso Not loVolgorde.Contains(CInt(Val(lsNr))) Then loVolgorde.Add(CInt(Val(lsNr)))
        Next
        For liVeld = 1 To 55
            If Not loVolgorde.Contains(liVeld) Then loVolgorde.Add(liVeld)
        Next
        ' Flag 15 shows the conclusions and recommendations, as the photo placement reads it.
        lsWaarde(15) = gsObjectOpmerkingConclusie(liRecord1, liRecord2)
        ' The label of each flag 1 to 55: the text of the field it shows, 0 where none of the
        ' texts 600-649 names that field.
        Dim liLabels() As Integer = {0, 627, 616, 0, 617, 609, 608, 637, 614, 607, 0, 600, 606, 0, 611, 620, 0, 0, 0, 0, 0, 0, 0, 615, 0, 0, 0, 621, 0, 0, 601,
            0, 0, 0, 0, 0, 0, 606, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 627, 608, 0, 0, 0, 0, 0}
        Dim lbEerste As Boolean = True
        For Each liVeld In loVolgorde
            Dim lsF As String = If(lsFlag(liVeld), ""), lsMax As String = Mid(lsTonen, liVeld, 1)
            If Not (If(lsMax = "A", lsF <> "0", lsF >= "1" And lsF <= lsMax And Len(lsF) = 1)) Then Continue For
            For liRij = 1 To If(liVeld = 15 And lsF = "2", 2, 1)
                If Not lbEerste Then LKE("[NextCell]")
                lbEerste = False
                If lsLayout = "2" Or lsLayout = "5" Then LKE("[NextCell]")
                If liRij = 1 And liLabels(liVeld) > 0 Then OUTSTR(TEKST(liLabels(liVeld)), WAIT)
                LKE("[NextCell]")
                OUTSTR(Trim(If(liRij = 1, If(lsWaarde(liVeld), ""), lsOpmerking)), WAIT)
                If liVeld = 14 And lsMonsternamenUitschrijven = "1" Then MonstersMetUitslagen(liRecord1, liRecord2, lsParameters(4))
                If lsLayout = "4" Then LKE("[NextCell]")
            Next
        Next

        ' The photos that the caller counted for the table: flag 28 "1" or "2" puts them beside the fields.
        If lbFotoAanwezig And (lsParameters(13) = "1" Or lsParameters(13) = "2") Then
            LKE("[NextCell]")
            AangetroffenAsbestFotoVlgsFindPlaatsFoto(lbFotoAanwezig, lsLayout, lsVolgorde, lsToon15, lsMacroData, liRecord1, liRecord2, lsParameters(4), lsParameters(5), lsParameters(6),
                lsParameters(7), lsParameters(8), liFotoTeller, lsParameters(9), lsParameters(10), lsFototekst, lsParameters(14), lsParameters(15), lsParameters(16), lsParameters(17),
                lsParameters(18), liFontSizeGroot, lsParameters(19), lsParameters(20), liAantalFotos, liFontSizeGrootVol, lsParameters(13), lsParameters(23), lsParameters(28),
                If(lsSamenNummeren = "1", lsBronAdresID(liRecord1, liRecord2), -1), lsSamenNummeren, "", lsParameters(74), lsParameters(75))
        End If
    End Sub

    ''' <summary>
    ''' Writes the samples of a source, and with lsBeperkenBronnummer "1" those of every source
    ''' with its number, each on a line of its own with its lab results, as
    ''' AangetroffenAsbestTabelLayout5WWSetCertificaat takes the names and their results.
    ''' </summary>
    Private Sub MonstersMetUitslagen(ByVal liRecord1 As Short, ByVal liRecord2 As Short, ByVal lsBeperkenBronnummer As String)
        Dim liLoop1, liLoop2 As Short
        Dim lsTypen As String = "", lsGedaan As String = "|"
        Dim lbGeplaatst As Boolean
        Dim liAnalyses As Integer
        For liLoop1 = 1 To giNrRecord1
            For liLoop2 = 1 To giNrRecord2(liLoop1)
                If (liLoop1 = liRecord1 And liLoop2 = liRecord2) Or (lsBeperkenBronnummer = "1" And gsObjectBronnummer(liLoop1, liLoop2) = gsObjectBronnummer(liRecord1, liRecord2)) Then
                    For Each lsMonster As String In Split(GetMonsterNamen14Record(liLoop1, liLoop2, lsTypen, True, ""), ";")
                        If lsMonster = "" Or InStr(lsGedaan, "|" & lsMonster & "|") > 0 Then Continue For
                        lsGedaan = lsGedaan & lsMonster & "|"
                        OUTSTR("~" & lsMonster & ": ", WAIT)
                        ShowAnalyseresultaten1(liLoop1, liLoop2, "1", "1", lsMonster, lbGeplaatst, liAnalyses)
                    Next
                End If
            Next
        Next
    End Sub

End Module

Partial Module WORD2

    ''' <summary>
    ''' Writes the fields of one source into the table that the caller has just made, one field a
    ''' cell, starting in the first cell: each field lsBronVeldNN whose flag lsToonNN is not "0"
    ''' or empty. lbFotoAanwezig tells whether the source has photo numbers.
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

        Dim lsVelden(,) As String = {{lsToon01, lsBronVeld01}, {lsToon02, lsBronVeld02}, {lsToon04, lsBronVeld04}, {lsToon05, lsBronVeld05}, {lsToon06, lsBronVeld06},
            {lsToon07, lsBronVeld07}, {lsToon08, lsBronVeld08}, {lsToon09, lsBronVeld09}, {lsToon10, lsBronVeld10}, {lsToon11, lsBronVeld11}, {lsToon12, lsBronVeld12},
            {lsToon14, lsBronVeld14}, {lsToon15, lsBronVeld15}, {lsToon16, lsBronVeld16}, {lsToon21, lsBronVeld21}, {lsToon22, lsBronVeld22}, {lsToon23, lsBronVeld23}}
        Dim liVeld As Integer
        Dim lbEerste As Boolean = True

        lbFotoAanwezig = Trim(lsFotoNummers) <> ""
        For liVeld = 0 To lsVelden.GetUpperBound(0)
            If lsVelden(liVeld, 0) <> "0" And lsVelden(liVeld, 0) <> "" Then
                If Not lbEerste Then LKE("[NextCell]")
                lbEerste = False
                OUTSTR(Trim(lsVelden(liVeld, 1)), WAIT)
            End If
        Next
    End Sub

End Module

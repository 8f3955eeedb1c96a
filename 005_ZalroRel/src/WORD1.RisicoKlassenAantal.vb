' Counts the objects that fall in a requested risk class and writes the count through OUTSTR. When
' gbComplex is set, each object's risk class is read from the fifth-type records whose object
' index matches the object. Otherwise it is read from gsRisicoklasse. In both cases RUBRIEK(4)
' decides whether objects with asbestos confirmation "2" are skipped. RESTANT holds the source
' numbers already seen, so RUBRIEK(5) can limit the count to one object per source number.
Imports System.Reflection

Partial Module WORD1
    Public Sub RisicoKlassenAantalWW(ByVal RUBRIEK() As String)
        ' *** RUBRIEK
        ' *** 0 - document
        ' *** 1 - script      (0 = no, 1 = yes)
        ' *** 2 - output
        ' *** 3 - Risicoklasse
        ' *** 4 - mostlikely
        ' *** 5 - distinct locations

        Dim J As Integer
        Dim K As Integer
        Dim N As Integer
        Dim AL As Boolean
        Dim RESTANT As String
        Dim OBJECTINDEX As String, J500 As Integer, RISICOKLASSE As String
        Dim CC As Integer, DETAIL2 As String, GETEXCLUDE As Boolean

        ' Only classes 0 to 4 and 2A/2a are accepted; any other value, including empty, ends the
        ' sub with no output.
        If RUBRIEK(3) <> "0" And RUBRIEK(3) <> "1" And RUBRIEK(3) <> "2" And RUBRIEK(3) <> "3" And RUBRIEK(3) <> "4" And RUBRIEK(3) <> "2A" And RUBRIEK(3) <> "2a" Then Exit Sub

        If RUBRIEK(3) = "2A" Or RUBRIEK(3) = "2a" Then RUBRIEK(3) = "4"

        N = 0
        GETEXCLUDE = False
        ' RESTANT starts with a bar so every stored source number sits between bars, and lookups
        ' match whole numbers only.
        RESTANT = "|"

        If gbComplex Then
            For J = 1 To giNrRecord1
                For K = 1 To giNrRecord2(J)
                    If gsObjectBevestigingVermoedenAsbest(J, K) = "2" And RUBRIEK(4) <> "1" Then GoTo VOLGENDE
                    OBJECTINDEX = gsObjectIndex(J, K)
                    For J500 = 1 To giNr5Records
                        If gsRALVORIAGeneral.GetField(gs5Records(J500), FieldName._5_ObjectIndex) = OBJECTINDEX Then
                            AL = True
                            RISICOKLASSE = gsRALVORIAGeneral.GetField(gs5Records(J500), FieldName._5_Risicoklasse)
                            RISICOKLASSE = RISICOKLASSE.Replace("#", "|")
                            CC = 0
                            ' The exclusion is decided once per matching record, before the two
                            ' fields are tested, because RESTANT is only extended inside the loop
                            ' that follows.
                            GETEXCLUDE = (RUBRIEK(5) = "1" AndAlso InStr(RESTANT, "|" + UCase(gsObjectBronnummer(J, K)) + "|") > 0)
                            ' The first two fields of the risk class are tested separately, so one
                            ' matching record can add up to 2 to N; with class "0", each empty
                            ' field counts.
                            For CC = 1 To 2
                                DETAIL2 = gsRALVORIAGeneral.GetField(RISICOKLASSE, CC)
                                AL = Not GETEXCLUDE
                                If RUBRIEK(3) = "0" Then
                                    If DETAIL2 <> "" Then AL = False
                                Else
                                    If RUBRIEK(3) = "" Or ("|" + DETAIL2.Replace("#", "|") + "|").IndexOf("|" + RUBRIEK(3) + "|") > -1 Then
                                    Else
                                        AL = False
                                    End If
                                End If
                                ' The source number is recorded whether or not the object was
                                ' counted, so a later object with the same uppercased number is
                                ' excluded.
                                RESTANT = RESTANT & UCase(gsObjectBronnummer(J, K)) & "|"
                                If AL Then N = N + 1
                            Next
                        End If
                    Next
VOLGENDE:
                Next K
            Next J
        Else
            For J = 1 To giNrRecord1
                For K = 1 To giNrRecord2(J)
                    If gsObjectBevestigingVermoedenAsbest(J, K) = "2" And RUBRIEK(4) <> "1" Then GoTo VOLGENDE2
                    AL = True
                    If RUBRIEK(5) = "1" Then
                        If InStr(RESTANT, "|" + UCase(gsObjectBronnummer(J, K)) + "|") > 0 Then
                            AL = False
                        End If
                    Else
                    End If
                    If RUBRIEK(3) = "0" Then
                        If gsRisicoklasse(J, K) <> "" Then AL = False
                    Else
                        ' Wrapping in bars turns "1#3" into "|1|3|", which matches class "3" but
                        ' would not match "13".
                        If RUBRIEK(3) = "" Or ("|" + gsRisicoklasse(J, K).Replace("#", "|") + "|").IndexOf("|" + RUBRIEK(3) + "|") > -1 Then
                        Else
                            AL = False
                        End If
                    End If
                    RESTANT = RESTANT & UCase(gsObjectBronnummer(J, K)) & "|"
                    If AL Then N = N + 1
VOLGENDE2:
                Next K
            Next J
        End If

        ' A zero count is replaced by the trimmed RUBRIEK(2) text when that text is not blank.
        If N = 0 And Trim(RUBRIEK(2)) <> "" Then
            OUTSTR(Trim(RUBRIEK(2)), WAIT)
        Else
            OUTSTR(CStr(N), WAIT)
        End If

    End Sub
End Module

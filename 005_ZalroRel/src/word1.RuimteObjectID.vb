' Turns a position in the flattened sequence of record2 entries, counted across record1 entries in
' order, into the record1 and record2 numbers.
Partial Module WORD1
    Public Sub GetRuimteEnObjectID(ByRef liRuimteID As Short, ByRef liObjectID As Short,
                                        Index As Short, liRecord2Active As Short)

        Dim liRuimte As Short
        Dim lirecord2 As Short
        Dim liIndex As Short

        ' Stays -1 when no position matches, and liRuimteID is then left unchanged.
        liObjectID = -1

        liIndex = 0
        If giNrRecord1 > 0 Then
            For liRuimte = 1 To giNrRecord1
                If giNrRecord2(liRuimte) > 0 Then
                    For lirecord2 = 1 To giNrRecord2(liRuimte)
                        liIndex = liIndex + 1
                        ' With record2 counts 2 and 3, target 3 gives record1 2, record2 1.
                        If liIndex = liRecord2Active + (Index - 1) Then
                            liRuimteID = liRuimte
                            liObjectID = lirecord2
                            Exit For
                        End If
                    Next
                End If
                ' The inner Exit For leaves only the inner loop.
                If liObjectID > -1 Then Exit For
            Next
        End If

    End Sub

End Module

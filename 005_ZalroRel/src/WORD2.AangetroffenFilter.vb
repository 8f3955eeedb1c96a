' Clears a True inclusion flag when the marker in the shared two-index array
' gsObjectTechnischeInstallatie fails the chosen filter.
Partial Module WORD2

    Public Sub CheckFilterAangetroffenAsbestFotoVlgsFind(ByRef lbOKa As Boolean, ByVal lsFilterTechnischeInstallatie As String, ByRef liLooper As Short, _
                                                            ByRef liLooper2 As Short)

        ' A flag that is already False stays False, so this check can only exclude an item, never
        ' include it.
        If lbOKa = False Then GoTo ExitCheckFilterAangetroffenAsbestFotoVlgsFind

        ' Filter "2" drops items whose marker is "1", filter "1" keeps only those, and any other
        ' filter value leaves the flag unchanged.
        If lsFilterTechnischeInstallatie = "2" Then
            If gsObjectTechnischeInstallatie(liLooper, liLooper2) = "1" Then lbOKa = False ' Alleen OPBOUW en NIET TI opname maken
        ElseIf lsFilterTechnischeInstallatie = "1" Then
            If gsObjectTechnischeInstallatie(liLooper, liLooper2) <> "1" Then lbOKa = False ' Alleen TI opname maken
        End If

ExitCheckFilterAangetroffenAsbestFotoVlgsFind:
    End Sub

End Module

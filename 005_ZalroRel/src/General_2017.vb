''' <summary>
''' Provides module-wide helpers that build the asbestos component instance and turn shared record
''' arrays and location globals into display strings. LoadInstanceAsbestosDLL must run before
''' anything reads gsRALVORIAAsbestos, because only LoadInstanceAsbestosDLLSub assigns it.
''' GetLocationAddress reads either the shared gs4Records line or the separate location globals,
''' depending on the Complex flag. GetAdressesOf3Record takes a pipe-separated list of location
''' indexes, matches each one against field 13 of every gs3Records entry, and joins the unique
''' texts. It then formats them either as one "+~"-separated row or through
''' SetFormatTextWithPipeForMessage. GetAddressesOf5RecordsForObjectIndex scans gs5Records in the
''' same way and collects source numbers.
''' </summary>
Module General_2017
    ''' <summary>
    ''' Shared asbestos component instance, assigned only by LoadInstanceAsbestosDLLSub.
    ''' </summary>
    Public gsRALVORIAAsbestos As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions
    Public gsInvestigationPlan() As RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.InvestigationPlan
    Public giNrInvestigationPlans As Integer

    Public Function LoadInstanceAsbestosDLL(ByVal DirConfigCentral As String) As Boolean

        Try

            ' Receives the success flag that the component constructor reports back through the
            ' ByRef argument of the sub.
            Dim lbResult As Boolean
            Call LoadInstanceAsbestosDLLSub(DirConfigCentral, lbResult)
            If Not lbResult = True Then
                Return False
            End If

            Return True


        Catch ex As Exception

            Return False

        End Try

    End Function
    Public Sub LoadInstanceAsbestosDLLSub(ByVal DirConfigCentral As String, ByRef lbResult As Boolean)


        ' The constructor sets lbResult itself, so the caller learns about success only through
        ' that ByRef argument. The global is replaced on every call.
        gsRALVORIAAsbestos = New RALVORIA.Asbestos.RALVORIA_Asbestos_Functions("ASBESTOS_DLL_ACTIVATION_CODE", lbResult, DirConfigCentral, "", "", True)

    End Sub
    Public Enum GetLocationAddress_Return
        [Address]
        [Address2]
        [AddressAndPlace]
        [Place]
        [ZipAndPlace]
        [Street]
        [HouseNumber]
    End Enum

    ''' <summary>
    ''' With Complex set, parts come from fields 3, 5 and 6 of gs4Records; otherwise they come from
    ''' the location globals. Choices the branches do not list fall into the final Else.
    ''' </summary>
    Public Function GetLocationAddress(ByVal Complex As Boolean, ByVal ShowInAnswer As GetLocationAddress_Return) As String

        Dim lsResult As String = ""

        If Complex Then

            If ShowInAnswer = GetLocationAddress_Return.AddressAndPlace Then

                ' Field 3 and field 5 are joined with a space. Trim removes the stray space when
                ' either part is empty.
                lsResult = (gsRALVORIAGeneral.GetField(gs4Records, 3) + " " + gsRALVORIAGeneral.GetField(gs4Records, 5)).Trim

            ElseIf ShowInAnswer = GetLocationAddress_Return.Place Then

                lsResult = gsRALVORIAGeneral.GetField(gs4Records, 5)

            ElseIf ShowInAnswer = GetLocationAddress_Return.ZipAndPlace Then

                lsResult = (gsRALVORIAGeneral.GetField(gs4Records, 6) + " " + gsRALVORIAGeneral.GetField(gs4Records, 5)).Trim

            ElseIf ShowInAnswer = GetLocationAddress_Return.Street Then
                lsResult = gsRALVORIAGeneral.GetField(gs4Records, 3)
            ElseIf ShowInAnswer = GetLocationAddress_Return.HouseNumber Then
                lsResult = gsRALVORIAGeneral.GetField(gs4Records, 3)
            Else
                ' Address, Address2 and any other choice return field 3 alone in the complex case.
                lsResult = gsRALVORIAGeneral.GetField(gs4Records, 3)
            End If
        Else

            ' If anything below throws, the exception is swallowed and lsResult keeps whatever it
            ' held, which is "" unless the failing branch had already assigned it.
            Try
                If ShowInAnswer = GetLocationAddress_Return.AddressAndPlace Then

                    ' The number, letter and addition are glued together without spaces. For
                    ' example "Main", "12", "a", "" and place "Town" give "Main 12a Town".
                    lsResult = (gsLokatieAdres + " " + gsLocationNumber & gsLocationNumberLetter & gsLocationNumberAddition).Trim & " " & gsPlaatsnaam

                ElseIf ShowInAnswer = GetLocationAddress_Return.Place Then

                    lsResult = gsPlaatsnaam

                ElseIf ShowInAnswer = GetLocationAddress_Return.ZipAndPlace Then

                    lsResult = gsPostcodeLokatie & " " & gsPlaatsnaam

                ElseIf ShowInAnswer = GetLocationAddress_Return.Street Then
                    lsResult = gsLokatieAdres
                ElseIf ShowInAnswer = GetLocationAddress_Return.HouseNumber Then
                    lsResult = (gsLocationNumber & gsLocationNumberLetter & gsLocationNumberAddition).Trim

                ElseIf ShowInAnswer = GetLocationAddress_Return.Address2 Then
                    ' Unlike the default branch, the addition is separated by a hyphen. For
                    ' example "Main", "12", "a" and addition "2" give "Main 12a-2", while the
                    ' default branch gives "Main 12a2".
                    lsResult = (gsLokatieAdres + " " + gsLocationNumber & gsLocationNumberLetter).Trim
                    If Not String.IsNullOrEmpty(gsLocationNumberAddition.Trim) Then
                        lsResult &= "-" & gsLocationNumberAddition
                    End If
                Else
                    ' Default Address form: street, a space, then number, letter and addition run
                    ' together, trimmed at both ends.
                    lsResult = (gsLokatieAdres + " " & gsLocationNumber & gsLocationNumberLetter & gsLocationNumberAddition).Trim
                End If
            Catch ex As Exception

            End Try


        End If

        Return lsResult

    End Function
    ''' <summary>
    ''' IndexOfAddresses is a pipe-separated list of location keys matched against field 13 of
    ''' gs3Records. LayoutData "2" keeps the keys in the given order and uses field 11. Any other
    ''' value collects the matching records, sorts them, and builds street-plus-number text.
    ''' Seperate "ROW" yields a "+~" joined row; anything else is formatted through
    ''' SetFormatTextWithPipeForMessage. An empty result comes back as "".
    ''' </summary>
    Public Function GetAdressesOf3Record(ByVal IndexOfAddresses As String, ByVal LayoutData As String, Optional ByVal Seperate As String = "") As String

        Dim lsResult As String
        Dim lsAddress As String


        ' The leading pipe lets every entry be searched for as "|text|" during the duplicate
        ' check.
        lsResult = "|"

        lsAddress = ""
        Dim liLocation As Integer = 0

        Dim lbFirstRow As Boolean = False

        If IndexOfAddresses <> "" Then

            If LayoutData = "2" Then

                liLocation = 0

                ' Fields are read by increasing position until GetField returns "", which ends the
                ' key list.
                Do While True
                    liLocation += 1
                    Dim lsLocation = gsRALVORIAGeneral.GetField(IndexOfAddresses, liLocation)
                    If lsLocation = "" Then
                        Exit Do
                    End If

                    For lk = 1 To giNr3Records


                        If lsLocation = gsRALVORIAGeneral.GetField(gs3Records(lk), 13) Then

                            Dim lsTemp As String = ""

                            If LayoutData = "2" Then

                                lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 11)

                            ElseIf LayoutData = "3" Then

                                If gsRALVORIAGeneral.GetField(gs3Records(lk), 2) = "2" Then
                                    lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)

                                Else
                                    lsTemp = (gsRALVORIAGeneral.GetField(gs3Records(lk), 3) + " " + gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)).Trim
                                End If
                            Else
                                If gsRALVORIAGeneral.GetField(gs3Records(lk), 2) = "2" Then
                                    lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)
                                Else
                                    If gsRALVORIAGeneral.GetField(gs3Records(lk), 3).ToLower = lsAddress.ToLower Then
                                        lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)
                                        lsTemp = lsTemp.Trim
                                    Else
                                        lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 3) + " " + gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)
                                        lsTemp = lsTemp.Trim
                                    End If
                                    lsAddress = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)

                                End If
                            End If


                            ' The duplicate check ignores case. With lsResult "|Main 1|", a later
                            ' "main 1" is skipped.
                            If lsResult.ToLower.IndexOf("|" + lsTemp.ToLower + "|") = -1 Then
                                lsResult += lsTemp + "|"
                            End If
                        End If


                    Next
                Loop

                If lsResult <> "" Then
                    If Seperate = "ROW" Then
                        ' Trimming the outer pipes before the replace stops the row from starting
                        ' or ending with the separator. For example "|A|B|" becomes "A+~B".
                        If lsResult.StartsWith("|") Then
                            lsResult = lsResult.Substring(1)
                        End If
                        If lsResult.EndsWith("|") Then
                            lsResult = lsResult.Substring(0, lsResult.Length - 1)
                        End If
                        lsResult = lsResult.Replace("|", "+~")
                    Else
                        lsResult = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsResult, TEKST(5))
                    End If
                End If
            Else
                liLocation = 0
                ' Slot 0 is never filled and stays Nothing. After sorting it still sits first,
                ' because the default string comparison ranks Nothing below every string, so the
                ' read loop starts at index 1.
                Dim lsLocations(0 To 0) As String
                Dim liCountLocation As Integer = 0

                'get largest address length
                liLocation = 0
                ' The first pass finds a common width for field 3 so that padded streets compare
                ' correctly when sorted.
                Dim liLargestAddress As Integer = 0
                Do While True

                    liLocation += 1
                    Dim lsLocation = gsRALVORIAGeneral.GetField(IndexOfAddresses, liLocation)

                    If lsLocation = "" Then
                        Exit Do
                    End If

                    For lk = 1 To giNr3Records

                        If lsLocation = gsRALVORIAGeneral.GetField(gs3Records(lk), 13) Then

                            Dim lsTemp As String = ""
                            lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)
                            If lsTemp.Length > liLargestAddress Then
                                ' The width is set one past the longest street, so every street
                                ' gets at least one "0" appended.
                                liLargestAddress = lsTemp.Length + 1
                            End If
                        End If
                    Next
                Loop

                'build array
                liLocation = 0
                ' The second pass builds a sortable key for each matching record. The leading "1"
                ' marks records whose field 2 is "2", and "0" marks all others, so all "0" keys
                ' sort ahead of all "1" keys.
                Do While True

                    liLocation += 1
                    Dim lsLocation = gsRALVORIAGeneral.GetField(IndexOfAddresses, liLocation)

                    If lsLocation = "" Then
                        Exit Do
                    End If

                    For lk = 1 To giNr3Records

                        If lsLocation = gsRALVORIAGeneral.GetField(gs3Records(lk), 13) Then

                            Dim lsAddresFirst As String = ""
                            Dim lsMeasurementNameFirst As String = ""
                            Dim lsMeasurementDateFirst As String = ""
                            Dim lsAdvisorFirst As String = ""
                            If gsRALVORIAGeneral.GetField(gs3Records(lk), 2) = "2" Then
                                'komplex
                                lsAddresFirst = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)

                                ' Streets are padded on the right with "0" up to the common width.
                                ' For example "Main" with width 6 becomes "Main00".
                                Do While Not Len(lsAddresFirst) >= liLargestAddress
                                    lsAddresFirst &= "0"
                                Loop

                                liCountLocation += 1

                                ReDim Preserve lsLocations(liCountLocation)

                                ' For "1" keys the location key ends up as field 3 of the entry.
                                lsLocations(liCountLocation) = "1" & "|" & lsAddresFirst & "|" & lsLocation


                            Else
                                lsAddresFirst = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)

                                Do While Not Len(lsAddresFirst) >= liLargestAddress
                                    lsAddresFirst &= "0"
                                Loop


                                lsMeasurementNameFirst = gsRALVORIAGeneral.GetField(gs3Records(lk), 4)

                                ' Fields 4, 5 and 6 are left-padded with "0" to 20 characters,
                                ' which makes shorter values sort first. For example "AB" becomes
                                ' eighteen zeros followed by "AB". Values already longer stay as
                                ' they are.
                                Do While Not Len(lsMeasurementNameFirst) >= 20
                                    lsMeasurementNameFirst = "0" & lsMeasurementNameFirst
                                Loop

                                lsMeasurementDateFirst = gsRALVORIAGeneral.GetField(gs3Records(lk), 5)

                                Do While Not Len(lsMeasurementDateFirst) >= 20
                                    lsMeasurementDateFirst = "0" & lsMeasurementDateFirst
                                Loop

                                lsAdvisorFirst = gsRALVORIAGeneral.GetField(gs3Records(lk), 6)

                                Do While Not Len(lsAdvisorFirst) >= 20
                                    lsAdvisorFirst = "0" & lsAdvisorFirst
                                Loop

                                liCountLocation += 1

                                ReDim Preserve lsLocations(liCountLocation)

                                ' For "0" keys the location key ends up as field 6 of the entry,
                                ' after the five sort fields.
                                lsLocations(liCountLocation) = "0" & "|" & lsAddresFirst & "|" & lsMeasurementNameFirst & "|" & lsMeasurementDateFirst & "|" & lsAdvisorFirst & "|" & lsLocation


                            End If

                        End If
                    Next
                Loop


                ' Sorting orders the entries by kind, then street, then the padded fields 4 to 6,
                ' which decides the output order.
                Array.Sort(lsLocations)

                Dim liIndex As Integer

                Dim lsAddressCheck As String = "|"

                For liIndex = 1 To lsLocations.Length - 1

                    Dim lsAddress2 As String = lsLocations(liIndex)
                    ' The key's first character shows which field holds the location key, as set
                    ' when the entries were built.
                    If lsAddress2.StartsWith("0" & "|") Then
                        lsAddress2 = GetField(lsAddress2, 6)
                    Else
                        lsAddress2 = GetField(lsAddress2, 3)
                    End If

                    For lk = 1 To giNr3Records

                        If lsAddress2 = gsRALVORIAGeneral.GetField(gs3Records(lk), 13) Then

                            Dim lsTemp As String = ""
                            Dim lsTemp2 As String = ""
                            If LayoutData = "2" Then
                                lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 11)
                                lsTemp2 = lsTemp

                            ElseIf LayoutData = "3" Then

                                If gsRALVORIAGeneral.GetField(gs3Records(lk), 2) = "2" Then
                                    lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)

                                Else
                                    lsTemp = (gsRALVORIAGeneral.GetField(gs3Records(lk), 3) + " " + gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)).Trim
                                End If
                                lsTemp2 = lsTemp

                            Else

                                If gsRALVORIAGeneral.GetField(gs3Records(lk), 2) = "2" Then
                                    lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)
                                    lsTemp2 = lsTemp
                                Else
                                    ' lsAddress carries over from the previous matched record.
                                    ' When the street repeats (ignoring case), only fields 4 to 6
                                    ' are shown, so "Main 1" followed by "Main 3" prints "Main
                                    ' 1|3".
                                    If gsRALVORIAGeneral.GetField(gs3Records(lk), 3).ToLower = lsAddress.ToLower Then
                                        lsTemp = gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)
                                        lsTemp = lsTemp.Trim
                                    Else
                                        lsTemp = (gsRALVORIAGeneral.GetField(gs3Records(lk), 3) + " " + gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)).Trim
                                    End If
                                    ' lsTemp2 always holds the full text, so the duplicate check
                                    ' still works when lsTemp was shortened to number only.
                                    lsTemp2 = (gsRALVORIAGeneral.GetField(gs3Records(lk), 3) + " " + gsRALVORIAGeneral.GetField(gs3Records(lk), 4) + gsRALVORIAGeneral.GetField(gs3Records(lk), 5) + gsRALVORIAGeneral.GetField(gs3Records(lk), 6)).Trim

                                    lsAddress = gsRALVORIAGeneral.GetField(gs3Records(lk), 3)

                                End If
                            End If

                            ' Duplicates are tested against lsAddressCheck, which holds full
                            ' texts, rather than against lsResult, which may hold shortened ones.
                            If lsAddressCheck.ToLower.IndexOf("|" + lsTemp2.ToLower + "|") = -1 Then
                                lsResult += lsTemp + "|"
                                lsAddressCheck += lsTemp2 + "|"
                            End If
                        End If
                    Next
                Next
                If lsResult <> "" Then
                    If Seperate = "ROW" Then
                        If lsResult.StartsWith("|") Then
                            lsResult = lsResult.Substring(1)
                        End If
                        If lsResult.EndsWith("|") Then
                            lsResult = lsResult.Substring(0, lsResult.Length - 1)
                        End If
                        lsResult = lsResult.Replace("|", "+~")
                    Else
                        lsResult = gsRALVORIAGeneral.SetFormatTextWithPipeForMessage(lsResult, TEKST(5))
                    End If
                End If

            End If
        End If

        ' A lone pipe means no key matched, so the empty string is returned.
        If lsResult = "|" Then lsResult = ""

        Return lsResult

    End Function
    ''' <summary>
    ''' Collects the BronNummer field of every gs5Records entry whose ObjectIndex equals IndexBron.
    ''' Each value is followed by "|", and matches keep their record order with duplicates kept.
    ''' </summary>
    Public Function GetAddressesOf5RecordsForObjectIndex(ByVal IndexBron As String) As String

        Dim lsResult As String = ""

        ' With no records, the loop is skipped and the result is "".
        If giNr5Records > 0 Then

            For ll = 1 To giNr5Records

                If gsRALVORIAGeneral.GetField(gs5Records(ll), FieldName._5_ObjectIndex) = IndexBron Then

                    lsResult &= gsRALVORIAGeneral.GetField(gs5Records(ll), FieldName._5_BronNummer) & "|"

                End If

            Next

        End If

        Return lsResult
    End Function

End Module

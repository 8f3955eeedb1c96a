' Builds today's date as words, with the day number, the month name and the four-digit year, in
' Dutch when TAALREPT is "NL" or in English when it is "UK", and hands it back through the
' caller's ByRef string.
Partial Module VERTAAL
    Public TEKSTEN() As String
    Public gbTranslationShowNumbers As Boolean
    Public gsTranslationShowNumbers As String

    ''' <summary>
    ''' Any other TAALREPT value leaves the caller's string unchanged.
    ''' </summary>
    Public Sub TRANSDATENOW(ByRef TODAY_Renamed As String)
        Dim RAWDATUM As String
        RAWDATUM = ""
        If TAALREPT = "NL" Then
            ' Month(Now) becomes a string without a leading zero, so it matches "1" to "12".
            Select Case CStr(Month(Now))
                Case "1"
                    RAWDATUM = "januari"
                Case "2"
                    RAWDATUM = "februari"
                Case "3"
                    RAWDATUM = "maart"
                Case "4"
                    RAWDATUM = "april"
                Case "5"
                    RAWDATUM = "mei"
                Case "6"
                    RAWDATUM = "juni"
                Case "7"
                    RAWDATUM = "juli"
                Case "8"
                    RAWDATUM = "augustus"
                Case "9"
                    RAWDATUM = "september"
                Case "10"
                    RAWDATUM = "oktober"
                Case "11"
                    RAWDATUM = "november"
                Case "12"
                    RAWDATUM = "december"
            End Select
            TODAY_Renamed = ""
            ' The "d" format writes the day without padding, so day 5 gives "5", not "05".
            TODAY_Renamed = Format(Now.Day, "d")
            ' For example, day 5 of month 3 gives "5 maart " followed by the year.
            TODAY_Renamed = TODAY_Renamed & " " & RAWDATUM & " " & Format(Now, "yyyy")
        ElseIf TAALREPT = "UK" Then
            Select Case CStr(Month(Now))
                Case "1"
                    RAWDATUM = "January"
                Case "2"
                    RAWDATUM = "February"
                Case "3"
                    RAWDATUM = "March"
                Case "4"
                    RAWDATUM = "April"
                Case "5"
                    RAWDATUM = "May"
                Case "6"
                    RAWDATUM = "June"
                Case "7"
                    RAWDATUM = "July"
                Case "8"
                    RAWDATUM = "August"
                Case "9"
                    RAWDATUM = "September"
                Case "10"
                    RAWDATUM = "October"
                Case "11"
                    RAWDATUM = "November"
                Case "12"
                    RAWDATUM = "December"
            End Select
            ' The English text keeps the same day-month-year order, for example "5 March" followed
            ' by the year.
            TODAY_Renamed = ""
            TODAY_Renamed = Format(Now.Day, "d")
            TODAY_Renamed = TODAY_Renamed & " " & RAWDATUM & " " & Format(Now, "yyyy")
        End If
    End Sub

End Module

' Looks up a text by numeric ID and expands its placeholders, or returns the ID itself when number
' display is on.
Partial Module VERTAAL

	Public Structure ResultMessage
		Public Header As String
		Public MessageText As String
		Public MessageType As Integer
	End Structure

	Public Function TEKST(ByVal TEKSTID As Integer) As String
		Dim Ans As String
		Dim Pos As Short

		If gbTranslationShowNumbers Then
			Ans = TEKSTID
			Return Ans
		End If

		Ans = TEKSTEN(TEKSTID)

		' The marker is matched case-insensitively.
		If UCase(Ans) = "[EMPTY]" Then
			Return ""
		End If

		Do
			Pos = InStr(Ans, "[CRLF]")
			If Pos > 0 Then
				' Pos + 6 skips the six-character token, so "A[CRLF]B" becomes "A", a line break,
				' then "B".
				Ans = Left(Ans, Pos - 1) & vbCrLf & Mid(Ans, Pos + 6)
			Else
				Exit Do
			End If
		Loop

		Do
			Pos = InStr(Ans, "[SPACE]")
			If Pos > 0 Then
				Ans = Left(Ans, Pos - 1) & " " & Mid(Ans, Pos + 7)
			Else
				Exit Do
			End If
		Loop

		Return Ans

	End Function

End Module

' Holds two private string fields shared across the partial ShowHide module.
Imports RALVORIA.AsbestProjectenDB

Partial Module ShowHide
	Dim gsValidateControlsAlgemaanStatus As String
	''' <summary>
	''' Starts as "0", while the field above starts as Nothing.
	''' </summary>
	Dim gsValidateHard As String = "0"

End Module

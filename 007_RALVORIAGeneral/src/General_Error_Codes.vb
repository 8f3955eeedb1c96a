''' <summary>
''' Result code that callers compare other parts' error structures with; 0 is OK.
''' </summary>
Public Enum General_Error_Codes
    OK = 0
End Enum

Imports ZalroRel.IniFunctions

Public Module Algemeen2
    ''' <summary>
    ''' One shared progress window, created when this module is first used.
    ''' </summary>
    Public VoortgangRapportfrm As New frmVoortgangRapport
End Module

Friend Module IniFunctions

    Private msIniFile As String

    '*****************************************************************
    '*   This function is used to retrieve information from the     *
    '*   given sections in the initialization (.INI) file.          *
    '*                                                              *
    '*   This Routine is called by the following functions:         *
    '*       GetProfileSetting                                      *
    '*****************************************************************
    '
    Private Declare Function GetPrivateProfileString% Lib "kernel32" _
    Alias "GetPrivateProfileStringA" _
    (ByVal lpSectionName$, ByVal lpKeyName$, _
     ByVal lpDefault$, ByVal lpReturnedString$, _
     ByVal nSize%, ByVal lpFileName$)

    '**************************************************************
    ' THIS ROUTINE IS USED TO SAVE INFORMATION TO THE INITIALIZATION
    '  FILE
    '**************************************************************
    Private Declare Function WritePrivateProfileString% Lib "kernel32" _
     Alias "WritePrivateProfileStringA" _
    (ByVal lpSectionName$, ByVal lpKeyName As Object, ByVal lpString As Object, _
     ByVal lpFileName$)

    Public Sub SaveProfileSetting(ByRef SectionName As String, ByRef KeyName As String, ByRef Value As String)
        WritePrivateProfileString(SectionName, KeyName, Value, msIniFile)
    End Sub
    Public Function GetProfileSetting(ByRef SectionName As String, ByRef KeyName As String, Optional ByRef DefaultValue As String = "") As String
        Dim lngRc As Integer
        Dim lngLenReturnBuf As Integer ' Length of the returned data
        Dim strReturnBuf As String ' Returned keyword
        GetProfileSetting = ""
        ' Allocate enough space for the buffer which will contain
        ' the returned data
        strReturnBuf = Space(2048)
        lngLenReturnBuf = Len(strReturnBuf)
        ' Read the string information
        lngRc = GetPrivateProfileString(SectionName, KeyName, _
         DefaultValue, strReturnBuf, lngLenReturnBuf, msIniFile)
        ' The call returns the number of characters copied, not counting the trailing null.
        ' Zero means an empty value, or a missing key with an empty default, so the result
        ' stays "".
        If lngRc Then ' If success
            ' Left cuts off the unused padding spaces from the 2048-character buffer.
            GetProfileSetting = Left(strReturnBuf, lngRc)
        End If
    End Function
    Public Function GetAppSetting(ByRef Section As String, ByRef Key As String, Optional ByRef Default_Renamed As String = "") As String
        ' Raises 2000 when no file is set and 2001 when it is missing, before any read.
        Call ChkIniFile()
        GetAppSetting = GetProfileSetting(Section, Key, Default_Renamed)
    End Function
    Public Sub SaveAppSetting(ByRef Section As String, ByRef Key As String, ByRef Value As String)
        ' Same check as GetAppSetting, so a save never goes to an unset or missing file.
        Call ChkIniFile()
        Call SaveProfileSetting(Section, Key, Value)
    End Sub
    Private Sub ChkIniFile()
        If Len(msIniFile) = 0 Then
            Err.Raise(2000, , "Inifile property not set")
        ElseIf Len(Dir(msIniFile)) = 0 Then
            Err.Raise(2001, , "Inifile " & msIniFile & " does not exist")
        End If
    End Sub
    Public Property IniFile() As String
        Get
            IniFile = msIniFile
        End Get
        Set(ByVal sNewValue As String)
            'is argument a path?, if so
            If Len(Dir(sNewValue)) = 0 Then
                ' try to create it
                On Error Resume Next
                ' Opening for Output on a missing path creates an empty file.
                Dim x As Integer = FreeFile()
                FileOpen(x, sNewValue, OpenMode.Output)
                FileClose(x)
                ' Errors from the create attempt are skipped, so the only test of success is
                ' whether the file now exists.
                If Len(Dir(sNewValue)) = 0 Then
                    Err.Raise(2002, , "Inifile " & msIniFile & " kan niet worden aangemaakt.")
                    Exit Property
                Else
                    msIniFile = sNewValue
                End If
            Else
                msIniFile = sNewValue
                Exit Property
            End If
        End Set
    End Property
End Module

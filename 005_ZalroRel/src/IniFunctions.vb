' Reads and writes string settings in an INI file whose path lives in msIniFile, building a new
' RALVORIA.General.iniFile over that path on each call. Set IniFile first; its setter accepts an
' existing file or creates an empty one. GetAppSetting and SaveAppSetting check the path before
' delegating to the Profile methods, which do no check.
Imports ZalroRel.IniFunctions

Public Module Algemeen2
    ''' <summary>
    ''' Created when the module is first used, then shared by every caller.
    ''' </summary>
    Public VoortgangRapportfrm As New frmVoortgangRapport
End Module

Friend Module IniFunctions

    Private msIniFile As String

    Public Sub SaveProfileSetting(ByRef SectionName As String, ByRef KeyName As String, ByRef Value As String)
        Call New RALVORIA.General.iniFile(msIniFile).WriteString(SectionName, KeyName, Value)
    End Sub
    Public Function GetProfileSetting(ByRef SectionName As String, ByRef KeyName As String, Optional ByRef DefaultValue As String = "") As String
        GetProfileSetting = New RALVORIA.General.iniFile(msIniFile).GetString(SectionName, KeyName, DefaultValue)
    End Function
    ''' <summary>
    ''' Raises error 2000 when no path is set, or 2001 when the file is missing, before reading.
    ''' </summary>
    Public Function GetAppSetting(ByRef Section As String, ByRef Key As String, Optional ByRef Default_Renamed As String = "") As String
        Call ChkIniFile()
        GetAppSetting = GetProfileSetting(Section, Key, Default_Renamed)
    End Function
    Public Sub SaveAppSetting(ByRef Section As String, ByRef Key As String, ByRef Value As String)
        Call ChkIniFile()
        Call SaveProfileSetting(Section, Key, Value)
    End Sub
    Private Sub ChkIniFile()
        ' Dir returns an empty string when nothing matches, so a zero length means the file is
        ' missing.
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
                Dim x As Integer = FreeFile()
                ' Opening in Output mode creates an empty file, and closing it at once leaves it
                ' empty.
                FileOpen(x, sNewValue, OpenMode.Output)
                FileClose(x)
                If Len(Dir(sNewValue)) = 0 Then
                    Err.Raise(2002, , "Inifile " & msIniFile & " kan niet worden aangemaakt.")
                    Exit Property
                Else
                    msIniFile = sNewValue
                End If
            Else
                ' An existing file is used as it is, without changes.
                msIniFile = sNewValue
                Exit Property
            End If
        End Set
    End Property
End Module

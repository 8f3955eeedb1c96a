' Each call loads the whole ini file as a list of lines, changes that list in memory and writes
' all of it back. GetString and WriteString both use FindKey, which finds the header with
' FindSection and then searches for the key only up to the next header. GetInteger, GetStringFull
' and GetAppSetting build on GetString, and INIDelete removes a key line. Nothing is cached, so
' every call sees the file as it is on disk.
Imports System.IO

''' <summary>
''' A plain ini text file ([Section] and Key=Value lines), read and written on every call as the
''' private profile functions do: section and key names ignore case, a missing file, section or
''' key gives the default, and writing creates the file, the section or the key where needed. A file
''' that can't be read or written gives the defaults or stays as it is, without an error.
''' </summary>
Public Class iniFile

    ''' <summary>
    ''' This is set once in the constructor. An empty name makes every read give its default and
    ''' every write change nothing.
    ''' </summary>
    Private msFileName As String

    Public Sub New(ByVal FileName As String)
        msFileName = FileName
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return msFileName
        End Get
    End Property

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim lsLines As List(Of String) = ReadLines()
        Dim liLine As Integer = FindKey(lsLines, Section, Key)
        If liLine < 0 Then Return DefaultValue
        ' The value is everything after the first '=', trimmed, so "a=b=c" gives "b=c".
        Dim lsValue As String = lsLines(liLine).Substring(lsLines(liLine).IndexOf("=") + 1).Trim
        ' One matching pair of outer quotes is removed, so 'x' gives x. A lone quote character
        ' stays, because the length must exceed 1, and mismatched quotes are kept.
        If lsValue.Length > 1 AndAlso ((lsValue.StartsWith("""") AndAlso lsValue.EndsWith("""")) OrElse (lsValue.StartsWith("'") AndAlso lsValue.EndsWith("'"))) Then
            lsValue = lsValue.Substring(1, lsValue.Length - 2)
        End If
        Return lsValue
    End Function

    Public Function GetStringFull(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        ' GetStringFull and GetAppSetting both return exactly what GetString returns.
        Return GetString(Section, Key, DefaultValue)
    End Function

    Public Function GetAppSetting(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Return GetString(Section, Key, DefaultValue)
    End Function

    Public Function GetInteger(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As Integer) As Integer
        Dim liValue As Integer
        ' The key is read with an empty default, so a missing key and non-integer text both give
        ' DefaultValue. " 42 " parses, because GetString trims it.
        If Integer.TryParse(GetString(Section, Key, ""), liValue) Then Return liValue
        Return DefaultValue
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim lsLines As List(Of String) = ReadLines()
        Dim liLine As Integer = FindKey(lsLines, Section, Key)
        ' A Nothing value writes "Key=". The key is written as the caller spelled it, so an
        ' existing line keeps its place but takes the new spelling.
        Dim lsLine As String = Key & "=" & If(Value, "")
        If liLine >= 0 Then
            lsLines(liLine) = lsLine
        Else
            Dim liSection As Integer = FindSection(lsLines, Section)
            If liSection < 0 Then
                ' A new section goes at the end of the file, after one blank line unless the file
                ' already ends with one.
                If lsLines.Count > 0 AndAlso lsLines(lsLines.Count - 1).Trim <> "" Then lsLines.Add("")
                lsLines.Add("[" & Section & "]")
                lsLines.Add(lsLine)
            Else
                ' after the last non-empty line of the section
                Dim liInsert As Integer = liSection + 1
                ' For "[A]", "x=1", a blank line and "[B]", the new key goes right after x=1,
                ' before the blank line. A section with no entries gets the key directly under its
                ' header.
                For liTeller As Integer = liSection + 1 To lsLines.Count - 1
                    If lsLines(liTeller).Trim.StartsWith("[") Then Exit For
                    If lsLines(liTeller).Trim <> "" Then liInsert = liTeller + 1
                Next
                lsLines.Insert(liInsert, lsLine)
            End If
        End If
        WriteLines(lsLines)
    End Sub

    Public Sub INIDelete(ByVal Section As String, ByVal Key As String)
        Dim lsLines As List(Of String) = ReadLines()
        Dim liLine As Integer = FindKey(lsLines, Section, Key)
        ' FindKey returns the first match, so only that line is removed; any duplicates further
        ' down the section stay.
        If liLine < 0 Then Exit Sub
        lsLines.RemoveAt(liLine)
        WriteLines(lsLines)
    End Sub

    Private Function ReadLines() As List(Of String)
        If String.IsNullOrEmpty(msFileName) OrElse Not File.Exists(msFileName) Then Return New List(Of String)
        Try
            Return New List(Of String)(File.ReadAllLines(msFileName, System.Text.Encoding.Default))
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return New List(Of String)
        End Try
    End Function

    Private Sub WriteLines(ByVal Lines As List(Of String))
        Try
            File.WriteAllLines(msFileName, Lines.ToArray, System.Text.Encoding.Default)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
        End Try
    End Sub

    ''' <summary>
    ''' The comparison ignores case and surrounding spaces on both the line and Section, so "
    ''' [Main] " matches main. A header with text after the bracket does not match.
    ''' </summary>
    Private Function FindSection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        For liTeller As Integer = 0 To Lines.Count - 1
            If String.Equals(Lines(liTeller).Trim, "[" & Section.Trim & "]", StringComparison.OrdinalIgnoreCase) Then Return liTeller
        Next
        Return -1
    End Function

    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String) As Integer
        Dim liSection As Integer = FindSection(Lines, Section)
        If liSection < 0 Then Return -1
        For liTeller As Integer = liSection + 1 To Lines.Count - 1
            Dim lsLine As String = Lines(liTeller).Trim
            ' Any line starting with '[' ends the section, even if it is not a valid header.
            If lsLine.StartsWith("[") Then Exit For
            ' This skip means a commented-out line such as ";key=x" never counts as key.
            If lsLine.StartsWith(";") OrElse lsLine.IndexOf("=") < 0 Then Continue For
            If String.Equals(lsLine.Substring(0, lsLine.IndexOf("=")).Trim, Key.Trim, StringComparison.OrdinalIgnoreCase) Then Return liTeller
        Next
        Return -1
    End Function

End Class

' Reads and writes key=value lines under [section] headers in an ini file, such as data.ini.
' Section and key names are compared without regard to case.
Imports System.IO
Public Class IniFile
    Dim FilePath As String

    Public Sub New(ByVal Path As String)
        FilePath = Path
    End Sub

    ''' <summary>
    ''' Returns the value stored under section/key, or Default_value when the file, the section or
    ''' the key is missing.
    ''' </summary>
    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal Default_value As String) As String
        Dim Lines As List(Of String) = Read_lines()
        Dim Key_line As Integer = Find_key(Lines, Section, Key, Nothing)
        If Key_line < 0 Then Return Default_value
        Return Lines(Key_line).Substring(Lines(Key_line).IndexOf("=") + 1).Trim()
    End Function

    ''' <summary>
    ''' Writes key=value under [section], replacing the key's line if it exists, adding the key at
    ''' the end of the section, or adding the section at the end of the file.
    ''' </summary>
    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim Lines As List(Of String) = Read_lines()
        Dim Section_end As Integer = -1
        Dim Key_line As Integer = Find_key(Lines, Section, Key, Section_end)
        If Key_line >= 0 Then
            Lines(Key_line) = Key & "=" & Value
        ElseIf Section_end >= 0 Then
            Lines.Insert(Section_end, Key & "=" & Value)
        Else
            Lines.Add("[" & Section & "]")
            Lines.Add(Key & "=" & Value)
        End If
        File.WriteAllLines(FilePath, Lines.ToArray())
    End Sub

    Private Function Read_lines() As List(Of String)
        If File.Exists(FilePath) Then Return New List(Of String)(File.ReadAllLines(FilePath))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Returns the index of the key's line in the section, or -1; Section_end is set to the index
    ''' after the section's last non-blank line, and stays -1 when the section is missing.
    ''' </summary>
    Private Function Find_key(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef Section_end As Integer) As Integer
        Dim In_section As Boolean = False
        For n As Integer = 0 To Lines.Count - 1
            Dim Text As String = Lines(n).Trim()
            If Text.StartsWith("[") AndAlso Text.EndsWith("]") Then
                In_section = String.Equals(Text.Substring(1, Text.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
                If In_section Then Section_end = n + 1
            ElseIf In_section AndAlso Text <> "" Then
                Section_end = n + 1
                If Text.Contains("=") AndAlso String.Equals(Text.Substring(0, Text.IndexOf("=")).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return n
            End If
        Next
        Return -1
    End Function
End Class

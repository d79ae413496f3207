Namespace Global.REINVENT.ini.V4.IniFile
''' <summary>
''' Reads and writes one INI file. A missing file, section or key gives the default; a write
''' creates the file, or updates the one key and keeps every other section and key.
''' </summary>
Public Class Ini
    ''' <summary>
    ''' Only the path is kept; every call to GetString or WriteString reads the file again, so edits
    ''' made by another program between calls are seen.
    ''' </summary>
    Private m_Path As String

    Public Sub New(ByVal parPath As String)
        m_Path = parPath
    End Sub

    Public Function GetString(ByVal parSection As String, ByVal parKey As String, ByVal parDefault As String) As String
        If Not IO.File.Exists(m_Path) Then Return parDefault
        Dim section As String = ""
        For Each line As String In IO.File.ReadAllLines(m_Path)
            Dim s As String = line.Trim
            ' A line such as "[General]" sets the section to "General". Lines before any header
            ' belong to the section "", so a key there is found with parSection "".
            If s.StartsWith("[") And s.EndsWith("]") Then
                section = s.Substring(1, s.Length - 2).Trim
            ElseIf String.Equals(section, parSection, StringComparison.OrdinalIgnoreCase) And s.Contains("=") Then
                If String.Equals(s.Substring(0, s.IndexOf("=")).Trim, parKey, StringComparison.OrdinalIgnoreCase) Then
                    Return s.Substring(s.IndexOf("=") + 1).Trim
                End If
            End If
        Next
        Return parDefault
    End Function

    Public Sub WriteString(ByVal parSection As String, ByVal parKey As String, ByVal parValue As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(m_Path) Then lines.AddRange(IO.File.ReadAllLines(m_Path))
        Dim section As String = ""
        Dim sectionEnd As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim s As String = lines(i).Trim
            If s.StartsWith("[") And s.EndsWith("]") Then
                section = s.Substring(1, s.Length - 2).Trim
                ' sectionEnd points just after the header, so a key can still go into a section
                ' that has no keys yet.
                If String.Equals(section, parSection, StringComparison.OrdinalIgnoreCase) Then sectionEnd = i + 1
            ElseIf String.Equals(section, parSection, StringComparison.OrdinalIgnoreCase) Then
                If s.Contains("=") AndAlso String.Equals(s.Substring(0, s.IndexOf("=")).Trim, parKey, StringComparison.OrdinalIgnoreCase) Then
                    ' The whole line is rewritten as parKey=parValue, which drops the file's
                    ' spacing and the key's own case. Only the first matching line changes.
                    lines(i) = parKey & "=" & parValue
                    IO.File.WriteAllLines(m_Path, lines)
                    Return
                End If
                ' Blank lines don't move sectionEnd, so a new key goes after the section's last
                ' non-blank line and not after the blank lines that follow it.
                If s <> "" Then sectionEnd = i + 1
            End If
        Next
        ' When the section is missing, its header is appended at the end of the file and the key
        ' goes on the line after it.
        If sectionEnd < 0 Then
            lines.Add("[" & parSection & "]")
            sectionEnd = lines.Count
        End If
        lines.Insert(sectionEnd, parKey & "=" & parValue)
        IO.File.WriteAllLines(m_Path, lines)
    End Sub
End Class
End Namespace

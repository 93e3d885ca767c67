Option Compare Text

''' <summary>
''' Reads and writes a plain INI file of [section] headers and key=value lines. Sections and keys
''' compare without regard to case, as in Windows INI files.
''' </summary>
Public Class IniReader
    Private m_FileName As String

    Public Sub New(ByVal file_name As String)
        m_FileName = file_name
    End Sub

    Private Function ReadLines() As List(Of String)
        If IO.File.Exists(m_FileName) Then Return New List(Of String)(IO.File.ReadAllLines(m_FileName))
        Return New List(Of String)
    End Function

    ' Index of the section's header line, or -1.
    Private Function SectionStart(lines As List(Of String), section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If lines(i).Trim = "[" & section & "]" Then Return i
        Next
        Return -1
    End Function

    ' Index of the line after the section's last line.
    Private Function SectionEnd(lines As List(Of String), start As Integer) As Integer
        Dim i As Integer = start + 1
        While i < lines.Count AndAlso Not lines(i).Trim.StartsWith("[")
            i += 1
        End While
        Return i
    End Function

    ' Index of the key's line within the section, or -1.
    Private Function KeyLine(lines As List(Of String), section As String, key As String) As Integer
        Dim start As Integer = SectionStart(lines, section)
        If start < 0 Then Return -1
        For i As Integer = start + 1 To SectionEnd(lines, start) - 1
            Dim pos As Integer = lines(i).IndexOf("=")
            If pos > 0 AndAlso lines(i).Substring(0, pos).Trim = key Then Return i
        Next
        Return -1
    End Function

    Public Function ReadString(section As String, key As String, default_value As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = KeyLine(lines, section, key)
        If i < 0 Then Return default_value
        Return lines(i).Substring(lines(i).IndexOf("=") + 1).Trim
    End Function

    ' Writes the value, adding the key, the section and the file as needed.
    Public Sub Write(section As String, key As String, value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = KeyLine(lines, section, key)
        If i >= 0 Then
            lines(i) = key & "=" & value
        Else
            Dim start As Integer = SectionStart(lines, section)
            If start < 0 Then
                lines.Add("[" & section & "]")
                lines.Add(key & "=" & value)
            Else
                lines.Insert(SectionEnd(lines, start), key & "=" & value)
            End If
        End If
        IO.File.WriteAllLines(m_FileName, lines)
    End Sub

    Public Sub DeleteSection(section As String)
        Dim lines As List(Of String) = ReadLines()
        Dim start As Integer = SectionStart(lines, section)
        If start < 0 Then Return
        lines.RemoveRange(start, SectionEnd(lines, start) - start)
        IO.File.WriteAllLines(m_FileName, lines)
    End Sub
End Class

''' <summary>
''' An INI file of "[SECTION]" and "key=value" lines. Sections and keys are matched without
''' regard to case, and a write leaves every other line of the file as it was.
''' </summary>
Public Class clsIni
    Private ReadOnly strPath As String

    Public Sub New(ByVal path As String)
        strPath = path
    End Sub

    Public Function GetString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim keyLine As Integer = FindKey(lines, section, key, Nothing)
        If keyLine < 0 Then Return defaultValue
        Return lines(keyLine).Substring(lines(keyLine).IndexOf("=") + 1).Trim()
    End Function

    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim sectionEnd As Integer
        Dim keyLine As Integer = FindKey(lines, section, key, sectionEnd)
        If keyLine >= 0 Then
            lines(keyLine) = key & "=" & value
        ElseIf sectionEnd >= 0 Then
            lines.Insert(sectionEnd, key & "=" & value)
        Else
            lines.Add("[" & section & "]")
            lines.Add(key & "=" & value)
        End If
        IO.File.WriteAllLines(strPath, lines)
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(strPath) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(strPath))
    End Function

    ''' <summary>
    ''' Gives the index of the key's line in the section, or -1; sectionEnd is the index after
    ''' the section's last line that is not blank, or -1 when the section is missing.
    ''' </summary>
    Private Shared Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef sectionEnd As Integer) As Integer
        Dim inSection As Boolean = False
        sectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim text As String = lines(i).Trim()
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                inSection = String.Equals(text.Substring(1, text.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection AndAlso text <> "" Then
                sectionEnd = i + 1
                If text.Contains("=") AndAlso String.Equals(text.Substring(0, text.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function
End Class

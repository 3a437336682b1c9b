''' <summary>INI file in UTF-8, read anew on every call: "[Section]" lines and "Key=Value" lines.</summary>
Public Class IniFile

    Private ReadOnly mPath As String

    Public Sub New(path As String)
        mPath = path
    End Sub

    ' Index of the key's line within its section, or -1; sectionEnd is the line after the section's last one.
    Private Function Find(lines As List(Of String), key As String, section As String, ByRef sectionEnd As Integer) As Integer
        Dim inSection As Boolean = False
        sectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                If inSection Then Return -1
                inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection Then
                If line.Length > 0 Then sectionEnd = i + 1
                Dim eq As Integer = line.IndexOf("="c)
                ' The key must have at least one character before the "=". Keys are compared with
                ' case ignored and spaces trimmed.
                If eq > 0 AndAlso String.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    Private Function Lines() As List(Of String)
        If Not File.Exists(mPath) Then Return New List(Of String)
        Return File.ReadAllLines(mPath, Encoding.UTF8).ToList()
    End Function

    Public Function Read(key As String, section As String) As String
        Dim all As List(Of String) = Lines()
        Dim i As Integer = Find(all, key, section, 0)
        If i < 0 Then Return ""
        Dim line As String = all(i)
        ' The value is everything after the first "=", trimmed, so "a=b=c" reads as "b=c".
        Return line.Substring(line.IndexOf("="c) + 1).Trim()
    End Function

    ' Sets the key's value, adding the key or the section where they are missing.
    Public Sub Write(key As String, value As String, section As String)
        Dim all As List(Of String) = Lines()
        Dim sectionEnd As Integer
        Dim i As Integer = Find(all, key, section, sectionEnd)
        If i >= 0 Then
            ' The whole line is rewritten using the caller's spelling of the key, so the original
            ' case and any spacing around "=" are lost.
            all(i) = key & "=" & value
        ElseIf sectionEnd >= 0 Then
            all.Insert(sectionEnd, key & "=" & value)
        Else
            ' A missing section is added at the end of the file.
            all.Add("[" & section & "]")
            all.Add(key & "=" & value)
        End If
        ' The file is written as UTF-8 without a byte order mark, replacing its old contents.
        File.WriteAllLines(mPath, all, New UTF8Encoding(False))
    End Sub

    Public Function KeyExists(key As String, section As String) As Boolean
        Return Find(Lines(), key, section, 0) >= 0
    End Function

End Class

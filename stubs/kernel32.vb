' Stand-in for kernel32's GetPrivateProfileString and WritePrivateProfileString, which power.vb
' and systemupdate.vb declare: there is no Windows DLL off Windows. It reads and writes the same
' INI files ([section] lines and key=value lines).
Imports System.IO

''' <summary>
''' Returns 1 even where Windows would return zero, and throws on a file error instead; a null key
''' or value is written into the file, where Windows would delete the section or key.
''' </summary>
Module kernel32

    Private Function FindLine(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef sectionEnd As Integer) As Integer
        Dim inSection As Boolean = False
        sectionEnd = -1
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection Then
                If line <> "" Then sectionEnd = i + 1
                Dim eq As Integer = line.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim result As String = If(lpDefault, "").TrimEnd()
        If File.Exists(lpFileName) Then
            Dim lines As New List(Of String)(File.ReadAllLines(lpFileName))
            Dim sectionEnd As Integer
            Dim i As Integer = FindLine(lines, lpApplicationName, lpKeyName, sectionEnd)
            If i >= 0 Then
                result = lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim()
                If result.Length >= 2 AndAlso result.StartsWith("""") AndAlso result.EndsWith("""") Then result = result.Substring(1, result.Length - 2)
            End If
        End If
        If result.Length > nSize - 1 Then result = result.Substring(0, nSize - 1)
        ' The value and its terminating NUL overwrite the start of the caller's buffer.
        lpReturnedString = result & Chr(0) & Mid(lpReturnedString, result.Length + 2)
        Return result.Length
    End Function

    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim lines As New List(Of String)
        If File.Exists(lpFileName) Then lines.AddRange(File.ReadAllLines(lpFileName))
        Dim sectionEnd As Integer
        Dim i As Integer = FindLine(lines, lpApplicationName, lpKeyName, sectionEnd)
        Dim entry As String = lpKeyName & "=" & lpString
        If i >= 0 Then
            lines(i) = entry
        ElseIf sectionEnd >= 0 Then
            lines.Insert(sectionEnd, entry)
        Else
            lines.Add("[" & lpApplicationName & "]")
            lines.Add(entry)
        End If
        File.WriteAllLines(lpFileName, lines)
        Return 1
    End Function

End Module

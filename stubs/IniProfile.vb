' Stand-in for the Windows INI profile functions of KERNEL32.DLL (GetPrivateProfileString and
' WritePrivateProfileString), which do not exist outside Windows. It keeps the rules that
' HotLinkConfiguration relies on: section and key match in any case, the first matching key wins,
' the value is the text after the first "=" with blanks trimmed, and the file is read and written
' in Encoding.Default with no caching.
Imports System.IO
Imports System.Text

Module IniProfile

    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim value As String = Nothing
        If File.Exists(lpFileName) Then
            Dim inSection As Boolean = False
            For Each line As String In File.ReadAllLines(lpFileName, Encoding.Default)
                Dim t As String = line.Trim
                If IsSection(t) Then
                    inSection = IsSection(t, lpAppName)
                ElseIf inSection AndAlso IsKey(t, lpKeyName) Then
                    value = t.Substring(t.IndexOf("="c) + 1).Trim
                    Exit For
                End If
            Next
        End If
        If String.IsNullOrEmpty(value) Then value = If(lpDefault, "")
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(value)
        Return value.Length
    End Function

    ''' <summary>True for a trimmed "[section]" line; with a name, only for that section, in any case.</summary>
    Private Function IsSection(line As String, Optional name As String = Nothing) As Boolean
        If Not (line.StartsWith("[") AndAlso line.EndsWith("]")) Then Return False
        Return name Is Nothing OrElse String.Equals(line.Substring(1, line.Length - 2).Trim, name, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>True for a trimmed "key=value" line of the named key, in any case.</summary>
    Private Function IsKey(line As String, name As String) As Boolean
        Return line.Contains("=") AndAlso String.Equals(line.Substring(0, line.IndexOf("="c)).Trim, name, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Try
            Dim lines As New List(Of String)
            If File.Exists(lpFileName) Then lines.AddRange(File.ReadAllLines(lpFileName, Encoding.Default))
            Dim sectionAt As Integer = -1
            Dim insertAt As Integer = -1
            Dim keyAt As Integer = -1
            For i As Integer = 0 To lines.Count - 1
                Dim t As String = lines(i).Trim
                If IsSection(t) Then
                    If sectionAt >= 0 Then Exit For
                    If IsSection(t, lpAppName) Then
                        sectionAt = i
                        insertAt = i + 1
                    End If
                ElseIf sectionAt >= 0 Then
                    If t.Length > 0 Then insertAt = i + 1
                    If IsKey(t, lpKeyName) Then
                        keyAt = i
                        Exit For
                    End If
                End If
            Next
            If keyAt >= 0 Then
                If lpString Is Nothing Then
                    lines.RemoveAt(keyAt)
                Else
                    lines(keyAt) = lpKeyName & "=" & lpString
                End If
            ElseIf lpString IsNot Nothing Then
                If sectionAt < 0 Then
                    lines.Add("[" & lpAppName & "]")
                    insertAt = lines.Count
                End If
                lines.Insert(insertAt, lpKeyName & "=" & lpString)
            End If
            File.WriteAllLines(lpFileName, lines, Encoding.Default)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Module

' Stand-in for kernel32's profile functions (GetPrivateProfileString, WritePrivateProfileString,
' GetPrivateProfileSection) on real .ini files: sections and keys matched without case, values
' trimmed, and the callers' buffers filled as the Windows functions fill them.
Public Module Kernel32
    Private Function IsSection(line As String, section As String) As Boolean
        Return line.Trim().Equals("[" & section & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The "key=value" entries of a section, values trimmed.</summary>
    Private Function ReadSection(section As String, fileName As String) As List(Of KeyValuePair(Of String, String))
        Dim entries As New List(Of KeyValuePair(Of String, String))
        If Not File.Exists(fileName) Then Return entries
        Dim inSection = False
        For Each line In File.ReadAllLines(fileName)
            If line.Trim().StartsWith("[") Then
                inSection = IsSection(line, section)
            ElseIf inSection AndAlso line.Contains("=") Then
                Dim equals = line.IndexOf("="c)
                entries.Add(New KeyValuePair(Of String, String)(line.Substring(0, equals).Trim(), line.Substring(equals + 1).Trim()))
            End If
        Next
        Return entries
    End Function

    ''' <summary>Leaves the value (or the default) and a Chr(0) at the start of the buffer and
    ''' returns the value's length.</summary>
    Public Function GetPrivateProfileString(appName As String, keyName As String, defaultValue As String, ByRef returnedString As String, size As Integer, fileName As String) As Integer
        Dim value = defaultValue
        For Each entry In ReadSection(appName, fileName)
            If entry.Key.Equals(keyName, StringComparison.OrdinalIgnoreCase) Then
                value = entry.Value
                Exit For
            End If
        Next
        If value.Length > size - 1 Then value = value.Substring(0, size - 1)
        returnedString = value & Chr(0) & returnedString.Substring(Math.Min(value.Length + 1, returnedString.Length))
        Return value.Length
    End Function

    ''' <summary>Fills the buffer with "key=value" entries, each ended by Chr(0), and one more
    ''' Chr(0); returns the count of characters less that last one.</summary>
    Public Function GetPrivateProfileSection(appName As String, ByRef returnedString As String, size As Integer, fileName As String) As Integer
        Dim text = String.Concat(ReadSection(appName.TrimEnd(Chr(0)), fileName.TrimEnd(Chr(0))).Select(Function(e) e.Key & "=" & e.Value & Chr(0)))
        If text.Length > size - 2 Then text = text.Substring(0, size - 2)
        returnedString = text & Chr(0) & returnedString.Substring(Math.Min(text.Length + 1, returnedString.Length))
        Return text.Length
    End Function

    ''' <summary>Sets the key in the section, making the file and the section when missing.</summary>
    Public Function WritePrivateProfileString(appName As String, keyName As String, value As String, fileName As String) As Integer
        Dim lines = If(File.Exists(fileName), File.ReadAllLines(fileName).ToList(), New List(Of String))
        Dim start = lines.FindIndex(Function(l) IsSection(l, appName))
        If start < 0 Then
            lines.Add("[" & appName & "]")
            start = lines.Count - 1
        End If
        Dim ending = lines.FindIndex(start + 1, Function(l) l.Trim().StartsWith("["))
        If ending < 0 Then ending = lines.Count
        Dim entry = keyName & "=" & value
        Dim existing = lines.FindIndex(start + 1, ending - start - 1, Function(l) l.Contains("=") AndAlso l.Substring(0, l.IndexOf("="c)).Trim().Equals(keyName, StringComparison.OrdinalIgnoreCase))
        If existing < 0 Then lines.Insert(ending, entry) Else lines(existing) = entry
        File.WriteAllLines(fileName, lines)
        Return 1
    End Function
End Module

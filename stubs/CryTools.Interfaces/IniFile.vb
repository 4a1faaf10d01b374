' Stand-in for the launcher's INI helper: "key=value" lines under "[section]" headers, read and written as the
' Windows profile calls do it. Names match regardless of case, and a missing file, section or key reads as "".
Public Class IniFile

    Public Shared Function GetINIValue(ByVal Path As String, ByVal Section As String, ByVal Key As String) As String
        Dim Lines As List(Of String) = ReadLines(Path)
        Dim Line As Integer = FindKey(Lines, FindSection(Lines, Section), Key)
        If Line < 0 Then Return ""
        Dim Value As String = Lines(Line).Substring(Lines(Line).IndexOf("=") + 1).Trim()
        ' One pair of enclosing double quotes is dropped, so "a b" reads as a b.
        If Value.Length > 1 AndAlso Value.StartsWith("""") AndAlso Value.EndsWith("""") Then
            Value = Value.Substring(1, Value.Length - 2)
        End If
        Return Value
    End Function

    ' Adds or replaces one key=value line, making the file and the section when missing.
    Public Shared Sub WriteINIValue(ByVal Path As String, ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim Lines As List(Of String) = ReadLines(Path)
        Dim Header As Integer = OpenSection(Lines, Section)
        Dim Line As Integer = FindKey(Lines, Header, Key)
        If Line < 0 Then
            Lines.Insert(SectionEnd(Lines, Header), Key & "=" & Value)
        Else
            Lines(Line) = Key & "=" & Value
        End If
        IO.File.WriteAllLines(Path, Lines)
    End Sub

    ' Replaces the whole body of the section with the given "key=value" lines.
    Public Shared Sub WriteINISection(ByVal Path As String, ByVal Section As String, ByVal Entries As StringCollection)
        Dim Lines As List(Of String) = ReadLines(Path)
        Dim Header As Integer = OpenSection(Lines, Section)
        Dim Body(Entries.Count - 1) As String
        Entries.CopyTo(Body, 0)
        Lines.RemoveRange(Header + 1, SectionEnd(Lines, Header) - Header - 1)
        Lines.InsertRange(Header + 1, Body)
        IO.File.WriteAllLines(Path, Lines)
    End Sub

    Private Shared Function ReadLines(ByVal Path As String) As List(Of String)
        If Not IO.File.Exists(Path) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(Path))
    End Function

    Private Shared Function FindSection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        Return Lines.FindIndex(Function(Line) String.Equals(Line.Trim(), "[" & Section & "]", StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function OpenSection(ByVal Lines As List(Of String), ByVal Section As String) As Integer
        Dim Header As Integer = FindSection(Lines, Section)
        If Header >= 0 Then Return Header
        Lines.Add("[" & Section & "]")
        Return Lines.Count - 1
    End Function

    ' The index after the section's last line: the next header, or the end of the file.
    Private Shared Function SectionEnd(ByVal Lines As List(Of String), ByVal Header As Integer) As Integer
        Dim NextHeader As Integer = Lines.FindIndex(Header + 1, Function(Line) Line.TrimStart().StartsWith("["))
        Return If(NextHeader < 0, Lines.Count, NextHeader)
    End Function

    Private Shared Function FindKey(ByVal Lines As List(Of String), ByVal Header As Integer, ByVal Key As String) As Integer
        If Header < 0 Then Return -1
        For Line As Integer = Header + 1 To SectionEnd(Lines, Header) - 1
            Dim Equal As Integer = Lines(Line).IndexOf("=")
            If Equal >= 0 AndAlso String.Equals(Lines(Line).Substring(0, Equal).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then Return Line
        Next
        Return -1
    End Function
End Class

'''<summary>
'''Файл настроек: строки [section] и key=value
'''</summary>
Public Class IniFile
    Private ReadOnly FileName As String
    Public Sub New(ByVal path As String)
        FileName = path
    End Sub
    ''' <summary>
    ''' A missing file, section or key, or a value that is not a whole number, gives defaultValue.
    ''' </summary>
    Public Function GetInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, section, key)
        Dim value As Integer
        If i >= 0 AndAlso Integer.TryParse(lines(i).Substring(lines(i).IndexOf("="c) + 1).Trim(), value) Then Return value
        Return defaultValue
    End Function
    ''' <summary>
    ''' Replaces the key in its section, or adds it (and the section) when missing. All other lines stay.
    ''' </summary>
    Public Sub WriteInteger(ByVal section As String, ByVal key As String, ByVal value As Integer)
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, section, key)
        Dim entry As String = key & "=" & value.ToString()
        If i >= 0 Then
            lines(i) = entry
        Else
            Dim s As Integer = lines.FindIndex(Function(l) String.Equals(l.Trim(), "[" & section & "]", StringComparison.OrdinalIgnoreCase))
            If s < 0 Then
                lines.Add("[" & section & "]")
                lines.Add(entry)
            Else
                ' The key goes after the section's last line.
                Do
                    s += 1
                Loop While s < lines.Count AndAlso Not lines(s).Trim().StartsWith("[")
                lines.Insert(s, entry)
            End If
        End If
        IO.File.WriteAllLines(FileName, lines)
    End Sub
    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(FileName) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(FileName))
    End Function
    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim inSection As Boolean = False
        For i As Integer = 0 To lines.Count - 1
            Dim l As String = lines(i).Trim()
            If l.StartsWith("[") And l.EndsWith("]") Then
                inSection = String.Equals(l, "[" & section & "]", StringComparison.OrdinalIgnoreCase)
            ElseIf inSection And l.Contains("=") Then
                If String.Equals(l.Substring(0, l.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function
End Class

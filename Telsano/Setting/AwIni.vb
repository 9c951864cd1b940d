Namespace Setting

    ''' <summary>
    ''' A plain INI file ([section] lines, key=value lines) beside the program and named after it,
    ''' such as EncDecChk.ini beside EncDecChk.exe. Sections and keys are found in any case.
    ''' </summary>
    Public Class AwIni

        Private ReadOnly _path As String

        Public Sub New()
            _path = System.IO.Path.ChangeExtension(Application.ExecutablePath, ".ini")
        End Sub

        ''' <summary>
        ''' The key's value, or defaultValue when the file, the section or the key is missing.
        ''' </summary>
        Public Function GetValue(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
            Dim lines As List(Of String) = ReadLines()
            Dim sectionEnd As Integer
            Dim index As Integer = Find(lines, section, key, sectionEnd)
            If index < 0 Then
                Return defaultValue
            End If
            Return lines(index).Substring(lines(index).IndexOf("="c) + 1).Trim()
        End Function

        ''' <summary>
        ''' Adds or replaces the key in the section, keeping the rest of the file.
        ''' </summary>
        Public Sub WriteValue(ByVal section As String, ByVal key As String, ByVal value As String)
            Dim lines As List(Of String) = ReadLines()
            Dim sectionEnd As Integer
            Dim index As Integer = Find(lines, section, key, sectionEnd)
            Dim line As String = key & "=" & value
            If index >= 0 Then
                lines(index) = line
            ElseIf sectionEnd >= 0 Then
                lines.Insert(sectionEnd, line)
            Else
                lines.Add("[" & section & "]")
                lines.Add(line)
            End If
            System.IO.File.WriteAllLines(_path, lines.ToArray())
        End Sub

        Private Function ReadLines() As List(Of String)
            If Not System.IO.File.Exists(_path) Then
                Return New List(Of String)
            End If
            Return New List(Of String)(System.IO.File.ReadAllLines(_path))
        End Function

        ''' <summary>
        ''' The index of the key's line in the section, or -1. sectionEnd is where a new key of the
        ''' section goes (after its last non-blank line), or -1 when there is no such section.
        ''' </summary>
        Private Shared Function Find(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef sectionEnd As Integer) As Integer
            Dim inSection As Boolean = False
            sectionEnd = -1
            For i As Integer = 0 To lines.Count - 1
                Dim text As String = lines(i).Trim()
                If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                    inSection = String.Equals(text.Substring(1, text.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
                    If inSection Then sectionEnd = i + 1
                ElseIf inSection AndAlso text <> "" Then
                    sectionEnd = i + 1
                    Dim equals As Integer = text.IndexOf("="c)
                    If equals > 0 AndAlso String.Equals(text.Substring(0, equals).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                        Return i
                    End If
                End If
            Next
            Return -1
        End Function

    End Class

End Namespace

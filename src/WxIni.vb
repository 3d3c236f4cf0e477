''' <summary>
''' The program's settings store: an INI text file named after the application, beside the
''' executable, with [Section] lines and Key=Value lines.
''' </summary>
Public Class WxIni

    Private Function IniPath(ByVal AppName As String) As String
        Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), AppName & ".ini")
    End Function

    ''' <summary>
    ''' Returns the key's value, or Default when the file, the section or the key is missing.
    ''' </summary>
    Public Function GetSetting(ByVal AppName As String, ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Dim sLines() As String = ReadLines(AppName)
        Dim iLine As Integer = FindKey(sLines, Section, Key)

        If iLine < 0 Then Return [Default]
        Return sLines(iLine).Substring(sLines(iLine).IndexOf("="c) + 1)
    End Function

    ''' <summary>
    ''' Rewrites the key's line, or adds it to its section (the section to the end of the file),
    ''' keeping every other line. The file is created when absent.
    ''' </summary>
    Public Sub SaveSetting(ByVal AppName As String, ByVal Section As String, ByVal Key As String, ByVal Setting As String)
        Dim sLines As New List(Of String)(ReadLines(AppName))
        Dim iLine As Integer = FindKey(sLines.ToArray, Section, Key)

        If iLine >= 0 Then
            sLines(iLine) = Key & "=" & Setting
        Else
            iLine = sLines.FindIndex(Function(s) IsSection(s, Section))
            If iLine < 0 Then
                sLines.Add("[" & Section & "]")
                sLines.Add(Key & "=" & Setting)
            Else
                ' After the section's last line, before the next section.
                iLine += 1
                While iLine < sLines.Count AndAlso Not sLines(iLine).Trim.StartsWith("[")
                    iLine += 1
                End While
                sLines.Insert(iLine, Key & "=" & Setting)
            End If
        End If
        System.IO.File.WriteAllLines(IniPath(AppName), sLines)
    End Sub

    Private Function ReadLines(ByVal AppName As String) As String()
        If Not System.IO.File.Exists(IniPath(AppName)) Then Return New String() {}
        Return System.IO.File.ReadAllLines(IniPath(AppName))
    End Function

    Private Function IsSection(ByVal Line As String, ByVal Section As String) As Boolean
        Return String.Equals(Line.Trim, "[" & Section & "]", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The index of the key's line within its section, or -1.
    ''' </summary>
    Private Function FindKey(ByVal Lines() As String, ByVal Section As String, ByVal Key As String) As Integer
        Dim bInSection As Boolean = False

        For iLine As Integer = 0 To UBound(Lines)
            Dim sLine As String = Lines(iLine).Trim
            If sLine.StartsWith("[") Then
                bInSection = IsSection(sLine, Section)
            ElseIf bInSection AndAlso sLine.IndexOf("="c) > 0 Then
                If String.Equals(sLine.Substring(0, sLine.IndexOf("="c)).Trim, Key, StringComparison.OrdinalIgnoreCase) Then Return iLine
            End If
        Next
        Return -1
    End Function

End Class

Imports System.IO

''' <summary>
''' Program options kept in a plain text file, one name=value a line. GetOption returns "" for an
''' option that was never set.
''' </summary>
Module ConfigOpt

    Dim config_file As String
    Dim options As New Dictionary(Of String, String)

    Sub Initialize(ByVal file_name As String)
        Dim split_at As Integer
        config_file = file_name
        options.Clear()
        If Not File.Exists(config_file) Then Exit Sub
        For Each line As String In File.ReadAllLines(config_file)
            ' Only the first = splits, so a value may itself hold one.
            split_at = InStr(line, "=")
            If split_at > 1 Then options(Left(line, split_at - 1)) = Mid(line, split_at + 1)
        Next
    End Sub

    Function GetOption(ByVal name As String) As String
        If options.ContainsKey(name) Then Return options(name)
        Return ""
    End Function

    Sub SetOption(ByVal name As String, ByVal value As String)
        options(name) = value
    End Sub

    Sub Store()
        Dim lines As New List(Of String)
        For Each pair As KeyValuePair(Of String, String) In options
            lines.Add(pair.Key & "=" & pair.Value)
        Next
        File.WriteAllLines(config_file, lines.ToArray)
    End Sub

End Module

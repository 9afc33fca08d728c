' Stand-in for Rail Simulator's serz.exe, the host program's converter, which is not rebuilt here.
' Called as ReDem's ExtractTile calls it, with the path of one tile's .xml, it writes the tile's
' .bin beside it: the hex digits of the XML's d:blob decoded to bytes.
Imports System.IO
Imports System.Text.RegularExpressions

Module Serz

    Function Main(ByVal args() As String) As Integer
        Dim xml As String = File.ReadAllText(args(0))
        Dim blob As Match = Regex.Match(xml, "<d:blob[^>]*>([^<]*)</d:blob>")
        Dim digits As String = Regex.Replace(blob.Groups(1).Value, "\s", "")
        Dim bytes(digits.Length \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(digits.Substring(2 * i, 2), 16)
        Next
        File.WriteAllBytes(Path.ChangeExtension(args(0), ".bin"), bytes)
        Return 0
    End Function

End Module

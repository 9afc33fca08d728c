' Writes the opening of a tile's XML: the declaration, then record-set and height-field elements,
' each with a fresh MakeID value. It adds the tile's X and Y as 32-bit integers and opens a
' 65536-byte blob element, which ExtractTile fills before Do_Tile_Tail closes it.
Imports System
Imports System.Text
Imports System.IO

Partial Module MyUtils
    Public Sub Do_Tile_Header(ByVal the_stream As StreamWriter, ByVal tile_x As Short, ByVal tile_y As Short)

        Dim id As String = MakeID()
        Dim id2 As String = MakeID()

        the_stream.Write("<?xml version=""1.0"" encoding=""utf-8""?>")
        the_stream.Write(vbCrLf & "<cRecordSet xmlns:d=""http://www.kuju.com/TnT/2003/Delta"" d:version=""1.0"" d:id=""" & id & """>")

        the_stream.Write(vbCrLf & vbTab & "<Record>")

        the_stream.Write(vbCrLf & StrDup(2, vbTab) & "<cHeightFieldTile d:id=""" & id2 & """>")
        the_stream.Write(vbCrLf & StrDup(3, vbTab) & "<X d:type=""sInt32"">" & Trim(Str(tile_x)) & "</X>")
        the_stream.Write(vbCrLf & StrDup(3, vbTab) & "<Y d:type=""sInt32"">" & Trim(Str(tile_y)) & "</Y>")
        the_stream.Write(vbCrLf & StrDup(3, vbTab) & "<d:blob d:size=""65536"">")
    End Sub

End Module

' Closes, in reverse order, the blob, height-field, record and record-set elements that
' Do_Tile_Header opened.
Imports System.IO

Partial Module MyUtils
    Public Sub Do_Tile_Tail(ByVal the_stream As StreamWriter)

        the_stream.Write("</d:blob>")
        the_stream.Write(vbCrLf & StrDup(2, vbTab) & "</cHeightFieldTile>")
        the_stream.Write(vbCrLf & "</Record>")
        the_stream.Write(vbCrLf & "</cRecordSet>")

    End Sub
End Module

' Builds a tile's base file name from its coordinates, each written as a sign plus the absolute
' value padded to six digits. For example, (3, -12) gives +000003-000012.
Imports System
Imports System.Math
Imports System.Security
Imports System.RuntimeTypeHandle
Imports Microsoft.VisualBasic
Partial Module MyUtils
    Function Tile_Filename(ByVal tile_x As Short, ByVal tile_y As Short) As Object
        Dim tile_x_string As String

        tile_x_string = Trim$(Str$(Math.Abs(tile_x)))

        While Len(tile_x_string) < 6
            tile_x_string = "0" & tile_x_string
        End While


        ' Zero counts as positive, so (0,0) gives +000000+000000.
        If tile_x >= 0 Then
            tile_x_string = "+" & tile_x_string
        Else
            tile_x_string = "-" & tile_x_string
        End If

        Dim tile_y_string As String = Trim$(Str$(Math.Abs(tile_y)))

        While Len(tile_y_string) < 6
            tile_y_string = "0" & tile_y_string
        End While

        If tile_y >= 0 Then
            tile_y_string = "+" & tile_y_string
        Else
            tile_y_string = "-" & tile_y_string
        End If

        Tile_Filename = tile_x_string & tile_y_string

    End Function
End Module

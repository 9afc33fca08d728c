' Holds elevation helpers: Smooth scales a value to hundredths and may nudge it by one hundredth,
' so that its parity follows a checkerboard over x and y.
Imports System
Imports System.Globalization.CultureInfo


Partial Module MyUtils

    Public Function DoElevation(ByRef elevation As Single, ByRef row As Integer) As Single
        Dim elev_string As String = ""
        Dim index As Integer

        elev_string = Convert.ToString(elevation)
        index = InStr(elev_string, ".", CompareMethod.Binary)
        ' char_to_change contains the character that needs to be replaced.
        Dim char_to_change As String = elev_string.Substring((index) + 3, 1)

    End Function

    Public Function Smooth(ByVal elev As Single, ByVal x As Integer, ByVal y As Integer) As Single

        Dim temp_elev As Single
        elev *= 100
        temp_elev = Math.Floor(elev)

        ' Where x and y share parity, the floored hundredths value is made even; elsewhere it is
        ' made odd. The nudge is added to the unfloored value. Example: 12.345 at (0,0) gives
        ' 1234, which is even, so it returns unchanged; at (1,0) it becomes 1235.5/100 = 12.355.
        If x Mod 2 = y Mod 2 Then
            If temp_elev Mod 2 <> 0 Then
                elev += 1
            End If
        Else
            If temp_elev Mod 2 = 0 Then
                elev += 1
            End If
        End If
        Return elev / 100

    End Function


End Module

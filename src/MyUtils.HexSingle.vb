' Converts a Single to and from an eight-character hex string of its four bytes, in the order
' BitConverter produces. This is the form the tile blob uses.
Imports System
Imports System.Globalization
Imports System.Text

Partial Module MyUtils
    Function ConvertSingleToLittleEndianHexString(ByVal SngValue As Single) As String

        ConvertSingleToLittleEndianHexString = ""

        Dim ByteArray As [Byte]() = BitConverter.GetBytes(SngValue)

        For arrCount As Integer = 0 To ByteArray.GetUpperBound(0)
            ' Hex$ drops leading zeros, so one-digit bytes are padded. For example, 1.0 gives the
            ' bytes 00 00 80 3F and the string 0000803F.
            If Hex$(ByteArray(arrCount)).Length = 1 Then ConvertSingleToLittleEndianHexString += "0"
            ConvertSingleToLittleEndianHexString += Hex$(ByteArray(arrCount))
        Next

    End Function

    Private Function ConvertHexToSingle(ByVal hexValue As String) As Single

        Try
            Dim hexIndex As Integer = 0
            Dim byteIndex As Integer = 0
            Dim ByteArray(3) As Byte

            ' Reads two characters per byte. A shorter string leaves the trailing bytes zero; more
            ' than eight characters, or an odd length, raises an error that is rethrown as
            ' FormatException.
            For hexIndex = 0 To hexValue.Length - 1 Step 2
                ByteArray(byteIndex) = Byte.Parse(hexValue.Chars(hexIndex) & hexValue.Chars(hexIndex + 1), NumberStyles.HexNumber)
                byteIndex += 1
            Next

            Return BitConverter.ToSingle(ByteArray, 0)

        Catch ex As Exception
            Throw New System.FormatException("The supplied hex value is either empty or in an incorrect format. Use the following format: 00000000", ex)

        End Try

    End Function

End Module

' Provides ID generation from new GUIDs, collapsing of repeated characters, lookup and storage of
' an external converter's path, and a check of the configured key. HaveSerzPath and GetSerzPath
' read and write the same SerzPath option that ExtractTile uses. CheckXP reads the User and Key
' options.
Imports System
Imports System.Security
Imports System.Security.Cryptography
Imports System.RuntimeTypeHandle
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Partial Module MyUtils

    ''' <summary>
    ''' Takes a new GUID and replaces 1-based character 30 with the digit at 0-based index 4 plus
    ''' one, with f wrapping to 0. For example, '7' there puts '8' at position 30. NewGuid's text is
    ''' lowercase, so IndexOf always finds the digit.
    ''' </summary>
    Public Function MakeID() As String
        Dim id As String
        Dim index As Short
        Dim shifted_digits As String, digit As String
        Dim hex_digits As String = "0123456789abcdef"
        shifted_digits = "f0123456789abcde"
        Dim guid_string As String = GUID()
        id = guid_string
        digit = guid_string.Substring(4, 1)
        index = CShort(shifted_digits.IndexOf(digit))
        Mid(id, 30, 1) = hex_digits.Substring(index, 1)
        MakeID = id
    End Function

    Public Function GUID() As String
        GUID = System.Guid.NewGuid().ToString()
    End Function

    ''' <summary>
    ''' Collapses runs of TrimChar and strips them from both ends. It swaps TrimChar for CtrlChar,
    ''' merges doubled CtrlChars, trims, then swaps back; "  a   b " becomes "a b". Any exception
    ''' returns the input unchanged.
    ''' </summary>
    Public Function TrimAll(ByVal TextIn As String, Optional ByVal TrimChar As String = " ", Optional ByVal CtrlChar As String = Chr(0)) As String
        Try
            TrimAll = Replace(TextIn, TrimChar, CtrlChar)
            While InStr(TrimAll, CtrlChar & CtrlChar) > 0
                TrimAll = TrimAll.Replace(CtrlChar & CtrlChar, CtrlChar)
            End While
            TrimAll = TrimAll.Trim(CtrlChar)
            TrimAll = TrimAll.Replace(CtrlChar, TrimChar)
        Catch e As Exception
            TrimAll = TextIn
        End Try
    End Function

    ''' <summary>
    ''' True only when the trimmed, lower-cased last eight characters match the expected executable
    ''' name and that file exists.
    ''' </summary>
    Public Function HaveSerzPath() As Boolean
        Dim file_name As String
        Dim serzPath As String = ConfigOpt.GetOption("SerzPath")

        If Len(serzPath) >= 8 Then
            file_name = LCase(Right(Trim(serzPath), 8))
            If file_name = "serz.exe" And File.Exists(serzPath) Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' A cancelled dialog leaves selected_folder empty, so only "\serz.exe" is checked and the
    ''' not-found message is shown.
    ''' </summary>
    Public Function GetSerzPath() As Boolean
        Dim folder_dialog As FolderBrowserDialog
        Dim found As Boolean = False
        Dim selected_folder As String = ""

        folder_dialog = New FolderBrowserDialog
        With folder_dialog
            .RootFolder = Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\"
            .Description = "Select the Rail Simulator install directory." & vbCrLf & "It is C:\Program Files\Rail Simulator by default."
            If .ShowDialog() = DialogResult.OK Then
                selected_folder = .SelectedPath
            End If
        End With

        If File.Exists(selected_folder & "\serz.exe") Then
            ConfigOpt.SetOption("SerzPath", selected_folder & "\serz.exe")
            found = True
        Else
            Show_Message("Serz.exe was not found in the " & selected_folder & " folder.")
        End If

        Return found
    End Function

    ''' <summary>
    ''' Hashes the trimmed User option, plus a fixed suffix with whitespace runs collapsed, using
    ''' SHA-512. Each of the first 16 hex digits then picks a letter from one of two alphabets,
    ''' alternating by position. Key matches when it equals that result once all its whitespace is
    ''' removed. Hex drops leading zeros, but 16 bytes still yield at least 16 digits.
    ''' </summary>
    Public Function CheckXP() As Boolean
        Dim i As Integer
        Dim user_chars As Char()
        Dim user_bytes As Byte()
        Dim upper As Integer
        Dim hash As Byte()
        Dim key As String, hash_string As String, odd_chars As String, even_chars As String
        Dim sha As SHA512Managed
        Dim user_string As String = ConfigOpt.GetOption("User").Trim() & "ReDem"

        user_string = Regex.Replace(user_string, "\s+", " ")
        user_chars = user_string.ToCharArray()
        upper = user_chars.GetUpperBound(0)
        user_bytes = New Byte(upper) {}
        For i = 0 To upper
            user_bytes(i) = CByte(Asc(user_chars(i)))
        Next

        sha = New SHA512Managed
        hash = sha.ComputeHash(user_bytes)

        hash_string = ""
        For i = 0 To 15
            hash_string &= Hex(hash(i))
        Next

        key = ""
        odd_chars = "ACEG8KM9QSUWY246"
        even_chars = "BDFHJLNPRTVXZ357"
        For i = 0 To 15
            If i Mod 2 <> 0 Then
                key &= odd_chars.Substring(CInt(Val("&h" & hash_string.Substring(i, 1))), 1)
            Else
                key &= even_chars.Substring(CInt(Val("&h" & hash_string.Substring(i, 1))), 1)
            End If
        Next

        If Regex.Replace(ConfigOpt.GetOption("Key"), "\s*", "") = key Then
            Return True
        End If
        Return False
    End Function

End Module

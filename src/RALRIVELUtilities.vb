' Converts between delimited text and latitude or longitude values. Tokenizer splits a string into
' a string array. ParseMELatLong calls it with the degree, minute and second marks as delimiters,
' reads the number fields and a hemisphere letter, and passes the result to MapUtils.DMStoD.
' BuildMEString makes a format string with the same marks for a latitude or longitude, with up to
' five decimal places. Each function returns MapUtils.WICNOERROR on success or an error code.
Option Explicit On

Imports System.IO.File
Imports System.IO.Path

Module RALRIVELUtilities

#Region "Constants, Declarations, etc."

    ''' <summary>
    ''' Error codes in the 700 range, returned as function results alongside the MapUtils codes.
    ''' </summary>
    Public Const UTLBADARG As Integer = (700)
    Public Const UTLBADHEMI As Integer = (701)
    Public Const UTLBADENUM As Integer = (702)

#End Region

#Region "Structures and Enums"

    ''' <summary>
    ''' Chooses which fields a lat/long string holds: degrees, minutes and seconds; degrees and
    ''' minutes; or degrees only.
    ''' </summary>
    Public Enum LLFormatEmum
        DmsSTRING = 0
        DmSTRING = 1
        DSTRING = 2
    End Enum

#End Region

#Region "Functions and Subroutines"

    ' ******************************************************************************
    '
    ' Abstract:
    '   Breaks up a delimited string into a token array. An optional flag specifies
    '   whether empty tokens should be included.
    '
    ' Inputs:
    '   TString         - Delimited string
    '   Delimiters      - Characters that delimit the substrings
    '   IncludeEmpty    - TRUE to include empty substrings
    '
    ' Outputs:
    '   Token           - Substrings
    '   FUNCTION      - Upper bound of Token
    '
    ' ******************************************************************************
    Public Function Tokenizer(ByVal TString As String, ByRef Token() As String, _
                          ByVal Delimiters As String, Optional ByVal IncludeEmpty As Boolean = False) As Long
        Dim BeginPos As Long  ' Starting point of next substring
        Dim CurPos As Long  ' Ending point of next substring
        Dim LastToken As Long  ' Index of last token in Token() array
        Dim EndPos As Long  ' Ending point of search for delimiters
        Dim Count As Long  ' Number of substrings

        ' Count starts at 0 by default. LastToken is the top index allocated so far, so -1 means
        ' no slots yet.
        LastToken = -1
        BeginPos = 1
        EndPos = Len(TString)

        For CurPos = BeginPos To EndPos
            If CBool(InStr(Delimiters, Mid$(TString, CurPos, 1))) Then
                ' CurPos equal to BeginPos means two delimiters in a row (or one at the start),
                ' which gives an empty token. Empty tokens are kept only when IncludeEmpty is set.
                If CurPos > BeginPos Or IncludeEmpty Then
                    If Count > LastToken Then
                        ' The array grows 1024 slots at a time so that ReDim Preserve is not run
                        ' for every token.
                        LastToken = LastToken + 1024
                        ReDim Preserve Token(LastToken)
                    End If
                    Token(Count) = Mid$(TString, BeginPos, CurPos - BeginPos)
                    Count = Count + 1
                End If

                BeginPos = CurPos + 1
            End If
        Next

        ' After the loop CurPos is Len+1, so this tests for text after the last delimiter. For
        ' "a,,b" with "," and no IncludeEmpty, the tokens are "a" and "b" and the function returns
        ' 1.
        If CurPos > BeginPos Or IncludeEmpty Then
            If Count > LastToken Then
                ReDim Preserve Token(Count)
            End If
            Token(Count) = Mid$(TString, BeginPos)
            Count = Count + 1
        End If

        ' With no tokens, Token is erased and the function returns -1; an empty input string gives
        ' this unless IncludeEmpty is set.
        If Count = 0 Then
            Erase Token
        Else
            ' Trims the unused spare slots, so UBound(Token) matches the returned value.
            ReDim Preserve Token(Count - 1)
        End If
        Tokenizer = Count - 1
    End Function

    Public Function BuildMEString(ByVal llenum As RALRIVELUtilities.LLFormatEmum, ByVal places As Integer, ByRef latorlong As Integer, ByRef FString As String) As Integer

        Dim fsstring As String = ""
        Dim minsecstr As String = ""

        ' A negative value counts by its size and is capped at 5, so -3 gives ".###" as the
        ' decimal part.
        places = Math.Abs(places)
        If places > 5 Then
            places = 5
        End If

        If places > 0 Then
            minsecstr = "." + StrDup(places, "#")
        End If

        ' The whole-degree part is two digits wide for latitude and three for longitude. Any other
        ' value returns UTLBADARG and leaves FString unchanged.
        Select Case latorlong
            Case MapUtils.WICLATITUDE
                fsstring = "##"
            Case MapUtils.WICLONGITUDE
                fsstring = "###"
            Case Else
                BuildMEString = UTLBADARG
                Exit Function
        End Select

        Select Case llenum
            Case LLFormatEmum.DmsSTRING
                fsstring = fsstring + "\" + Chr(MapUtils.WICDEGSIGN) + " ##\' ##" + minsecstr + "\"" >?"
            Case LLFormatEmum.DmSTRING
                ' For latitude with two places this builds "##\", then the degree mark, then "
                ' ##.##\' >?".
                fsstring = fsstring + "\" + Chr(MapUtils.WICDEGSIGN) + " ##" + minsecstr + "\' >?"
            Case LLFormatEmum.DSTRING
                fsstring = fsstring + minsecstr + "\" + Chr(MapUtils.WICDEGSIGN) + " >?"
        End Select

        FString = fsstring
        BuildMEString = MapUtils.WICNOERROR

    End Function

    Public Function ParseMELatLong(ByRef d As Double, ByRef s As String, ByVal llenum As LLFormatEmum) As Integer

        Dim delim As String
        Dim tokcount As Long
        Dim p() As String
        Dim strns As String
        Dim dms As MapUtils.DMSStruct

        ' Each of the three marks ends a field, so "45° 30' N" in DmSTRING form splits into "45",
        ' " 30" and " N".
        delim = Chr(MapUtils.WICDEGSIGN) + Chr(MapUtils.WICMINSIGN) + Chr(MapUtils.WICSECSIGN)

        ' Fields the chosen format does not supply stay zero, and the sign stays positive unless
        ' the text gives S or W.
        dms.Degrees = 0
        dms.Minutes = 0
        dms.Seconds = 0
        dms.Sign = MapUtils.WICPOSSIGN

        ' d stays 0 on every early error return.
        d = 0

        strns = ""

        tokcount = Tokenizer(s, p, delim, False)

        Select Case llenum
            Case LLFormatEmum.DSTRING
                strns = LTrim(RTrim(p(0)))
                ' Val keeps any minus sign on the degrees, but minutes and seconds are made
                ' positive, so only degrees or the hemisphere letter can set the direction.
                dms.Degrees = Val(strns)
                strns = LTrim(RTrim(p(1)))
                ' After trimming, the hemisphere field must be exactly N, S, E or W. S and W make
                ' the value negative.
                If strns = "N" Or strns = "S" Or strns = "E" Or strns = "W" Then
                    If strns = "S" Or strns = "W" Then
                        dms.Sign = MapUtils.WICNEGSIGN
                    End If
                Else
                    ParseMELatLong = UTLBADHEMI
                    Exit Function
                End If
            Case LLFormatEmum.DmSTRING
                strns = LTrim(RTrim(p(0)))
                dms.Degrees = Val(strns)
                strns = LTrim(RTrim(p(1)))
                dms.Minutes = Math.Abs(Val(strns))
                strns = LTrim(RTrim(p(2)))
                If strns = "N" Or strns = "S" Or strns = "E" Or strns = "W" Then
                    If strns = "S" Or strns = "W" Then
                        dms.Sign = MapUtils.WICNEGSIGN
                    End If
                Else
                    ParseMELatLong = UTLBADHEMI
                    Exit Function
                End If
            Case LLFormatEmum.DmsSTRING
                strns = LTrim(RTrim(p(0)))
                dms.Degrees = Val(strns)
                strns = LTrim(RTrim(p(1)))
                dms.Minutes = Math.Abs(Val(strns))
                strns = LTrim(RTrim(p(2)))
                dms.Seconds = Math.Abs(Val(strns))
                strns = LTrim(RTrim(p(3)))
                If strns = "N" Or strns = "S" Or strns = "E" Or strns = "W" Then
                    If strns = "S" Or strns = "W" Then
                        dms.Sign = MapUtils.WICNEGSIGN
                    End If
                Else
                    ParseMELatLong = UTLBADHEMI
                    Exit Function
                End If
            Case Else
                ParseMELatLong = UTLBADARG
        End Select

        ' If minutes or seconds exceed the MapUtils limits, the function returns WICBADMINSEC and
        ' d is left at 0.
        If dms.Minutes > MapUtils.WICMAXMINS Or dms.Seconds > MapUtils.WICMAXSECS Then
            ParseMELatLong = MapUtils.WICBADMINSEC
        Else
            d = MapUtils.DMStoD(dms)
            ParseMELatLong = MapUtils.WICNOERROR
        End If

    End Function

#End Region

End Module

Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Xml

Module ReadWriteMarkers

    ''' <summary>
    ''' Appends one "lon,lat,name" string for each GPX waypoint, then one for each route point, to
    ''' thelist. Any error ends the read in the Catch, such as a wpt or rtept that lacks a lon or
    ''' lat attribute. Strings already added stay in the list.
    ''' </summary>
    Public Sub ReadGPXMarkers(ByVal thefilename As String, ByRef thelist As List(Of String))
        Dim latstr As String
        Dim lonstr As String
        Dim gpxNode As XmlNode
        Dim nNodeList As XmlNodeList
        Dim doc As XmlDocument
        Dim name As String
        Dim count As Integer
        Dim rtename As String
        Dim rte As Integer
        Try
            doc = New XmlDocument
            doc.Load(thefilename)
            nNodeList = doc.GetElementsByTagName("wpt")
            For Each gpxNode In nNodeList
                lonstr = gpxNode.Attributes.GetNamedItem("lon").Value
                latstr = gpxNode.Attributes.GetNamedItem("lat").Value
                name = ""
                ' Only direct children are searched. If there are several name elements the last
                ' one wins, and a waypoint without one gets an empty name.
                For count = 0 To gpxNode.ChildNodes().Count - 1
                    If gpxNode.ChildNodes(count).Name = "name" Then
                        name = gpxNode.ChildNodes(count).InnerText
                    End If
                Next
                thelist.Add(lonstr + "," + latstr + "," + name)
            Next
            nNodeList = doc.GetElementsByTagName("rte")
            For Each gpxNode In nNodeList
                rtename = ""
                ' Children are walked in document order, so a route point gets the route name only
                ' if the name element comes before it.
                For rte = 0 To gpxNode.ChildNodes.Count - 1
                    If gpxNode.ChildNodes(rte).Name = "name" Then
                        rtename = gpxNode.ChildNodes(rte).InnerText
                    ElseIf gpxNode.ChildNodes(rte).Name = "rtept" Then
                        lonstr = gpxNode.ChildNodes(rte).Attributes.GetNamedItem("lon").Value
                        latstr = gpxNode.ChildNodes(rte).Attributes.GetNamedItem("lat").Value
                        thelist.Add(lonstr + "," + latstr + "," + rtename)
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Sub


    ''' <summary>
    ''' filetype 1 is MSTS, 2 is RS and 3 is USPM. Any other value reads the whole file and adds
    ''' nothing. Items added before a failure stay in thelist.
    ''' </summary>
    Public Sub ReadTextMarkers(ByVal thefilename As String, ByVal filetype As Integer, ByRef thelist As List(Of String))

        Dim aLine As String
        Dim reader As StreamReader
        Dim marker As FileStream

        Try
            marker = New FileStream(thefilename, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(marker)
            reader.BaseStream.Seek(0, SeekOrigin.Begin)
            ' Peek returns -1 only at the end of the stream, so a last line without a newline is
            ' still read.
            While reader.Peek > -1
                aLine = reader.ReadLine
                Select Case filetype
                    Case 1  'MSTS
                        Add_MSTS_Waypoint_to_List(aLine, thelist)
                    Case 2  'RS
                        Add_RS_Waypoint_to_List(aLine, thelist)
                    Case 3  'USPM
                        Add_USPM_Waypoint_to_List(aLine, thelist)
                    Case Else
                        'nothing
                End Select
            End While
            'Close the reader.
            reader.Close()
        Catch ex As Exception
            MyUtils.Show_Message("Failed to open/read'" + thefilename + "'")
            MsgBox(ex.ToString())
        Finally
            If marker IsNot Nothing Then marker.Close()
        End Try

    End Sub

    Public Sub Add_USPM_Waypoint_to_List(ByVal rawdata As String, ByRef MarkerList As List(Of String))
        'Add a AWSIM (USPM) waypoint to the Waypoint List
        'parm1 - input. USPM waypoint
        'parm2 - Ref to a output string array

        'Now add comma separated values to a comma separated variable
        'zone number,northing,easting converted to longitude,latitude

        'AWSIM: 13,49.794330109,-122.040057878
        'Huntingwood,340064,5522643

        Dim latstr As String = ""
        Dim lonstr As String = ""
        Dim namestr As String = ""
        Dim utmz As MapUtils.UTMStruct
        Dim MarkerArray() As String
        Dim MarkerStr As String = ""

        utmz.geoid = MapUtils.WICWGS84
        ' Every point is converted as northern hemisphere.
        utmz.ZoneLetter = "N"
        rawdata = rawdata.Trim
        ' Lines without a comma are skipped. The fields are zone, northing, easting, so index 1
        ' goes to North and index 2 to East. The first field must parse as an integer; otherwise
        ' Convert throws and the caller's Catch stops the whole read.
        If InStr(rawdata, ",") > 0 Then
            'Line contains commas
            MarkerArray = Split(rawdata, ",")
            utmz.ZoneNumber = Convert.ToInt32(MarkerArray(0))
            utmz.East = Convert.ToDouble(MarkerArray(2))
            utmz.North = Convert.ToDouble(MarkerArray(1))
            'Convert the values to LL
            MapUtils.UTM2LL(utmz)
            'Extract the value
            lonstr = utmz.Longitude.ToString
            latstr = utmz.Latitude.ToString
            'Add the string
            MarkerList.Add(lonstr + "," + latstr)
        End If


    End Sub

    Public Sub Add_RS_Waypoint_to_List(ByVal rawdata As String, ByRef MarkerList As List(Of String))
        'Add a Railsim waypoint to the Waypoint List
        'parm1 - input. Railsim waypoint
        'parm2 - Ref to a output string array

        'Now add comma separated values to a comma separated variable
        'waypoint name,longitude,latitude,type of marker in a string which includes the ending and leading quotes.

        'Example:
        'Tower;123 421 42120 -25 "Main Road";73 45 240 -62
        'Platform;13 48 59295 -14 "Sandton";33 11 295 -15

        Dim count As Integer
        Dim latstr As String = ""
        Dim lonstr As String = ""
        Dim namestr As String = ""

        rawdata = rawdata.Trim
        If InStr(rawdata, ",") > 0 Then
            'Process lines which have everything in one place with commas
            Dim MarkerArray() As String = Split(rawdata, ",")
            ' UBound is at least 1 here because the line holds a comma. Anything past the third
            ' field is ignored.
            count = UBound(MarkerArray) ' get the number of elements - 1 as arrays are 0 relative
            If count > 2 Then
                count = 2
            End If
            Select Case count
                Case 2
                    'has two values and a name
                    namestr = MarkerArray(0)
                    latstr = MarkerArray(1)
                    lonstr = MarkerArray(2)
                Case 1
                    'has two values and no name
                    namestr = MarkerArray(0)
                    latstr = MarkerArray(1)
            End Select
            ' Unlike the GPX and MSTS readers, this writes the first field first, e.g.
            ' "Tower,12.5,34.7" stays as it is. With only two fields the string ends in a trailing
            ' comma.
            MarkerList.Add(namestr + "," + latstr + "," + lonstr)
        End If

    End Sub


    Public Sub Add_MSTS_Waypoint_to_List(ByVal rawdata As String, ByRef MarkerList As List(Of String))
        'Add a MSTS (Quark or Ortasim) waypoint to the Waypoint List
        'parm1 - input. MSTS waypoint
        'parm2 - Ref to a output string array

        'Now add comma separated values to a comma separated variable
        'waypoint name,longitude,latitude,type of marker in a string which includes the ending and leading quotes.

        Dim latstr As String = ""
        Dim lonstr As String = ""
        Dim namestr As String = ""
        Dim MSTSpos As Integer
        Dim fstring As String
        Dim delimpos As Integer

        'Now get the x,y postion in terms of tile,x,z
        'Process line which is in one piece
        'Example: Menu "Watchley Street" ( 13649 8748 -48 108 )
        'to work with menus in waypoint line process lines which are split into the beginning have a Menu "blah blah" followed by an Address Marker, terminated again when a new menu is found.

        rawdata = rawdata.Trim
        ' Only lines starting with "M" are handled; all other lines add nothing.
        If Left(rawdata, 1) = "M" Then
            'Process lines which are in one piece
            fstring = "("
            MSTSpos = 1
            ' If no "(" is found, InStr returns 0 and the whole line is kept. Each later field
            ' must be followed by its delimiter, because a zero position gives Mid a negative
            ' length and it throws.
            MSTSpos = InStr(MSTSpos, rawdata, fstring)
            rawdata = LTrim(Mid(rawdata, MSTSpos + 1))
            fstring = " "
            MSTSpos = 1
            delimpos = InStr(MSTSpos, rawdata, fstring)
            lonstr = Trim(Mid(rawdata, MSTSpos, delimpos - MSTSpos))
            rawdata = LTrim(Mid(rawdata, delimpos + 1))
            ' When a double quote remains, the field runs up to that quote instead of the next
            ' space.
            If InStr(rawdata, Chr(34)) > 0 Then
                fstring = Chr(34)
            Else
                fstring = " "
            End If
            MSTSpos = 1
            delimpos = InStr(MSTSpos, rawdata, fstring)
            latstr = Trim(Mid(rawdata, MSTSpos, delimpos - MSTSpos))
            rawdata = LTrim(Mid(rawdata, delimpos + 1))
            If InStr(rawdata, Chr(34)) > 0 Then
                fstring = Chr(34)
            Else
                fstring = " "
            End If
            MSTSpos = 1
            delimpos = InStr(MSTSpos, rawdata, fstring)
            namestr = Trim(Mid(rawdata, MSTSpos, delimpos - MSTSpos))
            ' For the example line, the text after "(" is "13649 8748 -48 108 )", which gives
            ' "13649,8748,-48".
            MarkerList.Add(lonstr + "," + latstr + "," + namestr)

        End If

    End Sub

    ''' <summary>
    ''' Writes each string as one line, adding ",counter" from 0 when addcount is True, e.g.
    ''' "1.5,2.5" becomes "1.5,2.5,0". The file is appended to for every line, so existing content
    ''' is kept and an empty list leaves the file untouched.
    ''' </summary>
    Public Sub WriteCSVMarkers(ByVal thefilename As String, ByRef thelist As List(Of String), ByVal addcount As Boolean)
        Dim counter As Integer = 0
        Dim mystring As String
        For Each mystring In thelist
            Dim outstring As String
            If addcount = True Then
                outstring = mystring + "," + counter.ToString
                counter += 1
            Else
                outstring = mystring
            End If
            My.Computer.FileSystem.WriteAllText(thefilename, outstring + vbNewLine, True)
        Next
    End Sub

End Module

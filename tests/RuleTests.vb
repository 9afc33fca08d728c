Imports ReDem2

''' <summary>The rules that ReDem's jobs rest on: marker formats, UTM, start checks and DEM refusals.</summary>
Public Class RuleTests
    Inherits ReDemUser

    <Fact>
    Public Sub TextMarkerLinesGiveLongitudeLatitudeAndName()
        Dim list As New List(Of String)
        ' A marker line in parentheses becomes "lon,lat,name" with the quotes dropped; a line
        ' starting with ";" adds nothing.
        ReadWriteMarkers.Add_MSTS_Waypoint_to_List("Marker ( -121.99 49.76 ""Tower"" 1 )", list)
        ReadWriteMarkers.Add_MSTS_Waypoint_to_List("; not a marker", list)
        ' A comma line keeps its three fields, while a line without commas adds nothing, so only
        ' two entries result.
        ReadWriteMarkers.Add_RS_Waypoint_to_List("-121.97,49.74,Platform", list)
        ReadWriteMarkers.Add_RS_Waypoint_to_List("no commas here", list)
        Assert.Equal({"-121.99,49.76,Tower", "-121.97,49.74,Platform"}, list)

        ' USPhotoMaps lines are UTM zone, northing, easting, read as northern hemisphere.
        Dim point As New MapUtils.UTMStruct
        point.geoid = 22
        point.Longitude = -121.99
        point.Latitude = 49.76
        ' LL2UTM fills ZoneNumber, North and East from the longitude and latitude, and these feed
        ' the UTM line below.
        MapUtils.LL2UTM(point)
        list.Clear()
        ReadWriteMarkers.Add_USPM_Waypoint_to_List(point.ZoneNumber & "," & point.North & "," & point.East, list)
        Dim fields() As String = list(0).Split(","c)
        ' The UTM line must lead back to the starting point to six decimals.
        Assert.Equal(-121.99, CDbl(fields(0)), 6)
        Assert.Equal(49.76, CDbl(fields(1)), 6)
    End Sub

    <Fact>
    Public Sub GpxMarkersAreTheWaypointsThenTheRoutePoints()
        Dim gpx As String = Path.Combine(Folder, "route.gpx")
        File.WriteAllText(gpx, "<gpx><wpt lon=""-121.99"" lat=""49.76""><name>Tower</name></wpt>" &
                          "<rte><name>Main</name><rtept lon=""-121.98"" lat=""49.75""/><rtept lon=""-121.97"" lat=""49.74""/></rte></gpx>")
        Dim list As New List(Of String)
        ReadWriteMarkers.ReadGPXMarkers(gpx, list)
        ' Waypoints come first with their own names, then each route point takes the route's name,
        ' "Main".
        Assert.Equal({"-121.99,49.76,Tower", "-121.98,49.75,Main", "-121.97,49.74,Main"}, list)
    End Sub

    <Fact>
    Public Sub UtmConversionGivesThePointBackInBothHemispheres()
        ' One northern and one southern latitude, both at -122, which is zone 10.
        For Each latitude As Double In {49.75, -33.9}
            Dim point As New MapUtils.UTMStruct
            point.geoid = 22
            point.Longitude = -122.0
            point.Latitude = latitude
            MapUtils.LL2UTM(point)
            Assert.Equal(10, point.ZoneNumber)
            Dim back As MapUtils.UTMStruct = point
            ' Longitude and latitude are zeroed, so the values checked below can only come from
            ' UTM2LL.
            back.Longitude = 0
            back.Latitude = 0
            MapUtils.UTM2LL(back)
            Assert.Equal(-122.0, back.Longitude, 7)
            Assert.Equal(latitude, back.Latitude, 7)
        Next
    End Sub

    <Fact>
    Public Sub AngleHelpersKeepSignsHemispheresAndDatumEllipsoids()
        ' Cape Canaveral is on Clarke 1866, Carthage on Clarke 1880.
        Assert.Equal("Clark 1866 - NAD27", MapUtils.Geo.ename(MapUtils.Geo.dNumber(20)))
        Assert.Equal("Clarke 1880", MapUtils.Geo.ename(MapUtils.Geo.dNumber(21)))
        Dim lat, lon As Double
        MapUtils.Antipod(45, 10, lat, lon)
        ' The antipode's longitude is 10 - 180 = -170.
        Assert.Equal(-170.0, lon)
        Assert.True(MapUtils.IsAntipodal(45, -45, 10, -170))
        ' 12.5125 degrees is 12 degrees 30 minutes 45 seconds.
        Assert.Equal("+12.51" & Chr(176), MapUtils.FmtDMS1(12.5125, 2, 1, 1))
        ' With 3 as the last argument the same angle prints in degrees, minutes and seconds:
        ' 0.5125 × 60 = 30.75 minutes, and 0.75 × 60 = 45 seconds.
        Assert.Equal("+12" & Chr(176) & " 30' 45" & Chr(34), MapUtils.FmtDMS1(12.5125, 2, 1, 3))
        Dim degrees As Double
        MapUtils.ParseLatLong(degrees, "-0:30")
        ' The minus sign is kept although the degree part is zero, so "-0:30" gives -0.5.
        Assert.Equal(-0.5, degrees)
    End Sub

    <Fact>
    Public Sub RouteStartMustBeNumbersWithinRange()
        Dim form As Form1 = Start("Do_Log=True")
        ' Each case holds a longitude, a latitude and the text expected in the log.
        For Each start As String() In {New String() {"west", "49.75", "must be valid Numbers!"},
                                       New String() {"-180.5", "49.75", "Starting Longitude must be <= 180"},
                                       New String() {"-122.0", "84.5", "Starting Latitude must be <= 84"}}
            form.TextBox_StartLon.Text = start(0)
            form.TextBox_StartLat.Text = start(1)
            Answering(AddressOf form.Button_AddMarkers.PerformClick, "ReDem")
            Assert.Contains(start(2), LogText())
            ' A refused start leaves Add Markers enabled, so the user can correct it and try
            ' again.
            Assert.True(form.Button_AddMarkers.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub LoadBilRefusesAMissingHdrOrBlwAndANonIntelByteOrder()
        ' LastDEMDirectory makes the open dialog start in the test folder, where WriteDem puts its
        ' files.
        Start("Do_Log=True", "LastDEMDirectory=" & Folder)
        Dim bil As String = WriteDem()
        File.Delete(Path.ChangeExtension(bil, ".hdr"))
        Dim dem As Bil_Utils.A_Bil
        ' Load_BIL opens its own file dialog, answered with the .bil path, then raises one "ReDem"
        ' message.
        Answering(Sub() Bil_Utils.Load_BIL(dem), "Open|" & bil, "ReDem")
        Assert.False(dem.valid)
        Assert.Contains("HDR file not found or incorrect format.", LogText())

        ' "M" is the byte order that must be refused.
        bil = WriteDem("M")
        Answering(Sub() Bil_Utils.Load_BIL(dem), "Open|" & bil, "ReDem")
        Assert.False(dem.valid)
        Assert.Contains("Byte Order not Intel Format.", LogText())

        bil = WriteDem()
        File.Delete(Path.ChangeExtension(bil, ".blw"))
        Answering(Sub() Bil_Utils.Load_BIL(dem), "Open|" & bil, "ReDem")
        Assert.False(dem.valid)
        Assert.Contains("BLW file not found or incorrect format.", LogText())
    End Sub
End Class

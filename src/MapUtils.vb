' Provides geodetic tools: converting and formatting angles, parsing latitude/longitude text,
' forward and inverse UTM projection, and iterative inverse and direct geodesic problems on a
' chosen ellipsoid. Converge, LL2UTM, UTM2LL, VInverse and VDirect each call GetEllipseStuff
' first, which reads the ellipsoid axes from the shared Geo instance using the geoid index carried
' in their structure. These routines take a structure ByRef, read its inputs in degrees, write
' results back into the same structure and return a numeric status code, where WICNOERROR (not
' zero) means success. Internally, angles are converted to radians and wrapped with ModLatitude,
' ModLongitude or ModAzimuth before being converted back to degrees.
Option Strict Off
Option Explicit On 

Module MapUtils
    Public Const WICCOPYRIGHT As String = "Copyright (C) 2002"
    Public Const WICCOMPANY As String = "Lanranix Company"
    Public Const WICVERSIONMAJOR As Integer = 0
    Public Const WICVERSIONMINOR As Integer = 91

    ''' <summary>
    ''' Input and output of ComputeZone: Latitude and Longitude are read in degrees, and the other
    ''' fields are written; CentralLongitude is the zone's middle meridian in degrees.
    ''' </summary>
    Structure ZoneStruct
        Dim Latitude As Double
        Dim Longitude As Double
        Dim ZoneNumber As Integer
        Dim ZoneLetter As String
        Dim CentralLongitude As Double
    End Structure

    ''' <summary>
    ''' Shared by LL2UTM and UTM2LL; geoid is the ellipsoid index passed to GetEllipseStuff. LL2UTM
    ''' reads Latitude and Longitude and fills the grid fields. UTM2LL reads North, East, ZoneNumber
    ''' and ZoneLetter and writes Latitude, Longitude, CentralLongitude and Gamma. Gamma is in
    ''' degrees, and GridSF is set only by LL2UTM.
    ''' </summary>
    Structure UTMStruct
        Dim Latitude As Double
        Dim Longitude As Double
        Dim geoid As Integer
        Dim North As Double
        Dim East As Double
        Dim ZoneNumber As Integer
        Dim ZoneLetter As String
        Dim CentralLongitude As Double
        Dim Gamma As Double
        Dim GridSF As Double
    End Structure

    ''' <summary>
    ''' Degrees, Minutes and Seconds hold magnitudes, and the sign lives only in Sign, which DMStoD
    ''' multiplies into the result, so a Sign of 0 yields 0.
    ''' </summary>
    Structure DMSStruct
        Dim Degrees As Double  ' Degrees, Minutes, Seconds constructs
        Dim Minutes As Double
        Dim Seconds As Double
        Dim Sign As Integer       ' Sign: 1 for Latitude north
    End Structure                 ' Sign: 1 for longitude east

    ''' <summary>
    ''' Filled by GetEllipseStuff; major and minor are the axes in the length unit of the Geo
    ''' tables, which is the unit that distances and grid coordinates come out in.
    ''' </summary>
    Structure EllipseStruct
        Dim major As Double
        Dim minor As Double
        Dim elName As String
    End Structure

    Structure GeoidStruct
        Dim GeoidNumber As Integer
        Dim GeoidMajor As Double
        Dim GeoidMinor As Double
        Dim GeoidName As String
    End Structure
    Structure DatumStruct
        Dim datumNumber As Integer
        Dim datumName As String
    End Structure
    ''' <summary>
    ''' Used by Converge, VInverse and VDirect; latitudes, longitudes and azimuths are in degrees,
    ''' and both azimuths are returned in the range 0..360.
    ''' </summary>
    Structure GeoStruct
        Dim Latitude1 As Double
        Dim Longitude1 As Double
        Dim Latitude2 As Double
        Dim Longitude2 As Double
        Dim Azimuth12 As Double
        Dim Azimuth21 As Double
        Dim Distance As Double
        Dim geoid As Integer
    End Structure

    ''' <summary>
    ''' Single shared Geodesy instance that supplies the ellipsoid and datum tables by index
    ''' starting at 1; every ellipsoid lookup in this module goes through it.
    ''' </summary>
    Public Geo As New Geodesy
    '     UTM stuff
    '
    Public Const WICEPS As Double = 0.00000000000005
    Public Const PI As Double = 3.14159265358979
    Public Const WICTWOPI As Double = 6.28318530717958
    Public Const WICD2R As Double = PI / 180
    Public Const WICR2D As Double = 180 / PI
    ''' <summary>
    ''' Character codes passed to Chr for the degree and second markers in FmtDMS and FmtDMS1; the
    ''' minute marker there is a literal apostrophe.
    ''' </summary>
    Public Const WICDEGSIGN As Long = 176
    Public Const WICMINSIGN As Long = 39
    Public Const WICSECSIGN As Long = 34

    ''' <summary>
    ''' WICNCHOICES bounds the geoid index in GetFlattening only; GetEllipseStuff and GetDatumStuff
    ''' ask Geo for its own counts instead.
    ''' </summary>
    Public Const WICNCHOICES As Integer = 22
    Public Const WICNDCHOICES As Integer = 103

    ''' <summary>
    ''' UTM offsets: 500000 is added to every easting so that points west of the central meridian
    ''' stay positive, and 10000000 is added to southern northings so that they stay positive.
    ''' </summary>
    Public Const WICFALSEEAST As Double = 500000#
    Public Const WICFALSENORTH As Double = 0
    Public Const WICFALSESOUTH As Double = 10000000#
    ''' <summary>
    ''' Scale factor on the central meridian; LL2UTM multiplies easting, northing and GridSF by it,
    ''' and UTM2LL divides it back out.
    ''' </summary>
    Public Const WICK0 As Double = 0.9996

    ''' <summary>
    ''' Geoid indices for GetEllipseStuff; WICNAD27 shares index 5 with WICCLARK66, so both select
    ''' the same ellipsoid.
    ''' </summary>
    Public Const WICCLARK66 As Integer = 5
    Public Const WICBESSEL As Integer = 4
    Public Const WICINTERNATIONAL As Integer = 16
    Public Const WICWGS84 As Integer = 22
    Public Const WICNAD27 As Integer = 5

    ''' <summary>
    ''' Sign values in the form stored in DMSStruct.Sign.
    ''' </summary>
    Public Const WICLATNORTH As Integer = 1
    Public Const WICLATSOUTH As Integer = -1
    Public Const WICLONGEAST As Integer = 1
    Public Const WICLONGWEST As Integer = -1

    Public Const WICNORTH As String = "N"
    Public Const WICSOUTH As String = "S"
    Public Const WICEAST As String = "E"
    Public Const WICWEST As String = "W"

    Public Const WICTOKENCT As Integer = 3
    ''' <summary>
    ''' Limits for minutes and seconds: DtoDMS and DMStoD carry values past them into the next unit,
    ''' while ParseLatLong rejects input above them.
    ''' </summary>
    Public Const WICMAXSECS As Double = 59.99999
    Public Const WICMAXMINS As Double = 59.99999
    Public Const WICPOSSIGN As Integer = 1
    Public Const WICNEGSIGN As Integer = -1

    '     Latitude, Longitude constants
    '
    Public Const WICLATITUDE As Integer = 0
    Public Const WICLONGITUDE As Integer = 1

    '     Available geoid constants
    '
    Public Const WICAIRY As Integer = 2
    Public Const WICGRS80 As Integer = 13

    '     BNG constants
    Public Const WICLAT49 As Double = 49
    Public Const WICLON2 As Double = -2
    Public Const WICBNGEAST As Double = 400000#
    Public Const WICBNGNORTH As Double = -100000#

    '     Error return codes
    '
    Public Const WICNOERROR As Integer = 513
    ''' <summary>
    ''' Status codes start at 513 rather than 0, so callers must compare against WICNOERROR;
    ''' WICSAMEPT and WICZERODIST come from VInverse and VDirect for degenerate input after the
    ''' structure has been filled.
    ''' </summary>
    Public Const WICLONGERR As Integer = 514
    Public Const WICLATERR As Integer = 515
    Public Const WICBADTOKENCT As Integer = 516
    Public Const WICANTIPODAL As Integer = 517
    Public Const WICBADA12 As Integer = 518
    Public Const WICBADA21 As Integer = 519
    Public Const WICBADGEOID As Integer = 520
    Public Const WICBADLAT1 As Integer = 521
    Public Const WICBADLAT2 As Integer = 522
    Public Const WICBADLONG1 As Integer = 523
    Public Const WICBADLONG2 As Integer = 524
    Public Const MSBADLL2BNG As Integer = 525
    Public Const MSBADBNG2LL As Integer = 526
    Public Const WICNOTNUMERIC As Integer = 527
    Public Const WICINVALIDTOKEN As Integer = 528
    Public Const WICBADMINSEC As Integer = 529
    Public Const WICBADUTM As Integer = 530
    Public Const WICINVALIDUTMZONE As Integer = 531
    Public Const WICBADATAN2 As Integer = 532
    Public Const WICBADDATUM As Integer = 533
    Public Const WICBADLL2BNG As Integer = 534
    Public Const WICBADBNG2LL As Integer = 535
    Public Const WICNOTAIRY As Integer = 536
    Public Const WICSAMEPT As Integer = 537
    Public Const WICZERODIST As Integer = 538
    Public Const WICNOCONVERGE As Integer = 539

    ''' <summary>
    ''' Splits decimal degrees into whole degrees, whole minutes and fractional seconds, with the
    ''' sign kept separately in dms.Sign.
    ''' </summary>
    Public Sub DtoDMS(ByVal angle As Double, ByRef dms As DMSStruct)
        Dim AngleSign, Degrees, Minutes, Seconds As Double

        '     Convert ddd.dddddd degrees minutes seconds format
        '
        AngleSign = Math.Sign(angle)
        angle = Math.Abs(angle)
        ' Fix truncates toward zero, and the angle is already positive here. Example: 12.5125
        ' gives 12 degrees, then Minutes 30.75 and Seconds 45.
        Degrees = Fix(angle)
        Minutes = (angle - Degrees) * 60
        Seconds = (Minutes - Fix(Minutes)) * 60
        ' Rounding residue can leave seconds just under 60, for example 59.999995; such values are
        ' carried into the next minute, and minutes that reach the limit are carried into degrees
        ' the same way.
        While (Seconds >= WICMAXSECS)
            Seconds -= 60
            Minutes += 1
        End While
        While (Minutes >= WICMAXMINS)
            Minutes -= 60
            Degrees += 1
        End While
        dms.Degrees = Degrees
        ' Minutes is truncated only here, after the carry loops, so the comparisons above see the
        ' fractional minutes.
        dms.Minutes = Fix(Minutes)
        dms.Seconds = Seconds
        ' Math.Sign returns 0 for an angle of exactly 0, so Sign is 0 in that case.
        dms.Sign = AngleSign
    End Sub

    ''' <summary>
    ''' Inverse of DtoDMS: the magnitudes of the three parts are combined and multiplied by Sign.
    ''' Example: Sign -1 with 10, 30 and 36 gives -(10 + 0.5 + 0.01) = -10.51.
    ''' </summary>
    Public Function DMStoD(ByVal dms As DMSStruct) As Double
        Dim Sign, X, y, Z As Double
        Sign = dms.Sign
        X = Math.Abs(dms.Degrees)
        y = Math.Abs(dms.Minutes)
        Z = Math.Abs(dms.Seconds)
        ' Seconds past the limit are dropped to 0 and counted as one more minute; minutes past the
        ' limit likewise become one more degree.
        If Z > WICMAXSECS Then
            Z = 0
            y += 1
        End If
        If y > WICMAXMINS Then
            y = 0
            X += 1
        End If
        DMStoD = Sign * (X + y / 60 + Z / 3600)
    End Function

    Public Function ArcTan(ByVal A As Double) As Double
        Return Math.Atan(A)
    End Function

    ''' <summary>
    ''' Arcsine through the arctangent identity; the ends ±1 are handled separately because the
    ''' square root in the denominator is zero there, and values outside -1..1 make Math.Sqrt return
    ''' NaN.
    ''' </summary>
    Public Function ArcSin(ByVal A As Double) As Double
        If Math.Abs(A) <> 1 Then
            ArcSin = Math.Atan(A / Math.Sqrt(-A * A + 1))
        Else
            ArcSin = IIf(A = 1, Math.Atan(1) * 2.0#, Math.Atan(1) * -2.0#)
        End If
    End Function

    ''' <summary>
    ''' Arccosine as π/2 minus the arctangent form of the arcsine, giving 0..π; A = 1 returns 0 and
    ''' A = -1 returns π directly so that nothing is divided by zero.
    ''' </summary>
    Public Function ArcCos(ByVal A As Double) As Double
        If Math.Abs(A) <> 1 Then
            ArcCos = Math.Atan(-A / Math.Sqrt(-A * A + 1)) + 2 * Math.Atan(1)
        Else
            ArcCos = IIf(A = 1, 0.0#, Math.Atan(1) * 4)
        End If
    End Function

    ''' <summary>
    ''' Full-circle arctangent returning 0..2π rather than -π..π: a negative X adds π, and the
    ''' fourth quadrant adds 2π. Example: y = -1 and X = 1 give -π/4 + 2π = 7π/4. The origin returns
    ''' 0.
    ''' </summary>
    Public Function Atan2(ByVal y As Double, ByVal X As Double) As Double
        If X < 0.0# Then Atan2 = ArcTan(y / X) + PI
        If X > 0.0# And y >= 0.0# Then Atan2 = ArcTan(y / X)
        If X > 0.0# And y < 0.0# Then Atan2 = ArcTan(y / X) + WICTWOPI
        If X = 0.0# And y > 0.0# Then Atan2 = WICTWOPI / 4
        If X = 0.0# And y < 0.0# Then Atan2 = 3 * WICTWOPI / 4
        If X = 0.0# And y = 0.0# Then Atan2 = 0.0#
    End Function

    ''' <summary>
    ''' Floored remainder: Int rounds toward negative infinity, so the result takes the sign of y.
    ''' Example: Modulus(-30, 360) = -30 - 360·(-1) = 330. The wrap functions below rely on this for
    ''' negative angles.
    ''' </summary>
    Public Function Modulus(ByVal X As Double, ByVal y As Double) As Double
        Modulus = (X - y * Int(X / y))
    End Function

    ''' <summary>
    ''' Point on the opposite side of the globe, in degrees. Out-of-range input returns an error
    ''' code and sets both outputs to 9999. Example: longitude 10 gives 10 - 180 = -170, and
    ''' longitude -10 gives 350 - 180 = 170.
    ''' </summary>
    Public Function Antipod(ByVal latin As Double, ByVal lonin As Double, ByRef latout As Double, ByRef lonout As Double) As Integer
        If Math.Abs(lonin) > 180 Then
            Antipod = WICLONGERR
            latout = 9999
            lonout = 9999
        ElseIf Math.Abs(latin) > 90 Then
            Antipod = WICLATERR
            latout = 9999
            lonout = 9999
        Else
            latout = -latin
            lonout = Modulus(lonin, 360) - 180
            Antipod = WICNOERROR

        End If
    End Function

    ''' <summary>
    ''' The arguments come as both latitudes, then both longitudes. The comparison is exact, so the
    ''' second point counts only if it equals the Antipod result exactly; an invalid first point
    ''' returns False.
    ''' </summary>
    Public Function IsAntipodal(ByVal lat1 As Double, ByVal lat2 As Double, ByVal long1 As Double, ByVal long2 As Double) As Boolean
        Dim result As Integer
        Dim antilat, antilong As Double
        result = Antipod(lat1, long1, antilat, antilong)
        If (result <> WICNOERROR) Then
            Return False
        Else
            If lat2 = antilat And long2 = antilong Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Wraps radians into -π/2..π/2 with period π, which is a wrap, not a reflection. Example in
    ''' degrees: 100 becomes (190 mod 180) - 90 = -80. VDirect relies on it to turn the 0..2π output
    ''' of Atan2 back into a signed latitude.
    ''' </summary>
    Public Function ModLatitude(ByVal lat As Double) As Double
        ModLatitude = (Modulus(lat + PI / 2, PI) - PI / 2)
    End Function

    ''' <summary>
    ''' Wraps radians into -π..π. Example in degrees: 190 becomes (370 mod 360) - 180 = -170, and
    ''' 180 becomes -180.
    ''' </summary>
    Public Function ModLongitude(ByVal lon As Double) As Double
        ModLongitude = (Modulus(lon + PI, WICTWOPI) - PI)
    End Function

    ''' <summary>
    ''' Wraps radians into 0..2π.
    ''' </summary>
    Public Function ModAzimuth(ByVal az As Double) As Double
        ModAzimuth = Modulus(az, WICTWOPI)
    End Function

    ''' <summary>
    ''' Back-bearing in degrees: the angle is first brought into 0..360 and then turned by 180.
    ''' Examples: 90 gives 270, 270 gives 90, and -30 becomes 330 and then gives 150.
    ''' </summary>
    Public Function Reciprocal(ByVal angle As Double) As Double
        Do While angle < 0
            angle = angle + 360
        Loop
        Do While angle > 360
            angle = angle - 360
        Loop
        If angle <= 180 Then
            angle = angle + 180
        Else
            angle = angle - 180
        End If
        Reciprocal = angle
    End Function

    Public Function DegToRad(ByVal angle As Double) As Double
        DegToRad = angle * WICD2R
    End Function

    Public Function RadToDeg(ByVal angle As Double) As Double
        RadToDeg = angle * WICR2D
    End Function

    Public Function Square(ByVal x As Double) As Double
        Square = x * x
    End Function

    ''' <summary>
    ''' Finds the UTM zone for the degree coordinates in zone. The coordinates pass through radians
    ''' and the wrap functions first, so out-of-range longitudes land in -180..180. Latitudes
    ''' outside -80..84 return WICBADUTM and leave zone unchanged.
    ''' </summary>
    Public Function ComputeZone(ByRef zone As ZoneStruct) As Integer
        Dim ZoneNumber As Integer
        Dim ZoneLetter As String
        Dim latRad, longRad As Double
        Dim latitude, longitude As Double
        longitude = MapUtils.ModLongitude(MapUtils.DegToRad(zone.Longitude))
        latitude = MapUtils.ModLatitude(MapUtils.DegToRad(zone.Latitude))
        longitude = MapUtils.RadToDeg(longitude)
        latitude = MapUtils.RadToDeg(latitude)
        If latitude > 84 Or latitude < -80 Then
            ComputeZone = WICBADUTM
            Exit Function
        End If
        ' Six-degree zones counted from -180. Example: longitude 10 gives Fix(190/6 + 1) =
        ' Fix(32.67) = 32. Longitude 180 has already been wrapped to -180, so it falls in zone 1.
        ZoneNumber = Fix((longitude + 180) / 6 + 1)
        ' Exception: 56..64 N between 3 and 12 E uses zone 32, overriding the arithmetic result.
        If latitude >= 56 And latitude < 64 And longitude >= 3 And longitude < 12 Then
            ZoneNumber = 32
        End If
        ZoneLetter = "Z"
        ' In the 72..84 band, the four listed longitude ranges map to zones 31, 33, 35 and 37, and
        ' other longitudes keep the computed zone.
        If (latitude >= 72 And latitude < 84) Then
            If longitude >= 0 And longitude < 9 Then
                ZoneNumber = 31
            ElseIf longitude >= 9 And longitude < 21 Then
                ZoneNumber = 33
            ElseIf longitude >= 21 And longitude < 33 Then
                ZoneNumber = 35
            ElseIf longitude >= 33 And longitude < 42 Then
                ZoneNumber = 37
            End If
        End If
        ' Letters run in 8-degree bands from C at -80 upward, except X, which spans the 12 degrees
        ' from 72 to 84.
        If latitude <= 84 And latitude >= 72 Then
            ZoneLetter = "X"
        ElseIf latitude < 72 And latitude >= 64 Then
            ZoneLetter = "W"
        ElseIf latitude < 64 And latitude >= 56 Then
            ZoneLetter = "V"
        ElseIf latitude < 56 And latitude >= 48 Then
            ZoneLetter = "U"
        ElseIf latitude < 48 And latitude >= 40 Then
            ZoneLetter = "T"
        ElseIf latitude < 40 And latitude >= 32 Then
            ZoneLetter = "S"
        ElseIf latitude < 32 And latitude >= 24 Then
            ZoneLetter = "R"
        ElseIf latitude < 24 And latitude >= 16 Then
            ZoneLetter = "Q"
        ElseIf latitude < 16 And latitude >= 8 Then
            ZoneLetter = "P"
        ElseIf latitude < 8 And latitude >= 0 Then
            ZoneLetter = "N"
        ElseIf latitude < 0 And latitude >= -8 Then
            ZoneLetter = "M"
        ElseIf latitude < -8 And latitude >= -16 Then
            ZoneLetter = "L"
        ElseIf latitude < -16 And latitude >= -24 Then
            ZoneLetter = "K"
        ElseIf latitude < -24 And latitude >= -32 Then
            ZoneLetter = "J"
        ElseIf latitude < -32 And latitude >= -40 Then
            ZoneLetter = "H"
        ElseIf latitude < -40 And latitude >= -48 Then
            ZoneLetter = "G"
        ElseIf latitude < -48 And latitude >= -56 Then
            ZoneLetter = "F"
        ElseIf latitude < -56 And latitude >= -64 Then
            ZoneLetter = "E"
        ElseIf latitude < -64 And latitude >= -72 Then
            ZoneLetter = "D"
        ElseIf latitude < -72 And latitude >= -80 Then
            ZoneLetter = "C"
        End If


        zone.ZoneNumber = ZoneNumber
        ' Central meridian from the final zone number, so the exception zones get their own
        ' meridian. Example: zone 32 gives 31·6 - 180 + 3 = 9 degrees.
        zone.CentralLongitude = ((ZoneNumber - 1) * 6) - 180 + 3
        zone.ZoneLetter = ZoneLetter

        Return WICNOERROR
    End Function

    ''' <summary>
    ''' Checks the index against the fixed WICNCHOICES, not Geo.Choices, then returns the reciprocal
    ''' of Geo.eflat in flat; flat is left untouched on error.
    ''' </summary>
    Public Function GetFlattening(ByVal geoid As Integer, ByRef flat As Double) As Integer
        If (geoid < 1 Or geoid > WICNCHOICES) Then
            Return WICBADGEOID
        End If
        flat = 1.0# / Geo.eflat(geoid)
        Return WICNOERROR
    End Function

    ''' <summary>
    ''' Copies the axes and name of ellipsoid geoid from Geo. Callers stop with WICBADGEOID when the
    ''' index is outside 1..Geo.Choices, and es is left unchanged in that case.
    ''' </summary>
    Public Function GetEllipseStuff(ByRef es As EllipseStruct, ByVal geoid As Integer) As Integer
        Dim numChoices As Integer
        numChoices = Geo.Choices
        If (geoid < 1 Or geoid > numChoices) Then
            Return WICBADGEOID
        End If
        ' Geo's default indexer supplies the major axis.
        es.major = Geo(geoid)
        es.minor = Geo.eMinor(geoid)
        es.elName = Geo.ename(geoid)
        Return WICNOERROR
    End Function

    ''' <summary>
    ''' Copies the name and number of datum index from Geo after checking it against
    ''' 1..Geo.DChoices.
    ''' </summary>
    Public Function GetDatumStuff(ByRef ds As DatumStruct, ByVal index As Integer) As Integer
        Dim numChoices As Integer
        numChoices = Geo.DChoices
        If (index < 1 Or index > numChoices) Then
            Return WICBADDATUM
        End If
        ds.datumName = Geo.dName(index)
        ds.datumNumber = Geo.dNumber(index)
        Return WICNOERROR
    End Function

    ''' <summary>
    ''' For the longitude span between the two points, computes the east-west arc length along each
    ''' point's parallel as a·cosφ·Δλ / sqrt(1 - e²·sin²φ), and stores the second length minus the
    ''' first in gs.Distance. No other field of gs is written.
    ''' </summary>
    Public Function Converge(ByRef gs As GeoStruct) As Integer
        Dim es As EllipseStruct
        Dim a, b, eSquared As Double
        Dim g, e, m, s As Double
        Dim l1, l2, deltaLambda As Double
        Dim p1, p2 As Double
        Dim result As Integer

        result = GetEllipseStuff(es, gs.geoid)
        If result = WICBADGEOID Then
            Converge = WICBADGEOID
            Exit Function
        End If
        a = es.major
        b = es.minor
        ' Squared eccentricity from the flattening f = (a - b)/a, as e² = 2f - f²; LL2UTM and
        ' UTM2LL derive it the same way.
        eSquared = (a - b) / a
        eSquared = 2 * eSquared - Square(eSquared)
        l1 = DegToRad(gs.Longitude1)
        l2 = DegToRad(gs.Longitude2)
        ' The absolute value keeps the span non-negative; longitudes 179 and -179 give a span of
        ' 358 degrees.
        deltaLambda = Math.Abs(l2 - l1)
        p1 = DegToRad(gs.Latitude1)
        p2 = DegToRad(gs.Latitude2)
        s = Math.Sin(p1)
        g = Math.Cos(p1)
        m = Math.Sin(p2)
        e = Math.Cos(p2)
        Dim num, den As Double
        ' From here on, l1 and l2 hold arc lengths, not longitudes.
        num = a * g * deltaLambda
        den = Math.Sqrt(1 - eSquared * Square(s))
        l1 = num / den
        num = a * e * deltaLambda
        den = Math.Sqrt(1 - eSquared * Square(m))
        l2 = num / den

        s = l2 - l1
        gs.Distance = s
        Converge = WICNOERROR
    End Function

    ''' <summary>
    ''' Forward transverse Mercator projection in the UTM system. ComputeZone supplies the zone, and
    ''' its central meridian sets deltaLambda. Series in deltaLambda·cosφ then give the easting,
    ''' northing, convergence and scale factor. A zone failure returns WICINVALIDUTMZONE, and on
    ''' either error no output field is written.
    ''' </summary>
    Public Function LL2UTM(ByRef utm As UTMStruct) As Integer
        'Latitude [in] Latitude in degrees
        'Longitude [in] Longitude in degrees
        'geoid [in] Geoid number
        'North [out] Northing - grid coordinates
        'East [out] Easting - grid coordinates
        'ZoneNumber [out] Zone number
        'ZoneLetter [out] Zone letter
        'CentralLongitude [out] Central longitude of the zone in degrees
        'Gamma [out] Meridian convergence in degrees
        'GridSF [out] Scale factor relative to the central longitude

        Dim Flat As Double
        Dim Major, Minor As Double    '' Major and minor ellipse axes
        Dim a As Double
        Dim X1, X4 As Double
        Dim G1, G2, G3, G4, D2, D3, D4, D5, D6, atgdL As Double
        Dim SciNotN As Double
        Dim ZoneMiddleLong, ZoneMiddleLongRad As Double
        Dim ZoneResult As Integer
        Dim Zone As ZoneStruct
        Dim es As EllipseStruct
        Dim latDegrees, longDegrees As Double
        Dim result As Integer

        result = GetEllipseStuff(es, utm.geoid)
        If result = WICBADGEOID Then
            LL2UTM = WICBADGEOID
            Exit Function
        End If

        Major = es.major
        Minor = es.minor

        With Zone
            .Longitude = utm.Longitude
            .Latitude = utm.Latitude
        End With

        ' Set up zone and local longitude reference
        '
        ZoneResult = ComputeZone(Zone)
        If ZoneResult <> WICNOERROR Then
            LL2UTM = WICINVALIDUTMZONE
            Exit Function
        End If
        ZoneMiddleLong = Zone.CentralLongitude
        utm.CentralLongitude = Zone.CentralLongitude
        ZoneMiddleLongRad = DegToRad(utm.CentralLongitude)
        utm.ZoneNumber = Zone.ZoneNumber
        utm.ZoneLetter = Zone.ZoneLetter

        longDegrees = utm.Longitude
        Dim centralRad As Double = DegToRad(ZoneMiddleLong)
        Dim radLong As Double = DegToRad(longDegrees)
        Dim latitude As Double = utm.Latitude
        Dim radLat As Double = DegToRad(latitude)

        ' ComputeZone has already limited latitude to -80..84, so cosPhi is nonzero and the
        ' tangent below is finite.
        Dim sinPhi As Double = Math.Sin(radLat)
        Dim cosPhi As Double = Math.Cos(radLat)


        Dim coslat2 = Square(cosPhi)
        Dim coslat4 = Square(coslat2)
        Dim coslat6 = coslat2 * coslat4
        Dim coslat8 = Square(coslat4)

        Dim tang As Double = sinPhi / cosPhi
        Dim tan2 = Square(tang)
        Dim deltaLambda As Double = radLong - ZoneMiddleLongRad
        Dim l2 As Double = deltaLambda * cosPhi
        Dim l2Squared As Double = Square(l2)
        ' l3, l4 and l5 are the third, fifth and seventh powers of deltaLambda, each built by
        ' multiplying by its square, to match the odd-power convergence series.
        Dim l3 As Double = deltaLambda * Square(deltaLambda)
        Dim l4 As Double = l3 * Square(deltaLambda)
        Dim l5 As Double = l4 * Square(deltaLambda)


        Flat = (Major - Minor) / Major
        ' Squared eccentricity e² = 2f - f²; ps2 and ps3 are its square and cube, used in the
        ' meridian arc.
        Dim eSquared As Double = 2 * Flat - Square(Flat)
        Dim ps2 = Square(eSquared)
        Dim ps3 = ps2 * eSquared

        latDegrees = utm.Latitude
        Dim phi As Double = DegToRad(latDegrees)

        ' Here m is the second eccentricity squared, e²/(1 - e²); UTM2LL uses the name m for a
        ' different quantity.
        Dim m As Double = eSquared / (1 - eSquared)
        Dim m2 As Double = Square(m)
        Dim m3 As Double = m * m2
        Dim m4 As Double = Square(m2)

        ' Compute Convergence
        '
        G1 = sinPhi
        ' Meridian convergence as an odd-power series in deltaLambda, whose leading term G1·Δλ is
        ' Δλ·sinφ. Every term carries sinφ and a power of Δλ, so a point on the equator or on the
        ' central meridian has zero convergence.
        G2 = sinPhi * coslat2 / 3 * (1 + 3 * m * coslat2 + 2 * m2 * coslat4)
        G3 = 2 - tan2 + 15 * m * coslat2 + 35 * m2 * coslat4 - 15 * tan2 * m * coslat2 + 33 * m3 * coslat6 - 50 * tan2 * m2 * coslat4 + 11 * m4 * coslat8 - 60 * tan2 * m3 * coslat6
        G3 = sinPhi * coslat4 / 15 * G3
        G4 = sinPhi * coslat6 / 315 * (7 - 26 * tan2 + 2 * Square(tan2))
        atgdL = deltaLambda * G1 + l3 * G2 + l4 * G3 + l5 * G4

        a = Major
        ' Radius of curvature in the prime vertical, a / sqrt(1 - e²·sin²φ), which scales both the
        ' easting and the northing.
        SciNotN = a / Math.Sqrt(1 - eSquared * Square(Math.Sin(phi)))
        Dim c2 = Square(Math.Tan(phi))
        X4 = m * Square(Math.Cos(phi))

        ' X1 is the longitude offset scaled by cosφ, the same value as l2; D2 through D6 are its
        ' powers for the easting and northing series.
        X1 = (radLong - centralRad) * Math.Cos(phi)
        D2 = Square(X1)
        D3 = D2 * X1
        D4 = D3 * X1
        D5 = D4 * X1
        D6 = D5 * X1

        ' Compute meridian arc
        '
        Dim arc0 As Double = 0
        Dim term1, term2, term3, term4 As Double
        ' Meridian distance from the equator as a series in e², e⁴ (ps2) and e⁶ (ps3), with
        ' alternating signs on the sine terms.
        term1 = radLat * (1 - eSquared / 4 - 3 * ps2 / 64 - 5 * ps3 / 256)
        term2 = Math.Sin(2 * radLat) * (3 * eSquared / 8 + 3 * ps2 / 32 + 45 * ps3 / 1024)
        term3 = Math.Sin(4 * radLat) * (15 * ps2 / 256 + 45 * ps3 / 1024)
        term4 = Math.Sin(6 * radLat) * 35 * ps3 / 3072
        Dim meridianArc As Double = a * (term1 - term2 + term3 - term4)

        ' Compute Easting
        '
        term1 = WICK0 * SciNotN
        ' Easting before the offset is k0·N times odd powers of X1. Example: a point on the
        ' central meridian has X1 = 0, so East comes out as exactly 500000.
        term2 = X1 + (1 - c2 + X4) * D3 / 6
        term3 = (5 - 18 * c2 + Square(c2) + 72 * X4 - 58 * m) * D5 / 120
        Dim tmp1 As Double = term1 * (term2 + term3)

        ' Compute Northing
        '
        term1 = meridianArc - arc0
        ' Because arc0 is zero, the northing is measured from the equator: the meridian arc plus
        ' even powers of X1. At the equator every term is zero, so North is 0.
        term2 = SciNotN * Math.Tan(radLat)
        term3 = D2 / 2 + (5 - c2 + 9 * X4 + 4 * Square(X4)) * D4 / 24
        term4 = (61 - 58 * c2 + Square(c2) + 600 * X4 - 330 * m) * D6 / 720
        Dim tm As Double = WICK0 * (term1 + term2 * (term3 + term4))

        '
        ' Compute GridScaleFactor
        '
        Dim sf As Double = WICK0 * (1 + (1 + m * Math.Cos(radLat) * Math.Cos(radLat)) * Square(tmp1) / (2 * Square(WICK0) * Square(SciNotN)))

        ' GridSF was computed from the easting before this offset was added, so this addition must
        ' stay after it.
        tmp1 += WICFALSEEAST
        utm.East = tmp1
        ' Only strictly negative latitudes get the southern false northing, and latitude 0 gets
        ' zone letter N; this matches UTM2LL, which treats the letters before N as southern.
        If Math.Sign(utm.Latitude) = (-1) Then
            tm += WICFALSESOUTH
        Else
            tm += WICFALSENORTH
        End If

        utm.North = tm
        utm.GridSF = sf

        utm.ZoneLetter = Zone.ZoneLetter
        utm.Gamma = RadToDeg(atgdL)
        LL2UTM = WICNOERROR
    End Function

    ''' <summary>
    ''' Inverse transverse Mercator: from North, East, ZoneNumber, ZoneLetter and geoid it recovers
    ''' Latitude, Longitude, CentralLongitude and Gamma in degrees. The northing gives a footpoint
    ''' latitude through the meridian-arc series, and series in the scaled easting then correct it
    ''' for latitude, longitude and convergence.
    ''' </summary>
    Public Function UTM2LL(ByRef utm As UTMStruct) As Integer
        Dim Flat As Double
        Dim Major, Minor, a As Double
        Dim X, Y As Double
        Dim easting, northing As Double
        Dim ec, mu, epsi As Double
        Dim ec0, atm0, V2, rho, R1 As Double
        Dim tfp, tfp2, tfp3 As Double
        Dim psi, psi2, psi3, psi4 As Double
        Dim tanLat, tan2, tan3, tan4, tan5, tan6 As Double
        Dim xk, xk2 As Double
        Dim gammaRad As Double
        Dim D1, D2, D3, D4, D5, D6, D10 As Double
        Dim front, x1b, x2b, x3b, x4b As Double
        Dim newlat, newlong As Double
        Dim es As EllipseStruct
        Dim result As Integer

        result = GetEllipseStuff(es, utm.geoid)
        If result = WICBADGEOID Then
            UTM2LL = WICBADGEOID
            Exit Function
        End If
        Major = es.major
        Minor = es.minor

        '
        '   Remove false offsets.
        '
        easting = utm.East - WICFALSEEAST
        ' Letters C through M sort before N, so they mark the southern hemisphere, and the
        ' 10000000 false northing is removed.
        If utm.ZoneLetter < "N" Then  '' If this is True, then we are in the southern hemisphere.
            northing = utm.North - WICFALSESOUTH
        Else
            northing = utm.North - WICFALSENORTH
        End If

        Flat = (Major - Minor) / Major
        Dim eSquared As Double = 2 * Flat - Square(Flat)
        ec = eSquared / (1 - eSquared)


        '
        '             M E R I D I A N   A R C
        '
        Y = 0
        ' Meridian arc of the footpoint with the k0 scale removed; Y is the arc at the origin,
        ' which is zero for the equator.
        X = Y + northing / WICK0
        ' Here m is e1 = (1 - sqrt(1 - e²)) / (1 + sqrt(1 - e²)), the coefficient of the footpoint
        ' series, not the second eccentricity used in LL2UTM.
        Dim m As Double = (1 - Math.Sqrt(1 - eSquared)) / (1 + Math.Sqrt(1 - eSquared))
        a = Major
        ' mu is the rectifying latitude: the arc divided by a times the same leading factor used
        ' for the meridian arc in LL2UTM.
        mu = X / (a * (1 - eSquared / 4 - 3 * eSquared * eSquared / 64 - 5 * eSquared * eSquared * eSquared / 256))
        Dim m2, m3, m4 As Double
        m2 = m * m
        m3 = m2 * m
        m4 = m3 * m

        '
        '                           F O O T P R I N T   L A T I T U D E
        '
        front = mu
        ' Footpoint latitude epsi is mu plus sine terms of 2, 4, 6 and 8 times mu.
        x1b = (3 * m / 2 - 27 * m3 / 32) * Math.Sin(2 * mu)
        x2b = (21 * m2 / 16 - 55 * m4 / 32) * Math.Sin(4 * mu)
        x3b = 151 * m3 / 96 * Math.Sin(6 * mu)
        x4b = 1097 * m4 / 512 * Math.Sin(8 * mu)
        epsi = front + x1b + x2b + x3b + x4b

        ' Footpoint quantities: ec0 is e'²·cos², atm0 is tan², V2 is the prime-vertical radius,
        ' rho is the meridian radius, and psi is their ratio.
        ec0 = ec * Math.Cos(epsi) * Math.Cos(epsi)
        atm0 = Math.Tan(epsi) * Math.Tan(epsi)
        V2 = a / Math.Sqrt(1 - eSquared * Math.Sin(epsi) * Math.Sin(epsi))
        tfp = 1 - eSquared * Square(Math.Sin(epsi))
        tfp2 = Square(tfp)
        tfp3 = tfp * tfp2
        rho = a * (1 - eSquared) / Math.Sqrt(tfp3)
        psi = V2 / rho
        psi2 = Square(psi)
        psi3 = psi2 * psi
        psi4 = Square(psi2)
        tanLat = Math.Tan(epsi)
        tan2 = Square(tanLat)
        tan3 = tanLat * tan2
        tan4 = Square(tan2)
        tan5 = tan4 * tanLat
        tan6 = tan2 * tan4

        '
        '   D E T E R M I N E   C O N V E R G E N C E   A N G L E
        '
        xk = easting / (WICK0 * V2)
        xk2 = Square(xk)
        Dim xk3 As Double = xk * Square(xk)
        Dim xk5 As Double = xk3 * xk2
        Dim xk7 As Double = xk5 * xk2
        ' Convergence from odd powers of the easting scaled by k0·V2, with leading term -tanφ·xk;
        ' a zero easting gives zero convergence.
        front = -tanLat * xk
        x1b = tanLat * xk3 / 3 * (-2 * psi2 + 3 * psi + Square(tanLat))
        x2b = tanLat * xk5 / 15 * (psi4 * (11 - 24 * tan2) - 3 * psi3 * (8 - 23 * tan2) + 5 * psi2 * (3 - 14 * tan2) + 30 * psi * tan2 + 3 * tan4)
        x3b = tanLat * xk7 / 315 * (17 + 77 * tan2 + 105 * tan4 + 45 * tan6)
        gammaRad = front + x1b + x2b + x3b
        utm.Gamma = RadToDeg(gammaRad)

        '
        '   D E T E R M I N E   L A T I T U D E
        '
        D10 = 1 - eSquared * Math.Sin(epsi) * Math.Sin(epsi)
        ' D10 and R1 recompute the meridian radius at the footpoint, the same value as rho.
        D10 = Math.Sqrt(D10 * D10 * D10)
        R1 = a * (1 - eSquared) / D10
        D1 = easting / (V2 * WICK0)
        D2 = D1 * D1
        D3 = D2 * D1
        D4 = D3 * D1
        D5 = D4 * D1
        D6 = D5 * D1
        front = epsi
        x1b = V2 * Math.Tan(epsi) / R1
        x2b = D2 / 2 - (5 + 3 * atm0 + 10 * ec0 - 4 * Square(ec0) - 9 * ec) * D4 / 24
        x3b = (61 + 90 * atm0 + 298 * ec0 + 45 * Square(atm0) - 252 * ec - 3 * Square(ec0)) * D6 / 720
        ' Latitude is the footpoint minus even-power corrections in D1, so a zero easting leaves
        ' exactly epsi. It is wrapped in radians before conversion.
        newlat = front - x1b * (x2b + x3b)
        utm.Latitude = ModLatitude(newlat)
        utm.Latitude = RadToDeg(utm.Latitude)

        '
        '   D E T E R M I N E   L O N G I T U D E S
        '
        utm.CentralLongitude = ((utm.ZoneNumber - 1) * 6) - 180 + 3
        ' The central meridian comes from ZoneNumber alone, which the caller must set; any
        ' CentralLongitude passed in is overwritten.
        front = utm.CentralLongitude
        x1b = D1 - (1 + 2 * atm0 + ec0) * D3 / 6
        x2b = (5 - 2 * ec0 + 28 * atm0 - 3 * Square(ec0) + 8 * ec + 24 * Square(atm0)) * D5 / 120
        ' The odd-power correction is in radians along the parallel, so it is divided by cos(epsi)
        ' and converted to degrees before being added to the central meridian; the sum is not
        ' wrapped into -180..180.
        newlong = front + RadToDeg((x1b + x2b) / Math.Cos(epsi))
        utm.Longitude = newlong
        UTM2LL = WICNOERROR
    End Function

    ''' <summary>
    ''' Iterative inverse geodesic on the ellipsoid: from the two points in gs it finds the distance
    ''' and both azimuths. Exact antipodes return WICANTIPODAL at once. Points within 0.000001
    ''' degrees in both coordinates return WICSAMEPT with zeroed results. Both checks run before the
    ''' geoid is validated.
    ''' </summary>
    Public Function VInverse(ByRef gs As GeoStruct) As Integer
        Dim Major, Minor, Flat, oneMinusFlat As Double
        Dim lat1, lat2, lon1, lon2 As Double
        Dim tanU1, tanU2, angle, cosU1, sinU1, cosU2, sinU2 As Double
        Dim deltaLong, lambda, lambdaPrev As Double
        Dim sinSqSigma, sinSigma, cosSigma, sigma, sinAlpha, cosAlpha, cos2SigmaM, C, term As Double
        Dim uSq, coefA, coefB, deltaSigma, distance, az12, az21 As Double
        Dim iterations, result As Integer
        Dim es As EllipseStruct

        If IsAntipodal(gs.Latitude1, gs.Latitude2, gs.Longitude1, gs.Longitude2) Then
            Return WICANTIPODAL
        End If
        lat1 = DegToRad(gs.Latitude1)
        lat2 = DegToRad(gs.Latitude2)
        lon1 = DegToRad(gs.Longitude1)
        lon2 = DegToRad(gs.Longitude2)
        iterations = 0
        If Math.Abs(gs.Latitude1 - gs.Latitude2) < 0.000001 And Math.Abs(gs.Longitude1 - gs.Longitude2) < 0.000001 Then
            gs.Azimuth12 = 0
            gs.Azimuth21 = 0
            gs.Distance = 0
            Return WICSAMEPT
        End If
        result = GetEllipseStuff(es, gs.geoid)
        If result = WICBADGEOID Then
            Return WICBADGEOID
        End If
        Major = es.major
        Minor = es.minor
        Flat = (Major - Minor) / Major
        oneMinusFlat = 1 - Flat
        ' Reduced latitudes on the auxiliary sphere: tanU = (1 - f)·tanφ.
        tanU1 = oneMinusFlat * Math.Tan(lat1)
        tanU2 = oneMinusFlat * Math.Tan(lat2)
        angle = Math.Atan(tanU1)
        cosU1 = Math.Cos(angle)
        sinU1 = Math.Sin(angle)
        angle = Math.Atan(tanU2)
        cosU2 = Math.Cos(angle)
        sinU2 = Math.Sin(angle)
        deltaLong = lon2 - lon1
        ' λ starts at the longitude difference and is refined each pass until it changes by no
        ' more than WICEPS or 101 passes have run; reaching that count returns WICNOCONVERGE with
        ' nothing written.
        lambda = deltaLong
        Do
            iterations += 1
            lambdaPrev = lambda
            sinSqSigma = Square(cosU2 * Math.Sin(lambda)) + Square(cosU1 * sinU2 - sinU1 * cosU2 * Math.Cos(lambda))
            sinSigma = Math.Sqrt(sinSqSigma)
            cosSigma = sinU1 * sinU2 + cosU1 * cosU2 * Math.Cos(lambda)
            sigma = ArcCos(cosSigma)
            sinAlpha = cosU1 * cosU2 * Math.Sin(lambda) / sinSigma
            angle = ArcSin(sinAlpha)
            cosAlpha = Math.Cos(angle)
            cos2SigmaM = cosSigma - 2 * sinU1 * sinU2 / Square(cosAlpha)
            C = Flat / 16 * Square(cosAlpha) * (4 + Flat * (4 - 3 * Square(cosAlpha)))
            term = cos2SigmaM + C * cosSigma * (-1 + 2 * Square(cos2SigmaM))
            lambda = deltaLong + (1 - C) * Flat * sinAlpha * (sigma + C * sinSigma * term)
        Loop Until Math.Abs(lambdaPrev - lambda) <= WICEPS Or iterations > 100
        If iterations > 100 Then
            Return WICNOCONVERGE
        End If
        ' With λ settled, uSq = cos²α·(a² - b²)/b² feeds the series coefficients A and B, and the
        ' distance is b·A·(σ - Δσ) in the axis unit.
        uSq = Square(cosAlpha) * (Square(Major) - Square(Minor)) / Square(Minor)
        term = -768 + uSq * (320 - 175 * uSq)
        coefA = 1 + uSq / 16384 * (4096 + uSq * term)
        coefB = uSq / 1024 * (256 + uSq * (-128 + uSq * (74 - 47 * uSq)))
        deltaSigma = coefB * sinSigma * (cos2SigmaM + coefB / 4 * (cosSigma * (-1 + 2 * Square(cos2SigmaM)) - coefB / 6 * cos2SigmaM * (-3 + 4 * Square(sinSigma)) * (-3 + 4 * Square(cos2SigmaM))))
        distance = Minor * coefA * (sigma - deltaSigma)
        az12 = Atan2(cosU2 * Math.Sin(lambda), cosU1 * sinU2 - sinU1 * cosU2 * Math.Cos(lambda))
        ' Subtracting π and then wrapping gives the azimuth at point 2 in the same 0..2π range.
        ' Example: an Atan2 result of π/2 becomes -π/2, then 3π/2.
        az21 = Atan2(cosU1 * Math.Sin(lambda), -sinU1 * cosU2 + cosU1 * sinU2 * Math.Cos(lambda)) - PI
        az12 = ModAzimuth(az12)
        az21 = ModAzimuth(az21)
        gs.Azimuth12 = RadToDeg(az12)
        gs.Azimuth21 = RadToDeg(az21)
        gs.Distance = distance
        Return WICNOERROR
    End Function

    ''' <summary>
    ''' Iterative direct geodesic: from point 1, Azimuth12 and Distance it finds Latitude2,
    ''' Longitude2 and Azimuth21. A zero distance copies point 1 into point 2, sets Azimuth21 to 0
    ''' and returns WICZERODIST before the geoid is checked.
    ''' </summary>
    Public Function VDirect(ByRef gs As GeoStruct) As Integer
        Dim Major, Minor, Flat, oneMinusFlat As Double
        Dim lat1, lon1, lat2, lon2, az12, az21, distance As Double
        Dim tanU1, tanSigma1, U1, sinU1, cosU1, sinAlpha, cosAlpha As Double
        Dim uSq, numer, denom, denomRoot, coefA, coefB As Double
        Dim sigma, sigma1, sigmaPrev, twoSigmaM, sinSigma, cosSigma, cos2SigmaM, deltaSigma As Double
        Dim tanLambda, lambda, C, term, deltaLong As Double
        Dim iterations, result As Integer
        Dim es As EllipseStruct

        lat1 = DegToRad(gs.Latitude1)
        lon1 = DegToRad(gs.Longitude1)
        az12 = DegToRad(gs.Azimuth12)
        distance = gs.Distance
        If distance = 0 Then
            gs.Latitude2 = gs.Latitude1
            gs.Longitude2 = gs.Longitude1
            gs.Azimuth21 = 0
            Return WICZERODIST
        End If
        iterations = 0
        result = GetEllipseStuff(es, gs.geoid)
        If result = WICBADGEOID Then
            Return WICBADGEOID
        End If
        Major = es.major
        Minor = es.minor
        Flat = (Major - Minor) / Major
        oneMinusFlat = 1 - Flat
        tanU1 = oneMinusFlat * Math.Tan(lat1)
        ' tanσ1 places point 1 on the auxiliary sphere relative to the equator crossing, and sinα
        ' is the azimuth at that crossing; both stay fixed through the loop.
        tanSigma1 = tanU1 / Math.Cos(az12)
        U1 = ArcTan(tanU1)
        sinU1 = Math.Sin(U1)
        cosU1 = Math.Cos(U1)
        sinAlpha = cosU1 * Math.Sin(az12)
        cosAlpha = Math.Sqrt(1 - Square(sinAlpha))
        uSq = Square(cosAlpha) * (Square(Major) - Square(Minor)) / Square(Minor)
        numer = uSq / 16384
        denom = 4096 + uSq * (-768 + uSq * (320 - 175 * uSq))
        coefA = 1 + numer * denom
        coefB = uSq / 1024 * (256 + uSq * (-128 + uSq * (74 - 47 * uSq)))
        ' σ starts at the first guess s/(b·A) and is recomputed from that base plus Δσ until
        ' successive values differ by no more than WICEPS.
        sigma = distance / (Minor * coefA)
        sigma1 = ArcTan(tanSigma1)
        Do
            sigmaPrev = sigma
            twoSigmaM = 2 * sigma1 + sigma
            sinSigma = Math.Sin(sigma)
            cosSigma = Math.Cos(sigma)
            cos2SigmaM = Math.Cos(twoSigmaM)
            deltaSigma = coefB * sinSigma * (cos2SigmaM + coefB / 4 * (cosSigma * (-1 + 2 * Square(cos2SigmaM)) - coefB / 6 * cos2SigmaM * (-3 + 4 * Square(sinSigma)) * (-3 + 4 * Square(cos2SigmaM))))
            sigma = distance / (Minor * coefA) + deltaSigma
        Loop Until Math.Abs(sigma - sigmaPrev) <= WICEPS Or iterations > 100
        If iterations > 100 Then
            Return WICNOCONVERGE
        End If
        twoSigmaM = 2 * sigma1 + sigma
        sinSigma = Math.Sin(sigma)
        cosSigma = Math.Cos(sigma)
        cos2SigmaM = Math.Cos(twoSigmaM)
        numer = sinU1 * cosSigma + cosU1 * sinSigma * Math.Cos(az12)
        denom = Square(sinAlpha) + Square(sinU1 * sinSigma - cosU1 * cosSigma * Math.Cos(az12))
        denomRoot = oneMinusFlat * Math.Sqrt(denom)
        ' Atan2 returns 0..2π, so a southern latitude comes back near 2π and ModLatitude later
        ' wraps it. Example: -0.3 rad arrives as 2π - 0.3 and wraps back to -0.3.
        lat2 = Atan2(numer, denomRoot)
        numer = sinSigma * Math.Sin(az12)
        denom = cosU1 * cosSigma - sinU1 * sinSigma * Math.Cos(az12)
        tanLambda = numer / denom
        lambda = Atan2(numer, denom)
        C = Flat / 16 * Square(cosAlpha) * (4 + Flat * (4 - 3 * Square(cosAlpha)))
        term = cos2SigmaM + C * cosSigma * (-1 + 2 * Square(cos2SigmaM))
        ' Longitude difference on the ellipsoid: the auxiliary-sphere λ minus the flattening
        ' correction, the same expression as the λ update in VInverse.
        deltaLong = lambda - (1 - C) * Flat * sinAlpha * (sigma + C * sinSigma * term)
        lon2 = lon1 + deltaLong
        numer = -sinU1 * sinSigma + cosU1 * cosSigma * Math.Cos(az12)
        az21 = Atan2(sinAlpha, numer)
        lat2 = ModLatitude(lat2)
        lon2 = ModLongitude(lon2)
        ' The azimuth at point 2 is turned by π and wrapped again, so Azimuth21 ends up in 0..360
        ' degrees.
        az21 = ModAzimuth(az21) + PI
        gs.Azimuth21 = RadToDeg(ModAzimuth(az21))
        gs.Latitude2 = RadToDeg(ModLatitude(lat2))
        gs.Longitude2 = RadToDeg(ModLongitude(lon2))
        gs.Azimuth21 = RadToDeg(ModAzimuth(az21))
        lat2 = gs.Latitude2
        lon2 = gs.Longitude2
        az12 = gs.Azimuth21
        Return WICNOERROR
    End Function

    ''' <summary>
    ''' Converts a packed ddd.mmss value to decimal degrees. Example: 12.3045 gives 12 + 30/60 +
    ''' 45/3600 = 12.5125. The tiny offset added to y stops a fraction stored just below .30 from
    ''' truncating to 29 minutes, and the sign is applied again at the end.
    ''' </summary>
    Public Function Sex2Deg(ByVal x As Double) As Double
        'rem
        'rem     Needed for all Newmat Conversions
        'rem
        'rem IN sexigsima
        'rem OUT degree equivalent


        Dim absx, y, fix_y As Double
        absx = Math.Abs(x)
        fix_y = Fix(absx)
        y = absx - fix_y + 0.0000000005
        Sex2Deg = fix_y + Fix(100 * y) / 60
        Sex2Deg = Sex2Deg + (10000 * y - 100 * Fix(100 * y)) / 3600

        Sex2Deg = Math.Sign(x) * Sex2Deg

    End Function

    ''' <summary>
    ''' Formats an angle as fixed-width text with n decimal places of seconds (capped at 5). m
    ''' chooses the markers: 1 uses degree, minute and second marks and a leading + for non-negative
    ''' values, and 2 uses h, m and s with no + sign. Example: 12.5125 with n = 1 and m = 1 gives
    ''' +12, 30 and 45.0, each followed by its marker.
    ''' </summary>
    Public Function FmtDMS(ByVal x As Double, ByVal n As Integer, ByVal m As Integer) As String
        'rem to format dms angles
        'rem in anguler value, number of decimal places, markers used
        'rem out degree minutes seconds formated in desired style

        Dim sep(2) As String
        Dim fd, fix_x, fix_s As Double
        Dim format_d As String
        Dim fm As String
        Dim fix_m As Double
        Dim sep1(2) As String
        Dim format_m As String
        Dim ss As Double
        Dim sep2(2) As String
        Dim format_s As String
        Dim x1 As Double

        sep(1) = Chr(WICDEGSIGN)
        sep1(1) = "'"
        sep2(1) = Chr(WICSECSIGN)

        sep(2) = "h"
        sep1(2) = "m"
        sep2(2) = "s"

        x1 = Math.Abs(x)
        If n > 5 Then n = 5

        ' The degree field is two characters wide below 100 and three wide from 100 up.
        If x1 < 100.0# Then
            fd = 2.0#
        Else
            fd = 3.0#
        End If
        fix_x = Fix(x1)
        x1 = 60.0# * (x1 - fix_x)
        fix_s = Fix(x1)
        ss = 60.0# * (x1 - fix_s)
        ' Seconds are rounded to n places before the carry, so 59.96 with n = 1 becomes 60.0 and
        ' rolls into the minutes; minutes that reach 60 roll into the degrees.
        ss = Math.Round(ss, n)
        If ss >= 60.0# Then
            ss = 0.0#
            fix_s += 1.0#
        End If
        If fix_s >= 60.0# Then
            fix_s = 0.0#
            fix_x += 1.0#
        End If
        ' A full turn prints as 0: 24 when m is 2, and 360 in either style.
        If (fix_x = 24.0# And m = 2.0#) Or fix_x = 360.0# Then
            fix_x = 0.0#
        End If
        FmtDMS = ""
        If x < 0.0# Then
            FmtDMS = "-"
        ElseIf m = 1 Then
            FmtDMS = "+"
        End If
        ' Adding 1000 or 100 and keeping the rightmost characters zero-pads the field: 5 becomes
        ' Str(1005), which keeps 05. Str puts a leading space before positive numbers, and Right$
        ' drops it.
        FmtDMS = FmtDMS & Right$(Str(1000.0# + fix_x), fd) & sep(m)
        FmtDMS = FmtDMS & " " & Right$(Str(100.0# + fix_s), 2) & sep1(m)
        If n = 0 Then
            ' Str(100 + ss) gives three integer digits, so skipping the first character and taking
            ' n + 3 characters keeps two-digit seconds, the point and n decimals, while n = 0
            ' keeps only the two digits. The 0.000001 makes Str always print a fractional part for
            ' Mid$ to cut.
            FmtDMS = FmtDMS & " " & Mid$(LTrim$(Str(100.0# + ss + 0.000001)), 2, n + 2) & sep2(m)
        Else
            FmtDMS = FmtDMS & " " & Mid$(LTrim$(Str(100.0# + ss + 0.000001)), 2, n + 3) & sep2(m)
        End If
        Return FmtDMS
    End Function

    ''' <summary>
    ''' Variable-width form of FmtDMS with the same rounding, carries, full-turn wrap and sign. L
    ''' picks the layout: 1 gives decimal degrees, 2 gives degrees and decimal minutes, and 3 gives
    ''' degrees, minutes and seconds. Format with patterns from LeftDecStr prints the numbers
    ''' without zero padding, and any other L returns only the sign.
    ''' </summary>
    Public Function FmtDMS1(ByVal x As Double, ByVal n As Integer, ByVal m As Integer, ByVal L As Integer) As String

        Dim sep(2) As String
        Dim fix_x, fix_s, ss, fix_m, Y As Double
        Dim fd, format_d, fm As String
        Dim sep1(2) As String
        Dim format_m, fs As String
        Dim sep2(2) As String
        Dim format_s, fDMS1 As String
        Dim x1 As Double
        Dim Z As String

        sep(1) = Chr(WICDEGSIGN)
        sep1(1) = "'"
        sep2(1) = Chr(WICSECSIGN)

        sep(2) = "h"
        sep1(2) = "m"
        sep2(2) = "s"

        x1 = Math.Abs(x)

        If n > 5 Then n = 5

        fix_x = Fix(x1)
        x1 = 60.0# * (x1 - fix_x)
        fix_s = Fix(x1)
        ss = 60.0# * (x1 - fix_s)
        ss = Math.Round(ss, n)
        If ss >= 60.0# Then
            ss = 0.0#
            fix_s += 1.0#
        End If
        If fix_s >= 60.0# Then
            fix_s = 0.0#
            fix_x += 1.0#
        End If
        If (fix_x = 24.0# And m = 2.0#) Or fix_x = 360.0# Then
            fix_x = 0.0#
        End If


        Z = ""
        If x < 0.0# Then
            Z = "-"
        ElseIf m = 1 Then
            Z = "+"
        End If

        Select Case L


        Case 1

            ' Degrees are rebuilt from the rounded and carried parts, so the carry also affects
            ' this layout.
            Y = fix_x + (fix_s / 60.0#) + (ss / 3600.0#)
            fd = LeftDecStr(Y)
            ' The decimal places use # placeholders, so trailing zeros are dropped. Example:
            ' 12.5125 with n = 4 gives the pattern ##.#### and the text 12.5125, while 12.5 gives
            ' 12.5.
            fs = fd & "." & StrDup(n, "#")
            Z = Z & Format(Y, fs) & sep(m)

        Case 2

            fd = LeftDecStr(fix_x)
            fm = LeftDecStr(fix_s + (ss / 60.0#))
            fm = fm & "." & StrDup(n, "#")
            Z = Z & Format(fix_x, fd) & sep(m) & " " & Format(fix_s + (ss / 60.0#), fm) & sep1(m)

        Case 3

            fd = LeftDecStr(fix_x)
            fm = LeftDecStr(fix_s)
            fs = LeftDecStr(ss)
            fs = fs & "." & StrDup(n, "#")
            Z = Z & Format(fix_x, fd) & sep(m) & " " & Format(fix_s, fm) & sep1(m) & " " & _
                Format(ss, fs) & sep2(m)

        End Select

        FmtDMS1 = Z

    End Function

    ''' <summary>
    ''' Builds a Format pattern with one # per integer digit of d, so 345.7 gives ###. Values below
    ''' 1, and negatives (whose Fix is not above zero), give 0 so that at least one digit is
    ''' printed.
    ''' </summary>
    Public Function LeftDecStr(ByVal d As Double) As String

        Dim fd As Double
        Dim Z As String
        Dim cx As Integer
        LeftDecStr = ""
        Z = ""
        cx = 0
        fd = Fix(d)
        Do While fd > 0.0#
            fd = Fix(fd / 10.0#)
            cx += 1
        Loop

        If cx = 0 Then
            Z = "0"
        Else
            Z = StrDup(cx, "#")
        End If

        LeftDecStr = Z
    End Function
    ''' <summary>
    ''' Parses text such as -12:30:36 into decimal degrees in d (-12.51 for that example), accepting
    ''' a colon, semicolon or comma between degrees, minutes and seconds. Returns WICNOERROR on
    ''' success; on any error d stays 0 and the matching code is returned.
    ''' </summary>
    Public Function ParseLatLong(ByRef d As Double, ByVal s As String) As Integer
        Dim ret As Integer
        Dim DMSParts() As String


        Dim i As Integer
        Dim ct As Long
        Dim token As String
        Dim ss As DMSStruct
        ss.Degrees = 0
        ss.Minutes = 0
        ss.Seconds = 0
        d = 0
        ss.Sign = WICPOSSIGN
        ret = 0
        ct = 0
        token = ""
        ' The loop reads DMSParts(0) through DMSParts(ct), so ct is used as the index of the last
        ' part: 0 means degrees only and 2 means all three. Counts outside 0..2 are rejected.
        ct = RALRIVELUtilities.Tokenizer(s, DMSParts, ":;,", False)  '    CALL TO UTILITY ROUTINE
        If (ct < 0 Or ct > 2) Then
            ret = WICBADTOKENCT
            GoTo Errreturn
        End If
        i = 1
        For i = 1 To ct + 1
            token = LTrim$(RTrim$(DMSParts(i - 1)))
            If (IsNumeric(token)) Then
                Select Case i
                    Case 1
                        ss.Degrees = Val(token)
                        ' The text check catches -0, where Val gives 0 and the numeric test alone
                        ' would lose the sign; from here on the sign is carried only in ss.Sign.
                        If ss.Degrees < 0 Or Left$(token, 1) = "-" Then
                            ss.Degrees = Math.Abs(ss.Degrees)
                            ss.Sign = WICNEGSIGN
                        End If
                    Case 2
                        ' Minutes and seconds are taken as magnitudes, so a minus sign on them is
                        ' ignored.
                        ss.Minutes = Math.Abs(Val(token))
                    Case 3
                        ss.Seconds = Math.Abs(Val(token))
                End Select
            Else
                ret = WICNOTNUMERIC
                GoTo Errreturn
            End If
        Next i
        ' Unlike DMStoD, which carries overflow into the next unit, parsing rejects minutes or
        ' seconds above the limit.
        If ss.Minutes > WICMAXMINS Or ss.Seconds > WICMAXSECS Then
            ret = WICBADMINSEC
            GoTo Errreturn
        End If
        d = DMStoD(ss)
        ret = WICNOERROR
Errreturn:
        Return ret

    End Function

End Module

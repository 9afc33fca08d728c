''' <summary>
''' Holds fixed lookup tables of reference ellipsoids and geodetic datums, which the constructor
''' fills once and the indexed read-only properties then read. Ellipsoids sit at indexes 1 to 22 of
''' four parallel arrays: semi-major axis, semi-minor axis, reciprocal flattening and name. Datums
''' sit at indexes 1 to 103 of a name array and a parallel array holding each datum's ellipsoid
''' index. A caller picks a datum, reads dNumber for it, and passes that number to eMajor, eMinor,
''' eflat or ename. Index 0 of every array is never filled, and an index above the constants raises
''' an IndexOutOfRangeException.
''' </summary>
Public Class Geodesy

    ''' <summary>
    ''' Highest ellipsoid index. VB array sizes are upper bounds, so the arrays below get slots 0 to
    ''' 22, and slot 0 is left empty so ellipsoids are numbered from 1.
    ''' </summary>
    Const EllipseChoices As Integer = 22
    ''' <summary>
    ''' Highest datum index. Datum arrays get slots 0 to 103, with slot 0 unused.
    ''' </summary>
    Const DatumChoices As Integer = 103

    ''' <summary>
    ''' The four ellipse arrays are parallel, so one index refers to the same ellipsoid in each.
    ''' This one holds the semi-major axis in metres.
    ''' </summary>
    Private ellipseMajor(EllipseChoices) As Double
    ''' <summary>
    ''' Semi-minor (polar) axis in metres. With the major axis it fixes the shape of the ellipsoid.
    ''' </summary>
    Private ellipseMinor(EllipseChoices) As Double
    Private ellipseName(EllipseChoices) As String
    ''' <summary>
    ''' Reciprocal flattening a/(a-b), stored rather than computed. For slot 22:
    ''' 6378137/(6378137-6356752.314) = 6378137/21384.686 ≈ 298.2572, which agrees with the stored
    ''' value to the rounding of b.
    ''' </summary>
    Private rflat(EllipseChoices) As Double
    Private datumName(DatumChoices) As String
    ''' <summary>
    ''' Each entry is an index into the ellipse arrays, not into the datum arrays. It is the only
    ''' link between the two tables.
    ''' </summary>
    Private datumNumber(DatumChoices) As Integer
    ''' <summary>
    ''' Default property, so indexing an instance directly, as g(i), returns the semi-major axis.
    ''' The untyped index is converted at run time, so a non-numeric argument fails only when
    ''' called. Index 0 returns 0.0.
    ''' </summary>
    Default Public ReadOnly Property eMajor(ByVal index) As Double
        Get
            Return ellipseMajor(index)
        End Get
    End Property
    Public ReadOnly Property eMinor(ByVal index) As Double
        Get
            Return ellipseMinor(index)
        End Get
    End Property
    ''' <summary>
    ''' Returns the reciprocal of the flattening. For Airy at index 1 the flattening is
    ''' 1/299.3249646.
    ''' </summary>
    Public ReadOnly Property eflat(ByVal index) As Double
        Get
            Return rflat(index)
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing for index 0, since that slot is never assigned.
    ''' </summary>
    Public ReadOnly Property ename(ByVal index) As String
        Get
            Return ellipseName(index)
        End Get
    End Property
    ''' <summary>
    ''' Highest valid ellipsoid index. Because slot 0 is unused it also equals the count, so loops
    ''' should run 1 To Choices.
    ''' </summary>
    Public ReadOnly Property Choices() As Integer
        Get
            Return EllipseChoices
        End Get
    End Property
    ''' <summary>
    ''' Highest valid datum index. It equals the datum count for the same reason.
    ''' </summary>
    Public ReadOnly Property DChoices() As Integer
        Get
            Return DatumChoices
        End Get
    End Property
    Public ReadOnly Property dName(ByVal index) As String
        Get
            Return datumName(index)
        End Get
    End Property
    ''' <summary>
    ''' Returns an ellipsoid index to pass to the ellipse properties. For example, dNumber(66) is
    ''' 13, so NAD83 resolves to ename(13), "Geodetic Reference 1980", with eMajor(13) = 6378137.0.
    ''' dNumber(0) is 0 and leads only to the empty ellipse slot.
    ''' </summary>
    Public ReadOnly Property dNumber(ByVal index) As Integer
        Get
            Return datumNumber(index)
        End Get
    End Property

    ''' <summary>
    ''' Every value is placed by a literal index. The four ellipse blocks must therefore agree entry
    ''' by entry, and each datumNumber must name an ellipse slot that is filled.
    ''' </summary>
    Public Sub New()
        'Primitive Ellipsoids
        ellipseMajor(1) = 6377563.396
        ellipseMajor(2) = 6377340.189
        ' Slots 3 and 18 have identical axes and differ only in name. A lookup by axis values
        ' alone cannot tell them apart.
        ellipseMajor(3) = 6378160.0
        ellipseMajor(4) = 6377397.155
        ellipseMajor(5) = 6378206.4
        ellipseMajor(6) = 6378249.145
        ellipseMajor(7) = 6377276.345
        ellipseMajor(8) = 6377304.063
        ellipseMajor(9) = 6378166.0
        ellipseMajor(10) = 6378155.0
        ellipseMajor(11) = 6378150.0
        ellipseMajor(12) = 6378160.0
        ellipseMajor(13) = 6378137.0
        ellipseMajor(14) = 6378200
        ellipseMajor(15) = 6378270
        ellipseMajor(16) = 6378388
        ellipseMajor(17) = 6378245
        ellipseMajor(18) = 6378160.0
        ellipseMajor(19) = 6378165.0
        ellipseMajor(20) = 6378145.0
        ellipseMajor(21) = 6378135.0
        ' The top slot is addressed through EllipseChoices. If that constant were raised, WGS-84
        ' would move to the new top slot and slot 22 would be left empty.
        ellipseMajor(EllipseChoices) = 6378137.0


        ellipseMinor(1) = 6356256.909
        ellipseMinor(2) = 6356034.448
        ellipseMinor(3) = 6356774.719
        ellipseMinor(4) = 6356078.963
        ellipseMinor(5) = 6356583.8
        ellipseMinor(6) = 6356514.87
        ellipseMinor(7) = 6356075.413
        ellipseMinor(8) = 6356103.039
        ellipseMinor(9) = 6356784.284
        ellipseMinor(10) = 6356773.32
        ellipseMinor(11) = 6356768.337
        ellipseMinor(12) = 6356774.516
        ellipseMinor(13) = 6356752.314
        ellipseMinor(14) = 6356818.17
        ellipseMinor(15) = 6356794.343
        ellipseMinor(16) = 6356911.946
        ellipseMinor(17) = 6356863.019
        ellipseMinor(18) = 6356774.719
        ellipseMinor(19) = 6356783.287
        ellipseMinor(20) = 6356759.769
        ellipseMinor(21) = 6356750.52
        ellipseMinor(EllipseChoices) = 6356752.314

        ' Slots 13 and 22 share both axes here yet differ in the last digits of the reciprocal
        ' flattening. Code that compares ellipsoids should not assume equal axes mean equal eflat.
        rflat(1) = 299.3249646
        rflat(2) = 299.3249646
        rflat(3) = 298.25
        rflat(4) = 299.1528128
        rflat(5) = 294.9786982
        rflat(6) = 293.465
        rflat(7) = 300.8017
        rflat(8) = 300.8017
        rflat(9) = 298.3
        rflat(10) = 298.3
        rflat(11) = 298.3
        rflat(12) = 298.247167427
        rflat(13) = 298.257222101
        rflat(14) = 298.3
        rflat(15) = 297.0
        rflat(16) = 297.0
        rflat(17) = 298.3
        rflat(18) = 298.25
        rflat(19) = 298.3
        rflat(20) = 298.25
        rflat(21) = 298.26
        rflat(EllipseChoices) = 298.257223563

        ' These strings are returned unchanged by ename, including their spelling.
        ellipseName(1) = "Airy"
        ellipseName(2) = "Airy Modified"
        ellipseName(3) = "Australian National"
        ellipseName(4) = "Bessel 1841"
        ellipseName(5) = "Clark 1866 - NAD27"
        ellipseName(6) = "Clarke 1880"
        ellipseName(7) = "Everest"
        ellipseName(8) = "Everest Modified"
        ellipseName(9) = "Fischer 1960"
        ellipseName(10) = "Fischer 1960 Modified"
        ellipseName(11) = "Fischer 1968"
        ellipseName(12) = "Geodetic Reference 1967"
        ellipseName(13) = "Geodetic Reference 1980"
        ellipseName(14) = "Helmert"
        ellipseName(15) = "Hough"
        ellipseName(16) = "International"
        ellipseName(17) = "Krassovsky"
        ellipseName(18) = "South American 1969"
        ellipseName(19) = "WGS-60"
        ellipseName(20) = "WGS-66"
        ellipseName(21) = "WGS-72"
        ellipseName(EllipseChoices) = "WGS-84"

        'Datums
        datumName(1) = "Adindan"
        datumName(2) = "Afgooye"
        datumName(3) = "Ain El Abd 1970"
        datumName(4) = "Anna 1 Astro"
        datumName(5) = "ARC 1950"
        datumName(6) = "ARC 1960"
        datumName(7) = "Ascension Island 1958"
        datumName(8) = "Astro B4 Sorol Atoll"
        datumName(9) = "Astro Beacon E"
        datumName(10) = "Astro Dos 71/4"
        datumName(11) = "Astronomic Station 1952"
        datumName(12) = "Australian Geodetic 1966"
        datumName(13) = "Australian Geodetic 1984"
        datumName(14) = "Bellevue IGN"
        datumName(15) = "Bermuda 1957"
        datumName(16) = "Bogota Observatory"
        datumName(17) = "Campo Inchauspe"
        datumName(18) = "Canto Astro 1966"
        datumName(19) = "Cape South Africa"
        datumName(20) = "Cape Canaveral"
        datumName(21) = "Carthage"
        ' EllipseChoices is used as a datum index here only because its value is 22. Changing that
        ' constant would move this datum off slot 22 and leave that datum slot empty.
        datumName(EllipseChoices) = "Chatham 1971"
        datumName(23) = "Chua Astro"
        datumName(24) = "Corrego Alegre"
        datumName(25) = "Djakarta"
        datumName(26) = "Dos 1968"
        datumName(27) = "Easter Island 1967"
        datumName(28) = "European 1950"
        datumName(29) = "European 1979"
        datumName(30) = "*Finland Hayford"
        datumName(31) = "Gandajika Base"
        datumName(32) = "Geodetic Datum 1949"
        datumName(33) = "Guam 1963"
        datumName(34) = "Gux 1 Astro"
        datumName(35) = "Hjorsey 1955"
        datumName(36) = "Hong Kong 1963"
        datumName(37) = "Indian"
        datumName(38) = "*Indian Thailand"
        datumName(39) = "Ireland 1965"
        datumName(40) = "ISTS 073 Astro 1969"
        datumName(41) = "Johnson Island 1961"
        datumName(42) = "Kandawala"
        datumName(43) = "Kergulen Island"
        datumName(44) = "Kertau 1948"
        datumName(45) = "L. C. 5 Astro"
        datumName(46) = "Liberia 1964"
        datumName(47) = "*Luzon Mindanao"
        datumName(48) = "Luzon Phillipines"
        datumName(49) = "Mahe 1971"
        datumName(50) = "Marco Astro"
        datumName(51) = "Massawa"
        datumName(52) = "Merchich"
        datumName(53) = "Midway Astro 1961"
        datumName(54) = "Minna"
        datumName(55) = "NAD27 Alaska"
        datumName(56) = "NAD27 Bahamas"
        datumName(57) = "NAD27 Canada"
        datumName(58) = "NAD27 Canal Zone"
        datumName(59) = "NAD27 Caribbean"
        datumName(60) = "NAD27 Central America"
        datumName(61) = "NAD27 Conus"
        datumName(62) = "NAD27 Cuba"
        datumName(63) = "NAD27 Greenland"
        datumName(64) = "NAD27 Mexico"
        datumName(65) = "NAD27 San Salvador"
        datumName(66) = "NAD83"
        datumName(67) = "*Nahrwn Masirah Island"
        datumName(68) = "*Nahrwn Saudi Arabia"
        datumName(69) = "*Nahrwn United Arab Emirates"
        datumName(70) = "*Naparima BWI"
        datumName(71) = "Observatorio 1966"
        datumName(72) = "Old Egyptian"
        datumName(73) = "Old Hawaiian"
        datumName(74) = "Oman"
        datumName(75) = "Ord Survey G. Britian 1936"
        datumName(76) = "Pico De Las Nieves"
        datumName(77) = "Pitcairn Astro 1967"
        datumName(78) = "Prov. So. America 1956"
        datumName(79) = "Prov. So. Chilean 1963"
        datumName(80) = "Puerto Rico"
        datumName(81) = "Qatar National"
        datumName(82) = "Qornoq"
        datumName(83) = "Reunion"
        datumName(84) = "Rome 1940"
        datumName(85) = "*RT 90 Sweden"
        datumName(86) = "Santo (DOS)"
        datumName(87) = "Sao Braz"
        datumName(88) = "Sapper Hill 1943"
        datumName(89) = "Schwarzeck"
        datumName(90) = "South American 1969"
        datumName(91) = "South Asia"
        datumName(92) = "Southeast Base - Maderia"
        datumName(93) = "Southwest Base - Azores"
        datumName(94) = "Timbalai 1948"
        datumName(95) = "Tokyo"
        datumName(96) = "Tristan Astro 1968"
        datumName(97) = "Viti Levu 1916"
        datumName(98) = "Wake-Eniwetok 1960"
        datumName(99) = "WGS 1960"
        datumName(100) = "WGS 1966"
        datumName(101) = "WGS 1972"
        datumName(102) = "WGS 1984"
        ' The last datum is placed through DatumChoices, so it stays at the top index that
        ' DChoices reports.
        datumName(DatumChoices) = "Zanderij"


        'Datum Associations
        datumNumber(1) = 6
        datumNumber(2) = 17
        datumNumber(3) = 16
        datumNumber(4) = 3
        datumNumber(5) = 6
        datumNumber(6) = 6
        datumNumber(7) = 16
        datumNumber(8) = 16
        datumNumber(9) = 16
        datumNumber(10) = 16
        datumNumber(11) = 16
        datumNumber(12) = 3
        datumNumber(13) = 3
        datumNumber(14) = 16
        datumNumber(15) = 5
        datumNumber(16) = 16
        datumNumber(17) = 16
        datumNumber(18) = 16
        datumNumber(19) = 6
        datumNumber(20) = 5
        datumNumber(21) = 6
        ' As with the name above, this is datum slot 22 only while EllipseChoices equals 22. Its
        ' value 16 selects "International".
        datumNumber(EllipseChoices) = 16
        datumNumber(23) = 16
        datumNumber(24) = 16
        datumNumber(25) = 4
        datumNumber(26) = 16
        datumNumber(27) = 16
        datumNumber(28) = 16
        datumNumber(29) = 16
        datumNumber(30) = 16
        datumNumber(31) = 16
        datumNumber(32) = 16
        datumNumber(33) = 5
        datumNumber(34) = 16
        datumNumber(35) = 16
        datumNumber(36) = 16
        datumNumber(37) = 7
        datumNumber(38) = 16
        datumNumber(39) = 2
        datumNumber(40) = 16
        datumNumber(41) = 16
        datumNumber(42) = 7
        datumNumber(43) = 16
        datumNumber(44) = 8
        datumNumber(45) = 5
        datumNumber(46) = 6
        datumNumber(47) = 5
        datumNumber(48) = 5
        datumNumber(49) = 6
        datumNumber(50) = 16
        datumNumber(51) = 4
        datumNumber(52) = 6
        datumNumber(53) = 16
        datumNumber(54) = 6
        datumNumber(55) = 5
        datumNumber(56) = 5
        datumNumber(57) = 5
        datumNumber(58) = 5
        datumNumber(59) = 5
        datumNumber(60) = 5
        datumNumber(61) = 5
        datumNumber(62) = 5
        datumNumber(63) = 5
        datumNumber(64) = 5
        datumNumber(65) = 5
        ' NAD83 maps to Geodetic Reference 1980, while the NAD27 datums just above map to ellipse
        ' 5, "Clark 1866 - NAD27".
        datumNumber(66) = 13
        datumNumber(67) = 6
        datumNumber(68) = 6
        datumNumber(69) = 6
        datumNumber(70) = 6
        datumNumber(71) = 16
        datumNumber(72) = 14
        datumNumber(73) = 5
        datumNumber(74) = 6
        datumNumber(75) = 1
        datumNumber(76) = 16
        datumNumber(77) = 16
        datumNumber(78) = 16
        datumNumber(79) = 16
        datumNumber(80) = 5
        datumNumber(81) = 16
        datumNumber(82) = 16
        datumNumber(83) = 16
        datumNumber(84) = 16
        datumNumber(85) = 16
        datumNumber(86) = 16
        datumNumber(87) = 16
        datumNumber(88) = 16
        datumNumber(89) = 4
        ' The South American 1969 datum maps to the ellipse of the same name at 18. Datums 99 to
        ' 102 map the four WGS datums to ellipses 19 to 22 in order.
        datumNumber(90) = 18
        datumNumber(91) = 10
        datumNumber(92) = 16
        datumNumber(93) = 16
        datumNumber(94) = 7
        datumNumber(95) = 4
        datumNumber(96) = 16
        datumNumber(97) = 6
        datumNumber(98) = 15
        datumNumber(99) = 19
        datumNumber(100) = 20
        datumNumber(101) = 21
        datumNumber(102) = 22
        ' The last datum maps to 16, "International", the ellipse most datums in this table use.
        datumNumber(DatumChoices) = 16
    End Sub

End Class

' Converts degrees to radians and gives the great-circle distance in metres between two
' latitude/longitude points, using the haversine formula on a sphere of radius 6,371,000 m.
Imports System
Imports System.Math
Imports System.Security
Imports System.RuntimeTypeHandle
Imports Microsoft.VisualBasic

Partial Module MyUtils

    Public Function DegreesToRadians(ByVal degrees As Double) As Double
        DegreesToRadians = (2 * Math.PI * degrees) / 360
    End Function

    Public Function LatLonDistance(ByVal Lat1 As Double, ByVal Lon1 As Double, _
                                  ByVal Lat2 As Double, ByVal Lon2 As Double) As Double
        Dim R As Double = 6371000 ' meters
        Dim dLat As Double = DegreesToRadians(Lat1 - Lat2)
        Dim dLon As Double = DegreesToRadians(Lon1 - Lon2)

        Dim a As Double = Math.Sin(dLat / 2) * Math.Sin(dLat / 2) + _
            Math.Cos(DegreesToRadians(Lat1)) * Math.Cos(DegreesToRadians(Lat2)) * _
            Math.Sin(dLon / 2) * Math.Sin(dLon / 2)

        ' Atan2 of sqrt(a) and sqrt(1-a) yields half the central angle. For example, points one
        ' degree of latitude apart on one meridian come out near 111,195 m.
        Return R * 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))
    End Function

End Module

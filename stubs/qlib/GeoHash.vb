' Part of the stand-in for the maker's library (namespace qGPS): the geohash decoder that the app
' messages need.
Imports System.Globalization

Namespace qGPS
    Public Class GeoHash
        Private Const Base32 As String = "0123456789bcdefghjkmnpqrstuvwxyz"

        ''' <summary>
        ''' Decodes a geohash to the centre of its cell: latitude at 0, longitude at 1.
        ''' </summary>
        Public Shared Function DecodeGeoHash(ByVal strGeoHash As String) As String()
            Dim latMin As Double = -90, latMax As Double = 90
            Dim lonMin As Double = -180, lonMax As Double = 180
            Dim isLon As Boolean = True
            For Each c As Char In strGeoHash.ToLowerInvariant()
                Dim value As Integer = Base32.IndexOf(c)
                If value < 0 Then Throw New ArgumentException("Invalid geohash character: " & c)
                For bit As Integer = 4 To 0 Step -1
                    Dim isSet As Boolean = ((value >> bit) And 1) = 1
                    If isLon Then
                        Dim mid As Double = (lonMin + lonMax) / 2
                        If isSet Then lonMin = mid Else lonMax = mid
                    Else
                        Dim mid As Double = (latMin + latMax) / 2
                        If isSet Then latMin = mid Else latMax = mid
                    End If
                    isLon = Not isLon
                Next
            Next
            Return New String() {((latMin + latMax) / 2).ToString(CultureInfo.InvariantCulture),
                                 ((lonMin + lonMax) / 2).ToString(CultureInfo.InvariantCulture)}
        End Function
    End Class
End Namespace

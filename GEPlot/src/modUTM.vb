''' <summary>
''' Conversion of UTM coordinates to latitude and longitude (inverse transverse Mercator).
''' </summary>
Module modUTM

    ''' <summary>
    ''' Converts a UTM northing and easting in metres, in the zone given as number and letter (for
    ''' example "32 T"), to latitude and longitude in degrees. A letter below N is in the southern
    ''' hemisphere, whose false northing is 10,000,000 m. ReferenceEllipsoid 22 is WGS-84.
    ''' </summary>
    Public Sub UTMtoLL(ByVal ReferenceEllipsoid As Integer, ByVal UTMNorthing As Double, ByVal UTMEasting As Double, _
                       ByVal UTMZone As String, ByRef Lat As Double, ByRef Lon As Double)

        Dim a As Double
        Dim eccSquared As Double

        Select Case ReferenceEllipsoid
            Case 22 ' WGS-84
                a = 6378137
                eccSquared = 0.00669438
            Case Else
                Throw New ArgumentOutOfRangeException("ReferenceEllipsoid")
        End Select

        Const k0 As Double = 0.9996
        Dim eccPrimeSquared As Double = eccSquared / (1 - eccSquared)
        Dim e1 As Double = (1 - Math.Sqrt(1 - eccSquared)) / (1 + Math.Sqrt(1 - eccSquared))

        Dim sZone As String = Trim(UTMZone)
        Dim iZoneNumber As Integer = CInt(Val(sZone))
        Dim cZoneLetter As Char = CChar(sZone.Substring(sZone.Length - 1).ToUpper)

        ' Remove the false easting, and the false northing south of the equator
        Dim x As Double = UTMEasting - 500000.0
        Dim y As Double = UTMNorthing
        If cZoneLetter < "N"c Then y = y - 10000000.0

        ' Central meridian of the zone
        Dim dLongOrigin As Double = (iZoneNumber - 1) * 6 - 180 + 3

        Dim M As Double = y / k0
        Dim mu As Double = M / (a * (1 - eccSquared / 4 - 3 * eccSquared ^ 2 / 64 - 5 * eccSquared ^ 3 / 256))

        ' Footpoint latitude
        Dim phi1 As Double = mu + (3 * e1 / 2 - 27 * e1 ^ 3 / 32) * Math.Sin(2 * mu) _
                                + (21 * e1 ^ 2 / 16 - 55 * e1 ^ 4 / 32) * Math.Sin(4 * mu) _
                                + (151 * e1 ^ 3 / 96) * Math.Sin(6 * mu)

        Dim dSin As Double = Math.Sin(phi1)
        Dim dCos As Double = Math.Cos(phi1)
        Dim dTan As Double = Math.Tan(phi1)
        Dim N1 As Double = a / Math.Sqrt(1 - eccSquared * dSin * dSin)
        Dim T1 As Double = dTan * dTan
        Dim C1 As Double = eccPrimeSquared * dCos * dCos
        Dim R1 As Double = a * (1 - eccSquared) / Math.Pow(1 - eccSquared * dSin * dSin, 1.5)
        Dim D As Double = x / (N1 * k0)

        Lat = phi1 - (N1 * dTan / R1) * (D * D / 2 _
              - (5 + 3 * T1 + 10 * C1 - 4 * C1 * C1 - 9 * eccPrimeSquared) * D ^ 4 / 24 _
              + (61 + 90 * T1 + 298 * C1 + 45 * T1 * T1 - 252 * eccPrimeSquared - 3 * C1 * C1) * D ^ 6 / 720)
        Lat = Lat * 180 / Math.PI

        Lon = (D - (1 + 2 * T1 + C1) * D ^ 3 / 6 _
              + (5 - 2 * C1 + 28 * T1 - 3 * C1 * C1 + 8 * eccPrimeSquared + 24 * T1 * T1) * D ^ 5 / 120) / dCos
        Lon = dLongOrigin + Lon * 180 / Math.PI

    End Sub

End Module

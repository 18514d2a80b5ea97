Option Explicit On

Imports System.Math
Imports Cartography.Functions
Imports Cartography.XsdDatums
Imports Cartography.XsdMap

Namespace Cartography
Public Module Coordinates

#Region " Geodetic Coodinates "

    <Serializable()> _
    Public Class GeoCoordRad
        ' -180 <= Longitude <= 180, radians
        Public Longitude As Double
        ' -90 <= Latitude <= 90, radians
        Public Latitude As Double
        ' ellipsoidal height, meters
        Public Height As Double

        ''' <summary>
        ''' Arguments run longitude, latitude, height, all angles in radians. Swapping the first two
        ''' goes unnoticed by the compiler.
        ''' </summary>
        Sub New(ByVal lLongitude As Double, ByVal lLatitude As Double, ByVal lHeight As Double)
            Longitude = lLongitude
            Latitude = lLatitude
            Height = lHeight
        End Sub

        ' this function converts the basic geodetic coordinates to Earth-Centered Earth-Fixed coordinates using
        ' published transformation formulas.
        ' this algorithm is defined in US NIMA publication "Department of Defence World Geodetic System 1984", TR8350.2,
        ' Third Edition -- Amendment 1, 3 January 2000. The specific formulas are on page 4-4, Section 4.4.1, Eqns. (4-14),(4-15),
        ' and (4-16). Page 4-3 contains a caution note too.
        '
        ' returns geocentric ECEF coordinates and adhere's to
        ' the right-handed XYZ system with origin at the center of the earth:
        '   <ul>
        '       <li>+X goes out the Prime Meridian (0 or 180 degrees of Latitude) near
        '       Ghana on the equator</li>
        '       <li>+Y goes out 90 degrees of Longitude, near Sumatra (remember that
        '       this is also right-handed)</li>
        '       <li>+Z goes out the North Pole (90 degrees of Latitude)
        '   </ul>
        '
        Public Function ToGeoCoordECEF(ByVal Datum As XsdDatums.datumType) As GeoCoordECEF
            ' eSquared: Square of Ellipsoid's First Eccentricity
            Dim eSquared As Double = Pow(Datum.eccentricity, 2)
            ' N: Radius curvature: prime vertical, meters
            Dim N As Double = Datum.rMajor / Sqrt(1 - eSquared * Pow(Sin(Latitude), 2))

            ' local results
            Dim X As Double = (N + Height) * Cos(Latitude) * Cos(Longitude)
            Dim Y As Double = (N + Height) * Cos(Latitude) * Sin(Longitude)
            ' N * rMinor² / rMajor² equals N * (1 - e²) only when the datum's eccentricity, rMajor
            ' and rMinor describe the same ellipsoid. Otherwise Z disagrees with X and Y.
            Dim Z As Double = ((N * Pow(Datum.rMinor, 2) / Pow(Datum.rMajor, 2)) + Height) * Sin(Latitude)
            Return New GeoCoordECEF(X, Y, Z)
        End Function

        ' this function converts the basic geodetic coordinates to Universal Transverse Mercator Projection plane coordinates 
        ' using US DMA TM 8358.2 -- The Universal Grids and the Transverse Mercator Projection (1989).
        ' Returns Universal Transverse Mercator Coordinates
        Public Function ToGeoCoordUTM(ByVal Datum As XsdDatums.datumType) As GeoCoordUTM
            Dim UTMZoneDeg = 6
            Const UTMOrigin As Integer = 180
            ' Truncate rounds toward zero, so ZoneAbs counts whole 6-degree bands from the prime
            ' meridian on either side. For example, 10° E gives 1 and 75.5° W gives 12.
            Dim ZoneAbs = Abs(CInt(Functions.Truncate(RadToDeg(Longitude) / UTMZoneDeg)))
            ' East of Greenwich the zone is 30 + ZoneAbs + 1, and west of it the zone is 30 -
            ' ZoneAbs. For example, 10° E gives zone 32 and 75.5° W gives zone 18. A longitude of
            ' exactly 0 is not > 0, so it takes the west branch and gives zone 30.
            Dim UTMZone As Integer = IIf(Longitude > 0, Int(UTMOrigin / UTMZoneDeg) + ZoneAbs + 1, Int(UTMOrigin / UTMZoneDeg) - ZoneAbs)
            ' The equator, latitude 0, counts as northern.
            Dim UTMZoneNS As Char = IIf(Latitude >= 0, "N", "S")

            Dim UTMProjection As New projType
            With UTMProjection
                .name = "Transverse Mercator"
                .falseEasting = 500000
                ' Southern points get a 10,000,000 m false northing so their northings stay
                ' positive. The inverse picks the same offset from ZoneNS.
                .falseNorthing = CInt(IIf(Latitude >= 0, 0, 10000000))
                .scaleX = 0.9996
                .scaleY = 0.9996
                .centerLat = 0
                ' This is the zone's central meridian in degrees: (zone - 31) * 6 + 3. Zone 32
                ' gives 9 and zone 18 gives -75. ToGeoCoordUTM on GeoCoordUTM repeats this
                ' formula, so the two must stay identical or round trips drift.
                .centerLon = (UTMZone - Int(UTMOrigin / UTMZoneDeg) - 1) * UTMZoneDeg + Int(UTMZoneDeg / 2)
            End With
            ' The name set above must match the "Transverse Mercator" case in ProjectionForward
            ' exactly, or the call throws.
            Dim UTM = ProjectionForward(Datum, UTMProjection)
            ' Z from the projection is carried through untouched so the inverse can hand it back.
            Return New GeoCoordUTM(UTMZone, UTMZoneNS, UTM.X, UTM.Y, UTM.Z)
        End Function

        ' this function projects the latitude and longitude according to the chosen map projection
        ' and datum for example "cartRef.X, cartRef.Y = Coordinates.Projection(Latitude, Longitude, datum, XsdMap.projections(seldMapProjection))" 
        Public Function ProjectionForward(ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As CartMeters
            ' conditional to select which of the projection routines
            ' will be called in the selection of which map projection
            Select Case Projection.name
                Case "Albers Conical Equal Area"
                    Return PjAlbersConicalEqualArea.AlbersConicalEqualAreaFor(Me, Datum, Projection)

                Case "Bonne"
                    Return PjBonne.BonneFor(Me, Datum, Projection)

                Case "Lambert Conformal Conic"
                    Return PjLambertConformalConic.LambertConformalConicFor(Me, Datum, Projection)

                Case "Lambert Conformal Conic 2SP"
                    Return PjLambertConformalConic2SP.LambertConformalConic2SPFor(Me, Datum, Projection)

                Case "Longitude/Latitude"
                    Return PjLongitudeLatitude.LongitudeLatitudeFor(Me, Datum, Projection)

                Case "Mercator"
                    ' The Boolean selects the two-standard-parallel variant of the same routine.
                    Return PjMercator.MercatorFor(Me, Datum, Projection, False)

                Case "Mercator 2SP"
                    Return PjMercator.MercatorFor(Me, Datum, Projection, True)

                Case "Oblique Mercator"
                    ' The Boolean selects the Hotine form of the oblique Mercator.
                    Return PjObliqueMercator.ObliqueMercatorFor(Me, Datum, Projection, False)

                Case "Hotine Oblique Mercator"
                    Return PjObliqueMercator.ObliqueMercatorFor(Me, Datum, Projection, True)

                Case "Orthographic"
                    Return PjOrthographic.OrthographicFor(Me, Datum, Projection)

                Case "Transverse Mercator"
                    Return PjTransverseMercator.TransverseMercatorFor(Me, Datum, Projection)

                Case "Cassini"
                    Return PjCassiniSoldner.CassiniSoldnerFor(Me, Datum, Projection)

                ' Any name not listed above, including a misspelling, ends in this exception
                ' rather than a default projection.
                Case Else
                    Throw New Exception(My.Resources.Messages.InvProjName)
            End Select
        End Function

    End Class
#End Region

#Region " Geocentric Corrdinates"

    <Serializable()> _
    Public Class GeoCoordECEF
        ' X-axis in meters
        Public X As Double
        ' Y-axis in meters
        Public Y As Double
        ' Z-axis in meters, perpendicular to X and Y
        Public Z As Double

        Sub New(ByVal lX As Double, ByVal lY As Double, ByVal lZ As Double)
            X = lX
            Y = lY
            Z = lZ
        End Sub

        ' this function converts the geocentric coordinates to Geodetic coordinates using
        ' published transformation formulas.
        ' this algorithm is defined in US NIMA publication "Department of Defence World Geodetic System 1984", TR8350.2,
        ' Third Edition -- Amendment 1, 3 January 2000. The specific formulas are on page 4-6, Section 4.4.4, Eqns. (4-22),
        ' (4-24), (4-25), and (4-26). On page 4-5 contains a Note.
        ' This formulas employ a closed form solution that is valid for all points except at the earth's poles. A numerical
        ' iterative solution is required at the pole
        '
        ' returns geodetic coordinates with Latitude, Longitude and Height above the ellipsoid
        ' latitude of -90 to 90 degrees in radians
        ' longitude of -180 to 180 degrees in radians
        ' height in meters
        Public Function ToGeoCoordRad(ByVal Datum As XsdDatums.datumType) As GeoCoordRad
            ' eSquared: Square of Ellipsoid's First Eccentricity
            Dim eSquared As Double = Pow(Datum.eccentricity, 2)
            ' ePrimeSquared: Square of Ellipsoid's Second Eccentricity
            Dim ePrimeSquared As Double = Pow(Datum.eccentricitySec, 2)
            ' p: distance from Z-axis
            Dim p As Double = Sqrt(Pow(X, 2) + Pow(Y, 2))
            'q: intermediate
            Dim q As Double = Atan((Z * Datum.rMajor) / (p * Datum.rMinor))

            ' local results
            Dim Lambda As Double ' Longitude in radians
            Dim CPhi As Double   ' Latitude in radians
            Dim h As Double      ' Height above ellipsoid in meters
            Dim N As Double      ' Radius curvature: prime vertical, meters

            ' When p is 0, on the Z axis, q and this quotient divide by zero, and the height on
            ' the next lines loses meaning as Cos(CPhi) nears 0.
            CPhi = Atan((Z + ePrimeSquared * Datum.rMinor * Pow(Sin(q), 3)) / (p - eSquared * Datum.rMajor * Pow(Cos(q), 3)))
            ' Atan2 returns longitude in -PI..PI, with the quadrant taken from the signs of Y and
            ' X.
            Lambda = Atan2(Y, X)
            N = Datum.rMajor / Sqrt(1 - eSquared * Pow(Sin(CPhi), 2))
            h = (p / Cos(CPhi)) - N

            ' This passes values in the constructor's order: longitude first, then latitude.
            Return New GeoCoordRad(Lambda, CPhi, h)
        End Function

        'Converts this earth-centered earth-fixed coordinate to an earth-centered earth-fixed coordinate
        'in another datum using Datum transformation.  Page 4-10,11,12
        Public Function ConvDatum(ByVal FromDatum As XsdDatums.datumType, ByVal ToDatum As XsdDatums.datumType) As GeoCoordECEF
            'convert first to wgs84
            'convert reference to specified datum
            Dim msc As Double
            Dim xRot As Double ' in radians
            Dim yRot As Double ' in radians
            Dim zRot As Double ' in radians

            'first convert to wgs84
            msc = 1 + FromDatum.scaling / 1000000
            ' Datum rotations are stored in arc-seconds. Dividing by 180 * 3600 and multiplying by
            ' PI gives radians, so 1" is about 4.848e-6 rad.
            xRot = FromDatum.rotationX * PI / 180 / 3600
            yRot = FromDatum.rotationY * PI / 180 / 3600
            zRot = FromDatum.rotationZ * PI / 180 / 3600
            ' This is the small-angle form of the seven-parameter shift, so it holds only for
            ' rotations of a few arc-seconds. All three lines read the original X, Y and Z, so
            ' their order does not matter.
            Dim X0 As Double = msc * (X + Z * yRot - Y * zRot) + FromDatum.centerX
            Dim Y0 As Double = msc * (Y + X * zRot - Z * xRot) + FromDatum.centerY
            Dim Z0 As Double = msc * (Z + Y * xRot - X * yRot) + FromDatum.centerZ

            'convert to other datum
            msc = 1 - ToDatum.scaling / 1000000
            xRot = ToDatum.rotationX * PI / 180 / 3600
            yRot = ToDatum.rotationY * PI / 180 / 3600
            zRot = ToDatum.rotationZ * PI / 180 / 3600
            ' These lines must use X0, Y0 and Z0, the intermediate reference-frame values, not the
            ' original coordinates.
            Dim X1 As Double = msc * (X0 - Z0 * yRot + Y0 * zRot) - ToDatum.centerX
            Dim Y1 As Double = msc * (Y0 - X0 * zRot + Z0 * xRot) - ToDatum.centerY
            Dim Z1 As Double = msc * (Z0 - Y0 * xRot + X0 * yRot) - ToDatum.centerZ

            Return New GeoCoordECEF(X1, Y1, Z1)
        End Function

    End Class

#End Region

#Region " Universal Transverse Mercator "

    <Serializable()> _
    Public Class GeoCoordUTM
        ' UTM Zone (1 thru 60)
        Public Zone As Integer
        ' Zone North/South (N or S)
        Public ZoneNS As Char
        ' Easting (Unit Meters)
        Public X As Double
        ' Northing (Unit Meters)
        Public Y As Double
        ' add this so that it works with the projection
        Public Z As Double

        Sub New(ByVal lZone As Integer, ByVal lZoneNS As Char, ByVal lX As Double, ByVal lY As Double, ByVal lZ As Double)
            Zone = lZone
            ZoneNS = lZoneNS
            X = lX
            Y = lY
            Z = lZ
        End Sub

        ' this function converts the Universal Transverse Mercator Projection plane coordinates to the basic geodetic coordinates.
        ' It should be noted that according to Snyder in "Map Projections -- A Working Manual", page 68, equations 8-9 to 8-12,
        ' the standard USGS Map Projection routines for the Transverse Mercator Projection for forward and inverse processing are 
        ' valid up to +/- 15 degrees Longitude from the central meridian. Additional accuracy should employ an additional term at 
        ' the expense of more involved formulas.
        ' 
        ' Called By: Any module that needs to convert coordinates between geodetic coordinates
        '                and universal transverse mercator projections.

        Public Function ToGeoCoordRad(ByVal Datum As XsdDatums.datumType) As GeoCoordRad
            Dim UTMZoneDeg = 6
            '' Create an UTM map projection
            Dim UTMProjection As New projType
            With UTMProjection
                .name = "Transverse Mercator"
                .falseEasting = 500000
                ' Only "N" selects the northern origin; any other ZoneNS character is treated as
                ' southern.
                .falseNorthing = CInt(IIf(ZoneNS = "N", 0, 10000000))
                .scaleX = 0.9996
                .scaleY = 0.9996
                .centerLat = 0
                ' This must match the central meridian formula in GeoCoordRad.ToGeoCoordUTM, for
                ' example zone 32 gives 9.
                .centerLon = (Zone - Int(180 / UTMZoneDeg) - 1) * UTMZoneDeg + Int(UTMZoneDeg / 2)
            End With

            ' The UTM values are copied into a CartMeters because the projection routines only
            ' accept that type.
            Dim utmMeters = New CartMeters(X, Y, Z)
            Return utmMeters.ProjectionInverse(Datum, UTMProjection)
        End Function

    End Class

    <Serializable()> _
    Public Class CartMeters
        ' easting in meters
        Public X As Double
        ' northing in meters
        Public Y As Double
        ' cartesian Z coordinate in meters
        Public Z As Double

        Sub New(ByVal lX As Double, ByVal lY As Double, ByVal lZ As Double)
            X = lX
            Y = lY
            Z = lZ
        End Sub

        ' This routine determines the Basic Geodetic coordinates for these map coordinates
        ' according to the chosen map projection and datum.
        ' it should be noted that according to Snyder in "Map Projections -- A Working Manual", page 68, equations 8-9 to 8-12,
        ' the standard USGS Map Projection routines for the Transverse Mercator Projection for forward and inverse processing are 
        ' valid up to +/- 15 degrees Longitude from the central meridian. Additional accuracy should employ an additional term at 
        ' the expense of more involved formulas.
        Public Function ProjectionInverse(ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As GeoCoordRad
            ' Each name here must match one in ProjectionForward, or a forward projection will
            ' have no way back.
            Select Case Projection.name
                Case "Albers Conical Equal Area"
                    Return PjAlbersConicalEqualArea.AlbersConicalEqualAreaInv(Me, Datum, Projection)

                Case "Bonne"
                    Return PjBonne.BonneInv(Me, Datum, Projection)

                Case "Lambert Conformal Conic"
                    Return PjLambertConformalConic.LambertConformalConicInv(Me, Datum, Projection)

                Case "Lambert Conformal Conic 2SP"
                    Return PjLambertConformalConic2SP.LambertConformalConic2SPInv(Me, Datum, Projection)

                Case "Longitude/Latitude"
                    Return PjLongitudeLatitude.LongitudeLatitudeInv(Me, Datum, Projection)

                Case "Oblique Mercator"
                    Return PjObliqueMercator.ObliqueMercatorInv(Me, Datum, Projection, False)

                Case "Hotine Oblique Mercator"
                    Return PjObliqueMercator.ObliqueMercatorInv(Me, Datum, Projection, True)

                Case "Mercator"
                    Return PjMercator.MercatorInv(Me, Datum, Projection, False)

                Case "Mercator 2SP"
                    Return PjMercator.MercatorInv(Me, Datum, Projection, True)

                Case "Orthographic"
                    Return PjOrthographic.OrthographicInv(Me, Datum, Projection)

                Case "Transverse Mercator"
                    Return PjTransverseMercator.TransverseMercatorInv(Me, Datum, Projection)

                Case "Cassini"
                    Return PjCassiniSoldner.CassiniSoldnerInv(Me, Datum, Projection)

                ' An unknown projection name throws here as well, so callers must handle the
                ' exception both ways.
                Case Else
                    Throw New Exception(My.Resources.Messages.InvProjName)
            End Select
        End Function
    End Class
#End Region

#Region " Others Geocentric Coordinates "
    ''' <summary>
    ''' A separate Sign keeps a value below one degree negative, since an Integer Degree of 0 cannot
    ''' carry a sign.
    ''' </summary>
    <Serializable()> _
    Public Class CoordDMS
        Public Sign As Integer
        Public Degree As Integer
        Public Minutes As Integer
        Public Seconds As Double
        Sub New(ByVal lSign As Integer, ByVal lDegree As Integer, ByVal lMinutes As Integer, ByVal lSeconds As Double)
            Sign = lSign
            Degree = lDegree
            Minutes = lMinutes
            Seconds = lSeconds
        End Sub
    End Class

    ''' <summary>
    ''' Sign is kept apart from Degree for the same reason as in CoordDMS.
    ''' </summary>
    <Serializable()> _
    Public Class CoordDMM
        Public Sign As Integer
        Public Degree As Integer
        Public Minutes As Double
        Sub New(ByVal lSign As Integer, ByVal lDegree As Integer, ByVal lMinutes As Double)
            Sign = lSign
            Degree = lDegree
            Minutes = lMinutes
        End Sub
    End Class
#End Region

End Module
End Namespace

' PjBonne.vb
' Bonne Projection

#Region " Imports "

Imports Cartography.XsdDatums
Imports Cartography.XsdMap
Imports Cartography.Coordinates
Imports Cartography.Functions

#End Region

Namespace Cartography
''' <summary>
''' This module Is designed to provide an interface into the Bonne Projection.
''' </summary>
''' <remarks>
''' This code is adapted from the USGS PROJ 4 library.
''' </remarks>
Public Module PjBonne
    ''' <summary>
    ''' This function captures the forward projection from geodetic to grid
    ''' </summary>
    ''' <param name="GeoPoint">
    ''' The this represents. . .
    ''' </param>
    ''' <param name="Datum">
    ''' . . .the datum used to provide the Earth ellipsoid parameters. . .
    ''' </param>
    ''' <param name="Projection">
    ''' . . .and provides the user defined projection parameters that must be supplied.
    ''' </param>
    ''' <returns>
    ''' The method as a cartesian coordinate that represents a geodetic point on a projected surface,
    ''' as defined by the local datum parameters and projection parameters.
    ''' </returns>
    ''' <remarks>
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 92, starting with Eqn 3-15.
    ''' </remarks>
    Public Function BonneFor(ByVal GeoPoint As GeoCoordRad,
                             ByVal Datum As datumType,
                             ByVal Projection As projType) As CartMeters

        ' Any exception or NaN gives Nothing. This projection applies no scaleX or scaleY.
        Try
            'Coordinate to be returned
            Dim vCartPoint As CartMeters

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vFE As Double, vFN As Double
            Dim vE2 As Double
            vFE = Convert.ToDouble(Projection.falseEasting)
            vFN = Convert.ToDouble(Projection.falseNorthing)
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))

            'Forward Calculations
            vE2 = Datum.eccentricity ^ 2
            Dim vA As Double, vM As Double, vM1 As Double, vM2 As Double

            ' vM is m for the point. vA is the meridian distance from the equator to the point,
            ' from the series in e² truncated at the sin 6φ term.
            vM = System.Math.Cos(GeoPoint.Latitude) / (1 - vE2 * System.Math.Sin(GeoPoint.Latitude) ^ 2) ^ 0.5
            vA = Datum.rMajor *
                    ((1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256) *
                    GeoPoint.Latitude - (3 * vE2 / 8 + 3 * vE2 ^ 2 / 32 +
                                        45 * vE2 ^ 3 / 1024) *
                    System.Math.Sin(2 * GeoPoint.Latitude) + (15 * vE2 ^ 2 / 256 +
                                                              45 *
                    vE2 ^ 3 / 1024) * System.Math.Sin(4 * GeoPoint.Latitude) - (35 * vE2 ^ 3) / 3072 *
                    System.Math.Sin(6 * GeoPoint.Latitude))

            ' The same two quantities for the center latitude are held in vM1 and vM2.
            vM1 = System.Math.Cos(vLatCent) / (1 - vE2 * System.Math.Sin(vLatCent) ^ 2) ^ 0.5
            vM2 = Datum.rMajor *
                    ((1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256) *
                    vLatCent - (3 * vE2 / 8 + 3 * vE2 ^ 2 / 32 +
                                        45 * vE2 ^ 3 / 1024) *
                    System.Math.Sin(2 * vLatCent) + (15 * vE2 ^ 2 / 256 +
                                                              45 *
                    vE2 ^ 3 / 1024) * System.Math.Sin(4 * vLatCent) - (35 * vE2 ^ 3) / 3072 *
                    System.Math.Sin(6 * vLatCent))
            Dim vV As Double
            ' vV is the radius of the point's parallel. centerLat must be nonzero: at zero the
            ' first term is infinite, vEta becomes 0 and x = Infinity·0 is NaN, so every point
            ' returns Nothing.
            vV = Datum.rMajor * vM1 / System.Math.Sin(vLatCent) + vM2 - vA
            Dim vEta As Double
            ' vEta is the angle along the parallel, and it is zero on the central meridian.
            vEta = Datum.rMajor * vM * (GeoPoint.Longitude - vLonCent) / vV

            'Coordinate Values
            Dim vX As Double, vY As Double, vZ As Double

            vX = vV * System.Math.Sin(vEta)
            ' Worked example: at the center latitude vA equals vM2, so vV equals a·m1/sin φ1 and y
            ' is 0. On the central meridian x is also 0, giving (falseEasting, falseNorthing).
            vY = Datum.rMajor * vM1 / System.Math.Sin(vLatCent) - vV * System.Math.Cos(vEta)
            vZ = GeoPoint.Height

            vX = vX + vFE
            vY = vY + vFN

            If Double.IsNaN(vX) Or Double.IsNaN(vY) Or Double.IsNaN(vZ) Then
                Return Nothing
            Else
                vCartPoint = New CartMeters(vX, vY, vZ)
            End If

            Return vCartPoint

        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' This function captures the inverse projection from grid to geodetic.
    ''' </summary>
    ''' <param name="CartPoint">
    ''' The this represents. . .
    ''' </param>
    ''' <param name="Datum">
    ''' . . .the datum used to provide the Earth ellipsoid parameters. . .
    ''' </param>
    ''' <param name="Projection">
    ''' . . .and provides the user defined projection parameters that must be supplied.
    ''' </param>
    ''' <returns>
    ''' The method as a geodetic coordinate that represents a cartesian point on a projected surface,
    ''' as defined by the local datum parameters and projection parameters.
    ''' </returns>
    ''' <remarks>
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 93, starting with Eqn 3-17.
    ''' </remarks>
    Public Function BonneInv(ByVal CartPoint As CartMeters,
                             ByVal Datum As datumType,
                             ByVal Projection As projType) As GeoCoordRad

        Try
            Dim vGeoPoint As GeoCoordRad

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vE2 As Double, vN As Double
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))

            'inverse Calculations
            Dim vX As Double, vY As Double
            vX = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            vY = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)
            vE2 = Datum.eccentricity ^ 2
            Dim vM1 As Double, vA As Double, vRho As Double, vM As Double, vL0 As Double, vL1 As Double, vL2 As Double
            Dim vL3 As Double, vE1 As Double, vLambda As Double
            vM1 = System.Math.Cos(vLatCent) / (1 - vE2 * System.Math.Sin(vLatCent) ^ 2) ^ 0.5
            vA = Datum.rMajor *
                ((1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256) *
                vLatCent - (3 * vE2 / 8 + 3 * vE2 ^ 2 / 32 + 45 * vE2 ^ 3 / 1024) *
                System.Math.Sin(2 * vLatCent) + (15 * vE2 ^ 2 / 256 + 45 * vE2 ^ 3 / 1024) *
                System.Math.Sin(4 * vLatCent) - 35 * vE2 ^ 3 / 3072 *
                System.Math.Sin(6 * vLatCent))
            ' The sign of the center latitude gives the radius the hemisphere's sign. Math.Sign
            ' throws on NaN, and the Catch turns that into Nothing. At a center latitude of 0 the
            ' sign is 0 and the root is infinite, so vRho is NaN.
            vRho = System.Math.Sign(vLatCent) * (vX ^ 2 + (Datum.rMajor * vM1 / System.Math.Sin(vLatCent) - vY) ^ 2) ^ 0.5
            ' vM is the point's meridian distance, recovered from its radius.
            vM = Datum.rMajor * vM1 / System.Math.Sin(vLatCent) + vA - vRho
            Dim vOmega As Double
            ' vOmega is the rectifying angle. The series below turns it into latitude and stores
            ' the result in vLambda.
            vOmega = vM / (Datum.rMajor * (1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256))
            ' On a sphere vE1 is 0, so vL0 to vL3 are 0 and the latitude equals vOmega.
            vE1 = (1 - System.Math.Sqrt(1 - vE2)) / (1 + System.Math.Sqrt(1 - vE2))
            vL0 = 3 * vE1 / 2 - 27 * vE1 ^ 3 / 32
            vL1 = 21 * vE1 ^ 2 / 16 - 55 * vE1 ^ 4 / 32
            vL2 = 151 * vE1 ^ 3 / 96
            vL3 = 1097 * vE1 ^ 4 / 512
            vLambda = vOmega + vL0 * System.Math.Sin(2 * vOmega) + vL1 *
                  System.Math.Sin(4 * vOmega) + vL2 * System.Math.Sin(6 * vOmega) + vL3 * System.Math.Sin(8 * vOmega)
            ' vN is m at the recovered latitude. It reaches 0 at the poles, where the division
            ' below would fail, so that case is branched out.
            vN = System.Math.Cos(vLambda) / (1 - vE2 * System.Math.Sin(vLambda) ^ 2) ^ 0.5

            Dim vTheta As Double
            ' At or beyond a pole longitude is undefined, so the center longitude is returned.
            If System.Math.Abs(vLambda) >= Math.PI / 2 Then
                vTheta = vLonCent
            ElseIf (vLatCent < 0) Then
                vTheta = vLonCent + vRho * System.Math.Atan(-vX / (vY - Datum.rMajor * vM1 / System.Math.Sin(vLatCent))) / (Datum.rMajor * vN)
            Else
                vTheta = vLonCent +
             vRho * System.Math.Atan(vX / (Datum.rMajor * vM1 / System.Math.Sin(vLatCent) - vY)) / (Datum.rMajor * vN)
            End If
            'geographic point to be passed to the geodetic coordinate
            Dim vLongitude As Double, vLatitude As Double, vHeight As Double
            vHeight = CartPoint.Z
            ' Longitude is not wrapped: a result outside ±π, or a latitude outside ±π/2, is
            ' rejected below rather than brought back into range.
            vLongitude = vTheta
            vLatitude = vLambda

            'Sometimes the inverse calculation does not converge on any solutions.
            'NET raises a NaN (not a number) exception if an operation attempts to return a complex number and if an operation tries to divide by zero.
            'So these cases will perform an NaN check, and if there is no satisfactory solution or a divide by zero error then return nothing.
            'Note:  the code should make every effort to prevent these conditions so this is a back up for prevention error trapping.

            If Double.IsNaN(vLatitude) Or Double.IsNaN(vLongitude) Or Double.IsNaN(vHeight) Then
                Return Nothing
            ElseIf System.Math.Abs(vLatitude) > Math.PI / 2 Or System.Math.Abs(vLongitude) > Math.PI Then
                Return Nothing
            Else
                vGeoPoint = New GeoCoordRad(vLongitude, vLatitude, vHeight)
            End If

            Return vGeoPoint

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Module
End Namespace

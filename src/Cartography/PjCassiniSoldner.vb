' PjCassiniSoldner.vb
' Cassini Soldner Projection

#Region " Imports "

Imports Cartography.Functions
Imports Cartography.XsdDatums
Imports Cartography.XsdMap
Imports Cartography.Coordinates

#End Region

Namespace Cartography
''' <summary>
''' This module Is designed to provide an interface into the Cassini Soldner Projection.
''' </summary>
''' <remarks>
''' This code is adapted from the USGS PROJ 4 library.
''' </remarks>
Public Module PjCassiniSoldner
    ''' <summary>
    ''' This function captures the forward projection from geodetic to Cassini Soldner.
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
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 125, starting with Eqn 3-47.
    ''' </remarks>
    Public Function CassiniSoldnerFor(ByVal GeoPoint As GeoCoordRad,
                                      ByVal Datum As datumType,
                                      ByVal Projection As projType) As CartMeters

        ' Any exception or NaN gives Nothing.
        Try
            'Coordinate to be returned
            Dim vCartPoint As CartMeters

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vFE As Double, vFN As Double
            Dim vE2 As Double, vC As Double, vEC2 As Double
            vFE = Convert.ToDouble(Projection.falseEasting)
            vFN = Convert.ToDouble(Projection.falseNorthing)
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))

            'Forward Calculations
            vE2 = Datum.eccentricity ^ 2
            vEC2 = Datum.eccentricitySec ^ 2
            Dim vN1 As Double, vT As Double, vA As Double, vM As Double, vM0 As Double
            ' N, T and C are computed for the point. C uses the second eccentricity, which the
            ' formulas take to be e²/(1-e²) for the same ellipsoid.
            vN1 = Datum.rMajor / (1 - vE2 * System.Math.Sin(GeoPoint.Latitude) ^ 2) ^ 0.5
            vT = System.Math.Tan(GeoPoint.Latitude) ^ 2
            vC = vEC2 * System.Math.Cos(GeoPoint.Latitude) ^ 2
            ' The longitude difference passes through AdjustRad before it is multiplied by cos φ.
            ' On the central meridian A is 0.
            vA = AdjustRad(GeoPoint.Longitude - vLonCent, Math.PI) * System.Math.Cos(GeoPoint.Latitude)
            ' vM and vM0 are the same meridian distance series, at the point and at the center
            ' latitude. Their difference is the northing along the central meridian.
            vM = Datum.rMajor *
                ((1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256) *
                GeoPoint.Latitude - (3 * vE2 / 8 + 3 * vE2 ^ 2 / 32 +
                                        45 * vE2 ^ 3 / 1024) *
                System.Math.Sin(2 * GeoPoint.Latitude) + (15 * vE2 ^ 2 / 256 +
                                                              45 *
                    vE2 ^ 3 / 1024) * System.Math.Sin(4 * GeoPoint.Latitude) - 35 * vE2 ^ 3 / 3072 *
                    System.Math.Sin(6 * GeoPoint.Latitude))
            vM0 = Datum.rMajor *
                    ((1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256) *
                    vLatCent - (3 * vE2 / 8 + 3 * vE2 ^ 2 / 32 +
                                        45 * vE2 ^ 3 / 1024) *
                    System.Math.Sin(2 * vLatCent) + (15 * vE2 ^ 2 / 256 +
                                                              45 *
                    vE2 ^ 3 / 1024) * System.Math.Sin(4 * vLatCent) - 35 * vE2 ^ 3 / 3072 *
                    System.Math.Sin(6 * vLatCent))
            Dim vXf As Double
            ' This series in A runs to the fifth power. scaleX multiplies only x.
            vXf = vA - (vT * vA ^ 3 / 6) - (8 - vT + 8 * vC) * vT * vA ^ 5 / 120
            vXf = Convert.ToDouble(Projection.scaleX) * vXf * vN1

            Dim vYf As Double
            vYf = vA ^ 2 / 2 + (5 - vT + 6 * vC) * vA ^ 4 / 24
            ' scaleY multiplies the whole northing. Worked example: at the center latitude on the
            ' central meridian, A = 0 and vM = vM0, so the result is (falseEasting,
            ' falseNorthing).
            vYf = Convert.ToDouble(Projection.scaleY) * (vM - vM0 + vN1 * System.Math.Tan(GeoPoint.Latitude) * vYf)

            'Coordinate Values
            Dim vX As Double, vY As Double, vZ As Double

            vX = vXf
            vY = vYf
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
    ''' This function captures the inverse projection from Cassini Soldner to geodetic.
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
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 125, starting with Eqn 3-50.
    ''' </remarks>
    Public Function CassiniSoldnerInv(ByVal CartPoint As CartMeters,
                                      ByVal Datum As datumType,
                                      ByVal Projection As projType) As GeoCoordRad

        Try
            'Coordinate to be returned
            Dim vGeoPoint As GeoCoordRad

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vE2 As Double, vN As Double, vEC2 As Double
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))

            'inverse Calculations
            Dim vX As Double, vY As Double
            vX = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            vY = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)
            vE2 = Datum.eccentricity ^ 2
            vEC2 = Datum.eccentricitySec ^ 2
            Dim vM0 As Double, vM1 As Double, vE1 As Double, vLambda1 As Double, vTheta1 As Double
            Dim vB0 As Double, vB1 As Double, vB2 As Double, vB3 As Double, vPhi As Double
            Dim vNa As Double, vTa As Double, vDx As Double, vDn As Double, vDm As Double, vAla As Double
            vM0 = Datum.rMajor *
                    ((1 - vE2 / 4 - 3 * vE2 ^ 2 / 64 - 5 * vE2 ^ 3 / 256) *
                    vLatCent - (3 * vE2 / 8 + 3 * vE2 ^ 2 / 32 +
                                        45 * vE2 ^ 3 / 1024) *
                    System.Math.Sin(2 * vLatCent) + (15 * vE2 ^ 2 / 256 +
                                                              45 *
                    vE2 ^ 3 / 1024) * System.Math.Sin(4 * vLatCent) - 35 * vE2 ^ 3 / 3072 *
                    System.Math.Sin(6 * vLatCent))
            ' Dividing by scaleY undoes the forward scaling before the meridian distance is
            ' inverted. A scaleY of 0 makes this infinite.
            vM1 = vM0 + vY / Convert.ToDouble(Projection.scaleY)
            vE1 = (1 - System.Math.Sqrt(1 - vE2)) / (1 + System.Math.Sqrt(1 - vE2))
            vB0 = 3 * vE1 / 2 - 27 * vE1 ^ 3 / 32
            vB1 = 21 * vE1 ^ 2 / 16 - 55 * vE1 ^ 4 / 32
            vB2 = 151 * vE1 ^ 3 / 96
            vB3 = 1097 * vE1 ^ 4 / 512
            ' vPhi is the rectifying angle, and vLambda1 is the footpoint latitude from the vB0 to
            ' vB3 series. On a sphere vE1 is 0, so vLambda1 equals vPhi.
            vPhi = vM1 / (Datum.rMajor * (1 - vE2 / 4 - 3 * vE2 * vE2 / 64 - 5 * vE2 * vE2 * vE2 / 256))
            vLambda1 = vPhi + vB0 * System.Math.Sin(2 * vPhi) + vB1 *
                            System.Math.Sin(4 * vPhi) + vB2 * System.Math.Sin(6 * vPhi) + vB3 * System.Math.Sin(8 * vPhi)
            vTa = System.Math.Tan(vLambda1) ^ 2
            ' vNa is the meridian radius of curvature and vN the prime vertical radius, both at
            ' the footpoint latitude.
            vNa = Datum.rMajor * (1 - vE2) / (1 - vE2 * System.Math.Sin(vLambda1) ^ 2) ^ 1.5
            vN = Datum.rMajor / (1 - vE2 * System.Math.Sin(vLambda1) ^ 2) ^ 0.5
            ' scaleX is removed here, mirroring the forward routine.
            vDx = vX / (vN * Convert.ToDouble(Projection.scaleX))
            vDm = vDx * vDx / 2
            vDn = (1 + 3 * vTa) * vDx ^ 4 / 24

            ' This corrects the footpoint latitude. On the central meridian vDx is 0, so vTheta1
            ' equals vLambda1.
            vTheta1 = vLambda1 - ((vN * System.Math.Tan(vLambda1) / vNa) * (vDm - vDn))

            ' A latitude past a pole is rejected before AdjustRad, so it is never brought back
            ' into range.
            If System.Math.Abs(vTheta1) > (Math.PI / 2) Then
                Return Nothing
            Else
                vTheta1 = AdjustRad(vTheta1, Math.PI / 2)
            End If

            Dim vD1 As Double, vD2 As Double, vD3 As Double
            vD1 = vDx
            vD2 = vTa * vDx ^ 3 / 3
            vD3 = (1 + 3 * vTa) * vTa * vDx ^ 5 / 15
            ' Dividing by the cosine of the footpoint latitude grows without bound near the poles.
            ' An offset beyond ±π is rejected below.
            vAla = (vD1 - vD2 + vD3) / System.Math.Cos(vLambda1)

            If System.Math.Abs(vAla) > Math.PI Then
                Return Nothing
            Else
                ' The center longitude is added only after the offset passes its check, and then
                ' the sum goes through AdjustRad.
                vAla = AdjustRad(vAla + vLonCent, Math.PI)
            End If

            'geographic point to be passed to the geodetic coordinate
            Dim vLongitude As Double, vLatitude As Double, vHeight As Double
            vHeight = CartPoint.Z
            vLongitude = vAla
            vLatitude = vTheta1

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

' PjAlbersConicalEqualArea.vb
' Albers Conical Equal Area Projection

#Region " Imports "

Imports Cartography.Functions
Imports Cartography.XsdDatums
Imports Cartography.XsdMap
Imports Cartography.Coordinates

#End Region

Namespace Cartography
''' <summary>
''' This module Is designed to provide an interface into the Albers equal Area Conic Projection.
''' </summary>
''' <remarks>
''' This code is adapted from the USGS PROJ 4 library.
''' </remarks>
Public Module PjAlbersConicalEqualArea
    ''' <summary>
    ''' This function captures the forward projection from geodetic to Albers Equal Area Conic.
    ''' </summary>
    ''' <param name="GeoPoint">
    ''' The this represents. . .
    ''' </param>
    ''' <param name="datum">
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
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 101, starting with Eqn 3-12.
    ''' </remarks>

    Public Function AlbersConicalEqualAreaFor(ByVal GeoPoint As GeoCoordRad,
                                              ByVal datum As datumType,
                                              ByVal Projection As projType) As CartMeters

        ' Every failure, whether thrown or NaN, ends in Nothing, so a caller cannot tell an
        ' invalid parameter from a point that does not project.
        Try

            'Coordinate to be returned
            Dim vCartPoint As CartMeters

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vStdPar1 As Double, vStdPar2 As Double, vFE As Double, vFN As Double
            Dim vE2 As Double, vN As Double
            ' Projection angles are read in degrees and converted to radians. False easting and
            ' northing are added only after the projection, in the same linear units as rMajor.
            vFE = Convert.ToDouble(Projection.falseEasting)
            vFN = Convert.ToDouble(Projection.falseNorthing)
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))
            vStdPar1 = DegToRad(Convert.ToDouble(Projection.firstStdLat))
            vStdPar2 = DegToRad(Convert.ToDouble(Projection.secondStdLat))

            'Forward Calculations
            vE2 = datum.eccentricity ^ 2
            Dim vQ As Double, vQCent As Double
            ' This is q for the point. Eccentricity must be nonzero: at zero the 1/(2e) factor is
            ' infinite and the log is zero, so q is NaN and the point returns Nothing. At the
            ' equator sin is 0, so q is 0.
            vQ = (1 - vE2) * (System.Math.Sin(GeoPoint.Latitude) / (1 - vE2 * System.Math.Sin(GeoPoint.Latitude) ^ 2) - (1 / (2 * datum.eccentricity)) * System.Math.Log((1 - datum.eccentricity *
                                                          System.Math.Sin(GeoPoint.Latitude)) / (1 + datum.eccentricity * System.Math.Sin(GeoPoint.Latitude))))
            vQCent = (1 - vE2) * (System.Math.Sin(vLatCent) / (1 - vE2 * System.Math.Sin(vLatCent) ^ 2) - (1 / (2 * datum.eccentricity)) * System.Math.Log((1 - datum.eccentricity *
                                                          System.Math.Sin(vLatCent)) / (1 + datum.eccentricity * System.Math.Sin(vLatCent))))
            Dim vQ1 As Double, vQ2 As Double
            vQ1 = (1 - vE2) * (System.Math.Sin(vStdPar1) / (1 - vE2 * System.Math.Sin(vStdPar1) ^ 2) - (1 / (2 * datum.eccentricity)) * System.Math.Log((1 - datum.eccentricity *
                                                          System.Math.Sin(vStdPar1)) / (1 + datum.eccentricity * System.Math.Sin(vStdPar1))))
            vQ2 = (1 - vE2) * (System.Math.Sin(vStdPar2) / (1 - vE2 * System.Math.Sin(vStdPar2) ^ 2) - (1 / (2 * datum.eccentricity)) * System.Math.Log((1 - datum.eccentricity *
                                                          System.Math.Sin(vStdPar2)) / (1 + datum.eccentricity * System.Math.Sin(vStdPar2))))
            Dim vM1 As Double, vM2 As Double
            vM1 = System.Math.Cos(vStdPar1) / (1 - vE2 * System.Math.Sin(vStdPar1) ^ 2) ^ 0.5
            vM2 = System.Math.Cos(vStdPar2) / (1 - vE2 * System.Math.Sin(vStdPar2) ^ 2) ^ 0.5
            ' vN is the cone constant n. Equal standard parallels make both differences zero, so n
            ' is NaN and every point returns Nothing.
            vN = (vM1 ^ 2 - vM2 ^ 2) / (vQ2 - vQ1)
            Dim vC As Double
            vC = vM1 ^ 2 + vN * vQ1
            Dim vTemp As Double
            ' The longitude difference is used as given, without wrapping into ±π.
            vTemp = vN * (GeoPoint.Longitude - vLonCent)

            Dim vRho As Double, vRhoCent As Double
            ' scaleY multiplies both radii, so x and y are scaled alike. If vC - vN*vQ is
            ' negative, the root is NaN and the point returns Nothing.
            vRho = datum.rMajor * (vC - vN * vQ) ^ 0.5 / vN * Convert.ToDouble(Projection.scaleY)
            vRhoCent = datum.rMajor * (vC - vN * vQCent) ^ 0.5 / vN * Convert.ToDouble(Projection.scaleY)

            'Values to be passed to the cartesian coordinate
            Dim vX As Double
            Dim vY As Double
            Dim vZ As Double
            vX = vRho * System.Math.Sin(vTemp)
            ' Worked example: a point at the center latitude and center longitude gives vRho =
            ' vRhoCent and vTemp = 0, so x = 0 and y = 0, and the result is (falseEasting,
            ' falseNorthing).
            vY = vRhoCent - vRho * System.Math.Cos(vTemp)
            vZ = GeoPoint.Height

            vX = vX + vFE
            vY = vY + vFN

            ' Only NaN is rejected here; an infinite coordinate still reaches CartMeters.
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
    ''' This function captures the inverse projection from Albers Equal Area Conic to geodetic.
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
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 101, starting with Eqn 3-10.
    ''' </remarks>
    Public Function AlbersConicalEqualAreaInv(ByVal CartPoint As CartMeters,
                                              ByVal Datum As datumType,
                                              ByVal Projection As projType) As GeoCoordRad


        Try
            'Coordinate to be returned
            Dim vGeoPoint As GeoCoordRad

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vStdPar1 As Double, vStdPar2 As Double
            Dim vE2 As Double, vN As Double
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))
            vStdPar1 = DegToRad(Convert.ToDouble(Projection.firstStdLat))
            vStdPar2 = DegToRad(Convert.ToDouble(Projection.secondStdLat))

            'inverse Calculations
            Dim vX As Double, vY As Double, vQCent As Double
            ' The false origin is removed first, because every later step works relative to the
            ' projection center.
            vX = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            vY = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)
            vE2 = Datum.eccentricity ^ 2
            vQCent = (1 - vE2) * (System.Math.Sin(vLatCent) / (1 - vE2 * System.Math.Sin(vLatCent) ^ 2) - (1 / (2 * Datum.eccentricity)) * System.Math.Log((1 - Datum.eccentricity *
                                                          System.Math.Sin(vLatCent)) / (1 + Datum.eccentricity * System.Math.Sin(vLatCent))))
            Dim vQ1 As Double, vQ2 As Double
            vQ1 = (1 - vE2) * (System.Math.Sin(vStdPar1) / (1 - vE2 * System.Math.Sin(vStdPar1) ^ 2) - (1 / (2 * Datum.eccentricity)) * System.Math.Log((1 - Datum.eccentricity *
                                        System.Math.Sin(vStdPar1)) / (1 + Datum.eccentricity * System.Math.Sin(vStdPar1))))
            vQ2 = (1 - vE2) * (System.Math.Sin(vStdPar2) / (1 - vE2 * System.Math.Sin(vStdPar2) ^ 2) - (1 / (2 * Datum.eccentricity)) * System.Math.Log((1 - Datum.eccentricity *
                                        System.Math.Sin(vStdPar2)) / (1 + Datum.eccentricity * System.Math.Sin(vStdPar2))))
            Dim vM1 As Double, vM2 As Double
            vM1 = System.Math.Cos(vStdPar1) / (1 - vE2 * System.Math.Sin(vStdPar1) ^ 2) ^ 0.5
            vM2 = System.Math.Cos(vStdPar2) / (1 - vE2 * System.Math.Sin(vStdPar2) ^ 2) ^ 0.5
            vN = (vM1 ^ 2 - vM2 ^ 2) / (vQ2 - vQ1)
            Dim vC As Double
            vC = vM1 ^ 2 + vN * vQ1

            Dim vRhoCent As Double
            ' This uses the same scaleY as the forward routine, so vRhoCent - vY recovers the
            ' forward vRho times the cosine of the angle.
            vRhoCent = Datum.rMajor * (vC - vN * vQCent) ^ 0.5 / vN * Convert.ToDouble(Projection.scaleY)

            Dim vTheta As Double
            ' Atan limits theta to (-π/2, π/2). When vRhoCent equals vY the quotient is infinite
            ' and Atan gives ±π/2.
            vTheta = System.Math.Atan(vX / (vRhoCent - vY))

            Dim vRho As Double
            ' vRho here is never negative.
            vRho = (vX ^ 2 + (vRhoCent - vY) ^ 2) ^ 0.5

            Dim vQp As Double
            vQp = (vC - ((vRho / Convert.ToDouble(Projection.scaleY)) ^ 2 * vN ^ 2) / Datum.rMajor ^ 2) / vN

            Dim vBeta As Double
            ' The divisor is q at 90°, 1 - (1-e²)/(2e)·ln((1-e)/(1+e)), so at the pole the
            ' quotient is 1 and vBeta is π/2. A quotient beyond ±1 makes Asin return NaN, and the
            ' point returns Nothing.
            vBeta = Math.Asin(vQp / (1 - (1 - vE2) / (2 * Datum.eccentricity) * System.Math.Log((1 - Datum.eccentricity) / (1 + Datum.eccentricity))))

            'geographic point to be passed to the geodetic coordinate
            Dim vLongitude As Double, vLatitude As Double, vHeight As Double
            ' Longitude is theta divided by n plus the center longitude, with no wrapping. This
            ' routine checks its result only for NaN, not for range.
            vLongitude = vTheta / vN + vLonCent
            ' This series in e² turns vBeta into geodetic latitude. At the equator and poles sin
            ' 2β and sin 4β vanish, so the latitude equals vBeta there.
            vLatitude = vBeta + (
            1 / 3 * vE2 + 31 / 180 * vE2 ^ 2 + 517 / 5040 * vE2 ^ 3) *
            System.Math.Sin(2 * vBeta) + (
            23 / 360 * vE2 ^ 2 + 251 / 3780 * vE2 ^ 3) *
            System.Math.Sin(4 * vBeta)
            vHeight = CartPoint.Z

            'Sometimes the inverse calculation does not converge on any solutions.
            'NET raises a NaN (not a number) exception if an operation attempts to return a complex number and if an operation tries to divide by zero.
            'So these cases will perform an NaN check, and if there is no satisfactory solution or a divide by zero error then return nothing.
            'Note:  the code should make every effort to prevent these conditions so this is a back up for prevention error trapping.

            If Double.IsNaN(vLatitude) Or Double.IsNaN(vLongitude) Or Double.IsNaN(vHeight) Then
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

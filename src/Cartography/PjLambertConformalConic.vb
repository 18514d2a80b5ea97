' PjLambertConformalConic.vb
' Lambert Conformal Conic Projection 1 or 2 Standard Parallels

#Region " Imports "

Imports Cartography.Functions
Imports Cartography.XsdDatums
Imports Cartography.XsdMap
Imports Cartography.Coordinates

#End Region

Namespace Cartography
''' <summary>
''' This module Is designed to provide an interface into the Lambert Conformal Conic Projection with 1 or 2 standard Parallels.
''' </summary>
''' <remarks>
''' This code is adapted from the USGS PROJ 4 library.
''' </remarks>
Public Module PjLambertConformalConic
    ''' <summary>
    ''' This function captures the forward projection from geodetic to Lambert Conformal Conic with 1 or 2 standard Parallels.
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
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 107, starting with Eqn 3-1
    ''' </remarks>
    Public Function LambertConformalConicFor(ByVal GeoPoint As GeoCoordRad,
                                             ByVal datum As datumType,
                                             ByVal Projection As projType) As CartMeters

        Try

            'Coordinate to be returned
            Dim vCartPoint As CartMeters

            'Projection Parameters
            Dim vLonCent As Double, vLatCent As Double
            Dim vStdPar1 As Double, vStdPar2 As Double, vFE As Double, vFN As Double
            Dim vE2 As Double, vN As Double
            vFE = Convert.ToDouble(Projection.falseEasting)
            vFN = Convert.ToDouble(Projection.falseNorthing)
            vLonCent = DegToRad(Convert.ToDouble(Projection.centerLon))
            vLatCent = DegToRad(Convert.ToDouble(Projection.centerLat))
            vStdPar1 = DegToRad(Convert.ToDouble(Projection.firstStdLat))
            vStdPar2 = DegToRad(Convert.ToDouble(Projection.secondStdLat))
            ' The pole opposite the center's hemisphere maps to infinity, so it is refused up
            ' front. Only the sign of centerLat matters here, and a point is caught only if it
            ' equals ±π/2 exactly. A centerLat of 0 passes both tests.
            If Projection.centerLat > 0 And GeoPoint.Latitude = -Math.PI / 2 Then
                Return Nothing
            ElseIf Projection.centerLat < 0 And GeoPoint.Latitude = Math.PI / 2 Then
                Return Nothing
            End If


            'Forward Calculations
            vE2 = datum.eccentricity ^ 2
            Dim vM1 As Double
            ' vM1 is m at the center latitude, and vT1 and vT0 are t for the point and the center.
            ' At the equator t = tan(π/4)/1 = 1.
            vM1 = System.Math.Cos(vLatCent) / (1 - vE2 * System.Math.Sin(vLatCent) ^ 2) ^ 0.5
            Dim vT1 As Double
            vT1 = System.Math.Tan(Math.PI / 4 -
                                                      (GeoPoint.Latitude) / 2) / (((1 - datum.eccentricity *
                                                      System.Math.Sin(GeoPoint.Latitude)) /
                                                                     (1 + datum.eccentricity * System.Math.Sin(GeoPoint.Latitude))) ^
                                                                     (datum.eccentricity / 2))
            Dim vT0 As Double
            vT0 = System.Math.Tan(Math.PI / 4 - vLatCent / 2) / (((1 - datum.eccentricity * System.Math.Sin(vLatCent)) / (1 + datum.eccentricity *
                                                           System.Math.Sin(vLatCent))) ^ (datum.eccentricity / 2))
            Dim vSinLatCent As Double
            vSinLatCent = System.Math.Sin(vLatCent)
            ' The cone constant n is sin of the center latitude, and vN holds F. At a center
            ' latitude of 0, vN is infinite and x becomes Infinity·0 = NaN, so every point returns
            ' Nothing.
            vN = vM1 / (vSinLatCent * vT0 ^ vSinLatCent)
            Dim vRho As Double, vRhoCent As Double
            vRho = datum.rMajor * vN * vT1 ^ vSinLatCent * Convert.ToDouble(Projection.scaleY)
            ' scaleY multiplies both radii, so x and y are scaled alike.
            vRhoCent = datum.rMajor * vN * vT0 ^ vSinLatCent * Convert.ToDouble(Projection.scaleY)

            'Values to be passed to the cartesian coordinate
            Dim vX As Double
            Dim vY As Double
            Dim vZ As Double
            ' The longitude difference is wrapped into [-π, π].
            vX = vSinLatCent * AdjustRad(GeoPoint.Longitude - vLonCent, Math.PI)
            vX = vRho * System.Math.Sin(vX)
            ' Worked example: at the center latitude vT1 equals vT0, so vRho equals vRhoCent. On
            ' the central meridian the angle is 0, giving x = 0, y = 0 and the result
            ' (falseEasting, falseNorthing).
            vY = vRho * System.Math.Cos(vSinLatCent * AdjustRad(GeoPoint.Longitude - vLonCent, Math.PI))
            vY = vRhoCent - vY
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
    ''' This function captures the inverse projection from Lambert Conformal Conic with 1 or 2 standard Parallels.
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
    ''' The ellipsoidal transformation is defined in USGS Professional Paper 1395 page 107, starting with Eqn 3-3.
    ''' </remarks>
    Public Function LambertConformalConicInv(ByVal CartPoint As CartMeters,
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
            Dim vX As Double, vY As Double
            vX = CartPoint.X - Convert.ToDouble(Projection.falseEasting)
            vY = CartPoint.Y - Convert.ToDouble(Projection.falseNorthing)
            vE2 = Datum.eccentricity ^ 2
            Dim vM1 As Double
            vM1 = System.Math.Cos(vLatCent) / (1 - vE2 * System.Math.Sin(vLatCent) ^ 2) ^ 0.5
            Dim vT0 As Double
            vT0 = System.Math.Tan(Math.PI / 4 - vLatCent / 2) / (((1 - Datum.eccentricity * System.Math.Sin(vLatCent)) / (1 + Datum.eccentricity *
                                                           System.Math.Sin(vLatCent))) ^ (Datum.eccentricity / 2))
            Dim vSinLatCent As Double
            vSinLatCent = System.Math.Sin(vLatCent)
            vN = vM1 / (vSinLatCent * vT0 ^ vSinLatCent)
            Dim vRhoCent As Double
            vRhoCent = Datum.rMajor * vN * vT0 ^ vSinLatCent * Convert.ToDouble(Projection.scaleY)
            Dim vTheta As Double
            ' Atan2 keeps the quadrant, so a cone angle beyond ±π/2 is recovered.
            vTheta = System.Math.Atan2(System.Math.Sign(vSinLatCent) * vX, System.Math.Sign(vSinLatCent) * (vRhoCent - vY))
            Dim vRho As Double
            vRho = (vX ^ 2 + (vRhoCent - vY) ^ 2) ^ 0.5

            ' The radius takes the sign of n so that the power below stays real for southern
            ' centers. Math.Sign throws on NaN, and the Catch then returns Nothing.
            If System.Math.Sign(vRho) <> System.Math.Sign(vSinLatCent) Then
                vRho = -vRho
            End If

            Dim vT1 As Double
            ' The exponent 1/n requires a nonzero center latitude.
            vT1 = (vRho / (Datum.rMajor * Convert.ToDouble(Projection.scaleY) * vN)) ^ (1 / vSinLatCent)

            Dim vLatitude As Double, vLongitude As Double, vHeight As Double
            vHeight = CartPoint.Z
            vLongitude = AdjustRad(vTheta / vSinLatCent + vLonCent, Math.PI)
            Dim vPhi1 As Double
            ' The starting value is the spherical latitude for t. The loop refines it with the
            ' eccentricity term.
            vPhi1 = Math.PI / 2 - 2 * System.Math.Atan(vT1)
            Dim vPhi0 As Double
            ' The loop body always runs at least once, so this initial value never reaches the
            ' result.
            vPhi0 = Double.MaxValue
            Dim i As Integer
            ' The loop runs at most MaxIterations + 1 times (0 to 100 inclusive). If it never
            ' settles, the last value is used with no signal.
            For i = 0 To MaxIterations
                vPhi0 = Math.PI / 2 - 2 * System.Math.Atan(vT1 * ((1 - Datum.eccentricity * System.Math.Sin(vPhi1)) / (1 + Datum.eccentricity *
                                                           System.Math.Sin(vPhi1))) ^ (Datum.eccentricity / 2))
                ' The loop stops early only when two successive values are exactly equal.
                If vPhi1 = vPhi0 Then
                    Exit For
                Else
                    vPhi1 = vPhi0
                End If
            Next i

            'Values to be passed to the geodetic
            vLatitude = vPhi0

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
    ''' <summary>
    ''' This constant defines the maximum number of iterations to use in approximations for the LambertConformalConicInv module
    ''' </summary>
    Private Const MaxIterations As Integer = 100
End Module
End Namespace

' Converts between geographic radians and planar meters for an oblique Mercator on the ellipsoid
' whose center line runs through the center point at the given azimuth. Both functions derive the
' same center-latitude constants, UU, Radius, Eccentric, CoeffA to CoeffF, Parallel and Longitude,
' in the same order. They then work in a rotated pair of coordinates, ProjCoord across the line
' and Uprime along it, which Bearing turns into X and Y. The Hotine flag shifts the along-line
' coordinate by ArcLength, so the forward and inverse calls need the same flag and projection.
Namespace Cartography
Module PjObliqueMercator

#Region "Oblique Mercator/Hotine Oblique Mercator Projections"
    'Oblique Mercator and Hotine Oblique Mercator on the ellipsoid
    '-------------------------------------------------------------
    Public Function ObliqueMercatorFor( _
                    ByVal GeoPoint As Coordinates.GeoCoordRad, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType, _
                    ByVal Hotine As Boolean) As Coordinates.CartMeters

        Try

            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))
            ' Azimuth enters the projection constants, while Bearing is used only for the final
            ' rotation into X and Y.
            Dim Azimuth As Double = DegToRad(CDbl(Projection.centerLineAzimuth))
            Dim Bearing As Double = DegToRad(CDbl(Projection.centerLineBearing))

            'Projection constants for the center latitude
            '--------------------------------------------
            Dim eRecE As Double = Math.Pow(datum.eccentricity, 2.0)
            ' UU is 1 on a sphere (eccentricity 0) and grows with eRecE times cos⁴ Latitude0;
            ' Radius scales rMajor by UU, scaleY and the curvature term at Latitude0.
            Dim UU As Double = Math.Pow((1.0 + eRecE * Math.Pow(Math.Cos(Latitude0), 4.0) / (1.0 - eRecE)), 0.5)
            Dim Radius As Double = datum.rMajor * UU * CDbl(Projection.scaleY) * Math.Pow(1.0 - eRecE, 0.5) / (1 - eRecE * (Math.Pow(Math.Sin(Latitude0), 2.0)))

            ' Eccentric is tan(pi/4 - lat/2) over the eccentricity power, evaluated at Latitude0;
            ' PhiPrime below is the same expression for the point.
            Dim Eccentric As Double = Math.Tan(QuarterPi - Latitude0 / 2) / Math.Pow(((1 - datum.eccentricity * Math.Sin(Latitude0)) / (1 + datum.eccentricity * Math.Sin(Latitude0))), (datum.eccentricity / 2))

            'Definition of coefficients A, B, D, E with B not less than one
            '--------------------------------------------------------------
            Dim CoeffA As Double = UU * Math.Pow((1 - eRecE), 0.5) / (Math.Cos(Latitude0) * Math.Pow((1.0 - eRecE * Math.Pow(Math.Sin(Latitude0), 2.0)), 0.5))
            Dim CoeffB As Double

            ' CoeffB is held at 1 when CoeffA is below 1, so CoeffB - 1 is never negative and the
            ' square roots stay real. Example: CoeffA 0.999 gives CoeffB 1 and CoeffD = CoeffA;
            ' CoeffA 1.01 gives CoeffB 1.0201 and a root of about 0.142.
            If CoeffA < 1 Then
                CoeffB = 1
            Else
                CoeffB = Math.Pow(CoeffA, 2.0)
            End If

            ' The sign of Latitude0 sets the root's direction; on the equator Math.Sign gives 0
            ' and the root term drops out.
            Dim CoeffD As Double = CoeffA + Math.Pow((CoeffB - 1.0), 0.5) * Math.Sign(Latitude0)
            Dim CoeffE As Double = CoeffD * Math.Pow(Eccentric, UU)
            Dim CoeffF As Double = (CoeffD - 1 / CoeffD) / 2
            Dim Parallel As Double = Math.Asin(Math.Sin(Azimuth) / CoeffA)
            ' Math.Min caps the arcsine argument at 1 from above only; the Longitude found here is
            ' what the point's longitude is measured from in the sine and cosine terms below.
            Dim Longitude As Double = Longitude0 - Math.Asin(Math.Min(1.0, CoeffF * Math.Tan(Parallel))) / UU

            'Distance of the projection center along the center line
            '-------------------------------------------------------
            Dim ArcLength As Double

            ' Only an azimuth of exactly 90 degrees takes this branch, which measures ArcLength
            ' from the longitude difference; any other value uses the arctangent over the cosine
            ' of the azimuth.
            If Projection.centerLineAzimuth = 90 Then
                ArcLength = Radius * (Longitude0 - Longitude)
            Else
                ArcLength = Radius / UU * (Math.Atan(Math.Pow(CoeffB - 1.0, 0.5) / Math.Cos(Azimuth))) * Math.Sign(Latitude0)

            End If

            Dim PhiPrime As Double = Math.Tan(QuarterPi - GeoPoint.Latitude / 2) / Math.Pow(((1 - datum.eccentricity * Math.Sin(GeoPoint.Latitude)) / (1 + datum.eccentricity * Math.Sin(GeoPoint.Latitude))), (datum.eccentricity / 2))
            ' CoeffMatrix is the ratio of the center and point isometric terms, with the point
            ' term raised to UU; CoeffG and CoeffH are half its difference and half its sum with
            ' its reciprocal. Example: CoeffMatrix 1 gives CoeffG 0 and CoeffH 1.
            Dim CoeffMatrix As Double = CoeffE / Math.Pow(PhiPrime, UU)
            Dim CoeffG As Double = (CoeffMatrix - 1.0 / CoeffMatrix) / 2.0
            Dim CoeffH As Double = (CoeffMatrix + 1.0 / CoeffMatrix) / 2.0

            Dim Sintheta As Double = Math.Sin(UU * (GeoPoint.Longitude - Longitude))
            Dim CoeffK As Double = (CoeffG * Math.Sin(Parallel) - Sintheta * Math.Cos(Parallel)) / CoeffH
            ' ProjCoord is the across-line coordinate; CoeffK 0 gives 0, and values nearer ±1 push
            ' it outward without bound.
            Dim ProjCoord As Double = (Radius) * Math.Log((1 - CoeffK) / (1 + CoeffK)) / (2 * UU)
            Dim Uprime As Double

            ' For azimuth 90, a point exactly on Longitude0 gets Uprime 0 without evaluation.
            ' Otherwise the Hotine forms subtract the ArcLength offset, and for azimuth 90 that
            ' offset also takes the sign of Longitude0 minus the point longitude, so points east
            ' and west of the center shift opposite ways.
            If Projection.centerLineAzimuth = 90 Then
                If GeoPoint.Longitude = Longitude0 Then
                    Uprime = 0.0
                Else
                    If Hotine = True Then
                        Uprime = Radius * Math.Atan((CoeffG * Math.Cos(Parallel) + Sintheta * Math.Sin(Parallel)) / Math.Cos(UU * (GeoPoint.Longitude - Longitude))) / UU - Math.Abs(ArcLength) * Math.Sign(Latitude0) * Math.Sign(Longitude0 - GeoPoint.Longitude)
                    Else
                        Uprime = Radius * Math.Atan((CoeffG * Math.Cos(Parallel) + Sintheta * Math.Sin(Parallel)) / Math.Cos(UU * (GeoPoint.Longitude - Longitude))) / UU
                    End If
                End If
            Else
                If Hotine = True Then
                    Uprime = Radius * Math.Atan((CoeffG * Math.Cos(Parallel) + Sintheta * Math.Sin(Parallel)) / Math.Cos(UU * (GeoPoint.Longitude - Longitude))) / UU - Math.Abs(ArcLength) * Math.Sign(Latitude0)
                Else
                    Uprime = Radius * Math.Atan((CoeffG * Math.Cos(Parallel) + Sintheta * Math.Sin(Parallel)) / Math.Cos(UU * (GeoPoint.Longitude - Longitude))) / UU
                End If
            End If

            ' Example: Bearing 0 gives X = ProjCoord and Y = Uprime, and Bearing 90 degrees gives
            ' X = Uprime and Y = -ProjCoord.
            Dim ProjectedX As Double = ProjCoord * Math.Cos(Bearing) + Uprime * Math.Sin(Bearing)
            Dim ProjectedY As Double = Uprime * Math.Cos(Bearing) - ProjCoord * Math.Sin(Bearing)

            Dim ProjectedZ As Double = GeoPoint.Height

            'Adjust for false origins
            '-------------------------
            ProjectedX = ProjectedX + CDbl(Projection.falseEasting)
            ProjectedY = ProjectedY + CDbl(Projection.falseNorthing)

            'Check values before returning
            '=============================
            If Double.IsNaN(ProjectedX) Or Double.IsNaN(ProjectedY) Or Double.IsNaN(ProjectedZ) Then Return Nothing

            'New cartesian coordinate structure
            '----------------------------------
            Return New Coordinates.CartMeters(ProjectedX, ProjectedY, ProjectedZ)

        Catch ex As Exception
            'Errors handled in Cartography class
            '===================================
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Undoes ObliqueMercatorFor by rebuilding the same constants, then reversing the rotation, the
    ''' Hotine offset and the two logarithms.
    ''' </summary>
    Public Function ObliqueMercatorInv( _
                    ByVal CartPoint As Coordinates.CartMeters, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType, _
                    ByVal Hotine As Boolean) As Coordinates.GeoCoordRad

        Try
            'Radian values for center, center line azimuth and bearing
            '---------------------------------------------------------
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))
            Dim Azimuth As Double = DegToRad(CDbl(Projection.centerLineAzimuth))
            Dim Bearing As Double = DegToRad(CDbl(Projection.centerLineBearing))

            'Remove False Easting/Northing
            '-----------------------------
            Dim x As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim y As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            'Projection constants for the center latitude
            '--------------------------------------------
            Dim eRecE As Double
            eRecE = Math.Pow(Datum.eccentricity, 2.0)
            Dim UU As Double = Math.Pow((1.0 + eRecE * Math.Pow(Math.Cos(Latitude0), 4.0) / (1.0 - eRecE)), 0.5)
            Dim Radius As Double = Datum.rMajor * UU * CDbl(Projection.scaleY) * Math.Pow(1.0 - eRecE, 0.5) / (1.0 - eRecE * (Math.Pow(Math.Sin(Latitude0), 2.0)))

            Dim Eccentric As Double = Math.Tan(QuarterPi _
                        - Latitude0 / 2) / Math.Pow(((1 - Datum.eccentricity * Math.Sin(Latitude0)) _
                        / (1 + Datum.eccentricity * Math.Sin(Latitude0))), (Datum.eccentricity / 2))

            'Definition of coefficients A, B, D, E with B not less than one
            '--------------------------------------------------------------
            Dim CoeffA As Double = UU * Math.Pow((1 - eRecE), 0.5) / (Math.Cos(Latitude0) * Math.Pow((1.0 - eRecE * Math.Pow(Math.Sin(Latitude0), 2.0)), 0.5))
            Dim CoeffB As Double

            If CoeffA < 1 Then
                CoeffB = 1
            Else
                CoeffB = Math.Pow(CoeffA, 2.0)
            End If

            'Arcsine term limited to one
            '---------------------------
            Dim CoeffD As Double = CoeffA + Math.Pow((CoeffB - 1.0), 0.5) * Math.Sign(Latitude0)
            Dim CoeffE As Double = CoeffD * Math.Pow(Eccentric, UU)
            Dim CoeffF As Double = (CoeffD - 1.0 / CoeffD) / 2.0
            Dim Parallel As Double = Math.Asin(Math.Sin(Azimuth) / CoeffA)
            Dim Longitude As Double = Longitude0 - Math.Asin(Math.Min(1.0, CoeffF * Math.Tan(Parallel))) / UU

            'Distance of the projection center along the center line
            '-------------------------------------------------------
            Dim ArcLength As Double

            If Projection.centerLineAzimuth = 90 Then
                ArcLength = Radius * (Longitude0 - Longitude)
            Else
                ArcLength = Radius / UU * Math.Atan(Math.Pow(CoeffB - 1.0, 0.5) / Math.Cos(Azimuth)) * Math.Sign(Latitude0)
            End If

            'Rotate planar coordinates onto the center line
            '----------------------------------------------
            Dim V1 As Double = x * Math.Cos(Bearing) - y * Math.Sin(Bearing)
            ' V1 and V2 reverse the forward rotation: the Bearing cross terms cancel, so V1 gives
            ' back ProjCoord and V2 gives back Uprime.
            Dim V2 As Double
            If Hotine Then
                ' This adds back the |ArcLength| times sign(Latitude0) offset that the forward
                ' non-90 Hotine branch subtracts.
                V2 = y * Math.Cos(Bearing) + x * Math.Sin(Bearing) + Math.Abs(ArcLength) * Math.Sign(Latitude0)
            Else
                V2 = y * Math.Cos(Bearing) + x * Math.Sin(Bearing)
            End If

            ' PsiPrime inverts the forward logarithm; S1 and S2 are its half difference and half
            ' sum with its reciprocal, and Colon is the sine of the scaled along-line value.
            ' Example: V1 0 gives PsiPrime 1, S1 0 and S2 1.
            Dim PsiPrime As Double = Math.Pow(Math.E, -(UU * V1 / Radius))

            Dim S1 As Double = (PsiPrime - 1 / PsiPrime) / 2
            Dim S2 As Double = (PsiPrime + 1 / PsiPrime) / 2

            Dim Colon As Double = Math.Sin(UU * V2 / Radius)
            Dim CoeffK As Double = (Colon * Math.Cos(Parallel) + S1 * Math.Sin(Parallel)) / S2
            ' PhiPrime recovers the point's isometric term from CoeffE and CoeffK, and CoeffT is
            ' the conformal latitude that this term gives.
            Dim PhiPrime As Double = Math.Pow((CoeffE / Math.Pow(((1.0 + CoeffK) / (1.0 - CoeffK)), 0.5)), 1.0 / UU)

            'Conformal latitude
            '------------------
            Dim CoeffT As Double = HalfPi - 2 * Math.Atan(PhiPrime)

            'Latitude from the conformal latitude series
            '-------------------------------------------
            Dim CoeffLambda As Double = CoeffT + Math.Sin(2 * CoeffT) * (eRecE / 2.0 + 5.0 * Math.Pow(eRecE, 2.0) / 24.0 + Math.Pow(eRecE, 3.0) / 12 + 13 * Math.Pow(eRecE, 4.0) / 360) _
                        + Math.Sin(4 * CoeffT) * (7 * Math.Pow(eRecE, 2.0) / 48 + 29 * Math.Pow(eRecE, 3.0) / 240 + 811 * Math.Pow(eRecE, 4.0) / 11520) _
                        + Math.Sin(6 * CoeffT) * (7 * Math.Pow(eRecE, 3.0) / 120 + 81 * Math.Pow(eRecE, 4.0) / 1120) _
                        + Math.Sin(8 * CoeffT) * (4279 * Math.Pow(eRecE, 4.0) / 161280)

            'Longitude
            '---------
            Dim uPrime As Double = Math.Atan((S1 * Math.Cos(Parallel) - Colon * Math.Sin(Parallel)) / Math.Cos(UU * V2 / Radius))

            ' CoeffLambda holds the latitude from the series and Lambda holds the longitude, which
            ' is not wrapped, so a result beyond ±pi is refused by the range check; the return
            ' puts Lambda first.
            Dim Lambda As Double = Longitude - uPrime / UU
            Dim mHeight As Double = CartPoint.Z

            'Check values before returning
            '=============================
            If Double.IsNaN(CoeffLambda) Or Double.IsNaN(Lambda) Or Double.IsNaN(mHeight) Then Return Nothing

            'GeoPoint Is acceptable, check hemisphere boundaries
            '===================================================
            If Math.Abs(CoeffLambda) > Math.PI / 2 Or Math.Abs(Lambda) > Math.PI Then Return Nothing

            'New geographic coordinate (altitude above ellipsoid) structure
            '-------------------------------------------------------------
            Return New Coordinates.GeoCoordRad(Lambda, CoeffLambda, mHeight)

        Catch ex As Exception
            'Errors handled in Cartography class
            '===================================
            Return Nothing

        End Try

    End Function

#End Region

End Module
End Namespace

Namespace Cartography
''' <summary>
''' Lambert conformal conic with two standard parallels on the ellipsoid. Both functions recompute
''' every constant from the projection on each call and return Nothing instead of throwing for
''' unusable input.
''' </summary>
Public Module PjLambertConformalConic2SP

#Region "Lambert Conformal Conic Projection"
    'Available only for ellipsoidal datums
    '-------------------------------------
    Public Function LambertConformalConic2SPFor( _
                    ByVal GeoPoint As Coordinates.GeoCoordRad, _
                    ByVal datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        ' Any exception below is caught and returned as Nothing, so callers see the same result
        ' for bad parameters and for unprojectable points.
        Try
            'Radian values for central meridian and base latitude
            '-----------------------------------------------------
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            ' RhoBase is taken at this latitude, so a point on the base latitude and on the
            ' central meridian lands exactly on the false origin.
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Radian values for First and Second Standard Parallels
            '-----------------------------------------------------
            Dim Latitude1 As Double = DegToRad(CDbl(Projection.firstStdLat))
            Dim Latitude2 As Double = DegToRad(CDbl(Projection.secondStdLat))

            'The pole opposite to the hemisphere of the projection center cannot be projected
            '--------------------------------------------------------------------------------
            If Projection.centerLat > 0 And GeoPoint.Latitude = -HalfPi Then Return Nothing
            If Projection.centerLat < 0 And GeoPoint.Latitude = HalfPi Then Return Nothing

            'e is the datum eccentricity squared
            'mF is the cone angle of the longitude difference to the central meridian
            '------------------------------------------------------------------------
            Dim e As Double = Math.Pow(datum.eccentricity, 2.0)
            Dim mF As Double

            'Intermediate constants m for base latitude and standard parallels
            '-----------------------------------------------------------------
            Dim M0 As Double = Math.Cos(Latitude0) / Math.Pow((1 - e * Math.Pow(Math.Sin(Latitude0), 2)), 0.5)
            ' m is the parallel radius over rMajor: cos(lat) / sqrt(1 - e * sin(lat)^2), with e
            ' already squared. At the equator m is 1. With zero eccentricity m is cos(lat), which
            ' is 0.5 at 60 degrees.
            Dim m1 As Double = Math.Cos(Latitude1) / Math.Pow((1 - e * Math.Pow(Math.Sin(Latitude1), 2)), 0.5)
            Dim m2 As Double = Math.Cos(Latitude2) / Math.Pow((1 - e * Math.Pow(Math.Sin(Latitude2), 2)), 0.5)

            'Intermediate constants for general formulations
            '-----------------------------------------------
            Dim n As Double
            Dim F As Double

            ' t uses the unsquared eccentricity. At latitude 0 both the tangent and the ratio are
            ' 1, so t is 1. It falls toward 0 at the north pole and grows toward the south pole.
            Dim mT As Double = Math.Tan(QuarterPi - (GeoPoint.Latitude / 2)) / Math.Pow(((1 - datum.eccentricity * Math.Sin(GeoPoint.Latitude)) / (1 + datum.eccentricity * Math.Sin(GeoPoint.Latitude))), (datum.eccentricity / 2))

            Dim mT0 As Double = Math.Tan(QuarterPi - (Latitude0 / 2)) / Math.Pow(((1 - datum.eccentricity * Math.Sin(Latitude0)) / (1 + datum.eccentricity * Math.Sin(Latitude0))), (datum.eccentricity / 2))

            'Intermediate constants t for the standard parallels
            '---------------------------------------------------
            Dim T1 As Double = Math.Tan(QuarterPi - (Latitude1 / 2)) / Math.Pow(((1 - datum.eccentricity * Math.Sin(Latitude1)) / (1 + datum.eccentricity * Math.Sin(Latitude1))), (datum.eccentricity / 2))
            ' Equal standard parallels make T1 = T2 and m1 = m2, so the cone constant below is 0/0
            ' = NaN and the NaN check returns Nothing. Southern parallels give a negative n.
            Dim T2 As Double = Math.Tan(QuarterPi - (Latitude2 / 2)) / Math.Pow(((1 - datum.eccentricity * Math.Sin(Latitude2)) / (1 + datum.eccentricity * Math.Sin(Latitude2))), (datum.eccentricity / 2))

            'Cone constant
            '-------------
            n = (Math.Log(m1) - Math.Log(m2)) / (Math.Log(T1) - Math.Log(T2))

            'Derived constant
            '----------------
            F = m1 / (n * Math.Pow(T1, n))

            'Radii for the point and the base latitude
            '-----------------------------------------
            Dim Rho As Double = datum.rMajor * F * Math.Pow(mT, n) * CDbl(Projection.scaleY)
            ' Only scaleY is applied, and it is applied to both radii; scaleX is not read by this
            ' projection.
            Dim RhoBase As Double = datum.rMajor * F * Math.Pow(mT0, n) * CDbl(Projection.scaleY)

            'Planar coordinates
            '------------------
            mF = n * Functions.AdjustRad(GeoPoint.Longitude - Longitude0, Math.PI)
            ' The longitude difference is wrapped: a difference of 350 degrees is turned by n
            ' times -10, not by n times 350.
            Dim ProjectedX As Double = Rho * Math.Sin(mF)
            ' Northing is the base radius minus the point's radius, so on the central meridian it
            ' is 0 at the base latitude.
            Dim ProjectedY As Double = RhoBase - Rho * Math.Cos(mF)
            ' Height is carried through unchanged; only X and Y are projected.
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
    ''' Inverse of LambertConformalConic2SPFor with the same constants. Returns Nothing on NaN, on
    ''' any exception, or when the result lies outside +/-90 degrees latitude or +/-180 degrees
    ''' longitude.
    ''' </summary>
    Public Function LambertConformalConic2SPInv( _
                    ByVal CartPoint As Coordinates.CartMeters, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        Try
            'Radian values for central meridian and base latitude
            '-----------------------------------------------------
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Radian values for First and Second Standard Parallels
            '-----------------------------------------------------
            Dim Latitude1 As Double = DegToRad(CDbl(Projection.firstStdLat))
            Dim Latitude2 As Double = DegToRad(CDbl(Projection.secondStdLat))

            'Remove False Easting/Northing
            '-----------------------------
            Dim ProjectedX As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim ProjectedY As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            'e is the datum eccentricity squared
            'mF is the cone angle of the longitude difference to the central meridian
            '------------------------------------------------------------------------
            Dim e As Double = Math.Pow(Datum.eccentricity, 2.0)
            Dim mF As Double

            'Intermediate derivation constants and shared projection calculations
            '--------------------------------------------------------------------
            Dim M0 As Double = Math.Cos(Latitude0) / Math.Pow((1 - e * Math.Pow(Math.Sin(Latitude0), 2)), 0.5)
            Dim m1 As Double = Math.Cos(Latitude1) / Math.Pow((1 - e * Math.Pow(Math.Sin(Latitude1), 2)), 0.5)
            Dim m2 As Double = Math.Cos(Latitude2) / Math.Pow((1 - e * Math.Pow(Math.Sin(Latitude2), 2)), 0.5)

            Dim mT0 As Double = Math.Tan(QuarterPi - (Latitude0 / 2)) / Math.Pow(((1 - Datum.eccentricity * Math.Sin(Latitude0)) / (1 + Datum.eccentricity * Math.Sin(Latitude0))), (Datum.eccentricity / 2))
            Dim T1 As Double = Math.Tan(QuarterPi - (Latitude1 / 2)) / Math.Pow(((1 - Datum.eccentricity * Math.Sin(Latitude1)) / (1 + Datum.eccentricity * Math.Sin(Latitude1))), (Datum.eccentricity / 2))
            Dim T2 As Double = Math.Tan(QuarterPi - (Latitude2 / 2)) / Math.Pow(((1 - Datum.eccentricity * Math.Sin(Latitude2)) / (1 + Datum.eccentricity * Math.Sin(Latitude2))), (Datum.eccentricity / 2))

            'Intermediate constants for general formulations and shared calculations
            '-----------------------------------------------------------------------
            Dim n As Double
            Dim mT As Double
            Dim F As Double
            Dim Rho As Double
            Dim RhoBase As Double

            'Cone constant
            '-------------
            n = (Math.Log(m1) - Math.Log(m2)) / (Math.Log(T1) - Math.Log(T2))

            'Other derived constants and shared calculations
            '-----------------------------------------------
            F = m1 / (n * Math.Pow(T1, n))

            'Radii for the base latitude and the point
            '-----------------------------------------
            RhoBase = Datum.rMajor * F * Math.Pow(mT0, n) * CDbl(Projection.scaleY)
            ' This is the distance from the cone apex; the square root is never negative.
            Rho = Math.Pow((Math.Pow(ProjectedX, 2.0) + Math.Pow((RhoBase - ProjectedY), 2.0)), 0.5)
            ' F carries the sign of n, so Rho must carry it too. Otherwise Rho / (rMajor * scaleY
            ' * F) is negative and the fractional power returns NaN.
            If Math.Sign(Rho) <> Math.Sign(n) Then Rho = -Rho
            ' Solves Rho = rMajor * scaleY * F * t^n for t.
            mT = Math.Pow((Rho / (Datum.rMajor * CDbl(Projection.scaleY) * F)), (1 / n))

            'Geographic coordinates
            '----------------------
            mF = Math.Atan2(Math.Sign(n) * ProjectedX, Math.Sign(n) * (RhoBase - ProjectedY))
            ' Math.Atan2 returns -pi to pi, so the longitude difference recovered here is
            ' at most that range divided by n. The longitude is wrapped into [-pi, pi].
            Dim mLongitude As Double = Functions.AdjustRad((mF / n) + Longitude0, Math.PI)
            ' Starts from the spherical value; the loop below adds the eccentricity correction.
            Dim mLatitude As Double = HalfPi - 2 * Math.Atan(mT)

            'Iterate latitude until it no longer changes
            '-------------------------------------------
            Dim OriginalLatitude As Double = Double.MaxValue
            ' Fixed-point iteration of at most 101 passes. It stops early only when two passes
            ' give the identical Double; otherwise the last pass is used as it is.
            For cnt As Integer = 0 To 100 'iterate as necessary
                OriginalLatitude = HalfPi - 2 * Math.Atan(mT * Math.Pow(((1 - Datum.eccentricity * Math.Sin(mLatitude)) / (1 + Datum.eccentricity * Math.Sin(mLatitude))), (Datum.eccentricity / 2)))
                If mLatitude = OriginalLatitude Then Exit For
                mLatitude = OriginalLatitude
            Next
            Dim mHeight As Double = CartPoint.Z

            'Check values before returning
            '=============================
            If Double.IsNaN(OriginalLatitude) Or Double.IsNaN(mLongitude) Or Double.IsNaN(mHeight) Then Return Nothing

            'GeoPoint Is acceptable, check hemisphere boundaries
            '===================================================
            If Math.Abs(OriginalLatitude) > Math.PI / 2 Or Math.Abs(mLongitude) > Math.PI Then Return Nothing

            'New geographic coordinate (altitude above ellipsoid) structure
            '-------------------------------------------------------------
            Return New Coordinates.GeoCoordRad(mLongitude, OriginalLatitude, mHeight)

        Catch ex As Exception
            'Errors handled in Cartography class
            '===================================
            Return Nothing

        End Try

    End Function

#End Region

End Module
End Namespace

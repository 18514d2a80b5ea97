' Converts between geographic coordinates in radians and Mercator planar meters on an ellipsoid,
' through one forward and one inverse function that share the same scale rule. Both take the scale
' from the projection's scaleX and scaleY or, when SP2 is set, from the standard parallel, so a
' round trip needs the same SP2 flag and projection on both calls. Latitude is measured from the
' center latitude: the forward function subtracts it before the isometric-latitude logarithm, and
' the inverse adds it back after the conformal series. A NaN, a rejected range or an exception
' gives Nothing.
Namespace Cartography
Public Module PjMercator

#Region "Mercator/Transverse Mercator/Scale Factor Projection"
    'Available only for ellipsoidal datums
    '-------------------------------------
    Public Function MercatorFor( _
                    ByVal GeoPoint As Coordinates.GeoCoordRad, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType, _
                    ByVal SP2 As Boolean) As Coordinates.CartMeters

        Try
            'Radian values for central meridian and base latitude
            '-----------------------------------------------------
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Radian value for the Standard Parallel
            '--------------------------------------
            Dim Latitude1 As Double = DegToRad(CDbl(Projection.firstStdLat))

            'Latitude measured from the base latitude
            '----------------------------------------
            Dim LatitudeDiff As Double = AdjustRad(GeoPoint.Latitude - Latitude0, HalfPi)

            'check for Northern or Southern Poles (Tangent Case)
            '===================================================
            If Math.Abs(Math.Abs(LatitudeDiff) - HalfPi) < 0.0000000001 Then Return Nothing

            'Scale Factor
            '------------
            Dim mScaleFactorX As Double
            Dim mScaleFactorY As Double

            'Datum eccentricity squared
            '--------------------------
            Dim mEcc2 As Double = Math.Pow(Datum.eccentricity, 2.0)

            ' The projection's own scale factors are the default, so X and Y may be scaled
            ' differently when SP2 is False.
            mScaleFactorX = Projection.scaleX
            mScaleFactorY = Projection.scaleY

            'Scale taken from the Standard Parallel
            '--------------------------------------
            If SP2 = True Then
                ' With SP2 the scale is the parallel radius factor cos(lat1) / sqrt(1 - e² sin²
                ' lat1), used for both X and Y, so scaleX and scaleY are ignored. Example:
                ' firstStdLat 0 gives cos 0 / sqrt(1) = 1, and on a sphere a parallel at 60
                ' degrees gives 0.5.
                mScaleFactorY = Math.Cos(Latitude1) / Math.Pow((1.0 - mEcc2 * Math.Pow(Math.Sin(Latitude1), 2.0)), 0.5)
                mScaleFactorX = mScaleFactorY
            End If

            'Planar coordinates
            '------------------
            Dim ProjectedX As Double = Datum.rMajor * mScaleFactorX * AdjustRad(GeoPoint.Longitude - Longitude0, Math.PI)

            ' Y is the radius times the Y scale times the isometric latitude of LatitudeDiff, with
            ' Datum.eccentricity used unsquared as e. Example: a point on the center latitude
            ' gives LatitudeDiff 0, tan(pi/4) = 1 and a power term of 1, so ln 1 = 0 and Y equals
            ' the false northing.
            Dim ProjectedY As Double = Datum.rMajor * mScaleFactorY * Math.Log(Math.Tan(QuarterPi + LatitudeDiff / 2) * Math.Pow((1 - Datum.eccentricity * Math.Sin(LatitudeDiff)) / (1 + Datum.eccentricity * Math.Sin(LatitudeDiff)), Datum.eccentricity / 2))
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
    ''' Undoes MercatorFor with the same datum, projection and SP2 flag, and returns longitude,
    ''' latitude and height, or Nothing.
    ''' </summary>
    Public Function MercatorInv( _
                    ByVal CartPoint As Coordinates.CartMeters, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType, _
                    ByVal SP2 As Boolean) As Coordinates.GeoCoordRad

        Try
            'Radian values for central meridian and base latitude
            '-----------------------------------------------------
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Radian value for the Standard Parallel
            '--------------------------------------
            Dim Latitude1 As Double = DegToRad(CDbl(Projection.firstStdLat))

            'Remove False Easting/Northing
            '-----------------------------
            Dim ProjectedX As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim ProjectedY As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            'Scale Factor
            '------------
            Dim mScaleFactorX As Double
            Dim mScaleFactorY As Double

            'Datum eccentricity squared
            '--------------------------
            Dim mEcc2 As Double = Math.Pow(Datum.eccentricity, 2.0)

            mScaleFactorX = Projection.scaleX
            mScaleFactorY = Projection.scaleY

            'Scale taken from the Standard Parallel
            '--------------------------------------
            If SP2 = True Then
                ' This is the same SP2 scale rule as in MercatorFor; calling the two functions
                ' with different flags would stretch the recovered coordinates.
                mScaleFactorY = Math.Cos(Latitude1) / Math.Pow((1.0 - mEcc2 * Math.Pow(Math.Sin(Latitude1), 2.0)), 0.5)
                mScaleFactorX = mScaleFactorY
            End If

            'Longitude from the planar coordinate
            '------------------------------------
            Dim mLongitude As Double = ProjectedX / (Datum.rMajor * mScaleFactorX)
            ' The raw longitude offset is tested before Longitude0 is added and the sum wrapped,
            ' so an X farther than half a circumference from the central meridian is refused
            ' rather than wrapped. Example: with rMajor 6378137 and scale 1, any X beyond about
            ' 20037508 m returns Nothing.
            If Math.Abs(mLongitude) > Math.PI Then Return Nothing
            mLongitude = AdjustRad(mLongitude + Longitude0, Math.PI)

            'Latitude from the conformal latitude series
            '-------------------------------------------
            Dim psi As Double = Math.Pow(Math.E, -ProjectedY / (Datum.rMajor * mScaleFactorY))
            ' psi reverses the exponent of the forward logarithm, and mChi is the conformal
            ' latitude it gives. Example: Y equal to the false northing gives psi 1 and mChi =
            ' pi/2 - 2(pi/4) = 0.
            Dim mChi As Double = HalfPi - 2 * Math.Atan(psi)
            ' The series in e² and in sines of even multiples of mChi turns the conformal latitude
            ' into the geodetic offset without iteration; at mChi 0 every sine vanishes, so the
            ' latitude returned is Latitude0.
            Dim mLatitude As Double = mChi + (mEcc2 / 2 + 5 * Math.Pow(mEcc2, 2.0) / 24 + Math.Pow(mEcc2, 3.0) / 12 + 13 * Math.Pow(mEcc2, 4.0) / 360) * Math.Sin(2 * mChi) _
                                           + (7 * Math.Pow(mEcc2, 2.0) / 48 + 29 * Math.Pow(mEcc2, 3.0) / 240 + 811 * Math.Pow(mEcc2, 4.0) / 11520) * Math.Sin(4 * mChi) _
                                           + (7 * Math.Pow(mEcc2, 3.0) / 120 + 81 * Math.Pow(mEcc2, 4.0) / 1120) * Math.Sin(6 * mChi) _
                                           + (4279 * Math.Pow(mEcc2, 4.0) / 161280) * Math.Sin(8 * mChi)
            If Math.Abs(mLatitude) > HalfPi Then Return Nothing
            ' The offset from the center latitude is added back here, mirroring the subtraction in
            ' MercatorFor.
            mLatitude = AdjustRad(mLatitude + Latitude0, HalfPi)

            Dim mHeight As Double = CartPoint.Z

            'Check values before returning
            '=============================
            If Double.IsNaN(mLatitude) Or Double.IsNaN(mLongitude) Or Double.IsNaN(mHeight) Then Return Nothing

            'GeoPoint Is acceptable, check hemisphere boundaries
            '===================================================
            If Math.Abs(mLatitude) > (Math.PI / 2) Or Math.Abs(mLongitude) > Math.PI Then Return Nothing

            'New geographic coordinate (altitude above ellipsoid) structure
            '-------------------------------------------------------------
            Return New Coordinates.GeoCoordRad(mLongitude, mLatitude, mHeight)

        Catch ex As Exception
            'Errors handled in Cartography class
            '===================================
            Return Nothing

        End Try

    End Function
#End Region

End Module
End Namespace

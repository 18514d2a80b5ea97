Namespace Cartography
''' <summary>
''' Spherical orthographic on rMajor; eccentricity and both scale factors are not read. Only the
''' hemisphere facing the center point is projected.
''' </summary>
Public Module PjOrthographic

#Region "Orthographic Projection"
    'Sphere reference surface viewed from infinity
    '---------------------------------------------
    Public Function OrthographicFor( _
                    ByVal GeoPoint As Coordinates.GeoCoordRad, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        Try
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Longitude difference and shared sines and cosines
            '-------------------------------------------------
            Dim LongitudeDiff As Double = AdjustRad(GeoPoint.Longitude - Longitude0, Math.PI)
            Dim CoeffC As Double 'cosine of the angular distance from the center
            Dim sinGPlat As Double = Math.Sin(GeoPoint.Latitude)
            Dim cosGPlat As Double = Math.Cos(GeoPoint.Latitude)
            Dim sinLat0 As Double = Math.Sin(Latitude0)
            Dim cosLat0 As Double = Math.Cos(Latitude0)
            Dim cosDlam As Double = Math.Cos(LongitudeDiff)

            ' CoeffC is 1 at the center and 0 on the horizon, 90 degrees away. The check below
            ' keeps CoeffC down to -1e-10, so the horizon itself is projected and anything beyond
            ' it returns Nothing.
            CoeffC = sinLat0 * sinGPlat + cosLat0 * cosGPlat * cosDlam

            'Only points on the visible hemisphere are projected
            '---------------------------------------------------
            If Not ((CoeffC > 0.0 Or Math.Abs(CoeffC) <= 0.0000000001)) Then Return Nothing
            ' X and Y stay within rMajor. For an equatorial center, a point on the equator 90
            ' degrees east gives X = rMajor and Y = 0.
            Dim ProjectedX As Double = Datum.rMajor * cosGPlat * Math.Sin(LongitudeDiff)
            Dim ProjectedY As Double = Datum.rMajor * (cosLat0 * sinGPlat - sinLat0 * cosGPlat * cosDlam)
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
    ''' Inverse of OrthographicFor; returns Nothing for points outside the disc of radius rMajor.
    ''' </summary>
    Public Function OrthographicInv( _
                    ByVal CartPoint As Coordinates.CartMeters, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        Try
            'Radian values for central meridian and base latitude
            '-----------------------------------------------------
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            Dim ProjectedX As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim ProjectedY As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            'Rho and projection dimensional constants
            '----------------------------------------
            Dim Rho As Double = Math.Sqrt(Math.Pow(ProjectedX, 2.0) + Math.Pow(ProjectedY, 2.0))
            ' The 1e-7 m allowance admits rim points that rounding placed just outside the disc.
            If Rho > Datum.rMajor + 0.0000001 Then Return Nothing
            Dim CoeffC As Double 'angular distance from the center
            Dim sinLat0, cosLat0, sinC, cosC As Double

            CoeffC = Functions.Asinz(Rho / Datum.rMajor)
            sinLat0 = Math.Sin(Latitude0) 'save since required twice below
            cosLat0 = Math.Cos(Latitude0) 'save since required twice below
            sinC = Math.Sin(CoeffC) 'save since required twice below
            cosC = Math.Cos(CoeffC) 'save since required twice below

            'Intialize longitude to central meridian
            '---------------------------------------
            Dim mLongitude As Double = Longitude0

            'Latitude, center point when Rho is zero
            '---------------------------------------
            Dim mLatitude As Double
            ' The general latitude formula divides by Rho, so the center point takes Latitude0
            ' directly.
            If Math.Abs(Rho) <= 0.0000000001 Then
                mLatitude = Latitude0
            Else
                mLatitude = Functions.Asinz(cosC * sinLat0 + ProjectedY * sinC * cosLat0 / Rho)
            End If

            'Distance of the center latitude from a pole
            '-------------------------------------------
            Dim mDelta As Double = Math.Abs(Latitude0) - HalfPi

            'Polar aspect
            '------------
            If Math.Abs(mDelta) <= 0.0000000001 Then
                ' For a north-pole center, atan2(x, -y) puts a point straight below the center (x
                ' = 0, y < 0) on Longitude0.
                If Latitude0 >= 0.0 Then 'North pole center
                    mLongitude = Functions.AdjustRad(Longitude0 + Math.Atan2(ProjectedX, -ProjectedY), Math.PI)
                Else  'South pole center
                    mLongitude = Functions.AdjustRad(Longitude0 - Math.Atan2(-ProjectedX, ProjectedY), Math.PI)
                End If
            End If

            'Standard case
            '=============
            mDelta = cosC - sinLat0 * Math.Sin(mLatitude)

            ' This runs only for non-polar centers and keeps the longitude when both mDelta and
            ' ProjectedX are within 1e-10. At the center point the longitude stays Longitude0.
            If Math.Abs(Math.Abs(Latitude0) - HalfPi) > 0.0000000001 AndAlso (Math.Abs(mDelta) >= 0.0000000001 Or Math.Abs(ProjectedX) >= 0.0000000001) Then
                ' Atan2 keeps the quadrant, so a longitude difference beyond +/-90 degrees, which
                ' can occur near the poles, is recovered.
                mLongitude = Functions.AdjustRad(Longitude0 + Math.Atan2(ProjectedX * sinC * cosLat0, mDelta * Rho), Math.PI)
            End If

            Dim mHeight As Double = CartPoint.Z

            'Check values before returning
            '=============================
            If Double.IsNaN(mLatitude) Or Double.IsNaN(mLongitude) Or Double.IsNaN(mHeight) Then Return Nothing

            'GeoPoint Is acceptable, check hemisphere boundaries
            '===================================================
            If Math.Abs(mLatitude) > Math.PI / 2 Or Math.Abs(mLongitude) > Math.PI Then Return Nothing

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

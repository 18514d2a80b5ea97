Namespace Cartography
''' <summary>
''' Equirectangular on a sphere of radius rMajor; eccentricity and scale factors are not read. The
''' center latitude acts as the standard parallel and only scales X.
''' </summary>
Public Module PjLongitudeLatitude

#Region "Latitude/Longitude Projection"
    'Valid for ellipsoidal datums or equivalent sphere
    '--------------------------------------------------
    Public Function LongitudeLatitudeFor( _
                    ByVal GeoPoint As Coordinates.GeoCoordRad, _
                    ByVal datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType) As Coordinates.CartMeters

        ' A center latitude of exactly +/-90 degrees is rejected because its cosine is nearly 0,
        ' which would collapse every X onto the false easting.
        Try
            'Check for polar center point
            '============================
            If Math.Abs(Projection.centerLat) = 90 Then Return Nothing

            'Standard parallel is set to the center latitude
            '===============================================
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Simplified general formulations for longitude/latitude projections
            '==================================================================
            Dim ProjectedX As Double = datum.rMajor * AdjustRad(GeoPoint.Longitude - Longitude0, Math.PI) * Math.Cos(Latitude0)
            ' Y is measured from the equator, not from the center latitude; one degree gives about
            ' 111319 m.
            Dim ProjectedY As Double = datum.rMajor * AdjustRad(GeoPoint.Latitude, (Math.PI / 2))
            Dim ProjectedZ As Double = GeoPoint.Height

            'Adjust for false origins
            '-------------------------
            ProjectedX += CDbl(Projection.falseEasting)
            ProjectedY += CDbl(Projection.falseNorthing)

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
    ''' Exact algebraic inverse of LongitudeLatitudeFor.
    ''' </summary>
    Public Function LongitudeLatitudeInv( _
                    ByVal CartPoint As Coordinates.CartMeters, _
                    ByVal Datum As XsdDatums.datumType, _
                    ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad

        ' Same polar guard as the forward transform; the division by cos(Latitude0) below relies
        ' on it.
        Try
            'Check for polar center point
            '============================
            If Math.Abs(Projection.centerLat) = 90 Then Return Nothing

            'Standard parallel is set to the center latitude
            '===============================================
            Dim Longitude0 As Double = DegToRad(CDbl(Projection.centerLon))
            Dim Latitude0 As Double = DegToRad(CDbl(Projection.centerLat))

            'Remove False Easting/Northing
            '-----------------------------
            Dim ProjectedX As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim ProjectedY As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            'Simplified general formulations for longitude/latitude
            '======================================================
            Dim mLongitude As Double = (ProjectedX / Datum.rMajor) / Math.Cos(Latitude0)
            ' The central meridian is added back before wrapping, so wrapping applies to the
            ' absolute longitude.
            mLongitude = AdjustRad(mLongitude + Longitude0, Math.PI)
            Dim mLatitude As Double = ProjectedY / Datum.rMajor
            mLatitude = AdjustRad(mLatitude, Math.PI / 2)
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

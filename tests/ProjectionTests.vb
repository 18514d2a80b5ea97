Imports Cartography.Coordinates

' Expected values come from proj4js and GeographicLib, not from this library.
Public Class ProjectionTests

    ''' <summary>
    ''' Builds a projection with false easting and northing at zero, so results are raw projection
    ''' values. The one k is used for both scales.
    ''' </summary>
    Friend Shared Function Proj(name As String, lon0 As Double, lat0 As Double, Optional k As Double = 1,
                                Optional std1 As Double = 0, Optional std2 As Double = 0,
                                Optional azimuth As Double = 0, Optional bearing As Double = 0) As XsdMap.projType
        Dim p As New XsdMap.projType
        p.name = name : p.centerLon = lon0 : p.centerLat = lat0 : p.scaleX = k : p.scaleY = k
        p.falseEasting = 0 : p.falseNorthing = 0 : p.firstStdLat = std1 : p.secondStdLat = std2
        p.centerLineAzimuth = azimuth : p.centerLineBearing = bearing
        Return p
    End Function

    ''' <summary>
    ''' Degrees in, radians out, longitude before latitude.
    ''' </summary>
    Private Shared Function Geo(lon As Double, lat As Double) As GeoCoordRad
        Return New GeoCoordRad(DegToRad(lon), DegToRad(lat), 0)
    End Function

    <Theory>
    <InlineData("Albers Conical Equal Area", 10, 40, 1, 35, 55, 0, 0, 149822.4354, 790405.453)>
    <InlineData("Bonne", -10, 45, 1, 0, 0, 0, 0, 1652775.2517, 447921.189)>
    <InlineData("Cassini", 10, 45, 1, 0, 0, 0, 0, 152095.4771, 224244.624)>
    <InlineData("Lambert Conformal Conic", 10, 45, 1, 0, 0, 0, 0, 152190.0694, 224226.3736)>
    <InlineData("Lambert Conformal Conic 2SP", 10, 40, 1, 35, 55, 0, 0, 149851.7429, 768595.6326)>
    <InlineData("Longitude/Latitude", 0, 0, 1, 0, 0, 0, 0, 1335833.8895, 5232016.0673)>
    <InlineData("Mercator", 10, 0, 1, 0, 0, 0, 0, 222638.9816, 5910809.6198)>
    <InlineData("Mercator 2SP", 10, 0, 1, 30, 0, 0, 0, 192972.5605, 5123200.1639)>
    <InlineData("Oblique Mercator", 10, 45, 1, 0, 0, 30, 30, 2882713.025, 4953727.9028)>
    <InlineData("Hotine Oblique Mercator", 10, 45, 1, 0, 0, 30, 30, 152122.155, 224205.7813)>
    <InlineData("Orthographic", 10, 45, 1, 0, 0, 0, 0, 151808.5869, 224467.4831)>
    <InlineData("Transverse Mercator", 9, 0, 0.9996, 0, 0, 0, 0, 228069.5651, 5209532.8481)>
    Public Sub ForwardAndInverseByName(name As String, lon0 As Double, lat0 As Double, k As Double, std1 As Double, std2 As Double,
                                       azimuth As Double, bearing As Double, x As Double, y As Double)
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Dim p = Proj(name, lon0, lat0, k, std1, std2, azimuth, bearing)
        ' Every row projects 12E 47N. "Longitude/Latitude" scales radians by 6378137 m: 12 × π/180
        ' × 6378137 gives 1335833.89. Mercator around 10E gives the 2° difference, 222638.98. With
        ' a 30° standard parallel, Mercator 2SP shrinks that by about 0.8668.
        Dim c = Geo(12, 47).ProjectionForward(wgs84, p)
        ' One-centimetre tolerance on the projected metres.
        Assert.Equal(x, c.X, 0.01)
        Assert.Equal(y, c.Y, 0.01)
        ' The inverse must return the starting point to within 1e-6 degree.
        Dim back = c.ProjectionInverse(wgs84, p)
        Assert.Equal(12, RadToDeg(back.Longitude), 0.000001)
        Assert.Equal(47, RadToDeg(back.Latitude), 0.000001)
    End Sub

    <Fact>
    Public Sub UnknownNameThrowsAndUnprojectablePointIsNothing()
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        ' An unknown name fails in both directions with a plain Exception.
        Dim ex = Assert.Throws(Of Exception)(Function() Geo(12, 47).ProjectionForward(wgs84, Proj("Mollweide", 0, 0)))
        Assert.Equal("Invalid projection name.", ex.Message)
        Assert.Throws(Of Exception)(Function() New CartMeters(0, 0, 0).ProjectionInverse(wgs84, Proj("Mollweide", 0, 0)))
        ' -170, -45 is the antipode of the centre 10, 45, on the hidden side of the globe, so
        ' forward returns Nothing instead of throwing.
        Assert.Null(Geo(-170, -45).ProjectionForward(wgs84, Proj("Orthographic", 10, 45)))
    End Sub

    <Fact>
    Public Sub BonneInverseWestAndSouthOfCentre()
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        ' The first case is north of the equator, east of the centre meridian.
        Dim p = Proj("Bonne", -10, 45)
        Dim c = Geo(-8, 47).ProjectionForward(wgs84, p)
        Assert.Equal(152096.571, c.X, 0.001)
        Assert.Equal(224178.635, c.Y, 0.001)
        Assert.Equal(-8, RadToDeg(c.ProjectionInverse(wgs84, p).Longitude), 0.000001)
        ' The second case puts the centre in the southern hemisphere, with the point 5° south of
        ' it.
        p = Proj("Bonne", -60, -30)
        c = Geo(-55, -35).ProjectionForward(wgs84, p)
        Assert.Equal(456297.162, c.X, 0.001)
        Dim back = c.ProjectionInverse(wgs84, p)
        Assert.Equal(-55, RadToDeg(back.Longitude), 0.000001)
        Assert.Equal(-35, RadToDeg(back.Latitude), 0.000001)
    End Sub

    <Fact>
    Public Sub AlbersInverseWithScale()
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        ' With scale 0.9996, X must be the unscaled Albers value times 0.9996, and the inverse
        ' must still undo the scale.
        Dim p = Proj("Albers Conical Equal Area", 10, 40, 0.9996, 35, 55)
        Dim c = Geo(12, 47).ProjectionForward(wgs84, p)
        Assert.Equal(149822.4354 * 0.9996, c.X, 0.01)
        Assert.Equal(47, RadToDeg(c.ProjectionInverse(wgs84, p).Latitude), 0.000001)
    End Sub

    <Fact>
    Public Sub HotineInverseWithNorthWestAzimuth()
        Dim grs80 = FunctionsMap.SetDatumDefault()
        ' Only the eccentricity changes. It is √(2f − f²) with f = 1/298.257222101; the other
        ' fields keep the default datum's values.
        grs80.eccentricity = Math.Sqrt(2 / 298.257222101 - 1 / 298.257222101 ^ 2)
        ' The same north-west azimuth, 337.25556°, is given as both the centre-line azimuth and
        ' the bearing.
        Dim p = Proj("Hotine Oblique Mercator", -86, 45.3091666667, 0.9996, 0, 0, 337.25556, 337.25556)
        Dim c = Geo(-84.5, 44.8).ProjectionForward(grs80, p)
        Assert.Equal(118630.098, c.X, 0.01)
        Assert.Equal(-55467.655, c.Y, 0.01)
        Dim back = c.ProjectionInverse(grs80, p)
        Assert.Equal(-84.5, RadToDeg(back.Longitude), 0.000001)
        Assert.Equal(44.8, RadToDeg(back.Latitude), 0.000001)
    End Sub

    ' Across the antimeridian from the central meridian, with a cone angle beyond 90 degrees, and
    ' off the meridian of a polar orthographic centre.
    <Theory>
    <InlineData("Lambert Conformal Conic", 179, 45, 0, 0, -179)>
    <InlineData("Lambert Conformal Conic", 10, 45, 0, 0, 160)>
    <InlineData("Lambert Conformal Conic 2SP", 179, 40, 35, 55, -179)>
    <InlineData("Lambert Conformal Conic 2SP", 10, 40, 35, 55, 160)>
    <InlineData("Orthographic", 0, 90, 0, 0, 30)>
    Public Sub InverseUndoesForwardFarFromTheCentralMeridian(name As String, lon0 As Double, lat0 As Double, std1 As Double, std2 As Double, lon As Double)
        ' Each row uses latitude 80. The Lambert rows with centre 179 put the point 2° east across
        ' the antimeridian; the rows with centre 10 put it 150° away. The orthographic row has a
        ' polar centre.
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Dim p = Proj(name, lon0, lat0, 1, std1, std2)
        Dim back = Geo(lon, 80).ProjectionForward(wgs84, p).ProjectionInverse(wgs84, p)
        Assert.Equal(lon, RadToDeg(back.Longitude), 0.000001)
        Assert.Equal(80, RadToDeg(back.Latitude), 0.000001)
    End Sub

    <Fact>
    Public Sub AdjustProjParametersResetsUnusedAndDefaultsBonneCentre()
        Dim bonne As New XsdProjections.projectionType
        bonne.name = "Bonne"
        bonne.falseEasting = True : bonne.falseNorthing = True : bonne.centerLon = True : bonne.centerLat = True
        App.gProjections = New XsdProjections.projections
        App.gProjections.projectionCollection.Add(bonne)
        Dim p = Proj("Bonne", -10, 0, 2, 35, 55, 30, 30)
        ' Scale goes back to 1, the standard parallels and azimuth to 0, and the zero centre
        ' latitude is expected to become 45.
        FunctionsMap.AdjustProjParameters(p)
        Assert.Equal(45D, p.centerLat)
        Assert.Equal(-10D, p.centerLon)
        Assert.Equal(1D, p.scaleX)
        Assert.Equal(0D, p.firstStdLat)
        Assert.Equal(0D, p.centerLineAzimuth)
        ' After adjustment the result matches the Bonne row of the theory (centre -10, 45, scale
        ' 1), 1652775.25 m.
        Dim c = Geo(12, 47).ProjectionForward(FunctionsMap.SetDatumDefault(), p)
        Assert.Equal(1652775.2517, c.X, 0.01)
    End Sub
End Class

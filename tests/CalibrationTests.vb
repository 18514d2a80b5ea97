Imports Cartography.Coordinates

' A 1000 x 1000 pixel map of 12°E–13°E, 46°N–47°N under Longitude/Latitude on WGS84:
' lon = 12 + x / 1000, lat = 47 - y / 1000. One degree is a·π/180 = 111319.4908 m.
Public Class CalibrationTests
    ''' <summary>
    ''' The fake map spans one degree over 1000 pixels, so one pixel step is MPerDeg / 1000 metres
    ''' on either axis, about 111.32 m.
    ''' </summary>
    Private Const MPerDeg As Double = 111319.49079327357

    ''' <summary>
    ''' App.gDatums is replaced by a fresh table holding only the default datum. Every test that
    ''' relies on the table therefore sees the same single entry, whatever an earlier test put
    ''' there.
    ''' </summary>
    Friend Shared Sub UseWgs84Table()
        App.gDatums = New XsdDatums.datums
        App.gDatums.datumCollection.Add(FunctionsMap.SetDatumDefault())
    End Sub

    ''' <summary>
    ''' Pixels come as flat x, y pairs, so an odd count makes pixels(i + 1) run past the end. Each
    ''' pair becomes a reference point on the header's formula; for example (250, 750) gets lon
    ''' 12.25 and lat 46.25. CDec keeps 250 / 1000 exact before the value is stored.
    ''' </summary>
    Private Shared Function NewMap(ParamArray pixels As Integer()) As XsdMap.map
        UseWgs84Table()
        Dim map As New XsdMap.map
        map.metadata = FunctionsMap.SetMetadataDefault()
        map.metadata.name = "Test sheet"
        map.datum = App.cDatumStd
        map.proj = FunctionsMap.SetProjDefault()
        map.size.width = 1000
        map.size.height = 1000
        For i = 0 To pixels.Length - 1 Step 2
            Dim p As New XsdMap.grefpntType
            p.x = pixels(i) : p.y = pixels(i + 1)
            p.lon = 12 + CDec(pixels(i)) / 1000 : p.lat = 47 - CDec(pixels(i + 1)) / 1000
            map.gref.grefpntCollection.Add(p)
        Next
        Return map
    End Function

    ''' <summary>
    ''' Pixel (250, 750) with a zero offset should map to 12.25 and 46.25 degrees times MPerDeg. The
    ''' trip back through DistToPix must land on the same pixel, so the forward and inverse
    ''' coefficients have to agree.
    ''' </summary>
    Private Shared Sub AssertPixelRoundTrip(map As XsdMap.map)
        Dim m = PixToDist(1, New Point(250, 750), New Point(0, 0), map)
        Assert.Equal(12.25 * MPerDeg, m.X, 0.001)
        Assert.Equal(46.25 * MPerDeg, m.Y, 0.001)
        Assert.Equal(New Point(250, 750), DistToPix(1, m, New Point(0, 0), map))
    End Sub

    <Fact>
    Public Sub TwoPointsGiveASimilarity()
        Dim map = NewMap(0, 0, 1000, 1000)
        FunctionsMap.EvaluateCoeffFor(map)
        FunctionsMap.EvaluateCoeffInv(map)
        ' Two points fix only scale, rotation and offset, so four coefficients are enough.
        Assert.Equal(4, map.gref.forCoeffCollection.Count)
        Assert.Equal(MPerDeg / 1000, map.gref.forCoeffCollection(0), 0.000001)
        ' 12.5 degrees is the longitude at x = 500, where both the image centre and the two
        ' points' mean lie. The constant term is therefore not the value at pixel (0, 0), which
        ' would be 12 × MPerDeg.
        Assert.Equal(12.5 * MPerDeg, map.gref.forCoeffCollection(1), 0.001)
        ' The sign is negative because pixel y grows southward while latitude falls.
        Assert.Equal(-MPerDeg / 1000, map.gref.forCoeffCollection(2), 0.000001)
        AssertPixelRoundTrip(map)
        ' A point at the image centre gives a zero first pivot, solved by a column swap.
        Dim centred = NewMap(500, 500, 1000, 1000)
        FunctionsMap.EvaluateCoeffFor(centred)
        FunctionsMap.EvaluateCoeffInv(centred)
        AssertPixelRoundTrip(centred)
    End Sub

    <Fact>
    Public Sub ThreePointsGiveAnAffineMapThatIsDescribed()
        Dim map = NewMap(0, 0, 1000, 0, 0, 1000)
        FunctionsMap.EvaluateCoeffFor(map)
        FunctionsMap.EvaluateCoeffInv(map)
        Assert.Equal(6, map.gref.forCoeffCollection.Count)
        AssertPixelRoundTrip(map)
        ' The cover is expected to run exactly from corner to corner of the 1000 × 1000 image.
        ' Rounding to six decimals absorbs floating error in the bounds.
        Assert.True(FunctionsMap.EvaluateCoverMap(map))
        Assert.Equal(12D, Math.Round(map.metadata.bounds.minlon, 6))
        Assert.Equal(13D, Math.Round(map.metadata.bounds.maxlon, 6))
        Assert.Equal(46D, Math.Round(map.metadata.bounds.minlat, 6))
        Assert.Equal(47D, Math.Round(map.metadata.bounds.maxlat, 6))
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Assert.Equal(0, FunctionsMap.GetMapRotation(map, wgs84), 0.000001)
        ' GeographicLib: (46.005, 12.005) to (46.005, 12.995) is 76681.264 m over 990 pixels.
        Dim mtPixel = FunctionsMap.GetMapMtPixel(map, wgs84)
        ' On the test's formula the two points are pixels (5, 995) and (995, 995), and 76681.264 /
        ' 990 = 77.4558.
        Assert.Equal(77.4558, mtPixel, 0.0001)
        Assert.Equal(11, FunctionsMap.GetGoogleZoom(mtPixel))
        Dim info = FunctionsMap.GetMapInformation("test.map", map, wgs84, wgs84)
        Assert.Contains("Name: Test sheet", info)
        Assert.Contains("Ellipsoid: WGS84", info)
        Assert.Contains("Projection: Longitude/Latitude", info)
        Assert.Contains("Georeference", info)
        Assert.Contains("Inverse coefficients", info)
        ' Seen from the far side of the globe, no reference point can be projected.
        map.proj = ProjectionTests.Proj("Orthographic", -168, 0)
        ' Even when no reference point can be projected, GetMapInformation must still return text
        ' naming the projection rather than throw.
        Assert.Contains("Projection: Orthographic", FunctionsMap.GetMapInformation("test.map", map, wgs84, wgs84))
    End Sub

    <Fact>
    Public Sub FourPointsAreAveraged()
        Dim map = NewMap(0, 0, 1000, 0, 0, 1000, 1000, 1000)
        FunctionsMap.EvaluateCoeffFor(map)
        FunctionsMap.EvaluateCoeffInv(map)
        Assert.Equal(6, map.gref.forCoeffCollection.Count)
        ' With four points lying exactly on the plane the fit has no residual. Index 1 here
        ' follows the affine layout, not the two-point layout, where it held the offset.
        Assert.Equal(0, map.gref.forCoeffCollection(1), 0.000001)
        AssertPixelRoundTrip(map)
    End Sub

    <Fact>
    Public Sub OnePointIsTooFew()
        Dim map = NewMap(0, 0)
        ' Assert.Throws(Of Exception) passes only when the thrown object is exactly Exception, not
        ' a subclass.
        Dim ex = Assert.Throws(Of Exception)(Sub() FunctionsMap.EvaluateCoeffFor(map))
        Assert.Equal("Too few reference points.", ex.Message)
    End Sub

    <Fact>
    Public Sub AltGridWithOnlyAnEastIncrementIsDescribed()
        ' This map has no reference points at all; the description must still be built from the
        ' grid settings alone.
        Dim map = NewMap()
        map.altGrid.eastIncrement = 1000
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Dim info = FunctionsMap.GetMapInformation("test.map", map, wgs84, wgs84)
        Assert.Contains("Alternative grid", info)
        Assert.Contains("East increment: 1000 Meters", info)
        Assert.DoesNotContain("North increment", info)
    End Sub

    <Fact>
    Public Sub ScreenPixelsAndMetres()
        Dim m = PixToDist(2, New CartMeters(0, 0, 0), New Point(100, 50), New Point(10, 20))
        Assert.Equal(220, m.X)
        Assert.Equal(-140, m.Y)
        ' Going back through DistToPix with the same scale and offsets must return the screen
        ' pixel (10, 20).
        Assert.Equal(New Point(10, 20), DistToPix(2, New CartMeters(0, 0, 0), New Point(100, 50), m))
    End Sub
End Class

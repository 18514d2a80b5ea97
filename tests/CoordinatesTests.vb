Imports Cartography.Coordinates

Public Class CoordinatesTests

    Friend Shared Function Ed50() As XsdDatums.datumType
        Dim d As New XsdDatums.datumType
        Dim f As Double = 1 / 297.0
        d.name = "European 1950"
        d.ellipsoid = "International 1924"
        d.rMajor = 6378388
        d.invFlattening = 297
        d.flattening = f
        d.rMinor = d.rMajor * (1 - f)
        d.eccentricity = Math.Sqrt(2 * f - f * f)
        d.eccentricitySec = Math.Sqrt(d.rMajor ^ 2 - d.rMinor ^ 2) / d.rMinor
        d.centerX = -87
        d.centerY = -98
        d.centerZ = -121
        Return d
    End Function

    <Fact>
    Public Sub UtmRoundTripOnWgs84()
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Dim utm = New GeoCoordRad(DegToRad(12.4922), DegToRad(41.8902), 0).ToGeoCoordUTM(wgs84)
        Assert.Equal(33, utm.Zone)
        Assert.Equal("N"c, utm.ZoneNS)
        Assert.Equal(291945.994, utm.X, 0.01)
        Assert.Equal(4640626.597, utm.Y, 0.01)
        Dim back = utm.ToGeoCoordRad(wgs84)
        Assert.Equal(12.4922, RadToDeg(back.Longitude), 0.0000001)
        Assert.Equal(41.8902, RadToDeg(back.Latitude), 0.0000001)
    End Sub

    <Fact>
    Public Sub DatumShiftWgs84ToEd50()
        Dim p = Functions.ConvDatum(New GeoCoordRad(DegToRad(12.4922), DegToRad(41.8902), 0), FunctionsMap.SetDatumDefault(), Ed50())
        Assert.Equal(41.891190361, RadToDeg(p.Latitude), 0.00000001)
        Assert.Equal(12.493126096, RadToDeg(p.Longitude), 0.00000001)
    End Sub

    <Fact>
    Public Sub DeterminantOfNonSquareMatrixThrowsItsMessage()
        Dim ex = Assert.Throws(Of Exception)(Function() Functions.Determinant(New Double(1, 2) {}))
        Assert.Equal("The matrix must be N x N.", ex.Message)
    End Sub
End Class

Imports Cartography.Coordinates

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The assembly attribute above runs tests one at a time. Tests here and in other classes overwrite
''' shared state such as App.gDatums, App.gConversionUnits, the clipboard and the temporary
''' elevation tile.
''' </summary>
Public Class CoordinatesTests

    ''' <summary>
    ''' The International 1924 ellipsoid with a three-parameter shift, since no rotation or scaling
    ''' is set. For example b = 6378388 × 296 / 297 = 6356911.946 m, and e is sqrt(2f − f²).
    ''' </summary>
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
        ' The inverse must come back within 1e-7 degrees, roughly a centimetre.
        Dim back = utm.ToGeoCoordRad(wgs84)
        Assert.Equal(12.4922, RadToDeg(back.Longitude), 0.0000001)
        Assert.Equal(41.8902, RadToDeg(back.Latitude), 0.0000001)
    End Sub

    <Fact>
    Public Sub DatumShiftWgs84ToEd50()
        Dim p = Functions.ConvDatum(New GeoCoordRad(DegToRad(12.4922), DegToRad(41.8902), 0), FunctionsMap.SetDatumDefault(), Ed50())
        ' Moving from WGS84 to ED50 shifts the point about 0.00099° north and 0.00093° east.
        Assert.Equal(41.891190361, RadToDeg(p.Latitude), 0.00000001)
        Assert.Equal(12.493126096, RadToDeg(p.Longitude), 0.00000001)
    End Sub

    <Fact>
    Public Sub SevenParameterShiftAndEcef()
        Dim bessel As New XsdDatums.datumType
        Dim f As Double = 1 / 299.1528128
        bessel.name = "Potsdam"
        bessel.rMajor = 6377397.155
        bessel.rMinor = bessel.rMajor * (1 - f)
        bessel.eccentricity = Math.Sqrt(2 * f - f * f)
        bessel.eccentricitySec = Math.Sqrt(bessel.rMajor ^ 2 - bessel.rMinor ^ 2) / bessel.rMinor
        bessel.centerX = 598.1 : bessel.centerY = 73.7 : bessel.centerZ = 418.2
        bessel.rotationX = 0.202 : bessel.rotationY = 0.041 : bessel.rotationZ = -2.455
        bessel.scaling = 6.7
        ' Unlike Ed50, this datum sets rotation and scaling as well as the centre shift, so the
        ' seven-parameter path of ConvDatum is used.
        Dim p = Functions.ConvDatum(New GeoCoordRad(DegToRad(13.4), DegToRad(52.5), 0), bessel, FunctionsMap.SetDatumDefault())
        Assert.Equal(52.4985963364, RadToDeg(p.Latitude), 0.00000001)
        Assert.Equal(13.3982587905, RadToDeg(p.Longitude), 0.00000001)

        Dim ecef = New GeoCoordRad(DegToRad(12.4922), DegToRad(41.8902), 100).ToGeoCoordECEF(FunctionsMap.SetDatumDefault())
        Assert.Equal(4642647.502, ecef.X, 0.001)
        Assert.Equal(1028587.098, ecef.Y, 0.001)
        Assert.Equal(4236599.6, ecef.Z, 0.001)
        ' Converting back from ECEF must restore the 100 m height given above.
        Assert.Equal(100, ecef.ToGeoCoordRad(FunctionsMap.SetDatumDefault()).Height, 0.001)
    End Sub

    <Fact>
    Public Sub DeterminantOfNonSquareMatrixThrowsItsMessage()
        ' New Double(1, 2) {} has upper bounds 1 and 2, so it is a 2 × 3 matrix.
        Dim ex = Assert.Throws(Of Exception)(Function() Functions.Determinant(New Double(1, 2) {}))
        Assert.Equal("The matrix must be N x N.", ex.Message)
    End Sub
End Class

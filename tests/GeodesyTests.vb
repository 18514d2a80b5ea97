Imports Cartography.Coordinates

' Expected values: Vincenty's published test line and GeographicLib.
Public Class GeodesyTests

    ''' <summary>
    ''' CoordDMS takes sign, degrees, minutes and seconds. Flinders Peak is 37°57′03.7203″S
    ''' 144°25′29.5244″E.
    ''' </summary>
    Private Shared ReadOnly FlindersPeak As New GeoCoordRad(DmsToRad(New CoordDMS(1, 144, 25, 29.5244)), DmsToRad(New CoordDMS(-1, 37, 57, 3.7203)), 0)
    Private Shared ReadOnly Buninyong As New GeoCoordRad(DmsToRad(New CoordDMS(1, 143, 55, 35.3839)), DmsToRad(New CoordDMS(-1, 37, 39, 10.1561)), 0)

    <Fact>
    Public Sub DistanceAzimuthAndDestinationOnWgs84()
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Assert.Equal(54972.271, OrthodromicDistance(FlindersPeak, Buninyong, wgs84), 0.001)
        ' 306°52′05.37″ is 306 + 52 / 60 + 5.37 / 3600 = 306.868158°.
        Assert.Equal(306.868159, RadToDeg(ComputeAzimuth(FlindersPeak, Buninyong, wgs84)), 0.000001)
        Dim dest = ComputeDestination(FlindersPeak, DegToRad(306.868159), 54972.271, wgs84)
        Assert.Equal(-37.652821141, RadToDeg(dest.Latitude), 0.00000001)
        Assert.Equal(143.926495528, RadToDeg(dest.Longitude), 0.00000001)
    End Sub

    <Fact>
    Public Sub AngleAndUnitConversions()
        ' 0.9510334 × 60 = 57.062′, and 0.062004 × 60 = 3.72024″, which rounds to 3.72 at two
        ' places.
        Dim dms = DegToDms(-37.9510334, 2)
        Assert.Equal(-1, dms.Sign)
        Assert.Equal(37, dms.Degree)
        Assert.Equal(57, dms.Minutes)
        Assert.Equal(3.72, dms.Seconds, 0.000001)
        ' Rounding the seconds loses precision, so the value comes back as 37 + 57 / 60 + 3.72 /
        ' 3600 = 37.951033333 rather than the input.
        Assert.Equal(-37.951033333, DmsToDeg(dms), 0.000000001)
        Dim dmm = DegToDmm(12.5125, 3)
        Assert.Equal(12, dmm.Degree)
        ' 0.5125 × 60 = 30.75 minutes.
        Assert.Equal(30.75, dmm.Minutes, 0.000001)
        Assert.Equal(12.5125, DmmToDeg(dmm), 0.000000001)
        Dim rdms = RadToDms(Math.PI / 4, 0)
        Assert.Equal(45, rdms.Degree)
        Assert.Equal(0, rdms.Minutes)
        Dim km As New XsdConversionUnits.conversionUnitType
        km.name = "Kilometer"
        km.scale = 1000
        App.gConversionUnits = New XsdConversionUnits.conversionUnits
        App.gConversionUnits.conversionUnitCollection.Add(km)
        ' The unit is looked up by name in App.gConversionUnits, so 2500 m / 1000 = 2.5 km.
        Assert.Equal(2.5, MtToXXX(2500, "Kilometer"))
        Assert.Equal(2500, XXXToMt(2.5, "Kilometer"))
    End Sub

    <Fact>
    Public Sub InDegWrapsThroughNorth()
        ' The range 350 to 10 wraps through north, so 359.5 and 5 fall inside it while 180 does
        ' not.
        Assert.True(InDeg(359.5, 350, 10))
        Assert.True(InDeg(5, 350, 10))
        Assert.False(InDeg(180, 350, 10))
        Assert.True(InDeg(20, 10, 30))
    End Sub
End Class

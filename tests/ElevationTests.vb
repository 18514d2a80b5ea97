Imports Cartography.Coordinates

Public Class ElevationTests

    ' A synthetic 3-arc-second SRTM tile N45E012: 1201 x 1201 big-endian samples, rows from the
    ' north edge, columns from the west edge.
    Private Shared Function Tile() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "cartography-dem") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' The array holds 1201 × 1201 samples of two bytes each, and every sample starts at zero.
        Dim data(1201 * 1201 * 2 - 1) As Byte
        Dim put = Sub(row As Integer, col As Integer, value As Short)
                      Dim b = BitConverter.GetBytes(value)
                      ' BitConverter gives the platform's little-endian order, so b(1), the high
                      ' byte, is stored first.
                      data((row * 1201 + col) * 2) = b(1)
                      data((row * 1201 + col) * 2 + 1) = b(0)
                  End Sub
        put(600, 300, 1234)     ' 45°30'N 12°15'E
        put(300, 900, 200)      ' 45°45'N 12°45'E: low byte 0xC8
        put(1200, 0, -5)        ' 45°00'N 12°00'E: 0xFFFB
        ' The directory ends with a separator so that plain concatenation here, and in callers
        ' given dir, forms a valid path.
        File.WriteAllBytes(dir & "N45E012.hgt", data)
        FunctionsEle.ForceReadFile()
        Return dir
    End Function

    Private Shared Function At(lon As Double, lat As Double) As GeoCoordRad
        Return New GeoCoordRad(DegToRad(lon), DegToRad(lat), 0)
    End Function

    <Fact>
    Public Sub SamplesOfASyntheticTile()
        Dim dir = Tile()
        ' Samples are 1/1200 degree apart, so row 600, column 300 is 46 − 0.5 = 45.5°N and 12 +
        ' 0.25 = 12.25°E.
        Assert.Equal(1234S, FunctionsEle.GetElevation(At(12.25, 45.5), dir))
        Assert.Equal(200S, FunctionsEle.GetElevation(At(12.75, 45.75), dir))
        Assert.Equal(-5S, FunctionsEle.GetElevation(At(12, 45), dir))
        ' Row 600, column 600 was never written, so it reads as zero.
        Assert.Equal(0S, FunctionsEle.GetElevation(At(12.5, 45.5), dir))
        ' No tile covers 50.5°N 50.5°E, and Short.MinValue marks the missing value.
        Assert.Equal(Short.MinValue, FunctionsEle.GetElevation(At(50.5, 50.5), dir))
    End Sub

    <Fact>
    Public Sub TileNamesAndTheirList()
        Assert.Equal("N45E012.hgt", FunctionsEle.GetDemFilename(45, 12))
        ' Latitude gets two digits and longitude three, both zero-padded, with S or W for negative
        ' values.
        Assert.Equal("S04W071.hgt", FunctionsEle.GetDemFilename(-4, -71))
        Dim list As New XsdDemFtpFiles.demFtpFiles
        For Each name In {"N44E012.hgt", "N45E012.hgt"}
            Dim f As New XsdDemFtpFiles.demFtpFileType
            f.fileName = name
            list.demFtpFileCollection.Add(f)
        Next
        ' The lookup ignores case and returns the zero-based index, or −1 when no entry matches.
        Assert.Equal(1, FunctionsEle.GetDemFtpFileNum(list, "n45e012.HGT"))
        Assert.Equal(-1, FunctionsEle.GetDemFtpFileNum(list, "N46E012.hgt"))
    End Sub

    <Fact>
    Public Sub WalkingTravelTime()
        ' Minutes: 60 / speed per flat km, times the grade polynomial and 1 + |grade| / 200.
        Assert.Equal(12.0, FunctionsTime.CalcTravelTime(5, 1000, 0), 0.000001)
        Assert.Equal(18.614148705, FunctionsTime.CalcTravelTime(5, 1000, 100), 0.000001)
        Assert.Equal(11.247355276, FunctionsTime.CalcTravelTime(5, 1000, -50), 0.000001)
        Assert.Equal(7.740504715, FunctionsTime.CalcTravelTime(5, 100, 60), 0.000001)
        ' A speed of 12 and a length of −1 are both rejected with −1.
        Assert.Equal(-1.0, FunctionsTime.CalcTravelTime(12, 1000, 0))
        Assert.Equal(-1.0, FunctionsTime.CalcTravelTime(5, -1, 0))
    End Sub
End Class

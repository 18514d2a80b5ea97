Imports Cartography.Coordinates
Imports Cartography.FunctionsVect

' Vector imports into a map in UTM zone 33 (Transverse Mercator, WGS84). Expected positions come
' from the UTM values of CoordinatesTests (GeographicLib), not from this library.
Public Class VectTests

    Friend Shared Function UtmMap() As XsdMap.map
        CalibrationTests.UseWgs84Table()
        Dim meter As New XsdConversionUnits.conversionUnitType
        meter.name = "Meter" : meter.scale = 1
        App.gConversionUnits = New XsdConversionUnits.conversionUnits
        App.gConversionUnits.conversionUnitCollection.Add(meter)
        Dim map As New XsdMap.map
        map.datum = App.cDatumStd
        map.proj = ProjectionTests.Proj("Transverse Mercator", 15, 0, 0.9996)
        map.proj.falseEasting = 500000
        Return map
    End Function

    Friend Shared Function LatLon() As CoordSystemType
        Dim cs As CoordSystemType
        cs.coordUnit = coordUnitType.LatLon
        Return cs
    End Function

    Private Shared Function Metric() As CoordSystemType
        Dim cs As CoordSystemType
        cs.coordUnit = coordUnitType.Metric
        cs.metricUnit = "Meter"
        Return cs
    End Function

    ''' <summary>
    ''' Shapefile file codes, file lengths and record headers are big-endian, but BinaryWriter
    ''' always writes little-endian. On a little-endian machine, reversing the BitConverter bytes
    ''' gives big-endian order, so 9994 (&amp;H270A) is written as 00 00 27 0A.
    ''' </summary>
    Private Shared Sub BE(w As BinaryWriter, v As Integer)
        Dim b = BitConverter.GetBytes(v)
        Array.Reverse(b)
        w.Write(b)
    End Sub

    ' A shapefile of one shape type; each record is a list of parts, each part a list of x, y.
    ' A record with no parts is written as a null shape.
    Private Shared Function Shp(name As String, type As Integer, ParamArray records As Double()()()) As String
        ' The records are collected in memory first because the file header must hold the total
        ' length before any record can follow it.
        Dim file = MapFileTests.TempFile(name & ".shp")
        Dim body As New MemoryStream
        Using w As New BinaryWriter(body)
            For r = 0 To records.Length - 1
                Dim parts = records(r)
                ' Each part is a flat list of x, y pairs, so a part of 6 doubles holds 3 points.
                Dim n = parts.Sum(Function(p) p.Length \ 2)
                ' Record content in bytes, without the 8-byte record header. A null shape has only
                ' its 4-byte type, and a point has type plus x and y (20). A polyline or polygon
                ' has type, a 32-byte box, part and point counts (44), then 4 per part index and
                ' 16 per point. For example, one part of 3 points gives 44 + 4 + 48 = 96.
                Dim content = If(parts.Length = 0, 4, If(type = 1, 20, 44 + 4 * parts.Length + 16 * n))
                ' Record numbers start at 1, and the content length is given in 16-bit words, so
                ' 96 bytes becomes 48.
                BE(w, r + 1) : BE(w, content \ 2)
                ' A record with no parts gets shape type 0, the null shape, whatever the file's
                ' type.
                w.Write(If(parts.Length = 0, 0, type))
                If type <> 1 AndAlso parts.Length > 0 Then
                    ' The record's bounding box is left as four zero doubles.
                    w.Write(New Byte(31) {})
                    w.Write(parts.Length) : w.Write(n)
                    ' Part starts are running point offsets: parts of 3 and 2 points start at 0
                    ' and 3.
                    Dim start = 0
                    For Each p In parts
                        w.Write(start) : start += p.Length \ 2
                    Next
                End If
                ' Coordinates follow as x then y doubles. For type 1 the single pair from Pt is
                ' the whole point.
                For Each p In parts
                    For Each v In p
                        w.Write(v)
                    Next
                Next
            Next
            Using f As New BinaryWriter(IO.File.Create(file))
                ' Header layout is file code 9994, five unused integers, then file length in
                ' words. That length is 50 words for the 100-byte header plus the body. Three
                ' records (a null shape and two points) give a body of 12 + 28 + 28 = 68 bytes, so
                ' the length is 84.
                BE(f, 9994) : f.Write(New Byte(19) {}) : BE(f, CInt(50 + body.Length \ 2))
                ' Version and shape type are little-endian, unlike the two values before them.
                f.Write(1000) : f.Write(type)
                ' Header bounds are fixed at x 12..13 and y 41..42 whatever the records hold;
                ' LoadHeaderShp reports xMax from here.
                f.Write(12.0) : f.Write(41.0) : f.Write(13.0) : f.Write(42.0)
                ' The Z and M ranges are left at zero.
                f.Write(New Byte(31) {})
                f.Write(body.ToArray())
            End Using
        End Using
        Return file
    End Function

    ''' <summary>
    ''' A one-part record holding a single x, y pair.
    ''' </summary>
    Private Shared Function Pt(x As Double, y As Double) As Double()()
        Return {New Double() {x, y}}
    End Function

    <Fact>
    Public Sub ShapefilesIntoThemesAndToponyms()
        Dim map = UtmMap()
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        Dim lonlat = FunctionsMap.SetProjDefault()
        ' The leading empty record is a null shape. The count of 2 below shows it adds no point.
        Dim points = Shp("points", 1, New Double()() {}, Pt(12.4922, 41.8902), Pt(12.5, 41.9))
        Dim header = LoadHeaderShp(points)
        Assert.Equal(9994, header.fileCode)
        Assert.Equal(1, header.shapeType)
        Assert.Equal(13.0, header.xMax)
        ' Each AddShpToMap call appends one theme, so Places, Roads and Lakes end up at indices 0,
        ' 1 and 2.
        AddShpToMap(map, LatLon(), wgs84, lonlat, FunctionsMap.SetThemeAttribDefault("Places"), SetShapeFieldMapDefault(), points, Path.GetTempPath())
        AddShpToMap(map, LatLon(), wgs84, lonlat, FunctionsMap.SetThemeAttribDefault("Roads"), SetShapeFieldMapDefault(),
                    Shp("line", 3, {New Double() {12.4922, 41.8902, 12.5, 41.9, 12.6, 41.95}}), Path.GetTempPath())
        AddShpToMap(map, LatLon(), wgs84, lonlat, FunctionsMap.SetThemeAttribDefault("Lakes"), SetShapeFieldMapDefault(),
                    Shp("area", 5, {New Double() {12.4, 41.8, 12.4922, 41.8902, 12.6, 41.8, 12.4, 41.8}}), Path.GetTempPath())
        Assert.Equal(3, map.vect.themeCollection.Count)
        Dim p = map.vect.themeCollection(0).pointsCollection(0)
        ' These are the UTM zone 33 easting and northing of 12.4922°E 41.8902°N.
        Assert.Equal(291945.994, CDbl(p.x), 0.01)
        Assert.Equal(4640626.597, CDbl(p.y), 0.01)
        Assert.Equal(2, GetPointCount(map))
        Assert.Equal(3, map.vect.themeCollection(1).polyLinesCollection(0).partsCollection(0).Count)
        Assert.Equal(1, GetPolygonCount(map))
        ' The ring repeats its first point to close, and all four points are kept.
        Assert.Equal(4, map.vect.themeCollection(2).polygonsCollection(0).partsCollection(0).Count)

        Dim toponyms As New XsdToponyms.toponyms
        AddShpToToponyms(toponyms, wgs84, LatLon(), wgs84, lonlat, SetShapeFieldTopDefault(), points, Path.GetTempPath())
        Assert.Equal(2, toponyms.toponymCollection.Count)
        Assert.Equal(12.4922D, Math.Round(toponyms.toponymCollection(0).lon, 6))
        Assert.Equal(41.9D, Math.Round(toponyms.toponymCollection(1).lat, 6))
        ' This is the name given to points written without any attribute data.
        Assert.Equal("???", toponyms.toponymCollection(0).name)
    End Sub

    <Fact>
    Public Sub ShapefileOfAnotherTypeIsRefused()
        Dim map = UtmMap()
        ' Type 7 is not a point, polyline or polygon, and AddShpToMap refuses it with this
        ' message.
        Dim ex = Assert.Throws(Of Exception)(Function() AddShpToMap(map, LatLon(), FunctionsMap.SetDatumDefault(), FunctionsMap.SetProjDefault(),
                    FunctionsMap.SetThemeAttribDefault("Bad"), SetShapeFieldMapDefault(), Shp("bad", 7, Pt(1, 2)), Path.GetTempPath()))
        Assert.Equal("Invalid shapefile type.", ex.Message)
    End Sub

    ''' <summary>
    ''' A title line, then blocks that each open with a number and close with END, and a final END.
    ''' The tests show that the first coordinate line after a block number is not stored as a
    ''' vertex. So this block gives 3 points from 12.4922 and the second gives 2.
    ''' </summary>
    Private Const Dcw As String = "DCW theme
1
12.4 41.8
12.4922 41.8902
12.5 41.9
12.6 41.95
END
2
12.0 41.0
12.0 41.0
12.1 41.0
END
END
"

    <Fact>
    Public Sub DcwBlocksBecomePolygons()
        Dim map = UtmMap()
        AddDcwToMap(map, LatLon(), FunctionsMap.SetDatumDefault(), FunctionsMap.SetProjDefault(),
                    FunctionsMap.SetThemeAttribDefault("Coast"), MapFileTests.TempFile("coast.dcw", Dcw))
        Dim theme = map.vect.themeCollection(0)
        Assert.Equal("Coast", theme.desc)
        Assert.Equal(2, theme.polygonsCollection.Count)
        Dim first = theme.polygonsCollection(0).partsCollection(0)
        ' Three of the block's four coordinate lines become vertices, beginning at 12.4922,
        ' 41.8902.
        Assert.Equal(3, first.Count)
        Assert.Equal(291945.994, CDbl(first(0).x), 0.01)
        Assert.Equal(2, theme.polygonsCollection(1).partsCollection(0).Count)
    End Sub

    <Fact>
    Public Sub UnconvertiblePointsAreSkipped()
        ' Orthographic input centred on 12.5°E 41.9°N: (7000 km, 0) lies outside the globe's disc.
        Dim map = UtmMap()
        ' The input projection is orthographic, centred on 12.5°E 41.9°N, and its coordinates are
        ' metres.
        Dim ortho = ProjectionTests.Proj("Orthographic", 12.5, 41.9)
        Dim wgs84 = FunctionsMap.SetDatumDefault()
        AddDcwToMap(map, Metric(), wgs84, ortho, FunctionsMap.SetThemeAttribDefault("Mixed"), MapFileTests.TempFile("mixed.dcw", "DCW theme
1
0 0
0 0
7000000 0
1000 0
END
END
"))
        ' Of the four lines, the first is not stored and the 7000 km point cannot be converted,
        ' leaving the two at 0 and 1000 m.
        Assert.Equal(2, map.vect.themeCollection(0).polygonsCollection(0).partsCollection(0).Count)
        Dim toponyms As New XsdToponyms.toponyms
        ' The target datum here is ED50 rather than WGS84. The three points still lose only the
        ' off-disc one.
        AddShpToToponyms(toponyms, CoordinatesTests.Ed50(), Metric(), wgs84, ortho, SetShapeFieldTopDefault(),
                         Shp("mixed", 1, Pt(0, 0), Pt(7000000, 0), Pt(1000, 0)), Path.GetTempPath())
        Assert.Equal(2, toponyms.toponymCollection.Count)
    End Sub
    <Fact>
    Public Sub ReprojectionBoundsAndThemeHelpers()
        Dim map = UtmMap()
        AddDcwToMap(map, LatLon(), FunctionsMap.SetDatumDefault(), FunctionsMap.SetProjDefault(),
                    FunctionsMap.SetThemeAttribDefault("Coast"), MapFileTests.TempFile("coast.dcw", Dcw))
        ' Longitude/Latitude on WGS84 puts a·λ, a·φ in metres: one degree is 111319.4908 m.
        VectConvertDatumProj(map, FunctionsMap.SetDatumDefault(), map.proj, FunctionsMap.SetDatumDefault(), FunctionsMap.SetProjDefault())
        Dim first = map.vect.themeCollection(0).polygonsCollection(0).partsCollection(0)(0)
        Assert.Equal(12.4922 * 111319.4908, CDbl(first.x), 0.01)
        Assert.Equal(41.8902 * 111319.4908, CDbl(first.y), 0.01)
        ' The overall minimum x comes from 12.0 in the second block, which is not in the first
        ' polygon.
        Assert.Equal(12.0 * 111319.4908, CDbl(map.vect.bounds.minx), 0.01)
        Assert.Equal(41.95 * 111319.4908, CDbl(map.vect.themeCollection(0).bounds.maxy), 0.01)
        first.x = -1
        ' SetVectBounds recomputes the bounds from the vertices, so the edited vertex now sets
        ' minx.
        SetVectBounds(map)
        Assert.Equal(-1D, map.vect.bounds.minx)

        ' The lookup finds "Coast" from "coast " despite the different case and the trailing
        ' space.
        Assert.Equal(0, GetThemeNum(map, "coast ", 10))
        Assert.Equal(-1, GetThemeNum(map, "Lakes", 10))
        ' "Coast" is taken, so the new name is 10 characters long, starts with "Coast" and matches
        ' no existing theme. A free name such as "Lakes" is returned unchanged.
        Dim name = GetNewThemeName(map, "Coast", 10)
        Assert.Equal(10, name.Length)
        Assert.StartsWith("Coast", name)
        Assert.Equal(-1, GetThemeNum(map, name, 10))
        Assert.Equal("Lakes", GetNewThemeName(map, "Lakes", 10))

        ' -1 means nothing is selected.
        Assert.Equal(-1, GetSelectedPolygonNum(map).iPol)
        map.vect.themeCollection(0).polygonsCollection(1).selected = True
        ' The result carries both the theme index and the polygon index of the selected polygon.
        Dim sel = GetSelectedPolygonNum(map)
        Assert.Equal(0, sel.iThm)
        Assert.Equal(1, sel.iPol)
        Assert.Equal(-1, GetSelectedPointNum(map).iThm)
        ' Selecting a polygon does not mark its theme selected, which happens only through the
        ' theme's own flag.
        Assert.Equal(-1, GetSelectedThemeNum(map).iThm)
        map.vect.themeCollection(0).selected = True
        Assert.Equal(0, GetSelectedThemeNum(map).iThm)
    End Sub
End Class

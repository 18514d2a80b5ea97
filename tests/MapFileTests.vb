' Map calibration formats read from small hand-made files.
Public Class MapFileTests

    ''' <summary>
    ''' Every test file lives in one shared temp folder. When text is given, each LF in it is
    ''' written as CRLF. Without text the file is left untouched and only the path is returned, so a
    ''' file written earlier can be reread or a new output path obtained.
    ''' </summary>
    Friend Shared Function TempFile(name As String, Optional text As String = Nothing) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "cartography-tests")
        Directory.CreateDirectory(dir)
        Dim file = Path.Combine(dir, name)
        If text IsNot Nothing Then IO.File.WriteAllText(file, text.Replace(vbLf, vbCrLf))
        Return file
    End Function

    ''' <summary>
    ''' Point01 and Point02 give degrees and minutes (47°0'N 12°30'E is 47, 12.5; 46°30'N 13°0'E is
    ''' 46.5, 13), and Point03 gives UTM grid values in zone 33. Point04 is empty, and the expected
    ''' three points show it is skipped. MMPLL lists the NW, NE, SE and SW corners; MM1B is the
    ''' metres per pixel.
    ''' </summary>
    Private Const OziMap As String = "OziExplorer Map Data File Version 2.2
Test map
test.jpg
1 ,Map Code,
WGS 84,WGS 84,   0.0000,   0.0000,WGS 84
Reserved 1
Reserved 2
Magnetic Variation,,,E
Map Projection,(UTM) Universal Transverse Mercator,PolyCal,No,AutoCalOnly,No,BSBUseWPX,No
Point01,xy,    0,    0,in, deg,  47,  0.000000,N,  12, 30.000000,E, grid,   ,           ,           ,N
Point02,xy, 1000, 1000,in, deg,  46, 30.000000,N,  13,  0.000000,E, grid,   ,           ,           ,N
Point03,xy,  500,  500,in, deg,    ,          ,N,    ,          ,W, grid, 33,   300000.5,  5150000.25,N
Point04,xy,     ,     ,in, deg,    ,        ,,    ,        ,, grid,   ,           ,           ,
Projection Setup,,,,,,,,,,
MM0,Yes
MMPNUM,4
MMPXY,1,0,0
MMPXY,2,1000,0
MMPXY,3,1000,1000
MMPXY,4,0,1000
MMPLL,1,  12.500000,  47.000000
MMPLL,2,  13.000000,  47.000000
MMPLL,3,  13.000000,  46.500000
MMPLL,4,  12.500000,  46.500000
MM1B,38.5
IWH,Map Image Width/Height,1000,1000
"

    ''' <summary>
    ''' Shared by the first read, the reread and the read of the written file. The short datum "WGS
    ''' 84" is expected back as the long name. UTM is expected as Transverse Mercator with false
    ''' easting 500000 and centre 15, since zone 33 gives 33 × 6 − 183 = 15.
    ''' </summary>
    Private Shared Sub AssertOzi(ozi As FunctionsOzi.OziMaps)
        Assert.Equal("World Geodetic 1984 (WGS84)", ozi.OziDatum)
        Assert.Equal("Transverse Mercator", ozi.OziProjectionName)
        Assert.Equal(15D, ozi.OziProjCenterLon)
        Assert.Equal(500000D, ozi.OziProjFalseEasting)
        Assert.Equal(3, ozi.OziGrefPntCollection.Length)
        Assert.Equal("L"c, ozi.OziGrefPntCollection(0).latlonUtm)
        Assert.Equal(12.5D, ozi.OziGrefPntCollection(0).lon)
        Assert.Equal(47D, ozi.OziGrefPntCollection(0).lat)
        Assert.Equal(46.5D, ozi.OziGrefPntCollection(1).lat)
        Assert.Equal("U"c, ozi.OziGrefPntCollection(2).latlonUtm)
        Assert.Equal("33", ozi.OziGrefPntCollection(2).zone)
        Assert.Equal(300000.5D, ozi.OziGrefPntCollection(2).coordX)
        Assert.Equal(5150000.25D, ozi.OziGrefPntCollection(2).coordY)
        Assert.Equal(12.5D, ozi.OziNWLon)
        Assert.Equal(47D, ozi.OziNWLat)
        Assert.Equal(13D, ozi.OziNELon)
        Assert.Equal(46.5D, ozi.OziSELat)
        Assert.Equal(12.5D, ozi.OziSWLon)
        Assert.Equal(38.5D, ozi.OziSscaleMPixel)
        Assert.Equal(1000, ozi.OziSizeWidth)
    End Sub

    <Fact>
    Public Sub OziMapReadWriteRoundTrip()
        Dim ozi As New FunctionsOzi.OziMaps(TempFile("ozi.map", OziMap))
        AssertOzi(ozi)
        ' Reading again replaces the points instead of adding to them.
        ozi.ReadFile(TempFile("ozi.map"))
        AssertOzi(ozi)
        ' Setting the short datum name before writing still reads back as the long name, as
        ' AssertOzi checks.
        ozi.OziDatum = "WGS 84"
        ' 2.5125° is 2° 30.75', written with a decimal point also where the culture uses a comma.
        ozi.OziMagneticVariation = 2.5125D
        ' Italian uses a decimal comma, so this proves the writer's number format does not follow
        ' the thread culture. Finally restores the culture so later tests on the thread are
        ' unaffected.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            ozi.WriteFile(TempFile("ozi-out.map"))
            Assert.Contains("Magnetic Variation,2,30.75,E", IO.File.ReadAllLines(TempFile("ozi-out.map")))
            Dim back As New FunctionsOzi.OziMaps(TempFile("ozi-out.map"))
            AssertOzi(back)
            ' A range rather than an exact value leaves room for rounding in the
            ' degrees-and-minutes form on the way back.
            Assert.InRange(back.OziMagneticVariation, 2.5D, 2.52D)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub CompeGpsCalibrationRead()
        ' Coordinates=1 is expected to read as LatLon. Each P line holds pixel x and y, then "A",
        ' then longitude as coordX and latitude as coordY.
        Dim compe As New FunctionsCompeGps.CompeGpsMaps(TempFile("map.imp", "CompeGPS MAP File
<Header>
Version=2
VerCompeGPS=6.0
Projection=2,Mercator,
Coordinates=1
Datum=WGS 84
</Header>
<Map>
Bitmap=map.jpg
BitsPerPixel=0
BitmapWidth=800
BitmapHeight=600
Type=1
</Map>
<Calibration>
P0=0.00000000,0.00000000,A,12.50000000,47.00000000
P1=800.00000000,600.00000000,A,13.00000000,46.50000000
</Calibration>
"))
        Assert.Equal("Mercator", compe.CompeProjectionName)
        Assert.Equal(FunctionsCompeGps.CompeGpsMaps.CompeCoordinatesType.LatLon, compe.CompeCoordinates)
        Assert.Equal("map.jpg", compe.CompeBitmap)
        Assert.Equal(800, compe.CompeBitmapWidth)
        Assert.Equal(600, compe.CompeBitmapHeight)
        Assert.Equal(2, compe.CompeGrefPntCollection.Length)
        Assert.Equal(800D, compe.CompeGrefPntCollection(1).x)
        Assert.Equal(13D, compe.CompeGrefPntCollection(1).coordX)
        Assert.Equal(46.5D, compe.CompeGrefPntCollection(1).coordY)
        ' A second read of the same file must still give two points, not four.
        compe.ReadFile(TempFile("map.imp"))
        Assert.Equal(2, compe.CompeGrefPntCollection.Length)

        ' A minimal file with no section tags still parses. UTM zone 32 maps to Transverse
        ' Mercator with centre 9 (32 × 6 − 183), and the hemisphere comes back as 'N'.
        Dim utm As New FunctionsCompeGps.CompeGpsMaps(TempFile("utm.imp", "CompeGPS MAP File
Projection=19,UTM,32,N,
Coordinates=0
P0=10,20,32T,500000.5,5000000
"))
        Assert.Equal("Transverse Mercator", utm.CompeProjectionName)
        Assert.Equal(9D, utm.CompeProjCenterLon)
        Assert.Equal("N"c, utm.CompeGrefPntCollection(0).zoneNS)
        Assert.Equal(500000.5D, utm.CompeGrefPntCollection(0).coordX)

        ' Rewrites ozi.map and feeds it to the CompeGPS reader, which must reject it with a plain
        ' Exception and this exact message.
        Dim ex = Assert.Throws(Of Exception)(Sub() compe.ReadFile(TempFile("ozi.map", OziMap)))
        Assert.Equal("Invalid file.", ex.Message)
    End Sub

    <Fact>
    Public Sub GpsTunerCalibrationReadWrite()
        ' Lines are a header, image name, width, height, then "x;y;lon;lat" points up to "Border
        ' and Scale". The assertions read the next line as max lat, min lon, min lat, max lon, and
        ' the last as scale X;scale Y.
        Dim tuner As New FunctionsGpsTuner.GpsTunerMaps(TempFile("map.cal", "Map Calibration data file v3.0
map.jpg
800
600
0;0;12.5;47
800;600;13;46.5
Border and Scale
47;12.5;46.5;13
48.6;92.7
"))
        Assert.Equal(800, tuner.GpsTunerSizeWidth)
        Assert.Equal(2, tuner.GpsTunerGrefPntCollection.Length)
        Assert.Equal(13D, tuner.GpsTunerGrefPntCollection(1).lon)
        Assert.Equal(46.5D, tuner.GpsTunerBoundsMinLat)
        Assert.Equal(92.7D, tuner.GpsTunerScaleY)
        tuner.ReadFile(TempFile("map.cal"))
        Assert.Equal(2, tuner.GpsTunerGrefPntCollection.Length)
        ' A path with an accented letter must survive the write and read, so the file's text
        ' encoding round-trips.
        tuner.GpsTunerImageFileName = "C:\maps\Città alta.jpg"
        tuner.WriteFile(TempFile("out.cal"))
        Dim back As New FunctionsGpsTuner.GpsTunerMaps(TempFile("out.cal"))
        Assert.Equal("C:\maps\Città alta.jpg", back.GpsTunerImageFileName)
        Assert.Equal(600, back.GpsTunerGrefPntCollection(1).y)
        Assert.Equal(13D, back.GpsTunerBoundsMaxLon)
        Assert.Equal(48.6D, back.GpsTunerScaleX)
    End Sub

    <Fact>
    Public Sub KmlGroundOverlaysWithBoxAndQuad()
        ' The first overlay has a LatLonBox with rotation. The second has an XML comment before
        ' its name and a gx:LatLonQuad whose corners are split over lines. The assertions read the
        ' corners as SW, SE (altitude 10), NE, NW.
        Dim kml As New FunctionsKml.KmlMaps(TempFile("map.kml", "<?xml version=""1.0"" encoding=""UTF-8""?>
<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"">
<Folder>
<GroundOverlay><name>Box</name><Icon><href>box.jpg</href></Icon>
<LatLonBox><north>47</north><south>46.5</south><east>13</east><west>12.5</west><rotation>-3.5</rotation></LatLonBox>
</GroundOverlay>
<GroundOverlay><!-- scanned sheet --><name>Quad</name><Icon><href>quad.jpg</href></Icon>
<gx:LatLonQuad><coordinates>
  12.5,46.5 13,46.5,10
  13,47 12.5,47
</coordinates></gx:LatLonQuad>
</GroundOverlay>
</Folder>
</kml>"))
        Assert.Equal(2, kml.KmlGroundOverlays.Length)
        Dim box = kml.KmlGroundOverlays(0)
        Assert.Equal("Box", box.KmlName)
        Assert.Equal("box.jpg", box.KmlIconHref)
        Assert.Equal(47D, box.KmlLatLonBox.KmlBoxNorth)
        Assert.Equal(12.5D, box.KmlLatLonBox.KmlBoxWest)
        Assert.Equal(-3.5D, box.KmlLatLonBox.KmlBoxRotation)
        Dim quad = kml.KmlGroundOverlays(1).KmlLatLonQuad
        ' A file using the gx quad is expected to set this flag.
        Assert.True(kml.Kml22Extensions)
        Assert.Equal(46.5D, quad.KmlQuadSWLat)
        Assert.Equal(10D, quad.KmlQuadSEAlt)
        Assert.Equal(13D, quad.KmlQuadNELon)
        Assert.Equal(12.5D, quad.KmlQuadNWLon)
    End Sub

    <Fact>
    Public Sub WorldFileReadWrite()
        ' The six lines are read in order as PixelSizeX, RotationY, RotationX, PixelSizeY,
        ' CoordinateX, CoordinateY.
        Dim wf As New FunctionsWorldFile(TempFile("map.jgw", "2.5
0.1
-0.2
-2.5
300000.25
5150000.75
"))
        Assert.Equal(2.5, wf.PixelSizeX)
        Assert.Equal(0.1, wf.RotationY)
        Assert.Equal(-0.2, wf.RotationX)
        Assert.Equal(5150000.75, wf.CoordinateY)
        ' Writing and reading back must keep that line order and the full precision of the
        ' coordinates.
        wf.WriteFile(TempFile("out.jgw"))
        Dim back As New FunctionsWorldFile(TempFile("out.jgw"))
        Assert.Equal(-2.5, back.PixelSizeY)
        Assert.Equal(-0.2, back.RotationX)
        Assert.Equal(300000.25, back.CoordinateX)
    End Sub
End Class

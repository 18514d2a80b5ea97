Imports System.Xml.Serialization

' The XML definition and map files: written with XmlSerializer, read back whole.
Public Class XmlFileTests

    ''' <summary>
    ''' Serializes, reads the text back, then serializes the copy and compares both texts. Any field
    ''' lost on reading fails here even if no test asserts it. The deserialized copy is returned for
    ''' field checks.
    ''' </summary>
    Private Shared Function RoundTrip(Of T)(value As T) As T
        Dim serializer As New XmlSerializer(GetType(T))
        Dim first As New StringWriter
        serializer.Serialize(first, value)
        Dim back = CType(serializer.Deserialize(New StringReader(first.ToString)), T)
        Dim second As New StringWriter
        serializer.Serialize(second, back)
        Assert.Equal(first.ToString, second.ToString)
        Return back
    End Function

    <Fact>
    Public Sub MapDocument()
        ' UtmMap supplies the projection that the Transverse Mercator name and 0.9996 scale below
        ' are checked against.
        Dim map = VectTests.UtmMap()
        map.metadata.name = "Sheet"
        map.filename = "sheet.jpg"
        map.size.width = 1000 : map.size.height = 800
        Dim p As New XsdMap.grefpntType
        p.x = 10 : p.y = 20 : p.lon = 12.5D : p.lat = 41.9D
        map.gref.grefpntCollection.Add(p)
        map.gref.forCoeffCollection.Add(1.5)
        map.altGrid.eastIncrement = 1000
        ' Three coordinate lines give two vertices, because the first line after the block number
        ' is not stored.
        FunctionsVect.AddDcwToMap(map, VectTests.LatLon(), FunctionsMap.SetDatumDefault(), FunctionsMap.SetProjDefault(),
                    FunctionsMap.SetThemeAttribDefault("Coast"), MapFileTests.TempFile("coast2.dcw", "x
1
12.4 41.8
12.4922 41.8902
12.5 41.9
END
END
"))
        Dim back = RoundTrip(map)
        Assert.Equal("Sheet", back.metadata.name)
        Assert.Equal("Transverse Mercator", back.proj.name)
        Assert.Equal(0.9996D, back.proj.scaleX)
        Assert.Equal(800, back.size.height)
        Assert.Equal(41.9D, back.gref.grefpntCollection(0).lat)
        Assert.Equal(1000, back.altGrid.eastIncrement)
        ' The imported polygon survives serialization with both vertices.
        Assert.Equal(2, back.vect.themeCollection(0).polygonsCollection(0).partsCollection(0).Count)
    End Sub

    <Fact>
    Public Sub DatumsTable()
        Dim table As New XsdDatums.datums
        table.datumCollection.Add(FunctionsMap.SetDatumDefault())
        table.datumCollection.Add(CoordinatesTests.Ed50())
        ' ED50 comes second, so index 1 below checks its centre offset and inverse flattening
        ' after reading.
        Dim back = RoundTrip(table)
        Assert.Equal(2, back.datumCollection.Count)
        Assert.Equal(-121.0, back.datumCollection(1).centerZ)
        Assert.Equal(297.0, back.datumCollection(1).invFlattening)
        ' GetDatum looks the datum up by name in the table that was read back.
        Assert.Equal(App.cDatumStd, Functions.GetDatum(back, App.cDatumStd).name)
    End Sub

    <Fact>
    Public Sub ToponymList()
        Dim list As New XsdToponyms.toponyms
        Dim t As New XsdToponyms.toponymType
        ' Every field set here, including elevation and type, must survive the round trip.
        t.name = "Roma" : t.lat = 41.8902D : t.lon = 12.4922D : t.ele = 21 : t.type1 = "city"
        list.toponymCollection.Add(t)
        Dim back = RoundTrip(list)
        Assert.Equal("Roma", back.toponymCollection(0).name)
        Assert.Equal(12.4922D, back.toponymCollection(0).lon)
        Assert.Equal(21D, back.toponymCollection(0).ele)
        Assert.Equal("city", back.toponymCollection(0).type1)
    End Sub
End Class

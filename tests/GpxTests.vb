Imports System.Xml.Serialization

' GPX 1.1 helpers on a document read with XmlSerializer, and the toponym helpers.
Public Class GpxTests

    ''' <summary>
    ''' The document holds two waypoints named "1" and "Home", one route named "2" with points "3"
    ''' and "Bridge", and one track "Walk" with two points. Selection is carried in the
    ''' foreign-namespace extensions on "Home", on "Bridge" and on the route. One more extension, in
    ''' an unrelated namespace, sits at the gpx level.
    ''' </summary>
    Private Const Doc As String = "<?xml version=""1.0""?>
<gpx xmlns=""http://www.topografix.com/GPX/1/1"" xmlns:b=""http://www.belrifen.it/xsd/gpx_belrifen/1/1"" version=""1.1"" creator=""test"">
  <wpt lat=""45.5"" lon=""12.25""><name>1</name></wpt>
  <wpt lat=""45.0"" lon=""12.0""><name>Home</name><extensions><b:wptoptions><b:selected>true</b:selected></b:wptoptions></extensions></wpt>
  <rte><name>2</name>
    <rtept lat=""46"" lon=""12.5""><name>3</name></rtept>
    <rtept lat=""45.2"" lon=""11.5""><name>Bridge</name><extensions><b:wptoptions><b:selected>true</b:selected></b:wptoptions></extensions></rtept>
    <extensions><b:rteoptions><b:selected>true</b:selected></b:rteoptions></extensions>
  </rte>
  <trk><name>Walk</name><trkseg><trkpt lat=""45.1"" lon=""13""/><trkpt lat=""44.9"" lon=""12.1""/></trkseg></trk>
  <extensions><foo xmlns=""urn:other"">x</foo></extensions>
</gpx>"

    ''' <summary>
    ''' Deserializes the constant on every call, so each test works on its own fresh object tree and
    ''' may change it freely.
    ''' </summary>
    Private Shared Function ReadGpx() As XsdGpx.gpx
        Using reader As New StringReader(Doc)
            Return CType(New XmlSerializer(GetType(XsdGpx.gpx)).Deserialize(reader), XsdGpx.gpx)
        End Using
    End Function

    <Fact>
    Public Sub BoundsNamesAndNumbers()
        Dim gpx = ReadGpx()
        ' Bounds cover every wpt, rtept and trkpt. Min lat 44.9 and max lon 13 come from the track
        ' points, max lat 46 and min lon 11.5 come from the route points, and the waypoints set
        ' none of the four.
        FunctionsGpx.SetGpxBounds(gpx)
        Assert.Equal(44.9D, gpx.metadata.bounds.minlat)
        Assert.Equal(46D, gpx.metadata.bounds.maxlat)
        Assert.Equal(11.5D, gpx.metadata.bounds.minlon)
        Assert.Equal(13D, gpx.metadata.bounds.maxlon)
        ' "home " must find "Home" at index 1, so the lookup ignores case and trailing spaces; a
        ' name with no match gives -1.
        Assert.Equal(1, FunctionsGpx.GetWaypointNum(gpx, "home ", 10))
        Assert.Equal(-1, FunctionsGpx.GetWaypointNum(gpx, "Away", 10))
        Assert.Equal(0, FunctionsGpx.GetRouteNum(gpx, "2", 10))
        ' Looks up route "2" first, then "bridge" among that route's points, giving the point's
        ' index inside the route.
        Assert.Equal(1, FunctionsGpx.GetRouteWaypointNum(gpx, "2", "bridge", 10, 10))
        Assert.Equal(0, FunctionsGpx.GetTrackNum(gpx, "WALK", 10))
        ' The expected new numbers fit the smallest unused positive integer name. Waypoints use
        ' "1", so 2; the route uses "2", so 1; the track has no numeric name, so 1. The route
        ' point "3" does not count toward waypoints.
        Assert.Equal(2, FunctionsGpx.GetNewWaypointNum(gpx))
        Assert.Equal(1, FunctionsGpx.GetNewRouteNum(gpx))
        Assert.Equal(1, FunctionsGpx.GetNewTrackNum(gpx))
        ' Only "Home" carries a selected flag among the waypoints.
        Assert.Equal(1, FunctionsGpx.GetSelectedWaypointNum(gpx).iWpt)
        ' The route result gives both the selected route (0) and its selected point ("Bridge", 1);
        ' a track with no flag gives -1.
        Dim rte = FunctionsGpx.GetSelectedRouteNum(gpx)
        Assert.Equal(0, rte.iRte)
        Assert.Equal(1, rte.iWpt)
        Assert.Equal(-1, FunctionsGpx.GetSelectedTrackNum(gpx).iTrk)
    End Sub

    <Fact>
    Public Sub ExtensionsAreRemoved()
        Dim gpx = ReadGpx()
        ' Before removal, the gpx-level extensions hold the element from the other namespace.
        Assert.NotNull(gpx.extensions.Any)
        FunctionsGpx.RemoveGpxExtensions(gpx)
        Assert.Null(gpx.extensions.Any)
        Dim xml As New StringWriter
        ' After removal, serializing again must drop the foreign namespace entirely while leaving
        ' waypoint attributes intact.
        Call New XmlSerializer(GetType(XsdGpx.gpx)).Serialize(xml, gpx)
        Assert.DoesNotContain("urn:other", xml.ToString)
        Assert.Contains("lat=""45.5""", xml.ToString)
    End Sub

    <Fact>
    Public Sub ToponymNumbersAndSelection()
        Dim top As New XsdToponyms.toponyms
        For Each name In {"1", "2", "5", "Rome"}
            Dim t As New XsdToponyms.toponymType
            t.name = name
            top.toponymCollection.Add(t)
        Next
        ' Names "1", "2" and "5" are taken, so 3 is the smallest free number; "Rome" is ignored.
        Assert.Equal(3, FunctionsTop.GetNewToponymNum(top))
        Assert.Equal(-1, FunctionsTop.GetSelectedToponymNum(top).iTop)
        ' Index 3 is "Rome"; selection is found by the flag, not by a numeric name.
        top.toponymCollection(3).selected = True
        Assert.Equal(3, FunctionsTop.GetSelectedToponymNum(top).iTop)
    End Sub
End Class

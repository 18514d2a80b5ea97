Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets

' Geocoding, reverse geocoding and routing through the local stand-in (stubs/GeoServices) as the
' HTTP proxy; the library's URLs stay as they are.
Public Class GeocodingTests
    Implements IDisposable

    Private ReadOnly server As Process
    Private ReadOnly port As Integer

    ''' <summary>
    ''' Binding port 0 lets the system pick a free port, which is read back and released for the
    ''' server to use.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own server, and Dispose
    ''' kills it afterwards.
    ''' </summary>
    Public Sub New()
        port = FreePort()
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GeoServices.exe") & """ " & port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading the server's first output line waits for the listening message, so no test
        ' connects before the listener has started.
        server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
    End Sub

    <Fact>
    Public Sub KnownAndUnknownPlaces()
        Dim found = FunctionsGeo.Geocoding("venezia", "127.0.0.1", port)
        Assert.Null(found.ErrorText)
        Assert.Equal(45.4371, found.Latitude)
        Assert.Equal(12.3326, found.Longitude)
        Dim missing = FunctionsGeo.Geocoding("Atlantis", "127.0.0.1", port)
        ' An empty searchresults element becomes this error text.
        Assert.Equal("Unknown place.", missing.ErrorText)
    End Sub

    <Fact>
    Public Sub ReverseLookupGivesTheNearestPlace()
        ' The arguments are longitude first, then latitude.
        Dim place = FunctionsGeo.InverseGeocoding(12.49, 41.89, "127.0.0.1", port)
        Assert.Null(place.ErrorText)
        Assert.Equal("Roma", place.PlaceText)
    End Sub

    <Fact>
    Public Sub RouteIsTheStraightLine()
        Dim route = FunctionsGeo.Autorouting(12.4829, 41.8933, 9.1895, 45.4643, FunctionsGeo.TransportType.foot, FunctionsGeo.TrackType.shortest, "127.0.0.1", port)
        Assert.Null(route.ErrorText)
        ' Haversine on a 6371 km sphere: Roma to Milano.
        Assert.Equal(477.202, route.Distance, 0.001)
        Assert.Equal(2, route.Points.Length)
        Assert.Equal(12.4829, route.Points(0).Longitude)
        Assert.Equal(45.4643, route.Points(1).Latitude)
    End Sub

    <Fact>
    Public Sub NoServerListening()
        ' A port just released has nothing listening on it, so the connection fails.
        Dim result = FunctionsGeo.Geocoding("Roma", "127.0.0.1", FreePort())
        Assert.EndsWith("Check the Internet connection.", result.ErrorText)
    End Sub
End Class

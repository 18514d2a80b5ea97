Imports System.Threading
Imports Cartography.Coordinates

Public Class NmeaTests

    ''' <summary>
    ''' Ten seconds caps each wait, so a stalled worker fails the test instead of hanging the run.
    ''' </summary>
    Private Shared Function WaitFor(done As ManualResetEventSlim) As Boolean
        Return done.Wait(TimeSpan.FromSeconds(10))
    End Function

    <Fact>
    Public Sub ReplaysAFileLineByLine()
        ' Events arrive on the worker thread, so the shared event list is only appended under a
        ' lock.
        Dim nmea As New NmeaComm
        Dim events As New List(Of String)
        Dim positions As New List(Of Double())
        Dim satellites As Integer() = Nothing
        Dim visible = 0
        Dim done As New ManualResetEventSlim
        Dim add = Sub(name As String)
                      SyncLock events
                          events.Add(name)
                      End SyncLock
                  End Sub
        AddHandler nmea.PositionReceived, Sub(lat, lon)
                                              add("position")
                                              ' Positions arrive in radians and are stored as
                                              ' degrees, latitude first.
                                              positions.Add({RadToDeg(lat), RadToDeg(lon)})
                                          End Sub
        AddHandler nmea.AltitudeReceived, Sub(sea, ell) add("altitude " & sea & " " & ell)
        AddHandler nmea.SpeedReceived, Sub(v) add("speed " & Math.Round(v, 4))
        AddHandler nmea.BearingReceived, Sub(v) add("bearing " & v)
        AddHandler nmea.DateTimeChanged, Sub(d) add("time " & d.ToString("HH:mm:ss.fff"))
        AddHandler nmea.FixObtained, Sub() add("fix")
        AddHandler nmea.FixLost, Sub() add("lost")
        AddHandler nmea.SatellitesUsedReceived, Sub(used) add("used " & String.Join(" ", used))
        AddHandler nmea.PDOPReceived, Sub(v) add("pdop " & v)
        AddHandler nmea.HDOPReceived, Sub(v) add("hdop " & v)
        AddHandler nmea.VDOPReceived, Sub(v) add("vdop " & v)
        AddHandler nmea.SatelliteReceived, Sub(n, prn, az, el, snr)
                                               visible = n
                                               satellites = prn
                                               add("satellites")
                                           End Sub
        ' The file-ended event is the only signal that every line has been replayed.
        AddHandler nmea.NmeaCommSimFileStopped, Sub() done.Set()
        nmea.StartReceiveSimulationFile(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "replay.nmea"), FunctionsMap.SetDatumDefault(), 1)
        Assert.True(WaitFor(done))

        ' The fourth line's checksum is wrong, but a replayed line is parsed all the same.
        Assert.Equal(4, positions.Count)
        ' All four position sentences give events, including the one with the wrong checksum.
        Assert.Equal({-40.0, -20.0}, positions(3))
        Assert.All(positions.Take(3), Sub(p)
                                  Assert.Equal(48.1173, p(0), 0.000001)
                                  Assert.Equal(11.516666667, p(1), 0.000001)
                              End Sub)
        ' One fix loss and three fixes are expected from the replayed file.
        Assert.Equal(1, events.Where(Function(e) e = "lost").Count)
        Assert.Equal(3, events.Where(Function(e) e = "fix").Count)
        Assert.Contains("time 12:35:19.250", events)
        Assert.Contains("speed 41.4848", events)
        Assert.Contains("bearing 84.4", events)
        Assert.Contains("altitude 545.4 46.9", events)
        ' Used satellites fill a fixed list of twelve slots, with -1 in each empty slot.
        Assert.Contains("used 4 5 -1 9 12 -1 -1 24 -1 -1 -1 -1", events)
        Assert.Contains("pdop 2.5", events)
        Assert.Contains("hdop 1.3", events)
        Assert.Contains("vdop 2.1", events)
        ' The satellite event fires once, after the full set of eight visible satellites is known.
        Assert.Equal(1, events.Where(Function(e) e = "satellites").Count)
        Assert.Equal(8, visible)
        Assert.Equal({1, 2, 12, 14, 15, 16, 17, 18}, satellites)
        ' Once the file ends, input is inactive again without a call to StopReceive.
        Assert.Equal(NmeaComm.ActiveType.NoActive, nmea.Active)
    End Sub

    <Fact>
    Public Sub SimulatedCourseAdvancesAlongTheBearing()
        Dim nmea As New NmeaComm
        Dim positions As New List(Of Double())
        Dim enough As New ManualResetEventSlim
        ' The lock guards the list against the test thread, which reads it later. Six positions
        ' are enough to see movement.
        AddHandler nmea.PositionReceived, Sub(lat, lon)
                                              SyncLock positions
                                                  positions.Add({lat, lon})
                                                  If positions.Count >= 6 Then enough.Set()
                                              End SyncLock
                                          End Sub
        ' GeoCoordRad takes longitude before latitude, while the handler stores latitude first.
        Dim start As New GeoCoordRad(DegToRad(12), DegToRad(45), 0)
        ' Due north at 3600 km/h: one metre a millisecond.
        nmea.StartReceiveSimulation(start, 0, 3600, FunctionsMap.SetDatumDefault(), 20)
        Assert.True(WaitFor(enough))
        ' Any second start is refused while a simulation runs, even one of the other kind.
        Dim ex = Assert.Throws(Of Exception)(Sub() nmea.StartReceiveSimulationFile("none.nmea", FunctionsMap.SetDatumDefault(), 1))
        Assert.Equal("NMEA simulation is already active.", ex.Message)
        ' Changes the course while running; the wait below proves the new bearing reached the
        ' worker.
        nmea.SetBearingSim(90)
        Dim turned As New ManualResetEventSlim
        Dim count = positions.Count
        AddHandler nmea.BearingReceived, Sub(b) If b = 90 Then turned.Set()
        Assert.True(WaitFor(turned))
        ' Stops before reading the list, and reads it under the lock in case a last event is still
        ' arriving.
        nmea.StopReceive()
        SyncLock positions
            Assert.Equal(12, RadToDeg(positions(0)(1)), 0.0001)
            Assert.Equal(45, RadToDeg(positions(0)(0)), 0.0001)
            ' Heading due north raises latitude while longitude stays within 1e-7 radians.
            Assert.True(positions(5)(0) > positions(0)(0))
            Assert.Equal(positions(0)(1), positions(5)(1), 0.0000001)
        End SyncLock
        Assert.Equal(NmeaComm.ActiveType.NoActive, nmea.Active)
    End Sub

    <Fact>
    Public Sub StartAndStopSeeWhetherInputIsActive()
        ' Stop with nothing started throws this exact message.
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New NmeaComm().StopReceive())
        Assert.Equal("NMEA input is not active.", ex.Message)
        ' A Start is seen at once by a second Start and by Stop, before its worker has run.
        Dim nmea As New NmeaComm
        Dim start As New GeoCoordRad(0, 0, 0)
        ' Zero speed keeps the point still; the test checks only the guarding of Start and Stop.
        nmea.StartReceiveSimulation(start, 0, 0, FunctionsMap.SetDatumDefault(), 20)
        ex = Assert.Throws(Of Exception)(Sub() nmea.StartReceiveSimulation(start, 0, 0, FunctionsMap.SetDatumDefault(), 20))
        Assert.Equal("NMEA simulation is already active.", ex.Message)
        nmea.StopReceive()
        Assert.Equal(NmeaComm.ActiveType.NoActive, nmea.Active)
    End Sub
End Class

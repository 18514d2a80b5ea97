' The library's example: a host form holding one of each control, fed by an NMEA file replay.
' With "sheet <class> <sheet number>" it lays out one map sheet instead (see Sheet.vb).
Module Program
    <STAThread>
    Function Main(args As String()) As Integer
        ' Exactly three arguments with "sheet" first hand the class name and sheet number to
        ' Sheet.Run, whose result becomes the exit code; any other arguments open the form.
        If args.Length = 3 AndAlso args(0) = "sheet" Then Return Sheet.Run(args(1), args(2))
        Application.EnableVisualStyles()
        ' The replay file is looked for beside the executable, not in the working directory.
        Application.Run(New ExampleForm(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "track.nmea")))
        Return 0
    End Function
End Module

Class ExampleForm
    Inherits Form

    Private ReadOnly position As New Coordinate With {.Location = New Point(10, 10)}
    Private ReadOnly latitude As New CoordinateLat With {.Location = New Point(10, 135)}
    Private ReadOnly longitude As New CoordinateLon With {.Location = New Point(10, 205)}
    Private ReadOnly compass As New Compass With {.Location = New Point(285, 10), .Size = New Size(130, 130)}
    Private ReadOnly sky As New Satellites With {.Location = New Point(425, 10), .Size = New Size(130, 130)}
    Private WithEvents nmea As New NmeaComm
    Private ReadOnly nmeaFile As String
    ''' <summary>
    ''' Starts empty so a satellite block arriving before any used list marks every satellite as
    ''' unused instead of failing.
    ''' </summary>
    Private used As Integer() = {}

    Sub New(nmeaFile As String)
        Me.nmeaFile = nmeaFile
        Text = "Cartography example"
        ClientSize = New Size(565, 280)
        position.DatumRif = FunctionsMap.SetDatumDefault()
        position.DatumAlt = FunctionsMap.SetDatumDefault()
        Dim utm32 As New XsdMap.projType
        ' Transverse Mercator on 9 degrees east, scale 0.9996 and 500000 false easting, set as the
        ' position control's alternate projection.
        utm32.name = "Transverse Mercator" : utm32.centerLon = 9 : utm32.scaleX = 0.9996D : utm32.scaleY = 0.9996D
        utm32.falseEasting = 500000
        position.ProjectionAlt = utm32
        compass.Value2 = Single.MinValue
        Controls.AddRange({position, latitude, longitude, compass, sky})
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ' Started here rather than in the constructor because OnUi drops every event raised before
        ' the window handle exists.
        nmea.StartReceiveSimulationFile(nmeaFile, FunctionsMap.SetDatumDefault(), 300)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' StopReceive throws when nothing is active, so the state is checked first.
        If nmea.Active <> NmeaComm.ActiveType.NoActive Then nmea.StopReceive()
        MyBase.OnFormClosing(e)
    End Sub

    ' NmeaComm raises its events on its worker thread: each is marshalled to the UI thread.
    Private Sub OnUi(action As Action)
        ' BeginInvoke posts without waiting, so the worker thread is never blocked by the UI;
        ' events arriving after the form is disposed are dropped.
        If IsHandleCreated AndAlso Not IsDisposed Then BeginInvoke(action)
    End Sub

    Private Sub nmea_PositionReceived(lat As Double, lon As Double) Handles nmea.PositionReceived
        OnUi(Sub()
                 position.LongitudeRad = lon
                 position.LatitudeRad = lat
                 position.PerformConversions(Coordinate.TabCoordinate.Rad)
                 latitude.LatitudeRad = lat
                 latitude.PerformConversions(CoordinateLat.TabCoordinate.Rad)
                 longitude.LongitudeRad = lon
                 longitude.PerformConversions(CoordinateLon.TabCoordinate.Rad)
             End Sub)
    End Sub

    Private Sub nmea_BearingReceived(bearing As Double) Handles nmea.BearingReceived
        OnUi(Sub() compass.Value1 = CSng(bearing))
    End Sub

    Private Sub nmea_SatellitesUsedReceived(satellitesUsed As Integer()) Handles nmea.SatellitesUsedReceived
        ' Assigned on the UI thread, where the satellite handler also reads it.
        OnUi(Sub() used = satellitesUsed)
    End Sub

    Private Sub nmea_SatelliteReceived(n As Integer, prn As Integer(), azimuth As Integer(), elevation As Integer(), snr As Integer()) Handles nmea.SatelliteReceived
        Dim view As Satellites.SatellitesType
        view.NumChannels = n
        ' Copied on the worker thread before marshalling because NmeaComm passes its own arrays
        ' and refills them from the next sentences.
        view.PseudoRandomCode = CType(prn.Clone(), Integer())
        view.Azimuth = CType(azimuth.Clone(), Integer())
        view.Elevation = CType(elevation.Clone(), Integer())
        view.SignalToNoiseRatio = CType(snr.Clone(), Integer())
        OnUi(Sub()
                 view.Used = view.PseudoRandomCode.Select(Function(p) used.Contains(p)).ToArray()
                 sky.n = view
             End Sub)
    End Sub

    ' The replay starts again at the end of the file.
    Private Sub nmea_NmeaCommSimFileStopped() Handles nmea.NmeaCommSimFileStopped
        ' The worker sets Active back to NoActive before raising this event, so this restart is
        ' accepted instead of throwing.
        OnUi(Sub() nmea.StartReceiveSimulationFile(nmeaFile, FunctionsMap.SetDatumDefault(), 300))
    End Sub
End Class

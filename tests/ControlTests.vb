Imports System.Windows.Forms

' The WinForms controls, run under Xvfb.
Public Class ControlTests

    ''' <summary>
    ''' Controls.Find searches nested children as well. A name that matches nothing makes the (0)
    ''' index throw, and a control of another type makes CType throw.
    ''' </summary>
    Private Shared Function Field(Of T As Control)(owner As Control, name As String) As T
        Return CType(owner.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub CoordinateConvertsDegreesToUtm()
        Using c As New Coordinate
            c.DatumRif = FunctionsMap.SetDatumDefault()
            Field(Of TextBox)(c, "DegtxtLongitudeDeg").Text = "12.4922"
            Field(Of TextBox)(c, "DegtxtLatitudeDeg").Text = "41.8902"
            ' Zone 33 follows from floor((12.4922 + 180) / 6) + 1. The seconds follow from 0.8902
            ' × 60 = 53.412′ and 0.412 × 60 = 24.72″.
            c.PerformConversions(Coordinate.TabCoordinate.Deg)
            Assert.Equal("33", c.ZoneUTM)
            Assert.Equal("N"c, c.ZoneNSUTM)
            Assert.Equal(291945.994, c.LongitudeUTM, 0.1)
            Assert.Equal(4640626.597, c.LatitudeUTM, 0.1)
            Assert.Equal(41, c.LatitudeDMSDeg)
            Assert.Equal(53, c.LatitudeDMSMin)
            Assert.Equal(24.7, c.LatitudeDMSSec, 0.05)
            Assert.Equal("Deg", Field(Of TabPage)(c, "Deg").Text)
            ' The width check shows that layout gave the easting box a real size.
            Assert.True(Field(Of TextBox)(c, "UTMtxtEasting").Width > 50)
        End Using
    End Sub

    <Fact>
    Public Sub NonNumericFieldShowsTheMessage()
        Using c As New Coordinate
            c.DatumRif = FunctionsMap.SetDatumDefault()
            Field(Of TextBox)(c, "DegtxtLongitudeDeg").Text = "east"
            Field(Of TextBox)(c, "DegtxtLatitudeDeg").Text = "41"
            Dim shown As String = Nothing
            ' ValidateFields shows a modal box that blocks this thread. A WinForms timer still
            ' ticks inside the box's own message loop, so it can read the box and close it.
            Using closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            For Each f As Form In Application.OpenForms
                                                ' Mono's message box paints its text itself and keeps it in a field.
                                                shown = f.Text & ": " & String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                                    .Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f)))
                                                ' Stopping after the first form keeps the timer from
                                                ' closing any later window. If no box ever opened,
                                                ' shown stays Nothing and the StartsWith check
                                                ' fails.
                                                f.Close()
                                                closer.Stop()
                                                Exit For
                                            Next
                                        End Sub
                closer.Start()
                Assert.False(c.ValidateFields(Coordinate.TabCoordinate.Deg))
            End Using
            Assert.StartsWith("Coordinates: ", shown)
            Assert.Contains("The value must be numeric.", shown)
        End Using
    End Sub

    <Fact>
    Public Sub CopyAndPasteThroughTheClipboard()
        ' The clipboard is emptied first so that the paste item starts disabled.
        Clipboard.Clear()
        Using source As New Coordinate, target As New Coordinate
            source.DatumRif = FunctionsMap.SetDatumDefault()
            target.DatumRif = FunctionsMap.SetDatumDefault()
            Dim menu = target.ContextMenuStrip
            ' Each Enabled check comes right after Show, so it sees the items as they are when the
            ' menu opens.
            menu.Show(target, New Drawing.Point(5, 5))
            Assert.False(menu.Items(1).Enabled)
            menu.Close()
            source.LongitudeDeg = 12.4922
            source.LatitudeDeg = 41.8902
            source.ContextMenuStrip.Show(source, New Drawing.Point(5, 5))
            Assert.True(source.ContextMenuStrip.Items(0).Enabled)
            source.ContextMenuStrip.Items(0).PerformClick()
            source.ContextMenuStrip.Close()
            menu.Show(target, New Drawing.Point(5, 5))
            Assert.True(menu.Items(1).Enabled)
            menu.Items(1).PerformClick()
            menu.Close()
            ' After the paste, the latitude and the UTM zone are both filled in on the target, so
            ' the paste also runs the conversions.
            Assert.Equal(41.8902, target.LatitudeDeg, 0.000001)
            Assert.Equal("33", target.ZoneUTM)
        End Using
    End Sub

    <Fact>
    Public Sub SingleAxisControlsConvert()
        Using lat As New CoordinateLat, lon As New CoordinateLon
            Field(Of TextBox)(lat, "DegtxtLatitudeDeg").Text = "41.8902"
            Field(Of ComboBox)(lat, "DegcboLatitudeNS").Text = "S"
            lat.PerformConversions(0)
            ' Choosing S makes the latitude negative in radians.
            Assert.Equal(-DegToRad(41.8902), lat.LatitudeRad, 0.000000001)
            Assert.Equal(53, lat.LatitudeDMSMin)
            Field(Of TextBox)(lon, "DMMtxtLongitudeDeg").Text = "12"
            Field(Of TextBox)(lon, "DMMtxtLongitudeMin").Text = "29.532"
            lon.PerformConversions(1)
            ' 12° 29.532′ gives 12 + 29.532 / 60 = 12.4922°.
            Assert.Equal(12.4922, lon.LongitudeDeg, 0.000001)
        End Using
    End Sub

    Private Shared Function Draw(c As Control) As Drawing.Bitmap
        Dim bmp As New Drawing.Bitmap(c.Width, c.Height)
        ' DrawToBitmap renders the control without showing it on screen, so the tests can read
        ' pixel colours directly.
        c.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, c.Width, c.Height))
        Return bmp
    End Function

    <Fact>
    Public Sub CompassNeedlePointsAtItsValue()
        Using compass As New Compass With {.Width = 150, .Height = 150}
            compass.Needle1AColor = Drawing.Color.Red
            compass.Needle1BColor = Drawing.Color.Blue
            ' Single.MinValue is the hide marker, so only the first needle is drawn.
            compass.Value2 = Single.MinValue
            compass.Value1 = 90
            Using bmp = Draw(compass)
                ' At 90° the needle points east of the centre (75, 75). The test expects colour A
                ' just above its axis and colour B just below, and no red above the centre toward
                ' north.
                Assert.Equal(Drawing.Color.Red.ToArgb, bmp.GetPixel(105, 73).ToArgb)
                Assert.Equal(Drawing.Color.Blue.ToArgb, bmp.GetPixel(105, 77).ToArgb)
                Assert.NotEqual(Drawing.Color.Red.ToArgb, bmp.GetPixel(73, 30).ToArgb)
            End Using
        End Using
        ' The hide marker given as north is brought into range instead of hanging the setter.
        Using hidden As New Compass
            ' The setter runs on a worker task, so a hang fails the test after five seconds
            ' instead of stalling the whole run.
            Assert.True(Threading.Tasks.Task.Run(Sub() hidden.NorthValue = Single.MinValue).Wait(5000))
            Assert.InRange(hidden.NorthValue, 0, 360)
        End Using
    End Sub

    <Fact>
    Public Sub SatelliteIsDrawnWhereItsBearingPutsIt()
        Using sky As New Satellites With {.Width = 150, .Height = 150}
            ' s is used without New, so SatellitesType is a value type, and each assignment to
            ' sky.n copies its fields.
            Dim s As Satellites.SatellitesType
            s.NumChannels = 1
            s.PseudoRandomCode = {7} : s.Azimuth = {90} : s.Elevation = {0}
            s.SignalToNoiseRatio = {30} : s.Used = {True}
            ' Reading Handle creates the window handle. WinForms raises Invalidated only once a
            ' handle exists, so without this line the check below could not see the setter's
            ' repaint request.
            Dim handle = sky.Handle
            Dim invalidated = False
            AddHandler sky.Invalidated, Sub() invalidated = True
            sky.n = s
            Assert.True(invalidated)
            ' Radius 59 from the centre (75, 75): azimuth 90°, elevation 0° is (134, 75).
            Using bmp = Draw(sky)
                Assert.Equal(Drawing.Color.LightGreen.ToArgb, bmp.GetPixel(136, 81).ToArgb)
                ' Pixel (16, 81) mirrors (136, 81) across the centre, since 75 − 59 = 16. It
                ' checks that nothing is drawn at azimuth 270°.
                Assert.NotEqual(Drawing.Color.LightGreen.ToArgb, bmp.GetPixel(16, 81).ToArgb)
            End Using
            ' Fewer channels, and the pointer on the old satellite before any repaint.
            s.NumChannels = 0
            s.PseudoRandomCode = {} : s.Azimuth = {} : s.Elevation = {} : s.SignalToNoiseRatio = {} : s.Used = {}
            sky.n = s
            Dim move = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' OnMouseMove is protected, so it is called through reflection at (134, 75), where the
            ' last paint still showed a satellite. The test passes only if this does not throw now
            ' that every array is empty.
            move.Invoke(sky, {New MouseEventArgs(MouseButtons.None, 0, 134, 75, 0)})
        End Using
    End Sub
End Class

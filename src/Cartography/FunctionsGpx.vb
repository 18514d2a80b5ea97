' Helpers for a GPX object graph of waypoints, routes with route points, and tracks with segments
' and track points. SetGpxBounds rewrites the metadata bounding box from every point, and
' RemoveGpxExtensions clears the free-form Any content at each level. The name lookups return
' zero-based indices by matching names without regard to case. The selection getters read the
' selected flags in each item's extension options and return small holder objects that use -1 for
' "none". The GetNew*Num functions pick the smallest positive integer not yet used as a numeric
' name.
Namespace Cartography
Public Module FunctionsGpx

    ''' <summary>
    ''' Updates the passed object in place and expects metadata and its bounds to exist. Each bound
    ''' starts at the opposite extreme of Decimal, so the first point compared replaces it.
    ''' Waypoints, route points and track points all take part. For example, waypoints at lat 10 and
    ''' 20 plus a track point at lat -5 give minlat -5 and maxlat 20.
    ''' </summary>
    Public Sub SetGpxBounds(ByRef gpx As XsdGpx.gpx)

        gpx.metadata.bounds.maxlat = Decimal.MinValue
        gpx.metadata.bounds.minlat = Decimal.MaxValue
        gpx.metadata.bounds.maxlon = Decimal.MinValue
        gpx.metadata.bounds.minlon = Decimal.MaxValue

        ' Each of the four bounds is tested on its own, so one point can set both the min and the
        ' max when it is the only point.
        For i% = 0 To gpx.wptCollection.Count - 1
            If gpx.wptCollection(i%).lat > gpx.metadata.bounds.maxlat Then _
                gpx.metadata.bounds.maxlat = gpx.wptCollection(i%).lat
            If gpx.wptCollection(i%).lat < gpx.metadata.bounds.minlat Then _
                gpx.metadata.bounds.minlat = gpx.wptCollection(i%).lat
            If gpx.wptCollection(i%).lon > gpx.metadata.bounds.maxlon Then _
                gpx.metadata.bounds.maxlon = gpx.wptCollection(i%).lon
            If gpx.wptCollection(i%).lon < gpx.metadata.bounds.minlon Then _
                gpx.metadata.bounds.minlon = gpx.wptCollection(i%).lon
        Next i%

        For i% = 0 To gpx.rteCollection.Count - 1
            For j% = 0 To gpx.rteCollection(i%).rteptCollection.Count - 1
                If gpx.rteCollection(i%).rteptCollection(j%).lat > gpx.metadata.bounds.maxlat Then _
                    gpx.metadata.bounds.maxlat = gpx.rteCollection(i%).rteptCollection(j%).lat
                If gpx.rteCollection(i%).rteptCollection(j%).lat < gpx.metadata.bounds.minlat Then _
                    gpx.metadata.bounds.minlat = gpx.rteCollection(i%).rteptCollection(j%).lat
                If gpx.rteCollection(i%).rteptCollection(j%).lon > gpx.metadata.bounds.maxlon Then _
                    gpx.metadata.bounds.maxlon = gpx.rteCollection(i%).rteptCollection(j%).lon
                If gpx.rteCollection(i%).rteptCollection(j%).lon < gpx.metadata.bounds.minlon Then _
                    gpx.metadata.bounds.minlon = gpx.rteCollection(i%).rteptCollection(j%).lon
            Next j%
        Next i%

        For i% = 0 To gpx.trkCollection.Count - 1
            For j% = 0 To gpx.trkCollection(i%).trksegCollection.Count - 1
                For k% = 0 To gpx.trkCollection(i%).trksegCollection(j%).trkptCollection.Count - 1
                    If gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lat > gpx.metadata.bounds.maxlat Then _
                        gpx.metadata.bounds.maxlat = gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lat
                    If gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lat < gpx.metadata.bounds.minlat Then _
                        gpx.metadata.bounds.minlat = gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lat
                    If gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lon > gpx.metadata.bounds.maxlon Then _
                        gpx.metadata.bounds.maxlon = gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lon
                    If gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lon < gpx.metadata.bounds.minlon Then _
                        gpx.metadata.bounds.minlon = gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).lon
                Next k%
            Next j%
        Next i%

        ' A bound still at its sentinel means no point was seen at all. The box then falls back to
        ' the whole globe, -90..90 latitude and -180..180 longitude, so an empty file still gets
        ' valid bounds.
        If gpx.metadata.bounds.maxlat = Decimal.MinValue Then gpx.metadata.bounds.maxlat = 90
        If gpx.metadata.bounds.minlat = Decimal.MaxValue Then gpx.metadata.bounds.minlat = -90
        If gpx.metadata.bounds.maxlon = Decimal.MinValue Then gpx.metadata.bounds.maxlon = 180
        If gpx.metadata.bounds.minlon = Decimal.MaxValue Then gpx.metadata.bounds.minlon = -180

    End Sub

    ''' <summary>
    ''' Only the Any member of each extensions block is cleared. Other members, such as the selected
    ''' flags read by the GetSelected* functions, are left in place. Routes and tracks have both
    ''' their text and line blocks cleared, and each track segment has its own block cleared.
    ''' </summary>
    Public Sub RemoveGpxExtensions(ByRef gpx As XsdGpx.gpx)

        gpx.extensions.Any = Nothing

        For i% = 0 To gpx.wptCollection.Count - 1
            gpx.wptCollection(i%).extensions.text.extensions.Any = Nothing
        Next i%

        For i% = 0 To gpx.rteCollection.Count - 1
            gpx.rteCollection(i%).extensions.text.extensions.Any = Nothing
            gpx.rteCollection(i%).extensions.line.extensions.Any = Nothing
            For j% = 0 To gpx.rteCollection(i%).rteptCollection.Count - 1
                gpx.rteCollection(i%).rteptCollection(j%).extensions.text.extensions.Any = Nothing
            Next j%
        Next i%

        For i% = 0 To gpx.trkCollection.Count - 1
            gpx.trkCollection(i%).extensions.text.extensions.Any = Nothing
            gpx.trkCollection(i%).extensions.line.extensions.Any = Nothing
            For j% = 0 To gpx.trkCollection(i%).trksegCollection.Count - 1
                gpx.trkCollection(i%).trksegCollection(j%).extensions.Any = Nothing
                For k% = 0 To gpx.trkCollection(i%).trksegCollection(j%).trkptCollection.Count - 1
                    gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).extensions.text.extensions.Any = Nothing
                Next k%
            Next j%
        Next i%

    End Sub

    ''' <summary>
    ''' Index of the selected waypoint in wptCollection. It stays -1 when none is flagged.
    ''' </summary>
    Public Class SelectedWaypoint
        Public iWpt% = -1
    End Class

    ''' <summary>
    ''' Index of the selected route and of its selected route point. Each stays -1 until
    ''' GetSelectedRouteNum finds one.
    ''' </summary>
    Public Class SelectedRoute
        Public iRte% = -1
        Public iWpt% = -1
    End Class

    ''' <summary>
    ''' Track, segment and track point indices of the selection. Each stays -1 until
    ''' GetSelectedTrackNum finds one.
    ''' </summary>
    Public Class SelectedTrack
        Public iTrk% = -1
        Public iSeg% = -1
        Public iPnt% = -1
    End Class

    ''' <summary>
    ''' The search name goes through TruncateTrim with the given maximum length, then both sides are
    ''' upper-cased so the match ignores case. The first matching waypoint wins. The result is -1
    ''' when no name matches.
    ''' </summary>
    Public Function GetWaypointNum(gpx As XsdGpx.gpx, wptName As String, wptNameMaxLen As Integer) As Integer

        Dim sName$ = TruncateTrim(wptName, wptNameMaxLen).ToUpper

        For i% = 0 To gpx.wptCollection.Count - 1
            If gpx.wptCollection(i%).name.ToUpper = sName$ Then Return i%
        Next i%

        ' Waypoint not found
        Return -1

    End Function

    ''' <summary>
    ''' Same matching as GetWaypointNum, applied to route names.
    ''' </summary>
    Public Function GetRouteNum(gpx As XsdGpx.gpx,
                                rteName As String,
                                rteNameMaxLen As Integer) As Integer

        Dim sName$ = TruncateTrim(rteName, rteNameMaxLen).ToUpper

        For i% = 0 To gpx.rteCollection.Count - 1
            If gpx.rteCollection(i%).name.ToUpper = sName$ Then Return i%
        Next i%

        ' Route not found
        Return -1

    End Function

    ''' <summary>
    ''' Returns the route point's index within its route, not the route's index. Routes are scanned
    ''' in order, so if the first route with that name lacks the point, later routes with the same
    ''' name are still searched.
    ''' </summary>
    Public Function GetRouteWaypointNum(gpx As XsdGpx.gpx,
                                        rteName As String,
                                        wptName As String,
                                        rteNameMaxLen As Integer,
                                        wptNameMaxLen As Integer) As Integer

        Dim sRteName$ = TruncateTrim(rteName, rteNameMaxLen).ToUpper
        Dim sWptName$ = TruncateTrim(wptName, wptNameMaxLen).ToUpper

        For i% = 0 To gpx.rteCollection.Count - 1
            If gpx.rteCollection(i%).name.ToUpper = sRteName$.ToUpper Then
                For j% = 0 To gpx.rteCollection(i%).rteptCollection.Count - 1
                    If gpx.rteCollection(i%).rteptCollection(j%).name.ToUpper = sWptName$ Then Return j%
                Next j%
            End If
        Next i%

        ' Waypoint not found
        Return -1

    End Function

    ''' <summary>
    ''' Same matching as GetWaypointNum, applied to track names.
    ''' </summary>
    Public Function GetTrackNum(gpx As XsdGpx.gpx, trkName As String, trkNameMaxLen As Integer) As Integer

        Dim sName$ = TruncateTrim(trkName, trkNameMaxLen).ToUpper

        For i% = 0 To gpx.trkCollection.Count - 1
            If gpx.trkCollection(i%).name.ToUpper = sName$ Then Return i%
        Next i%

        ' Track not found
        Return -1

    End Function

    ''' <summary>
    ''' Exit For stops at the first waypoint flagged selected, so a later flagged waypoint is
    ''' ignored.
    ''' </summary>
    Public Function GetSelectedWaypointNum(gpx As XsdGpx.gpx) As SelectedWaypoint

        Dim x As New SelectedWaypoint

        For i% = 0 To gpx.wptCollection.Count - 1
            If gpx.wptCollection(i%).extensions.wptoptions.selected Then
                x.iWpt = i%
                Exit For
            End If
        Next i%

        Return x

    End Function

    ''' <summary>
    ''' The route loop has no exit, so iRte ends as the last route flagged selected. Within a
    ''' flagged route, iWpt takes the first flagged route point.
    ''' </summary>
    Public Function GetSelectedRouteNum(gpx As XsdGpx.gpx) As SelectedRoute

        Dim x As New SelectedRoute

        For i% = 0 To gpx.rteCollection.Count - 1
            If gpx.rteCollection(i%).extensions.rteoptions.selected Then
                x.iRte = i%
                For j% = 0 To gpx.rteCollection(i%).rteptCollection.Count - 1
                    If gpx.rteCollection(i%).rteptCollection(j%).extensions.wptoptions.selected Then
                        x.iWpt = j%
                        Exit For
                    End If
                Next j%
            End If
        Next i%

        Return x

    End Function

    ''' <summary>
    ''' The inner Exit For leaves only the point loop, so later segments are still scanned. A
    ''' flagged point in a later segment overwrites iSeg and iPnt. The track loop also runs to the
    ''' end, so iTrk is the last flagged track.
    ''' </summary>
    Public Function GetSelectedTrackNum(gpx As XsdGpx.gpx) As SelectedTrack

        Dim x As New SelectedTrack

        For i% = 0 To gpx.trkCollection.Count - 1
            If gpx.trkCollection(i%).extensions.trkoptions.selected Then
                x.iTrk = i%
                For j% = 0 To gpx.trkCollection(i%).trksegCollection.Count - 1
                    For k% = 0 To gpx.trkCollection(i%).trksegCollection(j%).trkptCollection.Count - 1
                        If gpx.trkCollection(i%).trksegCollection(j%).trkptCollection(k%).extensions.wptoptions.selected Then
                            x.iSeg = j%
                            x.iPnt = k%
                            Exit For
                        End If
                    Next k%
                Next j%
            End If
        Next i%

        Return x

    End Function

    ''' <summary>
    ''' Returns the smallest positive integer not used as a waypoint or route point name. For
    ''' example, names "1", "2", "5" and "Home" give 3, and no numeric names at all give 1. Names of
    ''' zero or below never stop the scan and never raise num, so they do not affect the result.
    ''' </summary>
    Public Function GetNewWaypointNum(gpx As XsdGpx.gpx) As Integer

        '-----------------------------------------------------------------------
        ' Determine the first available insertion number
        '-----------------------------------------------------------------------

        Dim n%
        ' Stays Nothing until the first numeric name is found, which is what the empty-list check
        ' relies on. n holds the last filled index.
        Dim wptNums() As String = Nothing

        ' Get all waypoint numbers
        n% = -1
        For i% = 0 To gpx.wptCollection.Count - 1
            ' IsNumeric runs first so CDbl only sees text that converts. CInt rounds a fractional
            ' name, so "2.5" counts as 2.
            If IsNumeric(gpx.wptCollection(i%).name) AndAlso Math.Abs(CDbl(gpx.wptCollection(i%).name)) <= Integer.MaxValue Then
                n% += 1
                ReDim Preserve wptNums$(n%)
                ' Zero-padding to 20 digits makes the string sort follow numeric order for
                ' non-negative values. For example, 9 and 10 become ...09 and ...10, whereas
                ' unpadded "10" sorts before "9". A numeric name outside Integer range is skipped.
                wptNums$(n%) = Format(CInt(gpx.wptCollection(i%).name), "00000000000000000000")
            End If
        Next i%

        ' Check route-point numbers
        For i% = 0 To gpx.rteCollection.Count - 1
            ' Route point names are collected into the same list so a new waypoint number does not
            ' clash with one already used on a route.
            For j% = 0 To gpx.rteCollection(i%).rteptCollection.Count - 1
                If IsNumeric(gpx.rteCollection(i%).rteptCollection(j%).name) AndAlso Math.Abs(CDbl(gpx.rteCollection(i%).rteptCollection(j%).name)) <= Integer.MaxValue Then
                    n% += 1
                    ReDim Preserve wptNums$(n%)
                    wptNums$(n%) = Format(CInt(gpx.rteCollection(i%).rteptCollection(j%).name), "00000000000000000000")
                End If
            Next j%
        Next i%

        ' Check for empty number list
        If IsNothing(wptNums) Then Return 1

        ' Sort array
        Array.Sort(wptNums)

        ' Find the first available number
        Dim num% = 1
        ' The list is ascending, so num is always one past the highest used value, and the first
        ' value above num marks a gap. For example, 1, 2, 4 sets num to 2, then 3, then 4 > 3
        ' stops with 3. Duplicates such as 1, 1 just set num to 2 twice.
        For i% = 0 To wptNums.Length - 1
            ' CInt reads the zero-padded text back as a number, so "00000000000000000004" compares
            ' as 4.
            If CInt(wptNums(i%)) > num% Then Exit For
            num% = Math.Max(num%, CInt(wptNums(i%)) + 1)
        Next i%

        ' With no gap the result is one past the highest value. For example, 1, 2, 3 gives 4.
        Return num%

    End Function

    ''' <summary>
    ''' Same search as GetNewWaypointNum, over route names only. For example, routes named "2" and
    ''' "3" give 1, because 2 &gt; 1 ends the loop at once.
    ''' </summary>
    Public Function GetNewRouteNum(gpx As XsdGpx.gpx) As Integer

        '-----------------------------------------------------------------------
        ' Determine the first available insertion number
        '-----------------------------------------------------------------------

        Dim n%
        Dim rteNums() As String = Nothing

        ' Get all route numbers
        n% = -1
        For i% = 0 To gpx.rteCollection.Count - 1
            If IsNumeric(gpx.rteCollection(i%).name) AndAlso Math.Abs(CDbl(gpx.rteCollection(i%).name)) <= Integer.MaxValue Then
                n% += 1
                ReDim Preserve rteNums$(n%)
                rteNums$(n%) = Format(CInt(gpx.rteCollection(i%).name), "00000000000000000000")
            End If
        Next i%

        ' Check for empty number list
        If IsNothing(rteNums) Then Return 1

        ' Sort array
        Array.Sort(rteNums)

        ' Find the first available number
        Dim num% = 1
        For i% = 0 To rteNums.Length - 1
            If CInt(rteNums(i%)) > num% Then Exit For
            num% = Math.Max(num%, CInt(rteNums(i%)) + 1)
        Next i%

        Return num%

    End Function

    ''' <summary>
    ''' Same search as GetNewRouteNum, over track names only.
    ''' </summary>
    Public Function GetNewTrackNum(gpx As XsdGpx.gpx) As Integer

        '-----------------------------------------------------------------------
        ' Determine the first available insertion number
        '-----------------------------------------------------------------------

        Dim n%
        Dim trkNums() As String = Nothing

        ' Get all track numbers
        n% = -1
        For i% = 0 To gpx.trkCollection.Count - 1
            If IsNumeric(gpx.trkCollection(i%).name) AndAlso Math.Abs(CDbl(gpx.trkCollection(i%).name)) <= Integer.MaxValue Then
                n% += 1
                ReDim Preserve trkNums$(n%)
                trkNums$(n%) = Format(CInt(gpx.trkCollection(i%).name), "00000000000000000000")
            End If
        Next i%

        ' Check for empty number list
        If IsNothing(trkNums) Then Return 1

        ' Sort array
        Array.Sort(trkNums)

        ' Find the first available number
        Dim num% = 1
        For i% = 0 To trkNums.Length - 1
            If CInt(trkNums(i%)) > num% Then Exit For
            num% = Math.Max(num%, CInt(trkNums(i%)) + 1)
        Next i%

        Return num%

    End Function

End Module
End Namespace

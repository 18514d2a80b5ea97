' Builds default metadata, grid, datum, projection, coordinate-system and theme records, and fits
' the transform that links image pixels to projected coordinates. Pixel positions are measured
' from the image centre. EvaluateCoeffFor writes four coefficients (two points) or six (three or
' more points) into Map.gref.forCoeffCollection. EvaluateCoeffInv reads that list to fill
' invCoeffCollection, so it has to run afterwards. The bounds, rotation and scale routines pass
' the whole map to PixToDist and DistToPix and invert projections, with datums and projections
' looked up by name in the shared gDatums and gProjections catalogues. GetMapInformation gathers
' all of these results into one text report.
Imports Cartography.XsdProjections
Imports Cartography.FunctionsVect
Imports Cartography.Coordinates

Namespace Cartography
Public Module FunctionsMap
    ''' <summary>
    ''' Sets default metadata
    ''' </summary>
    ''' <returns>XsdMap.metadataType</returns>
    ''' <remarks></remarks>
    Public Function SetMetadataDefault() As XsdMap.metadataType
        ' Only the bounds are filled in, and they span the whole globe. The other metadata fields
        ' keep whatever a new metadataType holds. EvaluateCoverMap falls back to these same ±180
        ' and ±90 limits for any side it cannot compute.
        Dim lMetadata As New XsdMap.metadataType
        Dim lBounds As XsdMap.boundsType
        lBounds = New XsdMap.boundsType
        ' The bounds fields are assigned through CType to Decimal, so the integer literals are
        ' converted before they are stored.
        lBounds.minlon = CType(-180, Decimal)
        lBounds.minlat = CType(-90, Decimal)
        lBounds.maxlon = CType(180, Decimal)
        lBounds.maxlat = CType(90, Decimal)
        lMetadata.bounds = lBounds
        SetMetadataDefault = lMetadata
    End Function

    ''' <summary>
    ''' Sets default grid
    ''' </summary>
    ''' <returns>XsdMap.gridType</returns>
    ''' <remarks></remarks>
    Public Function SetGridDefault() As XsdMap.gridType
        ' Both axes get the same increment. Nothing else on the grid is set here.
        Dim lgrid As New XsdMap.gridType
        lgrid.lonIncrement = 36000
        lgrid.latIncrement = 36000
        SetGridDefault = lgrid
    End Function

    ''' <summary>
    ''' Sets default alt grid
    ''' </summary>
    ''' <returns>XsdMap.altGridType</returns>
    ''' <remarks></remarks>
    Public Function SetAltGridDefault() As XsdMap.altGridType
        ' Both increments start at zero and the projection preset, projection and datum are all
        ' Nothing. A caller must fill them in before the alternate grid describes a usable system.
        Dim lAltgrid As New XsdMap.altGridType
        lAltgrid.eastIncrement = 0
        lAltgrid.northIncrement = 0
        lAltgrid.projectionPredef = Nothing
        lAltgrid.proj = Nothing
        lAltgrid.datum = Nothing
        SetAltGridDefault = lAltgrid
    End Function

    ''' <summary>
    ''' Set default datum
    ''' </summary>
    ''' <returns>XsdDatums.datumType</returns>
    ''' <remarks></remarks>
    Public Function SetDatumDefault() As XsdDatums.datumType
        ' The radii and inverse flattening are the defining WGS84 values. The other shape values
        ' are either stored literally or derived from them.
        Dim lDatum As New XsdDatums.datumType
        lDatum.name = "World Geodetic 1984 (WGS84)"
        lDatum.ellipsoid = "WGS84"
        lDatum.rMajor = 6378137
        lDatum.rMinor = 6356752.314245179
        lDatum.invFlattening = 298.257223563
        ' Flattening is derived rather than typed in: 1 / 298.257223563 ≈ 0.0033528.
        lDatum.flattening = 1 / lDatum.invFlattening
        ' The first and second eccentricities are literals and are not recomputed from rMajor and
        ' rMinor. If the radii are changed, these two values have to be changed with them.
        lDatum.eccentricity = 0.08181919084262149
        lDatum.eccentricitySec = 0.08209443794969568
        ' A zero centre offset places this ellipsoid at the geocentric origin.
        lDatum.centerX = 0
        lDatum.centerY = 0
        lDatum.centerZ = 0
        SetDatumDefault = lDatum
    End Function

    ''' <summary>
    ''' Sets default projection
    ''' </summary>
    ''' <returns>XsdMap.projType</returns>
    ''' <remarks></remarks>
    Public Function SetProjDefault() As XsdMap.projType
        ' Builds the plain longitude/latitude projection, which GetMapRotation swaps in before it
        ' refits the coefficients. This name is one of those IsValidProjection accepts.
        Dim lProj As New XsdMap.projType
        lProj.name = "Longitude/Latitude"
        lProj.falseEasting = 0
        lProj.falseNorthing = 0
        lProj.centerLon = 0
        lProj.centerLat = 0
        ' Scales start at 1 and every other parameter at 0. These are the same neutral values
        ' AdjustProjParameters writes back when a projection does not use a parameter.
        lProj.scaleX = 1
        lProj.scaleY = 1
        lProj.centerLineAzimuth = 0
        lProj.centerLineBearing = 0
        lProj.firstStdLat = 0
        lProj.secondStdLat = 0
        SetProjDefault = lProj
    End Function

    ''' <summary>
    ''' Sets default coordinate system
    ''' </summary>
    ''' <returns>CoordSystemType</returns>
    ''' <remarks></remarks>
    Public Function SetCoordSystemDefault() As CoordSystemType
        ' The default system is metric, with the unit name stored as the literal string "Meter".
        Dim lCoordSystem As New CoordSystemType
        lCoordSystem.coordUnit = coordUnitType.Metric
        lCoordSystem.metricUnit = "Meter"
        SetCoordSystemDefault = lCoordSystem
    End Function

    ''' <summary>
    ''' Sets default theme attributes
    ''' </summary>
    ''' <param name="themeDesc"></param>
    ''' <returns>ThemeAttribType</returns>
    ''' <remarks></remarks>
    Public Function SetThemeAttribDefault(ByVal themeDesc As String) As ThemeAttribType
        ' New themes show both shapes and labels. Line, fill and text styles are Nothing, and the
        ' description is stored exactly as passed, including Nothing.
        Dim lThemeAttrib As New ThemeAttribType
        lThemeAttrib.desc = themeDesc
        lThemeAttrib.shapevis = True
        lThemeAttrib.labelvis = True
        lThemeAttrib.line = Nothing
        lThemeAttrib.fill = Nothing
        lThemeAttrib.text = Nothing
        SetThemeAttribDefault = lThemeAttrib
    End Function

    ''' <summary>
    ''' Checks wether a projection name is valid
    ''' </summary>
    ''' <param name="Projection"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks>Valid only for projections with
    ''' a direct and inverse evaluation method</remarks>
    Public Function IsValidProjection(ByVal Projection As String) As Boolean
        ' The name must match one of twelve literal strings exactly, under the project's
        ' string-comparison setting. For example, "Mercator" is accepted, while "Mercator " with a
        ' trailing space falls through to False.
        Select Case Projection
            Case "Albers Conical Equal Area"
                Return True
            Case "Bonne"
                Return True
            Case "Lambert Conformal Conic"
                Return True
            Case "Lambert Conformal Conic 2SP"
                Return True
            Case "Longitude/Latitude"
                Return True
            Case "Oblique Mercator"
                Return True
            Case "Hotine Oblique Mercator"
                Return True
            Case "Mercator"
                Return True
            Case "Mercator 2SP"
                Return True
            Case "Orthographic"
                Return True
            Case "Transverse Mercator"
                Return True
            Case "Cassini"
                Return True
            ' Any other name returns False, including Nothing and the empty string, because no
            ' Case lists an empty name.
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Adjust projection parameters sent as input, replacing non valid values with default ones
    ''' </summary>
    ''' <param name="lProj"></param>
    ''' <remarks></remarks>
    Public Sub AdjustProjParameters(ByRef lProj As XsdMap.projType)
        Dim lProjItem As projectionType
        ' Looks up the catalogue entry for the projection's name. Its per-parameter flags decide
        ' which of the caller's values are kept; the map's projection is changed in place through
        ' ByRef.
        lProjItem = GetProjection(gProjections, lProj.name)
        ' Each flag that is False resets the matching parameter to its neutral value: 0, or 1 for
        ' the two scales. Values the projection does use pass through unchanged, even when they
        ' are odd.
        If Not lProjItem.falseEasting Then lProj.falseEasting = 0
        If Not lProjItem.falseNorthing Then lProj.falseNorthing = 0
        If Not lProjItem.centerLon Then lProj.centerLon = 0
        If Not lProjItem.centerLat Then lProj.centerLat = 0
        If Not lProjItem.scaleX Then lProj.scaleX = 1
        If Not lProjItem.scaleY Then lProj.scaleY = 1
        If Not lProjItem.centerLineAzimuth Then lProj.centerLineAzimuth = 0
        If Not lProjItem.centerLineBearing Then lProj.centerLineBearing = 0
        If Not lProjItem.firstStdLat Then lProj.firstStdLat = 0
        If Not lProjItem.secondStdLat Then lProj.secondStdLat = 0
        ' The defaults below run after the resets, so a parameter zeroed above can still get a
        ' usable default here. For example, a Bonne projection with centre latitude 0 ends up at
        ' 45.
        Select Case lProj.name
            Case "Bonne"
                If lProj.centerLat = 0 Then lProj.centerLat = 45
        End Select
        Select Case lProj.name
            Case "Lambert Conformal Conic", "Lambert Conformal Conic 2SP"
                ' A Lambert conic with centre latitude 0, or with a latitude at or beyond a pole,
                ' is moved to 45. For example, -90 gives |−90| >= 90, so it becomes 45, while -30
                ' is kept.
                If (lProj.centerLat = 0) Or CDbl(Math.Abs(lProj.centerLat)) >= 90 Then lProj.centerLat = 45
        End Select
        Select Case lProj.name
            ' Each standard parallel left at 0 is replaced on its own: the first becomes 35 and
            ' the second 55. A single nonzero parallel the caller set is kept.
            Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                If lProj.firstStdLat = 0 Then lProj.firstStdLat = 35
                If lProj.secondStdLat = 0 Then lProj.secondStdLat = 55
        End Select
    End Sub

    ''' <summary>
    ''' Evaluates map minimum and maximum coordinates,
    ''' and returns a boolean true value if computation
    ''' was succesfull
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function EvaluateCoverMap(ByRef Map As XsdMap.map) As Boolean
        ' Derives the geographic bounding box by inverting the projection at three pixels along
        ' each image edge: two corners and the midpoint. The box is written into
        ' Map.metadata.bounds, and the function reports whether it is non-empty.
        Dim lGeoCoord1 As GeoCoordRad
        Dim lGeoCoord2 As GeoCoordRad
        Dim lGeoCoord3 As GeoCoordRad
        Dim lDatum As XsdDatums.datumType

        ' A single datum lookup serves all twelve inverse projections below.
        lDatum = GetDatum(gDatums, Map.datum)

        ' The left edge (x = 0) is sampled at its top, its bottom (y = height) and its middle, and
        ' the smallest of the three longitudes becomes minlon.
        lGeoCoord1 = PixToDist(1, New Point(0, 0), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord2 = PixToDist(1, New Point(0, Map.size.height), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        ' CInt rounds half to even. A height of 5 gives 2.5 → 2, and a height of 7 gives 3.5 → 4.
        lGeoCoord3 = PixToDist(1, New Point(0, CInt(Map.size.height / 2)), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        ' Or evaluates all three tests. If any one of the three inversions returns Nothing, the
        ' whole side falls back to its world limit rather than using the remaining two points.
        If IsNothing(lGeoCoord1) Or IsNothing(lGeoCoord2) Or IsNothing(lGeoCoord3) Then
            Map.metadata.bounds.minlon = -180
        Else
            Map.metadata.bounds.minlon = RadToDeg(Math.Min(Math.Min(lGeoCoord1.Longitude, lGeoCoord2.Longitude), lGeoCoord3.Longitude))
        End If
        ' The right edge (x = width) supplies maxlon as the largest of its three longitudes.
        lGeoCoord1 = PixToDist(1, New Point(Map.size.width, 0), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord2 = PixToDist(1, New Point(Map.size.width, Map.size.height), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord3 = PixToDist(1, New Point(Map.size.width, CInt(Map.size.height / 2)), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        If IsNothing(lGeoCoord1) Or IsNothing(lGeoCoord2) Or IsNothing(lGeoCoord3) Then
            Map.metadata.bounds.maxlon = 180
        Else
            Map.metadata.bounds.maxlon = RadToDeg(Math.Max(Math.Max(lGeoCoord1.Longitude, lGeoCoord2.Longitude), lGeoCoord3.Longitude))
        End If
        ' Row y = height is taken as the southern edge, so its lowest latitude becomes minlat.
        lGeoCoord1 = PixToDist(1, New Point(0, Map.size.height), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord2 = PixToDist(1, New Point(Map.size.width, Map.size.height), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord3 = PixToDist(1, New Point(CInt(Map.size.width / 2), Map.size.height), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        If IsNothing(lGeoCoord1) Or IsNothing(lGeoCoord2) Or IsNothing(lGeoCoord3) Then
            Map.metadata.bounds.minlat = -90
        Else
            Map.metadata.bounds.minlat = RadToDeg(Math.Min(Math.Min(lGeoCoord1.Latitude, lGeoCoord2.Latitude), lGeoCoord3.Latitude))
        End If
        ' Row y = 0 is taken as the northern edge, so its highest latitude becomes maxlat.
        lGeoCoord1 = PixToDist(1, New Point(0, 0), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord2 = PixToDist(1, New Point(Map.size.width, 0), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        lGeoCoord3 = PixToDist(1, New Point(CInt(Map.size.width / 2), 0), New Point(0, 0), Map).ProjectionInverse(lDatum, Map.proj)
        If IsNothing(lGeoCoord1) Or IsNothing(lGeoCoord2) Or IsNothing(lGeoCoord3) Then
            Map.metadata.bounds.maxlat = 90
        Else
            Map.metadata.bounds.maxlat = RadToDeg(Math.Max(Math.Max(lGeoCoord1.Latitude, lGeoCoord2.Latitude), lGeoCoord3.Latitude))
        End If

        ' This handles an image whose right edge has wrapped across ±180. For example, left 179.5
        ' and right -179.8 give maxlon < minlon and maxlon < -178, so maxlon becomes 180 and the
        ' box is 179.5 to 180.
        If ((Map.metadata.bounds.maxlon < Map.metadata.bounds.minlon) And (Map.metadata.bounds.maxlon < -178)) Then
            Map.metadata.bounds.maxlon = 180
        End If
        ' This runs only when the first correction did not apply or did not fix the order. A left
        ' edge beyond 178 east with a smaller maxlon has minlon moved to -180.
        If ((Map.metadata.bounds.maxlon < Map.metadata.bounds.minlon) And (Map.metadata.bounds.minlon > 178)) Then
            Map.metadata.bounds.minlon = -180
        End If
        ' Map.metadata.bounds has already been overwritten by this point. A False result therefore
        ' still leaves the computed, possibly inverted, values on the map.
        If ((Map.metadata.bounds.maxlon <= Map.metadata.bounds.minlon) Or (Map.metadata.bounds.maxlat <= Map.metadata.bounds.minlat)) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Evaluates map forward affine coefficients
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <remarks></remarks>
    Public Sub EvaluateCoeffFor(ByRef Map As XsdMap.map)
        ' The algorithm is chosen by the number of reference points, and every success path ends
        ' with forCoeffCollection filled. Two points give four coefficients and three give six.
        ' Four or more give six coefficients averaged over well-spread triangles.
        Select Case Map.gref.grefpntCollection.Count
            Case 0, 1
                ' With fewer than two points there are too few equations to fit even the per-axis
                ' scale and offset.
                Throw New Exception(My.Resources.Messages.TooFewPoints)
            Case 2
                ' With exactly two points the coefficients are written to Map before the
                ' calibration check. A failing check throws but leaves those new coefficients on
                ' the map.
                If Not EvaluateCoeffSimilarityFor(Map) Then Throw New Exception(My.Resources.Messages.PointsNoGood)
                If Not CheckGoodCalibration(Map) Then Throw New Exception(My.Resources.Messages.PointsNoGood)
            Case 3
                ' Three points determine the six affine coefficients exactly. As in the two-point
                ' case, they are stored before the calibration check runs.
                If Not EvaluateCoeffAffineFor(Map) Then Throw New Exception(My.Resources.Messages.PointsNoGood)
                If Not CheckGoodCalibration(Map) Then Throw New Exception(My.Resources.Messages.PointsNoGood)
            Case Else
                ' Six zero accumulators hold the running sums of each affine coefficient over the
                ' triangles that pass. Map itself is only updated if at least one triangle passes.
                Dim lAffCoeff As XsdMap.forCoeffCollection = New XsdMap.forCoeffCollection
                For i As Integer = 0 To 5 Step 1
                    lAffCoeff.Add(0)
                Next
                Dim lGoodPoints As Integer = 0
                ' The three nested loops visit every unordered triple once, with i < i2 < i3. Five
                ' points give C(5,3) = 10 triangles.
                For i As Integer = 0 To Map.gref.grefpntCollection.Count - 3 Step 1
                    For i2 As Integer = i + 1 To Map.gref.grefpntCollection.Count - 2 Step 1
                        For i3 As Integer = i2 + 1 To Map.gref.grefpntCollection.Count - 1 Step 1
                            ' The fourth vertex repeats the first, closing the ring that
                            ' PolygonArea receives.
                            Dim li As CartMeters() = New CartMeters(3) {}
                            li(0) = New CartMeters(Map.gref.grefpntCollection(i).x, Map.gref.grefpntCollection(i).y, 0)
                            li(1) = New CartMeters(Map.gref.grefpntCollection(i2).x, Map.gref.grefpntCollection(i2).y, 0)
                            li(2) = New CartMeters(Map.gref.grefpntCollection(i3).x, Map.gref.grefpntCollection(i3).y, 0)
                            li(3) = New CartMeters(Map.gref.grefpntCollection(i).x, Map.gref.grefpntCollection(i).y, 0)
                            Dim lArea As Double = PolygonArea(li)
                            ' A triangle is used only if its area is more than 2% of the image
                            ' area in square pixels. For a 1000×800 image the threshold is 16000,
                            ' so a triangle with base 200 and height 100 (area 10000) is skipped.
                            If lArea > CDbl(Map.size.width) * CDbl(Map.size.height) * 2 / 100 Then
                                Dim lMap As New XsdMap.map
                                ' Each triangle is fitted on the object ObjectCopy returns, so
                                ' Map's own point list and coefficients stay untouched during the
                                ' search.
                                lMap = CType(ObjectCopy(Map), XsdMap.map)
                                ' The copy's point list is emptied so that EvaluateCoeffAffineFor
                                ' sees exactly three points and builds a 3×3 system.
                                If lMap.gref.grefpntCollection.Count > 0 Then lMap.gref.grefpntCollection.RemoveRange(0, lMap.gref.grefpntCollection.Count)
                                Dim lGrp As New XsdMap.grefpntType
                                ' Only pixel x, y, latitude and longitude are carried into each
                                ' new point. These are the four fields the fit reads.
                                lGrp.x = Map.gref.grefpntCollection(i).x
                                lGrp.y = Map.gref.grefpntCollection(i).y
                                lGrp.lat = Map.gref.grefpntCollection(i).lat
                                lGrp.lon = Map.gref.grefpntCollection(i).lon
                                lMap.gref.grefpntCollection.Add(lGrp)
                                lGrp = New XsdMap.grefpntType
                                lGrp.x = Map.gref.grefpntCollection(i2).x
                                lGrp.y = Map.gref.grefpntCollection(i2).y
                                lGrp.lat = Map.gref.grefpntCollection(i2).lat
                                lGrp.lon = Map.gref.grefpntCollection(i2).lon
                                lMap.gref.grefpntCollection.Add(lGrp)
                                lGrp = New XsdMap.grefpntType
                                lGrp.x = Map.gref.grefpntCollection(i3).x
                                lGrp.y = Map.gref.grefpntCollection(i3).y
                                lGrp.lat = Map.gref.grefpntCollection(i3).lat
                                lGrp.lon = Map.gref.grefpntCollection(i3).lon
                                lMap.gref.grefpntCollection.Add(lGrp)
                                ' A triangle that cannot be fitted, whether through a False result
                                ' or an exception, is skipped rather than aborting the whole
                                ' calibration.
                                Try
                                    If Not EvaluateCoeffAffineFor(lMap) Then Continue For
                                Catch ex As Exception
                                    Continue For
                                End Try
                                ' Triangles whose projection centre cannot be carried to pixels
                                ' are also skipped and do not count as good.
                                If Not CheckGoodCalibration(lMap) Then Continue For
                                lGoodPoints += 1
                                For i4 As Integer = 0 To 5 Step 1
                                    ' Sums each of the six coefficients position by position
                                    ' across the good triangles.
                                    lAffCoeff(i4) += lMap.gref.forCoeffCollection(i4)
                                Next
                            End If
                        Next
                    Next
                Next
                ' If no triangle passed both the area test and the fit, calibration fails.
                ' Otherwise each coefficient is the plain mean; for example, sums of 4.2 over two
                ' good triangles give 2.1.
                If lGoodPoints = 0 Then
                    Throw New Exception(My.Resources.Messages.PointsNoGood)
                Else
                    For i As Integer = 0 To 5 Step 1
                        lAffCoeff(i) = lAffCoeff(i) / lGoodPoints
                    Next
                    Map.gref.forCoeffCollection = lAffCoeff
                End If
        End Select
        ' This check covers every path, including the two- and three-point fits. Any NaN
        ' coefficient turns the whole calibration into the PointsNoGood error.
        For i As Integer = 0 To Map.gref.forCoeffCollection.Count - 1 Step 1
            If Double.IsNaN(Map.gref.forCoeffCollection(i)) Then Throw New Exception(My.Resources.Messages.PointsNoGood)
        Next

    End Sub

    ''' <summary>
    ''' Checks wether a cartographic system is calibrated with good precision
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function CheckGoodCalibration(ByRef Map As XsdMap.map) As Boolean
        'Verifies a known point, the center of the projection, returns true in case this is done with good accuracy
        Try
            ' Converts the projection centre from degrees to radians and pushes it forward through
            ' the projection and then to pixels. The result is True only if no step returns
            ' Nothing or throws; the pixel value itself is not compared with anything.
            Dim lGeoCoord As New GeoCoordRad(DegToRad(CType(Map.proj.centerLon, Double)), DegToRad(CType(Map.proj.centerLat, Double)), 0)
            If Not IsNothing(lGeoCoord) Then
                Dim lCoordXY As CartMeters = lGeoCoord.ProjectionForward(GetDatum(gDatums, Map.datum), Map.proj)
                ' A forward projection that returns Nothing counts as a failed calibration.
                If Not IsNothing(lCoordXY) Then Dim lCoordPix As Point = DistToPix(1, lCoordXY, New Point(0, 0), Map) Else Return False
            Else
                Return False
            End If
        Catch exc As Exception
            ' Any exception in the datum lookup, the projection or the pixel conversion also
            ' counts as a failed calibration.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Evaluates map inverse affine coefficients
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <remarks></remarks>
    Public Sub EvaluateCoeffInv(ByRef Map As XsdMap.map)
        ' The inverse form is chosen from the size of the forward list, so EvaluateCoeffFor must
        ' have run first. A list of any other length leaves invCoeffCollection as it was, and only
        ' the NaN scan below runs.
        Select Case Map.gref.forCoeffCollection.Count
            Case 4
                EvaluateCoeffSimilarityInv(Map)
            Case 6
                EvaluateCoeffAffineInv(Map)
        End Select
        ' Any NaN in the inverse list raises the same PointsNoGood error used for the forward fit.
        For i As Integer = 0 To Map.gref.invCoeffCollection.Count - 1 Step 1
            If Double.IsNaN(Map.gref.invCoeffCollection(i)) Then Throw New Exception(My.Resources.Messages.PointsNoGood)
        Next
    End Sub

    ''' <summary>
    ''' Evaluates map forward similarity coefficients
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function EvaluateCoeffSimilarityFor(ByRef Map As XsdMap.map) As Boolean
        'Evaluates map projected coordinates (in other cartographic systems)
        Dim lDatum As XsdDatums.datumType = GetDatum(gDatums, Map.datum)
        ' Fits X and Y separately, each as scale × centred pixel + offset, with no cross term
        ' between the axes. With two points, the Count×Count arrays are exactly the 2×2 systems
        ' that need.
        Dim lA(Map.gref.grefpntCollection.Count - 1, Map.gref.grefpntCollection.Count - 1) As Double
        Dim lB(Map.gref.grefpntCollection.Count - 1, Map.gref.grefpntCollection.Count - 1) As Double
        For i As Integer = 0 To Map.gref.grefpntCollection.Count - 1 Step 1
            ' The centred pixel is x − width/2. In a 400-pixel-wide image, x = 100 becomes -100
            ' and x = 300 becomes 100.
            lA(i, 0) = Map.gref.grefpntCollection(i).x - Map.size.width / 2
            lA(i, 1) = 1
            lB(i, 0) = Map.gref.grefpntCollection(i).y - Map.size.height / 2
            lB(i, 1) = 1
        Next
        Dim lVettX(Map.gref.grefpntCollection.Count - 1) As Double
        Dim lVettY(Map.gref.grefpntCollection.Count - 1) As Double
        For i As Integer = 0 To Map.gref.grefpntCollection.Count - 1 Step 1
            Dim lGeoCoord As New GeoCoordRad(DegToRad(CType(Map.gref.grefpntCollection(i).lon, Double)), DegToRad(CType(Map.gref.grefpntCollection(i).lat, Double)), 0)
            ' Each reference point is projected forward with the map's own datum and projection. A
            ' point the projection cannot handle stops the fit with False.
            Dim lCoordXY As CartMeters = lGeoCoord.ProjectionForward(lDatum, Map.proj)
            If Not IsNothing(lCoordXY) Then
                lVettX(i) = lCoordXY.X
                lVettY(i) = lCoordXY.Y
            Else
                Return False
            End If
        Next
        ' Worked example: centred pixels -100 and 100 with projected X values 5000 and 7000 solve
        ' to a scale of 10 metres per pixel and an offset of 6000.
        Dim lSolX() As Double = LinearEqSystem(lA, lVettX)
        Dim lSolY() As Double = LinearEqSystem(lB, lVettY)
        ' The list is rebuilt as [X scale, X offset, Y scale, Y offset].
        ' EvaluateCoeffSimilarityInv and GetMapInformation read it in this order.
        If Map.gref.forCoeffCollection.Count > 0 Then Map.gref.forCoeffCollection.RemoveRange(0, Map.gref.forCoeffCollection.Count)
        For i As Integer = 0 To lSolX.Length - 1 Step 1
            Map.gref.forCoeffCollection.Add(lSolX(i))
        Next
        For i As Integer = 0 To lSolY.Length - 1 Step 1
            Map.gref.forCoeffCollection.Add(lSolY(i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Evaluates map inverse similarity coefficients
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <remarks></remarks>
    Private Sub EvaluateCoeffSimilarityInv(ByRef Map As XsdMap.map)
        ' Inverts u = a·X' + b on each axis as u' = (1/a)·X − b/a. A zero scale makes the Double
        ' division give infinity instead of throwing.
        If Map.gref.invCoeffCollection.Count > 0 Then Map.gref.invCoeffCollection.RemoveRange(0, Map.gref.invCoeffCollection.Count)
        ' With a = 10 and b = 6000, the inverse pair is 0.1 and -600, and X = 7000 maps back to
        ' 0.1·7000 − 600 = 100, the centred pixel used in the forward example.
        Map.gref.invCoeffCollection.Add(1 / Map.gref.forCoeffCollection(0))
        Map.gref.invCoeffCollection.Add(-Map.gref.forCoeffCollection(1) / Map.gref.forCoeffCollection(0))
        Map.gref.invCoeffCollection.Add(1 / Map.gref.forCoeffCollection(2))
        Map.gref.invCoeffCollection.Add(-Map.gref.forCoeffCollection(3) / Map.gref.forCoeffCollection(2))
    End Sub

    ''' <summary>
    ''' Evaluates map forward affine coefficients
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function EvaluateCoeffAffineFor(ByRef Map As XsdMap.map) As Boolean
        'Evaluates map projected coordinates (in other cartographic systems)
        Dim lDatum As XsdDatums.datumType = GetDatum(gDatums, Map.datum)
        ' Each row is [centred x, centred y, 1], so X = c0·u + c1·v + c2 and Y = c3·u + c4·v + c5.
        ' With three points, the Count×Count array is exactly 3×3.
        Dim lA(Map.gref.grefpntCollection.Count - 1, Map.gref.grefpntCollection.Count - 1) As Double
        For i As Integer = 0 To Map.gref.grefpntCollection.Count - 1 Step 1
            lA(i, 0) = Map.gref.grefpntCollection(i).x - Map.size.width / 2
            lA(i, 1) = Map.gref.grefpntCollection(i).y - Map.size.height / 2
            lA(i, 2) = 1
        Next
        Dim lVettX(Map.gref.grefpntCollection.Count - 1) As Double
        Dim lVettY(Map.gref.grefpntCollection.Count - 1) As Double
        For i As Integer = 0 To Map.gref.grefpntCollection.Count - 1 Step 1
            Dim lGeoCoord As New GeoCoordRad(DegToRad(CType(Map.gref.grefpntCollection(i).lon, Double)), DegToRad(CType(Map.gref.grefpntCollection(i).lat, Double)), 0)
            Dim lCoordXY As CartMeters = lGeoCoord.ProjectionForward(lDatum, Map.proj)
            If Not IsNothing(lCoordXY) Then
                lVettX(i) = lCoordXY.X
                lVettY(i) = lCoordXY.Y
            Else
                Return False
            End If
        Next
        ' The same pixel matrix serves both axes; only the right-hand side changes between X and
        ' Y.
        Dim lSolX() As Double = LinearEqSystem(lA, lVettX)
        Dim lSolY() As Double = LinearEqSystem(lA, lVettY)
        ' The stored layout is [c0, c1, c2, c3, c4, c5]: the three X coefficients first, then the
        ' three Y coefficients.
        If Map.gref.forCoeffCollection.Count > 0 Then Map.gref.forCoeffCollection.RemoveRange(0, Map.gref.forCoeffCollection.Count)
        For i As Integer = 0 To lSolX.Length - 1 Step 1
            Map.gref.forCoeffCollection.Add(lSolX(i))
        Next
        For i As Integer = 0 To lSolY.Length - 1 Step 1
            Map.gref.forCoeffCollection.Add(lSolY(i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Evaluates map inverse affine coefficients
    ''' </summary>
    ''' <param name="Map"></param>
    ''' <remarks></remarks>
    Private Sub EvaluateCoeffAffineInv(ByRef Map As XsdMap.map)
        If Map.gref.invCoeffCollection.Count > 0 Then Map.gref.invCoeffCollection.RemoveRange(0, Map.gref.invCoeffCollection.Count)
        ' D = c0·c4 − c1·c3 is the determinant of the 2×2 linear part. Collinear reference pixels
        ' make it zero, and the divisions below then produce infinities or NaN.
        Dim lDeterminant As Double = Map.gref.forCoeffCollection(0) * Map.gref.forCoeffCollection(4) - Map.gref.forCoeffCollection(1) * Map.gref.forCoeffCollection(3)
        ' Solving [c0 c1; c3 c4]·[u; v] = [X − c2; Y − c5] gives u = (c4·X − c1·Y + c1·c5 −
        ' c4·c2)/D. The inverse list therefore keeps the forward layout, with three coefficients
        ' for u followed by three for v.
        Map.gref.invCoeffCollection.Add(Map.gref.forCoeffCollection(4) / lDeterminant)
        Map.gref.invCoeffCollection.Add(-Map.gref.forCoeffCollection(1) / lDeterminant)
        Map.gref.invCoeffCollection.Add((Map.gref.forCoeffCollection(1) * Map.gref.forCoeffCollection(5) - Map.gref.forCoeffCollection(4) * Map.gref.forCoeffCollection(2)) / lDeterminant)
        Map.gref.invCoeffCollection.Add(-Map.gref.forCoeffCollection(3) / lDeterminant)
        Map.gref.invCoeffCollection.Add(Map.gref.forCoeffCollection(0) / lDeterminant)
        Map.gref.invCoeffCollection.Add((Map.gref.forCoeffCollection(3) * Map.gref.forCoeffCollection(2) - Map.gref.forCoeffCollection(0) * Map.gref.forCoeffCollection(5)) / lDeterminant)
    End Sub

    ''' <summary>
    ''' Returns map rotation expressed in radians
    ''' </summary>
    ''' <param name="lMap"></param>
    ''' <param name="lMapDatum"></param>
    ''' <returns>Double</returns>
    ''' <remarks></remarks>
    Public Function GetMapRotation(ByVal lMap As XsdMap.map, ByVal lMapDatum As XsdDatums.datumType) As Double
        ' Double.MinValue is the failure sentinel on every path. Callers such as GetMapInformation
        ' compare against it before using the angle.
        Dim lAngH As Double
        Dim lAngK As Double
        Select Case lMap.gref.forCoeffCollection.Count
            Case 6
                ' The six-coefficient case refits on the object ObjectCopy returns, with the plain
                ' longitude/latitude projection. The angles are then read from a fit in that space
                ' rather than in the map's own projection.
                Dim lMapNT As XsdMap.map = CType(ObjectCopy(lMap), XsdMap.map)
                lMapNT.proj = SetProjDefault()
                Try
                    EvaluateCoeffFor(lMapNT)
                    EvaluateCoeffInv(lMapNT)
                Catch ex As Exception
                    ' If the refit throws, the rotation is reported as unknown.
                    Return Double.MinValue
                End Try
                ' atan(c1/c0) is the slope of X against pixel v relative to pixel u. A zero c0
                ' gives ±π/2 from the sign of c1, or 0 when c1 is also 0.
                If lMapNT.gref.forCoeffCollection.Item(0) = 0 Then lAngH = Math.Sign(lMapNT.gref.forCoeffCollection.Item(1)) * Math.PI / 2 Else lAngH = Math.Atan(lMapNT.gref.forCoeffCollection.Item(1) / lMapNT.gref.forCoeffCollection.Item(0))
                If lMapNT.gref.forCoeffCollection.Item(4) = 0 Then lAngK = Math.Sign(lMapNT.gref.forCoeffCollection.Item(3)) * Math.PI / 2 Else lAngK = Math.Atan(lMapNT.gref.forCoeffCollection.Item(3) / lMapNT.gref.forCoeffCollection.Item(4))
                ' The result is half the difference of the two axis angles, combining both
                ' estimates into one rotation.
                Return (lAngH - lAngK) / 2
            Case 4
                ' The four-coefficient case samples three pixels 5 in from the top-left, top-right
                ' and bottom-left corners.
                Dim pos1 As New Point(5, 5)
                Dim pos2 As New Point(lMap.size.width - 5, 5)
                Dim pos3 As New Point(5, lMap.size.height - 5)
                Dim lPoint1 As CartMeters
                Dim lPoint2 As CartMeters
                Dim lPoint3 As CartMeters
                Dim lGeo1 As GeoCoordRad
                Dim lGeo2 As GeoCoordRad
                Dim lGeo3 As GeoCoordRad
                Try
                    ' Each PixToDist call is made twice, once for X and once for Y, and only the
                    ' planar pair is kept with height 0.
                    lPoint1 = New CartMeters(PixToDist(1, pos1, New Point(0, 0), lMap).X, PixToDist(1, pos1, New Point(0, 0), lMap).Y, 0)
                    lPoint2 = New CartMeters(PixToDist(1, pos2, New Point(0, 0), lMap).X, PixToDist(1, pos2, New Point(0, 0), lMap).Y, 0)
                    lPoint3 = New CartMeters(PixToDist(1, pos3, New Point(0, 0), lMap).X, PixToDist(1, pos3, New Point(0, 0), lMap).Y, 0)
                    lGeo1 = lPoint1.ProjectionInverse(lMapDatum, lMap.proj)
                    lGeo2 = lPoint2.ProjectionInverse(lMapDatum, lMap.proj)
                    lGeo3 = lPoint3.ProjectionInverse(lMapDatum, lMap.proj)
                    ' The top edge gives the angle between the latitude change and the longitude
                    ' change. Double division does not throw, so equal longitudes give
                    ' Atan(±Infinity) = ±π/2 instead of reaching the Catch.
                    lAngH = Math.Atan((lGeo2.Latitude - lGeo1.Latitude) / (lGeo2.Longitude - lGeo1.Longitude))
                    ' The left edge gives the longitude drift per unit of latitude fall. An
                    ' inverse projection that returns Nothing makes the member access throw, which
                    ' lands in the Catch.
                    lAngK = Math.Atan((lGeo3.Longitude - lGeo1.Longitude) / (lGeo1.Latitude - lGeo3.Latitude))
                Catch ex As Exception
                    Return Double.MinValue
                End Try
                ' The four-coefficient case averages the two estimates, whereas the
                ' six-coefficient case halves their difference.
                Return (lAngH + lAngK) / 2
            Case Else
                Return Double.MinValue
        End Select
    End Function

    ''' <summary>
    ''' Returns approximated number of meters for each pixel of image
    ''' </summary>
    ''' <param name="lMap"></param>
    ''' <param name="lMapDatum"></param>
    ''' <returns></returns>
    ''' <remarks>Lower left zone is sampled, where distorsion is bigger</remarks>
    Public Function GetMapMtPixel(ByVal lMap As XsdMap.map, ByVal lMapDatum As XsdDatums.datumType) As Double
        Dim lPoint1 As CartMeters
        Dim lPoint2 As CartMeters
        Dim lDist As Double
        Dim lGeo1 As GeoCoordRad
        Dim lGeo2 As GeoCoordRad
        Dim pos1 As Point
        Dim pos2 As Point
        Try
            ' Samples two pixels 5 in from the bottom-left and bottom-right corners, leaving a
            ' horizontal span of width − 10 pixels.
            pos1 = New Point(5, lMap.size.height - 5)
            pos2 = New Point(lMap.size.width - 5, lMap.size.height - 5)
            lPoint1 = New CartMeters(PixToDist(1, pos1, New Point(0, 0), lMap).X, PixToDist(1, pos1, New Point(0, 0), lMap).Y, 0)
            lPoint2 = New CartMeters(PixToDist(1, pos2, New Point(0, 0), lMap).X, PixToDist(1, pos2, New Point(0, 0), lMap).Y, 0)
            lGeo1 = lPoint1.ProjectionInverse(lMapDatum, lMap.proj)
            lGeo2 = lPoint2.ProjectionInverse(lMapDatum, lMap.proj)
            ' The ground distance is the orthodromic distance on the map's datum between the two
            ' inverse-projected points, not the planar distance.
            lDist = OrthodromicDistance(lGeo1, lGeo2, lMapDatum)
            ' For example, 50000 m across a 1010-pixel-wide image gives 50000 / 1000 = 50 m per
            ' pixel. A width of 10 makes the divisor zero, which yields infinity or NaN rather
            ' than the sentinel.
            Return lDist / (lMap.size.width - 10)
        Catch ex As Exception
            ' Any exception, such as an inverse projection returning Nothing, yields
            ' Double.MinValue.
            Return Double.MinValue
        End Try
    End Function

    ''' <summary>
    ''' Returns nearest google maps zoom level if applicable
    ''' </summary>
    ''' <param name="mapMtPixel"></param>
    ''' <returns>Integer</returns>
    ''' <remarks>mapMtPixel = M * cos(Latitude) / (256 * Size)
    ''' where 
    ''' mapMtPixel is the number of meters for each pixel
    ''' Latitude the latitude for the centre of the tile
    ''' 256 is the width of a Google Maps tile. When creating a smaller image the tile size will commonly be halved or quartered
    ''' M the number of meter between the equator and the pole
    ''' Size the Google Static Maps zoom parameter = 2 ^ zoom
    ''' M, the radius of the earth (6371000 meter)
    ''' M * PI / 2, the distance between equator and pole (10007543 meter)</remarks>
    Public Function GetGoogleZoom(ByVal mapMtPixel As Double) As Integer
        ' Picks the zoom level from 0 to 20 whose nominal metres per pixel, 40000000 / (256 ·
        ' 2^i), lies closest to the input.
        Dim lDiffInt As Double
        Dim lDiffIntMin As Double
        Dim lZoom As Integer
        lZoom = 0
        lDiffIntMin = Double.MaxValue
        For i As Integer = 0 To 20 Step 1
            ' For 10 m per pixel, i = 13 gives about 19.07 and i = 14 gives about 9.54, so the
            ' differences are 9.07 and 0.46 and the result is 14.
            lDiffInt = Math.Abs(mapMtPixel - 40000000 / (256 * (1 << i)))
            ' The strict comparison keeps the lower zoom on a tie. A Double.MinValue input makes
            ' every difference equal, so the result is 0.
            If lDiffInt < lDiffIntMin Then
                lDiffIntMin = lDiffInt
                lZoom = i
            End If
        Next
        Return lZoom
    End Function

    ''' <summary>
    ''' Creates a string containing information about a map
    ''' </summary>
    ''' <param name="lFilename"></param>
    ''' <param name="lMap"></param>
    ''' <param name="lMapDatum"></param>
    ''' <param name="lMapAltDatum"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetMapInformation(ByVal lFilename As String, ByVal lMap As XsdMap.map, ByVal lMapDatum As XsdDatums.datumType, ByVal lMapAltDatum As XsdDatums.datumType) As String
        'Creates a string containing map information
        Dim lSpaces As String = "     "
        ' The report is built section by section. Every section after the first begins with a
        ' blank line, and sections without data are omitted.
        Dim lMapInfo As String = ""
        'Identification
        lMapInfo = lMapInfo & My.Resources.Messages.MapIdentification & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapFileName & ": " & lFilename & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapName & ": " & lMap.metadata.name & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapDescription & ": " & lMap.metadata.desc & vbNewLine
        'Bounds
        lMapInfo = lMapInfo & vbNewLine
        lMapInfo = lMapInfo & My.Resources.Messages.MapBounds & vbNewLine
        ' Decimal fields are formatted with AppCultureInfo, while the image size, rounded
        ' coordinates and coefficients below use the default ToString.
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapLongitude & ": " & lMap.metadata.bounds.minlon.ToString(AppCultureInfo) & lSpaces & lMap.metadata.bounds.maxlon.ToString(AppCultureInfo) & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapLatitude & ": " & lMap.metadata.bounds.minlat.ToString(AppCultureInfo) & lSpaces & lMap.metadata.bounds.maxlat.ToString(AppCultureInfo) & vbNewLine
        'Image
        If lMap.filename <> "" Then
            ' The image section appears only when the map names an image file.
            lMapInfo = lMapInfo & vbNewLine
            lMapInfo = lMapInfo & My.Resources.Messages.MapImage & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapFileName & ": " & lMap.filename & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapSize & ": " & lMap.size.width.ToString & " x " & lMap.size.height.ToString & vbNewLine
        End If
        'Datum
        lMapInfo = lMapInfo & vbNewLine
        lMapInfo = lMapInfo & My.Resources.Messages.MapDatum & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapName & ": " & lMap.datum & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapEllipsoid & ": " & lMapDatum.ellipsoid & vbNewLine
        'Projection
        lMapInfo = lMapInfo & vbNewLine
        lMapInfo = lMapInfo & My.Resources.Messages.MapProjection & vbNewLine
        ' The preset name is printed as stored and may be empty.
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapProjPreset & ": " & lMap.projectionPredef & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapProjection & ": " & lMap.proj.name & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapCenterLon & ": " & lMap.proj.centerLon.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapCenterLat & ": " & lMap.proj.centerLat.ToString(AppCultureInfo) & vbNewLine
        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapFalseEast & ": " & lMap.proj.falseEasting.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapFalseNorth & ": " & lMap.proj.falseNorthing.ToString(AppCultureInfo) & vbNewLine
        ' The same Select pattern controls which extra parameters appear. Transverse Mercator and
        ' Cassini show a single scale, taken from scaleY.
        Select Case lMap.proj.name
            Case "Albers Conical Equal Area", "Lambert Conformal Conic", "Lambert Conformal Conic 2SP", "Oblique Mercator", "Hotine Oblique Mercator"
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapScaleX & ": " & lMap.proj.scaleX.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapScaleY & ": " & lMap.proj.scaleY.ToString(AppCultureInfo) & vbNewLine
            Case "Transverse Mercator", "Cassini"
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapScale & ": " & lMap.proj.scaleY.ToString(AppCultureInfo) & vbNewLine
        End Select
        Select Case lMap.proj.name
            Case "Oblique Mercator", "Hotine Oblique Mercator"
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapCenterLineAzimuth & ": " & lMap.proj.centerLineAzimuth.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapCenterLineBearing & ": " & lMap.proj.centerLineBearing.ToString(AppCultureInfo) & vbNewLine
        End Select
        Select Case lMap.proj.name
            Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapFirstStdLat & ": " & lMap.proj.firstStdLat.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapSecondStdLat & ": " & lMap.proj.secondStdLat.ToString(AppCultureInfo) & vbNewLine
        End Select
        'Grid
        If Not IsNothing(lMap.grid) Then
            ' The grid section appears only if at least one of the two increment flags is set, and
            ' each line is gated by its own flag.
            If lMap.grid.plonIncrementSpecified = True Or lMap.grid.platIncrementSpecified = True Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapGrid & vbNewLine
                ' The doubled quote inside the literal appends a single " character after the
                ' increment.
                If lMap.grid.plonIncrementSpecified Then lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapIncrLongitude & ": " & lMap.grid.lonIncrement.ToString(AppCultureInfo) & """" & vbNewLine
                If lMap.grid.platIncrementSpecified Then lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapIncrLatitude & ": " & lMap.grid.latIncrement.ToString(AppCultureInfo) & """" & vbNewLine
            End If
        End If
        'Alternate datum
        If Not IsNothing(lMap.altGrid) Then
            ' The alternate datum and projection are listed only when an alternate projection name
            ' is present. lMapAltDatum supplies the ellipsoid name.
            If Not IsNothing(lMap.altGrid.proj.name) Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapAltDatum & vbNewLine
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapName & ": " & lMap.altGrid.datum & vbNewLine
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapEllipsoid & ": " & lMapAltDatum.ellipsoid & vbNewLine
                'Alternate projection
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapAltProjection & vbNewLine
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapProjPreset & ": " & lMap.altGrid.projectionPredef & vbNewLine
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapProjection & ": " & lMap.altGrid.proj.name & vbNewLine
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapCenterLon & ": " & lMap.altGrid.proj.centerLon.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapCenterLat & ": " & lMap.altGrid.proj.centerLat.ToString(AppCultureInfo) & vbNewLine
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapFalseEast & ": " & lMap.altGrid.proj.falseEasting.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapFalseNorth & ": " & lMap.altGrid.proj.falseNorthing.ToString(AppCultureInfo) & vbNewLine
                Select Case lMap.altGrid.proj.name
                    Case "Albers Conical Equal Area", "Lambert Conformal Conic", "Lambert Conformal Conic 2SP", "Oblique Mercator", "Hotine Oblique Mercator"
                        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapScaleX & ": " & lMap.altGrid.proj.scaleX.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapScaleY & ": " & lMap.altGrid.proj.scaleY.ToString(AppCultureInfo) & vbNewLine
                    Case "Transverse Mercator", "Cassini"
                        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapScale & ": " & lMap.altGrid.proj.scaleY.ToString(AppCultureInfo) & vbNewLine
                End Select
                Select Case lMap.altGrid.proj.name
                    Case "Oblique Mercator", "Hotine Oblique Mercator"
                        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapCenterLineAzimuth & ": " & lMap.altGrid.proj.centerLineAzimuth.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapCenterLineBearing & ": " & lMap.altGrid.proj.centerLineBearing.ToString(AppCultureInfo) & vbNewLine
                End Select
                Select Case lMap.altGrid.proj.name
                    Case "Albers Conical Equal Area", "Lambert Conformal Conic 2SP"
                        lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapFirstStdLat & ": " & lMap.altGrid.proj.firstStdLat.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapSecondStdLat & ": " & lMap.altGrid.proj.secondStdLat.ToString(AppCultureInfo) & vbNewLine
                End Select
            End If
        End If
        ' The alternate grid increments are shown separately from the alternate projection, gated
        ' by their own Specified flags and labelled in metres.
        If Not IsNothing(lMap.altGrid) Then
            If lMap.altGrid.peastIncrementSpecified = True Or lMap.altGrid.pnorthIncrementSpecified = True Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapAltGrid & vbNewLine
                If lMap.altGrid.peastIncrementSpecified Then lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapIncrEast & ": " & lMap.altGrid.eastIncrement.ToString(AppCultureInfo) & " " & My.Resources.Messages.MapMeters & vbNewLine
                If lMap.altGrid.pnorthIncrementSpecified Then lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapIncrNorth & ": " & lMap.altGrid.northIncrement.ToString(AppCultureInfo) & " " & My.Resources.Messages.MapMeters & vbNewLine
            End If
        End If
        'Georeference
        If Not IsNothing(lMap.gref) Then
            ' Each reference point produces its pixel pair, its degrees, optionally its projected
            ' pair, and its UTM pair with zone.
            If lMap.gref.grefpntCollection.Count > 0 Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapGeoRef & vbNewLine
                For i As Integer = 0 To lMap.gref.grefpntCollection.Count - 1 Step 1
                    If i > 0 Then lMapInfo = lMapInfo & vbNewLine
                    Dim lGeoCoord As New GeoCoordRad(DegToRad(CType(lMap.gref.grefpntCollection(i).lon, Double)), DegToRad(CType(lMap.gref.grefpntCollection(i).lat, Double)), 0)
                    ' Every reference point is converted both to UTM and through the map's
                    ' projection, so the two can be compared in the line below.
                    Dim lGeoCordUTM As GeoCoordUTM = lGeoCoord.ToGeoCoordUTM(lMapDatum)
                    Dim lCoordXY As CartMeters = lGeoCoord.ProjectionForward(lMapDatum, lMap.proj)
                    lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapPixel & " X: " & lMap.gref.grefpntCollection(i).x.ToString & lSpaces & My.Resources.Messages.MapPixel & " Y: " & lMap.gref.grefpntCollection(i).y.ToString & vbNewLine
                    lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapLongitude & ": " & lMap.gref.grefpntCollection(i).lon.ToString(AppCultureInfo) & lSpaces & My.Resources.Messages.MapLatitude & ": " & lMap.gref.grefpntCollection(i).lat.ToString(AppCultureInfo) & vbNewLine
                    ' The projected pair is listed only when it differs from the UTM pair, so the
                    ' same numbers are not shown twice, and not at all for a point the projection
                    ' cannot reach.
                    If Not IsNothing(lCoordXY) AndAlso (lCoordXY.X <> lGeoCordUTM.X Or lCoordXY.Y <> lGeoCordUTM.Y) Then lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapProjEast & ": " & Math.Round(lCoordXY.X, 1).ToString & lSpaces & My.Resources.Messages.MapProjNorth & ": " & Math.Round(lCoordXY.Y, 1).ToString & vbNewLine
                    ' UTM eastings and northings are rounded to 0.1 m. The zone number and its
                    ' hemisphere suffix are joined without a space.
                    lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapUTMEast & ": " & Math.Round(lGeoCordUTM.X, 1).ToString & lSpaces & My.Resources.Messages.MapUTMNorth & ": " & Math.Round(lGeoCordUTM.Y, 1).ToString & lSpaces & My.Resources.Messages.MapUTMZone & ": " & lGeoCordUTM.Zone.ToString & lGeoCordUTM.ZoneNS & vbNewLine
                Next
            End If
        End If
        'Georef coefficients
        If Not IsNothing(lMap.gref) Then
            ' Forward coefficients are printed as two rows, with two values per row for the
            ' four-coefficient form and three for the six-coefficient form.
            If lMap.gref.forCoeffCollection.Count > 0 Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapCoeffDir & vbNewLine
                Select Case lMap.gref.forCoeffCollection.Count
                    Case 4
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.forCoeffCollection(0).ToString & lSpaces & lMap.gref.forCoeffCollection(1).ToString & vbNewLine
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.forCoeffCollection(2).ToString & lSpaces & lMap.gref.forCoeffCollection(3).ToString & vbNewLine
                    Case 6
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.forCoeffCollection(0).ToString & lSpaces & lMap.gref.forCoeffCollection(1).ToString & lSpaces & lMap.gref.forCoeffCollection(2).ToString & vbNewLine
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.forCoeffCollection(4).ToString & lSpaces & lMap.gref.forCoeffCollection(3).ToString & lSpaces & lMap.gref.forCoeffCollection(5).ToString & vbNewLine
                End Select
            End If
        End If
        If Not IsNothing(lMap.gref) Then
            If lMap.gref.invCoeffCollection.Count > 0 Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapCoeffInv & vbNewLine
                Select Case lMap.gref.invCoeffCollection.Count
                    Case 4
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.invCoeffCollection(0).ToString & lSpaces & lMap.gref.invCoeffCollection(1).ToString & vbNewLine
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.invCoeffCollection(2).ToString & lSpaces & lMap.gref.invCoeffCollection(3).ToString & vbNewLine
                    Case 6
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.invCoeffCollection(0).ToString & lSpaces & lMap.gref.invCoeffCollection(1).ToString & lSpaces & lMap.gref.invCoeffCollection(2).ToString & vbNewLine
                        lMapInfo = lMapInfo & lSpaces & lMap.gref.invCoeffCollection(4).ToString & lSpaces & lMap.gref.invCoeffCollection(3).ToString & lSpaces & lMap.gref.invCoeffCollection(5).ToString & vbNewLine
                End Select
            End If
        End If
        If Not IsNothing(lMap.gref) Then
            If lMap.gref.forCoeffCollection.Count > 0 Then
                lMapInfo = lMapInfo & vbNewLine
                lMapInfo = lMapInfo & My.Resources.Messages.MapCharacteristics & vbNewLine
                ' The rotation line is skipped when GetMapRotation returns its sentinel.
                Dim lRot As Double = GetMapRotation(lMap, lMapDatum)
                If lRot <> Double.MinValue Then lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapRotationAngle & ": " & RadToDeg(lRot).ToString & "°" & vbNewLine
                ' The metres-per-pixel value is printed as returned, so a failed sample appears as
                ' Double.MinValue.
                lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapMtPixel & ": " & GetMapMtPixel(lMap, lMapDatum).ToString & vbNewLine
            End If
        End If
        'Addons
        If Not IsNothing(lMap.vect) Then
            lMapInfo = lMapInfo & vbNewLine
            lMapInfo = lMapInfo & My.Resources.Messages.MapAddOns & vbNewLine
            ' Icon and comment counts come straight from the collection sizes.
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumIcons & ": " & lMap.vect.iconCollection.Count.ToString & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumComments & ": " & lMap.vect.commentCollection.Count.ToString & vbNewLine
        End If
        If Not IsNothing(lMap.vect) Then
            Dim lNumVectPoint As Integer = 0
            Dim lNumVectMpoint As Integer = 0
            Dim lNumVectPline As Integer = 0
            Dim lNumVectPgon As Integer = 0
            ' The point, multipoint, polyline and polygon counts are summed across all themes and
            ' then reported as totals.
            For i As Integer = 0 To lMap.vect.themeCollection.Count - 1 Step 1
                lNumVectPoint += lMap.vect.themeCollection(i).pointsCollection.Count
                lNumVectMpoint += lMap.vect.themeCollection(i).multiPointsCollection.Count
                lNumVectPline += lMap.vect.themeCollection(i).polyLinesCollection.Count
                lNumVectPgon += lMap.vect.themeCollection(i).polygonsCollection.Count
            Next
            lMapInfo = lMapInfo & vbNewLine
            lMapInfo = lMapInfo & My.Resources.Messages.MapVectorialData & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumThemes & ": " & lMap.vect.themeCollection.Count.ToString & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumPoints & ": " & lNumVectPoint.ToString & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumMultipoints & ": " & lNumVectMpoint.ToString & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumPolylines & ": " & lNumVectPline.ToString & vbNewLine
            lMapInfo = lMapInfo & lSpaces & My.Resources.Messages.MapNumPolygons & ": " & lNumVectPgon.ToString & vbNewLine
        End If
        ' The report ends with a newline after its last section.
        Return lMapInfo
    End Function

    ''' <summary>
    ''' Returns image extension given the world file extension
    ''' </summary>
    ''' <param name="WorldFileExtension"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetImgFromWorldFileExtension(ByVal WorldFileExtension As String) As String
        ' The input is lowered first, so ".TFW" and ".tfw" both give ".tif". The dot is required,
        ' and unknown extensions return the empty string.
        Select Case WorldFileExtension.ToLower
            Case ".gfw"
                Return ".gif"
            Case ".jgw"
                Return ".jpg"
            Case ".pgw"
                Return ".png"
            Case ".tfw"
                Return ".tif"
            Case ".bpw"
                Return ".bmp"
            Case Else
                ' Calling ToLower on a Nothing argument throws NullReferenceException before this
                ' point is reached.
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Returns world file extension given the image extension
    ''' </summary>
    ''' <param name="ImgExtension"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetWorldFileFromImgExtension(ByVal ImgExtension As String) As String
        ' The lowered input is matched against a fixed table. The table is needed only for the
        ' four-letter forms ".jpeg" and ".tiff"; the three-letter rule below would give the same
        ' result for the other five entries.
        Select Case ImgExtension.ToLower
            Case ".gif"
                Return ".gfw"
            Case ".jpg"
                Return ".jgw"
            Case ".jpeg"
                Return ".jgw"
            Case ".png"
                Return ".pgw"
            Case ".tif"
                Return ".tfw"
            Case ".tiff"
                Return ".tfw"
            Case ".bmp"
                Return ".bpw"
            Case Else
                ' An empty string makes Substring(0, 1) throw ArgumentOutOfRangeException. Input
                ' without a leading dot, or not exactly four characters long, returns the empty
                ' string.
                If ImgExtension.Substring(0, 1) <> "." Then
                    Return ""
                ElseIf ImgExtension.Length <> 4 Then
                    Return ""
                Else
                    ' Keeps the dot, the first letter and the last letter, then adds "w". For
                    ' example, ".abc" gives ".acw". The original casing is kept here, so ".ABC"
                    ' gives ".ACw".
                    Return ImgExtension.Substring(0, 2) & ImgExtension.Substring(3, 1) & "w"
                End If
        End Select
    End Function

End Module
End Namespace

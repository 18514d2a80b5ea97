' Draws sheet-edge graphics on a page layout for the map sheet whose code is in strTHFMXD. AddLTK
' gets the sheet's four edges from calcBndByTFH, which walks them one arcsecond at a time. Each
' vertex is projected with BLtoPMTKX and then scaled into page units by pltopage. The edges are
' clipped to a slightly enlarged frame outline from getPolygon and added as black lines, and the
' four corner points are stored in fields. compeletjietubiao derives the eight neighbouring sheet
' codes by stepping the row and column fields of the code, then writes them as text in a grid
' beside the frame. All of this reads shared fields (pMapFrame, pGraphicsCon, GCS, pProjectMXD,
' pPageLayOutCtl), and pltopage uses the frame's map bounds as they stand when it runs.
Imports ESRI.ArcGIS.AnalysisTools
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geoprocessor
Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map
    ''' <summary>
    ''' Chooses a projected coordinate system from the sheet code's number (chars 1-2) and the last
    ''' two column digits (chars 8-9). The column decides whether the left longitude is the number's
    ''' 6-degree start, or 3 or 6 degrees east of it. The factory code is then 2385 plus the count
    ''' of 3-degree steps from 120. Example: number 50, column 30 gives 49*6+3-180 = 117, so 2385 +
    ''' (117-120)/3 = 2384.
    ''' </summary>
    Private Function GetJX(ByVal strTFH As String) As ESRI.ArcGIS.Geometry.ISpatialReference
        Dim LeftLongitude As Integer, xf As Integer, Dc As Integer
        Dim spatialReferenceEvnironment As ESRI.ArcGIS.Geometry.ISpatialReferenceFactory2 = New ESRI.ArcGIS.Geometry.SpatialReferenceEnvironmentClass
        Dim s1 As String = strTFH.Substring(1, 2)
        xf = CType(s1, Integer)
        Dim s2 As String = strTFH.Substring(8, 2)
        Dc = CType(s2, Integer)
        ' A column value of 0 matches none of the three ranges, so LeftLongitude stays 0.
        If (Dc > 0 And Dc < 25) Then
            LeftLongitude = (xf - 1) * 6 - 180
        End If
        If (Dc > 24 And Dc < 73) Then
            LeftLongitude = (xf - 1) * 6 + 3 - 180
        End If
        If (Dc > 72) Then
            LeftLongitude = (xf - 1) * 6 + 6 - 180
        End If
        ' LeftLongitude - 120 is always a multiple of 3 here, because 6*(xf-1)-300 and the added
        ' 0, 3 or 6 all are; the division is therefore exact.
        GetJX = spatialReferenceEvnironment.CreateProjectedCoordinateSystem(2385 + (LeftLongitude - 120) / 3)

    End Function
    ''' <summary>
    ''' Picks the left longitude exactly as GetJX does and differs only in the base code, 2364. The
    ''' GetJX example (number 50, column 30) therefore yields 2363.
    ''' </summary>
    Private Function GetJXDH(ByVal strTFH As String) As ESRI.ArcGIS.Geometry.ISpatialReference
        Dim LeftLongitude As Integer, xf As Integer, Dc As Integer
        Dim spatialReferenceEvnironment As ESRI.ArcGIS.Geometry.ISpatialReferenceFactory2 = New ESRI.ArcGIS.Geometry.SpatialReferenceEnvironmentClass
        Dim s1 As String = strTFH.Substring(1, 2)
        xf = CType(s1, Integer)
        Dim s2 As String = strTFH.Substring(8, 2)
        Dc = CType(s2, Integer)
        If (Dc > 0 And Dc < 25) Then
            LeftLongitude = (xf - 1) * 6 - 180
        End If
        If (Dc > 24 And Dc < 73) Then
            LeftLongitude = (xf - 1) * 6 + 3 - 180
        End If
        If (Dc > 72) Then
            LeftLongitude = (xf - 1) * 6 + 6 - 180
        End If
        GetJXDH = spatialReferenceEvnironment.CreateProjectedCoordinateSystem(2364 + (LeftLongitude - 120) / 3)

    End Function
    ''' <summary>
    ''' Maps a point from map units to page units through the map frame. It subtracts the map
    ''' bounds' minimum, divides by the map-units-per-page-unit ratio, and adds the frame's page
    ''' minimum. Example: map bounds 1000 wide and frame 50 wide give a ratio of 20, so a point 200
    ''' right of XMin lands 10 right of the frame's XMin.
    ''' </summary>
    Public Function pltopage(ByVal Pponit As IPoint) As IPoint

        ' Works on a new point, so the caller's map point keeps its coordinates.
        Dim pnewpoint As IPoint = New PointClass
        pnewpoint.PutCoords(Pponit.X, Pponit.Y)

        Dim pe As IElement
        pe = pMapFrame
        Dim pEnvelope As IEnvelope = pe.Geometry.Envelope
        Dim pView As IMapFrame = pMapFrame
        Dim Penvelope2 As IEnvelope = pView.MapBounds
        ' Ratios are per axis, so a frame whose aspect differs from its map bounds scales x and y
        ' differently; a zero-size frame would divide by zero.
        Dim pwidth As Double = Penvelope2.Width / pEnvelope.Width
        Dim Pheight As Double = Penvelope2.Height / pEnvelope.Height
        pnewpoint.X = (pnewpoint.X - Penvelope2.XMin) / pwidth + pEnvelope.XMin
        pnewpoint.Y = (pnewpoint.Y - Penvelope2.YMin) / Pheight + pEnvelope.YMin
        Return pnewpoint

    End Function
    ''' <summary>
    ''' Builds the four sheet edges in page units, clips them to the buffered frame outline and adds
    ''' each as a 1-width black line. It also records the four corner points in pointsw, pointse,
    ''' pointne and pointnw.
    ''' </summary>
    Public Sub AddLTK()

        ' On an exception the message is shown; the four lines are added only after every step
        ' that can fail.
        Try
            Dim collect1 As IPointCollection = New Polyline
            Dim collect2 As IPointCollection = New Polyline
            Dim collect3 As IPointCollection = New Polyline
            Dim collect4 As IPointCollection = New Polyline
            ' The collections come back filled in west, east, south, north order. calcBndByTFH
            ' catches its own exceptions, so those never reach the Catch here, and its returned
            ' polygon is not used.
            Call calcBndByTFH(strTHFMXD, collect1, collect2, collect3, collect4)

            Dim pPolygon As IPolygon = New Polygon
            Dim ppoyline1 As Polyline = collect1
            Dim ppoyline2 As Polyline = collect2
            Dim ppoyline3 As Polyline = collect3
            Dim ppoyline4 As Polyline = collect4

            ' The edges run 60 arcseconds past the sheet corners; intersecting them with this
            ' outline cuts them off at 1.2 page units outside the frame.
            pPolygon = getPolygon()

            Dim pInterPolyline As Polyline
            Dim pInterPolyline1 As Polyline
            Dim pInterPolyline2 As Polyline
            Dim pInterPolyline3 As Polyline

            Dim ptopo2 As ITopologicalOperator = New Polygon

            ptopo2 = pPolygon
            pInterPolyline = ptopo2.Intersect(ppoyline1, esriGeometryDimension.esriGeometry1Dimension)
            pInterPolyline1 = ptopo2.Intersect(ppoyline2, esriGeometryDimension.esriGeometry1Dimension)
            pInterPolyline2 = ptopo2.Intersect(ppoyline3, esriGeometryDimension.esriGeometry1Dimension)
            pInterPolyline3 = ptopo2.Intersect(ppoyline4, esriGeometryDimension.esriGeometry1Dimension)
            Dim ppoint As IGeometry
            Dim ptopo1 As ITopologicalOperator
            ptopo1 = ppoyline1

            pointsw = New ESRI.ArcGIS.Geometry.Point
            ' Corners are found on the unclipped edges, pairing west/south, south/east, east/north
            ' and north/west. The 0-dimensional intersection is a point set, and its envelope's
            ' max corner is the crossing point when there is one crossing.
            ppoint = ptopo1.Intersect(ppoyline3, esriGeometryDimension.esriGeometry0Dimension)
            pointsw.PutCoords(ppoint.Envelope.XMax, ppoint.Envelope.YMax)
            ptopo1 = ppoyline3

            pointse = New ESRI.ArcGIS.Geometry.Point
            ppoint = ptopo1.Intersect(ppoyline2, esriGeometryDimension.esriGeometry0Dimension)
            pointse.PutCoords(ppoint.Envelope.XMax, ppoint.Envelope.YMax)
            ptopo1 = ppoyline2

            pointne = New ESRI.ArcGIS.Geometry.Point
            ppoint = ptopo1.Intersect(ppoyline4, esriGeometryDimension.esriGeometry0Dimension)
            pointne.PutCoords(ppoint.Envelope.XMax, ppoint.Envelope.YMax)
            ptopo1 = ppoyline4

            pointnw = New ESRI.ArcGIS.Geometry.Point
            ppoint = ptopo1.Intersect(ppoyline1, esriGeometryDimension.esriGeometry0Dimension)
            pointnw.PutCoords(ppoint.Envelope.XMax, ppoint.Envelope.YMax)


            Dim pcolor As IColor = New RgbColorClass
            pcolor.RGB = RGB(0, 0, 0)

            Dim pLineSym As ISimpleLineSymbol = New SimpleLineSymbol
            pLineSym.Color = pcolor
            pLineSym.Width = 1

            Dim lineel1 As ILineElement
            lineel1 = New LineElement
            lineel1.Symbol = pLineSym
            Dim lineel2 As ILineElement
            lineel2 = New LineElement
            lineel2.Symbol = pLineSym
            Dim lineel3 As ILineElement
            lineel3 = New LineElement
            lineel3.Symbol = pLineSym
            Dim lineel4 As ILineElement
            lineel4 = New LineElement
            lineel4.Symbol = pLineSym

            Dim pele1 As IElement

            pele1 = lineel1
            pele1.Geometry = pInterPolyline
            ' Each line goes in at z-order 2, and all four share the one line symbol.
            pGraphicsCon.AddElement(pele1, 2)

            Dim pele2 As IElement

            pele2 = lineel2
            pele2.Geometry = pInterPolyline1
            pGraphicsCon.AddElement(pele2, 2)

            Dim pele3 As IElement

            pele3 = lineel3
            pele3.Geometry = pInterPolyline2
            pGraphicsCon.AddElement(pele3, 2)

            Dim pele4 As IElement

            pele4 = lineel4
            pele4.Geometry = pInterPolyline3
            pGraphicsCon.AddElement(pele4, 2)

            Return
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")

        End Try

    End Sub
    ''' <summary>
    ''' Parses a sheet code: letter at 0, number at 1-2, row at 4-6, column at 7-9. It appends
    ''' projected page-unit vertices to the four ByRef collections and returns the sheet outline as
    ''' a simplified polygon. x values are longitudes and y values latitudes, both in whole
    ''' arcseconds before dividing by 3600. On any exception it shows the message and returns
    ''' Nothing.
    ''' </summary>
    Private Function calcBndByTFH(ByVal tfh As String, ByRef pPointcollection1 As IPointCollection, ByRef pPointcollection2 As IPointCollection, ByRef pPointcollection3 As IPointCollection, ByRef pPointcollection4 As IPointCollection) As ESRI.ArcGIS.Geometry.Polygon
        Try
            Dim zei As String = tfh.Substring(0, 1)
            Dim haoshu As String = tfh.Substring(1, 2)
            Dim juan As String = tfh.Substring(4, 3)
            Dim hao1 As String = tfh.Substring(7, 3)
            Dim dbljing As Double
            Dim dblwei As Double
            Dim intjing As Integer
            Dim intwei As Integer
            ' Letter A gives 4 degrees, B 8 and so on, in arcseconds; rows are counted down from
            ' this value. Example: 'J' gives 10*4*3600 = 144000.
            intjing = (Asc(zei) - 65 + 1) * 4 * 3600
            ' Number 31 maps to 0, and each step adds 6 degrees. Example: 50 gives 19*6*3600 =
            ' 410400.
            intwei = (Int32.Parse(haoshu) - 31) * 6 * 3600

            Dim jj As Integer = CInt(juan)
            Dim ii As Integer = CInt(hao1) - 1

            ' Rows are 150 arcseconds tall and columns 225 wide, so row and column 96 exactly fill
            ' the 4 by 6 degree block. Row 1, column 1 of the examples gives a south edge of
            ' 143850 and a west edge of 410400.
            Dim intoutjing As Integer = intjing - jj * (2.5 / 60) * 3600
            Dim intoutwei As Integer = intwei + ii * (3.75 / 60) * 3600

            Dim pPoint As IPoint = New ESRI.ArcGIS.Geometry.Point
            Dim pPoint1 As IPoint = New ESRI.ArcGIS.Geometry.Point

            pPoint1 = New ESRI.ArcGIS.Geometry.PointClass
            Dim pPointCollection As IPointCollection = New Polygon
            Dim toujia5 As Integer
            Dim yinjia5 As Integer
            Dim touwei5 As Integer
            Dim yinwei5 As Integer
            ' toujia5 and touwei5 are the west and east x values, 225 apart; yinjia5 and yinwei5
            ' extend them 60 arcseconds past each side for the horizontal edges.
            toujia5 = intoutwei
            yinjia5 = toujia5 - 60
            touwei5 = toujia5 + 225
            yinwei5 = touwei5 + 60

            ' weijie and jingjie are the south and north y values, 150 apart; jingjie5 and
            ' jingjie14 extend them 60 past each end for the vertical edges.
            Dim weijie As Integer = intoutjing
            Dim jingjie5 As Integer = weijie - 60
            Dim jingjie As Integer = weijie + (5 * 30)
            Dim jingjie14 As Integer = jingjie + 60

            Dim k1 As Integer
            Dim k2 As Integer
            Dim j1 As Integer
            Dim j2 As Integer

            ' k1 = 225 and k2 = 150 are the sheet's edge lengths. j1 = 271 and j2 = 346 count the
            ' extended-edge vertices, including both ends.
            k1 = touwei5 - toujia5
            k2 = jingjie - weijie
            j1 = jingjie14 - jingjie5 + 1
            j2 = yinwei5 - yinjia5 + 1
            Dim m As Integer
            ' One vertex per arcsecond up the extended west edge (collection 1) and east edge
            ' (collection 2).
            For m = 0 To j1 - 1
                Dim y1 As Double = (jingjie5 + m) / 3600.0
                Dim x1 As Double = (toujia5) / 3600.0
                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint3.PutCoords(x1, y1)
                ' BLtoPMTKX projects pPoint3 itself; pltopage returns a new page point, which then
                ' becomes pPoint3.
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointcollection1.AddPoint(pPoint3)

                y1 = (jingjie5 + m) / 3600.0
                x1 = (touwei5) / 3600.0
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointcollection2.AddPoint(pPoint3)
            Next
            Dim n As Integer
            ' Same walk, west to east, along the extended south edge (collection 3) and north edge
            ' (collection 4).
            For n = 0 To j2 - 1
                Dim y1 As Double = (weijie) / 3600.0
                Dim x1 As Double = (yinjia5 + n) / 3600.0

                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point

                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointcollection3.AddPoint(pPoint3)

                y1 = (jingjie) / 3600.0
                x1 = (yinjia5 + n) / 3600.0
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointcollection4.AddPoint(pPoint3)
            Next





            ' Closed ring for the sheet itself, without the 60-second extension: north up the west
            ' edge, east along the north edge, south down the east edge, west along the south
            ' edge. Each loop stops one second short of the corner the next loop starts on.
            Dim m1 As Integer
            For m1 = 0 To k2 - 1
                Dim y1 As Double = (weijie + m1) / 3600.0
                Dim x1 As Double = (toujia5) / 3600.0
                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointCollection.AddPoint(pPoint3)

            Next

            Dim m2 As Integer
            For m2 = 0 To k1 - 1
                Dim y1 As Double = (jingjie) / 3600.0
                Dim x1 As Double = (toujia5 + m2) / 3600.0
                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointCollection.AddPoint(pPoint3)
            Next


            Dim m4 As Integer
            For m4 = 0 To k2 - 1
                Dim y1 As Double = (jingjie - m4) / 3600.0
                Dim x1 As Double = (touwei5) / 3600.0
                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointCollection.AddPoint(pPoint3)
            Next


            Dim m3 As Integer
            For m3 = 0 To k1 - 1
                Dim y1 As Double = (weijie) / 3600.0
                Dim x1 As Double = (touwei5 - m3) / 3600.0
                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointCollection.AddPoint(pPoint3)
            Next

            Dim pPolygon As ESRI.ArcGIS.Geometry.Polygon
            pPolygon = New ESRI.ArcGIS.Geometry.PolygonClass
            For m = 0 To k2 - 1
                Dim y1 As Double = (weijie + m) / 3600.0
                Dim x1 As Double = (toujia5) / 3600.0
                Dim pPoint3 As IPoint = New ESRI.ArcGIS.Geometry.Point
                pPoint3.PutCoords(x1, y1)
                pPoint1 = BLtoPMTKX(pPoint3)
                pPoint3 = pltopage(pPoint1)
                pPointCollection.AddPoint(pPoint3)
            Next

            pPolygon = pPointCollection
            Dim pE As IElement
            Dim pPE As IPolygonElement = New PolygonElement
            pE = pPE
            pE.Geometry = pPolygon

            Dim ptopo As ITopologicalOperator
            ptopo = pPolygon
            ' Simplify makes the assembled ring a topologically correct polygon before it is
            ' returned.
            ptopo.Simplify()
            Return pPolygon
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Tags the point as being in GCS and projects it into pProjectMXD. Project changes the passed
    ''' point itself, which is also the object returned, so the caller's point no longer holds
    ''' geographic values afterwards.
    ''' </summary>
    Private Function BLtoPMTKX(ByVal pPoint As IPoint) As IPoint
        pPoint.SpatialReference = GCS
        pPoint.Project(pProjectMXD)
        Return pPoint
    End Function
    ''' <summary>
    ''' Returns the map frame's page-unit rectangle grown by 1.2 on every side, as a closed
    ''' five-vertex polygon.
    ''' </summary>
    Private Function getPolygon() As IPolygon
        Dim pPoint As IPoint = New ESRI.ArcGIS.Geometry.Point
        Dim pPointCollection As IPointCollection = New Polygon
        Dim bufferLen As Double = 1.2
        Dim pele As IElement
        ' Looks up the layout frame that holds the active view's focus map; its element geometry
        ' is in page units.
        Dim pFrame As IMapFrame = pPageLayOutCtl.ActiveView.GraphicsContainer.FindFrame(pPageLayOutCtl.ActiveView.FocusMap)

        pele = pFrame

        Dim pEnv As IEnvelope = pele.Geometry.Envelope
        Dim xMax As Double = pEnv.XMax
        Dim yMax As Double = pEnv.YMax
        Dim xMin As Double = pEnv.XMin
        Dim yMin As Double = pEnv.YMin
        pEnv = Nothing

        ' Vertices go counter-clockwise from the lower-left corner and repeat it last to close the
        ' ring.
        pPoint.PutCoords(xMin - bufferLen, yMin - bufferLen)
        pPointCollection.AddPoint(pPoint)

        pPoint.PutCoords(xMax + bufferLen, yMin - bufferLen)
        pPointCollection.AddPoint(pPoint)

        pPoint.PutCoords(xMax + bufferLen, yMax + bufferLen)
        pPointCollection.AddPoint(pPoint)

        pPoint.PutCoords(xMin - bufferLen, yMax + bufferLen)
        pPointCollection.AddPoint(pPoint)

        pPoint.PutCoords(xMin - bufferLen, yMin - bufferLen)
        pPointCollection.AddPoint(pPoint)

        Dim pPolygon As IPolygon = pPointCollection
        Dim ptopo As ITopologicalOperator = pPolygon
        ptopo.Simplify()
        Return pPolygon
    End Function

    ''' <summary>
    ''' Labels the eight neighbours of the current sheet at fixed page offsets from the frame's
    ''' top-right corner. Columns sit at x0, x0+3 and x0+5.95, and rows at y0, y0-2.1 and y0-4.45.
    ''' The labels are placed in the order NW, N, NE, E, SE, S, SW, W, and the centre cell gets no
    ''' label.
    ''' </summary>
    Public Sub compeletjietubiao()
        Dim str As String
        Dim str1 As String
        Dim str2 As String
        Dim str3 As String
        Dim str4 As String
        Dim str5 As String
        Dim str6 As String
        Dim str7 As String
        ' Neighbours are composed from single steps: str4 is north of east (NE), str5 north of
        ' west (NW), str6 south of east (SE), str7 south of west (SW).
        str = NorthCovertString(strTHFMXD)
        str1 = SouthCovertString(strTHFMXD)
        str2 = LeftCovertString(strTHFMXD)
        str3 = RightCovertString(strTHFMXD)
        str4 = NorthCovertString(str3)
        str5 = NorthCovertString(str2)
        str6 = SouthCovertString(str3)
        str7 = SouthCovertString(str2)
        Dim ptextpoint As IPoint = New ESRI.ArcGIS.Geometry.PointClass

        Dim pfont As stdole.IFontDisp = New stdole.StdFont
        pfont.Bold = False
        pfont.Name = "等线体"
        pfont.Size = 9
        Dim pTextSym As ITextSymbol = New TextSymbol
        Dim ptextElement As ITextElement = New TextElement
        Dim pele As IElement
        pele = pMapFrame
        ' Left-bottom alignment makes each text point the label's lower-left anchor; every label
        ' reuses this one symbol and font.
        pTextSym.HorizontalAlignment = ESRITextHorizontalAlignment.esriTHALeft
        pTextSym.VerticalAlignment = ESRITextVerticalAlignment.esriTVABottom
        pTextSym.Font = pfont
        ptextElement.Symbol = pTextSym
        str5 = Me.ChageeString(str5)
        ptextElement.Text = str5
        ' x0 and y0: the north-west label sits 2.1 right of and 1.7 above the frame's top-right
        ' corner.
        Dim x1 As Double = pele.Geometry.Envelope.XMax + 2.1
        Dim y1 As Double = pele.Geometry.Envelope.YMax + 1.7
        pele = ptextElement
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        pGraphicsCon.AddElement(ptextElement, 2)
        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1 + 3
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str = Me.ChageeString(str)
        ptextElement.Text = str
        pGraphicsCon.AddElement(ptextElement, 2)

        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1 + 2.95
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str4 = Me.ChageeString(str4)
        ptextElement.Text = str4
        pGraphicsCon.AddElement(ptextElement, 2)

        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1
        y1 = y1 - 2.1
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str3 = Me.ChageeString(str3)
        ptextElement.Text = str3
        pGraphicsCon.AddElement(ptextElement, 2)

        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1
        y1 = y1 - 2.35
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str6 = Me.ChageeString(str6)
        ptextElement.Text = str6
        pGraphicsCon.AddElement(ptextElement, 2)

        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1 - 3
        y1 = y1
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str1 = Me.ChageeString(str1)
        ptextElement.Text = str1
        pGraphicsCon.AddElement(ptextElement, 2)

        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1 - 2.95
        y1 = y1
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str7 = Me.ChageeString(str7)
        ptextElement.Text = str7
        pGraphicsCon.AddElement(ptextElement, 2)

        ptextElement = New TextElementClass
        ptextElement.Symbol = pTextSym
        pele = ptextElement
        x1 = x1
        y1 = y1 + 2.35
        ptextpoint.PutCoords(x1, y1)
        pele.Geometry = ptextpoint
        str2 = Me.ChageeString(str2)
        ptextElement.Text = str2
        pGraphicsCon.AddElement(ptextElement, 2)

    End Sub
    ''' <summary>
    ''' Adds spaces after the third and fourth original characters. The second index is 5 because
    ''' the first insert has already shifted the string. Example: "J50G001001" becomes "J50 G
    ''' 001001".
    ''' </summary>
    Private Function ChageeString(ByVal str As String) As String
        str = str.Insert(3, " ")
        Dim str1 = str.Insert(5, " ")

        Return str1
    End Function
    ''' <summary>
    ''' Steps one row north by decreasing the row's last two digits. Row 1 wraps to row 96 under the
    ''' next letter. Example: "J50G002001" becomes "J50G001001", and "J50G001001" becomes
    ''' "K50G096001". Char 4 is kept, so only rows below 100 are handled.
    ''' </summary>
    Private Function NorthCovertString(ByVal TFMC As String) As String
        Dim szimu1 As Char = TFMC(0)
        Dim i1 As Integer
        Dim s1 As String = TFMC.Substring(5, 2)
        i1 = CType(s1, Integer)
        ' i1 below 11 means the new row is a single digit, so a "0" keeps the two-digit field.
        If i1 > 1 Then
            Dim sss As String = i1 - 1
            If i1 < 11 Then
                NorthCovertString = TFMC.Substring(0, 5) + "0" + sss + TFMC.Substring(7, 3)
            Else
                NorthCovertString = TFMC.Substring(0, 5) + sss + TFMC.Substring(7, 3)
            End If

        Else
            Dim szimu As Char
            szimu = ChrW(AscW(szimu1) + 1)
            Dim s = szimu.ToString
            NorthCovertString = s + TFMC.Substring(1, 4) + "96" + TFMC.Substring(7, 3)

        End If

    End Function
    ''' <summary>
    ''' Steps one row south; row 96 wraps to row 01 under the previous letter. Example: "J50G096001"
    ''' becomes "I50G001001". The pad test i1 &lt; 9 matches a single-digit result.
    ''' </summary>
    Private Function SouthCovertString(ByVal TFMC As String) As String
        Dim szimu1 As Char = TFMC(0)
        Dim i1 As Integer
        Dim s1 As String = TFMC.Substring(5, 2)
        i1 = CType(s1, Integer)
        If i1 < 96 Then
            Dim sss As String = i1 + 1
            If i1 < 9 Then
                SouthCovertString = TFMC.Substring(0, 5) + "0" + sss + TFMC.Substring(7, 3)
            Else
                SouthCovertString = TFMC.Substring(0, 5) + sss + TFMC.Substring(7, 3)
            End If

        Else
            Dim szimu As Char
            szimu = ChrW(AscW(szimu1) - 1)
            Dim s = szimu.ToString
            SouthCovertString = s + TFMC.Substring(1, 4) + "01" + TFMC.Substring(7, 3)
        End If


    End Function
    ''' <summary>
    ''' Steps one column west using the column's last two digits; chars 0-7 are kept so the leading
    ''' column digit survives. Example: "J50G001005" becomes "J50G001004".
    ''' </summary>
    Private Function LeftCovertString(ByVal TFMC As String) As String
        Dim s1 As String
        Dim i1 As Integer
        LeftCovertString = ""
        Dim szimu As String
        szimu = TFMC.Substring(0, 1)
        Dim s3 As String = TFMC.Substring(8, 2)
        i1 = CType(s3, Integer)
        If i1 < 11 And i1 > 1 Then
            s1 = CType(i1 - 1, String)
            LeftCovertString = TFMC.Substring(0, 8) + "0" + s1
        ElseIf i1 > 10 Then
            s1 = CType(i1 - 1, String)
            LeftCovertString = TFMC.Substring(0, 8) + s1
        ElseIf i1 < 2 Then
            ' Column 1 (or 00) moves to column 096 of the previous number, and the scale letter is
            ' rebuilt as "G". Example: "J50G001001" becomes "J49G001096".
            s3 = TFMC.Substring(1, 2)
            i1 = CType(s3, Integer)
            s1 = CType(i1 - 1, String)
            If i1 < 11 Then
                LeftCovertString = szimu + "0" + s1 + "G" + TFMC.Substring(4, 3) + "096"
            Else
                LeftCovertString = szimu + s1 + "G" + TFMC.Substring(4, 3) + "096"
            End If
        End If

    End Function
    ''' <summary>
    ''' Steps one column east; column 96 or higher wraps to column 001 of the next number. Example:
    ''' "J50G001096" becomes "J51G001001". Columns below 9 get a "0" so the result keeps two digits
    ''' after char 7.
    ''' </summary>
    Private Function RightCovertString(ByVal TFMC As String) As String
        Dim i1 As Integer
        Dim s1 As String
        RightCovertString = ""
        Dim szimu As String
        szimu = TFMC.Substring(0, 1)
        Dim s2 As String = TFMC.Substring(8, 2)
        i1 = CType(s2, Integer)
        If i1 < 9 Then
            s1 = CType(i1 + 1, String)
            RightCovertString = TFMC.Substring(0, 8) + "0" + s1
        ElseIf i1 > 8 And i1 < 96 Then
            s1 = CType(i1 + 1, String)
            RightCovertString = TFMC.Substring(0, 8) + s1
        ElseIf i1 > 95 Then
            s2 = TFMC.Substring(1, 2)
            i1 = CType(s2, Integer)
            s1 = CType(i1 + 1, String)
            If i1 < 9 Then
                RightCovertString = szimu + "0" + s1 + "G" + TFMC.Substring(4, 3) + "001"
            Else
                RightCovertString = szimu + s1 + "G" + TFMC.Substring(4, 3) + "001"
            End If
        End If
    End Function
End Class
End Namespace

' Draws sheet framing on the page layout and derives a projected coordinate system from a sheet
' number of the form letter, two-digit zone, letter, three-digit row, three-digit column.
' AddMapFrame draws a thick black rectangle just outside the map frame, while AddLTK asks
' calcBndByTFH for four edge lines, clips them to getPolygon(), stores the corner points in
' pointsw, pointse, pointne and pointnw, and draws the clipped edges. calcBndByTFH samples each
' edge at one arc-second steps, passes each point through BLtoPMTKX and then pltopage. pMapFrame
' must be set before these run, and drawing needs pGraphicsCon.
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto

Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class RepresetationMap
#Region "添加数据框范围"
    Public Sub AddMapFrame()
        ' Offset, in the units of the frame element's geometry, by which the rectangle sits
        ' outside the frame on every side.
        Dim dis As Double = 1.2
        Dim p1, p2, p3, p4 As IPoint
        Dim MxRec, MnRec, MnRec1, MxRec1, MnRec2, MxRec2, MnRec3, MxRec3, MnRec4, MxRec4 As Double
        Dim pLpolyline As IPolyline
        Dim pPointcollection As IPointCollection
        Dim pPoint As IPoint
        Dim pRgbColor As IColor
        Dim pLineElement As ILineElement
        Dim pSimpleLineSymbol As ISimpleLineSymbol
        Dim pElement As IElement
        Dim pEnvelope As IEnvelope
        pLpolyline = New Polyline
        pPointcollection = New Polyline
        pPoint = New Point
        pElement = pMapFrame
        pEnvelope = pElement.Geometry.Envelope
        MxRec = pEnvelope.XMax
        MxRec1 = pEnvelope.YMax
        MnRec = pEnvelope.XMin
        MnRec1 = pEnvelope.YMin
        pEnvelope = Nothing
        ' Builds a closed five-point ring: lower-left, lower-right, upper-right, upper-left, then
        ' lower-left again. For an envelope X 2..20 and Y 3..30 the corners are (0.8,1.8),
        ' (21.2,1.8), (21.2,31.2) and (0.8,31.2).
        pPoint.PutCoords(MnRec - dis, MnRec1 - dis)
        pPointcollection.AddPoint(pPoint)
        pPoint.PutCoords(MxRec + dis, MnRec1 - dis)
        pPointcollection.AddPoint(pPoint)
        pPoint.PutCoords(MxRec + dis, MxRec1 + dis)
        pPointcollection.AddPoint(pPoint)
        pPoint.PutCoords(MnRec - dis, MxRec1 + dis)
        pPointcollection.AddPoint(pPoint)
        pPoint.PutCoords(MnRec - dis, MnRec1 - dis)
        pPointcollection.AddPoint(pPoint)
        pLpolyline = pPointcollection
        pRgbColor = New RgbColor
        pRgbColor.RGB = RGB(0, 0, 0)
        pSimpleLineSymbol = New SimpleLineSymbol
        pSimpleLineSymbol.Color = pRgbColor
        pSimpleLineSymbol.Width = 3

        '生成一个线model元素
        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pElement = pLineElement
        pElement.Geometry = pLpolyline
        ' Added with z-order 1; AddLTK adds its edge lines with 2.
        pGraphicsCon.AddElement(pElement, 1)
    End Sub
#End Region


    Private Sub setpPMXDProject(ByVal strTFH As String)
        ' Factory codes 2370 through 2390 select GetJX, whose codes are built on base 2385; every
        ' other code selects GetJXDH, built on base 2364.
        If pSR.FactoryCode > 2369 And pSR.FactoryCode < 2391 Then
            pProjectMXD = GetJX(strTFH)
        Else
            pProjectMXD = GetJXDH(strTFH)
        End If
    End Sub
    Private Function GetJX(ByVal strTFH As String) As ISpatialReference
        Dim JXnum As Integer ' 计算的经线
        Dim JXX As Integer
        Dim JXXX As Integer
        Dim sJX As String
        Dim sJXXX As String
        Dim pTxSr As ISpatialReferenceFactory2 = New SpatialReferenceEnvironment
        Dim pSpaRef As ISpatialReference
        ' Characters 1–2 are the zone number and characters 8–9 are the last two digits of the
        ' column field that calcBndByTFH reads at 7–9. A string shorter than 10 characters or
        ' non-numeric text throws.
        sJX = strTFH.Substring(1, 2)
        JXX = CInt(sJX)
        sJXXX = strTFH.Substring(8, 2)
        JXXX = CInt(sJXXX)
        ' Columns 1–24 give the zone's west meridian, 25–72 that meridian plus 3°, and above 72
        ' plus 6°. Column 00 matches no branch, so JXnum stays 0. Example: zone 50, column 30
        ' gives 49*6+3-180 = 117.
        If JXXX > 0 And JXXX < 25 Then
            JXnum = ((JXX - 1) * 6) - 180
        End If

        If JXXX > 24 And JXXX < 73 Then
            JXnum = ((JXX - 1) * 6) + 3 - 180
        End If

        If JXXX > 72 Then
            JXnum = ((JXX - 1) * 6) + 6 - 180
        End If
        ' One code step per 3° from 120°: with JXnum 117, (117-120)/3 = -1 and the code is 2384.
        ' CInt rounds half-values to even when JXnum is not a multiple of 3.
        pSpaRef = pTxSr.CreateProjectedCoordinateSystem(CInt(2385 + (JXnum - 120) / 3))
        Return pSpaRef
    End Function
    ''' <summary>
    ''' Same meridian derivation as GetJX; only the base code differs, so JXnum 117 gives 2363.
    ''' </summary>
    Private Function GetJXDH(ByVal strTFH As String) As ISpatialReference
        Dim JXnum As Integer ' 计算的经线
        Dim JXX As Integer
        Dim JXXX As Integer
        Dim sJX As String
        Dim sJXXX As String
        Dim pTxSr As ISpatialReferenceFactory2 = New SpatialReferenceEnvironment
        Dim pSpaRef As ISpatialReference
        sJX = strTFH.Substring(1, 2)
        JXX = CInt(sJX)
        sJXXX = strTFH.Substring(8, 2)
        JXXX = CInt(sJXXX)
        If JXXX > 0 And JXXX < 25 Then
            JXnum = ((JXX - 1) * 6) - 180
        End If

        If JXXX > 24 And JXXX < 73 Then
            JXnum = ((JXX - 1) * 6) + 3 - 180
        End If

        If JXXX > 72 Then
            JXnum = ((JXX - 1) * 6) + 6 - 180
        End If
        pSpaRef = pTxSr.CreateProjectedCoordinateSystem(CInt(2364 + (JXnum - 120) / 3))
        Return pSpaRef
    End Function

    ''' <summary>
    ''' Maps a point from map units to page units by a linear scale between pMapFrame.MapBounds and
    ''' the frame element's envelope, with no rotation. It returns a new point and leaves the
    ''' argument unchanged.
    ''' </summary>
    Public Function pltopage(ByVal Pponit As IPoint) As IPoint
        Dim pPoint As IPoint
        pPoint = New Point
        pPoint.PutCoords(Pponit.X, Pponit.Y)
        Dim pEnvelope As IEnvelope
        Dim pEnvelope1 As IEnvelope
        Dim pElement As IElement
        pElement = pMapFrame
        pEnvelope = pElement.Geometry.Envelope
        pEnvelope1 = pMapFrame.MapBounds
        Dim cx As Double
        ' Example: bounds XMin 1000 and width 2000 against a frame XMin 5 and width 20 give cx
        ' 100, so X 1500 maps to 500/100+5 = 10. A zero-size frame divides by zero.
        cx = pEnvelope1.Width / pEnvelope.Width
        Dim cy As Double
        cy = pEnvelope1.Height / pEnvelope.Height
        pPoint.X = (pPoint.X - pEnvelope1.XMin) / cx + pEnvelope.XMin
        pPoint.Y = (pPoint.Y - pEnvelope1.YMin) / cy + pEnvelope.YMin
        Return pPoint
    End Function

    ''' <summary>
    ''' Draws the four sheet edges clipped to the polygon from getPolygon and stores the four
    ''' corners. Any exception is passed on to the caller; elements already added and corners already
    ''' set stay in place.
    ''' </summary>
    Public Sub AddLTK()
        Try
            Dim pPolygon As IPolygon
            Dim tempgeo As IGeometry
            Dim pTopoOperator As ITopologicalOperator
            Dim pRgbColor As IColor
            Dim polyline1 As Polyline
            Dim polyline2 As Polyline
            Dim polyline3 As Polyline
            Dim polyline4 As Polyline
            Dim pLineElement As ILineElement
            Dim pSimpleLineSymbol As ISimpleLineSymbol

            Dim pPointcollection1 As IPointCollection = New Polyline
            Dim pPointcollection2 As IPointCollection = New Polyline
            Dim pPointcollection3 As IPointCollection = New Polyline
            Dim pPointcollection4 As IPointCollection = New Polyline
            Dim pGeometry1, pGeometry2, pGeometry3, pGeometry4 As IGeometry
            Dim pTopo As ITopologicalOperator
            Dim polylinetemp1, polylinetemp2, polylinetemp3, polylinetemp4 As Polyline

            Dim pElement1, pElement2, pElement3, pElement4 As IElement

            ' Fills the four collections ByRef. Its returned polygon is not used here, and on
            ' failure it shows a message and returns Nothing, possibly leaving the collections
            ' partly filled.
            calcBndByTFH(strTHFMXD, pPointcollection1, pPointcollection2, pPointcollection3, pPointcollection4)

            Dim ipolygon As IPolygon = New Polygon
            ' In order, these are the west meridian, the east meridian, the south parallel and the
            ' north parallel. Each extends one arc-minute past the sheet, so neighbouring edges
            ' cross.
            polyline1 = pPointcollection1
            polyline2 = pPointcollection2
            polyline3 = pPointcollection3
            polyline4 = pPointcollection4
            ipolygon = getPolygon()
            Dim iTopo As ITopologicalOperator = New Polygon
            iTopo = ipolygon

            ' A one-dimensional intersect keeps only the parts of each edge that lie inside the
            ' polygon; these clipped parts are what get drawn.
            polylinetemp1 = iTopo.Intersect(polyline1, esriGeometryDimension.esriGeometry1Dimension)
            polylinetemp2 = iTopo.Intersect(polyline2, esriGeometryDimension.esriGeometry1Dimension)
            polylinetemp3 = iTopo.Intersect(polyline3, esriGeometryDimension.esriGeometry1Dimension)
            polylinetemp4 = iTopo.Intersect(polyline4, esriGeometryDimension.esriGeometry1Dimension)
            Dim pgeplt As IGeometry
            Dim tpmap As ITopologicalOperator

            ' Corners come from crossing the unclipped edges: west∩south, south∩east, east∩north
            ' and north∩west. The upper-right of the intersection's envelope is taken, which is
            ' the point itself when the edges cross once.
            tpmap = polyline1
            pointsw = New Point
            pgeplt = tpmap.Intersect(polyline3, esriGeometryDimension.esriGeometry0Dimension)
            pointsw.PutCoords(pgeplt.Envelope.XMax, pgeplt.Envelope.YMax)
            tpmap = polyline3
            pointse = New Point
            pgeplt = tpmap.Intersect(polyline2, esriGeometryDimension.esriGeometry0Dimension)
            pointse.PutCoords(pgeplt.Envelope.XMax, pgeplt.Envelope.YMax)
            tpmap = polyline2
            pointne = New Point
            pgeplt = tpmap.Intersect(polyline4, esriGeometryDimension.esriGeometry0Dimension)
            pointne.PutCoords(pgeplt.Envelope.XMax, pgeplt.Envelope.YMax)
            tpmap = polyline4
            pointnw = New Point
            pgeplt = tpmap.Intersect(polyline1, esriGeometryDimension.esriGeometry0Dimension)
            pointnw.PutCoords(pgeplt.Envelope.XMax, pgeplt.Envelope.YMax)

            ' One width-1 symbol is shared by all four elements, thinner than the width-3 outer
            ' frame in AddMapFrame.
            pRgbColor = New RgbColor
            pRgbColor.RGB = RGB(0, 0, 0)
            pSimpleLineSymbol = New SimpleLineSymbol
            pSimpleLineSymbol.Color = pRgbColor
            pSimpleLineSymbol.Width = 1

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement1 = pLineElement
            pElement1.Geometry = polylinetemp1
            pGraphicsCon.AddElement(pElement1, 2)

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement2 = pLineElement
            pElement2.Geometry = polylinetemp2
            pGraphicsCon.AddElement(pElement2, 2)

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement3 = pLineElement
            pElement3.Geometry = polylinetemp3
            pGraphicsCon.AddElement(pElement3, 2)

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement4 = pLineElement
            pElement4.Geometry = polylinetemp4
            pGraphicsCon.AddElement(pElement4, 2)
        Catch ex As Exception
            ' Rethrows with the original stack.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 通过国标图幅号获取图廓点的大地坐标
    ''' </summary>
    Private Function calcBndByTFH(ByVal tfh As String, ByRef pPointcollection1 As IPointCollection, ByRef pPointcollection2 As IPointCollection, ByRef pPointcollection3 As IPointCollection, ByRef pPointcollection4 As IPointCollection) As Polygon
        Try
            '取图幅号上的基本信息
            Dim sLat As String = tfh.Substring(0, 1)
            ' Fields: character 0 is a row letter, 1–2 the zone, 4–6 the row number and 7–9 the
            ' column number. Every angle below is held in whole arc-seconds.
            Dim sLong As String = tfh.Substring(1, 2)          '经度
            Dim sScale As String = tfh.Substring(4, 3)
            Dim sNum As String = tfh.Substring(7, 3)

            Dim xI As Integer
            Dim yI As Integer
            Dim iLong As Integer
            Dim iLat As Integer
            Dim iLatitude As Integer
            Dim iLongitude As Integer
            Dim xp As Integer
            Dim yp As Integer
            Dim xq As Integer
            Dim yq As Integer
            Dim lonSpan As Integer
            Dim latSpan As Integer
            Dim j As Integer
            Dim k As Integer
            Dim i As Integer
            Dim l As Integer
            Dim dx As Double
            Dim dy As Double
            Dim xm As Integer
            Dim ym As Integer
            Dim pf1 As IPolyline
            Dim pf2 As IPolyline
            Dim pf3 As IPolyline
            Dim pf4 As IPolyline
            Dim plinetemp1 As IPolyline
            Dim plinetemp2 As IPolyline
            Dim plinetemp3 As IPolyline
            Dim plinetemp4 As IPolyline
            ' The letter's 4° band top: 'J' gives (74-65+1)*4*3600 = 144000 s, which is 40°.
            iLatitude = (Asc(sLat) - 65 + 1) * 4 * 3600
            '按照图幅号获取东经几度
            iLongitude = (Integer.Parse(sLong) - 31) * 6 * 3600
            '按照国际标准命名取图幅号上的行列数用于计算经纬度信息
            iLat = CInt(sScale)
            iLong = CInt(sNum) - 1
            ' Each row is 150 s (2.5′) and each column 225 s (3.75′). Row 001 steps down from the
            ' band top to the sheet's south latitude. For "J50D001002" the sheet origin is 143850
            ' s south and 410400+225 = 410625 s west.
            iLatitude = iLatitude - iLat * (2.5 / 60) * 3600
            iLongitude = iLongitude + iLong * (3.75 / 60) * 3600

            Dim pPoint As IPoint = New Point()
            Dim ptemp1 As IPoint = New Point()
            ptemp1 = New Point()
            Dim pPointcollection As IPointCollection = New Polygon
            Dim pElement As IElement
            Dim pPolygon As Polygon
            Dim pPolyElement As IPolygonElement
            Dim pTopoOperator As ITopologicalOperator

            ' yI and xm are the west and east longitudes, and xp and xq the south and north
            ' latitudes. xI, ym, yp and yq lie 60 s beyond them, so the edges overshoot by one
            ' arc-minute.
            yI = iLongitude
            xI = yI - 60
            xm = yI + 3.75 * 60
            ym = xm + 60

            xp = iLatitude
            yp = xp - 60
            xq = iLatitude + 2.5 * 60
            yq = xq + 60

            lonSpan = xm - yI
            latSpan = xq - xp

            ' Inclusive sample counts at 1 s steps: 150+120+1 = 271 points per meridian and
            ' 225+120+1 = 346 per parallel.
            j = yq - yp + 1
            k = ym - xI + 1

            For i = 0 To j - 1
                ' Dividing by 3600 converts seconds to degrees, with X holding longitude and Y
                ' latitude.
                dy = (yp + i) / 3600
                dx = yI / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection1.AddPoint(ptemp1)
                dy = (yp + i) / 3600
                dx = xm / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection2.AddPoint(ptemp1)
            Next i

            For l = 0 To k - 1
                dy = xp / 3600
                dx = (xI + l) / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection3.AddPoint(ptemp1)
                dy = xq / 3600
                dx = (xI + l) / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection4.AddPoint(ptemp1)
            Next l

            ' The outline runs up the west edge, east along the north, down the east edge and west
            ' along the south, using latSpan or lonSpan points per side.
            For i = 0 To latSpan - 1
                dy = (xp + i) / 3600
                dx = yI / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection.AddPoint(ptemp1)
            Next i
            For i = 0 To lonSpan - 1
                dy = xq / 3600
                dx = (yI + i) / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection.AddPoint(ptemp1)
            Next i
            For i = 0 To latSpan - 1
                dy = (xq - i) / 3600
                dx = xm / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection.AddPoint(ptemp1)
            Next i
            For i = 0 To lonSpan - 1
                dy = xp / 3600
                dx = (xm - i) / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection.AddPoint(ptemp1)
            Next i
            pPolygon = New Polygon
            For i = 0 To latSpan - 1
                dy = (xp + i) / 3600
                dx = yI / 3600
                ptemp1.PutCoords(dx, dy)
                ptemp1 = BLtoPMTKX(ptemp1)
                ptemp1 = pltopage(ptemp1)
                pPointcollection.AddPoint(ptemp1)
            Next i
            pPolygon = pPointcollection
            pPolyElement = New PolygonElement
            pElement = pPolyElement
            pElement.Geometry = pPolygon
            pTopoOperator = pPolygon
            ' Simplify normalises the ring's orientation and topology before it is returned.
            pTopoOperator.Simplify()


            Return pPolygon
        Catch ex As Exception
            ' Errors are reported in a message box instead of being thrown, so callers receive
            ' Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            Return Nothing
        End Try
    End Function

End Class
End Namespace

' Draws two kinds of marginal graphics for a map sheet into the layout's graphics container. The
' first is a three-by-three index diagram with a hatched centre cell, placed beyond the map
' frame's top-right corner. The second is a set of degree-minute-second coordinate labels at the
' frame's four corners. Draw4Text gets the sheet's geographic bounds from the sheet-number field
' through calcBndByTFH, then splits each bound with ddToDMS before placing three text elements per
' corner. Both public methods read the shared map-frame element and graphics-container fields, so
' those must be set before either is called. Draw4Text also needs the four corner-point fields.
Imports System.Drawing.Printing
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesGDB

Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map
#Region "定义变量"

#End Region

    '添加结构图(联接表、接合表)
    Public Sub AddConnectedTable()
        ' This black colour is used for every outline, divider and hatch edge drawn below.
        Dim eColor As IColor = New RgbColor
        eColor.RGB = RGB(0, 0, 0)
        Dim pRectangleEle As IElement
        Dim pElement As IElement
        Dim pFillShapeElement As IFillShapeElement
        Dim pFillSymbol As ISimpleFillSymbol
        Dim pGraphicsContainer As IGraphicsContainer
        Dim eLineElement As ILineElement
        Dim ePoint As IPoint
        Dim ePointCollect As IPointCollection
        Dim ePolygonElement As IPolygonElement
        Dim polyline As IPolyline
        '边框线
        Dim pLineSymbol As ISimpleLineSymbol = New SimpleLineSymbol
        pLineSymbol.Color = eColor
        pGraphicsContainer = pGraphicsCon
        pGraphicsContainer.Reset()
        ' The frame element supplies the envelope whose top-right corner anchors the whole
        ' diagram; every coordinate below is derived from its XMax and YMax.
        pElement = pMapFrame
        '绘制接合表
        polyline = New Polyline
        ePointCollect = New Polyline
        '第一点
        ePoint = New Point
        ' The 1.2 and 0.8 offsets add to 2, so the diagram's top-left corner sits 2 units right of
        ' and above the frame's top-right corner; the outline is 8 wide and 6 tall. With XMax=50
        ' and YMax=40 the corners are (52,42), (60,42), (60,36) and (52,36).
        Dim x As Double = pElement.Geometry.Envelope.XMax + 1.2 + 0.8
        Dim y As Double = pElement.Geometry.Envelope.YMax + 1.2 + 0.8
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        '第二点
        ePoint = New Point
        x += 1 * 8
        y = y
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        '第三点
        ePoint = New Point
        x = x
        y -= 1 * 6
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        '第四点
        ePoint = New Point
        x -= 1 * 8
        y = y
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        '第一点
        ePoint = New Point
        x = x
        y += 1 * 6
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        polyline = ePointCollect
        eLineElement = New LineElement
        eLineElement.Symbol = pLineSymbol
        pRectangleEle = eLineElement
        pRectangleEle.Geometry = polyline
        ' Every element in this method is added with the same z-order argument 3.
        pGraphicsContainer.AddElement(eLineElement, 3)

        '添加结构表线条
        polyline = New Polyline
        ' After the outline, x and y are back at the top-left corner. Dropping 1.5 gives the first
        ' row divider, so the rows are 1.5, 3 and 1.5 tall (42 to 40.5 to 37.5 to 36 in the
        ' example).
        ePoint = New Point
        x = x
        y -= 1.5
        ePoint.PutCoords(x, y)
        polyline.FromPoint = ePoint
        ePoint = New Point
        x += 1 * 8
        y = y
        ePoint.PutCoords(x, y)
        polyline.ToPoint = ePoint
        eLineElement = New LineElement
        eLineElement.Symbol = pLineSymbol
        pRectangleEle = eLineElement
        pRectangleEle.Geometry = polyline
        pGraphicsContainer.AddElement(eLineElement, 3)

        polyline = New Polyline
        ePoint = New Point
        ' Return to the left edge and drop 3 more for the second row divider.
        x -= 1 * 8
        y -= 1 * 3
        ePoint.PutCoords(x, y)
        polyline.FromPoint = ePoint
        ePoint = New Point
        x += 1 * 8
        y = y
        ePoint.PutCoords(x, y)
        polyline.ToPoint = ePoint
        eLineElement = New LineElement
        eLineElement.Symbol = pLineSymbol
        pRectangleEle = eLineElement
        pRectangleEle.Geometry = polyline
        pGraphicsContainer.AddElement(eLineElement, 3)

        polyline = New Polyline
        ePoint = New Point
        ' From the right end of the last divider, step back 8 and then 2 to the right, and climb
        ' back to the top edge. This gives the first column divider at x=54 in the example,
        ' running the full height of 6.
        x = x - 1 * 8 + 1 * 2
        y += 1 * 4.5
        ePoint.PutCoords(x, y)
        polyline.FromPoint = ePoint
        ePoint = New Point
        x = x
        y -= 1 * 6
        ePoint.PutCoords(x, y)
        polyline.ToPoint = ePoint
        eLineElement = New LineElement
        eLineElement.Symbol = pLineSymbol
        pRectangleEle = eLineElement
        pRectangleEle.Geometry = polyline
        pGraphicsContainer.AddElement(eLineElement, 3)

        polyline = New Polyline
        ePoint = New Point
        ' The second column divider is 4 further right (x=58), so the columns are 2, 4 and 2 wide.
        x += 1 * 4
        y += 1 * 6
        ePoint.PutCoords(x, y)
        polyline.FromPoint = ePoint
        ePoint = New Point
        x = x
        y -= 1 * 6
        ePoint.PutCoords(x, y)
        polyline.ToPoint = ePoint
        eLineElement = New LineElement
        eLineElement.Symbol = pLineSymbol
        pRectangleEle = eLineElement
        pRectangleEle.Geometry = polyline
        pGraphicsContainer.AddElement(eLineElement, 3)

        '绘制联接表
        ePointCollect = New Polygon
        ' The hatched polygon recomputes its start from the frame envelope rather than the running
        ' x and y. It covers exactly the centre cell: x from XMax+4 to XMax+8, y from YMax+0.5
        ' down to YMax-2.5 (54 to 58 by 40.5 to 37.5 in the example).
        ePoint = New Point
        x = pElement.Geometry.Envelope.XMax + 1.2 + 0.8 + 2
        y = pElement.Geometry.Envelope.YMax + 1.2 + 0.8 - 1.5
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        ePoint = New Point
        x += 1 * 4
        y = y
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        ePoint = New Point
        x = x
        y -= 1 * 3
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        ePoint = New Point
        x -= 1 * 4
        y = y
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)
        ' The last vertex is set back to the start coordinates, closing the ring explicitly.
        x = pElement.Geometry.Envelope.XMax + 1.2 + 0.8 + 2
        y = pElement.Geometry.Envelope.YMax + 1.2 + 0.8 - 1.5
        ePoint.PutCoords(x, y)
        ePointCollect.AddPoint(ePoint)

        pFillSymbol = New SimpleFillSymbol
        ' The backward-diagonal hatch marks the centre cell; the outline reuses the same black
        ' line symbol as the grid.
        pFillSymbol.Style = esriSimpleFillStyle.esriSFSBackwardDiagonal
        pFillSymbol.Outline = pLineSymbol
        ePolygonElement = New PolygonElement
        pRectangleEle = ePolygonElement
        pFillShapeElement = ePolygonElement
        pRectangleEle.Geometry = ePointCollect
        pFillShapeElement.Symbol = pFillSymbol
        pGraphicsContainer.AddElement(ePolygonElement, 3)
    End Sub

    '根据图幅号计算四至点
    Private Sub calcBndByTFH(ByVal tfh As String, ByRef l1 As Double, ByRef l2 As Double, ByRef b1 As Double, ByRef b2 As Double)
        ' Reads the sheet number by fixed character positions: 0 is a letter, 1–2 a two-digit
        ' zone, 4–6 a row and 7–9 a column; character 3 is never read. The result is a cell 1/16
        ' degree wide and 1/24 degree tall.
        Try
            Dim b_Digits As String
            Dim l_Digits As String
            Dim c_Digits As String
            Dim n_Digits As String
            Dim bb_Digits As Integer
            Dim ll_Digits As Integer
            Dim cc_Digits As Integer
            Dim nn_Digits As Integer
            b_Digits = tfh.Substring(0, 1)
            l_Digits = tfh.Substring(1, 2)
            c_Digits = tfh.Substring(4, 3)
            n_Digits = tfh.Substring(7, 3)
            ' Asc minus 64 counts A as 1, so A gives 4 and B gives 8: the upper latitude of a
            ' 4-degree band.
            bb_Digits = (Asc(b_Digits) - 65 + 1) * 4
            ' Zone 31 maps to 0 and each further zone adds 6 degrees, so zone 50 gives 114 as the
            ' western longitude.
            ll_Digits = (Integer.Parse(l_Digits) - 31) * 6
            Dim bb, ll As Double
            cc_Digits = CInt(c_Digits)
            nn_Digits = CInt(n_Digits) - 1
            ' Rows count down from the band's top, so row 1 yields the top minus 1/24, which is
            ' that row's southern edge; b1 is therefore the south bound. Columns count from 1,
            ' hence the minus one above. Example: letter J, zone 50, row 001, column 001 gives
            ' latitude 39.9583 to 40 and longitude 114 to 114.0625.
            bb = bb_Digits - cc_Digits * (1 / 24)
            ll = ll_Digits + nn_Digits * (1 / 16)
            ' Outputs are written only after every parse has succeeded, so on any exception they
            ' keep the caller's values.
            l1 = ll
            l2 = l1 + (1 / 16)
            b1 = bb
            b2 = bb + (1 / 24)
        Catch ex As Exception
            ' A null, short or non-numeric sheet number throws inside Substring, Parse or CInt.
            ' The error is shown in a message box instead of being passed to the caller.
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub

    '标出四个图廓点线三个数字
    Public Sub Draw4Text()
        Dim minx, miny, maxx, maxy As Double
        ' The argument order maps l1 and l2 to the x bounds and b1 and b2 to the y bounds, so x is
        ' longitude and y is latitude, both in degrees.
        calcBndByTFH(strTHFMXD, minx, maxx, miny, maxy)
        ' A readable sheet number always gives a width of 1/16 degree; equal bounds mean it could not be parsed.
        If maxx = minx Then Exit Sub
        Dim pAngleFormat As IAngleFormat = New AngleFormat
        ' The same formatter object is used through its number-format interface to render each
        ' whole-degree value.
        Dim pNumberFormat As INumberFormat = pAngleFormat
        With pAngleFormat
            .AngleInDegrees = True
            .DisplayDegrees = True
        End With

        Dim i_sd, i_sd2, i_sm, i_sm2, s_sd, s_sd2 As String
        Dim d7, d8, d1, d2 As Long
        Dim ss7, ss1 As Double
        '最小纬度
        i_sd = ""
        i_sm = ""
        s_sd = ""
        ' ddToDMS returns strings, and assigning them to Long and Double relies on implicit
        ' conversion. Example: miny 39.958333 becomes 39, 57 and 0, printed as the degree text
        ' above 57'00".
        ddToDMS(miny, i_sd, i_sm, s_sd)
        d7 = i_sd
        d8 = i_sm
        ss7 = s_sd
        '最小经度
        i_sd2 = ""
        i_sm2 = ""
        s_sd2 = ""
        ddToDMS(minx, i_sd2, i_sm2, s_sd2)
        d1 = i_sd2
        d2 = i_sm2
        ss1 = s_sd2
        '左下
        Dim pElement As IElement
        ' Each corner gets three labels. The latitude degrees sit just above the frame corner and
        ' the latitude minutes and seconds just below it. The full longitude text sits 0.35
        ' further out vertically.
        pElement = pMapFrame
        Dim pPointCollection As IPointCollection
        pPointCollection = pElement.Geometry
        Dim pText As ITextElement
        Dim pTextSymbol As ITextSymbol
        pText = New TextElement
        pTextSymbol = New TextSymbol
        pElement = pText
        Dim pPoint As IPoint = New Point
        Dim p1 As IPoint = New Point
        Dim pSFT As stdole.Font
        ' The font is set only by name, so all other font properties keep their defaults; this one
        ' symbol object is reused for all twelve labels.
        pSFT = New stdole.StdFont
        pSFT.Name = "黑体"
        pTextSymbol.Font = pSFT
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Size = 5.67
        pText.Symbol = pTextSymbol
        pText.Text = pNumberFormat.ValueToString(d7)
        '左下纬度
        p1.PutCoords(Me.pointsw.X - 0.07, Me.pointsw.Y + 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        pText = New TextElement
        pElement = pText
        ' Horizontal alignment is still right-aligned from the previous label; only the vertical
        ' alignment flips, so the minutes-and-seconds line hangs below the corner.
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pText.Symbol = pTextSymbol
        pText.Text = Format(d8, "00") & "'" & Format(ss7, "00") & """"
        p1.PutCoords(Me.pointsw.X - 0.05, Me.pointsw.Y - 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        '左下经度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        pText.Symbol = pTextSymbol
        ' Longitude is a single string of formatted degrees, two-digit minutes and two-digit
        ' seconds, centred 0.35 below the south-west corner.
        pText.Text = "  " & pNumberFormat.ValueToString(d1) & Format(d2, "00") & "'" & Format(ss1, "00") & """"
        pPoint.PutCoords(Me.pointsw.X + 0.02, Me.pointsw.Y - 0.35)
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(pElement, 2)

        '左上
        i_sd = ""
        i_sm = ""
        s_sd = ""
        ddToDMS(maxy, i_sd, i_sm, s_sd)
        d7 = i_sd
        d8 = i_sm
        ss7 = s_sd
        i_sd2 = ""
        i_sm2 = ""
        s_sd2 = ""
        ddToDMS(minx, i_sd2, i_sm2, s_sd2)
        d1 = i_sd2
        d2 = i_sm2
        ss1 = s_sd2
        '左上纬度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pText.Symbol = pTextSymbol
        pText.Text = pNumberFormat.ValueToString(d7)
        ' West-side latitude labels are right-aligned and offset to the left, so the text ends
        ' just outside the frame edge.
        p1.PutCoords(Me.pointnw.X - 0.07, Me.pointnw.Y + 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pText.Symbol = pTextSymbol
        pText.Text = Format(d8, "00") & "'" & Format(ss7, "00") & """"
        p1.PutCoords(Me.pointnw.X - 0.05, Me.pointnw.Y - 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        '左上经度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        pText.Symbol = pTextSymbol
        pText.Text = "  " & pNumberFormat.ValueToString(d1) & Format(d2, "00") & "'" & Format(ss1, "00") & """"
        ' For the northern corners the longitude is bottom-aligned and placed 0.35 above the
        ' corner, mirroring the 0.35 below used on the south side.
        pPoint.PutCoords(Me.pointnw.X + 0.02, Me.pointnw.Y + 0.35)
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(pElement, 2)

        '右上
        i_sd = ""
        i_sm = ""
        s_sd = ""
        ' The north-east corner pairs the northern latitude with the eastern longitude (maxx).
        ddToDMS(maxy, i_sd, i_sm, s_sd)
        d7 = i_sd
        d8 = i_sm
        ss7 = s_sd
        i_sd2 = ""
        i_sm2 = ""
        s_sd2 = ""
        ddToDMS(maxx, i_sd2, i_sm2, s_sd2)
        d1 = i_sd2
        d2 = i_sm2
        ss1 = s_sd2
        '右上纬度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        ' East-side labels are left-aligned with positive x offsets, so the text extends away from
        ' the frame rather than into it.
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pText.Symbol = pTextSymbol
        pText.Text = "  " & pNumberFormat.ValueToString(d7)
        p1.PutCoords(Me.pointne.X + 0.07, Me.pointne.Y + 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pText.Symbol = pTextSymbol
        pText.Text = " " & Format(d8, "00") & "'" & Format(ss7, "00") & """"
        p1.PutCoords(Me.pointne.X + 0.05, Me.pointne.Y - 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        '右上经度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        pText.Symbol = pTextSymbol
        pText.Text = "  " & pNumberFormat.ValueToString(d1) & Format(d2, "00") & "'" & Format(ss1, "00") & """"
        pPoint.PutCoords(Me.pointne.X + 0.02, Me.pointne.Y + 0.35)
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(pElement, 2)

        '右下
        i_sd = ""
        i_sm = ""
        s_sd = ""
        ' The south-east corner pairs the southern latitude with the eastern longitude.
        ddToDMS(miny, i_sd, i_sm, s_sd)
        d7 = i_sd
        d8 = i_sm
        ss7 = s_sd
        i_sd2 = ""
        i_sm2 = ""
        s_sd2 = ""
        ddToDMS(maxx, i_sd2, i_sm2, s_sd2)
        d1 = i_sd2
        d2 = i_sm2
        ss1 = s_sd2
        '右下纬度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pText.Symbol = pTextSymbol
        pText.Text = "  " & pNumberFormat.ValueToString(d7)
        p1.PutCoords(Me.pointse.X + 0.07, Me.pointse.Y + 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pText.Symbol = pTextSymbol
        pText.Text = Format(d8, "00") & "'" & Format(ss7, "00") & """"
        p1.PutCoords(Me.pointse.X + 0.05, Me.pointse.Y - 0.05)
        pElement.Geometry = p1
        pGraphicsCon.AddElement(pElement, 2)
        '右下经度
        pText = New TextElement
        pElement = pText
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        pText.Symbol = pTextSymbol
        pText.Text = "  " & pNumberFormat.ValueToString(d1) & Format(d2, "00") & "'" & Format(ss1, "00") & """"
        pPoint.PutCoords(Me.pointse.X + 0.02, Me.pointse.Y - 0.35)
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(pElement, 2)
    End Sub

    ''' <summary>
    ''' Splits decimal degrees into whole degrees, minutes and seconds. The whole value is first
    ''' rounded to integer seconds with CInt, so rounding happens once and carries correctly. For
    ''' example, 39.9999 degrees is 143999.64 seconds, which rounds to 144000 and yields 40, 0, 0
    ''' rather than 39, 59, 60.
    ''' </summary>
    Private Sub ddToDMS(ByVal dd As Double, ByRef sd As String, ByRef sm As String, ByRef ss As String)
        Dim i_sd As Integer
        Dim i_sm As Integer
        Dim i_ss As Integer
        Dim i_tsm As Integer
        i_tsm = CInt(dd * 3600)
        i_ss = i_tsm Mod 60
        ' Dividing by 60 here is floating-point division, so Floor is needed to get whole minutes.
        ' For non-negative input, the Mod two lines down then keeps minutes in the range 0–59 once
        ' the degrees are taken out.
        i_sm = Math.Floor(i_tsm / 60)
        i_sd = Math.Floor(i_sm / 60)
        i_sm = i_sm Mod 60
        ' Results go out as strings through the ByRef parameters; Draw4Text converts them back to
        ' numbers.
        sd = i_sd
        sm = i_sm
        ss = i_ss
    End Sub


End Class
End Namespace

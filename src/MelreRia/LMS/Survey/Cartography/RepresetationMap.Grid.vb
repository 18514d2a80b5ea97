' Draws a labelled grid of lines over a page layout's map frame and provides two geometry helpers
' for the same layout. SetMapGrid reads the frame element held in pMapFrame and uses x(0) and y(0)
' to find where the first line goes, so that lines fall on whole multiples of 1000 of those
' values. It adds the line and text elements to pGraphicsCon, first the vertical lines with labels
' at both ends and then the horizontal lines with labels on both sides. Each 1000-unit step
' becomes 10 layout units on the page. getPolygon returns the frame outline grown by 1.2 on each
' side, the same overhang the grid lines use, and BLtoPMTKX reprojects a point from GCS into
' pProjectMXD.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.AnalysisTools
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem


Namespace MelreRia.LMS.Survey.Cartography
    Partial Public Class RepresetationMap

        ''' <summary>
        ''' Needs pGraphicsCon, pMapFrame and pPageLayOutCtl to be set, and x(0) and y(0) to hold
        ''' values, before it is called. It only adds elements and never removes any, so calling it
        ''' twice draws a second grid over the first.
        ''' </summary>
        Sub SetMapGrid()
            Dim k, i, gw, gh As Short
            Dim pColor As IColor
            Dim pElement As IElement
            Dim pEnvelope As IEnvelope
            Dim dEnvelope As IEnvelope = New EnvelopeClass
            Dim pgeeEnvelope As IEnvelope = New EnvelopeClass
            Dim pFont As stdole.IFontDisp
            Dim pElment As IElement
            Dim pGraphCon As IGraphicsContainer
            Dim pLineElement As ILineElement
            Dim pPoint As IPoint
            Dim pnewPoint As IPoint = New PointClass
            ' pElment is the map frame element. Its envelope gives the frame edges that every line
            ' and label below is placed from.
            pGraphCon = pGraphicsCon
            pElment = pMapFrame
            pColor = New RgbColor
            pColor.RGB = RGB(0, 0, 0)
            Dim pPline As IPolyline
            Dim pSimpleLineSymbol As ISimpleLineSymbol = New SimpleLineSymbolClass
            pSimpleLineSymbol.Color = pColor
            pSimpleLineSymbol.Style = esriSimpleLineStyle.esriSLSInsideFrame
            ' One line symbol is built here and shared by every grid line, vertical and
            ' horizontal.
            pSimpleLineSymbol.Width = 0.1
            '上边
            Dim pTextElement As ITextElement
            Dim pTextSymbol As ITextSymbol
            ' This is the distance from the frame's left edge to the first vertical line. Each
            ' 1000 units of x(0) maps to 10 layout units, so the factor is 100/10000. For example,
            ' with x(0)=523450, Int gives 523, the next multiple is 524000, the remainder is 550,
            ' and the line sits 5.5 units in. If x(0) is an exact multiple such as 524000, the
            ' result is 10, not 0, so no line is drawn on the frame edge itself.
            Dim gridstart As Double = 100 * ((Int(x(0) / 1000) + 1) * 1000 - x(0)) / 10000

            pPline = New PolylineClass
            pPoint = New PointClass
            ' The line starts 1.2 below the frame's bottom edge. The text placed next sits in that
            ' 1.2 band outside the frame.
            pPoint.PutCoords(pElment.Geometry.Envelope.XMin + gridstart, pElment.Geometry.Envelope.YMin - 1.2)
            pPline.FromPoint = pPoint

            pFont = New stdole.StdFont
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 8.5
            pElement = pTextElement
            ' This is the main label: the last two digits of the first multiple. With x(0)=523450
            ' it is 524 Mod 100 = 24. The text is left-aligned 0.1 to the right of the line and
            ' bottom-aligned 0.1 above its lower end.
            pTextElement.Text = (Int(x(0) / 1000) + 1) Mod 100
            pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.1)
            pElement.Geometry = pnewPoint
            pTextElement.Symbol = pTextSymbol
            pGraphCon.AddElement(pTextElement, 2)

            ' The smaller 5.67-size label carries the hundreds part, Int(524/100)=5. It is
            ' right-aligned 0.1 to the left of the line, so together the two labels read across
            ' the line as 5 | 24.
            pFont = New stdole.StdFontClass
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 5.67
            pTextElement.Symbol = pTextSymbol
            pTextElement.Text = Int((Int(x(0) / 1000) + 1) / 100)
            pElement = pTextElement
            pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.18)
            pPoint.Y = pPoint.Y + 0.1
            pElement.Geometry = pnewPoint
            pGraphCon.AddElement(pTextElement, 2)

            pPoint = New PointClass
            ' The same line ends 1.2 above the frame's top edge. The polyline is only added as an
            ' element once both ends are set.
            pPoint.PutCoords(pElment.Geometry.Envelope.XMin + gridstart, pElment.Geometry.Envelope.YMax + 1.2)
            pPline.ToPoint = pPoint

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement = pLineElement
            pElement.Geometry = pPline
            pGraphCon.AddElement(pElement, 2)

            ' The top labels mirror the bottom ones. They are top-aligned 0.1 below the upper end
            ' of the line, with the same main and hundreds split.
            pFont = New stdole.StdFontClass
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 8.5
            pElement = pTextElement
            pTextElement.Text = (Int(x(0) / 1000) + 1) Mod 100
            pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y - 0.1)
            pElement.Geometry = pnewPoint
            pTextElement.Symbol = pTextSymbol
            pGraphCon.AddElement(pTextElement, 2)

            pFont = New stdole.StdFontClass
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol

            pTextSymbol.Font = pFont
            pTextSymbol.Size = 5.67
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextElement.Symbol = pTextSymbol
            pTextElement.Text = Int((Int(x(0) / 1000) + 1) / 100)
            pElement = pTextElement
            pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y - 0.1)
            pPoint.Y = pPoint.Y - 0.1
            pElement.Geometry = pnewPoint
            pGraphCon.AddElement(pTextElement, 2)
            ' This counts the remaining lines that fit at 10-unit spacing. With a width of 50 and
            ' gridstart 5.5, Int(44.5/10)=4, so lines are added at 15.5, 25.5, 35.5 and 45.5. If
            ' the frame is narrower than gridstart, plus 10, the loop does not run.
            For k = 1 To Int((pElment.Geometry.Envelope.Width - gridstart) / 10)
                pPoint = New PointClass
                pPline = New PolylineClass
                pPoint.PutCoords(pElment.Geometry.Envelope.XMin + gridstart + k * 10, pElment.Geometry.Envelope.YMin - 1.2)
                pPline.FromPoint = pPoint
                pFont = New stdole.StdFontClass
                pFont.Name = "黑体"
                pTextElement = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                pTextSymbol.Font = pFont
                pTextSymbol.Size = 8.5
                pElement = pTextElement
                ' Format pads to two digits, so a value that reaches a hundred shows as "00". For
                ' example, 523+76+1=600 gives "00".
                pTextElement.Text = Format((Int(x(0) / 1000) + k + 1) Mod 100, "00")
                pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.1)
                pElement.Geometry = pnewPoint
                pTextElement.Symbol = pTextSymbol
                pGraphCon.AddElement(pTextElement, 2)
                ' The hundreds label is only repeated where the value rolls over a hundred or on
                ' the last line of the loop. All other lines show only the two-digit part, so
                ' readers pick up the hundreds from the nearest labelled line.
                If Format((Int(x(0) / 1000) + k + 1) Mod 100, "00") = "00" Or k = Int((pElment.Geometry.Envelope.Width - gridstart) / 10) Then
                    pFont = New stdole.StdFontClass
                    pFont.Name = "黑体"
                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 5.67
                    pTextElement.Symbol = pTextSymbol
                    pTextElement.Text = Int((Int(x(0) / 1000) + k + 1) / 100)
                    pElement = pTextElement
                    pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.18)
                    pPoint.Y = pPoint.Y + 0.1
                    pElement.Geometry = pnewPoint
                    pGraphCon.AddElement(pTextElement, 2)
                End If
                pPoint = New PointClass
                ' The top end uses the same X as the bottom end, giving a vertical line of frame
                ' height plus 2.4.
                pPoint.PutCoords(pElment.Geometry.Envelope.XMin + gridstart + k * 10, pElment.Geometry.Envelope.YMax + 1.2)
                pPline.ToPoint = pPoint
                pLineElement = New LineElement
                pLineElement.Symbol = pSimpleLineSymbol
                pElement = pLineElement
                pElement.Geometry = pPline
                pGraphCon.AddElement(pElement, 2)

                pFont = New stdole.StdFontClass
                pFont.Name = "黑体"
                pTextElement = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.Font = pFont
                pTextSymbol.Size = 8.5
                pElement = pTextElement
                pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y - 0.1)
                pTextElement.Text = Format((Int(x(0) / 1000) + k + 1) Mod 100, "00")
                pElement.Geometry = pnewPoint
                pTextElement.Symbol = pTextSymbol
                pGraphCon.AddElement(pTextElement, 2)
                ' This uses the same rollover-or-last test as the bottom edge, so the top and
                ' bottom labels stay paired line by line.
                If Format((Int(x(0) / 1000) + k + 1) Mod 100, "00") = "00" Or k = Int((pElment.Geometry.Envelope.Width - gridstart) / 10) Then
                    pFont = New stdole.StdFontClass
                    pFont.Name = "黑体"
                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 5.67
                    pTextElement.Symbol = pTextSymbol
                    pTextElement.Text = Int((Int(x(0) / 1000) + k + 1) / 100)
                    pElement = pTextElement
                    pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y - 0.1)
                    pPoint.Y = pPoint.Y - 0.1
                    pElement.Geometry = pnewPoint
                    pGraphCon.AddElement(pTextElement, 2)
                End If
            Next
            '左侧

            pEnvelope = New EnvelopeClass
            ' This is the vertical offset of the first horizontal line, computed from y(0) with
            ' the same formula as gridstart. For example, y(0)=3301200 gives Int 3301, a remainder
            ' of 800, and an offset of 8.
            Dim gridstarty As Double = 100 * ((Int(y(0) / 1000) + 1) * 1000 - y(0)) / 10000
            pPline = New PolylineClass
            pPoint = New PointClass
            ' Horizontal lines run from 1.2 left of the frame to 1.2 right of it.
            pPoint.PutCoords(pElment.Geometry.Envelope.XMin - 1.2, pElment.Geometry.Envelope.YMin + gridstarty)
            pPline.FromPoint = pPoint

            pFont = New stdole.StdFontClass
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 5.67
            pTextElement.Symbol = pTextSymbol
            ' On the left side the small hundreds label is placed first, at 0.1 right of the
            ' line's left end and 0.05 above it.
            pTextElement.Text = Int((Int(y(0) / 1000) + 1) / 100)
            pElement = pTextElement
            pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
            pElement.Geometry = pnewPoint
            pGraphCon.AddElement(pTextElement, 2)
            ' QueryBounds writes the drawn size of the label just added into pEnvelope, which was
            ' created beforehand to receive it. Its width decides where the next label starts.
            pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)

            pFont = New stdole.StdFontClass
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 8.5
            pElement = pTextElement
            pTextElement.Text = (Int(y(0) / 1000) + 1) Mod 100
            ' The two-digit label starts after the hundreds label's measured width plus a 0.2 gap.
            ' Both labels therefore read left to right on one baseline without overlapping.
            pnewPoint.PutCoords(pPoint.X + 0.2 + pEnvelope.Width, pPoint.Y + 0.05)
            pElement.Geometry = pnewPoint
            pTextElement.Symbol = pTextSymbol
            pGraphCon.AddElement(pTextElement, 2)

            pPoint = New PointClass
            ' The right end of the horizontal line. Its labels are right-aligned and grow leftward
            ' from this end.
            pPoint.PutCoords(pElment.Geometry.Envelope.XMax + 1.2, pElment.Geometry.Envelope.YMin + gridstarty)
            pPline.ToPoint = pPoint

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement = pLineElement
            pElement.Geometry = pPline
            pGraphCon.AddElement(pElement, 2)

            pFont = New stdole.StdFontClass
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 8.5
            pElement = pTextElement
            pTextElement.Text = (Int(y(0) / 1000) + 1) Mod 100
            ' On the right side the order is reversed. The two-digit label is right-aligned 0.1 in
            ' from the end and then measured.
            pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
            pElement.Geometry = pnewPoint
            pTextElement.Symbol = pTextSymbol
            pGraphCon.AddElement(pTextElement, 2)
            pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)


            pFont = New stdole.StdFontClass
            pFont.Bold = False
            pFont.Name = "黑体"
            pTextElement = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
            pTextSymbol.Font = pFont
            pTextSymbol.Size = 5.67
            pTextElement.Symbol = pTextSymbol
            pTextElement.Text = Int((Int(y(0) / 1000) + 1) / 100)
            pElement = pTextElement
            ' The hundreds label is right-aligned a gap of 0.2 beyond the measured two-digit
            ' label, so it sits to the left of it.
            pnewPoint.PutCoords(pPoint.X - 0.2 - pEnvelope.Width, pPoint.Y + 0.05)
            pPoint.X = pPoint.X - 1
            pElement.Geometry = pnewPoint
            pGraphCon.AddElement(pTextElement, 2)

            ' This counts the horizontal lines that fit above gridstarty at 10-unit spacing, the
            ' same way the vertical loop uses the width.
            For k = 1 To Int((pElment.Geometry.Envelope.Height - gridstarty) / 10)
                pPline = New PolylineClass
                pPoint = New PointClass
                pPoint.PutCoords(pElment.Geometry.Envelope.XMin - 1.2, pElment.Geometry.Envelope.YMin + gridstarty + k * 10)
                pPline.FromPoint = pPoint

                ' At a hundred rollover or on the last line, both the hundreds and the two-digit
                ' labels are drawn, measured and laid out as on the first line.
                If Format((Int(y(0) / 1000) + k + 1) Mod 100, "00") = "00" Or k = Int((pElment.Geometry.Envelope.Height - gridstarty) / 10) Then
                    pFont = New stdole.StdFontClass
                    pFont.Name = "黑体"
                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 5.67
                    pTextElement.Symbol = pTextSymbol
                    ' The hundreds value for this line. For example, base 3301 with k=98 gives
                    ' Int(3400/100)=34.
                    pTextElement.Text = Int((Int(y(0) / 1000) + k + 1) / 100)
                    pElement = pTextElement
                    pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
                    pElement.Geometry = pnewPoint
                    pGraphCon.AddElement(pTextElement, 2)
                    pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)

                    pFont = New stdole.StdFontClass
                    pFont.Name = "黑体"

                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 8.5
                    pElement = pTextElement
                    ' Unlike the vertical labels, this value is not passed through Format, so it
                    ' is written as a plain number.
                    pTextElement.Text = (Int(y(0) / 1000) + k + 1) Mod 100
                    pnewPoint.PutCoords(pPoint.X + 0.2 + pEnvelope.Width, pPoint.Y + 0.05)
                    pElement.Geometry = pnewPoint
                    pTextElement.Symbol = pTextSymbol
                    pGraphCon.AddElement(pTextElement, 2)
                Else
                    ' Otherwise only the two-digit label is drawn, placed at the same 0.1 offset
                    ' the hundreds label would have used.
                    pFont = New stdole.StdFontClass
                    pFont.Name = "黑体"

                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 8.5
                    pElement = pTextElement
                    pTextElement.Text = (Int(y(0) / 1000) + k + 1) Mod 100
                    pnewPoint.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
                    pElement.Geometry = pnewPoint
                    pTextElement.Symbol = pTextSymbol
                    pGraphCon.AddElement(pTextElement, 2)
                End If
                pPoint = New PointClass
                ' The right end is set after the left labels are done, so pPoint now refers to
                ' this end for the right-side labels.
                pPoint.PutCoords(pElment.Geometry.Envelope.XMax + 1.2, pElment.Geometry.Envelope.YMin + gridstarty + k * 10)
                pPline.ToPoint = pPoint
                pLineElement = New LineElement
                pLineElement.Symbol = pSimpleLineSymbol
                pElement = pLineElement
                pElement.Geometry = pPline
                pGraphCon.AddElement(pElement, 2)

                ' The right side uses the same rollover-or-last test, so the left and right labels
                ' match line by line.
                If Format((Int(y(0) / 1000) + k + 1) Mod 100, "00") = "00" Or k = Int((pElment.Geometry.Envelope.Height - gridstarty) / 10) Then
                    pFont = New stdole.StdFontClass
                    pFont.Name = "黑体"
                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 8.5
                    pElement = pTextElement
                    pTextElement.Text = (Int(y(0) / 1000) + k + 1) Mod 100
                    pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
                    pElement.Geometry = pnewPoint
                    pTextElement.Symbol = pTextSymbol
                    pGraphCon.AddElement(pTextElement, 2)
                    pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)
                    ' This reuses the font object created just above instead of making a new one.
                    pFont.Name = "黑体"
                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 5.67
                    pTextElement.Symbol = pTextSymbol
                    pTextElement.Text = Int((Int(y(0) / 1000) + k + 1) / 100)
                    pElement = pTextElement
                    ' The hundreds label is right-aligned to the left of the two-digit label,
                    ' using the width measured at the QueryBounds call above.
                    pnewPoint.PutCoords(pPoint.X - 0.2 - pEnvelope.Width, pPoint.Y + 0.05)
                    pPoint.X = pPoint.X - 1
                    pElement.Geometry = pnewPoint
                    pGraphCon.AddElement(pTextElement, 2)
                Else
                    pFont.Name = "黑体"
                    pTextElement = New TextElement
                    pTextSymbol = New TextSymbol
                    pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                    pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                    pTextSymbol.Font = pFont
                    pTextSymbol.Size = 8.5
                    pElement = pTextElement
                    pTextElement.Text = (Int(y(0) / 1000) + k + 1) Mod 100
                    ' Only the two-digit label is drawn here, right-aligned 0.1 in from the line's
                    ' right end.
                    pnewPoint.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
                    pElement.Geometry = pnewPoint
                    pTextElement.Symbol = pTextSymbol
                    pGraphCon.AddElement(pTextElement, 2)
                    pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)
                End If
            Next
        End Sub
        '将地理坐标系的点投影到投影坐标系中
        Private Function BLtoPMTKX(ByVal pPoint As IPoint) As IPoint
            ' This changes the point that is passed in: it is tagged with GCS and then projected
            ' into pProjectMXD. The same object is returned, so the caller's original coordinates
            ' are replaced.
            pPoint.SpatialReference = GCS
            pPoint.Project(pProjectMXD)
            Return pPoint
        End Function
        '获取多边形
        Private Function getPolygon() As IPolygon
            ' Builds a rectangle around the map frame, enlarged by p_kd on every side. For
            ' example, a frame spanning 10 to 60 in X and 20 to 80 in Y gives 8.8 to 61.2 and 18.8
            ' to 81.2. This matches the 1.2 overhang of the grid lines.
            Dim pPoint_sj As IPoint = New PointClass
            Dim pPointCollection_sj As IPointCollection = New PolygonClass
            Dim p_kd As Double = 1.2
            ' Looks up the first element named "Layers" in the page layout and uses its envelope
            ' as the frame bounds.
            Dim pmapFrame1 As IMapFrame = CType(pPageLayOutCtl.FindElementByName("Layers", 1), IMapFrame)
            Dim ppElement As IElement = pmapFrame1
            Dim maxX, maxY, minx, miny As Double
            With ppElement.Geometry.Envelope
                maxX = .XMax
                maxY = .YMax
                minx = .XMin
                miny = .YMin
            End With
            ' The corners are added in order: lower left, lower right, upper right, upper left.
            pPoint_sj.PutCoords(minx - p_kd, miny - p_kd)
            pPointCollection_sj.AddPoint(pPoint_sj)
            pPoint_sj.PutCoords(maxX + p_kd, miny - p_kd)
            pPointCollection_sj.AddPoint(pPoint_sj)
            pPoint_sj.PutCoords(maxX + p_kd, maxY + p_kd)
            pPointCollection_sj.AddPoint(pPoint_sj)
            pPoint_sj.PutCoords(minx - p_kd, maxY + p_kd)
            pPointCollection_sj.AddPoint(pPoint_sj)
            ' The first corner is repeated to close the ring.
            pPoint_sj.PutCoords(minx - p_kd, miny - p_kd)
            pPointCollection_sj.AddPoint(pPoint_sj)
            Dim polygon As IPolygon = pPointCollection_sj
            Dim tpo As ITopologicalOperator = polygon
            ' Simplify puts the ring into a topologically consistent form before the polygon is
            ' returned.
            tpo.Simplify()
            Return polygon
        End Function
    End Class
End Namespace

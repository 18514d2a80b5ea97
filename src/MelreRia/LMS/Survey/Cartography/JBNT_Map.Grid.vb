' Draws a grid of lines spaced 1000 coordinate units apart over a map frame element and a thick
' border around it, adding every line and label to the graphics container in the class field
' pGraphicsCon. SetMapGrid and AddMapFrame both read the frame's envelope from pMapFrame and both
' reach 1.2 page units past it, so the grid lines end on the border that AddMapFrame draws.
' SetMapGrid also reads x(0) and y(0) to place and number the lines. It measures text on the
' layout control's screen display, so pMapFrame, pGraphicsCon, pPageLayOutCtl, x and y must be set
' before it runs. setpPMXDProject chooses how pProjectMXD is filled from strTFH, depending on
' pSR's factory code.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports stdole
Imports ESRI.ArcGIS.Controls
Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map
    '设置图框公里格网
    Public Sub SetMapGrid()
        ' Works in two passes. Vertical lines are labelled from x(0) along the bottom and top
        ' margins, then horizontal lines from y(0) along the left and right margins. Each pass
        ' draws one line at offset aa and then further lines every 10 page units. Each line gets a
        ' two-digit label, and at chosen lines a smaller label for the part above the hundreds.
        Dim i As Int16
        Dim pColor As IColor
        Dim Font As IFontDisp
        Dim pEle As IElement '要加入到图中的元素
        Dim pEnv As IEnvelope = New EnvelopeClass
        Dim pEnv2 As IEnvelope = New EnvelopeClass
        Dim pEnv3 As IEnvelope
        Dim pPoint, pPoint1 As IPoint
        Dim pMapFramEle As IElement '图框元素
        Dim pGraphicsCon As IGraphicsContainer
        Dim pLineElement As ILineElement '线元素(注记用)
        Dim pPolyline As IPolyline '注记线

        pPoint1 = New PointClass
        pGraphicsCon = Me.pGraphicsCon
        pMapFramEle = pMapFrame
        pColor = New RgbColor
        pColor.RGB = RGB(0, 0, 0)
        '设置线符号(注记用)

        Dim pSimpleLineSymbol As ISimpleLineSymbol = New SimpleLineSymbol()
        pSimpleLineSymbol.Color = pColor
        pSimpleLineSymbol.Style = esriSimpleLineStyle.esriSLSInsideFrame
        ' A thin line, against the width of 3 that AddMapFrame uses for the border.
        pSimpleLineSymbol.Width = 0.1
        '计算公式和超出/缺少的宽度(公式:X=100*((Int(x/1000)+1)*1000-Xmin)/10000)
        Dim aa As Double
        ' aa is the distance from x(0) up to the next multiple of 1000, divided by 100, so 1000
        ' coordinate units become 10 page units. For example, x(0)=38412345.6 gives Int=38412,
        ' then 38413000-38412345.6=654.4, so aa=6.544. If x(0) is already a multiple of 1000, aa
        ' is 10, not 0, and the first line falls one full step inside the frame.
        aa = 100 * ((Int(x(0) / 1000) + 1) * 1000 - x(0)) / 10000
        '**************************图确下****************************************************
        '线
        pPolyline = New Polyline
        pPoint = New PointClass

        ' The line starts 1.2 below the frame bottom, the same offset AddMapFrame uses, and it
        ' ends 1.2 above the top.
        pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMin + aa, pMapFramEle.Geometry.Envelope.YMin - 1.2)
        pPolyline.FromPoint = pPoint

        '黑体
        Font = New StdFont
        Font.Name = "黑体"
        '字
        Dim pText As ITextElement
        pText = New TextElement
        Dim pTextSymbol As ITextSymbol
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = Font
        pTextSymbol.Size = 8.5
        pEle = pText
        ' The two-digit part of the line's value: 38413 Mod 100 = 13. This first label is not
        ' padded, so 38405 shows as "5", while the loop labels use Format "00".
        pText.Text = (Int(x(0) / 1000) + 1) Mod (100)
        ' Anchored 0.1 right of and 0.1 above the line's lower end, with left/bottom alignment, so
        ' the text sits just right of the line inside the margin.
        pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.1)
        '插入点
        pEle.Geometry = pPoint1
        pText.Symbol = pTextSymbol
        pGraphicsCon.AddElement(pText, 2)

        '小注记
        Font = New StdFont
        Font.Name = "黑体"
        pText = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = Font
        pTextSymbol.Size = 5.67
        pText.Symbol = pTextSymbol
        ' The part above the hundreds: Int(38413/100) = 384. It is right-aligned 0.1 left of the
        ' line, so it reads as the prefix of the two-digit label on the other side of the line.
        pText.Text = Int((Int(x(0) / 1000) + 1) / 100)
        pEle = pText

        pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.18)
        pPoint.Y = pPoint.Y + 0.1
        '插入点
        pEle.Geometry = pPoint1

        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pText, 2)

        '确下线
        pPoint = New PointClass
        ' The same polyline gets its upper end here, and it is added only after both ends are set.
        pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMin + aa, pMapFramEle.Geometry.Envelope.YMax + 1.2)
        pPolyline.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pEle = pLineElement
        '插入点
        pEle.Geometry = pPolyline
        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pEle, 2)

        '黑体
        Font = New StdFont
        Font.Name = "黑体"
        '字
        pText = New TextElement
        pTextSymbol = New TextSymbol
        ' The top labels mirror the bottom ones with top alignment, hanging 0.1 below the line's
        ' upper end.
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.Font = Font
        pTextSymbol.Size = 8.5
        pEle = pText
        pText.Text = (Int(x(0) / 1000) + 1) Mod (100)

        pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y - 0.1)
        '插入点
        pEle.Geometry = pPoint1
        pText.Symbol = pTextSymbol
        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pText, 2)

        '小注记
        Font = New StdFont
        Font.Name = "黑体"
        pText = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.Font = Font
        pTextSymbol.Size = 5.67
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pText.Symbol = pTextSymbol
        pText.Text = Int((Int(x(0) / 1000) + 1) / 100)
        pEle = pText

        pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y - 0.1)
        pPoint.Y = pPoint.Y - 0.1
        '插入点
        pEle.Geometry = pPoint1
        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pText, 2)

        '************************图上确上下边***************************


        For i = 1 To Int((pMapFramEle.Geometry.Envelope.Width - aa) / 10)


            '************************图确下边*******************************************************
            pPoint = New PointClass
            ' The loop bound counts how many further lines fit. With a frame width of 50 and
            ' aa=6.544, Int(43.456/10)=4, which adds lines at 16.544, 26.544, 36.544 and 46.544.
            ' If the width is below aa, the bound is negative and no further lines are drawn.
            pPolyline = New Polyline
            pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMin + aa + (i * 10), pMapFramEle.Geometry.Envelope.YMin - 1.2)
            pPolyline.FromPoint = pPoint
            Font = New StdFont
            Font.Name = "黑体"
            pText = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.Font = Font
            pTextSymbol.Size = 8.5
            pEle = pText
            ' Value for line i: Int(x(0)/1000)+i+1, here 38412+4+1=38417, shown as "17". A value
            ' of 38500 shows as "00".
            pText.Text = Format((Int(x(0) / 1000) + i + 1) Mod (100), "00")
            pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.1)
            pEle.Geometry = pPoint1
            pText.Symbol = pTextSymbol
            pGraphicsCon.AddElement(pText, 2)



            ' The prefix appears only when the two-digit part rolls over to "00" or on the last
            ' line. In the example, "384" shows on the first and last lines. A line at 38500 would
            ' also get "385", so a reader can rebuild each full value.
            If (Format((Int(x(0) / 1000) + i + 1) Mod (100), "00") = "00") Or (i = Int((pMapFramEle.Geometry.Envelope.Width - aa) / 10)) Then

                Font = New StdFont
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                pTextSymbol.Font = Font
                pTextSymbol.Size = 5.67
                pText.Symbol = pTextSymbol
                pText.Text = Int((Int(x(0) / 1000) + i + 1) / 100)
                pEle = pText
                pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.18)
                pPoint.Y = pPoint.Y + 0.1
                '插入点
                pEle.Geometry = pPoint1
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)
            End If

            '************************图上确上边*******************************************************
            pPoint = New PointClass
            ' The upper end for line i, 1.2 above the frame, so the line spans both margins.
            pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMin + aa + (i * 10), pMapFramEle.Geometry.Envelope.YMax + 1.2)
            pPolyline.ToPoint = pPoint
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pEle = pLineElement
            '插入点
            pEle.Geometry = pPolyline
            pGraphicsCon.AddElement(pEle, 2)
            Font = New StdFont
            Font.Name = "黑体"
            pText = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.Font = Font
            pTextSymbol.Size = 8.5
            pEle = pText

            pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y - 0.1)
            pText.Text = Format((Int(x(0) / 1000) + i + 1) Mod (100), "00")
            '插入点
            pEle.Geometry = pPoint1

            pText.Symbol = pTextSymbol
            '添加元素到地图中的特定位置
            pGraphicsCon.AddElement(pText, 2)

            ' The same rule as on the bottom, so top and bottom prefixes fall on the same lines.
            If (Format((Int(x(0) / 1000) + i + 1) Mod (100), "00") = "00") Or (i = Int((pMapFramEle.Geometry.Envelope.Width - aa) / 10)) Then

                Font = New StdFont
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                pTextSymbol.Font = Font
                pTextSymbol.Size = 5.67
                pText.Symbol = pTextSymbol
                pText.Text = Int((Int(x(0) / 1000) + i + 1) / 100)
                pEle = pText
                pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y - 0.1)
                pPoint.Y = pPoint.Y - 0.1
                '插入点
                pEle.Geometry = pPoint1
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)
            End If
        Next


        '************************图上确上下边结束*******************************************************


        '************************图左确左右边*******************************************************
        pEnv3 = New EnvelopeClass
        ' aa is recomputed from y(0) with the same formula, now measured up from YMin. For
        ' example, y(0)=3301234.5 gives 3302000-3301234.5=765.5, so aa=7.655.
        aa = 100 * ((Int(y(0) / 1000) + 1) * 1000 - y(0)) / 10000

        pPolyline = New Polyline
        pPoint = New PointClass

        ' The horizontal line starts 1.2 left of the frame, and its end is set 1.2 right of it.
        pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMin - 1.2, pMapFramEle.Geometry.Envelope.YMin + aa)
        pPolyline.FromPoint = pPoint

        Font = New StdFont
        Font.Name = "黑体"
        pText = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = Font
        pTextSymbol.Size = 5.67
        pText.Symbol = pTextSymbol
        ' On the left, the prefix is placed first because its width decides where the two-digit
        ' label goes. With y(0) as above, the prefix is Int(3302/100)=33 and the label is 3302 Mod
        ' 100=2.
        pText.Text = Int((Int(y(0) / 1000) + 1) / 100)
        pEle = pText
        pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
        pEle.Geometry = pPoint1
        pGraphicsCon.AddElement(pText, 2)

        ' pEle still refers to the prefix just added. QueryBounds fills pEnv3 with its bounds on
        ' the screen display, and the width of those bounds offsets the next label.
        pEle.QueryBounds(CType(pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnv3)
        '黑体
        Font = New StdFont
        Font.Name = "黑体"
        '字
        pText = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = Font
        pTextSymbol.Size = 8.5
        pEle = pText
        pText.Text = (Int(y(0) / 1000) + 1) Mod (100)
        ' The label starts 0.2 plus the prefix width right of the line start, so prefix and number
        ' read left to right without overlapping. Both sit 0.05 above the line on baseline
        ' alignment.
        pPoint1.PutCoords(pPoint.X + 0.2 + pEnv3.Width, pPoint.Y + 0.05)
        '插入点
        pEle.Geometry = pPoint1
        pText.Symbol = pTextSymbol
        pGraphicsCon.AddElement(pText, 2)

        '确左线
        pPoint = New PointClass
        pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMax + 1.2, pMapFramEle.Geometry.Envelope.YMin + aa)
        pPolyline.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pEle = pLineElement
        '插入点
        pEle.Geometry = pPolyline
        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pEle, 2)

        '黑体
        Font = New StdFont
        Font.Name = "黑体"
        '字
        pText = New TextElement
        pTextSymbol = New TextSymbol
        ' The right side reverses the order. The two-digit label is right-aligned 0.1 left of the
        ' line end and measured first, then the prefix goes further left.
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = Font
        pTextSymbol.Size = 8.5
        pEle = pText
        pText.Text = (Int(y(0) / 1000) + 1) Mod (100)
        pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
        '插入点
        pEle.Geometry = pPoint1
        pText.Symbol = pTextSymbol
        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pText, 2)

        ' pEnv3 is reused and now holds the bounds of the right-hand two-digit label.
        pEle.QueryBounds(CType(pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnv3)
        '小注记
        Font = New StdFont
        Font.Name = "黑体"
        Font.Bold = False
        pText = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = Font
        pTextSymbol.Size = 5.67
        pText.Symbol = pTextSymbol
        pText.Text = Int((Int(y(0) / 1000) + 1) / 100)
        pEle = pText
        ' The prefix's right edge sits 0.2 plus that label's width left of the line end.
        pPoint1.PutCoords(pPoint.X - 0.2 - pEnv3.Width, pPoint.Y + 0.05)
        pPoint.X = pPoint.X - 1
        '插入点
        pEle.Geometry = pPoint1
        '添加元素到地图中的特定位置
        pGraphicsCon.AddElement(pText, 2)
        '************************图左小注记结束*******************************************************



        For i = 1 To Int((pMapFramEle.Geometry.Envelope.Height - aa) / 10)


            '************************图确左边*******************************************************
            pPolyline = New Polyline
            pPoint = New PointClass
            ' Each row i sits at YMin+aa+10i. The count works as in the vertical pass, using the
            ' frame height.
            pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMin - 1.2, pMapFramEle.Geometry.Envelope.YMin + aa + (i * 10))
            pPolyline.FromPoint = pPoint


            ' On rollover or on the last row, the prefix is drawn and measured, and the two-digit
            ' label is shifted right of it. Otherwise only the two-digit label is drawn, at X+0.1,
            ' where the prefix would start.
            If (Format((Int(y(0) / 1000) + i + 1) Mod (100), "00") = "00") Or (i = Int((pMapFramEle.Geometry.Envelope.Height - aa) / 10)) Then

                Font = New StdFont
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = Font
                pTextSymbol.Size = 5.67
                pText.Symbol = pTextSymbol
                pText.Text = Int((Int(y(0) / 1000) + i + 1) / 100)
                pEle = pText
                pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
                pEle.Geometry = pPoint1
                pGraphicsCon.AddElement(pText, 2)
                pEle.QueryBounds(CType(pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnv3)

                Font = New StdFont
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = Font
                pTextSymbol.Size = 8.5
                pEle = pText
                ' The text comes straight from Mod, so a rollover row shows "0", not the "00" the
                ' condition compares against.
                pText.Text = (Int(y(0) / 1000) + i + 1) Mod (100)
                pPoint1.PutCoords(pPoint.X + 0.2 + pEnv3.Width, pPoint.Y + 0.05)
                '插入点
                pEle.Geometry = pPoint1
                pText.Symbol = pTextSymbol
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)
            Else
                Font = New StdFont
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = Font
                pTextSymbol.Size = 8.5
                pEle = pText
                pText.Text = (Int(y(0) / 1000) + i + 1) Mod (100)
                pPoint1.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
                '插入点
                pEle.Geometry = pPoint1
                pText.Symbol = pTextSymbol
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)
            End If


            '************************图确右边*******************************************************
            pPoint = New PointClass
            ' The right end of row i, 1.2 past the frame.
            pPoint.PutCoords(pMapFramEle.Geometry.Envelope.XMax + 1.2, pMapFramEle.Geometry.Envelope.YMin + aa + (i * 10))
            pPolyline.ToPoint = pPoint
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pEle = pLineElement
            '插入点
            pEle.Geometry = pPolyline
            pGraphicsCon.AddElement(pEle, 2)
            ' The same rollover-or-last test as on the left, so both margins carry prefixes on the
            ' same rows.
            If (Format((Int(y(0) / 1000) + i + 1) Mod (100), "00") = "00") Or (i = Int((pMapFramEle.Geometry.Envelope.Height - aa) / 10)) Then

                Font = New StdFont
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = Font
                pTextSymbol.Size = 8.5
                pEle = pText
                pText.Text = (Int(y(0) / 1000) + i + 1) Mod (100)
                pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
                '插入点
                pEle.Geometry = pPoint1
                pText.Symbol = pTextSymbol
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)
                pEle.QueryBounds(CType(pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnv3)

                ' No new StdFont is created here. The font object from the last creation is reused
                ' and its name is set again.
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = Font
                pTextSymbol.Size = 5.67
                pText.Symbol = pTextSymbol
                pText.Text = Int((Int(y(0) / 1000) + i + 1) / 100)
                pEle = pText
                ' As on the first row, the prefix's right edge is 0.2 plus the measured label
                ' width left of the line end.
                pPoint1.PutCoords(pPoint.X - 0.2 - pEnv3.Width, pPoint.Y + 0.05)
                pPoint.X = pPoint.X - 1
                '插入点
                pEle.Geometry = pPoint1
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)

            Else
                Font.Name = "黑体"
                pText = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = Font
                pTextSymbol.Size = 8.5
                pEle = pText
                pText.Text = (Int(y(0) / 1000) + i + 1) Mod (100)
                pPoint1.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
                '插入点
                pEle.Geometry = pPoint1
                pText.Symbol = pTextSymbol
                '添加元素到地图中的特定位置
                pGraphicsCon.AddElement(pText, 2)
                pEle.QueryBounds(CType(pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnv3)
            End If
        Next
        '************************图右边公里标注结束*******************************************************
    End Sub
    ''' <summary>
    ''' Draws the border as a closed rectangle h=1.2 outside the frame envelope, the same distance
    ''' SetMapGrid extends its grid lines. It is built as a polyline, not a polygon, so only the
    ''' outline is drawn.
    ''' </summary>
    Public Sub AddMapFrame()
        ''**********************添加外图框**********************
        ''线符号的宽度
        Dim h As Double = 1.2
        '声明图框的四至值
        Dim Xmax, Ymax, Xmin, Ymin As Double
        Dim pMapFramEle As IElement
        Dim pColor As IColor
        Dim pEle As IElement
        Dim pLineElement As ILineElement
        Dim pPoint As IPoint
        Dim pPointColl As IPointCollection = New Polyline
        Dim pPolyline As IPolyline = New Polyline
        pPoint = New PointClass
        pMapFramEle = pMapFrame

        With pMapFramEle.Geometry.Envelope
            Xmax = .XMax
            Ymax = .YMax
            Xmin = .XMin
            Ymin = .YMin

        End With

        ' Corners go lower left, lower right, upper right, upper left, and the lower left is
        ' repeated at the end to close the outline.
        pPoint.PutCoords(Xmin - h, Ymin - h)
        pPointColl.AddPoint(pPoint)
        pPoint.PutCoords(Xmax + h, Ymin - h)
        pPointColl.AddPoint(pPoint)
        pPoint.PutCoords(Xmax + h, Ymax + h)
        pPointColl.AddPoint(pPoint)
        pPoint.PutCoords(Xmin - h, Ymax + h)
        pPointColl.AddPoint(pPoint)
        pPoint.PutCoords(Xmin - h, Ymin - h)

        pPointColl.AddPoint(pPoint)
        pPolyline = pPointColl

        pColor = New RgbColor
        pColor.RGB = RGB(0, 0, 0)
        '设置线符号(图框)
        Dim pSimpleLineSymbol As ISimpleLineSymbol = New SimpleLineSymbol()
        pSimpleLineSymbol.Color = pColor
        pSimpleLineSymbol.Width = 3

        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pEle = pLineElement
        pEle.Geometry = pPolyline
        ' Added with 1 as the z-order argument, where the grid elements pass 2.
        pGraphicsCon.AddElement(pEle, 1)

    End Sub
    ''' <summary>
    ''' FactoryCode &gt; 2369 And &lt; 2391 selects codes 2370 through 2390 inclusive, which fill
    ''' pProjectMXD from GetJX. Every other code uses GetJXDH, with the same strTFH.
    ''' </summary>
    Private Sub setpPMXDProject(ByVal strTFH As String)
        If pSR.FactoryCode > 2369 And pSR.FactoryCode < 2391 Then
            pProjectMXD = GetJX(strTFH)
        Else
            pProjectMXD = GetJXDH(strTFH)
        End If
    End Sub

End Class
End Namespace

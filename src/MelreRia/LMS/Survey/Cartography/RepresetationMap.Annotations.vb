' Places the marginal elements of a map sheet on a page layout: the eight neighbouring sheet
' numbers around the current sheet, a ruled scale bar, the scale caption, a right-aligned header
' note, a relocated legend frame fed from a local Access database, and rotated administrative
' names at line ends. Every placement is offset from the envelope of the element held in
' pMapFrame, and graphics go into pGraphicsCon, so both must be set before any drawing method
' runs. Sheet numbers are stepped one row or column at a time by four string helpers that wrap
' across zone boundaries. GetPoint and CalculateAngle read feature classes by fixed names from
' pWorkspace and pWorkSpaceOut.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class RepresetationMap

    ''' <summary>
    ''' Writes the eight neighbours of strTHFMXD as a three-by-three grid of text to the right of
    ''' the map frame, leaving the centre cell empty. Columns sit at XMax+2.1, +5.1 and +8.05, and
    ''' rows at YMax+1.7, YMax-0.4 and YMax-2.75. The local y carries the X coordinate and x carries
    ''' the Y coordinate. Drawing runs along the top row, down the right column, back along the
    ''' bottom row and up to the middle of the left column.
    ''' </summary>
    Public Sub compeletjietubiao()
        '动态图例处理

        '获取图名：左下、左上、右上、右下内图幅名称

        Dim picleft As String = NorthCovertString(strTHFMXD)
        ' By the code, picleft holds the sheet one row up, picright the row down, picleftup the
        ' column to the left and picrightdown the column to the right, so these names do not match
        ' grid positions.
        Dim picright As String = SouthCovertString(strTHFMXD)
        Dim picleftup As String = LeftCovertString(strTHFMXD)
        Dim picrightdown As String = RightCovertString(strTHFMXD)

        ' Diagonals take two steps, one row up or down from each side neighbour: top-right in
        ' picrightup, top-left in picleftdown, bottom-right in picrightdowns and bottom-left in
        ' picleftdowns.
        Dim picrightup As String = NorthCovertString(picrightdown)
        Dim picleftdown As String = NorthCovertString(picleftup)
        Dim picrightdowns As String = SouthCovertString(picrightdown)
        Dim picleftdowns As String = SouthCovertString(picleftup)
        Dim inpt As IPoint = New PointClass
        '创建图例文字
        Dim font As stdole.IFontDisp
        ' All labels share this 9-point non-bold font through the one pTextSymbol, and left/top
        ' alignment anchors each label at its upper-left corner.
        font = New stdole.StdFont
        font.Bold = False
        font.Name = "等线体"
        font.Size = 9
        Dim pTextSymbol As ITextSymbol = New TextSymbol
        Dim pTextEle As ITextElement = New TextElement
        Dim pEle As IElement
        ' pEle points at the map frame first so that its envelope can be read, and it is switched
        ' to a text element only after the start coordinates are taken.
        pEle = pMapFrame
        REM 定位位置
        pTextSymbol.HorizontalAlignment = ESRI.ArcGIS.Display.esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = ESRI.ArcGIS.Display.esriTextVerticalAlignment.esriTVATop
        pTextSymbol.Font = font
        pTextEle.Symbol = pTextSymbol

        '添加图名

        picleftdown = ChageeString(picleftdown)
        pTextEle.Text = picleftdown
        ' Start cell is the top-left of the grid, 2.1 right of and 1.7 above the frame's top-right
        ' corner.
        Dim y As Double = pEle.Geometry.Envelope.XMax + 2.1
        Dim x As Double = pEle.Geometry.Envelope.YMax + 1.7
        pEle = pTextEle
        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        ' Each label is added before a fresh TextElement is made, so every cell gets its own
        ' element while the one inpt point object is repositioned for each.
        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle

        ' Column steps are 3 and then 2.95, so the three columns are not evenly spaced.
        y += 3

        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        picleft = ChageeString(picleft)
        pTextEle.Text = picleft
        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle
        y += 2.95


        inpt.PutCoords(y, x)
        pEle.Geometry = inpt

        picrightup = ChageeString(picrightup)
        pTextEle.Text = picrightup

        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle
        y = y
        ' Down 2.1 on the right column, to the middle row, for the right neighbour.
        x -= 2.1
        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        picrightdown = ChageeString(picrightdown)
        pTextEle.Text = picrightdown

        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle
        y = y
        ' Down another 2.35 to the bottom row, for the bottom-right sheet.
        x -= 2.35
        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        picrightdowns = ChageeString(picrightdowns)
        pTextEle.Text = picrightdowns

        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle
        ' Back 3 along the bottom row, for the sheet below.
        y -= 3
        x = x
        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        picright = ChageeString(picright)
        pTextEle.Text = picright

        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle
        y -= 2.95
        x = x
        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        picleftdowns = ChageeString(picleftdowns)
        pTextEle.Text = picleftdowns

        pGraphicsCon.AddElement(pTextEle, 2)
        pTextEle = New TextElement
        pTextEle.Symbol = pTextSymbol
        pEle = pTextEle
        y = y
        ' Up 2.35 returns to the middle row, so the left neighbour lines up with the right
        ' neighbour at YMax-0.4.
        x += 2.35
        inpt.PutCoords(y, x)
        pEle.Geometry = inpt
        picleftup = ChageeString(picleftup)
        pTextEle.Text = picleftup

        pGraphicsCon.AddElement(pTextEle, 2)
    End Sub

    '切割字符串
    Private Function ChageeString(ByVal str As String) As String
        ' Inserts a space at index 3 and then at index 5 of the widened string, so "J50G003005"
        ' becomes "J50 G 003005". Input shorter than four characters throws.
        str = str.Insert(3, " ")
        Dim newStr As String = str.Insert(5, " ")
        Return newStr
    End Function
    ''' <summary>
    ''' Steps one row up by decrementing the two digits at index 5-6 and padding them back to two:
    ''' "J50G003005" gives "J50G002005". At row 01 the leading letter advances by one character code
    ''' and the row wraps to 96: "J50G001005" gives "K50G096005". Index 4 and the last three
    ''' characters are copied unchanged. Input shorter than 10 characters, or with non-digits at
    ''' index 5-6, throws.
    ''' </summary>
    Private Function NorthCovertString(ByVal TFMC As String) As String
        Dim Pictureclass As Char = TFMC.Chars(0)
        Dim snorth As String
        Dim int As String = TFMC.Substring(5, 2)
        Dim Newint As Integer = CInt(int)
        If Newint > 1 Then
            Dim sstr As String
            sstr = CStr(Newint - 1)
            ' Below 11, the decremented value has a single digit and needs the leading zero.
            If Newint < 11 Then
                snorth = TFMC.Substring(0, 5) + "0" + sstr + TFMC.Substring(7, 3)
            Else
                snorth = TFMC.Substring(0, 5) + sstr + TFMC.Substring(7, 3)
            End If
        Else
            ' Row 00 also lands here and wraps the same way as 01.
            Dim c As Char = ChrW(AscW(Pictureclass) + 1)
            Dim s As String = c.ToString
            snorth = s + TFMC.Substring(1, 4) + "96" + TFMC.Substring(7, 3)
        End If
        Return snorth
    End Function
    ''' <summary>
    ''' Mirrors the step up by incrementing the digits at index 5-6, so row 08 becomes 09 and 09
    ''' becomes 10. At 96 or above, the letter moves back one character code and the row restarts at
    ''' 01.
    ''' </summary>
    Private Function SouthCovertString(ByVal TFMC As String) As String
        Dim Pictureclass As Char = TFMC.Chars(0)
        Dim ssnorth As String
        Dim int As String = TFMC.Substring(5, 2)
        Dim Newint As Integer = CInt(int)
        If Newint < 96 Then
            Dim sstr As String
            sstr = CStr(Newint + 1)
            If Newint < 9 Then
                ssnorth = TFMC.Substring(0, 5) + "0" + sstr + TFMC.Substring(7, 3)

            Else
                ssnorth = TFMC.Substring(0, 5) + sstr + TFMC.Substring(7, 3)
            End If
        Else
            Dim c As Char = ChrW(AscW(Pictureclass) - 1)
            Dim s As String = c.ToString
            ssnorth = s + TFMC.Substring(1, 4) + "01" + TFMC.Substring(7, 3)
        End If
        Return ssnorth
    End Function
    ''' <summary>
    ''' Steps one column left using the two digits at index 8-9 and keeps index 7 as it is:
    ''' "J50G003005" gives "J50G003004". At column 01 or 00 it moves to the previous zone, read from
    ''' index 1-2, and rebuilds the number with a literal "G" and column 096: "J50G003001" gives
    ''' "J49G003096". The three tests together cover every integer.
    ''' </summary>
    Private Function LeftCovertString(ByVal TFMC As String) As String
        Dim Pictureclass As String
        Dim snorth As String = ""
        Pictureclass = TFMC.Substring(0, 1)
        Dim int As String = TFMC.Substring(8, 2)
        Dim Newint As Integer = CInt(int)
        If Newint < 11 And Newint > 1 Then
            Dim sstr As String = CStr(Newint - 1)
            snorth = TFMC.Substring(0, 8) + "0" + sstr
        ElseIf Newint > 10 Then
            Dim sstr As String = CStr(Newint - 1)
            snorth = TFMC.Substring(0, 8) + sstr
        ElseIf Newint < 2 Then
            ' When wrapping, the zone digits are re-padded below 11. Index 4-6 keeps the row
            ' digits, and index 3 is replaced by the literal "G".
            int = TFMC.Substring(1, 2)
            Newint = CInt(int)
            Dim sstr As String = CStr(Newint - 1)
            If Newint < 11 Then
                snorth = Pictureclass + "0" + sstr + "G" + TFMC.Substring(4, 3) + "096"
            Else
                snorth = Pictureclass + sstr + "G" + TFMC.Substring(4, 3) + "096"
            End If

        End If
        Return snorth
    End Function
    ''' <summary>
    ''' Steps one column right: column 05 gives 06 and 09 gives 10. Columns above 95 wrap into the
    ''' next zone with column 001, so "J50G003096" gives "J51G003001".
    ''' </summary>
    Private Function RightCovertString(ByVal TFMC As String) As String
        Dim Pictureclass As String
        Dim snorth As String = ""
        Pictureclass = TFMC.Substring(0, 1)
        Dim int As String = TFMC.Substring(8, 2)
        Dim Newint As Integer = CInt(int)
        If Newint < 9 Then
            Dim sstr As String = CStr(Newint + 1)
            snorth = TFMC.Substring(0, 8) + "0" + sstr
        ElseIf Newint > 8 And Newint < 96 Then
            Dim sstr As String = CStr(Newint + 1)
            snorth = TFMC.Substring(0, 8) + sstr
        ElseIf Newint > 95 Then
            int = TFMC.Substring(1, 2)
            Newint = CInt(int)
            Dim sstr As String = CStr(Newint + 1)
            If Newint < 9 Then
                snorth = Pictureclass + "0" + sstr + "G" + TFMC.Substring(4, 3) + "001"
            Else
                snorth = Pictureclass + sstr + "G" + TFMC.Substring(4, 3) + "001"
            End If

        End If
        Return snorth
    End Function

    ''' <summary>
    ''' Turns the outline of pPolygonTK into a line in pSR and uses it as an intersects filter on
    ''' XZQJX_result from pWorkspace. For each matching feature, the crossing points with that
    ''' outline are computed as zero-dimensional geometry.
    ''' </summary>
    Private Sub GetPoint()
        '根据行政区界线得到标记点
        Dim pFClass As IFeatureClass
        Dim pFCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim pFWorkspace As IFeatureWorkspace
        Dim pPolygon As IPolygon = pPolygonTK
        pFWorkspace = pWorkspace
        Dim plline As IPolyline
        Dim pP As IPointCollection = New Polyline
        Dim ppoint As IPoint
        Dim pTop As ITopologicalOperator = pPolygon
        plline = pTop.Boundary
        plline.SpatialReference = pSR
        Dim psf As ISpatialFilter = New SpatialFilter
        psf.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        psf.Geometry = plline
        pPolygon.SpatialReference = pSR
        pFClass = pFWorkspace.OpenFeatureClass("XZQJX_result")
        pFCursor = pFClass.Search(psf, False)
        pFeature = pFCursor.NextFeature
        ' pTop is re-pointed at the boundary line so that intersections are taken against the
        ' outline and not against the polygon's interior.
        pTop = plline
        While Not (pFeature Is Nothing)
            ppoint = pTop.Intersect(pFeature.Shape, esriGeometryDimension.esriGeometry0Dimension)
            pFeature = pFCursor.NextFeature

        End While
    End Sub

    ''' <summary>
    ''' Draws a 10-unit bar centred under the map frame at YMin-3.2 with 11 ticks one unit apart.
    ''' The labels run from 800 m at the right end down to 0, then 100 and 200 further left, and the
    ''' two leftmost units are split into fifths.
    ''' </summary>
    Public Sub AddScaleBar()
        Dim i As Short
        Dim fColor As IColor
        Dim element As IElement
        Dim fontDis As stdole.IFontDisp
        Dim pLineEle As ILineElement
        Dim pNumber As Short

        Dim pPolyline As IPolyline = New Polyline
        Dim pSLSymbol As ISimpleLineSymbol
        Dim fromPoint As IPoint
        Dim toPoint As IPoint
        Dim pPolyline1 As IPolyline = New Polyline
        fromPoint = New PointClass
        toPoint = New PointClass
        fontDis = New stdole.StdFont
        fontDis.Bold = True
        fontDis.Size = 10

        Dim pTextEle As ITextElement = New TextElement
        Dim pTextSymbol As ITextSymbol = New TextSymbol

        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = fontDis
        fColor = New RgbColor
        fColor.RGB = RGB(0, 0, 0)

        pSLSymbol = New SimpleLineSymbol
        pSLSymbol.Color = fColor
        pSLSymbol.Width = 1


        element = pMapFrame
        fromPoint.PutCoords((element.Geometry.Envelope.XMin + element.Geometry.Envelope.XMax) / 2 - 5, element.Geometry.Envelope.YMin - 3.2)
        pPolyline.FromPoint = fromPoint

        fromPoint.PutCoords((element.Geometry.Envelope.XMin + element.Geometry.Envelope.XMax) / 2 + 5, element.Geometry.Envelope.YMin - 3.2)
        ' After this line fromPoint holds the right end, and every tick in the loop below is
        ' measured from it.
        pPolyline.ToPoint = fromPoint

        pLineEle = New LineElement
        element = pLineEle
        element.Geometry = pPolyline
        pLineEle.Symbol = pSLSymbol
        pGraphicsCon.AddElement(element, 5)

        For i = 1 To 11
            toPoint = New PointClass
            ' Tick i sits i-1 units left of the right end, so i=1 is the right end and i=11 is the
            ' left end.
            toPoint.PutCoords(fromPoint.X - (i - 1), fromPoint.Y)
            pPolyline.FromPoint = toPoint

            toPoint = New PointClass
            ' pNumber runs 800, 700, … 0, -100, -200. Abs turns the last two into 100 and 200, so
            ' the labels rise again to the left of zero.
            pNumber = 800 - (i - 1) * 100
            pNumber = Math.Abs(pNumber)
            ' Odd ticks are 0.2 tall and labelled. Even ticks are 0.15 tall, and only i=10 (100)
            ' gets a label. The ends carry the unit: "800m" on the right and "m200" on the left.
            If i Mod 2 = 1 Then
                toPoint.PutCoords(fromPoint.X - (i - 1), fromPoint.Y + 0.2)
                pTextEle = New TextElement
                If i = 1 Then
                    pTextEle.Text = pNumber & "m"
                ElseIf i = 11 Then
                    pTextEle.Text = "m" & pNumber
                Else
                    pTextEle.Text = pNumber
                End If

                element = pTextEle
                element.Geometry = toPoint
                pTextEle.Symbol = pTextSymbol
                pGraphicsCon.AddElement(element, 5)

            Else
                toPoint.PutCoords(fromPoint.X - (i - 1), fromPoint.Y + 0.15)
                If i = 10 Then
                    pTextEle = New TextElement
                    pTextEle.Text = pNumber
                    element = pTextEle
                    element.Geometry = toPoint
                    pTextEle.Symbol = pTextSymbol
                    pGraphicsCon.AddElement(element, 5)
                End If
            End If

            pPolyline.ToPoint = toPoint
            pLineEle = New LineElement
            element = pLineEle
            element.Geometry = pPolyline
            pLineEle.Symbol = pSLSymbol
            pGraphicsCon.AddElement(element, 5)
        Next
        element = pMapFrame
        ' fromPoint is reset to the left end, and the fine ticks step 0.2 rightward from there.
        fromPoint.PutCoords((element.Geometry.Envelope.XMin + element.Geometry.Envelope.XMax) / 2 - 5, element.Geometry.Envelope.YMin - 3.2)
        For i = 1 To 10
            ' Skipping i=5 and i=10 avoids the full ticks already drawn 1.0 and 2.0 from the left
            ' end. For example, i=3 puts a 0.1-tall tick at left+0.6.
            If Not i = 5 And Not i = 10 Then
                toPoint.PutCoords(fromPoint.X + 0.2 * i, fromPoint.Y)
                pPolyline1.FromPoint = toPoint
                toPoint = New PointClass
                toPoint.PutCoords(fromPoint.X + 0.2 * i, fromPoint.Y + 0.1)
                pPolyline1.ToPoint = toPoint

                pLineEle = New LineElement
                element = pLineEle
                element.Geometry = pPolyline1
                pLineEle.Symbol = pSLSymbol
                pGraphicsCon.AddElement(element, 5)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Writes the fixed scale caption in a bold 20-point font, centred on the frame's middle X and
    ''' 2.3 below its bottom edge, which places it above the scale bar at YMin-3.2.
    ''' </summary>
    Public Sub AddBLC()
        Dim elementgait As IElement
        Dim fontDisblc As stdole.IFontDisp
        fontDisblc = New stdole.StdFontClass
        elementgait = pMapFrame
        fontDisblc.Bold = True
        fontDisblc.Size = 20
        fontDisblc.Name = "宋体"
        Dim pTextSymbolblc As ITextSymbol
        pTextSymbolblc = New TextSymbolClass
        pTextSymbolblc.Font = fontDisblc
        AddText((elementgait.Geometry.Envelope.XMin + elementgait.Geometry.Envelope.XMax) / 2, elementgait.Geometry.Envelope.YMin - 2.3, "1：10 000", 20, 1, Nothing, pTextSymbolblc)


    End Sub
    ''' <summary>
    ''' Writes the fixed note with right and bottom alignment, so the text ends at XMax+1.2 and
    ''' rests on the line YMax+1.6 above the frame's top-right corner.
    ''' </summary>
    Public Sub AddBM()
        Dim elementgait As IElement
        Dim fontDisblc As stdole.IFontDisp
        fontDisblc = New stdole.StdFontClass
        elementgait = pMapFrame
        fontDisblc.Bold = True
        fontDisblc.Size = 15.6
        fontDisblc.Name = "黑体"
        Dim pTextSymbolblc As ITextSymbol
        pTextSymbolblc = New TextSymbolClass
        pTextSymbolblc.Font = fontDisblc
        pTextSymbolblc.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight

        pTextSymbolblc.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        AddText(elementgait.Geometry.Envelope.XMax + 1.2, elementgait.Geometry.Envelope.YMax + 1.6, "内部用图，注意保存", 20, 1, Nothing, pTextSymbolblc)


    End Sub

    ''' <summary>
    ''' Re-points the five layers of the element named MapFrameTL at feature classes in TuLi.mdb,
    ''' which sits in the executable's folder, and then moves that frame beside the main map. Layers
    ''' are matched to classes by index 0-4, so the frame's layer order must follow TCZJ, TCLXDW,
    ''' DZFH, TCXZ, DLTC.
    ''' </summary>
    Public Sub SetLegend(ByVal tag As Boolean)
        Try
            Dim b As IGeoFeatureLayer
            Dim pMapFrame1 As IMapFrame
            Dim pEle As IElement
            Dim originalpElement As IElement = pMapFrame
            Dim leftpElement As IElement
            Dim leftenvelop As IEnvelope = New Envelope
            Dim pwsf As IWorkspaceFactory = New AccessWorkspaceFactory
            ' leftpElement and pMapFrame1 are both looked up by the same name. Width and height
            ' are read from the first before the geometry of the second is replaced.
            leftpElement = pPageLayOutCtl.FindElementByName("MapFrameTL", 1)

            Dim Filename As String = System.Windows.Forms.Application.StartupPath
            Filename = Filename & "\TuLi.mdb"
            Dim pFWorkspace1 As IFeatureWorkspace = pwsf.OpenFromFile(Filename, 0)
            Dim pRWSE As IRepresentationWorkspaceExtension = GetRepWSExt(pFWorkspace1)
            Dim dWidth As Double
            dWidth = leftpElement.Geometry.Envelope.Width
            pMapFrame1 = pPageLayOutCtl.FindElementByName("MapFrameTL", 1)
            Dim pLayer As IFeatureLayer = pMapFrame1.Map.Layer(0)
            Dim pFClass As IFeatureClass = pFWorkspace1.OpenFeatureClass("TCZJ")
            pLayer.FeatureClass = pFClass

            pLayer = pMapFrame1.Map.Layer(1)
            pFClass = pFWorkspace1.OpenFeatureClass("TCLXDW")
            pLayer.FeatureClass = pFClass
            Dim pRClass As IRepresentationClass = pRWSE.OpenRepresentationClass("TCLXDW_Rep")
            ' Layer 0 keeps its current renderer. Only layers 1-4 get a RepresentationRenderer
            ' built from the matching representation class.
            Dim pRRenderer As IRepresentationRenderer = New RepresentationRenderer
            pRRenderer.RepresentationClass = pRClass
            b = pLayer
            b.Renderer = pRRenderer


            pLayer = pMapFrame1.Map.Layer(2)
            pFClass = pFWorkspace1.OpenFeatureClass("DZFH")
            pLayer.FeatureClass = pFClass
            pRClass = pRWSE.OpenRepresentationClass("DZFH_REP")
            pRRenderer = New RepresentationRenderer
            pRRenderer.RepresentationClass = pRClass
            b = pLayer
            b.Renderer = pRRenderer

            pLayer = pMapFrame1.Map.Layer(3)
            pFClass = pFWorkspace1.OpenFeatureClass("TCXZ")
            pLayer.FeatureClass = pFClass
            pRClass = pRWSE.OpenRepresentationClass("TCXZ_REP")
            pRRenderer = New RepresentationRenderer
            pRRenderer.RepresentationClass = pRClass
            b = pLayer
            b.Renderer = pRRenderer

            pLayer = pMapFrame1.Map.Layer(4)
            pFClass = pFWorkspace1.OpenFeatureClass("DLTC")
            pLayer.FeatureClass = pFClass
            pRClass = pRWSE.OpenRepresentationClass("DLTC_REP")
            pRRenderer = New RepresentationRenderer
            pRRenderer.RepresentationClass = pRClass
            b = pLayer
            b.Renderer = pRRenderer
            Dim x As Double, y As Double
            ' The frame's top-left goes 2 right of and 6 below the main frame's top-right corner,
            ' and the frame keeps its size. For example, a 5-by-4 frame with the main corner at
            ' (30, 40) gets the envelope (32, 30)-(37, 34).
            x = originalpElement.Geometry.Envelope.XMax + 2
            y = originalpElement.Geometry.Envelope.YMax - 6
            Dim dheigth As Double
            dheigth = leftpElement.Geometry.Envelope.Height
            leftenvelop.PutCoords(x, y - dheigth, x + dWidth, y)
            pEle = pMapFrame1
            pEle.Geometry = leftenvelop
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' For each point in XZQJX_ZJX from pWorkSpaceOut, finds its line in ZJX through FID_ZJX and
    ''' checks whether the point lies at either end of that line. If it does, the method writes the
    ''' point's XZQMC name at that end through CreateText. The direction code passed along comes
    ''' from the line's heading and from the label's nearness to pointnw, pointne and pointse.
    ''' </summary>
    Public Sub CalculateAngle()
        Dim i As Integer '字串的偏移量nDirect的值
        Dim lFID As Long '存放点图层的FID_ZJX字段的内容
        Dim pColumn As Integer '点图层的列数
        Dim pTextPolyline As String '存放从点图层的XZQMC字段中取到的行政区名称
        Dim pCursortoadd As IFeatureCursor, pCursortosearch As IFeatureCursor '搜索和读取点图层中要素的游标
        Dim ppnttoadd As IFeature, pfeature As IFeature '指向要素的指针
        Dim pPoint As IPoint = New PointClass '点图层中要素所包含点的位置
        Dim pPFclass As IFeatureClass, pZJXclass As IFeatureClass '点图层和中间线图层
        Dim pLine As IPolyline '中间线图层中寻找到的标定点所在的行政区号中间线
        Dim pBPoint As IPoint = New PointClass, pLPoint As IPoint = Nothing, pRPoint As IPoint = Nothing
        Dim pPCoundary As IPointCollection, pMpoint As IMultipoint ''创建IMultipoint的时候让其初相应的要素保持坐标系一致
        Dim pQFilter As IQueryFilter = New QueryFilter
        Dim pFWorkspace As IFeatureWorkspace
        pFWorkspace = pWorkSpaceOut
        pPFclass = pFWorkspace.OpenFeatureClass("XZQJX_ZJX")
        pZJXclass = pFWorkspace.OpenFeatureClass("ZJX")
        pCursortoadd = pPFclass.Search(Nothing, False)
        ppnttoadd = pCursortoadd.NextFeature
        While Not (ppnttoadd Is Nothing)
            pColumn = ppnttoadd.Fields.FindField("FID_ZJX")
            lFID = ppnttoadd.Value(pColumn)
            pColumn = ppnttoadd.Fields.FindField("XZQMC")
            ' Two spaces on each side pad the name inside its label.
            pTextPolyline = "  " + ppnttoadd.Value(pColumn) + "  "
            ' The filter matches an ObjectID field against FID_ZJX, and only the first feature
            ' returned is used.
            pQFilter.WhereClause = String.Format("ObjectID={0}", lFID)
            pCursortosearch = pZJXclass.Search(pQFilter, False)
            pfeature = pCursortosearch.NextFeature
            If (Not (pfeature Is Nothing)) Then
                pLine = pfeature.ShapeCopy
                ' Line and point are projected into pProjectMXD as shape copies, so the 0.1 end
                ' test compares like coordinates without changing stored shapes.
                pLine.Project(pProjectMXD)
                pPCoundary = pLine
                pMpoint = ppnttoadd.ShapeCopy
                pMpoint.Project(pProjectMXD)
                ' The lower-left corner of the point's envelope stands for the point. pltopage
                ' converts it for the corner tests, while the end tests use the projected value.
                pPoint.PutCoords(pMpoint.Envelope.XMin, pMpoint.Envelope.YMin)
                pPoint = pltopage(pPoint)
                ' A point near neither end of its line gets no label.
                pLPoint = Nothing
                '经过反投影后的新的中间线坐标用新坐标判断旋转角度
                If (Math.Abs(pPCoundary.Point(0).X - pMpoint.Envelope.XMin) < 0.1) And (Math.Abs(pPCoundary.Point(0).Y - pMpoint.Envelope.YMin) < 0.1) Then
                    pLPoint = pPCoundary.Point(0)
                    pRPoint = pPCoundary.Point(1)
                    pBPoint = pltopage(pLPoint)
                End If
                ' If both ends match, this later test wins: the label goes at the last vertex, and
                ' the second-to-last vertex gives the direction.
                If (Math.Abs(pPCoundary.Point(pPCoundary.PointCount - 1).X - pMpoint.Envelope.XMin) < 0.1) And (Math.Abs(pPCoundary.Point(pPCoundary.PointCount - 1).Y - pMpoint.Envelope.YMin) < 0.1) Then
                    pLPoint = pPCoundary.Point(pPCoundary.PointCount - 1)
                    pRPoint = pPCoundary.Point(pPCoundary.PointCount - 2)
                    pBPoint = pltopage(pLPoint)
                End If
                If pLPoint IsNot Nothing Then
                    ' Direction is measured from the matched end toward its neighbouring vertex.
                    ' For example, end (100, 100) and neighbour (101, 105) give dx 1, dy 5 and dyy
                    ' 5, a steep upward line. So i is 1 if pPoint.X is within 10 of pointnw.X, or
                    ' 2 if it is within 10 of pointne.X.
                    Dim dyx As Double = pRPoint.X - pLPoint.X
                    Dim dyy As Double = pRPoint.Y - pLPoint.Y
                    Dim dx As Double = Math.Abs(pRPoint.X - pLPoint.X)
                    Dim dy As Double = Math.Abs(pRPoint.Y - pLPoint.Y)
                    ' Steep lines (dy > dx) pick cases 1-4 by direction and by nearness to the west or
                    ' east corner X. Shallow lines pick cases 5-8 by direction and by nearness to the
                    ' north or south corner Y. When dy equals dx, or no edge is within 10, i is 0.
                    i = 0
                    If (dy > dx And dyy > 0 And Math.Abs(pPoint.X - pointnw.X) < 10) Then
                        i = 1
                    ElseIf (dy > dx And dyy > 0 And Math.Abs(pPoint.X - pointne.X) < 10) Then
                        i = 2
                    ElseIf (dy > dx And dyy < 0 And Math.Abs(pPoint.X - pointnw.X) < 10) Then
                        i = 3
                    ElseIf (dy > dx And dyy < 0 And Math.Abs(pPoint.X - pointne.X) < 10) Then
                        i = 4
                    ElseIf (dy < dx And dyx > 0 And Math.Abs(pPoint.Y - pointne.Y) < 10) Then
                        i = 5
                    ElseIf (dy < dx And dyx > 0 And Math.Abs(pPoint.Y - pointse.Y) < 10) Then
                        i = 6
                    ElseIf (dy < dx And dyx < 0 And Math.Abs(pPoint.Y - pointne.Y) < 10) Then
                        i = 7
                    ElseIf (dy < dx And dyx < 0 And Math.Abs(pPoint.Y - pointse.Y) < 10) Then
                        i = 8
                    End If
                    ' CreateText receives size 10, the matched end in page coordinates, and the
                    ' code i.
                    CreateText(pTextPolyline, 10, pBPoint, i)
                End If
            End If
            ' Each per-point search cursor is released at once so that COM cursors do not pile up
            ' over the loop.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pCursortosearch)

            ppnttoadd = pCursortoadd.NextFeature


        End While
    End Sub

End Class
End Namespace

' Builds the annotations of a map page layout and fills in a level field on boundary lines.
' AddScaleBar, AddBLC, AddBM and SetLegend place graphics or move the legend relative to the
' envelope of the map frame element pMapFrame, in page units. CalculateAngle reads boundary end
' points, converts them to page coordinates with pltopage, picks a label placement type and passes
' it to CreateText. Drawn elements go into the shared graphics container pGraphicsCon. produce_zdj
' compares ownership and location codes through GetStrXZQJB and writes the resulting level into
' the ZDJ field of GZJ_DIs.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.AnalysisTools
Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map

    ''' <summary>
    ''' Intersects the boundary of pPolygonTK with every XZQJX_result feature whose shape touches
    ''' that boundary, one feature at a time, asking for 1-dimensional (line) overlap.
    ''' </summary>
    Private Sub GetPoint()
        Dim p As IPolygon
        Dim pfeaturecursor As IFeatureCursor
        Dim pworkspace_f As IFeatureWorkspace
        Dim pfeaturclass As IFeatureClass
        Dim pfeature As IFeature
        Dim pGeo As IGeometry
        p = pPolygonTK
        pworkspace_f = pWorkspace
        Dim pline1 As IPointCollection = New Polyline
        Dim pintcol As IPointCollection
        Dim ppolyline As IPolyline
        Dim pSpatialFilter As ISpatialFilter
        ' pTop first serves the polygon to get its boundary; it is later switched to the boundary
        ' polyline so the intersections are taken along the outline, not the filled area.
        Dim pTop As ITopologicalOperator = p
        ppolyline = pTop.Boundary
        ' The boundary and the polygon both get pSR so the spatial filter and the intersections
        ' compare geometries in one reference.
        ppolyline.SpatialReference = pSR
        pSpatialFilter = New SpatialFilter
        pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        pSpatialFilter.Geometry = ppolyline
        p.SpatialReference = pSR
        pfeaturclass = pworkspace_f.OpenFeatureClass(("XZQJX_result"))
        pfeaturecursor = pfeaturclass.Search(pSpatialFilter, False)
        pfeature = pfeaturecursor.NextFeature
        pTop = ppolyline
        While Not pfeature Is Nothing
            pGeo = pTop.Intersect(pfeature.Shape, esriGeometryDimension.esriGeometry1Dimension)
            pfeature = pfeaturecursor.NextFeature
        End While

    End Sub
    ''' <summary>
    ''' Draws a 10-unit scale bar centred under the map frame, 3.2 units below its bottom edge: a
    ''' base line, 11 ticks one unit apart with labels, then short sub-ticks in the leftmost unit.
    ''' </summary>
    Public Sub AddScaleBar()
        Dim pPolylineLine As IPolyline
        Dim pPolyline As IPolyline
        Dim ppoint1 As IPoint
        Dim ppoint2 As IPoint
        pPolylineLine = New Polyline
        pPolyline = New Polyline
        ppoint1 = New Point
        ppoint2 = New Point
        Dim pfont As stdole.IFontDisp
        pfont = New stdole.StdFont
        pfont.Bold = True
        pfont.Size = 10
        Dim TextElement As ITextElement
        TextElement = New TextElement
        Dim pTextSymbol As ITextSymbol
        pTextSymbol = New TextSymbol
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = pfont
        Dim pColor As IColor
        pColor = New RgbColor
        pColor.RGB = RGB(0, 0, 0)
        Dim pSimpleLineSymbol As ISimpleLineSymbol
        pSimpleLineSymbol = New SimpleLineSymbol
        pSimpleLineSymbol.Color = pColor
        pSimpleLineSymbol.Width = 1
        Dim pElem As IElement
        pElem = pMapFrame
        ' The base line runs from centre-5 to centre+5. After the second PutCoords, ppoint1 holds
        ' the right end, so the ticks below are measured leftwards from it.
        ppoint1.PutCoords((pElem.Geometry.Envelope.XMin + pElem.Geometry.Envelope.XMax) / 2 - 5, pElem.Geometry.Envelope.YMin - 3.2)
        pPolylineLine.FromPoint = ppoint1
        ppoint1.PutCoords((pElem.Geometry.Envelope.XMin + pElem.Geometry.Envelope.XMax) / 2 + 5, pElem.Geometry.Envelope.YMin - 3.2)
        pPolylineLine.ToPoint = ppoint1
        Dim LineElement As ILineElement
        LineElement = New LineElement
        pElem = LineElement
        pElem.Geometry = pPolylineLine
        LineElement.Symbol = pSimpleLineSymbol
        ' The second argument of AddElement is the z-order; every scale bar element uses 5.
        pGraphicsCon.AddElement(pElem, 5)

        ' Tick i sits i-1 units left of the right end. The label is |800-(i-1)*100|, which runs
        ' 800, 700 … 0 at i=9, then 100 at i=10 and 200 at i=11.
        For i As Short = 1 To 11
            ppoint2 = New Point
            ppoint2.PutCoords(ppoint1.X - (i - 1), ppoint1.Y)
            pPolylineLine.FromPoint = ppoint2
            ppoint2 = New Point
            Dim temp As Short = CShort(800 - (i - 1) * 100)

            temp = System.Math.Abs(temp)
            ' Odd ticks are 0.2 high and always labelled. i=1 gives "800m", i=11 gives "m200", and
            ' i=3, 5, 7, 9 give 600, 400, 200, 0. Even ticks are 0.15 high, and only i=10 (value
            ' 100) gets a label.
            Select Case (i Mod 2)
                Case 1
                    ppoint2.PutCoords(ppoint1.X - (i - 1), ppoint1.Y + 0.2)
                    TextElement = New TextElement
                    If i = 1 Then
                        TextElement.Text = temp & "m"
                    ElseIf i = 11 Then
                        TextElement.Text = "m" & temp
                    Else
                        TextElement.Text = temp
                    End If

                    pElem = TextElement
                    pElem.Geometry = ppoint2
                    TextElement.Symbol = pTextSymbol
                    pGraphicsCon.AddElement(pElem, 5)
                Case Else
                    ppoint2.PutCoords(ppoint1.X - (i - 1), ppoint1.Y + 0.15)
                    If i = 10 Then
                        TextElement = New TextElement
                        TextElement.Text = temp
                        pElem = TextElement
                        pElem.Geometry = ppoint2
                        TextElement.Symbol = pTextSymbol
                        pGraphicsCon.AddElement(pElem, 5)
                    End If
            End Select
            ' pPolylineLine is reused, so its end points are overwritten each pass before it is
            ' set as the geometry of a new LineElement.
            pPolylineLine.ToPoint = ppoint2
            LineElement = New LineElement
            pElem = LineElement
            pElem.Geometry = pPolylineLine
            LineElement.Symbol = pSimpleLineSymbol
            pGraphicsCon.AddElement(pElem, 5)
        Next
        pElem = pMapFrame
        ' ppoint1 is reset to the left end of the base line, centre-5, for the sub-ticks.
        ppoint1.PutCoords((pElem.Geometry.Envelope.XMin + pElem.Geometry.Envelope.XMax) / 2 - 5, pElem.Geometry.Envelope.YMin - 3.2)
        ' Sub-ticks are 0.1 high at left end + 0.2*i. i=5 (x = left+1) and i=10 (x = left+2) are
        ' skipped because the 0.15 tick at i=10 and the 0.2 tick at i=9 of the first loop already
        ' stand there.
        For i As Short = 1 To 10
            If Not i = 5 And Not i = 10 Then
                ' On the first pass ppoint2 is still the last point made by the tick loop, so
                ' PutCoords moves that object rather than a new one.
                ppoint2.PutCoords(ppoint1.X + 0.2 * i, ppoint1.Y)
                pPolyline.FromPoint = ppoint2
                ppoint2 = New Point
                ppoint2.PutCoords(ppoint1.X + 0.2 * i, ppoint1.Y + 0.1)
                pPolyline.ToPoint = ppoint2
                LineElement = New LineElement
                pElem = LineElement
                pElem.Geometry = pPolyline
                LineElement.Symbol = pSimpleLineSymbol
                pGraphicsCon.AddElement(pElem, 5)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the scale text "1：10 000" horizontally centred under the map frame. It sits 2.3 below
    ''' the frame, which puts it above the scale bar at 3.2.
    ''' </summary>
    Public Sub AddBLC()
        Dim pFont As stdole.IFontDisp = New stdole.StdFont
        Dim pElem As IElement
        pElem = pMapFrame
        pFont.Bold = True
        pFont.Size = 20
        ' Only the font face, bold and size come from pFont; placement and text go through
        ' AddText.
        pFont.Name = "宋体"
        Dim pTextSymbol As ITextSymbol
        pTextSymbol = New TextSymbol
        pTextSymbol.Font = pFont
        AddText((pElem.Geometry.Envelope.XMin + pElem.Geometry.Envelope.XMax) / 2, pElem.Geometry.Envelope.YMin - 2.3, "1：10 000", 20, esriTextHorizontalAlignment.esriTHACenter, , pTextSymbol)
    End Sub
    ''' <summary>
    ''' Writes a note 1.2 units right of and 1.6 units above the frame's top-right corner, using a
    ''' right- and bottom-aligned symbol.
    ''' </summary>
    Public Sub AddBM()
        Dim pFont As stdole.IFontDisp = New stdole.StdFont
        Dim pElem As IElement
        pElem = pMapFrame
        pFont.Bold = True
        pFont.Size = 15.6
        pFont.Name = "黑体"
        Dim pTextSymbol As ITextSymbol
        pTextSymbol = New TextSymbol
        pTextSymbol.Font = pFont
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        AddText(pElem.Geometry.Envelope.XMax + 1.2, pElem.Geometry.Envelope.YMax + 1.6, "内部用图，注意保存", 20, esriTextHorizontalAlignment.esriTHACenter, , pTextSymbol)
    End Sub
    ''' <summary>
    ''' Moves the element named "Legend" beside the map frame, keeping its width and height. Nothing
    ''' happens when tag is False.
    ''' </summary>
    Public Sub SetLegend(tag As Boolean)
        Try
            Dim pElem As IElement
            Dim pParentElem As IElement
            pParentElem = pMapFrame
            Dim pEnv As IEnvelope
            pEnv = New Envelope
            If tag = True Then
                '''设置图例
                pElem = DirectCast(pPageLayOutCtl, IPageLayoutControlDefault).FindElementByName("Legend", 1)
                pEnv = pElem.Geometry.Envelope
                ' The left edge goes 2 units right of the frame and the top edge 6 units below the
                ' frame's top. Example: frame XMax 50, YMax 70, legend 8 wide and 12 high gives
                ' the envelope (52, 52)-(60, 64).
                pEnv.PutCoords(pParentElem.Geometry.Envelope.XMax + 2, pParentElem.Geometry.Envelope.YMax - pEnv.Height - 6, pParentElem.Geometry.Envelope.XMax + 2 + pEnv.Width, pParentElem.Geometry.Envelope.YMax - 6)
                pElem.Geometry = pEnv
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For each point feature in XZQJX_ZJX, finds its line in ZJX through FID_ZJX. If the point
    ''' lies at either end of that line, it places the padded XZQMC name there as a text label. Each
    ''' label is oriented by the line's first segment and by which page edge the point is near.
    ''' </summary>
    Public Sub CalculateAngle()

        Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilterClass
        Dim pWorkspaceFeature As IFeatureWorkspace
        pWorkspaceFeature = pWorkSpaceOut
        Dim pFeatureClass As IFeatureClass
        Dim pFeatureClass1 As IFeatureClass
        pFeatureClass = pWorkspaceFeature.OpenFeatureClass("XZQJX_ZJX")
        pFeatureClass1 = pWorkspaceFeature.OpenFeatureClass("ZJX")
        Dim iIndex As Integer
        Dim pFeatureCursor As IFeatureCursor
        ' A Nothing filter makes the cursor visit every XZQJX_ZJX feature.
        pFeatureCursor = pFeatureClass.Search(Nothing, False)
        Dim pFeature As IFeature
        Dim pFea As IFeature
        Dim pftr As IFeatureCursor
        pFea = pFeatureCursor.NextFeature
        Dim FID_ZJX As Long
        Dim XZQMC As String
        Dim pPoint As IPoint = New Point
        Dim XZQPoint As IPoint = New Point
        Dim pendPoint As IPoint = Nothing
        Dim psecondPoint As IPoint = Nothing
        Dim pLine As IPolyline
        While Not pFea Is Nothing

            iIndex = pFea.Fields.FindField("FID_ZJX")
            FID_ZJX = pFea.Value(iIndex)
            iIndex = pFea.Fields.FindField("XZQMC")
            ' Two spaces on each side keep the label text off the line end it is anchored to.
            XZQMC = "  " + pFea.Value(iIndex) + "  "
            ' Only the first ZJX row with that ObjectID is used; the lookup cursor is released
            ' right after reading it.
            pQueryFilter.WhereClause = String.Format("ObjectID={0}", FID_ZJX)
            pftr = pFeatureClass1.Search(pQueryFilter, False)
            pFeature = pftr.NextFeature
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pftr)
            If Not pFeature Is Nothing Then

                Dim pPointCollection As IPointCollection
                Dim pmultipoint As IMultipoint
                pLine = pFeature.ShapeCopy
                ' Line and point are both projected to pProjectMXD so their coordinates can be
                ' compared with the 0.1 tolerance below.
                pLine.Project(pProjectMXD)
                pPointCollection = pLine
                pmultipoint = pFea.ShapeCopy
                pmultipoint.Project(pProjectMXD)
                ' The lower-left corner of the multipoint's envelope is the reference point. Its
                ' page position XZQPoint is what gets tested against the page-corner points.
                XZQPoint.PutCoords(pmultipoint.Envelope.XMin, pmultipoint.Envelope.YMin)
                XZQPoint = pltopage(XZQPoint)
                ' A point near neither end of its line gets no label.
                pendPoint = Nothing
                If (Math.Abs(pPointCollection.Point(0).X - pmultipoint.Envelope.XMin) < 0.1) And (Math.Abs(pPointCollection.Point(0).Y - pmultipoint.Envelope.YMin) < 0.1) Then
                    pendPoint = pPointCollection.Point(0)
                    psecondPoint = pPointCollection.Point(1)
                    pPoint = pltopage(pendPoint)
                End If
                ' This check runs after the start-point check, so when both ends match, the last
                ' vertex and its neighbour win.
                If (Math.Abs(pPointCollection.Point(pPointCollection.PointCount - 1).X - pmultipoint.Envelope.XMin) < 0.1) And (Math.Abs(pPointCollection.Point(pPointCollection.PointCount - 1).Y - pmultipoint.Envelope.YMin) < 0.1) Then
                    pendPoint = pPointCollection.Point(pPointCollection.PointCount - 1)
                    psecondPoint = pPointCollection.Point(pPointCollection.PointCount - 2)
                    pPoint = pltopage(pendPoint)
                End If
                ' The second vertex gives the direction the line leaves the label point. |dy| >
                ' |dx| counts as vertical and |dy| < |dx| as horizontal; a tie matches no case and
                ' keeps type 0.
                If pendPoint IsNot Nothing Then
                    Dim xlength, ylength, Xchaju, ychaju As Double
                    xlength = psecondPoint.X - pendPoint.X
                    ylength = psecondPoint.Y - pendPoint.Y
                    Xchaju = Math.Abs(psecondPoint.X - pendPoint.X)
                    ychaju = Math.Abs(psecondPoint.Y - pendPoint.Y)
                    Dim type As Integer = 0
                    ' Types 1-4 are vertical lines whose page X is within 10 of pointnw.X or
                    ' pointne.X. Types 5-8 are horizontal lines whose page Y is within 10 of
                    ' pointne.Y or pointse.Y. Example: end (100,200), next (100.5,210) gives dx
                    ' 0.5 and dy 10, so the line goes upward; near pointnw.X that is type 1.
                    If (ychaju > Xchaju) And ylength > 0 And (Math.Abs(XZQPoint.X - pointnw.X) < 10) Then
                        type = 1

                    ElseIf (ychaju > Xchaju) And ylength > 0 And (Math.Abs(XZQPoint.X - pointne.X) < 10) Then
                        type = 2

                    ElseIf (ychaju > Xchaju) And (ylength < 0) And (Math.Abs(XZQPoint.X - pointnw.X) < 10) Then
                        type = 3

                    ElseIf (ychaju > Xchaju) And (ylength < 0) And (Math.Abs(XZQPoint.X - pointne.X) < 10) Then
                        type = 4

                    ElseIf (ychaju < Xchaju) And (xlength > 0) And (Math.Abs(XZQPoint.Y - pointne.Y) < 10) Then
                        type = 5

                    ElseIf (ychaju < Xchaju) And (xlength > 0) And (Math.Abs(XZQPoint.Y - pointse.Y) < 10) Then
                        type = 6

                    ElseIf (ychaju < Xchaju) And (xlength < 0) And (Math.Abs(XZQPoint.Y - pointne.Y) < 10) Then
                        type = 7

                    ElseIf (ychaju < Xchaju) And (xlength < 0) And (Math.Abs(XZQPoint.Y - pointse.Y) < 10) Then
                        type = 8

                    End If
                    ' A type left at 0 still produces a label, but CreateText then applies no
                    ' alignment, rotation or offset.
                    CreateText(XZQMC, 10, pPoint, type)
                End If

            End If
            pFea = pFeatureCursor.NextFeature
        End While
    End Sub

    ''' <summary>
    ''' Adds one bold text element at postion with z-order 2. The flag sets alignment, a 90°
    ''' rotation for flags 1-4, and a 0.1 nudge of the point. Any other flag uses the symbol
    ''' defaults and no offset.
    ''' </summary>
    Private Sub CreateText(ByVal content As String, ByVal size As Integer, ByVal postion As Point, ByVal flag As Integer)

        Dim pTextSymbol As ITextSymbol
        pTextSymbol = New TextSymbol
        Dim pPoint As IPoint
        pPoint = New Point
        Dim pEnv As IEnvelope
        pEnv = New Envelope
        Dim pFontdisp As stdole.IFontDisp
        pFontdisp = New stdole.StdFont
        pFontdisp.Bold = True
        pFontdisp.Size = size
        Dim pTextElement As ITextElement
        pTextElement = New TextElement

        Dim pElement As IElement

        pElement = pTextElement
        ' Flags 1-4 rotate the text by 90°. Flags 1 and 3 shift it 0.1 left, 2 and 4 shift it 0.1
        ' right. Flags 1 and 2 are left-aligned, 3 and 4 right-aligned; flags 1 and 3 align to the
        ' bottom, 2 and 4 to the top.
        If flag = 1 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.Angle = 90
            ' PutCoords changes the passed point object itself, not a local copy.
            postion.PutCoords(postion.X - 0.1, postion.Y)
        ElseIf flag = 2 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.Angle = 90
            postion.PutCoords(postion.X + 0.1, postion.Y)
        ElseIf flag = 3 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTextSymbol.Angle = 90
            postion.PutCoords(postion.X - 0.1, postion.Y)
        ElseIf flag = 4 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTextSymbol.Angle = 90
            postion.PutCoords(postion.X + 0.1, postion.Y)
        ElseIf flag = 5 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            postion.PutCoords(postion.X, postion.Y + 0.1)
        ElseIf flag = 6 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            postion.PutCoords(postion.X, postion.Y - 0.1)
        ElseIf flag = 7 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            postion.PutCoords(postion.X, postion.Y + 0.1)
        ElseIf flag = 8 Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            postion.PutCoords(postion.X, postion.Y + -0.1)
        End If
        pTextSymbol.Font = pFontdisp
        pTextElement.Symbol = pTextSymbol
        pTextElement.Text = content
        pElement.Geometry = postion
        pGraphicsCon.AddElement(pElement, 2)

    End Sub
    ''' <summary>
    ''' Runs the geoprocessing Select tool held in pSelect. The rows of pfcin matching SQL are
    ''' written to a feature class named name inside pWorkSpaceOut.
    ''' </summary>
    Private Sub produce_select_feature(ByVal pfcin As IFeatureClass, ByVal SQL As String, ByVal name As String)
        Dim selectTool = New ESRI.ArcGIS.AnalysisTools.Select
        ' OverwriteOutput lets a rerun replace an existing output of the same name.
        GP.OverwriteOutput = True
        pSelect.in_features = pfcin
        pSelect.where_clause = SQL
        pSelect.out_feature_class = pWorkSpaceOut.PathName + "\" + name
        GP.Execute(pSelect, Nothing)


    End Sub
    ''' <summary>
    ''' Compares the two 12-character codes segment by segment: characters 0-1, 2-3, 4-5, 6-8, then
    ''' 9-11. The first segment that differs picks a fixed code. Example: "123456789012" against
    ''' "123457789012" first differs at 4-5, giving "650200".
    ''' </summary>
    Private Function GetStrXZQJB(ByVal QSDWDM As String, ByVal ZLDWDM As String) As String
        Try
            If QSDWDM.Substring(0, 2) <> (ZLDWDM).Substring(0, 2) Then
                GetStrXZQJB = "630200"
            ElseIf QSDWDM.Substring(2, 2) <> (ZLDWDM).Substring(2, 2) Then
                GetStrXZQJB = "640200"
            ElseIf QSDWDM.Substring(4, 2) <> (ZLDWDM).Substring(4, 2) Then
                GetStrXZQJB = "650200"
            ElseIf QSDWDM.Substring(6, 3) <> (ZLDWDM).Substring(6, 3) Then
                GetStrXZQJB = "660200"
            ElseIf QSDWDM.Substring(9, 3) <> (ZLDWDM).Substring(9, 3) Then
                GetStrXZQJB = "670500"
            Else
                ' In VB.NET vbNullString is Nothing, which produce_zdj tests with Is Nothing. The
                ' same result comes when both strings match through character 11.
                GetStrXZQJB = vbNullString
            End If
        Catch ex As Exception
            GetStrXZQJB = vbNullString
        End Try
    End Function
    ''' <summary>
    ''' For GZJ_ZDJ lines whose codes differ on either side, derives a level digit from GetStrXZQJB.
    ''' It then writes that digit to the ZDJ field of the GZJ_DIs row named by FID_GZJ_DIs. Any
    ''' exception stops the loop and is shown in a message box.
    ''' </summary>
    Public Sub produce_zdj()
        Dim pFeatureCursorin As IFeatureCursor = Nothing, pFeatureCursorout As IFeatureCursor = Nothing
        Try
            Dim ZDJloc As String = String.Empty
            Dim ZDJRight As String
            Dim ZDJleft As String
            Dim pfcin, pfcout As IFeatureClass
            Dim pFeatin, pFeatout As IFeature
            Dim FeatureOutName As String
            Dim FeatureInName As String
            Dim ZLDWDM As String
            Dim pWorkspaceFeature As IFeatureWorkspace
            pWorkspaceFeature = pWorkSpaceOut
            pfcout = pWorkspaceFeature.OpenFeatureClass("GZJ_ZDJ")
            pfcin = pWorkspaceFeature.OpenFeatureClass("GZJ_DIs")
            Dim iIndexin As Integer
            Dim iIndexout As Integer
            Dim StrType As String
            ' Linetype is read as text; only its first character is tested further down.
            iIndexin = pfcout.Fields.FindField("Linetype")
            Dim pquyeryFilter As QueryFilter = New QueryFilterClass
            Dim pqfin As IQueryFilter = New QueryFilterClass
            ' The filter compares the first 12 characters of each code pair. It uses mid() and
            ' bracketed field names, so it depends on the workspace's SQL dialect accepting them.
            ' It also requires the second character of LineType to be 1.
            pquyeryFilter.WhereClause = "(mid([RIGHT_QSDWDM],1,12) <>mid( [RIGHT_ZLDWDM] ,1,12) OR mid( [LEFT_QSDWDM] ,1,12) <>mid( [LEFT_ZLDWDM] ,1,12)) AND mid( [LineType] ,2,1)=1"
            pFeatureCursorin = pfcout.Update(pquyeryFilter, True)
            pFeatin = pFeatureCursorin.NextFeature

            While Not pFeatin Is Nothing
                FeatureInName = pFeatin.Value(iIndexin)
                ' Inside the loop the codes are compared as whole values. This picks a both-sides,
                ' right-only or left-only branch.
                If pFeatin.Value(pFeatin.Fields.FindField("RIGHT_QSDWDM")) <> pFeatin.Value(pFeatin.Fields.FindField("RIGHT_ZLDWDM")) And pFeatin.Value(pFeatin.Fields.FindField("LEFT_QSDWDM")) <> pFeatin.Value(pFeatin.Fields.FindField("LEFT_ZLDWDM")) Then
                    FeatureOutName = pFeatin.Value(pFeatin.Fields.FindField("RIGHT_QSDWDM"))
                    ZLDWDM = pFeatin.Value(pFeatin.Fields.FindField("RIGHT_ZLDWDM"))
                    ' A side whose codes match in the first 12 characters gives vbNullString, and
                    ' then the other side's level is used for both.
                    Dim strRight As String = GetStrXZQJB(FeatureOutName, ZLDWDM)
                    FeatureOutName = pFeatin.Value(pFeatin.Fields.FindField("LEFT_QSDWDM"))
                    ZLDWDM = pFeatin.Value(pFeatin.Fields.FindField("LEFT_ZLDWDM"))
                    Dim strLeft As String = GetStrXZQJB(FeatureOutName, ZLDWDM)
                    ' If both sides give Nothing, the Substring call below throws and processing
                    ' ends in the Catch.
                    If strRight Is Nothing Then strRight = strLeft
                    If strLeft Is Nothing Then strLeft = strRight
                    ' The level is the second character of the returned code, so "650200" gives 5.
                    ' Both sides hold single digits, so the string comparison below orders them
                    ' like numbers.
                    ZDJRight = Convert.ToDouble(strRight.Substring(1, 1))
                    ZDJleft = Convert.ToDouble(strLeft.Substring(1, 1))
                    ' The smaller level wins. Example: right 5 and left 6 give 5.
                    If ZDJRight > ZDJleft Then
                        ZDJloc = ZDJleft
                    Else
                        ZDJloc = ZDJRight
                    End If
                ElseIf pFeatin.Value(pFeatin.Fields.FindField("RIGHT_QSDWDM")) <> pFeatin.Value(pFeatin.Fields.FindField("RIGHT_ZLDWDM")) Then
                    FeatureOutName = pFeatin.Value(pFeatin.Fields.FindField("RIGHT_QSDWDM"))
                    ZLDWDM = pFeatin.Value(pFeatin.Fields.FindField("RIGHT_ZLDWDM"))
                    ' If GetStrXZQJB returns Nothing here, Substring throws and the loop stops in
                    ' the Catch.
                    ZDJloc = Convert.ToDouble(GetStrXZQJB(FeatureOutName, ZLDWDM).Substring(1, 1))
                ElseIf pFeatin.Value(pFeatin.Fields.FindField("LEFT_QSDWDM")) <> pFeatin.Value(pFeatin.Fields.FindField("LEFT_ZLDWDM")) Then
                    FeatureOutName = pFeatin.Value(pFeatin.Fields.FindField("LEFT_QSDWDM"))
                    ZLDWDM = pFeatin.Value(pFeatin.Fields.FindField("LEFT_ZLDWDM"))
                    ZDJloc = Convert.ToDouble(GetStrXZQJB(FeatureOutName, ZLDWDM).Substring(1, 1))

                End If

                ' For a Linetype starting with "1", a JXLX whose second digit is at or below the
                ' level cancels it. Example: JXLX digit 4 against level 5 sets ZDJloc to "0", and
                ' ZDJ is then left unwritten.
                If FeatureInName(0) = "1" Then
                    StrType = pFeatin.Value(pFeatin.Fields.FindField("JXLX"))
                    If Convert.ToDouble(StrType.Substring(1, 1)) <= ZDJloc Then

                        ZDJloc = "0"
                    End If
                End If
                Dim iIndex As Integer
                iIndex = pFeatin.Value(pFeatin.Fields.FindField("FID_GZJ_DIs"))
                pqfin.WhereClause = "objectID= " + iIndex.ToString
                ' A separate non-recycling update cursor opens the single target row by ObjectID.
                ' It is released at the end of each pass so no cursors pile up across features.
                pFeatureCursorout = pfcin.Update(pqfin, False)
                pFeatout = pFeatureCursorout.NextFeature
                If ZDJloc <> 0 Then

                    pFeatout.Value(pFeatout.Fields.FindField("ZDJ")) = ZDJloc
                End If
                ' UpdateFeature runs even when ZDJ was not set, which stores the row unchanged.
                pFeatureCursorout.UpdateFeature(pFeatout)
                pFeatin = pFeatureCursorin.NextFeature

                System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorout)
                pFeatureCursorout = Nothing
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorin)
            pFeatureCursorin = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pfcin)
            pfcin = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        Finally
            ' Finally releases cursors still open after an exception; on normal exit both were
            ' already set to Nothing.
            If Not pFeatureCursorout Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorout)
            If Not pFeatureCursorin Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorin)
        End Try

    End Sub
End Class
End Namespace

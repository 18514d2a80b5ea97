' Builds a printed map sheet on a page layout control. LoadMXD loads a template map document,
' points its seven layers at feature classes in the output workspace, fits the "Layers" map frame
' to a sheet polygon, and sizes the page around that frame. The other public methods then add a
' raster underlay, the title and sheet number, margin notes and an adjoining-sheet diagram. The
' page layout control, graphics container, map frame and corner arrays are class fields that
' LoadMXD sets and the later calls read, so LoadMXD has to run first. Two private helpers turn a
' sheet number into bounds and split a decimal value into base-60 parts.
Imports System
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports est = ESRI.ArcGIS.esriSystem
Imports edi = ESRI.ArcGIS.Display
Imports elm = ESRI.ArcGIS.Carto
Imports egm = ESRI.ArcGIS.Geometry
Imports egd = ESRI.ArcGIS.Geodatabase

Namespace MelreRia.LMS.Survey.Cartography
''' <summary>
''' 分幅图
''' </summary>
''' <remarks></remarks>
Partial Public Class RepresetationMap

    Public Sub LoadMXD(ByVal strTCNames As String, ByVal strMXDName As String)
        ' An error is shown in a message box, and the layout stays built only up to the failing
        ' step.
        Try
            Dim pGeoFeatureLayer As IGeoFeatureLayer
            Dim pFeaLayer As IFeatureLayer
            Dim pspacialelement As IElement
            Dim pEnvelope As IEnvelope
            Dim pFeaWorksapce As IFeatureWorkspace
            Dim pFeaClass As IFeatureClass
            Dim pNewFeatureLayer As IFeatureLayer
            Dim pPolygon As IPolygon
            Dim pRepWSExt As IRepresentationWorkspaceExtension
            Dim pRepRender As IRepresentationRenderer
            Dim pRepClass As IRepresentationClass

            Dim pWorkspace As IWorkspace2 = pWorkSpaceOut

            ' The DLTB_SY_single_part class is created before any layer binding, so the
            ' OpenFeatureClass call for it further down cannot fail on a fresh workspace.
            If Not pWorkspace.NameExists(esriDatasetType.esriDTFeatureClass, "DLTB_SY_single_part") Then
                CreateFeatureClass("DLTB_SY_single_part")
            End If

            pRepWSExt = GetRepWSExt(pWorkSpaceOut)

            Dim s As String
            s = System.Windows.Forms.Application.StartupPath


            ' The template is read from the application's startup folder, so strMXDName is a file
            ' name relative to that folder, not a full path.
            pPageLayOutCtl.LoadMxFile(s & "\" & strMXDName)
            pPageLayOutCtl.ActiveView.FocusMap.SpatialReference = pProjectMXD
            ' pGraphicsCon is kept in a field because AddText, ADDWZ and AddConnectedTable add
            ' their elements to this same container.
            pGraphicsCon = pPageLayOutCtl.GraphicsContainer
            pPolygon = New PolygonClass
            ' The first PolygonClass is replaced at once; the sheet polygon from callBndByTFH
            ' drives both the map extent here and the page sizing in SetTF.
            pPolygon = callBndByTFH(strTHFMXD)

            pEnvelope = New EnvelopeClass
            pEnvelope = pPolygon.Envelope
            pEnvelope.SpatialReference = pProjectMXD

            ' pMapFrame is kept in a field; every later placement is measured from this frame's
            ' page geometry.
            pMapFrame = pPageLayOutCtl.FindElementByName("Layers", 1)
            pNewFeatureLayer = New FeatureLayerClass
            pFeaWorksapce = pWorkSpaceOut
            pFeaClass = pFeaWorksapce.OpenFeatureClass("zj")
            ' Layers are bound by position, so the template must hold at least seven layers in
            ' this exact order (0 zj, 1 LXDW, 2 XZDW, 3 DLTB_SY_single_part, 4 GZJ, 5 XZDW_dis, 6
            ' DLTB). Reordering the template changes which data each layer shows.
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(0)
            pFeaLayer.FeatureClass = pFeaClass

            pFeaClass = pFeaWorksapce.OpenFeatureClass("LXDW")
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(1)
            pFeaLayer.FeatureClass = pFeaClass

            pFeaClass = pFeaWorksapce.OpenFeatureClass("XZDW")
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(2)
            pFeaLayer.FeatureClass = pFeaClass

            ' The renderer goes to pFeaLayer, which still holds the layer just bound to XZDW. A
            ' representation renderer must follow its own layer's binding before pFeaLayer is
            ' reused.
            pRepClass = pRepWSExt.OpenRepresentationClass("XZDW")
            pRepRender = New RepresentationRenderer
            pRepRender.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeaLayer
            pGeoFeatureLayer.Renderer = pRepRender

            pFeaClass = pFeaWorksapce.OpenFeatureClass("DLTB_SY_single_part")
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(3)
            pFeaLayer.FeatureClass = pFeaClass

            pFeaClass = pFeaWorksapce.OpenFeatureClass("GZJ")
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(4)
            pFeaLayer.FeatureClass = pFeaClass

            pRepClass = pRepWSExt.OpenRepresentationClass("GZJ")
            pRepRender = New RepresentationRenderer
            pRepRender.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeaLayer
            pGeoFeatureLayer.Renderer = pRepRender

            pFeaClass = pFeaWorksapce.OpenFeatureClass("XZDW_dis")
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(5)
            pFeaLayer.FeatureClass = pFeaClass

            pFeaClass = pFeaWorksapce.OpenFeatureClass("DLTB")
            pFeaLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(6)
            pFeaLayer.FeatureClass = pFeaClass

            pRepClass = pRepWSExt.OpenRepresentationClass("DLTB")
            pRepRender = New RepresentationRenderer
            pRepRender.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeaLayer
            pGeoFeatureLayer.Renderer = pRepRender

            pPageLayOutCtl.ActiveView.Refresh()
            pspacialelement = pMapFrame
            ' With the extent type set to bounds, the frame shows exactly pEnvelope in the
            ' projected reference instead of keeping the template's scale or extent.
            pMapFrame.ExtentType = esriExtentTypeEnum.esriExtentBounds
            pMapFrame.MapBounds = pEnvelope
            pMapFrame.MapBounds = pEnvelope
            ' SetTF resizes the page and moves the frame after the bounds are set. Getxy4 stores
            ' the polygon's corners for later use.
            SetTF(pPolygon)
            Getxy4(pPolygon)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Adds the raster at strPath beneath all other layers of the "Layers" frame and zooms that
    ''' frame to the TFSY feature class extent. Errors appear in a message box.
    ''' </summary>
    Public Sub AddRaster(ByVal strPath As String)
        Try
            Dim pFeaWorkspace As IFeatureWorkspace = pWorkSpaceOut

            Dim pFC As IFeatureClass
            Dim pRasterLayer As New RasterLayerClass

            pRasterLayer.CreateFromFilePath(strPath)
            pFC = pFeaWorkspace.OpenFeatureClass("TFSY")

            Dim pGeoDataset As IGeoDataset = pFC
            Dim pEnv As IEnvelope = pGeoDataset.Extent

            pMapFrame = pPageLayOutCtl.FindElementByName("Layers", 1)

            pMapFrame.Map.AddLayer(pRasterLayer)
            ' Index 0 is the top of an ArcObjects map's layer list, so LayerCount - 1 puts the
            ' raster at the bottom, where it draws under every vector layer.
            pMapFrame.Map.MoveLayer(pRasterLayer, pMapFrame.Map.LayerCount - 1)

            pMapFrame.MapBounds = pEnv
            pMapFrame.MapBounds = pEnv

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try

    End Sub


    ''' <summary>
    ''' Sets the page to a fixed 90 × 90 cm and sizes the map frame to the polygon's envelope
    ''' divided by 100. The frame sits vertically centred and 4 cm left of horizontal centre, which
    ''' leaves more room on the right for the notes and diagram added later.
    ''' </summary>
    Private Sub SetTF(ByVal pPolygon As IPolygon)
        Dim pEnvelope As IEnvelope
        pEnvelope = pPolygon.Envelope

        Dim pSpacial As IElement
        pSpacial = pMapFrame
        Dim pEnvelope1 As IEnvelope
        pEnvelope1 = pSpacial.Geometry.Envelope

        Dim SmallWidth As Double
        Dim reg As Double
        Dim regH As Double
        Dim dx As Double
        Dim dy As Double

        ' Map-unit extents become page centimetres through this fixed factor. For example, an
        ' envelope 2500 wide and 2000 high gives a frame 25 × 20 cm.
        reg = pEnvelope.Width / 100
        regH = pEnvelope.Height / 100

        pPageLayOutCtl.Page.Units = est.esriUnits.esriCentimeters
        pPageLayOutCtl.Page.PutCustomSize(90, 90)


        ' Subtracting 8 before halving shifts the frame 4 cm left. With the 25 × 20 example, dx =
        ' (90 − 25 − 8) / 2 = 28.5 and dy = (90 − 20) / 2 = 35. The frame spans 28.5–53.5 by
        ' 35–55, leaving 28.5 cm on the left and 36.5 cm on the right.
        dx = (90 - reg - 8) / 2
        dy = (90 - regH) / 2
        pEnvelope1.PutCoords(dx, dy, dx + reg, dy + regH)
        pSpacial.Geometry = pEnvelope1
        SmallWidth = CDbl(pSpacial.Geometry.Envelope.Width)

    End Sub

    ''' <summary>
    ''' Fills the x and y field arrays with the envelope corners in counter-clockwise order: 0
    ''' lower-left, 1 lower-right, 2 upper-right, 3 upper-left. Any exception is swallowed, so the
    ''' arrays can be left partly written.
    ''' </summary>
    Private Sub Getxy4(ByVal pPolygon As IPolygon)
        Try
            Dim pEnvelope As IEnvelope
            pEnvelope = pPolygon.Envelope
            x(0) = pEnvelope.XMin
            y(0) = pEnvelope.YMin
            x(2) = pEnvelope.XMax
            y(2) = pEnvelope.YMax
            x(1) = pEnvelope.XMax
            y(1) = pEnvelope.YMin
            x(3) = pEnvelope.XMin
            y(3) = pEnvelope.YMax
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the sheet title and sheet number as two centred lines above the map frame: the title
    ''' 2.9 cm above the frame top, the number 2 cm above it.
    ''' </summary>
    Public Sub AddMapTileAndMapNO(ByVal TM As String, ByVal TFH As String)
        Dim mapNO As String

        Dim pFontDisp As stdole.IFontDisp = New stdole.StdFont
        Dim pSpacial As IElement = pMapFrame
        ' The page coordinates are read from the frame's geometry, so this call must follow SetTF
        ' or the text lands relative to the template's frame position.
        Dim x As Double = (pSpacial.Geometry.Envelope.XMin + pSpacial.Geometry.Envelope.XMax) / 2
        Dim y As Double = pSpacial.Geometry.Envelope.YMax + 2.9
        pFontDisp.Bold = True
        pFontDisp.Name = "黑体"

        Dim pAnno As ITextSymbol = New TextSymbol
        pAnno.Font = pFontDisp

        pAnno.Size = 21.26
        mapNO = TM
        ' Each pass inserts a space after the i-th original character. For example, "ABC" becomes
        ' "A BC", then "A B C", then "A B C " with a trailing space. An empty TM skips the loop.
        For i = 1 To TM.Length
            mapNO = mapNO.Insert(1 + (i - 1) * 2, " ")
        Next
        ' A symbol is supplied, so inside AddText the size 22 and alignment 1 are not used;
        ' pAnno's 21.26 size and bold font apply.
        AddText(x, y, mapNO, 22, 1, , pAnno)

        '分幅编号

        x = (pSpacial.Geometry.Envelope.XMin + pSpacial.Geometry.Envelope.XMax) / 2 - 0.1
        y = pSpacial.Geometry.Envelope.YMax + 2
        pFontDisp = New stdole.StdFont
        pFontDisp.Bold = True
        pFontDisp.Name = "黑体"

        pAnno = New TextSymbol
        pAnno.Font = pFontDisp

        pAnno.Size = 12.76

        ' Keeps the first three and last six characters with " G " between them. For example,
        ' "J50G001001" is shown as "J50 G 001001"; characters 4 of a 10-character number are
        ' dropped.
        AddText(x, y, Left(TFH, 3) & " G " & Right(TFH, 6), 16, 1, , pAnno)
    End Sub


    ''' <summary>
    ''' Stacks left-aligned, baseline-anchored note lines upward from a point 2 cm right of and 1 cm
    ''' below the frame's lower-right corner. Each next line rises by the measured height of the
    ''' previous element plus a fixed gap.
    ''' </summary>
    Public Sub ADDWZ(ByVal TS As String, ByVal ZBX As String, ByVal GJBZ As String, ByVal GCBZ As String, ByVal DGJ As String, ByVal HS As String, ByVal DH As String, ByVal ZZ As String)
        Dim pTxtElem As ITextElement = New TextElement
        Dim pElem As IElement
        Dim pEnv As IEnvelope

        'Setup for the layout elements
        Dim pPoint As IPoint
        Dim size As Double
        Dim x As Double
        Dim y As Double
        Dim angle As Double
        Dim pFontDisp As stdole.IFontDisp
        Dim pAnno As ITextSymbol
        pPoint = New Point
        pEnv = New Envelope

        pElem = pMapFrame
        x = pElem.Geometry.Envelope.XMax + 2
        y = pElem.Geometry.Envelope.YMin - 1

        pPoint.PutCoords(x, y)

        pFontDisp = New stdole.StdFont
        pFontDisp.Bold = False
        pFontDisp.Name = "宋体"

        pAnno = New TextSymbol
        pAnno.Font = pFontDisp

        pAnno.Size = 9.92
        pAnno.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        ' All note elements share this one symbol object. Changing pAnno after an element takes it
        ' would also affect the others.
        pAnno.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTxtElem.Symbol = pAnno
        pTxtElem.Text = TS
        pElem = pTxtElem
        pElem.Geometry = pPoint
        pGraphicsCon.AddElement(pTxtElem, 2)


        ''高程系统
        pElem.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnv)
        pTxtElem = New TextElement
        pTxtElem.Text = GJBZ
        pTxtElem.Symbol = pAnno
        ' The offset uses the bounds of the element just added (the TS line), measured on the
        ' screen display before this text is placed.
        y = y + pEnv.Height + 0.15
        pPoint.PutCoords(x, y)
        pElem = pTxtElem
        pElem.Geometry = pPoint
        pGraphicsCon.AddElement(pTxtElem, 2)
        ''地图投影

        pElem.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnv)
        pTxtElem = New TextElement
        ' Joins three of the inputs into one line with full-width Chinese punctuation.
        pTxtElem.Text = ZBX & "，" & GCBZ & "；" & DGJ
        pTxtElem.Symbol = pAnno
        pElem = pTxtElem

        y = y + pEnv.Height + 0.15
        pPoint.PutCoords(x, y)
        pElem.Geometry = pPoint
        pGraphicsCon.AddElement(pTxtElem, 2)
        ' No new QueryBounds runs before this step, so the gap under the final block reuses the
        ' height measured for the GJBZ line, plus 0.2.
        y = y + pEnv.Height + 0.2


        pTxtElem = New TextElement '印刷单位
        ' Three values go on separate lines inside one element, so this block grows upward from
        ' its baseline anchor rather than being spaced by the code.
        pTxtElem.Text = HS & vbCrLf & DH & vbCrLf & ZZ
        pAnno.Size = 9.92
        pTxtElem.Symbol = pAnno
        pElem = pTxtElem
        pPoint.PutCoords(x, y)
        pElem.Geometry = pPoint
        pGraphicsCon.AddElement(pTxtElem, 2)
    End Sub

    ''' <summary>
    ''' Adds one text element at a page point with z-order 4. When pSymbol is given, it replaces the
    ''' locally built symbol, so size, Aline and Top have no effect.
    ''' </summary>
    Private Sub AddText(ByVal px As Double, ByVal py As Double, ByVal ptext As String, ByVal size As Double, Optional ByVal Aline As Object = Nothing, Optional ByVal Top As Object = Nothing, Optional ByVal pSymbol As Object = Nothing)
        Dim txtElement As IElement
        Dim pGraphicsContainer As IGraphicsContainer = pGraphicsCon

        ' Setup for the layout elements
        Dim pPoint As IPoint = New Point
        Dim x As Double
        Dim y As Double
        Dim pElement As IElement
        Dim pTextElement As ITextElement
        Dim txtSym As ITextSymbol
        x = px
        y = py

        pPoint.PutCoords(x, y)
        pTextElement = New TextElement
        txtElement = pTextElement
        txtElement.Geometry = pPoint
        pTextElement.Text = ptext
        txtSym = New TextSymbol
        ' Top wins over Aline: passing any Top value sets vertical alignment to top and leaves
        ' horizontal alignment at its default.
        If Not Top Is Nothing Then
            txtSym.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        Else
            txtSym.HorizontalAlignment = Aline
        End If
        txtSym.Size = size
        pTextElement.ScaleText = True
        If Not pSymbol Is Nothing Then
            pTextElement.Symbol = pSymbol
        Else
            pTextElement.Symbol = txtSym
        End If
        pGraphicsContainer.AddElement(pTextElement, 4)
    End Sub

    ''' <summary>
    ''' Draws a 3 × 3 adjoining-sheet grid in black, with its top-left corner 2 cm right of and 2 cm
    ''' above the frame's upper-right corner. The outer box is 8 × 6 cm, with columns 2, 4 and 2 cm
    ''' wide and rows 1.5, 3 and 1.5 cm high. The centre cell is hatched.
    ''' </summary>
    Public Sub AddConnectedTable()
        Dim pColor As ESRI.ArcGIS.Display.IColor = New ESRI.ArcGIS.Display.RgbColorClass
        pColor.RGB = RGB(0, 0, 0)
        Dim pLineSymbol As ISimpleLineSymbol
        pLineSymbol = New edi.SimpleLineSymbol
        pLineSymbol.Color = pColor

        Dim pGraphicsContainer As IGraphicsContainer
        pGraphicsContainer = pGraphicsCon
        pGraphicsContainer.Reset()
        Dim pSpacial As IElement
        pSpacial = pMapFrame

        Dim pPoint As egm.IPoint
        Dim pElement As IElement
        Dim pPolyline As IPolyline
        Dim pPointCollection As IPointCollection
        Dim pLineElement As ILineElement

        Dim x As Double
        Dim y As Double

        Dim pPolygonElement As IPolygonElement
        Dim pFillSymbol As ISimpleFillSymbol
        Dim pFillShapeElement As IFillShapeElement
        pPolyline = New polyline
        pPointCollection = New Polyline
        pPoint = New ESRI.ArcGIS.Geometry.Point

        ' x0 = XMax + 2 and y0 = YMax + 2. The outer ring runs (x0,y0), (x0+8,y0), (x0+8,y0−6),
        ' (x0,y0−6) and back to (x0,y0), which leaves x and y at the start corner for the inner
        ' lines.
        x = pSpacial.Geometry.Envelope.XMax + 1.2 + 0.8
        y = pSpacial.Geometry.Envelope.YMax + 1.2 + 0.8


        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x + 8
        y = y
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x
        y = y - 6
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x - 8
        y = y
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x
        y = y + 6
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)

        pPolyline = pPointCollection
        pLineElement = New LineElement
        pLineElement.Symbol = pLineSymbol

        pElement = pLineElement
        pElement.Geometry = pPolyline
        pGraphicsContainer.AddElement(pLineElement, 3)


        ' The horizontal dividers lie at y0−1.5 and y0−4.5. After the first one, x is x0+8, so the
        ' second subtracts 8 to start again at x0.
        pPolyline = New polyline
        pPoint = New ESRI.ArcGIS.Geometry.Point
        x = x
        y = y - 1.5
        pPoint.PutCoords(x, y)

        pPolyline.FromPoint = pPoint

        pPoint = New Point
        x = x + 8
        y = y

        pPoint.PutCoords(x, y)

        pPolyline.ToPoint = pPoint

        pLineElement = New LineElement
        pLineElement.Symbol = pLineSymbol

        pElement = pLineElement
        pElement.Geometry = pPolyline
        pGraphicsContainer.AddElement(pLineElement, 3)

        pPolyline = New polyline
        pPoint = New ESRI.ArcGIS.Geometry.Point
        x = x - 8
        y = y - 3
        pPoint.PutCoords(x, y)

        pPolyline.FromPoint = pPoint

        pPoint = New Point
        x = x + 8
        y = y

        pPoint.PutCoords(x, y)

        pPolyline.ToPoint = pPoint

        pLineElement = New LineElement
        pLineElement.Symbol = pLineSymbol

        pElement = pLineElement
        pElement.Geometry = pPolyline
        pGraphicsContainer.AddElement(pLineElement, 3)

        ' x − 8 + 2 returns to x0 + 2 and y + 4.5 returns to y0, giving vertical dividers at x0+2
        ' and, after adding 4, at x0+6, each 6 cm long.
        pPolyline = New polyline
        pPoint = New ESRI.ArcGIS.Geometry.Point
        x = x - 8 + 2
        y = y + 4.5
        pPoint.PutCoords(x, y)

        pPolyline.FromPoint = pPoint

        pPoint = New Point
        x = x
        y = y - 6
        pPoint.PutCoords(x, y)

        pPolyline.ToPoint = pPoint

        pLineElement = New LineElement
        pLineElement.Symbol = pLineSymbol

        pElement = pLineElement
        pElement.Geometry = pPolyline
        pGraphicsContainer.AddElement(pLineElement, 3)

        pPolyline = New polyline
        pPoint = New ESRI.ArcGIS.Geometry.Point
        x = x + 4
        y = y + 6
        pPoint.PutCoords(x, y)

        pPolyline.FromPoint = pPoint

        pPoint = New Point
        x = x
        y = y - 6
        pPoint.PutCoords(x, y)

        pPolyline.ToPoint = pPoint

        pLineElement = New LineElement
        pLineElement.Symbol = pLineSymbol

        pElement = pLineElement
        pElement.Geometry = pPolyline
        pGraphicsContainer.AddElement(pLineElement, 3)

        ' The hatched polygon is the centre cell, (x0+2, y0−1.5) to (x0+6, y0−4.5). Its closing
        ' point is recomputed from the frame, not carried over from the loop.
        pPointCollection = New Polygon
        pPoint = New ESRI.ArcGIS.Geometry.Point

        x = pSpacial.Geometry.Envelope.XMax + 1.2 + 0.8 + 2
        y = pSpacial.Geometry.Envelope.YMax + 1.2 + 0.8 - 1.5


        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x + 4
        y = y
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x
        y = y - 3
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        pPoint = New Point
        x = x - 4
        y = y
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)
        x = pSpacial.Geometry.Envelope.XMax + 1.2 + 0.8 + 2
        y = pSpacial.Geometry.Envelope.YMax + 1.2 + 0.8 - 1.5
        pPoint.PutCoords(x, y)
        pPointCollection.AddPoint(pPoint)

        pFillSymbol = New SimpleFillSymbol
        pFillSymbol.Style = esriSimpleFillStyle.esriSFSBackwardDiagonal
        pFillSymbol.Outline = pLineSymbol
        pPolygonElement = New PolygonElement

        pElement = pPolygonElement
        pFillShapeElement = pPolygonElement
        pElement.Geometry = pPointCollection
        pFillShapeElement.Symbol = pFillSymbol
        pGraphicsContainer.AddElement(pPolygonElement, 3)

    End Sub


    ''' <summary>
    ''' Turns a sheet number into bounds with fixed cell sizes of 2.5/60 on the b axis and 3.75/60
    ''' on the l axis. A number shorter than 10 characters or with non-numeric parts raises an
    ''' exception, which is shown in a message box and leaves the ByRef outputs unchanged.
    ''' </summary>
    Private Sub calcBndByTFH(ByVal tfh As String, ByRef l1 As Double, ByRef l2 As Double, ByRef b1 As Double, ByRef b2 As Double)
        Try
            Dim dlh, dlw, xuhao As Integer
            Dim x, y As Double
            Dim strA As String = tfh.Substring(0, 1) '分幅号前三后六
            Dim strB As String = tfh.Substring(1, 2)
            Dim strC As String = tfh.Substring(4, 3)
            Dim strD As String = tfh.Substring(7, 3)
            ' Letter code minus 64 times 4 gives the upper b edge, and the two digits minus 31
            ' times 6 give the l origin. For "J50G001001": dlh = (74 − 64) × 4 = 40, dlw = (50 −
            ' 31) × 6 = 114, xuhao = 1, y = 0.
            dlh = (Asc(strA) - 64) * 4
            dlw = (Integer.Parse(strB) - 31) * 6
            xuhao = CInt(strC)
            y = CInt(strD) - 1


            ' Row numbers count down from dlh and column numbers count right from dlw. For the
            ' same example, b1 = 40 − 0.041667 = 39.958333, b2 = 40, l1 = 114, l2 = 114.0625.
            x = dlh - xuhao * (2.5 / 60)
            y = dlw + y * (3.75 / 60)
            l1 = y
            l2 = l1 + (3.75 / 60)
            b1 = x
            b2 = x + (2.5 / 60)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")

        End Try
    End Sub


    Private Sub ddToDMS(ByVal dd As Double, ByRef sd As String, ByRef sm As String, ByRef ss As String)
        ' CInt rounds to the nearest whole unit of 1/3600 (ties go to even), so the seconds are
        ' already rounded before the split.
        Dim v As Integer = CInt(dd * 3600)
        Dim s, m, d As Integer
        ' Example: dd = 30.5125 gives v = 109845, s = 45, m = 1830, d = 30, then m = 30, so the
        ' outputs are "30", "30", "45".
        s = v Mod 60
        m = CInt(Int(v / 60))
        d = CInt(Int(m / 60))
        m = m Mod 60
        sd = CStr(d)
        sm = CStr(m)
        ss = CStr(s)
    End Sub

End Class
End Namespace

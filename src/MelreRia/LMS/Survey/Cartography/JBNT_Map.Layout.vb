' Builds a printed layout for one map sheet. It turns a sheet number into a projected frame
' polygon, loads an MXD template, binds the template's layers to feature classes in pWorkSpaceOut,
' then sizes the page and the map frame from that polygon. LoadMXD has to run first, because it
' fills the shared pMapFrame and pGraphicsCon that AddRaster, AddMapTileAndMapNO and ADDWZ use.
' Its call to SetTF also fixes the frame's page position, which the title and legend text are
' placed against. The geometry starts as geographic arc-seconds, is divided down to degrees, and
' is projected from GCS to pProjectMXD one point at a time. LoadMXD, AddRaster and callBndByTFH
' show a message box on failure instead of throwing.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map
    Private Function callBndByTFH(ByVal tfh As String) As Polygon
        Try
            Dim bX1, bY1, postN, postE As String
            Dim postN1, postE1, postN2, postE2 As Integer
            Dim mm As Integer
            Dim pAngle As Integer
            Dim i As Integer
            ' Reads the sheet number by fixed character positions. Index 0 is a letter, 1–2 are a
            ' two-digit number, 4–6 are a row and 7–9 are a column. Index 3 is not read, and a
            ' string shorter than ten characters throws into the Catch.
            bX1 = tfh.Substring(0, 1)
            bY1 = tfh.Substring(1, 2)
            postN = tfh.Substring(4, 3)
            postE = tfh.Substring(7, 3)
            ' The letter's alphabet index times 4 degrees gives a latitude in arc-seconds, and the
            ' number minus 31 times 6 degrees gives a longitude. For example, "J" gives 10*4*3600
            ' = 144000 (40°) and "50" gives 19*21600 = 410400 (114°).
            postN1 = (Asc(bX1) - 65 + 1) * 4 * 3600
            postE1 = (Integer.Parse(bY1) - 31) * 6 * 3600
            mm = CInt(postN)
            pAngle = CInt(postE) - 1
            ' Each row steps 150 arc-seconds south and each column 225 arc-seconds east. With row
            ' 3 and column 5, postN2 = 144000 - 450 = 143550 and postE2 = 410400 + 900 = 411300.
            ' The Double results are rounded when they are stored in Integer.
            postN2 = postN1 - mm * (2.5 / 60) * 3600
            postE2 = postE1 + pAngle * (3.75 / 60) * 3600
            Dim x As Double
            Dim pBasePoint As IPoint = New PointClass
            Dim pPoint As IPoint = New PointClass
            Dim pKongjiao As Integer
            Dim y As Double
            Dim pFan2jiao As Integer
            pPoint = New PointClass
            Dim pPolygon As IPointCollection = New PolygonClass
            ' pBig and pRightBig are the west and east edges. pTop is the south edge and pMid =
            ' pTop + 150 is the north edge, so the cell spans 225 by 150 arc-seconds.
            Dim pBig As Integer = postE2
            Dim pSmall As Integer = pBig - 600
            Dim pRightBig As Integer = pBig + 225
            Dim pRightSmall As Integer = pRightBig + 600
            Dim pTop As Integer = postN2
            Dim pBotto As Integer = pTop - 600
            Dim pMid As Integer = pTop + 150
            Dim pMidD As Integer = pMid + 600
            pKongjiao = pRightBig - pBig
            pFan2jiao = pMid - pTop
            ' The four loops trace the edges counter-clockwise in one-arc-second steps (west edge
            ' north, north edge east, east edge south, south edge west), giving 150+225+150+225 =
            ' 750 vertices. Each vertex is projected before it is added, so the outline keeps the
            ' shape that parallels and meridians take after projection. Each loop stops one step
            ' short of the corner where the next loop begins, so no corner repeats.
            For i = 0 To (pFan2jiao - 1)
                y = (pTop + i) / 3600
                x = pBig / 3600
                pPoint.PutCoords(x, y)
                pPoint = BLtoPM(pPoint)
                pPolygon.AddPoint(pPoint)
            Next
            For i = 0 To (pKongjiao - 1)
                y = pMid / 3600
                x = (pBig + i) / 3600
                pPoint.PutCoords(x, y)
                pPoint = BLtoPM(pPoint)
                pPolygon.AddPoint(pPoint)
            Next
            For i = 0 To (pFan2jiao - 1)
                y = (pMid - i) / 3600
                x = pRightBig / 3600
                pPoint.PutCoords(x, y)
                pPoint = BLtoPM(pPoint)
                pPolygon.AddPoint(pPoint)
            Next

            For i = 0 To (pKongjiao - 1)
                y = pTop / 3600
                x = (pRightBig - i) / 3600
                pPoint.PutCoords(x, y)
                pPoint = BLtoPM(pPoint)
                pPolygon.AddPoint(pPoint)
            Next
            Dim pPolygon1 As IPolygon = New Polygon
            pPolygon1 = pPolygon
            Dim pTopop As ITopologicalOperator = pPolygon1
            ' Simplify turns the ring into a valid polygon, closing it and fixing its orientation,
            ' before it is returned.
            pTopop.Simplify()
            callBndByTFH = pPolygon1

        Catch ex As Exception
            ' Returning Nothing makes LoadMXD fail at pPolygon.Envelope, which then ends in
            ' LoadMXD's own Catch.
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
            callBndByTFH = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Works in place. The given point must hold degrees; it is tagged with GCS, projected to
    ''' pProjectMXD, and the same object is returned with projected coordinates.
    ''' </summary>
    Private Function BLtoPM(ByVal pPoint As IPoint) As IPoint
        pPoint.SpatialReference = GCS
        pPoint.Project(pProjectMXD)
        BLtoPM = pPoint
    End Function

    '创建要素类
    Private Sub CreateFeatureClass(ByVal name As String)
        ' Only the output folder and the name are set on the tool. LoadMXD relies on this so that
        ' DLTB_SY_single_part exists before it is opened below.
        Dim pGeoPro As New Geoprocessor
        Dim pFeatureClass As New CreateFeatureclass
        pFeatureClass.out_path = pWorkSpaceOut.PathName
        pFeatureClass.out_name = name
        pGeoPro.Execute(pFeatureClass, Nothing)
        pGeoPro = Nothing
        pFeatureClass = Nothing
    End Sub

    '加载MXD
    Public Sub LoadMXD(ByVal strTCNames As String, ByVal strMXDName As String)
        ' Any exception ends the load with a message, and the steps already done stay in place.
        Try
            Dim pGeoFeatureLayer As IGeoFeatureLayer
            Dim pFeatureLayer As IFeatureLayer
            Dim pElement As IElement
            Dim pEnvelope As IEnvelope
            Dim pFeatureWorkspace As IFeatureWorkspace
            Dim pFeatureClass As IFeatureClass
            Dim pInFeatureLayer As IFeatureLayer '图幅
            Dim pPolygon As IPolygon
            Dim pRepresentationWS As IRepresentationWorkspaceExtension
            Dim pRepresentationRenderer As IRepresentationRenderer
            Dim pRepClass As IRepresentationClass
            Dim pWorksapce2 As IWorkspace2
            Dim exitsted As Boolean
            exitsted = False
            pWorksapce2 = pWorkSpaceOut
            exitsted = pWorksapce2.NameExists(esriDatasetType.esriDTFeatureClass, "DLTB_SY_single_part")
            If exitsted = False Then
                CreateFeatureClass("DLTB_SY_single_part")
            End If
            ' The representation extension supplies the representation classes opened below, and
            ' each named class has to exist in pWorkSpaceOut.
            pRepresentationWS = GetRepWSExt(pWorkSpaceOut)
            Dim PStrTcName As String
            PStrTcName = System.Windows.Forms.Application.StartupPath
            '加载模板
            pPageLayOutCtl.LoadMxFile(PStrTcName + "\" + strMXDName)
            pPageLayOutCtl.ActiveView.FocusMap.SpatialReference = pProjectMXD
            pGraphicsCon = pPageLayOutCtl.GraphicsContainer
            '添加任意四边形图幅边框
            pPolygon = New Polygon
            ' The frame is built from the strTHFMXD field, and its envelope is in pProjectMXD
            ' units. It becomes the map bounds and the basis for the page size.
            pPolygon = callBndByTFH(strTHFMXD)
            pEnvelope = New Envelope
            pEnvelope = pPolygon.Envelope
            pEnvelope.SpatialReference = pProjectMXD
            pMapFrame = pPageLayOutCtl.FindElementByName("Layers", 1)
            ' The frame element is the one named "Layers". Bounds extent makes the frame show
            ' exactly the MapBounds set further down.
            pMapFrame.ExtentType = esriExtentTypeEnum.esriExtentBounds

            '加载耕地坡度
            pGeoFeatureLayer = New FeatureLayer
            ' Layers are bound by position, so the template needs at least seven layers in this
            ' order: 0 XZDW, 1 DLTB_SY_single_part, 2 GZJ, 3 DLTB_JBNT, 4 and 5 JBNTBHPK, 6
            ' JBNTBHTB. Reordering the template pairs data with the wrong symbology.
            pFeatureWorkspace = pWorkSpaceOut
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("GZJ")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(2)
            pFeatureLayer.FeatureClass = pFeatureClass
            pRepClass = pRepresentationWS.OpenRepresentationClass("GZJ")
            ' A representation renderer draws each feature with the stored rules of the same-named
            ' representation class. Layers 1, 4 and 5 keep the renderer they have in the template.
            pRepresentationRenderer = New RepresentationRenderer
            pRepresentationRenderer.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeatureLayer
            pGeoFeatureLayer.Renderer = pRepresentationRenderer

            '添加行政单位界线
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("XZDW")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(0)
            pFeatureLayer.FeatureClass = pFeatureClass
            pRepClass = pRepresentationWS.OpenRepresentationClass("XZDW")
            pRepresentationRenderer = New RepresentationRenderer
            pRepresentationRenderer.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeatureLayer
            pGeoFeatureLayer.Renderer = pRepresentationRenderer
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("DLTB_SY_single_part")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(1)
            pFeatureLayer.FeatureClass = pFeatureClass

            '加载基本农田
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("DLTB_JBNT")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(3)
            pFeatureLayer.FeatureClass = pFeatureClass
            pRepClass = pRepresentationWS.OpenRepresentationClass("DLTB_JBNT")
            pRepresentationRenderer = New RepresentationRenderer
            pRepresentationRenderer.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeatureLayer
            pGeoFeatureLayer.Renderer = pRepresentationRenderer

            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("JBNTBHPK")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(4)
            pFeatureLayer.FeatureClass = pFeatureClass

            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("JBNTBHPK")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(5)
            pFeatureLayer.FeatureClass = pFeatureClass

            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("JBNTBHTB")
            pFeatureLayer = pPageLayOutCtl.ActiveView.FocusMap.Layer(6)
            pFeatureLayer.FeatureClass = pFeatureClass

            pRepClass = pRepresentationWS.OpenRepresentationClass("JBNTBHTB")
            pRepresentationRenderer = New RepresentationRenderer
            pRepresentationRenderer.RepresentationClass = pRepClass
            pGeoFeatureLayer = pFeatureLayer
            pGeoFeatureLayer.Renderer = pRepresentationRenderer

            pPageLayOutCtl.ActiveView.Refresh()

            pElement = pMapFrame
            pMapFrame.MapBounds = pEnvelope
            pMapFrame.MapBounds = pEnvelope

            ' SetTF sets the frame's size and position on the page, which AddMapTileAndMapNO and
            ' ADDWZ read later. Getxy4 then stores the projected corners.
            SetTF(pPolygon)
            Getxy4(pPolygon)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
        End Try
    End Sub

    '添加影像
    Public Sub AddRaster(ByVal strPath As String)
        Try
            Dim pFeatureWorkspace As IFeatureWorkspace
            Dim pFeatureClass As IFeatureClass
            Dim pGeoDataset As IGeoDataset
            Dim pEnvelope As IEnvelope
            Dim Raster As IRasterLayer
            pFeatureWorkspace = pWorkSpaceOut
            Raster = New RasterLayer
            Raster.CreateFromFilePath(strPath)

            ' The map bounds come from the TFSY feature class, not from the raster's own extent.
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("TFSY")
            pGeoDataset = pFeatureClass
            pEnvelope = pGeoDataset.Extent
            pMapFrame = pPageLayOutCtl.FindElementByName("Layers", 1)
            pMapFrame.Map.AddLayer(Raster)
            ' Moving the raster to the last index places it at the bottom of the drawing order,
            ' beneath the vector layers.
            pMapFrame.Map.MoveLayer(Raster, pMapFrame.Map.LayerCount - 1)
            pMapFrame.MapBounds = pEnvelope
            pMapFrame.MapBounds = pEnvelope

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
        End Try
    End Sub

    '计算图纸尺寸
    Private Sub SetTF(ByVal pPolygon As IPolygon)
        Dim heightTF, lengthTF As Double
        Dim px0, py0, px1, py1 As Double

        Dim pE = pPolygon.Envelope
        Dim pElement As IElement = pMapFrame
        Dim mapEnv As IEnvelope = pElement.Geometry.Envelope

        ' Each 100 map units of the envelope become 1 cm on the 90 × 90 cm page. For example, a
        ' 5000 × 4600 envelope gives a 50 × 46 cm frame.
        lengthTF = (pE.Width) / 100
        heightTF = (pE.Height) / 100
        pPageLayOutCtl.Page.Units = esriUnits.esriCentimeters
        pPageLayOutCtl.Page.PutCustomSize(90, 90)
        ' The frame plus an 8 cm band to its right is centred, which leaves room for the ADDWZ
        ' text at XMax + 2. With the example sizes, px0 = (90-50-8)/2 = 16, px1 = 66, py0 = 22 and
        ' py1 = 68.
        px0 = (90.0 - lengthTF - 8.0) / 2
        py0 = (90.0 - heightTF) / 2
        px1 = px0 + lengthTF
        py1 = py0 + heightTF
        mapEnv.PutCoords(px0, py0, px1, py1)
        pElement.Geometry = mapEnv
        lengthTF = pElement.Geometry.Envelope.Width
    End Sub

    ''' <summary>
    ''' Fills the x and y arrays with the envelope corners counter-clockwise from the lower left: 0
    ''' lower-left, 1 lower-right, 2 upper-right, 3 upper-left. Any error is ignored and leaves the
    ''' arrays unchanged.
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


    '添加图号图名
    Public Sub AddMapTileAndMapNO(ByVal TM As String, ByVal TFH As String)
        Dim pFond1 As stdole.IFontDisp
        Dim pTextSym1 As ITextSymbol
        Dim pElement As IElement
        Dim TextPox, TextPoy As Double
        Dim tm1 As String
        Dim i As Integer
        pElement = pMapFrame
        ' Title and sheet number are centred over the frame, 2.9 cm and 2 cm above its top edge,
        ' in page centimetres.
        TextPox = (pElement.Geometry.Envelope.XMin + pElement.Geometry.Envelope.XMax) / 2
        TextPoy = pElement.Geometry.Envelope.YMax + 2.9 '2.7+0.2
        pFond1 = New stdole.StdFont
        pFond1.Bold = True
        pFond1.Name = "黑体"
        pTextSym1 = New TextSymbol
        pTextSym1.Font = pFond1
        pTextSym1.Size = 21.26
        tm1 = TM
        ' Inserts a space after every character. For "ABC" the insert positions 1, 3 and 5 give "A
        ' B C ", including a trailing space.
        For i = 1 To TM.Length
            tm1 = tm1.Insert(1 + (i - 1) * 2, " ")
        Next
        ' A symbol is passed, so AddText uses its size of 21.26 and ignores the size and alignment
        ' arguments.
        AddText(TextPox, TextPoy, tm1, 22, 1, , pTextSym1)

        TextPox = (pElement.Geometry.Envelope.XMin + pElement.Geometry.Envelope.XMax) / 2 - 0.1
        TextPoy = pElement.Geometry.Envelope.YMax + 2
        pFond1 = New stdole.StdFont
        pFond1.Bold = True
        pFond1.Name = "黑体"
        pTextSym1 = New TextSymbol
        pTextSym1.Font = pFond1
        pTextSym1.Size = 12.76
        ' Shows the first three and last six characters of TFH with " G " between them. A TFH
        ' shorter than six characters is used in full on each side.
        AddText(TextPox, TextPoy, Left(TFH, 3) + " G " + Right(TFH, 6), 16, 1, , pTextSym1)
    End Sub
    '添加图例
    Public Sub ADDWZ(ByVal TS As String, ByVal ZBX As String, ByVal GJBZ As String, ByVal GCBZ As String, ByVal DGJ As String, ByVal HS As String, ByVal DH As String, ByVal ZZ As String)
        Dim plable As ITextElement
        Dim pElement As IElement
        Dim pPoint As IPoint
        Dim pFond1 As stdole.IFontDisp
        Dim pTextSym1 As ITextSymbol
        Dim px As Double
        Dim py As Double
        plable = New TextElement
        pPoint = New Point
        Dim pEnvelope As IEnvelope
        pEnvelope = New Envelope
        pElement = pMapFrame
        ' Legend lines start 2 cm right of and 1 cm below the frame's lower-right corner. They are
        ' left- and baseline-aligned and stack upward.
        px = pElement.Geometry.Envelope.XMax + 2
        py = pElement.Geometry.Envelope.YMin - 1
        pPoint.PutCoords(px, py)
        pFond1 = New stdole.StdFont
        pFond1.Bold = False
        pFond1.Name = "宋体"
        pTextSym1 = New TextSymbol
        pTextSym1.Font = pFond1
        pTextSym1.Size = 9.92
        pTextSym1.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSym1.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        plable.Symbol = pTextSym1

        plable.Text = TS
        pElement = plable
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(plable, 2)
        ' The bounds are measured after the element is added, in page units. Each line's height
        ' plus a 0.15 cm gap moves the next line up.
        pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)

        plable = New TextElement
        plable.Text = GJBZ
        plable.Symbol = pTextSym1
        py = py + pEnvelope.Height + 0.15
        pPoint.PutCoords(px, py)
        pElement = plable
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(plable, 2)
        pElement.QueryBounds(pPageLayOutCtl.ActiveView.ScreenDisplay, pEnvelope)

        plable = New TextElement
        plable.Text = ZBX + "，" + GCBZ + "；" + DGJ
        plable.Symbol = pTextSym1
        pElement = plable
        py = py + pEnvelope.Height + 0.15
        pPoint.PutCoords(px, py)
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(plable, 2)
        ' The third element is not measured, so this step reuses the GJBZ height with a 0.2 cm
        ' gap. The multi-line HS/DH/ZZ block sits above the earlier lines.
        py = py + pEnvelope.Height + 0.2
        plable = New TextElement
        plable.Text = HS + vbCrLf + DH + vbCrLf + ZZ
        pTextSym1.Size = 9.92
        plable.Symbol = pTextSym1
        pElement = plable
        pPoint.PutCoords(px, py)
        pElement.Geometry = pPoint
        pGraphicsCon.AddElement(plable, 2)
    End Sub
    ''' <summary>
    ''' Places a text element at a page point and adds it to pGraphicsCon at z-order 4.
    ''' </summary>
    Private Sub AddText(ByVal px As Double, ByVal py As Double, ByVal ptext As String, ByVal size As Double, Optional ByVal Aline As Object = Nothing, Optional ByVal Top As Object = Nothing, Optional ByVal pSymbol As Object = Nothing)
        Dim pGraphicsContainer As IGraphicsContainer = pGraphicsCon
        Dim pPoint As IPoint = New Point
        pPoint.PutCoords(px, py)
        Dim pTextElement As ITextElement
        Dim pElement As IElement
        Dim pTextSymbol As ITextSymbol
        pTextElement = New TextElement
        pElement = pTextElement
        pElement.Geometry = pPoint
        pTextElement.Text = ptext
        pTextSymbol = New TextSymbol

        ' A non-Nothing Top sets top vertical alignment. Otherwise Aline is used as the horizontal
        ' alignment.
        If Not Top Is Nothing Then
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        Else
            pTextSymbol.HorizontalAlignment = Aline
        End If
        pTextSymbol.Size = size
        pTextElement.ScaleText = True

        ' A supplied pSymbol replaces the built symbol entirely, so size, Aline and Top only
        ' matter when pSymbol is Nothing.
        If Not pSymbol Is Nothing Then
            pTextElement.Symbol = pSymbol
        Else
            pTextElement.Symbol = pTextSymbol
        End If
        pGraphicsContainer.AddElement(pTextElement, 4)
    End Sub


End Class
End Namespace

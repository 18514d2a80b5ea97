' Builds one map sheet for the sheet number given to the constructor: TFSY is filtered to that
' sheet, the named input layers are clipped to it in the output workspace, boundary and sheet-edge
' layers are derived with geoprocessing tools and cursor edits, and an MXD template in the page
' layout is repointed at the results and decorated with graphic elements. The constructor reads
' the spatial reference of DLTB and picks the output projection from the sheet number, and both
' stay fixed for the life of the instance. Page geometry is in centimetres at 0.01 cm per map
' unit, so 1000 map units take 10 cm, which the grid and the scale bar rely on. LoadMXD must run
' before any drawing method, since it sets the map frame, the graphics container, the page size
' and the projected corner values; AddLTK must run before Draw4Text and CalculateAngle, which read
' the page corners it stores. CalculateAngle reads XZQJX_ZJX and ZJX, which CompleteClip_1 makes
' only when its flag is True.
Option Explicit On
Imports System.Windows.Forms
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.AnalysisTools
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DataSourcesGDB
Imports stdole
Namespace MelreRia.LMS.Survey.Cartography
''' <summary>
''' An instance is bound to one sheet number and two workspaces. No drawing method removes what an
''' earlier call added, so calling one twice puts its elements on the page twice.
''' </summary>
Public Class DrawMap
    ''' <summary>
    ''' Input workspace. It is only read: for the spatial reference held with DLTB, for the TFSY
    ''' sheet polygons and for the source classes that CompleteClip_1 clips.
    ''' </summary>
    Private pWorkspace As IWorkspace '空间数据库
    ''' <summary>
    ''' Spatial reference of DLTB's feature dataset. It must be projected for the constructor to
    ''' succeed, its FactoryCode decides between GetJX and GetJXDH, and CreateTFSY_Line gives it to
    ''' the new line class.
    ''' </summary>
    Private pSR As ISpatialReference '坐标系统
    ''' <summary>
    ''' Geographic system underlying pSR. Points built in degrees from the sheet number are tagged
    ''' with it before they are projected.
    ''' </summary>
    Private GCS As IGeographicCoordinateSystem '地理坐标系统
    ''' <summary>
    ''' Shared geoprocessor used by ClipMap, by the TFSY selection and by produce_select_feature.
    ''' The other geoprocessing helpers each make their own local one.
    ''' </summary>
    Private GP As Geoprocessor '地理处理
    ''' <summary>
    ''' Frame element named Layers in the loaded template. Most decoration methods measure their
    ''' page-centimetre offsets from this element's envelope.
    ''' </summary>
    Private pMapFrame As IMapFrame '地图视图
    Private pPageLayOutCtl As PageLayoutControl '页面视图
    ''' <summary>
    ''' Graphics container of the page, set by LoadMXD. Until then it is Nothing, so the methods
    ''' that add elements through it fail.
    ''' </summary>
    Private pGraphicsCon As IGraphicsContainer 'graphicsContainer
    ''' <summary>
    ''' Projected system chosen from the sheet's column digits. It becomes the focus map's reference
    ''' and the target of BLtoPM and BLtoPMTKX.
    ''' </summary>
    Private pProjectMXD As ISpatialReference '投影
    ''' <summary>
    ''' Sheet number, read at fixed positions: a letter at index 0, two digits at 1–2, a three-digit
    ''' row at 4–6 and a three-digit column at 7–9. A value shorter than ten characters makes the
    ''' parsers throw.
    ''' </summary>
    Private strTHFMXD As String '图幅号
    ''' <summary>
    ''' The four corner fields are page-centimetre corners of the sheet, set only by AddLTK from
    ''' crossings of its edge lines. Draw4Text and CalculateAngle read them and hit Nothing if
    ''' AddLTK has not run.
    ''' </summary>
    Private pointsw As IPoint '西南图廓点
    Private pointne As IPoint '东北图廓点
    Private pointnw As IPoint '西北图廓点
    Private pointse As IPoint '东南图廓点
    ''' <summary>
    ''' Projected corners of the sheet envelope, set by Getxy4: index 0 is south-west, 1 south-east,
    ''' 2 north-east and 3 north-west. Index 4 is never written, and SetMapGrid reads only x(0) and
    ''' y(0).
    ''' </summary>
    Private x(0 To 4), y(0 To 4) As Double
    Private pPolygonTK As ESRI.ArcGIS.Geometry.IPolygon
    ''' <summary>
    ''' The Select and Clip tool objects are reused across calls, so each run overwrites the
    ''' parameters left by the previous one.
    ''' </summary>
    Private pSelect As ESRI.ArcGIS.AnalysisTools.Select
    ''' <summary>
    ''' Output workspace. Every derived class is written and opened here, and geoprocessing paths
    ''' are formed as its PathName, a backslash and the class name.
    ''' </summary>
    Private pWorkSpaceOut As IWorkspace
    Private pClip As ESRI.ArcGIS.AnalysisTools.Clip '裁剪
    ''' <summary>
    ''' Construction order matters: GP must exist before any clip, and GetSpatialRef must fill pSR
    ''' and GCS before setpPMXDProject reads pSR.FactoryCode. Nothing here catches errors, so a
    ''' missing DLTB or an unreadable sheet number throws to the caller.
    ''' </summary>
    Public Sub New(ByVal Workspace As IWorkspace, ByVal PageLayOutCtl As PageLayoutControl, ByVal strTFH As String, ByVal _WorkSpaceOut As IWorkspace)
        pWorkspace = Workspace
        pWorkSpaceOut = _WorkSpaceOut
        strTHFMXD = strTFH
        pPageLayOutCtl = PageLayOutCtl
        GP = New Geoprocessor
        GetSpatialRef()
        setpPMXDProject(strTHFMXD)
        pSelect = New ESRI.ArcGIS.AnalysisTools.Select
        pClip = New ESRI.ArcGIS.AnalysisTools.Clip
    End Sub
#Region "获得空间坐标"
    ''' <summary>
    ''' DLTB has to sit inside a feature dataset, because the dataset's spatial reference is read
    ''' rather than the class's own. If the class is standalone, or the reference is not projected,
    ''' the lines below throw out of the constructor.
    ''' </summary>
    Private Sub GetSpatialRef()
        Dim pFWs As IFeatureWorkspace = CType(Me.pWorkspace, IFeatureWorkspace)
        Dim pfclass As IFeatureClass
        pfclass = pFWs.OpenFeatureClass("DLTB")
        Dim pGeoDataSet As IGeoDataset = CType(pfclass.FeatureDataset, IGeoDataset)
        Me.pSR = pGeoDataSet.SpatialReference
        Dim pProjection As IProjectedCoordinateSystem = CType(Me.pSR, IProjectedCoordinateSystem)
        Me.GCS = pProjection.GeographicCoordinateSystem '坐标系统不必每次都读取工作空间
    End Sub
#End Region
#Region "完成地图裁剪"
    '界址线与宗地求交生成图层“JZX_ZD”
    Public Sub InterSelecteJZX_ZD()
        ' Intersects the clipped JZX lines with the ZD polygons into JZX_ZD, using a local
        ' geoprocessor. Each output row carries the attributes of both inputs, including the
        ' FID_JZX source id that SetSymbolFD uses to find and delete the original JZX line.
        Dim GP As New Geoprocessor
        Dim Intersect As New Intersect

        ' Two full paths joined by a semicolon form the multi-value input list that the Intersect
        ' tool expects.
        Intersect.in_features = Me.pWorkSpaceOut.PathName & "\" & "JZX" & ";" & Me.pWorkSpaceOut.PathName & "\" & "ZD"
        Intersect.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & "JZX_ZD"
        ' Given as a bare number, the tolerance is in the data's own units, unlike the explicit
        ' metre string used in ClipMap.
        Intersect.cluster_tolerance = 0.001
        GP.Execute(Intersect, Nothing)
    End Sub
    ''' <summary>
    ''' Moves boundary pieces from JZX into XZQJX. Each JZX_ZD piece whose owner code QSDWDM and
    ''' location code ZLDWDM differ becomes a new XZQJX feature with a JXLX level and a JZXWZ value,
    ''' and its source line in JZX is deleted. Any exception is shown in a message box and ends the
    ''' run.
    ''' </summary>
    Public Sub SetSymbolFD()
        Try
            Dim pFeatureClass As IFeatureClass
            Dim pfeature As IFeature
            Dim pFeaturebuffer As IFeatureBuffer
            Dim iobjectid As Integer
            Dim pcursor2 As IFeatureCursor
            Dim pCurosr As IFeatureCursor
            Dim pFc As IFeatureClass
            Dim pvalue As String
            Dim pfeatureworkspace = CType(pWorkSpaceOut, IFeatureWorkspace)
            pFeatureClass = pfeatureworkspace.OpenFeatureClass("JZX_ZD")
            pFc = pfeatureworkspace.OpenFeatureClass("JZX")
            Dim pInsterCursor As IFeatureCursor
            Dim pJZXFC As IFeatureClass
            pJZXFC = pfeatureworkspace.OpenFeatureClass("XZQJX")
            ' The insert cursor is buffered, but each insert is flushed at once, so rows written
            ' before an early exit stay in XZQJX.
            pInsterCursor = pJZXFC.Insert(True)
            '权属单位代码不为空，如果空将提示不能出图
            Dim pqiery As IQueryFilter
            pqiery = New QueryFilterClass
            ' Keeps only pieces whose two codes differ and whose LineType begins with 01. The same
            ' filter object is reused later for the OBJECTID lookup, which does not change this
            ' already-open cursor.
            pqiery.WhereClause = "QSDWDM<>ZLDWDM  And  LineTYPE LIke '01*'"
            pCurosr = pFeatureClass.Search(pqiery, False)
            pfeature = pCurosr.NextFeature()
            While Not pfeature Is Nothing
                pvalue = ""
                ' A buffer is made for every feature, even one that is skipped later. Only
                ' inserted buffers reach the class.
                pFeaturebuffer = pJZXFC.CreateFeatureBuffer()
                'csdwdm不为空
                If IsDBNull(pfeature.Value(pfeature.Fields.FindField("QSDWDM"))) Or IsDBNull(pfeature.Value(pfeature.Fields.FindField("ZLDWDM"))) Then
                    MsgBox("权属单位代码有空值，不能完成出图", MsgBoxStyle.Information, "提示")
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(pCurosr)
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(pInsterCursor)
                    Exit Sub
                Else
                    Dim Qsdwstring, Zldwstring As String
                    '行政区界线的类型
                    Qsdwstring = CStr(pfeature.Value(pfeature.Fields.FindField("QSDWDM")))
                    Zldwstring = CStr(pfeature.Value(pfeature.Fields.FindField("ZLDWDM")))
                    ' GetXZQJB is evaluated afresh for each comparison. Levels 1 to 3 set JXLX to
                    ' the same digit, and a result of 0 from a too-short code sets no JXLX but
                    ' still copies the piece.
                    If GetXZQJB(Qsdwstring, Zldwstring) = 1 Then
                        pFeaturebuffer.Value(pFeaturebuffer.Fields.FindField("JXLX")) = "1"
                    ElseIf GetXZQJB(Qsdwstring, Zldwstring) = 2 Then
                        pFeaturebuffer.Value(pFeaturebuffer.Fields.FindField("JXLX")) = "2"
                    ElseIf GetXZQJB(Qsdwstring, Zldwstring) = 3 Then
                        pFeaturebuffer.Value(pFeaturebuffer.Fields.FindField("JXLX")) = "3"
                    End If
                    ' Level 4 means the first twelve characters agree. The piece is then skipped
                    ' without an insert, and its JZX line is kept.
                    If GetXZQJB(Qsdwstring, Zldwstring) = 4 Then
                        GoTo doloop
                    End If
                    '将JZXWZ复制到新的图层中
                    If IsDBNull(pfeature.Value(pfeature.Fields.FindField("JZXWZ"))) = False Then
                        If Not pfeature.Value(pfeature.Fields.FindField("JZXWZ")) = "" Then
                            pvalue = CStr(pfeature.Value(pfeature.Fields.FindField("JZXWZ")))
                        End If
                    End If
                    'JZXWZ为2
                    If pvalue = "2" Then
                        '线要素类型第四位为1
                        Dim lineType As String
                        lineType = CStr(pfeature.Value(pfeature.Fields.FindField("LineType")))
                        If lineType.Substring(3, 1) = "1" Then
                            pFeaturebuffer.Value(pFeaturebuffer.Fields.FindField("JZXWZ")) = "2"
                        End If
                    Else
                        ' Any other non-empty JZXWZ value is copied unchanged.
                        If IsDBNull(pfeature.Value(pfeature.Fields.FindField("JZXWZ"))) = False Then
                            If Not pfeature.Value(pfeature.Fields.FindField("JZXWZ")) = "" Then
                                pFeaturebuffer.Value(pFeaturebuffer.Fields.FindField("JZXWZ")) = pfeature.Value(pfeature.Fields.FindField("JZXWZ"))
                            End If
                        End If
                    End If
                    ' The new feature takes the geometry of the intersected piece, not of the
                    ' whole original JZX line.
                    pFeaturebuffer.Shape = pfeature.Shape
                    pInsterCursor.InsertFeature(pFeaturebuffer)
                    pInsterCursor.Flush()
                    '删除JZX中的要素
                    iobjectid = CInt(pfeature.Value(pfeature.Fields.FindField("FID_JZX")))
                    pqiery.WhereClause = "OBJECTID=" & iobjectid.ToString
                    pcursor2 = pFc.Search(pqiery, False)
                    Dim pfeature2 As IFeature
                    pfeature2 = pcursor2.NextFeature()
                    While Not pfeature2 Is Nothing
                        pfeature2.Delete()
                        pfeature2 = pcursor2.NextFeature()
                    End While
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(pcursor2)
                End If
' This label is the target of the level-4 skip, so a skipped feature still advances the cursor.
doloop:         pfeature = pCurosr.NextFeature()
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pCurosr)
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pInsterCursor)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Compares the two twelve-character codes in segments of six, three and three characters. It
    ''' returns 1, 2 or 3 for the first segment that differs, or 4 when all agree: for 123456001001
    ''' against 123456002001 the first six match and characters 6 to 8 differ, giving 2. A code too
    ''' short for a segment it reaches throws inside Substring; the Catch swallows that, and the
    ''' function returns 0.
    ''' </summary>
    Private Function GetXZQJB(ByVal QSDWDM As String, ByVal ZLDWDM As String) As Integer
        Try
            If QSDWDM.Substring(0, 6) <> ZLDWDM.Substring(0, 6) Then
                Return 1
            End If
            If QSDWDM.Substring(6, 3) <> ZLDWDM.Substring(6, 3) Then
                Return 2
            End If
            If QSDWDM.Substring(9, 3) <> ZLDWDM.Substring(9, 3) Then
                Return 3
            End If
            Return 4
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Selects the sheet polygon and clips each comma-separated class in strTCNames from the input
    ''' workspace into the output workspace. With pValue True it also derives the boundary and
    ''' sheet-edge layers. Names are used exactly as split, with no trimming, and any failure shows
    ''' one message box that ends the rest of the run.
    ''' </summary>
    Public Sub CompleteClip_1(ByVal strTCNames As String, ByVal pValue As Boolean)
        Try
            Dim i As Integer
            Dim pfc As IFeatureClass
            Dim pFeatureWorkspace As IFeatureWorkspace = CType(pWorkspace, IFeatureWorkspace)
            Dim pFeatureWorkspace_Out As IFeatureWorkspace = CType(pWorkSpaceOut, IFeatureWorkspace)
            Dim pFeatureSelect, pFeatureClipFeature As IFeatureClass
            pFeatureSelect = pFeatureWorkspace.OpenFeatureClass("TFSY")
            ' Lets the Select and the clips replace classes left in the output workspace by an
            ' earlier run.
            GP.OverwriteOutput = True
            pSelect.in_features = pFeatureSelect
            ' TFH must equal the sheet number. Single quotes are doubled so that the value stays
            ' one string literal in the clause.
            pSelect.where_clause = "[TFH]=" & "'" & strTHFMXD.Replace("'", "''") & "'"
            pSelect.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & "TFSY"
            GP.Execute(pSelect, Nothing)
            ' The clip feature is the selected copy in the output workspace, so every layer is cut
            ' to this one sheet. When no TFSY row matches, the selection is empty and the clipped
            ' classes are empty too.
            pFeatureClipFeature = pFeatureWorkspace_Out.OpenFeatureClass("TFSY")
            Dim Names As String
            Dim strArray As String()
            strArray = strTCNames.Split(","c)
            For i = 0 To strArray.Length - 1
                Names = strArray(i)
                ' XZDW_Dis is not clipped, because Dissove creates it afterwards from the clipped
                ' XZDW.
                If Names <> "XZDW_Dis" Then
                    ' DLTB is clipped twice. DLTB_Clip feeds MulToPart at the end, which then
                    ' writes DLTB again as single-part polygons.
                    If Names = "DLTB" Then
                        pfc = pFeatureWorkspace.OpenFeatureClass(Names)
                        ClipMap(pfc, Names & "_Clip", pFeatureClipFeature)
                    End If
                    pfc = pFeatureWorkspace.OpenFeatureClass(Names)
                    ClipMap(pfc, Names, pFeatureClipFeature)
                End If
            Next i
            ' Each derived step reads what an earlier one wrote: Dissove needs the clipped XZDW,
            ' the XZQ intersection needs TFSY_Line, ZJX comes from XZQ_TFSY_Line, XZQJX_ZJX needs
            ' ZJX, and SetSymbolFD needs JZX_ZD. These steps open XZDW, XZQ, XZQJX, JZX and ZD in
            ' the output workspace, so those names must be in strTCNames.
            If pValue = True Then
                Dissove()
                CreateTFSY_Line()
                ' Writes XZQ_TFSY_Line: the sheet outline cut into pieces by the XZQ polygons,
                ' with each piece carrying the attributes of the XZQ it lies in.
                InterSelecte("XZQ", "TFSY_Line", "Line")

                MulToPart("DLTB_Clip", "DLTB")
                MulToPart("XZQ_TFSY_Line", "ZJX")
                ' Writes XZQJX_ZJX: the points where XZQJX lines meet the sheet-edge pieces. Its
                ' rows carry FID_ZJX and the XZQ name field that CalculateAngle reads.
                InterSelecte("XZQJX", "ZJX", "Point")
                InterSelecteJZX_ZD()
                ' SetSymbolFD adds to XZQJX only after XZQJX_ZJX has been built, so the pieces it
                ' moves play no part in that intersection.
                SetSymbolFD()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Merges clipped XZDW features that share QSXZ, KD and DLBM into XZDW_Dis, and keeps each
    ''' merged result as separate single-part features.
    ''' </summary>
    Private Sub Dissove()
        '按权属性质、宽度、地类编码融合
        Dim GP As New Geoprocessor
        Dim Disolve As New ESRI.ArcGIS.DataManagementTools.Dissolve
        Disolve.in_features = Me.pWorkSpaceOut.PathName & "\" & "XZDW"
        Disolve.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & "XZDW_Dis"
        Disolve.dissolve_field = "QSXZ" & ";" & "KD" & ";" & "DLBM"
        Disolve.multi_part = "single_part"
        GP.Execute(Disolve, Nothing)
        ' Forcing a collection after dropping the references lets the runtime release the
        ' geoprocessing COM objects now rather than at some later point.
        GP = Nothing
        Disolve = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Intersects two classes of the output workspace into a class whose name joins the two with an
    ''' underscore, so XZQJX and ZJX give XZQJX_ZJX. pGeoType becomes the output type, such as Line
    ''' or Point, which sets the dimension of the result.
    ''' </summary>
    Public Sub InterSelecte(ByVal strTC1 As String, ByVal strTC2 As String, ByVal pGeoType As String)
        Dim GP As New Geoprocessor
        Dim Intersect As New Intersect
        Intersect.in_features = Me.pWorkSpaceOut.PathName & "\" & strTC1 & ";" & Me.pWorkSpaceOut.PathName & "\" & strTC2
        Intersect.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & strTC1 & "_" & strTC2
        Intersect.output_type = pGeoType
        Intersect.cluster_tolerance = 0.001
        GP.Execute(Intersect, Nothing)
    End Sub
    ''' <summary>
    ''' Builds TFSY_Line as the outline of the sheet polygon, so that XZQ can be intersected with
    ''' the sheet edge. Only the first TFSY feature is converted, and an empty TFSY leaves TFSY_Line
    ''' empty. Any error is shown in a message box.
    ''' </summary>
    Private Sub CreateTFSY_Line()
        ' A new local geoprocessor with overwrite on lets the line class be recreated on every
        ' run.
        Try
            Dim GP As New Geoprocessor
            GP.OverwriteOutput = True
            Dim pCreateFeatureClass As New ESRI.ArcGIS.DataManagementTools.CreateFeatureclass
            pCreateFeatureClass.out_path = Me.pWorkSpaceOut.PathName
            pCreateFeatureClass.out_name = "TFSY_Line"
            pCreateFeatureClass.geometry_type = "Polyline"
            ' The new class takes pSR, the projected system of the input data, so its features
            ' line up with the clipped layers.
            pCreateFeatureClass.spatial_reference = Me.pSR
            GP.Execute(pCreateFeatureClass, Nothing)
            GP = Nothing
            pCreateFeatureClass = Nothing
            System.GC.Collect()
            '获得面要素，转换为线写入线要素类中
            Dim pFWorkSpace As IFeatureWorkspace
            Dim pFeatureClass As IFeatureClass
            Dim pFeatureCursor As IFeatureCursor
            Dim pFeature As IFeature
            pFWorkSpace = CType(Me.pWorkSpaceOut, IFeatureWorkspace)
            pFeatureClass = pFWorkSpace.OpenFeatureClass("TFSY")
            ' Reads TFSY in the output workspace, which holds only the rows selected for this
            ' sheet.
            pFeatureCursor = pFeatureClass.Search(Nothing, False)
            pFeature = pFeatureCursor.NextFeature()
            If pFeature Is Nothing Then
                Exit Sub
            End If
            Dim pPolygon As IPolygon
            Dim pPolyLine As IPolyline
            pPolygon = CType(pFeature.ShapeCopy, IPolygon)
            ' Boundary turns the polygon into its outline as a polyline, covering every ring the
            ' polygon has.
            pPolyLine = CType(CType(pPolygon, ITopologicalOperator).Boundary, IPolyline)
            pFeatureClass = pFWorkSpace.OpenFeatureClass("TFSY_Line")
            Dim pInsertFeatureCursor As IFeatureCursor
            ' Unbuffered insert; the single row is flushed straight after it is added.
            pInsertFeatureCursor = pFeatureClass.Insert(False)
            Dim pFeatureBuffer As IFeatureBuffer
            pFeatureBuffer = pFeatureClass.CreateFeatureBuffer()
            pFeatureBuffer.Shape = pPolyLine
            pInsertFeatureCursor.InsertFeature(pFeatureBuffer)
            pInsertFeatureCursor.Flush()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pInsertFeatureCursor)
            pInsertFeatureCursor = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
            pFeatureCursor = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Clips one input class by the sheet polygon into strName in the output workspace, reusing the
    ''' shared tool and geoprocessor. An existing class of that name is replaced only because
    ''' CompleteClip_1 sets OverwriteOutput on the shared geoprocessor first.
    ''' </summary>
    Private Sub ClipMap(ByVal pFCIn As IFeatureClass, ByVal strName As String, ByVal pFCOut As IFeatureClass)
        pClip.in_features = pFCIn
        pClip.clip_features = pFCOut
        pClip.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & strName
        ' The tolerance carries its own unit, so it is one millimetre whatever units the data
        ' uses.
        pClip.cluster_tolerance = "0.001 Meters"
        GP.Execute(pClip, Nothing)
    End Sub
    ''' <summary>
    ''' Splits every multipart feature of the source into separate single-part features in the
    ''' target class, through a local geoprocessor.
    ''' </summary>
    Private Sub MulToPart(ByVal strTCNameSource As String, ByVal strTCNameTarget As String)
        Dim GP As New Geoprocessor
        Dim pMulToPart As New ESRI.ArcGIS.DataManagementTools.MultipartToSinglepart
        pMulToPart.in_features = Me.pWorkSpaceOut.PathName & "\" & strTCNameSource
        pMulToPart.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & strTCNameTarget
        GP.Execute(pMulToPart, Nothing)
        pMulToPart = Nothing
        GP = Nothing
        System.GC.Collect()
    End Sub
#End Region
#Region "根据图幅号范围"
    ''' <summary>
    ''' Builds the sheet outline in pProjectMXD from the sheet number alone, walking each edge in
    ''' whole arc-seconds. For H50G001001, the letter gives 8 × 4 = 32° and the column gives (50 −
    ''' 31) × 6 = 114°. Row 1 puts the south edge at 115200 − 150 = 115050″ (31°57′30″), and column
    ''' 1 puts the west edge at 410400″ (114°). The sheet is always 225″ by 150″, so the ring has
    ''' 750 vertices. Any failure shows a message and returns Nothing.
    ''' </summary>
    Private Function callBndByTFH(ByVal tfh As String) As Polygon
        Try
            Dim x1, y1 As Double
            Dim a1, b1, a2, t As Integer
            Dim c1 As String, c2 As String, c3 As String, c4 As String

            ' Index 3 is never read, so the character between the column digits and the row does
            ' not affect the result.
            c1 = tfh.Substring(0, 1)
            c2 = tfh.Substring(1, 2)
            c3 = tfh.Substring(4, 3)
            c4 = tfh.Substring(7, 3)
            ' a1 is in arc-seconds: the letter's place in the alphabet, counting A as 1, times 4
            ' degrees.
            a1 = (Asc(c1) - 65 + 1) * 4 * 3600 '纬度
            ' b1 is the two-digit column minus 31, times 6 degrees, in arc-seconds; column 31
            ' gives 0.
            b1 = (Int32.Parse(c2) - 31) * 6 * 3600  '经度
            t = CInt(c3)
            a2 = CInt(c4) - 1
            Dim latS, lonW As Integer
            ' Rows count down from a1, so row t's south edge lies t × 150″ below it. Columns count
            ' east from b1, so column c's west edge lies (c − 1) × 225″ past it.
            latS = CInt(a1 - t * (1 / 24) * 3600)
            lonW = CInt(b1 + a2 * (1 / 16) * 3600)

            Dim pPoint1 As IPoint
            Dim pPointcollection As IPointCollection
            Dim pTopolong As ITopologicalOperator
            Dim pPolygon As IPolygon
            pPoint1 = New PointClass
            pPointcollection = New PolygonClass
            Dim lonE, latN As Integer
            ' The east and north edges are one sheet beyond the west and south ones, so kd1 and
            ' kd2 are always 225 and 150.
            lonE = CInt(lonW + 1 / 16 * 3600)
            latN = CInt(latS + 1 / 24 * 3600)
            Dim kd1, kd2 As Integer
            kd1 = lonE - lonW '经度差（秒）
            kd2 = latN - latS '纬度差（秒）
            Dim row As Integer
            Dim colm As Integer
            ' Edges are walked west (south to north), north (west to east), east (north to south)
            ' and south (east to west), one vertex per arc-second. Each loop stops one step short
            ' of the next corner, so no corner is added twice.
            For row = 0 To kd2 - 1 '西边
                x1 = (latS + row) / 3600 '纬度的秒数/度
                y1 = lonW / 3600 '经度
                ' X is longitude and Y is latitude, both in decimal degrees.
                pPoint1.PutCoords(y1, x1)
                ' BLtoPM tags the point with GCS and projects it in place, then returns that same
                ' object.
                pPoint1 = BLtoPM(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            For colm = 0 To kd1 - 1 '北边
                x1 = latN / 3600
                y1 = (lonW + colm) / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPM(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            For row = 0 To kd2 - 1 '东边
                x1 = (latN - row) / 3600
                y1 = lonE / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPM(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            For colm = 0 To kd1 - 1 '南边
                x1 = latS / 3600
                y1 = (lonE - colm) / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPM(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            pPolygon = New PolygonClass
            pPolygon = CType(pPointcollection, IPolygon)

            pTopolong = CType(pPolygon, ITopologicalOperator)
            ' Simplify closes the ring and gives it the orientation that a valid polygon needs.
            pTopolong.Simplify()
            Return CType(pPolygon, Polygon)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Changes the passed point itself: its reference is set to GCS and it is projected into
    ''' pProjectMXD, so it holds projected coordinates when it is returned.
    ''' </summary>
    Private Function BLtoPM(ByVal pPoint As IPoint) As IPoint
        pPoint.SpatialReference = CType(Me.GCS, ISpatialReference)
        pPoint.Project(pProjectMXD)
        Return pPoint
    End Function
#End Region
#Region "加载MXD文件"
    ''' <summary>
    ''' strTCNames must list the output feature classes in the same order as the layers of the
    ''' template MXD, which is loaded from the application folder; layer i is repointed at name i. A
    ''' list shorter than LayerCount throws, and the Catch shows the message and leaves the frame
    ''' bounds and page size unset.
    ''' </summary>
    Public Sub LoadMXD(ByVal strTCNames As String, ByVal strMXDName As String)
        Try
            Dim i As Integer
            Dim pFeatureLayer As IFeatureLayer
            Dim pelement As IElement
            Dim pEnvelope As IEnvelope '设置mapframe大小
            Dim pfeatureWorkspaceOut As IFeatureWorkspace '编辑工作空间
            Dim pFeatureClass As IFeatureClass '编辑要素类
            Dim ppplygon As IPolygon
            Dim strArray() As String
            Dim Names As String
            strArray = strTCNames.Split(","c)
            Dim strFormpath As String
            ' The template file is looked up beside the running executable, not in either
            ' workspace folder.
            strFormpath = System.Windows.Forms.Application.StartupPath
            pPageLayOutCtl.LoadMxFile(strFormpath & "\" & strMXDName)
            ' The focus map takes the sheet's projection before the bounds are set, so the
            ' envelope below is read in the same system.
            pPageLayOutCtl.ActiveView.FocusMap.SpatialReference = pProjectMXD
            pGraphicsCon = pPageLayOutCtl.GraphicsContainer
            ppplygon = New PolygonClass

            ' The outline comes from the sheet number, not from TFSY. A Nothing from a bad number
            ' makes the envelope read throw into the Catch.
            ppplygon = callBndByTFH(strTHFMXD)
            pEnvelope = New EnvelopeClass
            pEnvelope = ppplygon.Envelope
            pEnvelope.SpatialReference = pProjectMXD
            ' The template must contain a frame element named Layers. If it does not, pMapFrame is
            ' Nothing and the bounds assignment throws.
            pMapFrame = CType(pPageLayOutCtl.FindElementByName("Layers", 1), IMapFrame)
            pfeatureWorkspaceOut = CType(pWorkSpaceOut, IFeatureWorkspace)
            ' Only as many names as the template has layers are used; extra names in strTCNames
            ' are ignored.
            For i = 0 To pPageLayOutCtl.ActiveView.FocusMap.LayerCount - 1 '一一对应
                Names = CType(strArray(i), String)
                pFeatureClass = pfeatureWorkspaceOut.OpenFeatureClass(Names)
                pFeatureLayer = CType(pPageLayOutCtl.ActiveView.FocusMap.Layer(i), IFeatureLayer)
                pFeatureLayer.FeatureClass = pFeatureClass
            Next
            pelement = CType(pMapFrame, IElement)
            ' A bounds extent makes the frame show exactly the sheet envelope, which fixes the map
            ' scale once SetTF has sized the frame.
            pMapFrame.ExtentType = esriExtentTypeEnum.esriExtentBounds
            pMapFrame.MapBounds = pEnvelope
            pMapFrame.MapBounds = pEnvelope
            '调整布局，居中显示
            SetTF(ppplygon)
            ' Stores the projected envelope corners that SetMapGrid reads.
            Getxy4(ppplygon)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try

    End Sub
    ''' <summary>
    ''' Adds the raster at strPath to the map frame and places it last in the layer list, then sets
    ''' the frame bounds to the extent of TFSY in the output workspace. Any failure is shown in a
    ''' message box.
    ''' </summary>
    Public Sub AddRaster(ByVal strPath As String)
        Try
            Dim pFWs As IFeatureWorkspace = CType(pWorkSpaceOut, IFeatureWorkspace)
            Dim pRaster As IRasterLayer
            pRaster = New RasterLayer
            ' A bad path throws here into the Catch, before anything is added to the map.
            pRaster.CreateFromFilePath(strPath)
            Dim pfeatureClass As IFeatureClass
            pfeatureClass = pFWs.OpenFeatureClass("TFSY")
            Dim pGeoDataset As IGeoDataset
            pGeoDataset = CType(pfeatureClass, IGeoDataset)
            Dim TFSYExtent As IEnvelope
            ' This is the extent of the selected TFSY copy, so CompleteClip_1 must have run for
            ' this sheet first.
            TFSYExtent = pGeoDataset.Extent
            pMapFrame = CType(pPageLayOutCtl.FindElementByName("Layers", 1), IMapFrame)
            pMapFrame.Map.AddLayer(pRaster)
            ' Index LayerCount − 1 puts the raster last in the list, where ArcMap draws it beneath
            ' the other layers.
            pMapFrame.Map.MoveLayer(pRaster, pMapFrame.Map.LayerCount - 1)
            ' These bounds replace the ones LoadMXD computed from the sheet number. The frame's
            ' page size set by SetTF is kept.
            pMapFrame.MapBounds = TFSYExtent
            pMapFrame.MapBounds = TFSYExtent
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Sizes the page and the map frame so that the frame shows the sheet at 0.01 cm per map unit.
    ''' For an envelope of 5600 by 4600 units, the frame is 56 by 46 cm on the 90 by 90 cm page. Its
    ''' left edge is at (90 − 56 − 8) / 2 = 13 cm and its bottom at (90 − 46) / 2 = 22 cm, which
    ''' leaves 8 cm more margin on the right than on the left.
    ''' </summary>
    Private Sub SetTF(ByVal pPolygon As IPolygon)
        Dim pPageUnitXRatio, pPageUnitYRatio As Double
        Dim pMovePointX, pMovePointY As Double
        Dim pEnvelope1, pEnvelope2 As IEnvelope
        pEnvelope1 = pPolygon.Envelope
        ' The frame's current envelope object is reused here and filled with the new corners
        ' below.
        pEnvelope2 = CType(pMapFrame, IElement).Geometry.Envelope
        '第一步：设置纸张大小
        pPageUnitXRatio = pEnvelope1.Width / 100
        pPageUnitYRatio = pEnvelope1.Height / 100
        ' Centimetre page units fix the unit of every later page offset in this class.
        pPageLayOutCtl.Page.Units = esriUnits.esriCentimeters
        pPageLayOutCtl.Page.PutCustomSize(90, 90)
        '第二步:添加图廓
        pMovePointX = (90 - pPageUnitXRatio - 8) / 2
        pMovePointY = (90 - pPageUnitYRatio) / 2
        pEnvelope2.PutCoords(pMovePointX, pMovePointY, pMovePointX + pPageUnitXRatio, pMovePointY + pPageUnitYRatio)
        ' Assigning the geometry back is what moves and resizes the frame on the page.
        CType(pMapFrame, IElement).Geometry = CType(pEnvelope2, IGeometry)
        pPageUnitXRatio = CType(pMapFrame, IElement).Geometry.Envelope.Width
    End Sub
    ''' <summary>
    ''' Fills corners 0 to 3 from the envelope of the projected outline. An exception is swallowed
    ''' and leaves the arrays as they were.
    ''' </summary>
    Private Sub Getxy4(ByVal pPolygon As IPolygon)
        Try
            Dim pEnvelope1 As IEnvelope
            pEnvelope1 = pPolygon.Envelope
            x(0) = pEnvelope1.XMin
            y(0) = pEnvelope1.YMin
            x(2) = pEnvelope1.XMax
            y(2) = pEnvelope1.YMax
            x(1) = pEnvelope1.XMax
            y(1) = pEnvelope1.YMin
            x(3) = pEnvelope1.XMin
            y(3) = pEnvelope1.YMax
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "添加图名和编号"
    '添加图名和编号
    Public Sub AddMapTileAndMapNO(ByVal TM As String, ByVal TFH As String)
        ' Draws the title and the sheet number over the middle of the frame: the title 2.9 cm
        ' above its top and the number 2 cm above. Both use the symbol passed in, so the size
        ' argument given to AddText does not change the text.
        Dim pMapFrameTemp As IElement
        Dim pFontDispTM As IFontDisp
        Dim pTextSymboltemp As ITextSymbol
        Dim ptext As String

        pFontDispTM = New StdFont
        pMapFrameTemp = CType(Me.pMapFrame, IElement)
        Dim dPx As Double = (pMapFrameTemp.Geometry.Envelope.XMin + pMapFrameTemp.Geometry.Envelope.XMax) / 2
        Dim dPy As Double = pMapFrameTemp.Geometry.Envelope.YMax + 2.9
        pFontDispTM.Bold = True
        pFontDispTM.Size = 22
        pFontDispTM.Name = "等线体"
        pTextSymboltemp = New TextSymbol
        pTextSymboltemp.Font = pFontDispTM

        '加入图名
        ptext = TM
        Dim I1 As Integer
        ' Inserts a space after every character. For ABC, the inserts at 1, 3 and 5 give A B C
        ' with a trailing space; an empty title stays empty.
        For I1 = 1 To TM.Length
            ptext = ptext.Insert(1 + (I1 - 1) * 2, " ")
        Next I1
        AddText(dPx, dPy, ptext, 22, 1, Nothing, pTextSymboltemp)
        '添加图幅号
        dPx = (pMapFrameTemp.Geometry.Envelope.XMin + pMapFrameTemp.Geometry.Envelope.XMax) / 2 - 0.1
        dPy = pMapFrameTemp.Geometry.Envelope.YMax + 2
        pFontDispTM = New StdFont
        pFontDispTM.Bold = True
        pFontDispTM.Size = 16
        pFontDispTM.Name = "长等线体"
        pTextSymboltemp = New TextSymbol
        pTextSymboltemp.Font = pFontDispTM
        ' The number is printed as its first three and last six characters around a spaced G, so
        ' H50G001001 reads H50 G 001001. With fewer than six characters, Left and Right each
        ' return the whole string.
        AddText(dPx, dPy, Left(TFH, 3) & " G " & Right(TFH, 6), 16, 1, Nothing, pTextSymboltemp)
    End Sub
#End Region
#Region" 添加外围文字"
    ''' <summary>
    ''' 添加图外文字
    ''' </summary>
    ''' <param name="TS">图式</param>
    ''' <param name="ZBX">坐标系</param>
    ''' <param name="GJBZ">国家标准号</param>
    ''' <param name="GCBZ">工程标准号</param>
    ''' <param name="DGJ">大地基准</param>
    ''' <param name="HS">横竖系</param>
    ''' <param name="DH">单位及日期</param>
    ''' <param name="ZZ">制图单位</param>
    Public Sub ADDWZ(ByVal TS As String, ByVal ZBX As String, ByVal GJBZ As String, ByVal GCBZ As String, ByVal DGJ As String, ByVal HS As String, ByVal DH As String, ByVal ZZ As String)
        '图式
        Dim pElement As IElement
        ' Stacks the marginal text lines upward, starting 1 cm below the frame's bottom and 2 cm
        ' right of its right edge. The order is TS, then GJBZ, then ZBX, GCBZ and DGJ on one line,
        ' then ZZ, then HS and DH. Each line's y is the previous y plus a measured text height and
        ' a small gap.
        Dim mTextElement As ITextElement = New TextElement
        Dim dfontdisp As stdole.IFontDisp
        Dim pEnvelope As IEnvelope = New EnvelopeClass
        Dim pPoint As IPoint = New PointClass
        Dim dPx, dPy As Double
        Dim pTextSymbol As ITextSymbol
        pElement = CType(Me.pMapFrame, IElement)
        ' All lines share this x and a left, baseline alignment, so they line up on one left edge.
        dPx = pElement.Geometry.Envelope.XMax + 2
        dPy = pElement.Geometry.Envelope.YMin - 1.0
        pPoint.PutCoords(dPx, dPy)
        dfontdisp = New StdFont
        dfontdisp.Bold = False
        dfontdisp.Size = 11
        dfontdisp.Name = "宋体"
        pTextSymbol = New TextSymbol
        pTextSymbol.Font = dfontdisp
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline

        mTextElement.Symbol = pTextSymbol
        mTextElement.Text = TS
        pElement = CType(mTextElement, IElement)
        pElement.Geometry = CType(pPoint, IGeometry)
        '添加元素
        Me.pGraphicsCon.AddElement(CType(mTextElement, IElement), 2)
        ' QueryBounds measures the added element on the screen display into pEnvelope, in page
        ' units. Its Height sets the step to the next line.
        pElement.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnvelope)
        '国家标准
        mTextElement = New TextElement
        mTextElement.Text = GJBZ
        mTextElement.Symbol = pTextSymbol
        ' The next baseline is the measured height plus 0.15 cm above the previous one.
        dPy = dPy + pEnvelope.Height + 0.15
        pPoint.PutCoords(dPx, dPy)
        pElement = CType(mTextElement, IElement)
        pElement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(mTextElement, IElement), 2)
        pElement.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnvelope)
        '坐标系,工程标准,大地基准
        mTextElement = New TextElement
        mTextElement.Text = ZBX & "，" & GCBZ & "；" & DGJ
        mTextElement.Symbol = pTextSymbol
        pElement = CType(mTextElement, IElement)
        dPy = dPy + pEnvelope.Height + 0.15
        pPoint.PutCoords(dPx, dPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(mTextElement, IElement), 2)
        '制图单位
        dPy = dPy + pEnvelope.Height + 0.2
        mTextElement = New TextElement
        mTextElement.Text = ZZ
        ' From here on the symbol's size is 7, for this line and for the last one.
        pTextSymbol.Size = 7
        mTextElement.Symbol = pTextSymbol
        pElement = CType(mTextElement, IElement)
        pPoint.PutCoords(dPx, dPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(mTextElement, IElement), 2)
        pElement.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEnvelope)
        '横竖系，单位及日期
        dPy = dPy + pEnvelope.Height + 0.1
        mTextElement = New TextElement
        mTextElement.Text = HS & "，" & DH & "，"
        mTextElement.Symbol = pTextSymbol
        pElement = CType(mTextElement, IElement)
        pPoint.PutCoords(dPx, dPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(mTextElement, IElement), 2)
    End Sub
    '根据点坐标、内容、高度、对齐模式在Layout上添加文本
    Private Sub AddText(ByVal px As Double, ByVal py As Double, ByVal ptext As String, ByVal size As Double, Optional ByVal Aline As Object = Nothing, Optional ByVal Top As Object = Nothing, Optional ByVal pSymbol As Object = Nothing)
        ' Places one text element at (px, py) in page units. A non-null pSymbol is used as it is,
        ' so Aline, Top and size then have no effect. Otherwise a new symbol takes size and either
        ' top vertical alignment, when Top is given, or the horizontal alignment cast from Aline.
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pPoint As IPoint
        Dim pdblx As Double
        Dim pdbly As Double
        Dim ptextElement As ITextElement
        Dim ptextSymbol As ITextSymbol
        Dim pElement As IElement
        pGraphicsContainer = Me.pGraphicsCon
        pPoint = New PointClass
        pdblx = px : pdbly = py
        pPoint.PutCoords(pdblx, pdbly)

        ptextElement = New TextElementClass
        pElement = CType(ptextElement, IElement)
        pElement.Geometry = CType(pPoint, IGeometry)
        ptextElement.Text = ptext
        ptextSymbol = New TextSymbolClass
        If Not Top Is Nothing Then
            ptextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        Else
            ptextSymbol.HorizontalAlignment = CType(Aline, esriTextHorizontalAlignment)
        End If
        ptextSymbol.Size = size
        ptextElement.ScaleText = True
        If Not pSymbol Is Nothing Then
            ptextElement.Symbol = CType(pSymbol, ITextSymbol)
        Else
            ptextElement.Symbol = ptextSymbol
        End If
        pGraphicsContainer.AddElement(CType(ptextElement, IElement), 4)

    End Sub
#End Region
#Region "图廓与图内对接文字"
    '添加 图廓与图内对接文字
    Public Sub AddConnectedTable()
        ' Draws the adjoining-sheet grid above and to the right of the frame. It is an 8 by 6 cm
        ' box whose top-left corner is 2 cm right of and 2 cm above the frame's top-right corner,
        ' split into columns 2, 4 and 2 cm wide and rows 1.5, 3 and 1.5 cm high. The middle cell
        ' is hatched; compeletjietubiao writes the eight neighbour numbers into the outer cells.
        Dim pObject As IColor '使用pObject设置边线颜色
        pObject = New RgbColor
        pObject.RGB = RGB(0, 0, 0)
        Dim pline As ILineSymbol
        Dim pElement, pElement2 As IElement
        Dim pFillShapeElement As IFillShapeElement
        Dim pFillSymbol As ISimpleFillSymbol
        Dim pGraphicsCon As IGraphicsContainer
        Dim pLineElement As ILineElement
        Dim pPoint As IPoint
        Dim pPointCollection As IPointCollection
        Dim pPolygonElement As IPolygonElement
        Dim pPolyline As IPolyline
        Dim pPolygon As IPolygon
        pline = New SimpleLineSymbol
        pline.Color = pObject
        pGraphicsCon = Me.pGraphicsCon
        ' Reset only rewinds the container's element enumeration; no element is removed.
        pGraphicsCon.Reset()
        pElement2 = CType(Me.pMapFrame, IElement)
        pPolyline = New Polyline
        pPointCollection = New Polyline
        pPoint = New PointClass

        ' 1.2 cm is the margin of the outer border, and the further 0.8 cm puts the box beyond it.
        Dim xdistance As Double = pElement2.Geometry.Envelope.XMax + 1.2 + 0.8
        Dim ydistance As Double = pElement2.Geometry.Envelope.YMax + 1.2 + 0.8
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance + 8
        ydistance = ydistance
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance
        ydistance = ydistance - 6
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance - 8
        ydistance = ydistance
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance
        ydistance = ydistance + 6
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)

        ' The five points close the rectangle back on its first corner and are drawn as one
        ' polyline.
        pPolyline = CType(pPointCollection, IPolyline)
        pLineElement = New LineElement
        pLineElement.Symbol = pline
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = pPolyline
        pGraphicsCon.AddElement(CType(pLineElement, IElement), 3)

        ' After the box, the running point is back at the top-left corner. The next two lines are
        ' the horizontal dividers, 1.5 and 4.5 cm below the top.
        pPolyline = New Polyline
        pPoint = New PointClass
        xdistance = xdistance
        ydistance = ydistance - 1.5
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.FromPoint = pPoint
        pPoint = New PointClass
        xdistance = xdistance + 8
        ydistance = ydistance
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pline
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = pPolyline
        pGraphicsCon.AddElement(CType(pLineElement, IElement), 3)

        pPolyline = New Polyline
        pPoint = New PointClass
        xdistance = xdistance - 8
        ydistance = ydistance - 3
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.FromPoint = pPoint
        pPoint = New PointClass
        xdistance = xdistance + 8
        ydistance = ydistance
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pline
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = pPolyline
        pGraphicsCon.AddElement(CType(pLineElement, IElement), 3)

        pPolyline = New Polyline
        pPoint = New PointClass
        ' The vertical dividers follow, at 2 and 6 cm from the left, each running the box's full 6
        ' cm height.
        xdistance = xdistance - 8 + 2
        ydistance = ydistance + 4.5
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.FromPoint = pPoint
        pPoint = New PointClass
        xdistance = xdistance
        ydistance = ydistance - 6
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pline
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = pPolyline
        pGraphicsCon.AddElement(CType(pLineElement, IElement), 3)

        pPolyline = New Polyline
        pPoint = New PointClass
        xdistance = xdistance + 4
        ydistance = ydistance + 6
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.FromPoint = pPoint
        pPoint = New PointClass
        xdistance = xdistance
        ydistance = ydistance - 6
        pPoint.PutCoords(xdistance, ydistance)
        pPolyline.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pline
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = pPolyline
        pGraphicsCon.AddElement(CType(pLineElement, IElement), 3)

        ' The hatched polygon is the middle cell, from 2 to 6 cm across and from 1.5 to 4.5 cm
        ' down, closed by repeating its first corner.
        pPointCollection = New Polygon
        pPoint = New PointClass
        xdistance = CType(Me.pMapFrame, IElement).Geometry.Envelope.XMax + 1.2 + 0.8 + 2
        ydistance = CType(Me.pMapFrame, IElement).Geometry.Envelope.YMax + 1.2 + 0.8 - 1.5
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance + 4
        ydistance = ydistance
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance
        ydistance = ydistance - 3
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPoint = New PointClass
        xdistance = xdistance - 4
        ydistance = ydistance
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        xdistance = CType(Me.pMapFrame, IElement).Geometry.Envelope.XMax + 1.2 + 0.8 + 2
        ydistance = CType(Me.pMapFrame, IElement).Geometry.Envelope.YMax + 1.2 + 0.8 - 1.5
        pPoint.PutCoords(xdistance, ydistance)
        pPointCollection.AddPoint(pPoint)
        pPolygon = CType(pPointCollection, IPolygon)
        pFillSymbol = New SimpleFillSymbol
        ' Backward-diagonal fill with the same black outline as the grid lines.
        pFillSymbol.Style = esriSimpleFillStyle.esriSFSBackwardDiagonal
        pFillSymbol.Outline = CType(pline, ILineSymbol)
        pPolygonElement = New PolygonElement
        pElement = CType(pPolygonElement, IElement)
        pFillShapeElement = CType(pPolygonElement, IFillShapeElement)
        pElement.Geometry = CType(pPolygon, IGeometry)
        pFillShapeElement.Symbol = CType(pFillSymbol, IFillSymbol)
        pGraphicsCon.AddElement(CType(pPolygonElement, IElement), 3)
    End Sub
#End Region
#Region "添加四角公里值"
    ''' <summary>
    ''' Gives the sheet's bounds in decimal degrees: l1 and l2 are the west and east longitudes, and
    ''' b1 and b2 are the south and north latitudes. For H50G001001 these are l1 = 114, l2 =
    ''' 114.0625, b1 = 31.958333… and b2 = 32. On a parse failure a message is shown and the outputs
    ''' keep their incoming values; Draw4Text passes zeros, so a failure leaves l1 equal to l2.
    ''' </summary>
    Private Sub calcBndByTFH(ByVal tfh As String, ByRef l1 As Double, ByRef l2 As Double, ByRef b1 As Double, ByRef b2 As Double)
        Try
            Dim a1, b11, b22 As Integer
            Dim c1 As String, c2 As String, c3 As String, c4 As String, t As Integer

            c1 = tfh.Substring(0, 1)
            c2 = tfh.Substring(1, 2)
            c3 = tfh.Substring(4, 3)
            c4 = tfh.Substring(7, 3)
            ' Same arithmetic as callBndByTFH but in degrees: a1 is the letter's place times 4°,
            ' and b11 is the column minus 31, times 6°.
            a1 = (Asc(c1) - 65 + 1) * 4 '纬度
            b11 = (Int32.Parse(c2) - 31) * 6  '经度
            Dim x11, y11 As Double
            t = CInt(c3)
            b22 = CInt(c4) - 1
            ' Row t moves the south edge t × 1/24° down from a1, and column c moves the west edge
            ' (c − 1) × 1/16° east.
            x11 = a1 - t * (1 / 24)
            y11 = b11 + b22 * (1 / 16)
            l1 = y11
            l2 = l1 + 1 / 16
            b1 = x11
            b2 = x11 + 1 / 24
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the latitude and longitude of each sheet corner beside it, in degrees, minutes and
    ''' seconds. The latitude degrees go above the corner and its minutes and seconds below; the
    ''' longitude is centred 0.35 cm above the north corners or below the south ones. West-side text
    ''' is right-aligned and east-side text left-aligned, so all of it sits outside the sheet. The
    ''' method needs the corners from AddLTK and the container from LoadMXD.
    ''' </summary>
    Public Sub Draw4Text()
        Dim l1, l2, b1, b2 As Double
        calcBndByTFH(strTHFMXD, l1, l2, b1, b2)
        ' A readable sheet number always gives a width of 1/16 degree; equal bounds mean it could not be parsed.
        If l2 = l1 Then Exit Sub
        'l1,l2表示经度，b1,b2表示纬度
        Dim j1, jm1 As Long
        Dim bm1, bm2 As Long
        Dim js1, bs1 As Double
        Dim sd, sm, ss As String
        Dim pAngleFormat As IAngleFormat
        Dim pNumbericformat As INumberFormat
        Dim myelement As IElement
        pAngleFormat = New AngleFormat
        pNumbericformat = CType(pAngleFormat, INumberFormat)
        With pAngleFormat
            .AngleInDegrees = True
            .DisplayDegrees = True
        End With
        sd = "" : sm = "" : ss = ""
        ' The latitude b1 is split for the south-west corner: j1, jm1 and js1 hold its degrees,
        ' minutes and seconds, while bm1, bm2 and bs1 take the longitude l1.
        ddToDMS(b1, sd, sm, ss)
        j1 = CLng(sd) : jm1 = CLng(sm) : js1 = CDbl(ss)
        sd = "" : sm = "" : ss = ""
        ddToDMS(l1, sd, sm, ss)
        bm1 = CLng(sd) : bm2 = CLng(sm) : bs1 = CDbl(ss)
        Dim myelementcollection As IPointCollection
        myelementcollection = CType(CType(Me.pMapFrame, IElement).Geometry, IPointCollection)
        Dim JdTextElement As ITextElement = New TextElement
        Dim jdTextSymbol As ITextSymbol = New TextSymbol
        myelement = CType(JdTextElement, IElement)
        Dim pPoint As IPoint = New PointClass
        Dim ppPoint As IPoint = New PointClass
        '西南角
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        jdTextSymbol.Size = 5.25
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = pNumbericformat.ValueToString(j1)
        ' Offsets of a few hundredths of a centimetre keep the text just clear of the corner
        ' point.
        ppPoint.PutCoords(pointsw.X - 0.07, pointsw.Y + 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        JdTextElement.Symbol = jdTextSymbol
        ' Minutes and seconds are padded to two digits and followed by a minute mark and a second
        ' mark.
        JdTextElement.Text = Format(jm1, "00") & "'" & Format(js1, "00") & """"
        ppPoint.PutCoords(pointsw.X - 0.05, pointsw.Y - 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = "  " & pNumbericformat.ValueToString(bm1) & Format(bm2, "00") & "'" & Format(bs1, "00") & """"
        pPoint.PutCoords(pointsw.X + 0.02, pointsw.Y - 0.35)
        myelement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        '西北角
        sd = "" : sm = "" : ss = ""
        ' The north-west corner pairs the north latitude b2 with the west longitude l1. The two
        ' eastern corners pair b2 or b1 with l2 in the same way.
        ddToDMS(b2, sd, sm, ss)
        j1 = CLng(sd) : jm1 = CLng(sm) : js1 = CDbl(ss)
        sd = "" : sm = "" : ss = ""
        ddToDMS(l1, sd, sm, ss)
        bm1 = CLng(sd) : bm2 = CLng(sm) : bs1 = CDbl(ss)
        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = pNumbericformat.ValueToString(j1)
        ppPoint.PutCoords(pointnw.X - 0.07, pointnw.Y + 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = Format(jm1, "00") & "'" & Format(js1, "00") & """"
        ppPoint.PutCoords(pointnw.X - 0.05, pointnw.Y - 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = "  " & pNumbericformat.ValueToString(bm1) & Format(bm2, "00") & "'" & Format(bs1, "00") & """"
        pPoint.PutCoords(pointnw.X + 0.02, pointnw.Y + 0.35)
        myelement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        '东北角
        sd = "" : sm = "" : ss = ""
        ddToDMS(b2, sd, sm, ss)
        j1 = CLng(sd) : jm1 = CLng(sm) : js1 = CDbl(ss)
        sd = "" : sm = "" : ss = ""
        ddToDMS(l2, sd, sm, ss)
        bm1 = CLng(sd) : bm2 = CLng(sm) : bs1 = CDbl(ss)
        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = "  " & pNumbericformat.ValueToString(j1)
        ppPoint.PutCoords(pointne.X + 0.07, pointne.Y + 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = " " & Format(jm1, "00") & "'" & Format(js1, "00") & """"
        ppPoint.PutCoords(pointne.X + 0.05, pointne.Y - 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = "  " & pNumbericformat.ValueToString(bm1) & Format(bm2, "00") & "'" & Format(bs1, "00") & """"
        pPoint.PutCoords(pointne.X + 0.02, pointne.Y + 0.35)
        myelement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        '东南角
        sd = "" : sm = "" : ss = ""
        ddToDMS(b1, sd, sm, ss)
        j1 = CLng(sd) : jm1 = CLng(sm) : js1 = CDbl(ss)
        sd = "" : sm = "" : ss = ""
        ddToDMS(l2, sd, sm, ss)
        bm1 = CLng(sd) : bm2 = CLng(sm) : bs1 = CDbl(ss)
        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = "  " & pNumbericformat.ValueToString(j1)
        ppPoint.PutCoords(pointse.X + 0.07, pointse.Y + 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = Format(jm1, "00") & "'" & Format(js1, "00") & """"
        ppPoint.PutCoords(pointse.X + 0.05, pointse.Y - 0.05)
        myelement.Geometry = CType(ppPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

        JdTextElement = New TextElement
        myelement = CType(JdTextElement, IElement)
        jdTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        jdTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        JdTextElement.Symbol = jdTextSymbol
        JdTextElement.Text = "  " & pNumbericformat.ValueToString(bm1) & Format(bm2, "00") & "'" & Format(bs1, "00") & """"
        pPoint.PutCoords(pointse.X + 0.02, pointse.Y - 0.35)
        myelement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(myelement, IElement), 2)

    End Sub
    ''' <summary>
    ''' Rounds the decimal degrees to the nearest whole second and splits that into degree, minute
    ''' and second strings. 31.958333… gives 115050″; 115050 mod 60 leaves 30 seconds, and the 1917
    ''' whole minutes give 31 degrees and 1917 mod 60 = 57 minutes. CInt rounds a half second to the
    ''' even value.
    ''' </summary>
    Private Sub ddToDMS(ByVal dd As Double, ByRef sd As String, ByRef sm As String, ByRef ss As String)
        Dim secs, mins, degs As Integer
        secs = CInt(dd * 3600)
        ss = CStr(secs Mod 60)
        mins = CInt(Math.Floor(secs / 60))
        degs = CInt(Math.Floor(mins / 60))
        mins = mins Mod 60
        sd = CStr(degs)
        sm = CStr(mins)
    End Sub
#End Region
#Region "加网格线"
    ''' <summary>
    ''' Draws the kilometre grid: vertical lines at each whole thousand of x and horizontal lines at
    ''' each whole thousand of y, 10 cm apart, running 1.2 cm past the frame, with the kilometre
    ''' number at both ends. Labels split the count into a bold last two digits and a smaller prefix
    ''' of the remaining digits. The prefix appears only on the first line, on lines whose digits
    ''' are 00 and on the last line. It needs x(0) and y(0) from Getxy4.
    ''' </summary>
    Public Sub SetMapGrid()
        Dim bk As Short
        Dim pFontdisp As IFontDisp
        Dim pElement As IElement
        Dim pElement2 As IElement
        Dim pLineElement As ILineElement
        Dim pDbl As Double
        Dim pPoint, pPoint2 As IPoint
        pPoint2 = New PointClass
        pElement = CType(Me.pMapFrame, IElement)
        Dim pDisplayCol As IColor = New RgbColor
        pDisplayCol.RGB = RGB(0, 0, 0)
        Dim pSimpleLineSymbol As ISimpleLineSymbol
        pSimpleLineSymbol = New SimpleLineSymbol
        pSimpleLineSymbol.Color = pDisplayCol
        pSimpleLineSymbol.Style = esriSimpleLineStyle.esriSLSInsideFrame
        pSimpleLineSymbol.Width = 0.1
        Dim pTextElement8 As ITextElement
        Dim pTextSymbol As ITextSymbol
        ' pDbl is the page distance from the frame's left edge to the first whole kilometre east
        ' of x(0): the remaining map units times 100 / 10000 cm. For x(0) = 512350 the next
        ' kilometre is 513000, 650 units away, so pDbl = 6.5 cm. An x(0) already on a kilometre
        ' still moves to the next one, giving 10 cm.
        pDbl = (100 * ((Int(Me.x(0) / 1000) + 1) * 1000 - Me.x(0))) / 10000
        Dim pPointCollection As IPolyline
        '-------------------画第一根纵坐标线--------------------------
        pPointCollection = New Polyline
        pPoint = New PointClass
        ' Each vertical line runs from 1.2 cm below the frame to 1.2 cm above it, matching the
        ' outer border drawn by AddMapFrame.
        pPoint.PutCoords(pElement.Geometry.Envelope.XMin + pDbl, pElement.Geometry.Envelope.YMin - 1.2)
        pPointCollection.FromPoint = pPoint
        pFontdisp = New StdFont
        pFontdisp.Bold = True
        pFontdisp.Size = 13
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = pFontdisp
        pElement2 = CType(pTextElement8, IElement)
        ' The bold label is the kilometre number mod 100, so 513 gives 13; unlike the loop, this
        ' first label is not zero-padded. The prefix set below is Int(513 / 100) = 5.
        pTextElement8.Text = CStr((Int(Me.x(0) / 1000) + 1) Mod 100)
        pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.1)
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pTextElement8.Symbol = pTextSymbol
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        pFontdisp = New StdFont
        pFontdisp.Bold = False
        pFontdisp.Size = 10
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = pFontdisp
        pTextElement8.Symbol = pTextSymbol
        pTextElement8.Text = CStr(Int((Int(Me.x(0) / 1000) + 1) / 100))
        pElement2 = CType(pTextElement8, IElement)
        ' The prefix is right-aligned to the left of the line and the two digits are left-aligned
        ' to its right, so together they read as the full number across the line.
        pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.18)
        pPoint.Y = pPoint.Y + 0.1
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        pPoint = New PointClass
        pPoint.PutCoords(pElement.Geometry.Envelope.XMin + pDbl, pElement.Geometry.Envelope.YMax + 1.2)
        pPointCollection.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pElement2 = CType(pLineElement, IElement)
        pElement2.Geometry = CType(pPointCollection, IGeometry)
        pGraphicsCon.AddElement(pElement2, 2)
        pFontdisp = New StdFont
        pFontdisp.Bold = True
        pFontdisp.Size = 13
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.Font = pFontdisp
        pElement2 = CType(pTextElement8, IElement)
        pTextElement8.Text = CStr((Int(Me.x(0) / 1000) + 1) Mod 100)
        pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y - 0.1)
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pTextElement8.Symbol = pTextSymbol
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        pFontdisp = New StdFont
        pFontdisp.Bold = False
        pFontdisp.Size = 10
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.Font = pFontdisp
        pTextElement8.Symbol = pTextSymbol
        pTextElement8.Text = CStr(Int((Int(Me.x(0) / 1000) + 1) / 100))
        pElement2 = CType(pTextElement8, IElement)
        pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y - 0.1)
        pPoint.Y = pPoint.Y - 0.1
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        ' Lines repeat every 10 cm, one per kilometre, for as many as fit in the frame width after
        ' the first. With a 56 cm frame and a pDbl of 6.5, that is Int(49.5 / 10) = 4 more lines.
        For bk = 1 To Int((pElement.Geometry.Envelope.Width - pDbl) / 10)
            '---------------------------画第bk根纵线--------------------------
            pPoint = New PointClass
            pPointCollection = New Polyline
            pPoint.PutCoords(pElement.Geometry.Envelope.XMin + pDbl + bk * 10, pElement.Geometry.Envelope.YMin - 1.2)
            pPointCollection.FromPoint = pPoint
            pFontdisp = New StdFont
            pFontdisp.Bold = True
            pFontdisp.Size = 13
            pTextElement8 = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTextSymbol.Font = pFontdisp
            pElement2 = CType(pTextElement8, IElement)
            ' Line bk shows kilometre Int(x(0) / 1000) + bk + 1, zero-padded to two digits, so for
            ' 512350 the first loop line prints 14.
            pTextElement8.Text = Format((Int(Me.x(0) / 1000) + bk + 1) Mod 100, "00")
            pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.1)
            pElement2.Geometry = CType(pPoint2, IGeometry)
            pTextElement8.Symbol = pTextSymbol
            pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            ' The prefix appears where the two digits roll over to 00, marking a new hundred, and
            ' on the last line.
            If Format((Int(Me.x(0) / 1000) + bk + 1) Mod 100, "00") = "00" Or bk = Int((pElement.Geometry.Envelope.Width - pDbl) / 10) Then
                pFontdisp = New StdFont
                pFontdisp.Bold = False
                pFontdisp.Size = 10
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                pTextSymbol.Font = pFontdisp
                pTextElement8.Symbol = pTextSymbol
                pTextElement8.Text = CStr(Int((Int(Me.x(0) / 1000) + bk + 1) / 100))
                pElement2 = CType(pTextElement8, IElement)
                pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.18)
                pPoint.Y = pPoint.Y + 0.1
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            End If
            pPoint = New PointClass
            pPoint.PutCoords(pElement.Geometry.Envelope.XMin + pDbl + bk * 10, pElement.Geometry.Envelope.YMax + 1.2)
            pPointCollection.ToPoint = pPoint
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement2 = CType(pLineElement, IElement)
            pElement2.Geometry = CType(pPointCollection, IGeometry)
            pGraphicsCon.AddElement(pElement2, 2)
            pFontdisp = New StdFont
            pFontdisp.Bold = True
            pFontdisp.Size = 13
            pTextElement8 = New TextElement
            pTextSymbol = New TextSymbol
            pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTextSymbol.Font = pFontdisp
            pElement2 = CType(pTextElement8, IElement)
            pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y - 0.1)
            pTextElement8.Text = Format((Int(Me.x(0) / 1000) + bk + 1) Mod 100, "00")
            pElement2.Geometry = CType(pPoint2, IGeometry)
            pTextElement8.Symbol = pTextSymbol
            pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            If Format((Int(Me.x(0) / 1000) + bk + 1) Mod 100, "00") = "00" Or bk = Int((pElement.Geometry.Envelope.Width - pDbl) / 10) Then
                pFontdisp = New StdFont
                pFontdisp.Bold = False
                pFontdisp.Size = 10
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
                pTextSymbol.Font = pFontdisp
                pTextElement8.Symbol = pTextSymbol
                pTextElement8.Text = CStr(Int((Int(Me.x(0) / 1000) + bk + 1) / 100))
                pElement2 = CType(pTextElement8, IElement)
                pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y - 0.1)
                pPoint.Y = pPoint.Y - 0.1
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            End If
        Next
        Dim pEvelope4 As IEnvelope = New EnvelopeClass
        ' The same offset rule for y(0): the page distance from the frame's bottom to the first
        ' whole kilometre north of it.
        pDbl = (100 * ((Int(Me.y(0) / 1000) + 1) * 1000 - Me.y(0))) / 10000
        '-------------------画第一根横坐标线--------------------------
        pPointCollection = New Polyline
        pPoint = New PointClass
        pPoint.PutCoords(pElement.Geometry.Envelope.XMin - 1.2, pElement.Geometry.Envelope.YMin + pDbl)
        pPointCollection.FromPoint = pPoint
        pFontdisp = New StdFont
        pFontdisp.Bold = False
        pFontdisp.Size = 10
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = pFontdisp
        pTextElement8.Symbol = pTextSymbol
        pTextElement8.Text = CStr(Int((Int(Me.y(0) / 1000) + 1) / 100))
        pElement2 = CType(pTextElement8, IElement)
        pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        ' The measured width of the prefix sets where the bold digits start, 0.2 cm plus that
        ' width from the line end, so the bold digits begin after the prefix.
        pElement2.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEvelope4)

        pFontdisp = New StdFont
        pFontdisp.Bold = True
        pFontdisp.Size = 13
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = pFontdisp
        pElement2 = CType(pTextElement8, IElement)
        pTextElement8.Text = CStr((Int(Me.y(0) / 1000) + 1) Mod 100)
        pPoint2.PutCoords(pPoint.X + 0.2 + pEvelope4.Width, pPoint.Y + 0.05)
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pTextElement8.Symbol = pTextSymbol
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        pPoint = New PointClass
        pPoint.PutCoords(pElement.Geometry.Envelope.XMax + 1.2, pElement.Geometry.Envelope.YMin + pDbl)
        pPointCollection.ToPoint = pPoint
        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pElement2 = CType(pLineElement, IElement)
        pElement2.Geometry = CType(pPointCollection, IGeometry)
        pGraphicsCon.AddElement(pElement2, 2)
        pFontdisp = New StdFont
        pFontdisp.Bold = True
        pFontdisp.Size = 13
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = pFontdisp
        pElement2 = CType(pTextElement8, IElement)
        pTextElement8.Text = CStr((Int(Me.y(0) / 1000) + 1) Mod 100)
        pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pTextElement8.Symbol = pTextSymbol
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        pElement2.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEvelope4)
        pFontdisp = New StdFont
        pFontdisp.Bold = False
        pFontdisp.Size = 10
        pTextElement8 = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
        pTextSymbol.Font = pFontdisp
        pTextElement8.Symbol = pTextSymbol
        pTextElement8.Text = CStr(Int((Int(Me.y(0) / 1000) + 1) / 100))
        pElement2 = CType(pTextElement8, IElement)
        ' At the right end the order is mirrored: the bold digits are right-aligned against the
        ' line end, and the prefix is placed left of their measured width.
        pPoint2.PutCoords(pPoint.X - 0.2 - pEvelope4.Width, pPoint.Y + 0.05)
        pPoint.X = pPoint.X - 1
        pElement2.Geometry = CType(pPoint2, IGeometry)
        pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
        ' Horizontal lines repeat every 10 cm up the frame height, as the vertical ones do across
        ' its width.
        For bk = 1 To Int((pElement.Geometry.Envelope.Height - pDbl) / 10)
            '---------------------------画第bk根横向线--------------------------
            pPointCollection = New Polyline
            pPoint = New PointClass
            pPoint.PutCoords(pElement.Geometry.Envelope.XMin - 1.2, pElement.Geometry.Envelope.YMin + pDbl + bk * 10)
            pPointCollection.FromPoint = pPoint
            ' Only rows that show the prefix need its measured width. Other rows place the bold
            ' digits 0.1 cm in from the line start.
            If Format((Int(Me.y(0) / 1000) + bk + 1) Mod 100, "00") = "00" Or bk = Int((pElement.Geometry.Envelope.Height - pDbl) / 10) Then

                pFontdisp = New StdFont
                pFontdisp.Bold = False
                pFontdisp.Size = 10
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = pFontdisp
                pTextElement8.Symbol = pTextSymbol
                pTextElement8.Text = CStr(Int((Int(Me.y(0) / 1000) + bk + 1) / 100))
                pElement2 = CType(pTextElement8, IElement)
                pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
                pElement2.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEvelope4)
                pFontdisp = New StdFont
                pFontdisp.Bold = True
                pFontdisp.Size = 13
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = pFontdisp
                pElement2 = CType(pTextElement8, IElement)
                pTextElement8.Text = CStr((Int(Me.y(0) / 1000) + bk + 1) Mod 100)
                pPoint2.PutCoords(pPoint.X + 0.2 + pEvelope4.Width, pPoint.Y + 0.05)
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pTextElement8.Symbol = pTextSymbol
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            Else
                pFontdisp = New StdFont
                pFontdisp.Bold = True
                pFontdisp.Size = 13
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = pFontdisp
                pElement2 = CType(pTextElement8, IElement)
                pTextElement8.Text = CStr((Int(Me.y(0) / 1000) + bk + 1) Mod 100)
                pPoint2.PutCoords(pPoint.X + 0.1, pPoint.Y + 0.05)
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pTextElement8.Symbol = pTextSymbol
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            End If
            pPoint = New PointClass
            pPoint.PutCoords(pElement.Geometry.Envelope.XMax + 1.2, pElement.Geometry.Envelope.YMin + pDbl + bk * 10)
            pPointCollection.ToPoint = pPoint
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement2 = CType(pLineElement, IElement)
            pElement2.Geometry = CType(pPointCollection, IGeometry)
            pGraphicsCon.AddElement(pElement2, 2)
            If Format((Int(Me.y(0) / 1000) + bk + 1) Mod 100, "00") = "00" Or bk = Int((pElement.Geometry.Envelope.Height - pDbl) / 10) Then
                pFontdisp = New StdFont
                pFontdisp.Bold = True
                pFontdisp.Size = 13
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = pFontdisp
                pElement2 = CType(pTextElement8, IElement)
                pTextElement8.Text = CStr((Int(Me.y(0) / 1000) + bk + 1) Mod 100)
                pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pTextElement8.Symbol = pTextSymbol
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
                pElement2.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEvelope4)
                pFontdisp = New StdFont
                pFontdisp.Bold = False
                pFontdisp.Size = 10
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = pFontdisp
                pTextElement8.Symbol = pTextSymbol
                pTextElement8.Text = CStr(Int((Int(Me.y(0) / 1000) + bk + 1) / 100))
                pElement2 = CType(pTextElement8, IElement)
                pPoint2.PutCoords(pPoint.X - 0.2 - pEvelope4.Width, pPoint.Y + 0.05)
                pPoint.X = pPoint.X - 1
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
            Else
                pFontdisp = New StdFont
                pFontdisp.Bold = True
                pFontdisp.Size = 13
                pTextElement8 = New TextElement
                pTextSymbol = New TextSymbol
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABaseline
                pTextSymbol.Font = pFontdisp
                pElement2 = CType(pTextElement8, IElement)
                pTextElement8.Text = CStr((Int(Me.y(0) / 1000) + bk + 1) Mod 100)
                pPoint2.PutCoords(pPoint.X - 0.1, pPoint.Y + 0.05)
                pElement2.Geometry = CType(pPoint2, IGeometry)
                pTextElement8.Symbol = pTextSymbol
                pGraphicsCon.AddElement(CType(pTextElement8, IElement), 2)
                pElement2.QueryBounds(CType(Me.pPageLayOutCtl.ActiveView.ScreenDisplay, IDisplay), pEvelope4)
            End If
        Next
    End Sub

#End Region
#Region "添加图幅框"
    '添加图幅框

    Public Sub AddMapFrame()
        ' Draws the thick outer border: a 3-point-wide closed polyline 1.2 cm outside the map
        ' frame on every side. getPolygon builds the same rectangle, and the grid lines and edge
        ' lines stop on it.
        Dim mSpace As Double = 1.2
        Dim xmin, ymin, xmax, ymax As Double
        Dim pSimpleLineSymbol As ISimpleLineSymbol
        Dim pDisplayColor As IColor
        Dim pLineElement As ILineElement
        Dim pPointCollection As IPointCollection
        Dim pPoint As IPoint
        Dim pElement As IElement
        Dim pEnvelope As IEnvelope
        pPointCollection = New Polyline
        pDisplayColor = New RgbColor
        pDisplayColor.RGB = RGB(0, 0, 0)
        pSimpleLineSymbol = New SimpleLineSymbol
        pSimpleLineSymbol.Color = pDisplayColor
        pSimpleLineSymbol.Width = 3
        pElement = CType(Me.pMapFrame, IElement)
        pEnvelope = pElement.Geometry.Envelope
        xmax = pEnvelope.XMax
        ymax = pEnvelope.YMax
        xmin = pEnvelope.XMin
        ymin = pEnvelope.YMin
        pEnvelope = Nothing
        pPoint = New PointClass
        ' The fifth point repeats the first, so the polyline closes the rectangle.
        pPoint.PutCoords(xmin - mSpace, ymin - mSpace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmax + mSpace, ymin - mSpace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmax + mSpace, ymax + mSpace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmin - mSpace, ymax + mSpace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmin - mSpace, ymin - mSpace)
        pPointCollection.AddPoint(pPoint)
        Dim pPolyline As IPolyline
        pPolyline = CType(pPointCollection, IPolyline)
        pLineElement = New LineElement
        pLineElement.Symbol = pSimpleLineSymbol
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = CType(pPolyline, IGeometry)
        pGraphicsCon.AddElement(pElement, 1)
    End Sub
#End Region
#Region "地图投影设置"
    '图廓整饰
    ''' <summary>
    ''' 根据图幅号设置出图投影
    ''' </summary>
    ''' <param name="strTFH">图幅号</param>
    Private Sub setpPMXDProject(ByVal strTFH As String)
        ' Chooses the output projection by the input data's factory code: codes from 2370 to 2390
        ' take GetJX, and every other code takes GetJXDH. Both read only the sheet number and
        ' differ only in the base code they add to.
        If pSR.FactoryCode > 2369 And pSR.FactoryCode < 2391 Then
            pProjectMXD = GetJX(strTFH)
        Else
            pProjectMXD = GetJXDH(strTFH)
        End If
    End Sub
    ''' <summary>
    ''' 计算图幅的中央经线，返回对应的投影坐标系
    ''' </summary>
    ''' <param name="strTFH">图幅号</param>
    Private Function GetJX(ByVal strTFH As String) As ISpatialReference
        ' Derives a central meridian from the two column digits at index 1–2 and the sheet's
        ' column, then returns the projected system with factory code 2385 + (meridian − 120) / 3.
        ' For H50G001001 the digits are 50 and the column's last two digits are 01, so the
        ' meridian is (50 − 1) × 6 − 180 = 114 and the code is 2385 − 2 = 2383. Columns 25 to 72
        ' add 3 degrees, and 73 or more add 6.
        Dim TFM_Q, JX As Integer
        Dim TFM_h As Integer
        Dim color As String
        Dim pSRFac As ISpatialReferenceFactory2
        pSRFac = New SpatialReferenceEnvironment
        '1:100万图幅列号
        color = strTFH.Substring(1, 2)
        TFM_Q = CInt(color)
        ' Only the last two digits of the three-digit column are read. A value of 00 matches no
        ' range and leaves JX at 0.
        color = strTFH.Substring(8, 2)
        TFM_h = CInt(color)
        If TFM_h > 0 And TFM_h < 25 Then JX = (TFM_Q - 1) * 6 - 180
        If TFM_h > 24 And TFM_h < 73 Then JX = (TFM_Q - 1) * 6 + 3 - 180
        If TFM_h > 72 Then JX = (TFM_Q - 1) * 6 + 6 - 180
        Dim pProjectMap As IProjectedCoordinateSystem
        pProjectMap = pSRFac.CreateProjectedCoordinateSystem(CInt(2385 + (JX - 120) / 3))
        Return pProjectMap
    End Function
    ''' <summary>
    ''' Uses the same meridian rule as GetJX with base code 2364, so H50G001001 gives 2364 − 2 =
    ''' 2362.
    ''' </summary>
    Private Function GetJXDH(ByVal strTFH As String) As ISpatialReference
        '大地转换平面
        Dim TFM_Q, JX As Integer
        Dim TFM_h As Integer
        Dim color As String
        Dim pSRFac As ISpatialReferenceFactory2
        pSRFac = New SpatialReferenceEnvironment
        '1:100万图幅列号
        color = strTFH.Substring(1, 2)
        TFM_Q = CInt(color)
        color = strTFH.Substring(8, 2)
        TFM_h = CInt(color)
        If TFM_h > 0 And TFM_h < 25 Then JX = (TFM_Q - 1) * 6 - 180
        If TFM_h > 24 And TFM_h < 73 Then JX = (TFM_Q - 1) * 6 + 3 - 180
        If TFM_h > 72 Then JX = (TFM_Q - 1) * 6 + 6 - 180
        Dim pProjectMap As IProjectedCoordinateSystem
        pProjectMap = pSRFac.CreateProjectedCoordinateSystem(CInt(2364 + (JX - 120) / 3))
        Return pProjectMap
    End Function
    '页面坐标系换算
    ''' <summary>
    ''' 地图坐标换算为页面坐标
    ''' </summary>
    ''' <param name="Pponit">地图坐标点</param>
    ''' <returns>页面坐标点</returns>
    Public Function pltopage(ByVal Pponit As IPoint) As IPoint
        ' Maps a point in map units to page centimetres through the frame: the offset from the
        ' MapBounds minimum is divided by the bounds-to-frame size ratio and added to the frame's
        ' minimum. With bounds 5600 units wide on a 56 cm frame the ratio is 100, so a point 650
        ' units east of the bounds' XMin lands 6.5 cm right of the frame's left edge. A new point
        ' is returned, and the input keeps its coordinates.
        Dim mPoint As IPoint = New PointClass
        mPoint.PutCoords(Pponit.X, Pponit.Y)
        Dim pMapEnvelope, pFrameEnvelope As IEnvelope
        Dim pElement As IElement
        Dim pRatioX, pRatioY As Double
        pElement = CType(Me.pMapFrame, IElement)
        pMapEnvelope = pElement.Geometry.Envelope
        pFrameEnvelope = Me.pMapFrame.MapBounds
        pRatioX = pFrameEnvelope.Width / pMapEnvelope.Width
        pRatioY = pFrameEnvelope.Height / pMapEnvelope.Height

        mPoint.X = (mPoint.X - pFrameEnvelope.XMin) / pRatioX + pMapEnvelope.XMin
        mPoint.Y = (mPoint.Y - pFrameEnvelope.YMin) / pRatioY + pMapEnvelope.YMin
        Return mPoint
    End Function
    '添加图廓线
    Public Sub AddLTK()
        ' Draws the sheet's four edges as page lines and records its corner points. The edges come
        ' from calcBndByTFH, extended 60″ beyond each corner, and are cut to the outer-border
        ' rectangle from getPolygon so they end on it. Each corner is taken where two unclipped
        ' edges cross. Any failure shows a message and leaves the remaining corners unset.
        Try
            Dim pGeophoto As IGeometry
            Dim pColor As IColor
            Dim pElement As IElement
            Dim pLineElement As ILineElement
            Dim westPoints As IPointCollection = New PolylineClass
            Dim eastPoints As IPointCollection = New PolylineClass
            Dim southPoints As IPointCollection = New PolylineClass
            Dim northPoints As IPointCollection = New PolylineClass
            ' The ByRef collections come back filled with page-centimetre vertices; the returned
            ' polygon is not used here.
            calcBndByTFH(strTHFMXD, westPoints, eastPoints, southPoints, northPoints)
            Dim pPloyGon As IPolygon = New Polygon
            Dim WestLine, EastLine, SouthLine, NorthLine As Polyline
            Dim WestClip, EastClip, SouthClip, NorthClip As Polyline
            WestLine = CType(westPoints, Polyline)
            EastLine = CType(eastPoints, Polyline)
            SouthLine = CType(southPoints, Polyline)
            NorthLine = CType(northPoints, Polyline)

            pPloyGon = getPolygon()
            Dim ptopoper As ITopologicalOperator = New PolygonClass
            ptopoper = CType(pPloyGon, ITopologicalOperator)
            ' Intersect with dimension 1 keeps the parts of each edge line that lie inside the
            ' outer rectangle.
            WestClip = CType(ptopoper.Intersect(WestLine, esriGeometryDimension.esriGeometry1Dimension), Polyline)
            EastClip = CType(ptopoper.Intersect(EastLine, esriGeometryDimension.esriGeometry1Dimension), Polyline)
            SouthClip = CType(ptopoper.Intersect(SouthLine, esriGeometryDimension.esriGeometry1Dimension), Polyline)
            NorthClip = CType(ptopoper.Intersect(NorthLine, esriGeometryDimension.esriGeometry1Dimension), Polyline)

            ptopoper = CType(WestLine, ITopologicalOperator)
            pointsw = New PointClass
            ' Crossing two edge lines gives a point set, and the top-right of its envelope is used
            ' as the corner; with a single crossing, that is the point itself.
            pGeophoto = ptopoper.Intersect(SouthLine, esriGeometryDimension.esriGeometry0Dimension) '利用交点获得图廓点
            pointsw.PutCoords(pGeophoto.Envelope.XMax, pGeophoto.Envelope.YMax)

            ptopoper = CType(SouthLine, ITopologicalOperator)
            pointse = New PointClass
            pGeophoto = ptopoper.Intersect(EastLine, esriGeometryDimension.esriGeometry0Dimension)
            pointse.PutCoords(pGeophoto.Envelope.XMax, pGeophoto.Envelope.YMax)

            ptopoper = CType(EastLine, ITopologicalOperator)
            pointne = New PointClass
            pGeophoto = ptopoper.Intersect(NorthLine, esriGeometryDimension.esriGeometry0Dimension)
            pointne.PutCoords(pGeophoto.Envelope.XMax, pGeophoto.Envelope.YMax)

            ptopoper = CType(NorthLine, ITopologicalOperator)
            pointnw = New PointClass
            pGeophoto = ptopoper.Intersect(WestLine, esriGeometryDimension.esriGeometry0Dimension)
            pointnw.PutCoords(pGeophoto.Envelope.XMax, pGeophoto.Envelope.YMax)

            pColor = New RgbColor
            pColor.RGB = RGB(0, 0, 0)
            Dim pSimpleLineSymbol As ISimpleLineSymbol = New SimpleLineSymbol
            pSimpleLineSymbol.Color = pColor
            pSimpleLineSymbol.Width = 1

            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement = CType(pLineElement, IElement)
            pElement.Geometry = WestClip
            pGraphicsCon.AddElement(pElement, 2)   '添加到视图框
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement = CType(pLineElement, IElement)
            pElement.Geometry = EastClip
            pGraphicsCon.AddElement(pElement, 2)
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement = CType(pLineElement, IElement)
            pElement.Geometry = SouthClip
            pGraphicsCon.AddElement(pElement, 2)
            pLineElement = New LineElement
            pLineElement.Symbol = pSimpleLineSymbol
            pElement = CType(pLineElement, IElement)
            pElement.Geometry = NorthClip
            pGraphicsCon.AddElement(pElement, 2)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' 指定图幅范围的面及四条图廓边线
    ''' </summary>
    ''' <param name="tfh">输入图幅号</param>
    ''' <param name="pPointcollection1">西边线</param>
    ''' <param name="pPointcollection2">东边线</param>
    ''' <param name="pPointcollection3">南边线</param>
    ''' <param name="pPointcollection4">北边线</param>
    ''' <returns>面要素</returns>
    Private Function calcBndByTFH(ByVal tfh As String, ByRef pPointcollection1 As IPointCollection, ByRef pPointcollection2 As IPointCollection, ByRef pPointcollection3 As IPointCollection, ByRef pPointcollection4 As IPointCollection) As Polygon
        Try
            Dim x1, y1 As Double
            Dim a1, b1, b2 As Integer
            Dim gridnum As Integer
            Dim c1 As String, c2 As String, c3 As String, c4 As String, t As Integer
            '0号角点度转化
            c1 = tfh.Substring(0, 1)
            c2 = tfh.Substring(1, 2)
            c3 = tfh.Substring(4, 3)
            c4 = tfh.Substring(7, 3)
            a1 = (Asc(c1) - 65 + 1) * 4 * 3600 '纬度的秒数
            b1 = (Int32.Parse(c2) - 31) * 6 * 3600  '经度的秒数
            t = CInt(c3)
            b2 = CInt(c4) - 1
            Dim latS, lonW As Integer
            latS = CInt(a1 - t * (1 / 24) * 3600) '分幅
            lonW = CInt(b1 + b2 * (1 / 16) * 3600) '分幅
            Dim pPoint1 As IPoint
            Dim pPointcollection As IPointCollection
            pPoint1 = New PointClass
            pPointcollection = New PolygonClass
            Dim lonWExt, lonE, lonEExt, latSExt, latN, latNExt As Integer
            ' The 60″ extension carries the edges past the corners, so they can be clipped to the
            ' outer border and crossed with one another to find each corner.
            lonWExt = lonW - 60
            lonE = CInt(lonW + 1 / 16 * 3600)
            lonEExt = lonE + 60
            latSExt = latS - 60
            latN = CInt(latS + 1 / 24 * 3600)
            latNExt = latN + 60
            Dim kd1, kd2 As Integer
            kd1 = lonE - lonW
            kd2 = latN - latS
            Dim nrows, ncolumn As Integer
            nrows = latNExt - latSExt + 1 '纬度差
            ncolumn = lonEExt - lonWExt + 1 '经度差

            ' The west and east lines share their latitudes, so one loop fills both.
            For gridnum = 0 To nrows - 1 '西边线和东边线
                x1 = (latSExt + gridnum) / 3600 '纬度的秒数/度
                y1 = lonW / 3600 '经度
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection1.AddPoint(pPoint1)
                x1 = (latSExt + gridnum) / 3600
                y1 = lonE / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection2.AddPoint(pPoint1)
            Next
            For gridnum = 0 To ncolumn - 1 '南边线和北边线
                x1 = latS / 3600
                y1 = (lonWExt + gridnum) / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection3.AddPoint(pPoint1)
                x1 = latN / 3600
                y1 = (lonWExt + gridnum) / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection4.AddPoint(pPoint1)
            Next
            For gridnum = 0 To kd2 - 1 '西边
                x1 = (latS + gridnum) / 3600
                y1 = lonW / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            For gridnum = 0 To kd1 - 1 '北边
                x1 = latN / 3600
                y1 = (lonW + gridnum) / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            For gridnum = 0 To kd2 - 1 '东边
                x1 = (latN - gridnum) / 3600
                y1 = lonE / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            For gridnum = 0 To kd1 - 1 '南边
                x1 = latS / 3600
                y1 = (lonE - gridnum) / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            Dim pPolygonReturn As Polygon
            pPolygonReturn = New PolygonClass
            For gridnum = 0 To kd2 - 1
                x1 = (latS + gridnum) / 3600
                y1 = lonW / 3600
                pPoint1.PutCoords(y1, x1)
                pPoint1 = BLtoPMTKX(pPoint1)
                pPoint1 = pltopage(pPoint1)
                pPointcollection.AddPoint(pPoint1)
            Next
            pPolygonReturn = CType(pPointcollection, Polygon)
            Dim pPolygonElement As IPolygonElement = New PolygonElement
            Dim bbb As IElement
            bbb = CType(pPolygonElement, IElement)
            bbb.Geometry = pPolygonReturn
            '闭合
            Dim pTopolong As ITopologicalOperator
            pTopolong = CType(pPolygonReturn, ITopologicalOperator)
            pTopolong.Simplify()
            Return pPolygonReturn
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Projects the passed point in place, as BLtoPM does, and returns that same object.
    ''' </summary>
    Private Function BLtoPMTKX(ByVal pPoint As IPoint) As IPoint
        pPoint.SpatialReference = Me.GCS
        pPoint.Project(pProjectMXD)
        Return pPoint
    End Function
    '获得矩形范围的多边形
    ''' <summary>
    ''' 获得矩形范围的多边形
    ''' </summary>
    Private Function getPolygon() As IPolygon
        ' Returns the rectangle 1.2 cm outside the map frame on each side, the same outline
        ' AddMapFrame draws. The frame is found as the one holding the focus map, not read from
        ' pMapFrame.
        Dim pPoint As IPoint = New PointClass
        Dim pPointCollection As IPointCollection = New Polygon
        Dim xmin, ymin, xmax, ymax As Double
        Dim mspace As Double = 1.2
        Dim pElement As IElement
        Dim pMapFrame As IMapFrame
        pMapFrame = CType(Me.pPageLayOutCtl.ActiveView.GraphicsContainer.FindFrame(pPageLayOutCtl.ActiveView.FocusMap), IMapFrame)
        pElement = CType(pMapFrame, IElement)
        Dim pEnvelope As IEnvelope
        pEnvelope = pElement.Geometry.Envelope
        xmax = pEnvelope.XMax
        ymax = pEnvelope.YMax
        xmin = pEnvelope.XMin
        ymin = pEnvelope.YMin
        pEnvelope = Nothing
        pPoint.PutCoords(xmin - mspace, ymin - mspace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmax + mspace, ymin - mspace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmax + mspace, ymax + mspace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmin - mspace, ymax + mspace)
        pPointCollection.AddPoint(pPoint)
        pPoint.PutCoords(xmin - mspace, ymin - mspace)
        pPointCollection.AddPoint(pPoint)
        Dim pPolygon As IPolygon
        pPolygon = CType(pPointCollection, IPolygon)
        Dim Ppologonoperator As ITopologicalOperator
        Ppologonoperator = CType(pPolygon, ITopologicalOperator)
        Ppologonoperator.Simplify() '闭合
        Return pPolygon
    End Function
#End Region
#Region "图例整饰"
    '接图表整饰
    Public Sub compeletjietubiao()
        ' Writes the eight neighbouring sheet numbers into the outer cells of the grid drawn by
        ' AddConnectedTable. North, south, east and west come from the current number, and the
        ' diagonals are the north and south neighbours of the east and west ones. Each number is
        ' spaced by ChageeString and anchored by its top-left corner, stepping clockwise around
        ' the cells from the top-left one.
        Dim pFontkdisp As IFontDisp
        Dim pElement As IElement
        Dim pTextElement As ITextElement
        Dim pTextSymbol As ITextSymbol
        Dim strNorth As String = ""
        Dim strSouth As String = ""
        Dim strWest As String = ""
        Dim strEast As String = ""
        strNorth = NorthCovertString(strTHFMXD)
        strSouth = SouthCovertString(strTHFMXD)
        strWest = LeftCovertString(strTHFMXD)
        strEast = RightCovertString(strTHFMXD)
        Dim str1 As String = ""
        Dim str2 As String = ""
        str1 = NorthCovertString(strEast)
        Dim str3 As String = ""
        Dim str4 As String = ""
        str2 = SouthCovertString(strEast)
        str3 = NorthCovertString(strWest)
        str4 = SouthCovertString(strWest)
        Dim pPoint As IPoint = New PointClass
        pFontkdisp = New StdFont
        pTextSymbol = New TextSymbol
        pTextElement = New TextElement
        pFontkdisp.Bold = False
        pFontkdisp.Name = "等线体"
        pFontkdisp.Size = 9
        pElement = CType(Me.pMapFrame, IElement)
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
        pTextSymbol.Font = pFontkdisp
        pTextElement.Symbol = pTextSymbol
        str3 = ChageeString(str3)
        pTextElement.Text = str3 '左上
        ' The grid's top-left corner is 2 cm right of and 2 cm above the frame's top-right corner,
        ' so this point is 0.1 cm in from it and 0.3 cm down.
        Dim dfPx As Double = (pElement.Geometry.Envelope.XMax) + 2.1
        Dim dfPy As Double = (pElement.Geometry.Envelope.YMax) + 1.7
        pElement = CType(pTextElement, IElement)
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '上
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        ' Steps of 3 and 2.95 cm land in the 4 cm middle column and the right column; steps of 2.1
        ' and 2.35 cm land in the middle and bottom rows.
        dfPx = dfPx + 3
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        strNorth = ChageeString(strNorth)
        pTextElement.Text = strNorth
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '右上
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        dfPx = dfPx + 2.95
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        str1 = ChageeString(str1)
        pTextElement.Text = str1
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '右
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        dfPx = dfPx
        dfPy = dfPy - 2.1
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        strEast = ChageeString(strEast)
        pTextElement.Text = strEast
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '右下
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        dfPx = dfPx
        dfPy = dfPy - 2.35
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        str2 = ChageeString(str2)
        pTextElement.Text = str2
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '下
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        dfPx = dfPx - 3
        dfPy = dfPy
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        strSouth = ChageeString(strSouth)
        pTextElement.Text = strSouth
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '左下
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        dfPx = dfPx - 2.95
        dfPy = dfPy
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        str4 = ChageeString(str4)
        pTextElement.Text = str4
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
        pTextElement = New TextElement '左
        pTextElement.Symbol = pTextSymbol
        pElement = CType(pTextElement, IElement)
        dfPx = dfPx
        dfPy = dfPy + 2.35
        pPoint.PutCoords(dfPx, dfPy)
        pElement.Geometry = CType(pPoint, IGeometry)
        strWest = ChageeString(strWest)
        pTextElement.Text = strWest
        Me.pGraphicsCon.AddElement(CType(pTextElement, IElement), 2)
    End Sub
    ''' <summary>
    ''' Puts a space after the third character and another after the fourth original one, so
    ''' H50G001001 becomes H50 G 001001, the same form as the printed sheet number. Strings shorter
    ''' than four characters make Insert throw.
    ''' </summary>
    Private Function ChageeString(ByVal str As String) As String
        str = str.Insert(3, " ")
        Dim strTemp As String = str.Insert(5, " ")
        Return strTemp
    End Function
    ''' <summary>
    ''' Returns the sheet number one row to the north. Only the last two row digits are read. Row n
    ''' above 1 becomes n − 1, zero-padded to three digits, so row 012 gives 011. Row 01 moves to
    ''' the next letter with row 096, so H50G001001 gives I50G096001.
    ''' </summary>
    Private Function NorthCovertString(ByVal TFMC As String) As String
        Dim NowChar, Nchar As Char
        NowChar = TFMC(0)
        Dim Nstr As String
        Dim ChangeString As String = ""
        Dim n As Integer
        Nstr = TFMC.Substring(5, 2)
        Dim str1 As String
        n = CInt(Nstr)
        If n > 1 Then
            str1 = CStr(n - 1)
            If n < 11 Then
                ChangeString = TFMC.Substring(0, 5) & "0" & str1 & TFMC.Substring(7, 3)
            Else
                ChangeString = TFMC.Substring(0, 5) & str1 & TFMC.Substring(7, 3)
            End If
        Else
            Nchar = ChrW(AscW(NowChar) + 1) '行号为01时取北边相邻的百万图幅
            Dim str As String = Nchar.ToString
            ChangeString = str & TFMC.Substring(1, 4) & "96" & TFMC.Substring(7, 3)
        End If
        Return ChangeString
    End Function
    ''' <summary>
    ''' Returns the sheet number one row to the south. Row n below 96 becomes n + 1, so row 008
    ''' gives 009. Row 096 moves to the previous letter with row 001, so H50G096001 gives
    ''' G50G001001.
    ''' </summary>
    Private Function SouthCovertString(ByVal TFMC As String) As String
        Dim NowChar, Nchar As Char
        NowChar = TFMC(0)
        Dim ChangeString As String = ""
        Dim n As Integer
        Dim Nstr As String
        Nstr = TFMC.Substring(5, 2)
        Dim str1 As String
        n = CInt(Nstr)
        If n < 96 Then
            str1 = CStr(n + 1)
            If n < 9 Then
                ChangeString = TFMC.Substring(0, 5) & "0" & str1 & TFMC.Substring(7, 3)
            Else
                ChangeString = TFMC.Substring(0, 5) & str1 & TFMC.Substring(7, 3)
            End If
        Else
            Nchar = ChrW(AscW(NowChar) - 1) '行号为96时取南边相邻的百万图幅
            Dim str As String = Nchar.ToString
            ChangeString = str & TFMC.Substring(1, 4) & "01" & TFMC.Substring(7, 3)
        End If
        Return ChangeString
    End Function
    ''' <summary>
    ''' Returns the sheet number one column to the west. Column n from 2 up becomes n − 1 in the
    ''' last two digits. Column 01, or 00, moves to the previous two-digit number at index 1–2 with
    ''' column 096, so H50G001001 gives H49G001096. That branch rebuilds the separator as a literal
    ''' G.
    ''' </summary>
    Private Function LeftCovertString(ByVal TFMC As String) As String
        Dim NowChar As String
        Dim Nstr As String
        Dim ChangeString As String = ""
        Dim n As Integer
        NowChar = TFMC.Substring(0, 1)
        Nstr = TFMC.Substring(8, 2)
        n = CInt(Nstr)
        Dim str As String
        If n < 11 And n > 1 Then
            str = CStr(n - 1)
            ChangeString = TFMC.Substring(0, 8) & "0" & str
        ElseIf n > 10 Then
            str = CStr(n - 1)
            ChangeString = TFMC.Substring(0, 8) & str
        ElseIf n < 2 Then
            Nstr = TFMC.Substring(1, 2)
            n = CInt(Nstr)
            str = CStr(n - 1)
            If n < 11 Then
                ChangeString = NowChar & "0" & str & "G" & TFMC.Substring(4, 3) & "096"
            Else
                ChangeString = NowChar & str & "G" & TFMC.Substring(4, 3) & "096"
            End If
        End If
        Return ChangeString
    End Function
    ''' <summary>
    ''' Returns the sheet number one column to the east. Column n below 96 becomes n + 1. Column 096
    ''' moves to the next two-digit number at index 1–2 with column 001, so H50G001096 gives
    ''' H51G001001, and a number below 9 gets a leading 0 to keep two digits.
    ''' </summary>
    Private Function RightCovertString(ByVal TFMC As String) As String
        Dim NowChar As String
        Dim Nstr As String
        Dim ChangeString As String = ""
        Dim n As Integer
        NowChar = TFMC.Substring(0, 1)
        Nstr = TFMC.Substring(8, 2)
        n = CInt(Nstr)
        Dim str As String
        If n < 9 Then
            str = CStr(n + 1)
            ChangeString = TFMC.Substring(0, 8) & "0" & str
        ElseIf n > 8 And n < 96 Then
            str = CStr(n + 1)
            ChangeString = TFMC.Substring(0, 8) & str
        ElseIf n > 95 Then
            Nstr = TFMC.Substring(1, 2)
            n = CInt(Nstr)
            str = CStr(n + 1)
            If n < 9 Then
                ChangeString = NowChar & "0" & str & "G" & TFMC.Substring(4, 3) & "001"
            Else
                ChangeString = NowChar & str & "G" & TFMC.Substring(4, 3) & "001"
            End If
        End If
        Return ChangeString
    End Function
    '获得线要素与图框的交点
    Private Sub GetPoint()
        Dim pGeoPolygon As ESRI.ArcGIS.Geometry.IPolygon
        Dim pWorkSpaceFTF As IFeatureWorkspace
        Dim pFeatureClass As IFeatureClass
        Dim pSpatialFilter As ISpatialFilter
        Dim pGeoPoint As IPoint
        Dim pGeoPolyLine As IPolyline
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        pGeoPolygon = Me.pPolygonTK
        pWorkSpaceFTF = CType(Me.pWorkspace, IFeatureWorkspace)
        pGeoPolyLine = CType(CType(pGeoPolygon, ITopologicalOperator).Boundary, IPolyline)
        pGeoPolyLine.SpatialReference = Me.pSR
        pSpatialFilter = New SpatialFilter
        pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        pSpatialFilter.Geometry = CType(pGeoPolyLine, ESRI.ArcGIS.Geometry.IGeometry)
        pGeoPolygon.SpatialReference = Me.pSR
        pFeatureClass = pWorkSpaceFTF.OpenFeatureClass("XZQJX_result")
        pFeatureCursor = pFeatureClass.Search(pSpatialFilter, False)
        pFeature = pFeatureCursor.NextFeature() '获得行政区界线
        Dim pTopolog As ITopologicalOperator
        pTopolog = CType(pGeoPolyLine, ITopologicalOperator)
        While (pFeature Is Nothing) = False
            pGeoPoint = CType(pTopolog.Intersect(pFeature.Shape, esriGeometryDimension.esriGeometry0Dimension), ESRI.ArcGIS.Geometry.IPoint)
            pFeature = pFeatureCursor.NextFeature()
        End While
    End Sub
#End Region
#Region "添加比例尺"
    '添加比例尺
    Public Sub AddScaleBar()

        ' Draws a 10 cm scale bar centred 3.2 cm below the frame, at 1 cm per 100 units. Major
        ' ticks stand every centimetre, counted leftward from the right end. Odd steps are
        ' labelled 800, 600, 400, 200 and 0, and the last two ticks are labelled 100 and 200.
        ' Minor 0.2 cm ticks then cover the leftmost 2 cm.
        Dim pElement As IElement
        Dim pTextSymbol As ITextSymbol
        Dim pFontkdisp As IFontDisp
        Dim pTextElement As ITextElement
        Dim pLineElement As ILineElement
        '创建大段线
        Dim bk As Short
        Dim pPoint As IPoint
        Dim pNewPoint As IPoint
        Dim pPolyLine As IPolyline = New Polyline
        Dim pSimpleLineSymbol As ISimpleLineSymbol
        '创建小段线
        Dim pPolyLine1 As IPolyline = New Polyline
        pPoint = New PointClass
        pNewPoint = New PointClass
        '字体
        pFontkdisp = New StdFont
        pFontkdisp.Bold = True
        pFontkdisp.Size = 10
        pTextElement = New TextElement
        pTextSymbol = New TextSymbol
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        pTextSymbol.Font = pFontkdisp
        '设置颜色为黑色
        Dim pDisplayCol As IColor = New RgbColor
        pDisplayCol.RGB = RGB(0, 0, 0)
        pSimpleLineSymbol = New SimpleLineSymbol
        pSimpleLineSymbol.Color = pDisplayCol
        pSimpleLineSymbol.Width = 1
        pElement = CType(Me.pMapFrame, IElement)
        pPoint.PutCoords((pElement.Geometry.Envelope.XMin + pElement.Geometry.Envelope.XMax) / 2 - 5, pElement.Geometry.Envelope.YMin - 3.2)
        pPolyLine.FromPoint = pPoint
        ' pPoint is left at the right end of the bar, the reference point for the major ticks.
        pPoint.PutCoords((pElement.Geometry.Envelope.XMin + pElement.Geometry.Envelope.XMax) / 2 + 5, pElement.Geometry.Envelope.YMin - 3.2)
        pPolyLine.ToPoint = pPoint
        pLineElement = New LineElement
        pElement = CType(pLineElement, IElement)
        pElement.Geometry = CType(pPolyLine, IGeometry)
        pLineElement.Symbol = pSimpleLineSymbol
        Me.pGraphicsCon.AddElement(pElement, 5)
        For bk = 1 To 11
            pNewPoint = New PointClass
            ' Tick bk stands bk − 1 cm left of the right end. Odd ticks are 0.2 cm tall and
            ' labelled; even ones are 0.15 cm tall and unlabelled, except at bk = 10.
            pNewPoint.PutCoords(pPoint.X - (bk - 1), pPoint.Y)
            pPolyLine.FromPoint = pNewPoint
            pNewPoint = New PointClass
            ' The label is |800 − (bk − 1) × 100|: 800 at the right end, 0 at bk = 9, and 100 and
            ' 200 again at bk = 10 and 11, the part of the bar left of zero.
            Dim intbk As Short = 8 * 100 - (bk - 1) * 100
            intbk = Math.Abs(intbk)
            If bk Mod 2 = 1 Then
                pNewPoint.PutCoords(pPoint.X - (bk - 1), pPoint.Y + 0.2)
                pTextElement = New TextElement
                If bk = 1 Then
                    ' The end labels carry the unit: after the number on the right end and before
                    ' it on the left.
                    pTextElement.Text = CStr(intbk) & "m"
                ElseIf bk = 11 Then
                    pTextElement.Text = "m" & CStr(intbk)
                Else
                    pTextElement.Text = CStr(intbk)
                End If
                pElement = CType(pTextElement, IElement)
                pElement.Geometry = CType(pNewPoint, IGeometry)
                pTextElement.Symbol = pTextSymbol
                Me.pGraphicsCon.AddElement(pElement, 5)
            Else
                pNewPoint.PutCoords(pPoint.X - (bk - 1), pPoint.Y + 0.15)
                If bk = 10 Then
                    pTextElement = New TextElement
                    pTextElement.Text = CStr(intbk)
                    pElement = CType(pTextElement, IElement)
                    pElement.Geometry = CType(pNewPoint, IGeometry)
                    pTextElement.Symbol = pTextSymbol
                    Me.pGraphicsCon.AddElement(pElement, 5)
                End If
            End If
            pPolyLine.ToPoint = pNewPoint
            pLineElement = New LineElement
            pElement = CType(pLineElement, IElement)
            pElement.Geometry = CType(pPolyLine, IGeometry)
            pLineElement.Symbol = pSimpleLineSymbol
            Me.pGraphicsCon.AddElement(pElement, 5)
        Next
        pElement = CType(Me.pMapFrame, IElement)
        ' Back to the left end. Minor ticks every 0.2 cm up to 2 cm skip 1 and 2 cm, where the
        ' major ticks for 100 and 0 already stand.
        pPoint.PutCoords((pElement.Geometry.Envelope.XMin + pElement.Geometry.Envelope.XMax) / 2 - 5, pElement.Geometry.Envelope.YMin - 3.2)
        For bk = 1 To 10
            If Not bk = 5 And Not bk = 10 Then
                pNewPoint.PutCoords(pPoint.X + 0.2 * bk, pPoint.Y)
                pPolyLine1.FromPoint = pNewPoint
                pNewPoint = New PointClass
                pNewPoint.PutCoords(pPoint.X + 0.2 * bk, pPoint.Y + 0.1)
                pPolyLine1.ToPoint = pNewPoint
                pLineElement = New LineElement
                pElement = CType(pLineElement, IElement)
                pElement.Geometry = CType(pPolyLine1, IGeometry)
                pLineElement.Symbol = pSimpleLineSymbol
                Me.pGraphicsCon.AddElement(pElement, 5)
            End If
        Next

    End Sub
#End Region
#Region "添加**图例***整饰"
    ''' <summary>
    ''' Writes the scale text 2.3 cm below the middle of the frame's bottom edge, above the scale
    ''' bar at 3.2 cm; the font of the passed symbol decides its size.
    ''' </summary>
    Public Sub AddBLC()
        Dim pFontkdisp As IFontDisp
        Dim pElement As IElement
        pFontkdisp = New StdFont
        pElement = CType(Me.pMapFrame, IElement)
        pFontkdisp.Bold = True
        pFontkdisp.Size = 20
        pFontkdisp.Name = "宋体"
        Dim pTextSymboltemp As ITextSymbol
        pTextSymboltemp = New TextSymbol
        pTextSymboltemp.Font = pFontkdisp
        AddText((pElement.Geometry.Envelope.XMin + pElement.Geometry.Envelope.XMax) / 2, pElement.Geometry.Envelope.YMin - 2.3, "1：10 000", 20, 1, Nothing, pTextSymboltemp)
    End Sub
    '内部用图，注意保存
    Public Sub AddBM()
        ' Writes the fixed notice right-aligned on the outer border's right edge, 1.2 cm right of
        ' the frame, and 0.4 cm above the border's top. The font size 15.6 applies, not the 20
        ' passed to AddText.
        Dim pFontkdisp As IFontDisp
        Dim pElement As IElement
        pFontkdisp = New StdFont
        pElement = CType(Me.pMapFrame, IElement)
        pFontkdisp.Bold = True
        pFontkdisp.Size = 15.6
        pFontkdisp.Name = "黑体"
        Dim pTextSymboltemp As ITextSymbol
        pTextSymboltemp = New TextSymbol
        pTextSymboltemp.Font = pFontkdisp
        pTextSymboltemp.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
        pTextSymboltemp.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
        AddText((pElement.Geometry.Envelope.XMax) + 1.2, (pElement.Geometry.Envelope.YMax) + 1.6, "内部用图，注意保存", 20, 1, Nothing, pTextSymboltemp)
    End Sub
#End Region

#Region "设置图例"
    ''' <summary>
    ''' Places the legend 2 cm right of the frame, with its top 6 cm below the frame's top. With tag
    ''' False, the template's Legend element keeps its size and is only moved. With tag True, the
    ''' MapFrameTL frame is repointed at five classes from TuLi.mdb and resized to a fixed width.
    ''' Errors are swallowed, leaving the legend where it was.
    ''' </summary>
    Public Sub SetLegend(ByVal tag As Boolean)
        Dim dbLhb As Double = 12.857142857142858 '4.5/0.35
        Dim dLegendWith As Double
        Dim MapFramTemp As IElement
        Dim pLegend As IElement
        Dim plegengEvpela As IEnvelope
        Dim currentMapFrame As IMapFrame
        Dim pFeatureLayer As IFeatureLayer
        Dim pWorkspaceFactory As IWorkspaceFactory
        Dim pFeatureWorkspace As IFeatureWorkspace
        Dim pMapFrameTL As IElement
        Dim strMxd As String
        Try
            MapFramTemp = CType(Me.pMapFrame, IElement)
            plegengEvpela = New EnvelopeClass
            If Not tag Then
                pLegend = Me.pPageLayOutCtl.FindElementByName("Legend", 1)
                plegengEvpela = pLegend.Geometry.Envelope
                ' PutCoords keeps the legend's own width and height while it moves it.
                plegengEvpela.PutCoords(MapFramTemp.Geometry.Envelope.XMax + 2, MapFramTemp.Geometry.Envelope.YMax - plegengEvpela.Height - 6, MapFramTemp.Geometry.Envelope.XMax + 2 + plegengEvpela.Width, MapFramTemp.Geometry.Envelope.YMax - 6)
                pLegend.Geometry = CType(plegengEvpela, IGeometry)
            Else
                pWorkspaceFactory = New AccessWorkspaceFactoryClass
                pMapFrameTL = Me.pPageLayOutCtl.FindElementByName("MapFrameTL", 1)
                strMxd = System.Windows.Forms.Application.StartupPath
                strMxd = strMxd + "\TuLi.mdb"
                ' TuLi.mdb is opened as a personal geodatabase from the folder of the running
                ' executable.
                pFeatureWorkspace = CType(pWorkspaceFactory.OpenFromFile(strMxd, 0), IFeatureWorkspace)
                currentMapFrame = CType(Me.pPageLayOutCtl.FindElementByName("MapFrameTL", 1), IMapFrame)
                ' Layers 0 to 4 of MapFrameTL are repointed by position, so the template's layer
                ' order must match TCZJ, TCLXDW, TCJZD, TCXZ and DLTC.
                pFeatureLayer = CType(currentMapFrame.Map.Layer(0), IFeatureLayer)
                pFeatureLayer.FeatureClass = pFeatureWorkspace.OpenFeatureClass("TCZJ")
                pFeatureLayer = CType(currentMapFrame.Map.Layer(1), IFeatureLayer)
                pFeatureLayer.FeatureClass = pFeatureWorkspace.OpenFeatureClass("TCLXDW")
                pFeatureLayer = CType(currentMapFrame.Map.Layer(2), IFeatureLayer)
                pFeatureLayer.FeatureClass = pFeatureWorkspace.OpenFeatureClass("TCJZD")
                pFeatureLayer = CType(currentMapFrame.Map.Layer(3), IFeatureLayer)
                pFeatureLayer.FeatureClass = pFeatureWorkspace.OpenFeatureClass("TCXZ")
                pFeatureLayer = CType(currentMapFrame.Map.Layer(4), IFeatureLayer)
                pFeatureLayer.FeatureClass = pFeatureWorkspace.OpenFeatureClass("DLTC")
                ' EvpY holds the x of the legend's left edge, and EvpX the y of its top.
                Dim EvpY As Double = MapFramTemp.Geometry.Envelope.XMax + 2
                Dim EvpX As Double = MapFramTemp.Geometry.Envelope.YMax - 6
                ' The frame gets width dbLhb and a height scaled to keep its proportions: a 9 by 7
                ' cm frame becomes 12.857 cm wide and 7 × 12.857 / 9 = 10 cm high.
                dLegendWith = pMapFrameTL.Geometry.Envelope.Height
                dLegendWith *= dbLhb / pMapFrameTL.Geometry.Envelope.Width
                '图例左下角
                plegengEvpela.PutCoords(EvpY, EvpX - dLegendWith, EvpY + dbLhb, EvpX)
                pLegend = CType(currentMapFrame, IElement)
                pLegend.Geometry = CType(plegengEvpela, IGeometry)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "计算地图方向角"
    '计算行政区名称注记的方向
    Public Sub CalculateAngle()
        ' Labels the XZQMC name at each point where an XZQJX line meets a ZJX sheet-edge piece.
        ' For each point in XZQJX_ZJX, it looks up the ZJX line with the point's FID_ZJX and picks
        ' the line end that coincides with the point. The label's orientation then follows the
        ' segment leaving that end. Names are padded with two spaces on each side.
        Dim pPolyLine As IPolyline
        Dim pPointCollection As IPointCollection
        Dim pMultiPoint As IMultipoint
        Dim pPoint As IPoint = New PointClass
        Dim pPoint1 As IPoint = New PointClass
        Dim pPoint2 As IPoint = Nothing
        Dim pPoint3 As IPoint = Nothing
        Dim pQueryFilter As IQueryFilter = New QueryFilter
        '获得图方向线的坐标中心点和旋转角度
        Dim pWorkspace As IFeatureWorkspace
        Dim pFeatureClass As IFeatureClass
        Dim pFeatureClass2 As IFeatureClass
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeatureCursor2 As IFeatureCursor
        Dim pFeature As IFeature
        Dim pFeature2 As IFeature
        Dim iobjectid As Long
        Dim ifieldindext As Integer
        Dim Pposition As String
        pWorkspace = CType(Me.pWorkSpaceOut, IFeatureWorkspace)
        pFeatureClass = pWorkspace.OpenFeatureClass("XZQJX_ZJX")
        pFeatureClass2 = pWorkspace.OpenFeatureClass("ZJX")
        pFeatureCursor = pFeatureClass.Search(Nothing, False)
        pFeature = pFeatureCursor.NextFeature() '连线点和最邻近的名称
        While (pFeature Is Nothing) = False
            ifieldindext = pFeature.Fields.FindField("FID_ZJX")
            ' FID_ZJX is the object id of the ZJX piece the point lies on, written by the
            ' Intersect that built XZQJX_ZJX.
            iobjectid = CLng(pFeature.Value(ifieldindext))
            ifieldindext = pFeature.Fields.FindField("XZQMC")
            Pposition = CStr("  " + pFeature.Value(ifieldindext) + "  ")
            pQueryFilter.WhereClause = String.Format("ObjectID={0}", iobjectid)
            pFeatureCursor2 = pFeatureClass2.Search(pQueryFilter, False)
            pFeature2 = pFeatureCursor2.NextFeature() '连线点位置，连线点坐标和连线
            ' The lookup cursor is released after its first feature, so only one ZJX line is used
            ' per point.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor2)
            If (pFeature2 Is Nothing) = False Then
                pPolyLine = CType(pFeature2.ShapeCopy, IPolyline)
                pPointCollection = CType(pPolyLine, IPointCollection)
                ' The intersection points are stored as multipoints, and the lower-left corner of
                ' the envelope stands for the point.
                pMultiPoint = CType(pFeature.ShapeCopy, IMultipoint)
                pPoint.PutCoords(pMultiPoint.Envelope.XMin, pMultiPoint.Envelope.YMin) '获得连线点的位置
                ' The vertex tests below still compare map units with the 0.1 tolerance, since
                ' they read the multipoint envelope, not pPoint.
                pPoint = pltopage(pPoint)
                ' A point near neither end of its line gets no label.
                pPoint2 = Nothing
                ' A match on the first vertex takes the first segment's direction. A match on the
                ' last vertex takes the last segment reversed, and it wins when both ends match.
                If System.Math.Abs(pPointCollection.Point(0).X - pMultiPoint.Envelope.XMin) < 0.1 And System.Math.Abs(pPointCollection.Point(0).Y - pMultiPoint.Envelope.YMin) < 0.1 Then
                    '获得方向角2个点
                    pPoint2 = pPointCollection.Point(0)
                    pPoint3 = pPointCollection.Point(1)
                    ' The label is anchored at the matched vertex, converted to page centimetres.
                    pPoint1 = pltopage(pPoint2)
                End If
                If System.Math.Abs(pPointCollection.Point(pPointCollection.PointCount - 1).X - pMultiPoint.Envelope.XMin) < 0.1 And System.Math.Abs(pPointCollection.Point(pPointCollection.PointCount - 1).Y - pMultiPoint.Envelope.YMin) < 0.1 Then
                    pPoint2 = pPointCollection.Point(pPointCollection.PointCount - 1)
                    pPoint3 = pPointCollection.Point(pPointCollection.PointCount - 2)
                    pPoint1 = pltopage(pPoint2)
                End If
                If pPoint2 IsNot Nothing Then
                    Dim l2 As Double = pPoint3.X - pPoint2.X
                    Dim l3 As Double = pPoint3.Y - pPoint2.Y
                    Dim coorx, coory As Double
                    coorx = System.Math.Abs(pPoint3.X - pPoint2.X)
                    coory = System.Math.Abs(pPoint3.Y - pPoint2.Y)
                    Dim direct As Integer = 0
                    ' pPoint is in page centimetres, like the corner points, so 10 means within 10 cm
                    ' of that side. Mostly vertical lines get 1–4: upward (l3 > 0) or downward, near
                    ' the west or the east edge. Mostly horizontal lines get 5–8: eastward (l2 > 0) or
                    ' westward, near the north or the south edge. When no case matches, direct is 0.
                    If coory > coorx And l3 > 0 And System.Math.Abs(pPoint.X - pointnw.X) < 10 Then
                        direct = 1
                    ElseIf coory > coorx And l3 > 0 And System.Math.Abs(pPoint.X - pointne.X) < 10 Then
                        direct = 2
                    ElseIf coory > coorx And l3 < 0 And System.Math.Abs(pPoint.X - pointnw.X) < 10 Then
                        direct = 3
                    ElseIf coory > coorx And l3 < 0 And System.Math.Abs(pPoint.X - pointne.X) < 10 Then
                        direct = 4
                    ElseIf coory < coorx And l2 > 0 And System.Math.Abs(pPoint.Y - pointne.Y) < 10 Then
                        direct = 5
                    ElseIf coory < coorx And l2 > 0 And System.Math.Abs(pPoint.Y - pointse.Y) < 10 Then
                        direct = 6
                    ElseIf coory < coorx And l2 < 0 And System.Math.Abs(pPoint.Y - pointne.Y) < 10 Then
                        direct = 7
                    ElseIf coory < coorx And l2 < 0 And System.Math.Abs(pPoint.Y - pointse.Y) < 10 Then
                        direct = 8
                    End If
                    ' CreateText shifts the anchor point object in place.
                    CreateText(Pposition, 10, CType(pPoint1, Point), direct)
                End If
            End If
            pFeature = pFeatureCursor.NextFeature()
        End While
    End Sub
#Region "生成文字"
    ''' <summary>
    ''' 生成文字
    ''' </summary>
    ''' <param name="content">所生成文字的内容</param>
    ''' <param name="size">字体的大小</param>
    ''' <param name="postion">字体所放的位置</param>
    ''' <param name="flag">文字的方向，1-4为竖排，5-8为横排</param>
    Private Sub CreateText(ByVal content As String, ByVal size As Integer, ByVal postion As Point, ByVal flag As Integer)
        ' Adds one bold text element at postion and moves postion itself 0.1 cm. Flags 1–4 turn
        ' the text 90 degrees and shift it left (1 and 3) or right (2 and 4). Flags 5–8 keep it
        ' level and shift it up (5 and 7) or down (6 and 8). Flags 1, 2, 5 and 6 align the text's
        ' left side to the anchor, and 3, 4, 7 and 8 its right side. Any other flag, 0 included,
        ' keeps the default alignment with no shift.
        Dim pTstSymbol As ITextSymbol = New TextSymbol
        Dim pFontDisp As stdole.IFontDisp = New StdFont
        pFontDisp.Bold = True
        pFontDisp.Size = size
        Dim pTextElement As ITextElement = New TextElement
        Dim pElement As IElement = CType(pTextElement, IElement)
        If flag = 1 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTstSymbol.Angle = 90
            postion.PutCoords(postion.X - 0.1, postion.Y)
        ElseIf flag = 2 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            pTstSymbol.Angle = 90
            postion.PutCoords(postion.X + 0.1, postion.Y)
        ElseIf flag = 3 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTstSymbol.Angle = 90
            postion.PutCoords(postion.X - 0.1, postion.Y)
        ElseIf flag = 4 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            pTstSymbol.Angle = 90
            postion.PutCoords(postion.X + 0.1, postion.Y)
        ElseIf flag = 5 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            postion.PutCoords(postion.X, postion.Y + 0.1)
        ElseIf flag = 6 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
            postion.PutCoords(postion.X, postion.Y - 0.1)
        ElseIf flag = 7 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            postion.PutCoords(postion.X, postion.Y + 0.1)
        ElseIf flag = 8 Then
            pTstSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVATop
            pTstSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight
            postion.PutCoords(postion.X, postion.Y + -0.1)
        End If
        pTstSymbol.Font = pFontDisp
        pTextElement.Symbol = pTstSymbol
        pTextElement.Text = content
        pElement.Geometry = postion
        Me.pGraphicsCon.AddElement(pElement, 2)
    End Sub
#End Region

#End Region

#Region "按照feature的查询选择语句生成要素类"
    ''' <summary>
    ''' 按照feature的查询选择语句生成要素类
    ''' </summary>
    ''' <param name="pfcin">原来的要素类</param>
    ''' <param name="SQL">查询语句</param>
    ''' <param name="name">生成的要素类名称</param>
    Private Sub produce_select_feature(ByVal pfcin As IFeatureClass, ByVal SQL As String, ByVal name As String)
        ' Copies the rows of pfcin that match SQL into the class named name in the output
        ' workspace, with the shared geoprocessor set to overwrite an existing class of that name.
        GP.OverwriteOutput = True
        pSelect.in_features = pfcin
        pSelect.where_clause = SQL
        pSelect.out_feature_class = Me.pWorkSpaceOut.PathName & "\" & name
        GP.Execute(pSelect, Nothing)
    End Sub
#End Region
#Region "计算周道"
    ''' <summary>
    ''' 计算行政区界线的级别
    ''' </summary>
    ''' <param name="QSDWDM">权属单位代码</param>
    ''' <param name="ZLDWDM">座落单位代码</param>
    Private Function GetStrXZQJB(ByVal QSDWDM As String, ByVal ZLDWDM As String) As String
        ' Finds the first differing segment of the two codes, split into characters 0–1, 2–3, 4–5,
        ' 6–8 and 9–11, and returns 630200, 640200, 650200, 660200 or 670500 in that order.
        ' produce_zdj uses only the second character, 3 to 7. Equal codes, or a code too short for
        ' a segment it reaches, give Nothing.
        Try
            If Not QSDWDM.Substring(0, 2) = ZLDWDM.Substring(0, 2) Then
                Return "630200"
            End If
            If Not QSDWDM.Substring(2, 2) = ZLDWDM.Substring(2, 2) Then
                Return "640200"
            End If
            If Not QSDWDM.Substring(4, 2) = ZLDWDM.Substring(4, 2) Then
                Return "650200"
            End If
            If Not QSDWDM.Substring(6, 3) = ZLDWDM.Substring(6, 3) Then
                Return "660200"
            End If
            If Not QSDWDM.Substring(9, 3) = ZLDWDM.Substring(9, 3) Then
                Return "670500"
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Writes ZDJ on GZJ from the boundary level of each matching GZJ_Identity row, taking the
    ''' smaller digit when both sides cross a boundary. Any error ends the run with a message, and rows
    ''' already updated stay updated.
    ''' </summary>
    Public Sub produce_zdj()
        Dim pGZJ_IdentityCursor As IFeatureCursor = Nothing, pGZJCursor As IFeatureCursor = Nothing
        Try
            Dim zd As String
            Dim stringtemp, stringtemp2 As String
            Dim JXLX As String
            Dim pGZJ_Identity, pGZJ As IFeatureClass
            Dim pGZJ_IdentityFeature, pGZJFeature As IFeature
            Dim pFeatureWorkspace = CType(Me.pWorkSpaceOut, IFeatureWorkspace)
            Dim FID_GZJ_Identity, FID_GZJ As Integer
            Dim QueryFiter_GZJ As IQueryFilter
            Dim QueryFiter_GZJ_Identity As IQueryFilter
            Dim RIGHT_QSDWDM, RIGHT_ZLDWDM, LEFT_QSDWDM, LEFT_ZLDWDM As String
            zd = String.Empty

            pGZJ_Identity = pFeatureWorkspace.OpenFeatureClass("GZJ_Identity")
            pGZJ = pFeatureWorkspace.OpenFeatureClass("GZJ")
            ' The index of Linetype on GZJ_Identity is read once; every other field is looked up
            ' by name on each row.
            FID_GZJ_Identity = pGZJ_Identity.Fields.FindField("Linetype")
            QueryFiter_GZJ = New QueryFilterClass
            QueryFiter_GZJ_Identity = New QueryFilterClass
            ' Picks rows where the first twelve characters of a side's owner and location codes
            ' differ, together with a test on the second LineType character. mid counts from 1, so
            ' mid(x,1,12) is the first twelve characters.
            QueryFiter_GZJ.WhereClause = "mid([RIGHT_QSDWDM],1,12) <>mid( [RIGHT_ZLDWDM] ,1,12) OR mid( [LEFT_QSDWDM] ,1,12) <>mid( [LEFT_ZLDWDM] ,1,12) AND mid( [LineType] ,2,1)=1"
            ' An update cursor with recycling on, though these rows are only read; the GZJ row is
            ' what gets written.
            pGZJ_IdentityCursor = pGZJ_Identity.Update(QueryFiter_GZJ, True)
            pGZJ_IdentityFeature = pGZJ_IdentityCursor.NextFeature()
            While (pGZJ_IdentityFeature Is Nothing) = False
                JXLX = CStr(pGZJ_IdentityFeature.Value(FID_GZJ_Identity))
                ' The branches compare the full code values, not just twelve characters. When both
                ' sides differ the smaller level digit is taken; when one side alone differs, that
                ' side's level is taken.
                If pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_QSDWDM")) <> pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_ZLDWDM")) And pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_QSDWDM")) <> pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_ZLDWDM")) Then
                    RIGHT_QSDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_QSDWDM")))
                    RIGHT_ZLDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_ZLDWDM")))
                    ' A side whose codes match in the first 12 characters gives Nothing from
                    ' GetStrXZQJB, and then the other side's level is used for both.
                    stringtemp = Me.GetStrXZQJB(RIGHT_QSDWDM, RIGHT_ZLDWDM)
                    '右边的级别和左边进行比较
                    LEFT_QSDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_QSDWDM")))
                    LEFT_ZLDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_ZLDWDM")))
                    stringtemp2 = Me.GetStrXZQJB(LEFT_QSDWDM, LEFT_ZLDWDM)
                    If stringtemp Is Nothing Then stringtemp = stringtemp2
                    If stringtemp2 Is Nothing Then stringtemp2 = stringtemp
                    ' Keeps the second character of the level code, so 640200 becomes 4.
                    stringtemp = CStr(Convert.ToDouble(stringtemp.Substring(1, 1)))
                    stringtemp2 = CStr(Convert.ToDouble(stringtemp2.Substring(1, 1)))
                    ' Single digits order the same as strings and as numbers, so the smaller
                    ' string is the smaller level: a right side of 640200 and a left side of
                    ' 660200 give 4 and 6, and zd becomes 4.
                    If stringtemp > stringtemp2 Then
                        zd = stringtemp2
                    Else
                        zd = stringtemp
                    End If
                ElseIf pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_QSDWDM")) <> pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_ZLDWDM")) Then
                    RIGHT_QSDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_QSDWDM")))
                    RIGHT_ZLDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_ZLDWDM")))
                    zd = CStr(Convert.ToDouble(GetStrXZQJB(RIGHT_QSDWDM, RIGHT_ZLDWDM).Substring(1, 1)))
                ElseIf pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_QSDWDM")) <> pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_ZLDWDM")) Then
                    LEFT_QSDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_QSDWDM")))
                    LEFT_ZLDWDM = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_ZLDWDM")))
                    zd = CStr(Convert.ToDouble(GetStrXZQJB(LEFT_QSDWDM, LEFT_ZLDWDM).Substring(1, 1)))
                End If
                ' When Linetype starts with 1, the second character of the JXLX field raises zd if
                ' it is larger; zd 4 with a JXLX of 05 gives 5.
                If CStr(JXLX.Chars(0)) = "1" Then
                    JXLX = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("JXLX")))
                    If Convert.ToDouble(JXLX.Substring(1, 1)) > CDbl(zd) Then
                        zd = CStr(Convert.ToDouble(JXLX.Substring(1, 1)))
                    End If
                End If
                ' FID_GZJ is the object id of the GZJ line this row came from; that GZJ row
                ' receives ZDJ.
                FID_GZJ = CInt(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("FID_GZJ")))
                QueryFiter_GZJ_Identity.WhereClause = "objectID= " & FID_GZJ.ToString
                ' A fresh update cursor is opened for each row and released at the end of that
                ' pass.
                pGZJCursor = pGZJ.Update(QueryFiter_GZJ_Identity, False)
                pGZJFeature = pGZJCursor.NextFeature()
                ' If no GZJ row has that id, pGZJFeature is Nothing and the assignment throws into
                ' the Catch.
                pGZJFeature.Value(pGZJFeature.Fields.FindField("ZDJ")) = zd
                pGZJCursor.UpdateFeature(pGZJFeature)
                pGZJ_IdentityFeature = pGZJ_IdentityCursor.NextFeature()
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pGZJCursor)
                pGZJCursor = Nothing
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pGZJ_IdentityCursor)
            pGZJ_IdentityCursor = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        Finally
            If Not pGZJCursor Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pGZJCursor)
            If Not pGZJ_IdentityCursor Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(pGZJ_IdentityCursor)
        End Try
    End Sub
#End Region
#Region "沿溪线点注记修改"
    ''' <summary>
    ''' Sets JZXWZ on GZJ lines from the land codes on either side, for GZJ_Identity rows whose
    ''' second LineType character is 1 and where either DLTB_CLIP_Select value is non-zero. Rows
    ''' whose fourth LineType character is 1 are left alone. Codes 111–114 on both sides give 2, on
    ''' the left side only give 3, and on the right side only give 1; otherwise JZXWZ keeps its
    ''' value, though the row is still written back. No errors are caught, so a failure throws to
    ''' the caller and rows already written stay written.
    ''' </summary>
    Public Sub deal_with_syx()
        Dim pGZJ_Identity, pGZJ As IFeatureClass
        Dim pGZJ_IdentityCursor, pGZJCursor As IFeatureCursor
        Dim pGZJ_IdentityFeature, pGZJFeature As IFeature
        Dim pFeatureWorkspace = CType(Me.pWorkSpaceOut, IFeatureWorkspace)
        pGZJ_Identity = pFeatureWorkspace.OpenFeatureClass("GZJ_Identity")
        pGZJ = pFeatureWorkspace.OpenFeatureClass("GZJ")
        Dim QueryFiter_GZJ As IQueryFilter = New QueryFilterClass
        Dim QueryFiter_GZJ_Identity As IQueryFilter = New QueryFilterClass
        Dim GZJ_ObjectID As Integer
        QueryFiter_GZJ.WhereClause = "mid( [LineType] ,2,1)=1and( [LEFT_DLTB_CLIP_Select] <> 0 or [RIGHT_DLTB_CLIP_Select] <>0)"
        ' A search cursor with recycling reuses one feature object, so each row's values are read
        ' before the next call.
        pGZJ_IdentityCursor = pGZJ_Identity.Search(QueryFiter_GZJ, True)
        pGZJ_IdentityFeature = pGZJ_IdentityCursor.NextFeature()
        While Not pGZJ_IdentityFeature Is Nothing
            Dim JXLX, Ldlbm, RDlbm As String
            JXLX = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("linetype")))
            GZJ_ObjectID = CInt(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("FID_GZJ")))
            ' Index 3 is the fourth character; a LineType shorter than four characters throws
            ' here.
            If CStr(JXLX.Chars(3)) <> "1" Then
                QueryFiter_GZJ_Identity.WhereClause = "objectID= " & GZJ_ObjectID.ToString
                pGZJCursor = pGZJ.Update(QueryFiter_GZJ_Identity, False)
                pGZJFeature = pGZJCursor.NextFeature()
                Ldlbm = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("LEFT_DLBM")))
                RDlbm = CStr(pGZJ_IdentityFeature.Value(pGZJ_IdentityFeature.Fields.FindField("RIGHT_DLBM")))
                ' 111, 112, 113 and 114 are matched as exact strings against each side's DLBM
                ' text.
                If (Ldlbm = "111" Or Ldlbm = "112" Or Ldlbm = "113" Or Ldlbm = "114") And (RDlbm = "111" Or RDlbm = "112" Or RDlbm = "113" Or RDlbm = "114") Then
                    pGZJFeature.Value(pGZJFeature.Fields.FindField("JZXWZ")) = "2"
                ElseIf (Ldlbm = "111" Or Ldlbm = "112" Or Ldlbm = "113" Or Ldlbm = "114") Then
                    pGZJFeature.Value(pGZJFeature.Fields.FindField("JZXWZ")) = "3"
                ElseIf (RDlbm = "111" Or RDlbm = "112" Or RDlbm = "113" Or RDlbm = "114") Then
                    pGZJFeature.Value(pGZJFeature.Fields.FindField("JZXWZ")) = "1"
                End If
                pGZJCursor.UpdateFeature(pGZJFeature)
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pGZJCursor)
                pGZJCursor = Nothing
            End If
            pGZJ_IdentityFeature = pGZJ_IdentityCursor.NextFeature()
        End While
        System.Runtime.InteropServices.Marshal.ReleaseComObject(pGZJ_IdentityCursor)
        pGZJ_IdentityCursor = Nothing
    End Sub
#End Region

End Class
End Namespace

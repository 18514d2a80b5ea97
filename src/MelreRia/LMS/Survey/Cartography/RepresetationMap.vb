' Builds the data for one map sheet from a source geodatabase into an output workspace, mostly by
' chaining geoprocessing tools. The constructor reads the projected and geographic coordinate
' systems from the dataset that holds DLTB. CompleteClip_1 selects the sheet polygon from TFSY by
' the sheet number given to the constructor, clips each listed feature class to it, and can then
' run a fixed chain in which each step reads feature classes written by earlier steps.
' InterSelecteJZX_ZD writes JZX_ZD, which SetSymbolFD then reads to move boundary lines from JZX
' into XZQJX. callBndByTFH builds a sheet outline from the sheet number by stepping one arc-second
' at a time along its four edges and projecting each point with BLtoPM.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.AnalysisTools

Namespace MelreRia.LMS.Survey.Cartography
    Partial Public Class RepresetationMap


        ''原始数据所在的工作空间owner的连接
        Private pWorkspace As IWorkspace

        ''' <summary>
        ''' Spatial reference of the feature dataset that contains DLTB, set by GetSpatialRef and
        ''' given to the new TFSY_Line feature class.
        ''' </summary>
        Private pSR As ISpatialReference


        ''' <summary>
        ''' 地理坐标系 如西安80 
        ''' </summary>
        ''' <remarks></remarks>
        Private GCS As IGeographicCoordinateSystem


        ''' <summary>
        ''' Shared geoprocessor used by CompleteClip_1, Selectefeature and ClipMap; most other
        ''' methods create their own local Geoprocessor, so OverwriteOutput set here does not reach
        ''' them.
        ''' </summary>
        Private GP As Geoprocessor
        Private pMapFrame As IMapFrame
        ''页面布局控件
        Private pPageLayOutCtl As PageLayoutControl
        Private pGraphicsCon As IGraphicsContainer
        ''投影mxd的坐标设置，工作空间的参数的坐标和mxd的坐标不一致时，需要在tmp.mxd中设置和原始数据的坐标一致的参数
        Private pProjectMXD As ISpatialReference
        ''非空要素类的一个标识（方便其他方法进行调用）
        Private strTHFMXD As String

        ''''剪裁范围
        Private pointsw As IPoint
        Private pointne As IPoint
        Private pointnw As IPoint
        Private pointse As IPoint


        ''裁剪范围的4个角点的x、y坐标
        Private x(4) As Double
        ''' <summary>
        ''' In Visual Basic, x(4) and y(4) each declare five elements, indexed 0 to 4.
        ''' </summary>
        Private y(4) As Double

        ''扩边少 500米
        Private pPolygonTK As IPolygon

        ''' <summary>
        ''' A single Select tool object whose parameters are overwritten on every call by
        ''' CompleteClip_1 and Selectefeature.
        ''' </summary>
        Private pSelect As ESRI.ArcGIS.AnalysisTools.Select
        ''工作空间out
        Private pWorkSpaceOut As IWorkspace

        ''' <summary>
        ''' A single Clip tool object reused by every ClipMap call, with its inputs replaced each
        ''' time.
        ''' </summary>
        Private pClip As ESRI.ArcGIS.AnalysisTools.Clip


        ''' <summary>
        ''' strTFH is the sheet number that CompleteClip_1 later uses as the TFH filter; fields are
        ''' assigned before the calls below because those calls read them.
        ''' </summary>
        Public Sub New(ByVal Workspace As IWorkspace, ByVal PageLayOutCtl As PageLayoutControl, ByVal strTFH As String, ByVal _WorkSpaceOut As IWorkspace)
            ''workspace是工作空间对象
            pWorkspace = Workspace
            ''工作空间out
            pWorkSpaceOut = _WorkSpaceOut
            Me.strTHFMXD = strTFH
            pPageLayOutCtl = PageLayOutCtl
            GP = New Geoprocessor

            ' Needs pWorkspace already set; an exception here, such as a missing DLTB, leaves the
            ' constructor because it has no handler.
            GetSpatialRef()

            setpPMXDProject(strTHFMXD)

            pSelect = New ESRI.ArcGIS.AnalysisTools.Select
            pClip = New ESRI.ArcGIS.AnalysisTools.Clip
        End Sub
        ''' <summary>
        ''' The spatial reference comes from DLTB's feature dataset rather than from the class
        ''' itself, so DLTB must sit inside a feature dataset; for a standalone class FeatureDataset
        ''' is Nothing.
        ''' </summary>
        Private Sub GetSpatialRef()
            Dim pGeoDataset As IGeoDataset

            Dim pProCoordinate As IProjectedCoordinateSystem
            Dim pFeatureClass As IFeatureClass
            Dim pFWS As IFeatureWorkspace
            pFWS = pWorkspace
            pFeatureClass = pFWS.OpenFeatureClass("DLTB")

            pGeoDataset = pFeatureClass.FeatureDataset

            pSR = pGeoDataset.SpatialReference

            ' The implicit cast to IProjectedCoordinateSystem requires a projected system; a
            ' geographic one makes this assignment throw.
            pProCoordinate = pSR
            ' GCS is the geographic base of the projected system and is the system BLtoPM assigns
            ' to latitude/longitude points before projecting them.
            GCS = pProCoordinate.GeographicCoordinateSystem   '如果是地理坐标系  则将原来的投影去掉 
        End Sub
        Public Sub InterSelecteJZX_ZD()

            ' Uses its own Geoprocessor with OverwriteOutput left at its default, not the shared
            ' GP.
            Dim GP As New Geoprocessor
            Dim pInter As New Intersect
            ' The Intersect tool takes several inputs as one semicolon-separated string; the
            ' output carries ZD attributes and an FID_JZX field, which SetSymbolFD reads.
            pInter.in_features = pWorkSpaceOut.PathName & "\JZX;" & pWorkSpaceOut.PathName & "\ZD"
            pInter.out_feature_class = pWorkSpaceOut.PathName & "\JZX_ZD"
            pInter.cluster_tolerance = 0.001
            GP.Execute(pInter, Nothing)
        End Sub
        ''' <summary>
        ''' Reads JZX_ZD, so InterSelecteJZX_ZD must run first. For each crossing line between
        ''' different units, it writes a copy into XZQJX with its level and JZXWZ, then deletes the
        ''' JZX feature it came from.
        ''' </summary>
        Public Sub SetSymbolFD()
            Dim pFeature As IFeature
            Dim pFeatueBuffer As IFeatureBuffer
            Dim pFeatureCursorFC1 As IFeatureCursor, pFeatureCursorFC2 As IFeatureCursor
            Dim QSDWDM As String, ZLDWDM As String, ObjectID As Integer
            Dim strJZXClass As String
            Dim pFeAdd As IFeature
            Try
                Dim pworksOut As IFeatureWorkspace = pWorkSpaceOut
                Dim pFeatureClassJZXZD As IFeatureClass = pworksOut.OpenFeatureClass("JZX_ZD")
                Dim pFeatureClassJZX As IFeatureClass = pworksOut.OpenFeatureClass("JZX")
                Dim pFeatureClassXZQJX As IFeatureClass = pworksOut.OpenFeatureClass("XZQJX")
                ' Insert cursor with buffering on; each insert below is flushed at once, so rows
                ' already written stay written if the loop stops early.
                Dim pFeatureCursorAdd1 As IFeatureCursor = pFeatureClassXZQJX.Insert(True)
                Dim pQueryFilter As IQueryFilter = New QueryFilterClass
                ' Compares two fields in the same row and uses * as the LIKE wildcard, the
                ' personal geodatabase (Access) form.
                pQueryFilter.WhereClause = "QSDWDM<>ZLDWDM  And  LineTYPE LIke '01*'"
                pFeatureCursorFC2 = pFeatureClassJZXZD.Search(pQueryFilter, False)
                pFeAdd = pFeatureCursorFC2.NextFeature
                Do While Not pFeAdd Is Nothing
                    Dim strJZXWZ As String = ""
                    pFeatueBuffer = pFeatureClassXZQJX.CreateFeatureBuffer
                    ' A null in either code stops the whole method after both cursors are
                    ' released; rows already inserted into XZQJX, and the JZX features already
                    ' deleted, stay as they are.
                    If IsDBNull(pFeAdd.Value(pFeAdd.Fields.FindField("QSDWDM"))) Or IsDBNull(pFeAdd.Value(pFeAdd.Fields.FindField("ZLDWDM"))) Then
                        MsgBox("权属单位代码有空值，不能完成出图", MsgBoxStyle.Information, "提示")
                        Marshal.ReleaseComObject(pFeatureCursorFC2)
                        Marshal.ReleaseComObject(pFeatureCursorAdd1)
                        Return
                    End If
                    QSDWDM = pFeAdd.Value(pFeAdd.Fields.FindField("QSDWDM"))
                    ZLDWDM = pFeAdd.Value(pFeAdd.Fields.FindField("ZLDWDM"))
                    ' GetXZQJB is evaluated again in each branch with the same arguments. Example:
                    ' QSDWDM 110101001001 and ZLDWDM 110101002001 share the first six characters
                    ' but differ in characters 6 to 8, giving 2, so JXLX becomes "2".
                    If GetXZQJB(QSDWDM, ZLDWDM) = 1 Then
                        pFeatueBuffer.Value(pFeatueBuffer.Fields.FindField("JXLX")) = "1"
                    ElseIf GetXZQJB(QSDWDM, ZLDWDM) = 2 Then
                        pFeatueBuffer.Value(pFeatueBuffer.Fields.FindField("JXLX")) = "2"
                    ElseIf GetXZQJB(QSDWDM, ZLDWDM) = 3 Then
                        pFeatueBuffer.Value(pFeatueBuffer.Fields.FindField("JXLX")) = "3"
                    End If
                    ' A result of 4 means the first twelve characters match, and such rows are
                    ' neither copied nor deleted. A result of 0 from a too-short code still passes
                    ' here and is inserted with JXLX unset.
                    If GetXZQJB(QSDWDM, ZLDWDM) <> 4 Then
                        If Not IsDBNull(pFeAdd.Value(pFeAdd.Fields.FindField("JZXWZ"))) Then
                            If Not pFeAdd.Value(pFeAdd.Fields.FindField("JZXWZ")) = "" Then
                                strJZXWZ = pFeAdd.Value(pFeAdd.Fields.FindField("JZXWZ"))
                            End If
                        End If
                        ' JZXWZ "2" is copied only when the fourth character of LineType is "1",
                        ' otherwise it is left unset; any other non-empty JZXWZ is copied
                        ' unchanged. A LineType shorter than four characters throws into the outer
                        ' Catch, which does not release the cursors.
                        If strJZXWZ = "2" Then
                            strJZXClass = pFeAdd.Value(pFeAdd.Fields.FindField("LineType"))
                            If strJZXClass.Substring(3, 1) = "1" Then ''线型是Ⅰ类
                                pFeatueBuffer.Value(pFeatueBuffer.Fields.FindField("JZXWZ")) = "2"
                            End If
                        ElseIf Not IsDBNull(pFeAdd.Value(pFeAdd.Fields.FindField("JZXWZ"))) Then
                            If Not pFeAdd.Value(pFeAdd.Fields.FindField("JZXWZ")) = "" Then
                                pFeatueBuffer.Value(pFeatueBuffer.Fields.FindField("JZXWZ")) = pFeAdd.Value(pFeAdd.Fields.FindField("JZXWZ"))
                            End If
                        End If
                        pFeatueBuffer.Shape = pFeAdd.Shape
                        pFeatureCursorAdd1.InsertFeature(pFeatueBuffer)
                        pFeatureCursorAdd1.Flush()
                        '更新完XZQJX之后，删除JZX要素类的要素
                        ObjectID = pFeAdd.Value(pFeAdd.Fields.FindField("FID_JZX"))
                        ' Reuses the same filter object, replacing the where clause it was created
                        ' with.
                        pQueryFilter.WhereClause = "OBJECTID=" & ObjectID.ToString
                        pFeatureCursorFC1 = pFeatureClassJZX.Search(pQueryFilter, False)
                        pFeature = pFeatureCursorFC1.NextFeature
                        Do While Not pFeature Is Nothing
                            pFeature.Delete()
                            pFeature = pFeatureCursorFC1.NextFeature
                        Loop
                        Marshal.ReleaseComObject(pFeatureCursorFC1)
                    End If
                    pFeAdd = pFeatureCursorFC2.NextFeature
                Loop
                Marshal.ReleaseComObject(pFeatureCursorFC2)
                Marshal.ReleaseComObject(pFeatureCursorAdd1)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            End Try
        End Sub
        ''' <summary>
        ''' Compares three slices of the two codes in order (characters 0 to 5, 6 to 8, 9 to 11) and
        ''' returns 1, 2 or 3 for the first slice that differs, or 4 if all three match. A code too
        ''' short for a slice makes Substring throw; the empty Catch then falls through and the
        ''' function returns 0.
        ''' </summary>
        Private Function GetXZQJB(ByVal QSDWDM As String, ByVal ZLDWDM As String) As Integer
            Try
                If Not QSDWDM.Substring(0, 6) = ZLDWDM.Substring(0, 6) Then
                    Return 1
                ElseIf Not QSDWDM.Substring(6, 3) = ZLDWDM.Substring(6, 3) Then
                    Return 2
                ElseIf Not QSDWDM.Substring(9, 3) = ZLDWDM.Substring(9, 3) Then
                    Return 3
                Else
                    Return 4
                End If
            Catch ex As Exception

            End Try
        End Function
        ''' <summary>
        ''' strTCNames is a comma-separated list of source feature class names. pValue decides
        ''' whether the derived-layer chain runs after clipping.
        ''' </summary>
        Public Sub CompleteClip_1(ByVal strTCNames As String, ByVal pValue As Boolean)
            Dim pFeatureclass As IFeatureClass
            Dim pFeatureWorkspace As IFeatureWorkspace
            Dim pFeatureWorkspaceOut As IFeatureWorkspace
            Dim pFCTFSYOut As IFeatureClass, pFCTFSY As IFeatureClass
            Dim sArr() As String
            Dim s As String
            Try
                ''打开临时数据库，选出图幅范围
                pFeatureWorkspace = pWorkspace
                pFCTFSY = pFeatureWorkspace.OpenFeatureClass("TFSY")
                GP.OverwriteOutput = True
                pSelect.in_features = pFCTFSY
                ' Single quotes in the sheet number are doubled, so A'B is matched as 'A''B'; the
                ' brackets around TFH are the personal geodatabase form of a field name.
                pSelect.where_clause = "[TFH]='" + Replace(strTHFMXD, "'", "''") + "'"
                ' The selected sheet polygon becomes TFSY in the output workspace;
                ' OverwriteOutput, set just above, lets a rerun replace it.
                pSelect.out_feature_class = pWorkSpaceOut.PathName + "\TFSY"
                GP.Execute(pSelect, Nothing)
                pFeatureWorkspaceOut = pWorkSpaceOut
                pFCTFSYOut = pFeatureWorkspaceOut.OpenFeatureClass("TFSY")
                '''临时数据库：将需要进行裁剪的要素类传入到sArr中
                '''先变成数组，然后提取数组中的每个要素类名称
                sArr = strTCNames.Split(",")
                For i As Integer = 0 To sArr.Length - 1
                    s = sArr(i)
                    ' XZDW_Dis is the output name of Dissove in the chain below, so it is not
                    ' clipped from the source.
                    If s = "XZDW_Dis" Then
                        Continue For
                    Else
                        ' DLTB is clipped into DLTB_Clip, which leaves the name DLTB free for the
                        ' single-part output of MulToPart later in the chain.
                        If s = "DLTB" Then
                            pFeatureclass = pFeatureWorkspace.OpenFeatureClass(s)
                            ''将DLTB中待裁剪的部分（5个点以内的）裁剪掉
                            ClipMap(pFeatureclass, s + "_Clip", pFCTFSYOut)
                        ElseIf s = "WorkPlylineLayer" Then
                            ' WorkPlylineLayer is clipped under the name GZJ_Dis, the layer that
                            ' the identity, AddField and dissolve steps below work on.
                            pFeatureclass = pFeatureWorkspace.OpenFeatureClass(s)
                            '''GZJ_Dis删除掉在裁剪范围内的GZJ
                            ClipMap(pFeatureclass, "GZJ_Dis", pFCTFSYOut)

                        Else   '''其他图层进行裁剪
                            pFeatureclass = pFeatureWorkspace.OpenFeatureClass(s)
                            ClipMap(pFeatureclass, s, pFCTFSYOut)
                        End If

                    End If
                Next

                ' The order of the steps matters because each one reads output of an earlier one.
                ' Dissove needs the clipped XZDW, CreateTFSY_Line needs TFSY, and GZJ must exist
                ' before its representation class is made.
                If pValue Then
                    Dissove()
                    CreateTFSY_Line()

                    '提取地类图斑中线性要素（耕（114）、园（111）、林（113））
                    Selectefeature("DLTB_CLIP", "DLTB_SY", " [DLBM] = '114' OR [DLBM] = '111' OR [DLBM] ='113' OR [DLBM]='112'")

                    '=== 加高度注记 ===
                    indentify("ZD", "GZJ_Dis", "GZJ_ZDJ")
                    '=== 加地类色斑 === 3个删除
                    indentify("DLTB_SY", "GZJ_DIS", "GZJ_SYX")

                    '=== 通过逻辑条件计算字段 ===
                    AddField("GZJ_Dis", "ZDJ", "short") ''添加16位整形的字段 
                    ' The text field symbol is the field Dissove_GZJ groups by when it builds GZJ.
                    AddField("GZJ_Dis", "symbol", "text")
                    produce_zdj()
                    deal_with_syx()
                    caculateSymbol()
                    '''融合GZJ_DIS 至GZJ 要素类中
                    Dissove_GZJ()

                    CreateRepClass("GZJ")
                    setgzjsymbol()
                    ''特别：将DLTB_CLIP中形成的新多边形多部件转换为单部件（前提是多部件）
                    MulToPart("DLTB_Clip", "DLTB")
                    ''在DLTB中完成地类色斑制图Repclass
                    CreateRepClass("DLTB")
                    setdltbandxzdwruleID("DLTB")
                    '''==========================================================================
                    CreateRepClass("XZDW")
                    setdltbandxzdwruleID("XZDW")

                    ''将相同的DLBM、KD的色斑融合为一个
                    DissoveDLTB_SY()

                    ''求行政区中线（与图幅边界的交集）
                    InterSelecte("XZQ", "TFSY_Line", "Line")
                    MulToPart("XZQ_TFSY_Line", "ZJX")
                    ''提取行政区界线
                    InterSelecte("XZQJX", "ZJX", "Point")
                End If

            Catch ex As Exception
                ' Any failure stops the remaining steps, but feature classes written by earlier
                ' steps stay in the output workspace.
                MsgBox(ex.Message, MsgBoxStyle.Information, "提示")

            End Try
        End Sub
        ''' <summary>
        ''' Dissolves on DLBM only, and with single_part each connected group of same-code polygons
        ''' stays a separate feature.
        ''' </summary>
        Public Sub DissoveDLTB_SY()
            Dim GP As New Geoprocessor
            Dim disdlsy As New Dissolve
            disdlsy.in_features = pWorkSpaceOut.PathName & "\DLTB_SY"
            disdlsy.out_feature_class = pWorkSpaceOut.PathName & "\DLTB_SY_single_part"
            disdlsy.dissolve_field = "DLBM"
            disdlsy.multi_part = "single_part"
            GP.Execute(disdlsy, Nothing)
            GP = Nothing
            disdlsy = Nothing
            GC.Collect()
        End Sub

        ''' <summary>
        ''' Converts the named output-workspace feature class to lines with no attributes kept,
        ''' writing the result under outfeature.
        ''' </summary>
        Public Sub featureToLine(ByVal infeature As String, ByVal outfeature As String)

            Dim GP As New Geoprocessor
            Dim ftoline As New ESRI.ArcGIS.DataManagementTools.FeatureToLine
            ftoline.in_features = pWorkSpaceOut.PathName & "\" & infeature
            ftoline.out_feature_class = pWorkSpaceOut.PathName & "\" & outfeature
            ftoline.attributes = "NO_Attributes"
            GP.Execute(ftoline, Nothing)
            ftoline = Nothing
            GC.Collect()
        End Sub
        ''' <summary>
        ''' Shares pSelect and GP with CompleteClip_1, so sql must use the same bracketed field
        ''' syntax as the TFSY selection.
        ''' </summary>
        Private Sub Selectefeature(ByVal fcin As String, ByVal fcout As String, ByVal sql As String)
            GP.OverwriteOutput = True
            pSelect.in_features = pWorkSpaceOut.PathName & "\" & fcin
            pSelect.where_clause = sql
            pSelect.out_feature_class = pWorkSpaceOut.PathName & "\" & fcout
            GP.Execute(pSelect, Nothing)
        End Sub
        ''' <summary>
        ''' filedtype is passed as the tool's field type keyword, for example "short" or "text".
        ''' </summary>
        Private Sub AddField(ByVal strTableName As String, ByVal strFieldName As String, ByVal filedtype As String)

            Dim pAddField_man_road As ESRI.ArcGIS.DataManagementTools.AddField
            Dim gp As Geoprocessor
            gp = New Geoprocessor
            pAddField_man_road = New ESRI.ArcGIS.DataManagementTools.AddField
            pAddField_man_road.field_name = strFieldName
            pAddField_man_road.in_table = pWorkSpaceOut.PathName + "\" + strTableName
            pAddField_man_road.field_type = filedtype
            gp.Execute(pAddField_man_road, Nothing)
            gp = Nothing
            pAddField_man_road = Nothing
            GC.Collect()
        End Sub
        ''计算字段值
        Private Sub calculateField(ByVal strTableName As String)
            Dim pcalField As ESRI.ArcGIS.DataManagementTools.CalculateField
            Dim gp As Geoprocessor
            gp = New Geoprocessor
            pcalField = New ESRI.ArcGIS.DataManagementTools.CalculateField

            ' The expression is the constant 0, so every row's ZDJ is set to 0.
            pcalField.expression = 0
            pcalField.in_table = pWorkSpaceOut.PathName + "\" + strTableName
            pcalField.expression_type = "VB"
            pcalField.field = "ZDJ"
            gp.Execute(pcalField, Nothing)
            gp = Nothing
            pcalField = Nothing
            GC.Collect()
        End Sub
        ''' <summary>
        ''' Identity splits the in_features by the identity features' boundaries and adds their
        ''' attributes; keep_relationships adds left and right polygon attributes to line output.
        ''' </summary>
        Private Sub indentify(ByVal fcindentify As String, ByVal fcin As String, ByVal outfeature As String)
            Dim pIdentify As Identity = New Identity
            Dim GP As New Geoprocessor
            pIdentify.identity_features = pWorkSpaceOut.PathName & "\" & fcindentify
            pIdentify.in_features = pWorkSpaceOut.PathName & "\" & fcin
            pIdentify.out_feature_class = pWorkSpaceOut.PathName & "\" & outfeature
            pIdentify.relationship = "keep_relationships"
            GP.Execute(pIdentify, Nothing)
            GP = Nothing
            pIdentify = Nothing
            GC.Collect()
        End Sub
        ''' <summary>
        ''' Merges GZJ_DIS into GZJ, one multipart feature per distinct symbol value, so symbol must
        ''' be filled first.
        ''' </summary>
        Private Sub Dissove_GZJ()

            Dim g As New Geoprocessor
            Dim d As New Dissolve
            d.in_features = pWorkSpaceOut.PathName & "\GZJ_DIS"
            d.out_feature_class = pWorkSpaceOut.PathName & "\GZJ"
            d.dissolve_field = "symbol"
            d.multi_part = "multi_part"
            g.Execute(d, Nothing)
            g = Nothing
            d = Nothing
            GC.Collect()
        End Sub
        ''' <summary>
        ''' Merges clipped XZDW into XZDW_Dis, with one single-part feature for each connected group
        ''' sharing QSXZ, KD and DLBM.
        ''' </summary>
        Private Sub Dissove()

            Dim g As New Geoprocessor
            Dim d As New Dissolve
            d.in_features = pWorkSpaceOut.PathName & "\XZDW"
            d.out_feature_class = pWorkSpaceOut.PathName & "\XZDW_Dis"
            d.dissolve_field = "QSXZ;KD;DLBM"
            d.multi_part = "single_part"
            g.Execute(d, Nothing)

            g = Nothing
            d = Nothing
            GC.Collect()

        End Sub


        ''' <summary>
        ''' Output is named from both inputs, for example XZQ and TFSY_Line give XZQ_TFSY_Line;
        ''' pGeoType sets whether lines or points come out.
        ''' </summary>
        Public Sub InterSelecte(ByVal strTC1 As String, ByVal strTC2 As String, ByVal pGeoType As String)
            Dim gp As New Geoprocessor
            Dim int As New Intersect

            int.in_features = pWorkSpaceOut.PathName & "\" & strTC1 & ";" & pWorkSpaceOut.PathName & "\" & strTC2
            int.out_feature_class = pWorkSpaceOut.PathName & "\" & strTC1 & "_" & strTC2
            int.output_type = pGeoType
            int.cluster_tolerance = 0.001
            gp.Execute(int, Nothing)

        End Sub
        ''' <summary>
        ''' 图廓线是从tfsy面得到  而不是从5个点的坐标按顺序连线得到
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CreateTFSY_Line()
            ' Builds a new polyline class in the sheet's spatial reference and writes into it the
            ' outline of the first TFSY feature only. If TFSY is empty, TFSY_Line is left empty.
            Try

                ''新建TFSY_LINE要素类
                Dim pGP As New Geoprocessor
                ' OverwriteOutput lets a rerun replace an existing TFSY_Line.
                pGP.OverwriteOutput = True
                Dim createclass As New ESRI.ArcGIS.DataManagementTools.CreateFeatureclass
                createclass.out_path = pWorkSpaceOut.PathName
                createclass.out_name = "TFSY_Line"
                createclass.geometry_type = "Polyline"
                createclass.spatial_reference = pSR
                pGP.Execute(createclass, Nothing)
                pGP = Nothing
                createclass = Nothing
                GC.Collect()

                Dim pFeature As IFeature
                Dim pFeatureClass As IFeatureClass
                Dim pFC As IFeatureCursor
                Dim pFWS As IFeatureWorkspace
                Dim pPolygon As IPolygon
                Dim pPolyLine As IPolyline
                pFWS = pWorkSpaceOut
                pFeatureClass = pFWS.OpenFeatureClass("TFSY")
                pFC = pFeatureClass.Search(Nothing, False)
                pFeature = pFC.NextFeature
                If pFeature Is Nothing Then
                    Marshal.ReleaseComObject(pFC)
                    Return
                End If
                pPolygon = pFeature.ShapeCopy
                ' Boundary of a polygon is its outline as a polyline.
                pPolyLine = CType(pPolygon, ITopologicalOperator).Boundary
                pFeatureClass = pFWS.OpenFeatureClass("TFSY_Line")
                Dim pFCCursor As IFeatureCursor
                pFCCursor = pFeatureClass.Insert(False)

                Dim pFeatureBuffer As IFeatureBuffer
                pFeatureBuffer = pFeatureClass.CreateFeatureBuffer
                pFeatureBuffer.Shape = pPolyLine
                pFCCursor.InsertFeature(pFeatureBuffer)
                pFCCursor.Flush()
                Marshal.ReleaseComObject(pFCCursor)
                pFCCursor = Nothing
                Marshal.ReleaseComObject(pFC)
                pFC = Nothing
            Catch ex As Exception
                ' The bare Throw passes the error up with its stack intact, so CompleteClip_1's
                ' handler shows it and the rest of its chain stops.
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' 将非空要素pFCIn类与空要素pFCOut剪裁  得到裁剪后的要素strName
        ''' </summary>
        ''' <param name="pFCIn"></param>
        ''' <param name="strName"></param>
        ''' <param name="pFCOut"></param>
        ''' <remarks></remarks>
        Private Sub ClipMap(ByVal pFCIn As IFeatureClass, ByVal strName As String, ByVal pFCOut As IFeatureClass)
            ' clip_features is the selected sheet polygon in TFSY; the output name is chosen by
            ' the caller, so it can differ from the source name.
            pClip.in_features = pFCIn
            pClip.clip_features = pFCOut
            pClip.out_feature_class = pWorkSpaceOut.PathName + "\" + strName
            pClip.cluster_tolerance = "0.001 Meters"
            GP.Execute(pClip, Nothing)
        End Sub


        ''' <summary>
        ''' 将新形成的多部件转化为单部件
        ''' </summary>
        ''' <param name="strTCNameSource"></param>
        ''' <param name="strTCNameTarget"></param>
        ''' <remarks></remarks>
        Private Sub MulToPart(ByVal strTCNameSource As String, ByVal strTCNameTarget As String)
            ' Each multipart feature of the source becomes separate single-part features in the
            ' target.
            Dim gpCal As New Geoprocessor
            Dim pMulToPart As New MultipartToSinglepart
            pMulToPart.in_features = pWorkSpaceOut.PathName + "\" + strTCNameSource
            pMulToPart.out_feature_class = pWorkSpaceOut.PathName + "\" + strTCNameTarget
            gpCal.Execute(pMulToPart, Nothing)
            pMulToPart = Nothing
            gpCal = Nothing
            GC.Collect()
        End Sub
        ''' <summary>
        ''' Only the path and name are set, so geometry type and spatial reference are left to the
        ''' tool's defaults.
        ''' </summary>
        Private Sub CreateFeatureClass(ByVal name As String)
            Dim pGP As New Geoprocessor
            Dim createclass As New ESRI.ArcGIS.DataManagementTools.CreateFeatureclass
            createclass.out_path = pWorkSpaceOut.PathName
            createclass.out_name = name
            pGP.Execute(createclass, Nothing)
            pGP = Nothing
            createclass = Nothing
        End Sub
        ''' <summary>
        ''' Reads a 10-character sheet number: a letter, a two-digit number, one skipped character,
        ''' a three-digit column and a three-digit row. Values are worked in arc-seconds. Example:
        ''' J50E001001 gives sn = 10*4*3600 = 144000, sw = 19*6*3600 = 410400, se = 144000-150 =
        ''' 143850 and nw = 410400.
        ''' </summary>
        Private Function callBndByTFH(ByVal tfh As String) As Polygon
            Try
                Dim ucol As String
                Dim urow As String
                Dim icol As String
                Dim irow As String
                Dim sn, sw, se, nw As Integer
                Dim n, w As Integer
                Dim lng, lat As Double
                ' This local y hides the field array of the same name inside this function.
                Dim y As Integer
                Dim row As Integer
                Dim minN, maxS, maxE, minW, maxN, minX, height, width As Integer
                Dim lineP As IPolygon
                Dim pPointFind As IPoint
                Dim pPoint As IPoint
                Dim PointCol As IPointCollection
                Dim lSize As Integer
                Dim topo As ITopologicalOperator
                ucol = tfh.Substring(0, 1)
                urow = tfh.Substring(1, 2)
                icol = tfh.Substring(4, 3)
                irow = tfh.Substring(7, 3)

                sn = (Asc(ucol) - 65 + 1) * 4 * 3600
                sw = (Integer.Parse(urow) - 31) * 6 * 3600
                lSize = CInt(icol)
                y = CInt(irow) - 1
                ' The Double result is rounded when stored in an Integer; one column step is 150
                ' seconds and one row step is 225 seconds.
                se = sn - lSize * (2.5 / 60) * 3600
                nw = sw + y * (3.75 / 60) * 3600


                pPoint = New PointClass
                pPointFind = New PointClass
                pPointFind = New PointClass
                PointCol = New PolygonClass
                n = nw
                minN = n - 10 * 60
                maxS = n + 3.75 * 60
                maxE = maxS + 10 * 60
                w = se
                minW = w - 10 * 60
                maxN = se + 2.5 * 60
                minX = maxN + 10 * 60

                ' For the example, height is 225 and width is 150, so the four loops add
                ' 150+225+150+225 = 750 points, one per arc-second.
                height = maxS - n
                width = maxN - w
                For row = 0 To width - 1
                    ' The first edge walks w up to w+width-1 at x = n; the later edges go along
                    ' maxN, back down at maxS, then back along w, tracing the ring in order.
                    lat = (w + row) / (60 * 60)
                    lng = (n) / (60 * 60)
                    pPointFind.PutCoords(lng, lat)
                    pPointFind = BLtoPM(pPointFind)
                    PointCol.AddPoint(pPointFind)
                Next
                For row = 0 To height - 1
                    lat = (maxN) / (60 * 60)
                    lng = (n + row) / (60 * 60)
                    pPointFind.PutCoords(lng, lat)
                    pPointFind = BLtoPM(pPointFind)
                    PointCol.AddPoint(pPointFind)
                Next

                For row = 0 To width - 1
                    lat = (maxN - row) / (60 * 60)
                    lng = (maxS) / (60 * 60)
                    pPointFind.PutCoords(lng, lat)
                    pPointFind = BLtoPM(pPointFind)
                    PointCol.AddPoint(pPointFind)
                Next

                For row = 0 To height - 1
                    lat = w / (60 * 60)
                    lng = (maxS - row) / (60 * 60)
                    pPointFind.PutCoords(lng, lat)
                    pPointFind = BLtoPM(pPointFind)
                    PointCol.AddPoint(pPointFind)
                Next
                ' The new PolygonClass is discarded at once, since lineP is pointed at the
                ' collected points.
                lineP = New PolygonClass
                lineP = PointCol

                topo = lineP
                ' Simplify makes the ring a valid, closed polygon.
                topo.Simplify()

                Return lineP
            Catch ex As Exception
                ' A malformed sheet number, for example one shorter than 10 characters, ends up
                ' here, and Nothing is returned.
                MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
                Return Nothing
            End Try
        End Function
        ''''经纬度转投影坐标
        Private Function BLtoPM(ByVal pPoint As IPoint) As IPoint

            ''将一开始取得的G80（G为地理坐标系而不是投影坐标系[是LL84,北京54,西安80中的任何一种,具体的取决于要求]）坐标系中的经纬度（也即地理坐标点）
            ''转换为投影得到的平面坐标
            pPoint.SpatialReference = GCS
            ' Project changes the point in place and the same object is returned, so the caller's
            ' point now holds projected coordinates.
            pPoint.Project(pProjectMXD)
            Return pPoint
        End Function

    End Class
End Namespace

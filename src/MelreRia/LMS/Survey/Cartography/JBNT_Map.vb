' Prepares cut-down feature classes for plotting one map sheet. The constructor stores a source
' workspace, an output workspace and a sheet key, and reads the spatial reference from DLTB.
' CompleteClip_1 selects the sheet polygon from TFSY by that key and clips each listed source
' class to it. When asked, it then runs a fixed chain of geoprocessing tools and cursor edits that
' build GZJ, DLTB_SY and related classes. Each step finds its input by name under
' pWorkSpaceOut.PathName, so it must run after the step that creates that input; SetSymbolFD, for
' example, reads the JZX_ZD class written by InterSelecteJZX_ZD.
Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map
    ''' <summary>
    ''' Source workspace: it holds DLTB, TFSY and the classes that CompleteClip_1 clips.
    ''' </summary>
    Private pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
    ''' <summary>
    ''' Spatial reference of the feature dataset that contains DLTB; CreateTFSY_Line gives it to the
    ''' feature class it creates.
    ''' </summary>
    Private pSR As ESRI.ArcGIS.Geometry.ISpatialReference
    Private GCS As ESRI.ArcGIS.Geometry.IGeographicCoordinateSystem
    ''' <summary>
    ''' One Geoprocessor shared by CompleteClip_1, Selectefeature, ClipMap and FtConstructLineTool.
    ''' Most other steps create their own local Geoprocessor.
    ''' </summary>
    Private GP As ESRI.ArcGIS.Geoprocessor.Geoprocessor

    Private pMapFrame As ESRI.ArcGIS.Carto.IMapFrame
    Private pPageLayOutCtl As ESRI.ArcGIS.Controls.PageLayoutControl
    Private pGraphicsCon As ESRI.ArcGIS.Carto.IGraphicsContainer
    Private pProjectMXD As ESRI.ArcGIS.Geometry.ISpatialReference

    ''' <summary>
    ''' Sheet key compared with the TFH field when the sheet polygon is selected from TFSY.
    ''' </summary>
    Private strTHFMXD As String
    Private pointsw As ESRI.ArcGIS.Geometry.IPoint
    Private pointne As ESRI.ArcGIS.Geometry.IPoint
    Private pointnw As ESRI.ArcGIS.Geometry.IPoint
    Private pointse As ESRI.ArcGIS.Geometry.IPoint

    Private x(4) As Double
    Private y(4) As Double

    Private pPolygonTK As ESRI.ArcGIS.Geometry.IPolygon
    ''' <summary>
    ''' Select tool object reused by CompleteClip_1 and Selectefeature. Each call overwrites its
    ''' in_features, where_clause and out_feature_class before it runs.
    ''' </summary>
    Private pSelect As ESRI.ArcGIS.AnalysisTools.Select

    ''' <summary>
    ''' Output workspace. Every generated class is written here, and later steps address their
    ''' inputs as PathName plus a backslash plus the class name.
    ''' </summary>
    Private pWorkSpaceOut As ESRI.ArcGIS.Geodatabase.IWorkspace
    ''' <summary>
    ''' Clip tool object reused by every ClipMap call, with its parameters reset each time.
    ''' </summary>
    Private pClip As ESRI.ArcGIS.AnalysisTools.Clip


    Sub New(ByVal Workspace As ESRI.ArcGIS.Geodatabase.IWorkspace, _
            ByVal PageLayOutCtl As ESRI.ArcGIS.Controls.PageLayoutControl, _
                 ByVal strTFH As String, ByVal _WorkSpaceOut As ESRI.ArcGIS.Geodatabase.IWorkspace)
        pWorkspace = Workspace
        pWorkSpaceOut = _WorkSpaceOut
        strTHFMXD = strTFH
        pPageLayOutCtl = PageLayOutCtl
        GP = New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        ' Reads the spatial reference before the tool objects exist. If DLTB is not inside a
        ' feature dataset with a projected coordinate system, construction fails here.
        GetSpatialRef()
        setpPMXDProject(strTHFMXD)
        pSelect = New ESRI.ArcGIS.AnalysisTools.Select
        pClip = New ESRI.ArcGIS.AnalysisTools.Clip
    End Sub

    Private Sub GetSpatialRef()
        Dim pGeoDataset As ESRI.ArcGIS.Geodatabase.IGeoDataset
        Dim pProjectionCords As ESRI.ArcGIS.Geometry.IProjectedCoordinateSystem
        Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
        Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass

        pFWS = pWorkspace
        pFeatureClass = pFWS.OpenFeatureClass("DLTB")
        ' FeatureDataset is Nothing for a standalone class, so DLTB has to sit inside a feature
        ' dataset.
        pGeoDataset = pFeatureClass.FeatureDataset
        pSR = pGeoDataset.SpatialReference

        ' This assignment casts to IProjectedCoordinateSystem, so the dataset must be projected; a
        ' geographic reference fails the cast.
        pProjectionCords = pSR
        GCS = pProjectionCords.GeographicCoordinateSystem

    End Sub
  

    ''' <summary>
    ''' Intersects JZX with ZD in the output workspace into JZX_ZD. The result carries a FID_JZX
    ''' field that links each piece back to its JZX feature, and SetSymbolFD uses that link to
    ''' delete the source line.
    ''' </summary>
    Public Sub InterSelecteJZX_ZD()
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pIntersect As New ESRI.ArcGIS.AnalysisTools.Intersect

        ' The Intersect tool takes its inputs as one semicolon-separated string of full paths.
        pIntersect.in_features = pWorkSpaceOut.PathName & "\JZX;" & pWorkSpaceOut.PathName & "\ZD"
        pIntersect.out_feature_class = pWorkSpaceOut.PathName & "\JZX_ZD"
        ' Cluster tolerance of 0.001 in the data's units. Vertices closer than this are snapped
        ' together.
        pIntersect.cluster_tolerance = 0.001

        pGP.Execute(pIntersect, Nothing)
    End Sub

    ''' <summary>
    ''' Moves lines from JZX to XZQJX. Each qualifying JZX_ZD piece is copied into XZQJX with JXLX
    ''' and JZXWZ filled in, and then the JZX feature it came from is deleted.
    ''' </summary>
    Public Sub SetSymbolFD()
        Dim pFeatureCursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing
        Dim pFeatureCursor_JZX As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing
        Try
            Dim pFeatureBuffer As ESRI.ArcGIS.Geodatabase.IFeatureBuffer
            Dim pFeature As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pFeatureClass_JZX_ZD As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeatureClass_XZQJX As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeatureClass_JZXOut As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeature_JZX As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pFeatureCursor_Del As ESRI.ArcGIS.Geodatabase.IFeatureCursor
            Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
            Dim strQSDWDM, strZLDWDM As String
            Dim strlineType As String
            Dim intMark As Integer
            Dim pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
            Dim JZXWZ As String
            pFeature_JZX = Nothing
            pQueryFilter = Nothing
            pFeatureWorkspace = pWorkSpaceOut
            pFeatureClass_JZX_ZD = pFeatureWorkspace.OpenFeatureClass("JZX_ZD")
            pFeatureClass_JZXOut = pFeatureWorkspace.OpenFeatureClass("JZX")
            pFeatureClass_XZQJX = pFeatureWorkspace.OpenFeatureClass("XZQJX")

            ' Buffered insert cursor. The Flush after each insert writes rows immediately, so rows
            ' already processed stay written if the loop stops early.
            pFeatureCursor_JZX = pFeatureClass_XZQJX.Insert(True)
            pQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
            ' Only pieces whose two codes differ and whose LineTYPE starts with 01 are processed.
            pQueryFilter.WhereClause = "QSDWDM<>ZLDWDM  And  LineTYPE LIke '01*'"
            pFeatureCursor = pFeatureClass_JZX_ZD.Search(pQueryFilter, False)
            pFeature = pFeatureCursor.NextFeature
            While Not pFeature Is Nothing
                JZXWZ = ""
                pFeatureBuffer = pFeatureClass_XZQJX.CreateFeatureBuffer
                If (IsDBNull(pFeature.Value(pFeature.Fields.FindField("QSDWDM"))) _
                   Or IsDBNull(pFeature.Value(pFeature.Fields.FindField("ZLDWDM")))) Then
                    MsgBox("权属单位代码有空值，不能完成出图", MsgBoxStyle.Information, "提示")
                    ' Exit Sub inside Try still runs Finally, so both cursors are released. Rows
                    ' already inserted into XZQJX and features already deleted from JZX stay as
                    ' they are.
                    Exit Sub
                End If
                strQSDWDM = pFeature.Value(pFeature.Fields.FindField("QSDWDM"))
                strZLDWDM = pFeature.Value(pFeature.Fields.FindField("ZLDWDM"))
                ' JXLX records the first code segment that differs. For example, if the first six
                ' characters match but characters 7 to 9 differ, GetXZQJB returns 2 and JXLX
                ' becomes "2".
                If GetXZQJB(strQSDWDM, strZLDWDM) = 1 Then
                    pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("JXLX")) = "1"
                ElseIf GetXZQJB(strQSDWDM, strZLDWDM) = 2 Then
                    pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("JXLX")) = "2"
                ElseIf GetXZQJB(strQSDWDM, strZLDWDM) = 3 Then
                    pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("JXLX")) = "3"
                End If
                ' A result of 4 means the two codes are equal in all three segments, and such
                ' pieces are skipped entirely. A result of 0, which comes from a code too short to
                ' split, leaves JXLX unset but the piece is still copied.
                If GetXZQJB(strQSDWDM, strZLDWDM) <> 4 Then
                    If Not IsDBNull(pFeature.Value(pFeature.Fields.FindField("JZXWZ"))) Then
                        If Not pFeature.Value(pFeature.Fields.FindField("JZXWZ")) = "" Then
                            JZXWZ = pFeature.Value(pFeature.Fields.FindField("JZXWZ"))
                        End If
                    End If
                    ' A JZXWZ of "2" is kept only when the fourth character of LineType is "1".
                    ' For example, LineType "0111" keeps it and "0110" leaves the field empty. A
                    ' LineType shorter than four characters throws, and the Catch shows the
                    ' message.
                    If JZXWZ = "2" Then
                        strlineType = pFeature.Value(pFeature.Fields.FindField("LineType"))
                        If strlineType.Substring(3, 1) = "1" Then
                            pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("JZXWZ")) = "2"
                        End If
                    Else
                        If Not IsDBNull(pFeature.Value(pFeature.Fields.FindField("JZXWZ"))) Then
                            If Not pFeature.Value(pFeature.Fields.FindField("JZXWZ")) = "" Then
                                pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("JZXWZ")) = pFeature.Value(pFeature.Fields.FindField("JZXWZ"))
                            End If

                        End If
                    End If

                    pFeatureBuffer.Shape = pFeature.Shape
                    pFeatureCursor_JZX.InsertFeature(pFeatureBuffer)
                    pFeatureCursor_JZX.Flush()

                    ' FID_JZX is the JZX object id that the intersect kept, so exactly that source
                    ' line is looked up and deleted.
                    intMark = pFeature.Value(pFeature.Fields.FindField("FID_JZX"))
                    pQueryFilter.WhereClause = "OBJECTID=" & intMark.ToString
                    pFeatureCursor_Del = pFeatureClass_JZXOut.Search(pQueryFilter, False)
                    pFeature_JZX = pFeatureCursor_Del.NextFeature
                    While Not pFeature_JZX Is Nothing
                        ' The source line is deleted after the copy has been inserted and flushed,
                        ' so a failure between the two steps leaves the line in both classes
                        ' rather than in neither.
                        pFeature_JZX.Delete()
                        pFeature_JZX = pFeatureCursor_Del.NextFeature()
                    End While
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor_Del)

                End If
                pFeature = pFeatureCursor.NextFeature()
            End While

            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
            pFeatureCursor = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor_JZX)
            pFeatureCursor_JZX = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        Finally
            If Not pFeatureCursor Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
                pFeatureCursor = Nothing
            End If
            If Not pFeatureCursor_JZX Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor_JZX)
                pFeatureCursor_JZX = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Compares two 12-character codes in three segments: characters 1 to 6, 7 to 9 and 10 to 12.
    ''' It returns 1, 2 or 3 for the first segment that differs and 4 when all match. For example,
    ''' 123456789012 against 123456789099 gives 3.
    ''' </summary>
    Private Function GetXZQJB(ByVal QSDWDM As String, ByVal ZLDWDM As String) As Integer
        'QSDWDM=355711100003(村级单位编码),ZLDWDM=355711100003(村级单位编码)
        Try
            If Not QSDWDM.Substring(0, 6) = ZLDWDM.Substring(0, 6) Then
                Return 1
            End If
            If Not QSDWDM.Substring(6, 3) = ZLDWDM.Substring(6, 3) Then
                Return 2
            End If
            If Not QSDWDM.Substring(9, 3) = ZLDWDM.Substring(9, 3) Then
                Return 3
            End If
            Return 4
        Catch ex As Exception

        End Try

    End Function

    '完全移出DLTB上不必要的要素：包括GZDW_Dis,GZJ,LXDW_Dis,DLTB,HSDLDW_DIS,_
    'SXDW_DIS,JBNTBHPK
    Public Sub CompleteClip_1(ByVal strTCNames As String, ByVal pValue As Boolean)
        Try
            Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeaturework As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
            Dim pFetClass_out As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeaturework_1 As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace

            pFeaturework = pWorkspace
            pFeatureClass = pFeaturework.OpenFeatureClass("TFSY")
            ' Set before the TFSY select and every ClipMap call, so rerunning the steps replaces
            ' existing output classes.
            GP.OverwriteOutput = True

            pSelect.in_features = pFeatureClass
            ' Single quotes in the key are doubled so the value stays one SQL string literal.
            pSelect.where_clause = "[TFH]" & "='" & Replace(strTHFMXD, "'", "''") & "'"
            pSelect.out_feature_class = pWorkSpaceOut.PathName & "\TFSY"
            GP.Execute(pSelect, Nothing)

            pFeaturework_1 = pWorkSpaceOut
            ' The selected sheet polygon in the output workspace becomes the clip boundary for
            ' every listed class.
            pFetClass_out = pFeaturework_1.OpenFeatureClass("TFSY")

            Dim i As Integer
            Dim ss()
            Dim js As String
            ' Names are split on commas without trimming, so a name with a space around it will
            ' not match any of the special cases below.
            ss = strTCNames.Split(CChar(","))
            For i = 0 To ss.Length - 1
                js = ss(i)
                ' XZDW_Dis is never clipped here. WorkPlylineLayer is written as GZJ_DIS, DLTB as
                ' DLTB_JBNT, and any other name keeps its own name.
                If js <> "XZDW_Dis" Then
                    If js = "WorkPlylineLayer" Then
                        pFeatureClass = pFeaturework.OpenFeatureClass(js)
                        ClipMap(pFeatureClass, "GZJ_DIS", pFetClass_out)
                    Else
                        If js = "DLTB" Then
                            pFeatureClass = pFeaturework.OpenFeatureClass(js)
                            ClipMap(pFeatureClass, "DLTB_JBNT", pFetClass_out)

                        Else
                            pFeatureClass = pFeaturework.OpenFeatureClass(js)
                            ClipMap(pFeatureClass, js, pFetClass_out)
                        End If
                    End If
                End If
            Next

            Dim pJBNTBHPKGZJ_DIS As Object
            ' Two full paths joined with a semicolon, which FtConstructLineTool passes to
            ' FeatureToLine as its input list.
            pJBNTBHPKGZJ_DIS = pWorkSpaceOut.PathName & "\JBNTBHPK;" & pWorkSpaceOut.PathName & "\GZJ_Dis"
            If pValue Then
                ' Keeps only DLBM values 111 to 114 from the clipped DLTB_JBNT, and indentify and
                ' DissoveDLTB_SY later use the result DLTB_SY.
                Selectefeature("DLTB_JBNT", "DLTB_SY", " [DLBM] = '114' OR [DLBM] = '111' OR [DLBM] ='113' OR [DLBM]='112'")
                TransJZXtoDLJ()
                ' This must come before AddField and prodecueGZJ_JBNT, which both work on
                ' GZJ_Temp2. The shared GP steps (the TFSY select, ClipMap and Selectefeature) all
                ' run earlier, because this call sets GP to Nothing.
                FtConstructLineTool(pJBNTBHPKGZJ_DIS, "GZJ_Temp2", 0.001)
                AddField("GZJ_Temp2", "symbol", "text")
                prodecueGZJ_JBNT()
                indentify("DLTB_SY", "GZJ_Temp2", "GZJ_SYX")
                deal_with_syx()
                caculateSymbol()
                ' Runs after the symbol field has been added, because the dissolve groups
                ' GZJ_Temp2 by symbol.
                Dissove_GZJ()
                CreateRepClass("GZJ")
                setgzjsymbol()
                CreateRepClass("DLTB_JBNT")
                setdltbandxzdwruleID("DLTB_JBNT")
                CreateRepClass("XZDW")
                setdltbandxzdwruleID("XZDW")
                CreateRepClass("JBNTBHTB")
                setjbntbhpkruleID("JBNTBHTB")
                DissoveDLTB_SY()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        End Try


    End Sub
    ''' <summary>
    ''' Dissolves DLTB_SY by DLBM. With single_part, each connected area of one DLBM value becomes
    ''' its own feature instead of one multipart feature per code.
    ''' </summary>
    Public Sub DissoveDLTB_SY()
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pDissolve As New ESRI.ArcGIS.DataManagementTools.Dissolve

        pDissolve.in_features = pWorkSpaceOut.PathName + "\DLTB_SY"
        pDissolve.out_feature_class = pWorkSpaceOut.PathName + "\DLTB_SY_single_part"
        pDissolve.dissolve_field = "DLBM"
        pDissolve.multi_part = "single_part"
        pGP.Execute(pDissolve, Nothing)

        pGP = Nothing
        pDissolve = Nothing
        GC.Collect()

    End Sub


    ''' <summary>
    ''' Rewrites linetype in place for GZJ_dis rows with 0110 or 0111 by replacing the first two
    ''' characters with 00. For example, 0111 becomes 0011 and 0110 becomes 0010.
    ''' </summary>
    Private Sub TransJZXtoDLJ()
        Dim pFeatureCursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing
        Try
            Dim pFeautureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
            Dim pFeature As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace

            pFeatureWorkspace = pWorkSpaceOut
            pFeautureClass = pFeatureWorkspace.OpenFeatureClass("GZJ_dis")
            pQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
            pQueryFilter.WhereClause = "[linetype]='0110' or [linetype]='0111'"
            ' An update cursor writes each changed row back through UpdateFeature without a
            ' separate search and store.
            pFeatureCursor = pFeautureClass.Update(pQueryFilter, False)
            pFeature = pFeatureCursor.NextFeature
            While Not pFeature Is Nothing
                pFeature.Value(pFeature.Fields.FindField("linetype")) = "00" & Convert.ToString(pFeature.Value(pFeature.Fields.FindField("linetype"))).Substring(2, 2)
                pFeatureCursor.UpdateFeature(pFeature)
                pFeature = pFeatureCursor.NextFeature()
            End While

            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
            pFeatureCursor = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
        Finally
            If Not pFeatureCursor Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
                pFeatureCursor = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs FeatureToLine on the semicolon-separated inputs. With ATTRIBUTES, each output line
    ''' keeps the attributes of its sources plus a FID_ field per input, which is -1 where the line
    ''' did not come from that input.
    ''' </summary>
    Private Sub FtConstructLineTool(ByVal strLayerNames As String, ByVal OutLayerName As String, ByVal dbtolerance As Double)
        Dim pFeatureToLine As New ESRI.ArcGIS.DataManagementTools.FeatureToLine

        pFeatureToLine.in_features = strLayerNames
        pFeatureToLine.out_feature_class = pWorkSpaceOut.PathName + "\" + OutLayerName
        pFeatureToLine.attributes = "ATTRIBUTES"

        pFeatureToLine.cluster_tolerance = dbtolerance
        GP.Execute(pFeatureToLine, Nothing)
        pFeatureToLine = Nothing
        ' Clears the shared GP field, so any later use of GP in this object needs a new
        ' Geoprocessor.
        GP = Nothing
        GC.Collect()


    End Sub
    
    ''' <summary>
    ''' Sets linetype, JXXZ and JZXWZ on the GZJ_temp2 lines that came from a JBNTBHPK boundary. For
    ''' each line with linetype ending in 1, it tests which side of the line its JBNTBHPK polygon
    ''' lies on.
    ''' </summary>
    Public Sub prodecueGZJ_JBNT()
        Dim pFeatureCursorUpdate As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing
        Try
            Dim pConstructPoint As ESRI.ArcGIS.Geometry.IConstructPoint
            Dim pPoint As ESRI.ArcGIS.Geometry.IPoint = New ESRI.ArcGIS.Geometry.Point
            pConstructPoint = Nothing
            Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeatureClass_Dltb_SY As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeature As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pFeature_DLSY As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
            Dim pQueryFilterJBNT As ESRI.ArcGIS.Geodatabase.IQueryFilter
            Dim intMark As Integer
            Dim pFeatureCursorJBNT As ESRI.ArcGIS.Geodatabase.IFeatureCursor
            Dim pRelationalOperator As ESRI.ArcGIS.Geometry.IRelationalOperator = Nothing
            Dim intlineType As Integer
            Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
            Dim strlineType As String

            pFeatureWorkspace = pWorkSpaceOut
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass("GZJ_temp2")
            pFeatureClass_Dltb_SY = pFeatureWorkspace.OpenFeatureClass("JBNTBHPK")
            pFeatureCursorJBNT = Nothing
            pFeature_DLSY = Nothing
            intlineType = pFeatureClass.FindField("linetype")

            pQueryFilterJBNT = New ESRI.ArcGIS.Geodatabase.QueryFilter
            pQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
            ' Per the FID_ convention of FeatureToLine, -1 marks lines that did not come from
            ' JBNTBHPK, so only boundary-derived lines are edited.
            pQueryFilter.WhereClause = "FID_JBNTBHPK <> -1"
            pFeatureCursorUpdate = pFeatureClass.Update(pQueryFilter, False)
            pFeature = pFeatureCursorUpdate.NextFeature
            While Not pFeature Is Nothing
                strlineType = ""
                strlineType = Convert.ToString(pFeature.Value(intlineType))
                ' A line with no linetype gets 0110, JXXZ 600001 and JZXWZ 0.
                If strlineType = "" Then
                    strlineType = "0110"
                    pFeature.Value(intlineType) = strlineType
                    pFeature.Value(pFeature.Fields.FindField("JXXZ")) = "600001"
                    pFeature.Value(pFeature.Fields.FindField("JZXWZ")) = 0
                Else
                    ' Lines with 1110 or 1111 are written back unchanged. Any other value has its
                    ' first three characters replaced by 011. For example, 0101 becomes 0111 and
                    ' 0000 becomes 0110.
                    If Not (strlineType = "1110" Or strlineType = "1111") Then
                        strlineType = "011" & Convert.ToString(pFeature.Value(intlineType)).Substring(3, 1)
                        pFeature.Value(intlineType) = strlineType
                        pFeature.Value(pFeature.Fields.FindField("JXXZ")) = "600001"
                        If Convert.ToString(pFeature.Value(intlineType)).Substring(3, 1) = "1" Then
                            intMark = pFeature.Value(pFeature.Fields.FindField("FID_JBNTBHPK"))
                            pQueryFilterJBNT.WhereClause = "objectID=" & intMark.ToString
                            pFeatureCursorJBNT = pFeatureClass_Dltb_SY.Search(pQueryFilterJBNT, False)
                            pConstructPoint = pPoint
                            ' Builds a point at half the line's length (the ratio flag is True),
                            ' offset 1 unit sideways. Whether the polygon contains that point
                            ' tells which side of the line the polygon is on.
                            pConstructPoint.ConstructOffset(CType(pFeature.Shape, ESRI.ArcGIS.Geometry.ICurve), _
                                                            ESRI.ArcGIS.Geometry.esriSegmentExtension.esriNoExtension, 0.5, True, 1)
                            pFeature_DLSY = pFeatureCursorJBNT.NextFeature
                            ' Assumes that the object id stored in FID_JBNTBHPK still exists in
                            ' JBNTBHPK. If no feature is found, the Shape access throws and the
                            ' empty Catch ends the loop.
                            pRelationalOperator = pFeature_DLSY.Shape
                            ' Contains gives JZXWZ 3 and otherwise 1. Lines ending in 0 get JZXWZ
                            ' 0 without a spatial test.
                            If pRelationalOperator.Contains(pPoint) = True Then
                                pFeature.Value(pFeature.Fields.FindField("JZXWZ")) = 3
                            Else
                                pFeature.Value(pFeature.Fields.FindField("JZXWZ")) = 1
                            End If
                        Else
                            pFeature.Value(pFeature.Fields.FindField("JZXWZ")) = 0
                        End If
                        ' The per-row search cursor is released inside the loop so that each row
                        ' does not leave an open cursor behind.
                        If Not pFeatureCursorJBNT Is Nothing Then
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorJBNT)
                            pFeatureCursorJBNT = Nothing
                        End If
                    End If
                End If
                pFeatureCursorUpdate.UpdateFeature(pFeature)
                pFeature = pFeatureCursorUpdate.NextFeature()
            End While

            If Not pFeatureCursorJBNT Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorJBNT)
            End If
            pFeatureCursorJBNT = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureClass)
            pFeatureClass = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureClass_Dltb_SY)
            pFeatureClass_Dltb_SY = Nothing

        Catch ex As Exception

        Finally
            If Not pFeatureCursorUpdate Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursorUpdate)
                pFeatureCursorUpdate = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs the shared Select tool from one output class to another with a caller-supplied where
    ''' clause. It depends on GP still being set.
    ''' </summary>
    Private Sub Selectefeature(ByVal fcin As String, ByVal fcout As String, ByVal sql As String)
        GP.OverwriteOutput = True
        pSelect.in_features = pWorkSpaceOut.PathName & "\" & fcin
        pSelect.where_clause = sql
        pSelect.out_feature_class = pWorkSpaceOut.PathName + "\" + fcout
        GP.Execute(pSelect, Nothing)
    End Sub

    ''' <summary>
    ''' Adds one field of the given type to a class in the output workspace, which Dissove_GZJ needs
    ''' before it can group on symbol.
    ''' </summary>
    Private Sub AddField(ByVal strTableName As String, ByVal strFieldName As String, ByVal filedtype As String)
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pAddField As New ESRI.ArcGIS.DataManagementTools.AddField

        pAddField.field_name = strFieldName
        pAddField.in_table = pWorkSpaceOut.PathName + "\" + strTableName
        pAddField.field_type = filedtype
        pGP.Execute(pAddField, Nothing)

        pGP = Nothing
        pAddField = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Sets field ZDJ to 0 in every row of the named output class, using a VB expression.
    ''' </summary>
    Private Sub calculateField(ByVal strTableName As String)
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pCalculateField As New ESRI.ArcGIS.DataManagementTools.CalculateField

        pCalculateField.expression = 0
        pCalculateField.in_table = pWorkSpaceOut.PathName + "\" + strTableName
        pCalculateField.expression_type = "VB"
        pCalculateField.field = "ZDJ"
        pGP.Execute(pCalculateField, Nothing)

        pGP = Nothing
        pCalculateField = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Identity with keep_relationships: for line inputs, each output line also records the polygon
    ''' attributes on its left and right side.
    ''' </summary>
    Private Sub indentify(ByVal fcindentify As String, ByVal fcin As String, ByVal outfeature As String)
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pIdentify As New ESRI.ArcGIS.AnalysisTools.Identity

        pIdentify.identity_features = pWorkSpaceOut.PathName + "\" + fcindentify
        pIdentify.in_features = pWorkSpaceOut.PathName + "\" + fcin
        pIdentify.out_feature_class = pWorkSpaceOut.PathName + "\" + outfeature
        pIdentify.relationship = "keep_relationships"
        pGP.Execute(pIdentify, Nothing)

        pGP = Nothing
        pIdentify = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Dissolves GZJ_Temp2 by symbol into GZJ with multi_part, so each symbol value ends up as a
    ''' single feature.
    ''' </summary>
    Private Sub Dissove_GZJ()
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pDissolve As New ESRI.ArcGIS.DataManagementTools.Dissolve

        pDissolve.in_features = pWorkSpaceOut.PathName + "\GZJ_Temp2"
        pDissolve.out_feature_class = pWorkSpaceOut.PathName + "\GZJ"
        pDissolve.dissolve_field = "symbol"
        pDissolve.multi_part = "multi_part"
        pGP.Execute(pDissolve, Nothing)

        pGP = Nothing
        pDissolve = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Dissolves XZDW on the three listed fields (semicolon-separated) into XZDW_Dis, one feature
    ''' per connected part.
    ''' </summary>
    Private Sub Dissove()
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pDissolve As New ESRI.ArcGIS.DataManagementTools.Dissolve
        pDissolve.in_features = pWorkSpaceOut.PathName + "\XZDW"
        pDissolve.out_feature_class = pWorkSpaceOut.PathName + "\XZDW_Dis"
        pDissolve.dissolve_field = "QSXZ;KD;DLBM"
        pDissolve.multi_part = "single_part"
        pGP.Execute(pDissolve, Nothing)
        pGP = Nothing
        pDissolve = Nothing
        System.GC.Collect()
    End Sub
    ''' <summary>
    ''' Intersects two output classes into a class named after both. For example, ("JZX", "ZD",
    ''' "LINE") writes JZX_ZD with line output, the same name that InterSelecteJZX_ZD uses.
    ''' </summary>
    Public Sub InterSelecte(ByVal strTC1 As String, ByVal strTC2 As String, ByVal pGeoType As String)
        Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pIntersect As New ESRI.ArcGIS.AnalysisTools.Intersect

        pIntersect.in_features = pWorkSpaceOut.PathName + "\" + strTC1 & ";" & pWorkSpaceOut.PathName + "\" + strTC2
        pIntersect.out_feature_class = pWorkSpaceOut.PathName + "\" + strTC1 & "_" & strTC2
        pIntersect.output_type = pGeoType
        pIntersect.cluster_tolerance = 0.001
        pGP.Execute(pIntersect, Nothing)
    End Sub

    ''' <summary>
    ''' Turns the sheet polygon into its outline. It creates an empty polyline class TFSY_Line and
    ''' inserts the boundary of the first TFSY feature into it.
    ''' </summary>
    Private Sub CreateTFSY_Line()
        Try
            Dim pGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
            Dim pCreateFTC As New ESRI.ArcGIS.DataManagementTools.CreateFeatureclass
            Dim pPolyline As ESRI.ArcGIS.Geometry.IPolyline
            Dim pPolygons As ESRI.ArcGIS.Geometry.IPolygon
            Dim pTopologicalOperator As ESRI.ArcGIS.Geometry.ITopologicalOperator

            Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeatureCursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor
            Dim pFeatureBuffer As ESRI.ArcGIS.Geodatabase.IFeatureBuffer
            Dim pFeature As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pFeatureCursor_TFSY As ESRI.ArcGIS.Geodatabase.IFeatureCursor

            Dim pFeaturework As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace

            pGP.OverwriteOutput = True
            pCreateFTC.out_path = pWorkSpaceOut.PathName
            pCreateFTC.out_name = "TFSY_Line"
            pCreateFTC.geometry_type = "Polyline"
            pCreateFTC.spatial_reference = pSR
            ' OverwriteOutput lets this run again over an existing TFSY_Line.
            pGP.Execute(pCreateFTC, Nothing)
            pGP = Nothing
            pCreateFTC = Nothing
            System.GC.Collect()

            pFeaturework = pWorkSpaceOut
            pFeatureClass = pFeaturework.OpenFeatureClass("TFSY")
            pFeatureCursor_TFSY = pFeatureClass.Search(Nothing, False)
            pFeature = pFeatureCursor_TFSY.NextFeature
            ' If TFSY is empty, the method leaves TFSY_Line created but empty. Only the first TFSY
            ' feature is read even if there are more.
            If pFeature Is Nothing Then Exit Sub

            ' ShapeCopy gives a separate geometry, so taking its Boundary does not touch the
            ' stored feature.
            pPolygons = pFeature.ShapeCopy
            pTopologicalOperator = pPolygons
            pPolyline = pTopologicalOperator.Boundary

            pFeatureClass = pFeaturework.OpenFeatureClass("TFSY_Line")
            pFeatureCursor = pFeatureClass.Insert(False)
            pFeatureBuffer = pFeatureClass.CreateFeatureBuffer
            pFeatureBuffer.Shape = pPolyline
            pFeatureCursor.InsertFeature(pFeatureBuffer)
            pFeatureCursor.Flush()

            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
            pFeatureCursor = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor_TFSY)
            pFeatureCursor_TFSY = Nothing

        Catch ex As Exception
            Throw
        End Try
    End Sub
    

    ''' <summary>
    ''' Clips one source class by the sheet polygon into the output workspace under strName. It uses
    ''' the shared pClip and GP, so overwrite behavior follows the GP.OverwriteOutput setting made
    ''' by the caller.
    ''' </summary>
    Private Sub ClipMap(ByVal pFCIn As ESRI.ArcGIS.Geodatabase.IFeatureClass, ByVal strName As String, _
                        ByVal pFCOut As ESRI.ArcGIS.Geodatabase.IFeatureClass)
        pClip.in_features = pFCIn
        pClip.clip_features = pFCOut
        pClip.out_feature_class = pWorkSpaceOut.PathName & "\" & strName
        ' The tolerance is given as a string with explicit units, unlike the plain numbers passed
        ' to the other tools.
        pClip.cluster_tolerance = "0.001 Meters"
        GP.Execute(pClip, Nothing)
    End Sub

    ''' <summary>
    ''' Splits every multipart feature of the source class into separate single-part features in the
    ''' target class.
    ''' </summary>
    Private Sub MulToPart(ByVal strTCNameSource As String, ByVal strTCNameTarget As String)

        Dim pGP11 As New ESRI.ArcGIS.Geoprocessor.Geoprocessor
        Dim pMulti2Line As New ESRI.ArcGIS.DataManagementTools.MultipartToSinglepart
        pMulti2Line.in_features = pWorkSpaceOut.PathName & "\" & strTCNameSource
        pMulti2Line.out_feature_class = pWorkSpaceOut.PathName & "\" & strTCNameTarget
        pGP11.Execute(pMulti2Line, Nothing)
        pMulti2Line = Nothing
        pGP11 = Nothing
        GC.Collect()
    End Sub

End Class
End Namespace

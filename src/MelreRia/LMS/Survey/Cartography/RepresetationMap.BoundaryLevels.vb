' Derives attributes for boundary lines held in the shared output workspace pWorkSpaceOut and
' turns them into symbol codes, alongside two drawing and selection helpers. produce_zdj compares
' the QSDWDM and ZLDWDM codes on each side of a line through GetStrXZQJB and writes a level digit
' into ZDJ of GZJ_DIs. deal_with_syx sets JZXWZ and the fourth linetype character in GZJ_dis from
' LEFT_DLBM and RIGHT_DLBM. caculateSymbol reads those fields to build Symbol, so it must run
' after both. setgzjsymbol maps symbol values of GZJ onto GZJ_Rules domain codes in RuleID, while
' CreateText and produce_select_feature use the shared pGraphicsCon, GP and pSelect.
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.AnalysisTools

Namespace MelreRia.LMS.Survey.Cartography
    Partial Public Class RepresetationMap
        '添加注记
        Private Sub CreateText(ByVal content As String, ByVal size As Integer, ByVal postion As ESRI.ArcGIS.Geometry.Point, ByVal flag As Integer)
            ' Builds a bold text element of the given point size and adds it to pGraphicsCon. The
            ' nudge below is applied with PutCoords on the caller's own Point, so the caller's
            ' object stays moved after the call, and reusing the same point for another label
            ' shifts it again. A flag outside 1 to 8 keeps the symbol's default alignment and
            ' leaves the position unmoved.
            Dim pTextSymbol As ITextSymbol = New TextSymbol
            Dim pPoint As IPoint = New ESRI.ArcGIS.Geometry.Point
            Dim pEnvelope As IEnvelope = New Envelope
            Dim pFont As stdole.IFontDisp = New stdole.StdFont
            pFont.Bold = True
            pFont.Size = CInt(size)
            Dim pTextElement As ITextElement
            Dim pElement As IElement
            pTextElement = New TextElement
            pElement = pTextElement
            ' Flags 1 to 4 turn the text 90 degrees and shift X, while 5 to 8 keep it horizontal
            ' and shift Y. Odd flags anchor at the text's bottom and even flags at its top; 1, 2,
            ' 5 and 6 align left, 3, 4, 7 and 8 align right. Each shift moves the anchor 0.1 map
            ' units toward the side where that alignment lays the text. For example, flag 6 is
            ' top-aligned and horizontal, so Y drops by 0.1 and the text sits slightly below the
            ' point.
            If flag = 1 Then
                '在右侧，左对齐
                pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVABottom
                pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
                pTextSymbol.Angle = 90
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
            pTextSymbol.Font = pFont
            pTextElement.Symbol = pTextSymbol
            pTextElement.Text = content
            pElement.Geometry = postion
            pGraphicsCon.AddElement(pElement, 2)
        End Sub
        Private Sub produce_select_feature(ByVal pfcin As IFeatureClass, ByVal SQL As String, ByVal name As String)
            Dim selectTool As New ESRI.ArcGIS.AnalysisTools.Select '选择分析
            ' Lets a rerun replace an existing output of the same name instead of failing.
            GP.OverwriteOutput = True
            pSelect.in_features = pfcin
            pSelect.where_clause = SQL
            ' The result is written into the pWorkSpaceOut directory, next to the classes the
            ' other methods open.
            pSelect.out_feature_class = pWorkSpaceOut.PathName & "\" & name
            GP.Execute(pSelect, Nothing)
        End Sub
        ''' <summary>
        ''' Compares two codes segment by segment (characters 0-1, 2-3, 4-5, 6-8, 9-11) and returns
        ''' a six-character code for the first segment that differs. The second character of that
        ''' code rises from 3 to 7 as the difference moves right. For example, 630102001001 against
        ''' 630103001001 first differ in characters 4-5, giving 650200. Returns Nothing when the
        ''' first 12 characters match. It also returns Nothing when either string is Nothing or too
        ''' short for the segment being read, because the exception is caught.
        ''' </summary>
        Private Function GetStrXZQJB(ByVal QSDWDM As String, ByVal ZLDWDM As String) As String
            Try
                If QSDWDM.Substring(0, 2) <> ZLDWDM.Substring(0, 2) Then
                    Return "630200" '2位一级
                ElseIf QSDWDM.Substring(2, 2) <> ZLDWDM.Substring(2, 2) Then
                    Return "640200" '4位二级
                ElseIf QSDWDM.Substring(4, 2) <> ZLDWDM.Substring(4, 2) Then
                    Return "650200" '6位三级
                ElseIf QSDWDM.Substring(6, 3) <> ZLDWDM.Substring(6, 3) Then
                    Return "660200" '9位四级
                ElseIf QSDWDM.Substring(9, 3) <> ZLDWDM.Substring(9, 3) Then
                    Return "670500" '12位
                Else
                    Return Nothing
                End If
            Catch ex As Exception

                Return Nothing
            End Try
        End Function
        '制作行政界界线线的字段属性。

        '界定时
        '未设镇界时：
        '省界：631100 
        '                市界：641100
        '               县界：651100
        '乡界：661100
        '乡级行政区域界：001100
        '未设乡镇界时：
        '省界：631000
        '市界：641000
        '县界：651000
        '乡界：661000
        '乡级行政区域界：001000
        '未设界时：
        '省界：631010
        '市界：641010
        '县界：651010
        '乡界：661010
        '乡级行政区域界：001010

        '在界定时行政等级根据相邻数据单元的四级地类编码，属性取编码第一不为零的数值，作为相邻两行政区域间的等级编码，即乡级界6，
        Public Sub produce_zdj()
            ' Declared outside the Try so Finally can release whichever cursor is still open when
            ' an exception is rethrown. The normal path sets each one to Nothing after releasing
            ' it, so Finally then skips it.
            Dim gzjzdjC, gzjdisC As IFeatureCursor
            Try
                Dim rightZdj, leftZdj As String
                Dim jxlx As String
                Dim zdj As String = String.Empty
                Dim gzjzdj, gzjdis As IFeatureClass
                Dim gzjzdjF, gzjdisF As IFeature
                Dim pWorkspace As IFeatureWorkspace = pWorkSpaceOut
                gzjzdj = pWorkspace.OpenFeatureClass("GZJ_ZDJ")
                gzjdis = pWorkspace.OpenFeatureClass("GZJ_DIs")
                Dim index_rule As Integer = gzjzdj.Fields.FindField("Linetype")

                Dim pquery1 As IQueryFilter = New QueryFilterClass()
                Dim pquery2 As IQueryFilter = New QueryFilterClass()
                ' mid() is 1-based, so mid([LineType],2,1) is the second character. Only the first
                ' 12 characters of each code are compared here, and the tests inside the loop
                ' compare the same characters.
                pquery1.WhereClause = "(mid([RIGHT_QSDWDM],1,12) <>mid( [RIGHT_ZLDWDM] ,1,12) OR mid( [LEFT_QSDWDM] ,1,12) <>mid( [LEFT_ZLDWDM] ,1,12)) AND mid( [LineType] ,2,1)=1"
                ' This is a recycling cursor: the same feature object is reused by every
                ' NextFeature call, so all values are read before advancing. Nothing is written
                ' back through it; it only drives the loop.
                gzjzdjC = gzjzdj.Update(pquery1, True)
                gzjzdjF = gzjzdjC.NextFeature
                Dim gzjdisId As Int32
                Dim dicode As String

                While (Not gzjzdjF Is Nothing)
                    dicode = gzjzdjF.Value(index_rule)

                    ' A side's level is Nothing when its two codes agree in the first 12
                    ' characters, or when GetStrXZQJB caught an error for them.
                    Dim rightLevel As String = GetStrXZQJB(gzjzdjF.Value(gzjzdjF.Fields.FindField("RIGHT_QSDWDM")), gzjzdjF.Value(gzjzdjF.Fields.FindField("RIGHT_ZLDWDM")))
                    Dim leftLevel As String = GetStrXZQJB(gzjzdjF.Value(gzjzdjF.Fields.FindField("LEFT_QSDWDM")), gzjzdjF.Value(gzjzdjF.Fields.FindField("LEFT_ZLDWDM")))
                    '左边和右边的行政等级不一样
                    If rightLevel IsNot Nothing And leftLevel IsNot Nothing Then
                        Dim qsdm As String = gzjzdjF.Value(gzjzdjF.Fields.FindField("RIGHT_QSDWDM"))
                        Dim zldm As String = gzjzdjF.Value(gzjzdjF.Fields.FindField("RIGHT_ZLDWDM"))
                        rightZdj = CStr(Convert.ToDouble(GetStrXZQJB(qsdm, zldm).Substring(1, 1))) '我这里直接去的转化为数字字符的第二位，我知道你的第一位是区分行政区级别和线要素，所以，这里也应该是可以的。
                        qsdm = gzjzdjF.Value(gzjzdjF.Fields.FindField("LEFT_QSDWDM"))
                        zldm = gzjzdjF.Value(gzjzdjF.Fields.FindField("LEFT_ZLDWDM"))
                        leftZdj = CStr(Convert.ToDouble(GetStrXZQJB(qsdm, zldm).Substring(1, 1)))
                        ' Both values are single digits, so the string comparison orders them
                        ' numerically. The smaller digit, which comes from an earlier differing
                        ' segment, is kept. For example, right 5 and left 3 give zdj 3.
                        If rightZdj > leftZdj Then '左右都需要界，区级别大的，
                            zdj = leftZdj
                        Else
                            zdj = rightZdj
                        End If
                    ElseIf (rightLevel IsNot Nothing) Then
                        Dim qsdm As String = gzjzdjF.Value(gzjzdjF.Fields.FindField("RIGHT_QSDWDM"))
                        Dim zldm As String = gzjzdjF.Value(gzjzdjF.Fields.FindField("RIGHT_ZLDWDM"))
                        zdj = CStr(Convert.ToDouble(GetStrXZQJB(qsdm, zldm).Substring(1, 1)))
                    ElseIf (leftLevel IsNot Nothing) Then
                        Dim qsdm As String = gzjzdjF.Value(gzjzdjF.Fields.FindField("LEFT_QSDWDM"))
                        Dim zldm As String = gzjzdjF.Value(gzjzdjF.Fields.FindField("LEFT_ZLDWDM"))
                        zdj = CStr(Convert.ToDouble(GetStrXZQJB(qsdm, zldm).Substring(1, 1)))
                    End If
                    ' When Linetype starts with 1, JXLX is consulted. If its second digit is at or
                    ' below zdj, zdj becomes 0 and the stored ZDJ is left alone. For example, a
                    ' JXLX second digit of 4 against zdj 5 gives 0.
                    If (dicode(0) = "1") Then
                        jxlx = gzjzdjF.Value(gzjzdjF.Fields.FindField("JXLX"))
                        If (Convert.ToDouble(jxlx.Substring(1, 1)) <= CDbl(zdj)) Then
                            zdj = CStr(0)
                        End If
                    End If
                    ' FID_GZJ_DIs names the object ID of a GZJ_DIs feature, and a fresh update
                    ' cursor filtered on that ID fetches it for editing.
                    gzjdisId = gzjzdjF.Value(gzjzdjF.Fields.FindField("FID_GZJ_DIs"))
                    pquery2.WhereClause = "objectID= " + gzjdisId.ToString
                    gzjdisC = gzjdis.Update(pquery2, False)
                    gzjdisF = gzjdisC.NextFeature
                    ' A zero level leaves ZDJ as it was, but UpdateFeature still runs for the
                    ' fetched feature.
                    If (CDbl(zdj) <> 0) Then
                        gzjdisF.Value(gzjdisF.Fields.FindField("ZDJ")) = zdj
                    End If
                    gzjdisC.UpdateFeature(gzjdisF)
                    gzjzdjF = gzjzdjC.NextFeature
                    ' The per-row cursor is released on every pass, so cursors on GZJ_DIs do not
                    ' accumulate over the loop.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjdisC)
                    gzjdisC = Nothing
                End While
                System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjzdjC)
                gzjzdjC = Nothing
                System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjdis)
                gzjdis = Nothing
            Catch ex As Exception
                ' Rethrows with the original stack, after Finally has released any cursor still
                ' open.
                Throw
            Finally
                If gzjdisC IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjdisC)
                If gzjzdjC IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjzdjC)
            End Try
        End Sub
        Public Sub deal_with_syx()
            Dim gzjsyx As IFeatureClass
            Dim gzjDis As IFeatureClass
            Dim gzjSyxC As IFeatureCursor
            Dim gzjDisC As IFeatureCursor
            Dim gzjSyxF As IFeature
            Dim gzjDisF As IFeature
            Dim gzjdisId As Int32
            Dim pWorkspace As IFeatureWorkspace = pWorkSpaceOut
            gzjsyx = pWorkspace.OpenFeatureClass("GZJ_SYX")
            gzjDis = pWorkspace.OpenFeatureClass("GZJ_dis")
            Dim querySyx As IQueryFilter = New QueryFilterClass()
            Dim queryGzjDis As IQueryFilter = New QueryFilterClass()
            ' As in produce_zdj, mid is 1-based, so LineType's second character must be 1, and at
            ' least one of the two DLTB_SY values must be nonzero.
            querySyx.WhereClause = "mid( [LineType] ,2,1)=1and( [LEFT_DLTB_SY] <> 0 or [RIGHT_DLTB_SY] <>0)"
            ' Read-only recycling cursor; edits go to GZJ_dis through a separate update cursor
            ' opened for each row. It is opened before the Try, so Finally only covers failures
            ' after this point.
            gzjSyxC = gzjsyx.Search(querySyx, True)
            Try
            gzjSyxF = gzjSyxC.NextFeature
            Dim cambine As Char
            Dim leftDlbm As String
            Dim rightDlbm As String
            While (Not gzjSyxF Is Nothing)
                Dim linetype As String = gzjSyxF.Value(gzjSyxF.Fields.FindField("linetype"))
                gzjdisId = gzjSyxF.Value(gzjSyxF.Fields.FindField("FID_GZJ_dis"))
                ' Chars is 0-based, so this is the fourth character, and rows where it is already
                ' 1 are skipped. A linetype shorter than four characters throws here. There is no
                ' Catch, so the exception leaves the method once Finally has released the cursors.
                cambine = linetype.Chars(3)
                If cambine <> "1" Then
                    queryGzjDis.WhereClause = "objectID= " + gzjdisId.ToString
                    gzjDisC = gzjDis.Update(queryGzjDis, False)
                    gzjDisF = gzjDisC.NextFeature
                    leftDlbm = gzjSyxF.Value(gzjSyxF.Fields.FindField("LEFT_DLBM"))
                    rightDlbm = gzjSyxF.Value(gzjSyxF.Fields.FindField("RIGHT_DLBM"))
                    ' Codes 111 to 114 form the tested set. Both sides in the set and different
                    ' gives JZXWZ 2. Both sides the same gives JZXWZ 0 and fourth character 0.
                    ' Only the left side in the set gives 3, only the right gives 1. The three
                    ' cases other than "same" set the fourth character to 1. For example, left 111
                    ' and right 113 turn linetype 0100 into 0101. Anything after the fourth
                    ' character is dropped. If neither side is in the set, the row is written back
                    ' unchanged.
                    If ((leftDlbm = "111") Or (leftDlbm = "112") Or (leftDlbm = "113") Or (leftDlbm = "114")) And ((rightDlbm = "111") Or (rightDlbm = "112") Or (rightDlbm = "113") Or (rightDlbm = "114")) And (leftDlbm <> rightDlbm) Then
                        gzjDisF.Value(gzjDisF.Fields.FindField("JZXWZ")) = "2"
                        gzjDisF.Value(gzjDisF.Fields.FindField("linetype")) = Convert.ToString(gzjDisF.Value(gzjDisF.Fields.FindField("linetype"))).Substring(0, 3) & "1"
                    ElseIf ((leftDlbm = "111") Or (leftDlbm = "112") Or (leftDlbm = "113") Or (leftDlbm = "114")) And ((rightDlbm = "111") Or (rightDlbm = "112") Or (rightDlbm = "113") Or (rightDlbm = "114")) And (leftDlbm = rightDlbm) Then
                        gzjDisF.Value(gzjDisF.Fields.FindField("JZXWZ")) = "0"
                        gzjDisF.Value(gzjDisF.Fields.FindField("linetype")) = Convert.ToString(gzjDisF.Value(gzjDisF.Fields.FindField("linetype"))).Substring(0, 3) & "0"
                    ElseIf (leftDlbm = "111") Or (leftDlbm = "112") Or (leftDlbm = "113") Or (leftDlbm = "114") Then
                        gzjDisF.Value(gzjDisF.Fields.FindField("JZXWZ")) = "3"
                        gzjDisF.Value(gzjDisF.Fields.FindField("linetype")) = Convert.ToString(gzjDisF.Value(gzjDisF.Fields.FindField("linetype"))).Substring(0, 3) & "1"
                    ElseIf (rightDlbm = "111") Or (rightDlbm = "112") Or (rightDlbm = "113") Or (rightDlbm = "114") Then
                        gzjDisF.Value(gzjDisF.Fields.FindField("JZXWZ")) = "1"
                        gzjDisF.Value(gzjDisF.Fields.FindField("linetype")) = Convert.ToString(gzjDisF.Value(gzjDisF.Fields.FindField("linetype"))).Substring(0, 3) & "1"
                    End If
                    gzjDisC.UpdateFeature(gzjDisF)
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjDisC)
                    gzjDisC = Nothing
                End If
                gzjSyxF = gzjSyxC.NextFeature
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjSyxC)
            gzjSyxC = Nothing
            System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjDis)
            gzjDis = Nothing
            Finally
                If gzjDisC IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjDisC)
                If gzjSyxC IsNot Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(gzjSyxC)
            End Try
        End Sub
        ''' <summary>
        ''' Writes Symbol for every GZJ_dis feature from linetype, ZDJ, JZXWZ, JXLX and jxxz. It
        ''' reads values that produce_zdj and deal_with_syx produce, so it must run after them.
        ''' </summary>
        Private Sub caculateSymbol()
            '根据国土发[2009]87号附件4：土地开发整理标准图式 界址线表示方法见附件例(6)-界址线表示方法示例
            Try
                Dim GzjSymbol As String
                Dim pWorkspace As IFeatureWorkspace = pWorkSpaceOut
                Dim gzj As IFeatureClass = pWorkspace.OpenFeatureClass("GZJ_dis")
                ' A Nothing filter visits every feature, and a non-recycling cursor is used
                ' because each feature is edited and written back.
                Dim pcur As IFeatureCursor = gzj.Update(Nothing, False)
                Dim symbolIndex = gzj.Fields.FindField("Symbol")
                Dim pfeature As IFeature = pcur.NextFeature()
                While Not pfeature Is Nothing
                    ' Reset for each feature; a feature that matches no branch gets an empty
                    ' Symbol.
                    GzjSymbol = ""
                    Dim sx_linktype As String = Convert.ToString(pfeature.Value(gzj.Fields.FindField("linetype")))
                    ' These two linetypes both map to 0011 and take precedence over ZDJ.
                    If sx_linktype = "0011" Or sx_linktype = "0001" Then
                        GzjSymbol = "0011"
                    ElseIf Not TypeOf pfeature.Value(gzj.Fields.FindField("ZDJ")) Is DBNull Then
                        If pfeature.Value(gzj.Fields.FindField("ZDJ")) <> 0 Then
                            GzjSymbol = Convert.ToString(pfeature.Value(gzj.Fields.FindField("ZDJ")))
                            If Convert.ToString(pfeature.Value(gzj.Fields.FindField("linetype"))).Substring(3, 1) = "0" Then
                                GzjSymbol = GzjSymbol + "0"
                            ElseIf Convert.IsDBNull(pfeature.Value(gzj.Fields.FindField("JZXWZ"))) Then
                                GzjSymbol = GzjSymbol + "0"
                            Else
                                GzjSymbol = GzjSymbol + Convert.ToString(pfeature.Value(gzj.Fields.FindField("JZXWZ")))
                            End If
                        End If
                    ElseIf sx_linktype = "1111" Then
                        ' The remaining patterns join linetype with selected fields. A null field
                        ' becomes an empty string through Convert.ToString and adds nothing. For
                        ' example, linetype 0111 with jzxwz 3 and a null jxxz gives 01113.
                        GzjSymbol = Convert.ToString(pfeature.Value(gzj.Fields.FindField("linetype"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("JXLX"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("jzxwz"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("jxxz")))
                    ElseIf sx_linktype = "1110" Then
                        GzjSymbol = Convert.ToString(pfeature.Value(gzj.Fields.FindField("linetype"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("JXLX"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("jxxz")))
                    ElseIf sx_linktype = "0110" Then
                        GzjSymbol = Convert.ToString(pfeature.Value(gzj.Fields.FindField("linetype"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("jxxz")))
                    ElseIf sx_linktype = "0111" Then
                        GzjSymbol = Convert.ToString(pfeature.Value(gzj.Fields.FindField("linetype"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("jzxwz"))) + Convert.ToString(pfeature.Value(gzj.Fields.FindField("jxxz")))
                    ElseIf sx_linktype = "0010" Then
                        GzjSymbol = "0010"
                    End If

                    pfeature.Value(symbolIndex) = GzjSymbol
                    pcur.UpdateFeature(pfeature)
                    pfeature = pcur.NextFeature()
                End While
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pcur)
                pcur = Nothing
            Catch ex As Exception
                ' The error is only shown, not rethrown, so features updated before it keep their
                ' new Symbol.
                MsgBox(ex.StackTrace, MsgBoxStyle.Information, "提示")
            End Try
        End Sub
        Private Sub setgzjsymbol()
            '设置规则类地灌沟的符号
            '2018.7.24
            Dim pWorkSpace As IFeatureWorkspace = pWorkSpaceOut
            ' Works on GZJ rather than GZJ_dis, so matches depend on GZJ's own symbol field.
            Dim gzj_fc As IFeatureClass = pWorkSpace.OpenFeatureClass("GZJ")
            Dim workspaceDomains As IWorkspaceDomains = pWorkSpaceOut
            Dim gzj_domain As IDomain = workspaceDomains.DomainByName("GZJ_Rules")
            ' Code names in the GZJ_Rules coded value domain are compared with symbol, and the
            ' matching code value is stored in RuleID.
            Dim codeDoamin As ICodedValueDomain = gzj_domain
            Dim pcol As IFeatureCursor = gzj_fc.Update(Nothing, False)
            Dim pfeature As IFeature
            Dim rulesField As Integer = gzj_fc.Fields.FindField("RuleID")
            pfeature = pcol.NextFeature
            While (Not pfeature Is Nothing)
                ' Linear scan per feature, and the first equal name wins. A feature with no match
                ' keeps its RuleID but is still written back.
                For i = 0 To codeDoamin.CodeCount - 1
                    If codeDoamin.Name(i) = pfeature.Value(pfeature.Fields.FindField("symbol")) Then
                        pfeature.Value(rulesField) = codeDoamin.Value(i)
                        Exit For
                    End If
                Next

                pcol.UpdateFeature(pfeature)
                pfeature = pcol.NextFeature()
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(pcol)
            pcol = Nothing
        End Sub
    End Class
End Namespace

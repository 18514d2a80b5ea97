' Prepares line and polygon feature classes in the output workspace for representation-based
' cartography. It rewrites boundary-line attributes, derives a symbol code for each line, turns
' those codes or other attributes into RuleID values through coded-value domains, and builds
' representation classes whose rules are copied from a template database. deal_with_syx writes
' JZXWZ and linetype onto GZJ_Temp2 rows, and caculateSymbol reads those same fields, so running
' it afterwards picks up the changes. Every method works through the shared pWorkSpaceOut, walks
' whole classes with edit cursors and releases them with Marshal.ReleaseComObject. The RuleID
' field that the domain-mapping methods fill is the rule field named when CreateRepClass builds a
' representation class.
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports System.Windows.Forms
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.IO
Imports ESRI.ArcGIS.Display


Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class JBNT_Map

    ''' <summary>
    ''' Copies boundary-position decisions from GZJ_SYX rows back onto their source lines in
    ''' GZJ_Temp2. Each line's JZXWZ and fourth linetype character are chosen from the DLBM codes on
    ''' its left and right sides.
    ''' </summary>
    Public Sub deal_with_syx()
        Dim syxFC As IFeatureClass
        Dim tempLineFC As IFeatureClass
        Dim syxcursor, tempLineCursor As IFeatureCursor
        Dim syxFeature, tmpLineFeature As IFeature
        Dim FID_GZJ_Temp2 As Int32
        Dim Wsf As IFeatureWorkspace = pWorkSpaceOut
        syxFC = Wsf.OpenFeatureClass("GZJ_SYX")
        tempLineFC = Wsf.OpenFeatureClass("GZJ_Temp2")
        Dim pQueryFilter As IQueryFilter = New QueryFilter
        Dim pqueryTmpLine As IQueryFilter = New QueryFilter
        ' Selects rows whose second LineType character is 1 and where at least one of LEFT_DLTB_SY
        ' and RIGHT_DLTB_SY is nonzero.
        pQueryFilter.WhereClause = "mid( [LineType] ,2,1)=1and( [LEFT_DLTB_SY] <> 0 or [RIGHT_DLTB_SY] <>0)"
        ' A recycling cursor reuses one feature object, so each row's values are read before
        ' NextFeature is called again.
        syxcursor = syxFC.Search(pQueryFilter, True)
        syxFeature = syxcursor.NextFeature
        Do While Not syxFeature Is Nothing
            Dim linetype As String = syxFeature.Value(syxFeature.Fields.FindField("linetype"))
            ' FID_GZJ_Temp2 holds the ObjectID of the GZJ_Temp2 line this row came from, and it is
            ' used below to find that line.
            FID_GZJ_Temp2 = syxFeature.Value(syxFeature.Fields.FindField("FID_GZJ_Temp2"))
            ' Chars(3) is the zero-based fourth character, so "0110" is processed and "0111" is
            ' skipped.
            If (linetype(3) <> "1") Then
                pqueryTmpLine.WhereClause = "objectID= " & FID_GZJ_Temp2.ToString
                ' The non-recycling update cursor is filtered on a single ObjectID, so it yields
                ' at most that one source line.
                tempLineCursor = tempLineFC.Update(pqueryTmpLine, False)
                tmpLineFeature = tempLineCursor.NextFeature
                Dim leftDlbm, rightDlbm As String
                leftDlbm = syxFeature.Value(syxFeature.Fields.FindField("LEFT_DLBM"))
                rightDlbm = syxFeature.Value(syxFeature.Fields.FindField("RIGHT_DLBM"))
                ' Both sides carry one of the four listed codes and the codes differ. The same
                ' four-code test is repeated in each branch below.
                If (leftDlbm = "111" Or leftDlbm = "112" Or leftDlbm = "113" Or leftDlbm = "114") And (rightDlbm = "111" Or rightDlbm = "112" Or rightDlbm = "113" Or rightDlbm = "114") And leftDlbm <> rightDlbm Then
                    '如果界址点位置不一致，且界址点用不同的，则修改属性
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("JZXWZ")) = "2"
                    ' Keeps the first three linetype characters and replaces the fourth, so "0110"
                    ' becomes "0111".
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype")) = Convert.ToString(tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype"))).Substring(0, 3) & "1"
                ElseIf (leftDlbm = "111" Or leftDlbm = "112" Or leftDlbm = "113" Or leftDlbm = "114") And (rightDlbm = "111" Or rightDlbm = "112" Or rightDlbm = "113" Or rightDlbm = "114") And leftDlbm = rightDlbm Then
                    '如果界址点位置不一致，且界址点用相同的，则修改属性
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("JZXWZ")) = "0"
                    ' When both sides share the same listed code, the fourth character becomes
                    ' "0", so "0110" stays "0110".
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype")) = Convert.ToString(tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype"))).Substring(0, 3) & "0"

                ElseIf (leftDlbm = "111" Or leftDlbm = "112" Or leftDlbm = "113" Or leftDlbm = "114") Then
                    '如果界址点位置不一致，且只有左面为界址点，则修改属性
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("JZXWZ")) = "3"
                    ' Only the left side has a listed code, which gives JZXWZ 3 with the fourth
                    ' character set to 1.
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype")) = Convert.ToString(tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype"))).Substring(0, 3) & "1"
                ElseIf (rightDlbm = "111" Or rightDlbm = "112" Or rightDlbm = "113" Or rightDlbm = "114") Then
                    '如果界址点位置不一致，且只有右面为界址点，则修改属性
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("JZXWZ")) = "1"
                    ' Only the right side has a listed code, which gives JZXWZ 1 with the fourth
                    ' character set to 1.
                    tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype")) = Convert.ToString(tmpLineFeature.Value(tmpLineFeature.Fields.FindField("linetype"))).Substring(0, 3) & "1"
                End If
                ' Runs even when no branch matched, in which case the row is written back
                ' unchanged.
                tempLineCursor.UpdateFeature(tmpLineFeature)
                ' A new update cursor is opened for every source row, so each one is released
                ' before the next row is read.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(tempLineCursor)
                tempLineCursor = Nothing
            End If
            syxFeature = syxcursor.NextFeature
        Loop
        ' Both the search cursor and the GZJ_Temp2 class object are released once the loop ends.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(syxcursor)
        syxcursor = Nothing
        System.Runtime.InteropServices.Marshal.ReleaseComObject(tempLineFC)
        tempLineFC = Nothing
    End Sub

#Region "根据线型处理Symbol和界址修正位置"
    ''' <summary>
    ''' 根据线型处理Symbol和界址修正位置
    ''' </summary>
    Private Sub caculateSymbol()
        Try
            Dim wsf As IFeatureWorkspace = pWorkSpaceOut
            Dim tempLine As IFeatureClass = wsf.OpenFeatureClass("GZJ_temp2")

            ' Passing Nothing as the filter makes the update cursor visit every row of GZJ_temp2.
            Dim tempLineCursor As IFeatureCursor = tempLine.Update(Nothing, False)
            ' The Symbol index is looked up once outside the loop. Other fields are looked up
            ' again for every row.
            Dim symIndex As Integer = tempLine.Fields.FindField("Symbol")
            Dim tempLineF As IFeature
            tempLineF = tempLineCursor.NextFeature

            Dim symStr As String = ""
            Do Until tempLineF Is Nothing
                ' Reset for each row, so a linetype that matches no branch writes an empty Symbol.
                symStr = ""
                Dim type As String = Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("linetype")))
                ' Both "0011" and "0001" map to the fixed code "0011".
                If type = "0011" Or type = "0001" Then
                    'DY
                    symStr = "0011"
                ElseIf type = "1111" Then
                    '农村宅基地外的界址线：质量+界址修正位置+界线型式+界址修正位置+界线性质码+界线性质码+空格
                    symStr = Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("linetype"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("JXLX"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("jzxwz"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("jxxz")))

                ElseIf type = "1110" Then
                    '农村宅基地界址线：质量+界线型式+界线性质码+属性＝5 (应留有12字节)
                    symStr = Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("linetype"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("JXLX"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("jxxz")))
                    '界址点线：质量+属性0=空格：+属性0    100,空格,5p,5p,属性0 
                ElseIf type = "0110" Then
                    ' The code is the linetype followed by jxxz. With jxxz "3", the result is
                    ' "01103".
                    symStr = Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("linetype"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("jxxz")))
                    '零星地类界址线：质量+ 界址修正位置+界线性质码  010,空格          
                ElseIf type = "0111" Then
                    ' A FID_JBNTBHPK of -1 sends this row to the same fixed code "0011" as the
                    ' first branch. Any other value builds linetype, jzxwz and jxxz, for example
                    ' "0111" + "2" + "3" = "011123".
                    If Convert.ToInt32(tempLineF.Value(tempLine.Fields.FindField("FID_JBNTBHPK"))) <> -1 Then
                        symStr = Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("linetype"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("jzxwz"))) & Convert.ToString(tempLineF.Value(tempLine.Fields.FindField("jxxz")))
                    Else
                        '处理位于基本农田保护图斑外的地类界址线
                        symStr = "0011"
                    End If
                    '内插点
                ElseIf type = "0010" Then
                    '内插点则，+01+空格+空格
                    symStr = "0010"
                End If

                ' Symbol is written for every row, including the empty string set when no branch
                ' matched.
                tempLineF.Value(symIndex) = symStr
                tempLineCursor.UpdateFeature(tempLineF)

                tempLineF = tempLineCursor.NextFeature

            Loop
            System.Runtime.InteropServices.Marshal.ReleaseComObject(tempLineCursor)
            tempLineCursor = Nothing

        Catch ex As Exception
            ' The exception's stack trace, not its message, is shown to the user.
            MsgBox(ex.StackTrace, MsgBoxStyle.Information, "提示")
        End Try
    End Sub

#End Region


#Region " 根据GZJ的Symbol确定符号"
    ''' <summary>
    ''' Looks up GZJ's symbol text among the code names of the GZJ_Rules domain in the output
    ''' workspace and stores the paired domain value in RuleID.
    ''' </summary>
    Private Sub setgzjsymbol()
        Dim wsf As IFeatureWorkspace = pWorkSpaceOut
        Dim gzjFC As IFeatureClass = wsf.OpenFeatureClass("GZJ")
        Dim Featurecursor As IFeatureCursor
        Dim pfeature As IFeature
        Dim symbolindex As Integer
        Dim i As Integer
        Dim codedDomain As ICodedValueDomain
        Dim pDomain As IDomain
        Dim wksdomain As IWorkspaceDomains
        ' The output workspace is cast to IWorkspaceDomains to reach its domains by name.
        wksdomain = pWorkSpaceOut
        pDomain = wksdomain.DomainByName("GZJ_Rules")

        ' Cast to ICodedValueDomain so that Name(i) and Value(i) can be read as matching pairs by
        ' index.
        codedDomain = pDomain

        Featurecursor = gzjFC.Update(Nothing, False)
        symbolindex = gzjFC.Fields.FindField("RuleID")
        pfeature = Featurecursor.NextFeature
        While Not pfeature Is Nothing

            ' A linear scan for each row, which stops at the first code name equal to the row's
            ' symbol.
            For i = 0 To codedDomain.CodeCount - 1
                ' When no code name matches, RuleID keeps whatever value it had before.
                If codedDomain.Name(i) = pfeature.Value(pfeature.Fields.FindField("symbol")) Then

                    pfeature.Value(symbolindex) = codedDomain.Value(i)
                    Exit For
                End If
            Next
            ' Rows are written back whether or not a match was found.
            Featurecursor.UpdateFeature(pfeature)
            pfeature = Featurecursor.NextFeature()
        End While
        System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
        Featurecursor = Nothing

    End Sub


#End Region

#Region " 根据GZJ的属性确定ID"
    ''' <summary>
    ''' Computes GZJ's symbol code from its attributes in the same way as caculateSymbol and maps it
    ''' straight to RuleID. The domain comes from the template database, not the output workspace.
    ''' </summary>
    Private Sub setgzjID()
        Dim Featurecursor As IFeatureCursor = Nothing
        Try
            Dim wsf As IFeatureWorkspace = pWorkSpaceOut
            Dim gzjFC As IFeatureClass = wsf.OpenFeatureClass("GZJ")

            Dim tmpStr As String = ""
            Dim i As Integer
            Dim pfeature As IFeature

            Dim pWorkspaceFac As IWorkspaceFactory
            pWorkspaceFac = New AccessWorkspaceFactory
            Dim FileName As String
            FileName = Application.StartupPath
            ' The template database is expected as 符号库.mdb in the application's startup folder.
            ' CreateRepClass reads the same file.
            FileName = FileName + "\符号库.mdb"
            Dim symbolWorkspace As IWorkspace
            symbolWorkspace = pWorkspaceFac.OpenFromFile(FileName, 0)

            Dim symbolindex As Integer
            Dim codedDomain As ICodedValueDomain
            Dim pDomain As IDomain
            Dim wksdomain As IWorkspaceDomains
            wksdomain = symbolWorkspace
            ' GZJ_Rules is read from the template workspace, so its code names must match the
            ' strings built below.
            pDomain = wksdomain.DomainByName("GZJ_Rules")
            codedDomain = pDomain
            Featurecursor = gzjFC.Update(Nothing, False)

            symbolindex = gzjFC.Fields.FindField("RuleID")
            pfeature = Featurecursor.NextFeature
            While Not pfeature Is Nothing
                tmpStr = ""

                ' The branches are tested in order. Linetype 0011 or 0001 wins first, and a
                ' nonzero ZDJ then takes priority over every later linetype branch.
                If (pfeature.Value(gzjFC.Fields.FindField("linetype")) = "0011" Or pfeature.Value(gzjFC.Fields.FindField("linetype")) = "0001") Then

                    tmpStr = "0011"
                ElseIf pfeature.Value(gzjFC.Fields.FindField("ZDJ")) <> 0 Then
                    ' The code is ZDJ followed by JZXWZ. For example, ZDJ 12 with a null JZXWZ
                    ' gives "120", and with JZXWZ 2 it gives "122".
                    tmpStr = Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("ZDJ")))
                    If (Convert.IsDBNull(pfeature.Value(gzjFC.Fields.FindField("JZXWZ")))) Then
                        tmpStr = tmpStr & "0"
                    Else
                        tmpStr = tmpStr & Convert.ToString((pfeature.Value(gzjFC.Fields.FindField("JZXWZ"))))
                    End If
                ElseIf pfeature.Value(gzjFC.Fields.FindField("linetype")) = "1111" Then
                    '农村宅基地外的界址线：质量+界址修正位置+界线型式+界址修正位置+界线性质码+界线性质码+空格
                    tmpStr = Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("linetype"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("JXLX"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("jzxwz"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("jxxz")))
                ElseIf pfeature.Value(gzjFC.Fields.FindField("linetype")) = "1110" Then
                    '农村宅基地界址线：质量+界线型式+界线性质码+属性＝5 (应留有12字节)
                    tmpStr = Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("linetype"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("JXLX"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("jxxz")))
                    '界址点线：质量+属性0=空格：+属性0    100,空格,5p,5p,属性0 
                ElseIf pfeature.Value(gzjFC.Fields.FindField("linetype")) = "0110" Then
                    ' The linetype is followed by jxxz, so "0110" with jxxz 3 gives "01103".
                    tmpStr = Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("linetype"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("jxxz")))
                    '零星地类界址线：质量+ 界址修正位置+界线性质码  010,空格
                ElseIf pfeature.Value(gzjFC.Fields.FindField("linetype")) = "0111" Then
                    ' The linetype, jzxwz and jxxz are joined; here the FID_JBNTBHPK test that
                    ' caculateSymbol uses is not applied.
                    tmpStr = Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("linetype"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("jzxwz"))) & Convert.ToString(pfeature.Value(gzjFC.Fields.FindField("jxxz")))
                ElseIf pfeature.Value(gzjFC.Fields.FindField("linetype")) = "0010" Then
                    tmpStr = "0010"
                End If
                ' An empty code leaves this row unwritten and moves on to the next row.
                If tmpStr.Length = 0 Then
                    pfeature = Featurecursor.NextFeature
                    Continue While
                End If

                ' Stores the value paired with the first matching code name. If nothing matches,
                ' RuleID keeps its earlier value.
                For i = 0 To codedDomain.CodeCount - 1
                    If codedDomain.Name(i) = tmpStr Then
                        pfeature.Value(symbolindex) = codedDomain.Value(i)
                        Exit For
                    End If
                Next

                ' Only rows with a non-empty code reach this write.
                Featurecursor.UpdateFeature(pfeature)
                pfeature = Featurecursor.NextFeature
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
            Featurecursor = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            ' On failure the cursor opened so far is released before the method returns.
            If Not Featurecursor Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
                Featurecursor = Nothing
            End If
        End Try

    End Sub


#End Region

#Region " 通用的取RuleID"
    ''' <summary>
    ''' Sets RuleID for any polygon class by matching its DLBM value against the code names of a
    ''' domain named after the class.
    ''' </summary>
    Private Sub setdltbandxzdwruleID(ByVal name As String)
        Dim Featurecursor As IFeatureCursor
        Dim pfeature As IFeature
        Dim i As Integer
        Dim codedDomain As ICodedValueDomain
        Dim pDomain As IDomain
        Dim wksdomain As IWorkspaceDomains
        Try
            Dim wsf As IFeatureWorkspace = pWorkSpaceOut
            Dim dltbFC As IFeatureClass = wsf.OpenFeatureClass(name)
            wksdomain = pWorkSpaceOut
            ' The domain name is derived from the class name; for example, "DLTB" opens the domain
            ' "DLTB_Rules".
            pDomain = wksdomain.DomainByName(name + "_Rules")
            codedDomain = pDomain

            Featurecursor = dltbFC.Update(Nothing, False)
            Dim symbolindex, dlbmIndex As Integer
            symbolindex = dltbFC.Fields.FindField("RuleID")
            dlbmIndex = dltbFC.Fields.FindField("DLBM")
            pfeature = Featurecursor.NextFeature
            While Not pfeature Is Nothing
                For i = 0 To codedDomain.CodeCount - 1
                    ' DLBM is compared with each code name in turn. Rows with an unmatched or
                    ' empty DLBM keep their RuleID.
                    If codedDomain.Name(i) = pfeature.Value(dlbmIndex) Then
                        pfeature.Value(symbolindex) = codedDomain.Value(i)
                        Exit For
                    End If
                Next
                ' Every row is written back, whether or not it matched.
                Featurecursor.UpdateFeature(pfeature)
                pfeature = Featurecursor.NextFeature()
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
            Featurecursor = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            If Not Featurecursor Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
                Featurecursor = Nothing
            End If
        End Try

    End Sub


#End Region

#Region " 通用的"
    ''' <summary>
    ''' Gives every row of the named class the same RuleID, which is the value paired with the fixed
    ''' code name "基本农田保护图斑" in the class's _Rules domain.
    ''' </summary>
    Private Sub setjbntbhpkruleID(ByVal name As String)
        Dim pDomain As IDomain
        Dim dltbFC As IFeatureClass
        Dim Featurecursor As IFeatureCursor
        Dim pfeature As IFeature
        Dim symbolindex As Integer
        Dim i As Integer
        Try
            Dim wsf As IFeatureWorkspace = pWorkSpaceOut
            dltbFC = wsf.OpenFeatureClass(name)
            Dim codedDomain As ICodedValueDomain
            Dim wksdomain As IWorkspaceDomains
            wksdomain = pWorkSpaceOut
            pDomain = wksdomain.DomainByName(name + "_Rules")

            codedDomain = pDomain
            Featurecursor = dltbFC.Update(Nothing, False)
            symbolindex = dltbFC.Fields.FindField("RuleID")
            pfeature = Featurecursor.NextFeature
            While Not pfeature Is Nothing

                For i = 0 To codedDomain.CodeCount - 1
                    ' The searched name is a constant, so each row gets the same value. If the
                    ' domain lacks that name, no row is changed.
                    If codedDomain.Name(i) = "基本农田保护图斑" Then
                        pfeature.Value(symbolindex) = codedDomain.Value(i)
                        Exit For
                    End If
                Next

                Featurecursor.UpdateFeature(pfeature)
                pfeature = Featurecursor.NextFeature
            End While
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
            Featurecursor = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            If Not Featurecursor Is Nothing Then
                System.Runtime.InteropServices.Marshal.ReleaseComObject(Featurecursor)
                Featurecursor = Nothing
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Creates a representation class on the output feature class of this name, reusing the rules
    ''' of the same-named class in 符号库.mdb. Any exception is swallowed and the function then returns
    ''' Nothing.
    ''' </summary>
    Public Function CreateRepClass(ByVal name As String) As IRepresentationClass
        Try
            Dim wsf As IFeatureWorkspace = pWorkSpaceOut
            Dim FeatureClass As IFeatureClass
            Dim pFeatureWorkspace As IFeatureWorkspace

            Dim pEnumDSName As IEnumDatasetName
            Dim FeatClassDSName As IFeatureClass
            Dim pRepWorkExt, pRepWorkExt02 As IRepresentationWorkspaceExtension
            Dim pIDatasetName As IDatasetName
            Dim pRepClass As IRepresentationClass
            Dim pRepresentationRules As IRepresentationRules
            Dim symbolWorkspace As IWorkspace
            Dim pWSf As IWorkspaceFactory = New AccessWorkspaceFactory
            ' The target feature class comes from the output workspace. The one opened below from
            ' the template only supplies rules.
            FeatClassDSName = wsf.OpenFeatureClass(name)
            Dim path As String
            path = Application.StartupPath
            path = path + "\符号库.mdb"
            symbolWorkspace = pWSf.OpenFromFile(path, 0)

            pRepWorkExt02 = GetRepWSExt(symbolWorkspace)
            pFeatureWorkspace = symbolWorkspace

            FeatureClass = pFeatureWorkspace.OpenFeatureClass(name)

            ' Only the first representation class listed for the template feature class is used.
            pEnumDSName = pRepWorkExt02.FeatureClassRepresentationNames(FeatureClass)

            pIDatasetName = pEnumDSName.Next

            ' Opening by name fails if the template class has no representation, and that failure
            ' ends in the empty catch.
            pRepClass = pRepWorkExt02.OpenRepresentationClass(pIDatasetName.Name)

            pRepresentationRules = pRepClass.RepresentationRules

            pRepWorkExt = GetRepWSExt(pWorkSpaceOut)
            ' Rows pick their rule through RuleID and keep overrides in an "Override" field. The
            ' rules passed in are the ones read from the template.
            CreateRepClass = pRepWorkExt.CreateRepresentationClass(FeatClassDSName, name, "RuleID", _
                                                                  "Override", True, _
                                                                   pRepresentationRules, Nothing)
        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Returns the rules of the first representation class attached to the given feature class, or
    ''' Nothing if any step fails.
    ''' </summary>
    Public Function GetRules(ByVal pFClass As IFeatureClass) As IRepresentationRules
        Dim pRepWSExt As IRepresentationWorkspaceExtension
        Dim pDataset As IDataset
        Dim pEnumDSName As IEnumDatasetName
        Dim pDatasetName As IDatasetName
        Dim pRepClass As IRepresentationClass
        Dim pRepRules As IRepresentationRules = Nothing

        Try
            ' The feature class is cast to IDataset to reach the workspace that holds it.
            pDataset = pFClass
            pRepWSExt = GetRepWSExt(pDataset.Workspace)

            pEnumDSName = pRepWSExt.FeatureClassRepresentationNames(pFClass)
            pDatasetName = pEnumDSName.Next
            pRepClass = pRepWSExt.OpenRepresentationClass(pDatasetName.Name)
            pRepRules = pRepClass.RepresentationRules

        Catch ex As Exception

        End Try

        ' Still Nothing here if an exception was raised before the rules were read.
        GetRules = pRepRules

    End Function


    ''' <summary>
    ''' Fetches the representation extension of a workspace through its extension manager. Both
    ''' CreateRepClass and GetRules use it.
    ''' </summary>
    Public Function GetRepWSExt(ByVal pWorkspace As IWorkspace) As IRepresentationWorkspaceExtension
        Dim pWSExtensionManager As IWorkspaceExtensionManager
        Dim pWSExtensionUID As IUID
        Dim pRepWorkExt As IRepresentationWorkspaceExtension
        pWSExtensionManager = pWorkspace
        pWSExtensionUID = New UID
        ' This fixed class identifier is how FindExtension locates the extension; the result is
        ' then cast to IRepresentationWorkspaceExtension.
        pWSExtensionUID.Value = "{FD05270A-8E0B-4823-9DEE-F149347C32B6}"
        pRepWorkExt = pWSExtensionManager.FindExtension(pWSExtensionUID)
        GetRepWSExt = pRepWorkExt

    End Function
End Class


End Namespace

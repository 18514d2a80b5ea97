' Fills the RuleID field of feature classes in the shared output workspace (pWorkSpaceOut), builds
' representation classes on them, and positions one page-layout element. Each RuleID pass reads
' its features through an update cursor. It turns each feature into a key, matches that key
' against the names of a coded-value domain, and writes the matching code back. CreateRepClass
' copies the rules of a representation from the template .mdb beside the executable. It then
' creates a representation class in the output workspace that takes its rule from that same RuleID
' field. GetRules and CreateRepClass both reach representations through GetRepWSExt.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.AnalysisTools
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.Windows.Forms
Namespace MelreRia.LMS.Survey.Cartography
Partial Public Class RepresetationMap

#Region "GZJ RuleID"
    ''' <summary>
    ''' Builds a text key for every GZJ feature from linetype and related fields, then looks it up
    ''' in the GZJ_Rules domain.
    ''' </summary>
    Private Sub setgzjID()
        Dim pFeatureCursor As IFeatureCursor = Nothing
        Try
            Dim pFWs As IFeatureWorkspace
            pFWs = CType(pWorkSpaceOut, IFeatureWorkspace)
            Dim pFcls As IFeatureClass = pFWs.OpenFeatureClass("GZJ")
            Dim Tvalue As String = ""
            ' The domain is read from the template database next to the executable, not from the
            ' output workspace, so the rule codes come from the template.
            Dim paccW As IWorkspaceFactory = New AccessWorkspaceFactoryClass()
            Dim path As String = Application.StartupPath
            path = path + "\符号库.mdb"
            Dim TpWS As IWorkspace = paccW.OpenFromFile(path, 0)
            Dim pWorkspaceDomains As IWorkspaceDomains = CType(TpWS, IWorkspaceDomains)
            Dim pDomoain As IDomain = pWorkspaceDomains.DomainByName("GZJ_Rules")
            Dim pCodeDomain As ICodedValueDomain = CType(pDomoain, ICodedValueDomain)

            ' With a Nothing filter the cursor visits every row, and recycling False gives each
            ' row its own feature object.
            pFeatureCursor = pFcls.Update(Nothing, False)
            Dim pFeature As IFeature
            Dim i As Integer
            ' RuleID's index is found once. If the field is missing, the index is -1 and the first
            ' write throws into the Catch.
            Dim index As Integer = pFcls.Fields.FindField("RuleID")

            pFeature = pFeatureCursor.NextFeature

            While Not pFeature Is Nothing
                Tvalue = ""
                ' The branches are tested in order, so linetype "0011" or "0001" always yields key
                ' "0011" even when ZDJ is nonzero. A nonzero ZDJ wins only over the linetype cases
                ' after it.
                If pFeature.Value(pFcls.Fields.FindField("linetype")) = "0011" Or pFeature.Value(pFcls.Fields.FindField("linetype")) = "0001" Then
                    Tvalue = "0011"
                ElseIf pFeature.Value(pFcls.Fields.FindField("ZDJ")) <> 0 Then
                    ' The key is ZDJ followed by JZXWZ, or by "0" when JZXWZ is null. For example,
                    ' ZDJ 3 with a null JZXWZ gives "30", and ZDJ 3 with JZXWZ 2 gives "32".
                    Tvalue = Convert.ToString(pFeature.Value(pFcls.Fields.FindField("ZDJ")))
                    If Convert.IsDBNull(pFeature.Value(pFcls.Fields.FindField("JZXWZ"))) Then
                        Tvalue = Tvalue + "0"
                    Else
                        Tvalue = Tvalue + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("JZXWZ")))
                    End If

                ElseIf pFeature.Value(pFcls.Fields.FindField("linetype")) = "1111" Then
                    ' The four values are joined with no separator. For example, linetype "1111",
                    ' JXLX "1", jzxwz "2" and jxxz "0" give "1111120".
                    Tvalue = Convert.ToString(pFeature.Value(pFcls.Fields.FindField("linetype"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("JXLX"))) + _
                    Convert.ToString(pFeature.Value(pFcls.Fields.FindField("jzxwz"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("jxxz")))

                ElseIf pFeature.Value(pFcls.Fields.FindField("linetype")) = "1110" Then
                    Tvalue = Convert.ToString(pFeature.Value(pFcls.Fields.FindField("linetype"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("JXLX"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("jxxz")))

                ElseIf pFeature.Value(pFcls.Fields.FindField("linetype")) = "0110" Then
                    Tvalue = Convert.ToString(pFeature.Value(pFcls.Fields.FindField("linetype"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("jxxz")))

                ElseIf pFeature.Value(pFcls.Fields.FindField("linetype")) = "0111" Then
                    Tvalue = Convert.ToString(pFeature.Value(pFcls.Fields.FindField("linetype"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("jzxwz"))) + Convert.ToString(pFeature.Value(pFcls.Fields.FindField("jxxz")))

                ElseIf pFeature.Value(pFcls.Fields.FindField("linetype")) = "0010" Then
                    Tvalue = "0010"

                End If
                ' A feature that matches no branch is left unwritten, and the pass moves on.
                If Tvalue.Length = 0 Then
                    pFeature = pFeatureCursor.NextFeature
                    Continue While
                End If
                ' This is a linear search over the domain names, and the first match wins. With no
                ' match, RuleID keeps its old value, though the row is still rewritten below.
                For i = 0 To pCodeDomain.CodeCount - 1
                    If pCodeDomain.Name(i) = Tvalue Then
                        pFeature.Value(index) = pCodeDomain.Value(i)
                        Exit For
                    End If
                Next
                pFeatureCursor.UpdateFeature(pFeature)
                pFeature = pFeatureCursor.NextFeature
            End While
            ' Releasing the COM cursor here frees it at once instead of waiting for the runtime to
            ' collect it.
            Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
            pFeatureCursor = Nothing
        Catch ex As Exception
            ' Any failure ends the pass at the current feature and is only reported in a message
            ' box.
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            If Not pFeatureCursor Is Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
                pFeatureCursor = Nothing
            End If
        End Try

    End Sub
#End Region

#Region "DLTB,XZDWºÍJBNTBruleIDÇ°6Î»"
    ''' <summary>
    ''' Runs the same update pass on the class given by name. Here the key is the DLBM value itself,
    ''' and the domain "&lt;name&gt;_Rules" is read from the output workspace; for example, "DLTB"
    ''' uses "DLTB_Rules".
    ''' </summary>
    Private Sub setdltbandxzdwruleID(ByVal name As String)
        Dim pFeatureCursor As IFeatureCursor = Nothing
        Try
            Dim pFWs As IFeatureWorkspace
            pFWs = CType(pWorkSpaceOut, IFeatureWorkspace)
            Dim pFcls As IFeatureClass = pFWs.OpenFeatureClass(name)
            Dim pWorkspaceDomains As IWorkspaceDomains = CType(pWorkSpaceOut, IWorkspaceDomains)
            Dim pDomoain As IDomain = pWorkspaceDomains.DomainByName(name & "_Rules")
            Dim pCodeDomain As ICodedValueDomain = CType(pDomoain, ICodedValueDomain)

            pFeatureCursor = pFcls.Update(Nothing, False)
            Dim pFeature As IFeature
            Dim i As Integer
            Dim index As Integer = pFcls.Fields.FindField("RuleID")
            Dim dlbm As Integer = pFcls.Fields.FindField("DLBM")
            pFeature = pFeatureCursor.NextFeature
            While Not pFeature Is Nothing
                For i = 0 To pCodeDomain.CodeCount - 1
                    ' Each feature's DLBM value is compared against every domain name until the
                    ' first match is found.
                    If pCodeDomain.Name(i) = pFeature.Value(dlbm) Then
                        pFeature.Value(index) = pCodeDomain.Value(i)
                        Exit For
                    End If
                Next
                pFeatureCursor.UpdateFeature(pFeature)
                pFeature = pFeatureCursor.NextFeature
            End While
            Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
            pFeatureCursor = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "提示")
            If Not pFeatureCursor Is Nothing Then
                Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)
                pFeatureCursor = Nothing
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Opens the same-named feature class in the output workspace and in the template .mdb. It then
    ''' creates a representation class on the output class named after it, with "RuleID" as the rule
    ''' field and "Override" as the override field. Its rules are taken from the template
    ''' representation.
    ''' </summary>
    Public Function CreateRepClass(ByVal name As String) As IRepresentationClass
        Try
            Dim pWsF As IWorkspaceFactory = New AccessWorkspaceFactoryClass
            Dim pFWorkspace As IFeatureWorkspace = CType(pWorkSpaceOut, IFeatureWorkspace)
            Dim pFc As IFeatureClass = pFWorkspace.OpenFeatureClass(name)
            Dim path As String = Application.StartupPath
            path = path + "\符号库.mdb"
            Dim pSCWorkspace As IWorkspace = pWsF.OpenFromFile(path, 0)
            Dim pRepWorkspaceEx As IRepresentationWorkspaceExtension = GetRepWSExt(pSCWorkspace)
            pFWorkspace = CType(pSCWorkspace, IFeatureWorkspace)
            Dim pSCFc As IFeatureClass = pFWorkspace.OpenFeatureClass(name)
            ' Only the first representation listed on the template class is used.
            Dim pNEum As IEnumDatasetName = pRepWorkspaceEx.FeatureClassRepresentationNames(pSCFc)
            Dim pDsName As IDatasetName = pNEum.Next
            Dim pSCRepCls As IRepresentationClass = pRepWorkspaceEx.OpenRepresentationClass(pDsName.Name)
            Dim pRule As IRepresentationRules = pSCRepCls.RepresentationRules
            Dim pRepWrsExtension As IRepresentationWorkspaceExtension = GetRepWSExt(pWorkSpaceOut)
            Dim pRepCls As IRepresentationClass = pRepWrsExtension.CreateRepresentationClass(pFc, name, "RuleID", "Override", True, pRule, Nothing)

            ' Any failure reaches the empty Catch, including a template class with no
            ' representation, where pDsName is Nothing. The function then ends without a Return
            ' and yields Nothing.
            Return pRepCls
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Returns the rules of the first representation class on the given feature class, looked up in
    ''' that class's own workspace. Errors, or a class with no representation, yield Nothing through
    ''' the empty Catch.
    ''' </summary>
    Public Function GetRules(ByVal pFClass As IFeatureClass) As IRepresentationRules
        Try
            Dim pDs As IDataset = CType(pFClass, IDataset)
            Dim pRepWorkspaceEx As IRepresentationWorkspaceExtension = GetRepWSExt(pDs.Workspace)
            Dim pNEum As IEnumDatasetName = pRepWorkspaceEx.FeatureClassRepresentationNames(pFClass)
            Dim pDsName As IDatasetName = pNEum.Next
            Dim pRepCls As IRepresentationClass = pRepWorkspaceEx.OpenRepresentationClass(pDsName.Name)
            Dim pRule As IRepresentationRules = pRepCls.RepresentationRules
            Return pRule
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' There is no error handling here, so a workspace that can't be cast to the extension manager
    ''' throws to the caller.
    ''' </summary>
    Public Function GetRepWSExt(ByVal pWorkspace As IWorkspace) As IRepresentationWorkspaceExtension

        Dim extensionManager As IWorkspaceExtensionManager = CType(pWorkspace, IWorkspaceExtensionManager)
        Dim extensionUID As New UID
        extensionUID.Value = "{FD05270A-8E0B-4823-9DEE-F149347C32B6}"
        ' FindExtension's result is assigned straight to the representation interface.
        Dim repWorkspaceExt As IRepresentationWorkspaceExtension = extensionManager.FindExtension(extensionUID)
        Return repWorkspaceExt

    End Function
    ''' <summary>
    ''' Centres element "BLC" horizontally under element "Layers" and sets it a fixed 2.7 units
    ''' below the bottom of Layers, keeping its own size.
    ''' </summary>
    Public Sub SetScale()
        Dim pBufE As IElement = pPageLayOutCtl.FindElementByName("BLC")
        Dim pLayer As IElement = pPageLayOutCtl.FindElementByName("Layers")
        Dim pEvs As IEnvelope = New EnvelopeClass
        ' Worked example: Layers has XMin 2 and width 20, and BLC has width 6, so dX = 2 + (20 -
        ' 6) / 2 = 9.
        Dim dX As Double = pLayer.Geometry.Envelope.XMin + (pLayer.Geometry.Envelope.Width - pBufE.Geometry.Envelope.Width) / 2
        ' With Layers YMin 3, dY = 3 - 1.5 - 1.2 = 0.3. A BLC height of 1 then gives the envelope
        ' (9, 0.3)-(15, 1.3).
        Dim dY As Double = pLayer.Geometry.Envelope.YMin - 1.5 - 1.2
        pEvs.PutCoords(dX, dY, dX + pBufE.Geometry.Envelope.Width, dY + pBufE.Geometry.Envelope.Height)
        pBufE.Geometry = pEvs

    End Sub

End Class
End Namespace

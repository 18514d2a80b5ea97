' Stand-in for ArcGIS Engine geoprocessing (ESRI.ArcGIS.Geoprocessor, AnalysisTools,
' DataManagementTools). Execute records each tool run with its parameters and creates, or
' replaces, the output feature class the tool names, with the first input's fields and spatial
' reference. No geoprocessing algorithm is rebuilt: the outputs hold no rows.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Geoprocessor
    Public Interface IGPProcess
    End Interface

    Public Class Geoprocessor
        ''' <summary>
        ''' Every tool run, in order, as "Tool: parameter=value; ...".
        ''' </summary>
        Public Shared ReadOnly Runs As New List(Of String)

        Public Property OverwriteOutput As Boolean

        ''' <summary>
        ''' Unlike ArcGIS Engine, whose Execute returns an IGeoProcessorResult, this stub returns
        ''' Nothing. It ignores trackCancel and never reads OverwriteOutput. Any process that does
        ''' not inherit GPTool fails the cast with an InvalidCastException instead of running.
        ''' </summary>
        Public Function Execute(process As IGPProcess, trackCancel As ITrackCancel) As Object
            Dim tool = CType(process, GPTool)
            Dim parameters = tool.GetType().GetProperties().OrderBy(Function(p) p.Name).Select(Function(p) p.Name & "=" & Describe(p.GetValue(tool)))
            SyncLock Runs
                Runs.Add(tool.GetType().Name & ": " & String.Join("; ", parameters))
            End SyncLock
            tool.Run()
            Return Nothing
        End Function

        Private Shared Function Describe(value As Object) As String
            If TypeOf value Is FeatureClass Then Return CType(value, FeatureClass).Name
            If TypeOf value Is ISpatialReference Then Return "SR " & CType(value, ISpatialReference).FactoryCode
            Return If(value Is Nothing, "", Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
        End Function
    End Class

    Public MustInherit Class GPTool
        Implements IGPProcess

        Friend MustOverride Sub Run()

        ''' <summary>
        ''' The feature class that a tool parameter names: the object itself, or the first path of
        ''' a ';' list, if it exists.
        ''' </summary>
        Friend Shared Function ClassOf(value As Object) As FeatureClass
            If TypeOf value Is FeatureClass Then Return CType(value, FeatureClass)
            If value Is Nothing Then Return Nothing
            Dim name As String = Nothing
            Dim ws = Workspace.Resolve(Convert.ToString(value).Split(";"c)(0), name)
            Return If(ws.Classes.ContainsKey(name), ws.Classes(name), Nothing)
        End Function

        Friend Shared Sub CreateOutput(output As Object, input As Object)
            Dim name As String = Nothing
            Dim ws = Workspace.Resolve(Convert.ToString(output), name)
            Dim template = ClassOf(input)
            ws.CreateClass(name, If(template?.GeometryType, ""), Nothing, template)
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.AnalysisTools
    Public Class [Select]
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property where_clause As Object
        Public Property out_feature_class As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class

    Public Class Clip
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property clip_features As Object
        Public Property out_feature_class As Object
        Public Property cluster_tolerance As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class

    Public Class Intersect
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property out_feature_class As Object
        Public Property cluster_tolerance As Object
        Public Property output_type As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class

    Public Class Identity
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property identity_features As Object
        Public Property out_feature_class As Object
        Public Property relationship As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.DataManagementTools
    Public Class Dissolve
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property out_feature_class As Object
        Public Property dissolve_field As Object
        Public Property multi_part As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class

    Public Class FeatureToLine
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property out_feature_class As Object
        Public Property attributes As Object
        Public Property cluster_tolerance As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class

    Public Class MultipartToSinglepart
        Inherits Geoprocessor.GPTool
        Public Property in_features As Object
        Public Property out_feature_class As Object
        Friend Overrides Sub Run()
            CreateOutput(out_feature_class, in_features)
        End Sub
    End Class

    Public Class AddField
        Inherits Geoprocessor.GPTool
        Public Property in_table As Object
        Public Property field_name As Object
        Public Property field_type As Object
        Friend Overrides Sub Run()
            Dim table = ClassOf(in_table)
            If table Is Nothing Then Throw New Runtime.InteropServices.COMException("Table not found: " & Convert.ToString(in_table))
            ' Unlike the ArcGIS AddField tool, which creates the field with the requested type,
            ' this stub ignores field_type and adds only the name to FieldList.
            If table.FindField(CStr(field_name)) < 0 Then table.FieldList.Add(CStr(field_name))
        End Sub
    End Class

    ''' <summary>
    ''' Recorded only: field expressions are not evaluated.
    ''' </summary>
    Public Class CalculateField
        Inherits Geoprocessor.GPTool
        Public Property in_table As Object
        Public Property field As Object
        Public Property expression As Object
        Public Property expression_type As Object
        Friend Overrides Sub Run()
        End Sub
    End Class

    Public Class CreateFeatureclass
        Inherits Geoprocessor.GPTool
        Public Property out_path As Object
        Public Property out_name As Object
        Public Property geometry_type As Object
        Public Property spatial_reference As Object
        Friend Overrides Sub Run()
            Workspace.Open(CStr(out_path)).CreateClass(CStr(out_name), Convert.ToString(geometry_type), CType(spatial_reference, ISpatialReference))
        End Sub
    End Class
End Namespace

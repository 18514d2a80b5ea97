' Stand-in for ArcGIS Engine (ESRI.ArcGIS.Geodatabase): workspaces held in memory by their path,
' with feature classes, fields and rows; names match ignoring case. Where clauses (Access SQL) are
' not evaluated: a search returns every row.
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Geodatabase
    Public Enum esriDatasetType
        esriDTFeatureClass = 5
    End Enum

    Public Enum esriSpatialRelEnum
        esriSpatialRelIntersects = 1
    End Enum

    Public Interface IWorkspace
        ReadOnly Property PathName As String
    End Interface

    Public Interface IWorkspace2
        ReadOnly Property NameExists(Type As esriDatasetType, Name As String) As Boolean
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenFeatureClass(Name As String) As IFeatureClass
    End Interface

    Public Interface IWorkspaceFactory
        Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace
    End Interface

    Public Interface IDomain
    End Interface

    Public Interface ICodedValueDomain
        Inherits IDomain
        ReadOnly Property CodeCount As Integer
        ReadOnly Property Name(index As Integer) As String
        ReadOnly Property Value(index As Integer) As Object
    End Interface

    Public Interface IWorkspaceDomains
        ReadOnly Property DomainByName(Name As String) As IDomain
    End Interface

    Public Interface IWorkspaceExtension
    End Interface

    Public Interface IWorkspaceExtensionManager
        Function FindExtension(extensionCLSID As UID) As IWorkspaceExtension
    End Interface

    Public Interface IDataset
        ReadOnly Property Workspace As IWorkspace
    End Interface

    Public Interface IDatasetName
        Property Name As String
    End Interface

    Public Interface IEnumDatasetName
        Function [Next]() As IDatasetName
    End Interface

    Public Interface IGeoDataset
        ReadOnly Property SpatialReference As ISpatialReference
        ReadOnly Property Extent As IEnvelope
    End Interface

    Public Interface IFeatureDataset
    End Interface

    Public Interface IFields
        Function FindField(Name As String) As Integer
    End Interface

    Public Interface IQueryFilter
        Property WhereClause As String
    End Interface

    Public Interface ISpatialFilter
        Inherits IQueryFilter
        Property Geometry As IGeometry
        Property SpatialRel As esriSpatialRelEnum
    End Interface

    Public Class QueryFilter
        Implements IQueryFilter
        Public Property WhereClause As String Implements IQueryFilter.WhereClause
    End Class

    Public Class QueryFilterClass
        Inherits QueryFilter
    End Class

    Public Class SpatialFilter
        Implements ISpatialFilter
        Public Property WhereClause As String Implements IQueryFilter.WhereClause
        Public Property Geometry As IGeometry Implements ISpatialFilter.Geometry
        Public Property SpatialRel As esriSpatialRelEnum Implements ISpatialFilter.SpatialRel
    End Class

    Public Interface IFeatureBuffer
        Property Value(Index As Integer) As Object
        ReadOnly Property Fields As IFields
        Property Shape As IGeometry
    End Interface

    Public Interface IFeature
        Property Value(Index As Integer) As Object
        ReadOnly Property Fields As IFields
        Property Shape As IGeometry
        ReadOnly Property ShapeCopy As IGeometry
        Sub Delete()
    End Interface

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
        Function InsertFeature(buffer As IFeatureBuffer) As Object
        Sub UpdateFeature([Object] As IFeature)
        Sub Flush()
    End Interface

    Public Interface IFeatureClass
        ReadOnly Property FeatureDataset As IFeatureDataset
        ReadOnly Property Fields As IFields
        Function FindField(Name As String) As Integer
        Function Search(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor
        Function Update(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor
        Function Insert(useBuffering As Boolean) As IFeatureCursor
        Function CreateFeatureBuffer() As IFeatureBuffer
    End Interface

    Public Interface IRepresentationRules
    End Interface

    Public Interface IRepresentationClass
        ReadOnly Property RepresentationRules As IRepresentationRules
    End Interface

    Public Interface IRepresentationWorkspaceExtension
        ReadOnly Property FeatureClassRepresentationNames(FeatureClass As IFeatureClass) As IEnumDatasetName
        Function OpenRepresentationClass(Name As String) As IRepresentationClass
        Function CreateRepresentationClass(FeatureClass As IFeatureClass, Name As String, ruleIDFieldName As String, overrideFieldName As String,
                                           requireShapeOverride As Boolean, rules As IRepresentationRules, additionalProperties As IPropertySet) As IRepresentationClass
    End Interface

    ''' <summary>
    ''' A workspace held in memory under its path; the same path (ignoring case) gives the same one.
    ''' </summary>
    Friend Class Workspace
        Implements IWorkspace, IFeatureWorkspace, IWorkspace2, IWorkspaceDomains, IWorkspaceExtensionManager

        Private Shared ReadOnly Opened As New Dictionary(Of String, Workspace)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Classes As New Dictionary(Of String, FeatureClass)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Domains As New Dictionary(Of String, IDomain)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly representations As New RepresentationExtension
        Private ReadOnly path As String

        Private Sub New(path As String)
            Me.path = path
        End Sub

        Friend Shared Function Open(path As String) As Workspace
            path = path.TrimEnd("\"c, "/"c)
            ' Either separator names the same workspace.
            Dim key = path.Replace("\"c, "/"c)
            SyncLock Opened
                ' A path that was not opened before gives a new, empty workspace here, while
                ' ArcGIS Engine fails to open a personal geodatabase file that does not exist.
                If Not Opened.ContainsKey(key) Then Opened(key) = New Workspace(path)
                Return Opened(key)
            End SyncLock
        End Function

        ''' <summary>
        ''' Splits "workspace path\name" into its workspace and the feature class name.
        ''' </summary>
        Friend Shared Function Resolve(fullName As String, ByRef name As String) As Workspace
            Dim cut = fullName.LastIndexOfAny({"\"c, "/"c})
            name = fullName.Substring(cut + 1).Trim()
            Return Open(fullName.Substring(0, Math.Max(cut, 0)))
        End Function

        Public ReadOnly Property PathName As String Implements IWorkspace.PathName
            Get
                Return path
            End Get
        End Property

        Public Function OpenFeatureClass(Name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            If Not Classes.ContainsKey(Name) Then Throw New Runtime.InteropServices.COMException("Feature class " & Name & " not found in " & path)
            Return Classes(Name)
        End Function

        ''' <summary>
        ''' The Type argument is ignored in this stub because only feature class names are held and
        ''' any of them counts; ArcGIS Engine checks the name among datasets of the given type.
        ''' </summary>
        Public ReadOnly Property NameExists(Type As esriDatasetType, Name As String) As Boolean Implements IWorkspace2.NameExists
            Get
                Return Classes.ContainsKey(Name)
            End Get
        End Property

        Public ReadOnly Property DomainByName(Name As String) As IDomain Implements IWorkspaceDomains.DomainByName
            Get
                Return If(Domains.ContainsKey(Name), Domains(Name), Nothing)
            End Get
        End Property

        ''' <summary>
        ''' The CLSID is ignored here and every request gives the representation extension, while
        ''' ArcGIS Engine looks up the extension that the CLSID names.
        ''' </summary>
        Public Function FindExtension(extensionCLSID As UID) As IWorkspaceExtension Implements IWorkspaceExtensionManager.FindExtension
            Return representations
        End Function

        ''' <summary>
        ''' Creates the named feature class, or empties and replaces one of that name.
        ''' </summary>
        Friend Function CreateClass(name As String, geometryType As String, sr As ISpatialReference, Optional template As FeatureClass = Nothing) As FeatureClass
            Dim created As New FeatureClass(Me, name, geometryType, If(sr, template?.SpatialReference))
            If template IsNot Nothing Then
                For Each f In template.FieldList.Skip(2)
                    created.FieldList.Add(f)
                Next
            End If
            Classes(name) = created
            Return created
        End Function
    End Class

    Friend Class Fields
        Implements IFields
        Private ReadOnly names As List(Of String)

        Friend Sub New(names As List(Of String))
            Me.names = names
        End Sub

        Public Function FindField(Name As String) As Integer Implements IFields.FindField
            Return names.FindIndex(Function(n) String.Equals(n, Name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Friend Class FeatureDataset
        Implements IFeatureDataset, IGeoDataset
        Private ReadOnly owner As FeatureClass

        Friend Sub New(owner As FeatureClass)
            Me.owner = owner
        End Sub

        Public ReadOnly Property SpatialReference As ISpatialReference Implements IGeoDataset.SpatialReference
            Get
                Return owner.SpatialReference
            End Get
        End Property

        Public ReadOnly Property Extent As IEnvelope Implements IGeoDataset.Extent
            Get
                Return owner.Extent
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A feature class: the fields OBJECTID and SHAPE, then those added; rows held in a list.
    ''' </summary>
    Friend Class FeatureClass
        Implements IFeatureClass, IGeoDataset, IDataset

        Friend ReadOnly FieldList As New List(Of String) From {"OBJECTID", "SHAPE"}
        Friend ReadOnly Rows As New List(Of Feature)
        Friend ReadOnly Name As String
        Friend ReadOnly GeometryType As String
        Private ReadOnly owner As Workspace
        Private ReadOnly sr As ISpatialReference
        Private nextId As Integer = 1

        Friend Sub New(owner As Workspace, name As String, geometryType As String, sr As ISpatialReference)
            Me.owner = owner : Me.Name = name : Me.GeometryType = geometryType : Me.sr = sr
        End Sub

        ''' <summary>
        ''' This is never Nothing in this stub: each call wraps the class itself, so the dataset's
        ''' spatial reference and extent are the class's own. ArcGIS Engine gives Nothing for a
        ''' feature class that is not in a feature dataset.
        ''' </summary>
        Public ReadOnly Property FeatureDataset As IFeatureDataset Implements IFeatureClass.FeatureDataset
            Get
                Return New FeatureDataset(Me)
            End Get
        End Property

        Public ReadOnly Property Fields As IFields Implements IFeatureClass.Fields
            Get
                Return New Fields(FieldList)
            End Get
        End Property

        Public Function FindField(Name As String) As Integer Implements IFeatureClass.FindField
            Return Fields.FindField(Name)
        End Function

        ''' <summary>
        ''' The spatial part of a filter is ignored as well. Recycling has no effect because each
        ''' row is its own object; with recycling, ArcGIS Engine reuses one feature object for every
        ''' NextFeature call.
        ''' </summary>
        Public Function Search(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            Return New FeatureCursor(Me, Rows.ToList())
        End Function

        Public Function Update(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Update
            Return New FeatureCursor(Me, Rows.ToList())
        End Function

        ''' <summary>
        ''' useBuffering is ignored, and each InsertFeature call adds its row at once through Add.
        ''' </summary>
        Public Function Insert(useBuffering As Boolean) As IFeatureCursor Implements IFeatureClass.Insert
            Return New FeatureCursor(Me, New List(Of Feature))
        End Function

        Public Function CreateFeatureBuffer() As IFeatureBuffer Implements IFeatureClass.CreateFeatureBuffer
            Return New Feature(Me)
        End Function

        Friend Function Add(buffer As Feature) As Integer
            Dim row As New Feature(Me)
            For i = 0 To FieldList.Count - 1
                row.Value(i) = buffer.Value(i)
            Next
            row.Shape = buffer.Shape
            row.Value(0) = nextId
            nextId += 1
            Rows.Add(row)
            Return CInt(row.Value(0))
        End Function

        Public ReadOnly Property SpatialReference As ISpatialReference Implements IGeoDataset.SpatialReference
            Get
                Return sr
            End Get
        End Property

        Public ReadOnly Property Extent As IEnvelope Implements IGeoDataset.Extent
            Get
                Dim all As New Multipoint With {.SpatialReference = sr}
                For Each row In Rows.Where(Function(r) r.Shape IsNot Nothing)
                    Dim e = row.Shape.Envelope
                    If Not Double.IsNaN(e.XMin) Then
                        all.Parts.Add(New List(Of Double()) From {New Double() {e.XMin, e.YMin}, New Double() {e.XMax, e.YMax}})
                    End If
                Next
                Return all.Envelope
            End Get
        End Property

        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
            Get
                Return owner
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A row, or a buffer for one: values by field index and a shape.
    ''' </summary>
    Friend Class Feature
        Implements IFeature, IFeatureBuffer

        Private ReadOnly owner As FeatureClass
        Private ReadOnly values As New Dictionary(Of Integer, Object)
        Private shapeValue As IGeometry

        Friend Sub New(owner As FeatureClass)
            Me.owner = owner
        End Sub

        Public Property Value(Index As Integer) As Object Implements IFeature.Value, IFeatureBuffer.Value
            Get
                If Index < 0 OrElse Index >= owner.FieldList.Count Then Throw New ArgumentOutOfRangeException(NameOf(Index))
                If Index = 1 Then Return shapeValue
                Return If(values.ContainsKey(Index), values(Index), DBNull.Value)
            End Get
            Set(value As Object)
                If Index < 0 OrElse Index >= owner.FieldList.Count Then Throw New ArgumentOutOfRangeException(NameOf(Index))
                If Index = 1 Then shapeValue = CType(value, IGeometry) Else values(Index) = value
            End Set
        End Property

        Public ReadOnly Property Fields As IFields Implements IFeature.Fields, IFeatureBuffer.Fields
            Get
                Return owner.Fields
            End Get
        End Property

        Public Property Shape As IGeometry Implements IFeature.Shape, IFeatureBuffer.Shape
            Get
                Return shapeValue
            End Get
            Set(value As IGeometry)
                shapeValue = value
            End Set
        End Property

        Public ReadOnly Property ShapeCopy As IGeometry Implements IFeature.ShapeCopy
            Get
                Return If(shapeValue Is Nothing, Nothing, CType(CType(shapeValue, GeometryObject).CloneGeometry(), IGeometry))
            End Get
        End Property

        Public Sub Delete() Implements IFeature.Delete
            owner.Rows.Remove(Me)
        End Sub
    End Class

    Friend Class FeatureCursor
        Implements IFeatureCursor

        Private ReadOnly owner As FeatureClass
        Private ReadOnly rows As List(Of Feature)
        Private position As Integer

        Friend Sub New(owner As FeatureClass, rows As List(Of Feature))
            Me.owner = owner : Me.rows = rows
        End Sub

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            If position >= rows.Count Then Return Nothing
            position += 1
            Return rows(position - 1)
        End Function

        Public Function InsertFeature(buffer As IFeatureBuffer) As Object Implements IFeatureCursor.InsertFeature
            Return owner.Add(CType(buffer, Feature))
        End Function

        ' Rows are changed in place, so an update has nothing left to write.
        Public Sub UpdateFeature([Object] As IFeature) Implements IFeatureCursor.UpdateFeature
        End Sub

        ''' <summary>
        ''' This is empty here because rows are already added when they are inserted; in ArcGIS
        ''' Engine a buffered insert cursor can hold rows until Flush writes them.
        ''' </summary>
        Public Sub Flush() Implements IFeatureCursor.Flush
        End Sub
    End Class

    Friend Class DatasetName
        Implements IDatasetName
        Public Property Name As String Implements IDatasetName.Name
    End Class

    Friend Class DatasetNames
        Implements IEnumDatasetName
        Private ReadOnly names As Queue(Of String)

        Friend Sub New(names As IEnumerable(Of String))
            Me.names = New Queue(Of String)(names)
        End Sub

        Public Function [Next]() As IDatasetName Implements IEnumDatasetName.Next
            Return If(names.Count = 0, Nothing, New DatasetName With {.Name = names.Dequeue()})
        End Function
    End Class

    Friend Class RepresentationRules
        Implements IRepresentationRules
    End Class

    Friend Class RepresentationClass
        Implements IRepresentationClass
        Friend FeatureClass As IFeatureClass
        Public Property RepresentationRules As IRepresentationRules = New RepresentationRules Implements IRepresentationClass.RepresentationRules
    End Class

    ''' <summary>
    ''' The workspace's representation classes by name; the rules are only kept.
    ''' </summary>
    Friend Class RepresentationExtension
        Implements IWorkspaceExtension, IRepresentationWorkspaceExtension

        Private ReadOnly classes As New Dictionary(Of String, RepresentationClass)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property FeatureClassRepresentationNames(FeatureClass As IFeatureClass) As IEnumDatasetName Implements IRepresentationWorkspaceExtension.FeatureClassRepresentationNames
            Get
                Return New DatasetNames(classes.Where(Function(c) c.Value.FeatureClass Is FeatureClass).Select(Function(c) c.Key))
            End Get
        End Property

        Public Function OpenRepresentationClass(Name As String) As IRepresentationClass Implements IRepresentationWorkspaceExtension.OpenRepresentationClass
            If Not classes.ContainsKey(Name) Then Throw New Runtime.InteropServices.COMException("Representation class " & Name & " not found")
            Return classes(Name)
        End Function

        Public Function CreateRepresentationClass(FeatureClass As IFeatureClass, Name As String, ruleIDFieldName As String, overrideFieldName As String,
                                                  requireShapeOverride As Boolean, rules As IRepresentationRules, additionalProperties As IPropertySet) As IRepresentationClass Implements IRepresentationWorkspaceExtension.CreateRepresentationClass
            ' The rule ID and override field names, requireShapeOverride and the extra properties
            ' are ignored, and the feature class gains no fields, while ArcGIS Engine adds the
            ' rule ID and override fields to it. A name that is already used is replaced here.
            Dim created As New RepresentationClass With {.FeatureClass = FeatureClass, .RepresentationRules = If(rules, New RepresentationRules)}
            classes(Name) = created
            Return created
        End Function
    End Class
End Namespace

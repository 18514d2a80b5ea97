' Stand-in for ArcGIS Engine (ESRI.ArcGIS.Geometry): points, polylines, polygons, multipoints and
' envelopes that hold their coordinates, their plain planar operations, and the Xian 1980 3-degree
' Gauss-Kruger projections (factory codes 2349-2390) with their geographic system.
Namespace ESRI.ArcGIS.Geometry
    Public Enum esriGeometryDimension
        esriGeometry0Dimension = 1
        esriGeometry1Dimension = 2
    End Enum

    Public Enum esriSegmentExtension
        esriNoExtension = 0
    End Enum

    Public Interface ISpatialReference
        ReadOnly Property FactoryCode As Integer
    End Interface

    Public Interface IGeographicCoordinateSystem
        Inherits ISpatialReference
    End Interface

    Public Interface IProjectedCoordinateSystem
        Inherits ISpatialReference
        ReadOnly Property GeographicCoordinateSystem As IGeographicCoordinateSystem
    End Interface

    Public Interface ISpatialReferenceFactory2
        Function CreateProjectedCoordinateSystem(projType As Integer) As IProjectedCoordinateSystem
    End Interface

    Public Interface IGeometry
        ReadOnly Property Envelope As IEnvelope
        Property SpatialReference As ISpatialReference
        Sub Project(newReferenceSystem As ISpatialReference)
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        ReadOnly Property XMin As Double
        ReadOnly Property XMax As Double
        ReadOnly Property YMin As Double
        ReadOnly Property YMax As Double
        ReadOnly Property Width As Double
        ReadOnly Property Height As Double
        Sub PutCoords(XMin As Double, YMin As Double, XMax As Double, YMax As Double)
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X As Double
        Property Y As Double
        Sub PutCoords(X As Double, Y As Double)
    End Interface

    Public Interface ICurve
        Inherits IGeometry
        Property FromPoint As IPoint
        Property ToPoint As IPoint
    End Interface

    Public Interface IPolyline
        Inherits ICurve
    End Interface

    Public Interface IPolygon
        Inherits ICurve
    End Interface

    Public Interface IMultipoint
        Inherits IGeometry
    End Interface

    Public Interface IPointCollection
        ReadOnly Property PointCount As Integer
        ReadOnly Property Point(i As Integer) As IPoint
        Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
    End Interface

    Public Interface ITopologicalOperator
        ReadOnly Property Boundary As IGeometry
        Sub Simplify()
        Function Intersect(other As IGeometry, resultDimension As esriGeometryDimension) As IGeometry
    End Interface

    Public Interface IRelationalOperator
        Function Contains(other As IGeometry) As Boolean
    End Interface

    Public Interface IConstructPoint
        Sub ConstructOffset(curve As ICurve, extension As esriSegmentExtension, distance As Double, asRatio As Boolean, offset As Double)
    End Interface

    ''' <summary>
    ''' What every geometry shares: its spatial reference, and projection of its vertices.
    ''' </summary>
    Public MustInherit Class GeometryObject
        Implements IGeometry

        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference

        Friend MustOverride Function Vertices() As IEnumerable(Of Double())

        ''' <summary>
        ''' A copy of the same kind, with the same vertices and spatial reference.
        ''' </summary>
        Public Function CloneGeometry() As GeometryObject
            Dim copy = CType(Activator.CreateInstance(Me.GetType()), GeometryObject)
            copy.SpatialReference = SpatialReference
            copy.CopyFrom(Me)
            Return copy
        End Function

        Protected MustOverride Sub CopyFrom(source As GeometryObject)

        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Dim e As New Envelope With {.SpatialReference = SpatialReference}
                Dim all = Vertices().ToList()
                If all.Count > 0 Then e.PutCoords(all.Min(Function(v) v(0)), all.Min(Function(v) v(1)), all.Max(Function(v) v(0)), all.Max(Function(v) v(1)))
                Return e
            End Get
        End Property

        ''' <summary>
        ''' Only the Gauss-Kruger systems made by SpatialReferenceEnvironment are projected in this
        ''' stub, and any other spatial reference is taken to hold longitude and latitude unchanged;
        ''' ArcGIS Engine projects between all of its supported systems.
        ''' </summary>
        Public Overridable Sub Project(newReferenceSystem As ISpatialReference) Implements IGeometry.Project
            If SpatialReference IsNot Nothing AndAlso newReferenceSystem IsNot Nothing Then
                For Each v In Vertices()
                    Dim p = GaussKruger.Reproject(SpatialReference, newReferenceSystem, v(0), v(1))
                    v(0) = p(0) : v(1) = p(1)
                Next
            End If
            SpatialReference = newReferenceSystem
        End Sub
    End Class

    Public Class Point
        Inherits GeometryObject
        Implements IPoint, IConstructPoint

        Private ReadOnly xy As Double() = {Double.NaN, Double.NaN}

        Public Property X As Double Implements IPoint.X
            Get
                Return xy(0)
            End Get
            Set(value As Double)
                xy(0) = value
            End Set
        End Property

        Public Property Y As Double Implements IPoint.Y
            Get
                Return xy(1)
            End Get
            Set(value As Double)
                xy(1) = value
            End Set
        End Property

        Public Sub PutCoords(X As Double, Y As Double) Implements IPoint.PutCoords
            xy(0) = X : xy(1) = Y
        End Sub

        Friend Overrides Function Vertices() As IEnumerable(Of Double())
            Return {xy}
        End Function

        Protected Overrides Sub CopyFrom(source As GeometryObject)
            Dim p = CType(source, Point)
            PutCoords(p.X, p.Y)
        End Sub

        ''' <summary>
        ''' Places this point at a distance along the curve (a ratio of its length when asRatio),
        ''' moved by offset at right angles, to the right of the curve's direction.
        ''' </summary>
        Public Sub ConstructOffset(curve As ICurve, extension As esriSegmentExtension, distance As Double, asRatio As Boolean, offset As Double) Implements IConstructPoint.ConstructOffset
            ' The extension argument is ignored, and a distance beyond the curve's length
            ' continues in the direction of the last segment.
            Dim path = CType(curve, GeometryObject).Vertices().ToList()
            Dim length = 0.0
            For i = 1 To path.Count - 1
                length += Geometry.Distance(path(i - 1), path(i))
            Next
            Dim target = If(asRatio, distance * length, distance)
            For i = 1 To path.Count - 1
                Dim d = Geometry.Distance(path(i - 1), path(i))
                If target <= d OrElse i = path.Count - 1 Then
                    Dim t = If(d = 0, 0, target / d)
                    Dim dx = (path(i)(0) - path(i - 1)(0)) / If(d = 0, 1, d), dy = (path(i)(1) - path(i - 1)(1)) / If(d = 0, 1, d)
                    PutCoords(path(i - 1)(0) + t * (path(i)(0) - path(i - 1)(0)) + dy * offset,
                              path(i - 1)(1) + t * (path(i)(1) - path(i - 1)(1)) - dx * offset)
                    Exit Sub
                End If
                target -= d
            Next
        End Sub
    End Class

    Public Class PointClass
        Inherits Point
    End Class

    ''' <summary>
    ''' Vertices in parts: the paths of a polyline, the rings of a polygon, the points of a
    ''' multipoint. AddPoint appends to the last part.
    ''' </summary>
    Public MustInherit Class PartsGeometry
        Inherits GeometryObject
        Implements IPointCollection, ITopologicalOperator, IRelationalOperator

        Friend ReadOnly Parts As New List(Of List(Of Double()))

        Friend Overrides Function Vertices() As IEnumerable(Of Double())
            Return Parts.SelectMany(Function(p) p)
        End Function

        Protected Overrides Sub CopyFrom(source As GeometryObject)
            For Each part In CType(source, PartsGeometry).Parts
                Parts.Add(part.Select(Function(v) New Double() {v(0), v(1)}).ToList())
            Next
        End Sub

        Public ReadOnly Property PointCount As Integer Implements IPointCollection.PointCount
            Get
                Return Parts.Sum(Function(p) p.Count)
            End Get
        End Property

        Public ReadOnly Property Point(i As Integer) As IPoint Implements IPointCollection.Point
            Get
                Dim v = Vertices().ElementAt(i)
                Dim p As New Point With {.SpatialReference = SpatialReference}
                p.PutCoords(v(0), v(1))
                Return p
            End Get
        End Property

        ''' <summary>
        ''' before and after are ignored in this stub, so the point always goes to the end of the
        ''' last part; ArcGIS Engine inserts it before or after the given vertex index.
        ''' </summary>
        Public Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IPointCollection.AddPoint
            If Parts.Count = 0 Then Parts.Add(New List(Of Double()))
            Parts(Parts.Count - 1).Add(New Double() {inPoint.X, inPoint.Y})
            If SpatialReference Is Nothing Then SpatialReference = inPoint.SpatialReference
        End Sub

        ''' <summary>
        ''' For a polyline or multipoint, each non-empty part gives its first and last vertex, so a
        ''' closed path gives two equal points and a shared end point is repeated. ArcGIS Engine
        ''' leaves out ends that are met an even number of times and gives a multipoint an empty
        ''' boundary.
        ''' </summary>
        Public Overridable ReadOnly Property Boundary As IGeometry Implements ITopologicalOperator.Boundary
            Get
                Dim ends As New Multipoint With {.SpatialReference = SpatialReference}
                ends.Parts.Add(Parts.Where(Function(p) p.Count > 0).SelectMany(Function(p) {p(0), p(p.Count - 1)}).ToList())
                Return ends
            End Get
        End Property

        ''' <summary>
        ''' Drops repeated consecutive vertices; a polygon's rings are also closed.
        ''' </summary>
        Public Overridable Sub Simplify() Implements ITopologicalOperator.Simplify
            ' Unlike Simplify in ArcGIS Engine, this does not reorient rings or resolve crossing
            ' segments or overlapping parts.
            For Each part In Parts
                For i = part.Count - 1 To 1 Step -1
                    If part(i)(0) = part(i - 1)(0) AndAlso part(i)(1) = part(i - 1)(1) Then part.RemoveAt(i)
                Next
            Next
            Parts.RemoveAll(Function(p) p.Count = 0)
        End Sub

        ''' <summary>
        ''' 0-dimension: the points where the two lines (a polygon counts as its rings) cross.
        ''' 1-dimension: the part of a polyline inside a polygon.
        ''' </summary>
        Public Function Intersect(other As IGeometry, resultDimension As esriGeometryDimension) As IGeometry Implements ITopologicalOperator.Intersect
            Dim o = CType(other, PartsGeometry)
            If resultDimension = esriGeometryDimension.esriGeometry0Dimension Then
                Dim crossings As New List(Of Double())
                For Each a In Segments()
                    For Each b In o.Segments()
                        Dim p = Geometry.Crossing(a(0), a(1), b(0), b(1))
                        If p IsNot Nothing AndAlso Not crossings.Any(Function(c) Geometry.Distance(c, p) < 0.000000001) Then crossings.Add(p)
                    Next
                Next
                Dim result As New Multipoint With {.SpatialReference = SpatialReference}
                result.Parts.Add(crossings)
                Return result
            End If
            Dim area = If(TypeOf Me Is Polygon, CType(Me, Polygon), TryCast(o, Polygon))
            Dim line = If(TypeOf Me Is Polygon, o, Me)
            Dim inside As New Polyline With {.SpatialReference = SpatialReference}
            ' Two polygons, or two lines, give an empty polyline in this stub, while ArcGIS Engine
            ' returns their shared or overlapping lines.
            If area Is Nothing OrElse TypeOf line Is Polygon Then Return inside
            For Each path In line.Parts
                Dim current As List(Of Double()) = Nothing
                For i = 1 To path.Count - 1
                    Dim a = path(i - 1), b = path(i)
                    Dim cuts As New List(Of Double) From {0, 1}
                    For Each s In area.Segments()
                        Dim t = Geometry.CrossingParameter(a, b, s(0), s(1))
                        If Not Double.IsNaN(t) Then cuts.Add(t)
                    Next
                    cuts.Sort()
                    For k = 1 To cuts.Count - 1
                        If cuts(k) - cuts(k - 1) < 0.000000001 Then Continue For
                        Dim p0 = Geometry.Along(a, b, cuts(k - 1)), p1 = Geometry.Along(a, b, cuts(k))
                        If area.Inside(Geometry.Along(a, b, (cuts(k - 1) + cuts(k)) / 2)) Then
                            If current Is Nothing OrElse Geometry.Distance(current(current.Count - 1), p0) > 0.000000001 Then
                                current = New List(Of Double()) From {p0}
                                inside.Parts.Add(current)
                            End If
                            current.Add(p1)
                        Else
                            current = Nothing
                        End If
                    Next
                Next
            Next
            Return inside
        End Function

        ''' <summary>
        ''' True when every vertex of the other geometry lies inside this polygon.
        ''' </summary>
        Public Function Contains(other As IGeometry) As Boolean Implements IRelationalOperator.Contains
            ' Anything but a polygon contains nothing here, and only vertices are tested, so a
            ' segment that leaves and re-enters the polygon between two inside vertices still
            ' counts as contained. ArcGIS Engine tests the whole geometry for every type.
            If Not TypeOf Me Is Polygon Then Return False
            Return CType(other, GeometryObject).Vertices().All(Function(v) Inside(v))
        End Function

        Friend Function Segments() As IEnumerable(Of Double()())
            Dim result As New List(Of Double()())
            For Each part In Parts
                For i = 1 To part.Count - 1
                    result.Add({part(i - 1), part(i)})
                Next
                If TypeOf Me Is Polygon AndAlso part.Count > 2 AndAlso Geometry.Distance(part(0), part(part.Count - 1)) > 0 Then result.Add({part(part.Count - 1), part(0)})
            Next
            Return result
        End Function

        ' Even-odd ray casting over all rings.
        Friend Function Inside(v As Double()) As Boolean
            Dim result = False
            For Each s In Segments()
                Dim a = s(0), b = s(1)
                If (a(1) > v(1)) <> (b(1) > v(1)) AndAlso v(0) < (b(0) - a(0)) * (v(1) - a(1)) / (b(1) - a(1)) + a(0) Then result = Not result
            Next
            Return result
        End Function
    End Class

    ''' <summary>
    ''' A polyline or polygon: its first and last vertices are its end points.
    ''' </summary>
    Public MustInherit Class CurveGeometry
        Inherits PartsGeometry
        Implements ICurve

        Public Property FromPoint As IPoint Implements ICurve.FromPoint
            Get
                Return Point(0)
            End Get
            Set(value As IPoint)
                If PointCount = 0 Then AddPoint(value) Else Parts(0)(0) = New Double() {value.X, value.Y}
            End Set
        End Property

        Public Property ToPoint As IPoint Implements ICurve.ToPoint
            Get
                Return Point(PointCount - 1)
            End Get
            Set(value As IPoint)
                If PointCount = 0 Then AddPoint(value) : Return
                Dim last = Parts(Parts.Count - 1)
                If PointCount = 1 Then last.Add(New Double() {value.X, value.Y}) Else last(last.Count - 1) = New Double() {value.X, value.Y}
            End Set
        End Property
    End Class

    Public Class Polyline
        Inherits CurveGeometry
        Implements IPolyline
    End Class

    Public Class PolylineClass
        Inherits Polyline
    End Class

    Public Class Polygon
        Inherits CurveGeometry
        Implements IPolygon

        ''' <summary>
        ''' The rings as a polyline.
        ''' </summary>
        Public Overrides ReadOnly Property Boundary As IGeometry
            Get
                Dim rings As New Polyline With {.SpatialReference = SpatialReference}
                For Each ring In Parts
                    Dim path = ring.Select(Function(v) New Double() {v(0), v(1)}).ToList()
                    If path.Count > 2 AndAlso Geometry.Distance(path(0), path(path.Count - 1)) > 0 Then path.Add(New Double() {path(0)(0), path(0)(1)})
                    rings.Parts.Add(path)
                Next
                Return rings
            End Get
        End Property

        Public Overrides Sub Simplify()
            MyBase.Simplify()
            For Each ring In Parts
                If ring.Count > 2 AndAlso Geometry.Distance(ring(0), ring(ring.Count - 1)) > 0 Then ring.Add(New Double() {ring(0)(0), ring(0)(1)})
            Next
        End Sub
    End Class

    Public Class PolygonClass
        Inherits Polygon
    End Class

    Public Class Multipoint
        Inherits PartsGeometry
        Implements IMultipoint
    End Class

    ''' <summary>
    ''' A rectangle; as a point collection it is its ring: lower left, upper left, upper right,
    ''' lower right and lower left again.
    ''' </summary>
    Public Class Envelope
        Inherits GeometryObject
        Implements IEnvelope, IPointCollection

        Private ReadOnly corners As Double()() = {New Double() {Double.NaN, Double.NaN}, New Double() {Double.NaN, Double.NaN}}

        Public ReadOnly Property XMin As Double Implements IEnvelope.XMin
            Get
                Return corners(0)(0)
            End Get
        End Property
        Public ReadOnly Property YMin As Double Implements IEnvelope.YMin
            Get
                Return corners(0)(1)
            End Get
        End Property
        Public ReadOnly Property XMax As Double Implements IEnvelope.XMax
            Get
                Return corners(1)(0)
            End Get
        End Property
        Public ReadOnly Property YMax As Double Implements IEnvelope.YMax
            Get
                Return corners(1)(1)
            End Get
        End Property
        Public ReadOnly Property Width As Double Implements IEnvelope.Width
            Get
                Return XMax - XMin
            End Get
        End Property
        Public ReadOnly Property Height As Double Implements IEnvelope.Height
            Get
                Return YMax - YMin
            End Get
        End Property

        Public Sub PutCoords(XMin As Double, YMin As Double, XMax As Double, YMax As Double) Implements IEnvelope.PutCoords
            corners(0)(0) = Math.Min(XMin, XMax) : corners(0)(1) = Math.Min(YMin, YMax)
            corners(1)(0) = Math.Max(XMin, XMax) : corners(1)(1) = Math.Max(YMin, YMax)
        End Sub

        Friend Overrides Function Vertices() As IEnumerable(Of Double())
            Return corners
        End Function

        Protected Overrides Sub CopyFrom(source As GeometryObject)
            Dim e = CType(source, Envelope)
            PutCoords(e.XMin, e.YMin, e.XMax, e.YMax)
        End Sub

        Public Overrides Sub Project(newReferenceSystem As ISpatialReference)
            Dim ring As New Polygon With {.SpatialReference = SpatialReference}
            ring.Parts.Add(Me.Ring().Take(4).ToList())
            ring.Project(newReferenceSystem)
            Dim e = ring.Envelope
            PutCoords(e.XMin, e.YMin, e.XMax, e.YMax)
            SpatialReference = newReferenceSystem
        End Sub

        Private Function Ring() As Double()()
            Return {New Double() {XMin, YMin}, New Double() {XMin, YMax}, New Double() {XMax, YMax}, New Double() {XMax, YMin}, New Double() {XMin, YMin}}
        End Function

        Public ReadOnly Property PointCount As Integer Implements IPointCollection.PointCount
            Get
                Return 5
            End Get
        End Property

        Public ReadOnly Property Point(i As Integer) As IPoint Implements IPointCollection.Point
            Get
                Dim p As New Point With {.SpatialReference = SpatialReference}
                Dim corner = Ring()(i)
                p.PutCoords(corner(0), corner(1))
                Return p
            End Get
        End Property

        Public Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IPointCollection.AddPoint
            If Double.IsNaN(XMin) Then
                PutCoords(inPoint.X, inPoint.Y, inPoint.X, inPoint.Y)
            Else
                PutCoords(Math.Min(XMin, inPoint.X), Math.Min(YMin, inPoint.Y), Math.Max(XMax, inPoint.X), Math.Max(YMax, inPoint.Y))
            End If
        End Sub
    End Class

    Public Class EnvelopeClass
        Inherits Envelope
    End Class

    ' Plane geometry helpers.
    Friend Module Geometry
        Function Distance(a As Double(), b As Double()) As Double
            Return Math.Sqrt((a(0) - b(0)) ^ 2 + (a(1) - b(1)) ^ 2)
        End Function

        Function Along(a As Double(), b As Double(), t As Double) As Double()
            Return {a(0) + t * (b(0) - a(0)), a(1) + t * (b(1) - a(1))}
        End Function

        ' Parameter along a-b where it crosses segment c-d, or NaN.
        Function CrossingParameter(a As Double(), b As Double(), c As Double(), d As Double()) As Double
            Dim rx = b(0) - a(0), ry = b(1) - a(1), sx = d(0) - c(0), sy = d(1) - c(1)
            Dim den = rx * sy - ry * sx
            If den = 0 Then Return Double.NaN
            Dim t = ((c(0) - a(0)) * sy - (c(1) - a(1)) * sx) / den
            Dim u = ((c(0) - a(0)) * ry - (c(1) - a(1)) * rx) / den
            If t < 0 OrElse t > 1 OrElse u < 0 OrElse u > 1 Then Return Double.NaN
            Return t
        End Function

        Function Crossing(a As Double(), b As Double(), c As Double(), d As Double()) As Double()
            Dim t = CrossingParameter(a, b, c, d)
            Return If(Double.IsNaN(t), Nothing, Along(a, b, t))
        End Function
    End Module

    Friend Class GeographicSystem
        Implements IGeographicCoordinateSystem
        Public ReadOnly Property FactoryCode As Integer Implements ISpatialReference.FactoryCode
            Get
                Return 4610
            End Get
        End Property
    End Class

    Friend Class GaussKrugerSystem
        Implements IProjectedCoordinateSystem
        Friend CentralMeridian As Double
        Friend FalseEasting As Double
        Friend Code As Integer

        Public ReadOnly Property FactoryCode As Integer Implements ISpatialReference.FactoryCode
            Get
                Return Code
            End Get
        End Property

        Public ReadOnly Property GeographicCoordinateSystem As IGeographicCoordinateSystem Implements IProjectedCoordinateSystem.GeographicCoordinateSystem
            Get
                Return GaussKruger.Xian1980
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Makes the Xian 1980 3-degree Gauss-Kruger systems: codes 2349-2369 by zone (25-45, false
    ''' easting zone x 1 000 000 + 500 000) and 2370-2390 by central meridian (75E-135E, false
    ''' easting 500 000).
    ''' </summary>
    Public Class SpatialReferenceEnvironment
        Implements ISpatialReferenceFactory2

        Public Function CreateProjectedCoordinateSystem(projType As Integer) As IProjectedCoordinateSystem Implements ISpatialReferenceFactory2.CreateProjectedCoordinateSystem
            If projType >= 2349 AndAlso projType <= 2369 Then
                Dim zone = projType - 2324
                Return New GaussKrugerSystem With {.Code = projType, .CentralMeridian = zone * 3, .FalseEasting = zone * 1000000.0 + 500000}
            ElseIf projType >= 2370 AndAlso projType <= 2390 Then
                Return New GaussKrugerSystem With {.Code = projType, .CentralMeridian = 75 + 3 * (projType - 2370), .FalseEasting = 500000}
            End If
            ' Any other code throws here, while the ArcGIS Engine factory builds its many other
            ' predefined systems.
            Throw New ArgumentException("Unsupported projected coordinate system " & projType)
        End Function
    End Class

    Public Class SpatialReferenceEnvironmentClass
        Inherits SpatialReferenceEnvironment
    End Class

    ''' <summary>
    ''' Transverse Mercator (scale 1 on the central meridian) on the Xian 1980 ellipsoid, a 6378140,
    ''' 1/f 298.257; geographic coordinates are X longitude, Y latitude in degrees.
    ''' </summary>
    Friend Module GaussKruger
        Friend ReadOnly Xian1980 As New GeographicSystem
        Private Const A As Double = 6378140
        Private Const F As Double = 1 / 298.257
        Private ReadOnly E2 As Double = 2 * F - F * F
        Private ReadOnly Ep2 As Double = E2 / (1 - E2)

        Function Reproject(fromSr As ISpatialReference, toSr As ISpatialReference, x As Double, y As Double) As Double()
            Dim lonLat = If(TypeOf fromSr Is GaussKrugerSystem, Inverse(CType(fromSr, GaussKrugerSystem), x, y), New Double() {x, y})
            Return If(TypeOf toSr Is GaussKrugerSystem, Forward(CType(toSr, GaussKrugerSystem), lonLat(0), lonLat(1)), lonLat)
        End Function

        Private Function Meridian(phi As Double) As Double
            Return A * ((1 - E2 / 4 - 3 * E2 ^ 2 / 64 - 5 * E2 ^ 3 / 256) * phi - (3 * E2 / 8 + 3 * E2 ^ 2 / 32 + 45 * E2 ^ 3 / 1024) * Math.Sin(2 * phi) +
                        (15 * E2 ^ 2 / 256 + 45 * E2 ^ 3 / 1024) * Math.Sin(4 * phi) - 35 * E2 ^ 3 / 3072 * Math.Sin(6 * phi))
        End Function

        Function Forward(sr As GaussKrugerSystem, lon As Double, lat As Double) As Double()
            Dim phi = lat * Math.PI / 180
            Dim n = A / Math.Sqrt(1 - E2 * Math.Sin(phi) ^ 2)
            Dim t = Math.Tan(phi) ^ 2, c = Ep2 * Math.Cos(phi) ^ 2
            Dim l = (lon - sr.CentralMeridian) * Math.PI / 180 * Math.Cos(phi)
            Dim east = n * (l + (1 - t + c) * l ^ 3 / 6 + (5 - 18 * t + t * t + 72 * c - 58 * Ep2) * l ^ 5 / 120)
            Dim north = Meridian(phi) + n * Math.Tan(phi) * (l ^ 2 / 2 + (5 - t + 9 * c + 4 * c * c) * l ^ 4 / 24 + (61 - 58 * t + t * t + 600 * c - 330 * Ep2) * l ^ 6 / 720)
            Return {east + sr.FalseEasting, north}
        End Function

        Function Inverse(sr As GaussKrugerSystem, x As Double, y As Double) As Double()
            Dim mu = y / (A * (1 - E2 / 4 - 3 * E2 ^ 2 / 64 - 5 * E2 ^ 3 / 256))
            Dim e1 = (1 - Math.Sqrt(1 - E2)) / (1 + Math.Sqrt(1 - E2))
            Dim phi1 = mu + (3 * e1 / 2 - 27 * e1 ^ 3 / 32) * Math.Sin(2 * mu) + (21 * e1 ^ 2 / 16 - 55 * e1 ^ 4 / 32) * Math.Sin(4 * mu) +
                       151 * e1 ^ 3 / 96 * Math.Sin(6 * mu) + 1097 * e1 ^ 4 / 512 * Math.Sin(8 * mu)
            Dim c1 = Ep2 * Math.Cos(phi1) ^ 2, t1 = Math.Tan(phi1) ^ 2
            Dim n1 = A / Math.Sqrt(1 - E2 * Math.Sin(phi1) ^ 2)
            Dim r1 = A * (1 - E2) / (1 - E2 * Math.Sin(phi1) ^ 2) ^ 1.5
            Dim d = (x - sr.FalseEasting) / n1
            Dim phi = phi1 - n1 * Math.Tan(phi1) / r1 * (d ^ 2 / 2 - (5 + 3 * t1 + 10 * c1 - 4 * c1 * c1 - 9 * Ep2) * d ^ 4 / 24 +
                                                      (61 + 90 * t1 + 298 * c1 + 45 * t1 * t1 - 252 * Ep2 - 3 * c1 * c1) * d ^ 6 / 720)
            Dim lam = (d - (1 + 2 * t1 + c1) * d ^ 3 / 6 + (5 - 2 * c1 + 28 * t1 - 3 * c1 * c1 + 8 * Ep2 + 24 * t1 * t1) * d ^ 5 / 120) / Math.Cos(phi1)
            Return {sr.CentralMeridian + lam * 180 / Math.PI, phi * 180 / Math.PI}
        End Function
    End Module
End Namespace

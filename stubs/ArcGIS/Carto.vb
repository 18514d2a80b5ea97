' Stand-in for ArcGIS Engine (ESRI.ArcGIS.Carto): page elements, maps, layers and the graphics
' container keep what is set; the container keeps its elements in order with their z-order.
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Carto
    Public Enum esriExtentTypeEnum
        esriExtentDefault = 0
        esriExtentBounds = 2
    End Enum

    Public Interface IElement
        Property Geometry As IGeometry
        Sub QueryBounds(Display As IDisplay, Bounds As IEnvelope)
    End Interface

    Public Interface IFrameElement
    End Interface

    Public Interface ILayer
    End Interface

    Public Interface IMap
        ReadOnly Property Layer(Index As Integer) As ILayer
        ReadOnly Property LayerCount As Integer
        Property SpatialReference As ISpatialReference
        Sub AddLayer(Layer As ILayer)
        Sub MoveLayer(Layer As ILayer, toIndex As Integer)
    End Interface

    Public Interface IMapFrame
        Property ExtentType As esriExtentTypeEnum
        Property MapBounds As IEnvelope
        ReadOnly Property Map As IMap
    End Interface

    Public Interface IGraphicsContainer
        Sub AddElement(Element As IElement, zorder As Integer)
        Sub Reset()
        Function [Next]() As IElement
        Function FindFrame(frameObject As Object) As IFrameElement
    End Interface

    Public Interface IActiveView
        ReadOnly Property FocusMap As IMap
        ReadOnly Property GraphicsContainer As IGraphicsContainer
        ReadOnly Property ScreenDisplay As IScreenDisplay
        Sub Refresh()
    End Interface

    Public Interface IPage
        Property Units As esriSystem.esriUnits
        Sub PutCustomSize(Width As Double, Height As Double)
    End Interface

    Public Interface IFeatureLayer
        Property FeatureClass As IFeatureClass
    End Interface

    Public Interface IFeatureRenderer
    End Interface

    Public Interface IGeoFeatureLayer
        Property Renderer As IFeatureRenderer
    End Interface

    Public Interface IRasterLayer
        Sub CreateFromFilePath(sPath As String)
    End Interface

    Public Interface IRepresentationRenderer
        Property RepresentationClass As IRepresentationClass
    End Interface

    Public Interface ITextElement
        Property Text As String
        Property Symbol As ITextSymbol
        Property ScaleText As Boolean
    End Interface

    Public Interface ILineElement
        Property Symbol As ILineSymbol
    End Interface

    Public Interface IFillShapeElement
        Property Symbol As IFillSymbol
    End Interface

    Public Interface IPolygonElement
    End Interface

    ''' <summary>
    ''' What every page element shares: a name (template elements have one), its geometry in page
    ''' units, and its bounds.
    ''' </summary>
    Public Class GraphicElement
        Implements IElement

        Private shape As IGeometry

        Public Property Name As String = ""

        ''' <summary>
        ''' The element keeps a copy of the geometry it is given.
        ''' </summary>
        Public Property Geometry As IGeometry Implements IElement.Geometry
            Get
                Return shape
            End Get
            Set(value As IGeometry)
                shape = If(TypeOf value Is GeometryObject, CType(CType(value, GeometryObject).CloneGeometry(), IGeometry), value)
            End Set
        End Property

        Public Overridable Sub QueryBounds(Display As IDisplay, Bounds As IEnvelope) Implements IElement.QueryBounds
            Dim e = Geometry.Envelope
            Bounds.PutCoords(e.XMin, e.YMin, e.XMax, e.YMax)
        End Sub
    End Class

    ''' <summary>
    ''' Text on the page. Its bounds are estimated from the symbol: a character is 0.6 of the size
    ''' wide (a full-width character 1), a point is 1/72 inch, placed by the alignment.
    ''' </summary>
    Public Class TextElement
        Inherits GraphicElement
        Implements ITextElement

        Private symbolValue As ITextSymbol = New TextSymbol

        Public Property Text As String = "" Implements ITextElement.Text
        Public Property ScaleText As Boolean Implements ITextElement.ScaleText

        Public Property Symbol As ITextSymbol Implements ITextElement.Symbol
            Get
                Return symbolValue
            End Get
            Set(value As ITextSymbol)
                symbolValue = If(TypeOf value Is TextSymbol, CType(value, TextSymbol).Copy(), value)
            End Set
        End Property

        Public Overrides Sub QueryBounds(Display As IDisplay, Bounds As IEnvelope)
            If Not TypeOf Geometry Is IPoint Then
                MyBase.QueryBounds(Display, Bounds)
                Return
            End If
            ' For point-placed text this stub ignores the Display argument, while ArcGIS Engine
            ' measures the text through the display it is given.
            Dim cm = symbolValue.Size * 2.54 / 72
            Dim w = (If(Text, "")).Sum(Function(c) If(System.Convert.ToInt32(c) >= &H2E80, 1.0, 0.6)) * cm
            Dim h = cm
            If Math.Abs(symbolValue.Angle Mod 180) = 90 Then
                Dim t = w : w = h : h = t
            End If
            Dim p = CType(Geometry, IPoint)
            Dim x0 = p.X - If(symbolValue.HorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter, w / 2, If(symbolValue.HorizontalAlignment = esriTextHorizontalAlignment.esriTHARight, w, 0))
            Dim y0 = p.Y - If(symbolValue.VerticalAlignment = esriTextVerticalAlignment.esriTVATop, h, If(symbolValue.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter, h / 2, 0))
            Bounds.PutCoords(x0, y0, x0 + w, y0 + h)
        End Sub
    End Class

    Public Class TextElementClass
        Inherits TextElement
    End Class

    Public Class LineElement
        Inherits GraphicElement
        Implements ILineElement
        Public Property Symbol As ILineSymbol Implements ILineElement.Symbol
    End Class

    Public Class PolygonElement
        Inherits GraphicElement
        Implements IPolygonElement, IFillShapeElement
        Public Property Symbol As IFillSymbol Implements IFillShapeElement.Symbol
    End Class

    Public Class MapFrame
        Inherits GraphicElement
        Implements IMapFrame, IFrameElement

        Private bounds As IEnvelope
        Public Property ExtentType As esriExtentTypeEnum Implements IMapFrame.ExtentType
        Public ReadOnly Property Map As IMap = New Map Implements IMapFrame.Map

        Public Property MapBounds As IEnvelope Implements IMapFrame.MapBounds
            Get
                Return If(bounds Is Nothing, Nothing, bounds.Envelope)
            End Get
            Set(value As IEnvelope)
                bounds = value.Envelope
            End Set
        End Property
    End Class

    Public Class Map
        Implements IMap

        Private ReadOnly layers As New List(Of ILayer)
        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference

        Public ReadOnly Property Layer(Index As Integer) As ILayer Implements IMap.Layer
            Get
                Return layers(Index)
            End Get
        End Property

        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
            Get
                Return layers.Count
            End Get
        End Property

        Public Sub AddLayer(Layer As ILayer) Implements IMap.AddLayer
            layers.Insert(0, Layer)
        End Sub

        Public Sub MoveLayer(Layer As ILayer, toIndex As Integer) Implements IMap.MoveLayer
            layers.Remove(Layer)
            layers.Insert(Math.Min(toIndex, layers.Count), Layer)
        End Sub
    End Class

    Public Class FeatureLayer
        Implements ILayer, IFeatureLayer, IGeoFeatureLayer
        Public Property Name As String = ""
        Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
        Public Property Renderer As IFeatureRenderer Implements IGeoFeatureLayer.Renderer
    End Class

    Public Class FeatureLayerClass
        Inherits FeatureLayer
    End Class

    Public Class RasterLayer
        Implements ILayer, IRasterLayer
        Public Property FilePath As String

        Public Sub CreateFromFilePath(sPath As String) Implements IRasterLayer.CreateFromFilePath
            ' This stub only records the path, while ArcGIS Engine opens the raster dataset at
            ' that path, so a file that could not be read would fail there but passes unnoticed
            ' here.
            FilePath = sPath
        End Sub
    End Class

    Public Class RasterLayerClass
        Inherits RasterLayer
    End Class

    Public Class RepresentationRenderer
        Implements IRepresentationRenderer, IFeatureRenderer
        Public Property RepresentationClass As IRepresentationClass Implements IRepresentationRenderer.RepresentationClass
    End Class

    Public Class GraphicsContainer
        Implements IGraphicsContainer

        Friend ReadOnly Elements As New List(Of KeyValuePair(Of IElement, Integer))
        Private position As Integer

        Public Sub AddElement(Element As IElement, zorder As Integer) Implements IGraphicsContainer.AddElement
            Elements.Add(New KeyValuePair(Of IElement, Integer)(Element, zorder))
        End Sub

        Public Sub Reset() Implements IGraphicsContainer.Reset
            position = 0
        End Sub

        ''' <summary>
        ''' The next element in the order they were added, Nothing after the last.
        ''' </summary>
        Public Function [Next]() As IElement Implements IGraphicsContainer.Next
            If position >= Elements.Count Then Return Nothing
            position += 1
            Return Elements(position - 1).Key
        End Function

        Public Function FindFrame(frameObject As Object) As IFrameElement Implements IGraphicsContainer.FindFrame
            Return Elements.Select(Function(e) TryCast(e.Key, MapFrame)).FirstOrDefault(Function(f) f IsNot Nothing AndAlso f.Map Is frameObject)
        End Function

        Friend Function Named(name As String, occurrence As Integer) As IElement
            Return Elements.Select(Function(e) CType(e.Key, GraphicElement)).Where(Function(e) String.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase)).ElementAtOrDefault(occurrence - 1)
        End Function
    End Class

    Public Class Page
        Implements IPage
        Public Property Units As esriSystem.esriUnits Implements IPage.Units
        Public Property Width As Double
        Public Property Height As Double

        Public Sub PutCustomSize(Width As Double, Height As Double) Implements IPage.PutCustomSize
            Me.Width = Width : Me.Height = Height
        End Sub
    End Class

    Friend Class ActiveView
        Implements IActiveView
        Friend Container As New GraphicsContainer

        Public ReadOnly Property FocusMap As IMap Implements IActiveView.FocusMap
            Get
                Dim frame = CType(Container.Named("Layers", 1), MapFrame)
                Return If(frame Is Nothing, Nothing, frame.Map)
            End Get
        End Property

        Public ReadOnly Property GraphicsContainer As IGraphicsContainer Implements IActiveView.GraphicsContainer
            Get
                Return Container
            End Get
        End Property

        Public ReadOnly Property ScreenDisplay As IScreenDisplay = New ScreenDisplay Implements IActiveView.ScreenDisplay

        ''' <summary>
        ''' This stub's Refresh does nothing, while ArcGIS Engine's IActiveView.Refresh redraws the
        ''' view.
        ''' </summary>
        Public Sub Refresh() Implements IActiveView.Refresh
        End Sub
    End Class
End Namespace

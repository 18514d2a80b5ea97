' Stand-in for ArcGIS Engine (ESRI.ArcGIS.Controls): a page layout that keeps its page size and
' units and its graphics container. LoadMxFile reads a page template in this stand-in's own plain
' text form (not a real .mxd), one item a line, '#' starting a comment:
'   page <width> <height>
'   frame <name> <xmin> <ymin> <xmax> <ymax>       a map frame
'   layer <name>                                    a feature layer of the last frame's map
'   element <name> <xmin> <ymin> <xmax> <ymax>     any other named element
Imports System.Globalization
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Controls
    Public Interface IPageLayoutControlDefault
        ReadOnly Property ActiveView As IActiveView
        ReadOnly Property GraphicsContainer As IGraphicsContainer
        ReadOnly Property Page As IPage
        Function FindElementByName(Name As String, Optional occurrence As Integer = 1) As IElement
        Sub LoadMxFile(fileName As String, Optional password As Object = Nothing)
    End Interface

    Public Class PageLayoutControl
        Implements IPageLayoutControlDefault

        Private view As New ActiveView
        Private pageValue As New Page

        Public ReadOnly Property ActiveView As IActiveView Implements IPageLayoutControlDefault.ActiveView
            Get
                Return view
            End Get
        End Property

        Public ReadOnly Property GraphicsContainer As IGraphicsContainer Implements IPageLayoutControlDefault.GraphicsContainer
            Get
                Return view.Container
            End Get
        End Property

        Public ReadOnly Property Page As IPage Implements IPageLayoutControlDefault.Page
            Get
                Return pageValue
            End Get
        End Property

        Public Function FindElementByName(Name As String, Optional occurrence As Integer = 1) As IElement Implements IPageLayoutControlDefault.FindElementByName
            Return view.Container.Named(Name, occurrence)
        End Function

        Public Sub LoadMxFile(fileName As String, Optional password As Object = Nothing) Implements IPageLayoutControlDefault.LoadMxFile
            If Not IO.File.Exists(fileName) Then fileName = fileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim lines = IO.File.ReadAllLines(fileName)
            view = New ActiveView
            pageValue = New Page
            Dim lastFrame As MapFrame = Nothing
            For Each line In lines
                Dim f = line.Split({" "c, System.Convert.ToChar(9)}, StringSplitOptions.RemoveEmptyEntries)
                If f.Length = 0 OrElse f(0).StartsWith("#") Then Continue For
                Dim n = Function(i As Integer) Double.Parse(f(i), CultureInfo.InvariantCulture)
                Select Case f(0).ToLowerInvariant()
                    Case "page"
                        pageValue.PutCustomSize(n(1), n(2))
                    Case "frame", "element"
                        Dim box As New Envelope
                        box.PutCoords(n(2), n(3), n(4), n(5))
                        Dim element As GraphicElement = If(f(0).ToLowerInvariant() = "frame", New MapFrame, New GraphicElement)
                        element.Name = f(1)
                        element.Geometry = box
                        view.Container.AddElement(element, 0)
                        If TypeOf element Is MapFrame Then lastFrame = CType(element, MapFrame)
                    Case "layer"
                        lastFrame.Map.AddLayer(New FeatureLayer With {.Name = f(1)})
                        lastFrame.Map.MoveLayer(lastFrame.Map.Layer(0), lastFrame.Map.LayerCount - 1)
                    Case Else
                        Throw New IO.InvalidDataException("Unknown template line: " & line)
                End Select
            Next
        End Sub
    End Class
End Namespace

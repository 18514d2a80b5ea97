Imports System.IO
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.esriSystem
Imports MelreRia.LMS.Survey.Cartography

''' <summary>
''' The host's part for one 1:10 000 sheet on the ArcGIS Engine stand-in: the source and output
''' workspaces with what the constructors read, the page layout control, and the calls of one
''' map-sheet class in the order it requires.
''' </summary>
Public Module Sheet
    Private ReadOnly SourceClasses As String() = {"DLTB", "TFSY", "XZDW", "XZQ", "XZQJX", "JZX", "ZD", "WorkPlylineLayer", "JBNTBHPK", "JBNTBHTB", "zj", "LXDW"}

    Private Function Folder() As String
        Return Application.StartupPath
    End Function

    ''' <summary>
    ''' Opens the source and output workspaces and puts into the source the feature classes that
    ''' the classes read: DLTB in the data's projected system (Xian 1980 3-degree Gauss-Kruger,
    ''' central meridian 114E), and TFSY holding the sheet outline with its number in the text field
    ''' TFH.
    ''' </summary>
    Public Function Prepare(sheet As String, ByRef output As IWorkspace) As IWorkspace
        Dim factory As IWorkspaceFactory = New AccessWorkspaceFactory
        Dim source = factory.OpenFromFile(Path.Combine(Folder(), "source.mdb"), 0)
        output = factory.OpenFromFile(Path.Combine(Folder(), "output.mdb"), 0)
        Dim sr = New SpatialReferenceEnvironment().CreateProjectedCoordinateSystem(2383)
        Dim gp As New Geoprocessor
        For Each name In SourceClasses
            gp.Execute(New CreateFeatureclass With {.out_path = source.PathName, .out_name = name, .geometry_type = "Polygon", .spatial_reference = sr}, Nothing)
        Next
        gp.Execute(New AddField With {.in_table = source.PathName & "\TFSY", .field_name = "TFH", .field_type = "TEXT"}, Nothing)
        If sheet.Length = 10 Then
            Dim tfsy = CType(source, IFeatureWorkspace).OpenFeatureClass("TFSY")
            Dim row = tfsy.CreateFeatureBuffer()
            row.Value(tfsy.FindField("TFH")) = sheet
            row.Shape = Outline(sheet, sr)
            tfsy.Insert(True).InsertFeature(row)
        End If
        ' The program's symbol library, 符号库.mdb beside it: here one feature class with one
        ' representation class (no symbols) for each class whose representation the classes copy.
        Dim library = factory.OpenFromFile(Path.Combine(Folder(), "符号库.mdb"), 0)
        Dim representations = CType(CType(library, IWorkspaceExtensionManager).FindExtension(New UID With {.Value = "{FD05270A-8E0B-4823-9DEE-F149347C32B6}"}), IRepresentationWorkspaceExtension)
        For Each name In {"GZJ", "DLTB", "DLTB_JBNT", "XZDW", "JBNTBHTB"}
            gp.Execute(New CreateFeatureclass With {.out_path = library.PathName, .out_name = name, .geometry_type = "Polygon", .spatial_reference = sr}, Nothing)
            representations.CreateRepresentationClass(CType(library, IFeatureWorkspace).OpenFeatureClass(name), name & "_Rep", "RuleID", "Override", True, Nothing, Nothing)
        Next
        Return source
    End Function

    ' The sheet's corners in its projected system.
    Private Function Outline(sheet As String, sr As IProjectedCoordinateSystem) As IGeometry
        Dim north = (AscW(sheet(0)) - 64) * 4 - (CInt(sheet.Substring(4, 3)) - 1) / 24.0
        Dim west = (CInt(sheet.Substring(1, 2)) - 31) * 6 + (CInt(sheet.Substring(7, 3)) - 1) / 16.0
        Dim ring As IPointCollection = New Polygon
        For Each corner In {New Double() {west, north - 1 / 24.0}, New Double() {west, north}, New Double() {west + 1 / 16.0, north}, New Double() {west + 1 / 16.0, north - 1 / 24.0}}
            Dim p As IPoint = New ESRI.ArcGIS.Geometry.Point
            p.PutCoords(corner(0), corner(1))
            p.SpatialReference = sr.GeographicCoordinateSystem
            p.Project(sr)
            ring.AddPoint(p)
        Next
        CType(ring, ITopologicalOperator).Simplify()
        Return CType(ring, IGeometry)
    End Function

    ' What each class clips from the source (for DrawMap also the template's layers, in order), and
    ' the representation classes it copies from the symbol library.
    Private ReadOnly ClipNames As New Dictionary(Of String, String) From {
        {"DrawMap", "XZDW,XZQ,XZQJX,JZX,ZD,DLTB,XZDW_Dis"},
        {"JBNT_Map", "XZDW,XZQ,XZQJX,JZX,ZD,DLTB,WorkPlylineLayer,JBNTBHPK,JBNTBHTB"},
        {"RepresetationMap", "zj,LXDW,XZDW,XZQ,XZQJX,JZX,ZD,DLTB,WorkPlylineLayer"}}
    Private ReadOnly RepresentationClasses As New Dictionary(Of String, String()) From {
        {"DrawMap", {}}, {"JBNT_Map", {"GZJ", "DLTB_JBNT", "XZDW", "JBNTBHTB"}}, {"RepresetationMap", {"GZJ", "DLTB", "XZDW"}}}

    ' The data preparation, then the layout, in the order the classes require; a class runs those it has.
    Private ReadOnly Steps As String() = {"CompleteClip_1", "InterSelecteJZX_ZD", "SetSymbolFD", "produce_zdj", "deal_with_syx", "prodecueGZJ_JBNT",
        "DissoveDLTB_SY", "CreateRepClass", "LoadMXD", "AddMapFrame", "AddLTK", "Draw4Text", "SetMapGrid", "AddMapTileAndMapNO", "ADDWZ",
        "AddBLC", "AddBM", "AddScaleBar", "AddConnectedTable", "compeletjietubiao", "SetLegend", "CalculateAngle"}

    Private Function Arguments(name As String, kind As String, sheet As String) As Object()
        Select Case name
            Case "CompleteClip_1" : Return {ClipNames(kind), True}
            Case "LoadMXD" : Return {ClipNames(kind), "sheet.mxd"}
            Case "AddMapTileAndMapNO" : Return {"Example", sheet}
            Case "ADDWZ" : Return {"GB/T 20257.1-2007", "1980 Xian", "TD/T 1014-2007", "1985 national height datum", "2 m", "2026", "Survey", "Example host"}
            ' DrawMap moves the template's legend when its flag is False, the other two when it is True.
            Case "SetLegend" : Return {kind <> "DrawMap"}
            Case Else : Return {}
        End Select
    End Function

    ''' <summary>
    ''' Creates the page layout control and one map-sheet class (DrawMap, JBNT_Map or
    ''' RepresetationMap), then runs its calls; each call's outcome, and the text of any message
    ''' box the class shows, goes to log. Nothing when the class cannot be created.
    ''' </summary>
    Public Function Lay(kind As String, sheet As String, log As TextWriter) As PageLayoutControl
        Dim output As IWorkspace = Nothing
        Dim source = Prepare(sheet, output)
        Dim page As New PageLayoutControl
        Dim type = GetType(DrawMap).Assembly.GetType("MelreRia.LMS.Survey.Cartography." & kind, True)
        Dim runs = Geoprocessor.Runs.Count
        Dim map As Object = Nothing
        Dim run = Function(name As String, action As Action) As Boolean
                      Using boxes As New MessageBoxes(log)
                          Try
                              action()
                              log.WriteLine(name & ": done")
                              Return True
                          Catch ex As Exception
                              Dim cause = If(TypeOf ex Is Reflection.TargetInvocationException, ex.InnerException, ex)
                              log.WriteLine(name & ": stopped: " & cause.GetType().Name & ": " & cause.Message.Replace(vbLf, " "))
                              Return False
                          End Try
                      End Using
                  End Function
        If Not run("New", Sub() map = Activator.CreateInstance(type, source, page, sheet, output)) Then Return Nothing
        For Each name In Steps.Where(Function(n) type.GetMethod(n) IsNot Nothing)
            If name = "CreateRepClass" Then
                For Each representation In RepresentationClasses(kind)
                    run(name & " " & representation, Sub() If CallByName(map, name, CallType.Method, representation) Is Nothing Then Throw New InvalidOperationException("no representation class made"))
                Next
            Else
                run(name, Sub() CallByName(map, name, CallType.Method, Arguments(name, kind, sheet)))
            End If
        Next
        For Each gpRun In Geoprocessor.Runs.Skip(runs)
            log.WriteLine("geoprocessing: " & gpRun)
        Next
        Return page
    End Function

    ''' <summary>
    ''' Prints the page's elements: kind, name, text and page position (centimetres).
    ''' </summary>
    Public Sub Print(page As PageLayoutControl, log As TextWriter)
        Dim size = CType(page.Page, Page)
        log.WriteLine("page {0} x {1} ({2})", size.Width, size.Height, size.Units)
        Dim container = page.GraphicsContainer
        container.Reset()
        Dim element = container.Next()
        Do While element IsNot Nothing
            Dim box = element.Geometry.Envelope
            Dim name = CType(element, GraphicElement).Name
            Dim text = If(TypeOf element Is ITextElement, " """ & CType(element, ITextElement).Text.Replace(vbCr, "").Replace(vbLf, "\n") & """", "")
            log.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "{0}{1}{2} at ({3:0.00}, {4:0.00})-({5:0.00}, {6:0.00})",
                                        element.GetType().Name, If(name = "", "", " [" & name & "]"), text, box.XMin, box.YMin, box.XMax, box.YMax))
            element = container.Next()
        Loop
    End Sub

    Public Function Run(kind As String, sheet As String) As Integer
        Console.OutputEncoding = Text.Encoding.UTF8
        Dim page = Lay(kind, sheet, Console.Out)
        If page Is Nothing Then Return 1
        Print(page, Console.Out)
        Return 0
    End Function

    ''' <summary>
    ''' The classes report some failures in a message box; the host writes its text to the log and
    ''' closes it, so a run needs no one at the screen.
    ''' </summary>
    Private Class MessageBoxes
        Implements IDisposable
        Private ReadOnly timer As New Timer With {.Interval = 100}

        Public Sub New(log As TextWriter)
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           Dim texts = form.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                               .Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(form))).Where(Function(t) Not String.IsNullOrEmpty(t))
                                           log.WriteLine("  message: " & String.Join(" | ", texts))
                                           form.Close()
                                       Next
                                   End Sub
            timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub
    End Class
End Module

Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Geodatabase
Imports MelreRia.LMS.Survey.Cartography

' Sheet J50G001001 laid out by DrawMap as the example joins it (Example sheet DrawMap ...), on the
' ArcGIS Engine stand-in. Expected sizes come from proj4js on the Xian 1980 ellipsoid, central
' meridian 114E: the sheet's corners lie at easting 500000 and 505340.36 m, northing 4424904.67 m
' (south-west) and 4429532.97 m (north-east), so at 1:10 000 the frame is 53.40 by 46.28 cm.
Public Class SheetLayout
    Public ReadOnly Elements As New List(Of PageElement)

    Public Sub New()
        For Each line In Run("DrawMap")
            Dim m = Regex.Match(line, "^(\w+)(?: \[([^\]]+)\])?(?: ""(.*)"")? at \(([-\d.]+), ([-\d.]+)\)-\(([-\d.]+), ([-\d.]+)\)$")
            If m.Success Then
                Dim n = Function(i As Integer) Double.Parse(m.Groups(i).Value, Globalization.CultureInfo.InvariantCulture)
                Elements.Add(New PageElement With {.Kind = m.Groups(1).Value, .Name = m.Groups(2).Value, .Text = m.Groups(3).Value,
                                                   .XMin = n(4), .YMin = n(5), .XMax = n(6), .YMax = n(7)})
            End If
        Next
    End Sub

    ' The lines the example prints for one map-sheet class.
    Public Shared Function Run(kind As String) As List(Of String)
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Example.exe") & """ sheet " & kind & " J50G001001") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Dim lines As New List(Of String)
        Using example = Process.Start(start)
            Dim line = example.StandardOutput.ReadLine()
            Do While line IsNot Nothing
                lines.Add(line)
                line = example.StandardOutput.ReadLine()
            Loop
            example.WaitForExit()
        End Using
        Return lines
    End Function

    Public Function Frame() As PageElement
        Return Elements.Single(Function(e) e.Name = "Layers")
    End Function

    Public Function Texts() As List(Of String)
        Return Elements.Where(Function(e) e.Kind.StartsWith("TextElement")).Select(Function(e) e.Text).ToList()
    End Function
End Class

Public Class PageElement
    Public Kind, Name, Text As String
    Public XMin, YMin, XMax, YMax As Double
End Class

Public Class SheetTests
    Implements IClassFixture(Of SheetLayout)

    Private ReadOnly page As SheetLayout
    Private ReadOnly frame As PageElement

    Public Sub New(layout As SheetLayout)
        page = layout
        frame = layout.Frame()
    End Sub

    <Fact>
    Public Sub FrameAtTrueSizeWithBorderAndSheetEdges()
        Assert.Equal(53.4, frame.XMax - frame.XMin, 2)
        Assert.Equal(46.28, frame.YMax - frame.YMin, 2)
        Dim lines = page.Elements.Where(Function(e) e.Kind = "LineElement").ToList()
        Dim border = lines(0)
        Assert.Equal(frame.XMin - 1.2, border.XMin, 2)
        Assert.Equal(frame.YMax + 1.2, border.YMax, 2)
        ' West, east, south and north edges, each running across to the border.
        Dim edges = lines.Skip(1).Take(4).ToList()
        Assert.Equal(frame.XMin, edges(0).XMin, 2)
        Assert.Equal(frame.XMin, edges(0).XMax, 2)
        Assert.Equal(border.YMin, edges(0).YMin, 2)
        Assert.Equal(border.YMax, edges(0).YMax, 2)
        Assert.Equal(frame.XMax, edges(1).XMax, 2)
        Assert.Equal(frame.YMin, edges(2).YMin, 2)
        Assert.Equal(border.XMax, edges(2).XMax, 2)
        Assert.Equal(frame.YMax, edges(3).YMax, 2)
        ' Each corner's degree label stands 0.05 cm above its corner, 0.07 cm outside it: left of
        ' the western corners, right of the eastern ones (whose labels start with spaces).
        For Each label In page.Elements.Where(Function(e) e.Text.Trim() = "39°" OrElse e.Text.Trim() = "40°")
            Dim x = label.XMin + If(label.Text.StartsWith(" "), -0.07, 0.07), y = label.YMin - 0.05
            Assert.InRange(x, frame.XMin - 0.01, frame.XMax + 0.01)
            Assert.InRange(y, frame.YMin - 0.01, frame.YMax + 0.01)
        Next
    End Sub

    <Fact>
    Public Sub TwelveCornerLabels()
        Dim corners = page.Texts().Where(Function(t) t.Contains("°") OrElse t.Contains("'")).Select(Function(t) t.Trim()).ToList()
        Assert.Equal(12, corners.Count)
        For Each expected In {"39°", "40°", "57'30""", "00'00""", "114°00'00""", "114°03'45"""}
            Assert.Equal(2, corners.Where(Function(t) t = expected).Count)
        Next
    End Sub

    <Fact>
    Public Sub KilometreGridLabels()
        ' Kilometres 501 to 505 east and 4425 to 4429 north, each labelled at both ends.
        Dim texts = page.Texts()
        For Each km In {"1", "02", "03", "04", "05", "25", "26", "27", "28", "29"}
            Assert.Equal(2, texts.Where(Function(t) t = km).Count)
        Next
        Assert.Contains("44", texts)
        ' The first easting line, 501 km, is 1000 m (10 cm) east of the frame's west edge.
        Dim first = page.Elements.First(Function(e) e.Text = "1")
        Assert.Equal(frame.XMin + 10.1, first.XMin, 2)
    End Sub

    <Fact>
    Public Sub SheetNameAndNumberAboveTheFrame()
        Dim middle = (frame.XMin + frame.XMax) / 2
        Dim name = page.Elements.Single(Function(e) e.Text = "E x a m p l e ")
        Assert.Equal(middle, name.XMin, 2)
        Assert.Equal(frame.YMax + 2.9, name.YMin, 2)
        Dim number = page.Elements.Single(Function(e) e.Text = "J50 G 001001")
        Assert.Equal(frame.YMax + 2, number.YMin, 2)
    End Sub

    <Fact>
    Public Sub EightNeighbourSheets()
        ' Rows count south from the band's north edge, columns east: row 001 borders band K
        ' (row 096) to the north, column 001 borders zone 49 (column 096) to the west.
        Dim expected = {"K49 G 096096", "K50 G 096001", "K50 G 096002", "J50 G 001002", "J50 G 002002", "J50 G 002001", "J49 G 002096", "J49 G 001096"}
        Assert.Equal(expected, page.Texts().Where(Function(t) Regex.IsMatch(t, "^[A-Z]\d\d G \d{6}$") AndAlso t <> "J50 G 001001").ToArray())
    End Sub

    <Fact>
    Public Sub ScaleBarOfTenCentimetres()
        Dim middle = (frame.XMin + frame.XMax) / 2
        Dim bar = page.Elements.Single(Function(e) e.Kind = "LineElement" AndAlso Math.Abs(e.XMax - e.XMin - 10) < 0.001)
        Assert.Equal(middle - 5, bar.XMin, 2)
        Assert.Equal(frame.YMin - 3.2, bar.YMin, 2)
        ' 1 cm is 100 m: 0 stands 2 cm from the left end, 800m at the right end.
        For Each label In {New Object() {"0", 2}, New Object() {"200", 4}, New Object() {"800m", 10}, New Object() {"100", 1}, New Object() {"m200", 0}}
            Assert.Equal(bar.XMin + CInt(label(1)), page.Elements.Single(Function(e) e.Text = CStr(label(0))).XMin, 2)
        Next
    End Sub
End Class

' JBNT_Map as the example runs it: its boundary levels need GZJ_ZDJ, which no step here makes.
Public Class JbntSheetTests

    <Fact>
    Public Sub BoundaryLevelsShowTheirError()
        Dim lines = SheetLayout.Run("JBNT_Map")
        Dim done = lines.IndexOf("produce_zdj: done")
        Assert.StartsWith("  message: Feature class GZJ_ZDJ not found", lines(done - 1))
    End Sub
End Class

' The classes created in-process, on the example's workspaces.
Public Class SheetConstructorTests

    <Fact>
    Public Sub ShortSheetNumberIsRefused()
        Dim output As IWorkspace = Nothing
        Dim source = Sheet.Prepare("J50G", output)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() Call New DrawMap(source, New PageLayoutControl, "J50G", output).ToString())
    End Sub

    <Fact>
    Public Sub WestNeighbourAcrossAOneDigitZone()
        Dim output As IWorkspace = Nothing
        Dim source = Sheet.Prepare("J50G001001", output)
        Dim map As New DrawMap(source, New PageLayoutControl, "J50G001001", output)
        Dim west = GetType(DrawMap).GetMethod("LeftCovertString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.Equal("J04G001096", west.Invoke(map, {"J05G001001"}))
        Assert.Equal("J49G001096", west.Invoke(map, {"J50G001001"}))
    End Sub
End Class

' Loads vector data into the in-memory map and toponym models and writes it back out as
' shapefiles. AddDcwToMap reads a line-oriented text format. AddShpToMap and AddShpToToponyms read
' shapefiles and take attribute rows from the companion .dbf through an ODBC dBase connection.
' Every imported coordinate goes through ConvertCoordinatesToMetric or ConvertCoordinatesToRad,
' which move it from file units into the target datum and projection, and the bounding boxes of
' map, theme and shape are widened as points arrive. SaveMapToShp first rebuilds the vector data
' in the requested output units with VectConvertCoord, then writes .shp, .shx and a dBase table
' per theme and geometry kind. VectConvertDatumProj reprojects a loaded map in place and finishes
' with SetVectBounds, which recomputes every box from scratch.
Imports System.IO
Imports System.Data.Odbc

Namespace Cartography
''' <summary>
''' Apart from the string templates in the Dati region, the only state kept between calls is the
''' Static unit cache inside each coordinate converter. Everything else works on the map, toponym
''' set or file names passed in by the caller.
''' </summary>
Public Module FunctionsVect

#Region "Definizioni"
    ''' <summary>
    ''' Chooses how raw file coordinates are read. LatLon takes x and y as degrees and converts them
    ''' straight to radians. Metric treats them as projected values in coordSystem.metricUnit,
    ''' divides them by that unit's scale and inverse-projects them with the input datum and
    ''' projection.
    ''' </summary>
    Public Enum coordUnitType
        LatLon
        Metric
    End Enum
    ''' <summary>
    ''' Describes the units of the coordinates in an imported or exported file. metricUnit is
    ''' consulted only on the Metric path, where it is the name looked up in gConversionUnits to get
    ''' the scale factor.
    ''' </summary>
    Public Structure CoordSystemType
        Public coordUnit As coordUnitType
        Public metricUnit As String
    End Structure
    ''' <summary>
    ''' Plain x/y/z triple returned by ConvertCoordinatesFromMetric. In LatLon mode X is longitude
    ''' and Y latitude in degrees, with Z the height. Otherwise the three fields are the map
    ''' coordinates divided by the unit scale.
    ''' </summary>
    Private Structure CoordGen
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

    ''' <summary>
    ''' Display settings the caller supplies for a theme created on import. AddShpToMap copies desc,
    ''' both visibility flags, line colour, fill colour and line width. AddDcwToMap copies only desc
    ''' and the two flags.
    ''' </summary>
    Public Structure ThemeAttribType
        Public desc As String
        Public shapevis As Boolean
        Public labelvis As Boolean
        Public line As XsdGpxStyle.line
        Public fill As XsdGpxStyle.fill
        Public text As XsdGpxStyle.text
    End Structure

    ''' <summary>
    ''' Names of the dbf columns copied into each toponym. An empty name means the column is not
    ''' wanted. When every name is empty, AddShpToToponyms does not open the dbf at all, and
    ''' toponyms get only a position and the placeholder name.
    ''' </summary>
    Public Structure FieldAttribTopType
        Public nameField As String
        Public type1Field As String
        Public type2Field As String
        Public type3Field As String
        ''' <summary>
        ''' The value in this column goes through CDec, so it must convert to Decimal or the whole
        ''' import throws.
        ''' </summary>
        Public eleField As String
    End Structure
    ''' <summary>
    ''' Name of the dbf column whose text becomes the label of each imported point, multipoint,
    ''' polyline or polygon. An empty name disables dbf access in AddShpToMap.
    ''' </summary>
    Public Structure FieldAttribMapType
        Public labelField As String
    End Structure

    ''' <summary>
    ''' Shape type codes as they appear in a shapefile header and at the start of each record. The
    ''' readers parse the Z and M variants like their 2D base type: they use only x and y and read
    ''' past the remaining words of the record. MultiPatch, and any code not listed here, stops the
    ''' import with an exception.
    ''' </summary>
    Public Enum ShapeTypes As Integer
        NullShape = 0
        Point = 1
        PolyLine = 3
        Polygon = 5
        MultiPoint = 8
        PointZ = 11
        PolyLineZ = 13
        PolygonZ = 15
        MultiPointZ = 18
        PointM = 21
        PolyLineM = 23
        PolygonM = 25
        MultiPointM = 28
        MultiPatch = 31
    End Enum

    ''' <summary>
    ''' In-memory copy of the 100-byte shapefile main header, filled from fixed byte offsets by
    ''' LoadHeaderShp and both import routines. The version, the type and the eight bounding doubles
    ''' are little-endian in the file; fileCode and fileLength are big-endian.
    ''' </summary>
    Public Structure ShpHeaderType
        Public fileCode As Integer
        ''' <summary>
        ''' Counted in 16-bit words, not bytes, so a 2000-byte file reports 1000 here.
        ''' </summary>
        Public fileLength As Integer
        Public version As Integer
        Public shapeType As ShapeTypes
        Public xMin As Double
        Public yMin As Double
        Public xMax As Double
        Public yMax As Double
        Public zMin As Double
        Public zMax As Double
        Public mMin As Double
        Public mMax As Double
    End Structure

    ''' <summary>
    ''' Result of GetSelectedIconNum: iIco is an index into iconCollection, or -1 when no icon is
    ''' selected.
    ''' </summary>
    Public Class SelectedIcon
        Public iIco As Integer
        Public Sub New()
            iIco = -1
        End Sub
    End Class
    ''' <summary>
    ''' Result of GetSelectedCommentNum: iCom is an index into commentCollection, or -1 when no
    ''' comment is selected.
    ''' </summary>
    Public Class SelectedComment
        Public iCom As Integer
        Public Sub New()
            iCom = -1
        End Sub
    End Class
    ''' <summary>
    ''' Result of GetSelectedThemeNum: iThm is an index into themeCollection, or -1 when no theme is
    ''' selected.
    ''' </summary>
    Public Class SelectedTheme
        Public iThm As Integer
        Public Sub New()
            iThm = -1
        End Sub
    End Class
    ''' <summary>
    ''' Result of GetSelectedPointNum. iThm indexes themeCollection and iPnt that theme's
    ''' pointsCollection. Both stay -1 when no point is selected.
    ''' </summary>
    Public Class SelectedPoint
        Public iThm As Integer
        Public iPnt As Integer
        Public Sub New()
            iThm = -1
            iPnt = -1
        End Sub
    End Class
    ''' <summary>
    ''' Result of GetSelectedMultipointNum. The pair addresses
    ''' themeCollection(iThm).multiPointsCollection(iMpnt), and both stay -1 when nothing is found.
    ''' </summary>
    Public Class SelectedMultipoint
        Public iThm As Integer
        Public iMpnt As Integer
        Public Sub New()
            iThm = -1
            iMpnt = -1
        End Sub
    End Class
    ''' <summary>
    ''' Result of GetSelectedPolylineNum. The pair addresses
    ''' themeCollection(iThm).polyLinesCollection(iPol), and both stay -1 when nothing is found.
    ''' </summary>
    Public Class SelectedPolyline
        Public iThm As Integer
        Public iPol As Integer
        Public Sub New()
            iThm = -1
            iPol = -1
        End Sub
    End Class
    ''' <summary>
    ''' Result of GetSelectedPolygonNum. The pair addresses
    ''' themeCollection(iThm).polygonsCollection(iPol), and both stay -1 when nothing is found.
    ''' </summary>
    Public Class SelectedPolygon
        Public iThm As Integer
        Public iPol As Integer
        Public Sub New()
            iThm = -1
            iPol = -1
        End Sub
    End Class
#End Region

#Region "Dati"
    ''' <summary>
    ''' Fixed name of the working copy of the dbf. Each import copies the shapefile's dbf over this
    ''' file in the caller's temp folder with overwrite allowed. Two imports that share a temp
    ''' folder therefore use the same file and must not run at the same time.
    ''' </summary>
    Friend Const cFileTempDbf As String = "temp.dbf"
    ''' <summary>
    ''' Connection string for the dBase ODBC driver. The &lt;dir&gt; placeholder is replaced by a
    ''' folder, which the driver treats as the database, with each .dbf file in it as a table. That
    ''' is why the imports select from a file name and SaveMapToShp creates tables named after
    ''' themes.
    ''' </summary>
    Dim cConnStr As String = "Provider=MSDASQL.1;Persist Security Info=False;" & _
                "Extended Properties=CollatingSequence=ASCII;DBQ=<dir>;Deleted=1;" & _
                "Driver={Microsoft dBase Driver (*.dbf)};DriverId=533;FIL=dBase 5.0;" & _
                "MaxBufferSize=2048;MaxScanRows=8;" & _
                "PageTimeout=600;" & _
                "SafeTransactions=0;Statistics=0;Threads=3;UID=admin;UserCommitSync=Yes;"

    ''' <summary>
    ''' Table created for each exported theme and geometry kind. ID holds the 1-based shape index
    ''' and NAME the label, up to 100 characters. &lt;table&gt; becomes the GetThemeFilename result,
    ''' so the dbf shares its base name with the .shp and .shx.
    ''' </summary>
    Dim cCreateTableDbf As String = "create table <table> (ID int, NAME text(100))"
    ''' <summary>
    ''' Row template for one exported shape. &lt;name&gt; sits inside single quotes. Callers either
    ''' put the label there with each quote doubled, or replace the whole quoted token
    ''' '&lt;name&gt;' with null, so the column gets SQL NULL rather than the text 'null'.
    ''' </summary>
    Dim cInsertTableDbf As String = "insert into <table> (ID, NAME) values (<id>, '<name>')"
    ''' <summary>
    ''' Extensions appended to a base name: the shapefile's own name when locating its dbf on
    ''' import, and the theme file name when writing.
    ''' </summary>
    Dim cExtShp As String = ".shp"
    Dim cExtDbf As String = ".dbf"
    Dim cExtShx As String = ".shx"

#End Region ' dati

#Region "Default"
    ''' <summary>
    ''' Returns a field map with every column name empty, which makes AddShpToToponyms skip the dbf
    ''' and read geometry only.
    ''' </summary>
    Public Function SetShapeFieldTopDefault() As FieldAttribTopType
        Dim fieldAttrib As New FieldAttribTopType
        fieldAttrib.nameField = ""
        fieldAttrib.type1Field = ""
        fieldAttrib.type2Field = ""
        fieldAttrib.type3Field = ""
        fieldAttrib.eleField = ""
        Return fieldAttrib
    End Function

    ''' <summary>
    ''' Returns a field map with no label column, so AddShpToMap reads geometry only and leaves
    ''' every shape without a label.
    ''' </summary>
    Public Function SetShapeFieldMapDefault() As FieldAttribMapType
        Dim fieldAttrib As New FieldAttribMapType
        fieldAttrib.labelField = ""
        Return fieldAttrib
    End Function
#End Region ' Default

#Region "Dcw"
    ''' <summary>
    ''' Reads a line-oriented text file and appends one new theme to map.vect, in which each block
    ''' of "x y" lines becomes one single-part polygon. The first line of the file is skipped. Each
    ''' block opens with a line whose first token is not END, the next line inside it is skipped
    ''' too, and every further line up to an END line supplies one coordinate pair. An END line in
    ''' place of a block header ends the data. Points whose conversion returns Nothing are dropped
    ''' without splitting the polygon, and a block with no converted point adds no polygon.
    ''' </summary>
    Public Sub AddDcwToMap(ByRef map As XsdMap.map, ByVal coordSystem As CoordSystemType, _
                              ByVal datum As XsdDatums.datumType, ByVal projection As XsdMap.projType, _
                              ByVal themeAttrib As ThemeAttribType, ByVal fileDcw As String)

        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing
        ' Loop-exit flag used at two levels. An END inside a block sets it to leave the inner
        ' loop, it is then cleared, and an END where a block header is expected sets it again to
        ' leave the outer loop.
        Dim thmAdded As Boolean
        ' True until the first converted point of the current block. While it is True the next
        ' accepted point opens a new polygon, so a block yields at most one polygon.
        Dim coordAdded As Boolean
        ' Index of the polygon being filled in thmOut.polygonsCollection. It starts at -1 and is
        ' incremented as each block's first accepted point creates its polygon, so it always names
        ' the last polygon added.
        Dim thmProg As Integer
        ' Line counter within the current block, starting at -1. The first line read after the
        ' block header gets 0 and is not parsed as a coordinate.
        Dim coordProg As Integer
        Dim thmOut As XsdMap.themeType
        Dim mapDatum As XsdDatums.datumType

        Try
            thmProg = -1
            coordProg = -1
            coordAdded = True
            ' The map's own datum, found by name in gDatums. Together with map.proj it is the
            ' target of every converted point.
            mapDatum = GetDatum(gDatums, map.datum)
            ' Apre il file Dcw
            fileStream = New FileStream(fileDcw, FileMode.Open, FileAccess.Read)
            ' The file is read as text through the FileStream using the system default ANSI code
            ' page.
            streamReader = New StreamReader((New StreamReader(fileStream)).BaseStream, System.Text.Encoding.Default)

            ' The first line is read and tokenized, but nothing from it is used, so coordinates
            ' never come from the first line of the file.
            Dim record As String = streamReader.ReadLine
            Dim tok As New Tokenizer(record)
            Dim token1 As String = tok.NextToken

            ' Cerca il primo Theme del file Dcw
            thmOut = New XsdMap.themeType
            ' The theme takes only description and visibility from the caller; the line, fill and
            ' text settings in themeAttrib are not applied by this routine.
            thmOut.desc = themeAttrib.desc
            thmOut.shapevis = themeAttrib.shapevis
            thmOut.labelvis = themeAttrib.labelvis
            thmAdded = False
            ' Trace for the lines H, B1, x, "10 20", "11 21", END, END. H is consumed above. B1 is
            ' read at the top of this loop and opens a block. x gets coordProg 0 and is skipped.
            ' The two pairs become polygon 0 with two points. The first END closes the block, and
            ' the second END, read again at the top of this loop, stops it.
            Do Until thmAdded

                record = streamReader.ReadLine
                tok = New Tokenizer(record)
                token1 = tok.NextToken
                ' Reset for every block, so that block's first accepted point opens a fresh
                ' polygon rather than extending the previous one.
                coordAdded = True
                ' Anything other than END here is taken as a block header; its content is not
                ' inspected.
                If token1 <> "END" Then
                    Do Until thmAdded
                        ' Legge il record dall'archivio
                        record = streamReader.ReadLine
                        ' A blank or one-character line inside a block is replaced by the next
                        ' line. Only a single such line is skipped; two in a row reach the
                        ' tokenizer.
                        If record.Length <= 1 Then record = streamReader.ReadLine
                        tok = New Tokenizer(record)
                        token1 = tok.NextToken
                        If token1 <> "END" Then
                            coordProg = coordProg + 1
                            ' coordProg is 0 on the first line after the block header, which is
                            ' skipped; from 1 on, the first two tokens are parsed as x and y with
                            ' AppCultureInfo. A token that does not parse in that culture throws
                            ' and aborts the whole import.
                            If coordProg > 0 Then
                                ' 1 - conversione da coordinate con riferimento al vero nord ellissoidiche (iniziali) in coordinate metriche proiettate/altre
                                Dim cartTmp As Coordinates.CartMeters = _
                                ConvertCoordinatesToMetric(Double.Parse(token1, AppCultureInfo), Double.Parse(tok.NextToken, AppCultureInfo), coordSystem, _
                                    mapDatum, map.proj, datum, projection)
                                ' A point the conversion cannot place comes back as Nothing and is
                                ' skipped. The block's polygon is still opened by the first point
                                ' that does convert.
                                If Not IsNothing(cartTmp) Then
                                    ' Carica le coordinate lette nella memoria di appoggio
                                    If coordAdded Then
                                        ' Only the first accepted point of a block gets here. It
                                        ' creates polygon thmProg with one empty part, and every
                                        ' later point of the block goes into that part.
                                        thmProg = thmProg + 1
                                        coordAdded = False
                                        Dim polygon As New XsdMap.polygonType
                                        Dim parts As New XsdMap.partType
                                        polygon.partsCollection.Add(parts)
                                        thmOut.polygonsCollection.Add(polygon)
                                    End If
                                    Dim point As New XsdMap.pntType
                                    point.x = cartTmp.X
                                    point.y = cartTmp.Y
                                    ' Points always go into part 0, so every polygon this format
                                    ' produces has a single part.
                                    thmOut.polygonsCollection(thmProg).partsCollection(0).Add(point)
                                    ' While a bound's Specified flag on the map, the theme or this
                                    ' polygon is off, the bound is overwritten with the point.
                                    ' This seeds each box from the first point, and the
                                    ' comparisons below then only widen it.
                                    If Not map.vect.bounds.pminxSpecified Then map.vect.bounds.minx = cartTmp.X
                                    If Not map.vect.bounds.pminySpecified Then map.vect.bounds.miny = cartTmp.Y
                                    If Not map.vect.bounds.pmaxxSpecified Then map.vect.bounds.maxx = cartTmp.X
                                    If Not map.vect.bounds.pmaxySpecified Then map.vect.bounds.maxy = cartTmp.Y
                                    If Not thmOut.bounds.pminxSpecified Then thmOut.bounds.minx = cartTmp.X
                                    If Not thmOut.bounds.pminySpecified Then thmOut.bounds.miny = cartTmp.Y
                                    If Not thmOut.bounds.pmaxxSpecified Then thmOut.bounds.maxx = cartTmp.X
                                    If Not thmOut.bounds.pmaxySpecified Then thmOut.bounds.maxy = cartTmp.Y
                                    If Not thmOut.polygonsCollection(thmProg).bounds.pminxSpecified Then thmOut.polygonsCollection(thmProg).bounds.minx = cartTmp.X
                                    If Not thmOut.polygonsCollection(thmProg).bounds.pminySpecified Then thmOut.polygonsCollection(thmProg).bounds.miny = cartTmp.Y
                                    If Not thmOut.polygonsCollection(thmProg).bounds.pmaxxSpecified Then thmOut.polygonsCollection(thmProg).bounds.maxx = cartTmp.X
                                    If Not thmOut.polygonsCollection(thmProg).bounds.pmaxySpecified Then thmOut.polygonsCollection(thmProg).bounds.maxy = cartTmp.Y
                                    ' Ricalcolo bounds
                                    If CDec(cartTmp.X) < map.vect.bounds.minx Then map.vect.bounds.minx = cartTmp.X
                                    ' Bounds are Decimal, so each Double coordinate is converted
                                    ' with CDec before the comparison. Every accepted point widens
                                    ' all three boxes: map, theme and polygon.
                                    If CDec(cartTmp.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = cartTmp.Y
                                    If CDec(cartTmp.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = cartTmp.X
                                    If CDec(cartTmp.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = cartTmp.Y
                                    If CDec(cartTmp.X) < thmOut.bounds.minx Then thmOut.bounds.minx = cartTmp.X
                                    If CDec(cartTmp.Y) < thmOut.bounds.miny Then thmOut.bounds.miny = cartTmp.Y
                                    If CDec(cartTmp.X) > thmOut.bounds.maxx Then thmOut.bounds.maxx = cartTmp.X
                                    If CDec(cartTmp.Y) > thmOut.bounds.maxy Then thmOut.bounds.maxy = cartTmp.Y
                                    If CDec(cartTmp.X) < thmOut.polygonsCollection(thmProg).bounds.minx Then thmOut.polygonsCollection(thmProg).bounds.minx = cartTmp.X
                                    If CDec(cartTmp.Y) < thmOut.polygonsCollection(thmProg).bounds.miny Then thmOut.polygonsCollection(thmProg).bounds.miny = cartTmp.Y
                                    If CDec(cartTmp.X) > thmOut.polygonsCollection(thmProg).bounds.maxx Then thmOut.polygonsCollection(thmProg).bounds.maxx = cartTmp.X
                                    If CDec(cartTmp.Y) > thmOut.polygonsCollection(thmProg).bounds.maxy Then thmOut.polygonsCollection(thmProg).bounds.maxy = cartTmp.Y
                                End If
                            End If
                        Else
                            ' END closes the current block: the inner loop ends, and the counters
                            ' are reset below for the next block.
                            thmAdded = True
                        End If
                    Loop
                    ' Cleared so the outer loop reads the next block header. coordProg returns to
                    ' -1, so the first line of that block is skipped again.
                    thmAdded = False
                    coordProg = -1
                Else
                    ' END where a block header is expected ends the data; lines after it are never
                    ' read.
                    thmAdded = True
                End If
            Loop

            ' Aggiunge il Theme alla mappa
            If Not IsNothing(thmOut) Then map.vect.themeCollection.Add(thmOut)

        Finally
            ' Errors while closing are swallowed so they do not replace an exception from the
            ' reading code. If the file failed to open, streamReader is Nothing and the first
            ' Close lands in this Catch.
            Try
                streamReader.Close()
                fileStream.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub
#End Region ' Dcw

#Region "Shape"

    ''' <summary>
    ''' Reads a shapefile and appends one toponym for each point record that converts, with its
    ''' position in degrees of datumTop, then returns the file header. When any field name is set,
    ''' attributes come from the companion dbf, whose rows are consumed in file order. Multipoint,
    ''' polyline and polygon records are parsed only to move past them, so only point layers yield
    ''' toponyms. A MultiPatch or unknown record type stops the import, but toponyms already added
    ''' stay in the collection.
    ''' </summary>
    Public Function AddShpToToponyms(ByRef toponyms As XsdToponyms.toponyms, ByVal datumTop As XsdDatums.datumType, ByVal coordSystem As CoordSystemType, _
                                 ByVal datum As XsdDatums.datumType, ByVal projection As XsdMap.projType, _
                                 ByVal fieldAttrib As FieldAttribTopType, _
                                 ByVal fileShp As String, ByVal lTempDir As String) As ShpHeaderType

        Dim connection As New OdbcConnection
        Dim command As OdbcCommand
        Dim dbfDataReader As OdbcDataReader = Nothing
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing

        Try

            ' Apre il file dbf in lettura
            If fieldAttrib.nameField <> "" Or fieldAttrib.type1Field <> "" Or fieldAttrib.type2Field <> "" Or fieldAttrib.type3Field <> "" Or fieldAttrib.eleField <> "" Then
                ' The dbf is opened only when at least one column is requested. Its name is the
                ' .shp name with the extension replaced: towns.shp gives towns.dbf, which is
                ' copied to temp.dbf inside lTempDir.
                Dim fiShp As New FileInfo(fileShp)
                Dim dirTemp As New DirectoryInfo(lTempDir)
                ' The temp folder is created on demand, since File.Copy needs the target directory
                ' to exist.
                If Not dirTemp.Exists Then Directory.CreateDirectory(lTempDir)
                Dim fiDbfTemp As New FileInfo(DirSlash(lTempDir) & cFileTempDbf)
                ' Overwrite is allowed, so the working copy left by the previous import is
                ' replaced.
                File.Copy(DirSlash(fiShp.DirectoryName) & fiShp.Name.Substring(0, fiShp.Name.LastIndexOf(fiShp.Extension)) & cExtDbf, fiDbfTemp.FullName, True)
                ' The connection points at the temp folder, so its only table of interest is the
                ' copy; the source folder is never opened through ODBC.
                connection.ConnectionString = cConnStr.Replace("<dir>", fiDbfTemp.DirectoryName)
                connection.Open()
                ' Database
                Dim sql As String = "select * from " & fiDbfTemp.Name
                ' One forward-only reader serves the whole file. The record loop pairs rows with
                ' shapes purely by read order: one Read per point record and per null record.
                command = New OdbcCommand(sql, connection)
                ' Recordset
                dbfDataReader = command.ExecuteReader()
            End If

            ' Apre il file Shp in lettura
            fileStream = New FileStream(fileShp, FileMode.Open, FileAccess.Read)
            ' The shapefile itself is opened separately and read sequentially; the dbf reader and
            ' this stream advance independently.
            streamReader = New StreamReader((New StreamReader(fileStream)).BaseStream, System.Text.Encoding.Default)

            ' The main header is a fixed 100 bytes and is read in one go before the first record.
            Dim headerBuf As Char() = New Char(99) {}
            Dim shpHeader As ShpHeaderType

            ' Legge le informazioni dell'Header
            streamReader.Read(headerBuf, 0, 100)
            ' Offsets follow the shapefile header layout. The file code at 0 and the length at 24
            ' are read big-endian; the version at 28, the type at 32 and the bounding doubles from
            ' 36 to 92 little-endian.
            shpHeader.fileCode = GetInteger(headerBuf, 0, True)
            shpHeader.fileLength = GetInteger(headerBuf, 24, True)
            shpHeader.version = GetInteger(headerBuf, 28, False)
            shpHeader.shapeType = GetInteger(headerBuf, 32, False)
            shpHeader.xMin = GetDouble(headerBuf, 36, False)
            shpHeader.yMin = GetDouble(headerBuf, 44, False)
            shpHeader.xMax = GetDouble(headerBuf, 52, False)
            shpHeader.yMax = GetDouble(headerBuf, 60, False)
            shpHeader.zMin = GetDouble(headerBuf, 68, False)
            shpHeader.zMax = GetDouble(headerBuf, 76, False)
            shpHeader.mMin = GetDouble(headerBuf, 84, False)
            shpHeader.mMax = GetDouble(headerBuf, 92, False)

            ' Content length of the current record in 16-bit words, taken from its record header.
            ' Every size check and every trailing skip is measured against it.
            Dim wordValue As Integer
            ' Words of the current record's content consumed so far. Comparing it with wordValue
            ' tells how much of the record is left after the fields this code uses.
            Dim wordOffs As Integer
            ' Receives the first record-header word, which in the shapefile format is the record
            ' number; the content length goes to wordValue.
            Dim recSize As Integer
            Dim shpType As Integer

            ' Carica i toponimi
            Do While streamReader.Peek >= 0

                ' Legge l'informazione dal Shp: da un complesso
                ' di byte lo interpreta come Integer o Double
                ' con opportuni offset.
                Dim buf8Bytes As Char() = New Char(7) {} ' 2 parole da 4 byte
                ' Each record starts with an 8-byte header of two big-endian integers: the record
                ' number, then the content length in words.
                streamReader.Read(buf8Bytes, 0, 8)
                recSize = GetInteger(buf8Bytes, 0, True)
                wordValue = GetInteger(buf8Bytes, 4, True)
                ' Rejects a content length under 2 words, too short even for the type word, or
                ' longer than the whole file, before any buffer is sized from it.
                CheckShpRecordLength(wordValue, fileStream.Length)

                ' Shape type
                wordOffs = 0
                Dim buf4Bytes As Char() = New Char(3) {}  ' 1 parola da 4 byte
                streamReader.Read(buf4Bytes, 0, 4)
                ' The 4-byte shape type counts as 2 words of content.
                wordOffs = wordOffs + 2
                shpType = GetInteger(buf4Bytes, 0, False)

                Select Case shpType
                    ' A null shape carries only its type word, and its dbf row is skipped with it.
                    Case ShapeTypes.NullShape
                        If Not IsNothing(dbfDataReader) Then dbfDataReader.Read()

                    Case ShapeTypes.Point, ShapeTypes.PointM, ShapeTypes.PointZ
                        ' 2 doppie (x,y) da 8 byte ciascuna
                        Dim nintPart As Integer
                        ' The rest of the content is read in one piece. A Point has 10 words, so
                        ' 16 bytes remain for x and y. PointM has 14 words, leaving 24 bytes, and
                        ' PointZ 18 words, leaving 32; only the first 16 bytes are used in each
                        ' case.
                        nintPart = (wordValue - wordOffs) * 2  ' interi da 2 byte
                        Dim buf8Bytes2 As Char() = New Char(nintPart - 1) {}
                        streamReader.Read(buf8Bytes2, 0, nintPart)
                        Dim toponym As New XsdToponyms.toponymType
                        If fieldAttrib.nameField <> "" Or fieldAttrib.type1Field <> "" Or fieldAttrib.type2Field <> "" Or fieldAttrib.type3Field <> "" Or fieldAttrib.eleField <> "" Then
                            ' A dbf row is read only for point and null records, so rows pair with
                            ' them in file order. The other record kinds in this function leave
                            ' the cursor where it is.
                            dbfDataReader.Read()
                            ' Each requested column is copied only when it is not DBNull. Asking
                            ' for a column name the table lacks throws and ends the import.
                            If fieldAttrib.nameField <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.nameField)) Then toponym.name = dbfDataReader(fieldAttrib.nameField).ToString
                            If fieldAttrib.type1Field <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.type1Field)) Then toponym.type1 = dbfDataReader(fieldAttrib.type1Field).ToString
                            If fieldAttrib.type2Field <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.type2Field)) Then toponym.type2 = dbfDataReader(fieldAttrib.type2Field).ToString
                            If fieldAttrib.type3Field <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.type3Field)) Then toponym.type3 = dbfDataReader(fieldAttrib.type3Field).ToString
                            ' Elevation goes through CDec, so a value that is not numeric throws
                            ' here.
                            If fieldAttrib.eleField <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.eleField)) Then toponym.ele = CDec(dbfDataReader(fieldAttrib.eleField))
                        End If
                        ' Bytes 0 and 8 hold x and y. They are converted from the file's
                        ' coordSystem, datum and projection into geographic radians in datumTop.
                        Dim geoRad As Coordinates.GeoCoordRad = ConvertCoordinatesToRad(GetDouble(buf8Bytes2, 0, False), GetDouble(buf8Bytes2, 8, False), coordSystem, datumTop, datum, projection)
                        ' A point that fails conversion is dropped. Its dbf row has already been
                        ' read, so the following rows stay paired with the following records.
                        If Not IsNothing(geoRad) Then
                            ' Stored as Decimal degrees: longitude from the geographic result's
                            ' Longitude, latitude from its Latitude.
                            toponym.lon = CDec(RadToDeg(geoRad.Longitude))
                            toponym.lat = CDec(RadToDeg(geoRad.Latitude))
                            ' No toponym is added without a name: "???" stands in when the name
                            ' column was empty, null or not requested.
                            If toponym.name = "" Then toponym.name = "???"
                            toponyms.toponymCollection.Add(toponym)
                        End If

                    Case ShapeTypes.MultiPoint, ShapeTypes.MultiPointM, ShapeTypes.MultiPointZ
                        ' 4 doppie se MBR + 1 intero se n.coords. + 2 doppie n.coords volte
                        Dim bufParts As Char() = New Char(35) {}  ' 4 doppie e 1 intero...
                        ' 36 bytes hold the bounding box (four doubles) and the point count, i.e.
                        ' 18 words.
                        streamReader.Read(bufParts, 0, 36)
                        wordOffs = wordOffs + 18
                        ' The point count follows the 32-byte box.
                        Dim lNumPoints As Integer = GetInteger(bufParts, 32, False)
                        ' A multipoint has no part table, so numParts is passed as 0. The check
                        ' rejects a count whose points, at 8 words each, would run past the words
                        ' left in the record.
                        CheckShpCounts(0, lNumPoints, wordValue - wordOffs)
                        ' Points are read only to advance the stream; toponyms come from point
                        ' records alone.
                        For k As Integer = 0 To lNumPoints - 1
                            ' Punti
                            Dim buf16Bytes4 As Char() = New Char(15) {}  ' 2 doppie da 8 byte
                            streamReader.Read(buf16Bytes4, 0, 16)
                            wordOffs = wordOffs + 8
                        Next
                        ' Whatever follows the x/y array is read and discarded: the Z and M ranges
                        ' and arrays of the Z and M variants. A MultiPointZ with 3 points has 84
                        ' words of content; 2 + 18 + 24 = 44 are consumed above, so 40 words (80
                        ' bytes) are skipped here.
                        If wordOffs < wordValue Then
                            Dim nintMP As Integer
                            nintMP = (wordValue - wordOffs) * 2  ' interi da 2 byte
                            Dim buf8Bytes2 As Char() = New Char(nintMP - 1) {}
                            streamReader.Read(buf8Bytes2, 0, nintMP)
                        End If

                    Case ShapeTypes.PolyLine, ShapeTypes.PolyLineM, ShapeTypes.PolyLineZ
                        ' 4 doppie se MBR + 1 intero se n.parti + 1 intero se n.coord + una tabella delle partenze delle Part
                        Dim bufParts As Char() = New Char(39) {}  ' 4 doppie e 2 interi
                        ' 40 bytes hold the box (32), the part count and the point count, i.e. 20
                        ' words.
                        streamReader.Read(bufParts, 0, 40)
                        wordOffs = wordOffs + 20
                        Dim lNumParts As Integer = GetInteger(bufParts, 32, False)
                        Dim lNumPoints As Integer = GetInteger(bufParts, 36, False)
                        ' Each part start takes 2 words and each point 8. With 44 words left, 2
                        ' parts and 5 points need 4 + 40 = 44 and pass; 6 points would need 52 and
                        ' throw.
                        CheckShpCounts(lNumParts, lNumPoints, wordValue - wordOffs)
                        ' Sized from the checked count; with zero parts this is an empty array and
                        ' the loop below does nothing.
                        Dim lPartsIndex(lNumParts - 1) As Integer
                        ' Carica le partenze delle parti separate
                        For k As Integer = 0 To lNumParts - 1
                            Dim buf4Bytes2 As Char() = New Char(3) {}
                            streamReader.Read(buf4Bytes2, 0, 4)
                            wordOffs = wordOffs + 2
                            ' Part starts are read only to keep the position; this routine builds
                            ' nothing from polylines.
                            lPartsIndex(k) = GetInteger(buf4Bytes2, 0, False)
                        Next
                        For k As Integer = 0 To lNumPoints - 1
                            ' Legge le coordinate dei punti che appartengono alle parti separate
                            Dim buf16Bytes4 As Char() = New Char(15) {}  ' 2 doppie da 8 byte
                            streamReader.Read(buf16Bytes4, 0, 16)
                            wordOffs = wordOffs + 8
                        Next
                        ' The M array of PolyLineM, or the Z and M data of PolyLineZ, follows the
                        ' points and is skipped, so the next read lands on the next record header.
                        If wordOffs < wordValue Then
                            Dim nintMP As Integer
                            nintMP = (wordValue - wordOffs) * 2  ' interi da 2 byte
                            Dim buf8Bytes2 As Char() = New Char(nintMP - 1) {}
                            streamReader.Read(buf8Bytes2, 0, nintMP)
                        End If

                    Case ShapeTypes.Polygon, ShapeTypes.PolygonM, ShapeTypes.PolygonZ
                        ' 4 doppie se MBR + 1 intero se n.parti + 1 intero se n.coord + una tabella delle partenze delle Part
                        Dim bufParts As Char() = New Char(39) {}  ' 4 doppie e 2 interi
                        ' Polygon records share the polyline layout, so they are measured and
                        ' skipped the same way.
                        streamReader.Read(bufParts, 0, 40)
                        wordOffs = wordOffs + 20
                        Dim lNumParts As Integer = GetInteger(bufParts, 32, False)
                        Dim lNumPoints As Integer = GetInteger(bufParts, 36, False)
                        ' Same validation as for polylines: part starts and points must fit in the
                        ' words remaining after the 22 already consumed.
                        CheckShpCounts(lNumParts, lNumPoints, wordValue - wordOffs)
                        Dim lPartsIndex(lNumParts - 1) As Integer
                        ' Carica le partenze delle parti separate
                        For k As Integer = 0 To lNumParts - 1
                            Dim buf4Bytes2 As Char() = New Char(3) {}
                            streamReader.Read(buf4Bytes2, 0, 4)
                            wordOffs = wordOffs + 2
                            lPartsIndex(k) = GetInteger(buf4Bytes2, 0, False)
                        Next
                        For k As Integer = 0 To lNumPoints - 1
                            ' Legge le coordinate dei punti che appartengono alle parti separate
                            Dim buf16Bytes4 As Char() = New Char(15) {}  ' 2 doppie da 8 byte
                            streamReader.Read(buf16Bytes4, 0, 16)
                            wordOffs = wordOffs + 8
                        Next
                        ' Anything left in a PolygonZ or PolygonM record after the points is
                        ' skipped here.
                        If wordOffs < wordValue Then
                            Dim nintMP As Integer
                            nintMP = (wordValue - wordOffs) * 2  ' interi da 2 byte
                            Dim buf8Bytes2 As Char() = New Char(nintMP - 1) {}
                            streamReader.Read(buf8Bytes2, 0, nintMP)
                        End If

                    ' MultiPatch records are not parsed. The import stops with the not-supported
                    ' message, and toponyms added for earlier records stay in the collection.
                    Case ShapeTypes.MultiPatch
                        ' Non supportato
                        Throw New Exception(My.Resources.Messages.NotSuppShpType)

                    ' Any code outside the cases above ends the import with the invalid-type
                    ' message.
                    Case Else
                        ' Tipo errato
                        Throw New Exception(My.Resources.Messages.InvalidShpType)
                End Select

            Loop

            ' The header is returned for the caller to inspect; the toponyms themselves were added
            ' to the ByRef argument during the loop.
            Return shpHeader

        Finally

            ' Closes the dbf reader and the connection only under the same condition that opened
            ' them. Failures are ignored so that an exception from the body, if any, propagates
            ' unchanged.
            Try
                ' Chiusura dei file
                If fieldAttrib.nameField <> "" Or fieldAttrib.type1Field <> "" Or fieldAttrib.type2Field <> "" Or fieldAttrib.type3Field <> "" Or fieldAttrib.eleField <> "" Then
                    dbfDataReader.Close()
                    connection.Close()
                End If
                streamReader.Close()
                fileStream.Close()
            Catch ex As Exception
            End Try

        End Try
    End Function

    ''' <summary>
    ''' Reads a shapefile into one new theme appended to map.vect, converting every coordinate into
    ''' the map's datum and projection, and returns the file header. Each point, multipoint,
    ''' polyline and polygon record becomes one map object. With a label column set, one dbf row is
    ''' read for every record of a supported type, null records included, so labels follow records
    ''' in file order. A point that fails conversion is dropped; a multipoint, polyline or polygon
    ''' is left out entirely once any of its points fails.
    ''' </summary>
    Public Function AddShpToMap(ByRef map As XsdMap.map, ByVal coordSystem As CoordSystemType, _
                                 ByVal datum As XsdDatums.datumType, ByVal projection As XsdMap.projType, _
                                 ByVal themeAttrib As ThemeAttribType, _
                                 ByVal fieldAttrib As FieldAttribMapType, _
                                 ByVal fileShp As String, _
                                 ByVal lTempDir As String) As ShpHeaderType

        Dim connection As New OdbcConnection
        Dim command As OdbcCommand
        Dim dbfDataReader As OdbcDataReader = Nothing
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing

        Try
            Dim mapDatum As XsdDatums.datumType
            ' Target datum for every converted point, found by name in gDatums; map.proj is the
            ' target projection.
            mapDatum = GetDatum(gDatums, map.datum)

            ' Apre il file dbf in lettura
            If fieldAttrib.labelField <> "" Then
                ' Same dbf handling as in AddShpToToponyms: the .shp base name plus .dbf is copied
                ' over temp.dbf in lTempDir, creating the folder when needed.
                Dim fiShp As New FileInfo(fileShp)
                Dim dirTemp As New DirectoryInfo(lTempDir)
                If Not dirTemp.Exists Then Directory.CreateDirectory(lTempDir)
                Dim fiDbfTemp As New FileInfo(DirSlash(lTempDir) & cFileTempDbf)
                File.Copy(DirSlash(fiShp.DirectoryName) & fiShp.Name.Substring(0, fiShp.Name.LastIndexOf(fiShp.Extension)) & cExtDbf, fiDbfTemp.FullName, True)
                ' ODBC sees only the temp folder, so the query below reads the copy, never the
                ' original dbf.
                connection.ConnectionString = cConnStr.Replace("<dir>", fiDbfTemp.DirectoryName)
                connection.Open()
                ' Database
                Dim sql As String = "select * from " & fiDbfTemp.Name
                ' A single reader is advanced once per supported record, whether or not the shape
                ' later converts.
                command = New OdbcCommand(sql, connection)
                ' Recordset
                dbfDataReader = command.ExecuteReader()
            End If

            ' Apre il file Shp in lettura
            fileStream = New FileStream(fileShp, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader((New StreamReader(fileStream)).BaseStream, System.Text.Encoding.Default)

            Dim headerBuf As Char() = New Char(99) {}
            Dim shpHeader As ShpHeaderType

            ' Legge le informazioni dell'Header
            streamReader.Read(headerBuf, 0, 100)
            ' The header fields are decoded with the same offsets and byte orders as in
            ' LoadHeaderShp.
            shpHeader.fileCode = GetInteger(headerBuf, 0, True)
            shpHeader.fileLength = GetInteger(headerBuf, 24, True)
            shpHeader.version = GetInteger(headerBuf, 28, False)
            shpHeader.shapeType = GetInteger(headerBuf, 32, False)
            shpHeader.xMin = GetDouble(headerBuf, 36, False)
            shpHeader.yMin = GetDouble(headerBuf, 44, False)
            shpHeader.xMax = GetDouble(headerBuf, 52, False)
            shpHeader.yMax = GetDouble(headerBuf, 60, False)
            shpHeader.zMin = GetDouble(headerBuf, 68, False)
            shpHeader.zMax = GetDouble(headerBuf, 76, False)
            shpHeader.mMin = GetDouble(headerBuf, 84, False)
            shpHeader.mMax = GetDouble(headerBuf, 92, False)

            Dim theme As XsdMap.themeType
            Dim cartCoord As Coordinates.CartMeters
            Dim wordValue As Integer
            Dim wordOffs As Integer
            Dim recSize As Integer
            Dim shpType As Integer

            ' Carica gli elementi geografici nella mappa
            theme = New XsdMap.themeType
            ' The theme is built entirely in memory and added to the map only after the last
            ' record. An exception mid-file therefore adds no theme, although map.vect.bounds may
            ' already have been widened by earlier records.
            theme.desc = themeAttrib.desc
            theme.shapevis = themeAttrib.shapevis
            theme.labelvis = themeAttrib.labelvis
            ' Colours are copied only when the caller set them; theme.line and theme.fill are
            ' created on demand while still Nothing.
            If Not IsNothing(themeAttrib.line) AndAlso Not IsNothing(themeAttrib.line.color) Then
                If IsNothing(theme.line) Then theme.line = New XsdGpxStyle.line
                theme.line.color = themeAttrib.line.color
            End If
            If Not IsNothing(themeAttrib.fill) AndAlso Not IsNothing(themeAttrib.fill.color) Then
                If IsNothing(theme.fill) Then theme.fill = New XsdGpxStyle.fill
                theme.fill.color = themeAttrib.fill.color
            End If
            ' A line width of Decimal.MinValue means no width was chosen, so the theme keeps its
            ' default.
            If Not IsNothing(themeAttrib.line) AndAlso themeAttrib.line.width <> Decimal.MinValue Then
                If IsNothing(theme.line) Then theme.line = New XsdGpxStyle.line
                theme.line.width = themeAttrib.line.width
            End If

            ' Peek returns -1 at end of stream, so the loop ends exactly when no byte is left
            ' after the last record.
            Do While streamReader.Peek >= 0

                ' Legge l'informazione dal Shp: da un complesso
                ' di byte lo interpreta come Integer o Double
                ' con opportuni offset.
                Dim buf8Bytes As Char() = New Char(7) {} ' 2 parole da 4 byte
                streamReader.Read(buf8Bytes, 0, 8)
                recSize = GetInteger(buf8Bytes, 0, True)
                ' Content length in 16-bit words; every remaining read of this record is sized
                ' from it.
                wordValue = GetInteger(buf8Bytes, 4, True)
                ' Guards the buffer sizes below against a length of zero, one word, or more than
                ' the file holds.
                CheckShpRecordLength(wordValue, fileStream.Length)

                ' Shape type
                wordOffs = 0
                Dim buf4Bytes As Char() = New Char(3) {}  ' 1 parola da 4 byte
                streamReader.Read(buf4Bytes, 0, 4)
                ' The type word counts as 2 of the record's words.
                wordOffs = wordOffs + 2
                shpType = GetInteger(buf4Bytes, 0, False)

                Select Case shpType
                    ' A null shape carries only its type word, so nothing further is read. Its dbf
                    ' row is consumed, so later rows stay paired with later records.
                    Case ShapeTypes.NullShape
                        ' Salta il record
                        If fieldAttrib.labelField <> "" Then dbfDataReader.Read()

                    Case ShapeTypes.Point, ShapeTypes.PointM, ShapeTypes.PointZ
                        ' 2 doppie (x,y) da 8 byte ciascuna
                        Dim nintPart As Integer
                        ' For a plain Point, 10 - 2 = 8 words remain and are read as 16 bytes; the
                        ' Z and M variants read more and use only the first 16.
                        nintPart = (wordValue - wordOffs) * 2  ' interi da 2 byte
                        Dim buf8Bytes2 As Char() = New Char(nintPart - 1) {}
                        streamReader.Read(buf8Bytes2, 0, nintPart)
                        Dim point As New XsdMap.pointType
                        If fieldAttrib.labelField <> "" Then
                            ' The row is read before conversion, so a point dropped below still
                            ' consumes its label row.
                            dbfDataReader.Read()
                            If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.labelField)) Then point.label = dbfDataReader(fieldAttrib.labelField).ToString
                        End If
                        ' Converts from the file's coordSystem, datum and projection into mapDatum
                        ' and map.proj. Nothing means the point cannot be placed, and it is not
                        ' added.
                        cartCoord = ConvertCoordinatesToMetric(GetDouble(buf8Bytes2, 0, False), GetDouble(buf8Bytes2, 8, False), coordSystem, mapDatum, map.proj, datum, projection)
                        If Not IsNothing(cartCoord) Then
                            point.x = cartCoord.X
                            point.y = cartCoord.Y
                            theme.pointsCollection.Add(point)
                            ' While a Specified flag is off, the bound is overwritten with this
                            ' point, so the first accepted point seeds the map and theme boxes;
                            ' the comparisons below then widen them.
                            If Not map.vect.bounds.pminxSpecified Then map.vect.bounds.minx = cartCoord.X
                            If Not map.vect.bounds.pminySpecified Then map.vect.bounds.miny = cartCoord.Y
                            If Not map.vect.bounds.pmaxxSpecified Then map.vect.bounds.maxx = cartCoord.X
                            If Not map.vect.bounds.pmaxySpecified Then map.vect.bounds.maxy = cartCoord.Y
                            If Not theme.bounds.pminxSpecified Then theme.bounds.minx = cartCoord.X
                            If Not theme.bounds.pminySpecified Then theme.bounds.miny = cartCoord.Y
                            If Not theme.bounds.pmaxxSpecified Then theme.bounds.maxx = cartCoord.X
                            If Not theme.bounds.pmaxySpecified Then theme.bounds.maxy = cartCoord.Y
                            ' Bounds are Decimal; the Double coordinate is converted with CDec for
                            ' each comparison.
                            If CDec(cartCoord.X) < map.vect.bounds.minx Then map.vect.bounds.minx = cartCoord.X
                            If CDec(cartCoord.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = cartCoord.Y
                            If CDec(cartCoord.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = cartCoord.X
                            If CDec(cartCoord.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = cartCoord.Y
                            If CDec(cartCoord.X) < theme.bounds.minx Then theme.bounds.minx = cartCoord.X
                            If CDec(cartCoord.Y) < theme.bounds.miny Then theme.bounds.miny = cartCoord.Y
                            If CDec(cartCoord.X) > theme.bounds.maxx Then theme.bounds.maxx = cartCoord.X
                            If CDec(cartCoord.Y) > theme.bounds.maxy Then theme.bounds.maxy = cartCoord.Y
                        End If

                    Case ShapeTypes.MultiPoint, ShapeTypes.MultiPointM, ShapeTypes.MultiPointZ
                        ' 4 doppie se MBR + 1 intero se n.coords. + 2 doppie n.coords volte
                        Dim bufParts As Char() = New Char(35) {}  ' 4 doppie e 1 intero...
                        ' Box and point count, 36 bytes. The box in the file is not used; the
                        ' multipoint's own box is rebuilt from the converted points.
                        streamReader.Read(bufParts, 0, 36)
                        wordOffs = wordOffs + 18
                        Dim multipoint As New XsdMap.multiPointType
                        ' Set to False by the first point that fails conversion. From then on no
                        ' point is added, and the multipoint is discarded after the loop.
                        Dim bOkNpt As Boolean = True
                        If fieldAttrib.labelField <> "" Then
                            dbfDataReader.Read()
                            If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.labelField)) Then multipoint.label = dbfDataReader(fieldAttrib.labelField).ToString
                        End If
                        Dim lNumPoints As Integer = GetInteger(bufParts, 32, False)
                        ' Rejects a negative point count, or one whose points would not fit in the
                        ' words left after the 20 consumed.
                        CheckShpCounts(0, lNumPoints, wordValue - wordOffs)
                        For k As Integer = 0 To lNumPoints - 1
                            ' Carica le coordinate dei punti
                            Dim buf16Bytes4 As Char() = New Char(15) {}  ' 2 doppie da 8 byte
                            ' Every point is still read after a failure, so the stream stays
                            ' aligned with the record length.
                            streamReader.Read(buf16Bytes4, 0, 16)
                            wordOffs = wordOffs + 8
                            cartCoord = ConvertCoordinatesToMetric( _
                                    GetDouble(buf16Bytes4, 0, False), _
                                    GetDouble(buf16Bytes4, 8, False), _
                                    coordSystem, mapDatum, map.proj, datum, projection)
                            If IsNothing(cartCoord) Then bOkNpt = False
                            If bOkNpt Then
                                Dim point As New XsdMap.pntType
                                point.x = cartCoord.X
                                point.y = cartCoord.Y
                                multipoint.pointsCollection.Add(point)

                                ' An accepted point widens three boxes: the map's, the theme's and
                                ' the multipoint's own, each seeded the first time through the
                                ' Specified checks.
                                If Not map.vect.bounds.pminxSpecified Then map.vect.bounds.minx = cartCoord.X
                                If Not map.vect.bounds.pminySpecified Then map.vect.bounds.miny = cartCoord.Y
                                If Not map.vect.bounds.pmaxxSpecified Then map.vect.bounds.maxx = cartCoord.X
                                If Not map.vect.bounds.pmaxySpecified Then map.vect.bounds.maxy = cartCoord.Y
                                If Not theme.bounds.pminxSpecified Then theme.bounds.minx = cartCoord.X
                                If Not theme.bounds.pminySpecified Then theme.bounds.miny = cartCoord.Y
                                If Not theme.bounds.pmaxxSpecified Then theme.bounds.maxx = cartCoord.X
                                If Not theme.bounds.pmaxySpecified Then theme.bounds.maxy = cartCoord.Y
                                If Not multipoint.bounds.pminxSpecified Then multipoint.bounds.minx = cartCoord.X
                                If Not multipoint.bounds.pminySpecified Then multipoint.bounds.miny = cartCoord.Y
                                If Not multipoint.bounds.pmaxxSpecified Then multipoint.bounds.maxx = cartCoord.X
                                If Not multipoint.bounds.pmaxySpecified Then multipoint.bounds.maxy = cartCoord.Y

                                If CDec(cartCoord.X) < map.vect.bounds.minx Then map.vect.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = cartCoord.Y
                                If CDec(cartCoord.X) < theme.bounds.minx Then theme.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < theme.bounds.miny Then theme.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > theme.bounds.maxx Then theme.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > theme.bounds.maxy Then theme.bounds.maxy = cartCoord.Y
                                If CDec(cartCoord.X) < multipoint.bounds.minx Then multipoint.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < multipoint.bounds.miny Then multipoint.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > multipoint.bounds.maxx Then multipoint.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > multipoint.bounds.maxy Then multipoint.bounds.maxy = cartCoord.Y
                            End If
                        Next
                        ' Kept only if it has at least one point and no point failed; a record
                        ' with a count of 0 adds nothing.
                        If multipoint.pointsCollection.Count > 0 And bOkNpt Then theme.multiPointsCollection.Add(multipoint)
                        ' The Z and M ranges and arrays after the points are skipped, so the next
                        ' read starts at the next record header.
                        If wordOffs < wordValue Then
                            Dim nintMP As Integer
                            nintMP = (wordValue - wordOffs) * 2  ' interi da 2 byte
                            Dim buf8Bytes2 As Char() = New Char(nintMP - 1) {}
                            streamReader.Read(buf8Bytes2, 0, nintMP)
                        End If

                    Case ShapeTypes.PolyLine, ShapeTypes.PolyLineM, ShapeTypes.PolyLineZ
                        ' 4 doppie se MBR + 1 intero se n.parti + 1 intero se n.coord + una tabella delle partenze delle Part
                        Dim bufParts As Char() = New Char(39) {}  ' 4 doppie e 2 interi
                        ' Box plus part and point counts, 40 bytes or 20 words.
                        streamReader.Read(bufParts, 0, 40)
                        wordOffs = wordOffs + 20

                        Dim polyline As New XsdMap.polyLineType
                        ' Same rule as for multipoints: one failed point discards the whole
                        ' polyline.
                        Dim bOkNpt As Boolean = True
                        If fieldAttrib.labelField <> "" Then
                            dbfDataReader.Read()
                            If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.labelField)) Then polyline.label = dbfDataReader(fieldAttrib.labelField).ToString
                        End If
                        Dim lNumParts As Integer = GetInteger(bufParts, 32, False)
                        Dim lNumPoints As Integer = GetInteger(bufParts, 36, False)
                        ' Rejects negative counts, and counts whose part table and points would
                        ' overflow the remaining words.
                        CheckShpCounts(lNumParts, lNumPoints, wordValue - wordOffs)

                        ' One start index per part. The value at index 0 is never read, so points
                        ' before the second start always form the first part.
                        Dim lPartsIndex(lNumParts - 1) As Integer
                        ' Carica le partenze delle parti separate
                        For k As Integer = 0 To lNumParts - 1
                            Dim buf4Bytes2 As Char() = New Char(3) {}
                            streamReader.Read(buf4Bytes2, 0, 4)
                            wordOffs = wordOffs + 2
                            lPartsIndex(k) = GetInteger(buf4Bytes2, 0, False)
                        Next

                        ' Cpart is the point index where the next part begins, or Integer.MaxValue
                        ' while the current part is the last. With starts [0, 3, 5] and 7 points:
                        ' Cpart = 3; at k = 3 part 0 closes with 3 points and Cpart becomes 5; at
                        ' k = 5 part 1 closes with 2 points and Cpart becomes MaxValue; the last 2
                        ' points form part 2 after the loop.
                        Dim iPart As Integer = 0
                        Dim Cpart As Integer = Integer.MaxValue
                        ' With 0 or 1 parts there is no next start, so every point goes into a
                        ' single part.
                        If iPart >= lNumParts - 1 Then
                            Cpart = Integer.MaxValue
                        Else
                            Cpart = lPartsIndex(iPart + 1)
                        End If
                        Dim part As New XsdMap.partType

                        For k As Integer = 0 To lNumPoints - 1
                            ' Carica le coordinate dei punti che appartengono alle parti separate
                            If k >= Cpart Then
                                ' Only a part holding points is added; the boundary still moves
                                ' on.
                                If part.pointsCollection.Count > 0 Then
                                    polyline.partsCollection.Add(part) ' Aggiungo la parte già iniziata
                                End If
                                part = New XsdMap.partType
                                iPart = iPart + 1
                                If iPart >= lNumParts - 1 Then
                                    Cpart = Integer.MaxValue
                                Else
                                    Cpart = lPartsIndex(iPart + 1)
                                End If
                            End If

                            Dim buf16Bytes4 As Char() = New Char(15) {}  ' 2 doppie da 8 byte
                            streamReader.Read(buf16Bytes4, 0, 16)
                            wordOffs = wordOffs + 8
                            cartCoord = ConvertCoordinatesToMetric( _
                                    GetDouble(buf16Bytes4, 0, False), _
                                    GetDouble(buf16Bytes4, 8, False), _
                                    coordSystem, mapDatum, map.proj, datum, projection)
                            ' After the first failure no point is added, and the polyline is
                            ' discarded below even if earlier parts were complete.
                            If IsNothing(cartCoord) Then bOkNpt = False
                            If bOkNpt Then
                                Dim point As New XsdMap.pntType
                                point.x = cartCoord.X
                                point.y = cartCoord.Y
                                ' Points collect in the current part, which is appended to the
                                ' polyline only when a boundary closes it or the loop ends.
                                part.Add(point)

                                If Not map.vect.bounds.pminxSpecified Then map.vect.bounds.minx = cartCoord.X
                                If Not map.vect.bounds.pminySpecified Then map.vect.bounds.miny = cartCoord.Y
                                If Not map.vect.bounds.pmaxxSpecified Then map.vect.bounds.maxx = cartCoord.X
                                If Not map.vect.bounds.pmaxySpecified Then map.vect.bounds.maxy = cartCoord.Y
                                If Not theme.bounds.pminxSpecified Then theme.bounds.minx = cartCoord.X
                                If Not theme.bounds.pminySpecified Then theme.bounds.miny = cartCoord.Y
                                If Not theme.bounds.pmaxxSpecified Then theme.bounds.maxx = cartCoord.X
                                If Not theme.bounds.pmaxySpecified Then theme.bounds.maxy = cartCoord.Y
                                If Not polyline.bounds.pminxSpecified Then polyline.bounds.minx = cartCoord.X
                                If Not polyline.bounds.pminySpecified Then polyline.bounds.miny = cartCoord.Y
                                If Not polyline.bounds.pmaxxSpecified Then polyline.bounds.maxx = cartCoord.X
                                If Not polyline.bounds.pmaxySpecified Then polyline.bounds.maxy = cartCoord.Y

                                If CDec(cartCoord.X) < map.vect.bounds.minx Then map.vect.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = cartCoord.Y
                                If CDec(cartCoord.X) < theme.bounds.minx Then theme.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < theme.bounds.miny Then theme.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > theme.bounds.maxx Then theme.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > theme.bounds.maxy Then theme.bounds.maxy = cartCoord.Y
                                If CDec(cartCoord.X) < polyline.bounds.minx Then polyline.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < polyline.bounds.miny Then polyline.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > polyline.bounds.maxx Then polyline.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > polyline.bounds.maxy Then polyline.bounds.maxy = cartCoord.Y

                            End If
                        Next
                        ' No boundary ever closes the last part, so it is appended here if it has
                        ' points.
                        If part.pointsCollection.Count > 0 Then polyline.partsCollection.Add(part) ' Aggiungo la parte già salvata

                        ' The polyline joins the theme only if it has at least one part and no
                        ' point failed.
                        If polyline.partsCollection.Count > 0 And bOkNpt Then theme.polyLinesCollection.Add(polyline)
                        ' PolyLineM and PolyLineZ data after the points is read past here.
                        If wordOffs < wordValue Then
                            Dim nintMP As Integer
                            nintMP = (wordValue - wordOffs) * 2  ' interi da 2 byte
                            Dim buf8Bytes2 As Char() = New Char(nintMP - 1) {}
                            streamReader.Read(buf8Bytes2, 0, nintMP)
                        End If

                    Case ShapeTypes.Polygon, ShapeTypes.PolygonM, ShapeTypes.PolygonZ
                        ' 4 doppie se MBR + 1 intero se n.parti + 1 intero se n.coord + una tabella delle partenze delle Part
                        Dim bufParts As Char() = New Char(39) {}  ' 4 doppie e 2 interi
                        ' Polygons share the polyline record layout, so parsing is the same; only
                        ' the object type and target collection differ.
                        streamReader.Read(bufParts, 0, 40)
                        wordOffs = wordOffs + 20

                        Dim polygon As New XsdMap.polygonType
                        Dim bOkNpt As Boolean = True
                        If fieldAttrib.labelField <> "" Then
                            dbfDataReader.Read()
                            If fieldAttrib.labelField <> "" AndAlso Not IsDBNull(dbfDataReader(fieldAttrib.labelField)) Then polygon.label = dbfDataReader(fieldAttrib.labelField).ToString
                        End If
                        Dim lNumParts As Integer = GetInteger(bufParts, 32, False)
                        Dim lNumPoints As Integer = GetInteger(bufParts, 36, False)
                        ' Same count check as for polylines, on the words left after the 20
                        ' consumed above.
                        CheckShpCounts(lNumParts, lNumPoints, wordValue - wordOffs)

                        Dim lPartsIndex(lNumParts - 1) As Integer
                        ' Carica le partenze delle parti separate
                        For k As Integer = 0 To lNumParts - 1
                            Dim buf4Bytes2 As Char() = New Char(3) {}
                            streamReader.Read(buf4Bytes2, 0, 4)
                            wordOffs = wordOffs + 2
                            lPartsIndex(k) = GetInteger(buf4Bytes2, 0, False)
                        Next

                        ' Same splitting as for polylines: Cpart is where the next ring starts, or
                        ' Integer.MaxValue for the last ring.
                        Dim iPart As Integer = 0
                        Dim Cpart As Integer = Integer.MaxValue
                        If iPart >= lNumParts - 1 Then
                            Cpart = Integer.MaxValue
                        Else
                            Cpart = lPartsIndex(iPart + 1)
                        End If
                        Dim part As New XsdMap.partType

                        For k As Integer = 0 To lNumPoints - 1
                            ' Carica le coordinate dei punti che appartengono alle parti separate
                            If k >= Cpart Then
                                ' A ring is closed and appended when the next start is reached,
                                ' provided it holds points.
                                If part.pointsCollection.Count > 0 Then
                                    polygon.partsCollection.Add(part) ' Aggiungo la parte già iniziata
                                End If
                                part = New XsdMap.partType
                                iPart = iPart + 1
                                If iPart >= lNumParts - 1 Then
                                    Cpart = Integer.MaxValue
                                Else
                                    Cpart = lPartsIndex(iPart + 1)
                                End If
                            End If

                            Dim buf16Bytes4 As Char() = New Char(15) {}  ' 2 doppie da 8 byte
                            streamReader.Read(buf16Bytes4, 0, 16)
                            wordOffs = wordOffs + 8
                            cartCoord = ConvertCoordinatesToMetric( _
                                    GetDouble(buf16Bytes4, 0, False), _
                                    GetDouble(buf16Bytes4, 8, False), _
                                    coordSystem, mapDatum, map.proj, datum, projection)
                            ' One failed point discards the whole polygon, even though its earlier
                            ' rings were filled.
                            If IsNothing(cartCoord) Then bOkNpt = False
                            If bOkNpt Then
                                Dim point As New XsdMap.pntType
                                point.x = cartCoord.X
                                point.y = cartCoord.Y
                                part.Add(point)

                                If Not map.vect.bounds.pminxSpecified Then map.vect.bounds.minx = cartCoord.X
                                If Not map.vect.bounds.pminySpecified Then map.vect.bounds.miny = cartCoord.Y
                                If Not map.vect.bounds.pmaxxSpecified Then map.vect.bounds.maxx = cartCoord.X
                                If Not map.vect.bounds.pmaxySpecified Then map.vect.bounds.maxy = cartCoord.Y
                                If Not theme.bounds.pminxSpecified Then theme.bounds.minx = cartCoord.X
                                If Not theme.bounds.pminySpecified Then theme.bounds.miny = cartCoord.Y
                                If Not theme.bounds.pmaxxSpecified Then theme.bounds.maxx = cartCoord.X
                                If Not theme.bounds.pmaxySpecified Then theme.bounds.maxy = cartCoord.Y
                                If Not polygon.bounds.pminxSpecified Then polygon.bounds.minx = cartCoord.X
                                If Not polygon.bounds.pminySpecified Then polygon.bounds.miny = cartCoord.Y
                                If Not polygon.bounds.pmaxxSpecified Then polygon.bounds.maxx = cartCoord.X
                                If Not polygon.bounds.pmaxySpecified Then polygon.bounds.maxy = cartCoord.Y

                                If CDec(cartCoord.X) < map.vect.bounds.minx Then map.vect.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < map.vect.bounds.miny Then map.vect.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > map.vect.bounds.maxx Then map.vect.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > map.vect.bounds.maxy Then map.vect.bounds.maxy = cartCoord.Y
                                If CDec(cartCoord.X) < theme.bounds.minx Then theme.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < theme.bounds.miny Then theme.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > theme.bounds.maxx Then theme.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > theme.bounds.maxy Then theme.bounds.maxy = cartCoord.Y
                                If CDec(cartCoord.X) < polygon.bounds.minx Then polygon.bounds.minx = cartCoord.X
                                If CDec(cartCoord.Y) < polygon.bounds.miny Then polygon.bounds.miny = cartCoord.Y
                                If CDec(cartCoord.X) > polygon.bounds.maxx Then polygon.bounds.maxx = cartCoord.X
                                If CDec(cartCoord.Y) > polygon.bounds.maxy Then polygon.bounds.maxy = cartCoord.Y

                            End If
                        Next
                        ' The final ring is appended after the loop, since no boundary closes it.
                        If part.pointsCollection.Count > 0 Then polygon.partsCollection.Add(part) ' Aggiungo la parte già salvata

                        ' Added only with at least one ring and no failed point.
                        If polygon.partsCollection.Count > 0 And bOkNpt Then theme.polygonsCollection.Add(polygon)
                        If wordOffs < wordValue Then
                            Dim nintMP As Integer
                            nintMP = (wordValue - wordOffs) * 2  ' interi da 2 byte
                            Dim buf8Bytes2 As Char() = New Char(nintMP - 1) {}
                            streamReader.Read(buf8Bytes2, 0, nintMP)
                        End If

                    ' MultiPatch is not parsed; the import stops and no theme is added.
                    Case ShapeTypes.MultiPatch
                        ' Non supportato
                        Throw New Exception(My.Resources.Messages.NotSuppShpType)

                    ' Any other code ends the import with the invalid-type message.
                    Case Else
                        ' Tipo errato
                        Throw New Exception(My.Resources.Messages.InvalidShpType)

                End Select

            Loop

            ' Aggiunge il Theme alla mappa
            If Not IsNothing(theme) Then map.vect.themeCollection.Add(theme)

            ' The theme is created before the loop, so even a file with no usable shapes adds an
            ' empty theme.
            Return shpHeader

        Finally
            ' Closes the dbf objects only if they were opened; close errors are ignored so that a
            ' reading exception keeps precedence.
            Try
                ' Chiusura dei file
                If fieldAttrib.labelField <> "" Then
                    dbfDataReader.Close()
                    connection.Close()
                End If
                streamReader.Close()
                fileStream.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Decodes only the 100-byte main header of a shapefile, with the same offsets and byte orders
    ''' as the two import routines, and reads no record.
    ''' </summary>
    Public Function LoadHeaderShp(ByVal fileShp As String) As ShpHeaderType
        Dim fileStream As FileStream = Nothing
        Dim streamReader As StreamReader = Nothing

        Try
            ' Apre il file Shp in lettura
            fileStream = New FileStream(fileShp, FileMode.Open, FileAccess.Read)
            streamReader = New StreamReader((New StreamReader(fileStream)).BaseStream, System.Text.Encoding.Default)

            Dim shpHeader As ShpHeaderType
            Dim headerBuf As Char() = New Char(99) {}

            ' Legge le informazioni dell'Header
            streamReader.Read(headerBuf, 0, 100)
            ' fileLength is in 16-bit words; 1000 means a 2000-byte file.
            shpHeader.fileCode = GetInteger(headerBuf, 0, True)
            shpHeader.fileLength = GetInteger(headerBuf, 24, True)
            shpHeader.version = GetInteger(headerBuf, 28, False)
            shpHeader.shapeType = GetInteger(headerBuf, 32, False)
            shpHeader.xMin = GetDouble(headerBuf, 36, False)
            shpHeader.yMin = GetDouble(headerBuf, 44, False)
            shpHeader.xMax = GetDouble(headerBuf, 52, False)
            shpHeader.yMax = GetDouble(headerBuf, 60, False)
            shpHeader.zMin = GetDouble(headerBuf, 68, False)
            shpHeader.zMax = GetDouble(headerBuf, 76, False)
            shpHeader.mMin = GetDouble(headerBuf, 84, False)
            shpHeader.mMax = GetDouble(headerBuf, 92, False)

            Return shpHeader

        Finally
            Try
                ' Chiusura dei file
                streamReader.Close()
                fileStream.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

#End Region ' Shape

#Region "Manipolazione e Gestione"
    ''' <summary>
    ''' Writes every theme of map as shapefiles in dirShp. For each geometry kind a theme holds, it
    ''' writes a .shp, an .shx and a dBase table named by GetThemeFilename, whose rows carry a
    ''' 1-based ID and the label. Coordinates are first converted from the map's datum and
    ''' projection into coordSystem by VectConvertCoord, and the headers take their extents from
    ''' that converted data. File lengths and record sizes are computed in 16-bit words before
    ''' writing, because both headers carry the total length ahead of the records.
    ''' </summary>
    Public Sub SaveMapToShp(ByRef map As XsdMap.map, ByVal coordSystem As CoordSystemType, ByVal dirShp As String)

        ' Crea il Db dbase
        Dim connection As New OdbcConnection
        Dim command As OdbcCommand

        ' Conversione dei riferimenti dati
        Dim vect As XsdMap.vectType = New XsdMap.vectType()
        Dim mapDatum As XsdDatums.datumType
        ' The map's datum, found by name in gDatums; it and map.proj describe the stored
        ' coordinates that VectConvertCoord converts.
        mapDatum = GetDatum(gDatums, map.datum)
        ' Conversione di datum e proiezione
        vect = VectConvertCoord(map.vect, mapDatum, map.proj, coordSystem)

        ' The output folder doubles as the dBase database, so each CREATE TABLE below produces a
        ' .dbf next to the .shp and .shx.
        connection.ConnectionString = cConnStr.Replace("<dir>", dirShp)
        connection.Open()

        ' Crea i Theme della mappa separando i Theme di geometria diversa

        Dim th As Integer
        ' th also feeds GetThemeFilename, so a long description maps to its first four letters
        ' plus th + 1.
        For th = 0 To vect.themeCollection.Count - 1

            ' Crea lo Shp per geometria puntuale
            ' Verifica se il Tema contiene punti
            If vect.themeCollection(th).pointsCollection.Count > 0 Then

                ' Crea i file
                Dim fileStreamShp As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShp, FileMode.Create, FileAccess.Write)
                ' Paths are dirShp + "\" + theme file name + extension. FileMode.Create replaces
                ' any existing file of that name.
                Dim fileStreamShx As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShx, FileMode.Create, FileAccess.Write)
                Dim streamWriterShp As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShp)).BaseStream, System.Text.Encoding.Default)
                Dim streamWriterShx As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShx)).BaseStream, System.Text.Encoding.Default)

                ' Crea la tabella nel DB
                command = New OdbcCommand(cCreateTableDbf.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th)), connection)
                ' Runs the CREATE TABLE; the resulting dbf shares its base name with the .shp.
                command.ExecuteNonQuery()
                ' Each command is disposed right after use; the connection stays open for the
                ' whole export.
                command.Dispose()

                Dim recSize As Integer
                Dim recOffs As Integer

                ' Inizializza lo Header dello Shp e dello Shx
                Dim fileLength As Integer
                ' 50 header words, plus 4 record-header words and 10 content words (type 2, x 4, y
                ' 4) per point. Three points give 50 + 12 + 30 = 92 words, a 184-byte file.
                fileLength = 50
                fileLength = fileLength + (4 * vect.themeCollection(th).pointsCollection.Count)
                fileLength = fileLength + (10 * vect.themeCollection(th).pointsCollection.Count)
                Dim bufHeader As Char() = New Char(99) {}
                ' File code 9994 and the length are written big-endian. Version 1000 and shape
                ' type 1 (Point) are written little-endian, as the shapefile header requires. The
                ' five integers at 4 through 20 are 0.
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                bufHeader = PutInteger(1, bufHeader, 32, False)
                ' Extent comes from the converted theme bounds. The Z and M ranges are written as
                ' 0, since only x and y are stored.
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                ' The header goes out first. Each record then follows directly, so nothing is
                ' written back once the records start.
                streamWriterShp.Write(bufHeader)

                ' The .shx has the same header, but its length covers only the index: 50 words
                ' plus 4 per record.
                fileLength = 50
                fileLength = fileLength + (4 * vect.themeCollection(th).pointsCollection.Count)
                bufHeader = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                bufHeader = PutInteger(1, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShx.Write(bufHeader)

                ' Index offsets are in 16-bit words from the start of the file. The first record
                ' follows the 50-word header, each later one the previous record's 4-word header
                ' and content.
                recOffs = 50

                Dim p As Integer
                ' Modifica il DB
                ' Inserisce tutti i punti
                For p = 0 To vect.themeCollection(th).pointsCollection.Count - 1

                    ' Inserisce il punto nel DB
                    Dim sql As String = cInsertTableDbf
                    sql = sql.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th))
                    ' IDs start at 1, matching the record numbers written into the .shp.
                    sql = sql.Replace("<id>", CType(p + 1, String).Trim())
                    ' A label has each single quote doubled before it is placed between the
                    ' quotes. A missing or empty label replaces the whole quoted placeholder with
                    ' SQL null.
                    If Not IsNothing(vect.themeCollection(th).pointsCollection(p).label) AndAlso vect.themeCollection(th).pointsCollection(p).label <> "" Then
                        sql = sql.Replace("<name>", CType(IIf(vect.themeCollection(th).pointsCollection(p).label <> "" _
                                , vect.themeCollection(th).pointsCollection(p).label.Replace("'", "''"), "null"), String))
                    Else
                        sql = sql.Replace("'<name>'", "null")
                    End If
                    command = New OdbcCommand(sql, connection)
                    command.ExecuteNonQuery()
                    command.Dispose()

                    ' Shx: Shapes record e offsets
                    recSize = 10
                    ' Index entry: the offset of the record header in words, then the content
                    ' length, which is 10 words for every point.
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(recOffs, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShx.Write(bufHeader)
                    ' Consecutive points get offsets 50, 64, 78 and so on, each step being 4 + 10.
                    recOffs = recOffs + 4 + recSize

                    ' Shp: elemento
                    bufHeader = New Char(7) {}
                    ' Record header: 1-based record number and content length, both big-endian.
                    bufHeader = PutInteger(p + 1, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShp.Write(bufHeader)
                    ' Content buffer of recSize * 2 = 20 chars: type at 0, x at 4, y at 12.
                    bufHeader = New Char((recSize * 2) - 1) {}
                    bufHeader = PutInteger(1, bufHeader, 0, False)
                    bufHeader = PutDouble(vect.themeCollection(th).pointsCollection(p).x, bufHeader, 4, False)
                    bufHeader = PutDouble(vect.themeCollection(th).pointsCollection(p).y, bufHeader, 12, False)
                    streamWriterShp.Write(bufHeader)

                Next

                ' Chiude gli stream
                streamWriterShp.Close()
                ' Closing the writers flushes the buffered header and records. The FileStreams
                ' they wrap are closed right after.
                streamWriterShx.Close()
                fileStreamShp.Close()
                fileStreamShx.Close()

            End If

            ' Crea lo Shp per geometria multipunto
            ' Verifica se il Tema contiene multipunti
            If vect.themeCollection(th).multiPointsCollection.Count > 0 Then

                ' Crea i file
                Dim fileStreamShp As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShp, FileMode.Create, FileAccess.Write)
                Dim fileStreamShx As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShx, FileMode.Create, FileAccess.Write)
                Dim streamWriterShp As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShp)).BaseStream, System.Text.Encoding.Default)
                Dim streamWriterShx As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShx)).BaseStream, System.Text.Encoding.Default)

                ' Crea la tabella nel DB
                command = New OdbcCommand(cCreateTableDbf.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th)), connection)
                command.ExecuteNonQuery()
                command.Dispose()

                Dim recSize As Integer
                Dim recOffs As Integer

                ' Calcola il numero totale dei punti nei multipunti
                Dim nTotalPoints As Integer = 0
                Dim lcp As Integer
                ' Total points across all multipoints, needed for the file length before any
                ' record is written.
                For lcp = 0 To vect.themeCollection(th).multiPointsCollection.Count - 1
                    nTotalPoints = nTotalPoints + vect.themeCollection(th).multiPointsCollection(lcp).pointsCollection.Count
                Next

                ' Inizializza lo Header dello Shp e dello Shx
                Dim fileLength As Integer
                fileLength = 50
                ' Per multipoint: 4 header words, 20 fixed content words (type 2, box 16, count 2)
                ' and 8 per point. Two multipoints with 2 and 3 points give 50 + 8 + 40 + 40 = 138
                ' words.
                fileLength = fileLength + (4 * vect.themeCollection(th).multiPointsCollection.Count)
                fileLength = fileLength + (20 * vect.themeCollection(th).multiPointsCollection.Count)
                fileLength = fileLength + (8 * nTotalPoints)
                Dim bufHeader As Char() = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                ' Shape type 8 (MultiPoint), little-endian like the version.
                bufHeader = PutInteger(8, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShp.Write(bufHeader)

                fileLength = 50
                ' Index length: 50 words plus 4 per multipoint.
                fileLength = fileLength + (4 * vect.themeCollection(th).multiPointsCollection.Count)
                bufHeader = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                bufHeader = PutInteger(8, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShx.Write(bufHeader)

                ' Offsets start right after the 50-word header, as for point themes.
                recOffs = 50

                Dim p As Integer
                ' Modifica il DB
                ' Inserisce tutti i multipunti
                For p = 0 To vect.themeCollection(th).multiPointsCollection.Count - 1

                    Dim sql As String = cInsertTableDbf
                    sql = sql.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th))
                    sql = sql.Replace("<id>", CType(p + 1, String).Trim())
                    If Not IsNothing(vect.themeCollection(th).multiPointsCollection(p).label) AndAlso vect.themeCollection(th).multiPointsCollection(p).label <> "" Then
                        sql = sql.Replace("<name>", CType(IIf(vect.themeCollection(th).multiPointsCollection(p).label <> "" _
                                , vect.themeCollection(th).multiPointsCollection(p).label.Replace("'", "''"), "null"), String))
                    Else
                        sql = sql.Replace("'<name>'", "null")
                    End If
                    command = New OdbcCommand(sql, connection)
                    command.ExecuteNonQuery()
                    command.Dispose()

                    ' Shx: Shapes record e offsets
                    recSize = 20 + (8 * vect.themeCollection(th).multiPointsCollection(p).pointsCollection.Count)
                    ' recSize = 20 + 8 per point; 2 points give 36 words and a 72-char content
                    ' buffer.
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(recOffs, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShx.Write(bufHeader)
                    ' The next record starts after this record's 4-word header and its content.
                    recOffs = recOffs + 4 + recSize

                    ' Shp: elemento
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(p + 1, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShp.Write(bufHeader)
                    ' Content layout: type at 0, box at 4 to 35, count at 36, then x/y pairs at 40
                    ' + 16 * i. With 2 points the last y ends at byte 72, filling the buffer
                    ' exactly.
                    bufHeader = New Char((recSize * 2) - 1) {}
                    bufHeader = PutInteger(8, bufHeader, 0, False)
                    ' The multipoint's own bounds, already in output units from VectConvertCoord,
                    ' are written as its box.
                    bufHeader = PutDouble(vect.themeCollection(th).multiPointsCollection(p).bounds.minx, bufHeader, 4, False)
                    bufHeader = PutDouble(vect.themeCollection(th).multiPointsCollection(p).bounds.miny, bufHeader, 12, False)
                    bufHeader = PutDouble(vect.themeCollection(th).multiPointsCollection(p).bounds.maxx, bufHeader, 20, False)
                    bufHeader = PutDouble(vect.themeCollection(th).multiPointsCollection(p).bounds.maxy, bufHeader, 28, False)
                    ' The point count written here must equal the pairs below, since recSize was
                    ' derived from the same count.
                    bufHeader = PutInteger(vect.themeCollection(th).multiPointsCollection(p).pointsCollection.Count, bufHeader, 36, False)

                    ' Inserisce tutti i punti
                    Dim i As Integer
                    For i = 0 To vect.themeCollection(th).multiPointsCollection(p).pointsCollection.Count - 1
                        bufHeader = PutDouble(vect.themeCollection(th).multiPointsCollection(p).pointsCollection(i).x, bufHeader, (i * 16) + 40, False)
                        bufHeader = PutDouble(vect.themeCollection(th).multiPointsCollection(p).pointsCollection(i).y, bufHeader, (i * 16) + 48, False)
                    Next
                    ' The whole record content is written in one call after the buffer is filled.
                    streamWriterShp.Write(bufHeader)
                Next

                ' Chiude gli stream
                streamWriterShp.Close()
                streamWriterShx.Close()
                fileStreamShp.Close()
                fileStreamShx.Close()
            End If

            ' Crea lo Shp per geometria multilinea
            ' Verifica se il Tema contiene linee
            If vect.themeCollection(th).polyLinesCollection.Count > 0 Then

                ' Crea i file
                Dim fileStreamShp As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShp, FileMode.Create, FileAccess.Write)
                Dim fileStreamShx As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShx, FileMode.Create, FileAccess.Write)
                Dim streamWriterShp As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShp)).BaseStream, System.Text.Encoding.Default)
                Dim streamWriterShx As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShx)).BaseStream, System.Text.Encoding.Default)

                ' Crea la tabella nel DB
                command = New OdbcCommand(cCreateTableDbf.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th)), connection)
                command.ExecuteNonQuery()
                command.Dispose()

                Dim recSize As Integer
                Dim recOffs As Integer

                ' Calcola il numero totale delle parti e dei punti nelle PolyLine
                Dim nTotalParts As Integer = 0
                ' Totals over all polylines, needed for the .shp length before the first record.
                Dim nTotalPoints As Integer = 0
                Dim lcp1 As Integer
                Dim lcp2 As Integer
                For lcp1 = 0 To vect.themeCollection(th).polyLinesCollection.Count - 1
                    nTotalParts = nTotalParts + vect.themeCollection(th).polyLinesCollection(lcp1).partsCollection.Count
                    For lcp2 = 0 To vect.themeCollection(th).polyLinesCollection(lcp1).partsCollection.Count - 1
                        nTotalPoints = nTotalPoints + vect.themeCollection(th).polyLinesCollection(lcp1).partsCollection(lcp2).pointsCollection.Count
                    Next
                Next

                ' Inizializza lo Header dello Shp e dello Shx
                Dim fileLength As Integer
                fileLength = 50
                ' Per polyline: 4 header words, 22 fixed content words (type 2, box 16, part count
                ' 2, point count 2), 2 per part start and 8 per point.
                fileLength = fileLength + (4 * vect.themeCollection(th).polyLinesCollection.Count)
                fileLength = fileLength + (22 * vect.themeCollection(th).polyLinesCollection.Count)
                fileLength = fileLength + (2 * nTotalParts)
                fileLength = fileLength + (8 * nTotalPoints)
                Dim bufHeader As Char() = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                ' Shape type 3 (PolyLine).
                bufHeader = PutInteger(3, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShp.Write(bufHeader)

                fileLength = 50
                ' Index length: 50 words plus 4 per polyline.
                fileLength = fileLength + (4 * vect.themeCollection(th).polyLinesCollection.Count)
                bufHeader = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                bufHeader = PutInteger(3, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShx.Write(bufHeader)

                recOffs = 50

                Dim p As Integer
                ' Modifica il DB
                ' Inserisce tutte le PolyLine
                For p = 0 To vect.themeCollection(th).polyLinesCollection.Count - 1

                    Dim sql As String = cInsertTableDbf
                    sql = sql.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th))
                    sql = sql.Replace("<id>", CType(p + 1, String).Trim())
                    If Not IsNothing(vect.themeCollection(th).polyLinesCollection(p).label) AndAlso vect.themeCollection(th).polyLinesCollection(p).label <> "" Then
                        sql = sql.Replace("<name>", CType(IIf(vect.themeCollection(th).polyLinesCollection(p).label <> "" _
                                , vect.themeCollection(th).polyLinesCollection(p).label.Replace("'", "''"), "null"), String))
                    Else
                        sql = sql.Replace("'<name>'", "null")
                    End If
                    command = New OdbcCommand(sql, connection)
                    command.ExecuteNonQuery()
                    command.Dispose()

                    ' This polyline's point total, written as its point count and used in recSize.
                    Dim nPartsNPoints As Integer = 0
                    Dim lcp As Integer
                    For lcp = 0 To vect.themeCollection(th).polyLinesCollection(p).partsCollection.Count - 1
                        nPartsNPoints = nPartsNPoints + vect.themeCollection(th).polyLinesCollection(p).partsCollection(lcp).pointsCollection.Count
                    Next

                    ' Shx: Shapes record e offsets
                    recSize = 22
                    ' A polyline with parts of 3 and 2 points needs 22 + 4 + 40 = 66 words, so the
                    ' content buffer is 132 chars.
                    recSize = recSize + (2 * vect.themeCollection(th).polyLinesCollection(p).partsCollection.Count)
                    recSize = recSize + (8 * nPartsNPoints)
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(recOffs, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShx.Write(bufHeader)
                    recOffs = recOffs + 4 + recSize

                    ' Shp: elemento
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(p + 1, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShp.Write(bufHeader)
                    ' Content layout: type 0, box 4 to 35, part count 36, point count 40, part
                    ' starts from 44, points after them.
                    bufHeader = New Char((recSize * 2) - 1) {}
                    bufHeader = PutInteger(3, bufHeader, 0, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polyLinesCollection(p).bounds.minx, bufHeader, 4, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polyLinesCollection(p).bounds.miny, bufHeader, 12, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polyLinesCollection(p).bounds.maxx, bufHeader, 20, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polyLinesCollection(p).bounds.maxy, bufHeader, 28, False)
                    ' Part and point counts must agree with what follows, since readers size their
                    ' reads from them.
                    bufHeader = PutInteger(vect.themeCollection(th).polyLinesCollection(p).partsCollection.Count, bufHeader, 36, False)
                    bufHeader = PutInteger(nPartsNPoints, bufHeader, 40, False)

                    ' Inserisce tutte le partenze delle parti
                    Dim nSt As Integer = 0
                    Dim i As Integer
                    ' Each part's start is the running total of the points in earlier parts. Parts
                    ' of 3 and 2 points give starts 0 and 3, at bytes 44 and 48.
                    For i = 0 To vect.themeCollection(th).polyLinesCollection(p).partsCollection.Count - 1
                        bufHeader = PutInteger(nSt, bufHeader, 44 + (i * 4), False)
                        nSt = nSt + vect.themeCollection(th).polyLinesCollection(p).partsCollection(i).pointsCollection.Count
                    Next

                    ' Inserisce tutti i punti
                    Dim start As Integer = 44 + (4 * vect.themeCollection(th).polyLinesCollection(p).partsCollection.Count)
                    ' Points follow the part table at 44 + 4 * parts: with 2 parts they start at
                    ' byte 52, and 5 points fill up to 132, the end of the buffer.
                    Dim j As Integer
                    For i = 0 To vect.themeCollection(th).polyLinesCollection(p).partsCollection.Count - 1
                        For j = 0 To vect.themeCollection(th).polyLinesCollection(p).partsCollection(i).pointsCollection.Count - 1
                            bufHeader = PutDouble(vect.themeCollection(th).polyLinesCollection(p).partsCollection(i).pointsCollection(j).x, bufHeader, start, False)
                            bufHeader = PutDouble(vect.themeCollection(th).polyLinesCollection(p).partsCollection(i).pointsCollection(j).y, bufHeader, start + 8, False)
                            start = start + 16
                        Next
                    Next
                    ' One write per record, after part table and points are in place.
                    streamWriterShp.Write(bufHeader)
                Next

                ' Chiude gli stream
                streamWriterShp.Close()
                streamWriterShx.Close()
                fileStreamShp.Close()
                fileStreamShx.Close()
            End If

            ' Crea lo Shp per geometria poligonale
            ' Verifica se il Tema contiene poligoni
            If vect.themeCollection(th).polygonsCollection.Count > 0 Then

                ' Crea i file
                Dim fileStreamShp As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShp, FileMode.Create, FileAccess.Write)
                ' Same file, table and layout handling as the polyline branch; only the shape type
                ' (5, Polygon) and the source collection differ.
                Dim fileStreamShx As FileStream = _
                        New FileStream(dirShp & "\" & GetThemeFilename(vect.themeCollection(th).desc, th) & cExtShx, FileMode.Create, FileAccess.Write)
                Dim streamWriterShp As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShp)).BaseStream, System.Text.Encoding.Default)
                Dim streamWriterShx As StreamWriter = _
                        New StreamWriter((New StreamWriter(fileStreamShx)).BaseStream, System.Text.Encoding.Default)

                ' Crea la tabella nel DB
                command = New OdbcCommand(cCreateTableDbf.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th)), connection)
                command.ExecuteNonQuery()
                command.Dispose()

                Dim recSize As Integer
                Dim recOffs As Integer

                ' Calcola il numero totale delle parti e dei punti nelle Polygon
                Dim nTotalParts As Integer = 0
                Dim nTotalPoints As Integer = 0
                Dim lcp1 As Integer
                Dim lcp2 As Integer
                For lcp1 = 0 To vect.themeCollection(th).polygonsCollection.Count - 1
                    nTotalParts = nTotalParts + vect.themeCollection(th).polygonsCollection(lcp1).partsCollection.Count
                    For lcp2 = 0 To vect.themeCollection(th).polygonsCollection(lcp1).partsCollection.Count - 1
                        nTotalPoints = nTotalPoints + vect.themeCollection(th).polygonsCollection(lcp1).partsCollection(lcp2).pointsCollection.Count
                    Next
                Next

                ' Inizializza lo Header dello Shp e dello Shx
                Dim fileLength As Integer
                fileLength = 50
                ' Same length formula as for polylines: 4 + 22 words per polygon, plus 2 per ring
                ' start and 8 per point.
                fileLength = fileLength + (4 * vect.themeCollection(th).polygonsCollection.Count)
                fileLength = fileLength + (22 * vect.themeCollection(th).polygonsCollection.Count)
                fileLength = fileLength + (2 * nTotalParts)
                fileLength = fileLength + (8 * nTotalPoints)
                Dim bufHeader As Char() = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                ' Shape type 5 (Polygon).
                bufHeader = PutInteger(5, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShp.Write(bufHeader)

                fileLength = 50
                fileLength = fileLength + (4 * vect.themeCollection(th).polygonsCollection.Count)
                bufHeader = New Char(99) {}
                bufHeader = PutInteger(9994, bufHeader, 0, True)
                bufHeader = PutInteger(0, bufHeader, 4, True)
                bufHeader = PutInteger(0, bufHeader, 8, True)
                bufHeader = PutInteger(0, bufHeader, 12, True)
                bufHeader = PutInteger(0, bufHeader, 16, True)
                bufHeader = PutInteger(0, bufHeader, 20, True)
                bufHeader = PutInteger(fileLength, bufHeader, 24, True)
                bufHeader = PutInteger(1000, bufHeader, 28, False)
                bufHeader = PutInteger(5, bufHeader, 32, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.minx, bufHeader, 36, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.miny, bufHeader, 44, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxx, bufHeader, 52, False)
                bufHeader = PutDouble(vect.themeCollection(th).bounds.maxy, bufHeader, 60, False)
                bufHeader = PutDouble(0.0, bufHeader, 68, False)
                bufHeader = PutDouble(0.0, bufHeader, 76, False)
                bufHeader = PutDouble(0.0, bufHeader, 84, False)
                bufHeader = PutDouble(0.0, bufHeader, 92, False)
                streamWriterShx.Write(bufHeader)

                recOffs = 50

                Dim p As Integer
                ' Modifica il DB
                ' Inserisce tutti i Poligoni
                For p = 0 To vect.themeCollection(th).polygonsCollection.Count - 1

                    Dim sql As String = cInsertTableDbf
                    sql = sql.Replace("<table>", GetThemeFilename(vect.themeCollection(th).desc, th))
                    sql = sql.Replace("<id>", CType(p + 1, String).Trim())
                    If Not IsNothing(vect.themeCollection(th).polygonsCollection(p).label) AndAlso vect.themeCollection(th).polygonsCollection(p).label <> "" Then
                        sql = sql.Replace("<name>", CType(IIf(vect.themeCollection(th).polygonsCollection(p).label <> "" _
                                , vect.themeCollection(th).polygonsCollection(p).label.Replace("'", "''"), "null"), String))
                    Else
                        sql = sql.Replace("'<name>'", "null")
                    End If
                    command = New OdbcCommand(sql, connection)
                    command.ExecuteNonQuery()
                    command.Dispose()

                    Dim nPartsNPoints As Integer = 0
                    Dim lcp As Integer
                    For lcp = 0 To vect.themeCollection(th).polygonsCollection(p).partsCollection.Count - 1
                        nPartsNPoints = nPartsNPoints + vect.themeCollection(th).polygonsCollection(p).partsCollection(lcp).pointsCollection.Count
                    Next

                    ' Shx: Shapes record e offsets
                    recSize = 22
                    ' recSize = 22 + 2 per ring + 8 per point, e.g. one ring of 5 points gives 22
                    ' + 2 + 40 = 64 words.
                    recSize = recSize + (2 * vect.themeCollection(th).polygonsCollection(p).partsCollection.Count)
                    recSize = recSize + (8 * nPartsNPoints)
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(recOffs, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShx.Write(bufHeader)
                    recOffs = recOffs + 4 + recSize

                    ' Shp: elemento
                    bufHeader = New Char(7) {}
                    bufHeader = PutInteger(p + 1, bufHeader, 0, True)
                    bufHeader = PutInteger(recSize, bufHeader, 4, True)
                    streamWriterShp.Write(bufHeader)
                    bufHeader = New Char((recSize * 2) - 1) {}
                    bufHeader = PutInteger(5, bufHeader, 0, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polygonsCollection(p).bounds.minx, bufHeader, 4, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polygonsCollection(p).bounds.miny, bufHeader, 12, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polygonsCollection(p).bounds.maxx, bufHeader, 20, False)
                    bufHeader = PutDouble(vect.themeCollection(th).polygonsCollection(p).bounds.maxy, bufHeader, 28, False)
                    bufHeader = PutInteger(vect.themeCollection(th).polygonsCollection(p).partsCollection.Count, bufHeader, 36, False)
                    bufHeader = PutInteger(nPartsNPoints, bufHeader, 40, False)

                    ' Inserisce tutte le partenze delle parti
                    Dim nSt As Integer = 0
                    Dim i As Integer
                    For i = 0 To vect.themeCollection(th).polygonsCollection(p).partsCollection.Count - 1
                        ' Ring starts are the cumulative point counts of earlier rings, the first
                        ' always 0.
                        bufHeader = PutInteger(nSt, bufHeader, 44 + (i * 4), False)
                        nSt = nSt + vect.themeCollection(th).polygonsCollection(p).partsCollection(i).pointsCollection.Count
                    Next

                    ' Inserisce tutti i punti
                    Dim start As Integer = 44 + (4 * vect.themeCollection(th).polygonsCollection(p).partsCollection.Count)
                    ' Points start right after the ring table, at byte 44 + 4 * rings.
                    Dim j As Integer
                    For i = 0 To vect.themeCollection(th).polygonsCollection(p).partsCollection.Count - 1
                        For j = 0 To vect.themeCollection(th).polygonsCollection(p).partsCollection(i).pointsCollection.Count - 1
                            bufHeader = PutDouble(vect.themeCollection(th).polygonsCollection(p).partsCollection(i).pointsCollection(j).x, bufHeader, start, False)
                            bufHeader = PutDouble(vect.themeCollection(th).polygonsCollection(p).partsCollection(i).pointsCollection(j).y, bufHeader, start + 8, False)
                            start = start + 16
                        Next
                    Next
                    streamWriterShp.Write(bufHeader)
                Next

                ' Chiude gli stream
                streamWriterShp.Close()
                streamWriterShx.Close()
                fileStreamShp.Close()
                fileStreamShx.Close()
            End If

        Next

        ' Closes the dBase connection once every table is written.
        connection.Close()

    End Sub

    ''' <summary>
    ''' Recomputes every bounding box in map.vect from the coordinates themselves. The map box
    ''' covers icons, comments and all theme geometry; each theme box covers that theme's points,
    ''' multipoints, polylines and polygons; each multipoint, polyline and polygon box covers its
    ''' own points. Boxes start from a sentinel pair, so the first point sets all four edges. A box
    ''' that still holds a sentinel after its loop had no points and is set to Nothing.
    ''' </summary>
    Public Sub SetVectBounds(ByRef map As XsdMap.map)

        ' Sentinels: any real coordinate is above MinValue and below MaxValue, so the first one
        ' replaces both the max and the min edge.
        map.vect.bounds.maxx = Decimal.MinValue
        map.vect.bounds.minx = Decimal.MaxValue
        map.vect.bounds.maxy = Decimal.MinValue
        map.vect.bounds.miny = Decimal.MaxValue

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As Integer
        ' Icons and comments widen only the map box; they belong to no theme.
        For i = 0 To map.vect.iconCollection.Count - 1
            If map.vect.iconCollection(i).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.iconCollection(i).x
            If map.vect.iconCollection(i).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.iconCollection(i).x
            If map.vect.iconCollection(i).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.iconCollection(i).y
            If map.vect.iconCollection(i).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.iconCollection(i).y
        Next
        For j = 0 To map.vect.commentCollection.Count - 1
            If map.vect.commentCollection(j).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.commentCollection(j).x
            If map.vect.commentCollection(j).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.commentCollection(j).x
            If map.vect.commentCollection(j).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.commentCollection(j).y
            If map.vect.commentCollection(j).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.commentCollection(j).y
        Next
        For k = 0 To map.vect.themeCollection.Count - 1
            ' Each theme box is rebuilt from scratch, discarding its previous value.
            map.vect.themeCollection(k).bounds.maxx = Decimal.MinValue
            map.vect.themeCollection(k).bounds.minx = Decimal.MaxValue
            map.vect.themeCollection(k).bounds.maxy = Decimal.MinValue
            map.vect.themeCollection(k).bounds.miny = Decimal.MaxValue
            For l = 0 To map.vect.themeCollection(k).pointsCollection.Count - 1
                If map.vect.themeCollection(k).pointsCollection(l).x > map.vect.themeCollection(k).bounds.maxx Then map.vect.themeCollection(k).bounds.maxx = map.vect.themeCollection(k).pointsCollection(l).x
                If map.vect.themeCollection(k).pointsCollection(l).x < map.vect.themeCollection(k).bounds.minx Then map.vect.themeCollection(k).bounds.minx = map.vect.themeCollection(k).pointsCollection(l).x
                If map.vect.themeCollection(k).pointsCollection(l).y > map.vect.themeCollection(k).bounds.maxy Then map.vect.themeCollection(k).bounds.maxy = map.vect.themeCollection(k).pointsCollection(l).y
                If map.vect.themeCollection(k).pointsCollection(l).y < map.vect.themeCollection(k).bounds.miny Then map.vect.themeCollection(k).bounds.miny = map.vect.themeCollection(k).pointsCollection(l).y

                If map.vect.themeCollection(k).pointsCollection(l).x > map.vect.bounds.maxx Then map.vect.bounds.maxx = map.vect.themeCollection(k).pointsCollection(l).x
                If map.vect.themeCollection(k).pointsCollection(l).x < map.vect.bounds.minx Then map.vect.bounds.minx = map.vect.themeCollection(k).pointsCollection(l).x
                If map.vect.themeCollection(k).pointsCollection(l).y > map.vect.bounds.maxy Then map.vect.bounds.maxy = map.vect.themeCollection(k).pointsCollection(l).y
                If map.vect.themeCollection(k).pointsCollection(l).y < map.vect.bounds.miny Then map.vect.bounds.miny = map.vect.themeCollection(k).pointsCollection(l).y
            Next
            For m = 0 To map.vect.themeCollection(k).multiPointsCollection.Count - 1
                ' Each multipoint box is reset the same way, then widened by its points, which
                ' also widen the theme and map boxes.
                map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxx = Decimal.MinValue
                map.vect.themeCollection(k).multiPointsCollection(m).bounds.minx = Decimal.MaxValue
                map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxy = Decimal.MinValue
                map.vect.themeCollection(k).multiPointsCollection(m).bounds.miny = Decimal.MaxValue
                For n = 0 To map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection.Count - 1
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x > map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxx Then
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxx = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x < map.vect.themeCollection(k).multiPointsCollection(m).bounds.minx Then
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.minx = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y > map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxy Then
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxy = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y < map.vect.themeCollection(k).multiPointsCollection(m).bounds.miny Then
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.miny = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x > map.vect.themeCollection(k).bounds.maxx Then
                        map.vect.themeCollection(k).bounds.maxx = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x < map.vect.themeCollection(k).bounds.minx Then
                        map.vect.themeCollection(k).bounds.minx = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y > map.vect.themeCollection(k).bounds.maxy Then
                        map.vect.themeCollection(k).bounds.maxy = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y < map.vect.themeCollection(k).bounds.miny Then
                        map.vect.themeCollection(k).bounds.miny = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x > map.vect.bounds.maxx Then
                        map.vect.bounds.maxx = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x < map.vect.bounds.minx Then
                        map.vect.bounds.minx = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y > map.vect.bounds.maxy Then
                        map.vect.bounds.maxy = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y
                    End If
                    If map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y < map.vect.bounds.miny Then
                        map.vect.bounds.miny = map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y
                    End If
                Next
                ' An empty multipoint leaves maxx at MinValue, so the test is true and its bounds
                ' become Nothing rather than an inverted box.
                If map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxx = Decimal.MinValue Or _
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.minx = Decimal.MaxValue Or _
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.maxy = Decimal.MinValue Or _
                        map.vect.themeCollection(k).multiPointsCollection(m).bounds.miny = Decimal.MaxValue Then
                    map.vect.themeCollection(k).multiPointsCollection(m).bounds = Nothing
                End If
            Next
            For o = 0 To map.vect.themeCollection(k).polyLinesCollection.Count - 1
                map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxx = Decimal.MinValue
                map.vect.themeCollection(k).polyLinesCollection(o).bounds.minx = Decimal.MaxValue
                map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxy = Decimal.MinValue
                map.vect.themeCollection(k).polyLinesCollection(o).bounds.miny = Decimal.MaxValue
                For p = 0 To map.vect.themeCollection(k).polyLinesCollection(o).partsCollection.Count - 1
                    For q = 0 To map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection.Count - 1
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x > map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxx Then
                            map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxx = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x < map.vect.themeCollection(k).polyLinesCollection(o).bounds.minx Then
                            map.vect.themeCollection(k).polyLinesCollection(o).bounds.minx = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y > map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxy Then
                            map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxy = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y < map.vect.themeCollection(k).polyLinesCollection(o).bounds.miny Then
                            map.vect.themeCollection(k).polyLinesCollection(o).bounds.miny = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x > map.vect.themeCollection(k).bounds.maxx Then
                            map.vect.themeCollection(k).bounds.maxx = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x < map.vect.themeCollection(k).bounds.minx Then
                            map.vect.themeCollection(k).bounds.minx = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y > map.vect.themeCollection(k).bounds.maxy Then
                            map.vect.themeCollection(k).bounds.maxy = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y < map.vect.themeCollection(k).bounds.miny Then
                            map.vect.themeCollection(k).bounds.miny = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x > map.vect.bounds.maxx Then
                            map.vect.bounds.maxx = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x < map.vect.bounds.minx Then
                            map.vect.bounds.minx = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y > map.vect.bounds.maxy Then
                            map.vect.bounds.maxy = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y
                        End If
                        If map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y < map.vect.bounds.miny Then
                            map.vect.bounds.miny = map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y
                        End If
                    Next
                Next
                ' A polyline with no points in any part gets no box.
                If map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxx = Decimal.MinValue Or _
                        map.vect.themeCollection(k).polyLinesCollection(o).bounds.minx = Decimal.MaxValue Or _
                        map.vect.themeCollection(k).polyLinesCollection(o).bounds.maxy = Decimal.MinValue Or _
                        map.vect.themeCollection(k).polyLinesCollection(o).bounds.miny = Decimal.MaxValue Then
                    map.vect.themeCollection(k).polyLinesCollection(o).bounds = Nothing
                End If
            Next
            For r = 0 To map.vect.themeCollection(k).polygonsCollection.Count - 1
                map.vect.themeCollection(k).polygonsCollection(r).bounds.maxx = Decimal.MinValue
                map.vect.themeCollection(k).polygonsCollection(r).bounds.minx = Decimal.MaxValue
                map.vect.themeCollection(k).polygonsCollection(r).bounds.maxy = Decimal.MinValue
                map.vect.themeCollection(k).polygonsCollection(r).bounds.miny = Decimal.MaxValue
                For s = 0 To map.vect.themeCollection(k).polygonsCollection(r).partsCollection.Count - 1
                    For t = 0 To map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection.Count - 1
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x > map.vect.themeCollection(k).polygonsCollection(r).bounds.maxx Then
                            map.vect.themeCollection(k).polygonsCollection(r).bounds.maxx = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x < map.vect.themeCollection(k).polygonsCollection(r).bounds.minx Then
                            map.vect.themeCollection(k).polygonsCollection(r).bounds.minx = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y > map.vect.themeCollection(k).polygonsCollection(r).bounds.maxy Then
                            map.vect.themeCollection(k).polygonsCollection(r).bounds.maxy = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y < map.vect.themeCollection(k).polygonsCollection(r).bounds.miny Then
                            map.vect.themeCollection(k).polygonsCollection(r).bounds.miny = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x > map.vect.themeCollection(k).bounds.maxx Then
                            map.vect.themeCollection(k).bounds.maxx = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x < map.vect.themeCollection(k).bounds.minx Then
                            map.vect.themeCollection(k).bounds.minx = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y > map.vect.themeCollection(k).bounds.maxy Then
                            map.vect.themeCollection(k).bounds.maxy = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y < map.vect.themeCollection(k).bounds.miny Then
                            map.vect.themeCollection(k).bounds.miny = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x > map.vect.bounds.maxx Then
                            map.vect.bounds.maxx = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x < map.vect.bounds.minx Then
                            map.vect.bounds.minx = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y > map.vect.bounds.maxy Then
                            map.vect.bounds.maxy = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y
                        End If
                        If map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y < map.vect.bounds.miny Then
                            map.vect.bounds.miny = map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y
                        End If
                    Next
                Next
                ' A polygon with no points in any ring gets no box.
                If map.vect.themeCollection(k).polygonsCollection(r).bounds.maxx = Decimal.MinValue Or _
                        map.vect.themeCollection(k).polygonsCollection(r).bounds.minx = Decimal.MaxValue Or _
                        map.vect.themeCollection(k).polygonsCollection(r).bounds.maxy = Decimal.MinValue Or _
                        map.vect.themeCollection(k).polygonsCollection(r).bounds.miny = Decimal.MaxValue Then
                    map.vect.themeCollection(k).polygonsCollection(r).bounds = Nothing
                End If
            Next
            ' A theme with no geometry ends with no box as well.
            If map.vect.themeCollection(k).bounds.maxx = Decimal.MinValue Or _
                map.vect.themeCollection(k).bounds.minx = Decimal.MaxValue Or _
                map.vect.themeCollection(k).bounds.maxy = Decimal.MinValue Or _
                map.vect.themeCollection(k).bounds.miny = Decimal.MaxValue Then
                map.vect.themeCollection(k).bounds = Nothing
            End If
        Next
        ' An empty map ends with map.vect.bounds = Nothing, which callers reading the extent must
        ' handle.
        If map.vect.bounds.maxx = Decimal.MinValue Or _
                    map.vect.bounds.minx = Decimal.MaxValue Or _
                    map.vect.bounds.maxy = Decimal.MinValue Or _
                    map.vect.bounds.miny = Decimal.MaxValue Then
            map.vect.bounds = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reprojects every coordinate in map.vect in place, from datumOld/projectionOld to
    ''' datumNew/projectionNew, then rebuilds all boxes with SetVectBounds. Each point goes through
    ''' an inverse projection under the old settings and a forward projection under the new ones.
    ''' When either step returns Nothing, the point keeps its old coordinates. Nothing happens when
    ''' map.vect is Nothing or when the old and new settings compare equal.
    ''' </summary>
    Public Sub VectConvertDatumProj(ByRef map As XsdMap.map, _
                                    ByVal datumOld As XsdDatums.datumType, ByVal projectionOld As XsdMap.projType, _
                                    ByVal datumNew As XsdDatums.datumType, ByVal projectionNew As XsdMap.projType)

        If IsNothing(map.vect) Then Exit Sub
        ' Verifica se sono uguali datum e proiezione
        If datumOld.name = datumNew.name And projectionOld.name = projectionNew.name And _
                projectionOld.falseEasting = projectionNew.falseEasting And projectionOld.falseNorthing = projectionNew.falseNorthing And _
                projectionOld.centerLon = projectionNew.centerLon And projectionOld.centerLat = projectionNew.centerLat And _
                projectionOld.scaleX = projectionNew.scaleX And projectionOld.scaleY = projectionNew.scaleY And _
                projectionOld.centerLineAzimuth = projectionNew.centerLineAzimuth And projectionOld.centerLineBearing = projectionNew.centerLineBearing And _
                projectionOld.firstStdLat = projectionNew.firstStdLat And projectionOld.secondStdLat = projectionNew.secondStdLat Then
            ' Reached only when nothing would change. The datums are compared by name alone, the
            ' projections by name and ten parameters, and a difference in any of them forces a
            ' full pass.
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To map.vect.iconCollection.Count - 1
            ' Unprojected project geographic coordinates
            Dim cartFrom As New Coordinates.CartMeters(map.vect.iconCollection(i).x, map.vect.iconCollection(i).y, 0)
            ' Icons hold projected map coordinates. They are unprojected with the old settings,
            ' taking Z as 0, and reprojected with the new ones.
            Dim geoRad As Coordinates.GeoCoordRad = cartFrom.ProjectionInverse(datumOld, projectionOld)
            If Not IsNothing(geoRad) Then
                ' Geographical/projected cartesian coordinates
                Dim cartMetersTo As Coordinates.CartMeters = geoRad.ProjectionForward(datumNew, projectionNew)
                ' A failed forward step leaves the icon at its old position instead of a partial
                ' result.
                If Not IsNothing(cartMetersTo) Then
                    map.vect.iconCollection(i).x = CType(cartMetersTo.X, Decimal)
                    map.vect.iconCollection(i).y = CType(cartMetersTo.Y, Decimal)
                End If
            End If
        Next

        Dim j As Integer
        For j = 0 To map.vect.commentCollection.Count - 1
            ' Unprojected project geographic coordinates
            Dim cartFrom As New Coordinates.CartMeters(map.vect.commentCollection(j).x, map.vect.commentCollection(j).y, 0)
            Dim geoRad As Coordinates.GeoCoordRad = cartFrom.ProjectionInverse(datumOld, projectionOld)
            If Not IsNothing(geoRad) Then
                ' Geographical/projected cartesian coordinates
                Dim cartMetersTo As Coordinates.CartMeters = geoRad.ProjectionForward(datumNew, projectionNew)
                If Not IsNothing(cartMetersTo) Then
                    map.vect.commentCollection(j).x = CType(cartMetersTo.X, Decimal)
                    map.vect.commentCollection(j).y = CType(cartMetersTo.Y, Decimal)
                End If
            End If
        Next

        Dim k As Integer
        For k = 0 To map.vect.themeCollection.Count - 1

            Dim l As Integer
            For l = 0 To map.vect.themeCollection(k).pointsCollection.Count - 1
                ' Unprojected project geographic coordinates
                Dim cartFrom As New Coordinates.CartMeters(map.vect.themeCollection(k).pointsCollection(l).x, map.vect.themeCollection(k).pointsCollection(l).y, 0)
                ' Theme points follow the same inverse-then-forward path; failures leave the point
                ' unchanged.
                Dim geoRad As Coordinates.GeoCoordRad = cartFrom.ProjectionInverse(datumOld, projectionOld)
                If Not IsNothing(geoRad) Then
                    ' Geographical/projected cartesian coordinates
                    Dim cartMetersTo As Coordinates.CartMeters = geoRad.ProjectionForward(datumNew, projectionNew)
                    If Not IsNothing(cartMetersTo) Then
                        map.vect.themeCollection(k).pointsCollection(l).x = CType(cartMetersTo.X, Decimal)
                        map.vect.themeCollection(k).pointsCollection(l).y = CType(cartMetersTo.Y, Decimal)
                    End If
                End If
            Next
            Dim m As Integer
            For m = 0 To map.vect.themeCollection(k).multiPointsCollection.Count - 1
                Dim n As Integer
                For n = 0 To map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection.Count - 1
                    ' Unprojected project geographic coordinates
                    Dim cartFrom As New Coordinates.CartMeters(map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x, map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y, 0)
                    ' Each point of a multipoint is converted on its own, so a failure leaves only
                    ' that point in the old system.
                    Dim geoRad As Coordinates.GeoCoordRad = cartFrom.ProjectionInverse(datumOld, projectionOld)
                    If Not IsNothing(geoRad) Then
                        ' Geographical/projected cartesian coordinates
                        Dim cartMetersTo As Coordinates.CartMeters = geoRad.ProjectionForward(datumNew, projectionNew)
                        If Not IsNothing(cartMetersTo) Then
                            map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).x = CType(cartMetersTo.X, Decimal)
                            map.vect.themeCollection(k).multiPointsCollection(m).pointsCollection(n).y = CType(cartMetersTo.Y, Decimal)
                        End If
                    End If
                Next
            Next
            Dim o As Integer
            For o = 0 To map.vect.themeCollection(k).polyLinesCollection.Count - 1
                Dim p As Integer
                For p = 0 To map.vect.themeCollection(k).polyLinesCollection(o).partsCollection.Count - 1
                    Dim q As Integer
                    For q = 0 To map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection.Count - 1
                        ' Unprojected project geographic coordinates
                        Dim cartFrom As New Coordinates.CartMeters(map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x, map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y, 0)
                        ' Polyline points are converted part by part in place; the part structure
                        ' is unchanged.
                        Dim geoRad As Coordinates.GeoCoordRad = cartFrom.ProjectionInverse(datumOld, projectionOld)
                        If Not IsNothing(geoRad) Then
                            ' Geographical/projected cartesian coordinates
                            Dim cartMetersTo As Coordinates.CartMeters = geoRad.ProjectionForward(datumNew, projectionNew)
                            If Not IsNothing(cartMetersTo) Then
                                map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).x = CType(cartMetersTo.X, Decimal)
                                map.vect.themeCollection(k).polyLinesCollection(o).partsCollection(p).pointsCollection(q).y = CType(cartMetersTo.Y, Decimal)
                            End If
                        End If
                    Next
                Next
            Next
            Dim r As Integer
            For r = 0 To map.vect.themeCollection(k).polygonsCollection.Count - 1
                Dim s As Integer
                For s = 0 To map.vect.themeCollection(k).polygonsCollection(r).partsCollection.Count - 1
                    Dim t As Integer
                    For t = 0 To map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection.Count - 1
                        ' Unprojected project geographic coordinates
                        Dim cartFrom As New Coordinates.CartMeters(map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x, map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y, 0)
                        ' Polygon points are converted ring by ring in place. Boxes are refreshed
                        ' only by the SetVectBounds call after all loops.
                        Dim geoRad As Coordinates.GeoCoordRad = cartFrom.ProjectionInverse(datumOld, projectionOld)
                        If Not IsNothing(geoRad) Then
                            ' Geographical/projected cartesian coordinates
                            Dim cartMetersTo As Coordinates.CartMeters = geoRad.ProjectionForward(datumNew, projectionNew)
                            If Not IsNothing(cartMetersTo) Then
                                map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).x = CType(cartMetersTo.X, Decimal)
                                map.vect.themeCollection(k).polygonsCollection(r).partsCollection(s).pointsCollection(t).y = CType(cartMetersTo.Y, Decimal)
                            End If
                        End If
                    Next
                Next
            Next
        Next

        ' Ricalcola i bounds
        SetVectBounds(map)

    End Sub

    ''' <summary>
    ''' Returns the index of the first theme whose upper-cased description equals thmDesc cut to
    ''' thmDescMaxLen characters, upper-cased and trimmed, or -1 if none does. "Main Roads" with a
    ''' maximum of 4 becomes "MAIN" and matches a theme described as "main". Stored descriptions are
    ''' neither cut nor trimmed, so "main " would not match.
    ''' </summary>
    Public Function GetThemeNum(ByVal map As XsdMap.map, ByVal thmDesc As String, ByVal thmDescMaxLen As Integer) As Integer
        Dim descTmp As String = thmDesc.Substring(0, Math.Min(thmDesc.Length, thmDescMaxLen)).ToUpper().Trim
        Dim j As Integer
        For j = 0 To map.vect.themeCollection.Count - 1
            ' The comparison ignores case; thmDesc must not be Nothing, since Substring is called
            ' on it first.
            If map.vect.themeCollection(j).desc.ToUpper = descTmp Then
                Return j
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Keeps passing the candidate through GetNewName until it is non-empty and GetThemeNum finds
    ''' no theme with it. A thmDesc that is already free comes back unchanged, while an empty one
    ''' always goes through GetNewName at least once.
    ''' </summary>
    Public Function GetNewThemeName(ByVal map As XsdMap.map, ByVal thmDesc As String, ByVal thmDescMaxLen As Integer) As String
        ' Restituisce nome unico non presente in mappa ...
        Dim lTheme As String = thmDesc
        Do Until lTheme <> "" AndAlso GetThemeNum(map, lTheme, thmDescMaxLen) = -1
            lTheme = GetNewName(lTheme, thmDescMaxLen)
        Loop
        Return lTheme
    End Function

    ' Input: Thm_Super_Long_Description Output: THM_0001 > 8 caratteri...
    Public Function GetThemeFilename(ByVal themeDesc As String, ByVal indexTheme As Integer) As String
        ' Per ogni tema deve essere univoco - ViewGIS, ad esempio, usa un proprio archivio
        ' di lookup per convertire i nomi completi in quelli consentiti in formato dbase ... (troncatura)
        If themeDesc.Length <= 8 Then Return themeDesc
        ' Descriptions of up to 8 characters are returned as they are, case included. Longer ones
        ' become their first four characters upper-cased plus index + 1 in at least four digits:
        ' "Rivers and lakes" at index 11 gives "RIVE0012". From index 9999 on, the number has five
        ' digits.
        Return themeDesc.Substring(0, 4).ToUpper & Format(indexTheme + 1, "0000")
    End Function

    ''' <summary>
    ''' Sum of point objects over all themes; multipoints are counted separately by
    ''' GetMultipointCount.
    ''' </summary>
    Public Function GetPointCount(ByVal map As XsdMap.map) As Integer
        Dim counter As Integer = 0
        Dim j As Integer
        For j = 0 To map.vect.themeCollection.Count - 1
            counter = counter + map.vect.themeCollection(j).pointsCollection.Count
        Next
        Return counter
    End Function

    ''' <summary>
    ''' Counts multipoint objects, not the points inside them.
    ''' </summary>
    Public Function GetMultipointCount(ByVal map As XsdMap.map) As Integer
        Dim counter As Integer = 0
        Dim j As Integer
        For j = 0 To map.vect.themeCollection.Count - 1
            counter = counter + map.vect.themeCollection(j).multiPointsCollection.Count
        Next
        Return counter
    End Function

    ''' <summary>
    ''' Counts polyline objects, not their parts or points.
    ''' </summary>
    Public Function GetPolylineCount(ByVal map As XsdMap.map) As Integer
        Dim counter As Integer = 0
        Dim j As Integer
        For j = 0 To map.vect.themeCollection.Count - 1
            counter = counter + map.vect.themeCollection(j).polyLinesCollection.Count
        Next
        Return counter
    End Function

    ''' <summary>
    ''' Counts polygon objects, not their rings or points.
    ''' </summary>
    Public Function GetPolygonCount(ByVal map As XsdMap.map) As Integer
        Dim counter As Integer = 0
        Dim j As Integer
        For j = 0 To map.vect.themeCollection.Count - 1
            counter = counter + map.vect.themeCollection(j).polygonsCollection.Count
        Next
        Return counter
    End Function

    ''' <summary>
    ''' Returns the first icon with selected set, or iIco = -1.
    ''' </summary>
    Public Function GetSelectedIconNum(ByVal map As XsdMap.map) As SelectedIcon
        Dim value As New SelectedIcon
        Dim i As Integer
        For i = 0 To map.vect.iconCollection.Count - 1
            If map.vect.iconCollection(i).selected Then
                value.iIco = i
                Exit For
            End If
        Next
        Return value
    End Function

    ''' <summary>
    ''' Returns the first comment with selected set, or iCom = -1.
    ''' </summary>
    Public Function GetSelectedCommentNum(ByVal map As XsdMap.map) As SelectedComment
        Dim value As New SelectedComment
        Dim i As Integer
        For i = 0 To map.vect.commentCollection.Count - 1
            If map.vect.commentCollection(i).selected Then
                value.iCom = i
                Exit For
            End If
        Next
        Return value
    End Function

    ''' <summary>
    ''' Returns the first theme with selected set, or iThm = -1.
    ''' </summary>
    Public Function GetSelectedThemeNum(ByVal map As XsdMap.map) As SelectedTheme
        Dim value As New SelectedTheme
        Dim i As Integer
        For i = 0 To map.vect.themeCollection.Count - 1
            If map.vect.themeCollection(i).selected Then
                value.iThm = i
                Exit For
            End If
        Next
        Return value
    End Function

    ''' <summary>
    ''' Exit For leaves only the inner loop, so the scan continues through later themes. The result
    ''' is the first selected point of the last theme that has one: with selected points in themes 0
    ''' and 2, iThm comes back as 2.
    ''' </summary>
    Public Function GetSelectedPointNum(ByVal map As XsdMap.map) As SelectedPoint
        Dim value As New SelectedPoint
        Dim i As Integer
        For i = 0 To map.vect.themeCollection.Count - 1
            Dim j As Integer
            For j = 0 To map.vect.themeCollection(i).pointsCollection.Count - 1
                If map.vect.themeCollection(i).pointsCollection(j).selected Then
                    value.iThm = i
                    value.iPnt = j
                    Exit For
                End If
            Next
        Next
        Return value
    End Function

    ''' <summary>
    ''' Same scan as GetSelectedPointNum: the first selected multipoint of the last theme containing
    ''' one, or -1/-1.
    ''' </summary>
    Public Function GetSelectedMultipointNum(ByVal map As XsdMap.map) As SelectedMultipoint
        Dim value As New SelectedMultipoint
        Dim i As Integer
        For i = 0 To map.vect.themeCollection.Count - 1
            Dim j As Integer
            For j = 0 To map.vect.themeCollection(i).multiPointsCollection.Count - 1
                If map.vect.themeCollection(i).multiPointsCollection(j).selected Then
                    value.iThm = i
                    value.iMpnt = j
                    Exit For
                End If
            Next
        Next
        Return value
    End Function

    ''' <summary>
    ''' Same scan: the first selected polyline of the last theme containing one, or -1/-1.
    ''' </summary>
    Public Function GetSelectedPolylineNum(ByVal map As XsdMap.map) As SelectedPolyline
        Dim value As New SelectedPolyline
        Dim i As Integer
        For i = 0 To map.vect.themeCollection.Count - 1
            Dim j As Integer
            For j = 0 To map.vect.themeCollection(i).polyLinesCollection.Count - 1
                If map.vect.themeCollection(i).polyLinesCollection(j).selected Then
                    value.iThm = i
                    value.iPol = j
                    Exit For
                End If
            Next
        Next
        Return value
    End Function

    ''' <summary>
    ''' Same scan: the first selected polygon of the last theme containing one, or -1/-1.
    ''' </summary>
    Public Function GetSelectedPolygonNum(ByVal map As XsdMap.map) As SelectedPolygon
        Dim value As New SelectedPolygon
        Dim i As Integer
        For i = 0 To map.vect.themeCollection.Count - 1
            Dim j As Integer
            For j = 0 To map.vect.themeCollection(i).polygonsCollection.Count - 1
                If map.vect.themeCollection(i).polygonsCollection(j).selected Then
                    value.iThm = i
                    value.iPol = j
                    Exit For
                End If
            Next
        Next
        Return value
    End Function
#End Region ' Manipolazione e Gestione

#Region "Private do Not Change"
    ' Project vector datum and projection
    Private Function VectConvertCoord(ByVal vect As XsdMap.vectType, _
                                      ByVal datumMap As XsdDatums.datumType, ByVal projMap As XsdMap.projType, _
                                      ByVal coordSystem As CoordSystemType) As XsdMap.vectType

        ' Converte le coordinate metriche in dati con riferimento geografico/altro
        Dim vectOut As XsdMap.vectType = New XsdMap.vectType

        ' Theme
        Dim i As Integer
        ' Builds a fresh vectType whose themes copy labels, colours and widths, with every
        ' coordinate converted from map units into coordSystem by ConvertCoordinatesFromMetric.
        ' Only themes are carried over; the result has no icons or comments. Boxes of the output
        ' vect, of each theme and of each shape are computed as points are added. Empty
        ' multipoints, parts, polylines and polygons are dropped, while every theme is kept.
        For i = 0 To vect.themeCollection.Count - 1

            Dim thmOut As XsdMap.themeType = New XsdMap.themeType
            thmOut.desc = vect.themeCollection(i).desc
            ' Visibility is copied only when the source marks it specified, so the new theme
            ' otherwise keeps its defaults.
            If vect.themeCollection(i).pshapevisSpecified Then thmOut.shapevis = vect.themeCollection(i).shapevis
            If vect.themeCollection(i).plabelvisSpecified Then thmOut.labelvis = vect.themeCollection(i).labelvis
            ' Colours are copied when present, and the width only when flagged as specified.
            If Not IsNothing(vect.themeCollection(i).line.color) Then thmOut.line.color = vect.themeCollection(i).line.color
            If Not IsNothing(vect.themeCollection(i).fill.color) Then thmOut.fill.color = vect.themeCollection(i).fill.color
            If vect.themeCollection(i).line.pwidthSpecified Then thmOut.line.width = vect.themeCollection(i).line.width

            ' Puntuale
            Dim k As Integer
            For k = 0 To vect.themeCollection(i).pointsCollection.Count - 1

                Dim ptOut As XsdMap.pointType = New XsdMap.pointType
                ptOut.label = vect.themeCollection(i).pointsCollection(k).label
                If Not IsNothing(vect.themeCollection(i).pointsCollection(k).line.color) Then ptOut.line.color = vect.themeCollection(i).pointsCollection(k).line.color
                If Not IsNothing(vect.themeCollection(i).pointsCollection(k).fill.color) Then ptOut.fill.color = vect.themeCollection(i).pointsCollection(k).fill.color
                If vect.themeCollection(i).pointsCollection(k).line.pwidthSpecified Then ptOut.line.width = vect.themeCollection(i).pointsCollection(k).line.width
                ' Each point is converted from map coordinates, with z = 0, into the output system
                ' and stored as Decimal.
                Dim coordOut As CoordGen = ConvertCoordinatesFromMetric( _
                        New Coordinates.CartMeters(vect.themeCollection(i).pointsCollection(k).x, vect.themeCollection(i).pointsCollection(k).y, 0), _
                                   coordSystem, datumMap, projMap)
                ptOut.x = CType(coordOut.X, Decimal)
                ptOut.y = CType(coordOut.Y, Decimal)
                thmOut.pointsCollection.Add(ptOut)

                ' Gestione bounds
                If Not vectOut.bounds.pminxSpecified Then vectOut.bounds.minx = ptOut.x
                ' While a bound's Specified flag is off it is overwritten with the point; after
                ' that the comparisons only widen it.
                If Not vectOut.bounds.pminySpecified Then vectOut.bounds.miny = ptOut.y
                If Not vectOut.bounds.pmaxxSpecified Then vectOut.bounds.maxx = ptOut.x
                If Not vectOut.bounds.pmaxySpecified Then vectOut.bounds.maxy = ptOut.y
                If Not thmOut.bounds.pminxSpecified Then thmOut.bounds.minx = ptOut.x
                If Not thmOut.bounds.pminySpecified Then thmOut.bounds.miny = ptOut.y
                If Not thmOut.bounds.pmaxxSpecified Then thmOut.bounds.maxx = ptOut.x
                If Not thmOut.bounds.pmaxySpecified Then thmOut.bounds.maxy = ptOut.y
                If ptOut.x < vectOut.bounds.minx Then vectOut.bounds.minx = ptOut.x
                If ptOut.y < vectOut.bounds.miny Then vectOut.bounds.miny = ptOut.y
                If ptOut.x > vectOut.bounds.maxx Then vectOut.bounds.maxx = ptOut.x
                If ptOut.y > vectOut.bounds.maxy Then vectOut.bounds.maxy = ptOut.y
                If ptOut.x < thmOut.bounds.minx Then thmOut.bounds.minx = ptOut.x
                If ptOut.y < thmOut.bounds.miny Then thmOut.bounds.miny = ptOut.y
                If ptOut.x > thmOut.bounds.maxx Then thmOut.bounds.maxx = ptOut.x
                If ptOut.y > thmOut.bounds.maxy Then thmOut.bounds.maxy = ptOut.y

            Next

            ' Multipuntuale
            Dim m As Integer
            For m = 0 To vect.themeCollection(i).multiPointsCollection.Count - 1

                Dim mpt As XsdMap.multiPointType = New XsdMap.multiPointType
                ' Label and style are copied before the points, which are converted one by one.
                mpt.label = vect.themeCollection(i).multiPointsCollection(m).label
                If Not IsNothing(vect.themeCollection(i).multiPointsCollection(m).line.color) Then mpt.line.color = vect.themeCollection(i).multiPointsCollection(m).line.color
                If Not IsNothing(vect.themeCollection(i).multiPointsCollection(m).fill.color) Then mpt.fill.color = vect.themeCollection(i).multiPointsCollection(m).fill.color
                If vect.themeCollection(i).multiPointsCollection(m).line.pwidthSpecified Then mpt.line.width = vect.themeCollection(i).multiPointsCollection(m).line.width

                Dim j As Integer
                For j = 0 To vect.themeCollection(i).multiPointsCollection(m).pointsCollection.Count - 1

                    Dim pt As XsdMap.pntType = New XsdMap.pntType
                    Dim coordOut As CoordGen = ConvertCoordinatesFromMetric( _
                            New Coordinates.CartMeters(vect.themeCollection(i).multiPointsCollection(m).pointsCollection(j).x, vect.themeCollection(i).multiPointsCollection(m).pointsCollection(j).y, 0), _
                            coordSystem, datumMap, projMap)
                    pt.x = CType(coordOut.X, Decimal)
                    pt.y = CType(coordOut.Y, Decimal)
                    mpt.pointsCollection.Add(pt)

                    ' Gestione bounds
                    If Not vectOut.bounds.pminxSpecified Then vectOut.bounds.minx = pt.x
                    If Not vectOut.bounds.pminySpecified Then vectOut.bounds.miny = pt.y
                    If Not vectOut.bounds.pmaxxSpecified Then vectOut.bounds.maxx = pt.x
                    If Not vectOut.bounds.pmaxySpecified Then vectOut.bounds.maxy = pt.y
                    If Not thmOut.bounds.pminxSpecified Then thmOut.bounds.minx = pt.x
                    If Not thmOut.bounds.pminySpecified Then thmOut.bounds.miny = pt.y
                    If Not thmOut.bounds.pmaxxSpecified Then thmOut.bounds.maxx = pt.x
                    If Not thmOut.bounds.pmaxySpecified Then thmOut.bounds.maxy = pt.y
                    If Not mpt.bounds.pminxSpecified Then mpt.bounds.minx = pt.x
                    If Not mpt.bounds.pminySpecified Then mpt.bounds.miny = pt.y
                    If Not mpt.bounds.pmaxxSpecified Then mpt.bounds.maxx = pt.x
                    If Not mpt.bounds.pmaxySpecified Then mpt.bounds.maxy = pt.y
                    If pt.x < vectOut.bounds.minx Then vectOut.bounds.minx = pt.x
                    If pt.y < vectOut.bounds.miny Then vectOut.bounds.miny = pt.y
                    If pt.x > vectOut.bounds.maxx Then vectOut.bounds.maxx = pt.x
                    If pt.y > vectOut.bounds.maxy Then vectOut.bounds.maxy = pt.y
                    If pt.x < thmOut.bounds.minx Then thmOut.bounds.minx = pt.x
                    If pt.y < thmOut.bounds.miny Then thmOut.bounds.miny = pt.y
                    If pt.x > thmOut.bounds.maxx Then thmOut.bounds.maxx = pt.x
                    If pt.y > thmOut.bounds.maxy Then thmOut.bounds.maxy = pt.y
                    If pt.x < mpt.bounds.minx Then mpt.bounds.minx = pt.x
                    If pt.y < mpt.bounds.miny Then mpt.bounds.miny = pt.y
                    If pt.x > mpt.bounds.maxx Then mpt.bounds.maxx = pt.x
                    If pt.y > mpt.bounds.maxy Then mpt.bounds.maxy = pt.y

                Next

                ' Aggiunge il multipunto alla lista
                If mpt.pointsCollection.Count > 0 Then thmOut.multiPointsCollection.Add(mpt)

            Next

            ' Polilinee
            Dim n As Integer
            For n = 0 To vect.themeCollection(i).polyLinesCollection.Count - 1

                ' Creazione della polilinea
                Dim pl As XsdMap.polyLineType = New XsdMap.polyLineType
                pl.label = vect.themeCollection(i).polyLinesCollection(n).label
                ' Polylines carry only line colour and width; no fill is copied for them.
                If Not IsNothing(vect.themeCollection(i).polyLinesCollection(n).line.color) Then pl.line.color = vect.themeCollection(i).polyLinesCollection(n).line.color
                If vect.themeCollection(i).polyLinesCollection(n).line.pwidthSpecified Then pl.line.width = vect.themeCollection(i).polyLinesCollection(n).line.width

                Dim iz As Integer
                For iz = 0 To vect.themeCollection(i).polyLinesCollection(n).partsCollection.Count - 1
                    ' Creazione delle parti
                    Dim part As XsdMap.partType = New XsdMap.partType

                    Dim j As Integer
                    For j = 0 To vect.themeCollection(i).polyLinesCollection(n).partsCollection(iz).pointsCollection.Count - 1

                        Dim pt As New XsdMap.pntType
                        Dim coordOut As CoordGen = ConvertCoordinatesFromMetric( _
                                New Coordinates.CartMeters(vect.themeCollection(i).polyLinesCollection(n).partsCollection(iz).pointsCollection(j).x, vect.themeCollection(i).polyLinesCollection(n).partsCollection(iz).pointsCollection(j).y, 0), _
                                coordSystem, datumMap, projMap)
                        pt.x = CType(coordOut.X, Decimal)
                        pt.y = CType(coordOut.Y, Decimal)
                        part.pointsCollection.Add(pt)

                        ' Gestione bounds
                        If Not vectOut.bounds.pminxSpecified Then vectOut.bounds.minx = pt.x
                        If Not vectOut.bounds.pminySpecified Then vectOut.bounds.miny = pt.y
                        If Not vectOut.bounds.pmaxxSpecified Then vectOut.bounds.maxx = pt.x
                        If Not vectOut.bounds.pmaxySpecified Then vectOut.bounds.maxy = pt.y
                        If Not thmOut.bounds.pminxSpecified Then thmOut.bounds.minx = pt.x
                        If Not thmOut.bounds.pminySpecified Then thmOut.bounds.miny = pt.y
                        If Not thmOut.bounds.pmaxxSpecified Then thmOut.bounds.maxx = pt.x
                        If Not thmOut.bounds.pmaxySpecified Then thmOut.bounds.maxy = pt.y
                        If Not pl.bounds.pminxSpecified Then pl.bounds.minx = pt.x
                        If Not pl.bounds.pminySpecified Then pl.bounds.miny = pt.y
                        If Not pl.bounds.pmaxxSpecified Then pl.bounds.maxx = pt.x
                        If Not pl.bounds.pmaxySpecified Then pl.bounds.maxy = pt.y
                        If pt.x < vectOut.bounds.minx Then vectOut.bounds.minx = pt.x
                        If pt.y < vectOut.bounds.miny Then vectOut.bounds.miny = pt.y
                        If pt.x > vectOut.bounds.maxx Then vectOut.bounds.maxx = pt.x
                        If pt.y > vectOut.bounds.maxy Then vectOut.bounds.maxy = pt.y
                        If pt.x < thmOut.bounds.minx Then thmOut.bounds.minx = pt.x
                        If pt.y < thmOut.bounds.miny Then thmOut.bounds.miny = pt.y
                        If pt.x > thmOut.bounds.maxx Then thmOut.bounds.maxx = pt.x
                        If pt.y > thmOut.bounds.maxy Then thmOut.bounds.maxy = pt.y
                        If pt.x < pl.bounds.minx Then pl.bounds.minx = pt.x
                        If pt.y < pl.bounds.miny Then pl.bounds.miny = pt.y
                        If pt.x > pl.bounds.maxx Then pl.bounds.maxx = pt.x
                        If pt.y > pl.bounds.maxy Then pl.bounds.maxy = pt.y

                    Next

                    ' Parts left with no points are not added, and a polyline without parts is
                    ' left out of the theme.
                    If part.pointsCollection.Count > 0 Then pl.partsCollection.Add(part)
                Next

                ' Aggiunge la linea alla lista
                If pl.partsCollection.Count > 0 Then thmOut.polyLinesCollection.Add(pl)

            Next

            ' Poligoni
            Dim o As Integer
            For o = 0 To vect.themeCollection(i).polygonsCollection.Count - 1

                ' Creazione del poligono
                Dim pg As XsdMap.polygonType = New XsdMap.polygonType
                pg.label = vect.themeCollection(i).polygonsCollection(o).label
                If Not IsNothing(vect.themeCollection(i).polygonsCollection(o).line.color) Then pg.line.color = vect.themeCollection(i).polygonsCollection(o).line.color
                If Not IsNothing(vect.themeCollection(i).polygonsCollection(o).fill.color) Then pg.fill.color = vect.themeCollection(i).polygonsCollection(o).fill.color
                If vect.themeCollection(i).polygonsCollection(o).line.pwidthSpecified Then pg.line.width = vect.themeCollection(i).polygonsCollection(o).line.width

                Dim iz As Integer
                For iz = 0 To vect.themeCollection(i).polygonsCollection(o).partsCollection.Count - 1
                    ' Creazione delle parti
                    Dim part As XsdMap.partType = New XsdMap.partType

                    Dim j As Integer
                    For j = 0 To vect.themeCollection(i).polygonsCollection(o).partsCollection(iz).pointsCollection.Count - 1

                        Dim pt As New XsdMap.pntType
                        Dim coordOut As CoordGen = ConvertCoordinatesFromMetric( _
                                New Coordinates.CartMeters(vect.themeCollection(i).polygonsCollection(o).partsCollection(iz).pointsCollection(j).x, vect.themeCollection(i).polygonsCollection(o).partsCollection(iz).pointsCollection(j).y, 0), _
                                coordSystem, datumMap, projMap)
                        pt.x = CType(coordOut.X, Decimal)
                        pt.y = CType(coordOut.Y, Decimal)
                        part.pointsCollection.Add(pt)

                        ' Gestione bounds
                        If Not vectOut.bounds.pminxSpecified Then vectOut.bounds.minx = pt.x
                        If Not vectOut.bounds.pminySpecified Then vectOut.bounds.miny = pt.y
                        If Not vectOut.bounds.pmaxxSpecified Then vectOut.bounds.maxx = pt.x
                        If Not vectOut.bounds.pmaxySpecified Then vectOut.bounds.maxy = pt.y
                        If Not thmOut.bounds.pminxSpecified Then thmOut.bounds.minx = pt.x
                        If Not thmOut.bounds.pminySpecified Then thmOut.bounds.miny = pt.y
                        If Not thmOut.bounds.pmaxxSpecified Then thmOut.bounds.maxx = pt.x
                        If Not thmOut.bounds.pmaxySpecified Then thmOut.bounds.maxy = pt.y
                        If Not pg.bounds.pminxSpecified Then pg.bounds.minx = pt.x
                        If Not pg.bounds.pminySpecified Then pg.bounds.miny = pt.y
                        If Not pg.bounds.pmaxxSpecified Then pg.bounds.maxx = pt.x
                        If Not pg.bounds.pmaxySpecified Then pg.bounds.maxy = pt.y
                        If pt.x < vectOut.bounds.minx Then vectOut.bounds.minx = pt.x
                        If pt.y < vectOut.bounds.miny Then vectOut.bounds.miny = pt.y
                        If pt.x > vectOut.bounds.maxx Then vectOut.bounds.maxx = pt.x
                        If pt.y > vectOut.bounds.maxy Then vectOut.bounds.maxy = pt.y
                        If pt.x < thmOut.bounds.minx Then thmOut.bounds.minx = pt.x
                        If pt.y < thmOut.bounds.miny Then thmOut.bounds.miny = pt.y
                        If pt.x > thmOut.bounds.maxx Then thmOut.bounds.maxx = pt.x
                        If pt.y > thmOut.bounds.maxy Then thmOut.bounds.maxy = pt.y
                        If pt.x < pg.bounds.minx Then pg.bounds.minx = pt.x
                        If pt.y < pg.bounds.miny Then pg.bounds.miny = pt.y
                        If pt.x > pg.bounds.maxx Then pg.bounds.maxx = pt.x
                        If pt.y > pg.bounds.maxy Then pg.bounds.maxy = pt.y
                    Next

                    ' Same rule for rings and polygons: empty ones are not copied.
                    If part.pointsCollection.Count > 0 Then pg.partsCollection.Add(part)
                Next

                ' Aggiunge il poligono alla lista
                If pg.partsCollection.Count > 0 Then thmOut.polygonsCollection.Add(pg)

            Next

            ' Every theme is added, even one whose geometry turned out empty.
            vectOut.themeCollection.Add(thmOut)

        Next

        Return vectOut

    End Function

    ''' <summary>
    ''' Turns one file coordinate into geographic radians in datumOut. LatLon input is taken as
    ''' degrees. Metric input is divided by the unit scale and inverse-projected with datumInp and
    ''' projectionInp. A datum shift through ConvDatum follows only when the datum names differ.
    ''' Returns Nothing when the inverse projection fails, and then no datum shift is tried.
    ''' </summary>
    Private Function ConvertCoordinatesToRad(ByVal x As Double, ByVal y As Double, _
                                              ByVal coordSystem As CoordSystemType, _
                                              ByVal datumOut As XsdDatums.datumType, _
                                              ByVal datumInp As XsdDatums.datumType, _
                                              ByVal projectionInp As XsdMap.projType) As Coordinates.GeoCoordRad

        ' Static cache shared by every call of this function: the last unit name and its scale.
        ' gConversionUnits is searched only when the unit name differs from the previous call's.
        Static metricUnit As String = ""
        Static scale As Double = 1

        ' Converte le coordinate metriche in coordinate lat/lon/hgt in Rad con riferimento al vero nord
        Dim cartTmp As Coordinates.CartMeters = Nothing
        Dim geoRad As Coordinates.GeoCoordRad = Nothing

        ' Terreno
        If coordSystem.coordUnit = coordUnitType.LatLon Then
            ' x and y are degrees, converted to radians, with the height set to 0.
            geoRad = New Coordinates.GeoCoordRad(DegToRad(x), DegToRad(y), 0)
        End If

        ' Metriche
        If coordSystem.coordUnit = coordUnitType.Metric Then
            ' Unità di misura diversa dalla precedente
            If coordSystem.metricUnit <> metricUnit Then
                ' Cerca unità di conversione
                Dim conversionUnit As XsdConversionUnits.conversionUnitType = GetConversionUnit(gConversionUnits, coordSystem.metricUnit)
                ' Scale of the requested unit, kept for later calls with the same unit name.
                scale = conversionUnit.scale
                metricUnit = coordSystem.metricUnit
            End If
            cartTmp = New Coordinates.CartMeters(x / scale, y / scale, 0)
            ' The scaled value is treated as projected in the input system and inverse-projected;
            ' with scale 1000, an input of 2500 is passed as 2.5.
            geoRad = cartTmp.ProjectionInverse(datumInp, projectionInp)
        End If

        ' verifica se sono uguali i datum (quindi non serve la conversione)
        If IsNothing(geoRad) OrElse datumOut.name = datumInp.name Then Return geoRad

        ' datum differenti (quindi serve la conversione)
        Return ConvDatum(geoRad, datumInp, datumOut)

    End Function

    ''' <summary>
    ''' Turns one file coordinate into projected coordinates in datumOut and projectionOut,
    ''' returning Nothing whenever a step fails. If the input and output datum and projection match
    ''' on name and every listed parameter, the scaled metric value is returned as it is. Otherwise
    ''' the point becomes geographic radians (inverse projection, or degrees for LatLon), is moved
    ''' between datums with ConvDatum when the names differ, and is forward-projected.
    ''' </summary>
    Private Function ConvertCoordinatesToMetric(ByVal x As Double, ByVal y As Double, _
                                                 ByVal coordSystem As CoordSystemType, _
                                                 ByVal datumOut As XsdDatums.datumType, ByVal projectionOut As XsdMap.projType, _
                                                 ByVal datumInp As XsdDatums.datumType, ByVal projectionInp As XsdMap.projType) As Coordinates.CartMeters

        ' Unit cache of this function alone; the other two converters keep their own.
        Static metricUnit As String = ""
        Static scale As Double = 1

        ' Converte le coordinate in coordinate metriche proiettate
        Dim cartMetersTmp As Coordinates.CartMeters = Nothing
        Dim cartOut As Coordinates.CartMeters = Nothing
        Dim geoRad As Coordinates.GeoCoordRad = Nothing
        Dim geoCoordRadTmp As Coordinates.GeoCoordRad = Nothing

        ' Terreno
        If coordSystem.coordUnit = coordUnitType.LatLon Then
            geoCoordRadTmp = New Coordinates.GeoCoordRad(DegToRad(x), DegToRad(y), 0)
        End If

        ' Metriche
        If coordSystem.coordUnit = coordUnitType.Metric Then
            ' Unità di misura diversa dalla precedente
            If coordSystem.metricUnit <> metricUnit Then
                ' Cerca unità di conversione
                Dim conversionUnit As XsdConversionUnits.conversionUnitType = GetConversionUnit(gConversionUnits, coordSystem.metricUnit)
                scale = conversionUnit.scale
                metricUnit = coordSystem.metricUnit
            End If
            ' With scale 1000, a file value of 2500 becomes 2.5 before any projection step.
            cartMetersTmp = New Coordinates.CartMeters(x / scale, y / scale, 0)

            ' Shortcut when input and output datum and projection agree, so no reprojection is
            ' needed.
            If datumOut.name = datumInp.name And _
               projectionOut.name = projectionInp.name And _
                projectionOut.centerLat = projectionInp.centerLat And _
                projectionOut.centerLon = projectionInp.centerLon And _
                projectionOut.falseEasting = projectionInp.falseEasting And _
                projectionOut.falseNorthing = projectionInp.falseNorthing And _
               projectionOut.scaleX = projectionInp.scaleX And _
               projectionOut.scaleY = projectionInp.scaleY And _
               projectionOut.centerLineAzimuth = projectionInp.centerLineAzimuth And _
               projectionOut.centerLineBearing = projectionInp.centerLineBearing And _
                projectionOut.firstStdLat = projectionInp.firstStdLat And _
                projectionOut.secondStdLat = projectionInp.secondStdLat _
            Then
                ' Sono uguali datum e proiezione
                geoRad = cartMetersTmp.ProjectionInverse(datumOut, projectionOut)
                ' The inverse result serves only as a check: a coordinate the projection cannot
                ' invert is rejected, even though it would have been returned unchanged.
                If IsNothing(cartMetersTmp) Or IsNothing(geoRad) Then
                    Return Nothing
                Else
                    Return cartMetersTmp
                End If
            Else
                ' Different datum or projection: first to geographic radians with the input
                ' settings.
                geoCoordRadTmp = cartMetersTmp.ProjectionInverse(datumInp, projectionInp)
            End If
        End If

        ' verifica se sono uguali i datum (quindi non serve la conversione)
        If IsNothing(geoCoordRadTmp) OrElse datumOut.name = datumInp.name Then
            ' Same datum name, or a failed inverse step: no datum shift, and a Nothing falls
            ' through to the final check.
            geoRad = geoCoordRadTmp
        Else
            ' datum differenti (quindi serve la conversione)
            geoRad = ConvDatum(geoCoordRadTmp, datumInp, datumOut)
        End If

        ' Forward projection runs only with a valid geographic point; the check below returns
        ' Nothing if either stage failed.
        If Not IsNothing(geoRad) Then cartOut = geoRad.ProjectionForward(datumOut, projectionOut)
        If IsNothing(cartOut) Or IsNothing(geoRad) Then
            Return Nothing
        Else
            Return cartOut
        End If
    End Function
    ''' <summary>
    ''' Converts map coordinates for output. In LatLon mode they are inverse-projected with the
    ''' map's datum and projection and returned as longitude and latitude in degrees plus height.
    ''' Any other coordUnit takes the metric path, where x, y and z are divided by the scale of
    ''' coordSystem.metricUnit.
    ''' </summary>
    Private Function ConvertCoordinatesFromMetric(ByVal cartInp As Coordinates.CartMeters, ByVal coordSystem As CoordSystemType, _
                                               ByVal datumInp As XsdDatums.datumType, ByVal projectionInp As XsdMap.projType) As CoordGen

        ' Unit cache shared by every call of this function, refreshed only when the unit name
        ' changes.
        Static metricUnit As String = ""
        Static scale As Double = 1

        ' Converte le coordinate metriche nel sistema di coordinate richiesto
        ' Terreno
        If coordSystem.coordUnit = coordUnitType.LatLon Then
            ' The map coordinates are unprojected with the map's own datum and projection; no
            ' datum change is applied on export.
            Dim geoRad As Coordinates.GeoCoordRad = cartInp.ProjectionInverse(datumInp, projectionInp)
            Return New CoordGen(RadToDeg(geoRad.Longitude), RadToDeg(geoRad.Latitude), geoRad.Height)
        End If

        ' Metriche
        ' Unità di misura diversa dalla precedente
        If coordSystem.metricUnit <> metricUnit Then
            ' Cerca unità di conversione
            Dim conversionUnit As XsdConversionUnits.conversionUnitType = GetConversionUnit(gConversionUnits, coordSystem.metricUnit)
            scale = conversionUnit.scale
            metricUnit = coordSystem.metricUnit
        End If
        ' All three components are divided by the same scale: with scale 1000, x = 2.5 is written
        ' as 0.0025.
        Return New CoordGen(cartInp.X / scale, cartInp.Y / scale, cartInp.Z / scale)

    End Function

    ' Lunghezza del record (in parole da 2 byte) compatibile con la dimensione del file
    Private Sub CheckShpRecordLength(ByVal wordValue As Integer, ByVal fileLength As Long)
        ' A content length of 10 words needs at least 20 bytes in the file; 1 word, or more words
        ' than half the file size, throws the invalid-type message. CLng keeps the doubling from
        ' overflowing for lengths near Integer.MaxValue.
        If wordValue < 2 OrElse CLng(wordValue) * 2 > fileLength Then
            Throw New Exception(My.Resources.Messages.InvalidShpType)
        End If
    End Sub

    ' Numero di parti e di punti compatibile con le parole rimaste nel record
    Private Sub CheckShpCounts(ByVal numParts As Integer, ByVal numPoints As Integer, ByVal wordsLeft As Integer)
        ' Each part start needs 2 words and each point 8, summed as Long so huge counts from a
        ' damaged record cannot overflow. Three parts and 10 points need 6 + 80 = 86 words, so 85
        ' words left throws, as does any negative count.
        If numParts < 0 OrElse numPoints < 0 OrElse CLng(numParts) * 2 + CLng(numPoints) * 8 > wordsLeft Then
            Throw New Exception(My.Resources.Messages.InvalidShpType)
        End If
    End Sub

    ''' <summary>
    ''' Appends a backslash unless the string is empty or already ends with one, so "tmp" and "tmp\"
    ''' both give "tmp\". An empty input stays empty, which leaves the file names built from it
    ''' relative.
    ''' </summary>
    Private Function DirSlash(ByVal dir As String) As String
        Dim adir As String = dir
        If adir <> "" AndAlso Not adir.EndsWith("\") Then adir = adir & "\"
        Return adir
    End Function
#End Region ' Private
End Module
End Namespace

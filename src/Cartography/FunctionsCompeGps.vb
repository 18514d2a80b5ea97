' Reads a CompeGPS text map calibration file into the public fields of CompeGpsMaps: header and
' version strings, projection parameters, datum, image size and a list of georeference points that
' pair pixel positions with real coordinates. ReadFile scans the file line by line and checks the
' first line for the format header. It then matches each line against fixed key prefixes. A
' projection= line goes to ImpostaProiezioni, which fills the projection fields from a numbered
' table or from values in the line, and a datum= line goes through ImpostaDatum, which expands
' known short names. Point lines are parsed with whatever coordinate type has been read so far, so
' a coordinates= line must come before them in the file.
Namespace Cartography
Public Module FunctionsCompeGps



    ' Classe per la gestione dei file di mappa CompeGps
    Public Class CompeGpsMaps

        ''' <summary>
        ''' The values match the digit after coordinates= in the file. Because UTM is 0, a new
        ''' object treats its points as UTM when the file has no recognised coordinates= line.
        ''' </summary>
        Public Enum CompeCoordinatesType
            UTM = 0
            LatLon = 1
            Proj = 2
        End Enum

        ''' <summary>
        ''' One georeference point. x and y are the image position; coordX and coordY are the real
        ''' coordinate in the file's coordinate type. zone holds the two-character UTM zone or, for
        ''' other types, the whole third field. zoneNS is N or S for UTM and Chr(0) otherwise.
        ''' </summary>
        Public Structure CompeGrefPnt
            Dim x As Decimal
            Dim y As Decimal
            Dim zone As String
            Dim zoneNS As Char
            Dim coordX As Decimal
            Dim coordY As Decimal
        End Structure

        ''' <summary>
        ''' ReadFile only requires the first line to contain this text, so other text around it on
        ''' that line is accepted.
        ''' </summary>
        Const cCompeGpsHeader As String = "CompeGPS MAP File"
        ''' <summary>
        ''' Width in degrees of one UTM zone, used by the zone-to-central-meridian formula in
        ''' ImpostaProiezioni.
        ''' </summary>
        Const cZoneDeg As Integer = 6

        Public CompeHeader As String
        Public CompeVersion As String
        Public CompeVerCompeGps As String

        ''' <summary>
        ''' The projection fields below are written only by ImpostaProiezioni, which resets them all
        ''' on each projection= line before filling the ones its number defines.
        ''' </summary>
        Public CompeProjectionNum As Integer
        Public CompeDatum As String
        Public CompeProjectionName As String
        Public CompeProjCenterLon As Decimal
        Public CompeProjCenterLat As Decimal
        Public CompeProjScaleX As Decimal
        Public CompeProjFalseEasting As Decimal
        Public CompeProjFalseNorthing As Decimal
        Public CompeProjFirstStdLat As Decimal
        Public CompeProjSecondStdLat As Decimal
        Public CompeProjLineAzimuth As Decimal
        Public CompeProjLineBearing As Decimal

        ''' <summary>
        ''' Changed only by a recognised coordinates= value, and read each time a point line is
        ''' parsed.
        ''' </summary>
        Public CompeCoordinates As CompeCoordinatesType
        Public CompeBitmap As String
        Public CompeBitsPerPixel As Integer
        Public CompeBitmapWidth As Integer
        Public CompeBitmapHeight As Integer
        Public CompeType As String
        ''' <summary>
        ''' Nothing until the first point line is read; ReadFile then grows it one element per
        ''' point, in file order.
        ''' </summary>
        Public CompeGrefPntCollection As CompeGrefPnt()

        ''' <summary>
        ''' With no filename the object keeps its default field values and can be filled later with
        ''' ReadFile; otherwise any exception from ReadFile propagates out of the constructor.
        ''' </summary>
        Public Sub New(Optional ByVal Filename As String = "")
            If Filename = "" Then
                Return
            End If
            ReadFile(Filename)
        End Sub

        ' Importa i file testuali .gmi e .gcf di CompeGps
        Public Sub ReadFile(ByVal Filename As String)

            ' The file is opened read-only. The Finally block closes both the stream and the
            ' reader, including when the header check throws.
            Dim fs As New System.IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
            Dim f As New System.IO.StreamReader(New System.IO.StreamReader(fs).BaseStream, System.Text.Encoding.Default)
            Try
            ' Index of the last point stored in CompeGrefPntCollection; it has meaning only once
            ' the array exists.
            Dim j As Integer

            ' Counts the lines read so that the first one, at 0, can be identified as the header.
            Dim Index As Integer = -1
            ' A new read replaces the points of an earlier one.
            CompeGrefPntCollection = Nothing

            ' Each line is tested against every key below on its own, not as an else-chain. A key
            ' matches only when the trimmed line starts with it, compared without regard to case.
            Do While f.Peek >= 0
                Dim line As String = f.ReadLine
                Index += 1

                If Index = 0 Then
                    ' Header
                    CompeHeader = line.Trim
                    ' A first line without the header text aborts the read with an exception; by
                    ' then CompeHeader already holds the rejected line and the point list has been
                    ' cleared.
                    If Not CompeHeader.Contains(cCompeGpsHeader) Then
                        Throw New System.Exception(My.Resources.Messages.InvalidFile)
                    End If
                End If

                If line.Trim.ToLower.StartsWith("version=") Then
                    ' Each Substring length equals the length of its key prefix including the
                    ' equals sign, e.g. 8 for version= and 12 for vercompegps=.
                    CompeVersion = line.Trim.Substring(8).Trim
                End If

                If line.Trim.ToLower.StartsWith("vercompegps=") Then
                    CompeVerCompeGps = line.Trim.Substring(12).Trim
                End If

                If line.Trim.ToLower.StartsWith("projection=") Then
                    Dim words() As String
                    ' The rest of the line is split on commas with no trimming; ImpostaProiezioni
                    ' trims each field it reads. A line such as projection=19,UTM,32,N gives
                    ' number 19, zone 32 and hemisphere N.
                    Dim richProj As String = line.Trim.Substring(11)
                    words = richProj.Split(","c)
                    Call ImpostaProiezioni(words)
                End If

                If line.Trim.ToLower.StartsWith("coordinates=") Then
                    Dim coordStr As String
                    coordStr = line.Trim.Substring(12)
                    ' The match is exact on the text after the prefix. Any other value leaves
                    ' CompeCoordinates as it was.
                    Select Case coordStr
                        Case "0"
                            CompeCoordinates = CompeCoordinatesType.UTM
                        Case "1"
                            CompeCoordinates = CompeCoordinatesType.LatLon
                        Case "2"
                            CompeCoordinates = CompeCoordinatesType.Proj
                    End Select
                End If

                If line.Trim.ToLower.StartsWith("datum=") Then
                    ' ImpostaDatum compares the text right after datum= exactly, so only a
                    ' verbatim known name is expanded; the result is trimmed either way.
                    CompeDatum = ImpostaDatum(line.Trim.Substring(6)).Trim
                End If

                If line.Trim.ToLower.StartsWith("bitmap=") Then
                    CompeBitmap = line.Trim.Substring(7).Trim
                End If

                If line.Trim.ToLower.StartsWith("bitsperpixel=") Then
                    ' The string is converted to Integer implicitly, as for the width and height
                    ' below; a non-numeric value throws InvalidCastException and ends the read.
                    CompeBitsPerPixel = line.Trim.Substring(13).Trim
                End If

                If line.Trim.ToLower.StartsWith("bitmapwidth=") Then
                    CompeBitmapWidth = line.Trim.Substring(12).Trim
                End If

                If line.Trim.ToLower.StartsWith("bitmapheight=") Then
                    CompeBitmapHeight = line.Trim.Substring(13).Trim
                End If

                If line.Trim.ToLower.StartsWith("type=") Then
                    CompeType = line.Trim.Substring(5).Trim
                End If

                ' Punti di riferimento
                ' --------------------
                If line.Length > 1 AndAlso line.Substring(0, 1).ToUpper = "P" AndAlso IsNumeric(line.Substring(1, 1)) AndAlso line.IndexOf("="c) <> -1 Then
                    Dim Pnt As String
                    Dim words() As String
                    Dim pos As Integer

                    pos = line.IndexOf("="c)
                    Pnt = line.Trim.Substring(pos + 1)
                    words = Pnt.Split(","c)

                    ' Aggiungo il punto alla collezione
                    If IsNothing(CompeGrefPntCollection) Then
                        ReDim CompeGrefPntCollection(0)
                        j = 0
                    Else
                        j += 1
                        ReDim Preserve CompeGrefPntCollection(j)
                    End If

                    ' Coordinate Immagine
                    CompeGrefPntCollection(j).x = Decimal.Parse(words(0).Trim, App.AppCultureInfo)
                    CompeGrefPntCollection(j).y = Decimal.Parse(words(1).Trim, App.AppCultureInfo)

                    ' Coordinate Reali

                    Select Case CompeCoordinates
                        Case CompeCoordinatesType.LatLon, CompeCoordinatesType.Proj
                            ' Without UTM the whole third field is kept as the zone and no
                            ' hemisphere is recorded.
                            CompeGrefPntCollection(j).zone = words(2).Trim
                            CompeGrefPntCollection(j).zoneNS = Chr(0)

                        Case CompeCoordinatesType.UTM
                            ' For UTM the field holds a two-character zone and a band letter.
                            ' '32T' gives zone '32' and, since T sorts at or after N, hemisphere
                            ' N; '33H' gives S. A single-digit zone needs a leading zero so that
                            ' the letter sits at position 2.
                            CompeGrefPntCollection(j).zone = words(2).Trim.Substring(0, 2)
                            Dim s As String = words(2).Trim.Substring(2, 1)
                            If s >= "N" Then
                                CompeGrefPntCollection(j).zoneNS = "N"c
                            Else
                                CompeGrefPntCollection(j).zoneNS = "S"c
                            End If
                    End Select

                    ' Fields 3 and 4 are the real coordinates in the file's coordinate system.
                    CompeGrefPntCollection(j).coordX = Decimal.Parse(words(3).Trim, App.AppCultureInfo)
                    CompeGrefPntCollection(j).coordY = Decimal.Parse(words(4).Trim, App.AppCultureInfo)

                End If

            Loop
            Finally
            ' For each object Close runs before Dispose, and the reader is closed before its
            ' stream.
            f.Close()
            fs.Close()

            f.Dispose()
            fs.Dispose()
            End Try

        End Sub

        ' Imposta le variabili di proiezione
        Private Sub ImpostaProiezioni(ByVal words() As String)

            ' words(0) must be an integer, and words(1) supplies the default name; a list shorter
            ' than two fields throws. That name from the file remains for numbers whose branch
            ' assigns none, such as 18, 26, 30, 32 and 124 to 183.
            CompeProjectionNum = CInt(words(0).Trim)
            CompeProjectionName = words(1).Trim
            ' Every parameter is reset before the Select, so values from an earlier projection=
            ' line or an earlier read never carry into a projection that doesn't set them. Numbers
            ' with no branch keep exactly these defaults.
            CompeProjCenterLon = 0
            CompeProjCenterLat = 0
            CompeProjScaleX = 1
            CompeProjFalseEasting = 0
            CompeProjFalseNorthing = 0
            CompeProjFirstStdLat = 0
            CompeProjSecondStdLat = 0
            CompeProjLineAzimuth = 0
            CompeProjLineBearing = 0

            Select Case CompeProjectionNum
                Case 19
                    ' UTM
                    CompeProjectionName = "Transverse Mercator"
                    ' Turns the UTM zone in words(2) into its central meridian. Int(180 / 6) is
                    ' 30, so zone 32 gives (32 - 30 - 1) * 6 + 3 = 9 and zone 1 gives -177.
                    ' words(3) equal to exactly N gives false northing 0; anything else gives
                    ' 10000000.
                    CompeProjCenterLon = CInt((CInt(words(2).Trim) - Int(180 / cZoneDeg) - 1) * cZoneDeg + Int(cZoneDeg / 2))
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996
                    CompeProjFalseEasting = 0
                    CompeProjFalseNorthing = IIf(words(3).Trim = "N", 0, 10000000)

                Case 0
                    ' UTM Generico
                    CompeProjectionName = "Transverse Mercator"
                    ' Same formula and fields as projection 19, so both numbers produce identical
                    ' parameters.
                    CompeProjCenterLon = CInt((CInt(words(2).Trim) - Int(180 / cZoneDeg) - 1) * cZoneDeg + Int(cZoneDeg / 2))
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996
                    CompeProjFalseEasting = 0
                    CompeProjFalseNorthing = IIf(words(3).Trim = "N", 0, 10000000)

                Case 1
                    ' Long Lat
                    CompeProjectionName = "Longitude/Latitude"
                    ' Mercator Aereo
                Case 2
                    CompeProjectionName = "Mercator"

                Case 3
                    ' Mercator 
                    CompeProjectionName = "Transverse Mercator"
                    ' In this layout words(2) and words(3) are the center longitude and latitude,
                    ' words(4) the false northing, words(5) the false easting and words(6) the
                    ' scale. CDec converts with the current culture, unlike the point values.
                    CompeProjCenterLon = CDec(words(2).Trim)
                    CompeProjCenterLat = CDec(words(3).Trim)
                    CompeProjScaleX = CDec(words(6).Trim)
                    CompeProjFalseEasting = CDec(words(5).Trim)
                    CompeProjFalseNorthing = CDec(words(4).Trim)

                Case 4
                    ' Lambert 2 std parallel, extensive
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    ' Layout shared with projection 25: words(2) and words(3) are the standard
                    ' parallels, words(4) the latitude, words(5) the longitude, words(6) the false
                    ' easting and words(7) the false northing.
                    CompeProjCenterLon = CDec(words(5).Trim)
                    CompeProjCenterLat = CDec(words(4).Trim)
                    CompeProjFalseEasting = CDec(words(6).Trim)
                    CompeProjFalseNorthing = CDec(words(7).Trim)
                    CompeProjFirstStdLat = CDec(words(2).Trim)
                    CompeProjSecondStdLat = CDec(words(3).Trim)

                Case 5
                    ' Lambert Conformal Conic
                    CompeProjectionName = "Lambert Conformal Conic"
                    ' Latitude comes before longitude here, as in projection 26, followed by the
                    ' false easting and false northing; only this branch also reads a scale from
                    ' words(6).
                    CompeProjCenterLon = CDec(words(3).Trim)
                    CompeProjCenterLat = CDec(words(2).Trim)
                    CompeProjFalseEasting = CDec(words(4).Trim)
                    CompeProjFalseNorthing = CDec(words(5).Trim)
                    CompeProjScaleX = CDec(words(6).Trim)
                Case 6
                    ' British National Grid
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 400000
                    CompeProjFalseNorthing = -100000
                    CompeProjCenterLon = -2
                    CompeProjCenterLat = 49
                    CompeProjScaleX = 0.9996012717D
                Case 7
                    ' Irish National Grid
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 200000
                    CompeProjFalseNorthing = 250000
                    CompeProjCenterLon = -8
                    CompeProjCenterLat = 53.5
                    CompeProjScaleX = 1.000035
                Case 8
                    ' French Lambert Zone II
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 49.5
                    CompeProjFirstStdLat = 48.598522777777781D
                    CompeProjSecondStdLat = 50.395911666666663D
                Case 9
                    ' French Lambert Zone II extended
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 46.8
                    CompeProjFirstStdLat = 45.898918888888886D
                    CompeProjSecondStdLat = 47.696014444444444D
                Case 10
                    ' French Lambert Zone III
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 44.1
                    CompeProjFirstStdLat = 43.199291388888888D
                    CompeProjSecondStdLat = 44.996093888888893D
                Case 11
                    ' French Lambert Zone IV
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 234.358
                    CompeProjFalseNorthing = 185861.369
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 42.165
                    CompeProjFirstStdLat = 41.560387777777777D
                    CompeProjSecondStdLat = 42.767663333333331D
                Case 12
                    ' French Lambert Zone II Carto
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 2200000
                    CompeProjCenterLon = 2.3372291666666669D
                    CompeProjCenterLat = 46.8
                    CompeProjFirstStdLat = 45.898918888888886D
                    CompeProjSecondStdLat = 47.696014444444444D

                Case 27
                    ' Danish
                    CompeProjectionName = "Lambert Conformal Conic 2SP"
                    CompeProjFalseEasting = 700000
                    CompeProjFalseNorthing = 6600000
                    CompeProjCenterLon = 3
                    CompeProjCenterLat = 46.3
                    CompeProjFirstStdLat = 49
                    CompeProjSecondStdLat = 44

                Case 14
                    ' Swiss
                    CompeProjectionName = "Hotine Oblique Mercator"
                    CompeProjCenterLon = 7.43958333333333D
                    CompeProjCenterLat = 46.9524055555556D
                    CompeProjFalseEasting = 600000
                    CompeProjFalseNorthing = 200000
                    CompeProjLineAzimuth = 90
                    CompeProjLineBearing = 90

                Case 18
                    ' UTM
                    CompeProjCenterLon = CDec(words(2).Trim)

                Case 25
                    ' Albers
                    CompeProjectionName = "Albers Conical Equal Area"
                    CompeProjCenterLon = CDec(words(5).Trim)
                    CompeProjCenterLat = CDec(words(4).Trim)
                    CompeProjFalseEasting = CDec(words(6).Trim)
                    CompeProjFalseNorthing = CDec(words(7).Trim)
                    CompeProjFirstStdLat = CDec(words(2).Trim)
                    CompeProjSecondStdLat = CDec(words(3).Trim)

                Case 26
                    ' Mercator Standard
                    CompeProjCenterLon = CDec(words(3).Trim)
                    CompeProjCenterLat = CDec(words(2).Trim)
                    CompeProjFalseEasting = CDec(words(4).Trim)
                    CompeProjFalseNorthing = CDec(words(5).Trim)

                ' No parameters are set for these numbers, so they keep the file's name and the
                ' defaults. The same holds for 103, 104, 112 and 184.
                Case 32, 30
                    ' Modified Stereographic
                    ' United States

                Case 100
                    ' Alaska SP 1 (Meters)
                    CompeProjectionName = "Transverse Mercator"
                    ' Projections 100 to 102 differ by steps of 300000 in false easting and 3
                    ' degrees in center longitude.
                    CompeProjFalseEasting = 150000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 10.333333333333332D
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 101
                    ' Alaska SP 2 (Meters)
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 450000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 13.333333333333332D
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 102
                    ' Alaska SP 3 (Meters)
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 750000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 16.333333333333332D
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 103, 104
                    ' Albers / Lambert Conformal
                    ' United States

                Case 105
                    ' Finland
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 18
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 106
                    ' Esthothia
                    CompeProjectionName = "Transverse Mercator"
                    ' Projections 106 to 110 follow one pattern: each step adds 1000000 to the
                    ' false easting and 3 degrees to the center longitude.
                    CompeProjFalseEasting = 1500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 21
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 107
                    ' Latvia
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 2500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 24
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 108
                    ' Lithuania
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 3500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 27
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 109
                    ' Ukraine
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 4500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 30
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 110
                    ' Belarus
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 5500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 33
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 111
                    ' Moldava
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 3500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 27
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 112
                    ' Romania DHDN

                Case 113
                    ' Central African
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = -5000000
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9999


                Case 114
                    ' South African Cape Town
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 12500000
                    CompeProjCenterLon = 12
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 115
                    ' South African Cape Town
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 15500000
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 116
                    ' Spain
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 6500000
                    CompeProjCenterLon = 6
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 117
                    ' Portugal
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 9500000
                    CompeProjCenterLon = 9
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 118
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 24
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996

                Case 119
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 626907.39
                    CompeProjFalseNorthing = 219529.584
                    CompeProjCenterLon = 35.204516944444443D
                    CompeProjCenterLat = 31.734393611111113D
                    CompeProjScaleX = 1.0000067

                ' Parameters identical to projection 119.
                Case 120
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 626907.39
                    CompeProjFalseNorthing = 219529.584
                    CompeProjCenterLon = 35.204516944444443D
                    CompeProjCenterLat = 31.734393611111113D
                    CompeProjScaleX = 1.0000067

                Case 121
                    ' Italy - Rome 1940
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 1500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 9
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996

                Case 122
                    ' Italy - Rome 1940
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 2520000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 0.9996

                Case 123
                    ' Italy - Monte Mario
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 80000
                    CompeProjFalseNorthing = 100000
                    CompeProjCenterLon = 6.166666666666667D
                    CompeProjCenterLat = 49.833333333333336D
                    CompeProjScaleX = 1

                Case 124 To 183

                    ' Gauss-Boaga WGS84 est e ovest
                    Dim zona As Integer = CompeProjectionNum - 123
                    ' The zone is the number minus 123, so 124 is zone 1 and 183 is zone 60. The
                    ' zone sets both the leading millions of the false easting and the central
                    ' meridian: 125 gives zone 2, false easting 2500000 and center 9.
                    CompeProjFalseEasting = zona * 1000000 + 500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = (zona - 1) * 6 + 3
                    CompeProjCenterLat = 0
                    ' The scale is 1 for every zone in this range, and the name stays as read from
                    ' the file.
                    CompeProjScaleX = 1

                Case 184
                    ' Norway DHDN

                Case 185
                    ' Germany Zone 4
                    CompeProjectionName = "Transverse Mercator"
                    ' Projections 185 to 189 follow one pattern: each step adds 1000000 to the
                    ' false easting and 3 degrees to the center longitude, from 4500000 and 12 up
                    ' to 8500000 and 24.
                    CompeProjFalseEasting = 4500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 12
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 186
                    ' Germany Zone 5
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 5500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 15
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 187
                    ' Germany Zone 6
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 6500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 18
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 188
                    ' Germany Zone 7
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 7500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 21
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

                Case 189
                    ' Germany Zone 8
                    CompeProjectionName = "Transverse Mercator"
                    CompeProjFalseEasting = 8500000
                    CompeProjFalseNorthing = 0
                    CompeProjCenterLon = 24
                    CompeProjCenterLat = 0
                    CompeProjScaleX = 1

            End Select

        End Sub

        ''' <summary>
        ''' Expands a few short datum names to the longer names returned here. The match is exact
        ''' and case-sensitive; any other text, including an empty string, is returned unchanged.
        ''' </summary>
        Private Function ImpostaDatum(ByVal datum As String) As String

            Select Case datum
                Case "European 1950"
                    Return "European 1950"

                Case "European 1979"
                    Return "European 1979 (mean for Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland)"

                Case "Rome 1940"
                    Return "Rome 1940 (Italy - Sardinia)"

                Case "WGS 72"
                    Return "World Geodetic 1972 (WGS72)"

                Case "WGS 84"
                    Return "World Geodetic 1984 (WGS84)"

                Case "NTF France"
                    Return "Nouvelle Triangulation Francaise"

                Case Else
                    Return datum
            End Select

        End Function

    End Class

End Module
End Namespace

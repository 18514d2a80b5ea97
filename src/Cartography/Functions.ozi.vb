' Loads a line-based map calibration text file into public fields, and writes those fields back
' out in the same layout. ReadFile takes the first seven lines by position. After that it matches
' keyword lines (magnetic variation, map projection, Point, projection setup, MMPLL, MM1B, IWH) by
' their leading text. Only after the whole file is read does it replace the datum with a
' descriptive name through ImpostaDatum and apply fixed grid parameters through ImpostaProiezioni,
' which for UTM relies on the first calibration point. WriteFile rebuilds the file from the same
' fields, writing thirty numbered point lines when there is a point array.
Imports System.IO
Imports System.Globalization

Namespace Cartography
Public Module FunctionsOzi

  Public Class OziMaps
    ''' <summary>
    ''' One calibration point: a pixel position plus one of two georeferences. latlonUtm is "L" when
    ''' lat/lon hold decimal degrees, or "U" when zone, zoneNS, coordX and coordY hold a UTM
    ''' position; the other half is left at its default.
    ''' </summary>
    Structure OziGrefPnt
      Dim latlonUtm As Char
      Dim x As Integer
      Dim y As Integer
      Dim included As String
      Dim lat As Decimal
      Dim lon As Decimal
      Dim zone As String
      Dim zoneNS As Char
      Dim coordX As Decimal
      Dim coordY As Decimal
    End Structure

    '*** Public Variables ***
    Const cZoneDeg As Integer = 6                    'Zone degree
    ''' <summary>
    ''' Header lines are stored trimmed, taken by their position in the file. After a read, OziDatum
    ''' holds the descriptive name from ImpostaDatum, not the raw text.
    ''' </summary>
    Public OziFileType As String                        'First Line;  	Firsty row of file MapOzi
    Public OziMapTitle As String                        'Second Line;  	Second row of file MapOzi
    Public OziImageFileName As String                   'Third Line;  	Third row of file MapOzi
    Public OziMapCode As String                         'Fourth Line; 	Fourth row of file MapOzi
    Public OziDatum As String                           'Fifth Line; 	Fifth row of file MapOziDatum
    Public OziReserved1 As String                       'Sixth Line
    Public OziReserved2 As String                       'Seventh Line
    ' Campi di impostazione della mappa
    Public OziMagneticVariation As Decimal
    ''' <summary>
    ''' OziProjectionName is set only by ImpostaProiezioni. OziOriginalProjectionName keeps the text
    ''' of the Map Projection line, and that text is what WriteFile writes back.
    ''' </summary>
    Public OziProjectionName As String
    Public OziOriginalProjectionName As String
    ''' <summary>
    ''' These are reset to defaults on each Projection setup line and then filled from its fields.
    ''' ImpostaProiezioni may overwrite them afterwards for the named grids it knows.
    ''' </summary>
    Public OziProjCenterLon As Decimal
    Public OziProjCenterLat As Decimal
    Public OziProjScaleX As Decimal
    Public OziProjFalseEasting As Decimal
    Public OziProjFalseNorthing As Decimal
    Public OziProjCenterLineAzimuth As Decimal
    Public OziProjCenterLineBearing As Decimal
    Public OziProjFirstStdLat As Decimal
    Public OziProjSecondStdLat As Decimal
    Public OziProjHeight As Decimal
    ' Collection GReferences --> to express the the pixel positions of the TiffPoints relative to the upper left origin of the map (see example appendix A)
    Public OziGrefPntCollection As OziGrefPnt()
    '*** Dichiarazione di variabili pubbliche ***
    Public OziNWLon, OziNWLat As Decimal
    Public OziNELon, OziNELat As Decimal
    Public OziSELon, OziSELat As Decimal
    Public OziSWLon, OziSWLat As Decimal
    ''' <summary>
    ''' Metres per pixel, taken from the MM1B line.
    ''' </summary>
    Public OziSscaleMPixel As Decimal
    ''' <summary>
    ''' Image size from the IWH line. WriteFile also derives the four MMPXY corner pixels from it.
    ''' </summary>
    Public OziSizeWidth As Integer
    Public OziSizeHeight As Integer

    ''' <summary>
    ''' With an empty name nothing is read, so every field keeps its default until set by hand
    ''' before calling WriteFile.
    ''' </summary>
    Public Sub New(Optional ByVal Filename As String = "")
      If Filename = "" Then Exit Sub
      Me.ReadFile(Filename)
    End Sub

    Public Sub ReadFile(ByVal Filename As String)
      ' The inner StreamReader only supplies the BaseStream, which is fs itself. Lines are decoded
      ' with Encoding.Default.
      Dim fs As New FileStream(Filename, FileMode.Open, FileAccess.Read)
      Dim sr As New StreamReader(New StreamReader(fs).BaseStream, System.Text.Encoding.Default)
      Try
      Dim Counter As Integer
      Dim Counter2 As Integer
      Dim riga As String
      Dim aryfield() As String
      Dim coord As Coordinates.CoordDMM
      Dim sign As Integer
      ' Counter is the zero-based line number, so Case 0 to 6 match the seven header lines and
      ' every later line counts as a keyword line.
      Counter = -1
      ' A new read replaces the points of an earlier one.
      OziGrefPntCollection = Nothing
      While sr.Peek() >= 0
        riga = sr.ReadLine()
        Counter += 1
        Select Case Counter
          Case 0
            OziFileType = riga.Trim()
          Case 1
            OziMapTitle = riga.Trim()
          Case 2
            OziImageFileName = riga.Trim()
          Case 3
            OziMapCode = riga.Trim()
          Case 4
            ' Only element 0 of the datum line's fields is kept. WriteFile appends the remaining
            ' fields itself.
            OziDatum = GetWords(riga)(0).Trim()
          Case 5
            OziReserved1 = riga.Trim()
          Case 6
            OziReserved2 = riga.Trim()
          ' Each keyword test looks at the lowercased first field by prefix, so matching ignores
          ' case; for example "Point01" matches "point". The tests are independent Ifs, not Else
          ' branches.
          Case Is > 6
            aryfield = GetWords(riga)
            If aryfield(0).Trim().ToLower.StartsWith("magnetic variation") Then
              ' Any hemisphere other than "E", including an empty one, gives a negative (west)
              ' variation. Minutes pass through CInt, which rounds to a whole number, so 12.6
              ' becomes 13.
              sign = If(aryfield(3).Trim() = "E", 1, -1)
              If aryfield(1).Trim() <> "" And aryfield(2).Trim() <> "" Then
                coord = New Coordinates.CoordDMM(sign, CInt(aryfield(1).Trim()), CInt(Double.Parse(aryfield(2).Trim(), AppCultureInfo)))
                OziMagneticVariation = DmmToDeg(coord)
              End If
            End If

            If aryfield(0).Trim().ToLower.StartsWith("map projection") Then
              OziOriginalProjectionName = aryfield(1).Trim()
            End If
            ' Fields 2 and 3 are the pixel x and y. If either is blank the line adds no point,
            ' which is how the empty placeholder lines that WriteFile pads with are skipped.
            If aryfield(0).Trim().ToLower.StartsWith("point") Then
              If (aryfield(2).Trim() <> "" And aryfield(3).Trim() <> "") Then
                If IsNothing(OziGrefPntCollection) Then
                  ReDim OziGrefPntCollection(0)
                  Counter2 = 0
                Else
                  Counter2 += 1
                  ReDim Preserve OziGrefPntCollection(Counter2)
                End If
                OziGrefPntCollection(Counter2).x = CInt(aryfield(2).Trim())
                OziGrefPntCollection(Counter2).y = CInt(aryfield(3).Trim())
                OziGrefPntCollection(Counter2).included = aryfield(4).Trim().ToLower()
                ' The lat/lon form is chosen when either the latitude degrees (field 6) or the
                ' longitude degrees (field 9) are present. Fields 6–8 are latitude degrees,
                ' minutes and hemisphere; fields 9–11 are the same for longitude. Otherwise the
                ' point is read from the UTM fields 13–16.
                If (aryfield(6).Trim() <> "" Or aryfield(9).Trim() <> "") Then
                  OziGrefPntCollection(Counter2).latlonUtm = "L"c
                  ' Only "W" makes the longitude negative and only "S" makes the latitude
                  ' negative; a blank hemisphere counts as positive. This is the opposite default
                  ' from the magnetic variation line.
                  sign = If(aryfield(11).Trim() = "W", -1, 1)
                  coord = New Coordinates.CoordDMM(sign, CInt(aryfield(9).Trim()), Double.Parse(aryfield(10).Trim(), AppCultureInfo))
                  OziGrefPntCollection(Counter2).lon = DmmToDeg(coord)
                  sign = If(aryfield(8).Trim() = "S", -1, 1)
                  coord = New Coordinates.CoordDMM(sign, CInt(aryfield(6).Trim()), Double.Parse(aryfield(7).Trim(), AppCultureInfo))
                  OziGrefPntCollection(Counter2).lat = DmmToDeg(coord)
                Else
                  OziGrefPntCollection(Counter2).latlonUtm = "U"c
                  ' The zone is kept as text. ImpostaProiezioni later converts it with CInt, so it
                  ' has to be a plain number for the UTM case.
                  OziGrefPntCollection(Counter2).zone = aryfield(13).Trim()
                  ' Only "S" marks the southern hemisphere; a blank or any other value defaults to
                  ' "N".
                  OziGrefPntCollection(Counter2).zoneNS = If(aryfield(16).Trim() = "S", "S"c, "N"c)
                  OziGrefPntCollection(Counter2).coordX = Decimal.Parse(aryfield(14).Trim(), AppCultureInfo)
                  OziGrefPntCollection(Counter2).coordY = Decimal.Parse(aryfield(15).Trim(), AppCultureInfo)
                End If
              End If
            End If

            ' Defaults are set first (scale 1, everything else 0), so missing or blank trailing
            ' fields keep them. Field order is centre latitude, centre longitude, scale, false
            ' easting, false northing, first and second standard latitude, height. Azimuth and
            ' bearing are only reset here and are never read from this line.
            If aryfield(0).Trim().ToLower.StartsWith("projection setup") Then
              OziProjCenterLon = 0
              OziProjCenterLat = 0
              OziProjScaleX = 1
              OziProjFalseEasting = 0
              OziProjFalseNorthing = 0
              OziProjCenterLineAzimuth = 0
              OziProjCenterLineBearing = 0
              OziProjFirstStdLat = 0
              OziProjSecondStdLat = 0
              OziProjHeight = 0

              If aryfield.Length > 1 Then
                If aryfield(1).Trim() <> "" Then OziProjCenterLat = Decimal.Parse(aryfield(1).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 2 Then
                If aryfield(2).Trim() <> "" Then OziProjCenterLon = Decimal.Parse(aryfield(2).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 3 Then
                If aryfield(3).Trim() <> "" Then OziProjScaleX = Decimal.Parse(aryfield(3).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 4 Then
                If aryfield(4).Trim() <> "" Then OziProjFalseEasting = Decimal.Parse(aryfield(4).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 5 Then
                If aryfield(5).Trim() <> "" Then OziProjFalseNorthing = Decimal.Parse(aryfield(5).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 6 Then
                If aryfield(6).Trim() <> "" Then OziProjFirstStdLat = Decimal.Parse(aryfield(6).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 7 Then
                If aryfield(7).Trim() <> "" Then OziProjSecondStdLat = Decimal.Parse(aryfield(7).Trim(), AppCultureInfo)
              End If
              If aryfield.Length > 8 Then
                If aryfield(8).Trim() <> "" Then OziProjHeight = Decimal.Parse(aryfield(8).Trim(), AppCultureInfo)
              End If
            End If

            ' This test is made on the whole trimmed line, so it matches only when no space comes
            ' before the comma. Field 2 is longitude and field 3 is latitude.
            If riga.Trim().ToLower.StartsWith("mmpll,1") Then
              OziNWLon = Decimal.Parse(aryfield(2).Trim(), AppCultureInfo)
              OziNWLat = Decimal.Parse(aryfield(3).Trim(), AppCultureInfo)
            End If
            If riga.Trim().ToLower.StartsWith("mmpll,2") Then
              OziNELon = Decimal.Parse(aryfield(2).Trim(), AppCultureInfo)
              OziNELat = Decimal.Parse(aryfield(3).Trim(), AppCultureInfo)
            End If
            If riga.Trim().ToLower.StartsWith("mmpll,3") Then
              OziSELon = Decimal.Parse(aryfield(2).Trim(), AppCultureInfo)
              OziSELat = Decimal.Parse(aryfield(3).Trim(), AppCultureInfo)
            End If
            If riga.Trim().ToLower.StartsWith("mmpll,4") Then
              OziSWLon = Decimal.Parse(aryfield(2).Trim(), AppCultureInfo)
              OziSWLat = Decimal.Parse(aryfield(3).Trim(), AppCultureInfo)
            End If
            If aryfield(0).Trim().ToLower.StartsWith("mm1b") Then
              OziSscaleMPixel = Decimal.Parse(aryfield(1).Trim(), AppCultureInfo)
            End If
            ' IWH carries a label in field 1, so the width and height are in fields 2 and 3.
            If aryfield(0).Trim().ToLower.StartsWith("iwh") Then
              OziSizeWidth = CInt(aryfield(2).Trim())
              OziSizeHeight = CInt(aryfield(3).Trim())
            End If

        End Select
      End While
      OziDatum = ImpostaDatum(OziDatum)

      ' This runs after all lines are parsed, so fixed grid values override any Projection setup
      ' values. For UTM it reads point 0, which exists only if at least one Point line was
      ' accepted.
      ImpostaProiezioni()

      Finally
      ' Finally closes both streams even when a parse throws, and the exception still reaches the
      ' caller. If the FileStream cannot be opened, the error is raised before the Try.
      sr.Close()
      fs.Close()
      sr.Dispose()
      fs.Dispose()
      End Try
    End Sub

    ''' <summary>
    ''' Maps short datum names to their descriptive forms by exact string match. Both Pulkovo
    ''' variants map to one name. Any unrecognised name is returned unchanged.
    ''' </summary>
    Friend Function ImpostaDatum(ByVal datum As String) As String
      Select Case datum
        Case "European 1950"
          Return "European 1950"
        Case "European 1950 (Mean France)"
          Return "European 1950 (mean for Austria, Denmark, France, West Germany, Netherlands, Switzerland)"
        Case "European 1950 (Mean Spain and Portugal)"
          Return "European 1950 (Portugal, Spain)"
        Case "European 1979"
          Return "European 1979 (mean for Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland)"
        Case "Pulkovo 1942 (1)", "Pulkovo 1942 (2)"
          Return "Pulkovo 1942 (Russia)"
        Case "Rome 1940"
          Return "Rome 1940 (Italy - Sardinia)"
        Case "WGS 72"
          Return "World Geodetic 1972 (WGS72)"
        Case "WGS 84"
          Return "World Geodetic 1984 (WGS84)"
      End Select
      Return datum
    End Function

    ''' <summary>
    ''' Sets OziProjectionName from OziOriginalProjectionName. Named grids also get their fixed
    ''' parameters, and some replace OziDatum. Cases with an empty body, and names not listed, leave
    ''' OziProjectionName as it was.
    ''' </summary>
    Private Sub ImpostaProiezioni()
      Dim zone, norths As Integer
      Select Case OziOriginalProjectionName
        Case "Latitude/Longitude"
          OziProjectionName = "Longitude/Latitude"
        Case "Mercator"
          OziProjectionName = "Mercator"
        Case "Transverse Mercator"
          OziProjectionName = "Transverse Mercator"

        Case "(UTM) Universal Transverse Mercator"
          OziProjectionName = "Transverse Mercator"
          OziProjFalseEasting = 500000
          ' When point 0 is in lat/lon form, the zone comes from its longitude. For lon 12.5:
          ' 12.5/6 truncates to 2, norths = 30+2+1 = 33, and the centre is (33−30−1)·6+3 = 15. For
          ' lon −3.5: the truncation gives 0, norths = 30, and the centre is −3.
          If OziGrefPntCollection(0).latlonUtm = "L" Then
            ' A latitude of exactly 0 is not > 0, so it gets the southern false northing of
            ' 10,000,000.
            OziProjFalseNorthing = IIf(OziGrefPntCollection(0).lat > 0, 0, 10000000)
            zone = Math.Abs(CInt(Truncate(OziGrefPntCollection(0).lon / 6)))
            norths = IIf(OziGrefPntCollection(0).lon > 0, Int(30.0) + zone + 1, Int(30.0) - zone)
            OziProjCenterLon = CInt((norths - Int(30.0) - 1) * 6 + Int(3.0))
          Else
            OziProjFalseNorthing = IIf(OziGrefPntCollection(0).zoneNS = "N", 0, 10000000)
            ' For a UTM point the centre comes from the zone number. Zone "32" gives (32−30−1)·6+3
            ' = 9.
            OziProjCenterLon = (CInt(OziGrefPntCollection(0).zone) - Int(30.0) - 1) * 6 + Int(3.0)
          End If
          OziProjCenterLat = 0
          OziProjScaleX = 0.9996D

        Case "(BNG) British National Grid"
          OziDatum = "Ordnance Survey Great Britain 1936 (England)"
          OziProjectionName = "Transverse Mercator"
          OziProjFalseEasting = 400000
          OziProjFalseNorthing = -100000
          OziProjCenterLon = -2
          OziProjCenterLat = 49
          OziProjScaleX = 0.9996012717D

        Case "(IG) Irish Grid"
          OziDatum = "Ireland 1965 (Ireland)"
          OziProjectionName = "Transverse Mercator"
          OziProjFalseEasting = 200000
          OziProjFalseNorthing = 250000
          OziProjCenterLon = (-8)
          OziProjCenterLat = 53.5D
          OziProjScaleX = 1.000035D

        Case "(NZG) New Zealand Grid"
          OziDatum = "New Zealand Geodetic 1949 (New Zealand)"
          OziProjectionName = "Transverse Mercator"
          OziProjFalseEasting = 2510000
          OziProjFalseNorthing = 6023150
          OziProjCenterLon = 173
          ' No scale is set here, so OziProjScaleX keeps whatever the Projection setup line gave
          ' it (1 by default). The France and Montana cases below behave the same way for scale.
          OziProjCenterLat = (-41)

        ' These empty cases intentionally set nothing, so the projection name and the parameters
        ' stay as read from the file.
        Case "(SG) Swedish Grid"

        Case "(SUI) Swiss Grid"
          OziDatum = "Geodetic Reference 1980"
          OziProjectionName = "Hotine Oblique Mercator"
          OziProjFalseEasting = 600000           '; Constant (HOM system)
          OziProjFalseNorthing = 200000
          OziProjCenterLon = 7.43958333333333D
          OziProjCenterLat = 46.9524055555556D
          OziProjScaleX = 1
          OziProjCenterLineAzimuth = 90
          OziProjCenterLineBearing = 90

        Case "(I) France Zone I"
          OziDatum = "Nouvelle Triangulation Francaise"
          OziProjectionName = "Lambert Conformal Conic 2SP"
          OziProjFalseEasting = 600000
          OziProjFalseNorthing = 200000
          OziProjCenterLon = 2.3372291666666669D
          OziProjCenterLat = 49.5D
          OziProjFirstStdLat = 48.598522777777781D
          OziProjSecondStdLat = 50.395911666666663D

        Case "(II) France Zone II"
          OziDatum = "Nouvelle Triangulation Francaise"
          OziProjectionName = "Lambert Conformal Conic 2SP"
          OziProjFalseEasting = 600000
          OziProjFalseNorthing = 200000
          OziProjCenterLon = 2.3372291666666669D
          OziProjCenterLat = 46.8D
          OziProjFirstStdLat = 45.898918888888886D
          OziProjSecondStdLat = 47.696014444444444D

        Case "(III) France Zone III"
          OziDatum = "Nouvelle Triangulation Francaise"
          OziProjectionName = "Lambert Conformal Conic 2SP"
          OziProjFalseEasting = 600000
          OziProjFalseNorthing = 200000
          OziProjCenterLon = 2.3372291666666669D
          OziProjCenterLat = 44.1D
          OziProjFirstStdLat = 43.199291388888888D
          OziProjSecondStdLat = 44.996093888888893D

        Case "(IV) France Zone IV"
          OziDatum = "Nouvelle Triangulation Francaise"
          OziProjectionName = "Lambert Conformal Conic 2SP"
          OziProjFalseEasting = 234.358D
          OziProjFalseNorthing = 185861.369D
          OziProjCenterLon = 2.3372291666666669D
          OziProjCenterLat = 42.165D
          OziProjFirstStdLat = 41.560387777777777D
          OziProjSecondStdLat = 42.767663333333331D

        Case "Lambert Conformal Conic"
          ' The two-standard-parallel variant is chosen whenever the Projection setup line
          ' supplied either standard latitude as nonzero.
          If OziProjFirstStdLat <> 0 Or OziProjSecondStdLat <> 0 Then
            OziProjectionName = "Lambert Conformal Conic 2SP"
          Else
            OziProjectionName = "Lambert Conformal Conic"
          End If

        Case "(A)Lambert Azimuthual Equal Area"

        Case "(EQC) Equidistant Conic"

        Case "Sinusoidal"

        Case "Polyconic (American)"

        Case "Albers Equal Area"
          OziProjectionName = "Albers Conical Equal Area"

        Case "Van Der Grinten"

        Case "Vertical Near-Sided Perspective"

        Case "(WIV) Wagner IV"

        Case "Bonne"
          OziProjectionName = "Bonne"

        Case "(MT0) Montana State Plane Zone 2500"
          OziDatum = "North American 1983 (mean for CONUS)"
          OziProjectionName = "Lambert Conformal Conic 2SP"
          OziProjFalseEasting = 600000
          OziProjFalseNorthing = 0
          OziProjCenterLon = -109.5D
          OziProjCenterLat = 44.25D
          OziProjFirstStdLat = 45
          OziProjSecondStdLat = 49

        Case "(ITA1) Italy Grid Zone 1"
          OziDatum = "Rome 1940 (Italy - Sardinia)"
          OziProjectionName = "Transverse Mercator"
          OziProjFalseEasting = 1500000
          OziProjFalseNorthing = 0
          OziProjCenterLon = 9
          OziProjCenterLat = 0
          OziProjScaleX = 0.9996D

        Case "(ITA2) Italy Grid Zone 2"
          OziDatum = "Rome 1940 (Italy - Sardinia)"
          OziProjectionName = "Transverse Mercator"
          OziProjFalseEasting = 2520000
          OziProjFalseNorthing = 0
          OziProjCenterLon = 15
          OziProjCenterLat = 0
          OziProjScaleX = 0.9996D

        Case "(VICMAP-TM) Victoria Aust.(pseudo AMG)"

        Case "(VICGRID) Victoria Australia"

      End Select
    End Sub

    ''' <summary>
    ''' Writes the fields in the layout ReadFile parses. Numbers use the en-US format so decimals
    ''' use a point regardless of the machine culture. After a read, OziDatum holds the descriptive
    ''' name, so that name is what gets written back.
    ''' </summary>
    Public Sub WriteFile(ByVal Filename As String)
      Dim fs As New FileStream(Filename, FileMode.Create, FileAccess.Write)
      Dim sr As New StreamWriter(New StreamWriter(fs).BaseStream, System.Text.Encoding.Default)
      Dim nfi As NumberFormatInfo
      nfi = (New CultureInfo("en-US", False)).NumberFormat

      sr.WriteLine(OziFileType)
      ' An empty title falls back to the image file name.
      sr.WriteLine(If(OziMapTitle = "", OziImageFileName, OziMapTitle))
      sr.WriteLine(OziImageFileName)
      sr.WriteLine(OziMapCode)
      sr.WriteLine(OziDatum & ",,   0.0000,   0.0000,WGS 84")
      sr.WriteLine(OziReserved1)
      sr.WriteLine(OziReserved2)
      Dim cDmm As Coordinates.CoordDMM
      Dim clat, clon As Coordinates.CoordDMM
      Dim Counter As Integer
      ' Scrittura magnetic variation
      If OziMagneticVariation = Decimal.MinValue Then
        sr.WriteLine("Magnetic Variation,,,E")
      Else
        cDmm = DegToDmm(OziMagneticVariation, 15)
        sr.WriteLine("Magnetic Variation," & cDmm.Degree.ToString() & "," & cDmm.Minutes.ToString(nfi) & "," & If(cDmm.Sign < 0, "W", "E"))
      End If
      sr.WriteLine("Map Projection," & OziOriginalProjectionName & ",PolyCal,No,AutoCalOnly,No,BSBUseWPX,No")
      ' Scrittura RasterPoint e GrafPoint
      For Counter = 0 To Math.Min(29, OziGrefPntCollection.Length - 1)
        ' clat and clon are computed for every point but used only in the "L" branch.
        clon = DegToDmm(OziGrefPntCollection(Counter).lon, 15)
        clat = DegToDmm(OziGrefPntCollection(Counter).lat, 15)
        If OziGrefPntCollection(Counter).latlonUtm = "L" Then
          sr.WriteLine("Point" & Format(Counter + 1, "00") & ",xy," & RightString(OziGrefPntCollection(Counter).x.ToString(), 5) & "," &
                          RightString(OziGrefPntCollection(Counter).y.ToString(), 5) & ",in, deg," &
                          RightString(clat.Degree.ToString(), 4) & "," & RightString(clat.Minutes.ToString(nfi), 8) & "," & If(clat.Sign < 0, "S", "N") & "," &
                          RightString(clon.Degree.ToString(), 4) & "," & RightString(clon.Minutes.ToString(nfi), 8) & "," & If(clon.Sign < 0, "W", "E") & ", grid,   ,           ,           ,")
        Else
          sr.WriteLine("Point" & Format(Counter + 1, "00") & ",xy," & RightString(OziGrefPntCollection(Counter).x.ToString(), 5) & "," &
                          RightString(OziGrefPntCollection(Counter).y.ToString(), 5) & ",in, deg,    ,        ,N,    ,        ,W, grid, " & OziGrefPntCollection(Counter).zone & "," &
                          RightString(OziGrefPntCollection(Counter).coordX.ToString(nfi), 11) & "," & RightString(OziGrefPntCollection(Counter).coordY.ToString(nfi), 11) & "," & OziGrefPntCollection(Counter).zoneNS)
        End If
      Next
      ' The list is padded to thirty lines with placeholders whose pixel fields are blank.
      ' ReadFile skips such lines, so a written file reads back with the same point count.
      If OziGrefPntCollection.Length < 30 Then
        For Counter = OziGrefPntCollection.Length To 29
          sr.WriteLine("Point" & Format(Counter + 1, "00") & ",xy,     ,     ,in, deg,    ,        ,,    ,        ,, grid,   ,           ,           ,")
        Next
      End If
      ' Scrittura Projection
      sr.WriteLine("Projection setup," & If(OziProjCenterLat <> Decimal.MinValue, OziProjCenterLat.ToString(nfi), "") & "," &
                 If(OziProjCenterLon <> Decimal.MinValue, OziProjCenterLon.ToString(nfi), "") & "," &
                 If(OziProjScaleX <> Decimal.MinValue, OziProjScaleX.ToString(nfi), "") & "," &
                 If(OziProjFalseEasting <> Decimal.MinValue, OziProjFalseEasting.ToString(nfi), "") & "," &
                 If(OziProjFalseNorthing <> Decimal.MinValue, OziProjFalseNorthing.ToString(nfi), "") & "," &
                 If(OziProjFirstStdLat <> Decimal.MinValue, OziProjFirstStdLat.ToString(nfi), "") & "," &
                 If(OziProjSecondStdLat <> Decimal.MinValue, OziProjSecondStdLat.ToString(nfi), "") & "," &
                 If(OziProjHeight <> Decimal.MinValue, OziProjHeight.ToString(nfi), ""))
      ' These descriptive lines are fixed text. When read back they match none of the keyword
      ' prefixes, so they are ignored.
      sr.WriteLine("Map Feature = MF ; Map Comment = MC     These follow if they exist")
      sr.WriteLine("Track File = TF      These follow if they exist")
      sr.WriteLine("Moving Map Parameters = MM?    These follow if they exist")
      sr.WriteLine("MM0,Yes")
      sr.WriteLine("MMPNUM,4")
      ' The MMPXY corners are numbered in the same order as MMPLL. For a 1024×768 image: 1 =
      ' (0,0), 2 = (1024,0), 3 = (1024,768), 4 = (0,768), paired with NW, NE, SE and SW.
      sr.WriteLine("MMPXY,1,0,0")
      sr.WriteLine("MMPXY,2," & OziSizeWidth.ToString() & ",0")
      sr.WriteLine("MMPXY,3," & OziSizeWidth.ToString() & "," & OziSizeHeight.ToString())
      sr.WriteLine("MMPXY,4,0," & OziSizeHeight.ToString())
      '*** MMPLL
      sr.WriteLine("MMPLL,1," & OziNWLon.ToString(nfi) & "," & OziNWLat.ToString(nfi))
      sr.WriteLine("MMPLL,2," & OziNELon.ToString(nfi) & "," & OziNELat.ToString(nfi))
      sr.WriteLine("MMPLL,3," & OziSELon.ToString(nfi) & "," & OziSELat.ToString(nfi))
      sr.WriteLine("MMPLL,4," & OziSWLon.ToString(nfi) & "," & OziSWLat.ToString(nfi))
      ' MM1B writes metres per pixel, which ReadFile reads back from field 1.
      sr.WriteLine("MM1B," & OziSscaleMPixel.ToString(nfi))
      '*** MOP,Map Open Position,0,0 ***
      sr.WriteLine("MOP,Map Open Position,0,0")
      '*** IWH,Map Image Width/Height,1024,768 ***
      sr.WriteLine("IWH,Map Image Width/Height," & OziSizeWidth.ToString() & "," & OziSizeHeight.ToString())
      ' These closes are outside any Finally, so they run only when every write above succeeds.
      sr.Close()
      fs.Close()
      sr.Dispose()
      fs.Dispose()
    End Sub

  End Class

End Module
End Namespace

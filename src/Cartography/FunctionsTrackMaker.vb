' Loads a binary map-and-track document: ReadFile reads the header, the grid record and the image
' records, then reads past the waypoint, style, track, track-name and route records so that it
' reaches the raw image bytes stored after them. Once the file is closed, ImpostaProiezioni turns
' the grid code into a grid name, a projection name and a centre latitude, and overwrites
' projection parameters in Grids. ImpostaDatum then turns the datum code into a text label. The
' nested structures describe the record layout on disk, and FileGet reads their fields in
' declaration order. Results are kept in public fields, and passing a file name to the constructor
' runs ReadFile at once.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math

Namespace Cartography
Public Module FunctionsTrackMaker

    ''' <summary>
    ''' Holds one loaded document. Header, Grids and Images come straight from the file, and
    ''' ImagesBytes holds the image data when the header's map flag is set. GridName,
    ''' ProjectionName, ProjectionCenterLat and DatumName are derived from the file after reading.
    ''' Every field keeps its default (Nothing, empty or 0) until ReadFile succeeds.
    ''' </summary>
    Public Class TrackMakerMaps

        ''' <summary>
        ''' First record of the file. Its counts decide how many records of each kind ReadFile
        ''' reads, and its map flag decides whether image bytes are loaded.
        ''' </summary>
        Public Header As headerType
        ''' <summary>
        ''' Read from the file right after the header. After ReadFile, origin, falseeast,
        ''' falsenorthing and scale1 may hold the values ImpostaProiezioni assigns rather than the
        ''' stored ones, depending on ngrid.
        ''' </summary>
        Public Grids As gridType
        ''' <summary>
        ''' Set by ImpostaProiezioni from Grids.ngrid. It is empty for any grid code without a Case
        ''' branch.
        ''' </summary>
        Public GridName As String
        ''' <summary>
        ''' Empty for grid codes whose branch sets only GridName, and for unknown codes.
        ''' </summary>
        Public ProjectionName As String
        ''' <summary>
        ''' Latitude of the projection centre for the fixed grids. It stays 0 for UTM, for the
        ''' custom grid and for unknown codes.
        ''' </summary>
        Public ProjectionCenterLat As Double
        ''' <summary>
        ''' Label from ImpostaDatum for Grids.ndatum. Codes outside 1 to 262 come back as their
        ''' digits, for example "300".
        ''' </summary>
        Public DatumName As String
        ''' <summary>
        ''' One descriptor per map picture, in file order. It stays Nothing when n_maps is 0 or
        ''' negative, and ImpostaProiezioni relies on that when it checks for an image.
        ''' </summary>
        Public Images() As imagesType
        ''' <summary>
        ''' Parallel to Images: element L holds the bytes described by Images(L). It is only
        ''' allocated when Header.map is True and n_maps is positive, so it can be Nothing even when
        ''' Images is filled.
        ''' </summary>
        Public ImagesBytes() As ImageContentsType
        ''' <summary>
        ''' Width of one UTM zone in degrees. It is used in the zone number arithmetic and, halved,
        ''' to place the central meridian in the middle of the zone.
        ''' </summary>
        Private Const cZoneDeg = 6

        ''' <summary>
        ''' An empty name, which is also the default, builds an object with every field at its
        ''' default. The caller can then call ReadFile later.
        ''' </summary>
        Sub New(Optional ByVal Filename As String = "")
            If Filename = "" Then Exit Sub

            ReadFile(Filename)

        End Sub

        ''' <summary>
        ''' Reads the whole document sequentially in binary mode, with the file position advancing
        ''' after each FileGet. That is why the record loops must run in this exact order: any
        ''' change in count or structure layout shifts every later read. On invalid content the file
        ''' is closed and an exception carrying the InvalidFile message is thrown. Projection and
        ''' datum fields are derived only after a complete, successful read.
        ''' </summary>
        Public Sub ReadFile(ByVal Filename As String)
            ' ff is the file number returned by FreeFile. i counts records and L counts images.
            Dim ff, i, L As Integer

            ' Used only for the file length in the count check below. The file is not opened
            ' through this object.
            Dim FileCheck As New FileInfo(Filename)
            Dim contentsByte() As Byte
            ' Declared as Array because the FileGet overload for arrays takes an Array ByRef. The
            ' byte buffer is passed through this variable and then assigned back.
            Dim contents As Array

            'apri il file
            ff = FreeFile()
            ' Binary mode lets FileGet read structures field by field from the current position,
            ' starting at byte 1.
            FileOpen(ff, Filename, OpenMode.Binary, OpenAccess.Read)
            Try

            ' The structure is boxed as ValueType so that the ValueType overload of FileGet fills
            ' the boxed copy. The next assignment unboxes it, which Option Strict Off allows
            ' without an explicit cast.
            Dim fgh As ValueType = CType(New headerType, ValueType)
            FileGet(ff, fgh)
            Header = fgh

            ' code is a fixed 10-character string, the same length as the expected text. ToLower
            ' makes the check case-insensitive, so any casing of the same letters passes. Anything
            ' else closes the file and throws before more bytes are read.
            If Header.code.ToLower <> "trackmaker" Then
                FileClose(ff)
                Throw New Exception(My.Resources.Messages.InvalidFile)
            End If

            'ogni record occupa almeno un byte del file
            Dim fileLen As Long = FileCheck.Length
            ' A negative count passes this check, but the loops below skip any count that is not
            ' positive, so it reads as zero records.
            If Header.n_maps > fileLen OrElse Header.nwpts > fileLen OrElse Header.nwptstyles > fileLen _
                OrElse Header.ntrcks > fileLen OrElse Header.n_tk > fileLen OrElse Header.nrtes > fileLen Then
                FileClose(ff)
                Throw New Exception(My.Resources.Messages.InvalidFile)
            End If

            ' The grid record follows the header directly. Its ngrid and ndatum fields drive
            ' ImpostaProiezioni and ImpostaDatum after the file is closed.
            Dim fgh2 As ValueType = CType(New gridType, ValueType)
            FileGet(ff, fgh2)
            Grids = fgh2

            If Header.n_maps > 0 Then
                ' Images gets upper bound n_maps - 1. For example, 3 maps give indices 0 to 2, and
                ' the same indices are used for ImagesBytes later.
                ReDim Preserve Images(Header.n_maps - 1)
                For i = 0 To Header.n_maps - 1
                    Dim fgh3 As ValueType = CType(New imagesType, ValueType)
                    FileGet(ff, fgh3)
                    Images(i) = fgh3
                Next
            End If

            ' Waypoints, waypoint styles, tracks, track names and routes are read into local boxes
            ' and discarded. Reading them only moves the file position past those records to where
            ' the image bytes start.
            If Header.nwpts > 0 Then
                For i = 0 To Header.nwpts - 1
                    Dim fgh7 As ValueType = CType(New wptsType, ValueType)
                    FileGet(ff, fgh7)
                Next
            End If

            ' Waypoint styles come between waypoints and tracks on disk. This loop must stay in
            ' this position.
            If Header.nwptstyles > 0 Then
                For i = 0 To Header.nwptstyles - 1
                    Dim fgh5 As ValueType = CType(New stylefontType, ValueType)
                    FileGet(ff, fgh5)
                Next
            End If

            ' Track points are read and dropped, just like the waypoints.
            If Header.ntrcks > 0 Then
                For i = 0 To Header.ntrcks - 1
                    Dim fgh8 As ValueType = CType(New trcksType, ValueType)
                    FileGet(ff, fgh8)
                Next
            End If

            ' n_tk counts track-name records, separate from the ntrcks track points read above.
            If Header.n_tk > 0 Then
                For i = 0 To Header.n_tk - 1
                    Dim fgh9 As ValueType = CType(New trknameType, ValueType)
                    FileGet(ff, fgh9)
                Next
            End If

            ' Routes are the last records before the image bytes. After this loop Seek(ff) points
            ' at the first image byte.
            If Header.nrtes > 0 Then
                For i = 0 To Header.nrtes - 1
                    Dim fgh6 As ValueType = CType(New rtesType, ValueType)
                    FileGet(ff, fgh6)
                Next
            End If

            ' Without the map flag the image bytes are not read at all, and ImagesBytes stays
            ' Nothing.
            If Header.map Then
                'legge le immagini
                If Header.n_maps > 0 Then
                    ReDim Preserve ImagesBytes(Header.n_maps - 1)

                    For L = 0 To Header.n_maps - 1

                        ' LOF(ff) - Seek(ff) + 1 is the count of bytes left, because Seek returns
                        ' the 1-based position of the next byte. For example, with LOF 1000 and
                        ' Seek 901, 100 bytes remain: an imagemlen of 100 passes and 101 throws. A
                        ' negative length throws as well.
                        If Images(L).imagemlen < 0 OrElse Images(L).imagemlen > LOF(ff) - Seek(ff) + 1 Then
                            FileClose(ff)
                            Throw New Exception(My.Resources.Messages.InvalidFile)
                        End If

                        ' An imagemlen of 0 gives upper bound -1, which is an empty array, so
                        ' FileGet then reads no bytes for that image.
                        ReDim Preserve ImagesBytes(L).ImageContents(Images(L).imagemlen - 1)
                        ReDim contentsByte(Images(L).imagemlen - 1)

                        contents = contentsByte
                        ' With ArrayIsDynamic set to False, FileGet reads no array descriptor and
                        ' fills exactly the buffer's length. Each image therefore consumes
                        ' imagemlen bytes, and the next image starts right after it.
                        FileGet(ff, contents, , False, False)
                        contentsByte = contents

                        ' The buffer is replaced by a fresh ReDim on every pass, so each element
                        ' keeps its own array.
                        ImagesBytes(L).ImageContents = contentsByte
                    Next L
                End If
            End If

            Catch
                ' Any failure inside the read, including the InvalidFile throws above, closes the
                ' file number and rethrows the original exception. The derived fields below are
                ' then left unchanged.
                FileClose(ff)
                Throw
            End Try

            FileClose(ff)
            ' This must run after Images is filled, because UTM, RTM and LTM take their parameters
            ' from the first image's position.
            ImpostaProiezioni()

            ' Uses the grid record's datum code, not the byte-sized ndatum in the header.
            DatumName = ImpostaDatum(Grids.ndatum)

        End Sub

        ''' <summary>
        ''' Clears the three derived fields, then picks a branch by grid code. Most branches write
        ''' fixed origin, false easting, false northing and scale into Grids, replacing the values
        ''' read from the file. Codes 1, 4, 7, 11, 13 and 14 leave Grids as read, and unknown codes
        ''' leave every derived field empty or 0.
        ''' </summary>
        Private Sub ImpostaProiezioni()
            ' Resetting here means a second ReadFile cannot keep names left over from the previous
            ' document when the new grid code has no branch.
            GridName = ""
            ProjectionName = ""
            ProjectionCenterLat = 0

            ' Codes 0, 9 and 10 take their parameters from the first image's position. Code 0 keeps
            ' the file's origin and false northing when there is no image record; 9 and 10 need
            ' one. Images is Nothing when n_maps is 0.
            Select Case Grids.ngrid
                Case 0                           'Universal Transver Mercator
                    GridName = "UTM"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 0
                    ' UTM always uses a 500000 m false easting, whatever the file stored.
                    Grids.falseeast = 500000
                    If Images IsNot Nothing AndAlso Images.Length > 0 Then
                    ' IIf evaluates both values, and the result depends only on gposy. A
                    ' non-negative y gives 0 and a negative y gives 10000000, so positions south
                    ' of the equator get the southern false northing.
                    Grids.falsenorthing = CInt(IIf(Images(0).gposy >= 0, 0, 10000000))
                    ' Zone is the absolute whole number of zone widths between the first image's x
                    ' position and 0. Because of the absolute value, east and west positions at
                    ' the same distance share a Zone.
                    Dim Zone As Integer = Math.Abs(CInt(Functions.Truncate(Images(0).gposx / cZoneDeg)))
                    Dim ZoneNum As Integer
                    ' East of 0 the zone number counts up from 31, and at 0 or west of it counts
                    ' down from 30. For example, Zone 1 with a positive x gives 32, and Zone 1
                    ' with a negative x gives 29.
                    ZoneNum = IIf(Images(0).gposx > 0, Int(30.0) + Zone + 1, Int(30.0) - Zone)
                    ' The result is (ZoneNum - 31) * 6 + 3, the middle of the zone. ZoneNum 32
                    ' gives 9 and ZoneNum 29 gives -9. An x of exactly 0 gives ZoneNum 30 and
                    ' origin -3.
                    Grids.origin = CDec(((ZoneNum - Int(30.0) - 1) * cZoneDeg) + Int(cZoneDeg / 2))
                    End If
                    ' The UTM scale is set even when there is no image, so a UTM grid without
                    ' images keeps only the stored origin and false northing.
                    Grids.scale1 = 0.9996
                ' The custom grid keeps every projection parameter stored in the file and only
                ' names the projection.
                Case 1
                    GridName = "Custom"
                    ProjectionName = "Transverse Mercator"
                ' Each fixed grid overwrites all four of the Grids projection parameters and sets
                ' its own centre latitude.
                Case 2
                    GridName = "New Zealand Grid"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = -41
                    Grids.falseeast = 2510000
                    Grids.falsenorthing = 6023150
                    Grids.origin = 173
                    Grids.scale1 = 1
                Case 3
                    ' The only grid here whose ProjectionName is not Transverse Mercator.
                    GridName = "Swiss Grid"
                    ProjectionName = "Hotine Oblique Mercator"
                    ProjectionCenterLat = 46.9524055555556
                    Grids.falseeast = 600000
                    Grids.falsenorthing = 200000
                    Grids.origin = 7.43958333333333
                    Grids.scale1 = 1
                ' For Swedish, and likewise for German, Colombia, Taiwan 67 and Dutch below, only
                ' GridName is set. ProjectionName stays empty and Grids keeps the values read from
                ' the file.
                Case 4 ' Swedish Grid
                    GridName = "Swedish Grid"
                Case 5
                    GridName = "British National Grid"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 49
                    Grids.falseeast = 400000
                    Grids.falsenorthing = -100000
                    Grids.origin = -2
                    Grids.scale1 = 0.9996012717
                Case 6 ' Irish National Grid
                    GridName = "Irish National Grid"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 53.5
                    Grids.falseeast = 200000
                    Grids.falsenorthing = 250000
                    Grids.origin = -8
                    Grids.scale1 = 1.000035
                Case 7 ' German Grid
                    GridName = "German Grid"
                Case 8 ' Finnish National Grid (KKJ)
                    GridName = "Finnish National Grid (KKJ)"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 0
                    ' The false northing is written as 0 explicitly, replacing whatever the file
                    ' stored.
                    Grids.falseeast = 3500000
                    Grids.falsenorthing = 0
                    Grids.origin = 27
                    Grids.scale1 = 1
                Case 9 ' RTM
                    GridName = "RTM (Reserved for GTM PRO)"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 0
                    Grids.falseeast = 400000
                    Grids.falsenorthing = 5000000
                    ' Rounds the first image's x down to an even step of two, then adds 1. For
                    ' example, if x / 2 truncates to 4, the origin is 9. Images(0) is read without
                    ' the existence check used in the UTM branch.
                    Grids.origin = Functions.Truncate(Images(0).gposx / 2) * 2 + 1
                    Grids.scale1 = 0.9999995
                Case 10 ' LTM
                    GridName = "LTM (Reserved for GTM PRO)"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 0
                    Grids.falseeast = 200000
                    Grids.falsenorthing = 5000000
                    ' Keeps the whole-number part of the first image's x and adds half a unit. For
                    ' example, an x that truncates to 12 gives 12.5.
                    Grids.origin = Functions.Truncate(Images(0).gposx) + 0.5
                    Grids.scale1 = 0.9999995
                Case 11 ' Grid of Colombia (not exist in Proj4)
                    GridName = "Grid of Colombia (Reserved to GTM PRO)"
                ' Uses the same parameter set as the British National Grid branch, with a
                ' different GridName.
                Case 12 ' British Uniform Grid
                    GridName = "British Uniform Grid"
                    ProjectionName = "Transverse Mercator"
                    ProjectionCenterLat = 49
                    Grids.falseeast = 400000
                    Grids.falsenorthing = -100000
                    Grids.origin = -2
                    Grids.scale1 = 0.9996012717
                Case 13 ' Taiwan 67 Grid
                    GridName = "Taiwan 67 Grid"
                Case 14 ' Dutch Grid
                    GridName = "Dutch Grid"
            End Select
        End Sub

        ''' <summary>
        ''' Maps a datum code to a descriptive label through a fixed table. It has no side effects
        ''' and only reads its argument.
        ''' </summary>
        Private Function ImpostaDatum(ByVal datum As Integer) As String
            Select Case datum
                ' The table covers codes 1 to 262 without gaps. Each code returns one fixed
                ' string.
                Case 1
                    ImpostaDatum = "Adindan Burkina Faso"
                Case 2
                    ImpostaDatum = "Adindan Cameroon"
                Case 3
                    ImpostaDatum = "Adindan Ethiopia"
                Case 4
                    ImpostaDatum = "Adindan Mali"
                Case 5
                    ImpostaDatum = "Adindan Mean for Ethiopia ; Sudan"
                Case 6
                    ImpostaDatum = "Adindan Senegal"
                Case 7
                    ImpostaDatum = "Adindan Sudan"
                Case 8
                    ImpostaDatum = "Afgooye Somalia"
                Case 9
                    ImpostaDatum = "Ain el Abd '70 Bahrain"
                Case 10
                    ImpostaDatum = "Ain el Abd '70 Saudi Arabia"
                Case 11
                    ImpostaDatum = "Am. Samoa '62 American Samoa Islands"
                Case 12
                    ImpostaDatum = "Anna 1 A'65 Cocos Islands"
                Case 13
                    ImpostaDatum = "Antigua Isd '43 Antigua (Leeward Islands)"
                Case 14
                    ImpostaDatum = "Arc 1950 Botswana"
                Case 15
                    ImpostaDatum = "Arc 1950 Burundi"
                Case 16
                    ImpostaDatum = "Arc 1950 Lesotho"
                Case 17
                    ImpostaDatum = "Arc 1950 Malawi"
                Case 18
                    ImpostaDatum = "Arc 1950 Mean Mean for Arc 1950"
                Case 19
                    ImpostaDatum = "Arc 1950 Swaziland"
                Case 20
                    ImpostaDatum = "Arc 1950 Zaire"
                Case 21
                    ImpostaDatum = "Arc 1950 Zambia"
                Case 22
                    ImpostaDatum = "Arc 1950 Zimbabwe"
                Case 23
                    ImpostaDatum = "Arc 1960 Mean for Kenya ; Tanzania"
                Case 24
                    ImpostaDatum = "Arc 1960 Kenya"
                Case 25
                    ImpostaDatum = "Arc 1960 Taanzania"
                Case 26
                    ImpostaDatum = "Ascension Isd '58 Ascension Island"
                Case 27
                    ImpostaDatum = "Astro Beacon E'45 Iwo Jima"
                Case 28
                    ImpostaDatum = "Astro DOS 71/4 St. Helena Island"
                Case 29
                    ImpostaDatum = "Astro Tern Isd'61 Tern Island"
                Case 30
                    ImpostaDatum = "Astron. Station '52 Marcus Island"
                Case 31
                    ImpostaDatum = "Australian G. '66 Australia ; Tasmania"
                Case 32
                    ImpostaDatum = "Australian G. '84 Australia ; Tasmania"
                Case 33
                    ImpostaDatum = "Ayabelle Light. Djibouti"
                Case 34
                    ImpostaDatum = "Bellevue (IGN) Efate & Erromango Islands"
                Case 35
                    ImpostaDatum = "Bermuda 1957 Bermuda"
                Case 36
                    ImpostaDatum = "Bissau Guinea-Bissau"
                Case 37
                    ImpostaDatum = "Bogota Obsty Colombia"
                Case 38
                    ImpostaDatum = "Bukit Rimpah Indonesia (Bangka and Belitung Ids)"
                Case 39
                    ImpostaDatum = "Camp Area Astro Antarctica (McMurdo Camp Area)"
                Case 40
                    ImpostaDatum = "Campo Inchauspe Argentina"
                Case 41
                    ImpostaDatum = "Canton Astro 1966 Phoenix Islands"
                Case 42
                    ImpostaDatum = "Cape South Africa"
                Case 43
                    ImpostaDatum = "Cape Canaveral Bahamas ; Florida"
                Case 44
                    ImpostaDatum = "Carthage Tunisia"
                Case 45
                    ImpostaDatum = "Chatham Isd A. '71 New Zealand (Chatham Island)"
                Case 46
                    ImpostaDatum = "Chua Astro Paraguay"
                Case 47
                    ImpostaDatum = "Corrego Alegre Brazil"
                Case 48
                    ImpostaDatum = "Dabola Guinea"
                Case 49
                    ImpostaDatum = "Deception Island Deception Island ; Antarctia"
                Case 50
                    ImpostaDatum = "Djakarta (Batavia) Indonesia (Sumatra)"
                Case 51
                    ImpostaDatum = "DOS 1968 New Georgia Islands (Gizo Island)"
                Case 52
                    ImpostaDatum = "Easter Island 1967 Easter Island"
                Case 53
                    ImpostaDatum = "Estonia System '37 Estonia"
                Case 54
                    ImpostaDatum = "European 1950 (Cyprus)"
                Case 55
                    ImpostaDatum = "European 1950 (Egypt)"
                Case 56
                    ImpostaDatum = "European 1950 (England, Ireland, Channel Islands, Scotland, Shetland Islands)"
                ' Codes 56 and 57 return the same label, so the label alone cannot tell which of
                ' the two was stored.
                Case 57
                    ImpostaDatum = "European 1950 (England, Ireland, Channel Islands, Scotland, Shetland Islands)"
                Case 58
                    ImpostaDatum = "European 1950 (Finland, Norway)"
                Case 59
                    ImpostaDatum = "European 1950 (Greece)"
                Case 60
                    ImpostaDatum = "European 1950 (Iran)"
                Case 61
                    ImpostaDatum = "European 1950 (Italy - Sardinia)"
                Case 62
                    ImpostaDatum = "European 1950 (Italy - Sicily)"
                Case 63
                    ImpostaDatum = "European 1950 (Malta)"
                Case 64
                    ImpostaDatum = "European 1950 (mean for Austria, Belgium, Denmark, Finland, France, West Germany, Gibraltar, Greece, Italy, Luxembourg, Netherlands, Norway, Portugal, Spain, Sweden, Switzerland)"
                Case 65
                    ImpostaDatum = "European 1950 (mean for Austria, Denmark, France, West Germany, Netherlands, Switzerland)"
                Case 66
                    ImpostaDatum = "European 1950 (mean for Iraq, Israel, Jordan, Lebanon, Kuwait, Saudi Arabia, Syria)"
                Case 67
                    ImpostaDatum = "European 1950 (Portugal, Spain)"
                Case 68
                    ImpostaDatum = "European 1950 (Tunisia)"
                Case 69
                    ImpostaDatum = "European 1979 (mean for Austria, Finland, Netherlands, Norway, Spain, Sweden, Switzerland)"
                Case 70
                    ImpostaDatum = "Fort Thomas 1955 Nevis ; St. Kitts (Leeward Islands)"
                Case 71
                    ImpostaDatum = "Gan 1970 Republic of Maldives"
                Case 72
                    ImpostaDatum = "Geod. Dat. '49 New Zealand"
                Case 73
                    ImpostaDatum = "Graciosa SW '48 Azores (Faial ; Graciosa ; Pico ; São Jorge ; Terceira)"
                Case 74
                    ImpostaDatum = "Guam 1963 Guam"
                Case 75
                    ImpostaDatum = "Gunung Segara Indonesia (Kalimantan)"
                Case 76
                    ImpostaDatum = "GUX 1 Astro Guadalcanal Island"
                Case 77
                    ImpostaDatum = "Herat North Afghanistan"
                Case 78
                    ImpostaDatum = "Hermannskogel Croatia-Serbia ; Bosnia-Herzegovina"
                Case 79
                    ImpostaDatum = "Hjorsey 1955 Iceland"
                Case 80
                    ImpostaDatum = "Hong Kong 1963 Hong Kong"
                Case 81
                    ImpostaDatum = "Hu-Tzu-Shan Taiwan"
                Case 82
                    ImpostaDatum = "Indian Bangladesh"
                Case 83
                    ImpostaDatum = "Indian India ; Nepal"
                Case 84
                    ImpostaDatum = "Indian Pakistan"
                Case 85
                    ImpostaDatum = "Indian 1954 Thailand"
                Case 86
                    ImpostaDatum = "Indian 1960 Vietnam (Com Son Island)"
                Case 87
                    ImpostaDatum = "Indian 1960 Vietnam (Near 16øN)"
                Case 88
                    ImpostaDatum = "Indian 1975 Thailand"
                Case 89
                    ImpostaDatum = "Indonesian 1974 Indonesia"
                Case 90
                    ImpostaDatum = "Ireland 1965 Ireland"
                Case 91
                    ImpostaDatum = "ISTS 061 '68 SouthGeorgia Islands"
                Case 92
                    ImpostaDatum = "ISTS 073 '69 Diego Garcia"
                Case 93
                    ImpostaDatum = "Johnston Isld '61 Johnston Island"
                Case 94
                    ImpostaDatum = "Kandawala Sri Lanka"
                Case 95
                    ImpostaDatum = "Kerguelen Isld '49 Kerguelen Island"
                Case 96
                    ImpostaDatum = "Kertau 1948 West Malaysia and Singapore"
                Case 97
                    ImpostaDatum = "Kusaie Astro1951 Caroline Islands"
                Case 98
                    ImpostaDatum = "Korean System South Korea"
                Case 99
                    ImpostaDatum = "L. C. 5 Astro 1961 Cayman Brac Island"
                Case 100
                    ImpostaDatum = "Leigon Ghana"
                Case 101
                    ImpostaDatum = "Liberia 1964 Liberia"
                Case 102
                    ImpostaDatum = "Luzon Philippines (Excluding Mindanao)"
                Case 103
                    ImpostaDatum = "Luzon Philippines (Mindanao)"
                Case 104
                    ImpostaDatum = "M'Poraloko Gabon"
                Case 105
                    ImpostaDatum = "Mahe 1971 Mahe Island"
                Case 106
                    ImpostaDatum = "Massawa Ethiopia (Eritrea)"
                Case 107
                    ImpostaDatum = "Merchich Morocco"
                Case 108
                    ImpostaDatum = "Midway Astro '61 Midway Islands"
                Case 109
                    ImpostaDatum = "Minna Cameroon"
                Case 110
                    ImpostaDatum = "Minna Nigeria"
                Case 111
                    ImpostaDatum = "Montserrat '58 Montserrat (Leeward Islands)"
                Case 112
                    ImpostaDatum = "Nahrwan Oman (Masirah Island"
                Case 113
                    ImpostaDatum = "Nahrwan Saudi Arabia"
                Case 114
                    ImpostaDatum = "Nahrwan United Arab Emirates"
                Case 115
                    ImpostaDatum = "Naparima BWI Trinidad & Tobago"
                Case 116
                    ImpostaDatum = "NAD 1927 Alaska (Excluding Aleutian Ids)"
                Case 117
                    ImpostaDatum = "NAD 1927 Alaska (Aleutian Ids East of 180øW)"
                Case 118
                    ImpostaDatum = "NAD 1927 Alaska (Aleutian Ids West of 180øW)"
                Case 119
                    ImpostaDatum = "NAD 1927 Bahamas (Except San Salvador Id)"
                Case 120
                    ImpostaDatum = "NAD 1927 Bahamas (San Salvador Island)"
                Case 121
                    ImpostaDatum = "NAD 1927 Canada (Alberta ; British Columbia)"
                Case 122
                    ImpostaDatum = "NAD 1927 Canada (Manitoba ; Ontario)"
                Case 123
                    ImpostaDatum = "NAD 1927 Canada (New Brunswick ; Newfoundland ; Nova Scotia ; Quebec"
                Case 124
                    ImpostaDatum = "NAD 1927 Canada (Northwest Territories ; Saskatchewan"
                Case 125
                    ImpostaDatum = "NAD 1927 Canada (Yukon)"
                Case 126
                    ImpostaDatum = "NAD 1927 Canal Zone"
                Case 127
                    ImpostaDatum = "NAD 1927 Cuba"
                Case 128
                    ImpostaDatum = "NAD 1927 Greenland (Hayes Peninsula)"
                Case 129
                    ImpostaDatum = "NAD 1927 Mean for Antigua ; Barbados ; Barbuda ; Caicos Islands ; Cuba ; Dominican Republic ; Grand Cayman ; Jamaica ; Turks Islands"
                Case 130
                    ImpostaDatum = "NAD 1927 Mean for Belize ; Costa Rica; El Salvador ; Guatemala ; Honduras;"
                Case 131
                    ImpostaDatum = "NAD 1927 Mean for Canada"
                Case 132
                    ImpostaDatum = "NAD 1927 Mean for CONUS"
                Case 133
                    ImpostaDatum = "NAD 1927 Mean for CONUS (East of Mississippi ; River Including Louisiana; Missouri ; Minnesota)"
                Case 134
                    ImpostaDatum = "NAD 1927 Mean for CONUS (West of Mississippi ; River Excluding Louisiana, Minnesota ; Missouri"
                Case 135
                    ImpostaDatum = "NAD'27 Mexico"
                Case 136
                    ImpostaDatum = "NAD'83 Alaska (Excluding Aleutian Ids)"
                Case 137
                    ImpostaDatum = "NAD'83 Aleutian Ids"
                Case 138
                    ImpostaDatum = "NAD'83 Canada"
                Case 139
                    ImpostaDatum = "NAD'83 CONUS"
                Case 140
                    ImpostaDatum = "NAD'83 Hawaii"
                Case 141
                    ImpostaDatum = "NAD'83 Mexico ; Central America"
                Case 142
                    ImpostaDatum = "North Sahara 1959 Algeria"
                Case 143
                    ImpostaDatum = "Obs. Met. 1939 Azores (Corvo & Flores Islands)"
                Case 144
                    ImpostaDatum = "Old Egyptian 1907 Egypt"
                Case 145
                    ImpostaDatum = "Old Hawaiian Hawaii"
                Case 146
                    ImpostaDatum = "Old Hawaiian Kauai"
                Case 147
                    ImpostaDatum = "Old Hawaiian Maui"
                Case 148
                    ImpostaDatum = "Old Hawaiian Mean for Hawaii ; Kauai ; Maui ; Oahu"
                Case 149
                    ImpostaDatum = "Old Hawaiian Oahu"
                Case 150
                    ImpostaDatum = "Oman Oman"
                Case 151
                    ImpostaDatum = "OS G. Britain '36 England"
                Case 152
                    ImpostaDatum = "OS G. Britain '36 England ; Isle of Man ; Wales"
                Case 153
                    ImpostaDatum = "OS G. Britain '36 Mean for England ; Isle of Man ; Scotland; Shetland Islands ; Wales"
                Case 154
                    ImpostaDatum = "OS G. Britain '36 Scotland ; Shetland Islands"
                Case 155
                    ImpostaDatum = "OS G. Britain '36 Wales"
                Case 156
                    ImpostaDatum = "Pico de las Nieves Canary Islands"
                Case 157
                    ImpostaDatum = "Pitcairn Astro '67 Pitcairn Island"
                Case 158
                    ImpostaDatum = "Point 58 Mean for Burkina Faso & Niger"
                Case 159
                    ImpostaDatum = "Pointe Noire 1948 Congo"
                Case 160
                    ImpostaDatum = "Porto Santo 1936 Porto Santo ; Madeira Islands"
                Case 161
                    ImpostaDatum = "PSA1956 Bolivia"
                Case 162
                    ImpostaDatum = "PSA1956 Chile (Northern ; Near 19øS)"
                Case 163
                    ImpostaDatum = "PSA1956 Chile (Southern ; Near 43øS)"
                Case 164
                    ImpostaDatum = "PSA1956 Colombia"
                Case 165
                    ImpostaDatum = "PSA1956 Ecuador"
                Case 166
                    ImpostaDatum = "PSA1956 Guyana"
                Case 167
                    ImpostaDatum = "PSA1956 Mean for Bolivia ; Chile ; Colombia ; Ecuador ; Guyana ; Peru; Venezuela"
                Case 168
                    ImpostaDatum = "PSA1956 Peru"
                Case 169
                    ImpostaDatum = "PSA1956 Venezuela"
                Case 170
                    ImpostaDatum = "PS Chilean 1963 Chile (Near 53øS(Hito XVIII)"
                Case 171
                    ImpostaDatum = "Puerto Rico Puerto Rico ; Virgin Islands"
                Case 172
                    ImpostaDatum = "Pulkovo 1942 Russia"
                Case 173
                    ImpostaDatum = "Qatar National Qatar"
                Case 174
                    ImpostaDatum = "Qornoq Greenland (South)"
                Case 175
                    ImpostaDatum = "Reunion Mascarene Islands"
                Case 176
                    ImpostaDatum = "Rome 1940 (Italy - Sardinia)"
                Case 177
                    ImpostaDatum = "S42 (Pulkovo '42) Hungary"
                Case 178
                    ImpostaDatum = "S42 (Pulkovo '42) Poland"
                Case 179
                    ImpostaDatum = "S42 (Pulkovo '42) Czechoslavakia"
                Case 180
                    ImpostaDatum = "S42 (Pulkovo '42) Latvia"
                Case 181
                    ImpostaDatum = "S42 (Pulkovo '42) Kazakhstan"
                Case 182
                    ImpostaDatum = "S42 (Pulkovo '42) Albania"
                Case 183
                    ImpostaDatum = "S42 (Pulkovo '42) Romania"
                Case 184
                    ImpostaDatum = "S-JTSK Czechoslavakia (Prior 1 Jan 1993)"
                Case 185
                    ImpostaDatum = "Santo (DOS1965 Espirito Santo Island"
                Case 186
                    ImpostaDatum = "Sao Braz Azores (São Miguel ; Santa Maria Ids)"
                Case 187
                    ImpostaDatum = "Sapper Hill 1943 East Falkland Island"
                Case 188
                    ImpostaDatum = "Schwarzeck Namibia"
                Case 189
                    ImpostaDatum = "Selvagem G '38 Salvage Islands"
                Case 190
                    ImpostaDatum = "Sierra Leone 1960 Sierra Leone"
                Case 191
                    ImpostaDatum = "SAD 1969 Argentina"
                Case 192
                    ImpostaDatum = "SAD 1969 Bolivia"
                Case 193
                    ImpostaDatum = "SAD 1969 Brazil"
                Case 194
                    ImpostaDatum = "SAD 1969 Chile"
                Case 195
                    ImpostaDatum = "SAD 1969 Colombia"
                Case 196
                    ImpostaDatum = "SAD 1969 Ecuador"
                Case 197
                    ImpostaDatum = "SAD 1969 Ecuador (Baltra ; Galapagos)"
                Case 198
                    ImpostaDatum = "SAD 1969 Guyana"
                Case 199
                    ImpostaDatum = "SAD 1969 Mean Mean for Argentina ; Bolivia ; Brazil ; Chile ; Colombia ; Ecuador;Guyana ; Paraguay ; Peru ; Trinidad & Tobago ; Venezuela"
                Case 200
                    ImpostaDatum = "SAD 1969 Paraguay"
                Case 201
                    ImpostaDatum = "SAD 1969 Peru"
                Case 202
                    ImpostaDatum = "SAD 1969 Trinidad & Tobago"
                Case 203
                    ImpostaDatum = "SAD 1969 Venezuela"
                Case 204
                    ImpostaDatum = "South Asia Singapore"
                Case 205
                    ImpostaDatum = "Tananarive 1925 Madagascar"
                Case 206
                    ImpostaDatum = "Timbalai 1948 Brunei ; E. Malaysia (Sabah Sarawak)"
                Case 207
                    ImpostaDatum = "Tokyo Japan"
                Case 208
                    ImpostaDatum = "Tokyo Mean for Japan ; South Korea ; Okinawa"
                Case 209
                    ImpostaDatum = "Tokyo Okinawa"
                Case 210
                    ImpostaDatum = "Tokyo South Korea"
                Case 211
                    ImpostaDatum = "Tristan Astro '68 Tristão da Cunha"
                Case 212
                    ImpostaDatum = "Viti Levu 1916 Fiji (Viti Levu Island)"
                Case 213
                    ImpostaDatum = "Voirol 1960 Algeria"
                Case 214
                    ImpostaDatum = "Wake Isld '52 Wake Atoll"
                Case 215
                    ImpostaDatum = "W Eniwetok '60 Marshall Islands"
                Case 216
                    ImpostaDatum = "World Geodetic 1972 (WGS72)"
                Case 217
                    ImpostaDatum = "World Geodetic 1984 (WGS84)"
                Case 218
                    ImpostaDatum = "Yacare Uruguay"
                Case 219
                    ImpostaDatum = "Zanderij Suriname"
                Case 220
                    ImpostaDatum = "Amersfoort Netherlands"
                Case 221
                    ImpostaDatum = "French NTF France ; Nouvelle Triangulation Francaise"
                Case 222
                    ImpostaDatum = "Potsdam Germany"
                Case 223
                    ImpostaDatum = "RT 90 Swedish"
                Case 224
                    ImpostaDatum = "CH-1903 Swiss"
                Case 225
                    ImpostaDatum = "Austria Austria"
                Case 226
                    ImpostaDatum = "European 1950 Belgium"
                Case 227
                    ImpostaDatum = "Israeli Israeli"
                Case 228
                    ImpostaDatum = "Rome 1940 Luxembourg"
                Case 229
                    ImpostaDatum = "Finland Hayford Finland"
                Case 230
                    ImpostaDatum = "Dionisos Greece"
                Case 231
                    ImpostaDatum = "SAD 69 (IBGE) Brazil"
                Case 232
                    ImpostaDatum = "Potsdam II Gemany"
                Case 233
                    ImpostaDatum = "Datum 73 Portugal"
                Case 234
                    ImpostaDatum = "WGS 1972 (GPS) Global Definition"
                Case 235
                    ImpostaDatum = "Adindan (GPS) Burkina Faso"
                Case 236
                    ImpostaDatum = "Ain el Abd 1970 (GPS) Bahrain"
                Case 237
                    ImpostaDatum = "Arc 1960 (GPS Kenya and Taanzania"
                Case 238
                    ImpostaDatum = "Ascension Island 1958 (GPS) Ascension Island"
                Case 239
                    ImpostaDatum = "Belgium 1950 (GPS) Belgium"
                Case 240
                    ImpostaDatum = "Danish 1934 (GPS) Denmark"
                Case 241
                    ImpostaDatum = "Hu-Tzu-Shan (GPS) Taiwan"
                Case 242
                    ImpostaDatum = "Indian Bangladesh (GPS) Bangladesh"
                Case 243
                    ImpostaDatum = "Indian Maen (GPS) Mean for India"
                Case 244
                    ImpostaDatum = "Indian Thailand (GPS) Mean for Thailand"
                Case 245
                    ImpostaDatum = "Indonesian 1974 (GPS) Mean for Indonesia"
                Case 246
                    ImpostaDatum = "Johnston Isld 61 (GPS) Johnston Island"
                Case 247
                    ImpostaDatum = "Luzon Mean (GPS) Mean for Philippines"
                Case 248
                    ImpostaDatum = "NAD27 Caribbean (GPS) Mean for Caribe"
                Case 249
                    ImpostaDatum = "Nahrwan Saudi Arabia (GPS) Mean for Saudi Arabia"
                Case 250
                    ImpostaDatum = "Naparima BWI (GPS) Trinidad and Tobago"
                Case 251
                    ImpostaDatum = "Netherland Tri21 (GPS) Mean for Netherland"
                Case 252
                    ImpostaDatum = "Nou Triag France (GPS) France"
                Case 253
                    ImpostaDatum = "Nou Triag Luxemb (GPS) Luxemburg"
                Case 254
                    ImpostaDatum = "Old Hawaiian Kauai (GPS) Kauai/Hawaii"
                Case 255
                    ImpostaDatum = "Old Hawaiian Maui (GPS) Maui/Hawaii"
                Case 256
                    ImpostaDatum = "Old Hawaiian Oahu (GPS) Oahu/Hawaii"
                Case 257
                    ImpostaDatum = "Portugal 73 (GPS) Portugal"
                Case 258
                    ImpostaDatum = "RT 90 (GPS) Swedish"
                Case 259
                    ImpostaDatum = "Sapper Hill 1943 (GPS) East Falkland Island"
                Case 260
                    ImpostaDatum = "Timbalai 1948 (GPS) Mean for Brunei; E. Malaysia (Sabah Sarawak)"
                Case 261
                    ImpostaDatum = "Tokyo Mean (GPS) Mean for Japan; South Korea; Okinawa"
                Case 262
                    ImpostaDatum = "Wake-Eniwetok 1960 (GPS) Marshall Islands"
                ' Any code outside the table, including 0 and negative values, comes back as its
                ' decimal digits. For example, 0 gives "0" and -5 gives "-5", so DatumName is
                ' never empty.
                Case Else
                    ImpostaDatum = datum.ToString
            End Select
        End Function

        ''' <summary>
        ''' Wraps one image's byte array. ReadFile builds an array of these, parallel to Images.
        ''' </summary>
        Public Structure ImageContentsType
            Public ImageContents() As Byte
        End Structure

        ''' <summary>
        ''' Layout of the grid record read right after the header. The field order and types fix how
        ''' many bytes FileGet consumes, so reordering them changes every later read.
        ''' </summary>
        Public Structure gridType
            ''' <summary>
            ''' Selects the ImpostaProiezioni branch. Codes with no branch leave the derived names
            ''' empty.
            ''' </summary>
            Public ngrid As Short 'grid type: 0 UTM
            Public origin As Double 'UTM: central meridian (180W .. 180E)
            Public falseeast As Double 'UTM: false easting in meters
            Public scale1 As Double 'UTM: central meridian scale
            Public falsenorthing As Double 'UTM: false northing in meters
            ''' <summary>
            ''' Passed to ImpostaDatum after the read.
            ''' </summary>
            Public ndatum As Short 'datum type: 0 world geodetic 1984
            Public axis As Double ' axis of ellispoid
            Public flattenig As Double ' flattenig of ellispoid
            Public dx As Short 'x - displacement from current form to wgs84
            Public dy As Short 'y - displacement from current form to wgs84
            Public dz As Short 'z - displacement from current form to wgs84
        End Structure
        'header record
        Public Structure headerType
            ''' <summary>
            ''' Header fields are read in this order. Changing any type or order shifts the file
            ''' position for everything that follows.
            ''' </summary>
            Public version As Short
            ''' <summary>
            ''' Fixed at 10 characters on disk. ReadFile rejects the file unless this field matches
            ''' the expected code regardless of case.
            ''' </summary>
            <VBFixedString(10)> Public code As String ' copyright strings to identify software that
            'generated this file.
            Public wli As Byte 'Waypoint thread Length
            Public vwt As Byte 'Visible waypoint threshold

            Public gradnum As Byte 'current number of grid
            Public wptnum As Byte 'current number of waypoint styles
            Public usernum As Byte 'current number of tracks
            Public coriml As Byte
            'number of vertices on interpolated lines
            'grid options
            Public ndatum As Byte 'datum to be used "for grid display
            Public gradcolor As Integer ' UTM grid color
            Public bcolor As Integer 'background color

            ''' <summary>
            ''' Each count field below drives a read loop in ReadFile, and each is checked against
            ''' the file length before any loop runs.
            ''' </summary>
            Public nwptstyles As Integer 'number of waypoint styles
            Public usercolor As Integer 'track options
            Public nwpts As Integer 'number of waypoint
            Public ntrcks As Integer 'number of tracks
            Public nrtes As Integer 'number of routes
            Public maxlon As Single 'current chart coordinates
            Public minlon As Single 'current chart coordinates
            Public maxlat As Single 'current chart coordinates
            Public minlat As Single 'current chart coordinates
            ''' <summary>
            ''' Sets the size of Images and of ImagesBytes.
            ''' </summary>
            Public n_maps As Integer ' number of pictures
            Public n_tk As Integer 'number of tracks
            Public n_layes As Single 'number of layes 
            Public iconnum As Single 'icons number
            Public rectangular As Boolean ' grid options
            Public truegrid As Boolean 'grid options
            Public labelcolor As Integer 'label font and color
            Public usernegrit As Boolean ' track options
            Public useritalic As Boolean 'track options
            Public usersublin As Boolean 'track options
            Public usertachado As Boolean 'track options
            ''' <summary>
            ''' When False, ReadFile skips the image bytes after the route records.
            ''' </summary>
            Public map As Boolean 'show pictures
            Public labelsize As Short 'label font size
            Public gradfont As String 'grid font name
            Public labelfont As String 'label font and color
            Public userfont As String 'track font name
            Public newdatum As String 'user defined datum
        End Structure

        'number of images
        Public Structure imagesType
            ''' <summary>
            ''' Records in this structure are read back to back, n_maps times, before the waypoint
            ''' records.
            ''' </summary>
            Public name_map As String
            Public comments As String 'initial comments;
            ''' <summary>
            ''' The first image's gposx and gposy feed the UTM, RTM and LTM branches of
            ''' ImpostaProiezioni.
            ''' </summary>
            Public gposx As Single 'initial x position;
            Public gposy As Single 'initial y position;
            Public gwidth As Single
            Public gheight As Single 'final dimensions;
            ''' <summary>
            ''' Byte count of this image's data in the image block. ReadFile checks it against the
            ''' bytes remaining and reads exactly this many.
            ''' </summary>
            Public imagemlen As Integer 'number of bytes needed to
            'codify the bitmap;
            Public metax As Single 'imagen x position
            Public metay As Single 'imagen y position
            Public metamapa As Byte 'true if a map
            Public tnum As Byte ' number of track of the current map
        End Structure
        'records of tracks, waypoints and routes
        ' informations relative to routes
        Public Structure rtesType

            ''' <summary>
            ''' Route records are read only to skip past them, so none of these values is kept.
            ''' </summary>
            Public latitude As Double 'in radians , west will be negative
            Public longitude As Double 'in radians , * -1 = west
            <VBFixedString(10)> Public name As String
            Public wcomment As String
            Public rname As String
            Public ico As Short
            'if route trace show
            Public dspl As Byte ' waypoint will be shown;
            Public tnum As Byte ' number of track of the current waypoint
            'associated info
            Public tdata As Integer
            Public wrot As Short
            Public walt As Single
            Public wlayer As Short
        End Structure
        ' informations about fonts. Fonts appear in maps.
        Public Structure stylefontType
            ''' <summary>
            ''' Style records are read and discarded. They appear on disk between waypoints and
            ''' tracks.
            ''' </summary>
            Public height As Integer
            Public FaceName As String 'name of font
            Public dspl As Byte 'the font appears in the map? 0 = not
            'visible, 1..100 = visible
            Public color As Integer 'font color
            Public Weight As Integer 'weight
            Public scale1 As Single 'scale
            Public border As Byte 'size of the border of the trace
            Public background As Boolean 'whether show background?
            Public backcolor As Integer 'background color
            Public Italic As Byte 'whether is italic
            Public Underline As Byte 'Underline
            Public StrikeOut As Byte 'StrikeOut
            Public alignment As Byte 'alignment
        End Structure
        'informations relative to tracks
        Public Structure trcksType
            ''' <summary>
            ''' Track point records are read and discarded. Their size fixes how far the position
            ''' moves for each of the ntrcks points.
            ''' </summary>
            Public latitude As Double 'in radians , west will be negative
            Public longitude As Double 'in radians , * -1 = west
            Public tdata As Integer
            Public tnum As Byte ' number of track for the current waypoint
            Public talt As Single 'altitude
        End Structure
        'names of tracks
        Public Structure trknameType
            ''' <summary>
            ''' Track name records, n_tk of them, are read and discarded before the routes.
            ''' </summary>
            Public tname As String 'name of track
            Public tStructure As Byte
            Public tcolor As Integer 'color
            Public tscale As Single
            Public tlabel As Byte 'whether labeled
            Public tlayer As Short
        End Structure

        'info relative to waypoint
        Public Structure wptsType
            ''' <summary>
            ''' Waypoint records are the first ones skipped after the image descriptors, nwpts of
            ''' them.
            ''' </summary>
            Public latitude As Double 'in radians , west will be negative
            Public longitude As Double 'in radians , * -1 = west
            <VBFixedString(10)> Public wname As String
            Public wcomment As String
            Public ico As Short
            Public dspl As Byte '1 if the waypoint is visible
            'associated info
            Public wdata As Integer
            Public wrot As Short
            Public walt As Single
            Public wlayer As Short
        End Structure

    End Class

End Module
End Namespace

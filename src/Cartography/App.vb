' Holds program-wide settings shared by the rest of the Cartography namespace. These are a fixed
' formatting culture, coordinate limits, the WGS84 ellipsoid figures used as the default datum,
' datum and projection names, XML format versions, numeric helpers for the projection math, and
' fields for the definition collections. Because this is a Module, every member can be reached
' without qualification.
Imports Cartography.XsdConversionUnits
Imports Cartography.XsdProjectionPresets
Imports Cartography.XsdDatums
Imports Cartography.XsdDatumsOzi
Imports Cartography.XsdProjections
Imports Cartography.XsdSymbols
Imports Cartography.XsdDemFtpFiles
Imports System.Globalization

Namespace Cartography
    Public Module App
        ''' <summary>
        ''' A fixed culture whose decimal separator is a period, so numbers formatted or parsed with
        ''' it read the same whatever the machine's regional settings are.
        ''' </summary>
        Friend AppCultureInfo As New CultureInfo("en-US")

        ' -------------
        ' constants
        ' -------------
        ' min, max lat, lon
        Public Const cMinLon As Double = -180
        Public Const cMaxLon As Double = 180
        Public Const cMinLat As Double = -90
        Public Const cMaxLat As Double = 90

        ' seconds inside 1 geography grado
        Public Const cSecsXGr As Double = 3600

        ' measure units
        Public Const cMeters As String = "Meter"

        ' standard datum props
        Public Const cDatumStd As String = "World Geodetic 1984 (WGS84)"
        Public Const cDatumStdEllipsoid As String = "WGS84"
        ''' <summary>
        ''' Semi-major axis in meters. The semi-minor axis below equals it times (1 − flattening):
        ''' 6378137 × (1 − 1/298.257223563) ≈ 6356752.314.
        ''' </summary>
        Public Const cDatumStdRMajor As Double = 6378137.0
        Public Const cDatumStdRMinor As Double = 6356752.314245179
        Public Const cDatumStdInvFlattening As Double = 298.257223563
        Public Const cDatumStdFlattening As Double = 1.0 / cDatumStdInvFlattening
        ''' <summary>
        ''' First eccentricity, sqrt(2f − f²) ≈ 0.08182. The next value is the second eccentricity,
        ''' sqrt(a² − b²) / b ≈ 0.08209, taken from the two axes above.
        ''' </summary>
        Public Const cDatumStdEccentricity As Double = 0.081819190842621494
        Public Const cDatumStdEccentricitySec As Double = 0.08209443794969568
        Public Const cDatumStdCenterX As Double = 0.0
        Public Const cDatumStdCenterY As Double = 0.0
        Public Const cDatumStdCenterZ As Double = 0.0

        ' datum conversion from dcwDatum to gpxDatum
        Public Const cDatumGpx As String = cDatumStd
        Public Const cDatumDcw As String = "Clarke 1866"
        ''' <summary>
        ''' Another spelling of the WGS84 name, so a plain text comparison against cDatumStd would
        ''' not match it.
        ''' </summary>
        Public Const cDatumOziGpx As String = "WGS 84"

        ' standard projection props
        Public Const cProjCustomized As String = "Customized"
        Public Const cProjAlbersConicalEqualArea As String = "Albers Conical Equal Area"
        Public Const cProjBonne As String = "Bonne"
        Public Const cProjCassiniSoldner As String = "Cassini"
        Public Const cProjHotineObliqueMercator As String = "Hotine Oblique Mercator"
        Public Const cProjLambertConformalConic As String = "Lambert Conformal Conic"
        Public Const cProjLambertConformalConic2SP As String = "Lambert Conformal Conic 2SP"
        Public Const cProjLonLat As String = "Longitude/Latitude"
        Public Const cProjMercator As String = "Mercator"
        Public Const cProjMercator2SP As String = "Mercator 2SP"
        Public Const cProjObliqueMercator As String = "Oblique Mercator"
        Public Const cProjOrthographic As String = "Orthographic"
        Public Const cProjTransverseMercator As String = "Transverse Mercator"
        Public Const cProjUTM As String = "Universal Tranverse Mercator"

        ' xml version
        Public Const cXmlDefVersion As String = "1.1"
        ''' <summary>
        ''' Every format currently uses 1.1, but each has its own constant, so changing one leaves
        ''' the others untouched.
        ''' </summary>
        Public Const cXmlGpxVersion As String = "1.1"
        Public Const cXmlMapVersion As String = "1.1"
        Public Const cXmlDemVersion As String = "1.1"
        Public Const cXmlTopVersion As String = "1.1"

        ' waypoint default
        Public Const cWaypointDef As String = "waypoint dot"

        ' La precisione richiesta per le formule e i campi del form
        Public Const Epsln As Double = 0.0000000001

        ' pi / 2 e pi / 4, usati dalle proiezioni
        Public Const HalfPi As Double = Math.PI / 2
        Public Const QuarterPi As Double = Math.PI / 4

        ' formato letto dal clipboard sulla compilazione della coordinata
        Public Const cClipCoordinatesFormat As String = "Cartography.ClipCoordinatesType"

        ' dati di definizione
        Public gConversionUnits As conversionUnits
        ''' <summary>
        ''' These fields start as Nothing, and nothing in this module assigns them, so code reading
        ''' them has to run after they are filled.
        ''' </summary>
        Public gProjectionPresets As projectionPresets
        Public gDatums As datums
        Public gDatumsOzi As datumsOzi
        Public gProjections As projections
        Public gSymbols As symbols
        Public gDemFtpFiles As demFtpFiles

        ''' <summary>
        ''' Unlike the entries above, this extension is a mutable field rather than a Const, so any
        ''' code can reassign it at run time.
        ''' </summary>
        Public cExtDem As String = ".hgt"

    End Module
End Namespace

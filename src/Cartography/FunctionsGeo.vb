' Wraps three HTTP web services: turning an address into longitude and latitude, turning
' coordinates back into place text, and finding a route between two points. Each function builds
' its URL by filling a constant template, fetches it through HttpClient.HttpClient with the
' optional proxy settings, and then reads the XML or KML reply with XmlDocument. Network and
' XML-reading failures are reported in the result's ErrorText rather than thrown. Numbers are both
' written into URLs and parsed from replies with App.AppCultureInfo. No state is kept between
' calls.
Imports System.Xml

Namespace Cartography
Public Module FunctionsGeo
    ''' <summary>
    ''' Placeholders are filled by plain text replacement, and the address is percent-encoded before
    ''' it goes into the URL.
    ''' </summary>
    Friend Const cUrlGeocoding As String = "http://nominatim.openstreetmap.org/search?format=xml&q=@ADDR@"
    ''' <summary>
    ''' Latitude and longitude are inserted as culture-formatted numbers and are not
    ''' percent-encoded.
    ''' </summary>
    Friend Const cUrlInverseGeocoding As String = "http://nominatim.openstreetmap.org/reverse?format=xml&lat=@LAT@&lon=@LON@"
    Friend Const cUrlRouting As String = "http://www.yournavigation.org/api/1.0/gosmore.php?format=kml&flat=@FLAT@&flon=@FLON@&tlat=@TLAT@&tlon=@TLON@&v=@V@&fast=@FAST@&layer=mapnik"

    ''' <summary>
    ''' Autorouting maps each member to the string of the same name for the v parameter.
    ''' </summary>
    Public Enum TransportType
        motorcar
        bicycle
        foot
    End Enum
    ''' <summary>
    ''' Autorouting sends fastest as fast=1 and shortest as fast=0.
    ''' </summary>
    Public Enum TrackType
        fastest
        shortest
    End Enum
    Public Structure Coordinates
        Public Longitude As Double
        Public Latitude As Double
    End Structure
    Public Structure GeocodingOutput
        Public ErrorText As String
        Public Longitude As Double
        Public Latitude As Double
    End Structure
    Public Structure InverseGeocodingOutput
        Public ErrorText As String
        Public PlaceText As String
    End Structure
    ''' <summary>
    ''' Distance and Points are set only once the reply has parsed and shows a non-zero distance and
    ''' a non-empty coordinate list.
    ''' </summary>
    Public Structure AutoroutingOutput
        Public ErrorText As String
        Public Distance As Double
        Public Points() As Coordinates
    End Structure


    ''' <summary>
    ''' Traduce un indirizzo in coordinate EPSG Mercator4326
    ''' </summary>
    ''' <param name="PlaceText">Indirizzo completo da ricercare</param>
    ''' <param name="ProxyHost">Host PROXY</param>
    ''' <param name="ProxyPort">Host porta</param>
    ''' <param name="ProxyUserName">Utente che accede al server PROXY</param>
    ''' <param name="ProxyPassword">Password utente che accede al server PROXY</param>
    Public Function Geocoding(PlaceText As String, Optional ProxyHost As String = "", Optional ProxyPort As Integer = 0, Optional ProxyUserName As String = "", Optional ProxyPassword As String = "") As GeocodingOutput

        Dim request As String
        Dim response As String
        ' Resetting gives ErrorText Nothing and coordinates 0. On success ErrorText stays Nothing,
        ' so ErrorText, not the coordinates, separates success from failure.
        Geocoding = Nothing

        ' A null address becomes an empty query. Escaping keeps spaces and ampersands from
        ' breaking the query; for example "Via Roma 1" becomes "Via%20Roma%201".
        request = cUrlGeocoding.Replace("@ADDR@", Uri.EscapeDataString(If(PlaceText, "")))
        response = ""
        Try
            Dim client = New HttpClient.HttpClient(ProxyHost, ProxyPort, ProxyUserName, ProxyPassword)
            response = client.GetPageHtml(request)
        Catch ex As Exception
            Geocoding.ErrorText = ex.Message & vbNewLine & My.Resources.Messages.CheckInternetConnection
            Return Geocoding
        End Try

        Try
            Dim documentXml As New XmlDocument
            documentXml.LoadXml(response)
            ' An empty searchresults element means no match. This case gets its own message
            ' instead of the connection hint.
            If Not documentXml.Item("searchresults").HasChildNodes Then
                Geocoding.ErrorText = My.Resources.Messages.UnknownPlace
                Return Geocoding
            End If
            ' Item returns the first child with the given name, so only the first place found is
            ' used.
            Geocoding.Longitude = Double.Parse(documentXml.Item("searchresults").Item("place").Attributes.ItemOf("lon").InnerText, App.AppCultureInfo.NumberFormat)
            Geocoding.Latitude = Double.Parse(documentXml.Item("searchresults").Item("place").Attributes.ItemOf("lat").InnerText, App.AppCultureInfo.NumberFormat)
        Catch ex As Exception
            ' A missing element makes a chained Item call return Nothing and throw, so that case
            ' lands here too.
            Geocoding.ErrorText = ex.Message & vbNewLine & My.Resources.Messages.CheckInternetConnection
        End Try

    End Function


    ''' <summary>
    ''' Traduce coordinate EPSG Mercator4326 in indirizzo
    ''' </summary>
    ''' <param name="Longitude">Longitudine</param>
    ''' <param name="Latitude">Latitudine</param>
    ''' <param name="ProxyHost">Host PROXY</param>
    ''' <param name="ProxyPort">Host porta</param>
    ''' <param name="ProxyUserName">Utente che accede al server PROXY</param>
    ''' <param name="ProxyPassword">Password utente che accede al server PROXY</param>
    Public Function InverseGeocoding(Longitude As Double, Latitude As Double, Optional ProxyHost As String = "", Optional ProxyPort As Integer = 0, Optional ProxyUserName As String = "", Optional ProxyPassword As String = "") As InverseGeocodingOutput

        Dim request As String
        Dim response As String
        InverseGeocoding = Nothing

        request = cUrlInverseGeocoding.Replace("@LAT@", Latitude.ToString(App.AppCultureInfo)).Replace("@LON@", Longitude.ToString(App.AppCultureInfo))
        response = ""
        Try
            Dim client = New HttpClient.HttpClient(ProxyHost, ProxyPort, ProxyUserName, ProxyPassword)
            response = client.GetPageHtml(request)
        Catch ex As Exception
            InverseGeocoding.ErrorText = ex.Message & vbNewLine & My.Resources.Messages.CheckInternetConnection
            Return InverseGeocoding
        End Try

        Try
            Dim documentXml As New XmlDocument
            documentXml.LoadXml(response)
            ' If the reply has no result element, the chained Item call throws, and the Catch
            ' below reports it.
            InverseGeocoding.PlaceText = documentXml.Item("reversegeocode").Item("result").InnerText
        Catch ex As Exception
            InverseGeocoding.ErrorText = ex.Message & vbNewLine & My.Resources.Messages.CheckInternetConnection
        End Try

    End Function


    ''' <summary>
    ''' Ottiene la traccia suggerita tratta tra due punti, espressi in formato Mercator4326
    ''' </summary>
    ''' <param name="LongitudeFrom">Longitudine iniziale</param>
    ''' <param name="LatitudeFrom">Latidudine iniziale</param>
    ''' <param name="LongitudeTo">Longitudine finale</param>
    ''' <param name="LatitudeTo">Latitudine finale</param>
    ''' <param name="transport">Mezzo di trasporto</param>
    ''' <param name="track">Tipo di traccia da evidenziare</param>
    ''' <param name="ProxyHost">Host PROXY</param>
    ''' <param name="ProxyPort">Host porta</param>
    ''' <param name="ProxyUserName">Utente che accede al server PROXY</param>
    ''' <param name="ProxyPassword">Password utente che accede al server PROXY</param>
    ''' <returns>Informazioni sulla traccia, in formato Mercator4326</returns>
    Public Function Autorouting(LongitudeFrom As Double, LatitudeFrom As Double, LongitudeTo As Double, LatitudeTo As Double, Transport As TransportType, Track As TrackType, Optional ProxyHost As String = "", Optional ProxyPort As Integer = 0, Optional ProxyUserName As String = "", Optional ProxyPassword As String = "") As AutoroutingOutput

        Dim request As String
        Dim response As String
        Dim xmlDocument As XmlDocument
        Dim distance As Double
        Dim points As String, pointsArr() As String
        Autorouting = Nothing

        request = cUrlRouting
        request = request.Replace("@FLAT@", LatitudeFrom.ToString(App.AppCultureInfo))
        request = request.Replace("@FLON@", LongitudeFrom.ToString(App.AppCultureInfo))
        request = request.Replace("@TLAT@", LatitudeTo.ToString(App.AppCultureInfo))
        request = request.Replace("@TLON@", LongitudeTo.ToString(App.AppCultureInfo))
        ' If the value is outside the enum, no Case matches and the literal @V@ stays in the URL.
        ' The same holds for @FAST@ below.
        Select Case Transport
            Case TransportType.motorcar : request = request.Replace("@V@", "motorcar")
            Case TransportType.bicycle : request = request.Replace("@V@", "bicycle")
            Case TransportType.foot : request = request.Replace("@V@", "foot")
        End Select
        Select Case Track
            Case TrackType.fastest : request = request.Replace("@FAST@", "1")
            Case TrackType.shortest : request = request.Replace("@FAST@", "0")
        End Select

        response = ""
        Try
            Dim client = New HttpClient.HttpClient(ProxyHost, ProxyPort, ProxyUserName, ProxyPassword)
            response = client.GetPageHtml(request)
        Catch ex As Exception
            Autorouting.ErrorText = ex.Message & vbNewLine & My.Resources.Messages.CheckInternetConnection
            Return Autorouting
        End Try

        ' Zero and the empty string act as "not found" markers for the check after parsing.
        distance = 0 : points = ""
        Try
            xmlDocument = New XmlDocument
            xmlDocument.LoadXml(response)
            distance = Double.Parse(xmlDocument.Item("kml").Item("Document").Item("distance").InnerXml, App.AppCultureInfo.NumberFormat)
            ' Trimming removes leading and trailing line breaks, so the split below yields no
            ' empty first or last entry.
            points = xmlDocument.Item("kml").Item("Document").Item("Folder").Item("Placemark").Item("LineString").Item("coordinates").InnerXml.Trim
        Catch ex As Exception
            ' Any missing KML element or unparsable distance gives the routing message, not the
            ' connection hint.
            Autorouting.ErrorText = My.Resources.Messages.UnableAutoRouting
            Return Autorouting
        End Try
        ' Either marker alone counts as failure. For example, a reply with coordinates but a
        ' distance of 0 is rejected.
        If distance = 0 Or points = "" Then
            Autorouting.ErrorText = My.Resources.Messages.UnableAutoRouting
            Return Autorouting
        End If

        Autorouting.Distance = distance
        ' Each line holds one "lon,lat" pair in KML order. Splitting on LF and then removing CR
        ' handles both LF and CRLF replies.
        pointsArr = points.Split(CChar(vbLf))
        If pointsArr.Length > 0 Then
            For iPnt As Integer = 0 To pointsArr.Length - 1
                ' The array grows by one slot per line, so it ends with exactly one point per
                ' coordinate line.
                ReDim Preserve Autorouting.Points(iPnt)
                ' For a line such as "12.33,45.43", field 0 gives Longitude 12.33 and field 1
                ' gives Latitude 45.43.
                Autorouting.Points(iPnt).Longitude = Double.Parse(pointsArr(iPnt).Replace(vbCr, "").Split(CChar(","))(0), App.AppCultureInfo.NumberFormat)
                Autorouting.Points(iPnt).Latitude = Double.Parse(pointsArr(iPnt).Replace(vbCr, "").Split(CChar(","))(1), App.AppCultureInfo.NumberFormat)
            Next
        End If

    End Function


End Module
End Namespace

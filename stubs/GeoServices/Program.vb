' Stand-in for two outside web services that the library calls through an HTTP proxy: the
' Nominatim search and reverse geocoding API (XML) and the YOURS routing API (KML). It listens on
' 127.0.0.1 at the port given on its command line, takes proxy-style requests
' (GET http://host/path?query) and answers from the gazetteer.txt file beside it. No routing
' engine is rebuilt: a route is the straight line from the start to the end point.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Program
    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private Places As New List(Of Place)

    Private Class Place
        Public Name As String
        Public Latitude As Double
        Public Longitude As Double
    End Class

    Function Main(args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: GeoServices <port>")
            Return 2
        End If
        For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gazetteer.txt"))
            Dim fields = line.Split(";"c)
            If fields.Length = 3 Then
                Places.Add(New Place With {.Name = fields(0), .Latitude = Double.Parse(fields(1), Invariant), .Longitude = Double.Parse(fields(2), Invariant)})
            End If
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        Do
            Using client = listener.AcceptTcpClient()
                Serve(client.GetStream())
            End Using
        Loop
    End Function

    Private Sub Serve(stream As NetworkStream)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim requestLine = reader.ReadLine()
        Do While Not String.IsNullOrEmpty(reader.ReadLine())
        Loop
        Dim status = "200 OK"
        Dim body As String
        Try
            Dim target As New Uri(requestLine.Split(" "c)(1))
            Dim query = ParseQuery(target.Query)
            Select Case target.AbsolutePath
                Case "/search" : body = Search(query("q"))
                Case "/reverse" : body = Reverse(Number(query("lat")), Number(query("lon")))
                Case "/api/1.0/gosmore.php" : body = Route(Number(query("flat")), Number(query("flon")), Number(query("tlat")), Number(query("tlon")))
                Case Else
                    status = "404 Not Found" : body = ""
            End Select
        Catch ex As Exception
            status = "400 Bad Request" : body = ex.Message
        End Try
        Dim bytes = Encoding.UTF8.GetBytes(body)
        Dim header = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                                             "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(header, 0, header.Length)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

    Private Function ParseQuery(query As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        For Each pair In query.TrimStart("?"c).Split("&"c)
            Dim i = pair.IndexOf("="c)
            If i > 0 Then values(pair.Substring(0, i)) = Uri.UnescapeDataString(pair.Substring(i + 1).Replace("+", " "))
        Next
        Return values
    End Function

    Private Function Number(text As String) As Double
        Return Double.Parse(text, Invariant)
    End Function

    Private Function Escape(text As String) As String
        Return System.Security.SecurityElement.Escape(text)
    End Function

    Private Function Search(q As String) As String
        Dim result As New StringBuilder("<searchresults>")
        For Each p In Places.Where(Function(x) x.Name.IndexOf(q.Trim(), StringComparison.OrdinalIgnoreCase) >= 0)
            ' Each match carries only lat, lon and display_name, and every match is listed.
            ' Nominatim adds further attributes such as place_id and a bounding box, and caps the
            ' list at ten results by default.
            result.AppendFormat(Invariant, "<place lat=""{0}"" lon=""{1}"" display_name=""{2}""/>", p.Latitude, p.Longitude, Escape(p.Name))
        Next
        Return result.Append("</searchresults>").ToString()
    End Function

    Private Function Reverse(lat As Double, lon As Double) As String
        Dim nearest = Places.OrderBy(Function(p) Kilometres(lat, lon, p.Latitude, p.Longitude)).First()
        Return "<reversegeocode><result>" & Escape(nearest.Name) & "</result></reversegeocode>"
    End Function

    Private Function Route(fromLat As Double, fromLon As Double, toLat As Double, toLon As Double) As String
        Return String.Format(Invariant, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf &
            "<kml xmlns=""http://earth.google.com/kml/2.0""><Document><name>Route</name><distance>{0}</distance>" &
            "<Folder><name>Paths</name><Placemark><name>Straight line</name><LineString><coordinates>" & vbLf &
            "{1},{2}" & vbLf & "{3},{4}" & vbLf & "</coordinates></LineString></Placemark></Folder></Document></kml>",
            Kilometres(fromLat, fromLon, toLat, toLon), fromLon, fromLat, toLon, toLat)
    End Function

    ' Great-circle length on a sphere of 6371 km.
    Private Function Kilometres(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double) As Double
        Dim r = Math.PI / 180
        Dim a = Math.Sin((lat2 - lat1) * r / 2) ^ 2 + Math.Cos(lat1 * r) * Math.Cos(lat2 * r) * Math.Sin((lon2 - lon1) * r / 2) ^ 2
        Return 2 * 6371 * Math.Asin(Math.Sqrt(a))
    End Function
End Module

' Reads ground overlay entries from a KML file into an array of structures. The constructor
' optionally loads a file; ReadFile finds each GroundOverlay element and passes it to
' GroundOverlay. GroundOverlay grows the array by one and fills the new entry from that element's
' children. Numbers are parsed with App.AppCultureInfo. The array and its index persist, so a
' second ReadFile call appends to the overlays already read.
Imports System.Linq
Imports System.Xml

Namespace Cartography
Public Module FunctionsKml

#Region " KML data classes "

    ''' <summary>
    ''' Holds the overlays read so far and whether the last overlay geometry was a prefixed quad.
    ''' </summary>
    Public Class KmlMaps

        ''' <summary>
        ''' Name, description, draw order, color and icon link are kept as raw text. A child that is
        ''' absent leaves its field Nothing.
        ''' </summary>
        Public Structure KmlGroundOverlayType
            Dim KmlName As String
            Dim KmlDescription As String
            Dim KmlDrawOrder As String
            Dim KmlColor As String
            Dim KmlIconHref As String
            Dim KmlLatLonBox As KmlLatLonBoxType
            Dim KmlLatLonQuad As KmlLatLonQuadType
        End Structure

        ''' <summary>
        ''' Edges and rotation are parsed as Decimal from the latlonbox children. Any edge that is
        ''' absent stays 0.
        ''' </summary>
        Public Structure KmlLatLonBoxType
            Dim KmlBoxNorth As Decimal
            Dim KmlBoxSouth As Decimal
            Dim KmlBoxEast As Decimal
            Dim KmlBoxWest As Decimal
            Dim KmlBoxRotation As Decimal
        End Structure

        ''' <summary>
        ''' The four corners each have longitude, latitude and altitude, filled from the coordinates
        ''' text of a prefixed latlonquad.
        ''' </summary>
        Public Structure KmlLatLonQuadType
            Dim KmlQuadSWLon As Decimal
            Dim KmlQuadSWLat As Decimal
            Dim KmlQuadSWAlt As Decimal
            Dim KmlQuadSELon As Decimal
            Dim KmlQuadSELat As Decimal
            Dim KmlQuadSEAlt As Decimal
            Dim KmlQuadNELon As Decimal
            Dim KmlQuadNELat As Decimal
            Dim KmlQuadNEAlt As Decimal
            Dim KmlQuadNWLon As Decimal
            Dim KmlQuadNWLat As Decimal
            Dim KmlQuadNWAlt As Decimal
        End Structure

        ''' <summary>
        ''' Set False when a latlonbox is read and True when a prefixed latlonquad is read. It
        ''' therefore reflects whichever was read last across all overlays, and stays False if
        ''' neither appears.
        ''' </summary>
        Public Kml22Extensions As Boolean

        ''' <summary>
        ''' Stays Nothing until the first overlay is read. Afterwards its upper bound equals mInd.
        ''' </summary>
        Public KmlGroundOverlays() As KmlGroundOverlayType

        ''' <summary>
        ''' Index of the last filled entry. The first overlay uses index 0 without incrementing, and
        ''' each later overlay increments first.
        ''' </summary>
        Private mInd As Integer = 0

#Region " Constructors "

        ''' <summary>
        ''' An empty Filename builds an instance with no overlays, leaving KmlGroundOverlays
        ''' Nothing.
        ''' </summary>
        Sub New(Optional Filename As String = "")

            ' Initialize.
            If Filename = "" Then Exit Sub

            ReadFile(Filename)

        End Sub

#End Region

        ''' <summary>
        ''' Load errors, such as a missing file or malformed XML, propagate to the caller.
        ''' GetElementsByTagName matches the qualified name exactly and with case, and finds
        ''' GroundOverlay elements at any depth.
        ''' </summary>
        Public Sub ReadFile(Filename As String)

            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(Filename)

            Dim gos As XmlNodeList
            Dim go As XmlElement

            gos = xmlDoc.GetElementsByTagName("GroundOverlay")

            If Not IsNothing(gos) Then
                For Each go In gos
                    GroundOverlay(go)
                Next
            End If

        End Sub

        ''' <summary>
        ''' The array grows before the children are read, so the new entry starts with Nothing text
        ''' and zero numbers. For example, a second overlay raises mInd to 1 and the array to two
        ''' entries.
        ''' </summary>
        Private Sub GroundOverlay(element As XmlElement)

            If IsNothing(KmlGroundOverlays) Then
                ReDim KmlGroundOverlays(mInd)
            Else
                mInd += 1
                ReDim Preserve KmlGroundOverlays(mInd)
            End If

            Dim child As XmlElement
            ' Only element children are read; a comment or other non-element node directly inside
            ' GroundOverlay is skipped. Element names are compared lowercased,
            ' but the href and box child names are not.
            For Each child In element.ChildNodes.OfType(Of XmlElement)()

                ' If a name child repeats, the last one read overwrites the earlier value. The
                ' same holds for the other single-value fields.
                If child.Name.ToLower = "name" Then KmlGroundOverlays(mInd).KmlName = child.InnerText

                If child.Name.ToLower = "description" Then KmlGroundOverlays(mInd).KmlDescription = child.InnerText

                If child.Name.ToLower = "draworder" Then KmlGroundOverlays(mInd).KmlDrawOrder = child.InnerText

                If child.Name.ToLower = "color" Then KmlGroundOverlays(mInd).KmlColor = child.InnerText

                If child.Name.ToLower = "icon" Then
                    ' Item returns the first child element with that exact name. An icon without
                    ' href leaves KmlIconHref unchanged.
                    If Not IsNothing(child.Item("href")) Then KmlGroundOverlays(mInd).KmlIconHref = child.Item("href").InnerText
                End If

                If child.Name.ToLower = "latlonbox" Then
                    Kml22Extensions = False
                    ' Decimal.Parse throws on text it cannot read. The exception leaves ReadFile,
                    ' and later overlays are not read.
                    If Not IsNothing(child.Item("north")) Then KmlGroundOverlays(mInd).KmlLatLonBox.KmlBoxNorth = Decimal.Parse(child.Item("north").InnerText, App.AppCultureInfo)
                    If Not IsNothing(child.Item("south")) Then KmlGroundOverlays(mInd).KmlLatLonBox.KmlBoxSouth = Decimal.Parse(child.Item("south").InnerText, App.AppCultureInfo)
                    If Not IsNothing(child.Item("east")) Then KmlGroundOverlays(mInd).KmlLatLonBox.KmlBoxEast = Decimal.Parse(child.Item("east").InnerText, App.AppCultureInfo)
                    If Not IsNothing(child.Item("west")) Then KmlGroundOverlays(mInd).KmlLatLonBox.KmlBoxWest = Decimal.Parse(child.Item("west").InnerText, App.AppCultureInfo)
                    If Not IsNothing(child.Item("rotation")) Then KmlGroundOverlays(mInd).KmlLatLonBox.KmlBoxRotation = Decimal.Parse(child.Item("rotation").InnerText, App.AppCultureInfo)
                End If

                ' Only a prefixed name, such as one ending in ":latlonquad", matches, so an
                ' unprefixed LatLonQuad is ignored. One overlay can carry both a box and a quad,
                ' and both are stored.
                If child.Name.ToLower.EndsWith(":latlonquad") Then
                    Kml22Extensions = True
                    If Not IsNothing(child.Item("coordinates")) Then
                        Dim coords As String = child.Item("coordinates").InnerText
                        ' Expects exactly four points separated by whitespace, in SW, SE, NE,
                        ' NW order, each as lon,lat or lon,lat,alt. For example, "1,2 3,4 5,6 7,8"
                        ' gives SW lon 1, lat 2. Any other count of points leaves the quad at
                        ' zero. Altitude stays 0 when omitted.
                        Dim points As String() = coords.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                        If points.Length = 4 Then
                            Dim sw As String() = points(0).Split(","c)
                            ' A point with one part, or with four or more, is skipped. That corner
                            ' stays at zero while the other corners are still set.
                            If sw.Length = 2 Or sw.Length = 3 Then
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadSWLon = Decimal.Parse(sw(0), App.AppCultureInfo)
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadSWLat = Decimal.Parse(sw(1), App.AppCultureInfo)
                                If sw.Length = 3 Then KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadSWAlt = Decimal.Parse(sw(2), App.AppCultureInfo)
                            End If
                            Dim se As String() = points(1).Split(","c)
                            If se.Length = 2 Or se.Length = 3 Then
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadSELon = Decimal.Parse(se(0), App.AppCultureInfo)
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadSELat = Decimal.Parse(se(1), App.AppCultureInfo)
                                If se.Length = 3 Then KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadSEAlt = Decimal.Parse(se(2), App.AppCultureInfo)
                            End If
                            Dim ne As String() = points(2).Split(","c)
                            If ne.Length = 2 Or ne.Length = 3 Then
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadNELon = Decimal.Parse(ne(0), App.AppCultureInfo)
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadNELat = Decimal.Parse(ne(1), App.AppCultureInfo)
                                If ne.Length = 3 Then KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadNEAlt = Decimal.Parse(ne(2), App.AppCultureInfo)
                            End If
                            Dim nw As String() = points(3).Split(","c)
                            If nw.Length = 2 Or nw.Length = 3 Then
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadNWLon = Decimal.Parse(nw(0), App.AppCultureInfo)
                                KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadNWLat = Decimal.Parse(nw(1), App.AppCultureInfo)
                                If nw.Length = 3 Then KmlGroundOverlays(mInd).KmlLatLonQuad.KmlQuadNWAlt = Decimal.Parse(nw(2), App.AppCultureInfo)
                            End If
                        End If
                    End If
                End If

            Next

        End Sub

    End Class

#End Region

End Module
End Namespace

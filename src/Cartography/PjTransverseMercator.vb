' Converts points between geographic coordinates in radians and projected metres with a transverse
' Mercator projection. The ellipsoid comes from a datumType; the origin, scale and false offsets
' come from a projType. The forward function builds easting and northing from power series in the
' longitude offset. The inverse recovers a footpoint latitude from the meridian arc, then applies
' correction series. Height is carried through unchanged, and both functions return Nothing when a
' result is NaN, out of range, or any step throws.
Option Strict On
Option Explicit On 
Imports Cartography.XsdDatums


Namespace Cartography
Public Module PjTransverseMercator
#Region " Transverse Mercator For "
    ''' <summary>
    ''' Reads centerLon and centerLat in degrees. Take a point on the central meridian: vLambda is
    ''' 0, so every series term vanishes. The easting is then falseEasting and the northing is
    ''' scaleY times the arc difference plus falseNorthing. At centerLat too, the northing is
    ''' exactly falseNorthing.
    ''' </summary>
    Public Function TransverseMercatorFor(ByVal GeoPoint As Coordinates.GeoCoordRad, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.CartMeters
        Try
            'caratterizzazione della proiezione
            Dim vCentralLon As Double = Functions.DegToRad(CDbl(Projection.centerLon))  ' [Rad]
            Dim vCentralLat As Double = Functions.DegToRad(CDbl(Projection.centerLat))  ' [Rad]

            'caratterizzazione dell'ellissoide di riferimento
            Dim vEccSq As Double = System.Math.Pow(Datum.eccentricity, 2)
            Dim vEccSecSq As Double = System.Math.Pow(Datum.eccentricitySec, 2)

            'introduzione dei gradi di libertà
            Dim vLambda, vEt2 As Double
            Dim vNu, vSx, vSy, vPx, vPy As Double
            ' Prime vertical radius N at the point's latitude; it scales the easting and the
            ' tan-latitude part of the northing.
            Dim vPrimeVert As Double = Datum.rMajor / Math.Sqrt(1 - vEccSq * Math.Pow(Math.Sin(GeoPoint.Latitude), 2))
            Dim vT As Double = System.Math.Pow(Math.Tan(GeoPoint.Latitude), 2)
            vEt2 = vEccSecSq * System.Math.Pow(Math.Cos(GeoPoint.Latitude), 2)
            ' Longitude offset, passed through Functions.AdjustRad with a π bound and multiplied
            ' by cos latitude; the series below are in powers of it.
            vLambda = Functions.AdjustRad(GeoPoint.Longitude - vCentralLon, Math.PI) * Math.Cos(GeoPoint.Latitude)
            ' Meridian arc from the equator to the point, as a series in e² up to the sin 6φ term.
            ' vSy is the same series at the central latitude, so their difference measures north
            ' from the origin.
            vSx = Datum.rMajor * ((1 - vEccSq / 4 - 3 * Math.Pow(vEccSq, 2) / 64 - 5 * Math.Pow(vEccSq, 3) / 256) * GeoPoint.Latitude _
                - (3 * vEccSq / 8 + 3 * Math.Pow(vEccSq, 2) / 32 + 45 * Math.Pow(vEccSq, 3) / 1024) * Math.Sin(2 * GeoPoint.Latitude) _
                + (15 * Math.Pow(vEccSq, 2) / 256 + 45 * Math.Pow(vEccSq, 3) / 1024) * Math.Sin(4 * GeoPoint.Latitude) _
                - 35 * Math.Pow(vEccSq, 3) / 3072 * Math.Sin(6 * GeoPoint.Latitude))
            vSy = Datum.rMajor * ((1 - vEccSq / 4 - 3 * Math.Pow(vEccSq, 2) / 64 - 5 * Math.Pow(vEccSq, 3) / 256) * vCentralLat _
                 - (3 * vEccSq / 8 + 3 * Math.Pow(vEccSq, 2) / 32 + 45 * Math.Pow(vEccSq, 3) / 1024) * Math.Sin(2 * vCentralLat) _
                 + (15 * Math.Pow(vEccSq, 2) / 256 + 45 * Math.Pow(vEccSq, 3) / 1024) * Math.Sin(4 * vCentralLat) _
                 - 35 * Math.Pow(vEccSq, 3) / 3072 * Math.Sin(6 * vCentralLat))
            vPx = vLambda + (1 - vT + vEt2) * System.Math.Pow(vLambda, 3) / 6 _
                + (5 - 18 * vT + System.Math.Pow(vT, 2) + 72 * vEt2 - 58 * vEccSecSq) * System.Math.Pow(vLambda, 5) / 120
            vPx = CDbl(Projection.scaleX) * vPx * vPrimeVert
            ' The northing correction series runs up to the sixth power of vLambda and is
            ' multiplied by N tan latitude before scaleY is applied.
            vPy = System.Math.Pow(vLambda, 2) / 2 _
                + (5 - vT + 9 * vEt2 + 4 * System.Math.Pow(vEt2, 2)) * System.Math.Pow(vLambda, 4) / 24 _
                + (61 - 58 * vT + System.Math.Pow(vT, 2) + 600 * vEt2 - 330 * vEccSecSq) * System.Math.Pow(vLambda, 6) / 720
            vPy = CDbl(Projection.scaleY) * (vSx - vSy + vPrimeVert * Math.Tan(GeoPoint.Latitude) * vPy)
            vNu = GeoPoint.Height

            'riposiziono gli assi coordinati
            vPx += CDbl(Projection.falseEasting)
            vPy += CDbl(Projection.falseNorthing)

            'restituisco le variabili privando di censura gli estensionPoints, nel momento in cui non sono rappresentabili e valgono NaN
            If Double.IsNaN(vPx) Or Double.IsNaN(vPy) Or Double.IsNaN(vNu) Then
                Return Nothing
            Else
                Return New Coordinates.CartMeters(vPx, vPy, vNu)
            End If
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function

#End Region

#Region " Transverse Mercator Inv "
    ''' <summary>
    ''' Undoes TransverseMercatorFor with the same datum and projection. If X equals falseEasting,
    ''' vD is 0, so the latitude is the footpoint latitude and the longitude is centerLon. If Y also
    ''' equals falseNorthing, vM equals vM0 and the footpoint falls at the central latitude.
    ''' </summary>
    Public Function TransverseMercatorInv(ByVal CartPoint As Coordinates.CartMeters, ByVal Datum As XsdDatums.datumType, ByVal Projection As XsdMap.projType) As Coordinates.GeoCoordRad
        Try
            'caratterizzazione della proiezione
            Dim vCentralLon As Double = Functions.DegToRad(CDbl(Projection.centerLon))  ' [Rad]
            Dim vCentralLat As Double = Functions.DegToRad(CDbl(Projection.centerLat))  ' [Rad]

            'riposiziono gli assi coordinati
            Dim vX As Double = CartPoint.X - CDbl(Projection.falseEasting)
            Dim vY As Double = CartPoint.Y - CDbl(Projection.falseNorthing)

            'caratterizzazione dell'ellissoide di riferimento
            Dim vEccSq As Double = System.Math.Pow(Datum.eccentricity, 2)
            Dim vEccSecSq As Double = System.Math.Pow(Datum.eccentricitySec, 2)

            'arco di meridiano alla latitudine centrale
            Dim vM0 As Double = Datum.rMajor * ((1 - vEccSq / 4 - 3 * Math.Pow(vEccSq, 2) / 64 - 5 * Math.Pow(vEccSq, 3) / 256) * vCentralLat _
                 - (3 * vEccSq / 8 + 3 * Math.Pow(vEccSq, 2) / 32 + 45 * Math.Pow(vEccSq, 3) / 1024) * Math.Sin(2 * vCentralLat) _
                 + (15 * Math.Pow(vEccSq, 2) / 256 + 45 * Math.Pow(vEccSq, 3) / 1024) * Math.Sin(4 * vCentralLat) _
                 - 35 * Math.Pow(vEccSq, 3) / 3072 * Math.Sin(6 * vCentralLat))
            ' Arc length to the point: the central arc plus the northing with the scale removed.
            Dim vM As Double = vM0 + vY / CDbl(Projection.scaleY)

            'latitudine del punto al piede
            Dim vMu As Double = vM / (Datum.rMajor * (1 - vEccSq / 4 - 3 * vEccSq * vEccSq / 64 - 5 * vEccSq * vEccSq * vEccSq / 256))
            Dim vE1 As Double = (1 - Math.Sqrt(1 - vEccSq)) / (1 + Math.Sqrt(1 - vEccSq))
            Dim vJ1 As Double = 3 * vE1 / 2 - 27 * Math.Pow(vE1, 3) / 32
            Dim vJ2 As Double = 21 * vE1 * vE1 / 16 - 55 * Math.Pow(vE1, 4) / 32
            Dim vJ3 As Double = 151 * Math.Pow(vE1, 3) / 96
            Dim vJ4 As Double = 1097 * Math.Pow(vE1, 4) / 512
            Dim vFootLat As Double = vMu + vJ1 * Math.Sin(2 * vMu) + vJ2 * Math.Sin(4 * vMu) + vJ3 * Math.Sin(6 * vMu) + vJ4 * Math.Sin(8 * vMu)

            'introduzione dei gradi di libertà
            Dim vC1 As Double = vEccSecSq * Math.Pow(Math.Cos(vFootLat), 2)
            Dim vT1 As Double = Math.Pow(Math.Tan(vFootLat), 2)
            Dim vR1 As Double = Datum.rMajor * (1 - vEccSq) / Math.Pow(1 - vEccSq * Math.Pow(Math.Sin(vFootLat), 2), 1.5)
            Dim vN1 As Double = Datum.rMajor / Math.Sqrt(1 - vEccSq * Math.Pow(Math.Sin(vFootLat), 2))
            ' Easting offset over scaled N at the footpoint; it plays the part vLambda has in the
            ' forward series.
            Dim vD As Double = vX / (vN1 * CDbl(Projection.scaleX))

            'latitudine
            Dim vQ1 As Double = vN1 * Math.Tan(vFootLat) / vR1
            Dim vQ2 As Double = vD * vD / 2
            Dim vQ3 As Double = (5 + 3 * vT1 + 10 * vC1 - 4 * vC1 * vC1 - 9 * vEccSecSq) * Math.Pow(vD, 4) / 24
            Dim vQ4 As Double = (61 + 90 * vT1 + 298 * vC1 + 45 * vT1 * vT1 - 3 * vC1 * vC1 - 252 * vEccSecSq) * Math.Pow(vD, 6) / 720
            Dim vLat As Double = vFootLat - vQ1 * (vQ2 - vQ3 + vQ4)
            ' Rejected before AdjustRad. A NaN fails this comparison and is caught by the IsNaN
            ' test further down.
            If Math.Abs(vLat) > Math.PI / 2 Then
                Return Nothing
            End If
            vLat = Functions.AdjustRad(vLat, Math.PI / 2)

            'longitudine
            Dim vQ5 As Double = vD
            Dim vQ6 As Double = (1 + 2 * vT1 + vC1) * Math.Pow(vD, 3) / 6
            Dim vQ7 As Double = (5 - 2 * vC1 + 28 * vT1 - 3 * vC1 * vC1 + 8 * vEccSecSq + 24 * vT1 * vT1) * Math.Pow(vD, 5) / 120
            ' Odd powers of vD over cos footpoint latitude; an offset above π is rejected before
            ' centerLon is added.
            Dim vLon As Double = (vQ5 - vQ6 + vQ7) / Math.Cos(vFootLat)
            If Math.Abs(vLon) > Math.PI Then
                Return Nothing
            End If
            vLon = Functions.AdjustRad(vLon + vCentralLon, Math.PI)

            Dim vNu As Double = CartPoint.Z

            'restituisco le variabili solo se rappresentabili
            If Double.IsNaN(vLat) Or Double.IsNaN(vLon) Or Double.IsNaN(vNu) Then
                Return Nothing
            End If
            If Math.Abs(vLat) > Math.PI / 2 Or Math.Abs(vLon) > Math.PI Then
                Return Nothing
            End If
            Return New Coordinates.GeoCoordRad(vLon, vLat, vNu)
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function

#End Region

End Module
End Namespace

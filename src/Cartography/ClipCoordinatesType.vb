' Holds a datumType and a GeoCoordRad together in one serializable object, filled through its
' public fields or the two-argument constructor.
Imports Cartography.XsdDatums
Imports Coordinates

Namespace Cartography
<Serializable>
Public Class ClipCoordinatesType
  Public ClipDatum As datumType
  Public ClipCoordinates As GeoCoordRad

  ''' <summary>
  ''' Leaves both fields at their defaults, so callers assign them afterwards.
  ''' </summary>
  Public Sub New()
  End Sub
  Public Sub New(ByVal Datum As datumType, ByVal Coordinates As GeoCoordRad)
    ClipDatum = Datum
    ClipCoordinates = Coordinates
  End Sub
End Class 'ClipCoordinatesType
End Namespace

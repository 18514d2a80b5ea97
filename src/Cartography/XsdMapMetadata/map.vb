' Gives XmlSerializer a root element named map in the map schema namespace, adding nothing to what
' mapType already defines.
Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Cartography.XsdMapMetadata
    <Serializable(), _
     System.Xml.Serialization.XmlRootAttribute("map", [Namespace]:="http://www.mapformats.example/xsd/map/1/1", IsNullable:=False)> _
    Public Class map
        Inherits mapType
    End Class

End Namespace

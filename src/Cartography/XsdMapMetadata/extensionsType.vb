' Holds the extensions element's content as raw XML: XmlAnyElement makes the serializer collect
' every child element into the Any array and write those elements back as they were.
Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Cartography.XsdMapMetadata
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="extensionsType", [Namespace]:="http://www.mapformats.example/xsd/map/1/1")> _
    Public Class extensionsType
        <System.Xml.Serialization.XmlAnyElement()> _
        Public [Any]() As System.Xml.XmlElement
    End Class

End Namespace

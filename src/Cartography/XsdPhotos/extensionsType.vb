' Keeps arbitrary child elements of a photos extensions node: XmlAnyElement puts every unmapped
' child into Any, so unknown extension content is read in and written back out.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdPhotos
	
	<System.SerializableAttribute(), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/photos/1/1"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class extensionsType
				
		<System.Xml.Serialization.XmlAnyElementAttribute()> _
		Public Any() As System.Xml.XmlElement
	End Class
End Namespace

' Maps an email element whose id and domain are stored as XML attributes, not child elements. The
' serializer reads and writes the public p-prefixed fields. The id and domain properties are
' XmlIgnore'd pass-throughs to those same fields, so either can be used without producing
' duplicate output.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdProjectionPresets
	
	<System.SerializableAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
	Public Class emailType
		
		''' <summary>
		''' A Nothing value leaves the attribute out on write; a missing attribute leaves the field
		''' Nothing after reading.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute("id", DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pid As String
		
		<System.Xml.Serialization.XmlAttributeAttribute("domain", DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pdomain As String
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property id() As String
			Get
				Return Me.pid
			End Get
			Set(ByVal value As String)
				Me.pid = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property domain() As String
			Get
				Return Me.pdomain
			End Get
			Set(ByVal value As String)
				Me.pdomain = value
			End Set
		End Property
	End Class
End Namespace

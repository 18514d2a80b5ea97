' Maps a link element of the projection-presets schema: href is written as an attribute, while
' text and type are child elements in the schema namespace. XmlSerializer handles the public
' p-prefixed fields, and the XmlIgnore'd properties just read and write those fields.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdProjectionPresets
	
	<System.SerializableAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
	Public Class linkType
		
		''' <summary>
		''' href is declared as an anyURI attribute but held as a plain String, so this class stores
		''' whatever text it is given.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI")> _
		Public phref As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public ptext As String
		
		''' <summary>
		''' A Nothing text or type leaves out the whole element, because each is marked
		''' non-nullable.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public ptype As String
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property href() As String
			Get
				Return Me.phref
			End Get
			Set(ByVal value As String)
				Me.phref = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property text() As String
			Get
				Return Me.ptext
			End Get
			Set(ByVal value As String)
				Me.ptext = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property type() As String
			Get
				Return Me.ptype
			End Get
			Set(ByVal value As String)
				Me.ptype = value
			End Set
		End Property
	End Class
End Namespace

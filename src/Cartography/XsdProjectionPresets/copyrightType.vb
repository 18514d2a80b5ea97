Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdProjectionPresets
	
	<System.SerializableAttribute(), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class copyrightType
		
		''' <summary>
		''' Author maps to an attribute rather than a child element, so unlike year and license it
		''' takes no namespace and is skipped when Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute("author", DataType:="string"), _
		 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pauthor As String
		
		''' <summary>
		''' With IsNullable False, a year or license left as Nothing is omitted rather than written
		''' as nil.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pyear As String
		
		''' <summary>
		''' The license element is qualified in the projection presets namespace; its anyURI type is
		''' not enforced on the stored string.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public plicense As String
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property author() As String
			Get
				Return Me.pauthor
			End Get
			Set(ByVal value As String)
				Me.pauthor = value
			End Set
		End Property
		
		''' <summary>
		''' XmlIgnore on each wrapper property keeps every value serialized once, through its field
		''' only.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property year() As String
			Get
				Return Me.pyear
			End Get
			Set(ByVal value As String)
				Me.pyear = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property license() As String
			Get
				Return Me.plicense
			End Get
			Set(ByVal value As String)
				' The setter copies the value straight into the field without checks, so reads and
				' writes through either member see the same text.
				Me.plicense = value
			End Set
		End Property
	End Class
End Namespace

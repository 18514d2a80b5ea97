' Maps a person element of the projection-presets schema: a name string plus nested email and link
' children. The serializer reads and writes the public p-prefixed fields; the XmlIgnore'd
' properties are the program's view of them. The email and link getters create their child object
' on first read. Callers can therefore set email.id or link.href directly without building the
' object first.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdProjectionPresets
	
	<System.SerializableAttribute(), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class personType
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pname As String
		
		''' <summary>
		''' Holds at most one email; a Nothing field keeps the element out, since IsNullable is
		''' False.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("email", GetType(emailType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pemail As emailType
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("link", GetType(linkType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public plink As linkType
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property name() As String
			Get
				Return Me.pname
			End Get
			Set(ByVal value As String)
				Me.pname = value
			End Set
		End Property
		
		''' <summary>
		''' The created emailType is stored, so even an unused read causes an empty email element to
		''' be written; assign Nothing to drop it.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property email() As emailType
			Get
				If (Me.pemail Is Nothing) Then
					Me.pemail = New emailType()
				End If
				Return Me.pemail
			End Get
			Set(ByVal value As emailType)
				Me.pemail = value
			End Set
		End Property
		
		''' <summary>
		''' Same create-on-read rule as email: after any read of link, a link element is written.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property link() As linkType
			Get
				If (Me.plink Is Nothing) Then
					Me.plink = New linkType()
				End If
				Return Me.plink
			End Get
			Set(ByVal value As linkType)
				Me.plink = value
			End Set
		End Property
	End Class
End Namespace

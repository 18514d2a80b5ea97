' Maps one projection preset of the projection-presets schema: a name, an integer id, an enabled
' flag, country and datum strings, and a nested projectionType. The serializer works on the public
' p-prefixed fields, and the XmlIgnore'd properties front those fields. The int id and the boolean
' flag are value types, so each has a Specified partner that decides whether its element is
' written; their setters raise that partner. The projection getter creates a projectionType on
' first read, so callers can set its parameters straight away.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdProjectionPresets
	
	<System.SerializableAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
	Public Class projectionPresetType
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pname As String
		
		''' <summary>
		''' An id of 0 and an absent id look the same in this field. pidProjectionPresetSpecified
		''' tells them apart, and the element is omitted while it is False.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("idProjectionPreset", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pidProjectionPreset As Integer
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pidProjectionPresetSpecified As Boolean
		
		''' <summary>
		''' A False pflagEnabled is written only when pflagEnabledSpecified is True. Otherwise
		''' flagEnabled is absent from the output, which is not the same as writing false.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("flagEnabled", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="boolean", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pflagEnabled As Boolean
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pflagEnabledSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("country", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pcountry As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("datum", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pdatum As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("projection", GetType(projectionType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pprojection As projectionType
		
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
		''' Assigning idProjectionPreset = 0 still raises the flag, so the XML will carry an
		''' idProjectionPreset of 0.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property idProjectionPreset() As Integer
			Get
				Return Me.pidProjectionPreset
			End Get
			Set(ByVal value As Integer)
				Me.pidProjectionPreset = value
				Me.pidProjectionPresetSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Setting flagEnabled to False raises the flag too, so an explicit false element is
		''' written.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property flagEnabled() As Boolean
			Get
				Return Me.pflagEnabled
			End Get
			Set(ByVal value As Boolean)
				Me.pflagEnabled = value
				Me.pflagEnabledSpecified = true
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property country() As String
			Get
				Return Me.pcountry
			End Get
			Set(ByVal value As String)
				Me.pcountry = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property datum() As String
			Get
				Return Me.pdatum
			End Get
			Set(ByVal value As String)
				Me.pdatum = value
			End Set
		End Property
		
		''' <summary>
		''' Reading projection on a preset that has none creates and keeps an empty projectionType,
		''' so an empty projection element is then written; assign Nothing to remove it.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property projection() As projectionType
			Get
				If (Me.pprojection Is Nothing) Then
					Me.pprojection = New projectionType()
				End If
				Return Me.pprojection
			End Get
			Set(ByVal value As projectionType)
				Me.pprojection = value
			End Set
		End Property
	End Class
End Namespace

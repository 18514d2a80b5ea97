' Maps a projection element of the projection-presets schema: a name and unit, plus decimal
' parameters for false easting and northing, centre longitude and latitude, X and Y scale,
' centre-line azimuth and bearing, and two standard latitudes. Each decimal field has a partner
' Specified flag. XmlSerializer writes the element only while that flag is True, and sets the flag
' when it reads the element. The XmlIgnore'd properties are the intended way in, because their
' setters store the value and raise the flag together. That lets a real zero be told apart from an
' absent parameter.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdProjectionPresets
	
	<System.SerializableAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
	 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
	Public Class projectionType
		
		''' <summary>
		''' name and unit are strings, so they need no Specified flag: Nothing alone keeps each
		''' element out.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pname As String
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("unit", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public punit As String
		
		''' <summary>
		''' Decimals default to 0, so without the flag an unset parameter could not be told from a
		''' real 0. The falseEasting element is written only while pfalseEastingSpecified is True.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("falseEasting", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pfalseEasting As Decimal
		
		''' <summary>
		''' Set True by the falseEasting setter, or by the serializer when it reads the element.
		''' Clearing it drops the element without changing the stored value.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfalseEastingSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("falseNorthing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pfalseNorthing As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfalseNorthingSpecified As Boolean
		
		''' <summary>
		''' centerLon and centerLat follow the same field-plus-flag pattern. Reading a document that
		''' lacks centerLat leaves it at 0 with its flag False.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("centerLon", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pcenterLon As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLonSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("centerLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pcenterLat As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLatSpecified As Boolean
		
		''' <summary>
		''' scaleX and scaleY are separate elements with separate flags, so one can be written
		''' without the other.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("scaleX", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pscaleX As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pscaleXSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("scaleY", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pscaleY As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pscaleYSpecified As Boolean
		
		''' <summary>
		''' centerLineAzimuth and centerLineBearing are stored side by side with no link between
		''' them; each is written only if its own flag is set.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("centerLineAzimuth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pcenterLineAzimuth As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLineAzimuthSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("centerLineBearing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pcenterLineBearing As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLineBearingSpecified As Boolean
		
		''' <summary>
		''' firstStdLat and secondStdLat are likewise separate: setting only the first writes a
		''' firstStdLat element and leaves secondStdLat out.
		''' </summary>
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("firstStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public pfirstStdLat As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfirstStdLatSpecified As Boolean
		
		<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
		 System.Xml.Serialization.XmlElementAttribute("secondStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.maptools.example/xsd/projectionPresets/1/1")> _
		Public psecondStdLat As Decimal
		
		<System.Xml.Serialization.XmlIgnoreAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
		Public psecondStdLatSpecified As Boolean
		
		''' <summary>
		''' Pass-through to pname with no flag handling; a Nothing name omits the name element.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property name() As String
			Get
				Return Me.pname
			End Get
			Set(ByVal value As String)
				Me.pname = value
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property unit() As String
			Get
				Return Me.punit
			End Get
			Set(ByVal value As String)
				Me.punit = value
			End Set
		End Property
		
		''' <summary>
		''' Worked case: setting falseEasting = 0 stores 0 and raises the flag, so a falseEasting
		''' element holding 0 is written. Assigning pfalseEasting = 0 directly leaves the flag False
		''' and emits nothing.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property falseEasting() As Decimal
			Get
				Return Me.pfalseEasting
			End Get
			Set(ByVal value As Decimal)
				Me.pfalseEasting = value
				Me.pfalseEastingSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Same pattern as falseEasting: the setter raises pfalseNorthingSpecified on every
		''' assignment, even when the value is unchanged.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property falseNorthing() As Decimal
			Get
				Return Me.pfalseNorthing
			End Get
			Set(ByVal value As Decimal)
				Me.pfalseNorthing = value
				Me.pfalseNorthingSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Setting centerLon raises only its own flag; centerLat stays unwritten until it is set
		''' too.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property centerLon() As Decimal
			Get
				Return Me.pcenterLon
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLon = value
				Me.pcenterLonSpecified = true
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property centerLat() As Decimal
			Get
				Return Me.pcenterLat
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLat = value
				Me.pcenterLatSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' The getter returns the stored value whether or not it was specified, so an unset scaleX
		''' reads as 0. Check pscaleXSpecified to know whether the document supplied it.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property scaleX() As Decimal
			Get
				Return Me.pscaleX
			End Get
			Set(ByVal value As Decimal)
				Me.pscaleX = value
				Me.pscaleXSpecified = true
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property scaleY() As Decimal
			Get
				Return Me.pscaleY
			End Get
			Set(ByVal value As Decimal)
				Me.pscaleY = value
				Me.pscaleYSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Getter and setter touch pcenterLineAzimuth only; centerLineBearing is not derived from
		''' it or updated with it.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property centerLineAzimuth() As Decimal
			Get
				Return Me.pcenterLineAzimuth
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLineAzimuth = value
				Me.pcenterLineAzimuthSpecified = true
			End Set
		End Property
		
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property centerLineBearing() As Decimal
			Get
				Return Me.pcenterLineBearing
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLineBearing = value
				Me.pcenterLineBearingSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Once the setter raises the flag, no property lowers it again. Only clearing
		''' pfirstStdLatSpecified directly removes the parameter from the output.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property firstStdLat() As Decimal
			Get
				Return Me.pfirstStdLat
			End Get
			Set(ByVal value As Decimal)
				Me.pfirstStdLat = value
				Me.pfirstStdLatSpecified = true
			End Set
		End Property
		
		''' <summary>
		''' Same rule as firstStdLat: any assignment, including 0, makes secondStdLat appear in the
		''' written XML.
		''' </summary>
		<System.Xml.Serialization.XmlIgnoreAttribute()> _
		Public Property secondStdLat() As Decimal
			Get
				Return Me.psecondStdLat
			End Get
			Set(ByVal value As Decimal)
				Me.psecondStdLat = value
				Me.psecondStdLatSpecified = true
			End Set
		End Property
	End Class
End Namespace

' Maps a map-description XML document onto objects for System.Xml.Serialization.XmlSerializer.
' mapType holds projType and grefType among its parts, and pointType describes one labelled point
' with optional styles. Each class keeps its XML shape on public fields, while the XmlIgnore
' properties are the API for code, so the serializer and callers share the same field storage.
' Setters of value-type properties also raise the matching Specified flag, which decides whether
' the serializer writes the value at all. Getters of object-typed properties create an empty child
' on first read, so just reading one makes that child appear in later output.
Option Explicit On 
Option Strict On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel


Namespace Cartography.XsdMap

	''' <summary>
	''' Point with x and y coordinates, a label, visible and selected flags, and optional line, fill
	''' and text styles taken from a separate style namespace; coordinates and flags are written as
	''' attributes and styles as child elements.
	''' </summary>
	<System.Serializable(), _
	System.Xml.Serialization.XmlType(TypeName:="pointType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
	System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
	Public Class pointType

		''' <summary>
		''' Raw storage for the x attribute, which the serializer reads and writes directly; the
		''' EditorBrowsable Advanced marking hides it from default IntelliSense listings, steering
		''' callers to the x property instead.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public px As Decimal

		''' <summary>
		''' Follows the serializer's memberSpecified convention for px: when False, the x attribute
		''' is left out on write, and on read the serializer sets it True when x is present. A new
		''' pointType therefore writes no x even though px holds 0, and assigning px directly
		''' without setting this flag still writes nothing.
		''' </summary>
		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pxSpecified As Boolean

		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public py As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pySpecified As Boolean

		''' <summary>
		''' The label has no Specified flag, so a Nothing label is simply left out of the output.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="label", DataType:="string"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public plabel As String

		''' <summary>
		''' A Boolean always has a value, so only pvisibleSpecified tells an explicit
		''' visible="false" apart from a missing attribute.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="visible", DataType:="boolean"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pvisible As Boolean

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pvisibleSpecified As Boolean

		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pselected As Boolean

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pselectedSpecified As Boolean

		''' <summary>
		''' Style children are qualified in the style namespace given in the attribute rather than
		''' the map namespace, and IsNullable False means a Nothing style is omitted instead of
		''' being written with xsi:nil.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Cartography.XsdGpxStyle.line), ElementName:="line", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pline As Cartography.XsdGpxStyle.line

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Cartography.XsdGpxStyle.fill), ElementName:="fill", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfill As Cartography.XsdGpxStyle.fill

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Cartography.XsdGpxStyle.text), ElementName:="text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public ptext As Cartography.XsdGpxStyle.text

		''' <summary>
		''' Setting x, even to 0, also marks pxSpecified so the value is serialized: x = 0 yields
		''' x="0", whereas an untouched point yields no x attribute. The getter does not consult the
		''' flag, so it returns 0 in both cases.
		''' </summary>
		<XmlIgnore()> _
		Public Property x() As Decimal
			Get
				Return Me.px
			End Get
			Set(ByVal value As Decimal)
				Me.px = value
				Me.pxSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property y() As Decimal
			Get
				Return Me.py
			End Get
			Set(ByVal value As Decimal)
				Me.py = value
				Me.pySpecified = True
			End Set
		End Property

		''' <summary>
		''' Unlike x, y, visible and selected, label has no flag to raise; assigning Nothing removes
		''' it from the output.
		''' </summary>
		<XmlIgnore()> _
		Public Property label() As String
			Get
				Return Me.plabel
			End Get
			Set(ByVal value As String)
				Me.plabel = value
			End Set
		End Property

		''' <summary>
		''' Assigning False still flags the attribute for output, so visible = False writes
		''' visible="false" rather than omitting it; the property offers no way to clear the flag
		''' again, which takes setting pvisibleSpecified directly.
		''' </summary>
		<XmlIgnore()> _
		Public Property visible() As Boolean
			Get
				Return Me.pvisible
			End Get
			Set(ByVal value As Boolean)
				Me.pvisible = value
				Me.pvisibleSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property selected() As Boolean
			Get
				Return Me.pselected
			End Get
			Set(ByVal value As Boolean)
				Me.pselected = value
				Me.pselectedSpecified = True
			End Set
		End Property

		''' <summary>
		''' Reading line creates an empty line object when none is set, so code that only reads
		''' point.line to inspect it makes the serializer emit an empty line element; test pline for
		''' Nothing to see whether a style was actually loaded.
		''' </summary>
		<XmlIgnore()> _
		Public Property line() As Cartography.XsdGpxStyle.line
			Get
				If (Me.pline Is Nothing) Then
					Me.pline = New Cartography.XsdGpxStyle.line()
				End If
				Return Me.pline
			End Get
			Set(ByVal value As Cartography.XsdGpxStyle.line)
				Me.pline = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property fill() As Cartography.XsdGpxStyle.fill
			Get
				If (Me.pfill Is Nothing) Then
					Me.pfill = New Cartography.XsdGpxStyle.fill()
				End If
				Return Me.pfill
			End Get
			Set(ByVal value As Cartography.XsdGpxStyle.fill)
				' Assigning Nothing through a style setter drops that element from the output
				' until the next read of the getter recreates it.
				Me.pfill = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property text() As Cartography.XsdGpxStyle.text
			Get
				If (Me.ptext Is Nothing) Then
					Me.ptext = New Cartography.XsdGpxStyle.text()
				End If
				Return Me.ptext
			End Get
			Set(ByVal value As Cartography.XsdGpxStyle.text)
				Me.ptext = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Holds a list of grefpnt entries and two lists of double values written as forCoeff and
	''' invCoeff elements, all in the map namespace.
	''' </summary>
	<System.Serializable(), _
	System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), _
	System.Xml.Serialization.XmlType(TypeName:="grefType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")> _
	Public Class grefType

		''' <summary>
		''' XmlElement on a collection field, without XmlArray, writes each item as its own grefpnt
		''' element directly inside this element with no wrapping list element; reading adds items
		''' in document order.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(grefpntType), ElementName:="grefpnt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pgrefpntCollection As grefpntTypeCollection

		''' <summary>
		''' Each Double in the collection becomes one forCoeff element with xs:double text; a gref
		''' with three forward coefficients yields three consecutive forCoeff elements. Neither the
		''' count nor the values are checked here.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Double), ElementName:="forCoeff", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="double", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pforCoeffCollection As forCoeffCollection

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(Double), ElementName:="invCoeff", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="double", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pinvCoeffCollection As invCoeffCollection

		''' <summary>
		''' The collection getters create an empty list on first read so callers can add items
		''' without a Nothing check; an empty list writes no elements, so unlike the single-object
		''' getters in this file, this creation does not change the output.
		''' </summary>
		<XmlIgnore()> _
		Public Property grefpntCollection() As grefpntTypeCollection
			Get
				If (Me.pgrefpntCollection Is Nothing) Then
					Me.pgrefpntCollection = New grefpntTypeCollection()
				End If
				Return Me.pgrefpntCollection
			End Get
			Set(ByVal value As grefpntTypeCollection)
				Me.pgrefpntCollection = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property forCoeffCollection() As forCoeffCollection
			Get
				If (Me.pforCoeffCollection Is Nothing) Then
					Me.pforCoeffCollection = New forCoeffCollection()
				End If
				Return Me.pforCoeffCollection
			End Get
			Set(ByVal value As forCoeffCollection)
				Me.pforCoeffCollection = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property invCoeffCollection() As invCoeffCollection
			Get
				If (Me.pinvCoeffCollection Is Nothing) Then
					Me.pinvCoeffCollection = New invCoeffCollection()
				End If
				Return Me.pinvCoeffCollection
			End Get
			Set(ByVal value As invCoeffCollection)
				Me.pinvCoeffCollection = value
			End Set
		End Property
	End Class

	''' <summary>
	''' Projection parameters stored as child elements: a name string and ten optional decimal
	''' values covering false easting and northing, center coordinates, scales, center line angles
	''' and two standard latitudes.
	''' </summary>
	<System.Serializable(), _
	System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), _
	System.Xml.Serialization.XmlType(TypeName:="projType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")> _
	Public Class projType

		''' <summary>
		''' Name has no Specified flag and is omitted when Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pname As String

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="falseEasting", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfalseEasting As Decimal

		''' <summary>
		''' Each decimal element in this class has a paired Specified flag with the same role as in
		''' pointType: only parameters set through their property, or read from a document, are
		''' written, so a projection that assigns just centerLon and scaleX emits only those two
		''' elements.
		''' </summary>
		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfalseEastingSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="falseNorthing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfalseNorthing As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfalseNorthingSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="centerLon", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLon As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLonSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="centerLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLat As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLatSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="scaleX", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pscaleX As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pscaleXSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="scaleY", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pscaleY As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pscaleYSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="centerLineAzimuth", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLineAzimuth As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLineAzimuthSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="centerLineBearing", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLineBearing As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcenterLineBearingSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="firstStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfirstStdLat As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfirstStdLatSpecified As Boolean

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="secondStdLat", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public psecondStdLat As Decimal

		<XmlIgnore(), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public psecondStdLatSpecified As Boolean

		<XmlIgnore()> _
		Public Property name() As String
			Get
				Return Me.pname
			End Get
			Set(ByVal value As String)
				Me.pname = value
			End Set
		End Property

		''' <summary>
		''' Every decimal setter here follows this pattern of storing the value and raising its
		''' flag; none checks a range, so any Decimal, including negative or zero, is accepted and
		''' written as given.
		''' </summary>
		<XmlIgnore()> _
		Public Property falseEasting() As Decimal
			Get
				Return Me.pfalseEasting
			End Get
			Set(ByVal value As Decimal)
				Me.pfalseEasting = value
				Me.pfalseEastingSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property falseNorthing() As Decimal
			Get
				Return Me.pfalseNorthing
			End Get
			Set(ByVal value As Decimal)
				Me.pfalseNorthing = value
				Me.pfalseNorthingSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property centerLon() As Decimal
			Get
				Return Me.pcenterLon
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLon = value
				Me.pcenterLonSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property centerLat() As Decimal
			Get
				Return Me.pcenterLat
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLat = value
				Me.pcenterLatSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property scaleX() As Decimal
			Get
				Return Me.pscaleX
			End Get
			Set(ByVal value As Decimal)
				Me.pscaleX = value
				Me.pscaleXSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property scaleY() As Decimal
			Get
				Return Me.pscaleY
			End Get
			Set(ByVal value As Decimal)
				Me.pscaleY = value
				Me.pscaleYSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property centerLineAzimuth() As Decimal
			Get
				Return Me.pcenterLineAzimuth
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLineAzimuth = value
				Me.pcenterLineAzimuthSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property centerLineBearing() As Decimal
			Get
				Return Me.pcenterLineBearing
			End Get
			Set(ByVal value As Decimal)
				Me.pcenterLineBearing = value
				Me.pcenterLineBearingSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property firstStdLat() As Decimal
			Get
				Return Me.pfirstStdLat
			End Get
			Set(ByVal value As Decimal)
				Me.pfirstStdLat = value
				Me.pfirstStdLatSpecified = True
			End Set
		End Property

		<XmlIgnore()> _
		Public Property secondStdLat() As Decimal
			Get
				Return Me.psecondStdLat
			End Get
			Set(ByVal value As Decimal)
				Me.psecondStdLat = value
				Me.psecondStdLatSpecified = True
			End Set
		End Property
	End Class

	''' <summary>
	''' Map description with version and creator attributes and child elements for metadata,
	''' filename, size, projectionPredef, datum, proj, grid, altGrid, gref, vect and extensions.
	''' </summary>
	<System.Serializable(), _
	System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), _
	System.Xml.Serialization.XmlType(TypeName:="mapType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")> _
	Public Class mapType

		''' <summary>
		''' String attributes carry no Specified flag; a Nothing version or creator is left out of
		''' the output.
		''' </summary>
		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", DataType:="string"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pversion As String

		<System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="creator", DataType:="string"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pcreator As String

		''' <summary>
		''' Child objects are written only when their field is not Nothing, and IsNullable False
		''' means no xsi:nil placeholder is produced for a missing one.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(metadataType), ElementName:="metadata", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pmetadata As metadataType

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="filename", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pfilename As String

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(sizeType), ElementName:="size", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public psize As sizeType

		''' <summary>
		''' projectionPredef and proj are separate members; nothing in this class ties them together
		''' or stops both from being set at once.
		''' </summary>
		<System.Xml.Serialization.XmlElementAttribute(ElementName:="projectionPredef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pprojectionPredef As String

		<System.Xml.Serialization.XmlElementAttribute(ElementName:="datum", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pdatum As String

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(projType), ElementName:="proj", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pproj As projType

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(gridType), ElementName:="grid", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pgrid As gridType

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(altGridType), ElementName:="altGrid", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public paltGrid As altGridType

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(grefType), ElementName:="gref", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pgref As grefType

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(vectType), ElementName:="vect", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pvect As vectType

		<System.Xml.Serialization.XmlElementAttribute(Type:=GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
		Public pextensions As extensionsType

		<XmlIgnore()> _
		Public Property version() As String
			Get
				Return Me.pversion
			End Get
			Set(ByVal value As String)
				Me.pversion = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property creator() As String
			Get
				Return Me.pcreator
			End Get
			Set(ByVal value As String)
				Me.pcreator = value
			End Set
		End Property

		''' <summary>
		''' Like the other object-typed properties of mapType, reading metadata on a map that lacks
		''' it stores a new empty metadataType, which is then serialized; inspect pmetadata to test
		''' for presence without this side effect.
		''' </summary>
		<XmlIgnore()> _
		Public Property metadata() As metadataType
			Get
				If (Me.pmetadata Is Nothing) Then
					Me.pmetadata = New metadataType()
				End If
				Return Me.pmetadata
			End Get
			Set(ByVal value As metadataType)
				Me.pmetadata = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property filename() As String
			Get
				Return Me.pfilename
			End Get
			Set(ByVal value As String)
				Me.pfilename = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property size() As sizeType
			Get
				If (Me.psize Is Nothing) Then
					Me.psize = New sizeType()
				End If
				Return Me.psize
			End Get
			Set(ByVal value As sizeType)
				Me.psize = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property projectionPredef() As String
			Get
				Return Me.pprojectionPredef
			End Get
			Set(ByVal value As String)
				Me.pprojectionPredef = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property datum() As String
			Get
				Return Me.pdatum
			End Get
			Set(ByVal value As String)
				Me.pdatum = value
			End Set
		End Property

		''' <summary>
		''' Reading proj before serializing adds a proj element even if no parameter is ever
		''' assigned: the new projType has every Specified flag False and no name, so only its start
		''' and end tags are written.
		''' </summary>
		<XmlIgnore()> _
		Public Property proj() As projType
			Get
				If (Me.pproj Is Nothing) Then
					Me.pproj = New projType()
				End If
				Return Me.pproj
			End Get
			Set(ByVal value As projType)
				Me.pproj = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property grid() As gridType
			Get
				If (Me.pgrid Is Nothing) Then
					Me.pgrid = New gridType()
				End If
				Return Me.pgrid
			End Get
			Set(ByVal value As gridType)
				Me.pgrid = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property altGrid() As altGridType
			Get
				If (Me.paltGrid Is Nothing) Then
					Me.paltGrid = New altGridType()
				End If
				Return Me.paltGrid
			End Get
			Set(ByVal value As altGridType)
				Me.paltGrid = value
			End Set
		End Property

		''' <summary>
		''' A fresh grefType created here is written as an empty gref element, and its own
		''' collection getters add no children while their lists stay empty.
		''' </summary>
		<XmlIgnore()> _
		Public Property gref() As grefType
			Get
				If (Me.pgref Is Nothing) Then
					Me.pgref = New grefType()
				End If
				Return Me.pgref
			End Get
			Set(ByVal value As grefType)
				Me.pgref = value
			End Set
		End Property

		<XmlIgnore()> _
		Public Property vect() As vectType
			Get
				If (Me.pvect Is Nothing) Then
					Me.pvect = New vectType()
				End If
				Return Me.pvect
			End Get
			Set(ByVal value As vectType)
				Me.pvect = value
			End Set
		End Property

		''' <summary>
		''' Reading extensions, like the other object-typed getters, attaches an empty instance that
		''' is then written out.
		''' </summary>
		<XmlIgnore()> _
		Public Property extensions() As extensionsType
			Get
				If (Me.pextensions Is Nothing) Then
					Me.pextensions = New extensionsType()
				End If
				Return Me.pextensions
			End Get
			Set(ByVal value As extensionsType)
				Me.pextensions = value
			End Set
		End Property
	End Class
End Namespace

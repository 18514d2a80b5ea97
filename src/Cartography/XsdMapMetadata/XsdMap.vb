' Defines XmlSerializer mappings for a map document schema: plain classes whose public p-prefixed
' fields carry the XML element and attribute settings, and XmlIgnore properties that wrap those
' fields for use from code. Typed ArrayList wrappers hold repeated values and child objects, and
' collection fields marked with XmlElement are written as repeated sibling elements with no
' container element. Property getters create a missing child object or collection on first read,
' so merely reading such a property makes that child appear in later output. Value-typed
' attributes and elements are paired with XmlIgnore Specified flags that the property setters
' raise, and the serializer writes such a value only while its flag is true.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization 'for xsd datatype

Namespace Cartography.XsdMapMetadata
''' <summary>
''' Holds the schema namespace shared by every XmlType, XmlElement and XmlRoot declaration below, so
''' serialized elements and types all land in one XML namespace.
''' </summary>
Public Module Declarations
    ''' <summary>
    ''' Changing this string changes the namespace of every mapped element, so documents written
    ''' with the old value will no longer bind to these classes on read.
    ''' </summary>
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/map/1/1"
End Module


'classes lists
<Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class invCoeffCollection
    Inherits ArrayList
    ''' <summary>
    ''' Returns the value it was given rather than the index, so a call can be used inline where the
    ''' value is needed; the Double is boxed on the way into the ArrayList.
    ''' </summary>
    Function Add(ByVal obj As Double) As Double
        MyBase.Add(obj)
        Return obj
    End Function
    ''' <summary>
    ''' Appends a zero, since New Double yields 0.0, and returns that zero.
    ''' </summary>
    Function Add() As Double
        Return Add(New Double)
    End Function
    ''' <summary>
    ''' Indexes follow ArrayList rules: an index from 0 up to Count is accepted and anything else
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Sub Insert(ByVal index As Integer, ByVal obj As Double)
        MyBase.Insert(index, obj)
    End Sub
    ''' <summary>
    ''' Removes only the first element equal to the boxed value; if no element matches, the list is
    ''' left unchanged and no error is raised.
    ''' </summary>
    Sub Remove(ByVal obj As Double)
        MyBase.Remove(obj)
    End Sub
    ''' <summary>
    ''' The getter converts the stored object back to Double, so an element placed through the
    ''' untyped base members that cannot convert will fail here rather than when it was added.
    ''' </summary>
    Default Property Item(ByVal index As Integer) As Double
        Get
            Return CType(MyBase.Item(index), Double)
        End Get
        Set(ByVal value As Double)
            MyBase.Item(index) = value
        End Set
    End Property
End Class
''' <summary>
''' Same typed wrapper as the collection above, kept as a separate class so each list keeps its own
''' type name when bound by the serializer.
''' </summary>
<Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class forCoeffCollection
    Inherits ArrayList
    Function Add(ByVal obj As Double) As Double
        MyBase.Add(obj)
        Return obj
    End Function
    Function Add() As Double
        Return Add(New Double)
    End Function
    Sub Insert(ByVal index As Integer, ByVal obj As Double)
        MyBase.Insert(index, obj)
    End Sub
    Sub Remove(ByVal obj As Double)
        MyBase.Remove(obj)
    End Sub
    ''' <summary>
    ''' Reads convert from the boxed object; writes replace the element in place and need an
    ''' existing index below Count.
    ''' </summary>
    Default Property Item(ByVal index As Integer) As Double
        Get
            Return CType(MyBase.Item(index), Double)
        End Get
        Set(ByVal value As Double)
            MyBase.Item(index) = value
        End Set
    End Property
End Class
''' <summary>
''' Typed list of linkType objects; the base ArrayList members stay public, so the type is enforced
''' only through these overloads.
''' </summary>
<Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class linkTypeCollection
    Inherits ArrayList
    Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function
    ''' <summary>
    ''' Appends a fresh linkType and returns that same instance, so a caller can fill its members
    ''' after it is already in the list.
    ''' </summary>
    Function Add() As linkType
        Return Add(New linkType)
    End Function
    Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub
    ''' <summary>
    ''' Matching uses the element's Equals, which for a class without an override means the same
    ''' instance, not one with equal contents.
    ''' </summary>
    Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub
    Default Property Item(ByVal index As Integer) As linkType
        Get
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set(ByVal value As linkType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class
''' <summary>
''' Typed list of grefpntType objects, with the same Add, Insert, Remove and indexer behaviour as
''' the link list.
''' </summary>
<Serializable(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class grefpntTypeCollection
    Inherits ArrayList
    Function Add(ByVal obj As grefpntType) As grefpntType
        MyBase.Add(obj)
        Return obj
    End Function
    ''' <summary>
    ''' Returns the newly added grefpntType so the caller can populate it in place.
    ''' </summary>
    Function Add() As grefpntType
        Return Add(New grefpntType)
    End Function
    Sub Insert(ByVal index As Integer, ByVal obj As grefpntType)
        MyBase.Insert(index, obj)
    End Sub
    Sub Remove(ByVal obj As grefpntType)
        MyBase.Remove(obj)
    End Sub
    Default Property Item(ByVal index As Integer) As grefpntType
        Get
            Return CType(MyBase.Item(index), grefpntType)
        End Get
        Set(ByVal value As grefpntType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class
''' <summary>
''' XML type personType in the schema namespace, holding a name element and optional email and link
''' child elements.
''' </summary>
<Serializable(), XmlType(TypeName:="personType", [Namespace]:=SchemaVersion), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class personType
    ''' <summary>
    ''' Written as a qualified name element; with IsNullable False, a Nothing value makes the
    ''' serializer skip the element rather than emit a nil marker.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(ElementName:="name", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", [Namespace]:=SchemaVersion)> Public pname As String
    ''' <summary>
    ''' Left as Nothing, the email element is omitted; reading the email property below replaces
    ''' Nothing with an empty emailType that will then be written.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(emailType), ElementName:="email", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=SchemaVersion)> Public pemail As emailType
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=SchemaVersion)> Public plink As linkType
    <XmlIgnore()> Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Nothing through this setter is allowed, but the next read of the getter creates a
    ''' new empty emailType again.
    ''' </summary>
    <XmlIgnore()> Property email() As emailType
        Get
            ' Lazy creation keeps callers free of null checks, at the cost of adding an empty
            ' email element to the output after any read.
            If Me.pemail Is Nothing Then Me.pemail = New emailType()
            Return Me.pemail
        End Get
        Set(ByVal Value As emailType)
            Me.pemail = Value
        End Set
    End Property
    <XmlIgnore()> Property link() As linkType
        Get
            ' Same lazy pattern as email, creating an empty linkType the first time the property
            ' is read.
            If Me.plink Is Nothing Then Me.plink = New linkType()
            Return Me.plink
        End Get
        Set(ByVal Value As linkType)
            Me.plink = Value
        End Set
    End Property
End Class
''' <summary>
''' Email carried as two XML attributes, id and domain, with no element content.
''' </summary>
<Serializable(), XmlType(TypeName:="emailType", [Namespace]:=SchemaVersion), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class emailType
    ''' <summary>
    ''' String attributes left as Nothing are not written at all.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="id", DataType:="string")> Public pid As String
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="domain", DataType:="string")> Public pdomain As String
    <XmlIgnore()> Property id() As String
        Get
            Return Me.pid
        End Get
        Set(ByVal Value As String)
            Me.pid = Value
        End Set
    End Property
    <XmlIgnore()> Property domain() As String
        Get
            Return Me.pdomain
        End Get
        Set(ByVal Value As String)
            Me.pdomain = Value
        End Set
    End Property
End Class
End Namespace

Namespace Cartography.XsdMap
''' <summary>
''' Polyline with its own label and flags, a bounds element, line and text styles from the GPX style
''' namespace, and a repeated parts element.
''' </summary>
<Serializable(), XmlType(TypeName:="polyLineType", [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class polyLineType
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="label", DataType:="string")> Public plabel As String
    ''' <summary>
    ''' Boolean attributes cannot be absent by value, so visibility is paired with the Specified
    ''' flag below, which decides whether the attribute is written.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="visible", DataType:="boolean")> Public pvisible As Boolean
    ''' <summary>
    ''' The serializer matches this flag to pvisible by name: it writes the attribute only while the
    ''' flag is true and sets the flag itself when it reads the attribute. Assigning pvisible
    ''' directly leaves the flag alone, so the value would not be written.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pvisibleSpecified As Boolean
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="selected", DataType:="boolean")> Public pselected As Boolean
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pselectedSpecified As Boolean
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(vboundsType), ElementName:="bounds", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public pbounds As vboundsType
    ''' <summary>
    ''' Style elements are qualified with the GPX style namespace instead of the map schema
    ''' namespace, so their XML prefix differs from the surrounding elements.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(XsdGpxStyle.line), ElementName:="line", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> Public pline As XsdGpxStyle.line
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(XsdGpxStyle.text), ElementName:="text", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> Public ptext As XsdGpxStyle.text
    ''' <summary>
    ''' XmlElement on a collection makes each partType a separate parts sibling element; an empty or
    ''' Nothing collection produces no parts elements.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(partType), ElementName:="parts", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public ppartsCollection As partTypeCollection
    <XmlIgnore()> Property label() As String
        Get
            Return Me.plabel
        End Get
        Set(ByVal Value As String)
            Me.plabel = Value
        End Set
    End Property
    <XmlIgnore()> Property visible() As Boolean
        Get
            Return Me.pvisible
        End Get
        Set(ByVal Value As Boolean)
            Me.pvisible = Value
            ' Raising the flag in the setter is what makes a value set through the property reach
            ' the XML, including a False value.
            Me.pvisibleSpecified = True
        End Set
    End Property
    <XmlIgnore()> Property selected() As Boolean
        Get
            Return Me.pselected
        End Get
        Set(ByVal Value As Boolean)
            Me.pselected = Value
            ' Same pairing as visible: setting selected through the property is enough for it to
            ' be written.
            Me.pselectedSpecified = True
        End Set
    End Property
    <XmlIgnore()> Property bounds() As vboundsType
        Get
            ' Reading bounds creates an empty vboundsType that will then be written as an empty
            ' bounds element.
            If Me.pbounds Is Nothing Then Me.pbounds = New vboundsType()
            Return Me.pbounds
        End Get
        Set(ByVal Value As vboundsType)
            Me.pbounds = Value
        End Set
    End Property
    <XmlIgnore()> Property line() As XsdGpxStyle.line
        Get
            If Me.pline Is Nothing Then Me.pline = New XsdGpxStyle.line()
            Return Me.pline
        End Get
        Set(ByVal Value As XsdGpxStyle.line)
            Me.pline = Value
        End Set
    End Property
    <XmlIgnore()> Property text() As XsdGpxStyle.text
        Get
            If Me.ptext Is Nothing Then Me.ptext = New XsdGpxStyle.text()
            Return Me.ptext
        End Get
        Set(ByVal Value As XsdGpxStyle.text)
            Me.ptext = Value
        End Set
    End Property
    <XmlIgnore()> Property partsCollection() As partTypeCollection
        Get
            ' Creates an empty list on first read so callers can Add directly; the list stays
            ' empty in XML until items are added.
            If Me.ppartsCollection Is Nothing Then Me.ppartsCollection = New partTypeCollection()
            Return Me.ppartsCollection
        End Get
        Set(ByVal Value As partTypeCollection)
            Me.ppartsCollection = Value
        End Set
    End Property
End Class
''' <summary>
''' Theme grouping points, multipoints, polylines and polygons under one description with shared
''' visibility, bounds and line, fill and text styles.
''' </summary>
<Serializable(), XmlType(TypeName:="themeType", [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class themeType
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="desc", DataType:="string")> Public pdesc As String
    ''' <summary>
    ''' Like the other Boolean attributes, shapevis and labelvis are written only when the matching
    ''' Specified flag is true.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="shapevis", DataType:="boolean")> Public pshapevis As Boolean
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pshapevisSpecified As Boolean
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="labelvis", DataType:="boolean")> Public plabelvis As Boolean
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public plabelvisSpecified As Boolean
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlAttribute(AttributeName:="selected", DataType:="boolean")> Public pselected As Boolean
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pselectedSpecified As Boolean
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(vboundsType), ElementName:="bounds", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public pbounds As vboundsType
    ''' <summary>
    ''' A decimal element rather than an attribute; it too needs its Specified flag, or a value of 0
    ''' and an unset value look the same and neither is written.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(ElementName:="mtPixDraw", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="decimal", [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public pmtPixDraw As Decimal
    ''' <summary>
    ''' Set by the mtPixDraw setter and by the serializer when the element is present on read.
    ''' </summary>
    <XmlIgnore(), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pmtPixDrawSpecified As Boolean
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(XsdGpxStyle.line), ElementName:="line", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> Public pline As XsdGpxStyle.line
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(XsdGpxStyle.fill), ElementName:="fill", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> Public pfill As XsdGpxStyle.fill
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(XsdGpxStyle.text), ElementName:="text", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2")> Public ptext As XsdGpxStyle.text
    ''' <summary>
    ''' Each of the four geometry collections serializes as repeated siblings named points,
    ''' multiPoints, polyLines or polygons, in the field order shown here.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(pointType), ElementName:="points", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public ppointsCollection As pointTypeCollection
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(multiPointType), ElementName:="multiPoints", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public pmultiPointsCollection As multiPointTypeCollection
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(polyLineType), ElementName:="polyLines", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public ppolyLinesCollection As polyLineTypeCollection
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(polygonType), ElementName:="polygons", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public ppolygonsCollection As polygonTypeCollection
    <XmlIgnore()> Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set(ByVal Value As String)
            Me.pdesc = Value
        End Set
    End Property
    <XmlIgnore()> Property shapevis() As Boolean
        Get
            Return Me.pshapevis
        End Get
        Set(ByVal Value As Boolean)
            Me.pshapevis = Value
            Me.pshapevisSpecified = True
        End Set
    End Property
    <XmlIgnore()> Property labelvis() As Boolean
        Get
            Return Me.plabelvis
        End Get
        Set(ByVal Value As Boolean)
            Me.plabelvis = Value
            Me.plabelvisSpecified = True
        End Set
    End Property
    <XmlIgnore()> Property selected() As Boolean
        Get
            Return Me.pselected
        End Get
        Set(ByVal Value As Boolean)
            Me.pselected = Value
            Me.pselectedSpecified = True
        End Set
    End Property
    <XmlIgnore()> Property bounds() As vboundsType
        Get
            If Me.pbounds Is Nothing Then Me.pbounds = New vboundsType()
            Return Me.pbounds
        End Get
        Set(ByVal Value As vboundsType)
            Me.pbounds = Value
        End Set
    End Property
    <XmlIgnore()> Property mtPixDraw() As Decimal
        Get
            Return Me.pmtPixDraw
        End Get
        Set(ByVal Value As Decimal)
            Me.pmtPixDraw = Value
            ' Ensures that a value assigned through the property, zero included, appears in the
            ' output.
            Me.pmtPixDrawSpecified = True
        End Set
    End Property
    <XmlIgnore()> Property line() As XsdGpxStyle.line
        Get
            If Me.pline Is Nothing Then Me.pline = New XsdGpxStyle.line()
            Return Me.pline
        End Get
        Set(ByVal Value As XsdGpxStyle.line)
            Me.pline = Value
        End Set
    End Property
    <XmlIgnore()> Property fill() As XsdGpxStyle.fill
        Get
            If Me.pfill Is Nothing Then Me.pfill = New XsdGpxStyle.fill()
            Return Me.pfill
        End Get
        Set(ByVal Value As XsdGpxStyle.fill)
            Me.pfill = Value
        End Set
    End Property
    <XmlIgnore()> Property text() As XsdGpxStyle.text
        Get
            If Me.ptext Is Nothing Then Me.ptext = New XsdGpxStyle.text()
            Return Me.ptext
        End Get
        Set(ByVal Value As XsdGpxStyle.text)
            Me.ptext = Value
        End Set
    End Property
    ''' <summary>
    ''' The four collection getters share one rule: create an empty list when the field is Nothing,
    ''' then return the stored list itself so changes go straight into the theme.
    ''' </summary>
    <XmlIgnore()> Property pointsCollection() As pointTypeCollection
        Get
            If Me.ppointsCollection Is Nothing Then Me.ppointsCollection = New pointTypeCollection()
            Return Me.ppointsCollection
        End Get
        Set(ByVal Value As pointTypeCollection)
            Me.ppointsCollection = Value
        End Set
    End Property
    <XmlIgnore()> Property multiPointsCollection() As multiPointTypeCollection
        Get
            If Me.pmultiPointsCollection Is Nothing Then Me.pmultiPointsCollection = New multiPointTypeCollection()
            Return Me.pmultiPointsCollection
        End Get
        Set(ByVal Value As multiPointTypeCollection)
            Me.pmultiPointsCollection = Value
        End Set
    End Property
    <XmlIgnore()> Property polyLinesCollection() As polyLineTypeCollection
        Get
            If Me.ppolyLinesCollection Is Nothing Then Me.ppolyLinesCollection = New polyLineTypeCollection()
            Return Me.ppolyLinesCollection
        End Get
        Set(ByVal Value As polyLineTypeCollection)
            Me.ppolyLinesCollection = Value
        End Set
    End Property
    <XmlIgnore()> Property polygonsCollection() As polygonTypeCollection
        Get
            If Me.ppolygonsCollection Is Nothing Then Me.ppolygonsCollection = New polygonTypeCollection()
            Return Me.ppolygonsCollection
        End Get
        Set(ByVal Value As polygonTypeCollection)
            Me.ppolygonsCollection = Value
        End Set
    End Property
End Class
''' <summary>
''' Mirrors the personType in XsdMapMetadata field for field, with the same XML type name and
''' namespace and the same lazy email and link getters.
''' </summary>
<Serializable(), XmlType(TypeName:="personType", [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion), EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public Class personType
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(ElementName:="name", IsNullable:=False, Form:=XmlSchemaForm.Qualified, DataType:="string", [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public pname As String
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(emailType), ElementName:="email", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public pemail As emailType
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced), XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=XmlSchemaForm.Qualified, [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion)> Public plink As linkType
    <XmlIgnore()> Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property
    <XmlIgnore()> Property email() As emailType
        Get
            ' A read of email creates an empty emailType, which is then written as an empty email
            ' element.
            If Me.pemail Is Nothing Then Me.pemail = New emailType()
            Return Me.pemail
        End Get
        Set(ByVal Value As emailType)
            Me.pemail = Value
        End Set
    End Property
    <XmlIgnore()> Property link() As linkType
        Get
            If Me.plink Is Nothing Then Me.plink = New linkType()
            Return Me.plink
        End Get
        Set(ByVal Value As linkType)
            Me.plink = Value
        End Set
    End Property
End Class
''' <summary>
''' Document root: serializing a map writes a map element in the schema namespace and inherits all
''' of its content from mapType.
''' </summary>
<Serializable(), XmlRoot(ElementName:="map", [Namespace]:=Cartography.XsdMapMetadata.SchemaVersion, IsNullable:=False)> Public Class map
    Inherits mapType
End Class
End Namespace

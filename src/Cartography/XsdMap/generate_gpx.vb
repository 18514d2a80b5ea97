Option Strict On

Option Explicit On


Namespace Cartography.XsdMap

''' <summary>
''' Holds four decimal attributes: minlat, minlon, maxlat and maxlon. Each starts at 0 with its flag
''' False, so a fresh instance serializes with no attributes at all. Example: a new boundsType with
''' only minlat = 45.5D set writes minlat as 45.5 and omits the other three.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="boundsType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class boundsType
    
    ''' <summary>
    ''' Serialized field behind minlat. XmlSerializer reads and writes this field, not the property,
    ''' and DataType decimal makes it use the xs:decimal text form. Writing it directly leaves
    ''' pminlatSpecified untouched, so a value stored here alone is dropped on output.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("minlat", DataType:="decimal"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlat As Decimal
    
    ''' <summary>
    ''' Tells XmlSerializer whether pminlat exists in the XML. False suppresses the minlat attribute
    ''' on write, and on read the serializer sets it True when the attribute is present. XmlIgnore
    ''' keeps the flag itself out of the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlatSpecified As Boolean
    
    ''' <summary>
    ''' Same pairing as pminlat: written only while pminlonSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("minlon", DataType:="decimal"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlon As Decimal
    
    ''' <summary>
    ''' Companion flag for pminlon; it starts False and is raised by the minlon setter or by the
    ''' serializer on read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pminlonSpecified As Boolean
    
    ''' <summary>
    ''' Same pairing for maxlat. No code here checks that maxlat is at least minlat, so an inverted
    ''' range serializes unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("maxlat", DataType:="decimal"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlat As Decimal
    
    ''' <summary>
    ''' Companion flag for pmaxlat.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlatSpecified As Boolean
    
    ''' <summary>
    ''' Same pairing for maxlon; no ordering against minlon is enforced.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("maxlon", DataType:="decimal"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlon As Decimal
    
    ''' <summary>
    ''' Companion flag for pmaxlon.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pmaxlonSpecified As Boolean
    
    ''' <summary>
    ''' Caller-facing view of pminlat, kept out of the XML by XmlIgnore. The getter returns 0 both
    ''' for an absent attribute and for a real 0, so check pminlatSpecified to tell them apart.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property minlat() As Decimal
        Get
            Dim retVal As Decimal = Me.pminlat
            Return retVal
        End Get
        Set(ByVal value As Decimal)
            Me.pminlat = value
            ' Raising the flag here is what makes a value set through the property reach the XML.
            ' Assigning 0 still raises it, so minlat 0 is then written rather than omitted.
            Me.pminlatSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pminlon the same way; the setter raises pminlonSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property minlon() As Decimal
        Get
            Dim retVal As Decimal = Me.pminlon
            Return retVal
        End Get
        Set(ByVal value As Decimal)
            Me.pminlon = value
            Me.pminlonSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pmaxlat; the setter raises pmaxlatSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property maxlat() As Decimal
        Get
            Dim retVal As Decimal = Me.pmaxlat
            Return retVal
        End Get
        Set(ByVal value As Decimal)
            Me.pmaxlat = value
            Me.pmaxlatSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pmaxlon; the setter raises pmaxlonSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property maxlon() As Decimal
        Get
            Dim retVal As Decimal = Me.pmaxlon
            Return retVal
        End Get
        Set(ByVal value As Decimal)
            Me.pmaxlon = value
            Me.pmaxlonSpecified = True
        End Set
    End Property
End Class

''' <summary>
''' Holds two string attributes, id and domain. With no value-type members there are no Specified
''' flags: a field left as Nothing is omitted on write and stays Nothing when the attribute is
''' missing on read.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class emailType
    
    ''' <summary>
    ''' Written as the id attribute whenever it is not Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("id", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pid As String
    
    ''' <summary>
    ''' Written as the domain attribute whenever it is not Nothing; nothing here checks its form or
    ''' relates it to id.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
    System.Xml.Serialization.XmlAttributeAttribute("domain", DataType:="string")>  _
    Public pdomain As String
    
    ''' <summary>
    ''' Plain pass-through to pid, with no flag to raise, unlike the numeric properties in the other
    ''' classes.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property id() As String
        Get
            Dim retVal As String = Me.pid
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pid = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pdomain.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property domain() As String
        Get
            Dim retVal As String = Me.pdomain
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pdomain = value
        End Set
    End Property
End Class

''' <summary>
''' Holds the child elements northIncrement, eastIncrement, projectionPredef, datum and proj, each
''' qualified in the map namespace. The integers use Specified flags, while the strings and proj are
''' omitted when Nothing.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="altGridType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class altGridType
    
    ''' <summary>
    ''' Integer element northIncrement; its value reaches the XML only while
    ''' pnorthIncrementSpecified is True.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
    System.Xml.Serialization.XmlElementAttribute("northIncrement", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
    Public pnorthIncrement As Integer
    
    ''' <summary>
    ''' Flag for pnorthIncrement. The northIncrement setter raises it, and the serializer sets it
    ''' when the element is read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pnorthIncrementSpecified As Boolean
    
    ''' <summary>
    ''' Integer element eastIncrement, paired with peastIncrementSpecified.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
    System.Xml.Serialization.XmlElementAttribute("eastIncrement", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
    Public peastIncrement As Integer
    
    ''' <summary>
    ''' Flag for peastIncrement.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public peastIncrementSpecified As Boolean
    
    ''' <summary>
    ''' String element projectionPredef. Because IsNullable is False, a Nothing value produces no
    ''' element at all rather than one marked nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("projectionPredef", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pprojectionPredef As String
    
    ''' <summary>
    ''' String element datum; it follows the same Nothing rule as pprojectionPredef.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("datum", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pdatum As String
    
    ''' <summary>
    ''' Nested proj element of type projType. It is omitted while the field is Nothing, which the
    ''' proj getter changes on first read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("proj", GetType(projType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pproj As projType
    
    ''' <summary>
    ''' Wraps pnorthIncrement; reading it while the flag is False yields 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property northIncrement() As Integer
        Get
            Dim retVal As Integer = Me.pnorthIncrement
            Return retVal
        End Get
        Set(ByVal value As Integer)
            Me.pnorthIncrement = value
            ' Raises the flag so that the assigned value, including 0, is written.
            Me.pnorthIncrementSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps peastIncrement; the setter raises peastIncrementSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property eastIncrement() As Integer
        Get
            Dim retVal As Integer = Me.peastIncrement
            Return retVal
        End Get
        Set(ByVal value As Integer)
            Me.peastIncrement = value
            Me.peastIncrementSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pprojectionPredef.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property projectionPredef() As String
        Get
            Dim retVal As String = Me.pprojectionPredef
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pprojectionPredef = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pdatum.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property datum() As String
        Get
            Dim retVal As String = Me.pdatum
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pdatum = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns the proj object, creating it on demand so callers can set its members without a null
    ''' check.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property proj() As projType
        Get
            ' Any read creates the object, even one that only inspects a member, so the next
            ' serialized output gains a proj element. To check presence without that side effect,
            ' test pproj Is Nothing directly.
            If (Me.pproj Is Nothing) Then
                Me.pproj = New projType()
            End If
            Dim retVal As projType = Me.pproj
            Return retVal
        End Get
        Set(ByVal value As projType)
            ' Assigning Nothing removes the element from output until the next getter read
            ' recreates it.
            Me.pproj = value
        End Set
    End Property
End Class

''' <summary>
''' Describes an element with a label, visible and selected flags, a bounds element, and line, fill
''' and text style elements taken from the Cartography.XsdGpxStyle types in their own namespace. It
''' also holds a repeated points element. Each object member is created on demand by its getter.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="multiPointType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class multiPointType
    
    ''' <summary>
    ''' label attribute; omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("label", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plabel As String
    
    ''' <summary>
    ''' visible attribute, written as an xs:boolean true or false but only while pvisibleSpecified
    ''' is True; otherwise it is absent from the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("visible", DataType:="boolean"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pvisible As Boolean
    
    ''' <summary>
    ''' Flag for pvisible. Without it, the default False could not be told apart from a missing
    ''' attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pvisibleSpecified As Boolean
    
    ''' <summary>
    ''' selected attribute, handled like pvisible.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("selected", DataType:="boolean"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pselected As Boolean
    
    ''' <summary>
    ''' Flag for pselected.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pselectedSpecified As Boolean
    
    ''' <summary>
    ''' bounds element typed vboundsType, not the boundsType defined in this namespace above;
    ''' omitted while Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bounds", GetType(vboundsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pbounds As vboundsType
    
    ''' <summary>
    ''' line element whose name is qualified with the style namespace given here rather than the map
    ''' namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("line", GetType(Cartography.XsdGpxStyle.line), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pline As Cartography.XsdGpxStyle.line
    
    ''' <summary>
    ''' fill element, also qualified with the style namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("fill", GetType(Cartography.XsdGpxStyle.fill), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfill As Cartography.XsdGpxStyle.fill
    
    ''' <summary>
    ''' text element in the style namespace. It is unrelated to the plain string text element of
    ''' linkType, which sits in the map namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("text", GetType(Cartography.XsdGpxStyle.text), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptext As Cartography.XsdGpxStyle.text
    
    ''' <summary>
    ''' XmlElement on a collection field writes items without a wrapper: each pntType item becomes
    ''' its own points element directly under this one, in collection order. An empty collection
    ''' writes no points elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("points", GetType(pntType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ppointsCollection As pntTypeCollection
    
    ''' <summary>
    ''' Plain pass-through to plabel.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property label() As String
        Get
            Dim retVal As String = Me.plabel
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.plabel = value
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pvisible; the getter yields False both when the attribute is absent and when it is
    ''' explicitly false.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property visible() As Boolean
        Get
            Dim retVal As Boolean = Me.pvisible
            Return retVal
        End Get
        Set(ByVal value As Boolean)
            Me.pvisible = value
            ' Setting False still raises the flag, so visible false is written rather than
            ' omitted.
            Me.pvisibleSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pselected; the setter raises pselectedSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property selected() As Boolean
        Get
            Dim retVal As Boolean = Me.pselected
            Return retVal
        End Get
        Set(ByVal value As Boolean)
            Me.pselected = value
            Me.pselectedSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Returns bounds, creating an empty vboundsType on first read; that read alone makes a bounds
    ''' element appear on output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property bounds() As vboundsType
        Get
            If (Me.pbounds Is Nothing) Then
                Me.pbounds = New vboundsType()
            End If
            Dim retVal As vboundsType = Me.pbounds
            Return retVal
        End Get
        Set(ByVal value As vboundsType)
            ' Assigning Nothing clears the element until the getter is read again.
            Me.pbounds = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns line, creating an empty style object on first read. Example: reading line once on a
    ''' fresh multiPointType makes the next serialization emit an empty line element. Check pline Is
    ''' Nothing to avoid that.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property line() As Cartography.XsdGpxStyle.line
        Get
            If (Me.pline Is Nothing) Then
                Me.pline = New Cartography.XsdGpxStyle.line()
            End If
            Dim retVal As Cartography.XsdGpxStyle.line = Me.pline
            Return retVal
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.line)
            Me.pline = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same on-demand creation for fill, with the same effect on output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property fill() As Cartography.XsdGpxStyle.fill
        Get
            If (Me.pfill Is Nothing) Then
                Me.pfill = New Cartography.XsdGpxStyle.fill()
            End If
            Dim retVal As Cartography.XsdGpxStyle.fill = Me.pfill
            Return retVal
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.fill)
            Me.pfill = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same on-demand creation for text, with the same effect on output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property text() As Cartography.XsdGpxStyle.text
        Get
            If (Me.ptext Is Nothing) Then
                Me.ptext = New Cartography.XsdGpxStyle.text()
            End If
            Dim retVal As Cartography.XsdGpxStyle.text = Me.ptext
            Return retVal
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.text)
            Me.ptext = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns the points list, creating an empty pntTypeCollection on first read so callers can
    ''' add items directly. An empty list still writes no points elements, so this creation alone
    ''' leaves output unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pointsCollection() As pntTypeCollection
        Get
            If (Me.ppointsCollection Is Nothing) Then
                Me.ppointsCollection = New pntTypeCollection()
            End If
            Dim retVal As pntTypeCollection = Me.ppointsCollection
            Return retVal
        End Get
        Set(ByVal value As pntTypeCollection)
            ' Stores the given collection reference, replacing the whole list.
            Me.ppointsCollection = value
        End Set
    End Property
End Class

''' <summary>
''' Holds an href attribute and optional text and type child elements in the map namespace. All
''' three are strings, so each is omitted when Nothing.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class linkType
    
    ''' <summary>
    ''' href attribute with DataType anyURI. The field is a plain String, and nothing here parses or
    ''' checks it.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public phref As String
    
    ''' <summary>
    ''' text child element, held as a string here, unlike the style text objects used by
    ''' multiPointType and commentType.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("text", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptext As String
    
    ''' <summary>
    ''' type child element; omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("type", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptype As String
    
    ''' <summary>
    ''' Plain pass-through to phref.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property href() As String
        Get
            Dim retVal As String = Me.phref
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.phref = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to ptext.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property text() As String
        Get
            Dim retVal As String = Me.ptext
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.ptext = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to ptype.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property type() As String
        Get
            Dim retVal As String = Me.ptype
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.ptype = value
        End Set
    End Property
End Class

''' <summary>
''' Describes an element with decimal x and y and visible and selected attributes. Its children are
''' desc, cmt, size, file, repeated link elements and the three style elements. Numeric and Boolean
''' attributes use Specified flags, strings are omitted when Nothing, and object members are created
''' on first read of their property.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="commentType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class commentType
    
    ''' <summary>
    ''' x attribute as xs:decimal, written only while pxSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("x", DataType:="decimal"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public px As Decimal
    
    ''' <summary>
    ''' Flag for px; both the x setter and the serializer on read set it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pxSpecified As Boolean
    
    ''' <summary>
    ''' y attribute, paired with pySpecified. x and y are flagged separately, so one can be written
    ''' without the other.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("y", DataType:="decimal"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public py As Decimal
    
    ''' <summary>
    ''' Flag for py.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pySpecified As Boolean
    
    ''' <summary>
    ''' visible attribute, with the same flag handling as in multiPointType.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("visible", DataType:="boolean"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pvisible As Boolean
    
    ''' <summary>
    ''' Flag for pvisible.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pvisibleSpecified As Boolean
    
    ''' <summary>
    ''' selected attribute, paired with pselectedSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("selected", DataType:="boolean"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pselected As Boolean
    
    ''' <summary>
    ''' Flag for pselected.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pselectedSpecified As Boolean
    
    ''' <summary>
    ''' desc child element; omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("desc", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pdesc As String
    
    ''' <summary>
    ''' cmt child element; separate from desc but handled the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("cmt", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcmt As String
    
    ''' <summary>
    ''' size child element of the sizeType defined below; omitted while Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("size", GetType(sizeType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public psize As sizeType
    
    ''' <summary>
    ''' file child element, held as a plain string; nothing here reads or resolves it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("file", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfile As String
    
    ''' <summary>
    ''' Repeated link elements with no wrapper, one per linkType item in collection order; an empty
    ''' collection writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("link", GetType(linkType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plinkCollection As linkTypeCollection
    
    ''' <summary>
    ''' line style element in the style namespace, as in multiPointType.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("line", GetType(Cartography.XsdGpxStyle.line), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pline As Cartography.XsdGpxStyle.line
    
    ''' <summary>
    ''' fill style element in the style namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("fill", GetType(Cartography.XsdGpxStyle.fill), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfill As Cartography.XsdGpxStyle.fill
    
    ''' <summary>
    ''' text style element in the style namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("text", GetType(Cartography.XsdGpxStyle.text), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptext As Cartography.XsdGpxStyle.text
    
    ''' <summary>
    ''' Wraps px; read pxSpecified to tell a missing x from a stored 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property x() As Decimal
        Get
            Dim retVal As Decimal = Me.px
            Return retVal
        End Get
        Set(ByVal value As Decimal)
            Me.px = value
            ' Setting x to 0 still raises the flag, so x 0 is written.
            Me.pxSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps py; the setter raises pySpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property y() As Decimal
        Get
            Dim retVal As Decimal = Me.py
            Return retVal
        End Get
        Set(ByVal value As Decimal)
            Me.py = value
            Me.pySpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pvisible; the setter raises pvisibleSpecified even for False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property visible() As Boolean
        Get
            Dim retVal As Boolean = Me.pvisible
            Return retVal
        End Get
        Set(ByVal value As Boolean)
            Me.pvisible = value
            Me.pvisibleSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pselected; the setter raises pselectedSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property selected() As Boolean
        Get
            Dim retVal As Boolean = Me.pselected
            Return retVal
        End Get
        Set(ByVal value As Boolean)
            Me.pselected = value
            Me.pselectedSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pdesc.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property desc() As String
        Get
            Dim retVal As String = Me.pdesc
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pdesc = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pcmt.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property cmt() As String
        Get
            Dim retVal As String = Me.pcmt
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pcmt = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns size, creating an empty sizeType on first read. The new sizeType has both flags
    ''' False, so its element is written but width and height stay out until set.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property size() As sizeType
        Get
            If (Me.psize Is Nothing) Then
                Me.psize = New sizeType()
            End If
            Dim retVal As sizeType = Me.psize
            Return retVal
        End Get
        Set(ByVal value As sizeType)
            Me.psize = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pfile.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property file() As String
        Get
            Dim retVal As String = Me.pfile
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pfile = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns the link list, creating an empty linkTypeCollection on first read so items can be
    ''' added at once. An empty list writes no link elements, so this creation alone does not change
    ''' output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property linkCollection() As linkTypeCollection
        Get
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection()
            End If
            Dim retVal As linkTypeCollection = Me.plinkCollection
            Return retVal
        End Get
        Set(ByVal value As linkTypeCollection)
            Me.plinkCollection = value
        End Set
    End Property
    
    ''' <summary>
    ''' Returns line, creating an empty style object on first read; that read alone adds a line
    ''' element to output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property line() As Cartography.XsdGpxStyle.line
        Get
            If (Me.pline Is Nothing) Then
                Me.pline = New Cartography.XsdGpxStyle.line()
            End If
            Dim retVal As Cartography.XsdGpxStyle.line = Me.pline
            Return retVal
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.line)
            Me.pline = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same on-demand creation for fill.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property fill() As Cartography.XsdGpxStyle.fill
        Get
            If (Me.pfill Is Nothing) Then
                Me.pfill = New Cartography.XsdGpxStyle.fill()
            End If
            Dim retVal As Cartography.XsdGpxStyle.fill = Me.pfill
            Return retVal
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.fill)
            Me.pfill = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same on-demand creation for text.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property text() As Cartography.XsdGpxStyle.text
        Get
            If (Me.ptext Is Nothing) Then
                Me.ptext = New Cartography.XsdGpxStyle.text()
            End If
            Dim retVal As Cartography.XsdGpxStyle.text = Me.ptext
            Return retVal
        End Get
        Set(ByVal value As Cartography.XsdGpxStyle.text)
            Me.ptext = value
        End Set
    End Property
End Class

''' <summary>
''' Holds an author attribute and year and license child elements. All three are strings, so each is
''' omitted when Nothing and no flags are needed.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class copyrightType
    
    ''' <summary>
    ''' author attribute; omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("author", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pauthor As String
    
    ''' <summary>
    ''' year element with DataType gYear, yet held as a String, so the year text is kept as written
    ''' rather than as a number.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("year", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pyear As String
    
    ''' <summary>
    ''' license element with DataType anyURI, stored as a plain String.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("license", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plicense As String
    
    ''' <summary>
    ''' Plain pass-through to pauthor.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property author() As String
        Get
            Dim retVal As String = Me.pauthor
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pauthor = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to pyear; no parsing of the year happens here.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property year() As String
        Get
            Dim retVal As String = Me.pyear
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.pyear = value
        End Set
    End Property
    
    ''' <summary>
    ''' Plain pass-through to plicense.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property license() As String
        Get
            Dim retVal As String = Me.plicense
            Return retVal
        End Get
        Set(ByVal value As String)
            Me.plicense = value
        End Set
    End Property
End Class

''' <summary>
''' Holds width and height integer elements, each written only after being set, so a fresh sizeType
''' serializes as an empty element.
''' </summary>
<System.SerializableAttribute(),  _
System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
System.Xml.Serialization.XmlTypeAttribute(TypeName:="sizeType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class sizeType
    
    ''' <summary>
    ''' width element as xs:int; written only while pwidthSpecified is True.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
    System.Xml.Serialization.XmlElementAttribute("width", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
    Public pwidth As Integer
    
    ''' <summary>
    ''' Flag for pwidth.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pwidthSpecified As Boolean
    
    ''' <summary>
    ''' height element, paired with pheightSpecified. Width and height are flagged separately, and
    ''' no code checks that either is positive.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
    System.Xml.Serialization.XmlElementAttribute("height", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
    Public pheight As Integer
    
    ''' <summary>
    ''' Flag for pheight.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pheightSpecified As Boolean
    
    ''' <summary>
    ''' Wraps pwidth; the getter yields 0 when the element was absent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property width() As Integer
        Get
            Dim retVal As Integer = Me.pwidth
            Return retVal
        End Get
        Set(ByVal value As Integer)
            Me.pwidth = value
            ' Raises the flag so the value, including 0, is written. Example: setting width = 640
            ' on a fresh sizeType writes a width element with 640 and still no height element.
            Me.pwidthSpecified = True
        End Set
    End Property
    
    ''' <summary>
    ''' Wraps pheight; the setter raises pheightSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property height() As Integer
        Get
            Dim retVal As Integer = Me.pheight
            Return retVal
        End Get
        Set(ByVal value As Integer)
            Me.pheight = value
            Me.pheightSpecified = True
        End Set
    End Property
End Class

End Namespace

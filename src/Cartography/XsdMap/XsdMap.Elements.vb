' Maps an XML map vocabulary onto plain classes for System.Xml.Serialization.XmlSerializer,
' covering polygons, composite vectors, metadata, grid reference points, grids, extension content,
' parts, points and icons. In every class, the public fields starting with p carry the serializer
' attributes and hold the data. The same-named properties are marked XmlIgnore, so they are
' code-facing wrappers that the serializer never sees. Each value-type setter also raises a
' matching Specified flag so the value is written, and getters of non-string class members create
' an empty instance on first read, so they never return Nothing. Reading or writing through the
' properties therefore changes what a later serialize call emits, and partType adds list-style
' members that forward to its points collection.
Imports System.Xml.Serialization

Namespace Cartography.XsdMap
''' <summary>Defines polygons.</summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="polygonType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class polygonType
    
    ''' <summary>
    ''' Written as the label attribute; when the field is Nothing the serializer leaves the
    ''' attribute out, and the label property passes any value through without checks.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="label", DataType:="string"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plabel As String
    
    ''' <summary>
    ''' A Boolean can never be Nothing, so XmlSerializer pairs this field by name with
    ''' pvisibleSpecified: the visible attribute is written only while that flag is True, and
    ''' deserializing a document that has the attribute sets the flag. Renaming this field without
    ''' renaming its flag breaks the pairing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="visible", DataType:="boolean"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pvisible As Boolean
    
    ''' <summary>
    ''' False on a new instance, so visible is omitted even though pvisible holds False; within this
    ''' class only the visible setter raises it, and nothing lowers it again.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public pvisibleSpecified As Boolean
    
    ''' <summary>
    ''' Same pairing as pvisible: the selected attribute is emitted only while pselectedSpecified is
    ''' True.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")>  _
    Public pselected As Boolean
    
    ''' <summary>
    ''' Assigning pselected directly, instead of going through the selected property, leaves this
    ''' flag unchanged, so the new value is not written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pselectedSpecified As Boolean
    
    ''' <summary>
    ''' IsNullable false means a Nothing field produces no bounds element at all, rather than an
    ''' element marked as nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(vboundsType), ElementName:="bounds", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pbounds As vboundsType
    
    ''' <summary>
    ''' The line, fill and text style elements belong to a second, separate style namespace, so they
    ''' are qualified with that namespace and not the map one; a reader that expects them in the map
    ''' namespace will not bind them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(Cartography.XsdGpxStyle.line), ElementName:="line", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pline As Cartography.XsdGpxStyle.line
    
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(Cartography.XsdGpxStyle.fill), ElementName:="fill", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfill As Cartography.XsdGpxStyle.fill
    
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(Cartography.XsdGpxStyle.text), ElementName:="text", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.topografix.com/GPX/gpx_style/0/2"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptext As Cartography.XsdGpxStyle.text
    
    ''' <summary>
    ''' XmlElement on a collection makes the serializer write each partType as its own repeated
    ''' parts element directly inside the polygon, with no wrapping list element; a Nothing
    ''' collection and an empty one both produce no parts elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(partType), ElementName:="parts", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ppartsCollection As partTypeCollection
    
    ''' <summary>
    ''' Strings need no Specified flag, so whether label is written depends only on whether plabel
    ''' is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property label() As String
        Get
            Return Me.plabel
        End Get
        Set
            Me.plabel = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property visible() As Boolean
        Get
            Return Me.pvisible
        End Get
        Set
            ' The flag is raised on every assignment, so even assigning False makes
            ' visible="false" appear in the output; this property offers no way back to omitting
            ' the attribute.
            Me.pvisible = value
            Me.pvisibleSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property selected() As Boolean
        Get
            Return Me.pselected
        End Get
        Set
            ' As with visible, any assignment, False included, forces the selected attribute into
            ' the output.
            Me.pselected = value
            Me.pselectedSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property bounds() As vboundsType
        Get
            ' Lazy creation: the first read stores a new empty vboundsType in pbounds, so from
            ' then on the serializer writes a bounds element even if the caller only looked at it.
            ' To test for presence without this side effect, compare pbounds with Nothing;
            ' assigning Nothing through the setter restores omission until the next read.
            If (Me.pbounds Is Nothing) Then
                Me.pbounds = New vboundsType
            End If
            Return Me.pbounds
        End Get
        Set
            Me.pbounds = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property line() As Cartography.XsdGpxStyle.line
        Get
            ' Same lazy pattern as bounds, so merely reading line, fill or text is enough to make
            ' an empty style element appear in the next serialized output.
            If (Me.pline Is Nothing) Then
                Me.pline = New Cartography.XsdGpxStyle.line
            End If
            Return Me.pline
        End Get
        Set
            Me.pline = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property fill() As Cartography.XsdGpxStyle.fill
        Get
            If (Me.pfill Is Nothing) Then
                Me.pfill = New Cartography.XsdGpxStyle.fill
            End If
            Return Me.pfill
        End Get
        Set
            Me.pfill = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property text() As Cartography.XsdGpxStyle.text
        Get
            If (Me.ptext Is Nothing) Then
                Me.ptext = New Cartography.XsdGpxStyle.text
            End If
            Return Me.ptext
        End Get
        Set
            Me.ptext = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property partsCollection() As partTypeCollection
        Get
            ' The first read allocates the collection, so callers can add parts without a null
            ' check; an empty collection writes no parts elements, so this read alone does not
            ' change the output.
            If (Me.ppartsCollection Is Nothing) Then
                Me.ppartsCollection = New partTypeCollection
            End If
            Return Me.ppartsCollection
        End Get
        Set
            Me.ppartsCollection = value
        End Set
    End Property
End Class

''' <summary>Defines complex point, line or polygon.</summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="vectType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class vectType
    
    ''' <summary>
    ''' vectType has no Specified flags because every member is a class or collection; whether each
    ''' element appears depends only on whether its field is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(vboundsType), ElementName:="bounds", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pbounds As vboundsType
    
    ''' <summary>
    ''' The icon, comment and theme lists are each written as repeated elements, one per item,
    ''' placed directly inside the vect element without wrapper elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(iconType), ElementName:="icon", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public piconCollection As iconTypeCollection
    
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(commentType), ElementName:="comment", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcommentCollection As commentTypeCollection
    
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(themeType), ElementName:="theme", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pthemeCollection As themeTypeCollection
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property bounds() As vboundsType
        Get
            ' As in polygonType, reading bounds creates and keeps an empty vboundsType, which then
            ' serializes as an empty bounds element.
            If (Me.pbounds Is Nothing) Then
                Me.pbounds = New vboundsType
            End If
            Return Me.pbounds
        End Get
        Set
            Me.pbounds = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property iconCollection() As iconTypeCollection
        Get
            ' The collection getters create an empty list on first read; empty lists emit nothing,
            ' so unlike bounds these reads leave the output unchanged.
            If (Me.piconCollection Is Nothing) Then
                Me.piconCollection = New iconTypeCollection
            End If
            Return Me.piconCollection
        End Get
        Set
            Me.piconCollection = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property commentCollection() As commentTypeCollection
        Get
            If (Me.pcommentCollection Is Nothing) Then
                Me.pcommentCollection = New commentTypeCollection
            End If
            Return Me.pcommentCollection
        End Get
        Set
            Me.pcommentCollection = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property themeCollection() As themeTypeCollection
        Get
            If (Me.pthemeCollection Is Nothing) Then
                Me.pthemeCollection = New themeTypeCollection
            End If
            Return Me.pthemeCollection
        End Get
        Set
            Me.pthemeCollection = value
        End Set
    End Property
End Class

''' <summary>Information about the gpx data.</summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
Public Class metadataType
    
    ''' <summary>
    ''' The string elements name, desc and keywords are written only when their fields are not
    ''' Nothing; no flag is involved.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pname As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="desc", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pdesc As String
    
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(personType), ElementName:="author", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pauthor As personType
    
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(copyrightType), ElementName:="copyright", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcopyright As copyrightType
    
    ''' <summary>
    ''' Each link is written as a repeated link element directly inside metadata.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plinkCollection As linkTypeCollection
    
    ''' <summary>
    ''' The constructor pre-fills this with the current time, but ptimeSpecified starts False. A new
    ''' metadataType therefore writes no time element until time or timeUtc is assigned, or a
    ''' deserialized document supplies one.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="time", IsNullable:=false, DataType:="dateTime", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public ptime As System.DateTime
    
    ''' <summary>
    ''' Set only by the time and timeUtc setters or by the serializer while reading; nothing in this
    ''' class clears it.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ptimeSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="keywords", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pkeywords As String
    
    ''' <summary>
    ''' The type here is boundsType, while polygonType and vectType use vboundsType for their
    ''' bounds, so a bounds object from one cannot be assigned to the other.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(boundsType), ElementName:="bounds", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pbounds As boundsType
    
    ''' <summary>
    ''' Arbitrary extra XML is carried through extensionsType.Any; see that class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(extensionsType), ElementName:="extensions", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pextensions As extensionsType
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set
            Me.pname = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set
            Me.pdesc = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property author() As personType
        Get
            ' Reading author just to inspect it leaves an empty personType behind that will be
            ' serialized; compare pauthor with Nothing to test for presence without that side
            ' effect.
            If (Me.pauthor Is Nothing) Then
                Me.pauthor = New personType
            End If
            Return Me.pauthor
        End Get
        Set
            Me.pauthor = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property copyright() As copyrightType
        Get
            ' Same lazy creation as author, with the same effect on output.
            If (Me.pcopyright Is Nothing) Then
                Me.pcopyright = New copyrightType
            End If
            Return Me.pcopyright
        End Get
        Set
            Me.pcopyright = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property linkCollection() As linkTypeCollection
        Get
            ' An empty link list emits no link elements, so this lazy creation does not alter
            ' serialized output.
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set
            Me.plinkCollection = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property time() As System.DateTime
        Get
            Return Me.ptime
        End Get
        Set
            ' Stores the DateTime exactly as given, Kind included, and forces the time element
            ' into the output.
            Me.ptime = value
            Me.ptimeSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property timeUtc() As System.DateTime
        Get
            ' Converts on every read and leaves ptime untouched. ToUniversalTime treats Local and
            ' Unspecified values as local time and returns Utc values unchanged; on a machine at
            ' UTC+2, a stored local 14:00 reads back as 12:00 Utc.
            Return Me.ptime.ToUniversalTime
        End Get
        Set
            ' Stores the local equivalent, so time later returns a Local value: at UTC+2,
            ' assigning 12:00 Utc stores 14:00 Local. ToLocalTime treats an Unspecified input as
            ' UTC, so an unspecified 12:00 gives the same 14:00.
            Me.ptime = value.ToLocalTime
            Me.ptimeSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property keywords() As String
        Get
            Return Me.pkeywords
        End Get
        Set
            Me.pkeywords = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property bounds() As boundsType
        Get
            ' Lazy creation of a boundsType; as with author, a read makes a bounds element appear.
            If (Me.pbounds Is Nothing) Then
                Me.pbounds = New boundsType
            End If
            Return Me.pbounds
        End Get
        Set
            Me.pbounds = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property extensions() As extensionsType
        Get
            ' A fresh extensionsType has Any set to Nothing, so an instance created here
            ' serializes as an empty extensions element.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set
            Me.pextensions = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New
        ' Because of this, the time getter returns the construction moment rather than
        ' DateTime.MinValue, even though the value is not written until ptimeSpecified becomes
        ' True.
        Me.ptime = System.DateTime.Now
    End Sub
End Class

''' <summary>Data type for grid reference point location.</summary>
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="grefpntType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.SerializableAttribute()>  _
Public Class grefpntType
    
    ''' <summary>
    ''' x and y are int elements and lon and lat are decimal elements, each with its own Specified
    ''' flag, so any subset of the four may be present in a document.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="x", IsNullable:=false, DataType:="int", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public px As Integer
    
    ''' <summary>
    ''' Without this flag, a px of 0 cannot be told apart from an absent x; after deserializing,
    ''' check the matching flag before relying on a coordinate.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public pxSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="y", IsNullable:=false, DataType:="int", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public py As Integer
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public pySpecified As Boolean
    
    ''' <summary>
    ''' Decimal keeps the written digits exactly, so a value such as 12.3456789 round-trips without
    ''' binary floating-point rounding.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="lon", IsNullable:=false, DataType:="decimal", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plon As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plonSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="lat", IsNullable:=false, DataType:="decimal", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plat As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public platSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property x() As Integer
        Get
            Return Me.px
        End Get
        Set
            Me.px = value
            ' Assigning 0 still marks x as present, so an x element containing 0 is written; every
            ' coordinate setter in this class follows the same rule.
            Me.pxSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property y() As Integer
        Get
            Return Me.py
        End Get
        Set
            Me.py = value
            Me.pySpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property lon() As Decimal
        Get
            Return Me.plon
        End Get
        Set
            Me.plon = value
            Me.plonSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property lat() As Decimal
        Get
            Return Me.plat
        End Get
        Set
            Me.plat = value
            Me.platSpecified = true
        End Set
    End Property
End Class

''' <summary>Definition of coordinate grid.</summary>
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="gridType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.SerializableAttribute()>  _
Public Class gridType
    
    ''' <summary>
    ''' Grid step sizes as integer elements, each written only once its flag is set. No range or
    ''' sign is enforced, so 0 or negative values are stored and written as given.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute(ElementName:="lonIncrement", IsNullable:=false, DataType:="int", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
    Public plonIncrement As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plonIncrementSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="latIncrement", IsNullable:=false, DataType:="int", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public platIncrement As Integer
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public platIncrementSpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property lonIncrement() As Integer
        Get
            Return Me.plonIncrement
        End Get
        Set
            Me.plonIncrement = value
            ' Raising the flag here means any assigned increment, including 0, is emitted as a
            ' lonIncrement element.
            Me.plonIncrementSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property latIncrement() As Integer
        Get
            Return Me.platIncrement
        End Get
        Set
            Me.platIncrement = value
            ' Same rule as lonIncrement for the latIncrement element.
            Me.platIncrementSpecified = true
        End Set
    End Property
End Class

''' <summary>Defines additive information.</summary>
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.SerializableAttribute()>  _
Public Class extensionsType
    
    ''' <summary>
    ''' XmlAnyElement collects every child element that the serializer cannot map to a member and
    ''' writes the stored elements back on output, so foreign extension content survives a
    ''' read-then-write cycle. A Nothing array yields an empty extensions element.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()>  _
    Public Any() As System.Xml.XmlElement
    
    Public Sub New()
        MyBase.New
    End Sub
End Class

''' <summary>Input data type for vector parts.</summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="partType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class partType
    
    ''' <summary>
    ''' Each point is written as a repeated points element inside the part. The list-style members
    ''' below all go through the pointsCollection property, so they create the collection on first
    ''' use and never meet Nothing.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(pntType), ElementName:="points", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1")>  _
    Public ppointsCollection As pntTypeCollection
    
    ''' <summary>
    ''' DispId -4 is the COM DISPID_NEWENUM identifier, which lets COM automation clients enumerate
    ''' the part. VB For Each also accepts a partType directly because it exposes this public
    ''' GetEnumerator.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(-4)>  _
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Return Me.pointsCollection.GetEnumerator
    End Function
    
    Public Function Add(ByVal obj As pntType) As pntType
        ' Hands the point to the collection and returns whatever the collection's Add returns.
        Return Me.pointsCollection.Add(obj)
    End Function
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Default ReadOnly Property Item(ByVal index As Integer) As pntType
        Get
            Return Me.pointsCollection.Item(index)
        End Get
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ReadOnly Property Count() As Integer
        Get
            ' On a fresh part, this first allocates the empty collection and then returns 0.
            Return Me.pointsCollection.Count
        End Get
    End Property
    
    Public Sub Clear()
        ' Empties the existing collection in place rather than replacing it, so references
        ' previously obtained from pointsCollection see the cleared list.
        Me.pointsCollection.Clear
    End Sub
    
    Public Function Remove(ByVal index As Integer) As pntType
        ' Looks the point up by position, removes it by reference through the collection's Remove,
        ' and returns the point that was at that position.
        Dim obj As pntType = Me.pointsCollection(index)
        Dim removed As pntType = obj
        Me.pointsCollection.Remove(obj)
        Return removed
    End Function
    
    Public Sub Remove(ByVal obj As Object)
        ' Overload resolution sends statically Integer arguments to Remove(index), so only other
        ' static types arrive here. A boxed Integer passed as Object comes here and fails the
        ' CType with InvalidCastException, while Nothing converts to Nothing and is handed on to
        ' the collection.
        Me.pointsCollection.Remove(CType(obj,pntType))
    End Sub
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pointsCollection() As pntTypeCollection
        Get
            ' Lazy creation so that Add, Count, Clear and the indexer work on a new part without
            ' any setup.
            If (Me.ppointsCollection Is Nothing) Then
                Me.ppointsCollection = New pntTypeCollection
            End If
            Return Me.ppointsCollection
        End Get
        Set
            Me.ppointsCollection = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New
    End Sub
End Class

''' <summary>Data type for coordinates.</summary>
<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="pntType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.SerializableAttribute()>  _
Public Class pntType
    
    ''' <summary>
    ''' Unlike grefpntType, these coordinates are attributes and only x and y exist; each is emitted
    ''' only once its flag is set, so a point with only y assigned serializes with a y attribute and
    ''' no x.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public px As Decimal
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public pxSpecified As Boolean
    
    <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public py As Decimal
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public pySpecified As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property x() As Decimal
        Get
            Return Me.px
        End Get
        Set
            Me.px = value
            ' Assigning 0 still marks x present, so x="0" is written.
            Me.pxSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property y() As Decimal
        Get
            Return Me.py
        End Get
        Set
            Me.py = value
            ' Same rule as x: any assignment makes the y attribute appear.
            Me.pySpecified = true
        End Set
    End Property
    
    Public Sub New()
        MyBase.New
    End Sub
End Class

''' <summary>Defines a icon.</summary>
<System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="iconType", [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class iconType
    
    ''' <summary>
    ''' Icon position as decimal x and y attributes, each emitted only while its Specified flag is
    ''' True.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="x", DataType:="decimal")>  _
    Public px As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pxSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="y", DataType:="decimal")>  _
    Public py As Decimal
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public pySpecified As Boolean
    
    ''' <summary>
    ''' The visible and selected attributes follow the same flag pairing as in polygonType.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="visible", DataType:="boolean")>  _
    Public pvisible As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pvisibleSpecified As Boolean
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="selected", DataType:="boolean")>  _
    Public pselected As Boolean
    
    <System.Xml.Serialization.XmlIgnoreAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pselectedSpecified As Boolean
    
    ''' <summary>
    ''' desc, cmt, posBitmap and file are child elements rather than attributes, and each appears
    ''' only when its field is not Nothing. None of them is validated here, so posBitmap and file
    ''' hold whatever text is assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="desc", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pdesc As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="cmt", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pcmt As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="posBitmap", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pposBitmap As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="file", IsNullable:=false, DataType:="string", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public pfile As String
    
    ''' <summary>
    ''' Each link is written as a repeated link element inside the icon.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Type]:=GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/map/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public plinkCollection As linkTypeCollection
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property x() As Decimal
        Get
            Return Me.px
        End Get
        Set
            Me.px = value
            ' Raises pxSpecified with the value, so the x attribute is written from now on.
            Me.pxSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property y() As Decimal
        Get
            Return Me.py
        End Get
        Set
            Me.py = value
            Me.pySpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property visible() As Boolean
        Get
            Return Me.pvisible
        End Get
        Set
            Me.pvisible = value
            ' As in polygonType, even assigning False forces visible="false" into the output.
            Me.pvisibleSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property selected() As Boolean
        Get
            Return Me.pselected
        End Get
        Set
            Me.pselected = value
            ' Any assignment, False included, makes the selected attribute appear.
            Me.pselectedSpecified = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set
            Me.pdesc = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property cmt() As String
        Get
            Return Me.pcmt
        End Get
        Set
            Me.pcmt = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property posBitmap() As String
        Get
            Return Me.pposBitmap
        End Get
        Set
            Me.pposBitmap = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property file() As String
        Get
            Return Me.pfile
        End Get
        Set
            Me.pfile = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property linkCollection() As linkTypeCollection
        Get
            ' Lazy creation lets callers add links without a null check; an empty list writes no
            ' link elements.
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set
            Me.plinkCollection = value
        End Set
    End Property
    
    Public Sub New()
        MyBase.New
    End Sub
End Class
End Namespace

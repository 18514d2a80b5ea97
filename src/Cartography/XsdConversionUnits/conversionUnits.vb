Imports System
Imports System.Xml.Serialization

Namespace Cartography.XsdConversionUnits
''' <summary>
''' Content of a conversionUnits document: version and creator map to XML attributes and the
''' remaining members map to child elements. Serializing this type directly would name the root
''' after its XmlType, so whole documents go through the derived conversionUnits class instead.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="conversionUnitsType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
Public Class conversionUnitsType
   
   ''' <summary>
   ''' Written as the version attribute when not Nothing; a Nothing value simply omits the
   ''' attribute, and no default is supplied by any code here.
   ''' </summary>
   <System.Xml.Serialization.XmlAttributeAttribute(attributeName:="version", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pversion As System.String
   
   ''' <summary>
   ''' XmlIgnore keeps the serializer from mapping this property as a second member beside its
   ''' backing field, which would otherwise produce a duplicate attribute name.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property version() As string
      Get
         return pversion
      End Get      ' Get      
      Set
         pversion = value
      End Set      ' Set   
   End Property
   
   <System.Xml.Serialization.XmlAttributeAttribute(attributeName:="creator", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pcreator As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property creator() As string
      Get
         return pcreator
      End Get      ' Get      
      Set
         pcreator = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' IsNullable false means a Nothing field is left out of the output entirely rather than written
   ''' as an element marked xsi:nil.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(GetType(metadataType), elementName:="metadata", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pmetadata As metadataType
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property metadata() As metadataType
      Get
         ' The first read creates an empty metadataType, so callers can write metadata.name
         ' without a null check. From then on the field is non-null and a metadata element is
         ' serialized even if nothing in it was set. Assigning Nothing through the setter undoes
         ' this.
         If pmetadata Is Nothing then
            pmetadata = new metadataType
         End If
         return pmetadata
      End Get      ' Get      
      Set
         pmetadata = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' XmlElement on a collection field produces an unwrapped list: each item becomes its own
   ''' conversionUnit element directly under the root with no container element, and on reading
   ''' every conversionUnit element found is appended to this collection.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(GetType(conversionUnitType), elementName:="conversionUnit", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pconversionUnitCollection As conversionUnitTypeCollection
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property conversionUnitCollection() As conversionUnitTypeCollection
      Get
         ' Lazily creates an empty collection so Add can be called straight away; an empty
         ' collection writes no conversionUnit elements, so reading this property has no effect on
         ' output.
         If pconversionUnitCollection Is Nothing then
            pconversionUnitCollection = new conversionUnitTypeCollection
         End If
         return pconversionUnitCollection
      End Get      ' Get      
      Set
         pconversionUnitCollection = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(GetType(extensionsType), elementName:="extensions", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pextensions As extensionsType
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property extensions() As extensionsType
      Get
         ' Same lazy creation as metadata: after the first read an empty extensions element is
         ' written even when it holds no children.
         If pextensions Is Nothing then
            pextensions = new extensionsType
         End If
         return pextensions
      End Get      ' Get      
      Set
         pextensions = value
      End Set      ' Set   
   End Property
End Class

''' <summary>
''' A hyperlink: href is carried as an attribute, while text and type are carried as child elements
''' in the same namespace as the rest of the document.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
Public Class linkType
   
   ''' <summary>
   ''' anyURI is mapped onto a plain String, so whatever text is stored here is written unchanged.
   ''' </summary>
   <System.Xml.Serialization.XmlAttributeAttribute(attributeName:="href", DataType:="anyURI"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public phref As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property href() As string
      Get
         return phref
      End Get      ' Get      
      Set
         phref = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="text", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public ptext As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property text() As string
      Get
         return ptext
      End Get      ' Get      
      Set
         ptext = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="type", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public ptype As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property type() As string
      Get
         return ptype
      End Get      ' Get      
      Set
         ptype = value
      End Set      ' Set   
   End Property
End Class

''' <summary>
''' id and domain are kept as two separate attributes; nothing in these classes joins them or checks
''' their format.
''' </summary>
<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
Public Class emailType
   
   <System.Xml.Serialization.XmlAttributeAttribute(attributeName:="id", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pid As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property id() As string
      Get
         return pid
      End Get      ' Get      
      Set
         pid = value
      End Set      ' Set   
   End Property
   
   <System.Xml.Serialization.XmlAttributeAttribute(attributeName:="domain", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pdomain As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property domain() As string
      Get
         return pdomain
      End Get      ' Get      
      Set
         pdomain = value
      End Set      ' Set   
   End Property
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
Public Class copyrightType
   
   <System.Xml.Serialization.XmlAttributeAttribute(attributeName:="author", DataType:="string"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pauthor As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property author() As string
      Get
         return pauthor
      End Get      ' Get      
      Set
         pauthor = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' Held as a String even though the XML type is gYear, so a year such as 2010 is stored and
   ''' written as the text "2010" with no numeric handling.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(elementName:="year", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pyear As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property year() As string
      Get
         return pyear
      End Get      ' Get      
      Set
         pyear = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="license", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public plicense As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property license() As string
      Get
         return plicense
      End Get      ' Get      
      Set
         plicense = value
      End Set      ' Set   
   End Property
   
End Class

''' <summary>
''' One unit entry made of a name, two short labels and a numeric scale factor. No code in these
''' classes applies the scale; it is only carried to and from XML.
''' </summary>
<Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="conversionUnitType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class conversionUnitType
   
   <Xml.Serialization.XmlElementAttribute(elementName:="name", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pname As System.String
   
   <Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property name() As string
      Get
         return pname
      End Get      ' Get      
      Set
         pname = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="nick", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pnick As System.String
   
   <Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property nick() As string
      Get
         return pnick
      End Get      ' Get      
      Set
         pnick = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="nickArea", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pnickArea As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property nickArea() As string
      Get
         return pnickArea
      End Get      ' Get      
      Set
         pnickArea = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' Double cannot be Nothing, so a missing scale reads as 0 here and presence is tracked
   ''' separately by pscaleSpecified.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(elementName:="scale", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="double", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pscale As System.Double
   
   ''' <summary>
   ''' XmlSerializer treats a public Boolean named after a member plus Specified as that member's
   ''' presence flag. pscale is written only while this is True, and deserializing sets it True when
   ''' a scale element is present. XmlIgnore keeps the flag itself out of the XML.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pscaleSpecified As System.Boolean
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property scale() As double
      Get
         return pscale
      End Get      ' Get      
      Set
         pscale = value
         ' Setting through the property marks scale as present, so an assigned 0 is still written
         ' as a scale of 0. Assigning pscale directly leaves the flag unchanged, and the value is
         ' not serialized unless the flag is already True.
         pscaleSpecified = true
      End Set      ' Set   
   End Property
   
End Class

<System.SerializableAttribute(),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
Public Class extensionsType
   
   ''' <summary>
   ''' Collects every child of an extensions element as raw XmlElement nodes, so content with no
   ''' mapping in this model survives a read and write round trip. A Nothing array writes an empty
   ''' extensions element.
   ''' </summary>
   <System.Xml.Serialization.XmlAnyElementAttribute()>  _
   Public [Any]() As System.Xml.XmlElement
End Class

<Serializable(),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="metadataType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
Public Class metadataType
   
   <Xml.Serialization.XmlElementAttribute(elementName:="name", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pname As System.String
   
   <Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property name() As string
      Get
         return pname
      End Get      ' Get      
      Set
         pname = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="desc", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pdesc As System.String
   
   <Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property desc() As string
      Get
         return pdesc
      End Get      ' Get      
      Set
         pdesc = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' The author element is typed as personType, so its child elements follow that class's own XML
   ''' mapping.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(GetType(personType), elementName:="author", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pauthor As personType
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property author() As personType
      Get
         ' The first read creates an empty personType, which then gets serialized as an author
         ' element.
         If pauthor Is Nothing then
            pauthor = new personType
         End If
         return pauthor
      End Get      ' Get      
      Set
         pauthor = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(GetType(copyrightType), elementName:="copyright", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pcopyright As copyrightType
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property copyright() As copyrightType
      Get
         If pcopyright Is Nothing then
            pcopyright = new copyrightType
         End If
         return pcopyright
      End Get      ' Get      
      Set
         pcopyright = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' Unwrapped like conversionUnitCollection, so each link appears as a repeated link element
   ''' directly inside metadata.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(GetType(linkType), elementName:="link", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public plinkCollection As linkTypeCollection
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property linkCollection() As linkTypeCollection
      Get
         If plinkCollection Is Nothing then
            plinkCollection = new linkTypeCollection
         End If
         return plinkCollection
      End Get      ' Get      
      Set
         plinkCollection = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' DateTime is a value type, so presence is tracked by ptimeSpecified under the same
   ''' member-plus-Specified rule that scale uses.
   ''' </summary>
   <Xml.Serialization.XmlElementAttribute(elementName:="time", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public ptime As System.DateTime
   
   <System.Xml.Serialization.XmlIgnoreAttribute(),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public ptimeSpecified As System.Boolean
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property time() As System.DateTime
      Get
         return ptime
      End Get      ' Get      
      Set
         ptime = value
         ' Any assignment through time marks the element for output.
         ptimeSpecified = true
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' Gives a UTC view of the single stored ptime instead of keeping a second value. With a local
   ''' offset of +02:00, setting 10:00 UTC stores 12:00 local time, and reading converts it back to
   ''' 10:00.
   ''' </summary>
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property timeUtc() As System.DateTime
      Get
         return ptime.ToUniversalTime
      End Get      ' Get      
      Set(ByVal value As System.DateTime)
         ' ToLocalTime treats an Unspecified-kind value as UTC and returns a Local-kind value
         ' unchanged, so the kind of the incoming value decides whether any shift happens.
         ptime = value.ToLocalTime
         ptimeSpecified = true
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(elementName:="keywords", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pkeywords As System.String
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property keywords() As string
      Get
         return pkeywords
      End Get      ' Get      
      Set
         pkeywords = value
      End Set      ' Set   
   End Property
   
   <Xml.Serialization.XmlElementAttribute(GetType(extensionsType), elementName:="extensions", IsNullable:=false, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1"),  _
    System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)>  _
   Public pextensions As extensionsType
   
   <System.Xml.Serialization.XmlIgnoreAttribute()>  _
   Public Property extensions() As extensionsType
      Get
         If pextensions Is Nothing then
            pextensions = new extensionsType
         End If
         return pextensions
      End Get      ' Get      
      Set
         pextensions = value
      End Set      ' Set   
   End Property
   
   ''' <summary>
   ''' ptime starts at the moment of construction, but it is assigned to the field directly, so
   ''' ptimeSpecified stays False. A new object therefore writes no time element until time or
   ''' timeUtc is set, and a deserialized document that has no time element keeps this value with
   ''' the flag still False.
   ''' </summary>
   Public Sub New()
      MyBase.New
      ptime = datetime.Now
   End Sub
End Class

''' <summary>
''' The type to hand to XmlSerializer for whole documents. It adds only the conversionUnits root
''' element name and its namespace to the inherited members, and IsNullable false means a Nothing
''' root is not written as a nil element.
''' </summary>
<Serializable(),  _
 System.Xml.Serialization.XmlRoot("conversionUnits",  [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1", IsNullable := false)>  _
Public Class  conversionUnits
  Inherits conversionUnitsType
End Class
End Namespace

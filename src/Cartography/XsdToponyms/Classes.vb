' Maps a toponyms XML document, plus a few enumerations from related schemas, onto classes that
' XmlSerializer can read and write. Each data member is a public field that carries the XML
' mapping attributes, paired with an XmlIgnore property that reads and writes that same field, so
' serialized output and code access share one storage slot. Most value-typed members also have a
' companion field ending in Specified, which the property setter raises and which the serializer
' checks to decide whether the value is written. Child objects and collections are created on
' first read through their property, and toponyms is the root class where deserialization starts.
Namespace Cartography.XsdToponyms
''' <summary>
''' One named place: a name, three free-text type slots, and optional coordinates, elevation and
''' display flags, all serialized as XML attributes of the element that holds it.
''' </summary>
<Serializable()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlType(TypeName:="toponymType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class toponymType
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("name", dataType:="string")> Public pname As String
  <Xml.Serialization.XmlIgnore()> Public Property name() As String
    Get
      Return Me.pname
    End Get
    Set(ByVal value As String)
      Me.pname = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("type1", dataType:="string")> Public ptype1 As String
  <Xml.Serialization.XmlIgnore()> Public Property type1() As String
    Get
      Return Me.ptype1
    End Get
    Set(ByVal value As String)
      Me.ptype1 = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("type2", dataType:="string")> Public ptype2 As String
  <Xml.Serialization.XmlIgnore()> Public Property type2() As String
    Get
      Return Me.ptype2
    End Get
    Set(ByVal value As String)
      Me.ptype2 = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("type3", dataType:="string")> Public ptype3 As String
  <Xml.Serialization.XmlIgnore()> Public Property type3() As String
    Get
      Return Me.ptype3
    End Get
    Set(ByVal value As String)
      Me.ptype3 = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("lat", dataType:="decimal")> Public plat As Decimal
  <Xml.Serialization.XmlIgnore()> Public Property lat() As Decimal
    Get
      Return Me.plat
    End Get
    Set(ByVal value As Decimal)
      Me.plat = value
      ' Only the property raises the flag: assigning plat directly leaves platSpecified False, and
      ' the serializer then omits lat even for a nonzero value. When reading, the serializer sets
      ' the flag itself if the attribute is present.
      Me.platSpecified = True
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public platSpecified As Boolean
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("lon", dataType:="decimal")> Public plon As Decimal
  <Xml.Serialization.XmlIgnore()> Public Property lon() As Decimal
    Get
      Return Me.plon
    End Get
    Set(ByVal value As Decimal)
      Me.plon = value
      ' Same rule as lat: writing plon directly does not mark it for output.
      Me.plonSpecified = True
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public plonSpecified As Boolean
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("ele", dataType:="decimal")> Public pele As Decimal
  <Xml.Serialization.XmlIgnore()> Public Property ele() As Decimal
    Get
      Return Me.pele
    End Get
    Set(ByVal value As Decimal)
      Me.pele = value
      ' Same flag rule; an elevation of 0 is written only when set through the property or read
      ' from the document.
      Me.peleSpecified = True
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public peleSpecified As Boolean
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("visible", dataType:="boolean")> Public pvisible As Boolean
  <Xml.Serialization.XmlIgnore()> Public Property visible() As Boolean
    Get
      Return Me.pvisible
    End Get
    Set(ByVal value As Boolean)
      Me.pvisible = value
      ' For Boolean attributes the flag tells visible="false" in the document apart from no
      ' visible attribute at all, since both leave pvisible False.
      Me.pvisibleSpecified = True
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pvisibleSpecified As Boolean
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("selected", dataType:="boolean")> Public pselected As Boolean
  <Xml.Serialization.XmlIgnore()> Public Property selected() As Boolean
    Get
      Return Me.pselected
    End Get
    Set(ByVal value As Boolean)
      Me.pselected = value
      ' Same three states as visible: absent, false or true.
      Me.pselectedSpecified = True
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public pselectedSpecified As Boolean
End Class
''' <summary>
''' A hyperlink whose target is an attribute and whose label and type are child elements in the
''' schema namespace.
''' </summary>
<Serializable()> _
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    <Xml.Serialization.XmlType(TypeName:="linkType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class linkType
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("href", dataType:="anyURI")> Public phref As String
  <Xml.Serialization.XmlIgnore()> Public Property href() As String
    Get
      Return Me.phref
    End Get
    Set(ByVal value As String)
      Me.phref = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="text", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public ptext As String
  <Xml.Serialization.XmlIgnore()> Public Property text() As String
    Get
      Return Me.ptext
    End Get
    Set(ByVal value As String)
      Me.ptext = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="type", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public ptype As String
  <Xml.Serialization.XmlIgnore()> Public Property type() As String
    Get
      Return Me.ptype
    End Get
    Set(ByVal value As String)
      Me.ptype = value
    End Set
  End Property
End Class
''' <summary>
''' An e-mail address split into its id and domain parts, both stored as attributes.
''' </summary>
<Serializable()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlType(TypeName:="emailType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class emailType
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("id", dataType:="string")> Public pid As String
  <Xml.Serialization.XmlIgnore()> Public Property id() As String
    Get
      Return Me.pid
    End Get
    Set(ByVal value As String)
      Me.pid = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("domain", dataType:="string")> Public pdomain As String
  <Xml.Serialization.XmlIgnore()> Public Property domain() As String
    Get
      Return Me.pdomain
    End Get
    Set(ByVal value As String)
      Me.pdomain = value
    End Set
  End Property
End Class
<Serializable()> _
      <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
      <Xml.Serialization.XmlType(TypeName:="copyrightType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class copyrightType
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("author", dataType:="string")> Public pauthor As String
  <Xml.Serialization.XmlIgnore()> Public Property author() As String
    Get
      Return Me.pauthor
    End Get
    Set(ByVal value As String)
      Me.pauthor = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="year", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pyear As String
  <Xml.Serialization.XmlIgnore()> Public Property year() As String
    Get
      Return Me.pyear
    End Get
    Set(ByVal value As String)
      Me.pyear = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="license", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public plicense As String
  <Xml.Serialization.XmlIgnore()> Public Property license() As String
    Get
      Return Me.plicense
    End Get
    Set(ByVal value As String)
      Me.plicense = value
    End Set
  End Property
End Class
<Serializable()> _
          <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
          <Xml.Serialization.XmlType(TypeName:="extensionsType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class extensionsType
  ''' <summary>
  ''' XmlAnyElement gathers every child element the serializer has no mapping for, so foreign markup
  ''' under extensions survives a read and write round trip; a null array writes no children.
  ''' </summary>
  <Xml.Serialization.XmlAnyElement()> Public [Any]() As Xml.XmlElement
End Class
''' <summary>
''' Content of the root element: version and creator attributes, then optional metadata, the
''' repeated toponym elements and extensions.
''' </summary>
<Serializable()> _
          <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
          <Xml.Serialization.XmlType(TypeName:="toponymsType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class toponymsType
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("version", dataType:="string")> Public pversion As String
  <Xml.Serialization.XmlIgnore()> Public Property version() As String
    Get
      Return Me.pversion
    End Get
    Set(ByVal value As String)
      Me.pversion = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlAttribute("creator", dataType:="string")> Public pcreator As String
  <Xml.Serialization.XmlIgnore()> Public Property creator() As String
    Get
      Return Me.pcreator
    End Get
    Set(ByVal value As String)
      Me.pcreator = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="metadata", IsNullable:=False, _
      Type:=GetType(metadataType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pmetadata As metadataType
  <Xml.Serialization.XmlIgnore()> Public Property metadata() As metadataType
    Get
      ' Reading the property creates an empty metadataType when none is held. After that the field
      ' is non-null, so the serializer writes a metadata element even if nothing was filled in.
      ' Code that only needs to know whether metadata exists must check pmetadata, since this
      ' getter never returns Nothing.
      If Me.pmetadata Is Nothing Then
        Me.pmetadata = New metadataType
      End If
      Return Me.pmetadata
    End Get
    Set(ByVal value As metadataType)
      Me.pmetadata = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="toponym", IsNullable:=False, _
      Type:=GetType(toponymType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public ptoponymCollection As toponymTypeCollection
  <Xml.Serialization.XmlIgnore()> Public Property toponymCollection() As toponymTypeCollection
    Get
      ' Creation on first read lets callers add toponyms without building the collection first; it
      ' also means an empty collection replaces Nothing from then on.
      If Me.ptoponymCollection Is Nothing Then
        Me.ptoponymCollection = New toponymTypeCollection
      End If
      Return Me.ptoponymCollection
    End Get
    Set(ByVal value As toponymTypeCollection)
      Me.ptoponymCollection = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="extensions", IsNullable:=False, Type:=GetType(extensionsType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pextensions As extensionsType
  <Xml.Serialization.XmlIgnore()> Public Property extensions() As extensionsType
    Get
      ' Same rule as metadata: reading extensions leaves a non-null extensionsType behind, which
      ' is then written as an empty extensions element.
      If Me.pextensions Is Nothing Then
        Me.pextensions = New extensionsType
      End If
      Return Me.pextensions
    End Get
    Set(ByVal value As extensionsType)
      Me.pextensions = value
    End Set
  End Property
End Class
<Serializable()> _
            <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
            <Xml.Serialization.XmlType(TypeName:="metadataType", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public Class metadataType
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pname As String
  <Xml.Serialization.XmlIgnore()> Public Property name() As String
    Get
      Return Me.pname
    End Get
    Set(ByVal value As String)
      Me.pname = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="desc", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pdesc As String
  <Xml.Serialization.XmlIgnore()> Public Property desc() As String
    Get
      Return Me.pdesc
    End Get
    Set(ByVal value As String)
      Me.pdesc = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="author", IsNullable:=False, _
      Type:=GetType(personType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pauthor As personType
  <Xml.Serialization.XmlIgnore()> Public Property author() As personType
    Get
      ' As with metadata in toponymsType, reading author leaves an empty personType in place, and
      ' that object is then serialized.
      If Me.pauthor Is Nothing Then
        Me.pauthor = New personType
      End If
      Return Me.pauthor
    End Get
    Set(ByVal value As personType)
      Me.pauthor = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="copyright", IsNullable:=False, _
      Type:=GetType(copyrightType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pcopyright As copyrightType
  <Xml.Serialization.XmlIgnore()> Public Property copyright() As copyrightType
    Get
      If Me.pcopyright Is Nothing Then
        Me.pcopyright = New copyrightType
      End If
      Return Me.pcopyright
    End Get
    Set(ByVal value As copyrightType)
      Me.pcopyright = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="link", IsNullable:=False, _
      Type:=GetType(linkType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public plinkCollection As linkTypeCollection
  <Xml.Serialization.XmlIgnore()> Public Property linkCollection() As linkTypeCollection
    Get
      ' Items are written as repeated link elements, one per linkType, with no wrapper, and this
      ' getter never returns Nothing.
      If Me.plinkCollection Is Nothing Then
        Me.plinkCollection = New linkTypeCollection
      End If
      Return Me.plinkCollection
    End Get
    Set(ByVal value As linkTypeCollection)
      Me.plinkCollection = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="time", IsNullable:=False, _
      DataType:="dateTime", _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public ptime As DateTime
  <Xml.Serialization.XmlIgnore()> Public Property time() As DateTime
    Get
      Return Me.ptime
    End Get
    Set(ByVal value As DateTime)
      Me.ptime = value
      ' Setting time through either property marks it for output; the initial value from the
      ' constructor alone does not.
      Me.ptimeSpecified = True
    End Set
  End Property
  ''' <summary>
  ''' XmlIgnore with no field of its own: it reads and writes ptime, so time and timeUtc always
  ''' refer to the same stored value.
  ''' </summary>
  <Xml.Serialization.XmlIgnore()> Public Property timeUtc() As DateTime
    Get
      ' Converts on every read. ptime holds local time as written by the setter below, so a stored
      ' 13:00 in a zone one hour ahead of UTC reads back as 12:00.
      Return Me.ptime.ToUniversalTime
    End Get
    Set(ByVal value As DateTime)
      ' ToLocalTime treats a value whose Kind is Unspecified as UTC and returns a Local-kind value
      ' unchanged, so an already local time passed here is stored as given rather than shifted.
      Me.ptime = value.ToLocalTime
      Me.ptimeSpecified = True
    End Set
  End Property
  <Xml.Serialization.XmlIgnore()> _
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> Public ptimeSpecified As Boolean
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="keywords", IsNullable:=False, _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pkeywords As String
  <Xml.Serialization.XmlIgnore()> Public Property keywords() As String
    Get
      Return Me.pkeywords
    End Get
    Set(ByVal value As String)
      Me.pkeywords = value
    End Set
  End Property
  <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
  <Xml.Serialization.XmlElement(ElementName:="extensions", IsNullable:=False, Type:=GetType(extensionsType), _
      Form:=Xml.Schema.XmlSchemaForm.Qualified, namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> Public pextensions As extensionsType
  ''' <summary>
  ''' Separate from the root's extensions: it holds foreign elements inside metadata and follows the
  ''' same create-on-read rule.
  ''' </summary>
  <Xml.Serialization.XmlIgnore()> Public Property extensions() As extensionsType
    Get
      If Me.pextensions Is Nothing Then
        Me.pextensions = New extensionsType
      End If
      Return Me.pextensions
    End Get
    Set(ByVal value As extensionsType)
      Me.pextensions = value
    End Set
  End Property
  'enforce an initial value to properties whose type is DateTime
  Public Sub New()
    ' The constructor runs before deserialization fills the object, so a document without a time
    ' element leaves ptime at the moment of creation while ptimeSpecified stays False.
    Me.ptime = DateTime.Now
  End Sub
End Class
''' <summary>
''' Root element type: XmlRoot supplies the toponyms element name and namespace, and all members
''' come from toponymsType, so an XmlSerializer built for this class reads and writes whole
''' documents.
''' </summary>
<Serializable()> _
<Xml.Serialization.XmlRoot(ElementName:="toponyms", Namespace:="http://www.belrifen.it/xsd/toponyms/1/1", IsNullable:=False)> Public Class toponyms
  Inherits toponymsType
End Class
End Namespace
Namespace Cartography.XsdGpx
''' <summary>
''' The text values are the GPX fix kinds. Members whose XML text starts with a digit are named n2d
''' and n3d because a VB identifier cannot start with a digit, and XmlEnum writes the exact text
''' back on output.
''' </summary>
<Serializable()> _
    Public Enum fixType
  <Xml.Serialization.XmlEnum("none")> none
  <Xml.Serialization.XmlEnum("2d")> n2d
  <Xml.Serialization.XmlEnum("3d")> n3d
  <Xml.Serialization.XmlEnum("dgps")> dgps
  <Xml.Serialization.XmlEnum("pps")> pps
End Enum
End Namespace
Namespace Cartography.XsdGpxStyle
''' <summary>
''' The text values match the CSS generic font family keywords. The hyphen in sans-serif cannot
''' appear in an identifier, so the member is sans_serif and XmlEnum maps it to the hyphenated text.
''' </summary>
<Serializable()> _
Public Enum genericFontFamilyType
  <Xml.Serialization.XmlEnum("serif")> serif
  <Xml.Serialization.XmlEnum("sans-serif")> sans_serif
  <Xml.Serialization.XmlEnum("cursive")> cursive
  <Xml.Serialization.XmlEnum("fantasy")> fantasy
  <Xml.Serialization.XmlEnum("monospace")> monospace
End Enum
''' <summary>
''' Only the XmlEnum texts are accepted on reading; any other attribute text makes the serializer
''' throw InvalidOperationException during deserialization.
''' </summary>
<Serializable()> _
  Public Enum textTransformType
  <Xml.Serialization.XmlEnum("capitalize")> capitalize
  <Xml.Serialization.XmlEnum("uppercase")> uppercase
  <Xml.Serialization.XmlEnum("lowercase")> lowercase
  <Xml.Serialization.XmlEnum("none")> none
End Enum
<Serializable()> _
      Public Enum alignType
  <Xml.Serialization.XmlEnum("left")> left
  <Xml.Serialization.XmlEnum("center")> center
  <Xml.Serialization.XmlEnum("right")> right
End Enum
''' <summary>
''' center here is a separate member from alignType.center. The two enums share text but not type,
''' so values need conversion to pass between them.
''' </summary>
<Serializable()> _
          Public Enum vertical_alignType
  <Xml.Serialization.XmlEnum("top")> top
  <Xml.Serialization.XmlEnum("center")> center
  <Xml.Serialization.XmlEnum("bottom")> bottom
End Enum
<Serializable()> _
              Public Enum styleType
  <Xml.Serialization.XmlEnum("normal")> normal
  <Xml.Serialization.XmlEnum("italic")> italic
End Enum
<Serializable()> _
                  Public Enum weightType
  <Xml.Serialization.XmlEnum("normal")> normal
  <Xml.Serialization.XmlEnum("bold")> bold
End Enum
''' <summary>
''' Line cap values; as in the other enums, the XML text and the member names are the same here, and
''' XmlEnum fixes that text even if a member is renamed.
''' </summary>
<Serializable()> _
                      Public Enum linecapType
  <Xml.Serialization.XmlEnum("butt")> butt
  <Xml.Serialization.XmlEnum("round")> round
  <Xml.Serialization.XmlEnum("square")> square
End Enum
End Namespace
Namespace Cartography.XsdDemFtpFiles
''' <summary>
''' Entry kinds for a listing: only the texts directory and file deserialize into this type.
''' </summary>
<Serializable()> _
Public Enum fileTypeType
  <Xml.Serialization.XmlEnum("directory")> directory
  <Xml.Serialization.XmlEnum("file")> file
End Enum
End Namespace

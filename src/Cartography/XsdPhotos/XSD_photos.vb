' Defines XmlSerializer bindings for the photos schema: a photos element holding metadata, a list
' of photo entries and extensions, with supporting person, link, email and size types. Each
' XmlType class pairs serialized public p-prefixed fields with XmlIgnore properties, and
' properties for child objects create them on first read. Optional value-type members use
' Specified flags: the property setters turn a flag on, and XmlSerializer writes the member only
' while it is True. The two ArrayList subclasses give typed access to photo and link items while
' still storing them as Object.
Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Cartography.XsdPhotos
    ''' <summary>
    ''' Exposes the schema namespace to code that builds or checks documents. The XmlType attributes
    ''' below spell the same URI literally, so a change must be made in both places.
    ''' </summary>
    Public Module Declarations
        Public Const SchemaVersion As String = "http://www.mapformats.example/xsd/photos/1/1"
    End Module

    ''' <summary>
    ''' Typed wrapper over ArrayList. Its members add photoType overloads beside the base ones, so
    ''' the inherited Add(Object) and Insert(Integer, Object) still accept any value.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class photoTypeCollection
        Inherits ArrayList
        ''' <summary>
        ''' Shadows the Object indexer with a typed one. The cast throws InvalidCastException if a
        ''' non-photoType item got in through a base member, and an index outside 0 to Count minus 1
        ''' throws ArgumentOutOfRangeException.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As photoType
            Get
                Return CType(MyBase.Item(index), photoType)
            End Get

            Set(ByVal Value As photoType)
                ' Replaces an existing slot only and cannot append: assigning at index Count
                ' raises ArgumentOutOfRangeException.
                MyBase.Item(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the same item it was given so a caller can add and keep a reference in one step.
        ''' Nothing is accepted, stored, and later read back as Nothing by the indexer.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As photoType) As photoType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Appends a new empty photoType and returns it, so a caller can write coll.Add().title =
        ''' value to create and fill an entry at once.
        ''' </summary>
        Public Overloads Function Add() As photoType
            Return Me.Add(New photoType)
        End Function

        ''' <summary>
        ''' Valid positions are 0 through Count: Count appends, and anything else throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As photoType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' Removes the first item equal to obj. photoType does not override Equals, so this matches
        ''' by reference; an item not in the list is ignored without error.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As photoType)
            MyBase.Remove(obj)
        End Sub

    End Class

    ''' <summary>
    ''' Same typed ArrayList pattern as photoTypeCollection, for linkType items, with the same rules
    ''' on casts, index ranges and removal by reference.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Class linkTypeCollection
        Inherits ArrayList
        Default Public Shadows Property Item(ByVal index As Integer) As linkType
            Get
                Return CType(MyBase.Item(index), linkType)
            End Get

            Set(ByVal Value As linkType)
                MyBase.Item(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns its argument unchanged, matching photoTypeCollection.Add, so links can be added
        ''' and configured in one expression.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As linkType
            Return Me.Add(New linkType)
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' linkType keeps reference Equals, so a different object with the same href and text is
        ''' not removed.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub

    End Class

    ''' <summary>
    ''' Describes a person with a name, an email split into id and domain attributes, and a single
    ''' link. Each child is optional and omitted when Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="personType", [Namespace]:="http://www.mapformats.example/xsd/photos/1/1")> _
    Public Class personType
        <System.Xml.Serialization.XmlElement("name", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pname As String
        ''' <summary>
        ''' Written as an email element whose id and domain are attributes, not as a single address
        ''' string.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("email", GetType(emailType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pemail As emailType
        <System.Xml.Serialization.XmlElement("link", GetType(linkType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plink As linkType

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property name() As String
            Get
                Dim result As String

                result = Me.pname

                Return result
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        ''' <summary>
        ''' Creates an emailType on first read. From then on, the person is written with an email
        ''' element even if id and domain stay null, in which case the element is empty.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property email() As emailType
            Get
                Dim result As emailType

                If (Me.pemail Is Nothing) Then
                    Me.pemail = New emailType()
                End If

                result = Me.pemail

                Return result
            End Get
            Set(ByVal value As emailType)
                Me.pemail = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation for the single link. Unlike the metadata, a person holds one
        ''' linkType, not a collection.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property link() As linkType
            Get
                Dim result As linkType

                If (Me.plink Is Nothing) Then
                    Me.plink = New linkType()
                End If

                result = Me.plink

                Return result
            End Get
            Set(ByVal value As linkType)
                Me.plink = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content of a photos document: version and creator attributes, then the metadata, photo and
    ''' extensions elements in that field order.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="photosType", [Namespace]:="http://www.mapformats.example/xsd/photos/1/1")> _
    Public Class photosType
        ''' <summary>
        ''' A null attribute is left out of the output. Nothing here supplies a default, so version
        ''' stays null until it is set or read from a document.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("version", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pversion As String
        <System.Xml.Serialization.XmlAttributeAttribute("creator", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcreator As String
        <System.Xml.Serialization.XmlElement("metadata", GetType(metadataType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pmetadata As metadataType
        ''' <summary>
        ''' Each item becomes its own photo element directly under photos, in list order. A null
        ''' field and an empty list both write none.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("photo", GetType(photoType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pphotoCollection As photoTypeCollection
        <System.Xml.Serialization.XmlElement("extensions", GetType(extensionsType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pextensions As extensionsType

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property version() As String
            Get
                Dim result As String

                result = Me.pversion

                Return result
            End Get
            Set(ByVal value As String)
                Me.pversion = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property creator() As String
            Get
                Dim result As String

                result = Me.pcreator

                Return result
            End Get
            Set(ByVal value As String)
                Me.pcreator = value
            End Set
        End Property

        ''' <summary>
        ''' Reading metadata on a fresh photosType creates an empty metadata object, which then
        ''' serializes as a metadata element.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property metadata() As metadataType
            Get
                Dim result As metadataType

                If (Me.pmetadata Is Nothing) Then
                    Me.pmetadata = New metadataType()
                End If

                result = Me.pmetadata

                Return result
            End Get
            Set(ByVal value As metadataType)
                Me.pmetadata = value
            End Set
        End Property

        ''' <summary>
        ''' Lazy creation lets code start a document with photoCollection.Add() without first
        ''' assigning a list.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property photoCollection() As photoTypeCollection
            Get
                Dim result As photoTypeCollection

                If (Me.pphotoCollection Is Nothing) Then
                    Me.pphotoCollection = New photoTypeCollection()
                End If

                result = Me.pphotoCollection

                Return result
            End Get
            Set(ByVal value As photoTypeCollection)
                Me.pphotoCollection = value
            End Set
        End Property

        ''' <summary>
        ''' Assigning Nothing removes the extensions element from output; the next read creates an
        ''' empty one again.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property extensions() As extensionsType
            Get
                Dim result As extensionsType

                If (Me.pextensions Is Nothing) Then
                    Me.pextensions = New extensionsType()
                End If

                result = Me.pextensions

                Return result
            End Get
            Set(ByVal value As extensionsType)
                Me.pextensions = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A link whose target is the href attribute, with optional text and type child elements.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="linkType", [Namespace]:="http://www.mapformats.example/xsd/photos/1/1")> _
    Public Class linkType
        ''' <summary>
        ''' Held as a String and written as an href attribute typed xs:anyURI; a null value omits
        ''' the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public phref As String
        ''' <summary>
        ''' text and type are plain strings; a null value drops the element and an empty string
        ''' writes an empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("text", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptext As String
        <System.Xml.Serialization.XmlElement("type", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptype As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property href() As String
            Get
                Dim result As String

                result = Me.phref

                Return result
            End Get
            Set(ByVal value As String)
                Me.phref = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property text() As String
            Get
                Dim result As String

                result = Me.ptext

                Return result
            End Get
            Set(ByVal value As String)
                Me.ptext = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property type() As String
            Get
                Dim result As String

                result = Me.ptype

                Return result
            End Get
            Set(ByVal value As String)
                Me.ptype = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds an address as two attributes, id and domain, with no joining or checking of either
    ''' part in this class.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="emailType", [Namespace]:="http://www.mapformats.example/xsd/photos/1/1")> _
    Public Class emailType
        <System.Xml.Serialization.XmlAttributeAttribute("id", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pid As String
        <System.Xml.Serialization.XmlAttributeAttribute("domain", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdomain As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property id() As String
            Get
                Dim result As String

                result = Me.pid

                Return result
            End Get
            Set(ByVal value As String)
                Me.pid = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property domain() As String
            Get
                Dim result As String

                result = Me.pdomain

                Return result
            End Get
            Set(ByVal value As String)
                Me.pdomain = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Width and height as optional xs:int elements, each written only when its Specified flag is
    ''' True.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="sizeType", [Namespace]:="http://www.mapformats.example/xsd/photos/1/1")> _
    Public Class sizeType
        ''' <summary>
        ''' Defaults to 0, but an unset 0 is not written, because pwidthSpecified stays False until
        ''' the width setter runs or a width element is read.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("width", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pwidth As Integer
        ''' <summary>
        ''' XmlSerializer matches this flag to pwidth by name, and deserializing a width element
        ''' sets it to True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pwidthSpecified As Boolean
        <System.Xml.Serialization.XmlElement("height", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pheight As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pheightSpecified As Boolean

        ''' <summary>
        ''' Assigning width, even 0, sets the flag, so an explicit 0 is written while an untouched 0
        ''' is not.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property width() As Integer
            Get
                Dim result As Integer

                result = Me.pwidth

                Return result
            End Get
            Set(ByVal value As Integer)
                Me.pwidth = value
                Me.pwidthSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Same rule as width: any assignment, including 0, turns on pheightSpecified and puts a
        ''' height element in the output.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property height() As Integer
            Get
                Dim result As Integer

                result = Me.pheight

                Return result
            End Get
            Set(ByVal value As Integer)
                Me.pheight = value
                Me.pheightSpecified = True
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One photo entry: filename, lat and lon as attributes, then optional descriptive elements
    ''' written in declaration order. Value-typed members lat, lon, time, ele, eleRef and direction
    ''' each have a Specified flag that their property setters turn on and that decides whether they
    ''' are written.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlType(TypeName:="photoType", [Namespace]:="http://www.mapformats.example/xsd/photos/1/1")> _
    Public Class photoType
        <System.Xml.Serialization.XmlAttributeAttribute("filename", DataType:="string"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pfilename As String
        ''' <summary>
        ''' Decimal keeps the coordinate digits as written in the document instead of rounding them
        ''' through binary floating point. A lat of 0 is written only if platSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute("lat", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plat As Decimal
        ''' <summary>
        ''' Attributes follow the same Specified rule as elements: leaving this False omits lat even
        ''' when plat holds a non-zero value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public platSpecified As Boolean
        <System.Xml.Serialization.XmlAttributeAttribute("lon", DataType:="decimal"), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plon As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public plonSpecified As Boolean
        ''' <summary>
        ''' Output follows field order, so a size element, when present, comes before title.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("size", GetType(sizeType), Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public psize As sizeType
        <System.Xml.Serialization.XmlElement("title", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptitle As String
        <System.Xml.Serialization.XmlElement("comment", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pcomment As String
        ''' <summary>
        ''' Here the author is a plain string, unlike the personType author used by metadata.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("author", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pauthor As String
        <System.Xml.Serialization.XmlElement("keywords", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pkeywords As String
        <System.Xml.Serialization.XmlElement("subject", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public psubject As String
        <System.Xml.Serialization.XmlElement("equipMake", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pequipMake As String
        <System.Xml.Serialization.XmlElement("equipModel", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pequipModel As String
        ''' <summary>
        ''' Initialised to the construction time. When a document lacks a time element, the value
        ''' stays at that time and ptimeSpecified stays False.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("time", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptime As Date = Date.Now
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ptimeSpecified As Boolean
        <System.Xml.Serialization.XmlElement("ele", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="decimal", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pele As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleSpecified As Boolean
        ''' <summary>
        ''' XSD byte is a signed 8-bit type, matching SByte, so values run from -128 to 127, and
        ''' document text outside that range makes deserialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("eleRef", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="byte", _
            IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleRef As SByte
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public peleRefSpecified As Boolean
        ''' <summary>
        ''' Written only while pdirectionSpecified is True, independent of whether directionRef is
        ''' set.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("direction", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            DataType:="decimal", IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdirection As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute(), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdirectionSpecified As Boolean
        ''' <summary>
        ''' A plain string with no Specified flag: it is written whenever it is non-null, even if
        ''' direction itself is omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlElement("directionRef", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
            DataType:="string", IsNullable:=False), _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public pdirectionRef As String

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property filename() As String
            Get
                Dim result As String

                result = Me.pfilename

                Return result
            End Get
            Set(ByVal value As String)
                Me.pfilename = value
            End Set
        End Property

        ''' <summary>
        ''' Setting lat marks it present. The property offers no way to clear the flag, so set
        ''' platSpecified to False directly to drop the attribute again.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property lat() As Decimal
            Get
                Dim result As Decimal

                result = Me.plat

                Return result
            End Get
            Set(ByVal value As Decimal)
                Me.plat = value
                Me.platSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Same as lat: lon and lat have separate flags, so setting only one writes only that
        ''' attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property lon() As Decimal
            Get
                Dim result As Decimal

                result = Me.plon

                Return result
            End Get
            Set(ByVal value As Decimal)
                Me.plon = value
                Me.plonSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Reading size creates an empty sizeType, which writes an empty size element because
        ''' neither dimension flag is set yet.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property size() As sizeType
            Get
                Dim result As sizeType

                If (Me.psize Is Nothing) Then
                    Me.psize = New sizeType()
                End If

                result = Me.psize

                Return result
            End Get
            Set(ByVal value As sizeType)
                Me.psize = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property title() As String
            Get
                Dim result As String

                result = Me.ptitle

                Return result
            End Get
            Set(ByVal value As String)
                Me.ptitle = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property comment() As String
            Get
                Dim result As String

                result = Me.pcomment

                Return result
            End Get
            Set(ByVal value As String)
                Me.pcomment = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property author() As String
            Get
                Dim result As String

                result = Me.pauthor

                Return result
            End Get
            Set(ByVal value As String)
                Me.pauthor = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property keywords() As String
            Get
                Dim result As String

                result = Me.pkeywords

                Return result
            End Get
            Set(ByVal value As String)
                Me.pkeywords = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property subject() As String
            Get
                Dim result As String

                result = Me.psubject

                Return result
            End Get
            Set(ByVal value As String)
                Me.psubject = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property equipMake() As String
            Get
                Dim result As String

                result = Me.pequipMake

                Return result
            End Get
            Set(ByVal value As String)
                Me.pequipMake = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property equipModel() As String
            Get
                Dim result As String

                result = Me.pequipModel

                Return result
            End Get
            Set(ByVal value As String)
                Me.pequipModel = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment marks time as present; reading it without checking ptimeSpecified may
        ''' return the construction time rather than a document value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property time() As Date
            Get
                Dim result As Date

                result = Me.ptime

                Return result
            End Get
            Set(ByVal value As Date)
                Me.ptime = value
                Me.ptimeSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Converts the stored local time to UTC on read and back to local on write. For example,
        ''' at UTC-5, setting timeUtc to 15:00 UTC stores 10:00 local, and reading it returns 15:00
        ''' UTC.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property timeUtc() As Date
            Get
                Return Me.ptime.ToUniversalTime()
            End Get
            Set(ByVal value As Date)
                Me.ptime = value.ToLocalTime()
                Me.ptimeSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Setting ele puts an ele element in the output, even for 0; eleRef is a separate value
        ''' with its own flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property ele() As Decimal
            Get
                Dim result As Decimal

                result = Me.pele

                Return result
            End Get
            Set(ByVal value As Decimal)
                Me.pele = value
                Me.peleSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Setting any SByte here marks eleRef present. The type already limits values to -128
        ''' through 127, so no further range check is needed on write.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property eleRef() As SByte
            Get
                Dim result As SByte

                result = Me.peleRef

                Return result
            End Get
            Set(ByVal value As SByte)
                Me.peleRef = value
                Me.peleRefSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Assignment sets pdirectionSpecified; the decimal is written as xs:decimal with no range
        ''' limit applied in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property direction() As Decimal
            Get
                Dim result As Decimal

                result = Me.pdirection

                Return result
            End Get
            Set(ByVal value As Decimal)
                Me.pdirection = value
                Me.pdirectionSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Unlike direction, this has no flag to set, so assigning Nothing is the only way to leave
        ''' the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property directionRef() As String
            Get
                Dim result As String

                result = Me.pdirectionRef

                Return result
            End Get
            Set(ByVal value As String)
                Me.pdirectionRef = value
            End Set
        End Property
    End Class

End Namespace

' Maps a listing of files onto classes for XmlSerializer, rooted at the demFtpFiles element. Its
' content, demFtpFilesType, holds version and creator attributes, metadata, a host name, repeated
' demFtpFile entries (path, file name, size) and extensions. Each data member is a public field
' carrying the XML mapping, wrapped by an XmlIgnore property so only the field is serialized. Two
' ArrayList subclasses give typed Add, Insert, Remove and indexer access for the repeated link and
' demFtpFile elements. Getters of nested objects and collections create empty instances on first
' read, which then appear as empty elements in output, and metadata time is written only once
' ptimeSpecified is set.
Imports System.IO
Namespace Cartography.XsdDemFtpFiles


''' <summary>
''' Typed list over ArrayList for repeated link elements. XmlSerializer fills it while reading and
''' walks it while writing, and every entry is expected to be a linkType because the indexer casts.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits System.Collections.ArrayList
    ''' <summary>
    ''' Appends obj and returns that same instance, so the result can be filled in or passed on.
    ''' </summary>
    Public Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function 'Add

    ''' <summary>
    ''' Creates a blank linkType, appends it at the end and returns it for the caller to populate;
    ''' on a list of 2 entries the new link lands at index 2.
    ''' </summary>
    Public Function Add() As linkType
        Return Me.Add(New linkType)
    End Function 'Add

    ''' <summary>
    ''' ArrayList.Insert shifts later entries up by one; index must lie between 0 and Count
    ''' inclusive, otherwise ArgumentOutOfRangeException is thrown.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub 'Insert

    Public Sub Remove(ByVal obj As linkType)
        ' Removes only the first entry equal to obj; linkType does not override Equals here, so
        ' this means the same reference. Nothing happens when obj is absent.
        MyBase.Remove(obj)
    End Sub 'Remove

    ''' <summary>
    ''' Typed indexer; index must be 0 to Count-1 or ArgumentOutOfRangeException is thrown.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As linkType
        Get
            ' CType throws InvalidCastException if the entry at this index is not a linkType.
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set(ByVal Value As linkType)
            MyBase.Item(index) = Value
        End Set
    End Property 'Item
End Class 'linkTypeCollection

''' <summary>
''' Same typed wrapper as linkTypeCollection, holding demFtpFileType entries for the repeated
''' demFtpFile elements.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class demFtpFileTypeCollection
    Inherits System.Collections.ArrayList
    Public Function Add(ByVal obj As demFtpFileType) As demFtpFileType
        MyBase.Add(obj)
        Return obj
    End Function 'Add

    Public Function Add() As demFtpFileType
        ' Appends a new empty demFtpFileType and returns it, so path, fileName and size can be set
        ' on the returned entry.
        Return Me.Add(New demFtpFileType)
    End Function 'Add

    Public Sub Insert(ByVal index As Integer, ByVal obj As demFtpFileType)
        MyBase.Insert(index, obj)
    End Sub 'Insert

    Public Sub Remove(ByVal obj As demFtpFileType)
        ' Removes the first entry with the same reference; no effect if obj is not in the list.
        MyBase.Remove(obj)
    End Sub 'Remove

    Default Public Overloads Property Item(ByVal index As Integer) As demFtpFileType
        Get
            ' Fails with InvalidCastException for an entry of another type, and with
            ' ArgumentOutOfRangeException outside 0 to Count-1.
            Return CType(MyBase.Item(index), demFtpFileType)
        End Get
        Set(ByVal Value As demFtpFileType)
            MyBase.Item(index) = Value
        End Set
    End Property 'Item
End Class 'demFtpFileTypeCollection

''' <summary>
''' Author record: a name element, an email element carrying id and domain attributes, and a link
''' element.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlType(TypeName:="personType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
Public Class personType
    <System.Xml.Serialization.XmlElement(ElementName:="name", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property 'name

    ''' <summary>
    ''' IsNullable False means a Nothing field leaves the email element out entirely.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="email", Type:=GetType(emailType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pemail As emailType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property email() As emailType
        Get
            ' Lazy creation: reading email yields an emailType whose attributes are both Nothing,
            ' written as an empty email element.
            If (Me.pemail Is Nothing) Then
                Me.pemail = New emailType
            End If
            Return Me.pemail
        End Get
        Set(ByVal Value As emailType)
            Me.pemail = Value
        End Set
    End Property 'email

    <System.Xml.Serialization.XmlElement(ElementName:="link", Type:=GetType(linkType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plink As linkType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property link() As linkType
        Get
            ' Same for link: a read creates an empty linkType, so a link element without href is
            ' then serialized.
            If (Me.plink Is Nothing) Then
                Me.plink = New linkType
            End If
            Return Me.plink
        End Get
        Set(ByVal Value As linkType)
            Me.plink = Value
        End Set
    End Property 'link

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor when reading.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub 'New

End Class 'personType

''' <summary>
''' href is mapped as an attribute; text and type are child elements in the schema namespace.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlType(TypeName:="linkType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
Public Class linkType
    ''' <summary>
    ''' The anyURI value is carried as a plain string; a Nothing value omits the href attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(AttributeName:="href", DataType:="anyURI")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public phref As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property href() As String
        Get
            Return Me.phref
        End Get
        Set(ByVal Value As String)
            Me.phref = Value
        End Set
    End Property 'href

    <System.Xml.Serialization.XmlElement(ElementName:="text", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptext As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property text() As String
        Get
            Return Me.ptext
        End Get
        Set(ByVal Value As String)
            Me.ptext = Value
        End Set
    End Property 'text

    <System.Xml.Serialization.XmlElement(ElementName:="type", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptype As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property type() As String
        Get
            Return Me.ptype
        End Get
        Set(ByVal Value As String)
            Me.ptype = Value
        End Set
    End Property 'type

    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'linkType

''' <summary>
''' Content model of the demFtpFiles root, matched by this XmlType name and namespace.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlType(TypeName:="demFtpFilesType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
Public Class demFtpFilesType
    ''' <summary>
    ''' Written as the version attribute; left out when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(AttributeName:="version", DataType:="string")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pversion As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property version() As String
        Get
            Return Me.pversion
        End Get
        Set(ByVal Value As String)
            Me.pversion = Value
        End Set
    End Property 'version

    <System.Xml.Serialization.XmlAttribute(AttributeName:="creator", DataType:="string")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcreator As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property creator() As String
        Get
            Return Me.pcreator
        End Get
        Set(ByVal Value As String)
            Me.pcreator = Value
        End Set
    End Property 'creator

    ''' <summary>
    ''' Nothing omits the metadata element, because IsNullable is False.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="metadata", Type:=GetType(metadataType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property metadata() As metadataType
        Get
            ' Reading metadata creates an empty metadataType, so an empty metadata element is
            ' written after any read.
            If (Me.pmetadata Is Nothing) Then
                Me.pmetadata = New metadataType
            End If
            Return Me.pmetadata
        End Get
        Set(ByVal Value As metadataType)
            Me.pmetadata = Value
        End Set
    End Property 'metadata

    ''' <summary>
    ''' A single host element with plain text; Nothing omits it.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="host", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public phost As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property host() As String
        Get
            Return Me.phost
        End Get
        Set(ByVal Value As String)
            Me.phost = Value
        End Set
    End Property 'host

    ''' <summary>
    ''' Each demFtpFileType in the collection becomes a demFtpFile element directly under the root,
    ''' in list order, with no wrapper; reading appends one entry per element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="demFtpFile", Type:=GetType(demFtpFileType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdemFtpFileCollection As demFtpFileTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property demFtpFileCollection() As demFtpFileTypeCollection
        Get
            ' Lazy creation lets callers Add at once; an empty collection writes no demFtpFile
            ' elements.
            If (Me.pdemFtpFileCollection Is Nothing) Then
                Me.pdemFtpFileCollection = New demFtpFileTypeCollection
            End If
            Return Me.pdemFtpFileCollection
        End Get
        Set(ByVal Value As demFtpFileTypeCollection)
            Me.pdemFtpFileCollection = Value
        End Set
    End Property 'demFtpFileCollection

    <System.Xml.Serialization.XmlElement(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            ' Reading creates an empty extensionsType, so an empty extensions element then appears
            ' in output.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal Value As extensionsType)
            Me.pextensions = Value
        End Set
    End Property 'extensions

    Public Sub New()
        MyBase.New()
    End Sub 'New

End Class 'demFtpFilesType

''' <summary>
''' Stores an address as two attributes, id and domain, rather than as one string.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType(TypeName:="emailType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class emailType
    ''' <summary>
    ''' Each attribute is omitted when its field is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(AttributeName:="id", DataType:="string")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pid As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property id() As String
        Get
            Return Me.pid
        End Get
        Set(ByVal Value As String)
            Me.pid = Value
        End Set
    End Property 'id

    <System.Xml.Serialization.XmlAttribute(AttributeName:="domain", DataType:="string")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdomain As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property domain() As String
        Get
            Return Me.pdomain
        End Get
        Set(ByVal Value As String)
            Me.pdomain = Value
        End Set
    End Property 'domain

    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'emailType

''' <summary>
''' One file entry: path, fileName and size as child elements.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType(TypeName:="demFtpFileType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class demFtpFileType
    <System.Xml.Serialization.XmlElement(ElementName:="path", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ppath As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property path() As String
        Get
            Return Me.ppath
        End Get
        Set(ByVal Value As String)
            Me.ppath = Value
        End Set
    End Property 'path

    <System.Xml.Serialization.XmlElement(ElementName:="fileName", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pfileName As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property fileName() As String
        Get
            Return Me.pfileName
        End Get
        Set(ByVal Value As String)
            Me.pfileName = Value
        End Set
    End Property 'fileName

    ''' <summary>
    ''' The XSD integer value is kept as its digit string, so sizes beyond Int64 still round-trip as
    ''' text; callers that need a number must parse it, for example with Long.Parse when it fits.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="size", DataType:="integer", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public psize As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property size() As String
        Get
            Return Me.psize
        End Get
        Set(ByVal Value As String)
            Me.psize = Value
        End Set
    End Property 'size

    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'demFtpFileType

''' <summary>
''' author is an attribute; year and license are child elements.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType(TypeName:="copyrightType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class copyrightType
    <System.Xml.Serialization.XmlAttribute(AttributeName:="author", DataType:="string")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As String
        Get
            Return Me.pauthor
        End Get
        Set(ByVal Value As String)
            Me.pauthor = Value
        End Set
    End Property 'author

    ''' <summary>
    ''' The gYear value is carried as a plain string, so the property itself accepts any text.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="year", DataType:="gYear", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pyear As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property year() As String
        Get
            Return Me.pyear
        End Get
        Set(ByVal Value As String)
            Me.pyear = Value
        End Set
    End Property 'year

    ''' <summary>
    ''' The anyURI license value is also held as a plain string.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="license", DataType:="anyURI", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plicense As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property license() As String
        Get
            Return Me.plicense
        End Get
        Set(ByVal Value As String)
            Me.plicense = Value
        End Set
    End Property 'license

    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'copyrightType

<System.Serializable(), System.Xml.Serialization.XmlType(TypeName:="extensionsType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1"), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class extensionsType
    ''' <summary>
    ''' XmlAnyElement gathers every unmapped child element of extensions as XmlElement nodes, which
    ''' are written out again; it stays Nothing when there were none.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Any() As System.Xml.XmlElement

    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'extensionsType

<System.Serializable(), _
 System.Xml.Serialization.XmlType(TypeName:="metadataType", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class metadataType
    <System.Xml.Serialization.XmlElement(ElementName:="name", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(ByVal Value As String)
            Me.pname = Value
        End Set
    End Property 'name

    <System.Xml.Serialization.XmlElement(ElementName:="desc", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdesc As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property desc() As String
        Get
            Return Me.pdesc
        End Get
        Set(ByVal Value As String)
            Me.pdesc = Value
        End Set
    End Property 'desc

    <System.Xml.Serialization.XmlElement(ElementName:="author", Type:=GetType(personType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As personType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As personType
        Get
            ' Reading author creates an empty personType, which is then written as an empty author
            ' element.
            If (Me.pauthor Is Nothing) Then
                Me.pauthor = New personType
            End If
            Return Me.pauthor
        End Get
        Set(ByVal Value As personType)
            Me.pauthor = Value
        End Set
    End Property 'author

    <System.Xml.Serialization.XmlElement(ElementName:="copyright", Type:=GetType(copyrightType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcopyright As copyrightType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property copyright() As copyrightType
        Get
            If (Me.pcopyright Is Nothing) Then
                Me.pcopyright = New copyrightType
            End If
            Return Me.pcopyright
        End Get
        Set(ByVal Value As copyrightType)
            Me.pcopyright = Value
        End Set
    End Property 'copyright

    ''' <summary>
    ''' Entries become repeated link elements inside metadata, without a wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="link", Type:=GetType(linkType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public plinkCollection As linkTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property linkCollection() As linkTypeCollection
        Get
            If (Me.plinkCollection Is Nothing) Then
                Me.plinkCollection = New linkTypeCollection
            End If
            Return Me.plinkCollection
        End Get
        Set(ByVal Value As linkTypeCollection)
            Me.plinkCollection = Value
        End Set
    End Property 'linkCollection

    ''' <summary>
    ''' Initialised to the local clock time at construction, but only written when ptimeSpecified is
    ''' True; a file read without a time element keeps this construction time in memory.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="time", DataType:="dateTime", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptime As System.DateTime = System.DateTime.Now

    ''' <summary>
    ''' Presence flag that XmlSerializer finds by the name ptime plus Specified: False suppresses
    ''' the time element, and reading a time element sets it to True. Writing ptime directly does
    ''' not set it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptimeSpecified As Boolean

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property time() As Date
        Get
            Return Me.ptime
        End Get
        Set(ByVal Value As Date)
            Me.ptime = Value
            ' Marks the time as present so the assigned value is serialized.
            ptimeSpecified = True
        End Set
    End Property 'time

    '''<summary>Lo considera DateTimetime in UTC -G.M.T.-</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timeUtc() As Date
        Get
            ' ptime holds local time: the getter converts to UTC and the setter converts its input
            ' to local time. A Kind of Unspecified counts as local for ToUniversalTime and as UTC
            ' for ToLocalTime. At UTC-5, setting 15:00 stores 10:00 and the getter returns 15:00.
            Return Me.ptime.ToUniversalTime()
        End Get
        Set(ByVal Value As Date)
            'lo considera in UTC -G.M.T.-
            Me.ptime = Value.ToLocalTime()
            ' Raises the presence flag so the converted value is written.
            ptimeSpecified = True
        End Set
    End Property 'timeUtc

    ''' <summary>
    ''' Keywords are one plain string element; Nothing omits it.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="keywords", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pkeywords As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property keywords() As String
        Get
            Return Me.pkeywords
        End Get
        Set(ByVal Value As String)
            Me.pkeywords = Value
        End Set
    End Property 'keywords

    <System.Xml.Serialization.XmlElement(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            ' Lazy creation again, producing an empty extensions element inside metadata after any
            ' read.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal Value As extensionsType)
            Me.pextensions = Value
        End Set
    End Property 'extensions

    Public Sub New()
        MyBase.New()
    End Sub 'New

End Class 'metadataType
End Namespace
Namespace Cartography.XsdDemFtpFiles
''' <summary>
''' Adds only the XmlRoot mapping, naming the document element demFtpFiles in the schema namespace;
''' all content comes from demFtpFilesType.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlRoot(ElementName:="demFtpFiles", Namespace:="http://www.mapdata.example/xsd/demFtpFiles/1/1", IsNullable:=False)> _
Public Class demFtpFiles
    Inherits demFtpFilesType
    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'demFtpFiles
End Namespace

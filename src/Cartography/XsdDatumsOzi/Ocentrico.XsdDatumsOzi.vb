' Maps a datums XML document onto classes for XmlSerializer. datumsOzi is the root element, and
' datumsOziType holds version and creator attributes, one metadata element, repeated datumOzi
' elements and an extensions element. Each data member is a public field that carries the XML
' mapping, paired with an XmlIgnore property that wraps it, so the serializer reads and writes
' only the fields while code goes through the properties. Getters of nested objects and
' collections create an empty instance on first read, so reading one is enough to make that
' element appear on the next serialization. The metadata time element is written only once
' ptimeSpecified has been set, by a time setter or by reading a document.
Namespace Cartography.XsdDatumsOzi
''' <summary>
''' Content model of the root element. The serializer matches elements by this XmlType name and
''' namespace, and every element mapped below uses the same namespace URI.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType(TypeName:="datumsOziType", Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class datumsOziType
    ''' <summary>
    ''' Written as the version attribute of the root; when the field is Nothing the serializer
    ''' leaves the attribute out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute(AttributeName:="version", DataType:="string")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pversion As String

    ''' <summary>
    ''' XmlIgnore keeps the property out of the mapping so the value is written once, through the
    ''' field; the property adds no check or conversion.
    ''' </summary>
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
    ''' IsNullable False means a Nothing field makes the serializer omit the metadata element rather
    ''' than write a nil marker.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="metadata", Type:=GetType(metadataType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property metadata() As metadataType
        Get
            ' Lazily creates an empty metadataType so the getter never returns Nothing; as a side
            ' effect, after any read the field is set and an empty metadata element is serialized.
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
    ''' Each entry of the collection is written as its own datumOzi element directly under the root,
    ''' with no wrapping element; on reading, the serializer appends one entry per datumOzi element
    ''' found.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="datumOzi", Type:=GetType(datumOziType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdatumOziCollection As datumOziTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property datumOziCollection() As datumOziTypeCollection
        Get
            ' Same lazy creation as metadata, so callers can Add straight away; an empty
            ' collection writes no datumOzi elements.
            If (Me.pdatumOziCollection Is Nothing) Then
                Me.pdatumOziCollection = New datumOziTypeCollection
            End If
            Return Me.pdatumOziCollection
        End Get
        Set(ByVal Value As datumOziTypeCollection)
            Me.pdatumOziCollection = Value
        End Set
    End Property 'datumOziCollection

    <System.Xml.Serialization.XmlElement(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            ' Reading creates an empty extensionsType whose Any array stays Nothing, so an empty
            ' extensions element is then written.
            If (Me.pextensions Is Nothing) Then
                Me.pextensions = New extensionsType
            End If
            Return Me.pextensions
        End Get
        Set(ByVal Value As extensionsType)
            Me.pextensions = Value
        End Set
    End Property 'extensions

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor to build instances while reading.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub 'New

End Class 'datumsOziType
End Namespace

Namespace Cartography.XsdDatumsOzi
<System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), System.Xml.Serialization.XmlType(TypeName:="extensionsType", Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
Public Class extensionsType
    ''' <summary>
    ''' XmlAnyElement collects every child element of extensions that no other member maps, keeping
    ''' them as XmlElement nodes that are written out again on serialization; it stays Nothing when
    ''' there were none.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Any() As System.Xml.XmlElement

    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'extensionsType
End Namespace

Namespace Cartography.XsdDatumsOzi
<System.Serializable(), _
 System.Xml.Serialization.XmlType(TypeName:="metadataType", Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class metadataType
    <System.Xml.Serialization.XmlElement(ElementName:="name", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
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

    <System.Xml.Serialization.XmlElement(ElementName:="desc", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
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

    <System.Xml.Serialization.XmlElement(ElementName:="author", Type:=GetType(personType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As personType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As personType
        Get
            ' Reading author creates an empty personType, so an empty author element appears on
            ' output after any read.
            If (Me.pauthor Is Nothing) Then
                Me.pauthor = New personType
            End If
            Return Me.pauthor
        End Get
        Set(ByVal Value As personType)
            Me.pauthor = Value
        End Set
    End Property 'author

    <System.Xml.Serialization.XmlElement(ElementName:="copyright", Type:=GetType(copyrightType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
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
    ''' Entries become repeated link elements directly inside metadata, without a wrapper element.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="link", Type:=GetType(linkType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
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
    ''' Starts as the local clock time at construction, but that value is written only when
    ''' ptimeSpecified is True; a document read without a time element keeps this construction time
    ''' in memory.
    ''' </summary>
    <System.Xml.Serialization.XmlElement(ElementName:="time", DataType:="dateTime", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptime As System.DateTime = System.DateTime.Now

    ''' <summary>
    ''' XmlSerializer treats a Boolean named after a member plus Specified as that member's presence
    ''' flag: time is written only when it is True, and reading a time element sets it. Assigning
    ''' ptime directly leaves the flag unchanged.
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
            ' Setting through the property raises the presence flag, so the new time will be
            ' serialized.
            ptimeSpecified = True
        End Set
    End Property 'time

    '''<summary>Lo considera DateTimetime in UTC -G.M.T.-</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timeUtc() As Date
        Get
            ' The getter converts the stored time to UTC and the setter below converts its input
            ' to local time, so ptime holds local time. A Kind of Unspecified counts as local for
            ' ToUniversalTime and as UTC for ToLocalTime. Example at UTC+2: setting 10:00 stores
            ' 12:00 in ptime, and the getter returns 10:00.
            Return Me.ptime.ToUniversalTime()
        End Get
        Set(ByVal Value As Date)
            'lo considera in UTC -G.M.T.-
            Me.ptime = Value.ToLocalTime()
            ' Like the time setter, marks the value as present so the converted local time is
            ' serialized.
            ptimeSpecified = True
        End Set
    End Property 'timeUtc

    <System.Xml.Serialization.XmlElement(ElementName:="keywords", DataType:="string", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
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

    <System.Xml.Serialization.XmlElement(ElementName:="extensions", Type:=GetType(extensionsType), IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1")> _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            ' Same lazy creation as the root extensions: a read leaves an empty extensions element
            ' inside metadata.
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

Namespace Cartography.XsdDatumsOzi
''' <summary>
''' Adds only the XmlRoot mapping, which names the document element datumsOzi in the schema
''' namespace; all content is inherited from datumsOziType.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlRoot(ElementName:="datumsOzi", Namespace:="http://www.mapdata.example/xsd/datumsOzi/1/1", IsNullable:=False)> _
Public Class datumsOzi
    Inherits datumsOziType
    Public Sub New()
        MyBase.New()
    End Sub 'New
End Class 'datumsOzi
End Namespace

' Maps a projection-presets XML document onto plain classes that XmlSerializer can read and write.
' projectionPresets is the root element type and inherits everything from projectionPresetsType:
' version and creator attributes, plus metadata, preset and extensions child elements.
' metadataType holds the descriptive header. Each value lives in a public field that carries the
' XML mapping, and a property marked XmlIgnore wraps that field, so the serializer sees each value
' only once. Getters of object-typed properties create an empty child on first read, so just
' reading such a property changes what is written later.
Option Strict Off
Option Explicit On


Namespace Cartography.XsdProjectionPresets
''' <summary>
''' Body of the presets document. It has two attributes and three kinds of child element, and it
''' carries no XmlRoot of its own, so it is serialized as a document through the projectionPresets
''' subclass.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("projectionPresetsType", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1")> _
Public Class projectionPresetsType

    ''' <summary>
    ''' The serializer maps the "p"-prefixed public fields, not the properties. While this field is
    ''' Nothing, no version attribute is written.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("version", DataType:="string")> _
    Public pversion As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("creator", DataType:="string")> _
    Public pcreator As String

    ''' <summary>
    ''' Because IsNullable is False, a Nothing field leaves the metadata element out entirely rather
    ''' than writing it as nil.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("metadata", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(metadataType))> _
    Public pmetadata As metadataType

    ''' <summary>
    ''' XmlElement on a collection field writes each item as its own projectionPreset element
    ''' directly under the root, with no wrapping list element. Type tells the serializer which
    ''' class to create for each element it reads.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("projectionPreset", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(projectionPresetType))> _
    Public pprojectionPresetCollection As projectionPresetTypeCollection

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("extensions", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(extensionsType))> _
    Public pextensions As extensionsType

    ''' <summary>
    ''' XmlIgnore stops the serializer from mapping this value a second time next to pversion. The
    ''' getter and setter pass the field through unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property version() As String
        Get
            Dim result As System.String = pversion
            Return result
        End Get

        Set(ByVal value As String)
            pversion = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property creator() As String
        Get
            Dim result As System.String = pcreator
            Return result
        End Get

        Set(ByVal value As String)
            pcreator = value
        End Set
    End Property
    ''' <summary>
    ''' On first read while pmetadata is Nothing, the getter stores a new metadataType. Even a
    ''' read-only access therefore turns an absent metadata element into a present one on the next
    ''' serialization. Assigning Nothing removes it again until the next read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property metadata() As metadataType
        Get
            Dim result As metadataType
            If (pmetadata Is Nothing) Then
                pmetadata = New metadataType()
            End If
            result = pmetadata
            Return result
        End Get
        Set(ByVal value As metadataType)
            pmetadata = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily creates the list, so callers can add presets without checking for Nothing. An empty
    ''' list writes no projectionPreset elements at all.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property projectionPresetCollection() As projectionPresetTypeCollection
        Get
            If (pprojectionPresetCollection Is Nothing) Then
                pprojectionPresetCollection = New projectionPresetTypeCollection()
            End If
            Return pprojectionPresetCollection
        End Get
        Set(ByVal value As projectionPresetTypeCollection)
            pprojectionPresetCollection = value
        End Set
    End Property
    ''' <summary>
    ''' The same lazy creation applies here: reading this property once makes an extensions element
    ''' appear in output, even if nothing is ever put into it.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            If (pextensions Is Nothing) Then
                pextensions = New extensionsType()
            End If
            Dim result As extensionsType
            result = pextensions
            Return result
        End Get
        Set(ByVal value As extensionsType)
            pextensions = value
        End Set
    End Property

End Class


<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("metadataType", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1")> _
Public Class metadataType
    ''' <summary>
    ''' Fills ptime with the current local time but leaves ptimeSpecified False, so the serializer
    ''' does not write that timestamp. XmlSerializer also runs this constructor when reading, so a
    ''' document without a time element still yields ptime equal to the moment it was loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.ptime = DateTime.Now
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("name", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pname As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("desc", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pdesc As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("author", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(personType))> _
    Public pauthor As personType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("copyright", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(copyrightType))> _
    Public pcopyright As copyrightType

    ''' <summary>
    ''' Each link becomes its own repeated link element directly under metadata, with no wrapper
    ''' element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("link", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(linkType))> _
    Public plinkCollection As linkTypeCollection

    ''' <summary>
    ''' DataType dateTime makes the serializer write and parse this value in xs:dateTime text form.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("time", DataType:="dateTime", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public ptime As DateTime

    ''' <summary>
    ''' Pairs with ptime by name under the serializer's Specified convention. When this flag is
    ''' False, the time element is left out on write; when reading, the flag is set True if a time
    ''' element was present. XmlIgnore keeps the flag itself out of the XML.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public ptimeSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("keywords", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pkeywords As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("extensions", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(extensionsType))> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Dim result As System.String = pname
            Return result
        End Get

        Set(ByVal value As String)
            pname = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property desc() As String
        Get
            Dim result As System.String = pdesc
            Return result
        End Get

        Set(ByVal value As String)
            pdesc = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As personType
        Get
            Dim result As personType
            If (pauthor Is Nothing) Then
                pauthor = New personType()
            End If
            result = pauthor
            Return result
        End Get
        Set(ByVal value As personType)
            pauthor = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property copyright() As copyrightType
        Get
            Dim result As copyrightType
            If (pcopyright Is Nothing) Then
                pcopyright = New copyrightType()
            End If
            result = pcopyright
            Return result
        End Get
        Set(ByVal value As copyrightType)
            pcopyright = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property linkCollection() As linkTypeCollection
        Get
            If (plinkCollection Is Nothing) Then
                plinkCollection = New linkTypeCollection()
            End If
            Return plinkCollection
        End Get
        Set(ByVal value As linkTypeCollection)
            plinkCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Any assignment, even of the current value, marks the time as specified so it will be
    ''' written. The getter returns ptime whether or not it is specified, so with no time set or
    ''' read it returns the constructor's timestamp.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property time() As DateTime
        Get
            Dim result As System.DateTime = ptime
            Return result
        End Get

        Set(ByVal value As DateTime)
            Me.ptime = value
            Me.ptimeSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' UTC view of the same field. The getter's ToUniversalTime treats a Local or Unspecified ptime
    ''' as local time: with the machine at UTC+2, a stored 12:00 reads as 10:00. The setter converts
    ''' to local before storing, so assigning 10:00 with Kind Utc stores 12:00. A value with Kind
    ''' Unspecified is taken as UTC, and one with Kind Local is stored unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timeUtc() As DateTime
        Get
            Dim result As System.DateTime = ptime.ToUniversalTime()
            Return result
        End Get

        Set(ByVal value As DateTime)
            Me.ptime = value.ToLocalTime()
            Me.ptimeSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property keywords() As String
        Get
            Dim result As System.String = pkeywords
            Return result
        End Get

        Set(ByVal value As String)
            pkeywords = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy creation as the root's extensions getter: reading this property makes an empty
    ''' extensions element appear inside metadata.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            If (pextensions Is Nothing) Then
                pextensions = New extensionsType()
            End If
            Dim result As extensionsType
            result = pextensions
            Return result
        End Get
        Set(ByVal value As extensionsType)
            pextensions = value
        End Set
    End Property
End Class

''' <summary>
''' The only class in this namespace carrying XmlRoot, so whole documents are serialized and
''' deserialized through this type. It adds no members of its own; its root name differs from the
''' projectionPresetsType type name.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlRootAttribute("projectionPresets", [Namespace]:="http://www.geoschema.example/xsd/projectionPresets/1/1", IsNullable:=False)> _
Public Class projectionPresets
    Inherits projectionPresetsType

End Class

End Namespace

Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace Cartography.XsdProjections
Public Module Declarations
    ''' <summary>
    ''' Equals the namespace written literally in every mapping attribute of this file. The
    ''' attributes do not read this constant, so changing it alone leaves the XML mapping as it was.
    ''' </summary>
    Public Const SchemaVersion As String = "http://www.geoschema.example/xsd/projections/1/1"
End Module

''' <summary>
''' ArrayList subclass with members typed to linkType. XmlSerializer takes a collection's item type
''' from its integer-indexed Item property and needs a one-argument Add of that same type; the typed
''' Add and Item below supply both. Items are still stored as Object inside the ArrayList.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits ArrayList

    ''' <summary>
    ''' Appends obj and returns the same reference, so a caller can keep configuring the item after
    ''' adding it. Nothing is accepted and stored as a null entry, as ArrayList allows.
    ''' </summary>
    Public Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)

        Return obj
    End Function

    ''' <summary>
    ''' Creates an empty linkType, appends it through the typed Add and returns it. For example,
    ''' links.Add().href = value fills the item just placed at index Count - 1.
    ''' </summary>
    Public Function Add() As linkType
        Return Add(New linkType)
    End Function

    ''' <summary>
    ''' Inserts at index and shifts later items up by one. An index equal to Count appends, while
    ''' below 0 or above Count makes ArrayList throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes only the first matching entry. linkType does not override Equals, so matching is by
    ''' reference: a different instance with the same href and text stays in the list. Removing an
    ''' item that is not present leaves the list unchanged and raises no error.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub

    ''' <summary>
    ''' The getter casts the stored Object back to linkType. An entry of another type, placed
    ''' through ArrayList's own untyped members, makes the cast throw InvalidCastException, and a
    ''' null entry comes back as Nothing. Index must run from 0 to Count - 1, or ArrayList throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As linkType
        Get
            Item = CType(MyBase.Item(index), linkType)
        End Get

        Set(ByVal Value As linkType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class

''' <summary>
''' Same typed-list pattern for projectionType. projectionsType uses it to hold its repeated
''' projection elements.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
Public Class projectionTypeCollection
    Inherits ArrayList

    ''' <summary>
    ''' Returns the added reference for chaining; Nothing is stored as a null entry.
    ''' </summary>
    Public Function Add(ByVal obj As projectionType) As projectionType
        MyBase.Add(obj)

        Return obj
    End Function

    ''' <summary>
    ''' Appends a fresh projectionType whose Boolean members are all unspecified, so it writes only
    ''' the elements the caller later assigns.
    ''' </summary>
    Public Function Add() As projectionType
        Return Add(New projectionType)
    End Function

    ''' <summary>
    ''' Index equal to Count appends; outside 0..Count throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As projectionType)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Reference match on the first occurrence only; an absent item is ignored without error.
    ''' </summary>
    Public Overloads Sub Remove(ByVal obj As projectionType)
        MyBase.Remove(obj)
    End Sub

    ''' <summary>
    ''' Casting back from Object throws InvalidCastException for entries of other types, and returns
    ''' Nothing for null entries.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As projectionType
        Get
            Item = CType(MyBase.Item(index), projectionType)
        End Get

        Set(ByVal Value As projectionType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class

''' <summary>
''' Contact record with name as a text element and email and link as child elements. The getters for
''' email and link create empty instances when read, so a read adds those elements to later output.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("personType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class personType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("name", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pname As String

    ''' <summary>
    ''' With IsNullable False, a Nothing email leaves the element out rather than writing it as nil.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("email", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(emailType))> _
    Public pemail As emailType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("link", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(linkType))> _
    Public plink As linkType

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
    ''' <summary>
    ''' Lazy getter: the first read while pemail is Nothing stores a new emailType, which is then
    ''' always written as an email element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property email() As emailType
        Get
            Dim result As emailType
            If (pemail Is Nothing) Then
                pemail = New emailType()
            End If
            result = pemail
            Return result
        End Get
        Set(ByVal value As emailType)
            pemail = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy creation for the link child, so reading the property is enough to make a link
    ''' element appear.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property link() As linkType
        Get
            Dim result As linkType
            If (plink Is Nothing) Then
                plink = New linkType()
            End If
            result = plink
            Return result
        End Get
        Set(ByVal value As linkType)
            plink = value
        End Set
    End Property
End Class

''' <summary>
''' A link has its href as an attribute and its text and type as child elements. personType holds
''' one link, and linkTypeCollection holds many.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("linkType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class linkType

    ''' <summary>
    ''' While phref is Nothing, no href attribute is written.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("href", DataType:="anyURI")> _
    Public phref As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("text", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public ptext As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("type", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public ptype As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property href() As String
        Get
            Dim result As System.String = phref
            Return result
        End Get

        Set(ByVal value As String)
            phref = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property text() As String
        Get
            Dim result As System.String = ptext
            Return result
        End Get

        Set(ByVal value As String)
            ptext = value
        End Set
    End Property
    ''' <summary>
    ''' Brackets escape the VB keyword Type so the property can keep the XML name. The serializer
    ''' itself maps the ptype field to the type element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property [type]() As String
        Get
            Dim result As System.String = ptype
            Return result
        End Get

        Set(ByVal value As String)
            ptype = value
        End Set
    End Property
End Class

''' <summary>
''' Holds an address as two separate attributes, id and domain. This class never joins them, so
''' callers work with the parts.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("emailType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class emailType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("id", DataType:="string")> _
    Public pid As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("domain", DataType:="string")> _
    Public pdomain As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property id() As String
        Get
            Dim result As System.String = pid
            Return result
        End Get

        Set(ByVal value As String)
            pid = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property domain() As String
        Get
            Dim result As System.String = pdomain
            Return result
        End Get

        Set(ByVal value As String)
            pdomain = value
        End Set
    End Property
End Class

''' <summary>
''' author is an attribute, while year and license are child elements.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("copyrightType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class copyrightType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("author", DataType:="string")> _
    Public pauthor As String

    ''' <summary>
    ''' year is held as a String even though the XML type is gYear, so the stored text is what goes
    ''' into the XML, not a numeric year.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("year", DataType:="gYear", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pyear As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("license", DataType:="anyURI", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public plicense As String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As String
        Get
            Dim result As System.String = pauthor
            Return result
        End Get

        Set(ByVal value As String)
            pauthor = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property year() As String
        Get
            Dim result As System.String = pyear
            Return result
        End Get

        Set(ByVal value As String)
            pyear = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property license() As String
        Get
            Dim result As System.String = plicense
            Return result
        End Get

        Set(ByVal value As String)
            plicense = value
        End Set
    End Property
End Class

''' <summary>
''' Body of a projections document, with the same shape as the presets body but in the projections
''' namespace. It has no XmlRoot attribute.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("projectionsType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class projectionsType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("version", DataType:="string")> _
    Public pversion As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlAttributeAttribute("creator", DataType:="string")> _
    Public pcreator As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("metadata", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(metadataType))> _
    Public pmetadata As metadataType

    ''' <summary>
    ''' Flattened list: each item becomes a projection element directly under the document element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("projection", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(projectionType))> _
    Public pprojectionCollection As projectionTypeCollection

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("extensions", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False, Type:=GetType(extensionsType))> _
    Public pextensions As extensionsType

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
    ''' Lazy getter: the first read stores a new metadataType, so the metadata element is written
    ''' from then on.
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
    ''' Lazily creates the list so callers can add projections straight away. An empty list writes
    ''' no projection elements.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property projectionCollection() As projectionTypeCollection
        Get
            If (pprojectionCollection Is Nothing) Then
                pprojectionCollection = New projectionTypeCollection()
            End If
            Return pprojectionCollection
        End Get
        Set(ByVal value As projectionTypeCollection)
            pprojectionCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Reading this property creates the extensions child, which then appears in output even with
    ''' no content.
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
''' One projection: a name, a category and ten Boolean child elements. Each Boolean is paired with
''' its own Specified field, so any of them can be left out of the XML entirely rather than written
''' as false.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("projectionType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class projectionType

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("name", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pname As String

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("category", DataType:="string", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pcategory As String

    ''' <summary>
    ''' Under the serializer's Specified convention, this element is written only when
    ''' pfalseEastingSpecified is True, and reading a document sets that flag True when the element
    ''' is present. Each Boolean field below pairs with its companion flag in the same way.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("falseEasting", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pfalseEasting As Boolean

    ''' <summary>
    ''' XmlIgnore keeps the flag out of the XML. A default Boolean field reads False either way, so
    ''' only this flag tells an explicit false apart from an absent element.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pfalseEastingSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("falseNorthing", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pfalseNorthing As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pfalseNorthingSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("centerLon", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pcenterLon As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pcenterLonSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("centerLat", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pcenterLat As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pcenterLatSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("scaleX", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pscaleX As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pscaleXSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("scaleY", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pscaleY As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pscaleYSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("centerLineAzimuth", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pcenterLineAzimuth As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pcenterLineAzimuthSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("centerLineBearing", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pcenterLineBearing As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pcenterLineBearingSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("firstStdLat", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public pfirstStdLat As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public pfirstStdLatSpecified As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlElementAttribute("secondStdLat", DataType:="boolean", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1", Form:=System.Xml.Schema.XmlSchemaForm.Qualified, IsNullable:=False)> _
    Public psecondStdLat As Boolean

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public psecondStdLatSpecified As Boolean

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
    Public Property category() As String
        Get
            Dim result As System.String = pcategory
            Return result
        End Get

        Set(ByVal value As String)
            pcategory = value
        End Set
    End Property
    ''' <summary>
    ''' Sets the value and its flag together, so even assigning False makes the element appear,
    ''' written as false. The setters never clear a flag; to drop the element again, set
    ''' pfalseEastingSpecified to False directly.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property falseEasting() As Boolean
        Get
            Dim result As System.Boolean = pfalseEasting
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pfalseEasting = value
            Me.pfalseEastingSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property falseNorthing() As Boolean
        Get
            Dim result As System.Boolean = pfalseNorthing
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pfalseNorthing = value
            Me.pfalseNorthingSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerLon() As Boolean
        Get
            Dim result As System.Boolean = pcenterLon
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pcenterLon = value
            Me.pcenterLonSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerLat() As Boolean
        Get
            Dim result As System.Boolean = pcenterLat
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pcenterLat = value
            Me.pcenterLatSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' On a new instance, scaleX = True writes &lt;scaleX&gt;true&lt;/scaleX&gt;. The
    ''' never-assigned scaleY writes nothing and still reads back as False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property scaleX() As Boolean
        Get
            Dim result As System.Boolean = pscaleX
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pscaleX = value
            Me.pscaleXSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property scaleY() As Boolean
        Get
            Dim result As System.Boolean = pscaleY
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pscaleY = value
            Me.pscaleYSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerLineAzimuth() As Boolean
        Get
            Dim result As System.Boolean = pcenterLineAzimuth
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pcenterLineAzimuth = value
            Me.pcenterLineAzimuthSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property centerLineBearing() As Boolean
        Get
            Dim result As System.Boolean = pcenterLineBearing
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pcenterLineBearing = value
            Me.pcenterLineBearingSpecified = True
        End Set
    End Property
    ''' <summary>
    ''' firstStdLat and secondStdLat are tracked independently, so one can be written without the
    ''' other.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property firstStdLat() As Boolean
        Get
            Dim result As System.Boolean = pfirstStdLat
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.pfirstStdLat = value
            Me.pfirstStdLatSpecified = True
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property secondStdLat() As Boolean
        Get
            Dim result As System.Boolean = psecondStdLat
            Return result
        End Get

        Set(ByVal value As Boolean)
            Me.psecondStdLat = value
            Me.psecondStdLatSpecified = True
        End Set
    End Property
End Class

''' <summary>
''' Holder for extra content with no other mapped members, so every child element of an extensions
''' element goes into Any.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
 System.Xml.Serialization.XmlTypeAttribute("extensionsType", [Namespace]:="http://www.geoschema.example/xsd/projections/1/1")> _
Public Class extensionsType

    ''' <summary>
    ''' XmlAnyElement with no name gathers every child element not otherwise mapped into this array
    ''' on read, and writes those nodes back out on write. The contents are kept as XmlElement nodes
    ''' and can be inspected through the XML DOM.
    ''' </summary>
    <System.Xml.Serialization.XmlAnyElementAttribute()> _
    Public Any() As System.Xml.XmlElement
End Class

End Namespace

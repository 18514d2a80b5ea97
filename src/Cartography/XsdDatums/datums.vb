Imports System
Imports System.Collections
Imports System.Xml.Serialization

Namespace Cartography.XsdDatums
''' <summary>
''' Holds the same namespace string that the attributes below spell out literally. Those attributes
''' do not read this constant, so editing the constant alone changes no serialized output.
''' </summary>
Public Module Declarations
    Public Const SchemaVersion As System.String = "http://www.belrifen.it/xsd/datums/1/1"
End Module

''' <summary>
''' A typed front on ArrayList for datumType items. Through this type the typed Add hides
''' ArrayList's object Add, but a reference typed as ArrayList or IList can still store any object,
''' and the Item getter then throws InvalidCastException when it reaches such an entry.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class datumTypeCollection
    Inherits ArrayList

    ''' <summary>
    ''' Returns the same instance it stored, so calls can be chained. Nothing is accepted and kept
    ''' as a null entry, because ArrayList allows null entries.
    ''' </summary>
    Public Function Add(ByVal obj As datumType) As datumType
        MyBase.Add(obj)
        Add = obj
    End Function


    ''' <summary>
    ''' Appends a fresh datumType and returns it for the caller to fill in; the item is already in
    ''' the list before any of its fields are set.
    ''' </summary>
    Public Function Add() As datumType
        Add = Add(New datumType)
    End Function

    ''' <summary>
    ''' index may run from 0 to Count: 0 puts the item first and Count appends it, while any other
    ''' value makes ArrayList throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal obj As datumType)
        MyBase.Insert(index, obj)
    End Sub

    ''' <summary>
    ''' Removes only the first entry equal to obj, using reference equality unless datumType
    ''' overrides Equals. An item that is not in the list is ignored without an error.
    ''' </summary>
    Public Sub Remove(ByVal obj As datumType)
        MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As datumType
        Get
            ' Casts the stored Object back to datumType. An index outside 0 to Count-1 throws
            ' ArgumentOutOfRangeException.
            Item = CType(MyBase.Item(index), datumType)
        End Get
        Set(ByVal Value As datumType)
            MyBase.Item(index) = value
        End Set
    End Property

End Class


''' <summary>
''' Same typed ArrayList pattern for linkType items, with the same rules for Insert indexes, Remove
''' on a missing item and casting in the indexer.
''' </summary>
<System.SerializableAttribute(), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits ArrayList

    Public Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Add = obj
    End Function


    ''' <summary>
    ''' Appends a new linkType and returns it, so the caller fills in href and text after the item
    ''' is already listed.
    ''' </summary>
    Public Function Add() As linkType
        Add = Add(New linkType)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub

    Public Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As linkType
        Get
            Item = CType(MyBase.Item(index), linkType)
        End Get
        Set(ByVal Value As linkType)
            MyBase.Item(index) = value
        End Set
    End Property

End Class


''' <summary>
''' A contact record: a name plus one email and one link, each written as a child element in the
''' datums namespace.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="personType", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class personType

    <Xml.Serialization.XmlElement(ElementName:="name", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [DataType]:="string", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pname As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property name() As String
        Get
            Return pname
        End Get
        Set
            pname = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(GetType(emailType), ElementName:="email", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pemail As emailType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property email() As emailType
        Get
            ' The first read creates an empty emailType, so an email element is written from then
            ' on even if id and domain stay Nothing.
            If pemail Is Nothing Then
                pemail = New emailType
            End If
            Return pemail
        End Get
        Set
            pemail = value
        End Set
    End Property

    ''' <summary>
    ''' A single link, unlike the repeated link lists elsewhere; a second link element in the input
    ''' has no collection to go into.
    ''' </summary>
    <Xml.Serialization.XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public plink As linkType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property link() As linkType
        Get
            If plink Is Nothing Then
                plink = New linkType
            End If
            Return plink
        End Get
        Set
            plink = value
        End Set
    End Property

End Class


''' <summary>
''' Same shape as the conversion-units linkType, but its XML namespace differs, so elements of one
''' type are not matched when reading a document meant for the other.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class linkType

    <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="href", [DataType]:="anyURI"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public phref As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property href() As String
        Get
            Return phref
        End Get
        Set
            phref = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(ElementName:="text", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [DataType]:="string", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptext As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property text() As String
        Get
            Return ptext
        End Get
        Set
            ptext = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(ElementName:="type", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [DataType]:="string", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public ptype As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property type() As String
        Get
            Return ptype
        End Get
        Set
            ptype = value
        End Set
    End Property

End Class


''' <summary>
''' id and domain stay two separate attributes with no joining or format check.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class emailType

    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="id", [DataType]:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pid As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property id() As String
        Get
            Return pid
        End Get
        Set
            pid = value
        End Set
    End Property

    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="domain", [DataType]:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdomain As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property domain() As String
        Get
            Return pdomain
        End Get
        Set
            pdomain = value
        End Set
    End Property

End Class


''' <summary>
''' Licence record: author is an attribute, while year (gYear text held as a String) and license are
''' child elements written exactly as stored.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class copyrightType

    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="author", [DataType]:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pauthor As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property author() As String
        Get
            Return pauthor
        End Get
        Set
            pauthor = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(ElementName:="year", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [DataType]:="gYear", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pyear As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property year() As String
        Get
            Return pyear
        End Get
        Set
            pyear = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(ElementName:="license", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [DataType]:="anyURI", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public plicense As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property license() As String
        Get
            Return plicense
        End Get
        Set
            plicense = value
        End Set
    End Property

End Class


''' <summary>
''' Content of a datums document. It has no XmlRoot, so a serializer built on this type names the
''' root element after its XmlType.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="datumsType", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class datumsType

    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="version", [DataType]:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pversion As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property version() As String
        Get
            Return pversion
        End Get
        Set
            pversion = value
        End Set
    End Property

    <Xml.Serialization.XmlAttributeAttribute(AttributeName:="creator", [DataType]:="string"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pcreator As System.String

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property creator() As String
        Get
            Return pcreator
        End Get
        Set
            pcreator = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(GetType(metadataType), ElementName:="metadata", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pmetadata As metadataType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property metadata() As metadataType
        Get
            ' Lazy creation means that reading metadata once causes a metadata element to be
            ' written from then on.
            If pmetadata Is Nothing Then
                pmetadata = New metadataType
            End If
            Return pmetadata
        End Get
        Set
            pmetadata = value
        End Set
    End Property

    ''' <summary>
    ''' Unwrapped list: each datumType becomes a datum element directly under the document element,
    ''' and on reading every datum element is appended through the collection.
    ''' </summary>
    <Xml.Serialization.XmlElement(GetType(datumType), ElementName:="datum", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pdatumCollection As datumTypeCollection

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property datumCollection() As datumTypeCollection
        Get
            ' Creates an empty collection on demand so Add works at once; when left empty it
            ' writes no datum elements.
            If pdatumCollection Is Nothing Then
                pdatumCollection = New datumTypeCollection
            End If
            Return pdatumCollection
        End Get
        Set
            pdatumCollection = value
        End Set
    End Property

    <Xml.Serialization.XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=False, Form:=Xml.Schema.XmlSchemaForm.Qualified, [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
     System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
    Public pextensions As extensionsType

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property extensions() As extensionsType
        Get
            If pextensions Is Nothing Then
                pextensions = New extensionsType
            End If
            Return pextensions
        End Get
        Set
            pextensions = value
        End Set
    End Property

End Class


''' <summary>
''' Open extension point: whatever child elements appear inside extensions are kept as raw XML
''' rather than mapped to typed members.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="extensionsType", [Namespace]:="http://www.belrifen.it/xsd/datums/1/1"), _
 System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Advanced)> _
Public Class extensionsType

    ''' <summary>
    ''' Receives every child element of extensions; a Nothing array writes an extensions element
    ''' with no children.
    ''' </summary>
    <Xml.Serialization.XmlAnyElementAttribute()> _
     Public [Any] As Xml.XmlElement()

End Class

End Namespace

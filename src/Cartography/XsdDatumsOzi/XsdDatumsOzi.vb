Imports System.Xml.Serialization

Namespace Cartography.XsdDatumsOzi

    Public Module Declarations
        ''' <summary>
        ''' Holds the same namespace string used by the XmlType and XmlElement attributes below.
        ''' Those attributes repeat the literal rather than referring to this constant, so a
        ''' namespace change must update both.
        ''' </summary>
        Public Const SchemaVersion As String = "http://www.geodata.example/xsd/datumsOzi/1/1"
    End Module

    ''' <summary>
    ''' Typed wrapper over ArrayList. Overloads hides only the matching signatures, so the untyped
    ''' ArrayList members stay callable and can still store objects of any type.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class datumOziTypeCollection
        Inherits System.Collections.ArrayList

        ''' <summary>
        ''' Returns the object it was given, so a caller can add and configure an item in one
        ''' expression. Nothing is accepted and stored as an entry.
        ''' </summary>
        Public Overloads Function Add(ByVal obj As datumOziType) As datumOziType
            MyBase.Add(obj)
            Return obj
        End Function

        ''' <summary>
        ''' Appends a new blank datumOziType and returns it so the caller can fill it in place.
        ''' </summary>
        Public Overloads Function Add() As datumOziType
            Return Me.Add(New datumOziType())
        End Function

        ''' <summary>
        ''' The index may range from 0 to Count inclusive. ArrayList throws
        ''' ArgumentOutOfRangeException outside that range.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As datumOziType)
            MyBase.Insert(index, obj)
        End Sub

        ''' <summary>
        ''' Removes the first entry equal to obj under Equals, which datumOziType does not override,
        ''' so this means the same instance. An obj not in the list leaves it unchanged.
        ''' </summary>
        Public Overloads Sub Remove(ByVal obj As datumOziType)
            MyBase.Remove(obj)
        End Sub

        Default Public Overloads Property Item(ByVal index As Integer) As datumOziType
            Get
                ' CType throws InvalidCastException if an entry of another type was stored through
                ' the untyped ArrayList members. A Nothing entry comes back as Nothing.
                Return CType(MyBase.Item(index),datumOziType)
            End Get
            Set(ByVal value As datumOziType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same typed wrapper pattern as datumOziTypeCollection, for linkType items, with the same cast
    ''' on read.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class linkTypeCollection
        Inherits System.Collections.ArrayList

        Public Overloads Function Add(ByVal obj As linkType) As linkType
            MyBase.Add(obj)
            Return obj
        End Function

        Public Overloads Function Add() As linkType
            ' Appends a new blank linkType, whose href, text and type start as Nothing, and
            ' returns it.
            Return Me.Add(New linkType())
        End Function

        Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
            MyBase.Insert(index, obj)
        End Sub

        Public Overloads Sub Remove(ByVal obj As linkType)
            MyBase.Remove(obj)
        End Sub

        Default Public Overloads Property Item(ByVal index As Integer) As linkType
            Get
                Return CType(MyBase.Item(index),linkType)
            End Get
            Set(ByVal value As linkType)
                MyBase.Item(index) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Person record: a name element, an email element built from emailType attributes, and a
    ''' single link element.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="personType", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1")>  _
    Public Class personType

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pname As String

        <System.Xml.Serialization.XmlElementAttribute(GetType(emailType), ElementName:="email", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pemail As emailType

        <System.Xml.Serialization.XmlElementAttribute(GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public plink As linkType

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property email() As emailType
            Get
                ' Reading email creates and keeps an empty emailType, which then serializes as an
                ' email element with no attributes. Test pemail for Nothing to check presence.
                If (Me.pemail Is Nothing) Then
                    Me.pemail = New emailType()
                End If
                Return Me.pemail
            End Get
            Set(ByVal value As emailType)
                Me.pemail = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property link() As linkType
            Get
                ' Same lazy creation for link: the first read stores a blank linkType that will be
                ' written.
                If (Me.plink Is Nothing) Then
                    Me.plink = New linkType()
                End If
                Return Me.plink
            End Get
            Set(ByVal value As linkType)
                Me.plink = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A hyperlink: href is written as an attribute of the link element, while text and type are
    ''' child elements. A Nothing value for any of them is omitted.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="linkType", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class linkType

        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="href", DataType:="anyURI"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public phref As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="text", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ptext As String

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="type", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ptype As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property href() As String
            Get
                Return Me.phref
            End Get
            Set(ByVal value As String)
                Me.phref = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property text() As String
            Get
                Return Me.ptext
            End Get
            Set(ByVal value As String)
                Me.ptext = value
            End Set
        End Property

        ''' <summary>
        ''' Type is a Visual Basic keyword, so the property name is bracketed; the XML element name
        ''' is still type.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property [type]() As String
            Get
                Return Me.ptype
            End Get
            Set(ByVal value As String)
                Me.ptype = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' A datum entry holding only a name element. With name left Nothing, the entry is written with
    ''' no children.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="datumOziType", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class datumOziType

        <System.Xml.Serialization.XmlElementAttribute(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="string", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pname As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property name() As String
            Get
                Return Me.pname
            End Get
            Set(ByVal value As String)
                Me.pname = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' An e-mail address kept as two separate attributes, id and domain. Nothing here joins or
    ''' checks them, and a Nothing value omits its attribute.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="emailType", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1")>  _
    Public Class emailType

        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="id", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pid As String

        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="domain", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pdomain As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property id() As String
            Get
                Return Me.pid
            End Get
            Set(ByVal value As String)
                Me.pid = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property domain() As String
            Get
                Return Me.pdomain
            End Get
            Set(ByVal value As String)
                Me.pdomain = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    <System.SerializableAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="copyrightType", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1")>  _
    Public Class copyrightType

        <System.Xml.Serialization.XmlAttributeAttribute(AttributeName:="author", DataType:="string"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pauthor As String

        ''' <summary>
        ''' The gYear value is kept as a String, so the year is stored and returned as text rather
        ''' than as a number or date.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="year", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="gYear", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public pyear As String

        ''' <summary>
        ''' The license is kept as a String mapped to anyURI; it is stored and returned as given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(ElementName:="license", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, _
                DataType:="anyURI", [Namespace]:="http://www.geodata.example/xsd/datumsOzi/1/1"),  _
         System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public plicense As String

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property author() As String
            Get
                Return Me.pauthor
            End Get
            Set(ByVal value As String)
                Me.pauthor = value
            End Set
        End Property

        ''' <summary>
        ''' Plain pass-through: no parsing or range check is applied to the year text.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property year() As String
            Get
                Return Me.pyear
            End Get
            Set(ByVal value As String)
                Me.pyear = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property license() As String
            Get
                Return Me.plicense
            End Get
            Set(ByVal value As String)
                Me.plicense = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace

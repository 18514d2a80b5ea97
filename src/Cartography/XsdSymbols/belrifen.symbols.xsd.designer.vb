Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Cartography.XsdSymbols
Public Module Declarations
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/symbols/1/1"
End Module

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced)>  _
Public Class linkTypeCollection
    Inherits System.Collections.ArrayList
    
    Public Overloads Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Function Add() As linkType
        return Add(New linkType())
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
        Set(Value As linkType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced)>  _
Public Class symbolTypeCollection
    Inherits System.Collections.ArrayList
    
    Public Overloads Function Add(ByVal obj As symbolType) As symbolType
        MyBase.Add(obj)
        return obj
    End Function
    
    Public Overloads Function Add() As symbolType
        return Add(New symbolType())
    End Function
    
    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As symbolType)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Overloads Sub Remove(ByVal obj As symbolType)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Overloads Property Item(ByVal index As Integer) As symbolType
        Get
            Return CType(MyBase.Item(index),symbolType)
        End Get
        Set(Value As symbolType)
            MyBase.Item(index) = Value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="personType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class personType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pname As String
    
    <XmlIgnore()>  _
    Public Property name() As    String
        Get
            return pname
        End Get
        Set
            pname = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(emailType), ElementName:="email", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pemail As emailType
    
    <XmlIgnore()>  _
    Public Property email() As    emailType
        Get
            if (me.pemail is Nothing) then
                Me.pemail = new emailType
            end if
            return pemail
        End Get
        Set
            pemail = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public plink As linkType
    
    <XmlIgnore()>  _
    Public Property link() As    linkType
        Get
            if (me.plink is Nothing) then
                Me.plink = new linkType
            end if
            return plink
        End Get
        Set
            plink = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="symbolsType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class symbolsType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlAttribute(AttributeName:="version", DataType:="string")>  _
    Public pversion As String
    
    <XmlIgnore()>  _
    Public Property version() As    String
        Get
            return pversion
        End Get
        Set
            pversion = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlAttribute(AttributeName:="creator", DataType:="string")>  _
    Public pcreator As String
    
    <XmlIgnore()>  _
    Public Property creator() As    String
        Get
            return pcreator
        End Get
        Set
            pcreator = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(metadataType), ElementName:="metadata", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pmetadata As metadataType
    
    <XmlIgnore()>  _
    Public Property metadata() As    metadataType
        Get
            if (me.pmetadata is Nothing) then
                Me.pmetadata = new metadataType
            end if
            return pmetadata
        End Get
        Set
            pmetadata = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(symbolType), ElementName:="symbol", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public psymbolCollection As symbolTypeCollection
    
    <XmlIgnore()>  _
    Public Property symbolCollection() As    symbolTypeCollection
        Get
            if (me.psymbolCollection is Nothing) then
                Me.psymbolCollection = new symbolTypeCollection
            end if
            return psymbolCollection
        End Get
        Set
            psymbolCollection = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pextensions As extensionsType
    
    <XmlIgnore()>  _
    Public Property extensions() As    extensionsType
        Get
            if (me.pextensions is Nothing) then
                Me.pextensions = new extensionsType
            end if
            return pextensions
        End Get
        Set
            pextensions = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="linkType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class linkType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlAttribute(AttributeName:="href", DataType:="anyURI")>  _
    Public phref As String
    
    <XmlIgnore()>  _
    Public Property href() As    String
        Get
            return phref
        End Get
        Set
            phref = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="text", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public ptext As String
    
    <XmlIgnore()>  _
    Public Property text() As    String
        Get
            return ptext
        End Get
        Set
            ptext = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="type", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public ptype As String
    
    <XmlIgnore()>  _
    Public Property type() As    String
        Get
            return ptype
        End Get
        Set
            ptype = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="emailType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class emailType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlAttribute(AttributeName:="id", DataType:="string")>  _
    Public pid As String
    
    <XmlIgnore()>  _
    Public Property id() As    String
        Get
            return pid
        End Get
        Set
            pid = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlAttribute(AttributeName:="domain", DataType:="string")>  _
    Public pdomain As String
    
    <XmlIgnore()>  _
    Public Property domain() As    String
        Get
            return pdomain
        End Get
        Set
            pdomain = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="copyrightType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class copyrightType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlAttribute(AttributeName:="author", DataType:="string")>  _
    Public pauthor As String
    
    <XmlIgnore()>  _
    Public Property author() As    String
        Get
            return pauthor
        End Get
        Set
            pauthor = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="year", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="gYear", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pyear As String
    
    <XmlIgnore()>  _
    Public Property year() As    String
        Get
            return pyear
        End Get
        Set
            pyear = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="license", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="anyURI", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public plicense As String
    
    <XmlIgnore()>  _
    Public Property license() As    String
        Get
            return plicense
        End Get
        Set
            plicense = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="symbolType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class symbolType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="num", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="int", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pnum As Integer
    
    <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()>  _
    Public pnumSpecified As Boolean
    
    <XmlIgnore()>  _
    Public Property num() As    Integer
        Get
            return pnum
        End Get
        Set
            pnum = value
            pnumSpecified = true
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pname As String
    
    <XmlIgnore()>  _
    Public Property name() As    String
        Get
            return pname
        End Get
        Set
            pname = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="desc", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pdesc As String
    
    <XmlIgnore()>  _
    Public Property desc() As    String
        Get
            return pdesc
        End Get
        Set
            pdesc = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="extensionsType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class extensionsType
    
    <System.Xml.Serialization.XmlAnyElementAttribute()>  _
    Public [Any] As System.Xml.XmlElement()
End Class

<System.SerializableAttribute(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="metadataType", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
Public Class metadataType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pname As String
    
    <XmlIgnore()>  _
    Public Property name() As    String
        Get
            return pname
        End Get
        Set
            pname = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="desc", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pdesc As String
    
    <XmlIgnore()>  _
    Public Property desc() As    String
        Get
            return pdesc
        End Get
        Set
            pdesc = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(personType), ElementName:="author", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pauthor As personType
    
    <XmlIgnore()>  _
    Public Property author() As    personType
        Get
            if (me.pauthor is Nothing) then
                Me.pauthor = new personType
            end if
            return pauthor
        End Get
        Set
            pauthor = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(copyrightType), ElementName:="copyright", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pcopyright As copyrightType
    
    <XmlIgnore()>  _
    Public Property copyright() As    copyrightType
        Get
            if (me.pcopyright is Nothing) then
                Me.pcopyright = new copyrightType
            end if
            return pcopyright
        End Get
        Set
            pcopyright = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public plinkCollection As linkTypeCollection
    
    <XmlIgnore()>  _
    Public Property linkCollection() As    linkTypeCollection
        Get
            if (me.plinkCollection is Nothing) then
                Me.plinkCollection = new linkTypeCollection
            end if
            return plinkCollection
        End Get
        Set
            plinkCollection = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="time", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public ptime As Date = System.DateTime.Now
    
    <EditorBrowsable(EditorBrowsableState.Advanced), XmlIgnore()>  _
    Public ptimeSpecified As Boolean
    
    <XmlIgnore()>  _
    Public Property time() As    Date
        Get
            return ptime
        End Get
        Set
            ptime = value
            ptimeSpecified = true
        End Set
    End Property
    
    <XmlIgnore()>  _
    Public Property timeUtc() As    Date
        Get
            return ptime.ToUniversalTime()
        End Get
        Set
            ptime = value.ToLocalTime()
            ptimeSpecified = true
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="keywords", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pkeywords As String
    
    <XmlIgnore()>  _
    Public Property keywords() As    String
        Get
            return pkeywords
        End Get
        Set
            pkeywords = value
        End Set
    End Property
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/symbols/1/1")>  _
    Public pextensions As extensionsType
    
    <XmlIgnore()>  _
    Public Property extensions() As    extensionsType
        Get
            if (me.pextensions is Nothing) then
                Me.pextensions = new extensionsType
            end if
            return pextensions
        End Get
        Set
            pextensions = value
        End Set
    End Property
End Class


<System.SerializableAttribute(),
 System.Xml.Serialization.XmlRootAttribute(ElementName:="symbols", Namespace:="http://www.belrifen.it/xsd/symbols/1/1", IsNullable:=false)> _
Public Class symbols
    Inherits symbolsType
End Class
End Namespace

Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Cartography.XsdProjections
<System.SerializableAttribute(),  _
 XmlType(TypeName:="metadataType", Namespace:="http://www.belrifen.it/xsd/projections/1/1"),  _
 EditorBrowsable(EditorBrowsableState.Advanced)>  _
Public Class metadataType
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(ElementName:="desc", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(GetType(personType), ElementName:="author", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(GetType(copyrightType), ElementName:="copyright", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(GetType(linkType), ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
     XmlElement(ElementName:="time", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="dateTime", Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(ElementName:="keywords", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
    
    <EditorBrowsable(EditorBrowsableState.Advanced), _
     XmlElement(GetType(extensionsType), ElementName:="extensions", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/projections/1/1")>  _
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
 XmlRoot(ElementName:="projections", Namespace:="http://www.belrifen.it/xsd/projections/1/1", IsNullable:=false)>  _
Public Class projections
    Inherits projectionsType
End Class
End Namespace

Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Cartography.XsdToponyms
Public Module Declarations
    Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/toponyms/1/1"
End Module

<System.SerializableAttribute(),
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class linkTypeCollection
    Inherits System.Collections.ArrayList

    Public Overloads Function Add(ByVal obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function

    Public Overloads Function Add() As linkType
        Return Add(New linkType())
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As linkType)
        MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As linkType
        Get
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set(value As linkType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),
 EditorBrowsable(EditorBrowsableState.Advanced)> _
Public Class toponymTypeCollection
    Inherits System.Collections.ArrayList

    Public Overloads Function Add(ByVal obj As toponymType) As toponymType
        MyBase.Add(obj)
        Return obj
    End Function

    Public Overloads Function Add() As toponymType
        Return Add(New toponymType())
    End Function

    Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As toponymType)
        MyBase.Insert(index, obj)
    End Sub

    Public Overloads Sub Remove(ByVal obj As toponymType)
        MyBase.Remove(obj)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As toponymType
        Get
            Return CType(MyBase.Item(index), toponymType)
        End Get
        Set(value As toponymType)
            MyBase.Item(index) = value
        End Set
    End Property
End Class

<System.SerializableAttribute(),
 EditorBrowsable(EditorBrowsableState.Advanced),
 XmlType(TypeName:="personType", Namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> _
Public Class personType

    <EditorBrowsable(EditorBrowsableState.Advanced),
     XmlElement(ElementName:="name", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", Namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> _
    Public pname As String

    <XmlIgnore()> _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set(value As String)
            Me.pname = value
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Advanced),
     XmlElement(GetType(emailType), ElementName:="email", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> _
    Public pemail As emailType

    <XmlIgnore()> _
    Public Property email() As emailType
        Get
            If (Me.pemail Is Nothing) Then
                Me.pemail = New emailType
            End If
            Return Me.pemail
        End Get
        Set(value As emailType)
            Me.pemail = value
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Advanced),
     XmlElement(GetType(linkType), ElementName:="link", IsNullable:=False, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Namespace:="http://www.belrifen.it/xsd/toponyms/1/1")> _
    Public plink As linkType

    <XmlIgnore()> _
    Public Property link() As linkType
        Get
            If (Me.plink Is Nothing) Then
                Me.plink = New linkType
            End If
            Return Me.plink
        End Get
        Set(value As linkType)
            Me.plink = value
        End Set
    End Property
End Class

End Namespace

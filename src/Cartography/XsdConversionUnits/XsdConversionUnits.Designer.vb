Option Strict On
Option Explicit On 

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Cartography.XsdConversionUnits
#Region "Declarations"

Public Module Declarations
Public Const SchemaVersion As String = "http://www.belrifen.it/xsd/conversionUnits/1/1"
End Module

#End Region

#Region "CollectionsClasses"

<Serializable(),  _
 EditorBrowsable(EditorBrowsableState.Advanced)>  _
Public Class conversionUnitTypeCollection
    Inherits ArrayList

    public Sub New()
        MyBase.New
    End Sub
    
    Public Function Add(obj As conversionUnitType) As conversionUnitType
        MyBase.Add(obj)
        Return obj
    End Function

    Public Function Add() As conversionUnitType
        Return Me.Add(New conversionUnitType)
    End Function
    
    Public Sub Insert(index As Integer, obj As conversionUnitType)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Sub Remove(obj As conversionUnitType)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Shadows Property Item(index As Integer) As conversionUnitType
        Get
            Return CType(MyBase.Item(index), conversionUnitType)
        End Get
        Set (value As conversionUnitType)
            MyBase.Item(index) = value
        End Set
    End Property

End Class

<Serializable(),  _
 EditorBrowsable(EditorBrowsableState.Advanced)>  _
Public Class linkTypeCollection
    Inherits ArrayList

    public Sub New()
        MyBase.New
    End Sub
    
    Public Function Add(obj As linkType) As linkType
        MyBase.Add(obj)
        Return obj
    End Function

    Public Function Add() As linkType
        Return Me.Add(New linkType)
    End Function
    
    Public Sub Insert(index As Integer, obj As linkType)
        MyBase.Insert(index, obj)
    End Sub
    
    Public Sub Remove(obj As linkType)
        MyBase.Remove(obj)
    End Sub
    
    Default Public Shadows Property Item(index As Integer) As linkType
        Get
            Return CType(MyBase.Item(index), linkType)
        End Get
        Set (value As linkType)
            MyBase.Item(index) = value
        End Set
    End Property

End Class

#End Region

<Serializable(),  _
 EditorBrowsable(EditorBrowsableState.Advanced),  _
 XmlType(TypeName:="personType", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
Public Class personType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="name", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, DataType:="string", [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public pname As String
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="email", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(emailType), [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public pemail As emailType
    
    <EditorBrowsable(EditorBrowsableState.Advanced),  _
     XmlElement(ElementName:="link", IsNullable:=false, Form:=System.Xml.Schema.XmlSchemaForm.Qualified, Type:=GetType(linkType), [Namespace]:="http://www.belrifen.it/xsd/conversionUnits/1/1")>  _
    Public plink As linkType
    
    <XmlIgnore()>  _
    Public Property name() As String
        Get
            Return Me.pname
        End Get
        Set (value As String)
            Me.pname = value
        End Set
    End Property
    
    <XmlIgnore()>  _
    Public Property email() As emailType
        Get
            If (Me.pemail Is Nothing) Then
                Me.pemail = New emailType
            End If
            Return Me.pemail
        End Get
        Set (value As emailType)
            Me.pemail = value
        End Set
    End Property
    
    <XmlIgnore()>  _
    Public Property link() As linkType
        Get
            If (Me.plink Is Nothing) Then
                Me.plink = New linkType
            End If
            Return Me.plink
        End Get
        Set (value As linkType)
            Me.plink = value
        End Set
    End Property
    
    public Sub New()
        MyBase.New
    End Sub
    
End Class

End Namespace

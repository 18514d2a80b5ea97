' Typed ArrayList of linkType items. Add, Insert, Remove and the default Item only cast to Object
' and back, leaving storage, order and bounds checks to ArrayList.
Option Strict Off
Option Explicit On

Imports System

Namespace Cartography.XsdProjectionPresets
	
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), Serializable()> _
	Public Class linkTypeCollection
		Inherits ArrayList
		
		Public Overloads Function Add(ByVal obj As linkType) As linkType
			MyBase.Add(CType(obj,Object))
			Return obj
		End Function
		
		''' <summary>
		''' Appends a blank linkType and returns it, so the caller fills in the stored instance.
		''' </summary>
		Public Overloads Function Add() As linkType
			Return Me.Add(New linkType())
		End Function
		
		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As linkType)
			MyBase.Insert(index,CType(obj,Object))
		End Sub
		
		Public Overloads Sub Remove(ByVal obj As linkType)
			MyBase.Remove(CType(obj,Object))
		End Sub
		
		''' <summary>
		''' Reading an item that is not a linkType, if one was added through an untyped base method,
		''' throws InvalidCastException.
		''' </summary>
		Public Default Shadows Property Item(ByVal index As Integer) As linkType
			Get
				Return CType(MyBase.Item(index),linkType)
			End Get
			Set
				MyBase.Item(index) = CType(Value,Object)
			End Set
		End Property
	End Class
End Namespace

' Typed wrapper over ArrayList holding projectionPresetType items. The overloads only cast to and
' from Object, so storage, ordering and index errors are those of ArrayList.
Option Strict Off
Option Explicit On

Imports System

Namespace Cartography.XsdProjectionPresets
	
	<System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), Serializable()> _
	Public Class projectionPresetTypeCollection
		Inherits ArrayList
		
		Public Overloads Function Add(ByVal obj As projectionPresetType) As projectionPresetType
			MyBase.Add(CType(obj,Object))
			Return obj
		End Function
		
		''' <summary>
		''' Appends a new empty preset and returns that same stored instance for the caller to fill.
		''' </summary>
		Public Overloads Function Add() As projectionPresetType
			Return Me.Add(New projectionPresetType())
		End Function
		
		Public Overloads Sub Insert(ByVal index As Integer, ByVal obj As projectionPresetType)
			MyBase.Insert(index,CType(obj,Object))
		End Sub
		
		Public Overloads Sub Remove(ByVal obj As projectionPresetType)
			MyBase.Remove(CType(obj,Object))
		End Sub
		
		''' <summary>
		''' Reading an item that is not a projectionPresetType, if one was added through an untyped
		''' base method, throws InvalidCastException.
		''' </summary>
		Public Default Shadows Property Item(ByVal index As Integer) As projectionPresetType
			Get
				Return CType(MyBase.Item(index),projectionPresetType)
			End Get
			Set
				MyBase.Item(index) = CType(Value,Object)
			End Set
		End Property
	End Class
End Namespace

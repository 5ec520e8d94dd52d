' Holds SearchProperty entries in order, looked up by Key or by position, with Add deciding what
' happens when a key is already present. Entries added automatically for primary key fields give
' way to caller entries, and repeated property names get numbered keys so several conditions on
' one property can coexist. Group markers go straight into the list.
Imports TIMSS.Enumerations

Namespace API.Core

Public Class SearchPropertyCollection
	Inherits KeyedObjectCollection

	Public Sub New()
		_IsLegacyMode = True
	End Sub

	Public Sub New(ByVal isLegacyMode As Boolean)
		_IsLegacyMode = isLegacyMode
	End Sub

#Region " Private Member Variables "

	Private _IsLegacyMode As Boolean = True

#End Region

#Region " Properties "

	''' <summary>
	''' Allow multiple parameters in the api when false.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Property IsLegacyMode() As Boolean
		Get
			Return _IsLegacyMode
		End Get
		Set(ByVal Value As Boolean)
			_IsLegacyMode = Value
		End Set
	End Property

	''' <summary>
	''' An unknown key returns Nothing instead of throwing.
	''' </summary>
	Public Overloads Default ReadOnly Property Item(ByVal Key As String) As SearchProperty
		Get
			Dim i As Integer
			i = MyBase.IndexOf(Key)
			If i >= 0 Then
				Return CType(List(i), SearchProperty)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Overloads Default ReadOnly Property Item(ByVal Index As Integer) As SearchProperty
		Get
			' Out-of-range positions return Nothing.
			If Index >= 0 AndAlso Index < List.Count Then
				Return CType(List(Index), SearchProperty)
			End If
			Return Nothing
		End Get
	End Property

#End Region

	Public Overloads Sub Add(ByVal Item As SearchProperty)
		Dim foundIndex = IndexOf(Item.Key)
		If foundIndex > -1 Then
			' An auto-added entry is dropped; in legacy mode the new item takes its place in the
			' order, otherwise it falls through and is appended at the end.
			If Me(foundIndex).AutoAdded Then
				List.RemoveAt(foundIndex)
				If IsLegacyMode Then
					List.Insert(foundIndex, Item)
					Return
				End If
			Else
				' Otherwise the new item gets a numbered key: with "City" and "City__1" present,
				' two entries share PropertyName City, so targetIndex starts at 2 and the key
				' becomes "City__2", stepping further past any suffix already taken.
				Dim targetIndex As Integer = 0
				For i As Int32 = 0 To List.Count - 1
					Dim srchProperty As SearchProperty = CType(List(i), SearchProperty)
					If srchProperty.PropertyName = Item.PropertyName Then
						targetIndex += 1
					End If
				Next
				If targetIndex > 0 Then
					Do While IndexOf(Item.Key + "__" + targetIndex.ToString()) > -1
						targetIndex += 1
					Loop
					Item.Key = Item.Key + "__" + targetIndex.ToString()
				End If
			End If
		End If
		List.Add(Item)
	End Sub

	Public Overloads Sub Add(ByVal PropertyName As String)
		Me.Add(New SearchProperty(PropertyName))
	End Sub

	Public Overloads Sub Add(ByVal PropertyName As String, ByVal Value As String)
		Me.Add(New SearchProperty(PropertyName, Value))
	End Sub

	Public Overloads Sub Add(ByVal PropertyName As String, ByVal [Operator] As QueryOperatorEnum, ByVal Value As String)
		Me.Add(New SearchProperty(PropertyName, [Operator], Value))
	End Sub

	Public Overloads Sub Add(ByVal PropertyName As String, ByVal [Operator] As QueryOperatorEnum, ByVal Value As String, ByVal UseInQuery As Boolean, ByVal ShowInResults As Boolean)
		Me.Add(New SearchProperty(PropertyName, [Operator], Value, UseInQuery, ShowInResults))
	End Sub

	Public Sub CloseGroup()
		Dim property_ As New SearchProperty()
		property_.ExpressionOperator = ExpressionOperatorEnum.CloseGroup
		' Markers bypass Add, so their empty keys are never renamed or replaced.
		List.Add(property_)
	End Sub

	Public Sub OpenGroup()
		Dim property_ As New SearchProperty()
		property_.ExpressionOperator = ExpressionOperatorEnum.OpenGroup
		List.Add(property_)
	End Sub

	Public Overloads Sub Remove(ByVal Item As SearchProperty)
		List.Remove(Item)
	End Sub

End Class

End Namespace

Imports System.ComponentModel
Imports TIMSS.Common
Imports TIMSS.Enumerations


Namespace API.Core
''' <summary>
''' Holds the property definitions of one schema. Lookups by name or column use two case-insensitive
''' indexes. Each index maps a key to a list position and is built only on first use.
''' </summary>
<Serializable()> _
Public Class PropertyInfoList
	Inherits CollectionBase
	' Summary:
	'     This collection class is used to maintain property definitions with the Business
	'     Object Class. Property(ies) maintained within thie collection represent the
	'     state of the object with regard to persistence with a data server.
	Private _ixName As SortedList
	Private _ixColumn As SortedList
	Friend _Schema As Schema
	''' <summary>
	''' Leaves the parent schema Nothing. Set Schema before calling any AddNew method, because those
	''' methods call into it.
	''' </summary>
	Sub New()

	End Sub
	' Summary:
	'     This collection class is used to maintain property definitions with the Business
	'     Object Class. Property(ies) maintained within thie collection represent the
	'     state of the object with regard to persistence with a data server.
	'
	' Parameters:
	'   Schema:
	Sub New(ByVal Schema As Schema)
		_Schema = Schema
	End Sub
	' Summary:
	'     Adds a property to the business object schema.
	'
	' Parameters:
	'   Item:
	Public Function Add(ByVal Item As PropertyInfo) As Integer
		' Each added property is pointed at this list's schema, replacing any schema it had
		' before.
		Item.Schema = _Schema
		Return List.Add(Item)

	End Function
	' Summary:
	'     Retrieve a specific property definition with the business object schema by its
	'     index.
	'
	' Parameters:
	'   Index:
	Default Public ReadOnly Property Item(ByVal Index As Integer) As PropertyInfo
		Get
			' Out-of-range positions, including the -1 from a failed lookup, give Nothing instead
			' of an exception. The name and column lookups rely on this.
			If Index >= 0 And Index < MyBase.InnerList.Count Then
				Return CType(MyBase.InnerList.Item(Index), PropertyInfo)
			Else
				Return Nothing
			End If
		End Get
	End Property
	' Summary:
	'     Retrieve a property definition within the business object schema by its name.
	'
	' Parameters:
	'   Name:
	Default Public ReadOnly Property Item(ByVal Name As String) As PropertyInfo
		Get
			' Property names are tried first, then column names, so a column name is also accepted
			' here. An unknown key gives Nothing.
			Return Item(ItemIndex(Name))
		End Get
	End Property
	' Summary:
	'     Retrieve a property definition by its column name.
	'
	' Parameters:
	'   ColumnName:
	Public ReadOnly Property Column(ByVal ColumnName As String) As ValuePropertyInfo
		Get
			' Only value-type properties with a column name are indexed. Any other key gives
			' Nothing.
			Return Item(ColumnIndexPosition(ColumnName))
		End Get
	End Property
	' Summary:
	'     Remove the defintion of a property from Schema by its name.
	'
	' Parameters:
	'   Name:
	Public Overloads Sub Remove(ByVal Name As String)
		' Uses the same name-then-column lookup, so a column name also removes its property. An
		' unknown key does nothing.
		Dim Item As PropertyInfo = Me.Item(Name)
		If Not Item Is Nothing Then Me.Remove(Item)
	End Sub
	' Summary:
	'     Remove the defintion of a property from Schema. A reference to property must
	'     be provided.
	'
	' Parameters:
	'   Item:
	Public Overloads Sub Remove(ByVal Item As PropertyInfo)
		' Checked first because CollectionBase throws ArgumentException when asked to remove an
		' item it does not hold.
		If Me.List.Contains(Item) Then
			Me.List.Remove(Item)
		End If
	End Sub
	' Summary:
	'     Checks to see if the Schema contains a property with the name provided.
	'
	' Parameters:
	'   Name:
	Public Function Contains(ByVal Name As String) As Boolean
		' Matches a property name or a column name. ContainsProperty matches names only.
		Return Me.ItemIndex(Name) >= 0
	End Function
	' Summary:
	'     Checks to see if the Schema contains a property with the name provided.
	'
	' Parameters:
	'   PropertyName:
	Public Function ContainsProperty(ByVal PropertyName As String) As Boolean
		Return NameIndexPosition(PropertyName) >= 0
	End Function
	' Summary:
	'     Checks to see if the Schema contains a property that matches the column name
	'     provided.
	'
	' Parameters:
	'   ColumnName:
	Public Function ContainsColumn(ByVal ColumnName As String) As Boolean
		Return ColumnIndexPosition(ColumnName) >= 0
	End Function
	' Summary:
	'     Retrieves the index of the property within the current Schema.
	'
	' Parameters:
	'   Name:
	Public ReadOnly Property ItemIndex(ByVal Name As String) As Integer
		Get
			' Names win over columns. If one property's name equals another's column name, the
			' named property is returned.
			Dim Index As Integer = NameIndexPosition(Name)

			If Index >= 0 Then
				Return Index
			Else
				Index = ColumnIndexPosition(Name)
				If Index >= 0 Then
					Return Index
				Else
					Return -1
				End If
			End If
		End Get
	End Property
	Private Function NameIndexPosition(ByVal Name As String) As Integer
		' The name index is built on the first lookup. After that, inserts keep it up to date.
		If _ixName Is Nothing Then CreateNameIndex()

		' Keys compare case-insensitively, so "Code" and "CODE" find the same entry.
		If _ixName.Contains(Name) Then
			Return CInt(_ixName.Item(Name))
		Else
			Return -1
		End If
	End Function
	Private Function ColumnIndexPosition(ByVal Name As String) As Integer
		If _ixColumn Is Nothing Then CreateColumnIndex()

		If _ixColumn.Contains(Name) Then
			Return CInt(_ixColumn.Item(Name))
		Else
			Return -1
		End If
	End Function
	' Summary:
	'     Retrieves the index of the current property by its name within the current Schema.
	'
	' Parameters:
	'   Item:
	Public ReadOnly Property ItemIndex(ByVal Item As PropertyInfo) As Integer
		Get
			Return List.IndexOf(Item)
		End Get
	End Property
	''' <summary>
	''' The indexes are emptied rather than dropped, so they stay active and later inserts are added
	''' to them directly.
	''' </summary>
	Protected Overrides Sub OnClearComplete()
		If Not _ixName Is Nothing Then _ixName.Clear()
		If Not _ixColumn Is Nothing Then _ixColumn.Clear()

	End Sub
	''' <summary>
	''' Only indexes that already exist are updated. An index not yet built picks this item up when
	''' it is first created. A duplicate key keeps the earlier entry.
	''' </summary>
	Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
		Dim key As String
		If Not _ixName Is Nothing Then
			key = CType(value, PropertyInfo).Name
			If Not _ixName.Contains(key) Then
				_ixName.Add(key, index)
			End If
		End If
		If Not _ixColumn Is Nothing Then
			' The cast assumes every property flagged IsValueType is a ValuePropertyInfo. Empty or
			' Nothing column names are not indexed.
			If CType(value, PropertyInfo).IsValueType AndAlso _
			  Not String.IsNullOrEmpty(CType(value, ValuePropertyInfo).ColumnName) Then
				key = CType(value, ValuePropertyInfo).ColumnName
				If Not _ixColumn.Contains(key) Then
					_ixColumn.Add(key, index)
				End If
			End If
		End If

	End Sub
	Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
		' Later items have shifted down, so both indexes are rebuilt on their next use.
		_ixName = Nothing
		_ixColumn = Nothing
	End Sub
	''' <summary>
	''' A duplicate name keeps the position of its first occurrence.
	''' </summary>
	Private Sub CreateNameIndex()
		Dim Key As String
		Dim Index As Integer
		_ixName = New SortedList(New CaseInsensitiveComparer)
		For Index = 0 To List.Count - 1
			Key = CType(Me.List.Item(Index), PropertyInfo).Name
			If Not _ixName.Contains(Key) Then
				_ixName.Add(Key, Index)
			End If
		Next

	End Sub
	''' <summary>
	''' Works like the name index, but only includes value-type properties whose column name is not
	''' Nothing.
	''' </summary>
	Private Sub CreateColumnIndex()
		_ixColumn = New SortedList(New CaseInsensitiveComparer)
		Dim P As PropertyInfo
		Dim Key As String
		For Index As Integer = 0 To List.Count - 1
			P = CType(List.Item(Index), PropertyInfo)
			If P.IsValueType Then
				Key = CType(P, ValuePropertyInfo).ColumnName
				If Not Key Is Nothing Then
					If Not _ixColumn.Contains(Key) Then
						_ixColumn.Add(Key, Index)
					End If
				End If
			End If
		Next
	End Sub
	' Summary:
	'     Retrieves or sets parent schema for the current property list.
	Public Property Schema() As Schema
		Get
			Return Me._Schema
		End Get
		Set(ByVal Value As Schema)
			Me._Schema = Value
		End Set
	End Property

	' Summary:
	'     Method enables a more readable method to define and add a new boolean value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	Public Function AddNewBooleanValueProperty(ByVal Name As String) As BooleanValuePropertyInfo
		' The one-argument overloads use Name as the caption and leave the column name unset.
		Return AddNewBooleanValueProperty(Name, Name, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new boolean value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	Public Function AddNewBooleanValueProperty(ByVal Name As String, ByVal Caption As String) As BooleanValuePropertyInfo
		Return AddNewBooleanValueProperty(Name, Caption, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new boolean value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	Public Function AddNewBooleanValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String) As BooleanValuePropertyInfo
		' A repeated call with the same name returns the existing definition instead of adding a
		' second one. A name already used by a different property class gives Nothing, so callers
		' must check the result.
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is BooleanValuePropertyInfo Then
				Return CType(Me.Schema(Name), BooleanValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New BooleanValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				' The caption doubles as the description in every AddNew method.
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.TypeRef = "YES_NO"
				' An empty or Nothing column name leaves ColumnName untouched.
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
			End With
			' The new property is added through the parent schema, not directly to this list.
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new code value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	Public Function AddNewCodeProperty(ByVal Name As String) As CodePropertyInfo
		Return AddNewCodeProperty(Name, Name, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new code value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	Public Function AddNewCodeProperty(ByVal Name As String, ByVal Caption As String) As CodePropertyInfo
		Return AddNewCodeProperty(Name, Caption, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new code value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	Public Function AddNewCodeProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String) As CodePropertyInfo
		' Same reuse rule as the boolean shortcut. A name held by a non-code property gives
		' Nothing.
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is CodePropertyInfo Then
				Return CType(Me.Schema(Name), CodePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New CodePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(String)
				' Unlike the other shortcuts, this one is marked CodeProperty rather than
				' NonCalculatedProperty.
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = Caption
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.TypeRef = "CODE_CODE"
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new date value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	Public Function AddNewDateValueProperty(ByVal Name As String) As DateValuePropertyInfo
		Return AddNewDateValueProperty(Name, Name, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new date value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	Public Function AddNewDateValueProperty(ByVal Name As String, ByVal Caption As String) As DateValuePropertyInfo
		Return AddNewDateValueProperty(Name, Caption, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new date value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	Public Function AddNewDateValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String) As DateValuePropertyInfo
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is DateValuePropertyInfo Then
				Return CType(Me.Schema(Name), DateValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New DateValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.TypeRef = "datetime"
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new decimal value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	Public Function AddNewDecimalValueProperty(ByVal Name As String) As DecimalValuePropertyInfo
		Return AddNewDecimalValueProperty(Name, Name, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new decimal value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	Public Function AddNewDecimalValueProperty(ByVal Name As String, ByVal Caption As String) As DecimalValuePropertyInfo
		Return AddNewDecimalValueProperty(Name, Caption, Nothing)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new decimal value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	Public Function AddNewDecimalValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String) As DecimalValuePropertyInfo
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is DecimalValuePropertyInfo Then
				Return CType(Me.Schema(Name), DecimalValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New DecimalValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.TypeRef = "float"
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new integer value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   MaxValue:
	Public Function AddNewIntegerValueProperty(ByVal Name As String, ByVal MaxValue As Integer) As IntegerValuePropertyInfo
		' MinValue defaults to 0 when only a maximum is given.
		Return AddNewIntegerValueProperty(Name, Name, Nothing, 0, MaxValue)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new integer value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   MaxValue:
	Public Function AddNewIntegerValueProperty(ByVal Name As String, ByVal Caption As String, ByVal MaxValue As Integer) As IntegerValuePropertyInfo
		Return AddNewIntegerValueProperty(Name, Caption, Nothing, 0, MaxValue)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new integer value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   MinValue:
	'
	'   MaxValue:
	Public Function AddNewIntegerValueProperty(ByVal Name As String, ByVal Caption As String, ByVal MinValue As Integer, ByVal MaxValue As Integer) As IntegerValuePropertyInfo
		Return AddNewIntegerValueProperty(Name, Caption, Nothing, MinValue, MaxValue)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new integer value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	'
	'   MinValue:
	'
	'   MaxValue:
	Public Function AddNewIntegerValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String, ByVal MinValue As Integer, ByVal MaxValue As Integer) As IntegerValuePropertyInfo
		' An existing integer property is returned with its old bounds. The MinValue and MaxValue
		' passed here are then ignored.
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is IntegerValuePropertyInfo Then
				Return CType(Me.Schema(Name), IntegerValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New IntegerValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.TypeRef = "NUMERIC_ID"
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
				.MinValue = MinValue
				.MaxValue = MaxValue
			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function
	' Summary:
	'     Method enables a more readable method to define and add a new long value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	Public Function AddNewLongValueProperty(ByVal Name As String) As LongValuePropertyInfo
		' The shorter overloads never set IsAutoNumbered. Only the four-argument form can turn it
		' on.
		Return AddNewLongValueProperty(Name, Name, Nothing, False)
	End Function
	' Summary:
	'     Method enables a more readable method to define and add a new long value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	Public Function AddNewLongValueProperty(ByVal Name As String, ByVal Caption As String) As LongValuePropertyInfo
		Return AddNewLongValueProperty(Name, Caption, Nothing, False)
	End Function
	' Summary:
	'     Method enables a more readable method to define and add a new long value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	Public Function AddNewLongValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String, ByVal IsAutoNumbered As Boolean) As LongValuePropertyInfo
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is LongValuePropertyInfo Then
				Return CType(Me.Schema(Name), LongValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New LongValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				.TypeRef = "NUMERIC_ID"
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
				' Every long property made here gets the fixed range 0 to 999999999999. No
				' overload changes it.
				.MinValue = 0
				.MaxValue = 999999999999
				.IsAutoNumbered = IsAutoNumbered

			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function
	' Summary:
	'     Method enables a more readable method to define and add a new object value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   ObjectType:
	Public Function AddNewObjectValueProperty(ByVal Name As String, ByVal ObjectType As Type) As ObjectValuePropertyInfo
		Return AddNewObjectValueProperty(Name, Name, ObjectType)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new object value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ObjectType:
	Public Function AddNewObjectValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ObjectType As Type) As ObjectValuePropertyInfo
		If Me.Schema.Contains(Name) Then
			' An existing property is reused only if its Type is exactly ObjectType. The same name
			' with a different type gives Nothing.
			If TypeOf Me.Schema(Name) Is ObjectValuePropertyInfo AndAlso
					ObjectType Is Me.Schema(Name).Type Then
				Return CType(Me.Schema(Name), ObjectValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New ObjectValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = ObjectType
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				.Description = Caption
				' No TypeRef or ColumnName is set for object properties.
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new string value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	Public Function AddNewStringValueProperty(ByVal Name As String) As StringValuePropertyInfo
		Return AddNewStringValueProperty(Name, Name, Nothing, 0)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new string value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   MaxLength:
	Public Function AddNewStringValueProperty(ByVal Name As String, ByVal MaxLength As Integer) As StringValuePropertyInfo
		Return AddNewStringValueProperty(Name, Name, Nothing, MaxLength)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new string value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   MaxLength:
	Public Function AddNewStringValueProperty(ByVal Name As String, ByVal Caption As String, ByVal MaxLength As Integer) As StringValuePropertyInfo
		Return AddNewStringValueProperty(Name, Caption, Nothing, MaxLength)
	End Function

	' Summary:
	'     Method enables a more readable method to define and add a new string value type
	'     to the property list.
	'
	' Parameters:
	'   Name:
	'
	'   Caption:
	'
	'   ColumnName:
	'
	'   MaxLength:
	Public Function AddNewStringValueProperty(ByVal Name As String, ByVal Caption As String, ByVal ColumnName As String, ByVal MaxLength As Integer) As StringValuePropertyInfo
		' An existing string property is returned with its old MaxLength. The MaxLength passed
		' here is then ignored.
		If Me.Schema.Contains(Name) Then
			If TypeOf Me.Schema(Name) Is StringValuePropertyInfo Then
				Return CType(Me.Schema(Name), StringValuePropertyInfo)
			Else
				Return Nothing
			End If
		Else
			Dim propInfo As New StringValuePropertyInfo
			With propInfo
				.Name = Name
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = Caption
				.Description = Caption
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
				If Not String.IsNullOrEmpty(ColumnName) Then
					.ColumnName = ColumnName
				End If
				' A MaxLength of zero or less means unbounded. For example, ("Notes") gets
				' "varchar(max)" with no MaxLength, and ("Code", 10) gets "varchar" with MaxLength
				' 10.
				If MaxLength > 0 Then
					.TypeRef = "varchar"
					.MaxLength = MaxLength
				Else
					.TypeRef = "varchar(max)"
				End If

			End With
			Me.Schema.Add(propInfo)

			Return propInfo
		End If
	End Function
End Class
End Namespace

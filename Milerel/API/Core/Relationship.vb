Imports TIMSS.Enumerations
Imports TIMSS.Common
Imports System.Text
Namespace API.Core
''' <summary>
''' A set of RelationshipPair links from a source schema to a target schema. Pair properties are
''' resolved by name on first access through Item, TargetSchema or a pair's property getters.
''' </summary>
<Serializable()>
Public Class Relationship
	Inherits CollectionBase
	Private _MinOccurs As Integer
	Private _MaxOccurs As Integer
	Private _AutoInsert As Boolean
	Private _AutoDelete As Boolean
	Private _AutoUpdate As Boolean
	Private _SourceSchema As Schema
	Private _TargetSchema As Schema
	Private _TargetCollectionInterface As Type
	Private _TargetTable As String
	Private _SchemaResolved As Boolean
	Private _RelationshipType As RelationshipTypeEnum = RelationshipTypeEnum.OneToMany
	Private _PropertyInfo As ListPropertyInfo


	Public Function Add(ByVal Item As RelationshipPair) As Integer
		' The back-reference lets a pair call EnsureSchema while its properties are still Nothing.
		Item.Relationship = Me
		Return Me.List.Add(Item)

	End Function

	Public Property AutoDelete() As Boolean
		Get
			Return Me._AutoDelete
		End Get
		Set(ByVal value As Boolean)
			Me._AutoDelete = value
		End Set
	End Property

	Public Property AutoInsert() As Boolean
		Get
			Return Me._AutoInsert
		End Get
		Set(ByVal value As Boolean)
			Me._AutoInsert = value
		End Set
	End Property

	Public Property AutoUpdate() As Boolean
		Get
			Return Me._AutoUpdate
		End Get
		Set(ByVal value As Boolean)
			Me._AutoUpdate = value
		End Set
	End Property
	Friend Property PropertyInfo() As ListPropertyInfo
		Get
			Return _PropertyInfo
		End Get
		Set(value As ListPropertyInfo)
			_PropertyInfo = value
		End Set
	End Property
	''' <summary>
	''' Builds the join condition using the caller's aliases. For example, aliases "p" and "c" with
	''' join-key pairs on columns ID and TYPE give "p.ID=c.ID AND p.TYPE=c.TYPE". Pairs with
	''' IsJoinKey False are skipped, and no join keys gives an empty string.
	''' </summary>
	Public Function GetJoinClase(ByVal parentAlias As String, ByVal childAlias As String) As String
		' Go thru the relationship pair list and determine all of the keys being used to join
		' the primary and secondary objects
		Dim innerBuilder As New StringBuilder()
		Dim joinKeysAdded As Integer
		For listIndex As Integer = 0 To List.Count - 1
			Dim relPair As RelationshipPair = CType(List(listIndex), RelationshipPair)
			If relPair.IsJoinKey Then
				If joinKeysAdded > 0 Then innerBuilder.Append(" AND ")
				' need to determine if the value being used to join is a property value or 
				' a constant
				If relPair.SourceProperty.ColumnName Is Nothing Then
					Dim propInfo As ValuePropertyInfo = relPair.SourceProperty
					' the value is a constant, so format it and use it
					If propInfo.Unicode Then
						innerBuilder.Append(String.Format("{0}", propInfo.UnicodeQuotedValue(propInfo.DefaultValue)))
					Else
						innerBuilder.Append(String.Format("{0}", propInfo.QuotedValue(propInfo.DefaultValue)))
					End If
				Else
					' the value is a column, so use the parent alias and the column
					' as the way to join
					innerBuilder.Append(parentAlias)
					innerBuilder.Append(".")
					innerBuilder.Append(relPair.SourceProperty.ColumnName)
				End If
				innerBuilder.Append("=")
				If relPair.TargetProperty.ColumnName Is Nothing Then
					Dim propInfo As ValuePropertyInfo = relPair.TargetProperty
					' the value is a constant, so format it and use it
					If propInfo.Unicode Then
						innerBuilder.Append(String.Format("{0}", propInfo.UnicodeQuotedValue(propInfo.DefaultValue)))
					Else
						innerBuilder.Append(String.Format("{0}", propInfo.QuotedValue(propInfo.DefaultValue)))
					End If
				Else
					' the value is a column, so use the child alias and the column
					' as the way to join
					innerBuilder.Append(childAlias)
					innerBuilder.Append(".")
					innerBuilder.Append(relPair.TargetProperty.ColumnName)
				End If
				joinKeysAdded += 1
			End If
		Next
		Return innerBuilder.ToString
	End Function
	''' <summary>
	''' Same output as GetJoinClase, except columns are qualified with the schema table names
	''' instead of aliases.
	''' </summary>
	Public Function GetJoinClause() As String
		' Go thru the relationship pair list and determine all of the keys being used to join
		' the primary and secondary objects
		Dim innerBuilder As New StringBuilder()
		Dim joinKeysAdded As Integer
		For listIndex As Integer = 0 To List.Count - 1
			Dim relPair As RelationshipPair = CType(List(listIndex), RelationshipPair)
			If relPair.IsJoinKey Then
				If joinKeysAdded > 0 Then innerBuilder.Append(" AND ")
				' need to determine if the value being used to join is a property value or 
				' a constant
				If relPair.SourceProperty.ColumnName Is Nothing Then
					Dim propInfo As ValuePropertyInfo = relPair.SourceProperty
					' the value is a constant, so format it and use it
					If propInfo.Unicode Then
						innerBuilder.Append(String.Format("{0}", propInfo.UnicodeQuotedValue(propInfo.DefaultValue)))
					Else
						innerBuilder.Append(String.Format("{0}", propInfo.QuotedValue(propInfo.DefaultValue)))
					End If
				Else
					' the value is a column, so use the source schema table name and the column
					' as the way to join
					innerBuilder.Append(_SourceSchema.TableName)
					innerBuilder.Append(".")
					innerBuilder.Append(relPair.SourceProperty.ColumnName)
				End If
				innerBuilder.Append("=")
				If relPair.TargetProperty.ColumnName Is Nothing Then
					Dim propInfo As ValuePropertyInfo = relPair.TargetProperty
					' the value is a constant, so format it and use it
					If propInfo.Unicode Then
						innerBuilder.Append(String.Format("{0}", propInfo.UnicodeQuotedValue(propInfo.DefaultValue)))
					Else
						innerBuilder.Append(String.Format("{0}", propInfo.QuotedValue(propInfo.DefaultValue)))
					End If
				Else
					' the value is a column, so use the target schema table name and the column
					' as the way to join
					innerBuilder.Append(_TargetSchema.TableName)
					innerBuilder.Append(".")
					innerBuilder.Append(relPair.TargetProperty.ColumnName)
				End If
				joinKeysAdded += 1
			End If
		Next
		Return innerBuilder.ToString
	End Function
	Public Sub EnsureSchema()
		' Only a successful resolve is remembered. A failed one is tried again on the next call.
		If Not _SchemaResolved Then _SchemaResolved = Resolve()
	End Sub
	Default Public ReadOnly Property Item(Index As Integer) As RelationshipPair
		Get
			EnsureSchema()
			If Index >= 0 AndAlso Index < MyBase.List.Count Then
				Return CType(MyBase.List.Item(Index), RelationshipPair)
			Else
				Return Nothing
			End If
		End Get
	End Property

	Public Property MaxOccurs() As Integer
		Get
			Return Me._MaxOccurs
		End Get
		Set(ByVal value As Integer)
			Me._MaxOccurs = value
		End Set
	End Property

	Public Property MinOccurs() As Integer
		Get
			Return Me._MinOccurs
		End Get
		Set(ByVal value As Integer)
			Me._MinOccurs = value
		End Set
	End Property

	Public Overloads Sub Remove(ByVal Item As RelationshipPair)
		If Me.List.Contains(Item) Then
			Me.List.Remove(Item)
		End If
	End Sub

	Public Property SourceSchema() As Schema
		Get
			Return Me._SourceSchema
		End Get
		Set(ByVal value As Schema)
			Me._SourceSchema = value
		End Set
	End Property

	Public Property TargetSchema() As Schema
		Get
			EnsureSchema()
			Return Me._TargetSchema
		End Get
		Set(ByVal value As Schema)
			Me._TargetSchema = value
		End Set
	End Property

	Public Property TargetCollectionInterface As Type
		Get
			Return _TargetCollectionInterface
		End Get
		Set(ByVal value As Type)
			_TargetCollectionInterface = value
		End Set
	End Property

	''' <summary>
	''' Setting this to False makes the next access resolve again. Setting it to True skips
	''' resolution entirely.
	''' </summary>
	Public Property SchemaResolved() As Boolean
		Get
			Return Me._SchemaResolved
		End Get
		Set(ByVal value As Boolean)
			Me._SchemaResolved = value
		End Set
	End Property

	Public Property RelationshipType() As RelationshipTypeEnum
		Get
			Return _RelationshipType
		End Get
		Set(ByVal value As RelationshipTypeEnum)
			_RelationshipType = value
		End Set
	End Property

	Private Function Resolve() As Boolean
		Dim RelationshipPair As RelationshipPair
		Dim TargetCollection As BusinessObjectCollection
		If Me._SchemaResolved Then Return True
		' Returns False without changing anything when the source schema, or every way to obtain
		' the target schema, is missing.
		If Me._SourceSchema Is Nothing Then Return False
		If Me._TargetSchema Is Nothing Then
			If Me._TargetCollectionInterface Is Nothing Then Return False
			' The target schema comes from a collection built in a new BusinessContext for the
			' target interface. It is kept for later calls.
			TargetCollection = [Global].GetCollection(New BusinessContext(), TargetCollectionInterface)
			If TargetCollection Is Nothing Then Return False
			Me._TargetSchema = TargetCollection.Schema
		End If
		If Me._TargetSchema Is Nothing Then Return False

		' Loops over List and uses the pair setters instead of Item or the getters. Those call
		' EnsureSchema and would re-enter Resolve before _SchemaResolved is set. Every pair is
		' overwritten, including pairs built from properties.
		For Each RelationshipPair In Me.List
			RelationshipPair.SourceProperty = Me._SourceSchema.Item(RelationshipPair.SourcePropertyName)
			RelationshipPair.TargetProperty = Me._TargetSchema.Item(RelationshipPair.TargetPropertyName)
		Next
		Me._SchemaResolved = True
		Return True

	End Function


End Class
End Namespace

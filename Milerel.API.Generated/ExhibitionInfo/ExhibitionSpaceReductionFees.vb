' ExhibitionSpaceReductionFees is a typed collection of ExhibitionSpaceReductionFee objects built
' on BusinessObjectCollection. InitializeClass sets the collection name, namespace and list/item
' types. InitializeSchema then builds the schema, which maps each property to a column of
' XBT_SPACE_REDUCTION_FEE with a composite key of ProductId then EffectiveBeginDate, and adds an
' optional cascading link to Product. Fill(ProductId, EffectiveBeginDate) resets the shared Filter
' to those two key values before loading. Find and FindAll expand the collection and then match
' items in memory. Item, Add, Remove and Expand mostly narrow the base types to this collection's
' item type.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.Logging

Imports Milerel.API.Core


Namespace ExhibitionInfo
	<Serializable(), _
	 Description("ExhibitionSpaceReductionFees"), _
	 Bindable(True), _
	 ListBindable(True)> _
	Partial Public Class ExhibitionSpaceReductionFees
		Inherits BusinessObjectCollection 
	
		''' <summary>
		''' One shared logger for all instances; Shadows hides any same-named logger in the base
		''' class.
		''' </summary>
		Private Shared Shadows ReadOnly _logger As Logger = LogManager.getCurrentClassLogger()
		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name that is already set, for example through the (Name, ParentObject)
			' constructor, is kept; only an empty name falls back to the class name.
			If Name.Length = 0 Then
				name = "ExhibitionSpaceReductionFees"
			End If
			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.ExhibitionInfo
			' _List and _Item hold the interface types, and _ListType and _ItemType hold the API
			' types mapped from them. InitializeSchema falls back to _List.FullName, so _List must
			' be set before that runs.
			_List = getType(ExhibitionSpaceReductionFees)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = getType(ExhibitionSpaceReductionFee)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
			
		End Sub
		''' <summary>
		''' An index out of range returns Nothing instead of throwing. With three items, index 3 or
		''' -1 gives Nothing, and index 2 gives the last item.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ExhibitionSpaceReductionFee
			Get
				If nIndex >= 0 And nIndex < CType(Me, List(Of BusinessObject)).Count Then
					Return CType(MyBase.Item(nIndex), ExhibitionSpaceReductionFee)
				End If
				return nothing
			End Get
		End Property
		''' <summary>
		''' Matching runs over the list returned by Expand, not only the items currently held. Each
		''' BusinessObject is cast to the item type, tested with Match, and the first hit is
		''' returned; if nothing matches, the result is Nothing.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of ExhibitionSpaceReductionFee)) As ExhibitionSpaceReductionFee
			_logger.Debug(businessContext, "Executing Find(Match As Predicate(Of ExhibitionSpaceReductionFee))")
			If Match Is Nothing Then
				Throw(New System.ArgumentNullException("Match"))
			End If
			Dim _list As ExhibitionSpaceReductionFees = Expand()
			Return _list.Select(Of ExhibitionSpaceReductionFee) ( _
						   Function(obj As BusinessObject) CType(obj, ExhibitionSpaceReductionFee)). _
						   Where(New Func(Of ExhibitionSpaceReductionFee, Boolean)(AddressOf Match.Invoke)).FirstOrDefault()
		End Function
		''' <summary>
		''' Works the same way as Find but gathers every match into a new List; if nothing matches,
		''' the result is an empty list rather than Nothing.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of ExhibitionSpaceReductionFee)) As System.Collections.Generic.List(Of ExhibitionSpaceReductionFee)
			_logger.Debug(businessContext, "Executing FindAll(Match As Predicate(Of ExhibitionSpaceReductionFee))")
			If Match Is Nothing Then
				Throw(New System.ArgumentNullException("Match"))
			End If
			Dim _list As ExhibitionSpaceReductionFees = Expand()
			Return _list.Select(Of ExhibitionSpaceReductionFee) ( _
						   Function(obj As BusinessObject) CType(obj, ExhibitionSpaceReductionFee)). _
						   Where(New Func(Of ExhibitionSpaceReductionFee, Boolean)(AddressOf Match.Invoke)).ToList()
		End Function
		''' <summary>
		''' These overloads only log and return the base result typed as this collection, so callers
		''' need no cast.
		''' </summary>
		Public Shadows Function Expand() As ExhibitionSpaceReductionFees
			_logger.Debug(businessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function
		Public Shadows Function Expand(ByVal newFilter As Filter) As ExhibitionSpaceReductionFees
			_logger.Debug(businessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ExhibitionSpaceReductionFees
			_logger.Debug(businessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
		''' <summary>
		''' Filter.Reset clears earlier criteria so they do not combine with these. The filter is
		''' then set on exactly the two key columns from the schema. For example, Fill(42, d) loads
		''' rows with ProductId 42 and EffectiveBeginDate d.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal EffectiveBeginDate As Date)
			_logger.Debug(businessContext, "Executing Fill(ByVal ProductId As Long,ByVal EffectiveBeginDate As Date)")
			Filter.Reset()
			Filter.Add("ProductId", ProductID)
			Filter.Add("EffectiveBeginDate", EffectiveBeginDate)
			Fill()
		End Sub
		''' <summary>
		''' Adds directly to the underlying List(Of BusinessObject) and returns the new item's index
		''' as Count - 1. For example, with two items already present, the added item's index is 2.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As ExhibitionSpaceReductionFee) As Integer
			_logger.Debug(businessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionSpaceReductionFee)")
			CType(Me, List(Of BusinessObject)).Add(Item)
			Return CType(Me, List(Of BusinessObject)).Count - 1
		End Function
		''' <summary>
		''' The base creates and adds the new item; this overload returns it as the typed item.
		''' </summary>
		Public Overridable Overloads Function Add() As ExhibitionSpaceReductionFee
			_logger.Debug(businessContext, "Executing Add()")
			Return MyBase.Add()
		End Function
		Public Overridable Overloads Sub Remove(ByVal Item As ExhibitionSpaceReductionFee)
			_logger.Debug(businessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionSpaceReductionFee)")
			MyBase.Remove(Item)
		End Sub
		''' <summary>
		''' Non-empty arguments override the default schema name (_List.FullName) and the item
		''' caption; empty or missing arguments use the defaults.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim tableSchema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				tableSchema.Name = strFullName
			Else
				tableSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				tableSchema.ItemCaption = strItemCaption
			Else
				tableSchema.ItemCaption = "Exhibition Space Reduction Fee"
			End If
			tableSchema.TableName = "XBT_SPACE_REDUCTION_FEE"
			tableSchema.UsePrimarySearchGroup = True
			tableSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table
			Dim addedByInfo As New StringValuePropertyInfo
			With addedByInfo
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				' AddedBy is required, while ChangedBy further down is not, since only the
				' added-by value has IsRequired set.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			tableSchema.Add(addedByInfo)
			Dim addedOnInfo As New DateValuePropertyInfo
			With addedOnInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			tableSchema.Add(addedOnInfo)
			Dim changedByInfo As New StringValuePropertyInfo
			With changedByInfo
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			tableSchema.Add(changedByInfo)
			Dim changedOnInfo As New DateValuePropertyInfo
			With changedOnInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			tableSchema.Add(changedOnInfo)
			Dim concurrencyIdInfo As New LongValuePropertyInfo
			With concurrencyIdInfo
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' ConcurrencyId is limited to 0 through 999999999999, twelve digits.
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			tableSchema.Add(concurrencyIdInfo)
			Dim effectiveBeginDateInfo As New DateValuePropertyInfo
			With effectiveBeginDateInfo
				.Name = "EffectiveBeginDate"
				.ColumnName = "EFFECTIVE_BEGIN_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Valid from"
				.IsValueType = True
				.IsRequired = True
				' KeyPosition 2 together with ProductId's KeyPosition 1 forms the composite key,
				' which is the same pair that Fill filters on.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			tableSchema.Add(effectiveBeginDateInfo)
			Dim effectiveEndDateInfo As New DateValuePropertyInfo
			With effectiveEndDateInfo
				.Name = "EffectiveEndDate"
				.ColumnName = "EFFECTIVE_END_DATE"
				.Type = GetType(Date)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Valid thru"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
			End With
			tableSchema.Add(effectiveEndDateInfo)
			Dim penaltyPercentageInfo As New DecimalValuePropertyInfo
			With penaltyPercentageInfo
				.Name = "PenaltyPercentage"
				.ColumnName = "PENALTY_PERCENTAGE"
				.Type = GetType(decimal)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Penalty"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PERCENTAGE"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				' Penalty values range from -999.999 to 999.999, allowing three decimal places.
				.MinValue = -999.999D
				.MaxValue = 999.999D
			End With
			tableSchema.Add(penaltyPercentageInfo)
			Dim productIdInfo As New LongValuePropertyInfo
			With productIdInfo
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = True
				.IsRequired = True
				' ProductId is required and marked read-only on update, and it holds key position
				' 1.
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			tableSchema.Add(productIdInfo)
			' ProductInfo links each fee to at most one Product (MinOccurs 0, MaxOccurs 1) by
			' matching ProductId to ProductId, with a cascading relationship type.
			Dim productInfoList As New ListPropertyInfo
			With productInfoList
				.Name = "ProductInfo"
				.Type = GetType(Milerel.API.Generated.ProductInfo.Product)
				.PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Product Info"
				.IsValueType = False
				.AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = Global.TIMSS.Enumerations.RelationshipTypeEnum.Cascading
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("ProductId", "ProductId", True, CType(4, TIMSS.Enumerations.ValuePropogationFlags)))
			End with
			tableSchema.Add(productInfoList)

			' The schema is registered only after every property has been added to it.
			Schemas.Add(tableSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		''' <summary>
		''' Looks up a public static PropertyDescriptors method on the API item type, including
		''' inherited ones through FlattenHierarchy, and returns what it produces. If no such method
		''' exists, it falls back to TypeDescriptor.GetProperties on that type, which applies no
		''' Bindable filter or name ordering.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim t As System.Type = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.ExhibitionInfo.ExhibitionSpaceReductionFee))
			Dim mi As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)
			if mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				Return mi.Invoke(Nothing, Nothing)
			End If
		End Function

	
	End Class
End Namespace

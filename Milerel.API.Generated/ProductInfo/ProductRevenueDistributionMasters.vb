' Defines a typed collection of product revenue distribution master records on top of a generic
' business-object collection base. InitializeClass registers the list and item interface types and
' resolves each to its concrete API type. InitializeSchema then describes the backing view: nine
' value columns, one looked-up code, and a cascading child list of revenue distributions linked on
' the same keys. The typed Fill builds a three-key filter and hands off to the base Fill. Find and
' FindAll search the result of Expand, and the shadowed Expand and Add overloads only cast base
' results to the typed collection or item.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging


Namespace ProductInfo

	<Serializable(), Description("ProductRevenueDistributionMasters"), Bindable(True), ListBindable(True)> 
	Public Class ProductRevenueDistributionMasters

		Inherits BusinessObjectCollection

	    'Class level logger
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' Each constructor forwards its arguments unchanged to the matching base constructor and
		''' adds no setup of its own.
		''' </summary>
		Public Sub New()

			Call MyBase.New()

		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

			Call MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)

			Call MyBase.New(Name, ParentObject)

		End Sub

		''' <summary>
		''' Deserialization constructor; the runtime looks for exactly this parameter list when it
		''' rebuilds a serialized collection, so the signature must stay as it is.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

			Call MyBase.New(info, context)

		End Sub

		Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
			' A name that is already set is kept; only an empty name falls back to the class name.
			If Me.Name.Length = 0 Then
				Me.Name = "ProductRevenueDistributionMasters"
			End If

			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo

			' _List and _Item hold the interface-facing types as declared, while _ListType and
			' _ItemType hold the concrete types the application maps them to. InitializeSchema
			' reads _List.FullName for its default schema name, so this must run before it.
			_List = GetType(ProductRevenueDistributionMasters)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ProductRevenueDistributionMaster)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

		End Sub

		Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ProductRevenueDistributionMaster
			Get
				' An out-of-range index returns Nothing instead of throwing. For example, with
				' three items, index 3 or -1 yields Nothing, so callers must check the result.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return MyBase.Item(nIndex)
				Else
					Return Nothing
				End If

			End Get
		End Property

		Public Function Find(ByVal Match As Predicate(Of ProductRevenueDistributionMaster)) As ProductRevenueDistributionMaster
		    _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductRevenueDistributionMaster))")
			' A null predicate is rejected before Expand runs.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' Searches the expanded collection and returns the first match, or Nothing when no
			' item matches.
			Return Me.Expand().Cast(Of ProductRevenueDistributionMaster).FirstOrDefault(Function(obj) Match(obj))

		End Function

	    Public Function FindAll(ByVal Match As Predicate(Of ProductRevenueDistributionMaster)) As List(Of ProductRevenueDistributionMaster)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductRevenueDistributionMaster))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
	        ' Returns a new List that is empty when nothing matches. Adding to or removing from it
	        ' does not change this collection.
	        Return Me.Expand().Cast(Of ProductRevenueDistributionMaster).Where(Function (obj) Match(obj)).ToList

		End Function

        ''' <summary>
        ''' Shadows hides the base overloads so callers receive the typed collection. CType throws
        ''' InvalidCastException if the base result is not this type.
        ''' </summary>
        Public Shadows Function Expand() As ProductRevenueDistributionMasters
            _logger.Debug(BusinessContext, "Executing Expand()")
           Return CType (MyBase.Expand(), ProductRevenueDistributionMasters)

       End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductRevenueDistributionMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType (MyBase.Expand(newFilter), ProductRevenueDistributionMasters)

        End Function

        ''' <summary>
        ''' Both the filter and the append flag are passed to the base unchanged.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductRevenueDistributionMasters
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType (MyBase.Expand(newFilter, append), ProductRevenueDistributionMasters)

		End Function

		Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal EffectiveBeginDate As Date, ByVal LinkedProductId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal EffectiveBeginDate As Date,ByVal LinkedProductId As Long)")
			' Resetting first keeps conditions from an earlier Fill from narrowing this one. The
			' three names added match the schema properties at key positions 1, 2 and 3, in that
			' same order.
			Filter.Reset()

			Filter.Add ("ProductId", ProductId)
			Filter.Add ("EffectiveBeginDate", EffectiveBeginDate)
			Filter.Add ("LinkedProductId", LinkedProductId)
			' The parameterless Fill runs with the filter just built.
			Call Fill()

		End Sub

        Public Overridable Overloads Function Add(ByVal Item As ProductRevenueDistributionMaster) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductRevenueDistributionMaster)")
			MyBase.Add(Item)
			' Count - 1 is the new item's position when the base appends at the end. For example,
			' adding to a collection of four returns 4.
			Return Me.Count - 1

		End Function

        Public overridable Overloads Function Add() As ProductRevenueDistributionMaster
            _logger.Debug(BusinessContext, "Executing Add()")
           ' The base creates the new item, and it is returned typed.
           Return CType (MyBase.Add(), ProductRevenueDistributionMaster)

		End Function

        Public Overridable Sub Remove(ByVal Item As ProductRevenueDistributionMaster)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductRevenueDistributionMaster)")
			Call MyBase.Remove(Item)

		End Sub

		''' <summary>
		''' An empty or missing argument falls back to _List.FullName for the name and to the fixed
		''' caption for the item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String ="", Optional ByVal strItemCaption As String="")
            _logger.Debug("Entering InitializeSchema")

			Dim oSchema As Schema = Nothing
			oSchema = New Schema()
			If String.IsNullOrEmpty(strFullName) = False Then
				oSchema.Name = strFullName
			Else
				oSchema.Name = _List.FullName
			End If

			If String.IsNullOrEmpty(strItemCaption) = False Then
				oSchema.ItemCaption = strItemCaption
			Else
				oSchema.ItemCaption = "Product Revenue Distribution Master"
			End If

			oSchema.TableName = "PRODUCT_REVENUE_DISTRIBUTION_MASTER"
			oSchema.UsePrimarySearchGroup = True
			' Records come from a view, named by TableName.
			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

			' AddedBy and ChangedBy are non-Unicode strings of 0 to 20 characters.
			Dim p1 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p1
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType (String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20


			End With
			oSchema.Add(p1)

			Dim p2 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p2
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType (Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' The default is computed once, when the schema is built, as the server date with
				' its time dropped. For example, a server time of 14:30 gives midnight of that
				' day.
				.DefaultValue = [Global].App.ServerDateTime.Date

			End With
			oSchema.Add(p2)

			' Unlike AddedBy and AddedOn, the ChangedBy and ChangedOn columns are not marked
			' required.
			Dim p3 As StringValuePropertyInfo = New StringValuePropertyInfo()
			With p3
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType (String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20


			End With
			oSchema.Add(p3)

			Dim p4 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p4
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType (Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public

			End With
			oSchema.Add(p4)

			Dim p5 As LongValuePropertyInfo = New LongValuePropertyInfo()
			With p5
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType (Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				' ConcurrencyId defaults to 0 and is bounded to plus or minus twelve nines.
				.DefaultValue = 0
				.MinValue = -999999999999
				.MaxValue = 999999999999

			End With
			oSchema.Add(p5)

			Dim p6 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p6
				.Name = "EffectiveBeginDate"
				.ColumnName = "EFFECTIVE_BEGIN_DATE"
				.Type = GetType (Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Begin Date"
				.IsValueType = True
				.IsRequired = True
				' The composite key is ProductId (1), EffectiveBeginDate (2) and LinkedProductId
				' (3).
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public

			End With
			oSchema.Add(p6)

			' EffectiveEndDate is neither required nor part of the key.
			Dim p7 As DateValuePropertyInfo = New DateValuePropertyInfo()
			With p7
				.Name = "EffectiveEndDate"
				.ColumnName = "EFFECTIVE_END_DATE"
				.Type = GetType (Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "End Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public

			End With
			oSchema.Add(p7)

			Dim p8 As LongValuePropertyInfo = New LongValuePropertyInfo()
			With p8
				.Name = "LinkedProductId"
				.ColumnName = "LINKED_PRODUCT_ID"
				.Type = GetType (Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Linked Product Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				' LinkedProductId defaults to 0 and cannot be negative, whereas ProductId allows
				' negatives down to the same bound and has no default.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999

			End With
			oSchema.Add(p8)

			Dim p9 As LongValuePropertyInfo = New LongValuePropertyInfo()
			With p9
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType (Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = -999999999999
				.MaxValue = 999999999999

			End With
			oSchema.Add(p9)

			' The code is checked against the native lookup, filtered by subsystem ORD and type
			' DISTRIBUTION_METHOD. Both parameters pass False as their third argument.
			Dim p10 As New CodePropertyInfo()
			With p10
				.LookupType = LookupEnums.LookupConfigType.Native
				.LookupName = "AppCodeLookup"
				.Name = "DistributionMethodCode"
				.ColumnName = "DISTRIBUTION_METHOD_CODE"
				.Type = GetType (String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Distribution Method Code"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add (new CodeParameter ("Subsystem", "ORD", False))
				.Parameters.Add (new CodeParameter ("Type", "DISTRIBUTION_METHOD", False))

			End With
			OSchema.Add(p10)

			' RevenueAccounts is the child list of revenue distributions. Its relationship is
			' cascading, with MinOccurs and MaxOccurs both set to 0.
			Dim p11 As New ListPropertyInfo()
			With p11
                .Name = "RevenueAccounts"
				.Type = GetType (ProductRevenueDistributions) 
				.PropertyType = PropertyTypeEnum.List
				.Caption = "Revenue Accounts"
				.IsValueType = False
				.AccessModifier = AccessModifiers.Public
				.Relationship.TargetCollectionInterface = Gettype (ProductRevenueDistributions)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 0
				.Relationship.RelationshipType = RelationshipTypeEnum.Cascading

				' The three pairs flagged true are exactly the three key columns.
				' DistributionMethodCode and EffectiveEndDate are paired with false, and all five
				' pairs propagate values with ValuePropogationFlags.Copy.
				.Relationship.Add(new RelationshipPair("ProductId","ProductId", true, ValuePropogationFlags.Copy))
				.Relationship.Add(new RelationshipPair("DistributionMethodCode","DistributionMethodCode", false, ValuePropogationFlags.Copy))
				.Relationship.Add(new RelationshipPair("LinkedProductId","LinkedProductId", true, ValuePropogationFlags.Copy))
				.Relationship.Add(new RelationshipPair("EffectiveBeginDate","EffectiveBeginDate", true, ValuePropogationFlags.Copy))
				.Relationship.Add(new RelationshipPair("EffectiveEndDate","EffectiveEndDate", false, ValuePropogationFlags.Copy))


			End With
			Oschema.Add(p11)

            ' The schema is registered only after all eleven properties have been added to it.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
		End Sub

		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			'This method BETTER be over-ridden in the DO class... that is, the concrete class used by the
			'consuming developer. This default implementation is only sufficient for interfaces that
			'don't actually get instantiated (like IAddress).

			Dim thisType As System.Type = [Global].App.GetAPITypeForInterface(GetType ( ProductRevenueDistributionMaster)) 

			' FlattenHierarchy together with Static finds a public static PropertyDescriptors that
			' the concrete type inherits, not only one it declares itself.
			Dim propDesc As System.Reflection.MethodInfo = thisType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
			If propDesc Is Nothing Then
				'Not a concrete class OR the Schema for this DO is invalid.
				Return TypeDescriptor.GetProperties(thisType)
			Else
				' The method is static and takes no arguments, so both the target and the argument
				' list are Nothing. The object result is returned as the descriptor collection.
				Return propDesc.Invoke(Nothing, Nothing)
			End If

		End Function

	End Class

End Namespace

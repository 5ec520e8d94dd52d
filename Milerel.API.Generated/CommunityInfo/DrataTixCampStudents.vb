Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Strings = System.String
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CommunityInfo
	''' <summary>
	''' A serializable, bindable collection of DrataTixCampStudent records stored in USR_Y_CAMP_STUDENT.
	''' </summary>
	<Serializable(), Description("DrataTixCampStudents"), Bindable(True), ListBindable(True)>
	Public Class DrataTixCampStudents
		Inherits Milerel.API.Core.BusinessObjectCollection

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Standard constructor for a business object.  This
		''' constructor is essentially a template for constructors
		''' that must be written with every new business object.
		''' This constructor should not do anything.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
	
		''' <summary>
		''' Standard constructor for a business object.  This
		''' constructor is essentially a template for constructors
		''' that must be written with every new business object.
		''' This constructor should not do anything.
		''' </summary>
		Public Sub New(ByVal UserId As Strings, ByVal OrgId As Strings, ByVal OrgUnitId As Strings)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Serialization constructor for a business object.  It is not
		''' expected that this method will be used other than by the 
		''' serialization process itself.
		''' </summary>
		Public Sub New(ByVal Name As Strings, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Serialization constructor for a business object.  It is not
		''' expected that this method will be used other than by the 
		''' serialization process itself.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' Called by the serialization process to rebuild the collection from a stream.
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' InitializeCollection
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()") 

			' A name passed in through the (Name, ParentObject) constructor is kept. The default
			' name is used only when the name is empty.
			If (Me.Name.Length = 0) Then
				Me.Name = "DrataTixCampStudents"
			End If
			Me.MilerelNamespace = NamespaceEnum.CommunityInfo
			_List = GetType(DrataTixCampStudents)
			' The concrete list and item types are resolved through the application, so they may
			' be different types from DrataTixCampStudents and DrataTixCampStudent.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(DrataTixCampStudent)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()") 
		End Sub

		''' <summary>
		''' Implements the Item property.  This is the complementary Get/Set method to the Item method.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DrataTixCampStudent
			Get
				' Out-of-range indexes, negative ones included, return Nothing instead of
				' throwing, so callers must check the result for Nothing.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), DrataTixCampStudent)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Searches the DrataTixCampStudents object for the first occurrance of the Match predicate.
		''' </summary>
		Public Function Find(ByVal Match As Predicate(Of DrataTixCampStudent)) As DrataTixCampStudent
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DrataTixCampStudent))")
	
			' A null predicate is rejected before Expand runs, so no expansion work is done for an
			' invalid call.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			
			' The search runs over the collection that Expand() returns, not over Me. Results
			' therefore follow whatever Expand yields, not just the items currently loaded.
			Dim oExpanded As DrataTixCampStudents = Expand()

			' Returns Nothing when no item matches.
			Return oExpanded.Select(Function(obj) CType(obj, DrataTixCampStudent)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Searches the DrataTixCampStudents object for all occurances of the Match predicate.
		''' </summary>
		Public Function FindAll(ByVal Match As Predicate(Of DrataTixCampStudent)) As List(Of DrataTixCampStudent)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DrataTixCampStudent))")
	
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
	
			Dim oExpanded As DrataTixCampStudents = Expand()

			' Returns an empty list, not Nothing, when no item matches.
			Return oExpanded.Select(Function(obj) CType(obj, DrataTixCampStudent)).Where(Function(obj) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Implements the Expand method.  This method overrides the base instance method and provides code level support for 
		''' temporarily filtering the persisted business object data.
		''' </summary>
		Public Overloads Function Expand() As DrataTixCampStudents
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), DrataTixCampStudents)
		End Function

		''' <summary>
		''' Implements the Expand method.  This method overrides the base instance method and provides code level support for 
		''' temporarily filtering the persisted business object data.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As DrataTixCampStudents
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' The filter applies only to the returned collection and is described as temporary
			' over the persisted data.
			Return CType(MyBase.Expand(newFilter), DrataTixCampStudents)
		End Function

		''' <summary>
		''' Implements the Expand method.  This method overrides the base instance method and provides code level support for 
		''' temporarily filtering the persisted business object data.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DrataTixCampStudents
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), DrataTixCampStudents)
		End Function

		''' <summary>
		''' Overload of Fill.  This convienience method allows the caller to pass the unique identifier
		''' for a business object directly into the Fill method without having to set up the filter and 
		''' call Fill directly.  This approach expects the business object to be identified by a single
		''' primary search.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Int64, ByVal CmtSeqNumber As Int64)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal CmtSeqNumber As Long)")
			
			' Reset must come first. Otherwise earlier filter entries would combine with the two
			' key values below and could narrow or empty the result.
			Me.Filter.Reset()
			' The filter takes string values, so the keys go in through CStr. The names must match
			' the schema property names exactly, or the filter will not bind to the key columns.
			Me.Filter.Add("ProductId", CStr(ProductId))
			Me.Filter.Add("CmtSeqNumber", CStr(CmtSeqNumber))
			
			Fill()
		End Sub

		''' <summary>
		''' Adds a business object to the collection.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As DrataTixCampStudent) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DrataTixCampStudent)")
			MyBase.Add(Item)
			' This assumes the base Add appends at the end. With 3 items before the call, Count
			' becomes 4 and the method returns 3.
			Return Me.Count -1 'Index of current item is count -1 because it is zero based.
		End Function

		''' <summary>
		''' Adds a business object to the collection.
		''' </summary>
		Public Overridable Shadows Function Add() As DrataTixCampStudent
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), DrataTixCampStudent)
		End Function

		''' <summary>
		''' Removes a business object from the collection.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As DrataTixCampStudent)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DrataTixCampStudent)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Implements the InitializeSchema method.  This method always should begin with a call
		''' to the base class implementation of InitializeSchema before attempting any method specific
		''' initialization.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As Strings="", Optional ByVal strItemCaption As Strings="")
			_logger.Debug("Entering InitializeSchema")
	
			'Create new instance of Schema for collection object, which represents the collection object data
			Dim schema As Schema = New Schema()

			' An empty or missing argument falls back to the list type's full name, so named
			' overrides only apply when non-empty.
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name = strFullName
			Else
				schema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption = strItemCaption
			Else
				schema.ItemCaption = "Cmt Y Camp Student"
			End If
			schema.TableName = "USR_Y_CAMP_STUDENT"
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			''' <summary>
			''' Product ID property
			''' </summary>
			Dim ProductId As LongValuePropertyInfo = New LongValuePropertyInfo
			With ProductId
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				' Twelve nines is the upper bound shared by the key and concurrency columns of
				' type NUMERIC_ID.
				.MaxValue = 999999999999
			End With
			schema.Add(ProductId)

			''' <summary>
			''' CMT Sequence Number property
			''' </summary>
			Dim CmtSeqNumber As LongValuePropertyInfo = New LongValuePropertyInfo
			With CmtSeqNumber
				.Name = "CmtSeqNumber"
				.ColumnName = "USR_SEQ_NO"
				.Type = GetType(Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Seq Number"
				' Only the sequence number is auto-numbered. ProductId has no generator, so it
				' must be set before a new record is saved.
				.IsAutoNumbered = True
				.IsValueType = True
				' ProductId and CmtSeqNumber form the composite key in this order, the same pair
				' that Fill(ProductId, CmtSeqNumber) filters on.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			schema.Add(CmtSeqNumber)

			''' <summary>
			''' Customer ID property
			''' </summary>
			Dim CmtMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtMasterCustomerId
				.Name = "CmtMasterCustomerId"
				.ColumnName = "USR_MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Master Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' The maximum length comes from the cached "CUS" / "CUSTOMER_ID_LENGTH"
				' application parameter and is read each time the schema is built, so changing
				' that parameter changes this limit without a code change. CInt throws if the
				' stored value is not numeric, which makes schema initialization fail.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
				' Values are stored in upper case, so searches on this column should compare
				' upper-case text.
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			schema.Add(CmtMasterCustomerId)

			''' <summary>
			''' Sub customer ID property
			''' </summary>
			Dim CmtSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			With CmtSubCustomerId
				.Name = "CmtSubCustomerId"
				.ColumnName = "USR_SUB_CUSTOMER_ID"
				.Type = GetType(Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Sub Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				' Both SUB_SEQUENCE columns allow 0 through 999.
				.MaxValue = 999
			End With
			schema.Add(CmtSubCustomerId)

			''' <summary>
			''' Name property
			''' </summary>
			Dim CmtName As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtName
				.Name = "CmtName"
				.ColumnName = "USR_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			schema.Add(CmtName)

			''' <summary>
			''' Group code property
			''' </summary>
			Dim CmtGroupCode As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtGroupCode
				' The property name is spelled "CmtGroupcode", unlike the local variable. Filters,
				' binding and lookups by name must use this exact spelling.
				.Name = "CmtGroupcode"
				.ColumnName = "USR_GROUPCODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Groupcode"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			schema.Add(CmtGroupCode)

			''' <summary>
			''' Added by property
			''' </summary>
			Dim AddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
			With AddedBy
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			schema.Add(AddedBy)

			''' <summary>
			''' Added on property
			''' </summary>
			Dim AddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
			With AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' The default is the server date with the time part dropped, taken once when
				' InitializeSchema runs. For example, a schema built at 15:40 gives a default of
				' midnight on that day, and every record added through that schema gets the same
				' date.
				.DefaultValue = [Global].App.ServerDateTime.Date
			End With
			schema.Add(AddedOn)

			''' <summary>
			''' Changed by property
			''' </summary>
			Dim ChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
			With ChangedBy
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed By"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			schema.Add(ChangedBy)

			''' <summary>
			''' Changed on property
			''' </summary>
			Dim ChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
			With ChangedOn
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			schema.Add(ChangedOn)

			''' <summary>
			''' Concurrency control field
			''' </summary>
			Dim ConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
			With ConcurrencyId
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				' A new record starts at concurrency 0.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			schema.Add(ConcurrencyId)

			''' <summary>
			''' Gender code
			''' </summary>
			Dim CmtGender As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtGender
				.Name = "CmtGender"
				.ColumnName = "USR_GENDER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Gender"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			schema.Add(CmtGender)

			''' <summary>
			''' Age
			''' </summary>
			Dim CmtAge As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
			With CmtAge
				.Name = "CmtAge"
				.ColumnName = "USR_AGE"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Age"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				' The range is plus or minus eighteen nines, which is wider than any real age.
				' Tighter checks would have to be added elsewhere.
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
			End With
			schema.Add(CmtAge)

			''' <summary>
			''' CMT Group Value property
			''' </summary>
			Dim CmtGroupValue As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtGroupValue
				.Name = "CmtGroupValue"
				.ColumnName = "USR_GROUP_VALUE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Group Value"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
				.Capitalization = CapitalizationRuleEnum.UpperCase
			End With
			schema.Add(CmtGroupValue)

			''' <summary>
			''' CMT Group Name property
			''' </summary>
			Dim CmtGroupName As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtGroupName
				.Name = "CmtGroupName"
				.ColumnName = "USR_GROUP_NAME"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Group Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 100
			End With
			schema.Add(CmtGroupName)

			''' <summary>
			''' CMT order number property
			''' </summary>
			Dim CmtOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo
			With CmtOrderNumber
				.Name = "CmtOrderNumber"
				.ColumnName = "USR_ORDER_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Order Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			schema.Add(CmtOrderNumber)

			''' <summary>
			''' CMT Order Line Seq Number
			''' </summary>
			Dim CmtOrderLineNumber As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
			With CmtOrderLineNumber
				.Name = "CmtOrderLineNumber"
				.ColumnName = "USR_ORDER_LINE_NO"
				.Type = GetType(Int32)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Cmt Order Line Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			schema.Add(CmtOrderLineNumber)

			' The schema is registered only after every property has been added, so the collection
			' never sees a partial layout.
			Me.Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' PropertyDescriptors method
		''' </summary>
		Overloads Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim apiType As System.Type = [Global].App.GetAPITypeForInterface(GetType(DrataTixCampStudent))
			' Looks for a public static PropertyDescriptors method on the concrete API type.
			' FlattenHierarchy lets it find one declared on a base class.
			Dim mi As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.[Static] Or Reflection.BindingFlags.[Public] Or Reflection.BindingFlags.FlattenHierarchy)
			' If the concrete type has no such method, descriptors come from plain TypeDescriptor
			' reflection over that type instead.
			If (mi Is Nothing) Then
				Return TypeDescriptor.GetProperties(apiType)
			End If
			' Invoke gets Nothing as the target because the method is static, and Nothing as the
			' arguments because it takes none.
			Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End Function

	End Class
End Namespace

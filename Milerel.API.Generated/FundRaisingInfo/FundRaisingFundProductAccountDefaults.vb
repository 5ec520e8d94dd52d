' Defines a typed collection of fund product account default records, built on
' BusinessObjectCollection. InitializeClass records the list and item types and resolves their
' concrete API types through [Global].App. InitializeSchema describes the backing table, its
' columns and a three-part key of organization, organization unit and fund. Fill(org, unit, fund)
' resets the shared Filter with those three values and then runs the base Fill. The typed Item,
' Add, Remove and Expand members shadow the base ones, so they apply only when called through this
' type, and Find and FindAll search the expanded collection.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core


Namespace FundRaisingInfo
	''' <summary>
	''' The component-model attributes mark the collection as bindable and list-bindable for
	''' data-binding consumers, and Serializable pairs with the SerializationInfo constructor below.
	''' </summary>
	<System.Serializable()> _
	<System.ComponentModel.Description("FundRaisingFundProductAccountDefaults")> _
	<System.ComponentModel.Bindable(true)> _
	<System.ComponentModel.ListBindable(true)> _
	Public Class FundRaisingFundProductAccountDefaults
			Inherits BusinessObjectCollection

        'Initialize the logger
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Each constructor passes straight to the matching base constructor and adds no state of
		''' its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(UserId As [String], OrgId As [String], OrgUnitId As [String])
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds a collection that is named and attached to a parent business object; a non-empty
		''' name given here survives InitializeClass.
		''' </summary>
		Public Sub New(Name As String, ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Used by the runtime when a serialized instance is rebuilt, as the class is marked
		''' Serializable.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub

        ''' <summary>
		''' Initialize the class.
		''' </summary>
		Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced, so a name set earlier through a constructor is kept.
            If Me.Name.Length = 0 Then
				Me.Name = "FundRaisingFundProductAccountDefaults"
			End If

			' _List and _Item hold the declared collection and item types, while _ListType and
			' _ItemType hold the types GetAPITypeForInterface maps them to; InitializeSchema later
			' reads _List.FullName, so _List must be set before a schema is built without a name.
			MilerelNamespace = NamespaceEnum.FundRaisingInfo
			_List = GetType(FundRaisingFundProductAccountDefaults)
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(FundRaisingFundProductAccountDefault)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
		''' Override the base item accessor to get:  1) Auto type conversion, 2) Type-checked item to be returned
		''' </summary>
		Public Shadows ReadOnly Property Item(nIndex As Integer) As FundRaisingFundProductAccountDefault
			Get
				' An index outside 0 to Count - 1 returns Nothing instead of throwing; with Count
				' = 3, index 3 or -1 gives Nothing and index 2 gives the last item. DirectCast
				' throws if a stored element is not this item type.
				If nIndex >= 0 And nIndex < Count Then Return DirectCast(MyBase.Item(nIndex), FundRaisingFundProductAccountDefault)
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Find first item based on the context of the Match predicate and return the item
		''' 
		''' </summary>
		''' <param name="Match"></param>
		Public Function Find(Match As Predicate(Of FundRaisingFundProductAccountDefault)) As FundRaisingFundProductAccountDefault
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingFundProductAccountDefault))")
            ' The predicate is checked before Expand so that a null argument fails without loading
            ' anything.
            If Match Is Nothing Then
				Throw New System.ArgumentNullException("Match")
			End If
			' The search runs over the result of Expand, not directly over the current contents of
			' this instance.
			Dim obj As FundRaisingFundProductAccountDefaults = Me.Expand()
			' The query is lazy, so the predicate stops at the first match in enumeration order;
			' Nothing is returned when no element matches.
			Return (From bo In obj Select DirectCast(bo, FundRaisingFundProductAccountDefault)).Where(Function(bo) Match(bo)).FirstOrDefault()
		End Function

		''' <summary>
		''' Find all items that match specified predicate
		''' 
		''' </summary>
		''' <param name="Match"></param>
		Public Function FindAll(Match As Predicate(Of FundRaisingFundProductAccountDefault)) As List(Of FundRaisingFundProductAccountDefault)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingFundProductAccountDefault))")
            If Match Is Nothing Then
				Throw New System.ArgumentNullException("Match")
			End If
			' Like Find, this searches the expanded collection rather than only the items already
			' held.
			Dim obj As FundRaisingFundProductAccountDefaults = Me.Expand()
			' ToList builds a new list, empty when nothing matches, so adding to or removing from
			' it does not change this collection.
			Return (From bo In obj Select DirectCast(bo, FundRaisingFundProductAccountDefault)).Where(Function(bo) Match(bo)).ToList()
		End Function

		''' <summary>
		''' Should override the standard Expand() function In the base collection to return objects Of
		''' this type.
		''' </summary>
		Public Shadows Function Expand() As FundRaisingFundProductAccountDefaults
            ' Each Expand overload only logs and forwards to the base overload with the same
            ' arguments, converting the result to this collection type on return.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
		End Function

		Public Shadows Function Expand(newFilter As Filter) As FundRaisingFundProductAccountDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
		End Function

		''' <summary>
		''' The append flag is passed unchanged, and its effect is decided by the base Expand.
		''' </summary>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As FundRaisingFundProductAccountDefaults
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
		End Function


	' Define Fill Methods
	Public Overridable Overloads Sub Fill(OrganizationId as String, OrganizationUnitId as String, Fund as String)
        ' Loads the records for one organization, organization unit and fund, which are the three
        ' key columns declared in InitializeSchema.
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Fund As String)")
        ' Reset clears any conditions left on the shared Filter so that earlier criteria are not
        ' combined with these three.
        Filter.Reset()
        ' The names given to Filter.Add match the property names in the schema, not the column
        ' names such as ORG_ID.
        Filter.Add("OrganizationId",OrganizationId)
        Filter.Add("OrganizationUnitId",OrganizationUnitId)
        Filter.Add("Fund",Fund)
        ' The parameterless Fill runs the load using the Filter just built.
        Me.Fill()
    End Sub


        ''' <summary>
        ''' Override the Add method for List so that it returns the index created
        ''' </summary>
        Public Overridable Shadows Function Add(Item As FundRaisingFundProductAccountDefault) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingFundProductAccountDefault)")
            ' The returned index relies on the base Add appending at the end; with 4 items before
            ' the call, Count becomes 5 and 4 is returned.
            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
		''' Override the Add method for List so, 1) Auto type conversion, 2) Type-checked item to be returned
		''' </summary>
		Public Overridable Shadows Function Add() As FundRaisingFundProductAccountDefault
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add creates the new element, and the cast gives callers the typed item
            ' directly, throwing if the base returns some other type.
            Return DirectCast(MyBase.Add(), FundRaisingFundProductAccountDefault)
		End Function


	      ''' <summary>
        ''' Override the Remove method for List so that it accepts the actual object to be passed
        ''' </summary>
	    Public Overridable Shadows Sub Remove(Item As FundRaisingFundProductAccountDefault)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingFundProductAccountDefault)")
	       ' Removal is passed to the base unchanged; this overload only narrows the parameter
	       ' type.
	       MyBase.Remove(Item)
	   End Sub

        ''' <summary>
		''' Initialize the class' schema
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds one Schema for the collection and registers it in Schemas only after every
            ' property description has been added.
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema()

			' An empty or Nothing strFullName falls back to the full name of _List, which
			' InitializeClass sets.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If

			' The item caption follows the same rule, falling back to the fixed caption when no
			' argument is given.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Fundraising Fund Product Account Default"
			End If
			' Properties below map to columns of this table, and UsePrimarySearchGroup together
			' with the Table object type are handed to the Schema as fixed settings.
			objSchema.TableName = "FND_FUND_PRODUCT_ACCOUNT_DEFAULT"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' Define StringValuePropertyInfo to store the property info for property 'AddedBy' 

			Dim objAddedBy1 As New StringValuePropertyInfo

			' Audit field of who created the row; it is required and limited to 0 to 20
			' characters.
			With objAddedBy1
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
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
			objSchema.Add(objAddedBy1)


			' Define DateValuePropertyInfo to store the property info for property 'AddedOn' 

			Dim objAddedOn2 As New DateValuePropertyInfo

			With objAddedOn2
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
				' Date.Today is read when InitializeSchema runs, so the default is the date the
				' schema was built, not the date an item is created.
				.DefaultValue = Date.Today.Date
			End With
			objSchema.Add(objAddedOn2)


			' Define StringValuePropertyInfo to store the property info for property 'AgencyDeferredDiscAccount' 

			Dim objAgencyDeferredDiscAccount3 As New StringValuePropertyInfo

			' This and the other account columns set no IsRequired and no length limits, so those
			' stay at the property info's own defaults.
			With objAgencyDeferredDiscAccount3
				.Name = "AgencyDeferredDiscAccount"
				.ColumnName = "AGENCY_DEFERRED_DISC_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Agency Deferred Discount Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objAgencyDeferredDiscAccount3)


			' Define StringValuePropertyInfo to store the property info for property 'AgencyDiscAccount' 

			Dim objAgencyDiscAccount4 As New StringValuePropertyInfo

			With objAgencyDiscAccount4
				.Name = "AgencyDiscAccount"
				.ColumnName = "AGENCY_DISC_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Agency Discount Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objAgencyDiscAccount4)


			' Define StringValuePropertyInfo to store the property info for property 'ARAccount' 

			Dim objARAccount5 As New StringValuePropertyInfo

			With objARAccount5
				.Name = "ARAccount"
				.ColumnName = "AR_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "AR Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objARAccount5)


			' Define StringValuePropertyInfo to store the property info for property 'ARAccountCompanyNumber' 

			Dim objARAccountCompanyNumber6 As New StringValuePropertyInfo

			' Company number strings are limited to 0 to 5 characters.
			With objARAccountCompanyNumber6
				.Name = "ARAccountCompanyNumber"
				.ColumnName = "AR_ACCOUNT_COMPANY_NUMBER"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "AR Account Company Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMPANY_NUMBER"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 5

			End With
			objSchema.Add(objARAccountCompanyNumber6)


			' Define StringValuePropertyInfo to store the property info for property 'ChangedBy' 

			Dim objChangedBy7 As New StringValuePropertyInfo

			' ChangedBy and ChangedOn, unlike AddedBy and AddedOn, are not marked required and get
			' no default value.
			With objChangedBy7
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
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
			objSchema.Add(objChangedBy7)


			' Define DateValuePropertyInfo to store the property info for property 'ChangedOn' 

			Dim objChangedOn8 As New DateValuePropertyInfo

			With objChangedOn8
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objChangedOn8)


			' Define LongValuePropertyInfo to store the property info for property 'ConcurrencyId' 

			Dim objConcurrencyId9 As New LongValuePropertyInfo

			' Required Int64 column with default 0 and an allowed range of -999999999999 to
			' 999999999999.
			With objConcurrencyId9
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency Id"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -999999999999
				.MaxValue = 999999999999

			End With
			objSchema.Add(objConcurrencyId9)


			' Define StringValuePropertyInfo to store the property info for property 'DeferredRevenueAccount' 

			Dim objDeferredRevenueAccount10 As New StringValuePropertyInfo

			With objDeferredRevenueAccount10
				.Name = "DeferredRevenueAccount"
				.ColumnName = "DEFERRED_REVENUE_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Deferred Revenue Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objDeferredRevenueAccount10)


			' Define StringValuePropertyInfo to store the property info for property 'Fund' 

			Dim objFund11 As New StringValuePropertyInfo

			' KeyPosition 3 makes Fund the last part of the key after OrganizationId (1) and
			' OrganizationUnitId (2); it holds 0 to 24 characters.
			With objFund11
				.Name = "Fund"
				.ColumnName = "FUND"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Fund"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FUND_CODE"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24

			End With
			objSchema.Add(objFund11)


			' Define StringValuePropertyInfo to store the property info for property 'OrganizationId' 

			Dim objOrganizationId12 As New StringValuePropertyInfo

			' First key column; both organization columns share the ORG type reference and an
			' 8-character maximum.
			With objOrganizationId12
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8

			End With
			objSchema.Add(objOrganizationId12)


			' Define StringValuePropertyInfo to store the property info for property 'OrganizationUnitId' 

			Dim objOrganizationUnitId13 As New StringValuePropertyInfo

			With objOrganizationUnitId13
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8

			End With
			objSchema.Add(objOrganizationUnitId13)


			' Define StringValuePropertyInfo to store the property info for property 'PplAccount' 

			Dim objPplAccount14 As New StringValuePropertyInfo

			' PplAccount is read-only on insert and on update, the only property here with either
			' flag set.
			With objPplAccount14
				.Name = "PplAccount"
				.ColumnName = "PPL_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "PPL Account"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objPplAccount14)


			' Define StringValuePropertyInfo to store the property info for property 'RevenueAccount' 

			Dim objRevenueAccount15 As New StringValuePropertyInfo

			With objRevenueAccount15
				.Name = "RevenueAccount"
				.ColumnName = "REVENUE_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Revenue Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objRevenueAccount15)


			' Define StringValuePropertyInfo to store the property info for property 'WriteoffAccount' 

			Dim objWriteoffAccount16 As New StringValuePropertyInfo

			With objWriteoffAccount16
				.Name = "WriteoffAccount"
				.ColumnName = "WRITEOFF_ACCOUNT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Write off Account"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ACCOUNT_NO"
				.AccessModifier = AccessModifiers.Public

			End With
			objSchema.Add(objWriteoffAccount16)


				' The schema is appended only after it is complete, so consumers of Schemas do not
				' see a partly built description.
				Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub


		''' <summary>
		''' Shared, so descriptors can be read without an instance; it resolves the concrete item
		''' type first and asks that type for its descriptors.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim localType As System.Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingFundProductAccountDefault))
			' FlattenHierarchy with Static and Public lets a PropertyDescriptors method inherited
			' from a base class of the item type also be found.
			Dim PDC As System.Reflection.MethodInfo = localType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

			' When the item type has no such method, the standard TypeDescriptor lookup on the
			' concrete type is used instead.
			If PDC Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(localType)
			Else
				' The method is invoked with no instance and no arguments, as a static
				' parameterless call, and its result is cast to the descriptor collection.
				Return DirectCast(PDC.Invoke(Nothing,Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace

Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.Linq
Imports System.ComponentModel

Imports Milerel
Imports Milerel.Logging
Imports Milerel.Core
Imports Milerel.API.Core
Imports Milerel.Contract

Imports TIMSS.Enumerations

Namespace OrderInfo

<Serializable(),Description("OrderDomesticShipCountries"),Bindable(True), ListBindable(True)>
Public Class OrderDomesticShipCountries
	Inherits BusinessObjectCollection

	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	#Region "Sub-New Methods"
		''' <summary>
		''' Constructor. Initializes a new instance of this class.
		''' </summary>
		Public Sub New
		End Sub
	
		''' <summary>
		''' Constructor. Initializes a new instance of this class.
		''' </summary>
		''' <param name="UserId">User ID (if any) in the context of which the object is created</param>
		''' <param name="OrgId">Organization ID (if any) in the context of which the object is created</param>
		''' <param name="OrgUnitId">Organization Unit ID (if any) in the context of which the object is created</param>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
	
		''' <summary>
		''' Constructor. Initializes a new instance of this class with a known object name and BDS parent.
		''' </summary>
		''' <param name="Name">Name to assign to this object</param>
		''' <param name="ParentObject">BDS parent of this object</param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
	
		''' <summary>
		''' Constructor. Initializes a new instance of this class with serialized data.
		''' </summary>
		''' <param name="info">Serialization info</param>
		''' <param name="context">Steaming context</param>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' Required so the class, which is marked Serializable, can be rebuilt from serialized
			' data.
			MyBase.New(info, context)
		End Sub
	#End Region

	#Region "Initialize"
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' The default name applies only when none was given, so a name passed to the (Name,
			' ParentObject) constructor is kept.
			If Me.Name.Length = 0 Then
				Me.Name = "OrderDomesticShipCountries"
			End If

			Me.MilerelNamespace = NamespaceEnum.OrderInfo
			Me._List = GetType(OrderDomesticShipCountries)
			' The list and item types are resolved through App.GetAPITypeForInterface, not used
			' directly. _List must be set before InitializeSchema reads its FullName.
			Me._ListType = App.GetAPITypeForInterface(Me._List)
			Me._Item = GetType(OrderDomesticShipCountry)
			Me._ItemType = App.GetAPITypeForInterface(Me._Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub
	#End Region

	#Region "Strongly-Typed Item Access"
		''' <summary>
		''' Shadows the base indexer so callers get the typed item without casting.
		''' </summary>
		Public Shadows Default ReadOnly Property Item(nIndex As Integer) As OrderDomesticShipCountry
			Get
				' Out-of-range or negative indexes return Nothing instead of throwing. With 2
				' items, Item(2) and Item(-1) are both Nothing.
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return CType(MyBase.Item(nIndex), OrderDomesticShipCountry)
				Else
					Return Nothing
				End If
			End Get
		End Property
	#End Region

	#Region "Find Method"
		''' <summary>
		''' Finds the first Order Domestic Ship Country object which matches a condition
		''' </summary>
		''' <param name="Match">Delegate referencing a method containing code used to find the desired item</param>
		''' <returns>The Order Domestic Ship Country object which matches the condition</returns>
		''' <remarks>Expand() method must have been previously called on this collection.</remarks>
		Public Function Find(ByVal Match As Predicate(Of OrderDomesticShipCountry)) As OrderDomesticShipCountry
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDomesticShipCountry))")

			' The null check comes before Expand(), so a missing predicate fails without loading
			' anything.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' Find re-runs Expand() with no filter on every call, so each search reloads the
			' collection before matching.
			Dim _expandedList = Expand()

			' DirectCast throws InvalidCastException if any expanded element is not an
			' OrderDomesticShipCountry. Nothing is skipped silently.
			Dim _ExpandedListAsType = (From obj As BusinessObject
										In _expandedList
										Select DirectCast(obj, OrderDomesticShipCountry))

			Dim _findResult = (From obj As OrderDomesticShipCountry
								In _ExpandedListAsType
								Where Match(obj))

			' Returns Nothing when no element matches.
			Return _findResult.FirstOrDefault()
		End Function
	#End Region


	#Region "FindAll Method"
		''' <summary>
		''' Finds all Order Domestic Ship Country objects which match a condition
		''' </summary>
		''' <param name="Match">Delegate referencing a method containing code used to find the desired items</param>
		''' <returns>List of Order Domestic Ship Country objects which match the condition</returns>
		''' <remarks>Expand() method must have been previously called on this collection.</remarks>
		Public Function FindAll(ByVal Match As Predicate(Of OrderDomesticShipCountry)) As List(Of OrderDomesticShipCountry)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDomesticShipCountry))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' As with Find, every call re-expands the whole collection first.
			Dim _expandedList = Expand()

			Dim _ExpandedListAsType = (From obj As BusinessObject
										In _expandedList
										Select DirectCast(obj, OrderDomesticShipCountry))

			Dim _findResult = (From obj As OrderDomesticShipCountry
								In _ExpandedListAsType
								Where Match(obj))

			' When nothing matches, this returns an empty list rather than Nothing.
			Return _findResult.ToList()
		End Function
	#End Region

	#Region "Expand Methods"
		''' <summary>
		''' Expands the collection with no filter.
		''' </summary>
		Public Shadows Function Expand() As OrderDomesticShipCountries
			_logger.Debug(BusinessContext, "Executing Expand()")
			' CType fails if the base expand returns anything other than this collection type.
			Return CType(MyBase.Expand(), OrderDomesticShipCountries)
		End Function

		''' <summary>
		''' Expands the collection with a specified filter.
		''' </summary>
		''' <param name="newFilter">New filter to use for the expand operation</param>
		Public Shadows Function Expand(newFilter As Filter) As OrderDomesticShipCountries
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), OrderDomesticShipCountries)
		End Function

		''' <summary>
		''' Expands the collection by either adding to it, or replacing it.
		''' </summary>
		''' <param name="newFilter">New filter to use for the expand operation</param>
		''' <param name="append">True to append to the collection, False to replace it</param>
		Public Shadows Function Expand(newFilter As Filter, append As Boolean) As OrderDomesticShipCountries
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' append = True adds the loaded rows to the existing items, while False replaces them.
			Return CType(MyBase.Expand(newFilter, append), OrderDomesticShipCountries)
		End Function
	#End Region

	#Region "Fill Methods"
		''' <summary>
		''' Fills the collection filtered by organization, organization unit and country.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CountryCode As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CountryCode As String)")
			' The filter is cleared first so keys from an earlier Fill or Expand don't narrow this
			' load as well.
			Filter.Reset()

			' These three keys are the schema key columns in KeyPosition order 1, 2, 3.
			Filter.Add("OrganizationId", OrganizationId)
			Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Filter.Add("CountryCode", CountryCode)

			Fill()
		End Sub
	#End Region

	#Region "Add and Remove Methods"
		Public Overridable Overloads Function Add(ByVal Item As OrderInfo.OrderDomesticShipCountry) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDomesticShipCountry)")
			MyBase.Add(Item)
			' Returns Count - 1 after the add. For example, adding to a list that held 3 items
			' returns 3.
			Return Me.Count - 1
		End Function

		Public Overridable Overloads Function Add() As OrderDomesticShipCountry
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), OrderDomesticShipCountry)
		End Function

		''' <summary>
		''' Removes a specified business object from the collection.
		''' </summary>
		''' <param name="Item">Business object to remove</param>
		Public Overridable Overloads Sub Remove(ByVal Item As OrderInfo.OrderDomesticShipCountry)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDomesticShipCountry)")
			MyBase.Remove(Item)
		End Sub
	#End Region


	#Region "InitializeSchema"
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			Dim newSchema As New Schema()

			' Nothing and the empty string both fall back to the list type's full name.
			If Not String.IsNullOrEmpty(strFullName) Then
				newSchema.Name = strFullName
			Else
				newSchema.Name = Me._List.FullName
			End If

			' Nothing and the empty string both fall back to the default caption.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				newSchema.ItemCaption = strItemCaption
			Else
				newSchema.ItemCaption = "Order Domestic Ship Country"
			End If

			' The row key is OrganizationId (1), OrganizationUnitId (2) and CountryCode (3). All
			' three are required and searchable.
			newSchema.TableName = "ORD_DOMESTIC_SHIP_COUNTRY"
			newSchema.UsePrimarySearchGroup = True
			newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

			
				' The four audit columns below are read-only here. Of them, only AddedBy is marked
				' required.
				Dim AddedBy As New StringValuePropertyInfo()
				With AddedBy
					.Name="AddedBy"
					.ColumnName="ADDOPER"
					.Type=GetType(string)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Added by"
					.IsValueType =True
					.IsRequired = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 20
				End With
				newSchema.Add(AddedBy)

			
				Dim AddedOn As New DateValuePropertyInfo()
				With AddedOn
					.Name="AddedOn"
					.ColumnName="ADDDATE"
					.Type=GetType(DateTime)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Added on"
					.IsValueType =True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				newSchema.Add(AddedOn)

			
				Dim ChangedBy As New StringValuePropertyInfo()
				With ChangedBy
					.Name="ChangedBy"
					.ColumnName="MODOPER"
					.Type=GetType(string)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Modified by"
					.IsValueType =True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "USER_ID"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 20
				End With
				newSchema.Add(ChangedBy)

			
				Dim ChangedOn As New DateValuePropertyInfo()
				With ChangedOn
					.Name="ChangedOn"
					.ColumnName="MODDATE"
					.Type=GetType(DateTime)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Modified on"
					.IsValueType =True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = AccessModifiers.Public
				End With
				newSchema.Add(ChangedOn)

			
				Dim ConcurrencyId As New LongValuePropertyInfo()
				With ConcurrencyId
					.Name="ConcurrencyId"
					.ColumnName="CONCURRENCY_ID"
					.Type=GetType(long)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Concurrency ID"
					.IsValueType =True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CONCURRENCY_ID"
					.AccessModifier = AccessModifiers.Public
					' This allows 0 through 999999999999, the largest 12-digit value.
					.MinValue = 0L
					.MaxValue = 999999999999L
				End With
				newSchema.Add(ConcurrencyId)

			
				Dim CountryCode As New StringValuePropertyInfo()
				With CountryCode
					.Name="CountryCode"
					.ColumnName="COUNTRY_CODE"
					.Type=GetType(string)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Country"
					.IsValueType =True
					.IsRequired = True
					'Key Position
					.KeyPosition = 3
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "COUNTRY_CODE"
					.AccessModifier = AccessModifiers.Public
					' Country codes are limited to 5 characters. Organization and unit IDs are
					' limited to 8, and user IDs to 20.
					.MaxLength = 5
				End With
				newSchema.Add(CountryCode)

			
				Dim OrganizationId As New StringValuePropertyInfo()
				With OrganizationId
					.Name="OrganizationId"
					.ColumnName="ORG_ID"
					.Type=GetType(string)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Organization"
					.IsValueType =True
					.IsRequired = True
					'Key Position
					.KeyPosition = 1
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORG"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 8
				End With
				newSchema.Add(OrganizationId)

			
				Dim OrganizationUnitId As New StringValuePropertyInfo()
				With OrganizationUnitId
					.Name="OrganizationUnitId"
					.ColumnName="ORG_UNIT_ID"
					.Type=GetType(string)
					.PropertyType=PropertyTypeEnum.Value
					.Caption="Org Unit"
					.IsValueType =True
					.IsRequired = True
					'Key Position
					.KeyPosition = 2
					.IsAvailableforAdvancedSearch = True
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORG"
					.AccessModifier = AccessModifiers.Public
					.MaxLength = 8
				End With
				newSchema.Add(OrganizationUnitId)

			' The schema is registered only after every property is added, so it is complete when
			' added to Schemas.
			Schemas.Add(newSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
	#End Region

	#Region "Shared Methods"
		''' <summary>
		''' Gives the property descriptors of the concrete item type without needing an instance.
		''' </summary>
		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			Dim _businessObjectType = App.GetAPITypeForInterface(GetType(OrderDomesticShipCountry))
			' FlattenHierarchy also finds a public shared PropertyDescriptors method inherited
			' from a base class.
			Dim _method = _businessObjectType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public)

			If _method Is Nothing Then
				' If there is no such method, this falls back to the standard component-model
				' properties of the type.
				Return ComponentModel.TypeDescriptor.GetProperties(_businessObjectType)
			Else
				' The method is shared and called with no arguments, so it is invoked with Nothing
				' as the target.
				Return CType(_method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	#End Region
End Class
End Namespace

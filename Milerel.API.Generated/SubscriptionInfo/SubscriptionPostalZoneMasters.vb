' A typed collection of SubscriptionPostalZoneMaster items that maps the SUB_POSTAL_ZONE_MASTER
' table through the BusinessObjectCollection base. InitializeClass records the list and item
' types, resolving their concrete API types through App. InitializeSchema then describes the
' columns, with a three-part key of ship-via, country and location. Fill(three codes) turns those
' codes into filter criteria before loading. Find and FindAll search the result of Expand. The
' Add, Remove and Expand overloads pass through to the base and cast what it returns to this
' class's types.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace SubscriptionInfo

	<Serializable(), _
	 System.ComponentModel.Description("SubscriptionPostalZoneMasters"), _
	 System.ComponentModel.Bindable(True), _
	 System.ComponentModel.ListBindable(True)> _
	Public Class SubscriptionPostalZoneMasters
		Inherits BusinessObjectCollection

		''' <summary>
		''' One logger is shared by every instance; the messages bracket initialization and mark
		''' each public call.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
		End Sub

		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Only an empty name is replaced, so a name that is already set is kept.
			If Me.Name.Length = 0 Then Me.Name = "SubscriptionPostalZoneMasters"
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo

			' _List and _Item hold the declared types, while _ListType and _ItemType hold the API
			' types resolved at runtime by App, which may be different classes.
			_List = GetType(SubscriptionPostalZoneMasters)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(SubscriptionPostalZoneMaster)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionPostalZoneMaster
			Get
				' An index outside 0 to Count - 1 returns Nothing instead of throwing: with 3
				' items, index 3 or -1 gives Nothing.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return DirectCast(MyBase.Item(nIndex), SubscriptionPostalZoneMaster)
				End If
				Return Nothing
			End Get
		End Property

		Public Overloads Function Find(ByVal Match As Predicate(Of SubscriptionPostalZoneMaster)) As SubscriptionPostalZoneMaster
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionPostalZoneMaster))")
			' A null predicate is rejected before Expand is called, so no expansion work happens
			' for a bad call.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' The search runs over the collection that Expand returns rather than over Me, casting
			' each entry. It returns the first match in that order, or Nothing when none matches.
			Dim oColl As SubscriptionPostalZoneMasters = Expand()
			Return oColl.Select(Function(obj) DirectCast(obj, SubscriptionPostalZoneMaster)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function

		Public Overloads Function FindAll(ByVal Match As Predicate(Of SubscriptionPostalZoneMaster)) As List(Of SubscriptionPostalZoneMaster)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionPostalZoneMaster))")
			If Match Is Nothing Then Throw New ArgumentNullException("Match")

			' Builds a new List in Expand order; it is empty, not Nothing, when no item matches.
			Dim oColl As SubscriptionPostalZoneMasters = Expand()
			Return oColl.Select(Function(obj) DirectCast(obj, SubscriptionPostalZoneMaster)).Where(Function(obj) Match(obj)).ToList()
		End Function

		Public Overloads Function Expand() As SubscriptionPostalZoneMasters
			_logger.Debug(BusinessContext, "Executing Expand()")
			' DirectCast throws InvalidCastException if the base returns anything other than a
			' SubscriptionPostalZoneMasters.
			Return DirectCast(MyBase.Expand(), SubscriptionPostalZoneMasters)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter) As SubscriptionPostalZoneMasters
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), SubscriptionPostalZoneMasters)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionPostalZoneMasters
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag goes to the base unchanged; this overload only adds the cast.
			Return DirectCast(MyBase.Expand(newFilter, append), SubscriptionPostalZoneMasters)
		End Function

		Public Overridable Overloads Sub Fill(ByVal ShipViaCode As String, ByVal ShipCountryCode As String, ByVal ShipLocationCode As String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal ShipViaCode As String,ByVal ShipCountryCode As String,ByVal ShipLocationCode As String)")
			' The filter is reset first, so the load is driven only by the three values added
			' below.
			Filter.Reset()

			' These filter names match the schema property names that carry KeyPosition 1, 2 and
			' 3, so one call supplies the whole key.
			Filter.Add("ShipViaCode", ShipViaCode)

			Filter.Add("ShipCountryCode", ShipCountryCode)

			Filter.Add("ShipLocationCode", ShipLocationCode)


			' The parameterless Fill performs the load using the filter just built.
			Fill()
		End Sub

		Public Overridable Overloads Function Add(ByVal Item As SubscriptionPostalZoneMaster) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionPostalZoneMaster)")
			' The returned index is Count - 1 after the base add, which is the last position. With
			' 4 items before the call, the count becomes 5 and 4 is returned.
			MyBase.Add(Item)
			Return MyBase.Count - 1
		End Function

		Public Overridable Overloads Function Add() As SubscriptionPostalZoneMaster
			_logger.Debug(BusinessContext, "Executing Add()")
			' The base creates the new entry; the cast exposes it as the typed item.
			Return DirectCast(MyBase.Add(), SubscriptionPostalZoneMaster)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionPostalZoneMaster)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionPostalZoneMaster)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' If either argument is empty, a default is used. The default name comes from _List, which
		''' InitializeClass sets, so that method must run before this one.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim oSchema As New Schema()

			If Not String.IsNullOrEmpty(strFullName) Then
				oSchema.Name = strFullName
			Else
				oSchema.Name = _List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				oSchema.ItemCaption = strItemCaption
			Else
				oSchema.ItemCaption = "Subscription Postal Zone Master"
			End If
			' Every property below maps to a column of this base table.
			oSchema.TableName = "SUB_POSTAL_ZONE_MASTER"
			oSchema.UsePrimarySearchGroup = True

			oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.BaseTable

			Dim oProperty As StringValuePropertyInfo
			Dim oValueProp As DateValuePropertyInfo
			Dim oStringValueProp As StringValuePropertyInfo
			Dim oNumericValueProp As LongValuePropertyInfo
			Dim oCodeProp As CodePropertyInfo

			' AddedBy and AddedOn record creation, and ChangedBy and ChangedOn record the last
			' modification. Only AddedBy is marked required; both user columns allow 20
			' characters.
			oProperty = New StringValuePropertyInfo()
			With oProperty
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpFront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			oSchema.Add(oProperty)

			oValueProp = New DateValuePropertyInfo()
			With oValueProp
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpFront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			oSchema.Add(oValueProp)

			oStringValueProp = New StringValuePropertyInfo()
			With oStringValueProp
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpFront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = AccessModifiers.Public
				.MaxLength = 20
			End With
			oSchema.Add(oStringValueProp)

			oValueProp = New DateValuePropertyInfo()
			With oValueProp
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpFront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			oSchema.Add(oValueProp)

			' ConcurrencyId is limited to the range 0 to 999999999999.
			oNumericValueProp = New LongValuePropertyInfo()
			With oNumericValueProp
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpFront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			oSchema.Add(oNumericValueProp)

			' The three code properties form the key. They are declared in the order country,
			' location, ship-via, but their KeyPosition values are 2, 3 and 1.
			oCodeProp = New CodePropertyInfo()
			With oCodeProp
				' The country code is validated against AppCountryLookup, which takes no
				' parameters.
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCountryLookup"
				.Name = "ShipCountryCode"
				.ColumnName = "SHIP_COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Ship Country"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
			End With
			oSchema.Add(oCodeProp)

			oCodeProp = New CodePropertyInfo()
			With oCodeProp
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ShipLocationCode"
				.ColumnName = "SHIP_LOCATION_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Ship Location"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 3
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' The location lookup is narrowed by the Subsystem SUB and Type SHIP_LOCATION
				' parameters.
				.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
				.Parameters.Add(New CodeParameter("Type", "SHIP_LOCATION", False))
			End With
			oSchema.Add(oCodeProp)

			oCodeProp = New CodePropertyInfo()
			With oCodeProp
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "ShipViaCode"
				.ColumnName = "SHIP_VIA_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Ship-Via"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				' Ship-via uses the same AppCodeLookup as location, but with Subsystem ORD and
				' Type SHIP_VIA.
				.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
				.Parameters.Add(New CodeParameter("Type", "SHIP_VIA", False))
			End With
			oSchema.Add(oCodeProp)

			' The schema is registered only after all of its properties have been added.
			Schemas.Add(oSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' The item's API type is resolved first, so the descriptors describe the concrete
			' class. If that class has a public static PropertyDescriptors method, including one
			' that is inherited, it is called without arguments. Otherwise the standard
			' TypeDescriptor properties of the type are returned.
			Dim oType As Type = App.GetAPITypeForInterface(GetType(SubscriptionPostalZoneMaster))
			Dim data As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If data IsNot Nothing Then
				Return DirectCast(data.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			Else
				Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
			End If
		End Function

	End Class

End Namespace

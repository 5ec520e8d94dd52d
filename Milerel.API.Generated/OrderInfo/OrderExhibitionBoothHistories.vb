' Gives typed access to order exhibition booth history records on top of the untyped
' BusinessObjectCollection base and describes how each record maps to the ORDER_XBT_BOOTH_HISTORY
' table. InitializeClass records the collection and item types in _List and _Item, and
' InitializeSchema reads _List back when no schema name is passed, so it depends on the class
' having been initialized first. The typed members (indexer, Expand, Fill, Add, Remove) delegate
' to the base class and cast its results to this type or to OrderExhibitionBoothHistory. Find and
' FindAll run caller predicates over what Expand returns. PropertyDescriptors resolves the
' concrete item type through reflection for data binding.
Option Explicit On
Option Strict On

Imports Milerel.API.Core

Namespace OrderInfo

	''' <summary>
	''' Serializable works together with the SerializationInfo constructor below for runtime
	''' serialization, and Bindable and ListBindable expose the collection to data-binding
	''' designers.
	''' </summary>
	<Serializable, ComponentModel.Description("OrderExhibitionBoothHistories")> _
	<ComponentModel.Bindable(True)> _
	<ComponentModel.ListBindable(True)> _
	Public Class OrderExhibitionBoothHistories
		Inherits BusinessObjectCollection

		''' <summary>
		''' Shared, so every instance of this collection writes through the same logger.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

		''' <summary>
		''' required for serialization
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Returns a list of OrderExhibitionBoothHistory objects accessible by index.
		''' </summary>
		''' <param name="UserId"></param>
		''' <param name="OrgId"></param>
		''' <param name="OrgUnitId"></param>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			' Passes the user, organization and unit identifiers to the base unchanged; this
			' constructor adds no logic of its own.
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates a collection of OrderInfo.OrderExhibitionBoothHistory. Used when the collection is contained by another object.
		''' </summary>
		''' <param name="Name"></param>
		''' <param name="ParentObject"></param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			' Used when the collection is owned by another business object; the Name given here is
			' kept by InitializeClass, which only assigns a default name when Name is empty.
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' For internal use only.
		''' </summary>
		''' <param name="info"></param>
		''' <param name="context"></param>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Deserialization constructor that the runtime calls when it rebuilds a serialized
			' instance; all state restoration is left to the base class.
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' Keeps a name that a constructor has already set, such as the one passed with a
			' parent object, and only falls back to the class name when Name is empty.
			If Me.Name.Length = 0 Then
				Me.Name = "OrderExhibitionBoothHistories"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
			_List = GetType(OrderExhibitionBoothHistories)
			' The declared types and the types that [Global].App.GetAPITypeForInterface returns
			' for them are stored side by side; PropertyDescriptors uses the same lookup for the
			' item type.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(OrderExhibitionBoothHistory)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Collection property which allows object to be retrieved by index value
		''' </summary>
		''' <param name="nIndex"></param>
		''' <returns></returns>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderExhibitionBoothHistory
			Get
				' Out-of-range indexes return Nothing rather than throwing; with Count = 3,
				' indexes 0 to 2 return items and both -1 and 3 return Nothing. Both sides of And
				' are evaluated, which is harmless here because neither has side effects.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return DirectCast(MyBase.Item(nIndex), OrderExhibitionBoothHistory)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Searches for an element that matches the conditions defined by the specified predicate, and returns the first occurrence within the entire OrderExhibitionBoothHistories list.
		''' </summary>
		''' <param name="Match">a function that returns a Boolean.</param>
		''' <returns>The first element that matches the conditions defined by the specified predicate, if found; otherwise, the default value for type OrderExhibitionBoothHistory.</returns>
		Public Function Find(ByVal Match As Predicate(Of OrderExhibitionBoothHistory)) As OrderExhibitionBoothHistory
			' The log entry carries BusinessContext, unlike the InitializeClass and
			' InitializeSchema entries, which log without it.
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderExhibitionBoothHistory))")
			' A null predicate is rejected before Expand runs, so no reload or filter work happens
			' for invalid input.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Searches the collection returned by Expand(), not a snapshot taken earlier. Each
			' element is cast before Match sees it, so an element of another type raises
			' InvalidCastException. Where is lazy, so FirstOrDefault stops calling Match at the
			' first hit and returns Nothing when nothing matches.
			Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, OrderExhibitionBoothHistory)).Where(Function(obj As OrderExhibitionBoothHistory) Match(obj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Searches for elements that match the conditions defined by the specified predicate, and returns a List containing all the elements found within the entire OrderExhibitionBoothHistories list.
		''' </summary>
		''' <param name="Match">a function that returns a Boolean.</param>
		''' <returns>A list containing OrderExhibitionBoothHistory items found that matched.</returns>
		Public Function FindAll(ByVal Match As Predicate(Of OrderExhibitionBoothHistory)) As List(Of OrderExhibitionBoothHistory)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderExhibitionBoothHistory))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			' Same pipeline as Find, but ToList forces Match to run on every element and keeps all
			' hits in collection order; with no hits it returns an empty list, never Nothing.
			Return Expand().Select(Function(obj As BusinessObject) DirectCast(obj, OrderExhibitionBoothHistory)).Where(Function(obj As OrderExhibitionBoothHistory) Match(obj)).ToList()
		End Function

		''' <summary>
		''' Removes any filter criteria and fills list with all objects.
		''' </summary>
		''' <returns></returns>
		Public Overloads Function Expand() As OrderExhibitionBoothHistories
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' The cast assumes the base Expand returns an OrderExhibitionBoothHistories instance;
			' any other return type throws InvalidCastException here.
			Return DirectCast(MyBase.Expand(), OrderExhibitionBoothHistories)
		End Function

		''' <summary>
		''' Filters list to include items included in newFilter
		''' </summary>
		''' <param name="newFilter"></param>
		''' <returns></returns>
		Public Overloads Function Expand(ByVal newFilter As Filter) As OrderExhibitionBoothHistories
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' Same typed wrapper as Expand(), with the given filter passed to the base unchanged.
			Return DirectCast(MyBase.Expand(newFilter), OrderExhibitionBoothHistories)
		End Function

		''' <summary>
		''' Filters list to include items included in newFilter
		''' </summary>
		''' <param name="newFilter"></param>
		''' <returns></returns>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderExhibitionBoothHistories
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' The append flag is passed through unchanged; how the filtered results combine with
			' current contents is decided by the base Expand.
			Return DirectCast(MyBase.Expand(newFilter, append), OrderExhibitionBoothHistories)
		End Function

		''' <summary>
		''' Retrieve object from database and populate OrderExhibitionBoothHistories
		''' </summary>
		''' <remarks></remarks>
		Public Overridable Overloads Sub Fill(ByVal OrderExhibitionBoothHistoryId As Long)
			' Reset must come before Add so that criteria from an earlier Fill or Expand cannot
			' narrow the key lookup. For example, an ID of 42 becomes the single criterion
			' OrderExhibitionBoothHistoryId = "42" because the filter takes string values.
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderExhibitionBoothHistoryId As Long)")
			' Reset filter
			Filter.Reset()

			' Primary key field: OrderExhibitionBoothHistoryId
			Filter.Add("OrderExhibitionBoothHistoryId", CStr(OrderExhibitionBoothHistoryId))
			' Calls the parameterless base Fill, which loads using the filter just built on the
			' primary key.
			Fill()
		End Sub

		''' <summary>
		''' Adds Item to the OrderExhibitionBoothHistories collection.
		''' </summary>
		''' <param name="Item"></param>
		''' <returns>The index to the Item added</returns>
		Public Overridable Overloads Function Add(ByVal Item As OrderInfo.OrderExhibitionBoothHistory) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderExhibitionBoothHistory)")
			' The parameter is typed, so only OrderExhibitionBoothHistory instances can be added
			' through this overload.
			MyBase.Add(Item)
			' Reports Count - 1 after the base add, which is the new item's index when the base
			' appends at the end; a collection holding 2 items before the call returns 2.
			Return (Me.Count - 1)
		End Function

		''' <summary>
		''' Adds an instance of OrderExhibitionBoothHistory to the OrderExhibitionBoothHistories collection and returns the newly added OrderExhibitionBoothHistory.
		''' </summary>
		''' <returns>The newly added OrderExhibitionBoothHistory.</returns>
		Public Overridable Overloads Function Add() As OrderExhibitionBoothHistory
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The base creates and adds the item; the cast relies on it creating an instance of
			' the registered _Item type.
			Return DirectCast(MyBase.Add(), OrderExhibitionBoothHistory)
		End Function

		''' <summary>
		''' Removes Item from collection.
		''' </summary>
		''' <param name="Item"></param>
		Public Overridable Overloads Sub Remove(ByVal Item As OrderInfo.OrderExhibitionBoothHistory)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderExhibitionBoothHistory)")
			' The typed parameter limits this overload to booth history items; the removal itself
			' is done by the base.
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds one Schema for this collection and registers it through Schemas.Add. Each entry
		''' maps a property Name to a ColumnName and attaches validation metadata: MaxLength,
		''' MinValue/MaxValue, IsRequired and key position.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim s As New Milerel.API.Core.Schema
			' IsNullOrEmpty treats both Nothing and "" as absent, so either falls back to the full
			' name of the collection type stored in _List.
			If Not String.IsNullOrEmpty(strFullName) Then
				s.Name = strFullName
			Else
				s.Name = _List.FullName
			End If
			' The item caption follows the same rule: an empty or missing argument selects the
			' built-in caption.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				s.ItemCaption = strItemCaption
			Else
				s.ItemCaption = "Order Exhibition Booth History"
			End If
			' Records map to this table, and every PropertyInfo below supplies a column of it
			' through ColumnName.
			s.TableName = "ORDER_XBT_BOOTH_HISTORY"
			s.UsePrimarySearchGroup = True
			s.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			'Add Property Infos for each property.
			Dim pi As New Milerel.API.Core.StringValuePropertyInfo
			' AddedBy is one of the required properties and is limited to 20 characters.
			With pi
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			s.Add(pi)

			Dim pi_AddedOn As New Milerel.API.Core.DateValuePropertyInfo
			With pi_AddedOn
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			s.Add(pi_AddedOn)

			' Adjustment square units accept 0 to 99999999.99; the NewAdjustmentSquareUnits entry
			' further down also allows negative values.
			Dim pi_AdjustmentSquareUnits As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_AdjustmentSquareUnits
				.Name = "AdjustmentSquareUnits"
				.ColumnName = "ADJUSTMENT_SQ_UNITS"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Adjustment Square Units"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_SQ_UNITS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 99999999.99D
			End With
			s.Add(pi_AdjustmentSquareUnits)

			' BoothNumber allows 9 characters; NewBoothNumber below is declared with a limit of 6.
			Dim pi_BoothNumber As New Milerel.API.Core.StringValuePropertyInfo
			With pi_BoothNumber
				.Name = "BoothNumber"
				.ColumnName = "BOOTH_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Booth Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_NUMBER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 9
			End With
			s.Add(pi_BoothNumber)

			' Product IDs, like the other NUMERIC_ID properties here, are bounded from 0 to
			' 999999999999.
			Dim pi_BoothProductId As New Milerel.API.Core.LongValuePropertyInfo
			With pi_BoothProductId
				.Name = "BoothProductId"
				.ColumnName = "BOOTH_PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Booth Product ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			s.Add(pi_BoothProductId)

			Dim pi_BoothTypeCode As New Milerel.API.Core.StringValuePropertyInfo
			With pi_BoothTypeCode
				.Name = "BoothTypeCode"
				.ColumnName = "BOOTH_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Booth Type"
				.IsValueType = True
				' IsAvailableforAdvancedSearch is set on only four properties: BoothTypeCode,
				' Length, Location and Width.
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			s.Add(pi_BoothTypeCode)

			Dim pi_ChangeDate As New Milerel.API.Core.DateValuePropertyInfo
			With pi_ChangeDate
				.Name = "ChangeDate"
				.ColumnName = "CHANGE_DATE"
				.Type = GetType(DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Status Date"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' DateTime.Now is read once, when this schema is built, so the default holds the
				' time of schema creation and not the time a record is created.
				.DefaultValue = DateTime.Now
			End With
			s.Add(pi_ChangeDate)

			Dim pi_ChangeTypeCode As New Milerel.API.Core.StringValuePropertyInfo
			With pi_ChangeTypeCode
				.Name = "ChangeTypeCode"
				.ColumnName = "CHANGE_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Change Type"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' ChangeTypeCode is the only string property here that also sets MinLength; 0 adds
				' no lower bound beyond IsRequired.
				.MinLength = 0
				.MaxLength = 20
			End With
			s.Add(pi_ChangeTypeCode)

			Dim pi_Length As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_Length
				.Name = "Length"
				.ColumnName = "LENGTH"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Length"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' Length and Width share the range 0 to 999.99, as do NewLength and NewWidth.
				.MaxValue = 999.99D
			End With
			s.Add(pi_Length)

			Dim pi_Location As New Milerel.API.Core.StringValuePropertyInfo
			With pi_Location
				.Name = "Location"
				.ColumnName = "LOCATION"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Location"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			s.Add(pi_Location)

			Dim pi_NewAdjustmentSquareUnits As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_NewAdjustmentSquareUnits
				.Name = "NewAdjustmentSquareUnits"
				.ColumnName = "NEW_ADJUSTMENT_SQ_UNITS"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Adjusted Square Units"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_SQ_UNITS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Unlike AdjustmentSquareUnits, the new value may be negative, down to
				' -99999999.99.
				.MinValue = -99999999.99D
				.MaxValue = 99999999.99D
			End With
			s.Add(pi_NewAdjustmentSquareUnits)

			Dim pi_NewBoothNumber As New Milerel.API.Core.StringValuePropertyInfo
			With pi_NewBoothNumber
				.Name = "NewBoothNumber"
				.ColumnName = "NEW_BOOTH_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Booth Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_NUMBER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 6
			End With
			s.Add(pi_NewBoothNumber)

			Dim pi_NewBoothProductId As New Milerel.API.Core.LongValuePropertyInfo
			With pi_NewBoothProductId
				.Name = "NewBoothProductId"
				.ColumnName = "NEW_BOOTH_PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Booth Product ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			s.Add(pi_NewBoothProductId)

			Dim pi_NewBoothTypeCode As New Milerel.API.Core.StringValuePropertyInfo
			With pi_NewBoothTypeCode
				.Name = "NewBoothTypeCode"
				.ColumnName = "NEW_BOOTH_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Booth Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			s.Add(pi_NewBoothTypeCode)

			Dim pi_NewLength As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_NewLength
				.Name = "NewLength"
				.ColumnName = "NEW_LENGTH"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Length"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_SMALL"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999.99D
			End With
			s.Add(pi_NewLength)

			Dim pi_NewLocation As New Milerel.API.Core.StringValuePropertyInfo
			With pi_NewLocation
				.Name = "NewLocation"
				.ColumnName = "NEW_LOCATION"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Location"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 24
			End With
			s.Add(pi_NewLocation)

			Dim pi_NewSquareUnits As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_NewSquareUnits
				.Name = "NewSquareUnits"
				.ColumnName = "NEW_SQ_UNITS"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Square Units"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_SQ_UNITS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' NewSquareUnits also admits negatives, while SquareUnits further down starts at
				' 0.
				.MinValue = -99999999.99D
				.MaxValue = 99999999.99D
			End With
			s.Add(pi_NewSquareUnits)

			Dim pi_NewWidth As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_NewWidth
				.Name = "NewWidth"
				.ColumnName = "NEW_WIDTH"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Width"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_SMALL"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999.99D
			End With
			s.Add(pi_NewWidth)

			Dim pi_OrderExhibitionBoothHistoryId As New Milerel.API.Core.LongValuePropertyInfo
			With pi_OrderExhibitionBoothHistoryId
				.Name = "OrderExhibitionBoothHistoryId"
				.ColumnName = "ORDER_XBT_BOOTH_HISTORY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Booth History ID"
				' The history ID is the only key column (KeyPosition = 1) and is marked
				' auto-numbered and not generated upfront. This is the column that
				' Fill(OrderExhibitionBoothHistoryId) filters on.
				.IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			s.Add(pi_OrderExhibitionBoothHistoryId)

			Dim pi_OrderLineNumber As New Milerel.API.Core.IntegerValuePropertyInfo
			With pi_OrderLineNumber
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Line"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The order line number is a required integer from -999 to 999.
				.MinValue = -999
				.MaxValue = 999
			End With
			s.Add(pi_OrderLineNumber)

			Dim pi_OrderNumber As New Milerel.API.Core.StringValuePropertyInfo
			With pi_OrderNumber
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Order numbers are required and limited to 10 characters.
				.MaxLength = 10
			End With
			s.Add(pi_OrderNumber)

			Dim pi_SquareUnits As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_SquareUnits
				.Name = "SquareUnits"
				.ColumnName = "SQ_UNITS"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Square Units"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_SQ_UNITS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 99999999.99D
			End With
			s.Add(pi_SquareUnits)

			Dim pi_Width As New Milerel.API.Core.DecimalValuePropertyInfo
			With pi_Width
				.Name = "Width"
				.ColumnName = "WIDTH"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Width"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999.99D
			End With
			s.Add(pi_Width)

			' The schema is registered only after all property infos have been added to it.
			Schemas.Add(s)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
			' Resolves the concrete type for the item interface through the same mapping
			' InitializeClass uses, so descriptors describe the runtime item type.
			Dim gType As Global.System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderExhibitionBoothHistory))
			' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
			' class of the item type be found as well.
			Dim method As System.Reflection.MethodInfo = gType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If method Is Nothing Then
				' With no such method, the standard TypeDescriptor reflection over the concrete
				' type's properties is used instead.
				Return ComponentModel.TypeDescriptor.GetProperties(gType)
			Else
				' The method is static and takes no arguments, so it is invoked with no target and
				' no argument array; its result must be a PropertyDescriptorCollection or the cast
				' throws.
				Return DirectCast(method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	End Class
End Namespace

#Region "Imports"

Imports Milerel.API.Core
Imports Milerel.Logging

#End Region



Namespace OrderInfo
	''' <summary>
	''' Typed collection of OrderAdvertisingDetail items over the ORDER_ADV_DETAIL table. The
	''' Bindable and ListBindable attributes expose it to data binding as a list.
	''' </summary>
	<System.Serializable(), _
	System.ComponentModel.Description("OrderAdvertisingDetails"), _
	System.ComponentModel.Bindable(True), _
	System.ComponentModel.ListBindable(True)> _
	Public Class OrderAdvertisingDetails
		Inherits Milerel.API.Core.BusinessObjectCollection
		''' <summary>
		''' One logger is shared by every instance of this collection, because the field is Shared
		''' and ReadOnly. Being Shared, it is also never part of an instance's serialized state. The
		''' instance members below pass their BusinessContext with each message, while the two setup
		''' methods log plain text.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

	#Region "Constructor"
		''' <summary>
		''' Each constructor only forwards its arguments to the matching base constructor and adds
		''' nothing of its own. All type-specific setup of this collection lives in InitializeClass
		''' and InitializeSchema instead.
		''' </summary>
		Public Sub New()
			MyBase.New()

		End Sub
		''' <summary>
		''' The user, organization and organization unit IDs go to the base unchanged, with no check
		''' here for Nothing or empty values.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)

		End Sub

		''' <summary>
		''' Used when the collection hangs off another business object. ParentObject reaches the
		''' base as given, so a Nothing parent is not rejected at this level.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)

		End Sub

		''' <summary>
		''' Deserialization constructor. The class is marked Serializable, and when the base type
		''' implements ISerializable the runtime needs this exact signature to restore an instance.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			' Everything restored from info is read by the base; this class declares no instance
			' fields of its own that would need adding to the serialized data.
			MyBase.New(info, context)

		End Sub
	#End Region

	#Region "InitializeClass"
		''' <summary>
		''' Sets the collection's identity in a fixed order: name, namespace, then the list type and
		''' item type, each followed by its looked-up API type. The types set here are later read by
		''' InitializeSchema (through _List) and mirrored by PropertyDescriptors (through the same
		''' item interface lookup).
		''' </summary>
		Protected Overrides Sub InitializeClass()
			' Setup logging passes no BusinessContext, unlike the Find, Expand, Fill, Add and
			' Remove messages further down.
			_logger.Debug("Entering InitializeClass()")
			' The default name is filled in only when none was set, so a name passed to the (Name,
			' ParentObject) constructor is kept.
			If MyBase.Name.Length = 0 Then MyBase.Name = "OrderAdvertisingDetails"
			' The namespace value is the OrderInfo member of the enumeration, matching the VB
			' namespace this class is declared in.
			MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
			' InitializeSchema uses _List for the schema name when no full name is passed. If it
			' ran with _List still Nothing, _List.FullName would raise NullReferenceException.
			_List = GetType(OrderAdvertisingDetails)
			' _ListType is derived from _List, so _List has to be assigned on the line before;
			' swapping the two would look up Nothing. The same dependency holds between _Item and
			' _ItemType below.
			_ListType = App.GetAPITypeForInterface(_List)
			' _Item names the interface type of one element, OrderAdvertisingDetail, which is also
			' the type every typed member of this collection casts to.
			_Item = GetType(OrderAdvertisingDetail)
			' This is the same App.GetAPITypeForInterface lookup on the same item type that the
			' Shared PropertyDescriptors function repeats on its own, since a Shared method cannot
			' read this instance field.
			_ItemType = App.GetAPITypeForInterface(_Item)
			' If any step above throws, this exit message is never written, so a log holding an
			' entry without its matching exit points at where setup stopped.
			_logger.Debug("Exiting InitializeClass()")
		End Sub
	#End Region

	#Region "Properties"

		''' <summary>
		''' Shadows hides the base indexer rather than overriding it. Code that holds this object
		''' through a base-class reference still gets the base Item and an untyped result. The same
		''' holds for the shadowed Find, FindAll, Expand, Add and Remove below.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderAdvertisingDetail
			Get
				' An out-of-range index returns Nothing instead of throwing, so callers must check
				' the result. With Count = 3, indexes 0 to 2 return items, while -1 or 3 return
				' Nothing.
				If nIndex >= 0 And nIndex < Me.Count Then
					' The bounds check above means the base indexer is only reached with a valid
					' index. DirectCast then throws InvalidCastException if the stored element is
					' some other business object type, rather than handing back Nothing as the
					' out-of-range branch does.
					Return DirectCast(MyBase.Item(nIndex), OrderAdvertisingDetail)
				Else
					' Nothing here means only "index out of range"; an in-range slot always goes
					' through the cast above instead.
					Return Nothing
				End If
			End Get
		End Property

	#End Region

	#Region "Find/FindAll"

		''' <summary>
		''' Find and FindAll run the same pipeline and differ only in the last step: FirstOrDefault
		''' stops at the first element the predicate accepts, while ToList goes on through every
		''' element. Me.Expand binds to this class's shadowing Expand, so each search also writes an
		''' Expand log entry and passes its DirectCast.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of OrderAdvertisingDetail)) As OrderAdvertisingDetail
			' Logged before the null check, so even a call that then throws ArgumentNullException
			' leaves this entry in the log.
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderAdvertisingDetail))")
			' Checked before Expand runs, so a null predicate fails at once without loading
			' anything.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' The predicate runs against the result of Expand(), not only the items already held,
			' and only the first match is returned. Nothing comes back when no item matches.
			Return Me.Expand.Select(Of OrderAdvertisingDetail)(Function(obj) obj).Where(Function(obj) Match(CType(obj, OrderAdvertisingDetail))).FirstOrDefault
		End Function

		''' <summary>
		''' Returns a List(Of OrderAdvertisingDetail) rather than this collection type, so the
		''' result has no Fill, Expand or schema of its own.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of OrderAdvertisingDetail)) As List(Of OrderAdvertisingDetail)
			' As in Find, the entry is written before the argument is checked.
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderAdvertisingDetail))")
			' As in Find, a null predicate fails before anything is expanded.
			If Match Is Nothing Then Throw New ArgumentNullException("Match")
			' ToList builds a new List, so adding to or removing from the returned list leaves
			' this collection unchanged; the items in it are the same objects. An empty list,
			' never Nothing, is returned when nothing matches.
			Return Me.Expand.Select(Of OrderAdvertisingDetail)(Function(obj) obj).Where(Function(obj) Match(CType(obj, OrderAdvertisingDetail))).ToList
		End Function
	#End Region

	#Region "Expand/Refresh"

		''' <summary>
		''' The parameterless overload takes no filter, so whatever the base Expand does, it does
		''' with no filter passed from here.
		''' </summary>
		Public Shadows Function Expand() As OrderAdvertisingDetails
			' Each Find and FindAll call reaches this method, so this message appears once per
			' search in addition to the search's own message.
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' DirectCast throws InvalidCastException, rather than returning Nothing, when the base
			' Expand returns a different collection type. The two overloads below behave the same
			' way.
			Return DirectCast(MyBase.Expand, OrderAdvertisingDetails)
		End Function

		''' <summary>
		''' newFilter is passed on as given; nothing here checks it for Nothing before the base sees
		''' it.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As OrderAdvertisingDetails
			' The message names the overload, which tells the three Expand variants apart in the
			' log.
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			' Same narrowing cast as the parameterless overload, with the filter handed through
			' unchanged.
			Return DirectCast(MyBase.Expand(newFilter), OrderAdvertisingDetails)
		End Function

		''' <summary>
		''' The append flag goes to the base unchanged; this overload only narrows the return type.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderAdvertisingDetails
			' The logged text names both parameters so this overload can be told apart from the
			' single-filter one.
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			' Both arguments go to the base in the same order they arrive.
			Return DirectCast(MyBase.Expand(newFilter, append), OrderAdvertisingDetails)
		End Function
	#End Region

	#Region "Fill"

		''' <summary>
		''' Loads the details of one order line. OrderNumber and OrderLineNumber are key positions 1
		''' and 2 in the schema, so together they select by the full composite key.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
			' The logged text is fixed, so the actual order and line values do not appear in this
			' entry.
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
			' Reset clears earlier conditions first. Without it, filters left over from a previous
			' Fill or search would combine with the two key values below and could narrow or empty
			' the result.
			Me.Filter.Reset()
			' The order number goes into the filter exactly as passed, with no trimming and no
			' check against the 10-character limit that InitializeSchema puts on OrderNumber.
			Me.Filter.Add("OrderNumber", OrderNumber)
			' CStr formats the Decimal using the current culture, so the filter text follows the
			' thread's number format. For example, 3D becomes "3", while 1.5D becomes "1.5" or
			' "1,5" depending on the culture.
			Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			' The parameterless Fill runs on this same object after the filter holds only the two
			' key conditions; the Reset above guarantees no other condition from earlier use is
			' still present.
			Me.Fill()
		End Sub
	#End Region

	#Region "Add"

		''' <summary>
		''' Returns an Integer index, unlike the parameterless Add, which returns the new item
		''' itself.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As OrderAdvertisingDetail) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderAdvertisingDetail)")
			' Casting to BusinessObject is a widening conversion, so it cannot fail for a real
			' item, and a Nothing argument stays Nothing. Any value the base call itself returns
			' is not used; the index below comes from Count.
			MyBase.Add(DirectCast(Item, BusinessObject))
			' The returned index is Count - 1, taken after the add, which is the last position.
			' Adding to a collection of 3 items returns 3.
			Return Me.Count - 1
		End Function

		''' <summary>
		''' This overload takes no item and returns the one the base creates, already typed as
		''' OrderAdvertisingDetail.
		''' </summary>
		Public Overridable Shadows Function Add() As OrderAdvertisingDetail
			' Logged before the base call, so a failing cast below still leaves this entry.
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' Returns the new item created by the base Add. DirectCast throws InvalidCastException
			' when the base returns an object that is not an OrderAdvertisingDetail.
			Return DirectCast(MyBase.Add, OrderAdvertisingDetail)
		End Function

	#End Region

	#Region "Remove"
		''' <summary>
		''' Whether the item is actually in the collection is not checked here; the base receives it
		''' either way.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As OrderAdvertisingDetail)
			' Logged before the base call, so the entry is written even when removal then fails.
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderAdvertisingDetail)")
			' The typed item is passed to the base by widening conversion, so no cast can fail at
			' this step.
			MyBase.Remove(Item)
		End Sub

	#End Region

	#Region "InitializeSchema"
		''' <summary>
		''' Builds the column and relationship schema. The Name strings set here are what other code
		''' refers to as text, such as "OrderNumber" and "OrderLineNumber" in Fill and the property
		''' names inside the relationship pairs below. Renaming a Name breaks those string
		''' references.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' The entry and exit messages bracket the whole schema build, including the cached
			' parameter lookup for the agency customer ID length.
			_logger.Debug("Entering InitializeSchema")
			' The schema is filled in locally and only handed to the collection at the end, so a
			' failure part-way through never leaves a half-built schema registered.
			Dim c As New Milerel.API.Core.Schema
			' A null or empty argument falls back to a default: the list type's full name for the
			' schema name and "Order Advertising Detail" for the caption.
			If Not String.IsNullOrEmpty(strFullName) Then c.Name = strFullName Else c.Name = _List.FullName
			' For example, passing Nothing or "" yields the caption "Order Advertising Detail",
			' and any other text is used unchanged.
			If Not String.IsNullOrEmpty(strItemCaption) Then c.ItemCaption = strItemCaption Else c.ItemCaption = "Order Advertising Detail"
			' Every ColumnName below is a column of this one table.
			c.TableName = "ORDER_ADV_DETAIL"
			' The primary search group flag is switched on for this schema.
			c.UsePrimarySearchGroup = True
			' Marks the database object behind the schema as a table rather than another kind of
			' object.
			c.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

			' Each column follows the same pattern: a PropertyInfo subclass matching the .Type
			' (string, date, decimal, long, integer or boolean), filled in a With block and added
			' to c. Name is the property name other code uses as text, and ColumnName is the
			' database column it maps to.
			Dim adColorWebmediaCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With adColorWebmediaCodeInfo
				' The property name and the column name differ only in spelling convention here;
				' other columns map to quite different column names, such as AddedBy to ADDOPER.
				.Name = "AdColorWebmediaCode"
				.ColumnName = "AD_COLOR_WEBMEDIA_CODE"
				.Type = GetType(String)
				' PropertyType Value marks a plain column; the four entries at the end use List
				' instead.
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Color/Webmedia"
				' IsValueType is True on every column in this schema and False only on the four
				' list properties.
				.IsValueType = True
				' Every value column here sets IsNumberGeneratedUpfront to False, including the
				' two key columns.
				.IsNumberGeneratedUpfront = False
				' Every value column here sets Unicode to False.
				.Unicode = False
				' TypeRef here is a plain SQL type name, while other columns name a domain such as
				' USER_ID, CODE_CODE or ORDER_NO.
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' MinLength 0 lets an empty string through. The same 0 to 8000 length range is
				' used by the other plain varchar code columns in this schema.
				.MinLength = 0
				.MaxLength = 8000
			End With
			' Columns are added to c one by one in the order they are built, each immediately
			' after its With block.
			c.Add(adColorWebmediaCodeInfo)

			Dim adDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With adDateInfo
				.Name = "AdDate"
				.ColumnName = "AD_DATE"
				' Date columns set no minimum, maximum or default anywhere in this schema.
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ad Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			' AdDate carries no IsRequired setting, so only the audit, key, organization,
			' ConcurrencyId and InsertionOrderNumber entries are marked required.
			c.Add(adDateInfo)

			Dim addedByInfo As New Milerel.API.Core.StringValuePropertyInfo
			With addedByInfo
				.Name = "AddedBy"
				' AddedBy maps to ADDOPER and ChangedBy to MODOPER, so the property names do not
				' follow the column names for the audit fields.
				.ColumnName = "ADDOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				' AddedBy and AddedOn are required. ChangedBy and ChangedOn below are not.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' USER_ID domain with a 0 to 20 length range, the same limits ChangedBy uses.
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
			End With
			c.Add(addedByInfo)

			Dim addedOnInfo As New Milerel.API.Core.DateValuePropertyInfo
			With addedOnInfo
				.Name = "AddedOn"
				' AddedOn maps to ADDDATE, pairing with ChangedOn on MODDATE.
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(addedOnInfo)

			Dim adPremiumPositionCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With adPremiumPositionCodeInfo
				.Name = "AdPremiumPositionCode"
				.ColumnName = "AD_PREMIUM_POSITION_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Prem. Position"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			c.Add(adPremiumPositionCodeInfo)

			Dim adSizeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With adSizeCodeInfo
				.Name = "AdSizeCode"
				.ColumnName = "AD_SIZE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ad Size"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			c.Add(adSizeCodeInfo)

			' First decimal column, built on DecimalValuePropertyInfo with a PERCENTAGE_LONG
			' domain.
			Dim adSizePercentInfo As New Milerel.API.Core.DecimalValuePropertyInfo
			With adSizePercentInfo
				.Name = "AdSizePercent"
				.ColumnName = "AD_SIZE_PCT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ad Size Percent"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PERCENTAGE_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' A new value starts at the lower bound, 0, so the default sits exactly on the
				' edge of the allowed range.
				.DefaultValue = 0
				.MinValue = 0
				' Up to six integer digits and eight decimal places: 999999.99999999 is the
				' largest accepted value. The default and the minimum are both 0.
				.MaxValue = 999999.99999999D
			End With
			c.Add(adSizePercentInfo)

			Dim adTypeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With adTypeCodeInfo
				.Name = "AdTypeCode"
				.ColumnName = "AD_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ad Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			c.Add(adTypeCodeInfo)

			Dim advertisementDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
			With advertisementDescriptionInfo
				.Name = "AdvertisementDescription"
				.ColumnName = "ADVERTISEMENT_DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Advertisement Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Only an upper length bound of 50 is set here; no MinLength is assigned for this
				' column.
				.MaxLength = 50
			End With
			c.Add(advertisementDescriptionInfo)

			' A Long is used because the upper bound 999999999999 is larger than the Integer
			' maximum of 2147483647.
			Dim advertisementIdInfo As New Milerel.API.Core.LongValuePropertyInfo
			With advertisementIdInfo
				.Name = "AdvertisementId"
				.ColumnName = "ADVERTISEMENT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Advertisement ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' Twelve-digit range from 0 to 999999999999, the same range used by the other
				' NUMERIC_ID columns here (IssueSeq, LinkedProductId, LinkedSubProductId,
				' SupplementSeq).
				.MaxValue = 999999999999
			End With
			c.Add(advertisementIdInfo)

			Dim advertisementStatusCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With advertisementStatusCodeInfo
				.Name = "AdvertisementStatusCode"
				.ColumnName = "ADVERTISEMENT_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Advertisement Status"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' CODE_CODE columns here mostly use a 0 to 24 length range.
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(advertisementStatusCodeInfo)

			Dim advertisementTextInfo As New Milerel.API.Core.StringValuePropertyInfo
			With advertisementTextInfo
				.Name = "AdvertisementText"
				.ColumnName = "ADVERTISEMENT_TEXT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Ad Text"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' COMMENTS_LONG domain with a 0 to 2000 length range, the same limits as Comments.
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 2000
			End With
			c.Add(advertisementTextInfo)

			Dim advertisementTypeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With advertisementTypeCodeInfo
				.Name = "AdvertisementTypeCode"
				.ColumnName = "ADVERTISEMENT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				' Shares the caption "Ad Type" with AdTypeCode, so the two can only be told apart
				' by Name and column, not by caption.
				.Caption = "Ad Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(advertisementTypeCodeInfo)

			Dim advertiserTearSheetQuantityInfo As New Milerel.API.Core.DecimalValuePropertyInfo
			With advertiserTearSheetQuantityInfo
				.Name = "AdvertiserTearSheetQuantity"
				.ColumnName = "ADVERTISER_TEAR_SHEET_QTY"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Advertiser Tear Sheet Quantity"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' Declared with the plain numeric TypeRef, as are AgencyTearSheetQuantity and
				' OrderLineNumber.
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' Stored as Decimal but limited to 0 through 999. AgencyTearSheetQuantity below
				' uses the same range.
				.MaxValue = 999
			End With
			c.Add(advertiserTearSheetQuantityInfo)

			Dim advertisingRateCardYearCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With advertisingRateCardYearCodeInfo
				.Name = "AdvertisingRateCardYearCode"
				.ColumnName = "ADV_RATE_CARD_YEAR_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Rate Card Yr"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				' No length limits are assigned to this CODE_CODE column.
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(advertisingRateCardYearCodeInfo)

			Dim agencyMasterCustomerIDInfo As New Milerel.API.Core.StringValuePropertyInfo
			With agencyMasterCustomerIDInfo
				.Name = "AgencyMasterCustomerID"
				' The column name is abbreviated differently from the property name, so the
				' mapping cannot be derived from the name.
				.ColumnName = "ADV_AGENCY_MAST_CUST_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Agency Master Customer ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' CUSTOMER_ID domain, the one string column whose length limit is looked up at run
				' time rather than written here.
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				' The limit is read from the cached "CUS" / "CUSTOMER_ID_LENGTH" application
				' parameter every time the schema is built, not fixed here. Changing that
				' parameter changes how long an agency master customer ID may be. CInt raises an
				' exception when the parameter value can't be converted to an integer, and that
				' stops the whole schema from being built.
				.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			' The cached parameter lookup for this column runs with a freshly created
			' BusinessContext, not with this collection's own BusinessContext.
			c.Add(agencyMasterCustomerIDInfo)

			Dim agencySubCustomerIDInfo As New Milerel.API.Core.IntegerValuePropertyInfo
			With agencySubCustomerIDInfo
				.Name = "AgencySubCustomerID"
				' Held as Integer, which easily covers the 0 to 999 range set below.
				.ColumnName = "ADV_AGENCY_SUB_CUST_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Agency Sub ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' SUB_SEQUENCE is the domain for this integer column.
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Defaults to 0 and is limited to 0 through 999. It takes part in the agency
				' customer link together with the master ID.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 999
			End With
			c.Add(agencySubCustomerIDInfo)

			Dim agencyTearSheetQuantityInfo As New Milerel.API.Core.DecimalValuePropertyInfo
			With agencyTearSheetQuantityInfo
				.Name = "AgencyTearSheetQuantity"
				.ColumnName = "AGENCY_TEAR_SHEET_QTY"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Agency Tear Sheet Quantity"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			c.Add(agencyTearSheetQuantityInfo)

			Dim artDueDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With artDueDateInfo
				.Name = "ArtDueDate"
				.ColumnName = "ART_DUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Art Due"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(artDueDateInfo)

			Dim artReceivedDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With artReceivedDateInfo
				.Name = "ArtReceivedDate"
				.ColumnName = "ART_RECEIVED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Art Received"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(artReceivedDateInfo)

			Dim associatedProductTypeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With associatedProductTypeCodeInfo
				.Name = "AssociatedProductTypeCode"
				.ColumnName = "ASSOCIATED_PRODUCT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Associated Product Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' AssociatedProductTypeCode is a varchar with a 24-character maximum rather than
				' the 8000 used by other plain varchar codes, and it sets no MinLength.
				.MaxLength = 24
			End With
			c.Add(associatedProductTypeCodeInfo)

			Dim availableToInvoiceDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With availableToInvoiceDateInfo
				.Name = "AvailableToInvoiceDate"
				.ColumnName = "AVAILABLE_TO_INVOICE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Available on Invoice"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(availableToInvoiceDateInfo)

			Dim bleedInstructionsInfo As New Milerel.API.Core.StringValuePropertyInfo
			With bleedInstructionsInfo
				.Name = "BleedInstructions"
				.ColumnName = "BLEED_INSTRUCTIONS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Bleed Instructions"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' MEDIUM_DESCRIPTION columns here are limited to 50 characters.
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			c.Add(bleedInstructionsInfo)

			Dim boothNumberInfo As New Milerel.API.Core.StringValuePropertyInfo
			With boothNumberInfo
				.Name = "BoothNumber"
				' The booth number is stored as text with the wide 0 to 8000 varchar range.
				.ColumnName = "BOOTH_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Booth Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			c.Add(boothNumberInfo)

			Dim cameraReadyDueDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With cameraReadyDueDateInfo
				.Name = "CameraReadyDueDate"
				.ColumnName = "CAMERA_READY_DUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Camera Ready Due"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(cameraReadyDueDateInfo)

			Dim cameraReadyReceivedDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With cameraReadyReceivedDateInfo
				.Name = "CameraReadyReceivedDate"
				.ColumnName = "CAMERA_READY_RECEIVED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Camera Ready Received"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(cameraReadyReceivedDateInfo)

			Dim changedByInfo As New Milerel.API.Core.StringValuePropertyInfo
			With changedByInfo
				.Name = "ChangedBy"
				' Not required, so a new detail line can be saved with no modifying user set.
				.ColumnName = "MODOPER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
			End With
			c.Add(changedByInfo)

			Dim changedOnInfo As New Milerel.API.Core.DateValuePropertyInfo
			With changedOnInfo
				.Name = "ChangedOn"
				' ChangedOn, like ChangedBy, has no IsRequired setting.
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(changedOnInfo)

			Dim commentsInfo As New Milerel.API.Core.StringValuePropertyInfo
			With commentsInfo
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 2000
			End With
			c.Add(commentsInfo)

			Dim concurrencyIdInfo As New Milerel.API.Core.LongValuePropertyInfo
			With concurrencyIdInfo
				.Name = "ConcurrencyId"
				' The CONCURRENCY_ID domain is named the same as the column.
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Required and starts at 0. The range is symmetric, from -999999999999 to
				' 999999999999, so negative values pass validation.
				.DefaultValue = 0
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			c.Add(concurrencyIdInfo)

			Dim copyDueDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With copyDueDateInfo
				.Name = "CopyDueDate"
				.ColumnName = "COPY_DUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Copy Due"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(copyDueDateInfo)

			Dim copyReceivedDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With copyReceivedDateInfo
				.Name = "CopyReceivedDate"
				.ColumnName = "COPY_RECEIVED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Copy Received"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(copyReceivedDateInfo)

			Dim creditsFulfillFreqFlagInfo As New Milerel.API.Core.BooleanValuePropertyInfo
			With creditsFulfillFreqFlagInfo
				.Name = "CreditsFulfillFreqFlag"
				.ColumnName = "CREDITS_FULFILL_FREQ_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Fulfills Freq"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' YES_NO flags are stored as Boolean and, like HouseAdFlag and PsaAdFlag, start as
				' False.
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			c.Add(creditsFulfillFreqFlagInfo)

			Dim digitalFileDueDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With digitalFileDueDateInfo
				.Name = "DigitalFileDueDate"
				.ColumnName = "DIGITAL_FILE_DUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Digital File Due Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(digitalFileDueDateInfo)

			Dim digitalFileReceivedDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With digitalFileReceivedDateInfo
				.Name = "DigitalFileReceivedDate"
				.ColumnName = "DIGITAL_FILE_RECEIVED_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Digital File Received Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(digitalFileReceivedDateInfo)

			Dim directoryDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
			With directoryDescriptionInfo
				.Name = "DirectoryDescription"
				.ColumnName = "DIRECTORY_DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Directory Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Only an upper length bound of 2000 is set; no MinLength is assigned.
				.MaxLength = 2000
			End With
			c.Add(directoryDescriptionInfo)

			Dim directoryNameInfo As New Milerel.API.Core.StringValuePropertyInfo
			With directoryNameInfo
				.Name = "DirectoryName"
				.ColumnName = "DIRECTORY_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Directory Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' DirectoryName is a varchar limited to 200 characters, with no MinLength set.
				.MaxLength = 200
			End With
			c.Add(directoryNameInfo)

			Dim earnedPagePercentInfo As New Milerel.API.Core.DecimalValuePropertyInfo
			With earnedPagePercentInfo
				.Name = "EarnedPagePercent"
				.ColumnName = "EARNED_PAGE_PCT"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Earned Page"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' PERCENTAGE here, against PERCENTAGE_LONG on AdSizePercent; the two use different
				' ranges.
				.TypeRef = "PERCENTAGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Unlike AdSizePercent, this allows negatives, from -999.999 to 999.999 with three
				' decimal places, and sets no default.
				.MinValue = -999.999D
				.MaxValue = 999.999D
			End With
			c.Add(earnedPagePercentInfo)

			Dim endPageInfo As New Milerel.API.Core.StringValuePropertyInfo
			With endPageInfo
				.Name = "EndPage"
				.ColumnName = "END_PAGE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "End Page"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Pages are held as strings of at most 12 characters, so StartPage and EndPage
				' compare as text, not as numbers; for example "10" sorts before "9".
				.MaxLength = 12
			End With
			c.Add(endPageInfo)

			Dim exhibitionCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With exhibitionCodeInfo
				.Name = "ExhibitionCode"
				.ColumnName = "EXHIBITION_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Exhibition"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(exhibitionCodeInfo)

			Dim frequencyCreditQuantityInfo As New Milerel.API.Core.LongValuePropertyInfo
			With frequencyCreditQuantityInfo
				.Name = "FrequencyCreditQuantity"
				.ColumnName = "FREQUENCY_CREDIT_QTY"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Freq"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' QUANTITY columns here use a ten-digit range from 0 to 9999999999, the same as
				' WordCount.
				.TypeRef = "QUANTITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				' The upper bound 9999999999 exceeds the Integer maximum of 2147483647, which is
				' why this column is a Long.
				.MaxValue = 9999999999
			End With
			c.Add(frequencyCreditQuantityInfo)

			Dim houseAdFlagInfo As New Milerel.API.Core.BooleanValuePropertyInfo
			With houseAdFlagInfo
				.Name = "HouseAdFlag"
				.ColumnName = "HOUSE_AD_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "House"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			c.Add(houseAdFlagInfo)

			Dim insertionOrderNumberInfo As New Milerel.API.Core.StringValuePropertyInfo
			With insertionOrderNumberInfo
				' Required, yet no length limits are assigned to it here.
				.Name = "InsertionOrderNumber"
				.ColumnName = "INSERTION_ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Insertion No"
				.IsValueType = True
				' Required, and it is the only required column outside the audit fields, the keys,
				' the organization columns and ConcurrencyId.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(insertionOrderNumberInfo)

			Dim invoiceRuleCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With invoiceRuleCodeInfo
				.Name = "InvoiceRuleCode"
				.ColumnName = "INVOICE_RULE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Invoice Rule"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(invoiceRuleCodeInfo)

			Dim issueDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With issueDateInfo
				.Name = "IssueDate"
				.ColumnName = "ISSUE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Issue Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(issueDateInfo)

			Dim issueDescriptionInfo As New Milerel.API.Core.StringValuePropertyInfo
			With issueDescriptionInfo
				.Name = "IssueDescription"
				.ColumnName = "ISSUE_DESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Issue Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			c.Add(issueDescriptionInfo)

			Dim issueSeqInfo As New Milerel.API.Core.LongValuePropertyInfo
			With issueSeqInfo
				.Name = "IssueSeq"
				.ColumnName = "ISSUE_SEQ"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Issue"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			c.Add(issueSeqInfo)

			Dim linkedParentProductInfo As New Milerel.API.Core.StringValuePropertyInfo
			With linkedParentProductInfo
				.Name = "LinkedParentProduct"
				.ColumnName = "LINKED_PARENT_PRODUCT"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Linked Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' PRODUCT_CODE columns use the 0 to 24 length range.
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(linkedParentProductInfo)

			Dim linkedProductCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With linkedProductCodeInfo
				.Name = "LinkedProductCode"
				.ColumnName = "LINKED_PRODUCT_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Linked Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(linkedProductCodeInfo)

			Dim linkedProductIdInfo As New Milerel.API.Core.LongValuePropertyInfo
			With linkedProductIdInfo
				.Name = "LinkedProductId"
				.ColumnName = "LINKED_PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Linked Product ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			c.Add(linkedProductIdInfo)

			Dim linkedProductSubsystemInfo As New Milerel.API.Core.StringValuePropertyInfo
			With linkedProductSubsystemInfo
				.Name = "LinkedProductSubsystem"
				.ColumnName = "LINKED_PRODUCT_SUBSYSTEM"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Linked Subsystem"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' SUBSYSTEM_CODE limits this column to 4 characters.
				.TypeRef = "SUBSYSTEM_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 4
			End With
			c.Add(linkedProductSubsystemInfo)

			Dim linkedProductTypeCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With linkedProductTypeCodeInfo
				.Name = "LinkedProductTypeCode"
				.ColumnName = "LINKED_PRODUCT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Linked Product Type"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(linkedProductTypeCodeInfo)

			Dim linkedSubProductIdInfo As New Milerel.API.Core.LongValuePropertyInfo
			With linkedSubProductIdInfo
				.Name = "LinkedSubProductId"
				.ColumnName = "LINKED_SUBPRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Linked Sub Product Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			c.Add(linkedSubProductIdInfo)

			Dim masterProductFlagInfo As New Milerel.API.Core.BooleanValuePropertyInfo
			With masterProductFlagInfo
				.Name = "MasterProductFlag"
				.ColumnName = "MASTER_PRODUCT_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Product Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				' No DefaultValue is set here, unlike the other YES_NO flags in this schema, which
				' default to False.
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(masterProductFlagInfo)

			Dim newReuseCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With newReuseCodeInfo
				.Name = "NewReuseCode"
				.ColumnName = "NEW_REUSE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "New Reuse"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(newReuseCodeInfo)

			Dim orderLineNumberInfo As New Milerel.API.Core.DecimalValuePropertyInfo
			With orderLineNumberInfo
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				' Decimal type, matching the Decimal parameter Fill takes for this key.
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Line"
				.IsValueType = True
				.IsRequired = True
				' Key position 2, after OrderNumber at position 1. The pair identifies a detail
				' line, and Fill filters on exactly these two. The value is a Decimal limited to
				' -999 through 999.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Negative line numbers down to -999 pass validation.
				.MinValue = -999
				.MaxValue = 999
			End With
			c.Add(orderLineNumberInfo)

			Dim orderNumberInfo As New Milerel.API.Core.StringValuePropertyInfo
			With orderNumberInfo
				.Name = "OrderNumber"
				' ORDER_NO is both the column name and the TypeRef domain.
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsRequired = True
				' Key position 1 of the composite key, at most 10 characters.
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 10
			End With
			c.Add(orderNumberInfo)

			Dim organizationIdInfo As New Milerel.API.Core.StringValuePropertyInfo
			With organizationIdInfo
				.Name = "OrganizationId"
				' ORG domain with a 0 to 8 length range, the same as OrganizationUnitId.
				.ColumnName = "ORG_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Organization"
				.IsValueType = True
				' OrganizationId and OrganizationUnitId are required and also form part of the
				' linked product match below.
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			c.Add(organizationIdInfo)

			Dim organizationUnitIdInfo As New Milerel.API.Core.StringValuePropertyInfo
			With organizationUnitIdInfo
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Org Unit"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8
			End With
			c.Add(organizationUnitIdInfo)

			Dim pageOrientationCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With pageOrientationCodeInfo
				.Name = "PageOrientationCode"
				.ColumnName = "PAGE_ORIENTATION_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				' No length limits are assigned to this CODE_CODE column, the same as
				' PagePositionCode.
				.Caption = "Orientation"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(pageOrientationCodeInfo)

			Dim pagePositionCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With pagePositionCodeInfo
				.Name = "PagePositionCode"
				.ColumnName = "PAGE_POSITION_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Page Position"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(pagePositionCodeInfo)

			Dim positionRequestInfo As New Milerel.API.Core.StringValuePropertyInfo
			With positionRequestInfo
				.Name = "PositionRequest"
				.ColumnName = "POSITION_REQUEST"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Position Requested"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			c.Add(positionRequestInfo)

			Dim proofSheetSentDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With proofSheetSentDateInfo
				.Name = "ProofSheetSentDate"
				.ColumnName = "PROOF_SHEET_SENT_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Proof Sheet Sent"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(proofSheetSentDateInfo)

			Dim psaAdFlagInfo As New Milerel.API.Core.BooleanValuePropertyInfo
			With psaAdFlagInfo
				.Name = "PsaAdFlag"
				.ColumnName = "PSA_AD_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "PSA"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = False
			End With
			c.Add(psaAdFlagInfo)

			Dim readerServiceCardNumberInfo As New Milerel.API.Core.StringValuePropertyInfo
			With readerServiceCardNumberInfo
				.Name = "ReaderServiceCardNumber"
				.ColumnName = "READER_SERVICE_CARD_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Reader Service Card No"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 8000
			End With
			c.Add(readerServiceCardNumberInfo)

			Dim redirectUrlInfo As New Milerel.API.Core.StringValuePropertyInfo
			With redirectUrlInfo
				.Name = "RedirectUrl"
				' URL domain with a 0 to 150 length range.
				.ColumnName = "REDIRECT_URL"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Redirect URL"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "URL"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 150
			End With
			c.Add(redirectUrlInfo)

			Dim sectionCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With sectionCodeInfo
				.Name = "SectionCode"
				.ColumnName = "SECTION_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Section"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(sectionCodeInfo)

			Dim signatureDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With signatureDateInfo
				.Name = "SignatureDate"
				.ColumnName = "SIGNATURE_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Signature Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(signatureDateInfo)

			Dim specialInstructionsInfo As New Milerel.API.Core.StringValuePropertyInfo
			With specialInstructionsInfo
				.Name = "SpecialInstructions"
				.ColumnName = "SPECIAL_INSTRUCTIONS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Special Instructions"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 50
			End With
			c.Add(specialInstructionsInfo)

			Dim startPageInfo As New Milerel.API.Core.StringValuePropertyInfo
			With startPageInfo
				.Name = "StartPage"
				.ColumnName = "START_PAGE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Start Page"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 12
			End With
			c.Add(startPageInfo)

			Dim supplementSeqInfo As New Milerel.API.Core.LongValuePropertyInfo
			With supplementSeqInfo
				.Name = "SupplementSeq"
				.ColumnName = "SUPPLEMENT_SEQ"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Supp Sequence"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			c.Add(supplementSeqInfo)

			Dim tearSheetSentDateInfo As New Milerel.API.Core.DateValuePropertyInfo
			With tearSheetSentDateInfo
				.Name = "TearSheetSentDate"
				.ColumnName = "TEAR_SHEET_SENT_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Tear Sheet Sent"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			c.Add(tearSheetSentDateInfo)

			Dim webDeliveryMethodCodeInfo As New Milerel.API.Core.StringValuePropertyInfo
			With webDeliveryMethodCodeInfo
				.Name = "WebDeliveryMethodCode"
				.ColumnName = "WEB_DELIVERY_METHOD_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Web Delivery Method"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 24
			End With
			c.Add(webDeliveryMethodCodeInfo)

			Dim wordCountInfo As New Milerel.API.Core.LongValuePropertyInfo
			With wordCountInfo
				.Name = "WordCount"
				.ColumnName = "WORD_COUNT"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				' The caption has no space in it, unlike the other captions.
				.Caption = "WordCount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' Starts at 0, which is also the lower bound.
				.DefaultValue = 0
				.MinValue = 0
				.MaxValue = 9999999999
			End With
			c.Add(wordCountInfo)

			' From here on the entries are ListPropertyInfo relationships to other business
			' objects. They set no ColumnName, use PropertyType List and have IsValueType False.
			Dim advertisementInfo As New Milerel.API.Core.ListPropertyInfo
			With advertisementInfo
				.Name = "Advertisement"
				' .Type names the related item type, while TargetCollectionInterface below names
				' its collection type.
				.Type = GetType(Milerel.API.Generated.AdvertisingInfo.Advertisement)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Advertisement"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The target collection type is Advertisements, the collection matching the
				' Advertisement item type above.
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.Advertisements)
				' MinOccurs 0 and MaxOccurs 1 mean a detail line refers to at most one
				' advertisement and may refer to none. The match is on AdvertisementId alone.
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				' All four relationships here are of the Prerequisite type with 0 to 1
				' occurrences.
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' In each RelationshipPair the first name is a property of this detail line and
				' the second a property of the related object, as the AgencyMasterCustomerID to
				' MasterCustomerId pair below shows.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AdvertisementId", "AdvertisementId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			c.Add(advertisementInfo)

			Dim advertisingAdSizeInfo As New Milerel.API.Core.ListPropertyInfo
			With advertisingAdSizeInfo
				.Name = "AdvertisingAdSize"
				' The related item type is AdvertisingAdSize, with AdvertisingAdSizes as its
				' collection.
				.Type = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingAdSize)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Advertising Ad Size"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.AdvertisingInfo.AdvertisingAdSizes)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' The ad size is matched on AdSizeCode alone, with no organization columns. It too
				' may be absent.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AdSizeCode", "AdSizeCode", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			' Added to c after the Advertisement relationship, in the order the relationships are
			' built.
			c.Add(advertisingAdSizeInfo)

			Dim agencyCustomerInfo As New Milerel.API.Core.ListPropertyInfo
			With agencyCustomerInfo
				.Name = "AgencyCustomerInfo"
				' The property name AgencyCustomerInfo differs from the related type name
				' Customer, so code must refer to it by the name set here.
				.Type = GetType(Milerel.API.Generated.CustomerInfo.Customer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Agency Customer Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.CustomerInfo.Customers)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' The agency customer is matched on both pairs, AgencyMasterCustomerID to
				' MasterCustomerId and AgencySubCustomerID to SubCustomerId. Because the sub ID
				' defaults to 0, a line that only has a master ID set looks for sub ID 0.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AgencyMasterCustomerID", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				' Both pairs must hold together, so a customer with a matching master ID but a
				' different sub ID does not match.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("AgencySubCustomerID", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			' The agency relationship reads AgencyMasterCustomerID, whose length limit came from
			' the cached parameter earlier in this method.
			c.Add(agencyCustomerInfo)

			Dim linkedProductInfo As New Milerel.API.Core.ListPropertyInfo
			With linkedProductInfo
				.Name = "LinkedProductInfo"
				' The related item type is Product, with Products as its collection.
				.Type = GetType(Milerel.API.Generated.ProductInfo.Product)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Linked Product Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
				.Relationship.MinOccurs = 0
				.Relationship.MaxOccurs = 1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
				' The linked product is matched on LinkedProductId together with the line's
				' OrganizationId and OrganizationUnitId. The same product ID under a different
				' organization or unit resolves to a different product, or to none.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("LinkedProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				' OrganizationId and OrganizationUnitId are themselves required columns here, so
				' every saved line carries values for these two pairs.
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("OrganizationId", "OrganizationId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				.Relationship.Add(New Milerel.API.Core.RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
			End With
			' This is the last relationship added before the schema is registered.
			c.Add(linkedProductInfo)

			' The schema is registered only after every property and relationship has been added
			' to it.
			MyBase.Schemas.Add(c)
			' Reached only when every column and relationship was added and the schema registered.
			_logger.Debug("Exiting InitializeSchema")
		End Sub
	#End Region

		''' <summary>
		''' Shared, so callers can get descriptors without an instance. It looks for a public static
		''' PropertyDescriptors on the concrete item type, including inherited ones through
		''' FlattenHierarchy. If there is none, it falls back to TypeDescriptor.GetProperties.
		''' </summary>
		Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

			' The concrete API type is resolved from the item interface on every call, since a
			' Shared method has no access to the _ItemType an instance stores.
			Dim apiType As Type = App.GetAPITypeForInterface(GetType(Milerel.API.Generated.OrderInfo.OrderAdvertisingDetail))
			' GetMethod by name alone raises AmbiguousMatchException when more than one public
			' static PropertyDescriptors overload is visible on the type.
			Dim propMethod As Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			' The fallback is used when the resolved type exposes no public static
			' PropertyDescriptors method.
			If propMethod Is Nothing Then
				' TypeDescriptor.GetProperties describes the public properties of the resolved
				' type, so the result still covers the item's properties even without a custom
				' method.
				Return System.ComponentModel.TypeDescriptor.GetProperties(apiType)
			Else
				' The method is invoked with no instance and no arguments, so the one found must
				' be static and take no parameters, or Invoke throws.
				Return DirectCast(propMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If

		End Function

	End Class
End Namespace

' Exposes the rows of the CUS_ORDER_BATCH_CREDIT_CARD_VW database view as a typed, data-bindable
' collection of CustomerOrderBatchCreditCardView items on top of BusinessObjectCollection.
' InitializeClass records the list and item types, and App may map them to other concrete types.
' InitializeSchema then describes every column, with a composite key in positions 1 to 8. Fill
' resets the shared Filter, sets one criterion per key column and then runs the base load. Find
' and FindAll test a predicate against the items that Expand returns. The other members are typed
' wrappers that cast whatever the base collection returns.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations


Namespace CustomerInfo
	''' <summary>
	''' Serializable works with the SerializationInfo constructor below, and the Bindable and
	''' ListBindable attributes mark the collection for use as a bound list.
	''' </summary>
	<Serializable(), _
	Description("CustomerOrderBatchCreditCardViewList"), _
	Bindable(True), _
	ListBindable(True)>
	Public Class CustomerOrderBatchCreditCardViewList
		Inherits BusinessObjectCollection
		''' <summary>
		''' Shared by every instance of this class; the Debug calls only trace which member ran.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		''' <summary>
		''' Leaves all setup to the base class.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization unit ids to the base class unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds the list under a parent business object with the given name, which
		''' InitializeClass keeps unless it is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Has the signature that the serialization runtime calls when it rebuilds the object, and
		''' hands the stored state straight to the base class.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Override of the base setup hook that fills the type fields used later by
		''' InitializeSchema and PropertyDescriptors-style lookups.
		''' </summary>
		Protected Overloads Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")

			' A name that is already set is kept; only an empty name is replaced with the class
			' name.
			If Me.Name.Length = 0 Then
				Me.Name = "CustomerOrderBatchCreditCardViewList"
			End If

			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo
			' InitializeSchema falls back to _List.FullName for the schema name, so _List must be
			' assigned before the schema is built.
			_List = GetType(CustomerOrderBatchCreditCardViewList)
			' The Type fields hold whatever concrete type App maps each declared type to, so they
			' can differ from _List and _Item.
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(CustomerOrderBatchCreditCardView)
			_ItemType = App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Returns Nothing for an index out of range instead of throwing. With Count = 3, indexes 0
		''' to 2 return items, and -1 or 3 return Nothing. Shadows means a caller holding a
		''' base-class reference still gets the base indexer.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerOrderBatchCreditCardView
			Get
				' VB's And evaluates both comparisons, which costs nothing extra here because
				' neither has side effects.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex), CustomerOrderBatchCreditCardView)
				End If
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Searches the result of Expand() rather than only the items already loaded, and returns
		''' the first item the predicate accepts or Nothing if none matches. A null predicate is
		''' rejected up front, before Expand runs.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of CustomerOrderBatchCreditCardView)) As CustomerOrderBatchCreditCardView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerOrderBatchCreditCardView))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' The Select comes before the Where, so each element is cast as it is scanned, which
			' assumes every element is a CustomerOrderBatchCreditCardView. FirstOrDefault stops
			' the scan at the first match.
			Return (From obj As BusinessObject In Expand() Select typedObj = CType(obj, CustomerOrderBatchCreditCardView) Where Match(typedObj)).FirstOrDefault()
		End Function

		''' <summary>
		''' Same search as Find, but it collects every match. The result is a new List that is
		''' empty, never Nothing, when nothing matches.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerOrderBatchCreditCardView)) As List(Of CustomerOrderBatchCreditCardView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerOrderBatchCreditCardView))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' ToList runs the whole query at once, so later changes to the collection do not alter
			' the returned list.
			Return (From obj As BusinessObject In Expand() Select typedObj = CType(obj, CustomerOrderBatchCreditCardView) Where Match(typedObj)).ToList()
		End Function

		''' <summary>
		''' Typed wrapper: the CType requires the base result to be an instance of this list type or
		''' a subclass, otherwise it throws InvalidCastException.
		''' </summary>
		Public Shadows Function Expand() As CustomerOrderBatchCreditCardViewList
			_logger.Debug(BusinessContext, "Executing Expand()")
			Return CType(MyBase.Expand(), CustomerOrderBatchCreditCardViewList)
		End Function

		''' <summary>
		''' Same cast as Expand(), with a filter passed through to the base.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerOrderBatchCreditCardViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), CustomerOrderBatchCreditCardViewList)
		End Function

		''' <summary>
		''' Passes both the filter and the append flag through to the base unchanged.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerOrderBatchCreditCardViewList
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), CustomerOrderBatchCreditCardViewList)
		End Function

	    ''' <summary>
	    ''' Loads the rows that match all eight key values. The criteria are added in the same order
	    ''' as the KeyPosition values 1 to 8 declared in InitializeSchema.
	    ''' </summary>
	    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal Batch As String, ByVal CustomerCreditCardProfileId As Long, ByVal ReceiptTypeCode As String, ByVal CurrencyCode As String)
                _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal Batch As String,ByVal CustomerCreditCardProfileId As Long,ByVal ReceiptTypeCode As String,ByVal CurrencyCode As String)")
                ' Clears the criteria from any earlier Fill or filter use, so repeated calls
                ' replace the criteria rather than add to them.
                Me.Filter.Reset()
                Me.Filter.Add("OrganizationId", OrganizationId)
                Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
                Me.Filter.Add("MasterCustomerId", MasterCustomerId)
                ' Filter values are strings, so the numeric keys are converted first;
                ' SubCustomerId 0 becomes "0", and a profile id of 12345 becomes "12345" in the
                ' same way below.
                Me.Filter.Add("SubCustomerId", CStr(SubCustomerId))
                Me.Filter.Add("Batch", Batch)
                Me.Filter.Add("CustomerCreditCardProfileId", CStr(CustomerCreditCardProfileId))
                Me.Filter.Add("ReceiptTypeCode", ReceiptTypeCode)
                Me.Filter.Add("CurrencyCode", CurrencyCode)

                ' The base Fill does the actual load using the Filter built above.
                Me.Fill()
            End Sub

		''' <summary>
		''' Returns the new item's index on the assumption that the base appends at the end. A list
		''' holding 2 items returns 2 after the add, because Count becomes 3 and 3 - 1 = 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As CustomerOrderBatchCreditCardView) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerOrderBatchCreditCardView)")
			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' Lets the base create and insert the new item, then casts it to the typed view.
		''' </summary>
		Public Overridable Shadows Function Add() As CustomerOrderBatchCreditCardView
			_logger.Debug(BusinessContext, "Executing Add()")
			Return CType(MyBase.Add(), CustomerOrderBatchCreditCardView)
		End Function

		''' <summary>
		''' Typed wrapper that only adds logging around the base removal.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As CustomerOrderBatchCreditCardView)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerOrderBatchCreditCardView)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the column metadata for the list. The optional name and caption override the
		''' defaults only when they are non-empty.
		''' </summary>
		Protected Overloads Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			' create a new schema object
			Dim objSchema As New Schema

			' set the schema name
			If Not String.IsNullOrEmpty(strFullName) Then
				' A caller-supplied schema name wins over the type name.
				objSchema.Name = strFullName
			Else
				' Uses the namespace-qualified name of the declared list type, which is why _List
				' has to be set first.
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				' Default caption used when the caller gives none.
				objSchema.ItemCaption = "Customer Order Batch Credit Card View"
			End If

			' store the table name that all properties in this object will come from
			objSchema.TableName = "CUS_ORDER_BATCH_CREDIT_CARD_VW"
			objSchema.UsePrimarySearchGroup = True

			' set the type of object - for screen-painting and organizational purposes
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

			' First part of the composite key: a required string of at most 8 characters, resolved
			' through the ORG type reference.
			Dim OrganizationIdPropertyInfo As New StringValuePropertyInfo
            With OrganizationIdPropertyInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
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
			objSchema.Add(OrganizationIdPropertyInfo)

			Dim OrganizationUnitIdPropertyInfo As New StringValuePropertyInfo
            With OrganizationUnitIdPropertyInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                ' Key position 2 pairs with OrganizationId, and both use the same ORG type
                ' reference and 8-character limit.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
			objSchema.Add(OrganizationUnitIdPropertyInfo)

			Dim MasterCustomerIdPropertyInfo As New StringValuePropertyInfo
            With MasterCustomerIdPropertyInfo
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The limit is read from the cached application parameter CUS / CUSTOMER_ID_LENGTH
                ' when the schema is built, using a newly created BusinessContext. CInt throws if
                ' that parameter value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
			objSchema.Add(MasterCustomerIdPropertyInfo)

			' Integer key in position 4, which carries no length bounds, unlike the string keys.
			Dim SubCustomerIdPropertyInfo As New IntegerValuePropertyInfo
            With SubCustomerIdPropertyInfo
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
            End With
			objSchema.Add(SubCustomerIdPropertyInfo)

			' Key position 5, limited to 10 characters.
			Dim BatchPropertyInfo As New StringValuePropertyInfo
            With BatchPropertyInfo
                .Name = "Batch"
                .ColumnName = "BATCH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Batch"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BATCH_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
			objSchema.Add(BatchPropertyInfo)

			' Key position 6 is a Long, and it is the only key before position 7 that does not set
			' IsRequired.
			Dim CustomerCreditCardProfileIdPropertyInfo As New LongValuePropertyInfo
            With CustomerCreditCardProfileIdPropertyInfo
                .Name = "CustomerCreditCardProfileId"
                .ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer Credit Card Profile Id"
                .IsValueType = True
                .KeyPosition = 6
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
            End With
			objSchema.Add(CustomerCreditCardProfileIdPropertyInfo)

			' App.ServerDateTime is read once, when this method runs, so the default holds that
			' moment rather than the time each item is created.
			Dim ProfileDatePropertyInfo As New DateValuePropertyInfo
            With ProfileDatePropertyInfo
                .Name = "ProfileDate"
                .ColumnName = "PROFILE_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Profile Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = App.ServerDateTime
            End With
			objSchema.Add(ProfileDatePropertyInfo)

			' Required merchant identifier, at most 30 characters.
			Dim MerchantIdPropertyInfo As New StringValuePropertyInfo
            With MerchantIdPropertyInfo
                .Name = "MerchantId"
                .ColumnName = "MERCHANT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Merchant Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With
			objSchema.Add(MerchantIdPropertyInfo)

			' Required card reference, at most 50 characters, typed by the CREDIT_CARD_NUMBER type
			' reference.
			Dim CCReferencePropertyInfo As New StringValuePropertyInfo
            With CCReferencePropertyInfo
                .Name = "CCReference"
                .ColumnName = "CC_REFERENCE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Card Reference"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CREDIT_CARD_NUMBER"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
			objSchema.Add(CCReferencePropertyInfo)

			' Required date column that, unlike ProfileDate, sets no default value.
			Dim CCExpirationDatePropertyInfo As New DateValuePropertyInfo
            With CCExpirationDatePropertyInfo
                .Name = "CCExpirationDate"
                .ColumnName = "CC_EXPIRATION_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Expiration Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
			objSchema.Add(CCExpirationDatePropertyInfo)

			' Required string, at most 19 characters.
			Dim PartialCCAccountNumberPropertyInfo As New StringValuePropertyInfo
            With PartialCCAccountNumberPropertyInfo
                .Name = "PartialCCAccountNumber"
                .ColumnName = "PARTIAL_CC_ACCT_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Partial CC Account Number"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 19
            End With
			objSchema.Add(PartialCCAccountNumberPropertyInfo)

			' Required name on the card, at most 80 characters; the address fields that follow are
			' optional.
			Dim CCNamePropertyInfo As New StringValuePropertyInfo
            With CCNamePropertyInfo
                .Name = "CCName"
                .ColumnName = "CC_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Name"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
			objSchema.Add(CCNamePropertyInfo)

			Dim CCAddress1PropertyInfo As New StringValuePropertyInfo
            With CCAddress1PropertyInfo
                .Name = "CCAddress1"
                .ColumnName = "CC_ADDRESS_1"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Address 1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_LINE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
			objSchema.Add(CCAddress1PropertyInfo)

			Dim CCCityPropertyInfo As New StringValuePropertyInfo
            With CCCityPropertyInfo
                .Name = "CCCity"
                .ColumnName = "CC_CITY"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
            End With
			objSchema.Add(CCCityPropertyInfo)

			Dim CCStatePropertyInfo As New StringValuePropertyInfo
            With CCStatePropertyInfo
                .Name = "CCState"
                .ColumnName = "CC_STATE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
            End With
			objSchema.Add(CCStatePropertyInfo)

			' Optional postal code, at most 15 characters.
			Dim CCPostalCodePropertyInfo As New StringValuePropertyInfo
            With CCPostalCodePropertyInfo
                .Name = "CCPostalCode"
                .ColumnName = "CC_POSTAL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Postal"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 15
            End With
			objSchema.Add(CCPostalCodePropertyInfo)

			' Optional country code, at most 5 characters.
			Dim CCCountryCodePropertyInfo As New StringValuePropertyInfo
            With CCCountryCodePropertyInfo
                .Name = "CCCountryCode"
                .ColumnName = "CC_COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Country"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 5
            End With
			objSchema.Add(CCCountryCodePropertyInfo)

			Dim CCStartDatePropertyInfo As New DateValuePropertyInfo
            With CCStartDatePropertyInfo
                .Name = "CCStartDate"
                .ColumnName = "CC_START_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Start Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
			objSchema.Add(CCStartDatePropertyInfo)

			' Decimal value bounded to the range -99999 to 99999 inclusive.
			Dim CCIssuerNumberPropertyInfo As New DecimalValuePropertyInfo
            With CCIssuerNumberPropertyInfo
                .Name = "CCIssuerNumber"
                .ColumnName = "CC_ISSUER_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "CC Issuer Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -99999
                .MaxValue = 99999
            End With
			objSchema.Add(CCIssuerNumberPropertyInfo)

            Dim ReceiptTypeDescriptionPropertyInfo As New StringValuePropertyInfo
            With ReceiptTypeDescriptionPropertyInfo
                .Name = "ReceiptTypeDescription"
                .ColumnName = "RECEIPT_TYPE_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Receipt Type Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(ReceiptTypeDescriptionPropertyInfo)

            ' Key position 8 is declared before position 7 (ReceiptTypeCode), because KeyPosition,
            ' not the order of declaration, sets the key order.
            Dim CurrencyCodePropertyInfo As New StringValuePropertyInfo
            With CurrencyCodePropertyInfo
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Currency Code"
                .IsValueType = True
                .KeyPosition = 8
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 3
            End With
            objSchema.Add(CurrencyCodePropertyInfo)

            ' Optional string with an upper limit of 8000 characters, the same as ExpDate below.
            Dim CreditCardTypePropertyInfo As New StringValuePropertyInfo
            With CreditCardTypePropertyInfo
                .Name = "CreditCardType"
                .ColumnName = "CREDIT_CARD_TYPE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credit Card Type"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objSchema.Add(CreditCardTypePropertyInfo)

            ' Exposed as Boolean while its TypeRef is varchar.
            Dim UsedInOrderPropertyInfo As New BooleanValuePropertyInfo
            With UsedInOrderPropertyInfo
                .Name = "UsedInOrder"
                .ColumnName = "USED_IN_ORDER"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Used In Order"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(UsedInOrderPropertyInfo)

            ' The expiry is also held here as free text, separate from the Date-typed
            ' CCExpirationDate.
            Dim ExpDatePropertyInfo As New StringValuePropertyInfo
            With ExpDatePropertyInfo
                .Name = "ExpDate"
                .ColumnName = "EXP_DATE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exp. Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objSchema.Add(ExpDatePropertyInfo)

            ' Required code whose valid values come from AppCodeLookup. Both lookup parameters are
            ' fixed literals (Subsystem CCP, Type PAYMENT_HANDLER), with False as the third
            ' argument.
            Dim PaymentHandlerPropertyInfo As New CodePropertyInfo
			With PaymentHandlerPropertyInfo
				.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
				.LookupName = "AppCodeLookup"
				.Name = "PaymentHandler"
				.ColumnName = "PAYMENT_HANDLER"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Payment Handler"
				.IsValueType = True
				.IsRequired = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("Subsystem", "CCP", False))
				.Parameters.Add(New CodeParameter("Type", "PAYMENT_HANDLER", False))
			End With
			objSchema.Add(PaymentHandlerPropertyInfo)

			' Key position 7, looked up through ReceiptTypeCreditCardLookup. Unlike
			' PaymentHandler, its parameter values name other properties of the same row
			' (OrganizationId, OrganizationUnitId), and the third argument is True.
			Dim ReceiptTypeCodePropertyInfo As New CodePropertyInfo
			With ReceiptTypeCodePropertyInfo
				.LookupType = Global.Milerel.API.Core.LookupEnums.LookupConfigType.TypeCode
				.LookupName = "ReceiptTypeCreditCardLookup"
				.Name = "ReceiptTypeCode"
				.ColumnName = "RECEIPT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Receipt Type"
				.IsValueType = True
				.KeyPosition = 7
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Public
				.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
				.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			objSchema.Add(ReceiptTypeCodePropertyInfo)

			' Has no ColumnName, so unlike every other property here it is not bound to a view
			' column.
			Dim AllowEditPropertiesPropertyInfo As New StringValuePropertyInfo
			With AllowEditPropertiesPropertyInfo
				.Name = "AllowEditProperties"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Allow Edit"
				.IsValueType = True
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(AllowEditPropertiesPropertyInfo)

            ' The schema is registered only after all properties have been added, so the
            ' collection never sees a partly built schema.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

		''' <summary>
		''' Finds the concrete item type through App. If that type exposes a public static
		''' PropertyDescriptors method, including one inherited through FlattenHierarchy, it returns
		''' that method's result; otherwise it falls back to the standard TypeDescriptor properties.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim objType As Type = App.GetAPITypeForInterface(GetType(CustomerOrderBatchCreditCardView))
			Dim objMethod As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
			If objMethod Is Nothing Then
				Return TypeDescriptor.GetProperties(objType)
			Else
				' Invoke passes no target and no arguments, so the method found must be static and
				' take no parameters.
				Return CType(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace

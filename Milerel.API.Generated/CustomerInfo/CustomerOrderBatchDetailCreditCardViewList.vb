' Provides a strongly typed collection of CustomerOrderBatchDetailCreditCardView objects over the
' CUS_ORDER_BATCH_DETAIL_CREDIT_CARD_VW database view, built on BusinessObjectCollection.
' InitializeClass records the list and item types, and InitializeSchema describes every column of
' the view; the schema reads _List, so class setup must run before schema setup. Fill turns seven
' key values into Filter entries and then runs the base Fill. Find and FindAll apply a predicate
' to the result of Expand. The Item, Add and Remove members wrap the base members and cast to the
' item type, and the shared PropertyDescriptors gives binding metadata for the item type without
' needing an instance.
#Region " Imports "

Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports Milerel.API.Core
Imports Milerel.Contract
Imports TIMSS.Enumerations

#End Region

Namespace CustomerInfo
''' <summary>
''' The Bindable and ListBindable attributes mark the collection for data binding, and Serializable
''' works with the serialization constructor below so an instance can be rebuilt from a stream.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("CustomerOrderBatchDetailCreditCardViewList")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class CustomerOrderBatchDetailCreditCardViewList

	Inherits API.Core.BusinessObjectCollection

#Region "Constructors"

	''' <summary>
	''' Each constructor only forwards to the matching base constructor, so all setup comes from the
	''' base class and the overrides it calls.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Takes the user and organization identifiers, passing them unchanged to the base.
	''' </summary>
	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Used when the collection belongs to a parent object under a given Name. InitializeClass
	''' keeps that name rather than putting the default in its place.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As API.Core.BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Serialization constructor: the serializer calls it to rebuild a stored instance, and all the
	''' work happens in the base.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

#End Region 'Constructors

	''' <summary>
	''' One logger is shared by every instance of this class. Here it only records debug entry and
	''' exit messages.
	''' </summary>
	Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

	''' <summary>
	''' Sets the identity and type information that the rest of the class depends on, including the
	''' _List type that InitializeSchema reads for the schema name.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' The class name is used only when Name is still empty, so a name given through the (Name,
		' ParentObject) constructor is kept.
		If Me.Name.Length = 0 Then
			Me.Name = "CustomerOrderBatchDetailCreditCardViewList"
		End If
		Me.MilerelNamespace = NamespaceEnum.CustomerInfo
		' _List and _Item hold the declared generated types. _ListType and _ItemType hold whatever
		' App.GetAPITypeForInterface resolves for each of them.
		Me._List = GetType(API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardViewList)
		Me._ListType = App.GetAPITypeForInterface(Me._List)
		Me._Item = GetType(API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardView)
		Me._ItemType = App.GetAPITypeForInterface(Me._Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

#Region "Collection Stuff"


	''' <summary>
	''' Unlike List indexing, an index outside 0 to Count-1 returns Nothing instead of throwing.
	''' With three items, index 3 or -1 both give Nothing, so callers must check the result.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerOrderBatchDetailCreditCardView
		Get
			' Both conditions are always evaluated because And does not short-circuit, but the
			' outcome is only True for an index inside the range.
			If nIndex >= 0 And nIndex < Me.Count() Then
				Return CType(MyBase.Item(nIndex), Milerel.API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardView)
			Else
				Return Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Returns the first item, in Expand order, that satisfies Match, or Nothing when none does or
	''' the list is empty.
	''' </summary>
	Overloads Function Find(ByVal Match As Predicate(Of CustomerOrderBatchDetailCreditCardView)) As CustomerOrderBatchDetailCreditCardView
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerOrderBatchDetailCreditCardView))")
		' The null check runs before Expand is called, so a missing predicate fails fast without
		' touching the collection.
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		' Each element of the expanded list is cast to CustomerOrderBatchDetailCreditCardView as
		' it is iterated, so an element of another type would raise InvalidCastException.
		Return (From obj As CustomerOrderBatchDetailCreditCardView In Me.Expand Where Match(obj)).FirstOrDefault
	End Function

	''' <summary>
	''' Same filtering as Find, but collects every match into a new generic List. An empty list, not
	''' Nothing, comes back when nothing matches.
	''' </summary>
	Overloads Function FindAll(ByVal Match As Predicate(Of CustomerOrderBatchDetailCreditCardView)) As System.Collections.Generic.List(Of CustomerOrderBatchDetailCreditCardView)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerOrderBatchDetailCreditCardView))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		Return (From obj As CustomerOrderBatchDetailCreditCardView In Me.Expand Where Match(obj)).ToList
	End Function

	''' <summary>
	''' The three Expand overloads only forward to the base and cast the result back to this list
	''' type, giving callers a typed result. The cast throws if the base returns a different
	''' collection type.
	''' </summary>
	Overloads Function Expand() As CustomerOrderBatchDetailCreditCardViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return CType(MyBase.Expand, CustomerOrderBatchDetailCreditCardViewList)
	End Function

	Overloads Function Expand(ByVal newFilter As Filter) As CustomerOrderBatchDetailCreditCardViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return CType(MyBase.Expand(newFilter), CustomerOrderBatchDetailCreditCardViewList)
	End Function

	''' <summary>
	''' The append flag is passed through unchanged; how it combines with existing content is
	''' decided by the base Expand.
	''' </summary>
	Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerOrderBatchDetailCreditCardViewList
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return CType(MyBase.Expand(newFilter, append), CustomerOrderBatchDetailCreditCardViewList)
	End Function

	''' <summary>
	''' Parameters arrive in key order 1 to 7 as set in InitializeSchema: organization, unit, master
	''' customer, sub customer, batch, credit card profile and receipt type code. Numeric keys are
	''' turned into strings with CStr, so SubCustomerId 0 and profile 12345 become "0" and "12345".
	''' </summary>
	Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal Batch As String, ByVal CustomerCreditCardProfileId As Long, ByVal ReceiptTypeCode As String)
		_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal Batch As String,ByVal CustomerCreditCardProfileId As Long,ByVal ReceiptTypeCode As String)")
		' Reset clears criteria from any earlier query, so only these seven values reach the
		' following Fill. Without it, old entries would stay alongside the new ones.
		Filter.Reset()
		Filter.Add("OrganizationId", OrganizationId)
		Filter.Add("OrganizationUnitId", OrganizationUnitId)
		Filter.Add("MasterCustomerId", MasterCustomerId)
		Filter.Add("SubCustomerId", CStr(SubCustomerId))
		Filter.Add("Batch", Batch)
		Filter.Add("CustomerCreditCardProfileId", CStr(CustomerCreditCardProfileId))
		Filter.Add("ReceiptTypeCode", ReceiptTypeCode)
		' The parameterless Fill is called only after all seven entries are added, so it runs with
		' the complete filter.
		Fill()
	End Sub

	''' <summary>
	''' Adds straight to the underlying generic List of BusinessObject rather than through the
	''' collection's own Add. It returns the new item's index as Count-1, so adding to a list of
	''' four returns 4.
	''' </summary>
	Public Overridable Shadows Function Add(ByVal Item As API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardView) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerOrderBatchDetailCreditCardView)")
		' The cast relies on the collection being a List(Of BusinessObject) at runtime; otherwise
		' it throws InvalidCastException before anything is added.
		CType(Me, System.Collections.Generic.List(Of API.Core.BusinessObject)).Add(Item)
		Return Me.Count - 1
	End Function

	''' <summary>
	''' Lets the base create and add a new item, then casts it to the view type; the cast fails if
	''' the base creates an object of another type.
	''' </summary>
	Public Overridable Shadows Function Add() As API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardView
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return CType(MyBase.Add(), CustomerOrderBatchDetailCreditCardView)
	End Function

	''' <summary>
	''' Delegates removal to the base. The parameter type only limits what callers can pass.
	''' </summary>
	Public Overridable Shadows Sub Remove(ByVal Item As API.Generated.CustomerInfo.CustomerOrderBatchDetailCreditCardView)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerOrderBatchDetailCreditCardView)")
		MyBase.Remove(Item)
	End Sub
#End Region

	''' <summary>
	''' Builds one Schema for the view and registers it in Schemas. Blank or null arguments fall
	''' back to _List.FullName and a fixed caption. _List comes from InitializeClass, so the default
	''' name needs that method to have run first.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        Dim sm As New Schema
        If String.IsNullOrEmpty(strFullName) Then
            sm.Name = _List.FullName
        Else
            sm.Name = strFullName
        End If

        If String.IsNullOrEmpty(strItemCaption) Then
            sm.ItemCaption = "Customer Order Batch Detail Credit Card View"
        Else
            sm.ItemCaption = strItemCaption
        End If

        ' DatabaseObjectType View marks the source as a view; UsePrimarySearchGroup is passed to
        ' the schema as set.
        sm.TableName = "CUS_ORDER_BATCH_DETAIL_CREDIT_CARD_VW"
        sm.UsePrimarySearchGroup = True
        sm.DatabaseObjectType = DatabaseObjectTypeEnum.View

        ' KeyPosition values 1 to 7 are spread over OrganizationId, OrganizationUnitId,
        ' MasterCustomerId, SubCustomerId, Batch, CustomerCreditCardProfileId and ReceiptTypeCode,
        ' in the same order as the Fill parameters. Renumbering one means updating Fill to match.
        Dim _OrganizationId As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _OrganizationId.Name = "OrganizationId"
        _OrganizationId.ColumnName = "ORG_ID"
        _OrganizationId.Type = GetType(String)
        _OrganizationId.MinLength = 0
        _OrganizationId.MaxLength = 8
        _OrganizationId.PropertyType = PropertyTypeEnum.Value
        _OrganizationId.Caption = "Organization Id"
        _OrganizationId.IsValueType = True
        _OrganizationId.IsRequired = True
        _OrganizationId.KeyPosition = 1
        _OrganizationId.IsNumberGeneratedUpfront = False
        _OrganizationId.Unicode = False
        _OrganizationId.TypeRef = "ORG"
        _OrganizationId.AccessModifier = AccessModifiers.Private
        sm.Add(_OrganizationId)

        Dim _OrganizationUnitId As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _OrganizationUnitId.Name = "OrganizationUnitId"
        _OrganizationUnitId.ColumnName = "ORG_UNIT_ID"
        _OrganizationUnitId.Type = GetType(String)
        _OrganizationUnitId.MinLength = 0
        _OrganizationUnitId.MaxLength = 8
        _OrganizationUnitId.PropertyType = PropertyTypeEnum.Value
        _OrganizationUnitId.Caption = "Organization Unit Id"
        _OrganizationUnitId.IsValueType = True
        _OrganizationUnitId.IsRequired = True
        _OrganizationUnitId.KeyPosition = 2
        _OrganizationUnitId.IsNumberGeneratedUpfront = False
        _OrganizationUnitId.Unicode = False
        _OrganizationUnitId.TypeRef = "ORG"
        _OrganizationUnitId.AccessModifier = AccessModifiers.Private
        sm.Add(_OrganizationUnitId)

        Dim _MasterCustomerId As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _MasterCustomerId.Name = "MasterCustomerId"
        _MasterCustomerId.ColumnName = "MASTER_CUSTOMER_ID"
        _MasterCustomerId.Type = GetType(String)
        _MasterCustomerId.MinLength = 0
        ' The maximum length is read at schema-build time from the cached application parameter
        ' CUS / CUSTOMER_ID_LENGTH using a fresh BusinessContext. CInt throws if that value is
        ' missing or not numeric, which stops the whole schema from being built.
        _MasterCustomerId.MaxLength = CInt(API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        _MasterCustomerId.PropertyType = PropertyTypeEnum.Value
        _MasterCustomerId.Caption = "Master Customer Id"
        _MasterCustomerId.IsValueType = True
        _MasterCustomerId.IsRequired = True
        _MasterCustomerId.KeyPosition = 3
        _MasterCustomerId.IsNumberGeneratedUpfront = False
        _MasterCustomerId.Unicode = False
        _MasterCustomerId.TypeRef = "CUSTOMER_ID"
        _MasterCustomerId.AccessModifier = AccessModifiers.Private
        sm.Add(_MasterCustomerId)

        ' The integer key part has no IsRequired, MinValue or MaxValue set here, unlike the string
        ' keys before it.
        Dim _SubCustomerId As API.Core.IntegerValuePropertyInfo = New API.Core.IntegerValuePropertyInfo()
        _SubCustomerId.Name = "SubCustomerId"
        _SubCustomerId.ColumnName = "SUB_CUSTOMER_ID"
        _SubCustomerId.Type = GetType(Integer)
        _SubCustomerId.PropertyType = PropertyTypeEnum.Value
        _SubCustomerId.Caption = "Sub Customer Id"
        _SubCustomerId.IsValueType = True
        _SubCustomerId.KeyPosition = 4
        _SubCustomerId.IsNumberGeneratedUpfront = False
        _SubCustomerId.Unicode = False
        _SubCustomerId.TypeRef = "SUB_SEQUENCE"
        _SubCustomerId.AccessModifier = AccessModifiers.Private
        sm.Add(_SubCustomerId)

        Dim _Batch As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _Batch.Name = "Batch"
        _Batch.ColumnName = "BATCH"
        _Batch.Type = GetType(String)
        _Batch.MinLength = 0
        ' Batch is a key column yet allows up to 8000 characters, the largest limit in this
        ' schema.
        _Batch.MaxLength = 8000
        _Batch.PropertyType = PropertyTypeEnum.Value
        _Batch.Caption = "Batch"
        _Batch.IsValueType = True
        _Batch.KeyPosition = 5
        _Batch.IsNumberGeneratedUpfront = False
        _Batch.Unicode = False
        _Batch.TypeRef = "varchar"
        _Batch.AccessModifier = AccessModifiers.Private
        sm.Add(_Batch)

        ' The profile id is a Long key; Fill turns it into a string filter value with CStr.
        Dim _CustomerCreditCardProfileId As API.Core.LongValuePropertyInfo = New API.Core.LongValuePropertyInfo()
        _CustomerCreditCardProfileId.Name = "CustomerCreditCardProfileId"
        _CustomerCreditCardProfileId.ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
        _CustomerCreditCardProfileId.Type = GetType(Long)
        _CustomerCreditCardProfileId.PropertyType = PropertyTypeEnum.Value
        _CustomerCreditCardProfileId.Caption = "Customer Credit Card Profile Id"
        _CustomerCreditCardProfileId.IsValueType = True
        _CustomerCreditCardProfileId.IsRequired = True
        _CustomerCreditCardProfileId.KeyPosition = 6
        _CustomerCreditCardProfileId.IsNumberGeneratedUpfront = False
        _CustomerCreditCardProfileId.Unicode = False
        _CustomerCreditCardProfileId.TypeRef = "NUMERIC_ID"
        _CustomerCreditCardProfileId.AccessModifier = AccessModifiers.Private
        sm.Add(_CustomerCreditCardProfileId)

        ' ProfileDate and the other date properties set no range; only type, caption and TypeRef
        ' describe them.
        Dim _ProfileDate As API.Core.DateValuePropertyInfo = New API.Core.DateValuePropertyInfo()
        _ProfileDate.Name = "ProfileDate"
        _ProfileDate.ColumnName = "PROFILE_DATE"
        _ProfileDate.Type = GetType(DateTime)
        _ProfileDate.PropertyType = PropertyTypeEnum.Value
        _ProfileDate.Caption = "Profile Date"
        _ProfileDate.IsValueType = True
        _ProfileDate.IsNumberGeneratedUpfront = False
        _ProfileDate.Unicode = False
        _ProfileDate.TypeRef = "datetime"
        _ProfileDate.AccessModifier = AccessModifiers.Private
        sm.Add(_ProfileDate)

        Dim _MerchantId As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _MerchantId.Name = "MerchantId"
        _MerchantId.ColumnName = "MERCHANT_ID"
        _MerchantId.Type = GetType(String)
        _MerchantId.MinLength = 0
        _MerchantId.MaxLength = 30
        _MerchantId.PropertyType = PropertyTypeEnum.Value
        _MerchantId.Caption = "Merchant Id"
        _MerchantId.IsValueType = True
        _MerchantId.IsRequired = True
        _MerchantId.IsNumberGeneratedUpfront = False
        _MerchantId.Unicode = False
        _MerchantId.TypeRef = "varchar"
        _MerchantId.AccessModifier = AccessModifiers.Private
        sm.Add(_MerchantId)

        Dim _CCReference As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCReference.Name = "CCReference"
        _CCReference.ColumnName = "CC_REFERENCE"
        _CCReference.Type = GetType(String)
        _CCReference.MinLength = 0
        _CCReference.MaxLength = 50
        _CCReference.PropertyType = PropertyTypeEnum.Value
        ' The property is named CCReference but shown to users with the caption "Card Number"; the
        ' 50-character limit is larger than the 19 allowed for PartialCCAccountNumber.
        _CCReference.Caption = "Card Number"
        _CCReference.IsValueType = True
        _CCReference.IsRequired = True
        _CCReference.IsNumberGeneratedUpfront = False
        _CCReference.Unicode = False
        _CCReference.TypeRef = "CREDIT_CARD_NUMBER"
        _CCReference.AccessModifier = AccessModifiers.Private
        sm.Add(_CCReference)

        Dim _CCExpirationDate As API.Core.DateValuePropertyInfo = New API.Core.DateValuePropertyInfo()
        _CCExpirationDate.Name = "CCExpirationDate"
        _CCExpirationDate.ColumnName = "CC_EXPIRATION_DATE"
        _CCExpirationDate.Type = GetType(DateTime)
        _CCExpirationDate.PropertyType = PropertyTypeEnum.Value
        _CCExpirationDate.Caption = "CC Expiration Date"
        _CCExpirationDate.IsValueType = True
        _CCExpirationDate.IsRequired = True
        _CCExpirationDate.IsNumberGeneratedUpfront = False
        _CCExpirationDate.Unicode = False
        _CCExpirationDate.TypeRef = "datetime"
        _CCExpirationDate.AccessModifier = AccessModifiers.Private
        sm.Add(_CCExpirationDate)

        ' Required, with at most 19 characters.
        Dim _PartialCCAccountNumber As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _PartialCCAccountNumber.Name = "PartialCCAccountNumber"
        _PartialCCAccountNumber.ColumnName = "PARTIAL_CC_ACCT_NO"
        _PartialCCAccountNumber.Type = GetType(String)
        _PartialCCAccountNumber.MinLength = 0
        _PartialCCAccountNumber.MaxLength = 19
        _PartialCCAccountNumber.PropertyType = PropertyTypeEnum.Value
        _PartialCCAccountNumber.Caption = "Partial CC Account Number"
        _PartialCCAccountNumber.IsValueType = True
        _PartialCCAccountNumber.IsRequired = True
        _PartialCCAccountNumber.IsNumberGeneratedUpfront = False
        _PartialCCAccountNumber.Unicode = False
        _PartialCCAccountNumber.TypeRef = "varchar"
        _PartialCCAccountNumber.AccessModifier = AccessModifiers.Private
        sm.Add(_PartialCCAccountNumber)

        Dim _CCName As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCName.Name = "CCName"
        _CCName.ColumnName = "CC_NAME"
        _CCName.Type = GetType(String)
        _CCName.MinLength = 0
        _CCName.MaxLength = 80
        _CCName.PropertyType = PropertyTypeEnum.Value
        _CCName.Caption = "Name"
        _CCName.IsValueType = True
        _CCName.IsRequired = True
        _CCName.IsNumberGeneratedUpfront = False
        _CCName.Unicode = False
        _CCName.TypeRef = "FULL_NAME"
        _CCName.AccessModifier = AccessModifiers.Private
        sm.Add(_CCName)

        ' The address, city, state, postal code and country properties are all optional, as no
        ' IsRequired is set. Their length limits run from 80 down to 5 characters.
        Dim _CCAddress1 As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCAddress1.Name = "CCAddress1"
        _CCAddress1.ColumnName = "CC_ADDRESS_1"
        _CCAddress1.Type = GetType(String)
        _CCAddress1.MinLength = 0
        _CCAddress1.MaxLength = 80
        _CCAddress1.PropertyType = PropertyTypeEnum.Value
        _CCAddress1.Caption = "CC Address 1"
        _CCAddress1.IsValueType = True
        _CCAddress1.IsNumberGeneratedUpfront = False
        _CCAddress1.Unicode = False
        _CCAddress1.TypeRef = "ADDRESS_LINE"
        _CCAddress1.AccessModifier = AccessModifiers.Private
        sm.Add(_CCAddress1)

        Dim _CCCity As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCCity.Name = "CCCity"
        _CCCity.ColumnName = "CC_CITY"
        _CCCity.Type = GetType(String)
        _CCCity.MinLength = 0
        _CCCity.MaxLength = 40
        _CCCity.PropertyType = PropertyTypeEnum.Value
        _CCCity.Caption = "CC City"
        _CCCity.IsValueType = True
        _CCCity.IsNumberGeneratedUpfront = False
        _CCCity.Unicode = False
        _CCCity.TypeRef = "ADDRESS_CITY"
        _CCCity.AccessModifier = AccessModifiers.Private
        sm.Add(_CCCity)

        Dim _CCState As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCState.Name = "CCState"
        _CCState.ColumnName = "CC_STATE"
        _CCState.Type = GetType(String)
        _CCState.MinLength = 0
        _CCState.MaxLength = 40
        _CCState.PropertyType = PropertyTypeEnum.Value
        _CCState.Caption = "CC State"
        _CCState.IsValueType = True
        _CCState.IsNumberGeneratedUpfront = False
        _CCState.Unicode = False
        _CCState.TypeRef = "STATE_CODE"
        _CCState.AccessModifier = AccessModifiers.Private
        sm.Add(_CCState)

        Dim _CCPostalCode As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCPostalCode.Name = "CCPostalCode"
        _CCPostalCode.ColumnName = "CC_POSTAL_CODE"
        _CCPostalCode.Type = GetType(String)
        _CCPostalCode.MinLength = 0
        _CCPostalCode.MaxLength = 15
        _CCPostalCode.PropertyType = PropertyTypeEnum.Value
        _CCPostalCode.Caption = "CC Postal"
        _CCPostalCode.IsValueType = True
        _CCPostalCode.IsNumberGeneratedUpfront = False
        _CCPostalCode.Unicode = False
        _CCPostalCode.TypeRef = "POSTAL_CODE"
        _CCPostalCode.AccessModifier = AccessModifiers.Private
        sm.Add(_CCPostalCode)

        Dim _CCCountryCode As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _CCCountryCode.Name = "CCCountryCode"
        _CCCountryCode.ColumnName = "CC_COUNTRY_CODE"
        _CCCountryCode.Type = GetType(String)
        _CCCountryCode.MinLength = 0
        _CCCountryCode.MaxLength = 5
        _CCCountryCode.PropertyType = PropertyTypeEnum.Value
        _CCCountryCode.Caption = "CC Country"
        _CCCountryCode.IsValueType = True
        _CCCountryCode.IsNumberGeneratedUpfront = False
        _CCCountryCode.Unicode = False
        _CCCountryCode.TypeRef = "COUNTRY_CODE"
        _CCCountryCode.AccessModifier = AccessModifiers.Private
        sm.Add(_CCCountryCode)

        Dim _CCStartDate As API.Core.DateValuePropertyInfo = New API.Core.DateValuePropertyInfo()
        _CCStartDate.Name = "CCStartDate"
        _CCStartDate.ColumnName = "CC_START_DATE"
        _CCStartDate.Type = GetType(DateTime)
        _CCStartDate.PropertyType = PropertyTypeEnum.Value
        _CCStartDate.Caption = "CC Start Date"
        _CCStartDate.IsValueType = True
        _CCStartDate.IsNumberGeneratedUpfront = False
        _CCStartDate.Unicode = False
        _CCStartDate.TypeRef = "datetime"
        _CCStartDate.AccessModifier = AccessModifiers.Private
        sm.Add(_CCStartDate)

        Dim _CCIssuerNumber As API.Core.IntegerValuePropertyInfo = New API.Core.IntegerValuePropertyInfo()
        _CCIssuerNumber.Name = "CCIssuerNumber"
        _CCIssuerNumber.ColumnName = "CC_ISSUER_NO"
        _CCIssuerNumber.Type = GetType(Integer)
        ' CCIssuerNumber is the only property here with a numeric range, 0 to 99999 inclusive.
        _CCIssuerNumber.MinValue = 0
        _CCIssuerNumber.MaxValue = 99999
        _CCIssuerNumber.PropertyType = PropertyTypeEnum.Value
        _CCIssuerNumber.Caption = "CC Issuer Number"
        _CCIssuerNumber.IsValueType = True
        _CCIssuerNumber.IsNumberGeneratedUpfront = False
        _CCIssuerNumber.Unicode = False
        _CCIssuerNumber.TypeRef = "numeric"
        _CCIssuerNumber.AccessModifier = AccessModifiers.Private
        sm.Add(_CCIssuerNumber)

        ' ExpDateString is a string column with no MinLength or MaxLength, in contrast to
        ' CCExpirationDate, which holds the same subject as a DateTime.
        Dim _ExpDateString As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo()
        _ExpDateString.Name = "ExpDateString"
        _ExpDateString.ColumnName = "EXP_DATE"
        _ExpDateString.Type = GetType(String)
        _ExpDateString.PropertyType = PropertyTypeEnum.Value
        _ExpDateString.Caption = "Exp. Date"
        _ExpDateString.IsValueType = True
        _ExpDateString.IsNumberGeneratedUpfront = False
        _ExpDateString.Unicode = False
        _ExpDateString.TypeRef = "varchar"
        _ExpDateString.AccessModifier = AccessModifiers.Private
        sm.Add(_ExpDateString)

        ' The code value is checked through the AppCodeLookup configuration with two fixed
        ' parameters, Subsystem CCP and Type PAYMENT_HANDLER, each passed with the flag False.
        Dim _PaymentHandler As API.Core.CodePropertyInfo = New API.Core.CodePropertyInfo
        _PaymentHandler.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
        _PaymentHandler.LookupName = "AppCodeLookup"
        _PaymentHandler.Name = "PaymentHandler"
        _PaymentHandler.ColumnName = "PAYMENT_HANDLER"
        _PaymentHandler.Type = GetType(String)
        _PaymentHandler.PropertyType = PropertyTypeEnum.Code
        _PaymentHandler.Caption = "Payment Handler"
        _PaymentHandler.IsValueType = True
        _PaymentHandler.IsRequired = True
        _PaymentHandler.Unicode = False
        _PaymentHandler.TypeRef = "CODE_CODE"
        _PaymentHandler.AccessModifier = AccessModifiers.Private
        _PaymentHandler.Parameters.Add(New API.Core.CodeParameter("Subsystem", "CCP", False))
        _PaymentHandler.Parameters.Add(New API.Core.CodeParameter("Type", "PAYMENT_HANDLER", False))
        sm.Add(_PaymentHandler)

        Dim _ReceiptTypeCode As API.Core.CodePropertyInfo = New API.Core.CodePropertyInfo
        ' Uses the named lookup ReceiptTypeCreditCardLookup instead of AppCodeLookup. This is also
        ' the last key part (7), matching Fill's final parameter.
        _ReceiptTypeCode.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.LookupName
        _ReceiptTypeCode.LookupName = "ReceiptTypeCreditCardLookup"
        _ReceiptTypeCode.Name = "ReceiptTypeCode"
        _ReceiptTypeCode.ColumnName = "RECEIPT_TYPE_CODE"
        _ReceiptTypeCode.Type = GetType(String)
        _ReceiptTypeCode.PropertyType = PropertyTypeEnum.Code
        _ReceiptTypeCode.Caption = "Type"
        _ReceiptTypeCode.IsValueType = True
        _ReceiptTypeCode.KeyPosition = 7
        _ReceiptTypeCode.Unicode = False
        _ReceiptTypeCode.TypeRef = "CODE_CODE"
        _ReceiptTypeCode.AccessModifier = AccessModifiers.Private
        ' These parameter values match the names of the OrganizationId and OrganizationUnitId
        ' properties above and carry the flag True, unlike PaymentHandler's fixed text with False.
        _ReceiptTypeCode.Parameters.Add(New API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
        _ReceiptTypeCode.Parameters.Add(New API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        sm.Add(_ReceiptTypeCode)

        ' AllowEditProperties and ReceiptTypeDescription set no ColumnName, unlike every other
        ' property in this schema, so this schema ties them to no column of the view.
        Dim _AllowEditProperties As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo
        _AllowEditProperties.Name = "AllowEditProperties"
        _AllowEditProperties.Type = GetType(String)
        _AllowEditProperties.PropertyType = PropertyTypeEnum.Value
        _AllowEditProperties.Caption = "Allow Edit"
        _AllowEditProperties.IsValueType = True
        _AllowEditProperties.AccessModifier = AccessModifiers.Private
        sm.Add(_AllowEditProperties)

        Dim _ReceiptTypeDescription As API.Core.StringValuePropertyInfo = New API.Core.StringValuePropertyInfo
        _ReceiptTypeDescription.Name = "ReceiptTypeDescription"
        _ReceiptTypeDescription.Type = GetType(String)
        _ReceiptTypeDescription.PropertyType = PropertyTypeEnum.Value
        _ReceiptTypeDescription.Caption = "Receipt Type Description"
        _ReceiptTypeDescription.IsValueType = True
        _ReceiptTypeDescription.AccessModifier = AccessModifiers.Private
        sm.Add(_ReceiptTypeDescription)

        ' The schema is added only after every property is in place, so anything reading Schemas
        ' sees the full column set.
        Me.Schemas.Add(sm)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Shared, so binding code can ask for column metadata without an instance. The item type is
    ''' resolved the same way as _ItemType in InitializeClass.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim objType As System.Type = App.GetAPITypeForInterface(GetType(CustomerOrderBatchDetailCreditCardView))
        ' The search includes public static methods inherited by the resolved type, because of
        ' FlattenHierarchy.
        Dim meth As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
        ' When the item type has no such method, the standard TypeDescriptor properties of that
        ' type are returned instead.
        If (Nothing Is meth) Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
        Else
            ' Invoke passes no target and no arguments, so the method found must be static and
            ' take no parameters.
            Return CType(meth.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace

' Provides a typed, data-bindable list of CustomerOrderCreditCardDetailView rows read from the
' CUS_ORDER_CREDIT_CARD_DETAIL_VW database view, built on the shared business-object collection
' base. InitializeClass records the declared list and item types and the runtime types that
' [Global].App maps them to. InitializeSchema then describes every column-backed and computed
' property, a six-part key and an optional link to a Customer. Fill loads rows by rebuilding the
' inherited Filter from the key values and running the base Fill. Find and FindAll search the list
' that Expand returns, and the typed Item, Add, Remove and Expand members forward to the base and
' cast what comes back.
Namespace CustomerInfo
''' <summary>
''' The Serializable attribute works with the SerializationInfo constructor below, and the Bindable
''' and ListBindable attributes mark the list and its items for data binding. Every member either
''' forwards to the base collection or configures it, so the class keeps no row data of its own.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("CustomerOrderCreditCardDetailViewList")> _
<ComponentModel.Bindable(True)> _
<ComponentModel.ListBindable(True)> _
Public Class CustomerOrderCreditCardDetailViewList
    Inherits Milerel.API.Core.BusinessObjectCollection

    ''' <summary>
    ''' One logger is shared by all instances. Members write Debug traces on entry. Most calls also
    ''' pass BusinessContext, but InitializeClass and InitializeSchema log without it.
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' This constructor defers entirely to the base. The name, namespace and type fields are
    ''' assigned in InitializeClass, not here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization-unit identifiers pass to the base unchanged. This
    ''' class keeps no copy of them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the list as a named child of a parent business object. If Name is already non-empty
    ''' when InitializeClass runs, that name is kept.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As Core.BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Used when a serialized instance is read back. The info and context pass straight to the
    ''' base, which restores all state.
    ''' </summary>
    Public Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Initialize the class
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        ' Only an empty Name is replaced, so a name that was already assigned survives. For
        ' example, a list named "Cards" stays "Cards", while an unnamed list becomes
        ' "CustomerOrderCreditCardDetailViewList".
        If Me.Name.Length = 0 Then Me.Name = "CustomerOrderCreditCardDetailViewList"
        ' The namespace value matches the CustomerInfo namespace block in which this class is
        ' declared.
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
        ' _List and _Item hold the declared types, and _ListType and _ItemType hold whatever
        ' GetAPITypeForInterface maps them to. InitializeSchema reads _List.FullName when it gets
        ' no name argument, so _List must be set before the schema is built.
        _List = GetType(CustomerOrderCreditCardDetailViewList)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerOrderCreditCardDetailView)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' This indexer shadows the base indexer and returns Nothing instead of throwing when the index
    ''' is out of range. With Count = 3, indexes -1 and 3 both give Nothing, and index 2 gives the
    ''' last element after casting. CType throws InvalidCastException if a stored element is not a
    ''' CustomerOrderCreditCardDetailView.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerOrderCreditCardDetailView
        Get
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return CType(MyBase.Item(nIndex), CustomerOrderCreditCardDetailView)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A null Match fails fast with ArgumentNullException before any data is touched. The search
    ''' runs over the list returned by Expand, not over this instance directly. It returns the first
    ''' element, in enumeration order, for which Match is true. It returns Nothing when no element
    ''' matches or the expanded list is empty.
    ''' </summary>
    Public Overloads Function Find(ByVal Match As Predicate(Of CustomerOrderCreditCardDetailView)) As CustomerOrderCreditCardDetailView
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerOrderCreditCardDetailView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim target As CustomerOrderCreditCardDetailViewList = Expand()
        ' Typing the range variable casts each element to CustomerOrderCreditCardDetailView as it
        ' is enumerated. An element of another type would throw here, even before Match sees it.
        Return (From obj As CustomerOrderCreditCardDetailView In target Where Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' FindAll uses the same null check and the same Expand source as Find, but it collects every
    ''' match. It returns a new List, which is empty rather than Nothing when nothing matches.
    ''' Adding to or removing from that List does not change this collection.
    ''' </summary>
    Public Overloads Function [FindAll](ByVal Match As Predicate(Of CustomerOrderCreditCardDetailView)) As System.Collections.Generic.List(Of CustomerOrderCreditCardDetailView)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerOrderCreditCardDetailView))")
        If Match Is Nothing Then Throw New ArgumentNullException("Match")
        Dim target As CustomerOrderCreditCardDetailViewList = Expand()
        Return (From obj As CustomerOrderCreditCardDetailView In target Where Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Each Expand overload forwards to the base method of the same shape and casts the result to
    ''' this list type. CType passes Nothing through unchanged and throws if the base returns a list
    ''' of another type.
    ''' </summary>
    Public Overloads Function [Expand]() As CustomerOrderCreditCardDetailViewList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), CustomerOrderCreditCardDetailViewList)
    End Function

    ''' <summary>
    ''' The filter passes to the base unchanged. How it combines with the current Filter is decided
    ''' by the base Expand.
    ''' </summary>
    Public Overloads Function [Expand](ByVal newFilter As Core.Filter) As CustomerOrderCreditCardDetailViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), CustomerOrderCreditCardDetailViewList)
    End Function

    ''' <summary>
    ''' Like the overload above, except that the append flag is also forwarded. Its effect is
    ''' decided entirely by the base.
    ''' </summary>
    Public Overloads Function [Expand](ByVal newFilter As Core.Filter, ByVal append As Boolean) As CustomerOrderCreditCardDetailViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), CustomerOrderCreditCardDetailViewList)
    End Function

    ''' <summary>
    ''' Filter.Reset runs first so that no criteria from an earlier Fill or Expand carry over into
    ''' this query. The six criteria are then added in the same order as KeyPosition 1 to 6 in the
    ''' schema.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CustomerCreditCardProfileId As Long, ByVal ReceiptTypeCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CustomerCreditCardProfileId As Long,ByVal ReceiptTypeCode As String)")
        Filter.Reset()
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("MasterCustomerId", MasterCustomerId)
        ' The numeric keys are converted with CStr because the filter receives text. For example,
        ' SubCustomerId 0 becomes "0" and profile id 123456789012 becomes "123456789012".
        Filter.Add("SubCustomerId", CStr(SubCustomerId))
        Filter.Add("CustomerCreditCardProfileId", CStr(CustomerCreditCardProfileId))
        Filter.Add("ReceiptTypeCode", ReceiptTypeCode)
        ' The parameterless Fill inherited from the base runs the query using the Filter that was
        ' just built.
        Fill()
    End Sub

    ''' <summary>
    ''' The returned index is Count - 1, read after the base Add. Adding to a list of 4 items
    ''' returns 4.
    ''' </summary>
    Public Overridable Overloads Function Add(ByVal Item As CustomerOrderCreditCardDetailView) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerOrderCreditCardDetailView)")
        MyBase.Add(Item)
        Return MyBase.Count - 1
    End Function

    ''' <summary>
    ''' The base creates a new item and adds it. The result is cast to the item type, so callers get
    ''' a typed row and do not have to build one themselves.
    ''' </summary>
    Public Overridable Overloads Function Add() As CustomerOrderCreditCardDetailView
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), CustomerOrderCreditCardDetailView)
    End Function

    ''' <summary>
    ''' Removal is handled entirely by the base. Only the parameter type is narrowed here.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerOrderCreditCardDetailView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerOrderCreditCardDetailView)")
        MyBase.Remove(Item)
    End Sub


    ''' <summary>
    ''' Builds exactly one Schema, fills it with property descriptions, and appends it to the base
    ''' Schemas at the end. Each call appends another Schema. An empty or Nothing strFullName falls
    ''' back to _List.FullName, the namespace-qualified name of this list class, and an empty
    ''' caption falls back to the fixed caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schema As Core.Schema = New Core.Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            schema.Name = strFullName
        Else
            schema.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            schema.ItemCaption = strItemCaption
        Else
            schema.ItemCaption = "Customer Order Credit Card Detail View"
        End If
        ' Rows come from the named view, and DatabaseObjectType records it as a view rather than a
        ' table.
        schema.TableName = "CUS_ORDER_CREDIT_CARD_DETAIL_VW"
        schema.UsePrimarySearchGroup = True
        schema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.View
        'Add Properties to the Schema Object
        Dim prop As Core.StringValuePropertyInfo
        ' This is the first column-backed property. It uses the name
        ' DRATATIXReceiptTypeDescription as it stands, has no KeyPosition, is not marked required,
        ' and allows 0 to 50 characters.
        prop = New Core.StringValuePropertyInfo()
        With prop
            .Name = "DRATATIXReceiptTypeDescription"
            .ColumnName = "RECEIPT_TYPE_DESCR"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "DRATATIX Receipt Type Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 50
        End With
        schema.Add(prop)
        
        ' OrganizationId is key part 1 and is required, with at most 8 characters. Fill adds it to
        ' the filter first, matching this position.
        Dim OrganizationIdProp As Core.StringValuePropertyInfo
        OrganizationIdProp = New Core.StringValuePropertyInfo()
        With OrganizationIdProp
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 8
        End With
        schema.Add(OrganizationIdProp)
        
        ' OrganizationUnitId is key part 2, with the same TypeRef and 8-character limit as
        ' OrganizationId.
        Dim OrganizationUnitIdProp As Core.StringValuePropertyInfo
        OrganizationUnitIdProp = New Core.StringValuePropertyInfo()
        With OrganizationUnitIdProp
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 8
        End With
        schema.Add(OrganizationUnitIdProp)
        
        ' MasterCustomerId is key part 3. It is required and marked read-only on update, as are
        ' SubCustomerId, CCReference and ReceiptTypeCode.
        Dim MasterCustomerIdProp As Core.StringValuePropertyInfo
        MasterCustomerIdProp = New Core.StringValuePropertyInfo()
        With MasterCustomerIdProp
            .Name = "MasterCustomerId"
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = true
            .KeyPosition = 3
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CUSTOMER_ID"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            ' The maximum length is not fixed here. It is read when the schema is built, from the
            ' cached application parameter CUS / CUSTOMER_ID_LENGTH, using a new BusinessContext.
            ' A ParameterValue of "10" gives MaxLength 10, and a non-numeric value makes CInt
            ' throw, so the schema is not built.
            .MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
        End With
        schema.Add(MasterCustomerIdProp)
        
        ' SubCustomerId is key part 4, an Integer with no MinValue or MaxValue set.
        Dim SubCustomerIdProp As Core.IntegerValuePropertyInfo
        SubCustomerIdProp = New Core.IntegerValuePropertyInfo()
        With SubCustomerIdProp
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = true
            .KeyPosition = 4
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(SubCustomerIdProp)
        
        ' The profile id is key part 5, a Long limited to the range 0 to 999999999999 (twelve
        ' digits). Unlike the other key parts, it is not marked IsRequired.
        Dim CustomerCreditCardProfileIdProp As Core.LongValuePropertyInfo
        CustomerCreditCardProfileIdProp = New Core.LongValuePropertyInfo()
        With CustomerCreditCardProfileIdProp
            .Name = "CustomerCreditCardProfileId"
            .ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Customer Credit Card Profile Id"
            .IsValueType = True
            .KeyPosition = 5
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinValue = 0
            .MaxValue = 999999999999
        End With
        schema.Add(CustomerCreditCardProfileIdProp)
        
        ' ProfileDate is required, and its default is whatever [Global].App.ServerDateTime returns
        ' when this line runs during schema construction.
        Dim ProfileDateProp As Core.DateValuePropertyInfo
        ProfileDateProp = New Core.DateValuePropertyInfo()
        With ProfileDateProp
            .Name = "ProfileDate"
            .ColumnName = "PROFILE_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Profile Date"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = [Global].App.ServerDateTime
        End With
        schema.Add(ProfileDateProp)
        
        ' MerchantId is required, with up to 30 characters.
        Dim MerchantIdProp As Core.StringValuePropertyInfo
        MerchantIdProp = New Core.StringValuePropertyInfo()
        With MerchantIdProp
            .Name = "MerchantId"
            .ColumnName = "MERCHANT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Merchant Id"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 30
        End With
        schema.Add(MerchantIdProp)
        
        ' CCReference is captioned "Card Number" and has the CREDIT_CARD_NUMBER TypeRef. It is
        ' required, read-only on update and limited to 50 characters.
        Dim CCReferenceProp As Core.StringValuePropertyInfo
        CCReferenceProp = New Core.StringValuePropertyInfo()
        With CCReferenceProp
            .Name = "CCReference"
            .ColumnName = "CC_REFERENCE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Card Number"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = true
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CREDIT_CARD_NUMBER"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 50
        End With
        schema.Add(CCReferenceProp)
        
        ' CCExpirationDate holds the expiration as a required Date. The separate ExpDateString
        ' property maps the EXP_DATE column as text.
        Dim CCExpirationDateProp As Core.DateValuePropertyInfo
        CCExpirationDateProp = New Core.DateValuePropertyInfo()
        With CCExpirationDateProp
            .Name = "CCExpirationDate"
            .ColumnName = "CC_EXPIRATION_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Expiration"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(CCExpirationDateProp)
        
        ' PartialCCAccountNumber is the column shown under the caption "Ends With". It is
        ' required, with up to 19 characters.
        Dim PartialCCAccountNumberProp As Core.StringValuePropertyInfo
        PartialCCAccountNumberProp = New Core.StringValuePropertyInfo()
        With PartialCCAccountNumberProp
            .Name = "PartialCCAccountNumber"
            .ColumnName = "PARTIAL_CC_ACCT_NO"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Ends With"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 19
        End With
        schema.Add(PartialCCAccountNumberProp)
        
        ' The cardholder name is required, with up to 80 characters.
        Dim CCNameProp As Core.StringValuePropertyInfo
        CCNameProp = New Core.StringValuePropertyInfo()
        With CCNameProp
            .Name = "CCName"
            .ColumnName = "CC_NAME"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Name"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "FULL_NAME"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 80
        End With
        schema.Add(CCNameProp)
        
        ' None of the address properties from here to CCCountryCode is marked required. Their
        ' limits are 80, 40, 40, 15 and 5 characters.
        Dim CCAddress1Prop As Core.StringValuePropertyInfo
        CCAddress1Prop = New Core.StringValuePropertyInfo()
        With CCAddress1Prop
            .Name = "CCAddress1"
            .ColumnName = "CC_ADDRESS_1"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Street"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_LINE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 80
        End With
        schema.Add(CCAddress1Prop)
        
        Dim CCCityProp As Core.StringValuePropertyInfo
        CCCityProp = New Core.StringValuePropertyInfo()
        With CCCityProp
            .Name = "CCCity"
            .ColumnName = "CC_CITY"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "CC City"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ADDRESS_CITY"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 40
        End With
        schema.Add(CCCityProp)
        
        Dim CCStateProp As Core.StringValuePropertyInfo
        CCStateProp = New Core.StringValuePropertyInfo()
        With CCStateProp
            .Name = "CCState"
            .ColumnName = "CC_STATE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "CC State"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "STATE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 40
        End With
        schema.Add(CCStateProp)
        
        Dim CCPostalCodeProp As Core.StringValuePropertyInfo
        CCPostalCodeProp = New Core.StringValuePropertyInfo()
        With CCPostalCodeProp
            .Name = "CCPostalCode"
            .ColumnName = "CC_POSTAL_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Postal Code"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "POSTAL_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 15
        End With
        schema.Add(CCPostalCodeProp)
        
        Dim CCCountryCodeProp As Core.StringValuePropertyInfo
        CCCountryCodeProp = New Core.StringValuePropertyInfo()
        With CCCountryCodeProp
            .Name = "CCCountryCode"
            .ColumnName = "CC_COUNTRY_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Country"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "COUNTRY_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 5
        End With
        schema.Add(CCCountryCodeProp)
        
        ' CCStartDate is an optional Date with no default.
        Dim CCStartDateProp As Core.DateValuePropertyInfo
        CCStartDateProp = New Core.DateValuePropertyInfo()
        With CCStartDateProp
            .Name = "CCStartDate"
            .ColumnName = "CC_START_DATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Start Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(CCStartDateProp)
        
        ' The issuer number may range from -99999 to 99999, which is five digits of either sign.
        Dim CCIssuerNumberProp As Core.IntegerValuePropertyInfo
        CCIssuerNumberProp = New Core.IntegerValuePropertyInfo()
        With CCIssuerNumberProp
            .Name = "CCIssuerNumber"
            .ColumnName = "CC_ISSUER_NO"
            .Type = GetType(Integer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Issuer Number"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "numeric"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinValue = -99999
            .MaxValue = 99999
        End With
        schema.Add(CCIssuerNumberProp)
        
        ' The affluence, cardholder-type and source-country codes each hold up to 24 characters
        ' with the CODE_CODE TypeRef. They are plain value properties with no lookup, unlike
        ' PaymentHandler and ReceiptTypeCode.
        Dim AffluenceIndicatorProp As Core.StringValuePropertyInfo
        AffluenceIndicatorProp = New Core.StringValuePropertyInfo()
        With AffluenceIndicatorProp
            .Name = "AffluenceIndicator"
            .ColumnName = "AFFLUENCE_INDICATOR_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Affluence Indicator"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(AffluenceIndicatorProp)
        
        Dim CardHolderTypeProp As Core.StringValuePropertyInfo
        CardHolderTypeProp = New Core.StringValuePropertyInfo()
        With CardHolderTypeProp
            .Name = "CardHolderType"
            .ColumnName = "CARDHOLDER_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "CardHolder Type"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(CardHolderTypeProp)
        
        ' PrepaidCardFlag is a Boolean with the YES_NO TypeRef.
        Dim PrepaidCardFlagProp As Core.BooleanValuePropertyInfo
        PrepaidCardFlagProp = New Core.BooleanValuePropertyInfo()
        With PrepaidCardFlagProp
            .Name = "PrepaidCardFlag"
            .ColumnName = "PREPAID_CARD_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Prepaid Card"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(PrepaidCardFlagProp)
        
        Dim SourceCountryProp As Core.StringValuePropertyInfo
        SourceCountryProp = New Core.StringValuePropertyInfo()
        With SourceCountryProp
            .Name = "SourceCountry"
            .ColumnName = "SOURCE_COUNTRY_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Source Country"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
.MinLength = 0
            .MaxLength = 24
        End With
        schema.Add(SourceCountryProp)
        
        ' ExpDateString sets no MinLength or MaxLength, unlike the other column-backed strings.
        Dim ExpDateStringProp As Core.StringValuePropertyInfo
        ExpDateStringProp = New Core.StringValuePropertyInfo()
        With ExpDateStringProp
            .Name = "ExpDateString"
            .ColumnName = "EXP_DATE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Exp. Date"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(ExpDateStringProp)
        
        Dim UsedInOrderProp As Core.BooleanValuePropertyInfo
        UsedInOrderProp = New Core.BooleanValuePropertyInfo()
        With UsedInOrderProp
            .Name = "UsedInOrder"
            .ColumnName = "USED_IN_ORDER"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Used In Order"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(UsedInOrderProp)
        
        ' ValidFlag defaults to True.
        Dim ValidFlagProp As Core.BooleanValuePropertyInfo
        ValidFlagProp = New Core.BooleanValuePropertyInfo()
        With ValidFlagProp
            .Name = "ValidFlag"
            .ColumnName = "VALID_FLAG"
            .Type = GetType(Boolean)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Valid"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = True
        End With
        schema.Add(ValidFlagProp)
        
        ' PaymentHandler is a code property resolved through AppCodeLookup. Its two lookup
        ' parameters are the fixed literals CCP and PAYMENT_HANDLER, each flagged False.
        Dim PaymentHandlerProp As New Core.CodePropertyInfo()
        With PaymentHandlerProp
            .LookupType = Core.LookupEnums.LookupConfigType.Code
            .LookupName = "AppCodeLookup"
            .Name = "PaymentHandler"
            .ColumnName = "PAYMENT_HANDLER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Payment Handler"
            .IsValueType = True
            .IsRequired = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Core.CodeParameter("Subsystem", "CCP", False))
            .Parameters.Add(New Core.CodeParameter("Type", "PAYMENT_HANDLER", False))
        End With
        schema.Add(PaymentHandlerProp)
        
        ' ReceiptTypeCode is key part 6, the last value Fill adds to the filter. Its
        ' ReceiptTypeCreditCardLookup parameters pair ORG_ID and ORG_UNIT_ID with the names of
        ' this schema's OrganizationId and OrganizationUnitId properties, flagged True, rather
        ' than with fixed literals.
        Dim ReceiptTypeCodeProp As New Core.CodePropertyInfo()
        With ReceiptTypeCodeProp
            .LookupType = Core.LookupEnums.LookupConfigType.Type
            .LookupName = "ReceiptTypeCreditCardLookup"
            .Name = "ReceiptTypeCode"
            .ColumnName = "RECEIPT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Receipt Type"
            .IsValueType = True
            .IsRequired = True
            .IsReadOnly.OnUpdate = true
            .KeyPosition = 6
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New Core.CodeParameter("ORG_ID", "OrganizationId", True))
            .Parameters.Add(New Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        End With
        schema.Add(ReceiptTypeCodeProp)
        
        ' From here on, the properties set no ColumnName, so none of them is mapped to a column of
        ' the view. They are described only for the object model and for binding.
        Dim AffluenceDescriptionProp As Core.StringValuePropertyInfo
        AffluenceDescriptionProp = New Core.StringValuePropertyInfo()
        With AffluenceDescriptionProp
            .Name = "AffluenceDescription"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Level of Affluence"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(AffluenceDescriptionProp)
        
        Dim AllowEditPropertiesProp As Core.StringValuePropertyInfo
        AllowEditPropertiesProp = New Core.StringValuePropertyInfo()
        With AllowEditPropertiesProp
            .Name = "AllowEditProperties"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Allow Edit"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(AllowEditPropertiesProp)
        
        Dim CardholderTypeDescriptionProp As Core.StringValuePropertyInfo
        CardholderTypeDescriptionProp = New Core.StringValuePropertyInfo()
        With CardholderTypeDescriptionProp
            .Name = "CardholderTypeDescription"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Cardholder Type"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(CardholderTypeDescriptionProp)
        
        ' This property holds a whole CustomerCreditCard object rather than a scalar. It is still
        ' marked as a value property, not as a list.
        Dim CustomerCreditCardProp As Core.ObjectValuePropertyInfo
        CustomerCreditCardProp = New Core.ObjectValuePropertyInfo()
        With CustomerCreditCardProp
            .Name = "CustomerCreditCard"
            .Type = GetType(CustomerCreditCard)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Customer Credit Card"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(CustomerCreditCardProp)
        
        ' Cvv2Number has no ColumnName, so it is not among the properties read from the view.
        Dim Cvv2NumberProp As Core.StringValuePropertyInfo
        Cvv2NumberProp = New Core.StringValuePropertyInfo()
        With Cvv2NumberProp
            .Name = "Cvv2Number"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Security Number"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(Cvv2NumberProp)
        
        Dim ReceiptTypeDescriptionProp As Core.StringValuePropertyInfo
        ReceiptTypeDescriptionProp = New Core.StringValuePropertyInfo()
        With ReceiptTypeDescriptionProp
            .Name = "ReceiptTypeDescription"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Card Type"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(ReceiptTypeDescriptionProp)
        
        Dim SourceCountryDescriptionProp As Core.StringValuePropertyInfo
        SourceCountryDescriptionProp = New Core.StringValuePropertyInfo()
        With SourceCountryDescriptionProp
            .Name = "SourceCountryDescription"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Source Country"
            .IsValueType = True
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        schema.Add(SourceCountryDescriptionProp)
        
        ' Customer is the only list property in the schema. It is a Prerequisite relationship to
        ' at most one item of the Customers collection, and zero items are allowed.
        Dim CustomerProp As Core.ListPropertyInfo
        CustomerProp = New Core.ListPropertyInfo()
        With CustomerProp
            .Name = "Customer"
            .Type = GetType(Customer)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
            .Caption = "Customer"
            .IsValueType = False
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Relationship.TargetCollectionInterface = GetType(Customers)
            .Relationship.MinOccurs = 0
            .Relationship.MaxOccurs = 1
            .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
            ' The relationship is matched on SubCustomerId and MasterCustomerId, the same names on
            ' both sides. The Copy flag is set for both values.
            .Relationship.Add(New Core.RelationshipPair("SubCustomerId", "SubCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            .Relationship.Add(New Core.RelationshipPair("MasterCustomerId", "MasterCustomerId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
        End With

        ' The Customer property is added last, and only after that is the finished schema
        ' registered with the base, so the base never sees a partly built schema.
        schema.Add(CustomerProp)
        MyBase.Schemas.Add(schema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the runtime item type, then looks for a public static PropertyDescriptors method on
    ''' it, including inherited ones because of FlattenHierarchy. If such a method exists, it is
    ''' invoked with no arguments, so it must take no parameters. Otherwise the descriptors come
    ''' from TypeDescriptor.GetProperties on that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim objectType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerOrderCreditCardDetailView))
        Dim method As Reflection.MethodInfo = objectType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
        If method Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(objectType)
        Else
            Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace

' Provides a typed collection of customer credit card profile business objects on top of
' BusinessObjectCollection, mapped to the CUS_CREDIT_CARD_PROFILE table. InitializeClass records
' the collection and item types, resolving each through [Global].App.GetAPITypeForInterface, and
' InitializeSchema later relies on the _List it sets there for the schema name. InitializeSchema
' builds one Schema listing every property with its column, type, caption, requiredness, update
' rules and length or value limits, and adds it to Schemas. The indexer, Find, FindAll, Expand,
' Add and Remove overloads call the base members and cast the results to the profile or collection
' type. Fill(id) replaces the shared Filter with a single id criterion before loading, and
' PropertyDescriptors reports the item type's bindable properties.
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging


Namespace CustomerInfo
''' <summary>
''' Serializable lets the collection be serialized together with the constructor that takes
''' SerializationInfo; Bindable and ListBindable expose it to component-model data binding as a
''' list.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("CustomerCreditCardProfiles")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class CustomerCreditCardProfiles
    Inherits BusinessObjectCollection


	''' <summary>
	''' One logger shared by every instance of this class; each method logs its entry through it,
	''' most of them with the current BusinessContext.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


	Public Sub New()
		MyBase.New()
	End Sub

    ''' <summary>
    ''' Passes the user, organization and organization unit straight to the base collection, which
    ''' holds that context.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Creates the collection under a name and owning business object, as used when it hangs off a
    ''' parent object.
    ''' </summary>
    Public Sub New( Name As String,  ParentObject As BusinessObject)
         MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor; the base class restores the state from the serialization info,
	''' and without it a serialized instance could not be rebuilt.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

		' An empty Name falls back to the class name, so collections built with the parameterless
		' or context constructors still carry a usable name.
		If Name.Length = 0 Then
			Name = "CustomerCreditCardProfiles"
		End If
		MilerelNamespace = NamespaceEnum.CustomerInfo
		_List = GetType(CustomerCreditCardProfiles)
        ' The list type actually used at run time is whatever the application maps this declared
        ' type to, which may be a derived implementation rather than CustomerCreditCardProfiles
        ' itself.
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(CustomerCreditCardProfile)
        ' Same mapping for the item type; the base class works from these resolved types when it
        ' creates or casts items.
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Typed indexer that hides the base one: any index outside 0 to Count - 1 gives Nothing
    ''' instead of throwing, e.g. with 3 items, index 3 or -1 returns Nothing while index 2 returns
    ''' the last item.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerCreditCardProfile
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
			    Return CType(MyBase.Item(nIndex), CustomerCreditCardProfile)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the first profile, in the order of the Expand() result, for which the predicate is
    ''' True, or Nothing when none matches or the result is empty; a null predicate is rejected
    ''' before any iteration.
    ''' </summary>
    Public Function Find(Match As Predicate(Of CustomerCreditCardProfile)) As CustomerCreditCardProfile
         _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerCreditCardProfile))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' DirectCast throws InvalidCastException if an element is not a CustomerCreditCardProfile,
        ' so the item type mapping set in InitializeClass must yield profile instances.
        Return (From obj In Expand()
                Let item = DirectCast(obj, CustomerCreditCardProfile)
                Where Match(item)
                Select item).FirstOrDefault()
    End Function


    ''' <summary>
    ''' Like Find, but collects every match into a new List, which is empty rather than Nothing when
    ''' nothing matches.
    ''' </summary>
    Public Function FindAll(Match As Predicate(Of CustomerCreditCardProfile)) As List(Of CustomerCreditCardProfile)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerCreditCardProfile))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
         Return (From obj In Expand()
                Let item = DirectCast(obj, CustomerCreditCardProfile)
                Where Match(item)
                Select item).ToList()
    End Function
	''' <summary>
	''' The typed Expand overloads only log, call the matching base overload and cast its result to
	''' this collection type; a result of another type makes DirectCast throw.
	''' </summary>
	Public Overloads Function Expand() As CustomerCreditCardProfiles
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return DirectCast(MyBase.Expand(), CustomerCreditCardProfiles)
	End Function
	Public Overloads Function Expand(newFilter As Filter) As CustomerCreditCardProfiles
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return DirectCast(MyBase.Expand(newFilter), CustomerCreditCardProfiles)
	End Function

	''' <summary>
	''' The append flag is handed unchanged to the base Expand along with the new filter.
	''' </summary>
	Public Overloads Function Expand(newFilter As Filter, append As Boolean) As CustomerCreditCardProfiles
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return DirectCast(MyBase.Expand(newFilter, append), CustomerCreditCardProfiles)
	End Function

    ''' <summary>
    ''' Loads the profile with the given id: the filter is reset first so criteria left from earlier
    ''' calls do not narrow the query, then the id is added as text (42 becomes "42"), and only then
    ''' does the parameterless Fill run against that filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill(CustomerCreditCardProfileId As Long)
       _logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerCreditCardProfileId As Long)")
    Filter.Reset()
    Filter.Add("CustomerCreditCardProfileId", CStr(CustomerCreditCardProfileId))
    Fill()
    End Sub

	''' <summary>
	''' Returns Count - 1 after the base add, which is the new item's index when the base appends it
	''' at the end, e.g. adding to a collection of 2 items returns 2.
	''' </summary>
	Public Overridable Overloads Function Add(Item As CustomerCreditCardProfile) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerCreditCardProfile)")
        MyBase.Add(Item)
        Return Me.Count() - 1
	End Function

    ''' <summary>
    ''' Lets the base class create and add a new item, then casts it to the profile type for the
    ''' caller.
    ''' </summary>
    Public Overridable Overloads Function Add() As CustomerCreditCardProfile
        _logger.Debug(BusinessContext, "Executing Add()")
        Return DirectCast(MyBase.Add(), CustomerCreditCardProfile)
    End Function
	Public Overridable Overloads Sub Remove(Item As CustomerCreditCardProfile)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerCreditCardProfile)")
		MyBase.Remove(Item)
	End Sub

	''' <summary>
	''' Builds the single schema for this collection; both optional arguments fall back to defaults
	''' when Nothing or empty.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

		Dim oSchema = New Schema()


		If Not String.IsNullOrEmpty(strFullName) Then
			oSchema.Name = strFullName
		Else
			' Uses the full name of the type stored in _List, so InitializeClass must have
			' assigned _List before this runs.
			oSchema.Name = _List.FullName
		End If
		If Not String.IsNullOrEmpty(strItemCaption) Then
			oSchema.ItemCaption = strItemCaption
		Else
            oSchema.ItemCaption = "Customer Credit Card Profile"
        End If
        ' Table the properties below are mapped to through their ColumnName values.
        oSchema.TableName = "CUS_CREDIT_CARD_PROFILE"
        oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Unknown

            ' Primary key: key position 1, auto-numbered, with the number generated before insert,
            ' read-only once saved, and limited to 0 through 999999999999.
            Dim oCustomerCreditCardProfileIdPropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
     With oCustomerCreditCardProfileIdPropertyInfo
   .Name = "CustomerCreditCardProfileId" 
     .ColumnName = "CUS_CREDIT_CARD_PROFILE_ID"
     	.Type = GetType(Long)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Customer Credit Card Profile Id"
 	 .IsAutoNumbered = True
	.IsValueType = True
	.IsRequired = True
	.IsReadOnly.OnUpdate = True
	.KeyPosition = 1
	.IsNumberGeneratedUpfront = True
	.Unicode = False
	.TypeRef = "NUMERIC_ID"
	.AccessModifier = AccessModifiers.Public
		 .MinValue = 0
		 .MaxValue = 999999999999
				End With
			oSchema.Add(oCustomerCreditCardProfileIdPropertyInfo)
            ' Required string of at most 30 characters.
            Dim oProfileReferencePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oProfileReferencePropertyInfo
   .Name = "ProfileReference" 
     .ColumnName = "PROFILE_REFERENCE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Profile Reference"
 
	.IsValueType = True
	.IsRequired = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "RECEIPT_REFERENCE"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 30
				End With
			oSchema.Add(oProfileReferencePropertyInfo)
            Dim oProfileDatePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
     With oProfileDatePropertyInfo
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
						End With
			oSchema.Add(oProfileDatePropertyInfo)
            ' Required and fixed after insert; its maximum length is not a constant but the CUS
            ' application parameter CUSTOMER_ID_LENGTH, read from the cache while the schema is
            ' built.
            Dim oMasterCustomerIdPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oMasterCustomerIdPropertyInfo
   .Name = "MasterCustomerId" 
     .ColumnName = "MASTER_CUSTOMER_ID"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Master Customer Id"
 
	.IsValueType = True
	.IsRequired = True
	.IsReadOnly.OnUpdate = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CUSTOMER_ID"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		  ' The parameter value is converted with CType, so a value that is not a whole number
		  ' makes schema construction fail with an invalid cast.
		  .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS", "CUSTOMER_ID_LENGTH").ParameterValue,Integer)
	End With
			oSchema.Add(oMasterCustomerIdPropertyInfo)
            ' Required, fixed after insert, and limited to -999 through 999.
            Dim oSubCustomerIdPropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo()
     With oSubCustomerIdPropertyInfo
   .Name = "SubCustomerId" 
     .ColumnName = "SUB_CUSTOMER_ID"
     	.Type = GetType(Integer)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Sub Customer Id"
 
	.IsValueType = True
	.IsRequired = True
	.IsReadOnly.OnUpdate = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "SUB_SEQUENCE"
	.AccessModifier = AccessModifiers.Public
		 .MinValue = -999
		 .MaxValue = 999
				End With
			oSchema.Add(oSubCustomerIdPropertyInfo)
            ' Required and fixed after insert, with the widest text limit in this schema, 8000
            ' characters.
            Dim oMerchantIdPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oMerchantIdPropertyInfo
   .Name = "MerchantId" 
     .ColumnName = "MERCHANT_ID"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Merchant Id"
 
	.IsValueType = True
	.IsRequired = True
	.IsReadOnly.OnUpdate = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "varchar"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 8000
				End With
			oSchema.Add(oMerchantIdPropertyInfo)
            ' Required string of at most 50 characters.
            Dim oCCReferencePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCCReferencePropertyInfo
   .Name = "CCReference" 
     .ColumnName = "CC_REFERENCE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "CC Reference"
 
	.IsValueType = True
	.IsRequired = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CREDIT_CARD_NUMBER"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 50
				End With
			oSchema.Add(oCCReferencePropertyInfo)
            Dim oCCExpirationDatePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
     With oCCExpirationDatePropertyInfo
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
			oSchema.Add(oCCExpirationDatePropertyInfo)
            ' Required string held to 19 characters.
            Dim oPartialCCAccountNumberPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oPartialCCAccountNumberPropertyInfo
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
			oSchema.Add(oPartialCCAccountNumberPropertyInfo)
            Dim oCCNamePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCCNamePropertyInfo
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
			oSchema.Add(oCCNamePropertyInfo)
            ' From here the address fields set no IsRequired, unlike the fields above them, and
            ' differ only in column and maximum length (80, 40, 40 and 15).
            Dim oCCAddress1PropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCCAddress1PropertyInfo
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
			oSchema.Add(oCCAddress1PropertyInfo)
            Dim oCCCityPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCCCityPropertyInfo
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
			oSchema.Add(oCCCityPropertyInfo)
            Dim oCCStatePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCCStatePropertyInfo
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
			oSchema.Add(oCCStatePropertyInfo)
            Dim oCCPostalCodePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCCPostalCodePropertyInfo
   .Name = "CCPostalCode" 
     .ColumnName = "CC_POSTAL_CODE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "CC Postal Code"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "POSTAL_CODE"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 15
				End With
			oSchema.Add(oCCPostalCodePropertyInfo)
            ' Sets no length limits, unlike the other string properties here.
            Dim oProfileReferenceTypePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oProfileReferenceTypePropertyInfo
   .Name = "ProfileReferenceType" 
     .ColumnName = "PROFILE_REFERENCE_TYPE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Profile Reference Type"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CODE_CODE"
	.AccessModifier = AccessModifiers.Public
					End With
			oSchema.Add(oProfileReferenceTypePropertyInfo)
            ' Optional date, with no IsRequired set.
            Dim oCCStartDatePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
     With oCCStartDatePropertyInfo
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
			oSchema.Add(oCCStartDatePropertyInfo)
            ' Held as Decimal but limited to 0 through 99.
            Dim oCCIssuerNumberPropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo()
     With oCCIssuerNumberPropertyInfo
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
		 .MinValue = 0
		 .MaxValue = 99
				End With
			oSchema.Add(oCCIssuerNumberPropertyInfo)
            ' Audit fields: the adding user and time are required, while the changing user and
            ' time further down are not.
            Dim oAddedByPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oAddedByPropertyInfo
   .Name = "AddedBy" 
     .ColumnName = "ADDOPER"
     	.Type = GetType(String)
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
			oSchema.Add(oAddedByPropertyInfo)
            Dim oAddedOnPropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
     With oAddedOnPropertyInfo
   .Name = "AddedOn" 
     .ColumnName = "ADDDATE"
     	.Type = GetType(Date)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Added On"
 
	.IsValueType = True
	.IsRequired = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "datetime"
	.AccessModifier = AccessModifiers.Public
 ' ServerDateTime is read once when this schema is built, so every record defaults to that same
 ' moment rather than to the time it is created.
 .DefaultValue = [Global].App.ServerDateTime
End With
			oSchema.Add(oAddedOnPropertyInfo)
            Dim oChangedByPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oChangedByPropertyInfo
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
				End With
			oSchema.Add(oChangedByPropertyInfo)
            Dim oChangedOnPropertyInfo = New Milerel.API.Core.DateValuePropertyInfo()
     With oChangedOnPropertyInfo
   .Name = "ChangedOn" 
     .ColumnName = "MODDATE"
     	.Type = GetType(Date)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Changed On"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "datetime"
	.AccessModifier = AccessModifiers.Public
						End With
			oSchema.Add(oChangedOnPropertyInfo)
            ' Required, starts at 0 by default and may range from -999999999999 to 999999999999.
            Dim oConcurrencyIdPropertyInfo = New Milerel.API.Core.LongValuePropertyInfo()
     With oConcurrencyIdPropertyInfo
   .Name = "ConcurrencyId" 
     .ColumnName = "CONCURRENCY_ID"
     	.Type = GetType(Long)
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
			oSchema.Add(oConcurrencyIdPropertyInfo)
            ' Four code strings follow (card type, affluence indicator, cardholder type, source
            ' country), each optional and limited to 24 characters.
            Dim oCardTypePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCardTypePropertyInfo
   .Name = "CardType" 
     .ColumnName = "CARD_TYPE_CODE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Card Type"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CODE_CODE"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 24
				End With
			oSchema.Add(oCardTypePropertyInfo)
            ' Boolean stored in PREPAID_CARD_FLAG, with no IsRequired set.
            Dim oPrepaidCardFlagPropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo()
     With oPrepaidCardFlagPropertyInfo
   .Name = "PrepaidCardFlag" 
     .ColumnName = "PREPAID_CARD_FLAG"
     	.Type = GetType(Boolean)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Prepaid Card"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "YES_NO"
	.AccessModifier = AccessModifiers.Public
End With
			oSchema.Add(oPrepaidCardFlagPropertyInfo)
            Dim oAffluenceIndicatorPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oAffluenceIndicatorPropertyInfo
   .Name = "AffluenceIndicator" 
     .ColumnName = "AFFLUENCE_INDICATOR_CODE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Affluence Indicator"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CODE_CODE"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 24
				End With
			oSchema.Add(oAffluenceIndicatorPropertyInfo)
            Dim oCardholderTypePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oCardholderTypePropertyInfo
   .Name = "CardholderType" 
     .ColumnName = "CARDHOLDER_TYPE_CODE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Cardholder Type"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CODE_CODE"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 24
				End With
			oSchema.Add(oCardholderTypePropertyInfo)
            Dim oSourceCountryPropertyInfo = New Milerel.API.Core.StringValuePropertyInfo()
     With oSourceCountryPropertyInfo
   .Name = "SourceCountry" 
     .ColumnName = "SOURCE_COUNTRY_CODE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Source Country"
 
	.IsValueType = True
	.IsNumberGeneratedUpfront = False
	.Unicode = False
	.TypeRef = "CODE_CODE"
	.AccessModifier = AccessModifiers.Public
		 .MinLength = 0
		 .MaxLength = 24
				End With
			oSchema.Add(oSourceCountryPropertyInfo)
            ' A code property rather than a plain value: its values come from the AppCodeLookup
            ' lookup, narrowed by the Subsystem CCP and Type PAYMENT_HANDLER parameters, and it is
            ' required and fixed after insert.
            Dim oPaymentHandlerPropertyInfo = New Milerel.API.Core.CodePropertyInfo()
     With oPaymentHandlerPropertyInfo
   .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Default
  .LookupName = "AppCodeLookup"
  .Name = "PaymentHandler" 
     .ColumnName = "PAYMENT_HANDLER"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Code 
	.Caption = "Payment Handler"
 
	.IsValueType = True
	.IsRequired = True
	.IsReadOnly.OnUpdate = True
	.Unicode = False
	.TypeRef = "CODE_CODE"
	.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "CCP", False))
						.Parameters.Add(New CodeParameter("Type", "PAYMENT_HANDLER", False))
			 End With
			oSchema.Add(oPaymentHandlerPropertyInfo)
            ' Code property looked up through AppCountryLookup with no extra parameters and no
            ' IsRequired set.
            Dim oCCCountryCodePropertyInfo = New Milerel.API.Core.CodePropertyInfo()
     With oCCCountryCodePropertyInfo
   .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Default
  .LookupName = "AppCountryLookup"
  .Name = "CCCountryCode" 
     .ColumnName = "CC_COUNTRY_CODE"
     	.Type = GetType(String)
	.PropertyType = PropertyTypeEnum.Code 
	.Caption = "Country"
 
	.IsValueType = True
	.Unicode = False
	.TypeRef = "COUNTRY_CODE"
	.AccessModifier = AccessModifiers.Public
						End With
			oSchema.Add(oCCCountryCodePropertyInfo)
            ' These three boolean flags carry no ColumnName, TypeRef or Unicode setting, unlike
            ' every property above, so this schema gives them no column mapping.
            Dim oIsCardExpiredPropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo()
     With oIsCardExpiredPropertyInfo
    .Name = "IsCardExpired" 
     	.Type = GetType(Boolean)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Is Card Expired"
 
	.IsValueType = True
	.AccessModifier = AccessModifiers.Public
End With
			oSchema.Add(oIsCardExpiredPropertyInfo)
            Dim oIsExpirationDateChangeAllowedPropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo()
     With oIsExpirationDateChangeAllowedPropertyInfo
    .Name = "IsExpirationDateChangeAllowed" 
     	.Type = GetType(Boolean)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Is Expiration Date Change Allowed"
 
	.IsValueType = True
	.AccessModifier = AccessModifiers.Public
End With
			oSchema.Add(oIsExpirationDateChangeAllowedPropertyInfo)
            Dim oIsProfileExpiredPropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo()
     With oIsProfileExpiredPropertyInfo
    .Name = "IsProfileExpired" 
     	.Type = GetType(Boolean)
	.PropertyType = PropertyTypeEnum.Value 
	.Caption = "Is Profile Expired"
 
	.IsValueType = True
	.AccessModifier = AccessModifiers.Public
		End With
			oSchema.Add(oIsProfileExpiredPropertyInfo)

' The finished schema is added to the collection's Schemas only after all its properties are in
' place.
Schemas.Add(oSchema)
        _logger.Debug("Exiting InitializeSchema")

		End Sub

	''' <summary>
	''' Shadows the base member so callers get descriptors for the concrete profile type that the
	''' application maps CustomerCreditCardProfile to.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        Dim t As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerCreditCardProfile))

		' Looks for a public static PropertyDescriptors on that type, inherited ones included
		' through FlattenHierarchy.
		Dim m As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.[Static])
		If m Is Nothing Then
			' When the item type has no such method, the component model's own property list for
			' the type is returned instead.
			Return System.ComponentModel.TypeDescriptor.[GetProperties](t)
		Else
			' The static method is invoked with no instance and no arguments, and its result must
			' be a PropertyDescriptorCollection or the cast throws.
			Return DirectCast(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
		End If
	End Function

End Class
End Namespace
